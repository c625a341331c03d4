Imports System.IO
Imports GoogleMapsEditor

''' <summary>
''' The file jobs (J2 新規作成, J3 開く, J4 追加読み込み, J5 保存, J8 終了) through the main window.
''' </summary>
Public Class FileTests

    ''' <summary>
    ''' Reads the form's mDirtyFlag field directly, so the unsaved state can be checked without any
    ''' dialog.
    ''' </summary>
    Private Shared Function Dirty(ByVal ed As Editor) As Boolean
        Return CBool(Editor.GetField(ed.Form, "mDirtyFlag"))
    End Function

    ''' <summary>
    ''' The point fields are filled before registering so that the first marker carries them. Values
    ''' containing markup characters, an ampersand and line breaks show that saving and reopening
    ''' keeps them intact.
    ''' </summary>
    <Fact>
    Public Sub SaveAsThenOpenGivesBackMarkersSettingsAndMemo()
        Ui.Run(Sub()
                   Dim file As String = Path.Combine(Ui.TempDir(), "round.xml")
                   Using ed As New Editor()
                       ed.SetText("textboxDescription", "一行目" & Environment.NewLine & "二行目")
                       ed.SetText("textboxUrl", "http://example.jp/a?b=1&c=2")
                       ed.SetText("textboxImageUrl", "http://example.jp/1.png")
                       ed.SetText("textboxSubImageUrl", "http://example.jp/2.png")
                       ed.SetText("textboxName2", "副名")
                       ed.SetText("textboxAddress2", "二丁目")
                       ed.Field(Of CheckBox)("checkNotShowMarker").Checked = True
                       ed.Register("35.1", "135.1", "名前<&>", "ジャンル", "住所")
                       ed.Register("-10.5", "-20.25", "南")
                       Dim values As New Dictionary(Of String, String) From {
                           {"textboxAPIKey", "KEY"}, {"textboxMapTitle", "題"}, {"textboxMapAuthorName", "著者"}, {"textboxMapAuthorContact", "連絡"},
                           {"textboxBacktoURL", "http://example.jp/"}, {"textboxMapFreeText1", "自由1"}, {"textboxMapFreeText2", "自由2"},
                           {"textboxMapMemo", "メモ" & Environment.NewLine & "<b>二行</b>"}}
                       For Each pair As KeyValuePair(Of String, String) In values
                           ed.SetText(pair.Key, pair.Value)
                       Next
                       ed.Field(Of NumericUpDown)("textboxMapWidth").Value = 800
                       ed.Field(Of NumericUpDown)("textboxMapHeight").Value = 600
                       ed.Field(Of ComboBox)("comboMapZoom").SelectedIndex = 7
                       ed.Answer(file)
                       ed.Click("menuFileSaveAs")
                       ' Saving under a name clears the unsaved state and puts the file name in
                       ' the title bar.
                       Assert.False(Dirty(ed))
                       Assert.Equal(Application.ProductName & " - round.xml", ed.Form.Text)

                       ' New empties the rows and the map settings. Nothing changed since the
                       ' save, so no question is asked.
                       ed.Click("menuFileNew")
                       Assert.Equal(0, ed.Rows.Count)
                       Assert.Equal("", ed.Text("textboxMapMemo"))
                       ed.Answer(file)
                       ed.Click("menuFileOpen")
                       Assert.Equal(Application.ProductName & " - round.xml", ed.Form.Text)
                       For Each pair As KeyValuePair(Of String, String) In values
                           Assert.Equal(pair.Value, ed.Text(pair.Key))
                       Next
                       ' Width, height and zoom index come back as saved.
                       Assert.Equal({800D, 600D, 7D}, {ed.Field(Of NumericUpDown)("textboxMapWidth").Value, ed.Field(Of NumericUpDown)("textboxMapHeight").Value, ed.Field(Of ComboBox)("comboMapZoom").SelectedIndex})
                       Assert.Equal({"35.1,135.1", "-10.5,-20.25"}, ed.RowKeys())
                       ed.SelectRow(0)
                       ed.Call("listPoints_DoubleClick", Nothing, EventArgs.Empty)
                       ' Reloading row 0 restores every point field, including the name with
                       ' markup characters and the two-line description.
                       Assert.Equal({"ジャンル", "名前<&>", "副名", "住所", "二丁目", "http://example.jp/a?b=1&c=2", "http://example.jp/1.png", "http://example.jp/2.png", "一行目" & Environment.NewLine & "二行目"},
                                    {ed.Text("textboxGenre"), ed.Text("textboxName1"), ed.Text("textboxName2"), ed.Text("textboxAddress1"), ed.Text("textboxAddress2"),
                                     ed.Text("textboxUrl"), ed.Text("textboxImageUrl"), ed.Text("textboxSubImageUrl"), ed.Text("textboxDescription")})
                       Assert.True(ed.Field(Of CheckBox)("checkNotShowMarker").Checked)
                       ed.SelectRow(1)
                       ed.Call("listPoints_DoubleClick", Nothing, EventArgs.Empty)
                       ' The second point reads back as shown, so only the first keeps the hidden
                       ' flag.
                       Assert.False(ed.Field(Of CheckBox)("checkNotShowMarker").Checked)

                       ' Save writes to the opened file without asking.
                       ed.SetText("textboxMapTitle", "新しい題")
                       ' Save reuses the opened path, so no dialog answer is used and only file
                       ' entries appear among the messages. The new title is written into the
                       ' file's Title attribute.
                       ed.Click("menuFileSave")
                       Assert.Equal(0, ed.Pending)
                       Assert.Contains("Title=""新しい題""", IO.File.ReadAllText(file))
                       Assert.Empty(ed.Messages.FindAll(Function(m) Not m.StartsWith("file|")))
                   End Using
               End Sub)
    End Sub

    ''' <summary>
    ''' other.xml repeats the existing point 35.1,135.1, adds 36,136, and carries its own title and
    ''' width. Appending adds only the new coordinates and keeps the existing row's name 元. The
    ''' form's title and its width of 640 stay untouched, while the title bar switches to the
    ''' appended file.
    ''' </summary>
    <Fact>
    Public Sub AppendKeepsFormSettingsAndDropsListedCoordinates()
        Ui.Run(Sub()
                   Dim dir As String = Ui.TempDir()
                   Dim other As String = Path.Combine(dir, "other.xml")
                   IO.File.WriteAllText(other, "<GoogleMaps Title=""他"" Width=""100""><Gpoint Latitude=""35.1"" Longitude=""135.1"" Name1=""重複"" /><Gpoint Latitude=""36"" Longitude=""136"" Name1=""新規"" Show=""False"">説明</Gpoint></GoogleMaps>")
                   Using ed As New Editor()
                       ed.Register("35.1", "135.1", "元")
                       ed.SetText("textboxMapTitle", "元の題")
                       ed.Answer(other)
                       ed.Click("menuFileOpenAppend")
                       Assert.Equal({"35.1,135.1", "36,136"}, ed.RowKeys())
                       Assert.Equal("元", ed.Rows(0).SubItems(3).Text)
                       Assert.Equal({"元の題", "640"}, {ed.Text("textboxMapTitle"), ed.Field(Of NumericUpDown)("textboxMapWidth").Value.ToString()})
                       Assert.Equal(Application.ProductName & " - other.xml", ed.Form.Text)
                   End Using
               End Sub)
    End Sub

    <Fact>
    Public Sub MissingFileOrOtherRootOpensNothing()
        ' Load returns False for a file that does not exist.
        Assert.False(New GMarkerList().Load(Path.Combine(Ui.TempDir(), "none.xml")))
        Ui.Run(Sub()
                   Dim other As String = Path.Combine(Ui.TempDir(), "other.xml")
                   ' A file whose root is not GoogleMaps is not opened: no rows appear and the
                   ' title bar keeps only the product name.
                   IO.File.WriteAllText(other, "<Other><Gpoint Latitude=""1"" Longitude=""2"" /></Other>")
                   Using ed As New Editor()
                       ed.Answer(other)
                       ed.Click("menuFileOpen")
                       Assert.Equal(0, ed.Rows.Count)
                       Assert.Equal(Application.ProductName, ed.Form.Text)
                   End Using
               End Sub)
    End Sub

    ''' <summary>
    ''' Registering marks the document as changed. Answering No to the unsaved question cancels New,
    ''' Open and Exit alike, so the form stays visible with its row, and three questions are
    ''' recorded.
    ''' </summary>
    <Fact>
    Public Sub UnsavedChangesMakeNewOpenAndClosingAsk()
        Ui.Run(Sub()
                   Using ed As New Editor()
                       ed.Register("35.1", "135.1")
                       Assert.True(Dirty(ed))
                       ed.Answer(DialogResult.No)
                       ed.Click("menuFileNew")
                       ed.Answer(DialogResult.No)
                       ed.Click("menuFileOpen")
                       ed.Answer(DialogResult.No)
                       ed.Click("menuFileExit")
                       Assert.True(ed.Form.Visible)
                       Assert.Equal(1, ed.Rows.Count)
                       Assert.Equal(3, ed.Messages.Count)
                       Assert.StartsWith("確認|編集している内容が保存されていません。", ed.Messages(2))
                       ' Yes lets New go ahead, discarding the point and clearing the unsaved
                       ' state.
                       ed.Answer(DialogResult.Yes)
                       ed.Click("menuFileNew")
                       Assert.Equal(0, ed.Rows.Count)
                       Assert.False(Dirty(ed))
                       ed.Register("35.1", "135.1")
                       ed.Answer(DialogResult.Yes)
                       ' On closing with unsaved changes, Yes lets the window close, and DoEvents
                       ' lets the close finish before the form is checked.
                       ed.Form.Close()
                       Application.DoEvents()
                       Assert.True(ed.Form.IsDisposed OrElse Not ed.Form.Visible)
                       Assert.Equal(0, ed.Pending)
                   End Using
               End Sub)
    End Sub

End Class
