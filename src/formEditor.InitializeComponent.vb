#Region "Using句"

Imports System.ComponentModel
Imports System.Web
Imports System.Xml
Imports mshtml

#End Region

Partial Public Class formEditor
    Inherits System.Windows.Forms.Form

#Region "Windowsフォーム デザイナーで生成されたコード "

    '注意: 以下のプロシージャは Windows Form デザイナーで必要です。
    'Windows Form デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(formEditor))
        Me.listPoints = New System.Windows.Forms.ListView
        Me.columnLat = New System.Windows.Forms.ColumnHeader
        Me.columnLng = New System.Windows.Forms.ColumnHeader
        Me.columnGenre = New System.Windows.Forms.ColumnHeader
        Me.columnName1 = New System.Windows.Forms.ColumnHeader
        Me.columnName2 = New System.Windows.Forms.ColumnHeader
        Me.columnAddress1 = New System.Windows.Forms.ColumnHeader
        Me.columnAddress2 = New System.Windows.Forms.ColumnHeader
        Me.columnUrl = New System.Windows.Forms.ColumnHeader
        Me.columnImageUrl = New System.Windows.Forms.ColumnHeader
        Me.imageListForListview = New System.Windows.Forms.ImageList(Me.components)
        Me.TabControl1 = New System.Windows.Forms.TabControl
        Me.tabOutput = New System.Windows.Forms.TabPage
        Me.groupGoogleMapsAPI = New System.Windows.Forms.GroupBox
        Me.labelAPIKey = New System.Windows.Forms.Label
        Me.textboxAPIKey = New System.Windows.Forms.TextBox
        Me.comboGoogleMaps = New System.Windows.Forms.ComboBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.tabOutputSub = New System.Windows.Forms.TabControl
        Me.tabMapInformation = New System.Windows.Forms.TabPage
        Me.textboxMapFreeText2 = New System.Windows.Forms.TextBox
        Me.textboxMapFreeText1 = New System.Windows.Forms.TextBox
        Me.textboxBacktoURL = New System.Windows.Forms.TextBox
        Me.textboxMapAuthorContact = New System.Windows.Forms.TextBox
        Me.textboxMapAuthorName = New System.Windows.Forms.TextBox
        Me.labelMapFreeText2 = New System.Windows.Forms.Label
        Me.labelMapFreeText1 = New System.Windows.Forms.Label
        Me.lblBacktoURL = New System.Windows.Forms.Label
        Me.labelMapAuthorContanct = New System.Windows.Forms.Label
        Me.labelMapAuthorName = New System.Windows.Forms.Label
        Me.labelMapMemo = New System.Windows.Forms.Label
        Me.labelMapTitle = New System.Windows.Forms.Label
        Me.textboxMapTitle = New System.Windows.Forms.TextBox
        Me.textboxMapMemo = New System.Windows.Forms.TextBox
        Me.tabCustomDesign = New System.Windows.Forms.TabPage
        Me.textboxTemplateDescription = New System.Windows.Forms.TextBox
        Me.labelTemplateDescription = New System.Windows.Forms.Label
        Me.labelTemplateAuthor = New System.Windows.Forms.Label
        Me.linkTemplateExampleUrl = New System.Windows.Forms.LinkLabel
        Me.labelTemplateExampleUrl = New System.Windows.Forms.Label
        Me.textboxTemplateAuthor = New System.Windows.Forms.TextBox
        Me.buttonCustomTemplateRefresh = New System.Windows.Forms.Button
        Me.checkUseCustomTemplate = New System.Windows.Forms.CheckBox
        Me.listCustomTemplate = New System.Windows.Forms.ListView
        Me.columnName = New System.Windows.Forms.ColumnHeader
        Me.tabCustomMarkerIcon = New System.Windows.Forms.TabPage
        Me.Label5 = New System.Windows.Forms.Label
        Me.groupCodeGenerateConfig = New System.Windows.Forms.GroupBox
        Me.checkMarkerPutDelay = New System.Windows.Forms.CheckBox
        Me.lblOutputTo = New System.Windows.Forms.Label
        Me.comboGenerateFunction = New System.Windows.Forms.ComboBox
        Me.chkRenderingMarkerList = New System.Windows.Forms.CheckBox
        Me.checkRenderingOrder = New System.Windows.Forms.CheckBox
        Me.groupMapConfig = New System.Windows.Forms.GroupBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.comboDrawPolyline = New System.Windows.Forms.ComboBox
        Me.lblDrawPolyline = New System.Windows.Forms.Label
        Me.textboxMapHeight = New System.Windows.Forms.NumericUpDown
        Me.textboxMapWidth = New System.Windows.Forms.NumericUpDown
        Me.checkMapControlSatellite = New System.Windows.Forms.CheckBox
        Me.radioMapControlPanelN = New System.Windows.Forms.RadioButton
        Me.radioMapControlPanelS = New System.Windows.Forms.RadioButton
        Me.radioMapControlPanelL = New System.Windows.Forms.RadioButton
        Me.Label3 = New System.Windows.Forms.Label
        Me.comboMapZoom = New System.Windows.Forms.ComboBox
        Me.labelMapZoom = New System.Windows.Forms.Label
        Me.labelMapWidth = New System.Windows.Forms.Label
        Me.buttonCodeGenerate = New System.Windows.Forms.Button
        Me.tabEditor = New System.Windows.Forms.TabPage
        Me.groupItem = New System.Windows.Forms.GroupBox
        Me.textboxGenre = New System.Windows.Forms.TextBox
        Me.checkNotShowMarker = New System.Windows.Forms.CheckBox
        Me.buttonLocationConfirm = New System.Windows.Forms.Button
        Me.labelGenre = New System.Windows.Forms.Label
        Me.textboxSubImageUrl = New System.Windows.Forms.TextBox
        Me.labelSubImageUrl = New System.Windows.Forms.Label
        Me.textboxDescription = New System.Windows.Forms.TextBox
        Me.labelDesc = New System.Windows.Forms.Label
        Me.textboxName2 = New System.Windows.Forms.TextBox
        Me.textboxImageUrl = New System.Windows.Forms.TextBox
        Me.labelImageUrl = New System.Windows.Forms.Label
        Me.textboxUrl = New System.Windows.Forms.TextBox
        Me.labelUrl = New System.Windows.Forms.Label
        Me.textboxAddress2 = New System.Windows.Forms.TextBox
        Me.labelAddress2 = New System.Windows.Forms.Label
        Me.textboxLongitude = New System.Windows.Forms.TextBox
        Me.textboxLatitude = New System.Windows.Forms.TextBox
        Me.labelLocation = New System.Windows.Forms.Label
        Me.textboxName1 = New System.Windows.Forms.TextBox
        Me.labelName1 = New System.Windows.Forms.Label
        Me.textboxAddress1 = New System.Windows.Forms.TextBox
        Me.labelAddress1 = New System.Windows.Forms.Label
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.buttonLocationResolver = New System.Windows.Forms.Button
        Me.labelPlaceHolder1 = New System.Windows.Forms.Label
        Me.textboxLocation = New System.Windows.Forms.TextBox
        Me.lblAutoDetectAddress = New System.Windows.Forms.Label
        Me.checkAutoMapNavigation = New System.Windows.Forms.CheckBox
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.buttonRegist = New System.Windows.Forms.Button
        Me.labelPlaceHolder2 = New System.Windows.Forms.Label
        Me.chkAutoSave = New System.Windows.Forms.CheckBox
        Me.chkAutoSort = New System.Windows.Forms.CheckBox
        Me.tabWeb = New System.Windows.Forms.TabPage
        Me.AxWebBrowser1 = New AxSHDocVw.AxWebBrowser
        Me.MainMenu1 = New System.Windows.Forms.MainMenu
        Me.menuFile = New System.Windows.Forms.MenuItem
        Me.menuFileNew = New System.Windows.Forms.MenuItem
        Me.menuFileOpen = New System.Windows.Forms.MenuItem
        Me.menuFileOpenAppend = New System.Windows.Forms.MenuItem
        Me.menuFileCSVImport = New System.Windows.Forms.MenuItem
        Me.MenuItem5 = New System.Windows.Forms.MenuItem
        Me.menuFileSave = New System.Windows.Forms.MenuItem
        Me.menuFileSaveAs = New System.Windows.Forms.MenuItem
        Me.MenuItem3 = New System.Windows.Forms.MenuItem
        Me.menuFileMapDataOutput = New System.Windows.Forms.MenuItem
        Me.MenuItem7 = New System.Windows.Forms.MenuItem
        Me.menuFileExit = New System.Windows.Forms.MenuItem
        Me.MenuItem1 = New System.Windows.Forms.MenuItem
        Me.menuListItemMoveUp = New System.Windows.Forms.MenuItem
        Me.menuListItemMoveDown = New System.Windows.Forms.MenuItem
        Me.menuItemDelete = New System.Windows.Forms.MenuItem
        Me.MenuItem4 = New System.Windows.Forms.MenuItem
        Me.menuEditDataClear = New System.Windows.Forms.MenuItem
        Me.MenuItem2 = New System.Windows.Forms.MenuItem
        Me.menuCheckGenreSort = New System.Windows.Forms.MenuItem
        Me.MenuItem8 = New System.Windows.Forms.MenuItem
        Me.menuItemGSConvert = New System.Windows.Forms.MenuItem
        Me.menuItemGSConvertOne = New System.Windows.Forms.MenuItem
        Me.menuItemGSConvertOne2Tokyo = New System.Windows.Forms.MenuItem
        Me.menuItemGSConvertOne2WGS84 = New System.Windows.Forms.MenuItem
        Me.menuItemGSConvertAll = New System.Windows.Forms.MenuItem
        Me.menuItemGSConvertAll2Tokyo = New System.Windows.Forms.MenuItem
        Me.menuItemGSConvertAll2WGS84 = New System.Windows.Forms.MenuItem
        Me.menuBrowser = New System.Windows.Forms.MenuItem
        Me.menuGetAPIKey = New System.Windows.Forms.MenuItem
        Me.menuGetAPIKey2 = New System.Windows.Forms.MenuItem
        Me.MenuItem9 = New System.Windows.Forms.MenuItem
        Me.menuBrowserGoHome = New System.Windows.Forms.MenuItem
        Me.menuBrowserGoMapFanWeb = New System.Windows.Forms.MenuItem
        Me.menuBrowserMapsAnalysis = New System.Windows.Forms.MenuItem
        Me.menuBrowserClear = New System.Windows.Forms.MenuItem
        Me.menuHelp = New System.Windows.Forms.MenuItem
        Me.menuHelpHelp = New System.Windows.Forms.MenuItem
        Me.menuHelpGoogleGroups = New System.Windows.Forms.MenuItem
        Me.MenuItem6 = New System.Windows.Forms.MenuItem
        Me.menuAbout = New System.Windows.Forms.MenuItem
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog
        Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog
        Me.splitterListPoints = New System.Windows.Forms.Splitter
        Me.TabControl1.SuspendLayout()
        Me.tabOutput.SuspendLayout()
        Me.groupGoogleMapsAPI.SuspendLayout()
        Me.tabOutputSub.SuspendLayout()
        Me.tabMapInformation.SuspendLayout()
        Me.tabCustomDesign.SuspendLayout()
        Me.tabCustomMarkerIcon.SuspendLayout()
        Me.groupCodeGenerateConfig.SuspendLayout()
        Me.groupMapConfig.SuspendLayout()
        CType(Me.textboxMapHeight, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.textboxMapWidth, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabEditor.SuspendLayout()
        Me.groupItem.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.tabWeb.SuspendLayout()
        CType(Me.AxWebBrowser1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'listPoints
        '
        Me.listPoints.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.columnLat, Me.columnLng, Me.columnGenre, Me.columnName1, Me.columnName2, Me.columnAddress1, Me.columnAddress2, Me.columnUrl, Me.columnImageUrl})
        Me.listPoints.Dock = System.Windows.Forms.DockStyle.Fill
        Me.listPoints.FullRowSelect = True
        Me.listPoints.GridLines = True
        Me.listPoints.HideSelection = False
        Me.listPoints.Location = New System.Drawing.Point(0, 0)
        Me.listPoints.MultiSelect = False
        Me.listPoints.Name = "listPoints"
        Me.listPoints.Size = New System.Drawing.Size(692, 117)
        Me.listPoints.SmallImageList = Me.imageListForListview
        Me.listPoints.TabIndex = 0
        Me.listPoints.View = System.Windows.Forms.View.Details
        '
        'columnLat
        '
        Me.columnLat.Text = "緯度"
        Me.columnLat.Width = 80
        '
        'columnLng
        '
        Me.columnLng.Text = "経度"
        '
        'columnGenre
        '
        Me.columnGenre.Text = "ジャンル"
        '
        'columnName1
        '
        Me.columnName1.Text = "名称1"
        Me.columnName1.Width = 131
        '
        'columnName2
        '
        Me.columnName2.Text = "名称2"
        '
        'columnAddress1
        '
        Me.columnAddress1.Text = "住所1"
        Me.columnAddress1.Width = 100
        '
        'columnAddress2
        '
        Me.columnAddress2.Text = "住所2"
        '
        'columnUrl
        '
        Me.columnUrl.Text = "サイト"
        '
        'columnImageUrl
        '
        Me.columnImageUrl.Text = "画像"
        '
        'imageListForListview
        '
        Me.imageListForListview.ImageSize = New System.Drawing.Size(16, 16)
        Me.imageListForListview.ImageStream = CType(resources.GetObject("imageListForListview.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.imageListForListview.TransparentColor = System.Drawing.Color.Transparent
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.tabOutput)
        Me.TabControl1.Controls.Add(Me.tabEditor)
        Me.TabControl1.Controls.Add(Me.tabWeb)
        Me.TabControl1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.TabControl1.Location = New System.Drawing.Point(0, 121)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(692, 332)
        Me.TabControl1.TabIndex = 2
        '
        'tabOutput
        '
        Me.tabOutput.Controls.Add(Me.groupGoogleMapsAPI)
        Me.tabOutput.Controls.Add(Me.tabOutputSub)
        Me.tabOutput.Controls.Add(Me.groupCodeGenerateConfig)
        Me.tabOutput.Controls.Add(Me.groupMapConfig)
        Me.tabOutput.Controls.Add(Me.buttonCodeGenerate)
        Me.tabOutput.DockPadding.All = 2
        Me.tabOutput.Location = New System.Drawing.Point(4, 21)
        Me.tabOutput.Name = "tabOutput"
        Me.tabOutput.Size = New System.Drawing.Size(684, 307)
        Me.tabOutput.TabIndex = 3
        Me.tabOutput.Text = "地図データ生成"
        '
        'groupGoogleMapsAPI
        '
        Me.groupGoogleMapsAPI.Controls.Add(Me.labelAPIKey)
        Me.groupGoogleMapsAPI.Controls.Add(Me.textboxAPIKey)
        Me.groupGoogleMapsAPI.Controls.Add(Me.comboGoogleMaps)
        Me.groupGoogleMapsAPI.Controls.Add(Me.Label1)
        Me.groupGoogleMapsAPI.Location = New System.Drawing.Point(4, 4)
        Me.groupGoogleMapsAPI.Name = "groupGoogleMapsAPI"
        Me.groupGoogleMapsAPI.Size = New System.Drawing.Size(328, 60)
        Me.groupGoogleMapsAPI.TabIndex = 0
        Me.groupGoogleMapsAPI.TabStop = False
        Me.groupGoogleMapsAPI.Text = "GoogleMapsの設定"
        '
        'labelAPIKey
        '
        Me.labelAPIKey.Location = New System.Drawing.Point(4, 16)
        Me.labelAPIKey.Name = "labelAPIKey"
        Me.labelAPIKey.Size = New System.Drawing.Size(64, 20)
        Me.labelAPIKey.TabIndex = 0
        Me.labelAPIKey.Text = "API Key"
        Me.labelAPIKey.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'textboxAPIKey
        '
        Me.textboxAPIKey.Location = New System.Drawing.Point(92, 16)
        Me.textboxAPIKey.Name = "textboxAPIKey"
        Me.textboxAPIKey.Size = New System.Drawing.Size(232, 19)
        Me.textboxAPIKey.TabIndex = 1
        Me.textboxAPIKey.Text = ""
        '
        'comboGoogleMaps
        '
        Me.comboGoogleMaps.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.comboGoogleMaps.DropDownWidth = 156
        Me.comboGoogleMaps.Items.AddRange(New Object() {"maps.google.co.jp", "maps.google.com", "maps.google.co.uk"})
        Me.comboGoogleMaps.Location = New System.Drawing.Point(92, 36)
        Me.comboGoogleMaps.Name = "comboGoogleMaps"
        Me.comboGoogleMaps.Size = New System.Drawing.Size(232, 20)
        Me.comboGoogleMaps.TabIndex = 3
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(4, 36)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(84, 20)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "使用するサーバ"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'tabOutputSub
        '
        Me.tabOutputSub.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tabOutputSub.Controls.Add(Me.tabMapInformation)
        Me.tabOutputSub.Controls.Add(Me.tabCustomDesign)
        Me.tabOutputSub.Controls.Add(Me.tabCustomMarkerIcon)
        Me.tabOutputSub.Location = New System.Drawing.Point(336, 4)
        Me.tabOutputSub.Name = "tabOutputSub"
        Me.tabOutputSub.SelectedIndex = 0
        Me.tabOutputSub.Size = New System.Drawing.Size(344, 272)
        Me.tabOutputSub.TabIndex = 3
        '
        'tabMapInformation
        '
        Me.tabMapInformation.Controls.Add(Me.textboxMapFreeText2)
        Me.tabMapInformation.Controls.Add(Me.textboxMapFreeText1)
        Me.tabMapInformation.Controls.Add(Me.textboxBacktoURL)
        Me.tabMapInformation.Controls.Add(Me.textboxMapAuthorContact)
        Me.tabMapInformation.Controls.Add(Me.textboxMapAuthorName)
        Me.tabMapInformation.Controls.Add(Me.labelMapFreeText2)
        Me.tabMapInformation.Controls.Add(Me.labelMapFreeText1)
        Me.tabMapInformation.Controls.Add(Me.lblBacktoURL)
        Me.tabMapInformation.Controls.Add(Me.labelMapAuthorContanct)
        Me.tabMapInformation.Controls.Add(Me.labelMapAuthorName)
        Me.tabMapInformation.Controls.Add(Me.labelMapMemo)
        Me.tabMapInformation.Controls.Add(Me.labelMapTitle)
        Me.tabMapInformation.Controls.Add(Me.textboxMapTitle)
        Me.tabMapInformation.Controls.Add(Me.textboxMapMemo)
        Me.tabMapInformation.Location = New System.Drawing.Point(4, 21)
        Me.tabMapInformation.Name = "tabMapInformation"
        Me.tabMapInformation.Size = New System.Drawing.Size(336, 247)
        Me.tabMapInformation.TabIndex = 0
        Me.tabMapInformation.Text = "地図の情報"
        '
        'textboxMapFreeText2
        '
        Me.textboxMapFreeText2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.textboxMapFreeText2.Location = New System.Drawing.Point(60, 104)
        Me.textboxMapFreeText2.Name = "textboxMapFreeText2"
        Me.textboxMapFreeText2.Size = New System.Drawing.Size(272, 19)
        Me.textboxMapFreeText2.TabIndex = 11
        Me.textboxMapFreeText2.Text = ""
        '
        'textboxMapFreeText1
        '
        Me.textboxMapFreeText1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.textboxMapFreeText1.Location = New System.Drawing.Point(60, 84)
        Me.textboxMapFreeText1.Name = "textboxMapFreeText1"
        Me.textboxMapFreeText1.Size = New System.Drawing.Size(272, 19)
        Me.textboxMapFreeText1.TabIndex = 9
        Me.textboxMapFreeText1.Text = ""
        '
        'textboxBacktoURL
        '
        Me.textboxBacktoURL.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.textboxBacktoURL.Location = New System.Drawing.Point(60, 64)
        Me.textboxBacktoURL.Name = "textboxBacktoURL"
        Me.textboxBacktoURL.Size = New System.Drawing.Size(272, 19)
        Me.textboxBacktoURL.TabIndex = 7
        Me.textboxBacktoURL.Text = ""
        '
        'textboxMapAuthorContact
        '
        Me.textboxMapAuthorContact.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.textboxMapAuthorContact.Location = New System.Drawing.Point(60, 44)
        Me.textboxMapAuthorContact.Name = "textboxMapAuthorContact"
        Me.textboxMapAuthorContact.Size = New System.Drawing.Size(272, 19)
        Me.textboxMapAuthorContact.TabIndex = 5
        Me.textboxMapAuthorContact.Text = ""
        '
        'textboxMapAuthorName
        '
        Me.textboxMapAuthorName.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.textboxMapAuthorName.Location = New System.Drawing.Point(60, 24)
        Me.textboxMapAuthorName.Name = "textboxMapAuthorName"
        Me.textboxMapAuthorName.Size = New System.Drawing.Size(272, 19)
        Me.textboxMapAuthorName.TabIndex = 3
        Me.textboxMapAuthorName.Text = ""
        '
        'labelMapFreeText2
        '
        Me.labelMapFreeText2.Location = New System.Drawing.Point(4, 104)
        Me.labelMapFreeText2.Name = "labelMapFreeText2"
        Me.labelMapFreeText2.Size = New System.Drawing.Size(56, 20)
        Me.labelMapFreeText2.TabIndex = 10
        Me.labelMapFreeText2.Text = "備考2"
        Me.labelMapFreeText2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'labelMapFreeText1
        '
        Me.labelMapFreeText1.Location = New System.Drawing.Point(4, 84)
        Me.labelMapFreeText1.Name = "labelMapFreeText1"
        Me.labelMapFreeText1.Size = New System.Drawing.Size(56, 20)
        Me.labelMapFreeText1.TabIndex = 8
        Me.labelMapFreeText1.Text = "備考1"
        Me.labelMapFreeText1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblBacktoURL
        '
        Me.lblBacktoURL.Location = New System.Drawing.Point(4, 64)
        Me.lblBacktoURL.Name = "lblBacktoURL"
        Me.lblBacktoURL.Size = New System.Drawing.Size(56, 20)
        Me.lblBacktoURL.TabIndex = 6
        Me.lblBacktoURL.Text = "戻り先"
        Me.lblBacktoURL.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'labelMapAuthorContanct
        '
        Me.labelMapAuthorContanct.Location = New System.Drawing.Point(4, 44)
        Me.labelMapAuthorContanct.Name = "labelMapAuthorContanct"
        Me.labelMapAuthorContanct.Size = New System.Drawing.Size(56, 20)
        Me.labelMapAuthorContanct.TabIndex = 4
        Me.labelMapAuthorContanct.Text = "連絡先"
        Me.labelMapAuthorContanct.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'labelMapAuthorName
        '
        Me.labelMapAuthorName.Location = New System.Drawing.Point(4, 24)
        Me.labelMapAuthorName.Name = "labelMapAuthorName"
        Me.labelMapAuthorName.Size = New System.Drawing.Size(56, 20)
        Me.labelMapAuthorName.TabIndex = 2
        Me.labelMapAuthorName.Text = "製作者名"
        Me.labelMapAuthorName.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'labelMapMemo
        '
        Me.labelMapMemo.Location = New System.Drawing.Point(4, 124)
        Me.labelMapMemo.Name = "labelMapMemo"
        Me.labelMapMemo.Size = New System.Drawing.Size(320, 20)
        Me.labelMapMemo.TabIndex = 12
        Me.labelMapMemo.Text = "地図について（備考）　※HTML可"
        Me.labelMapMemo.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'labelMapTitle
        '
        Me.labelMapTitle.Location = New System.Drawing.Point(4, 4)
        Me.labelMapTitle.Name = "labelMapTitle"
        Me.labelMapTitle.Size = New System.Drawing.Size(56, 20)
        Me.labelMapTitle.TabIndex = 0
        Me.labelMapTitle.Text = "タイトル"
        Me.labelMapTitle.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'textboxMapTitle
        '
        Me.textboxMapTitle.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.textboxMapTitle.Location = New System.Drawing.Point(60, 4)
        Me.textboxMapTitle.Name = "textboxMapTitle"
        Me.textboxMapTitle.Size = New System.Drawing.Size(272, 19)
        Me.textboxMapTitle.TabIndex = 1
        Me.textboxMapTitle.Text = ""
        '
        'textboxMapMemo
        '
        Me.textboxMapMemo.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.textboxMapMemo.Location = New System.Drawing.Point(4, 144)
        Me.textboxMapMemo.Multiline = True
        Me.textboxMapMemo.Name = "textboxMapMemo"
        Me.textboxMapMemo.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.textboxMapMemo.Size = New System.Drawing.Size(328, 100)
        Me.textboxMapMemo.TabIndex = 13
        Me.textboxMapMemo.Text = ""
        '
        'tabCustomDesign
        '
        Me.tabCustomDesign.Controls.Add(Me.textboxTemplateDescription)
        Me.tabCustomDesign.Controls.Add(Me.labelTemplateDescription)
        Me.tabCustomDesign.Controls.Add(Me.labelTemplateAuthor)
        Me.tabCustomDesign.Controls.Add(Me.linkTemplateExampleUrl)
        Me.tabCustomDesign.Controls.Add(Me.labelTemplateExampleUrl)
        Me.tabCustomDesign.Controls.Add(Me.textboxTemplateAuthor)
        Me.tabCustomDesign.Controls.Add(Me.buttonCustomTemplateRefresh)
        Me.tabCustomDesign.Controls.Add(Me.checkUseCustomTemplate)
        Me.tabCustomDesign.Controls.Add(Me.listCustomTemplate)
        Me.tabCustomDesign.Location = New System.Drawing.Point(4, 21)
        Me.tabCustomDesign.Name = "tabCustomDesign"
        Me.tabCustomDesign.Size = New System.Drawing.Size(336, 247)
        Me.tabCustomDesign.TabIndex = 1
        Me.tabCustomDesign.Text = "カスタムデザインレイアウト"
        '
        'textboxTemplateDescription
        '
        Me.textboxTemplateDescription.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.textboxTemplateDescription.Location = New System.Drawing.Point(56, 204)
        Me.textboxTemplateDescription.Name = "textboxTemplateDescription"
        Me.textboxTemplateDescription.ReadOnly = True
        Me.textboxTemplateDescription.Size = New System.Drawing.Size(276, 19)
        Me.textboxTemplateDescription.TabIndex = 6
        Me.textboxTemplateDescription.Text = ""
        '
        'labelTemplateDescription
        '
        Me.labelTemplateDescription.Location = New System.Drawing.Point(4, 204)
        Me.labelTemplateDescription.Name = "labelTemplateDescription"
        Me.labelTemplateDescription.Size = New System.Drawing.Size(52, 20)
        Me.labelTemplateDescription.TabIndex = 5
        Me.labelTemplateDescription.Text = "説明"
        Me.labelTemplateDescription.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'labelTemplateAuthor
        '
        Me.labelTemplateAuthor.Location = New System.Drawing.Point(4, 184)
        Me.labelTemplateAuthor.Name = "labelTemplateAuthor"
        Me.labelTemplateAuthor.Size = New System.Drawing.Size(52, 20)
        Me.labelTemplateAuthor.TabIndex = 3
        Me.labelTemplateAuthor.Text = "作成者"
        Me.labelTemplateAuthor.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'linkTemplateExampleUrl
        '
        Me.linkTemplateExampleUrl.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.linkTemplateExampleUrl.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.linkTemplateExampleUrl.Location = New System.Drawing.Point(56, 224)
        Me.linkTemplateExampleUrl.Name = "linkTemplateExampleUrl"
        Me.linkTemplateExampleUrl.Size = New System.Drawing.Size(276, 20)
        Me.linkTemplateExampleUrl.TabIndex = 8
        Me.linkTemplateExampleUrl.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'labelTemplateExampleUrl
        '
        Me.labelTemplateExampleUrl.Location = New System.Drawing.Point(4, 224)
        Me.labelTemplateExampleUrl.Name = "labelTemplateExampleUrl"
        Me.labelTemplateExampleUrl.Size = New System.Drawing.Size(52, 20)
        Me.labelTemplateExampleUrl.TabIndex = 7
        Me.labelTemplateExampleUrl.Text = "作例URL"
        Me.labelTemplateExampleUrl.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'textboxTemplateAuthor
        '
        Me.textboxTemplateAuthor.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.textboxTemplateAuthor.Location = New System.Drawing.Point(56, 184)
        Me.textboxTemplateAuthor.Name = "textboxTemplateAuthor"
        Me.textboxTemplateAuthor.ReadOnly = True
        Me.textboxTemplateAuthor.Size = New System.Drawing.Size(276, 19)
        Me.textboxTemplateAuthor.TabIndex = 4
        Me.textboxTemplateAuthor.Text = ""
        '
        'buttonCustomTemplateRefresh
        '
        Me.buttonCustomTemplateRefresh.Location = New System.Drawing.Point(244, 4)
        Me.buttonCustomTemplateRefresh.Name = "buttonCustomTemplateRefresh"
        Me.buttonCustomTemplateRefresh.Size = New System.Drawing.Size(88, 23)
        Me.buttonCustomTemplateRefresh.TabIndex = 1
        Me.buttonCustomTemplateRefresh.Text = "一覧再読込"
        '
        'checkUseCustomTemplate
        '
        Me.checkUseCustomTemplate.Location = New System.Drawing.Point(4, 4)
        Me.checkUseCustomTemplate.Name = "checkUseCustomTemplate"
        Me.checkUseCustomTemplate.Size = New System.Drawing.Size(236, 20)
        Me.checkUseCustomTemplate.TabIndex = 0
        Me.checkUseCustomTemplate.Text = "カスタムデザインレイアウトで出力する"
        '
        'listCustomTemplate
        '
        Me.listCustomTemplate.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.listCustomTemplate.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.columnName})
        Me.listCustomTemplate.FullRowSelect = True
        Me.listCustomTemplate.GridLines = True
        Me.listCustomTemplate.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
        Me.listCustomTemplate.HideSelection = False
        Me.listCustomTemplate.Location = New System.Drawing.Point(4, 28)
        Me.listCustomTemplate.MultiSelect = False
        Me.listCustomTemplate.Name = "listCustomTemplate"
        Me.listCustomTemplate.Size = New System.Drawing.Size(328, 152)
        Me.listCustomTemplate.SmallImageList = Me.imageListForListview
        Me.listCustomTemplate.Sorting = System.Windows.Forms.SortOrder.Ascending
        Me.listCustomTemplate.TabIndex = 2
        Me.listCustomTemplate.View = System.Windows.Forms.View.Details
        '
        'columnName
        '
        Me.columnName.Text = "カスタムデザインレイアウト一覧"
        Me.columnName.Width = 300
        '
        'tabCustomMarkerIcon
        '
        Me.tabCustomMarkerIcon.Controls.Add(Me.Label5)
        Me.tabCustomMarkerIcon.Location = New System.Drawing.Point(4, 21)
        Me.tabCustomMarkerIcon.Name = "tabCustomMarkerIcon"
        Me.tabCustomMarkerIcon.Size = New System.Drawing.Size(336, 247)
        Me.tabCustomMarkerIcon.TabIndex = 2
        Me.tabCustomMarkerIcon.Text = "カスタムマーカーアイコン"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(104, 112)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(111, 15)
        Me.Label5.TabIndex = 0
        Me.Label5.Text = "現在使用できません。"
        '
        'groupCodeGenerateConfig
        '
        Me.groupCodeGenerateConfig.Controls.Add(Me.checkMarkerPutDelay)
        Me.groupCodeGenerateConfig.Controls.Add(Me.lblOutputTo)
        Me.groupCodeGenerateConfig.Controls.Add(Me.comboGenerateFunction)
        Me.groupCodeGenerateConfig.Controls.Add(Me.chkRenderingMarkerList)
        Me.groupCodeGenerateConfig.Controls.Add(Me.checkRenderingOrder)
        Me.groupCodeGenerateConfig.Location = New System.Drawing.Point(4, 192)
        Me.groupCodeGenerateConfig.Name = "groupCodeGenerateConfig"
        Me.groupCodeGenerateConfig.Size = New System.Drawing.Size(328, 84)
        Me.groupCodeGenerateConfig.TabIndex = 2
        Me.groupCodeGenerateConfig.TabStop = False
        Me.groupCodeGenerateConfig.Text = "データ生成に関する設定"
        '
        'checkMarkerPutDelay
        '
        Me.checkMarkerPutDelay.Location = New System.Drawing.Point(4, 56)
        Me.checkMarkerPutDelay.Name = "checkMarkerPutDelay"
        Me.checkMarkerPutDelay.Size = New System.Drawing.Size(312, 20)
        Me.checkMarkerPutDelay.TabIndex = 4
        Me.checkMarkerPutDelay.Text = "初期表示時にマーカーを配置しない（※要注意）"
        '
        'lblOutputTo
        '
        Me.lblOutputTo.Location = New System.Drawing.Point(4, 16)
        Me.lblOutputTo.Name = "lblOutputTo"
        Me.lblOutputTo.Size = New System.Drawing.Size(55, 20)
        Me.lblOutputTo.TabIndex = 0
        Me.lblOutputTo.Text = "生成先 "
        Me.lblOutputTo.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'comboGenerateFunction
        '
        Me.comboGenerateFunction.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.comboGenerateFunction.IntegralHeight = False
        Me.comboGenerateFunction.Items.AddRange(New Object() {"新規HTMLファイル", "既存ファイル(埋込)", "クリップボード"})
        Me.comboGenerateFunction.Location = New System.Drawing.Point(92, 16)
        Me.comboGenerateFunction.Name = "comboGenerateFunction"
        Me.comboGenerateFunction.Size = New System.Drawing.Size(232, 20)
        Me.comboGenerateFunction.TabIndex = 1
        '
        'chkRenderingMarkerList
        '
        Me.chkRenderingMarkerList.Checked = True
        Me.chkRenderingMarkerList.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkRenderingMarkerList.Location = New System.Drawing.Point(4, 36)
        Me.chkRenderingMarkerList.Name = "chkRenderingMarkerList"
        Me.chkRenderingMarkerList.Size = New System.Drawing.Size(104, 20)
        Me.chkRenderingMarkerList.TabIndex = 2
        Me.chkRenderingMarkerList.Text = "マーカリスト表示"
        '
        'checkRenderingOrder
        '
        Me.checkRenderingOrder.Location = New System.Drawing.Point(116, 36)
        Me.checkRenderingOrder.Name = "checkRenderingOrder"
        Me.checkRenderingOrder.Size = New System.Drawing.Size(180, 20)
        Me.checkRenderingOrder.TabIndex = 3
        Me.checkRenderingOrder.Text = "地図とマーカリストの場所を交換"
        '
        'groupMapConfig
        '
        Me.groupMapConfig.Controls.Add(Me.Label4)
        Me.groupMapConfig.Controls.Add(Me.Label2)
        Me.groupMapConfig.Controls.Add(Me.comboDrawPolyline)
        Me.groupMapConfig.Controls.Add(Me.lblDrawPolyline)
        Me.groupMapConfig.Controls.Add(Me.textboxMapHeight)
        Me.groupMapConfig.Controls.Add(Me.textboxMapWidth)
        Me.groupMapConfig.Controls.Add(Me.checkMapControlSatellite)
        Me.groupMapConfig.Controls.Add(Me.radioMapControlPanelN)
        Me.groupMapConfig.Controls.Add(Me.radioMapControlPanelS)
        Me.groupMapConfig.Controls.Add(Me.radioMapControlPanelL)
        Me.groupMapConfig.Controls.Add(Me.Label3)
        Me.groupMapConfig.Controls.Add(Me.comboMapZoom)
        Me.groupMapConfig.Controls.Add(Me.labelMapZoom)
        Me.groupMapConfig.Controls.Add(Me.labelMapWidth)
        Me.groupMapConfig.Location = New System.Drawing.Point(4, 68)
        Me.groupMapConfig.Name = "groupMapConfig"
        Me.groupMapConfig.Size = New System.Drawing.Size(328, 120)
        Me.groupMapConfig.TabIndex = 1
        Me.groupMapConfig.TabStop = False
        Me.groupMapConfig.Text = "地図の表示設定"
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(148, 16)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(16, 20)
        Me.Label4.TabIndex = 2
        Me.Label4.Text = "×"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(220, 16)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(44, 20)
        Me.Label2.TabIndex = 3
        Me.Label2.Text = "ピクセル"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'comboDrawPolyline
        '
        Me.comboDrawPolyline.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.comboDrawPolyline.DropDownWidth = 156
        Me.comboDrawPolyline.Items.AddRange(New Object() {"描画しない", "すべて順番に繋ぐ", "ジャンルごとに繋ぐ"})
        Me.comboDrawPolyline.Location = New System.Drawing.Point(92, 96)
        Me.comboDrawPolyline.Name = "comboDrawPolyline"
        Me.comboDrawPolyline.Size = New System.Drawing.Size(136, 20)
        Me.comboDrawPolyline.TabIndex = 12
        '
        'lblDrawPolyline
        '
        Me.lblDrawPolyline.Location = New System.Drawing.Point(4, 96)
        Me.lblDrawPolyline.Name = "lblDrawPolyline"
        Me.lblDrawPolyline.Size = New System.Drawing.Size(88, 20)
        Me.lblDrawPolyline.TabIndex = 11
        Me.lblDrawPolyline.Text = "地図に線を引く"
        Me.lblDrawPolyline.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'textboxMapHeight
        '
        Me.textboxMapHeight.Increment = New Decimal(New Integer() {10, 0, 0, 0})
        Me.textboxMapHeight.Location = New System.Drawing.Point(164, 16)
        Me.textboxMapHeight.Maximum = New Decimal(New Integer() {2048, 0, 0, 0})
        Me.textboxMapHeight.Name = "textboxMapHeight"
        Me.textboxMapHeight.Size = New System.Drawing.Size(56, 19)
        Me.textboxMapHeight.TabIndex = 3
        Me.textboxMapHeight.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.textboxMapHeight.Value = New Decimal(New Integer() {480, 0, 0, 0})
        '
        'textboxMapWidth
        '
        Me.textboxMapWidth.Increment = New Decimal(New Integer() {10, 0, 0, 0})
        Me.textboxMapWidth.Location = New System.Drawing.Point(92, 16)
        Me.textboxMapWidth.Maximum = New Decimal(New Integer() {2048, 0, 0, 0})
        Me.textboxMapWidth.Name = "textboxMapWidth"
        Me.textboxMapWidth.Size = New System.Drawing.Size(56, 19)
        Me.textboxMapWidth.TabIndex = 1
        Me.textboxMapWidth.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.textboxMapWidth.Value = New Decimal(New Integer() {640, 0, 0, 0})
        '
        'checkMapControlSatellite
        '
        Me.checkMapControlSatellite.Checked = True
        Me.checkMapControlSatellite.CheckState = System.Windows.Forms.CheckState.Checked
        Me.checkMapControlSatellite.Location = New System.Drawing.Point(92, 76)
        Me.checkMapControlSatellite.Name = "checkMapControlSatellite"
        Me.checkMapControlSatellite.Size = New System.Drawing.Size(136, 20)
        Me.checkMapControlSatellite.TabIndex = 10
        Me.checkMapControlSatellite.Text = "衛星切替ボタンの表示"
        '
        'radioMapControlPanelN
        '
        Me.radioMapControlPanelN.Location = New System.Drawing.Point(220, 56)
        Me.radioMapControlPanelN.Name = "radioMapControlPanelN"
        Me.radioMapControlPanelN.Size = New System.Drawing.Size(76, 20)
        Me.radioMapControlPanelN.TabIndex = 9
        Me.radioMapControlPanelN.Text = "表示無し"
        '
        'radioMapControlPanelS
        '
        Me.radioMapControlPanelS.Location = New System.Drawing.Point(156, 56)
        Me.radioMapControlPanelS.Name = "radioMapControlPanelS"
        Me.radioMapControlPanelS.Size = New System.Drawing.Size(64, 20)
        Me.radioMapControlPanelS.TabIndex = 8
        Me.radioMapControlPanelS.Text = "サイズ小"
        '
        'radioMapControlPanelL
        '
        Me.radioMapControlPanelL.Checked = True
        Me.radioMapControlPanelL.Location = New System.Drawing.Point(92, 56)
        Me.radioMapControlPanelL.Name = "radioMapControlPanelL"
        Me.radioMapControlPanelL.Size = New System.Drawing.Size(64, 20)
        Me.radioMapControlPanelL.TabIndex = 7
        Me.radioMapControlPanelL.TabStop = True
        Me.radioMapControlPanelL.Text = "サイズ大"
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(4, 56)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(88, 20)
        Me.Label3.TabIndex = 6
        Me.Label3.Text = "操作パネル"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'comboMapZoom
        '
        Me.comboMapZoom.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.comboMapZoom.DropDownWidth = 156
        Me.comboMapZoom.Items.AddRange(New Object() {"01 詳細", "02　↑", "03　↑", "04 標準", "05　↓", "06　↓", "07　↓", "08　↓", "09　↓", "10 広域", "11　↓", "12　↓", "13　↓", "14 さらに", "15 広域"})
        Me.comboMapZoom.Location = New System.Drawing.Point(92, 36)
        Me.comboMapZoom.Name = "comboMapZoom"
        Me.comboMapZoom.Size = New System.Drawing.Size(136, 20)
        Me.comboMapZoom.TabIndex = 5
        '
        'labelMapZoom
        '
        Me.labelMapZoom.Location = New System.Drawing.Point(4, 36)
        Me.labelMapZoom.Name = "labelMapZoom"
        Me.labelMapZoom.Size = New System.Drawing.Size(88, 20)
        Me.labelMapZoom.TabIndex = 4
        Me.labelMapZoom.Text = "縮尺"
        Me.labelMapZoom.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'labelMapWidth
        '
        Me.labelMapWidth.Location = New System.Drawing.Point(4, 16)
        Me.labelMapWidth.Name = "labelMapWidth"
        Me.labelMapWidth.Size = New System.Drawing.Size(88, 20)
        Me.labelMapWidth.TabIndex = 0
        Me.labelMapWidth.Text = "幅・高さ"
        Me.labelMapWidth.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'buttonCodeGenerate
        '
        Me.buttonCodeGenerate.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.buttonCodeGenerate.Location = New System.Drawing.Point(4, 280)
        Me.buttonCodeGenerate.Name = "buttonCodeGenerate"
        Me.buttonCodeGenerate.Size = New System.Drawing.Size(676, 24)
        Me.buttonCodeGenerate.TabIndex = 4
        Me.buttonCodeGenerate.Text = "地図データ生成"
        '
        'tabEditor
        '
        Me.tabEditor.AutoScroll = True
        Me.tabEditor.Controls.Add(Me.groupItem)
        Me.tabEditor.Controls.Add(Me.GroupBox1)
        Me.tabEditor.Controls.Add(Me.Panel1)
        Me.tabEditor.DockPadding.All = 4
        Me.tabEditor.Location = New System.Drawing.Point(4, 21)
        Me.tabEditor.Name = "tabEditor"
        Me.tabEditor.Size = New System.Drawing.Size(684, 307)
        Me.tabEditor.TabIndex = 2
        Me.tabEditor.Text = "位置情報編集"
        '
        'groupItem
        '
        Me.groupItem.Controls.Add(Me.textboxGenre)
        Me.groupItem.Controls.Add(Me.checkNotShowMarker)
        Me.groupItem.Controls.Add(Me.buttonLocationConfirm)
        Me.groupItem.Controls.Add(Me.labelGenre)
        Me.groupItem.Controls.Add(Me.textboxSubImageUrl)
        Me.groupItem.Controls.Add(Me.labelSubImageUrl)
        Me.groupItem.Controls.Add(Me.textboxDescription)
        Me.groupItem.Controls.Add(Me.labelDesc)
        Me.groupItem.Controls.Add(Me.textboxName2)
        Me.groupItem.Controls.Add(Me.textboxImageUrl)
        Me.groupItem.Controls.Add(Me.labelImageUrl)
        Me.groupItem.Controls.Add(Me.textboxUrl)
        Me.groupItem.Controls.Add(Me.labelUrl)
        Me.groupItem.Controls.Add(Me.textboxAddress2)
        Me.groupItem.Controls.Add(Me.labelAddress2)
        Me.groupItem.Controls.Add(Me.textboxLongitude)
        Me.groupItem.Controls.Add(Me.textboxLatitude)
        Me.groupItem.Controls.Add(Me.labelLocation)
        Me.groupItem.Controls.Add(Me.textboxName1)
        Me.groupItem.Controls.Add(Me.labelName1)
        Me.groupItem.Controls.Add(Me.textboxAddress1)
        Me.groupItem.Controls.Add(Me.labelAddress1)
        Me.groupItem.Dock = System.Windows.Forms.DockStyle.Fill
        Me.groupItem.Location = New System.Drawing.Point(4, 44)
        Me.groupItem.Name = "groupItem"
        Me.groupItem.Size = New System.Drawing.Size(676, 235)
        Me.groupItem.TabIndex = 1
        Me.groupItem.TabStop = False
        Me.groupItem.Text = "ポイント情報"
        '
        'textboxGenre
        '
        Me.textboxGenre.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.textboxGenre.Location = New System.Drawing.Point(104, 36)
        Me.textboxGenre.Name = "textboxGenre"
        Me.textboxGenre.Size = New System.Drawing.Size(564, 19)
        Me.textboxGenre.TabIndex = 5
        Me.textboxGenre.Text = ""
        '
        'checkNotShowMarker
        '
        Me.checkNotShowMarker.Location = New System.Drawing.Point(328, 16)
        Me.checkNotShowMarker.Name = "checkNotShowMarker"
        Me.checkNotShowMarker.Size = New System.Drawing.Size(304, 19)
        Me.checkNotShowMarker.TabIndex = 21
        Me.checkNotShowMarker.Text = "マーカーアイコンを表示しない(線の描画の対象になる)"
        '
        'buttonLocationConfirm
        '
        Me.buttonLocationConfirm.Location = New System.Drawing.Point(276, 16)
        Me.buttonLocationConfirm.Name = "buttonLocationConfirm"
        Me.buttonLocationConfirm.Size = New System.Drawing.Size(44, 20)
        Me.buttonLocationConfirm.TabIndex = 3
        Me.buttonLocationConfirm.Text = "確認"
        '
        'labelGenre
        '
        Me.labelGenre.Location = New System.Drawing.Point(8, 36)
        Me.labelGenre.Name = "labelGenre"
        Me.labelGenre.Size = New System.Drawing.Size(96, 19)
        Me.labelGenre.TabIndex = 4
        Me.labelGenre.Text = "ジャンル・分類"
        Me.labelGenre.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'textboxSubImageUrl
        '
        Me.textboxSubImageUrl.AllowDrop = True
        Me.textboxSubImageUrl.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.textboxSubImageUrl.Location = New System.Drawing.Point(104, 169)
        Me.textboxSubImageUrl.Name = "textboxSubImageUrl"
        Me.textboxSubImageUrl.Size = New System.Drawing.Size(564, 19)
        Me.textboxSubImageUrl.TabIndex = 18
        Me.textboxSubImageUrl.Text = ""
        '
        'labelSubImageUrl
        '
        Me.labelSubImageUrl.Location = New System.Drawing.Point(8, 169)
        Me.labelSubImageUrl.Name = "labelSubImageUrl"
        Me.labelSubImageUrl.Size = New System.Drawing.Size(96, 19)
        Me.labelSubImageUrl.TabIndex = 17
        Me.labelSubImageUrl.Text = "画像2(URL)"
        Me.labelSubImageUrl.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'textboxDescription
        '
        Me.textboxDescription.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.textboxDescription.Location = New System.Drawing.Point(104, 188)
        Me.textboxDescription.Multiline = True
        Me.textboxDescription.Name = "textboxDescription"
        Me.textboxDescription.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.textboxDescription.Size = New System.Drawing.Size(564, 44)
        Me.textboxDescription.TabIndex = 20
        Me.textboxDescription.Text = ""
        '
        'labelDesc
        '
        Me.labelDesc.Location = New System.Drawing.Point(8, 188)
        Me.labelDesc.Name = "labelDesc"
        Me.labelDesc.Size = New System.Drawing.Size(96, 19)
        Me.labelDesc.TabIndex = 19
        Me.labelDesc.Text = "説明"
        Me.labelDesc.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'textboxName2
        '
        Me.textboxName2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.textboxName2.Location = New System.Drawing.Point(104, 74)
        Me.textboxName2.Name = "textboxName2"
        Me.textboxName2.Size = New System.Drawing.Size(564, 19)
        Me.textboxName2.TabIndex = 8
        Me.textboxName2.Text = ""
        '
        'textboxImageUrl
        '
        Me.textboxImageUrl.AllowDrop = True
        Me.textboxImageUrl.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.textboxImageUrl.Location = New System.Drawing.Point(104, 150)
        Me.textboxImageUrl.Name = "textboxImageUrl"
        Me.textboxImageUrl.Size = New System.Drawing.Size(564, 19)
        Me.textboxImageUrl.TabIndex = 16
        Me.textboxImageUrl.Text = ""
        '
        'labelImageUrl
        '
        Me.labelImageUrl.Location = New System.Drawing.Point(8, 150)
        Me.labelImageUrl.Name = "labelImageUrl"
        Me.labelImageUrl.Size = New System.Drawing.Size(96, 19)
        Me.labelImageUrl.TabIndex = 15
        Me.labelImageUrl.Text = "画像1(URL)"
        Me.labelImageUrl.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'textboxUrl
        '
        Me.textboxUrl.AllowDrop = True
        Me.textboxUrl.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.textboxUrl.Location = New System.Drawing.Point(104, 131)
        Me.textboxUrl.Name = "textboxUrl"
        Me.textboxUrl.Size = New System.Drawing.Size(564, 19)
        Me.textboxUrl.TabIndex = 14
        Me.textboxUrl.Text = ""
        '
        'labelUrl
        '
        Me.labelUrl.Location = New System.Drawing.Point(8, 131)
        Me.labelUrl.Name = "labelUrl"
        Me.labelUrl.Size = New System.Drawing.Size(96, 19)
        Me.labelUrl.TabIndex = 13
        Me.labelUrl.Text = "アドレス(URL)"
        Me.labelUrl.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'textboxAddress2
        '
        Me.textboxAddress2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.textboxAddress2.Location = New System.Drawing.Point(104, 112)
        Me.textboxAddress2.Name = "textboxAddress2"
        Me.textboxAddress2.Size = New System.Drawing.Size(564, 19)
        Me.textboxAddress2.TabIndex = 12
        Me.textboxAddress2.Text = ""
        '
        'labelAddress2
        '
        Me.labelAddress2.Location = New System.Drawing.Point(8, 112)
        Me.labelAddress2.Name = "labelAddress2"
        Me.labelAddress2.Size = New System.Drawing.Size(96, 19)
        Me.labelAddress2.TabIndex = 11
        Me.labelAddress2.Text = "住所2"
        Me.labelAddress2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'textboxLongitude
        '
        Me.textboxLongitude.Location = New System.Drawing.Point(188, 16)
        Me.textboxLongitude.Name = "textboxLongitude"
        Me.textboxLongitude.Size = New System.Drawing.Size(88, 19)
        Me.textboxLongitude.TabIndex = 2
        Me.textboxLongitude.Text = ""
        '
        'textboxLatitude
        '
        Me.textboxLatitude.Location = New System.Drawing.Point(104, 16)
        Me.textboxLatitude.Name = "textboxLatitude"
        Me.textboxLatitude.Size = New System.Drawing.Size(84, 19)
        Me.textboxLatitude.TabIndex = 1
        Me.textboxLatitude.Text = ""
        '
        'labelLocation
        '
        Me.labelLocation.Location = New System.Drawing.Point(8, 16)
        Me.labelLocation.Name = "labelLocation"
        Me.labelLocation.Size = New System.Drawing.Size(96, 19)
        Me.labelLocation.TabIndex = 0
        Me.labelLocation.Text = "位置(緯度・経度)"
        Me.labelLocation.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'textboxName1
        '
        Me.textboxName1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.textboxName1.Location = New System.Drawing.Point(104, 55)
        Me.textboxName1.Name = "textboxName1"
        Me.textboxName1.Size = New System.Drawing.Size(564, 19)
        Me.textboxName1.TabIndex = 7
        Me.textboxName1.Text = ""
        '
        'labelName1
        '
        Me.labelName1.Location = New System.Drawing.Point(8, 55)
        Me.labelName1.Name = "labelName1"
        Me.labelName1.Size = New System.Drawing.Size(96, 19)
        Me.labelName1.TabIndex = 6
        Me.labelName1.Text = "名称"
        Me.labelName1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'textboxAddress1
        '
        Me.textboxAddress1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.textboxAddress1.Location = New System.Drawing.Point(104, 93)
        Me.textboxAddress1.Name = "textboxAddress1"
        Me.textboxAddress1.Size = New System.Drawing.Size(564, 19)
        Me.textboxAddress1.TabIndex = 10
        Me.textboxAddress1.Text = ""
        '
        'labelAddress1
        '
        Me.labelAddress1.Location = New System.Drawing.Point(8, 93)
        Me.labelAddress1.Name = "labelAddress1"
        Me.labelAddress1.Size = New System.Drawing.Size(96, 19)
        Me.labelAddress1.TabIndex = 9
        Me.labelAddress1.Text = "住所1"
        Me.labelAddress1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.buttonLocationResolver)
        Me.GroupBox1.Controls.Add(Me.labelPlaceHolder1)
        Me.GroupBox1.Controls.Add(Me.textboxLocation)
        Me.GroupBox1.Controls.Add(Me.lblAutoDetectAddress)
        Me.GroupBox1.Controls.Add(Me.checkAutoMapNavigation)
        Me.GroupBox1.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBox1.Location = New System.Drawing.Point(4, 4)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(676, 40)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "位置判定処理"
        '
        'buttonLocationResolver
        '
        Me.buttonLocationResolver.Dock = System.Windows.Forms.DockStyle.Right
        Me.buttonLocationResolver.Location = New System.Drawing.Point(509, 15)
        Me.buttonLocationResolver.Name = "buttonLocationResolver"
        Me.buttonLocationResolver.Size = New System.Drawing.Size(84, 22)
        Me.buttonLocationResolver.TabIndex = 2
        Me.buttonLocationResolver.Text = "位置判定"
        '
        'labelPlaceHolder1
        '
        Me.labelPlaceHolder1.Dock = System.Windows.Forms.DockStyle.Right
        Me.labelPlaceHolder1.Location = New System.Drawing.Point(593, 15)
        Me.labelPlaceHolder1.Name = "labelPlaceHolder1"
        Me.labelPlaceHolder1.Size = New System.Drawing.Size(4, 22)
        Me.labelPlaceHolder1.TabIndex = 4
        '
        'textboxLocation
        '
        Me.textboxLocation.Dock = System.Windows.Forms.DockStyle.Fill
        Me.textboxLocation.Location = New System.Drawing.Point(164, 15)
        Me.textboxLocation.Name = "textboxLocation"
        Me.textboxLocation.Size = New System.Drawing.Size(433, 19)
        Me.textboxLocation.TabIndex = 1
        Me.textboxLocation.Text = ""
        '
        'lblAutoDetectAddress
        '
        Me.lblAutoDetectAddress.Dock = System.Windows.Forms.DockStyle.Left
        Me.lblAutoDetectAddress.Location = New System.Drawing.Point(3, 15)
        Me.lblAutoDetectAddress.Name = "lblAutoDetectAddress"
        Me.lblAutoDetectAddress.Size = New System.Drawing.Size(161, 22)
        Me.lblAutoDetectAddress.TabIndex = 0
        Me.lblAutoDetectAddress.Text = " 緯度経度を割り出したい住所："
        Me.lblAutoDetectAddress.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'checkAutoMapNavigation
        '
        Me.checkAutoMapNavigation.Checked = True
        Me.checkAutoMapNavigation.CheckState = System.Windows.Forms.CheckState.Checked
        Me.checkAutoMapNavigation.Dock = System.Windows.Forms.DockStyle.Right
        Me.checkAutoMapNavigation.Location = New System.Drawing.Point(597, 15)
        Me.checkAutoMapNavigation.Name = "checkAutoMapNavigation"
        Me.checkAutoMapNavigation.Size = New System.Drawing.Size(76, 22)
        Me.checkAutoMapNavigation.TabIndex = 3
        Me.checkAutoMapNavigation.Text = "地図確認"
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.buttonRegist)
        Me.Panel1.Controls.Add(Me.labelPlaceHolder2)
        Me.Panel1.Controls.Add(Me.chkAutoSave)
        Me.Panel1.Controls.Add(Me.chkAutoSort)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel1.Location = New System.Drawing.Point(4, 279)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(676, 24)
        Me.Panel1.TabIndex = 3
        '
        'buttonRegist
        '
        Me.buttonRegist.Dock = System.Windows.Forms.DockStyle.Fill
        Me.buttonRegist.Location = New System.Drawing.Point(0, 0)
        Me.buttonRegist.Name = "buttonRegist"
        Me.buttonRegist.Size = New System.Drawing.Size(502, 24)
        Me.buttonRegist.TabIndex = 2
        Me.buttonRegist.Text = "登録・修正"
        '
        'labelPlaceHolder2
        '
        Me.labelPlaceHolder2.Dock = System.Windows.Forms.DockStyle.Right
        Me.labelPlaceHolder2.Location = New System.Drawing.Point(502, 0)
        Me.labelPlaceHolder2.Name = "labelPlaceHolder2"
        Me.labelPlaceHolder2.Size = New System.Drawing.Size(4, 24)
        Me.labelPlaceHolder2.TabIndex = 5
        '
        'chkAutoSave
        '
        Me.chkAutoSave.Dock = System.Windows.Forms.DockStyle.Right
        Me.chkAutoSave.Location = New System.Drawing.Point(506, 0)
        Me.chkAutoSave.Name = "chkAutoSave"
        Me.chkAutoSave.Size = New System.Drawing.Size(76, 24)
        Me.chkAutoSave.TabIndex = 3
        Me.chkAutoSave.Text = "自動保存"
        '
        'chkAutoSort
        '
        Me.chkAutoSort.Dock = System.Windows.Forms.DockStyle.Right
        Me.chkAutoSort.Location = New System.Drawing.Point(582, 0)
        Me.chkAutoSort.Name = "chkAutoSort"
        Me.chkAutoSort.Size = New System.Drawing.Size(94, 24)
        Me.chkAutoSort.TabIndex = 6
        Me.chkAutoSort.Text = "自動並び替え"
        '
        'tabWeb
        '
        Me.tabWeb.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.tabWeb.Controls.Add(Me.AxWebBrowser1)
        Me.tabWeb.Location = New System.Drawing.Point(4, 21)
        Me.tabWeb.Name = "tabWeb"
        Me.tabWeb.Size = New System.Drawing.Size(684, 307)
        Me.tabWeb.TabIndex = 1
        Me.tabWeb.Text = "Webブラウザ"
        '
        'AxWebBrowser1
        '
        Me.AxWebBrowser1.ContainingControl = Me
        Me.AxWebBrowser1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.AxWebBrowser1.Enabled = True
        Me.AxWebBrowser1.Location = New System.Drawing.Point(0, 0)
        Me.AxWebBrowser1.OcxState = CType(resources.GetObject("AxWebBrowser1.OcxState"), System.Windows.Forms.AxHost.State)
        Me.AxWebBrowser1.Size = New System.Drawing.Size(680, 303)
        Me.AxWebBrowser1.TabIndex = 0
        '
        'MainMenu1
        '
        Me.MainMenu1.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.menuFile, Me.MenuItem1, Me.menuBrowser, Me.menuHelp})
        '
        'menuFile
        '
        Me.menuFile.Index = 0
        Me.menuFile.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.menuFileNew, Me.menuFileOpen, Me.menuFileOpenAppend, Me.menuFileCSVImport, Me.MenuItem5, Me.menuFileSave, Me.menuFileSaveAs, Me.MenuItem3, Me.menuFileMapDataOutput, Me.MenuItem7, Me.menuFileExit})
        Me.menuFile.Text = "ファイル(&F)"
        '
        'menuFileNew
        '
        Me.menuFileNew.Index = 0
        Me.menuFileNew.Text = "新規作成(&N)"
        '
        'menuFileOpen
        '
        Me.menuFileOpen.Index = 1
        Me.menuFileOpen.Shortcut = System.Windows.Forms.Shortcut.CtrlO
        Me.menuFileOpen.Text = "開く(&O)..."
        '
        'menuFileOpenAppend
        '
        Me.menuFileOpenAppend.Index = 2
        Me.menuFileOpenAppend.Text = "追加読み込み(&P)"
        '
        'menuFileCSVImport
        '
        Me.menuFileCSVImport.Index = 3
        Me.menuFileCSVImport.Text = "CSV取り込み(&I)..."
        '
        'MenuItem5
        '
        Me.MenuItem5.Index = 4
        Me.MenuItem5.Text = "-"
        '
        'menuFileSave
        '
        Me.menuFileSave.Index = 5
        Me.menuFileSave.Shortcut = System.Windows.Forms.Shortcut.CtrlS
        Me.menuFileSave.Text = "保存(&S)"
        '
        'menuFileSaveAs
        '
        Me.menuFileSaveAs.Index = 6
        Me.menuFileSaveAs.Text = "名前を付けて保存(&A)..."
        '
        'MenuItem3
        '
        Me.MenuItem3.Index = 7
        Me.MenuItem3.Text = "-"
        '
        'menuFileMapDataOutput
        '
        Me.menuFileMapDataOutput.Index = 8
        Me.menuFileMapDataOutput.Shortcut = System.Windows.Forms.Shortcut.F5
        Me.menuFileMapDataOutput.Text = "地図データ生成(&G)"
        '
        'MenuItem7
        '
        Me.MenuItem7.Index = 9
        Me.MenuItem7.Text = "-"
        '
        'menuFileExit
        '
        Me.menuFileExit.Index = 10
        Me.menuFileExit.Shortcut = System.Windows.Forms.Shortcut.AltF4
        Me.menuFileExit.Text = "終了(&X)"
        '
        'MenuItem1
        '
        Me.MenuItem1.Index = 1
        Me.MenuItem1.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.menuListItemMoveUp, Me.menuListItemMoveDown, Me.menuItemDelete, Me.MenuItem4, Me.menuEditDataClear, Me.MenuItem2, Me.menuCheckGenreSort, Me.MenuItem8, Me.menuItemGSConvert})
        Me.MenuItem1.Text = "編集(&E)"
        '
        'menuListItemMoveUp
        '
        Me.menuListItemMoveUp.Index = 0
        Me.menuListItemMoveUp.Shortcut = System.Windows.Forms.Shortcut.F2
        Me.menuListItemMoveUp.Text = "項目を上へ(&8)"
        '
        'menuListItemMoveDown
        '
        Me.menuListItemMoveDown.Index = 1
        Me.menuListItemMoveDown.Shortcut = System.Windows.Forms.Shortcut.F3
        Me.menuListItemMoveDown.Text = "項目を下へ(&2)"
        '
        'menuItemDelete
        '
        Me.menuItemDelete.Index = 2
        Me.menuItemDelete.Text = "削除(&D)"
        '
        'MenuItem4
        '
        Me.MenuItem4.Index = 3
        Me.MenuItem4.Text = "-"
        '
        'menuEditDataClear
        '
        Me.menuEditDataClear.Index = 4
        Me.menuEditDataClear.Text = "ポイント情報クリア(&C)"
        '
        'MenuItem2
        '
        Me.MenuItem2.Index = 5
        Me.MenuItem2.Text = "-"
        '
        'menuCheckGenreSort
        '
        Me.menuCheckGenreSort.Checked = True
        Me.menuCheckGenreSort.Index = 6
        Me.menuCheckGenreSort.Text = "ジャンルソートを優先する(&G)"
        '
        'MenuItem8
        '
        Me.MenuItem8.Index = 7
        Me.MenuItem8.Text = "-"
        '
        'menuItemGSConvert
        '
        Me.menuItemGSConvert.Index = 8
        Me.menuItemGSConvert.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.menuItemGSConvertOne, Me.menuItemGSConvertAll})
        Me.menuItemGSConvert.Text = "測地系変換(&V)"
        '
        'menuItemGSConvertOne
        '
        Me.menuItemGSConvertOne.Index = 0
        Me.menuItemGSConvertOne.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.menuItemGSConvertOne2Tokyo, Me.menuItemGSConvertOne2WGS84})
        Me.menuItemGSConvertOne.Text = "選択中のデータ"
        '
        'menuItemGSConvertOne2Tokyo
        '
        Me.menuItemGSConvertOne2Tokyo.Index = 0
        Me.menuItemGSConvertOne2Tokyo.Text = "WGS84→Tokyo"
        '
        'menuItemGSConvertOne2WGS84
        '
        Me.menuItemGSConvertOne2WGS84.Index = 1
        Me.menuItemGSConvertOne2WGS84.Text = "Tokyo→WGS84"
        '
        'menuItemGSConvertAll
        '
        Me.menuItemGSConvertAll.Index = 1
        Me.menuItemGSConvertAll.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.menuItemGSConvertAll2Tokyo, Me.menuItemGSConvertAll2WGS84})
        Me.menuItemGSConvertAll.Text = "すべてのデータ"
        '
        'menuItemGSConvertAll2Tokyo
        '
        Me.menuItemGSConvertAll2Tokyo.Index = 0
        Me.menuItemGSConvertAll2Tokyo.Text = "WGS84→Tokyo"
        '
        'menuItemGSConvertAll2WGS84
        '
        Me.menuItemGSConvertAll2WGS84.Index = 1
        Me.menuItemGSConvertAll2WGS84.Text = "Tokyo→WGS84"
        '
        'menuBrowser
        '
        Me.menuBrowser.Index = 2
        Me.menuBrowser.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.menuGetAPIKey, Me.menuGetAPIKey2, Me.MenuItem9, Me.menuBrowserGoHome, Me.menuBrowserGoMapFanWeb, Me.menuBrowserMapsAnalysis, Me.menuBrowserClear})
        Me.menuBrowser.Text = "ブラウザ(&B)"
        '
        'menuGetAPIKey
        '
        Me.menuGetAPIKey.Index = 0
        Me.menuGetAPIKey.Shortcut = System.Windows.Forms.Shortcut.F7
        Me.menuGetAPIKey.Text = "GoogleMaps API Keyを取得する(&G)"
        '
        'menuGetAPIKey2
        '
        Me.menuGetAPIKey2.Index = 1
        Me.menuGetAPIKey2.Text = "GoogleMaps API Keyを取得する（自動取得できない場合)"
        '
        'MenuItem9
        '
        Me.MenuItem9.Index = 2
        Me.MenuItem9.Text = "-"
        '
        'menuBrowserGoHome
        '
        Me.menuBrowserGoHome.Index = 3
        Me.menuBrowserGoHome.Text = "Google Mapsに接続する(&H)"
        '
        'menuBrowserGoMapFanWeb
        '
        Me.menuBrowserGoMapFanWeb.Index = 4
        Me.menuBrowserGoMapFanWeb.Text = "MapFanWebに接続する(&F)"
        Me.menuBrowserGoMapFanWeb.Visible = False
        '
        'menuBrowserMapsAnalysis
        '
        Me.menuBrowserMapsAnalysis.Index = 5
        Me.menuBrowserMapsAnalysis.Shortcut = System.Windows.Forms.Shortcut.F8
        Me.menuBrowserMapsAnalysis.Text = "表示中の地図の座標を取得する(&A)"
        '
        'menuBrowserClear
        '
        Me.menuBrowserClear.Index = 6
        Me.menuBrowserClear.Text = "表示をクリアする(&C)"
        '
        'menuHelp
        '
        Me.menuHelp.Index = 3
        Me.menuHelp.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.menuHelpHelp, Me.menuHelpGoogleGroups, Me.MenuItem6, Me.menuAbout})
        Me.menuHelp.Text = "ヘルプ(&H)"
        '
        'menuHelpHelp
        '
        Me.menuHelpHelp.Index = 0
        Me.menuHelpHelp.Shortcut = System.Windows.Forms.Shortcut.F1
        Me.menuHelpHelp.Text = "ヘルプ(&H)"
        '
        'menuHelpGoogleGroups
        '
        Me.menuHelpGoogleGroups.Index = 1
        Me.menuHelpGoogleGroups.Text = "Google Groupsを確認する(&G)"
        '
        'MenuItem6
        '
        Me.MenuItem6.Index = 2
        Me.MenuItem6.Text = "-"
        '
        'menuAbout
        '
        Me.menuAbout.Index = 3
        Me.menuAbout.Text = "バージョン情報(&A)"
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.Filter = "XMLファイル|*.xml|すべてのファイル|*.*"
        '
        'SaveFileDialog1
        '
        Me.SaveFileDialog1.Filter = "XMLファイル|*.xml|すべてのファイル|*.*"
        '
        'splitterListPoints
        '
        Me.splitterListPoints.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.splitterListPoints.Location = New System.Drawing.Point(0, 117)
        Me.splitterListPoints.Name = "splitterListPoints"
        Me.splitterListPoints.Size = New System.Drawing.Size(692, 4)
        Me.splitterListPoints.TabIndex = 1
        Me.splitterListPoints.TabStop = False
        '
        'formEditor
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 12)
        Me.ClientSize = New System.Drawing.Size(692, 453)
        Me.Controls.Add(Me.listPoints)
        Me.Controls.Add(Me.splitterListPoints)
        Me.Controls.Add(Me.TabControl1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Menu = Me.MainMenu1
        Me.Name = "formEditor"
        Me.Text = "GoogleMapsEditor"
        Me.TabControl1.ResumeLayout(False)
        Me.tabOutput.ResumeLayout(False)
        Me.groupGoogleMapsAPI.ResumeLayout(False)
        Me.tabOutputSub.ResumeLayout(False)
        Me.tabMapInformation.ResumeLayout(False)
        Me.tabCustomDesign.ResumeLayout(False)
        Me.tabCustomMarkerIcon.ResumeLayout(False)
        Me.groupCodeGenerateConfig.ResumeLayout(False)
        Me.groupMapConfig.ResumeLayout(False)
        CType(Me.textboxMapHeight, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.textboxMapWidth, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabEditor.ResumeLayout(False)
        Me.groupItem.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.tabWeb.ResumeLayout(False)
        CType(Me.AxWebBrowser1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

#End Region

End Class
