Imports System.IO
Imports System.Text

''' <summary>
''' Jobs that talk to the maps and API key servers (J6, J16, J18 to J21), with the server stand-in
''' reached through http_proxy as tests/run starts it.
''' </summary>
Public Class NetworkTests

    ''' <summary>
    ''' Typed into the location box and expected back unchanged in the address field. Both the
    ''' lookup and the CSV import resolve it to 35.681236,139.767125.
    ''' </summary>
    Private Const TOKYO As String = "東京都千代田区丸の内1丁目"

    Private Shared Function Browser(ByVal ed As Editor) As AxSHDocVw.AxWebBrowser
        Return ed.Field(Of AxSHDocVw.AxWebBrowser)("AxWebBrowser1")
    End Function

    <Fact>
    Public Sub LocateAddressByButtonAndByEnter()
        Ui.Run(Sub()
                   Using ed As New Editor()
                       ed.SetText("textboxLocation", TOKYO)
                       ' Editor.Click brings the button's tab to the front first. The lookup fills
                       ' latitude, longitude and address, then shows the point with a URL that
                       ' continues past the coordinates with an opening parenthesis.
                       ed.Click("buttonLocationResolver")
                       Assert.Equal({"35.681236", "139.767125", TOKYO}, {ed.Text("textboxLatitude"), ed.Text("textboxLongitude"), ed.Text("textboxAddress1")})
                       Assert.StartsWith("http://maps.google.co.jp/maps?q=35.681236N+139.767125E+(", Browser(ed).LocationURL())

                       ed.Click("menuEditDataClear")
                       ' Index 1 switches both the lookup and the shown URL from the .co.jp host
                       ' to the .com host.
                       ed.Field(Of ComboBox)("comboGoogleMaps").SelectedIndex = 1
                       ed.SetText("textboxLocation", "1600 Amphitheatre Parkway, Mountain View, CA")
                       ' Enter is sent by invoking the key handler through reflection with a
                       ' Nothing sender, so the handler must act on the key character alone.
                       ed.Call("textboxLocation_KeyPress", Nothing, New KeyPressEventArgs(ChrW(13)))
                       Assert.Equal({"37.422", "-122.084"}, {ed.Text("textboxLatitude"), ed.Text("textboxLongitude")})
                       ' A negative longitude loses its sign and takes W, so -122.084 becomes
                       ' 122.084W.
                       Assert.StartsWith("http://maps.google.com/maps?q=37.422N+122.084W", Browser(ed).LocationURL())
                       Assert.Empty(ed.Messages)
                   End Using
               End Sub)
    End Sub

    <Fact>
    Public Sub LocateRefusesEmptyAndUnknownAddresses()
        Ui.Run(Sub()
                   Using ed As New Editor()
                       ' One OK for each error box, taken from the front of the queue in the order
                       ' the boxes appear.
                       ed.Answer(DialogResult.OK, DialogResult.OK)
                       ed.Click("buttonLocationResolver")
                       ed.SetText("textboxLocation", "どこにもない町")
                       ed.Click("buttonLocationResolver")
                       Assert.Equal({"エラー|位置判定をする住所が入力されていません。", "エラー|位置が特定できませんでした。" & Environment.NewLine & "どこにもない町"}, ed.Messages.ToArray())
                       Assert.Equal({"?", "?", ""}, {ed.Text("textboxLatitude"), ed.Text("textboxLongitude"), ed.Text("textboxAddress1")})
                       ed.Answer(DialogResult.OK)
                       ' The queued OK answers any box this registration raises. With question
                       ' marks as coordinates, no row may be added.
                       ed.Click("buttonRegist")
                       Assert.Equal(0, ed.Rows.Count)
                   End Using
               End Sub)
    End Sub

    <Fact>
    Public Sub MapFanUrlIsReadAsDegreesMinutesSeconds()
        Ui.Run(Sub()
                   Using ed As New Editor()
                       ed.SetText("textboxLocation", "http://www.mapfan.com/index.cgi?MAP=E139.45.57.5N35.40.52.4&ZM=9")
                       ' Longitude follows E and latitude follows N, each as
                       ' degrees.minutes.seconds. 35 + 40/60 + 52.4/3600 gives 35.681222, and 139
                       ' + 45/60 + 57.5/3600 gives 139.765972.
                       ed.Click("buttonLocationResolver")
                       Assert.Equal({"35.681222", "139.765972"}, {ed.Text("textboxLatitude"), ed.Text("textboxLongitude")})
                   End Using
               End Sub)
    End Sub

    <Fact>
    Public Sub CsvImportRegistersRowsAndSavesFailuresAsShiftJis()
        Ui.Run(Sub()
                   ' Code page 932 is Shift_JIS, used both to write the input and to read back the
                   ' failures file.
                   Dim sjis As Encoding = Encoding.GetEncoding(932)
                   Dim dir As String = Ui.TempDir()
                   Dim csv As String = Path.Combine(dir, "points.csv")
                   Dim failures As String = Path.Combine(dir, "failures.csv")
                   ' Row one carries quoted coordinates and row two must be located by its
                   ' address. Row three's address cannot be located, and the last line has too few
                   ' fields.
                   File.WriteAllLines(csv, {"""34.985849"",""135.758767"",京都駅,,京都市下京区,,駅",
                                            ",,東京駅,03-0000-0000," & TOKYO & ",丸の内,駅",
                                            ",,幻の駅,,どこにもない町,,駅",
                                            "短い行"}, sjis)
                   Using ed As New Editor()
                       ' Order matters: OK for a box before the open dialog, the CSV path, OK for
                       ' the next box, Yes to saving failures, then the save path.
                       ed.Answer(DialogResult.OK, csv, DialogResult.OK, DialogResult.Yes, failures)
                       ed.Click("menuFileCSVImport")
                       Assert.Equal(0, ed.Pending)
                       ' The first row keeps the file's coordinates and the second is located. The
                       ' unlocatable line and the short line add no row.
                       Assert.Equal({"34.985849,135.758767", "35.681236,139.767125"}, ed.RowKeys())
                       ' Fields after the coordinates fill sub-items 3 to 6 in file order, while
                       ' the last field goes to sub-item 2.
                       Assert.Equal({"京都駅", "東京駅", "03-0000-0000", TOKYO, "丸の内", "駅"},
                                    {ed.Rows(0).SubItems(3).Text, ed.Rows(1).SubItems(3).Text, ed.Rows(1).SubItems(4).Text, ed.Rows(1).SubItems(5).Text, ed.Rows(1).SubItems(6).Text, ed.Rows(1).SubItems(2).Text})
                       ' The count is 1, so the short line is not counted with the failures.
                       Assert.Contains("CSV取り込み|1件の住所の位置を特定できませんでした。(住所重複含む)" & Environment.NewLine & "失敗したデータを保存しますか？", ed.Messages)
                   End Using
                   ' After disposal, the file holds only the unlocated line, unchanged.
                   Assert.Equal({",,幻の駅,,どこにもない町,,駅"}, File.ReadAllLines(failures, sjis))
               End Sub)
    End Sub

    <Fact>
    Public Sub ConfirmShowsThePointAndF8ReadsItBack()
        Ui.Run(Sub()
                   Using ed As New Editor()
                       ed.SetText("textboxLatitude", "-22.951916")
                       ed.SetText("textboxLongitude", "-43.210487")
                       ed.Click("buttonLocationConfirm")
                       ' Signs become S and W, and with only coordinates given no label part
                       ' follows.
                       Assert.Equal("http://maps.google.co.jp/maps?q=22.951916S+43.210487W", Browser(ed).LocationURL())
                       Assert.Same(ed.Field(Of TabPage)("tabWeb"), ed.Field(Of TabControl)("TabControl1").SelectedTab)
                       ed.Click("menuEditDataClear")
                       ' With the editor cleared, this reads the coordinates back from the shown
                       ' map URL, restoring signs from S and W.
                       ed.Click("menuBrowserMapsAnalysis")
                       Assert.Equal({"-22.951916", "-43.210487"}, {ed.Text("textboxLatitude"), ed.Text("textboxLongitude")})
                       ' With coordinates in the editor, No keeps them.
                       ed.SetText("textboxLatitude", "1.5")
                       ed.Answer(DialogResult.No)
                       ed.Click("menuBrowserMapsAnalysis")
                       ' Longitude already equals the map value, so only the kept 1.5 shows what
                       ' No did.
                       Assert.Equal({"1.5", "-43.210487"}, {ed.Text("textboxLatitude"), ed.Text("textboxLongitude")})
                   End Using
               End Sub)
    End Sub

    <Fact>
    Public Sub ApiKeyIsCopiedWhenTheKeyPageLoadsOrByHand()
        Ui.Run(Sub()
                   Using ed As New Editor()
                       ed.Click("menuGetAPIKey")
                       Assert.Contains("action=""/maps/api_signup""", CType(Browser(ed).Document, mshtml.HTMLDocumentClass).body.innerHTML)
                       ed.Answer(DialogResult.OK, DialogResult.OK)
                       ' Loading the key page for a site copies its key into the box without any
                       ' menu.
                       Browser(ed).Navigate("http://www.google.com/maps/api_signup?url=http%3A%2F%2Fexample.jp%2F")
                       Dim key As String = ed.Text("textboxAPIKey")
                       Assert.StartsWith("ABQI", key)
                       Browser(ed).Navigate("http://www.google.com/maps/api_signup?url=http%3A%2F%2Fexample.com%2F")
                       ' A different site gives a different key, which overwrites the box.
                       Assert.NotEqual(key, ed.Text("textboxAPIKey"))
                       Assert.Equal({"API Key取得|API Keyを自動的に転記しました。", "API Key取得|API Keyを自動的に転記しました。"}, ed.Messages.ToArray())
                       Dim other As String = ed.Text("textboxAPIKey")
                       ed.SetText("textboxAPIKey", "")
                       ed.Answer(DialogResult.OK)
                       ' The manual copy reads the page still shown, so it matches the last key
                       ' copied.
                       ed.Click("menuGetAPIKey2")
                       Assert.Equal(other, ed.Text("textboxAPIKey"))
                   End Using
               End Sub)
    End Sub

    <Fact>
    Public Sub BrowserMenuPagesAndClear()
        Ui.Run(Sub()
                   Using ed As New Editor()
                       For Each pair As String() In {New String() {"menuHelpHelp", "http://gme.example/"},
                                                     New String() {"menuHelpGoogleGroups", "http://groups-beta.google.com/group/GoogleMapsEditor"},
                                                     New String() {"menuBrowserGoMapFanWeb", "http://www.mapfan.com/"},
                                                     New String() {"menuBrowserGoHome", "http://maps.google.co.jp/"}}
                           ed.Click(pair(0))
                           Assert.Equal(pair(1), Browser(ed).LocationURL())
                           ' The body must contain the address too, so the check covers the page
                           ' loaded, not just the URL.
                           Assert.Contains(pair(1), CType(Browser(ed).Document, mshtml.HTMLDocumentClass).body.innerHTML)
                       Next
                       ed.Click("menuBrowserClear")
                       Assert.Equal("about:blank", Browser(ed).LocationURL())
                       Assert.Equal("", CType(Browser(ed).Document, mshtml.HTMLDocumentClass).body.innerHTML)
                   End Using
               End Sub)
    End Sub

End Class
