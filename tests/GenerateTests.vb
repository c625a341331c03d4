Imports System.IO
Imports System.Reflection
Imports System.Text.RegularExpressions

''' <summary>
''' J1 start and J7 map data generation, through the main window.
''' </summary>
Public Class GenerateTests

    ''' <summary>
    ''' Main runs its own message loop and does not return while the window is open. So a timer
    ''' polls every 200 ms for the visible main window, records its title and its tab, menu and
    ''' layout counts, then closes it to let Main return.
    ''' </summary>
    <Fact>
    Public Sub StartShowsMainWindowWithLayoutList()
        Ui.Run(Sub()
                   Dim seen As String = Nothing
                   Dim t As New System.Windows.Forms.Timer With {.Interval = 200}
                   AddHandler t.Tick, Sub()
                                          For Each f As Form In Application.OpenForms
                                              If TypeOf f Is GoogleMapsEditor.formEditor AndAlso f.Visible Then
                                                  t.Stop()
                                                  Dim layouts As ListView = CType(Editor.GetField(f, "listCustomTemplate"), ListView)
                                                  Dim tabs As TabControl = CType(Editor.GetField(f, "TabControl1"), TabControl)
                                                  seen = String.Format("{0}|{1}|{2}|{3}", f.Text, tabs.TabPages.Count, f.Menu.MenuItems.Count, layouts.Items.Count)
                                                  f.Close()
                                                  Exit For
                                              End If
                                          Next
                                      End Sub
                   t.Start()
                   ' Main is looked up as a static method whether public or not, and invoked with
                   ' no arguments.
                   GetType(GoogleMapsEditor.formEditor).GetMethod("Main", BindingFlags.Static Or BindingFlags.Public Or BindingFlags.NonPublic).Invoke(Nothing, Nothing)
                   ' The record reads: title, three tabs, four top menus and the two standard
                   ' layouts.
                   Assert.Equal("GoogleMapsEditor|3|4|2", seen)
               End Sub)
    End Sub

    ''' <summary>
    ''' Two shown markers and one hidden between them, API key and map information filled in.
    ''' </summary>
    Private Shared Sub Prepare(ByVal ed As Editor)
        ed.Register("35.681236", "139.767125", "東京駅", "駅")
        ed.Register("35.0", "135.0", "隠し")
        ' The second point is reloaded, marked hidden and registered again. Its coordinates are
        ' unchanged, so it is overwritten without a question.
        ed.SelectRow(1)
        ed.Call("listPoints_DoubleClick", ed.Field(Of ListView)("listPoints"), EventArgs.Empty)
        ed.Field(Of CheckBox)("checkNotShowMarker").Checked = True
        ed.Click("buttonRegist")
        ed.Register("34.702485", "135.495951", "大阪駅", "駅", "大阪市北区")
        ' The selection is cleared after the last registration.
        ed.Field(Of ListView)("listPoints").SelectedItems.Clear()
        ed.SetText("textboxAPIKey", "KEY123")
        ed.SetText("textboxMapTitle", "駅の地図")
        ed.SetText("textboxMapAuthorName", "作者")
        ed.SetText("textboxMapAuthorContact", "mail@example.jp")
        ed.SetText("textboxBacktoURL", "http://example.jp/")
        ed.SetText("textboxMapFreeText1", "備考その1")
        ed.SetText("textboxMapFreeText2", "備考その2")
        ed.SetText("textboxMapMemo", "<i>メモ</i>")
        ' Generation is started from the output tab.
        ed.Field(Of TabControl)("TabControl1").SelectedTab = ed.Field(Of TabPage)("tabOutput")
    End Sub

    ''' <summary>
    ''' The answers are the output path and then OK for the completion message. Three points exist,
    ''' but only the shown ones, numbers 1 and 3, get a marker call and an info element.
    ''' </summary>
    <Fact>
    Public Sub GenerateNewHtmlFileHasOneMarkerScriptAndInfoElementPerShownMarker()
        Ui.Run(Sub()
                   Dim target As String = Path.Combine(Ui.TempDir(), "map.html")
                   Using ed As New Editor()
                       Prepare(ed)
                       ed.Answer(target, DialogResult.OK)
                       ed.Click("buttonCodeGenerate")
                       Assert.Equal(0, ed.Pending)
                       Assert.Contains("地図データ生成|ファイル出力が完了しました。", ed.Messages)
                   End Using
                   Dim page As String = File.ReadAllText(target)
                   Assert.StartsWith("<html>", page)
                   Assert.Equal(2, Regex.Matches(page, "addGMarker\(\d").Count)
                   ' addGMarker takes the point number, then the longitude, then the latitude.
                   Assert.Contains("addGMarker(1,139.767125,35.681236,", page)
                   Assert.Contains("addGMarker(3,135.495951,34.702485,", page)
                   Assert.Contains("id=""marker_html_1""", page)
                   Assert.Contains("id=""marker_html_3""", page)
                   Assert.DoesNotContain("marker_html_2", page)
                   ' Width and height were never set, so the map box is 640 by 480.
                   Assert.Contains("<div id=""map"" style=""width: 640px; height: 480px""></div>", page)
                   ' The point count includes the hidden point, so it reads 3.
                   For Each text As String In New String() {"<title>駅の地図</title>", "大阪市北区", "作者", "mail@example.jp", "href=""http://example.jp/""", "備考その1", "備考その2", "<i>メモ</i>", "ポイント数: 3", "key=KEY123"}
                       Assert.Contains(text, page)
                   Next
                   ' The map comes before the list unless the order is swapped, and the script after both.
                   Assert.True(page.IndexOf("id=""map""") < page.IndexOf("marker_link_1"))
                   ' The last info element must also come before the first script tag.
                   Assert.True(page.IndexOf("marker_html_3") < page.IndexOf("<script"))
               End Sub)
    End Sub

    ''' <summary>
    ''' page.html holds an old block between the GOOGLE_MAPS_START and GOOGLE_MAPS_END markers, and
    ''' plain.html has no markers. Function 1 writes into an existing file, and each run answers
    ''' with the file, a Yes and an OK.
    ''' </summary>
    <Fact>
    Public Sub GenerateIntoExistingFileReplacesOnlyTheMarkedBlock()
        Ui.Run(Sub()
                   Dim dir As String = Ui.TempDir()
                   Dim page As String = Path.Combine(dir, "page.html")
                   Dim plain As String = Path.Combine(dir, "plain.html")
                   File.WriteAllText(page, "<p>前</p>" & vbLf & " <!--GOOGLE_MAPS_START-->古い地図<!--GOOGLE_MAPS_END--> " & vbLf & "<p>後</p>")
                   File.WriteAllText(plain, "<p>埋込先なし</p>")
                   Using ed As New Editor()
                       Prepare(ed)
                       ed.Field(Of ComboBox)("comboGenerateFunction").SelectedIndex = 1
                       ed.Answer(page, DialogResult.Yes, DialogResult.OK)
                       ed.Click("buttonCodeGenerate")
                       ed.Answer(plain, DialogResult.Yes, DialogResult.OK)
                       ed.Click("buttonCodeGenerate")
                       Assert.Equal(0, ed.Pending)
                       ' The file without markers brings the embedding error and is left
                       ' unchanged.
                       Assert.Contains("エラー|指定されたファイルに埋め込み処理に必要なデータがありません。", ed.Messages)
                   End Using
                   Dim result As String = File.ReadAllText(page)
                   Assert.StartsWith("<p>前</p>" & vbLf, result)
                   Assert.Contains("<!--GOOGLE_MAPS_START--><h1>駅の地図</h1>", result)
                   Assert.Contains("</script><!--GOOGLE_MAPS_END-->", result)
                   ' Text outside the markers, including the surrounding newlines, is kept, and
                   ' the new block has no html wrapper.
                   Assert.EndsWith(vbLf & "<p>後</p>", result)
                   Assert.DoesNotContain("古い地図", result)
                   Assert.DoesNotContain("<html>", result)
                   ' Only the shown points get marker calls, as in a new file.
                   Assert.Equal(2, Regex.Matches(result, "addGMarker\(\d").Count)
                   Assert.Equal("<p>埋込先なし</p>", File.ReadAllText(plain))
               End Sub)
    End Sub

    ''' <summary>
    ''' Function 2 copies to the clipboard, so no path is asked for; the only answer is the OK for
    ''' the completion message.
    ''' </summary>
    <Fact>
    Public Sub GenerateToClipboardCopiesTheMapBlock()
        Ui.Run(Sub()
                   Using ed As New Editor()
                       Prepare(ed)
                       ed.Field(Of ComboBox)("comboGenerateFunction").SelectedIndex = 2
                       ed.Answer(DialogResult.OK)
                       ed.Click("buttonCodeGenerate")
                       Assert.Equal({"地図データ生成|クリップボードにコピーしました。"}, ed.Messages.ToArray())
                   End Using
                   Dim copied As String = Clipboard.GetText()
                   ' The copied block starts with the map title heading, the same block that goes
                   ' between the markers.
                   Assert.StartsWith("<h1>駅の地図</h1>", copied)
                   Assert.Contains("id=""marker_html_3""", copied)
                   Assert.Equal(2, Regex.Matches(copied, "addGMarker\(\d").Count)
               End Sub)
    End Sub

    ''' <summary>
    ''' The layout declares ext="csv" and loops over PointList, writing IndexNo and Name1. The
    ''' target is given without an extension, and the saved file gets .csv while the dialog's
    ''' DefaultExt becomes csv.
    ''' </summary>
    <Fact>
    Public Sub CustomLayoutIsUsedWithItsExtension()
        Ui.Run(Sub()
                   Dim layout As String = Path.Combine(Application.StartupPath, "template", "tmpl_test_csv.html")
                   File.WriteAllText(layout, "<TMPL name=""CSV"" type=""full"" author=""試験"" description=""CSV出力"" ext=""csv"" example=""http://example.jp/csv"">" &
                                     "<TMPL_LOOP name=""PointList""><TMPL_VAR name=""IndexNo"" />,<TMPL_VAR name=""Name1"" />;</TMPL_LOOP></TMPL>")
                   Dim target As String = Path.Combine(Ui.TempDir(), "points")
                   Try
                       Using ed As New Editor()
                           Prepare(ed)
                           ' Refresh is needed for the new template file to appear, after which
                           ' the list shows three layouts.
                           ed.Click("buttonCustomTemplateRefresh")
                           ed.Field(Of TabControl)("tabOutputSub").SelectedTab = ed.Field(Of TabPage)("tabCustomDesign")
                           Dim layouts As ListView = ed.Field(Of ListView)("listCustomTemplate")
                           Assert.Equal(3, layouts.Items.Count)
                           For Each item As ListViewItem In layouts.Items
                               item.Selected = (item.Text = "[全体] CSV")
                           Next
                           ed.Field(Of CheckBox)("checkUseCustomTemplate").Checked = True
                           ed.Answer(target, DialogResult.OK)
                           ed.Click("buttonCodeGenerate")
                           Assert.Equal(0, ed.Pending)
                           Assert.Equal("csv", ed.Field(Of SaveFileDialog)("SaveFileDialog1").DefaultExt)
                       End Using
                       ' The hidden second point is skipped, and IndexNo keeps the registration
                       ' numbers 1 and 3 instead of renumbering.
                       Assert.Equal("1,東京駅;3,大阪駅;", File.ReadAllText(target & ".csv"))
                   Finally
                       File.Delete(layout)
                   End Try
               End Sub)
    End Sub

    ''' <summary>
    ''' Each click stops with one message. The cases are: no layout selected; the full layout 0 with
    ''' function 1, an existing file; the part layout 1 with function 0, a new file; and no API key,
    ''' answered No so nothing is written. Pending of 0 and the exact message list show that each
    ''' click produced only its own message.
    ''' </summary>
    <Fact>
    Public Sub GenerateRefusesMissingOrUnfitLayoutAndStopsWithoutKey()
        Ui.Run(Sub()
                   Using ed As New Editor()
                       Prepare(ed)
                       ed.Field(Of TabControl)("tabOutputSub").SelectedTab = ed.Field(Of TabPage)("tabCustomDesign")
                       Dim layouts As ListView = ed.Field(Of ListView)("listCustomTemplate")
                       Dim target As ComboBox = ed.Field(Of ComboBox)("comboGenerateFunction")
                       ed.Field(Of CheckBox)("checkUseCustomTemplate").Checked = True
                       ed.Answer(DialogResult.OK)
                       ed.Click("buttonCodeGenerate")
                       layouts.Items(0).Selected = True
                       target.SelectedIndex = 1
                       ed.Answer(DialogResult.OK)
                       ed.Click("buttonCodeGenerate")
                       layouts.Items(1).Selected = True
                       target.SelectedIndex = 0
                       ed.Answer(DialogResult.OK)
                       ed.Click("buttonCodeGenerate")
                       ed.SetText("textboxAPIKey", "")
                       ed.Answer(DialogResult.No)
                       ed.Click("buttonCodeGenerate")
                       Assert.Equal(0, ed.Pending)
                       Assert.Equal({"エラー|カスタムデザインレイアウトが選択されていません。",
                                     "エラー|出力先が不適切です。新規ファイルを選択してください。",
                                     "エラー|出力先が不適切です。既存ファイルもしくはクリップボードを選択してください。",
                                     "確認|APIKeyが設定されていないため、不完全なコードが出力されますがよろしいですか？"}, ed.Messages.ToArray())
                   End Using
               End Sub)
    End Sub

    ''' <summary>
    ''' Four points are registered with genres A, A, B and A. Only the second is hidden, as the
    ''' three marker calls show. The helper sets the line mode and renders the script.
    ''' </summary>
    <Fact>
    Public Sub ScriptDrawsLinesByModeAndFollowsControlsAndCenter()
        Ui.Run(Sub()
                   Using ed As New Editor()
                       ed.Register("1", "1", "", "A")
                       ed.Field(Of CheckBox)("checkNotShowMarker").Checked = True
                       ed.Register("2", "2", "", "A")
                       ed.Register("3", "3", "", "B")
                       ed.Register("4", "4", "", "A")
                       Dim script As Func(Of Integer, String) = Function(mode)
                                                                     ed.Field(Of ComboBox)("comboDrawPolyline").SelectedIndex = mode
                                                                     Return CStr(ed.Call("RenderingData_JavaScript", "K", "map"))
                                                                 End Function
                       ' Mode 0 draws no line.
                       Assert.DoesNotContain("points_", script(0))
                       Dim one As String = script(1)
                       ' Mode 1 puts all four points, the hidden one included, into one line.
                       Assert.Equal(4, Regex.Matches(one, "points_1\.push").Count)
                       Assert.Equal(1, Regex.Matches(one, "new GPolyline").Count)
                       Dim byGenre As String = script(2)
                       ' Mode 2 starts a new line whenever the genre differs from the previous
                       ' point's. A, A becomes points_1, B becomes points_2, and the second run of
                       ' A becomes points_3 rather than joining points_1.
                       Assert.Equal(2, Regex.Matches(byGenre, "points_1\.push").Count)
                       Assert.Contains("points_2.push(new GPoint(3, 3));gme_map.addOverlay(new GPolyline(points_2));", byGenre)
                       Assert.Contains("points_3.push(new GPoint(4, 4));gme_map.addOverlay(new GPolyline(points_3));", byGenre)
                       ' The hidden point is a line vertex but gets no marker.
                       Assert.Equal(3, Regex.Matches(byGenre, "addGMarker\(\d").Count)
                       ' Here the map centers on the first point, 1,1, at zoom 3, with the large
                       ' control and the map type control.
                       Assert.Contains("gme_map.centerAndZoom(new GPoint(1, 1), 3);gme_map.addControl(new GLargeMapControl());gme_map.addControl(new GMapTypeControl());", byGenre)
                       ed.Field(Of RadioButton)("radioMapControlPanelS").Checked = True
                       ed.Field(Of CheckBox)("checkMapControlSatellite").Checked = False
                       ed.SelectRow(2)
                       ' The small panel gives the small control, and clearing the satellite box
                       ' drops the type control. The selected row 2 becomes the center.
                       Assert.Contains("gme_map.centerAndZoom(new GPoint(3, 3), 3);gme_map.addControl(new GSmallMapControl());" & Environment.NewLine, script(0))
                       ed.Field(Of RadioButton)("radioMapControlPanelN").Checked = True
                       ' The N panel option adds no control at all.
                       Assert.DoesNotContain("MapControl", script(0))
                       ed.Register("5", "5", "", "O'Hara")
                       ' A single quote in a genre is escaped with a backslash inside the quoted
                       ' JavaScript string.
                       Assert.Contains("gme_genres.push('O\'Hara');", script(0))
                   End Using
               End Sub)
    End Sub

End Class
