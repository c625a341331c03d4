' Handles the editor form's file menu, list editing, sorting, datum conversion and browser-tab
' commands around one shared marker list, listGMarker. Each operation changes listGMarker and then
' mirrors the change into the listPoints view, where a row is matched back to its marker by the
' latitude and longitude in its first two columns. Map header fields live in text boxes: they are
' copied into listGMarker only at save time, and copied back out only on a full, non-append load.
' DirtyFlag records unsaved edits and is checked before open, new and close. FileName holds the
' current path and drives the window title.
Partial Public Class formEditor
    Inherits System.Windows.Forms.Form

#Region "プロパティ"
    ''' <summary>
    ''' Unsaved-edit marker; in this file it is set True by delete, reorder and datum conversion,
    ''' cleared only after a successful save, and read by open, new and close to decide whether to
    ''' ask before discarding.
    ''' </summary>
    Private Property DirtyFlag() As Boolean
        Get
            Return mDirtyFlag
        End Get
        Set(ByVal value As Boolean)
            mDirtyFlag = value
        End Set
    End Property

    ''' <summary>
    ''' Holds the full path of the current document; an empty string means nothing has been opened
    ''' or saved, which makes Save fall through to Save As.
    ''' </summary>
    Private Property FileName() As String
        Get
            Return Me.mFileName
        End Get
        Set(ByVal value As String)
            mFileName = value
            ' The setter keeps the full path in mFileName but shows only the part after the last
            ' separator in the title, e.g. C:\maps\tokyo.xml gives the product name followed by "
            ' - tokyo.xml"; an empty name shows the product name alone.
            If mFileName <> "" Then
                If mFileName.IndexOf(System.IO.Path.DirectorySeparatorChar) <> -1 Then
                    value = mFileName.Substring(mFileName.LastIndexOf(System.IO.Path.DirectorySeparatorChar) + 1)
                End If
                Me.Text = Application.ProductName & " - " & value
            Else
                Me.Text = Application.ProductName
            End If
        End Set
    End Property

    ''' <summary>
    ''' Remembers where the last file of failed CSV import records was written; nothing in this file
    ''' reads it back.
    ''' </summary>
    Private Property OutputFileName() As String
        Get
            Return Me.mOutputFileName
        End Get
        Set(ByVal value As String)
            mOutputFileName = value
        End Set
    End Property
#End Region

    ''' <summary>
    ''' Sets the default combo selections, with zoom at index 3, which a full load later replaces
    ''' with the stored index. It then assigns the template list, built from the template folder
    ''' beside the executable, before refreshing the custom template list.
    ''' </summary>
    Protected Sub Init()
        Me.comboGenerateFunction.SelectedIndex = 0
        Me.comboMapZoom.SelectedIndex = 3

        Me.comboDrawPolyline.SelectedIndex = 0

        Me.comboGoogleMaps.SelectedIndex = 0

        Me.listTemplate = New GMETemplateList(System.IO.Path.Combine(Application.StartupPath, Me.TMPL_FOLDER))
        listCustomTemplate_Refresh()

    End Sub

#Region "こまごまとしたもの"
    ''' <summary>
    ''' Maps the server combo index to a host: 1 and 2 pick the .com and .co.uk hosts, and every
    ''' other index, including 0 and -1 for no selection, falls back to maps.google.co.jp.
    ''' </summary>
    Public ReadOnly Property GoogleMapsServer() As String
        Get
            Select Case comboGoogleMaps.SelectedIndex
                Case 1
                    Return "maps.google.com"
                Case 2
                    Return "maps.google.co.uk"
                Case Else
                    Return "maps.google.co.jp"
            End Select
        End Get
    End Property

    ''' <summary>
    ''' Prepares a shared open or save dialog: FilterIndex 1 selects the first filter pair,
    ''' AddExtension appends defaultExt when the user types a bare name, and the file name is preset
    ''' to the current document or left blank.
    ''' </summary>
    Private Sub FileDialog_Setup(ByRef dialog As System.Windows.Forms.FileDialog, ByVal defaultExt As String, ByVal filter As String, Optional ByVal defaultFileName As String = "")
        dialog.DefaultExt = defaultExt
        dialog.Filter = filter
        dialog.FilterIndex = 1
        dialog.AddExtension = True
        dialog.FileName = defaultFileName
    End Sub
#End Region

#Region "ファイル(F)メニュー・エディタ"
#Region "開く"
    Private Sub menuFileOpen_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles menuFileOpen.Click
        ' The discard prompt appears only when DirtyFlag is set; answering No leaves the editor
        ' untouched.
        If DirtyFlag Then
            '変更されたらメッセージボックス出す
            If (MessageBox.Show("編集している内容が破棄されますが、よろしいですか？", "確認", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.No) Then
                Return
            End If
        End If

        Me.FileDialog_Setup(Me.OpenFileDialog1, "xml", FILEDIALOG_FILTER_XML, Me.FileName)

        If (Me.OpenFileDialog1.ShowDialog() = Windows.Forms.DialogResult.OK) Then
            ' The editor is cleared before the load is attempted; FileName and the title change
            ' only when XMLFile_Load reports success.
            Me.EditorClear()
            Try
                If Me.XMLFile_Load(Me.OpenFileDialog1.FileName) Then
                    Me.FileName = Me.OpenFileDialog1.FileName
                End If
            Catch ex As Exception
                ' XMLFile_Load rethrows its errors, and they are reported here: the stack trace
                ' goes to the trace listeners and only the message is shown to the user.
                System.Diagnostics.Trace.WriteLine(ex.StackTrace)
                MessageBox.Show(ex.Message, "エラー発生", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Append load skips both the dirty check and EditorClear. It passes isOverWrite False so the
    ''' header text boxes keep their values, yet the list view is still rebuilt from whatever
    ''' listGMarker holds after Load.
    ''' </summary>
    Private Sub menuFileOpenAppend_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles menuFileOpenAppend.Click
        '追加ロードはInitしない(データを初期化しない)
        Me.FileDialog_Setup(Me.OpenFileDialog1, "xml", FILEDIALOG_FILTER_XML, Me.FileName)

        If (Me.OpenFileDialog1.ShowDialog() = Windows.Forms.DialogResult.OK) Then
            Try
                If Me.XMLFile_Load(Me.OpenFileDialog1.FileName, False) Then
                    ' After a successful append, FileName points at the appended file, so a later
                    ' plain Save writes the combined data there.
                    Me.FileName = Me.OpenFileDialog1.FileName
                End If
            Catch ex As Exception
                System.Diagnostics.Trace.WriteLine(ex.StackTrace)
                MessageBox.Show(ex.Message, "エラー発生", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try
        End If
    End Sub
#End Region

#Region "新規"
    Private Sub menuFileNew_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles menuFileNew.Click
        If DirtyFlag Then
            '変更されたらメッセージボックス出す
            If (MessageBox.Show("編集している内容が破棄されますが、よろしいですか？", "確認", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.No) Then
                Return
            End If
        End If
        ' Reached only when there are no unsaved edits or the user confirmed discarding them.
        Me.EditorClear()
    End Sub
#End Region

#Region "上書き保存"
    Private Sub menuFileSave_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles menuFileSave.Click
        ' An empty FileName is delegated to the Save As handler. Otherwise DirtyFlag is cleared
        ' only when XMLFile_Save returns True, so a failed or thrown save keeps the unsaved-state
        ' prompt alive.
        If Me.FileName = "" Then
            '開いていない状態で上書き保存したら強制的に「名前を付けて保存」にする
            Me.menuFileSaveAs.PerformClick()
        Else
            Try
                If Me.XMLFile_Save(Me.FileName) Then
                    Me.DirtyFlag = False
                End If
            Catch ex As Exception
                System.Diagnostics.Trace.WriteLine(ex.StackTrace)
                MessageBox.Show(ex.Message, "エラー発生", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try
        End If
    End Sub
#End Region

#Region "名前を付けて保存"
    Private Sub menuFileSaveAs_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles menuFileSaveAs.Click
        Me.FileDialog_Setup(Me.SaveFileDialog1, "xml", FILEDIALOG_FILTER_XML, Me.FileName)

        If (Me.SaveFileDialog1.ShowDialog() = Windows.Forms.DialogResult.OK) Then
            Try
                ' FileName, the title and DirtyFlag change only after the write succeeds, so
                ' cancelling or failing keeps the previous document name.
                If Me.XMLFile_Save(Me.SaveFileDialog1.FileName) Then
                    Me.FileName = Me.SaveFileDialog1.FileName
                    Me.DirtyFlag = False
                End If
            Catch ex As Exception
                System.Diagnostics.Trace.WriteLine(ex.StackTrace)
                MessageBox.Show(ex.Message, "エラー発生", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try
        End If
    End Sub
#End Region

#Region "終了"
    Private Sub menuFileExit_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles menuFileExit.Click
        Me.Close()
    End Sub
#End Region


    ''' <summary>
    ''' Setting e.Cancel keeps the form open; with DirtyFlag clear the form closes without any
    ''' prompt.
    ''' </summary>
    Private Sub formEditor_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        If DirtyFlag Then
            '閉じる時に「保存しますか？」的なダイアログは表示しない(多いので)
            '変更されたらメッセージボックス出す
            If (MessageBox.Show("編集している内容が保存されていません。破棄されますが、よろしいですか？" & Environment.NewLine & _
            "(HTML出力内容はこのソフトのデータではありません)", "確認", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.No) Then
                e.Cancel = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' With isOverWrite True (full open) the header fields are copied from listGMarker into the
    ''' text boxes; with False (append) they are left alone. In both cases the ListView is cleared
    ''' and refilled from listGMarker.Items, so the view follows the model's order.
    ''' </summary>
    Private Function XMLFile_Load(ByVal inputFileName As String, Optional ByVal isOverWrite As Boolean = True) As Boolean
        Try
            ' The wait cursor is restored in the Finally block on every path, including a False
            ' return and a rethrown exception.
            Cursor.Current = Windows.Forms.Cursors.WaitCursor
            If listGMarker.Load(inputFileName) Then
                If isOverWrite Then
                    '初期化
                    Me.textboxAPIKey.Text = listGMarker.APIKey
                    Me.textboxMapTitle.Text = listGMarker.Title
                    Me.textboxMapAuthorName.Text = listGMarker.AuthorsName
                    Me.textboxMapAuthorContact.Text = listGMarker.AuthorsContact
                    Me.textboxBacktoURL.Text = listGMarker.BackToUrl
                    Me.textboxMapFreeText1.Text = listGMarker.FreeText1
                    Me.textboxMapFreeText2.Text = listGMarker.FreeText2
                    ' Zoom is stored as the combo index, the inverse of XMLFile_Save, so a stored
                    ' "5" selects the sixth entry; a non-numeric value makes CInt throw, and that
                    ' error reaches the caller's message box.
                    Me.comboMapZoom.SelectedIndex = CInt(listGMarker.Zoom)
                    Me.textboxMapMemo.Text = listGMarker.MemoNote
                    ' Width and Height are stored as text and converted back with CInt before
                    ' going into the numeric controls.
                    Me.textboxMapWidth.Value = CInt(listGMarker.Width)
                    Me.textboxMapHeight.Value = CInt(listGMarker.Height)
                End If

                Me.listPoints.Items.Clear()
                For Each gm As GMarker In listGMarker.Items
                    Me.listPoints.Items.Add(GMarkerToListViewItem(gm))
                Next

                Return True
            Else
                Return False
            End If
        Catch ex As Exception
            System.Diagnostics.Trace.WriteLine(ex.StackTrace)
            ' Rethrown so the menu handler shows the message, while Finally still resets the
            ' cursor.
            Throw ex
        Finally
            Cursor.Current = Windows.Forms.Cursors.Default
        End Try

    End Function

    ''' <summary>
    ''' Copies every header control into listGMarker before SaveAs, because between loads the text
    ''' boxes, not the model, hold the current header values; list entries already live in
    ''' listGMarker.
    ''' </summary>
    Private Function XMLFile_Save(ByVal outputFileName As String)
        Try
            Cursor.Current = Windows.Forms.Cursors.WaitCursor
            '全項目をGMarkerListに反映してからXMLファイル出力
            listGMarker.APIKey = Me.textboxAPIKey.Text
            listGMarker.Title = Me.textboxMapTitle.Text
            listGMarker.AuthorsName = Me.textboxMapAuthorName.Text
            listGMarker.AuthorsContact = Me.textboxMapAuthorContact.Text
            listGMarker.BackToUrl = Me.textboxBacktoURL.Text
            listGMarker.FreeText1 = Me.textboxMapFreeText1.Text
            listGMarker.FreeText2 = Me.textboxMapFreeText2.Text
            listGMarker.MemoNote = Me.textboxMapMemo.Text
            ' Width, Height and Zoom are written as strings, Zoom as the combo index, so
            ' XMLFile_Load can restore the same selection.
            listGMarker.Width = Me.textboxMapWidth.Value.ToString()
            listGMarker.Height = Me.textboxMapHeight.Value.ToString()
            listGMarker.Zoom = Me.comboMapZoom.SelectedIndex.ToString()

            If (listGMarker.SaveAs(outputFileName)) Then
                Return True
            End If
        Catch ex As Exception
            System.Diagnostics.Trace.WriteLine(ex.StackTrace)
            Throw ex
        Finally
            Cursor.Current = Windows.Forms.Cursors.Default
        End Try
    End Function
#End Region

#Region "ファイル(F)メニュー・CSV読み込み"
    ''' <summary>
    ''' Reads the chosen CSV line by line and registers each record through the editor's own input
    ''' fields and Register button. Address-only records are geocoded first. The records that could
    ''' not be placed are then offered for saving.
    ''' </summary>
    Private Sub menuFileCSVImport_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles menuFileCSVImport.Click
        If MessageBox.Show("読み込み対象となるCSVのフォーマット・仕様について、ご確認ください。", "確認", _
            MessageBoxButtons.OKCancel, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Cancel Then
            Return
        End If

        Me.FileDialog_Setup(Me.OpenFileDialog1, "csv", FILEDIALOG_FILTER_CSV)

        If (Me.OpenFileDialog1.ShowDialog() = Windows.Forms.DialogResult.OK) Then
            ' The editor tab is selected so the fields being filled and the Register clicks happen
            ' on the visible tab.
            Me.TabControl1.SelectedTab = Me.tabEditor

            Try
                ' The file is read with code page 932, and failed lines are later written back
                ' with the same encoding, so the saved file can be corrected and imported again.
                Dim reader As New System.IO.StreamReader(Me.OpenFileDialog1.FileName, System.Text.Encoding.GetEncoding(932))
                Dim iLine As Integer = 0
                Dim errorAddress As New System.Collections.ArrayList() '失敗したレコードを入れる
                Try
                    Do While reader.Peek() >= 0
                        Dim tmp_line As String = reader.ReadLine()
                        ' The line is split on every comma with no quote handling, so a quoted
                        ' field cannot itself contain a comma.
                        Dim array_line() As String = tmp_line.Split(",")
                        Dim registAtOnce As Boolean = True

                        ' Lines with fewer than six fields are skipped without being counted as
                        ' failures.
                        If array_line.Length >= 6 Then
                            For i As Integer = 0 To array_line.Length - 1
                                ' Quotes are stripped only when a field both starts and ends with
                                ' one, and only then is it trimmed: "Tokyo" becomes Tokyo, but a
                                ' field with a space before its opening quote keeps its quotes and
                                ' is only trimmed.
                                If array_line(i).StartsWith("""") AndAlso array_line(i).EndsWith("""") Then
                                    array_line(i) = array_line(i).Substring(1, array_line(i).Length - 2)
                                End If
                                array_line(i) = array_line(i).Trim()
                            Next

                            ' When both of the first two fields are present, the record already
                            ' carries coordinates and is registered directly, with no geocoding
                            ' and no failure tracking; otherwise field 4 is treated as an address
                            ' to geocode.
                            If array_line(0) <> "" AndAlso array_line(1) <> "" Then
                                '緯度経度形式 "緯度, 経度, 名称1, 名称2, 住所1, 住所2, ジャンル"
                                Me.textboxLatitude.Text = array_line(0)
                                Me.textboxLongitude.Text = array_line(1)
                                Me.textboxName1.Text = array_line(2)
                                Me.textboxName2.Text = array_line(3)
                                Me.textboxAddress1.Text = array_line(4)
                                Me.textboxAddress2.Text = array_line(5)
                                If array_line.Length >= 7 Then Me.textboxGenre.Text = array_line(6)
                                ' クリアはせずに次に進む
                                Me.buttonRegist.PerformClick()
                                ' DoEvents lets the form repaint between records during a long
                                ' import.
                                Application.DoEvents()
                            Else
                                ' 住所 "ジャンル, 郵便番号, 都道府県, 市区町村, 丁目・地番, 名称, 電話番号, 住所1"
                                Me.textboxLocation.Text = array_line(4)
                                ' A record is registered only when geocoding fills the latitude
                                ' and longitude boxes and that coordinate pair is not already a
                                ' key in listGMarker.
                                If Me.doGeoCodingByGoogleMaps(True) AndAlso Not Me.listGMarker.ContainsKey(New GPoint(Me.textboxLatitude.Text, Me.textboxLongitude.Text, True)) Then
                                    'geocodeに成功 および すでに登録してあるデータでない 場合即Add
                                    Me.textboxName1.Text = array_line(2) ' 名称
                                    Me.textboxName2.Text = array_line(3) ' 電話番号
                                    Me.textboxAddress2.Text = array_line(5) ' 住所2
                                    If array_line.Length >= 7 Then Me.textboxGenre.Text = array_line(6) ' ジャンル
                                    ' クリアはせずに次に進む
                                    Me.buttonRegist.PerformClick()
                                    registAtOnce = False ' RegistしてるのであとでRegistしないようにする
                                End If
                                ' registAtOnce stays True on a geocoding failure or a duplicate
                                ' coordinate, and then the raw original line, not the trimmed
                                ' fields, is kept for the failure file.
                                If registAtOnce Then
                                    'geocode失敗 もしくは すでに登録してあるデータだった 時、errorAddressにレコードを溜め込む
                                    errorAddress.Add(tmp_line)
                                End If
                                Application.DoEvents()
                                ' The pause runs after every address record, successful or not,
                                ' spacing out the geocoding requests; coordinate records do not
                                ' pause.
                                System.Threading.Thread.Sleep(Me.CSVIMPORT_SLEEPTIME)
                            End If
                        End If
                    Loop

                Catch ex As Exception
                    ' A read error stops the loop but keeps the failures collected so far, and the
                    ' failure prompt below still runs.
                    MessageBox.Show(ex.Message, "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Finally
                    reader.Close()
                End Try
                'エラーがあるかどうか
                If errorAddress.Count > 0 AndAlso MessageBox.Show(String.Format("{0}件の住所の位置を特定できませんでした。(住所重複含む)" & Environment.NewLine _
                                                 & "失敗したデータを保存しますか？", errorAddress.Count), "CSV取り込み", _
                                   MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
                    ' Reached only when at least one record failed and the user chose to save
                    ' them; answering No, or having no failures, shows the completion message
                    ' instead.
                    Me.FileDialog_Setup(Me.SaveFileDialog1, "csv", FILEDIALOG_FILTER_CSV)

                    If (Me.SaveFileDialog1.ShowDialog() = Windows.Forms.DialogResult.OK) Then
                        ' Overwrites the chosen file, since append is False, with one original
                        ' line per failed record.
                        Dim writer As New System.IO.StreamWriter(Me.SaveFileDialog1.FileName, False, System.Text.Encoding.GetEncoding(932))
                        Try
                            For Each item As String In errorAddress
                                writer.WriteLine(item)
                            Next
                        Catch ex As Exception
                            Throw
                        Finally
                            writer.Close()
                        End Try
                        Me.OutputFileName = Me.SaveFileDialog1.FileName
                        ' Returns to skip the completion message after the failures are saved;
                        ' cancelling this dialog also ends without that message.
                        Return
                    End If
                Else
                    MessageBox.Show("取り込みを完了しました。", "CSV取り込み", MessageBoxButtons.OK, MessageBoxIcon.Information)
                End If

            Catch ex As Exception
                System.Diagnostics.Trace.WriteLine(ex.StackTrace)
                MessageBox.Show(ex.Message, "エラー発生", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try
        End If

    End Sub
#End Region

#Region "エディター・リストからデリート"
    Private Sub menuItemDelete_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles menuItemDelete.Click
        ' Deletes only when exactly one row is selected. The marker is removed from listGMarker by
        ' the latitude and longitude in the row's first two columns, and then the row itself is
        ' removed.
        If listPoints.SelectedItems.Count = 1 Then
            If (MessageBox.Show("選択されている項目を削除しますか？", "確認", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes) Then
                Dim lvItem As Windows.Forms.ListViewItem = listPoints.SelectedItems(0)
                Dim idx As Integer = lvItem.Index
                listGMarker.Remove(New GPoint(lvItem.SubItems(0).Text, lvItem.SubItems(1).Text, True))
                lvItem.Remove()
                ' The selection stays at the same position, clamped to the new last row: deleting
                ' index 4 of five rows leaves four, so index 3 is selected; deleting the only row
                ' gives -1 and nothing is selected.
                If listPoints.Items.Count <= idx Then
                    idx = listPoints.Items.Count - 1
                End If
                If idx >= 0 Then
                    listPoints.Items.Item(idx).Selected = True
                End If
                DirtyFlag = True
            End If
        End If
    End Sub

    Private Sub listPoints_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles listPoints.KeyDown
        If e.KeyCode = Keys.Delete Then
            ' The Delete key goes through the menu item, so the same confirmation and
            ' single-selection rule apply.
            Me.menuItemDelete.PerformClick()
        End If
    End Sub
#End Region

#Region "リスト移動"
    'UpとDownの2要素をスワップするだけ
    Private Sub listPoints_SelectedItemMoveUp()
        ' Acts only when exactly one row is selected and it is not already first. The model is
        ' swapped first, with both entries identified by their coordinate columns, and then the
        ' view is changed to match.
        If listPoints.SelectedItems.Count = 1 AndAlso listPoints.SelectedItems(0).Index > 0 Then
            'Itemの上と入れ替えを行う
            Dim lvSelectedItem As Windows.Forms.ListViewItem = listPoints.SelectedItems(0)
            Dim lvSwapItem As Windows.Forms.ListViewItem = listPoints.Items(lvSelectedItem.Index - 1)

            'まずlistGMarkerから入れ替え
            listGMarker.Swap(New GPoint(lvSelectedItem.SubItems(0).Text, lvSelectedItem.SubItems(1).Text, True) _
                            , New GPoint(lvSwapItem.SubItems(0).Text, lvSwapItem.SubItems(1).Text, True))

            'ListView
            Dim lvNewSelectedItem As Windows.Forms.ListViewItem = listPoints.Items.Insert(listPoints.SelectedItems(0).Index - 1, lvSelectedItem.Clone())
            ' A clone is inserted one slot up and the original removed: with the selection at 3,
            ' the clone goes to 2, the original shifts to 4 and is removed, leaving the moved row
            ' at 2 and its neighbour at 3. The clone is reselected because the original row is
            ' gone.
            lvSelectedItem.Remove()
            lvNewSelectedItem.Selected = True
            DirtyFlag = True
        End If
    End Sub

    Private Sub listPoints_SelectedItemMoveDown()
        ' Acts only when exactly one row is selected and it is not the last; the model is swapped
        ' first, exactly as in the upward move.
        If listPoints.SelectedItems.Count = 1 AndAlso listPoints.SelectedItems(0).Index < listPoints.Items.Count - 1 Then
            'Itemの下と入れ替えを行う
            Dim lvSelectedItem As Windows.Forms.ListViewItem = listPoints.SelectedItems(0)
            Dim lvSwapItem As Windows.Forms.ListViewItem = listPoints.Items(lvSelectedItem.Index + 1)

            'まずlistGMarkerから入れ替え
            listGMarker.Swap(New GPoint(lvSelectedItem.SubItems(0).Text, lvSelectedItem.SubItems(1).Text, True) _
                            , New GPoint(lvSwapItem.SubItems(0).Text, lvSwapItem.SubItems(1).Text, True))

            'ListView
            Dim lvNewSelectedItem As Windows.Forms.ListViewItem = listPoints.Items.Insert(listPoints.SelectedItems(0).Index + 2, lvSelectedItem.Clone())
            ' The clone was inserted at index+2, after the lower neighbour: with the selection at
            ' 3, the clone lands at 5, and removing the original at 3 leaves it at 4.
            lvSelectedItem.Remove()
            lvNewSelectedItem.Selected = True
            DirtyFlag = True
        End If

    End Sub
#End Region

#Region "すべてのデータを消去"
    Private Sub menuEditDataClear_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles menuEditDataClear.Click
        EditData_Clear()
    End Sub
#End Region

#Region "リストビュー上で上下移動"
    Private Sub menuListItemMoveDown_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles menuListItemMoveDown.Click
        listPoints_SelectedItemMoveDown()
    End Sub

    Private Sub menuListItemMoveUp_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles menuListItemMoveUp.Click
        listPoints_SelectedItemMoveUp()
    End Sub
#End Region

#Region "ソート"
    Private Sub listPoints_ColumnClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ColumnClickEventArgs) Handles listPoints.ColumnClick
        ' Columns are recognised by header text, so any other column click does nothing. The genre
        ' column uses the same comparer whether or not the genre option is checked; the other
        ' three switch comparers with the option.
        Dim column As Windows.Forms.ColumnHeader = listPoints.Columns.Item(e.Column)
        If Me.menuCheckGenreSort.Checked Then
            '順に
            'ジャンル -> 緯度 -> 名称1 -> 住所1
            Select Case column.Text
                Case "緯度"
                    listPoints_Sort(New GMarkerGenrePointComparer)
                Case "ジャンル"
                    listPoints_Sort(New GMarkerGenreComparer)
                Case "名称1"
                    listPoints_Sort(New GMarkerGenreNameComparer)
                Case "住所1"
                    listPoints_Sort(New GMarkerGenreAddressComparer)
            End Select
        Else
            Select Case column.Text
                Case "緯度"
                    listPoints_Sort(New GMarkerPointComparer)
                Case "ジャンル"
                    listPoints_Sort(New GMarkerGenreComparer)
                Case "名称1"
                    listPoints_Sort(New GMarkerNameComparer)
                Case "住所1"
                    listPoints_Sort(New GMarkerAddressComparer)
            End Select
        End If
    End Sub

    ''' <summary>
    ''' With the default forceSetSorter True the comparer is always replaced; with False it is
    ''' replaced only when none is set or its type differs. The sort runs on listGMarker and the
    ''' ListView is rebuilt from it, so the current selection is lost.
    ''' </summary>
    Private Sub listPoints_Sort(ByRef itemSorter As GMarkerComparer, Optional ByVal forceSetSorter As Boolean = True)
        If (IsNothing(listGMarker.ItemSorter) OrElse forceSetSorter OrElse Not listGMarker.ItemSorter.GetType().Equals(itemSorter.GetType())) Then
            listGMarker.ItemSorter = itemSorter
        End If

        listGMarker.Sort()

        Me.listPoints.Items.Clear()
        For Each gm As GMarker In listGMarker.Items
            Me.listPoints.Items.Add(GMarkerToListViewItem(gm))
        Next
    End Sub

    Private Sub menuCheckGenreSort_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles menuCheckGenreSort.Click
        ' Toggles the check manually; it only affects the next column click and does not resort
        ' the list.
        menuCheckGenreSort.Checked = Not menuCheckGenreSort.Checked
    End Sub
#End Region

#Region "緯度経度投下み"
    ''' <summary>
    ''' Applies a linear shift to each coordinate and rounds to six decimals, e.g. latitude 35 and
    ''' longitude 139 give 34.996714 and 139.003114; Double.Parse throws on non-numeric text.
    ''' </summary>
    Private Function convertWGS842Tokyo(ByVal srcPoint As GPoint) As GPoint
        'WGS84 => Tokyo の変換を行う
        Dim srcLat As Double = Double.Parse(srcPoint.Latitude)
        Dim srcLng As Double = Double.Parse(srcPoint.Longitude)
        Dim retLat As Double = srcLat + 0.00010696 * srcLat - 0.000017467 * srcLng - 0.004602
        Dim retLng As Double = srcLng + 0.000046047 * srcLat + 0.000083049 * srcLng - 0.010041
        Return New GPoint(Math.Round(retLat, 6).ToString(), Math.Round(retLng, 6).ToString(), True)
    End Function

    ''' <summary>
    ''' The reverse shift uses slightly different coefficients; traced through, 34.996714 and
    ''' 139.003114 come back as 35 and 139 after rounding.
    ''' </summary>
    Private Function convertTokyo2WGS84(ByVal srcPoint As GPoint) As GPoint
        'Tokyo => WGS84 の変換を行う
        Dim srcLat As Double = Double.Parse(srcPoint.Latitude)
        Dim srcLng As Double = Double.Parse(srcPoint.Longitude)
        Dim retLat As Double = srcLat - 0.00010695 * srcLat + 0.000017464 * srcLng + 0.0046017
        Dim retLng As Double = srcLng - 0.000046038 * srcLat - 0.000083043 * srcLng + 0.01004
        Return New GPoint(Math.Round(retLat, 6).ToString(), Math.Round(retLng, 6).ToString(), True)
    End Function

    ''' <summary>
    ''' Looks up the marker by the old coordinate key and overwrites its point in place, then
    ''' replaces the first ListView row whose first two columns match the old coordinates with a
    ''' fresh row built from the updated marker. A point missing from listGMarker is left alone and
    ''' DirtyFlag is not set.
    ''' </summary>
    Private Sub overwritePointData(ByVal srcPoint As GPoint, ByVal newPoint As GPoint)
        If listGMarker.ContainsKey(srcPoint) Then
            Dim gm As GMarker = listGMarker(srcPoint)
            gm.Point.Latitude = newPoint.Latitude
            gm.Point.Longitude = newPoint.Longitude
            DirtyFlag = True
            For Each lvItem As Windows.Forms.ListViewItem In listPoints.Items
                If srcPoint.Equals(lvItem.Text, lvItem.SubItems(1).Text) Then
                    listPoints.Items(lvItem.Index) = GMarkerToListViewItem(gm)
                    Return
                End If
            Next
        End If
    End Sub

    Private Sub menuItemGSConvertOne2Tokyo_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles menuItemGSConvertOne2Tokyo.Click
        ' Converts only the first selected row, reading its coordinates from the first two
        ' columns.
        If listPoints.SelectedItems.Count > 0 Then
            Dim lvSelectedItem As Windows.Forms.ListViewItem = listPoints.SelectedItems(0)
            Dim wgs84Point As New GPoint(lvSelectedItem.Text, lvSelectedItem.SubItems(1).Text, True)
            overwritePointData(wgs84Point, convertWGS842Tokyo(wgs84Point))
        End If
    End Sub

    Private Sub menuItemGSConvertOne2WGS84_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles menuItemGSConvertOne2WGS84.Click
        If listPoints.SelectedItems.Count > 0 Then
            Dim lvSelectedItem As Windows.Forms.ListViewItem = listPoints.SelectedItems(0)
            Dim tokyoPoint As New GPoint(lvSelectedItem.Text, lvSelectedItem.SubItems(1).Text, True)
            overwritePointData(tokyoPoint, convertTokyo2WGS84(tokyoPoint))
        End If
    End Sub

    Private Sub menuItemGSConvertAll2Tokyo_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles menuItemGSConvertAll2Tokyo.Click
        'すべてのデータをTokyo測地系に変換 -> すべて上書きする
        If MessageBox.Show("すべてのデータをTokyo測地系に変換しますか？", "確認", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
            ' No datum is stored with the points, so each confirmation shifts every listed point
            ' again; running it twice applies the shift twice.
            For Each lvItem As Windows.Forms.ListViewItem In listPoints.Items
                Dim wgs84Point As New GPoint(lvItem.Text, lvItem.SubItems(1).Text, True)
                overwritePointData(wgs84Point, convertWGS842Tokyo(wgs84Point))
            Next
        End If
    End Sub

    Private Sub menuItemGSConvertAll2WGS84_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles menuItemGSConvertAll2WGS84.Click
        'すべてのデータをWGS84測地系に変換 -> すべて上書きする
        If MessageBox.Show("すべてのデータをWGS84測地系に変換しますか？", "確認", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
            ' Same per-row path as the Tokyo conversion, using the reverse shift.
            For Each lvItem As Windows.Forms.ListViewItem In listPoints.Items
                Dim tokyoPoint As New GPoint(lvItem.Text, lvItem.SubItems(1).Text, True)
                overwritePointData(tokyoPoint, convertTokyo2WGS84(tokyoPoint))
            Next
        End If
    End Sub


#End Region

#Region "ブラウザタブ"
    Private Sub menuBrowserGoHome_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles menuBrowserGoHome.Click
        ' Builds a map query from the coordinate boxes, turning signs into hemisphere letters:
        ' latitude -33.86 and longitude 151.2 produce the query 33.86S+151.2E.
        Dim sb As New System.Text.StringBuilder()
        sb.Append(String.Format("http://{0}/", GoogleMapsServer))
        ' Without both coordinates, the browser goes to the server's top page.
        If Me.textboxLatitude.Text <> "" AndAlso Me.textboxLongitude.Text <> "" Then
            sb.Append("maps?q=")
            If textboxLatitude.Text.StartsWith("-") Then
                sb.Append(String.Format("{0}S+", textboxLatitude.Text.Substring(1)))
            Else
                sb.Append(String.Format("{0}N+", textboxLatitude.Text))
            End If

            If textboxLongitude.Text.StartsWith("-") Then
                sb.Append(String.Format("{0}W", textboxLongitude.Text.Substring(1)))
            Else
                sb.Append(String.Format("{0}E", textboxLongitude.Text))
            End If

            If Me.textboxAddress1.Text <> "" Then
                ' Address1 is URL-encoded as UTF-8 and appended in parentheses as the place label.
                sb.Append(String.Format("+({0})", System.Web.HttpUtility.UrlEncode(Me.textboxAddress1.Text, System.Text.Encoding.UTF8)))
            End If
        End If
        WebBrowser_Navigate(sb.ToString(), True)
    End Sub
#End Region

End Class
