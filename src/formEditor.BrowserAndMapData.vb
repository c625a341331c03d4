' Connects the editor form's browser menus, API key capture, map data generation and custom
' template panel. Menu handlers send URLs through WebBrowser_Navigate, and the scraping handlers
' read the embedded browser's DOM to copy coordinates or an API key into the form's text boxes.
' doCodeGenerate validates the form and fills a TemplateParser with parameters, including the
' script block that RenderingData_JavaScript builds from listGMarker and listPoints. It then loads
' the chosen template and sends the rendered text to a new file, into an existing file between the
' INJECT_START and INJECT_END markers, or to the clipboard. The template panel is filled from
' listTemplate, and each ListViewItem.Tag holds the template Path used later as the lookup key.
#Region "Imports"
Imports System
Imports System.IO
Imports System.Xml
Imports System.Collections
Imports System.Text
Imports System.Web
Imports System.Security.Cryptography

Imports System.ComponentModel
Imports System.Windows.Forms

Imports System.Text.RegularExpressions
#End Region

Partial Public Class formEditor
    Inherits Form

    Private Sub menuBrowserGoMapFanWeb_Click(ByVal sender As Object, ByVal e As EventArgs) Handles menuBrowserGoMapFanWeb.Click
        WebBrowser_Navigate("http://www.mapfan.com/")
    End Sub

    Private Sub menuBrowserMapsAnalysis_Click(ByVal sender As Object, ByVal e As EventArgs) Handles menuBrowserMapsAnalysis.Click
        Try
            If Regex.IsMatch(AxWebBrowser1.LocationURL(), "^http://maps\.google\.") Then
                Dim doc As mshtml.HTMLDocumentClass = CType(AxWebBrowser1.Document, mshtml.HTMLDocumentClass)
                Dim elem As Object = doc.getElementById("link")
                If Not IsNothing(elem) Then
                    Dim a As mshtml.HTMLAnchorElementClass = CType(elem, mshtml.HTMLAnchorElementClass)
                    ' The ll parameter carries latitude first, then longitude. For example,
                    ' "...?ll=35.6812,139.7671&z=5" gives Groups(1) = 35.6812 for latitude and
                    ' Groups(2) = 139.7671 for longitude. Both parts need a decimal point, so
                    ' "ll=35,139" does not match.
                    Dim matchSet As Match = Regex.Match(a.href, "[\?&]ll=(-?[0-9]+\.[0-9]+),(-?[0-9]+\.[0-9]+)")
                    If (matchSet.Success()) Then
                        ' Asks for confirmation only when at least one of the two boxes already
                        ' holds text. Answering No leaves both boxes unchanged.
                        If Not (textboxLatitude.Text = "" And textboxLongitude.Text = "") Then
                            If (MessageBox.Show("現在編集中の位置情報がクリアされますがよろしいですか？", "確認", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.No) Then
                                Exit Sub
                            End If
                        End If
                        textboxLatitude.Text = matchSet.Groups(1).Value
                        textboxLongitude.Text = matchSet.Groups(2).Value
                    End If
                End If
            End If
        Catch ex As Exception
            ' Failures such as a document that is not an HTML document only reach the trace
            ' output. The user sees no message.
            System.Diagnostics.Trace.WriteLine(ex.StackTrace)
        End Try
    End Sub

    ''' <summary>
    ''' Shared navigation helper. An empty url is ignored entirely, and the web tab is brought to
    ''' the front unless isTabSelect is False.
    ''' </summary>
    Private Sub WebBrowser_Navigate(ByVal url As String, Optional ByVal isTabSelect As Boolean = True)
        If url <> "" Then
            If isTabSelect Then
                Me.TabControl1.SelectedTab = Me.tabWeb
            End If
            AxWebBrowser1.Navigate(url)
        End If
    End Sub
    Private Sub menuBrowserClear_Click(ByVal sender As Object, ByVal e As EventArgs) Handles menuBrowserClear.Click
        ' Clears the page with about:blank but, unlike WebBrowser_Navigate, does not switch tabs.
        AxWebBrowser1.Navigate2("about:blank")
    End Sub

    Private Sub menuGetAPIKey_Click(ByVal sender As Object, ByVal e As EventArgs) Handles menuGetAPIKey.Click
        WebBrowser_Navigate("http://www.google.com/apis/maps/signup.html")
    End Sub

    ''' <summary>
    ''' DownloadComplete can fire many times per page, so the body is scraped only when the URL
    ''' matches the signup result address with a url= query. The key is copied into textboxAPIKey
    ''' and the user is told.
    ''' </summary>
    Private Sub AxWebBrowser1_DownloadComplete(ByVal sender As Object, ByVal e As EventArgs) Handles AxWebBrowser1.DownloadComplete
        Try
            If Regex.IsMatch(AxWebBrowser1.LocationURL(), "^http://\w*?\.google\.com/maps/api_signup\?url=.*$") Then
                ' The lazy group with Singleline stops at the first closing pre tag, even across
                ' line breaks. The pattern needs the paragraph and pre tag to be adjacent, as the
                ' browser serializes them, and IgnoreCase tolerates upper-case tag names.
                Dim matchSet As Match = _
                    Regex.Match( _
                        CType(AxWebBrowser1.Document(), mshtml.HTMLDocumentClass).body.outerHTML, _
                        "<p>Your key is:</p><pre class=code>(.*?)</pre>", _
                        RegexOptions.IgnoreCase Or RegexOptions.Singleline _
                    )
                If matchSet.Success() Then
                    Me.textboxAPIKey.Text = matchSet.Groups(1).Value
                    MessageBox.Show("API Keyを自動的に転記しました。", "API Key取得", MessageBoxButtons.OK, MessageBoxIcon.Information)
                End If
            End If
        Catch ex As Exception
            System.Diagnostics.Trace.WriteLine(ex.StackTrace)
        End Try
    End Sub

    ''' <summary>
    ''' Manual form of the key capture. It scans innerHTML of whatever page is loaded, with no URL
    ''' check and no Try block, so a failed cast propagates to the caller.
    ''' </summary>
    Private Sub menuGetAPIKey2_Click(ByVal sender As Object, ByVal e As EventArgs) Handles menuGetAPIKey2.Click
        Dim matchSet As Match = _
            Regex.Match( _
                CType(AxWebBrowser1.Document(), mshtml.HTMLDocumentClass).body.innerHTML, _
                "<p>Your key is:</p><pre class=code>(.*?)</pre>", _
                RegexOptions.IgnoreCase Or RegexOptions.Singleline _
            )
        If matchSet.Success() Then
            Me.textboxAPIKey.Text = matchSet.Groups(1).Value

            MessageBox.Show("API Keyを自動的に転記しました。", "API Key取得", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If
    End Sub


    ''' <summary>
    ''' The version shown in both the text and the caption comes from Application.ProductVersion.
    ''' </summary>
    Private Sub menuAbout_Click(ByVal sender As Object, ByVal e As EventArgs) Handles menuAbout.Click
        MessageBox.Show( _
            "Version " & Application.ProductVersion() & Environment.NewLine & _
            Environment.NewLine & _
            "Copyright(C)Example Author 2005" & Environment.NewLine & _
            "Powered by GoogleMaps (C)Google" & Environment.NewLine & _
            "Application Icon (C)2005 Icon Designer (http://icons.example)", _
            "GoogleMapsEditor Version " & Application.ProductVersion, _
            MessageBoxButtons.OK, MessageBoxIcon.Information _
        )
    End Sub

    Private Sub menuHelpGoogleGroups_Click(ByVal sender As Object, ByVal e As EventArgs) Handles menuHelpGoogleGroups.Click
        WebBrowser_Navigate("http://groups-beta.google.com/group/GoogleMapsEditor")
    End Sub
    Private Sub menuHelpHelp_Click(ByVal sender As Object, ByVal e As EventArgs) Handles menuHelpHelp.Click
        WebBrowser_Navigate("http://gme.example/")
    End Sub

    '--------------------------------------------------------------------------------
    Private Sub buttonCodeGenerate_Click(ByVal sender As Object, ByVal e As EventArgs) Handles buttonCodeGenerate.Click
        ' The button and the menu item share the same generation routine.
        doCodeGenerate()
    End Sub
    Private Sub menuFileMapDataOutput_Click(ByVal sender As Object, ByVal e As EventArgs) Handles menuFileMapDataOutput.Click
        doCodeGenerate()
    End Sub
    '--------------------------------------------------------------------------------

    Private Sub doCodeGenerate()
        ' doCodeGenerate validates input, fills the template parameters, picks a template and
        ' dispatches on the output target. Any early Exit Sub leaves nothing written. The 640 and
        ' 480 defaults are always replaced once validation passes.
        Dim x_width As Integer = 640
        Dim y_height As Integer = 480

        Dim templateFileName As String = ""     'ユーザーが選択したテンプレートファイル名(全体)

        ' An empty key is allowed after confirmation. It is then written as an empty key= value in
        ' the script loader URL.
        If (Me.textboxAPIKey.Text = "") Then
            If MessageBox.Show("APIKeyが設定されていないため、不完全なコードが出力されますがよろしいですか？", "確認", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.No Then
                Me.textboxAPIKey.Focus()
                Exit Sub
            End If
        End If
        ' The text must be non-empty and contain a digit. The numeric size comes from the
        ' control's Value rather than its text.
        If (Me.textboxMapWidth.Text <> "" AndAlso Regex.IsMatch(Me.textboxMapWidth.Text, "[0-9]+")) Then
            x_width = Convert.ToInt32(Me.textboxMapWidth.Value)
        Else
            MessageBox.Show("地図のサイズ(幅)が正しく入力されていません。", "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Me.textboxMapWidth.Focus()
            Exit Sub
        End If
        If (Me.textboxMapHeight.Text <> "" AndAlso Regex.IsMatch(Me.textboxMapHeight.Text, "[0-9]+")) Then
            y_height = Convert.ToInt32(Me.textboxMapHeight.Value)
        Else
            MessageBox.Show("地図のサイズ(高さ)が正しく入力されていません。", "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Me.textboxMapHeight.Focus()
            Exit Sub
        End If
        ' A custom template's list text begins with its type in brackets, as set in
        ' listCustomTemplate_Refresh. Texts starting "[全" require output target 0, a new file.
        ' Texts starting "[部" require target 1 or 2, an existing file or the clipboard.
        If Me.checkUseCustomTemplate.Checked Then
            If Me.listCustomTemplate.SelectedItems.Count = 0 Then
                MessageBox.Show("カスタムデザインレイアウトが選択されていません。", "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub
            End If
            If Me.listCustomTemplate.SelectedItems(0).Text.StartsWith("[全") And (Not Me.comboGenerateFunction.SelectedIndex = 0) Then
                MessageBox.Show("出力先が不適切です。新規ファイルを選択してください。", "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub
            End If
            If Me.listCustomTemplate.SelectedItems(0).Text.StartsWith("[部") And Me.comboGenerateFunction.SelectedIndex = 0 Then
                MessageBox.Show("出力先が不適切です。既存ファイルもしくはクリップボードを選択してください。", "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub
            End If
            ' Tag holds the template's full Path, stored when the list was filled.
            templateFileName = CType(Me.listCustomTemplate.SelectedItems(0).Tag, String)
        End If
        Try
            Dim tp As New TemplateParser

            ' IndexNo counts every marker, hidden ones included, matching the numbering
            ' RenderingData_JavaScript uses for addGMarker. For example, three markers with the
            ' second hidden give a PointList with IndexNo "1" and "3".
            Dim pointNo As Integer = 0
            Dim items As New ArrayList()
            Dim marker As GMarker
            For Each marker In Me.listGMarker.Items
                pointNo = pointNo + 1
                marker.IndexNo = CType(pointNo, String)
                If marker.Point.Show Then
                    items.Add(marker)
                End If
            Next

            tp.AddParam("PointList", items)
            ' PointCount is the total marker count, hidden ones included, so it can exceed the
            ' PointList length.
            tp.AddParam("PointCount", CType(Me.listGMarker.Items.Count, String))
            ' The fixed id "map" matches the MapId parameter, so the script targets the element
            ' the template renders with that id.
            tp.AddParam("JavaScript", RenderingData_JavaScript(textboxAPIKey.Text, "map"))
            tp.AddParam("Title", Me.textboxMapTitle.Text)
            tp.AddParam("MapTitle", Me.textboxMapTitle.Text)
            tp.AddParam("MapAuthorsName", Me.textboxMapAuthorName.Text)
            tp.AddParam("MapAuthorsContact", Me.textboxMapAuthorContact.Text)
            tp.AddParam("MapFreeText1", Me.textboxMapFreeText1.Text)
            tp.AddParam("MapFreeText2", Me.textboxMapFreeText2.Text)
            tp.AddParam("BackToUrl", Me.textboxBacktoURL.Text)
            tp.AddParam("Memo", Me.textboxMapMemo.Text)
            tp.AddParam("MapMemo", Me.textboxMapMemo.Text)
            tp.AddParam("MapId", "map")
            tp.AddParam("MapWidth", CType(x_width, String))
            tp.AddParam("MapHeight", CType(y_height, String))
            tp.AddParam("BuildDate", Today.ToString("yyyy/MM/dd"))
            tp.AddParam("BuildTime", Now.ToString("HH:mm:ss"))
            tp.AddParam("RenderingOrder", IIf(Me.checkRenderingOrder.Checked, "Yes", "No"))
            ' Templates are resolved inside TMPL_FOLDER under the application's startup folder.
            Dim templateFolder As String = Path.Combine(Application.StartupPath(), TMPL_FOLDER)
            Dim ext As String = "html"
            If Me.checkUseCustomTemplate.Checked Then
                'カスタムデザインレイアウト使用
                tp.Load(Path.Combine(templateFolder, templateFileName))
                ' The template entry is looked up by the same full path. When no entry is found,
                ' the output keeps the "html" extension.
                Dim t As GMETemplateList.Template = listTemplate.Item(Path.Combine(templateFolder, templateFileName))
                If Not IsNothing(t) Then
                    ext = t.Ext
                End If
            Else
                ' Without a custom template, target 0 (new file) gets the full-page default.
                ' Injection and clipboard targets get the core default.
                If Me.comboGenerateFunction.SelectedIndex = 0 Then
                    tp.Load(Path.Combine(templateFolder, TMPL_FILENAME_HTML_DEFAULT))
                Else
                    tp.Load(Path.Combine(templateFolder, TMPL_FILENAME_CORE_HTML_DEFAULT))
                End If
            End If

            Cursor.Current = Cursors.WaitCursor
            ' Target 0 saves a new file, target 1 injects into an existing file, and target 2
            ' copies to the clipboard. Any other index renders nothing.
            Select Case Me.comboGenerateFunction.SelectedIndex
                Case 0
                    If HTMLFile_MapData_SaveAs(tp.output(), False, ext) Then
                        MessageBox.Show("ファイル出力が完了しました。", "地図データ生成", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    End If
                Case 1
                    If HTMLFile_MapData_SaveAs(tp.output(), True, ext) Then
                        MessageBox.Show("ファイル出力が完了しました。", "地図データ生成", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    End If
                Case 2
                    Clipboard.SetDataObject(tp.output())
                    MessageBox.Show("クリップボードにコピーしました。", "地図データ生成", MessageBoxButtons.OK, MessageBoxIcon.Information)
            End Select
            Cursor.Current = Cursors.Default
        Catch ex As Exception
            System.Diagnostics.Trace.WriteLine(ex.StackTrace)
            MessageBox.Show(ex.Message, "エラー発生", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Sub

    ''' <summary>
    ''' Returns True only after the file is written and OutputFileName is updated. Cancelling the
    ''' dialog, or an injection target without markers, gives False. For an extension other than
    ''' html, xml or csv, the dialog keeps its previous setup.
    ''' </summary>
    Private Function HTMLFile_MapData_SaveAs(ByVal strRenderingOutput As String, ByVal isInjection As Boolean, ByVal ext As String) As Boolean
        Select Case ext.ToLower()
            Case "html"
                FileDialog_Setup(SaveFileDialog1, "html", FILEDIALOG_FILTER_HTML, Me.OutputFileName)
            Case "xml"
                FileDialog_Setup(SaveFileDialog1, "xml", FILEDIALOG_FILTER_XML, Me.OutputFileName)
            Case "csv"
                FileDialog_Setup(SaveFileDialog1, "csv", FILEDIALOG_FILTER_CSV, Me.OutputFileName)
        End Select

        If SaveFileDialog1.ShowDialog() = DialogResult.OK Then
            Try
                If isInjection Then
                    Dim r As New StreamReader(SaveFileDialog1.FileName)
                    Dim current As String = ""
                    Try
                        current = r.ReadToEnd()
                        ' Injection reads the chosen file and requires at least one
                        ' INJECT_START…INJECT_END span. IgnorePatternWhitespace makes whitespace
                        ' inside the marker constants insignificant when matching.
                        If Regex.IsMatch(current, INJECT_START & ".*?" & INJECT_END, RegexOptions.IgnoreCase Or RegexOptions.IgnorePatternWhitespace Or RegexOptions.Singleline) Then
                            ' Replace rewrites every marker pair, each matched lazily from a start
                            ' marker to its nearest end marker. The markers are kept around the
                            ' new content, so the same file can be injected again.
                            strRenderingOutput = _
                                Regex.Replace( _
                                current, _
                                INJECT_START & ".*?" & INJECT_END, _
                                (INJECT_START & strRenderingOutput & INJECT_END).Replace("$", "$$"), _
                                RegexOptions.IgnoreCase Or RegexOptions.IgnorePatternWhitespace Or RegexOptions.Singleline _
                            )
                        Else
                            MessageBox.Show("指定されたファイルに埋め込み処理に必要なデータがありません。", "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
                            ' The file is left untouched when it lacks the markers.
                            Return False
                        End If
                    Catch ex As Exception
                        Throw
                    Finally
                        r.Close()
                    End Try
                End If

                ' The writer overwrites the whole file, for both new files and injected ones.
                Dim sw As New StreamWriter(SaveFileDialog1.FileName)
                Try
                    sw.Write(strRenderingOutput)
                Catch ex As Exception
                    Throw
                Finally
                    sw.Close()
                End Try

                'OutputFileNameの更新
                Me.OutputFileName = SaveFileDialog1.FileName
                Return True
            Catch ex As Exception
                System.Diagnostics.Trace.WriteLine(ex.StackTrace)
                Throw
            End Try
        End If
    End Function


    ''' <summary>
    ''' Builds one script block: the API loader tag, then an inline script holding the gme_map,
    ''' gme_markers and gme_genres globals. The script creates the map, centres it, adds controls,
    ''' markers and polylines, and defines helper functions. Because those helpers are declared as
    ''' functions in the same script, the addGMarker calls earlier in the text can use them.
    ''' </summary>
    Private Function RenderingData_JavaScript(ByVal key As String, ByVal id As String)
        Dim sb As New StringBuilder()
        ' The map host comes from GoogleMapsServer, and the key is inserted as given.
        sb.Append(String.Format("<script src=""http://{0}/maps?file=api&v=2&key={1}"" type=""text/javascript""></script>", GoogleMapsServer, key))
        sb.Append(Environment.NewLine)
        sb.Append("<script type=""text/javascript"">")
        sb.Append(Environment.NewLine)
        sb.Append("//<![CDATA[")
        sb.Append(Environment.NewLine)
        sb.Append("var gme_map;")
        sb.Append("var gme_markers=[];")
        sb.Append("var gme_genres=[];")
        sb.Append(Environment.NewLine)
        '対応するJavaScriptが使えないブラウザ環境でエラーを出さないため
        sb.Append("if(typeof(GBrowserIsCompatible)=='undefined'){")
        sb.Append(String.Format("document.getElementById('{0}').innerHTML='GoogleMapsと通信ができません。インターネット接続状態を確認してください。';", id))
        sb.Append("}")
        sb.Append(Environment.NewLine)
        sb.Append("if (GBrowserIsCompatible()) {")
        sb.Append(String.Format("gme_map = new GMap(document.getElementById(""{0}""));", id))
        sb.Append(Environment.NewLine)

        'Center
        Dim center As ListViewItem
        ' Centres on the selected row of listPoints, or else the first row. Column 1 is passed as
        ' the GPoint x (longitude) and column 0 as the y (latitude). The zoom level is the combo's
        ' index.
        If (Me.listPoints.SelectedItems.Count > 0) Then
            center = Me.listPoints.SelectedItems(0)
        Else
            center = Me.listPoints.Items(0)
        End If
        sb.Append(String.Format("gme_map.centerAndZoom(new GPoint({0}, {1}), {2});", center.SubItems(1).Text, center.SubItems(0).Text, Me.comboMapZoom.SelectedIndex))

        ' Only one of the large or small pan/zoom panels is added. The map type switch is
        ' independent of them.
        If Me.radioMapControlPanelL.Checked Then
            sb.Append("gme_map.addControl(new GLargeMapControl());")
        ElseIf Me.radioMapControlPanelS.Checked Then
            sb.Append("gme_map.addControl(new GSmallMapControl());")
        End If
        '衛星写真切り替えコントロール
        If Me.checkMapControlSatellite.Checked Then
            sb.Append("gme_map.addControl(new GMapTypeControl());")
        End If
        sb.Append(Environment.NewLine)

        'ポリライン描画設定
        Dim pointNo As Integer = 0
        ' Polyline modes: 0 draws none, 1 draws one line through all markers, and 2 starts a new
        ' line at each genre change. For genres A, A, B in mode 2, points_1 gets the first two
        ' points. When B arrives, points_1 is added and points_2 starts, and the closing overlay
        ' after the loop adds points_2.
        Dim polyLineNo As Integer = 1
        Dim lastPolyLineGenre As String = ""
        Select Case Me.comboDrawPolyline.SelectedIndex
            Case 0  'ポリラインを描画しない
            Case Else
                '一本書き、もしくはジャンル毎表示
                sb.Append(String.Format("var points_{0} = [];", polyLineNo))
                sb.Append(Environment.NewLine)
        End Select

        For Each marker As GMarker In Me.listGMarker.Items
            If (Me.comboDrawPolyline.SelectedIndex = 2) AndAlso (pointNo > 0) AndAlso (Not lastPolyLineGenre = marker.Genre) Then
                sb.Append(String.Format("gme_map.addOverlay(new GPolyline(points_{0}));", polyLineNo))
                sb.Append(Environment.NewLine)
                polyLineNo += 1
                sb.Append(String.Format("var points_{0} = [];", polyLineNo))
                sb.Append(Environment.NewLine)
            End If
            ' A genre is pushed whenever it differs from the previous marker's genre, so
            ' non-adjacent repeats are pushed again: A, B, A pushes three entries. The first
            ' marker pushes unless its genre is empty.
            If (lastPolyLineGenre <> marker.Genre) Then
                'ジャンルの登録
                sb.Append(String.Format("gme_genres.push('{0}');", escapeJavaScriptString(marker.Genre)))
            End If

            ' pointNo advances for hidden markers too, keeping the ids marker_html_N and
            ' marker_link_N aligned with IndexNo from doCodeGenerate.
            pointNo += 1
            lastPolyLineGenre = marker.Genre
            If marker.Point.Show Then
                ' Longitude is passed before latitude, as GPoint expects. The doubled brace is
                ' String.Format's escape for a literal "{" that opens the data object.
                sb.Append(String.Format("addGMarker({0},{1},{2},{{", pointNo, marker.Point.Longitude, marker.Point.Latitude))
                sb.Append("'Point':{")
                sb.Append(String.Format("'Latitude':'{0}',", marker.Point.Latitude))
                sb.Append(String.Format("'Longitude':'{0}'", marker.Point.Longitude))
                sb.Append("},")
                sb.Append(String.Format("'Genre':'{0}',", escapeJavaScriptString(marker.Genre)))
                sb.Append(String.Format("'Name1':'{0}',", escapeJavaScriptString(marker.Name1)))
                sb.Append(String.Format("'Name2':'{0}',", escapeJavaScriptString(marker.Name2)))
                sb.Append(String.Format("'Address1':'{0}',", escapeJavaScriptString(marker.Address1)))
                sb.Append(String.Format("'Address2':'{0}',", escapeJavaScriptString(marker.Address2)))
                sb.Append(String.Format("'Url':'{0}',", escapeJavaScriptString(marker.Url)))
                sb.Append(String.Format("'ImageUrl':'{0}',", escapeJavaScriptString(marker.ImageUrl)))
                sb.Append(String.Format("'SubImageUrl':'{0}',", escapeJavaScriptString(marker.SubImageUrl)))
                sb.Append(String.Format("'Description':'{0}'", escapeJavaScriptString(marker.DescriptionWithBr)))
                sb.Append("});")
            End If
            ' Hidden markers still add their point to the current polyline.
            If Me.comboDrawPolyline.SelectedIndex <> 0 Then
                sb.Append(String.Format("points_{0}.push(new GPoint({1}, {2}));", polyLineNo, marker.Point.Longitude, marker.Point.Latitude))
            End If
        Next
        If Me.comboDrawPolyline.SelectedIndex <> 0 Then
            sb.Append(String.Format("gme_map.addOverlay(new GPolyline(points_{0}));", polyLineNo))
            sb.Append(Environment.NewLine)
        End If
        sb.Append(Environment.NewLine)
        sb.Append("}")
        sb.Append(Environment.NewLine)

        '対応するJavaScriptが使えないブラウザ環境でエラーを出さないため
        sb.Append("else{")
        sb.Append(String.Format("document.getElementById('{0}').innerHTML='ご利用の環境ではこのマップをご覧いただけません。';", id))
        sb.Append("}")
        sb.Append(Environment.NewLine)

        ' The info window content is copied from an element with id marker_html_ plus the marker
        ' number, so the template must render one for each marker.
        sb.Append("function buildInfoHtml(dataPoint){")
        sb.Append("return document.getElementById('marker_html_' + dataPoint.no).innerHTML;")
        sb.Append("}")
        sb.Append(Environment.NewLine)
        sb.Append("function buildGMarker(lng, lat, data){")
        sb.Append("return new GMarker(new GPoint(lng, lat));")
        sb.Append("}")
        sb.Append(Environment.NewLine)
        ' addGMarker stores a record in gme_markers and binds one handler to the marker's click.
        ' The same handler goes on the mousedown of the template's marker_link_N element when that
        ' element exists.
        sb.Append("function addGMarker(markerNo, lng, lat, data){")
        sb.Append("var marker = buildGMarker(lng, lat, data);")
        'gme_markersの追加(マーカーオブジェクトの退避)
        sb.Append("var point  = {'marker':marker,'no':markerNo,'lng':lng,'lat':lat,'data':data};")
        sb.Append("gme_markers.push(point);")

        '各リスト毎のクリックイベント(eventのclickだと動作しない)
        sb.Append("var f = function(){gme_map.centerAtLatLng(new GPoint(lng,lat));marker.openInfoWindowHtml(buildInfoHtml(point));};")
        sb.Append("GEvent.addListener(marker, 'click', f);")
        sb.Append("var marker_field = document.getElementById('marker_link_'+ markerNo);")
        sb.Append("if(marker_field){marker_field.onmousedown = f;}")
        ' With delayed placement checked, markers are only stored in gme_markers, and the
        ' template's own script must add them to the map.
        If Not Me.checkMarkerPutDelay.Checked Then
            sb.Append("gme_map.addOverlay(marker);")
        End If
        sb.Append("}")
        sb.Append(Environment.NewLine)
        sb.Append("//]]>")
        sb.Append(Environment.NewLine)
        sb.Append("</script>")
        Return sb.ToString()
    End Function

    '--------------------------------------------------------------
    ' カスタムデザインレイアウト 設定関連
    '--------------------------------------------------------------
    Private Sub listCustomTemplate_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles listCustomTemplate.SelectedIndexChanged
        ' Shows the selected template's metadata, looked up by the path kept in Tag. With no
        ' selection, the fields are blanked.
        If Me.listCustomTemplate.SelectedItems.Count > 0 Then
            Dim selectedItem As ListViewItem = Me.listCustomTemplate.SelectedItems(0)
            Dim t As GMETemplateList.Template = listTemplate.Item(CType(selectedItem.Tag, String))
            If Not IsNothing(t) Then
                Me.textboxTemplateAuthor.Text = t.Author
                Me.textboxTemplateDescription.Text = t.Description
                Me.linkTemplateExampleUrl.Text = t.ExampleUrl
            End If
        Else
            Me.textboxTemplateAuthor.Text = ""
            Me.textboxTemplateDescription.Text = ""
            Me.linkTemplateExampleUrl.Text = ""
        End If
    End Sub
    ''' <summary>
    ''' Reloads the template collection first, then rebuilds the list from it.
    ''' </summary>
    Private Sub buttonCustomTemplateRefresh_Click(ByVal sender As Object, ByVal e As EventArgs) Handles buttonCustomTemplateRefresh.Click
        Me.listTemplate.Refresh()
        listCustomTemplate_Refresh()
    End Sub
    Private Sub listCustomTemplate_Refresh()
        Me.textboxTemplateAuthor.Text = ""
        Me.textboxTemplateDescription.Text = ""
        Me.linkTemplateExampleUrl.Text = ""

        Me.listCustomTemplate.Items.Clear()
        Dim item As ListViewItem
        Dim t As GMETemplateList.Template
        For Each t In Me.listTemplate.Items
            item = New ListViewItem()
            ' doCodeGenerate's prefix checks depend on this "[type] name" text.
            item.Text = String.Format("[{0}] {1}", t.TemplateTypeAsView, t.Name)
            item.Tag = t.Path
            item.ImageIndex = 1
            Me.listCustomTemplate.Items.Add(item)
        Next
    End Sub

    'テンプレートパラメータのサンプルを表示する
    Private Sub linkTemplateExampleUrl_LinkClicked(ByVal sender As Object, ByVal e As LinkLabelLinkClickedEventArgs) Handles linkTemplateExampleUrl.LinkClicked
        If Me.linkTemplateExampleUrl.Text <> "" Then
            WebBrowser_Navigate(Me.linkTemplateExampleUrl.Text, True)
        End If
    End Sub

    ''' <summary>
    ''' Warns only when the option is turned on, not when it is cleared.
    ''' </summary>
    Private Sub checkMarkerPutDelay_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles checkMarkerPutDelay.CheckedChanged
        'チェックがついている時だけ警告を表示する
        If Me.checkMarkerPutDelay.Checked Then
            MessageBox.Show("対応したカスタムデザインレイアウトを使用しないとマーカーが表示されませんので、ご注意下さい。", "確認", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If
    End Sub

    ''' <summary>
    ''' Escapes backslashes and single quotes for the single-quoted literals in the generated
    ''' script. For example, a'b\c becomes a\'b\\c. Escaping the quote first would turn its added
    ''' backslash into a double backslash and end the literal early.
    ''' </summary>
    Private Function escapeJavaScriptString(ByVal source As String) As String
        'MEMO : \の置き換えは('の置き換えと同時に行えない
        Return source.Replace("\", "\\").Replace("'", "\'")
    End Function

    ''' <summary>
    ''' With a location entered, a URL starting with the prefix checked below is parsed for
    ''' coordinates. Any other text goes to Google Maps geocoding through doGeoCodingByGoogleMaps.
    ''' </summary>
    Private Sub buttonLocationResolver_Click(ByVal sender As Object, ByVal e As EventArgs) Handles buttonLocationResolver.Click
        If Not Me.textboxLocation.Text = "" Then
            '緯度経度が書き換わる確認
            If Not (Me.textboxLatitude.Text = "" And Me.textboxLongitude.Text = "") Then
                If (MessageBox.Show("現在編集中の位置情報がクリアされますがよろしいですか？", "確認", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.No) Then
                    Exit Sub
                End If
            End If

            If Me.textboxLocation.Text.StartsWith("http://www.mapfan.com/") Then
                'DMSの座標をリンク先から直接取得する
                Dim matchSet As Match = Regex.Match( _
                        Me.textboxLocation.Text, _
                        "^http://www.mapfan.com/index.cgi\?MAP=E(-?[0-9]+\.[0-9\.]+)N(-?[0-9]+\.[0-9\.]+)", _
                        RegexOptions.Singleline _
                )
                If matchSet.Success Then
                    If Not (Me.textboxLatitude.Text = "" And Me.textboxLongitude.Text = "") Then
                        If (MessageBox.Show("現在編集中の位置情報がクリアされますがよろしいですか？", "確認", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.No) Then
                            Exit Sub
                        End If
                    End If
                    Me.textboxLatitude.Text = convertDMStoD(matchSet.Groups(2).Value)
                    Me.textboxLongitude.Text = convertDMStoD(matchSet.Groups(1).Value)
                End If
            Else
                doGeoCodingByGoogleMaps(False)
            End If
        Else
            ' An empty location only produces an error message, and the coordinates stay as they
            ' are.
            MessageBox.Show("位置判定をする住所が入力されていません。", "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End If
    End Sub

End Class
