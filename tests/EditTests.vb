Imports System.IO
Imports GoogleMapsEditor

''' <summary>
''' The editor, list and layout jobs (J9 to J15, J17, J22 to J25) through the main window.
''' </summary>
Public Class EditTests

    ''' <summary>
    ''' The markers' coordinates in the order the data holds them.
    ''' </summary>
    Private Shared Function DataKeys(ByVal ed As Editor) As String()
        ' Reads the markers from the form's listGMarker data rather than from the ListView.
        ' Comparing the result with RowKeys therefore shows whether the visible rows and the
        ' stored list changed together. Each key is latitude and longitude joined by a comma, the
        ' same shape RowKeys is checked against.
        Dim keys As New List(Of String)
        For Each m As GMarker In ed.Field(Of GMarkerList)("listGMarker").Items
            keys.Add(m.Point.Latitude & "," & m.Point.Longitude)
        Next
        Return keys.ToArray()
    End Function

    ''' <summary>
    ''' Selects the row and raises the list's double-click handler directly, which loads that point
    ''' into the editor fields. A later click on buttonRegist then has to choose between overwriting
    ''' that point and adding a new one.
    ''' </summary>
    Private Shared Sub Edit(ByVal ed As Editor, ByVal row As Integer)
        ed.SelectRow(row)
        ed.Call("listPoints_DoubleClick", Nothing, EventArgs.Empty)
    End Sub

    ''' <summary>
    ''' Each invalid entry raises one error box, and the two queued OK answers close them in turn.
    ''' An empty latitude gives the missing-coordinates error and a non-numeric latitude gives the
    ''' invalid-data error; neither adds a row. After that, changing the latitude of a loaded point
    ''' raises a question, and the answer decides the outcome.
    ''' </summary>
    <Fact>
    Public Sub RegisterChecksCoordinatesAndAsksWhenAnEditedPointMoves()
        Ui.Run(Sub()
                   Using ed As New Editor()
                       ed.Answer(DialogResult.OK, DialogResult.OK)
                       ed.Register("", "135")
                       ed.Register("問合せ中", "135")
                       Assert.Equal({"エラー|座標が設定されていません。", "エラー|座標データが妥当ではありません。"}, ed.Messages.ToArray())
                       Assert.Equal(0, ed.Rows.Count)

                       ed.Register("35.1", "135.1", "点")
                       Edit(ed, 0)
                       Assert.Equal({"35.1", "135.1", "点"}, {ed.Text("textboxLatitude"), ed.Text("textboxLongitude"), ed.Text("textboxName1")})
                       Assert.Equal(0, ed.Rows(0).ImageIndex)
                       ed.SetText("textboxLatitude", "35.2")
                       ' Yes overwrites the loaded point, so the list still holds one row, now at
                       ' latitude 35.2.
                       ed.Answer(DialogResult.Yes)
                       ed.Click("buttonRegist")
                       Assert.Equal({"35.2,135.1"}, ed.RowKeys())
                       Edit(ed, 0)
                       ed.SetText("textboxLatitude", "35.3")
                       ' No keeps the loaded point and adds the changed coordinates as a second
                       ' row.
                       ed.Answer(DialogResult.No)
                       ed.Click("buttonRegist")
                       Assert.Equal({"35.2,135.1", "35.3,135.1"}, ed.RowKeys())
                       Edit(ed, 1)
                       ed.SetText("textboxLatitude", "35.4")
                       ' Cancel stores nothing in the rows or in the marker data, and the typed
                       ' 35.4 stays in the field so the entry is not lost.
                       ed.Answer(DialogResult.Cancel)
                       ed.Click("buttonRegist")
                       Assert.Equal({"35.2,135.1", "35.3,135.1"}, ed.RowKeys())
                       Assert.Equal({"35.2,135.1", "35.3,135.1"}, DataKeys(ed))
                       Assert.Equal("35.4", ed.Text("textboxLatitude"))
                       ' Unchanged coordinates overwrite the point without asking.
                       Edit(ed, 0)
                       ed.SetText("textboxName1", "新")
                       ed.Click("buttonRegist")
                       ' Column 3 of the row shows Name1, so the new name replaced the old one in
                       ' place.
                       Assert.Equal("新", ed.Rows(0).SubItems(3).Text)
                       ' No answer is left over, and the count is 5: the two errors plus the three
                       ' move questions. A point whose position is unchanged adds no message.
                       Assert.Equal(0, ed.Pending)
                       Assert.Equal(5, ed.Messages.Count)
                   End Using
               End Sub)
    End Sub

    ''' <summary>
    ''' With both boxes checked, every registration re-sorts the list and saves it. The single file
    ''' answer is used by the first save, and Pending of 0 after three registrations shows that
    ''' later saves reuse that path without asking.
    ''' </summary>
    <Fact>
    Public Sub AutoSortAndAutoSaveAfterRegistering()
        Ui.Run(Sub()
                   Dim file As String = Path.Combine(Ui.TempDir(), "auto.xml")
                   Using ed As New Editor()
                       ed.Field(Of CheckBox)("chkAutoSort").Checked = True
                       ed.Field(Of CheckBox)("chkAutoSave").Checked = True
                       ed.Answer(file)
                       ed.Register("1", "1", "x", "B")
                       ed.Register("2", "2", "z", "A")
                       ed.Register("3", "3", "y", "A")
                       ' The genres and names are B/x, A/z and A/y. Sorting by genre then name
                       ' gives A/y (3,3), A/z (2,2), B/x (1,1).
                       Assert.Equal({"3,3", "2,2", "1,1"}, ed.RowKeys())
                       Assert.Equal(0, ed.Pending)
                       Dim saved As New GMarkerList()
                       saved.Load(file)
                       Assert.Equal(3, saved.Items.Count)
                       ' The saved file keeps the sorted order, so its first marker is y.
                       Assert.Equal("y", CType(saved.Items(0), GMarker).Name1)
                   End Using
               End Sub)
    End Sub

    ''' <summary>
    ''' Moves act on the selected row, and the selection follows the row that moved.
    ''' </summary>
    <Fact>
    Public Sub MoveUpAndDownKeepListAndDataTogether()
        Ui.Run(Sub()
                   Using ed As New Editor()
                       ed.Register("1", "1")
                       ed.Register("2", "2")
                       ed.Register("3", "3")
                       ed.SelectRow(0)
                       ' Row 0 is already at the top, so moving up leaves the order alone.
                       ed.Click("menuListItemMoveUp")
                       Assert.Equal({"1,1", "2,2", "3,3"}, ed.RowKeys())
                       ed.Click("menuListItemMoveDown")
                       Assert.Equal({"2,2", "1,1", "3,3"}, ed.RowKeys())
                       Assert.Equal({"2,2", "1,1", "3,3"}, DataKeys(ed))
                       ' The first move takes 1,1 to the end; the second finds it at the bottom
                       ' and does nothing.
                       ed.Click("menuListItemMoveDown")
                       ed.Click("menuListItemMoveDown")
                       Assert.Equal({"2,2", "3,3", "1,1"}, ed.RowKeys())
                       ed.Click("menuListItemMoveUp")
                       Assert.Equal({"2,2", "1,1", "3,3"}, ed.RowKeys())
                       Assert.Equal({"2,2", "1,1", "3,3"}, DataKeys(ed))
                       ' After the last move up, the selection sits on 1,1 at index 1.
                       Assert.Equal(1, ed.Field(Of ListView)("listPoints").SelectedItems(0).Index)
                   End Using
               End Sub)
    End Sub

    ''' <summary>
    ''' Deleting asks first. No leaves all three rows; Yes removes the selected row from both the
    ''' list and the data and selects the row that took its place.
    ''' </summary>
    <Fact>
    Public Sub DeleteAsksAndReselectsTheNextRow()
        Ui.Run(Sub()
                   Using ed As New Editor()
                       ed.Register("1", "1")
                       ed.Register("2", "2")
                       ed.Register("3", "3")
                       ed.SelectRow(1)
                       ed.Answer(DialogResult.No)
                       ed.Call("listPoints_KeyDown", Nothing, New KeyEventArgs(Keys.Delete))
                       Assert.Equal(3, ed.Rows.Count)
                       ed.Answer(DialogResult.Yes)
                       ed.Call("listPoints_KeyDown", Nothing, New KeyEventArgs(Keys.Delete))
                       Assert.Equal({"1,1", "3,3"}, ed.RowKeys())
                       Assert.Equal({"1,1", "3,3"}, DataKeys(ed))
                       Dim list As ListView = ed.Field(Of ListView)("listPoints")
                       ' Row 1 was 2,2. Once it is gone, 3,3 moves into index 1 and is selected.
                       Assert.Equal(1, list.SelectedItems(0).Index)
                       ed.Answer(DialogResult.Yes)
                       ed.Click("menuItemDelete")
                       Assert.Equal({"1,1"}, ed.RowKeys())
                       ' Deleting 3,3, the last row, leaves nothing at its index, so the selection
                       ' falls back to index 0.
                       Assert.Equal(0, list.SelectedItems(0).Index)
                       ' Messages(0) is the first confirmation, from the Delete key answered No.
                       Assert.StartsWith("確認|選択されている項目を削除しますか？", ed.Messages(0))
                   End Using
               End Sub)
    End Sub

    ''' <summary>
    ''' Every point editor field is set to x and the hide-marker box is checked. This shows that the
    ''' clear command resets all twelve fields to empty and unchecks the box.
    ''' </summary>
    <Fact>
    Public Sub ClearEmptiesThePointEditor()
        Ui.Run(Sub()
                   Using ed As New Editor()
                       For Each name As String In {"textboxLocation", "textboxLatitude", "textboxLongitude", "textboxGenre", "textboxName1", "textboxName2", "textboxAddress1",
                                                   "textboxAddress2", "textboxUrl", "textboxImageUrl", "textboxSubImageUrl", "textboxDescription"}
                           ed.SetText(name, "x")
                       Next
                       ed.Field(Of CheckBox)("checkNotShowMarker").Checked = True
                       ed.Click("menuEditDataClear")
                       For Each name As String In {"textboxLocation", "textboxLatitude", "textboxLongitude", "textboxGenre", "textboxName1", "textboxName2", "textboxAddress1",
                                                   "textboxAddress2", "textboxUrl", "textboxImageUrl", "textboxSubImageUrl", "textboxDescription"}
                           Assert.Equal("", ed.Text(name))
                       Next
                       Assert.False(ed.Field(Of CheckBox)("checkNotShowMarker").Checked)
                   End Using
               End Sub)
    End Sub

    ''' <summary>
    ''' Rows are registered with latitudes 2, 10, 1, names b, a, c and genres X, Y, X. Genre-first
    ''' sorting starts out on, so the first menu click turns it off.
    ''' </summary>
    <Fact>
    Public Sub ColumnClicksCycleTheOrderAndGenreComesFirstWhenChecked()
        Ui.Run(Sub()
                   Using ed As New Editor()
                       ed.Register("2", "0", "b", "X")
                       ed.Register("10", "0", "a", "Y")
                       ed.Register("1", "0", "c", "X")
                       Dim click As Action(Of Integer) = Sub(column) ed.Call("listPoints_ColumnClick", Nothing, New ColumnClickEventArgs(column))
                       ed.Click("menuCheckGenreSort")
                       Assert.False(ed.Field(Of MenuItem)("menuCheckGenreSort").Checked)
                       click(0)
                       ' Latitude sorts as a number; sorted as text, 10 would come before 2.
                       Assert.Equal({"1,0", "2,0", "10,0"}, ed.RowKeys())
                       click(0)
                       ' A second click on the same column reverses the order, and the data is
                       ' reordered along with the rows.
                       Assert.Equal({"10,0", "2,0", "1,0"}, ed.RowKeys())
                       Assert.Equal({"10,0", "2,0", "1,0"}, DataKeys(ed))
                       click(0)
                       ' A third click clears the sort order, and a fourth starts ascending again.
                       Assert.Equal(SortOrder.None, ed.Field(Of GMarkerList)("listGMarker").SortOrder)
                       click(0)
                       Assert.Equal({"1,0", "2,0", "10,0"}, ed.RowKeys())
                       click(3)
                       ' A new column starts ascending, so the names a, b, c give 10, 2, 1.
                       Assert.Equal({"10,0", "2,0", "1,0"}, ed.RowKeys())
                       click(1)
                       ' Clicking column 1 leaves the order 10, 2, 1 as it was.
                       Assert.Equal({"10,0", "2,0", "1,0"}, ed.RowKeys())
                       ed.Click("menuCheckGenreSort")
                       click(3)
                       ' With genre sort back on, genre X comes before Y and the name decides
                       ' within X: b (2,0), c (1,0), then a (10,0).
                       Assert.Equal({"2,0", "1,0", "10,0"}, ed.RowKeys())
                       click(0)
                       ' Within genre X latitude 1 precedes 2, and genre Y's 10 comes last.
                       Assert.Equal({"1,0", "2,0", "10,0"}, ed.RowKeys())
                       click(5)
                       ' Column 5 is another new column, so its order starts ascending.
                       Assert.Equal(SortOrder.Ascending, ed.Field(Of GMarkerList)("listGMarker").SortOrder)
                   End Using
               End Sub)
    End Sub

    ''' <summary>
    ''' The dirty flag is cleared through its property setter first. The later check then shows that
    ''' converting one row marks the document as changed.
    ''' </summary>
    <Fact>
    Public Sub GeodeticConversionOfOneRowAndOfAllRows()
        Ui.Run(Sub()
                   Using ed As New Editor()
                       ed.Register("35", "139")
                       ed.Register("35", "135")
                       ed.Call("set_DirtyFlag", False)
                       ed.SelectRow(0)
                       ed.Click("menuItemGSConvertOne2Tokyo")
                       ' Only the selected row moves to the Tokyo datum; the second row stays at
                       ' 35,135.
                       Assert.Equal({"34.996714,139.003114", "35,135"}, ed.RowKeys())
                       Assert.True(CBool(ed.Call("get_DirtyFlag")))
                       ed.SelectRow(0)
                       ed.Click("menuItemGSConvertOne2WGS84")
                       ' Converting back to WGS84 returns the row to 35,139 at the shown
                       ' precision.
                       Assert.Equal({"35,139", "35,135"}, ed.RowKeys())
                       ' The whole-list conversions ask first. Yes converts both rows in the list
                       ' and in the data; No leaves them as they are.
                       ed.Answer(DialogResult.Yes)
                       ed.Click("menuItemGSConvertAll2Tokyo")
                       Assert.Equal({"34.996714,139.003114", "34.996784,135.002782"}, ed.RowKeys())
                       Assert.Equal({"34.996714,139.003114", "34.996784,135.002782"}, DataKeys(ed))
                       ed.Answer(DialogResult.No)
                       ed.Click("menuItemGSConvertAll2WGS84")
                       Assert.Equal({"34.996714,139.003114", "34.996784,135.002782"}, ed.RowKeys())
                       ed.Answer(DialogResult.Yes)
                       ed.Click("menuItemGSConvertAll2WGS84")
                       Assert.Equal({"35,139", "35,135"}, ed.RowKeys())
                   End Using
               End Sub)
    End Sub

    ''' <summary>
    ''' The conversion runs when the field loses focus. So the editor tab is shown, the form is
    ''' activated and focus moves between the two boxes, with DoEvents letting the Leave handler
    ''' run.
    ''' </summary>
    <Fact>
    Public Sub DegreesMinutesSecondsBecomeDegreesOnLeavingTheField()
        Ui.Run(Sub()
                   Using ed As New Editor()
                       ed.Field(Of TabControl)("TabControl1").SelectedTab = ed.Field(Of TabPage)("tabEditor")
                       ed.Form.Activate()
                       Dim lat As TextBox = ed.Field(Of TextBox)("textboxLatitude")
                       Dim lng As TextBox = ed.Field(Of TextBox)("textboxLongitude")
                       lat.Focus()
                       lat.Text = "35/40/52.45"
                       lng.Focus()
                       Application.DoEvents()
                       lng.Text = "-139.46.1.65"
                       lat.Focus()
                       Application.DoEvents()
                       Assert.Equal({"35.681236", "-139.767125"}, {lat.Text, lng.Text})
                       ed.SetText("textboxLatitude", "35.5")
                       ed.Call("textboxLatitude_Leave", Nothing, EventArgs.Empty)
                       ' A plain decimal value is left as typed when the Leave handler runs.
                       Assert.Equal("35.5", lat.Text)
                   End Using
               End Sub)
    End Sub

    ''' <summary>
    ''' Messages are recorded as caption and text joined by "|", so the prefix checks both the
    ''' caption and the first line of the body.
    ''' </summary>
    <Fact>
    Public Sub AboutShowsTheVersion()
        Ui.Run(Sub()
                   Using ed As New Editor()
                       ed.Answer(DialogResult.OK)
                       ed.Click("menuAbout")
                       Assert.StartsWith("GoogleMapsEditor Version " & Application.ProductVersion & "|Version " & Application.ProductVersion & Environment.NewLine, ed.Messages(0))
                   End Using
               End Sub)
    End Sub

    ''' <summary>
    ''' A template file is written into the application's template folder and removed in Finally.
    ''' This keeps the list that other tests see at the two standard layouts.
    ''' </summary>
    <Fact>
    Public Sub LayoutTabListsReloadsAndShowsTheSelectedLayout()
        Ui.Run(Sub()
                   Dim layout As String = Path.Combine(Application.StartupPath, "template", "tmpl_test_tab.html")
                   Try
                       Using ed As New Editor()
                           ed.Field(Of TabControl)("tabOutputSub").SelectedTab = ed.Field(Of TabPage)("tabCustomDesign")
                           Dim layouts As ListView = ed.Field(Of ListView)("listCustomTemplate")
                           Assert.Equal({"[全体] 標準レイアウト", "[部分] 標準レイアウト(埋込用)"}, {layouts.Items(0).Text, layouts.Items(1).Text})
                           ' type="part" appears in the list with the [部分] prefix, beside the
                           ' standard [全体] and [部分] entries.
                           File.WriteAllText(layout, "<TMPL name=""試作"" type=""part"" author=""作者A"" description=""説明B"" example=""http://example.jp/sample""></TMPL>")
                           ed.Click("buttonCustomTemplateRefresh")
                           ' Refresh rereads the folder, giving the two standard layouts plus the
                           ' new one.
                           Assert.Equal(3, layouts.Items.Count)
                           Assert.True(File.Exists(CType(New GMETemplateList("template").Items(0), GMETemplateList.Template).Path))
                           For Each item As ListViewItem In layouts.Items
                               item.Selected = (item.Text = "[部分] 試作")
                           Next
                           ' DoEvents lets the selection handler fill in the author, the
                           ' description and the example link.
                           Application.DoEvents()
                           Assert.Equal({"作者A", "説明B", "http://example.jp/sample"}, {ed.Text("textboxTemplateAuthor"), ed.Text("textboxTemplateDescription"), ed.Text("linkTemplateExampleUrl")})
                           ' Clicking the example link opens it in the built-in browser and
                           ' switches to the web tab.
                           ed.Call("linkTemplateExampleUrl_LinkClicked", Nothing, New LinkLabelLinkClickedEventArgs(Nothing))
                           Assert.Equal("http://example.jp/sample", ed.Field(Of AxSHDocVw.AxWebBrowser)("AxWebBrowser1").LocationURL())
                           Assert.Same(ed.Field(Of TabPage)("tabWeb"), ed.Field(Of TabControl)("TabControl1").SelectedTab)
                           layouts.SelectedItems.Clear()
                           ' With nothing selected, the detail fields are emptied.
                           Application.DoEvents()
                           Assert.Equal("", ed.Text("textboxTemplateAuthor"))
                       End Using
                   Finally
                       File.Delete(layout)
                   End Try
               End Sub)
    End Sub

    ''' <summary>
    ''' The script normally adds each marker to the map. Checking the delayed-placement box warns
    ''' once and changes the script to collect the points in gme_markers instead.
    ''' </summary>
    <Fact>
    Public Sub DelayedPlacementWarnsAndLeavesMarkersOffTheMap()
        Ui.Run(Sub()
                   Using ed As New Editor()
                       ed.Register("35", "139")
                       Assert.Contains("gme_map.addOverlay(marker);", CStr(ed.Call("RenderingData_JavaScript", "K", "map")))
                       ed.Answer(DialogResult.OK)
                       ed.Field(Of CheckBox)("checkMarkerPutDelay").Checked = True
                       Application.DoEvents()
                       Assert.Equal({"確認|対応したカスタムデザインレイアウトを使用しないとマーカーが表示されませんので、ご注意下さい。"}, ed.Messages.ToArray())
                       Dim script As String = CStr(ed.Call("RenderingData_JavaScript", "K", "map"))
                       Assert.Contains("gme_markers.push(point);", script)
                       Assert.DoesNotContain("gme_map.addOverlay(marker);", script)
                       ed.Field(Of CheckBox)("checkMarkerPutDelay").Checked = False
                       Application.DoEvents()
                       ' Unchecking the box adds no second message.
                       Assert.Single(ed.Messages)
                   End Using
               End Sub)
    End Sub

    <Fact>
    Public Sub DroppedUrlOrTextGivesItsFirstLine()
        Ui.Run(Sub()
                   Using ed As New Editor()
                       ' The helper mirrors a real drop: DragEnter decides the effect, and
                       ' DragDrop runs only when that effect is not None.
                       Dim drop As Func(Of String, DataObject, DragDropEffects) =
                           Function(name, data)
                               Dim target As TextBox = ed.Field(Of TextBox)(name)
                               Dim args As New DragEventArgs(data, 0, 0, 0, DragDropEffects.All, DragDropEffects.None)
                               ed.Call("textboxUrl_DragEnter", target, args)
                               If args.Effect <> DragDropEffects.None Then ed.Call("textboxUrl_DragDrop", target, args)
                               Return args.Effect
                           End Function
                       Dim url As New DataObject()
                       url.SetData("UniformResourceLocator", "http://example.jp/page")
                       url.SetData(DataFormats.Text, "http://example.jp/page" & vbLf & "タイトル")
                       ' URL data is accepted as a link, and only the first line of its text, the
                       ' address, is kept.
                       Assert.Equal(DragDropEffects.Link, drop("textboxUrl", url))
                       Dim text As New DataObject()
                       text.SetData("String", "http://example.jp/1.png" & vbLf & "二行目")
                       text.SetData(DataFormats.Text, "http://example.jp/1.png" & vbLf & "二行目")
                       ' Plain string data is accepted too, again keeping only the first line.
                       Assert.Equal(DragDropEffects.Link, drop("textboxImageUrl", text))
                       ' Bitmap data is refused at DragEnter, so the field stays empty.
                       Assert.Equal(DragDropEffects.None, drop("textboxSubImageUrl", New DataObject(DataFormats.Bitmap, New Object())))
                       Assert.Equal({"http://example.jp/page", "http://example.jp/1.png", ""}, {ed.Text("textboxUrl"), ed.Text("textboxImageUrl"), ed.Text("textboxSubImageUrl")})
                   End Using
               End Sub)
    End Sub

End Class
