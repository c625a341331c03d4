' Handles the point-editing tab of the editor form. It geocodes a typed place through a Google
' Maps query, converts degree-minute-second input to decimal degrees, and registers the edited
' fields as a GMarker in both listGMarker and the listPoints view. Double-clicking a list row
' loads a marker into the edit boxes and stores its coordinates in the latitude and longitude Tag
' properties. Registering later compares those Tags with the edited text to choose between
' overwriting the old entry and adding a new one. GMarkerToListViewItem fixes the column order
' that both lookups rely on, with latitude first and longitude second.
Imports System.Text
Imports System.Text.RegularExpressions
Imports System.Net
Imports System.Web

Partial Public Class formEditor
    Inherits System.Windows.Forms.Form

#Region "Variables"

#End Region

#Region "Methods"

    '                                                指定レベルで位置情報を検索する。
    '
    ' 依存するイベント :無
    '================================================================================
    ' 機能        :指定レベルで位置情報を検索する。
    '
    ' 返り値      :検索成功=True,検索失敗=False
    '
    ' 機能説明    :指定レベルで位置情報を検索する。
    '
    ' 機能変更履歴: Ver.1.2      2007/05/10 Google Maps対応に伴う再開発
    '
    '================================================================================
    Private Function doGeoCodingByGoogleMaps(Optional ByVal isSequentialResolve As Boolean = False) As Boolean
        ' Any exception that escapes the steps below, including the rethrown third download
        ' failure, lands in the outer Catch, which shows the message and falls through to Return
        ' False.
        Try

            ' Status text is written to both coordinate boxes at each stage, and Me.Refresh
            ' repaints the form before the blocking download so the text is visible.
            textboxLatitude.Text = "問合せ中"
            textboxLongitude.Text = "問合せ中"

            Me.Refresh()
            Cursor.Current = Cursors.WaitCursor
            ' APIが使用できない時に対応
            ' URLを組み立てる
            Dim request As WebClient = New WebClient
            Dim contents() As Byte = Nothing
            ' Up to three attempts are made: a WebException on the first or second attempt loops
            ' again, while on the third it is rethrown. Exceptions of other types are not caught
            ' here and end the lookup at once.
            Dim tryCnt As Integer = 1
            Do
                Try
                    Application.DoEvents()
                    ' The place text is UTF-8 URL-encoded into the q parameter of a request to the
                    ' host held in GoogleMapsServer.
                    contents = request.DownloadData(String.Format("http://{0}/maps?q={1}", _
                                                        GoogleMapsServer, _
                                                        HttpUtility.UrlEncode(textboxLocation.Text, System.Text.Encoding.UTF8)))
                    ' GoogleMapsの呼出をtryで囲っておかないと、IEでgooglemapsを操作中にエラーとなる
                    Application.DoEvents()
                    ' Leaving here skips the counter increment, so contents is always set once
                    ' execution gets past the loop.
                    Exit Do
                Catch ex As WebException
                    ' タイムアウトが発生した時に対応
                    If tryCnt = 3 Then
                        Throw
                    End If
                End Try
                tryCnt += 1
            Loop While tryCnt <= 3

            textboxLatitude.Text = "解析中"
            textboxLongitude.Text = "解析中"

            Me.Refresh()
            Cursor.Current = Cursors.Default

            Dim contentsString As String = System.Text.Encoding.UTF8.GetString(contents)

            ' These placeholders stay in the boxes whenever parsing finds no coordinates.
            textboxLatitude.Text = "?"
            textboxLongitude.Text = "?"

            ' 複数見つかった時はエラー
            If Regex.IsMatch(contentsString, "overlays:{sxcar:false},", RegexOptions.Singleline) AndAlso Not isSequentialResolve Then
                ' A page with the overlay block but no marker list right after it counts as no
                ' single hit. Outside sequential mode the lookup stops here, and Exit Function
                ' returns the default False.
                MessageBox.Show("位置が特定できませんでした。" & System.Environment.NewLine & textboxLocation.Text, "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Function
            End If

            ' ヒットしたものをすべて拾う
            Dim m As Match = Regex.Match(contentsString, "overlays:{sxcar:false,markers:\[{id:""addr"",lat:(?<lat>[\-0-9\.]+),lng:(?<lng>[\-0-9\.]+),image:", RegexOptions.IgnoreCase Or RegexOptions.Singleline)
            ' The pattern takes the first marker with id addr and captures signed decimals, so a
            ' fragment ending lat:35.681,lng:139.767,image: yields 35.681 and 139.767.
            If m.Success Then

                ' On success the queried place text is copied into the first address box.
                textboxAddress1.Text = textboxLocation.Text

                textboxLatitude.Text = m.Groups("lat").Value
                textboxLongitude.Text = m.Groups("lng").Value

                ' Sequential mode never navigates the browser; otherwise navigation happens only
                ' when auto navigation is checked.
                If Not isSequentialResolve Then
                    If checkAutoMapNavigation.Checked Then
                        menuBrowserGoHome.PerformClick()
                    End If
                End If

                Return True
            Else
                ' This branch runs in sequential mode too, so a failed match always shows a
                ' message.
                MessageBox.Show("位置が特定できませんでした。", "エラー発生", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Function
            End If
        Catch err As System.Exception
            System.Diagnostics.Trace.WriteLine(err.StackTrace)
            MessageBox.Show(err.Message, "エラー発生", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

        Return False

    End Function

    '                                                位置情報の検索を行う。
    '
    ' 依存するイベント :位置入力テキストボックスでキーダウンイベント
    '================================================================================
    ' 機能        :位置情報の検索を行う。
    '
    ' 機能説明    :位置情報の検索を行う。
    '
    '================================================================================
    Private Sub textboxLocation_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles textboxLocation.KeyPress

        ' Enter or line feed starts a lookup only while the latitude or longitude box is empty.
        ' Any text in both, including the question marks left by a failed lookup, suppresses it.
        If (e.KeyChar = Chr(13) OrElse e.KeyChar = Chr(10)) Then
            If textboxLatitude.Text = "" OrElse textboxLongitude.Text = "" Then
                doGeoCodingByGoogleMaps()
            End If
        End If

    End Sub

    '                                                位置情報をブラウザで表示する
    '
    '================================================================================
    ' 機能        :位置情報をブラウザで表示する
    '
    ' 機能説明    :位置情報をブラウザで表示する
    '
    '================================================================================
    Private Sub buttonLocationConfirm_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles buttonLocationConfirm.Click
        ' Both coordinates must be present before anything is shown.
        If textboxLatitude.Text <> "" AndAlso textboxLongitude.Text <> "" Then

            Dim lat As String = ""
            Dim lng As String = ""

            ' The sign becomes a hemisphere letter: -33.86 turns into 33.86S, and 151.2 into
            ' 151.2E, so the query reads 33.86S+151.2E.
            If textboxLatitude.Text.StartsWith("-") Then
                lat = textboxLatitude.Text.Substring(1) & "S"
            Else
                lat = textboxLatitude.Text & "N"
            End If

            If textboxLongitude.Text.StartsWith("-") Then
                lng = textboxLongitude.Text.Substring(1) & "W"
            Else
                lng = textboxLongitude.Text & "E"
            End If
            ' ×改行は入れちゃダメよ
            WebBrowser_Navigate(String.Format("http://maps.google.co.jp/maps?q={0}+{1}", lat, lng), True)
        End If
    End Sub

    '                                                位置情報を登録する
    '
    '================================================================================
    ' 機能        :位置情報を登録する
    '
    ' 機能説明    :位置情報を登録する
    '
    '================================================================================
    Private Sub buttonRegist_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles buttonRegist.Click
        If textboxLatitude.Text = "" OrElse textboxLongitude.Text = "" Then
            MessageBox.Show("座標が設定されていません。", "エラー", MessageBoxButtons.OK)
            Exit Sub
        End If
        ' Each coordinate must be an optional minus, digits, an optional point and more digits. So
        ' 35.68, -139 and 35. pass, while .5, +35 and 35,6 are rejected. DMS input has already
        ' been converted by the Leave handlers.
        If Regex.IsMatch(textboxLatitude.Text, "^-?[0-9]+\.?[0-9]*$") = False OrElse _
                Regex.IsMatch(textboxLongitude.Text, "^-?[0-9]+\.?[0-9]*$") = False Then
            MessageBox.Show("座標データが妥当ではありません。", "エラー", MessageBoxButtons.OK)
            Exit Sub
        End If
        Dim marker As GMarker = New GMarker(textboxLatitude.Text, textboxLongitude.Text, _
                                     textboxGenre.Text, _
                                     textboxName1.Text, textboxName2.Text, _
                                     textboxAddress1.Text, textboxAddress2.Text, _
                                     textboxUrl.Text, textboxImageUrl.Text, textboxSubImageUrl.Text, _
                                     textboxDescription.Text)
        ' The marker is shown unless the hide checkbox is ticked.
        marker.Point.Show = Not checkNotShowMarker.Checked
        ' 緯度経度が変更されていることに気がつくため
        ' 修正前の緯度経度をTAGに入れておき、比較する
        Dim p As GPoint
        ' Both Tags are filled by the double-click handler, and EditData_Clear empties the
        ' latitude Tag. A point entered from scratch therefore goes straight to the new-point
        ' branch.
        If CType(textboxLatitude.Tag, String) <> "" AndAlso CType(textboxLongitude.Tag, String) <> "" Then
            If textboxLatitude.Text <> CType(textboxLatitude.Tag, String) OrElse _
                textboxLongitude.Text <> CType(textboxLongitude.Tag, String) Then
                ' 上書き＝y,追加＝n
                Select Case MessageBox.Show("緯度経度が変更されていますがデータを上書きしますか？" _
                                     & System.Environment.NewLine _
                                     & "（はい：上書き、いいえ：追加、キャンセル：中止）", _
                           "確認", MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question)
                    Case Windows.Forms.DialogResult.Yes
                        ' Yes keys the write by the original coordinates, so the old entry and its
                        ' list row are replaced by the marker carrying the new coordinates. No
                        ' keys it by the new point, which adds an entry unless one already exists
                        ' there.
                        p = New GPoint(CType(textboxLatitude.Tag, String), CType(textboxLongitude.Tag, String), True)
                    Case Windows.Forms.DialogResult.No
                        p = marker.Point
                    Case Windows.Forms.DialogResult.Cancel
                        Exit Sub
                End Select
            Else
                p = marker.Point
            End If
        Else
            p = marker.Point
        End If
        ' For an existing key the dictionary value is replaced, and the list row whose first two
        ' columns match p gets a freshly built row. Otherwise the marker is appended to both
        ' collections.
        If listGMarker.ContainsKey(p) = True Then
            listGMarker.Item(p) = marker
            For Each listItem As ListViewItem In listPoints.Items
                If p.Equals(listItem.Text, listItem.SubItems(1).Text) = True Then
                    listPoints.Items(listItem.Index) = GMarkerToListViewItem(marker)
                    Exit For
                End If
            Next
        Else
            listGMarker.Add(marker)
            listPoints.Items.Add(GMarkerToListViewItem(marker))
        End If
        ' EditData_Clear sets DirtyFlag to False, so it must run before the flag is raised here.
        EditData_Clear()
        DirtyFlag = True
        If chkAutoSort.Checked Then
            ' Auto sort reorders the list by genre and name, and auto save fires the save menu
            ' command after each registration.
            listPoints_Sort(New GMarkerGenreNameComparer(), False)
        End If
        If chkAutoSave.Checked Then
            menuFileSave.PerformClick()
        End If
    End Sub

    ''' <summary>
    ''' Image index 1 is the normal row icon; the double-click handler switches the edited row to 0.
    ''' Column order is latitude, longitude, genre, both names, both addresses and URL, then image
    ''' URL. The sub-image URL and description are not shown.
    ''' </summary>
    Public Function GMarkerToListViewItem(ByRef item As GMarker) As ListViewItem
        Dim ret As ListViewItem = New ListViewItem
        ret.ImageIndex = 1
        ret.Text = item.Point.Latitude
        ret.SubItems.Add(item.Point.Longitude)
        ret.SubItems.Add(item.Genre)
        ret.SubItems.Add(item.Name1)
        ret.SubItems.Add(item.Name2)
        ret.SubItems.Add(item.Address1)
        ret.SubItems.Add(item.Address2)
        ret.SubItems.Add(item.Url)
        ret.SubItems.Add(item.ImageUrl)
        Return ret
    End Function

    ''' <summary>
    ''' Resets the whole document: an empty GMarkerList, no file name, blank API key and map
    ''' details, then the edit boxes, leaving DirtyFlag False.
    ''' </summary>
    Private Sub EditorClear()
        listPoints.Items.Clear()
        listGMarker = New GMarkerList

        FileName = ""
        textboxAPIKey.Text = ""

        textboxMapTitle.Text = ""
        textboxMapAuthorName.Text = ""
        textboxMapAuthorContact.Text = ""
        textboxBacktoURL.Text = ""
        textboxMapFreeText1.Text = ""
        textboxMapFreeText2.Text = ""
        textboxMapMemo.Text = ""
        EditData_Clear()
        DirtyFlag = False
    End Sub

    ''' <summary>
    ''' Empties every edit box and the location and latitude Tags, and unticks the hide-marker box.
    ''' </summary>
    Private Sub EditData_Clear()
        textboxLocation.Text = ""
        textboxLocation.Tag = ""
        textboxLatitude.Text = ""
        textboxLatitude.Tag = ""
        checkNotShowMarker.Checked = False
        textboxLongitude.Text = ""
        textboxGenre.Text = ""
        textboxName1.Text = ""
        textboxName2.Text = ""
        textboxAddress1.Text = ""
        textboxAddress2.Text = ""
        textboxUrl.Text = ""
        textboxImageUrl.Text = ""
        textboxSubImageUrl.Text = ""
        textboxDescription.Text = ""
        DirtyFlag = False
    End Sub

    '                                                リストを編集する
    '
    '================================================================================
    ' 機能        :リストを編集する
    '
    ' 機能説明    :リストを編集する
    '
    '================================================================================
    Private Sub listPoints_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles listPoints.DoubleClick
        If listPoints.SelectedItems.Count > 0 Then
            TabControl1.SelectedTab = tabEditor
            ' クリックした緯度経度
            Dim p As New GPoint(listPoints.SelectedItems(0).SubItems(0).Text, listPoints.SelectedItems(0).SubItems(1).Text, True)
            ' The key is built from the first two columns of the first selected row, matching the
            ' order set by GMarkerToListViewItem. The Tags keep the loaded coordinates for the
            ' overwrite check in buttonRegist_Click.
            If listGMarker.ContainsKey(p) = True Then
                Dim marker As GMarker = listGMarker.Item(p)
                textboxLatitude.Text = marker.Point.Latitude
                textboxLongitude.Text = marker.Point.Longitude
                textboxLatitude.Tag = marker.Point.Latitude
                textboxLongitude.Tag = marker.Point.Longitude
                checkNotShowMarker.Checked = Not marker.Point.Show
                textboxGenre.Text = marker.Genre
                textboxName1.Text = marker.Name1
                textboxName2.Text = marker.Name2
                textboxAddress1.Text = marker.Address1
                textboxAddress2.Text = marker.Address2
                textboxUrl.Text = marker.Url
                textboxImageUrl.Text = marker.ImageUrl
                textboxSubImageUrl.Text = marker.SubImageUrl
                textboxDescription.Text = marker.Description

                Dim listItem As ListViewItem
                ' Every row is reset to icon 1 before the selected row gets icon 0, so only one
                ' row is marked as being edited.
                For Each listItem In listPoints.Items
                    listItem.ImageIndex = 1
                Next
                listPoints.SelectedItems(0).ImageIndex = 0
            End If
        End If
    End Sub

    Private Sub textboxUrl_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) _
    Handles textboxUrl.DragDrop, textboxImageUrl.DragDrop, textboxSubImageUrl.DragDrop

        Dim txt As TextBox = DirectCast(sender, TextBox)
        ' Shared by all three URL boxes, so the sender decides which box receives the drop.
        Dim url As String = CType(e.Data.GetData(DataFormats.Text), String)
        ' A drop with only the URL format has no text to take, so the field stays as it is.
        If url Is Nothing Then Return
        ' Only the text before the first line feed is kept, so a URL followed by a newline and a
        ' page title leaves just the URL.
        If url.IndexOf(ControlChars.Lf) >= 0 Then
            url = url.Substring(0, url.IndexOf(ControlChars.Lf))
        End If
        txt.Text = url

    End Sub

    Private Sub textboxUrl_DragEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) _
        Handles textboxUrl.DragEnter, textboxImageUrl.DragEnter, textboxSubImageUrl.DragEnter
        ' A drop is offered only for URL or string data, with a link effect; other data is
        ' refused.
        If e.Data.GetDataPresent("UniformResourceLocator") = True Then
            e.Effect = DragDropEffects.Link
        ElseIf e.Data.GetDataPresent("String") = True Then
            e.Effect = DragDropEffects.Link
        Else
            e.Effect = DragDropEffects.None
        End If
    End Sub

    ''' <summary>
    ''' Converting on Leave means DMS text is already decimal before registration validates it.
    ''' </summary>
    Private Sub textboxLatitude_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles textboxLatitude.Leave

        ' 変換する
        textboxLatitude.Text = convertDMStoD(textboxLatitude.Text)

    End Sub

    Private Sub textboxLongitude_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles textboxLongitude.Leave

        ' 変換する
        textboxLongitude.Text = convertDMStoD(textboxLongitude.Text)

    End Sub

    Private Function convertDMStoD(ByVal source As String) As String

        Dim ret As String = source

        Try

            ' Matches three numbers separated by a point, comma or slash, with nothing required
            ' after them. A plain decimal such as 35.681 has one separator, fails the match and is
            ' returned unchanged.
            Dim m As Match = Regex.Match(source, "^(-?[0-9]+)[\.,/]([0-9]+)[\.,/]([0-9\.]+)")
            If m.Success Then
                ' For 35.30.36 this gives 30/60 + 36/3600 = 0.51, so the result is 35.51. For
                ' -35.30.36 the fraction is negated, giving -35 - 0.51 = -35.51.
                Dim fraction As Decimal = Decimal.Parse(m.Groups(2).Value) / 60 + Decimal.Parse(m.Groups(3).Value) / 3600
                If m.Groups(1).Value.StartsWith("-") Then
                    fraction = -fraction
                End If
                ' The sum is rounded to six decimal places.
                ret = Decimal.Round(Decimal.Parse(m.Groups(1).Value) + fraction, 6).ToString()
            End If

        Catch ex As System.Exception
            ' A parse failure, such as a number too large for Decimal, is only traced, and the
            ' source text comes back unchanged.
            System.Diagnostics.Trace.WriteLine(ex.StackTrace)
        End Try

        Return ret

    End Function
#End Region

End Class
