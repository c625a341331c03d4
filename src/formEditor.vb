' Declares the editor window as one part of a partial Windows Forms class: constants for template
' files, injection markers and file-dialog filters, fields for the document and marker state, the
' designer-style constructor and Dispose override, and the control fields wired with WithEvents so
' their handlers can be bound with Handles. The constructor builds the controls first and then
' calls Init, so setup code can rely on every control field and on the marker list field being
' assigned.
Partial Public Class formEditor
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Template location and default template names are bare relative names, so any path built from
    ''' them resolves against whatever base directory the caller combines them with.
    ''' </summary>
    Private Const TMPL_FOLDER As String = "template"
    Private Const TMPL_FILENAME_HTML_DEFAULT As String = "tmpl_html_default.html"
    Private Const TMPL_FILENAME_CORE_HTML_DEFAULT As String = "tmpl_core_default.html"
    ''' <summary>
    ''' The start and end markers form a pair, and the leading space on the start marker and
    ''' trailing space on the end marker are part of the constants, so a text search for either one
    ''' only matches when that space is present too.
    ''' </summary>
    Private Const INJECT_START As String = " <!--GOOGLE_MAPS_START-->"
    Private Const INJECT_END As String = "<!--GOOGLE_MAPS_END--> "
    Private Const CSVIMPORT_SLEEPTIME As Integer = 4000
    ''' <summary>
    ''' Each filter string alternates a display label and a pattern, separated by "|", so the XML
    ''' filter yields two choices and the CSV filter below yields three; the dialog's FilterIndex
    ''' counts these choices from 1.
    ''' </summary>
    Private Const FILEDIALOG_FILTER_XML As String = "XMLファイル(*.xml)|*.xml|すべてのファイル|*.*"
    Private Const FILEDIALOG_FILTER_CSV As String = "CSVファイル(*.csv)|*.csv|CSVファイル(*.txt)|*.txt|すべてのファイル|*.*"
    ''' <summary>
    ''' The pattern *.htm* matches both ".htm" and ".html" files under one choice.
    ''' </summary>
    Private Const FILEDIALOG_FILTER_HTML As String = "HTMLファイル(*.html)|*.htm*|すべてのファイル|*.*"

    ''' <summary>
    ''' Defaults to False when the form is created.
    ''' </summary>
    Private mDirtyFlag As Boolean
    ''' <summary>
    ''' Stays Nothing until a value is assigned, so code that uses it has to handle the never-set
    ''' case.
    ''' </summary>
    Private mFileName As String
    Private mOutputFileName As String
    ''' <summary>
    ''' Created by its field initializer, which VB runs right after MyBase.New and before
    ''' InitializeComponent and Init, so the list already exists when Init runs.
    ''' </summary>
    Private listGMarker As New GMarkerList()
    ''' <summary>
    ''' Has no initializer, so it is Nothing until something assigns it.
    ''' </summary>
    Private listTemplate As GMETemplateList

#Region " Windows フォーム デザイナで生成されたコード "

    ''' <summary>
    ''' The order matters: the base form is constructed, then InitializeComponent creates and lays
    ''' out the controls, then Init runs against those finished controls.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        'この呼び出しは Windows フォーム デザイナで必要です。
        InitializeComponent()

        Init()

    End Sub

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        ' disposing is True only when Dispose is called explicitly; on the finalizer path it is
        ' False and the managed component container is left alone.
        If disposing Then
            ' components can still be Nothing if no designer component was ever added to it, so
            ' the check prevents a NullReferenceException.
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        ' The base class is always called, whichever path led here, so the form's own window
        ' resources are released in both cases.
        MyBase.Dispose(disposing)
    End Sub

    'Windows フォーム デザイナで必要です。
    Private components As System.ComponentModel.IContainer

    Friend WithEvents buttonLocationResolver As System.Windows.Forms.Button
    Friend WithEvents labelAddress2 As System.Windows.Forms.Label
    Friend WithEvents textboxAddress2 As System.Windows.Forms.TextBox
    Friend WithEvents labelUrl As System.Windows.Forms.Label
    Friend WithEvents textboxUrl As System.Windows.Forms.TextBox
    Friend WithEvents textboxLongitude As System.Windows.Forms.TextBox
    Friend WithEvents labelDesc As System.Windows.Forms.Label
    Friend WithEvents buttonRegist As System.Windows.Forms.Button
    Friend WithEvents groupItem As System.Windows.Forms.GroupBox
    Friend WithEvents textboxLatitude As System.Windows.Forms.TextBox
    Friend WithEvents columnImageUrl As System.Windows.Forms.ColumnHeader
    Friend WithEvents labelLocation As System.Windows.Forms.Label
    Friend WithEvents columnUrl As System.Windows.Forms.ColumnHeader
    Friend WithEvents columnAddress2 As System.Windows.Forms.ColumnHeader
    Friend WithEvents textboxName1 As System.Windows.Forms.TextBox
    Friend WithEvents labelName1 As System.Windows.Forms.Label
    Friend WithEvents columnAddress1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents textboxAddress1 As System.Windows.Forms.TextBox
    Friend WithEvents columnName2 As System.Windows.Forms.ColumnHeader
    Friend WithEvents labelAddress1 As System.Windows.Forms.Label
    Friend WithEvents columnLng As System.Windows.Forms.ColumnHeader
    Friend WithEvents columnLat As System.Windows.Forms.ColumnHeader
    Friend WithEvents textboxName2 As System.Windows.Forms.TextBox
    Friend WithEvents columnName1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents listPoints As System.Windows.Forms.ListView
    ''' <summary>
    ''' An ActiveX browser control hosted through the AxSHDocVw interop wrapper, unlike the other
    ''' fields, which are plain Windows Forms controls.
    ''' </summary>
    Friend WithEvents AxWebBrowser1 As AxSHDocVw.AxWebBrowser
    Friend WithEvents textboxImageUrl As System.Windows.Forms.TextBox
    Friend WithEvents labelImageUrl As System.Windows.Forms.Label
    Friend WithEvents MainMenu1 As System.Windows.Forms.MainMenu
    Friend WithEvents MenuItem7 As System.Windows.Forms.MenuItem
    Friend WithEvents menuFileNew As System.Windows.Forms.MenuItem
    Friend WithEvents menuFileOpen As System.Windows.Forms.MenuItem
    Friend WithEvents menuFileSave As System.Windows.Forms.MenuItem
    Friend WithEvents comboGenerateFunction As System.Windows.Forms.ComboBox
    Friend WithEvents imageListForListview As System.Windows.Forms.ImageList
    Friend WithEvents buttonLocationConfirm As System.Windows.Forms.Button
    Friend WithEvents textboxLocation As System.Windows.Forms.TextBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents textboxDescription As System.Windows.Forms.TextBox
    Friend WithEvents menuBrowserMapsAnalysis As System.Windows.Forms.MenuItem
    Friend WithEvents menuBrowserGoHome As System.Windows.Forms.MenuItem
    Friend WithEvents menuBrowser As System.Windows.Forms.MenuItem
    Friend WithEvents tabEditor As System.Windows.Forms.TabPage
    Friend WithEvents labelGenre As System.Windows.Forms.Label
    Friend WithEvents labelSubImageUrl As System.Windows.Forms.Label
    Friend WithEvents textboxSubImageUrl As System.Windows.Forms.TextBox
    Friend WithEvents columnGenre As System.Windows.Forms.ColumnHeader
    Friend WithEvents MenuItem5 As System.Windows.Forms.MenuItem
    Friend WithEvents menuFileOpenAppend As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem6 As System.Windows.Forms.MenuItem
    Friend WithEvents menuHelpHelp As System.Windows.Forms.MenuItem
    Friend WithEvents menuListItemMoveDown As System.Windows.Forms.MenuItem
    Friend WithEvents menuListItemMoveUp As System.Windows.Forms.MenuItem
    Friend WithEvents menuEditDataClear As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem4 As System.Windows.Forms.MenuItem
    Friend WithEvents menuItemDelete As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem1 As System.Windows.Forms.MenuItem
    Friend WithEvents splitterListPoints As System.Windows.Forms.Splitter
    Friend WithEvents menuGetAPIKey As System.Windows.Forms.MenuItem
    Friend WithEvents labelAPIKey As System.Windows.Forms.Label
    Friend WithEvents textboxAPIKey As System.Windows.Forms.TextBox
    Friend WithEvents buttonCodeGenerate As System.Windows.Forms.Button
    Friend WithEvents tabWeb As System.Windows.Forms.TabPage
    Friend WithEvents SaveFileDialog1 As System.Windows.Forms.SaveFileDialog
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents menuAbout As System.Windows.Forms.MenuItem
    Friend WithEvents menuHelp As System.Windows.Forms.MenuItem
    Friend WithEvents menuGetAPIKey2 As System.Windows.Forms.MenuItem
    Friend WithEvents menuFile As System.Windows.Forms.MenuItem
    Friend WithEvents menuFileExit As System.Windows.Forms.MenuItem
    Friend WithEvents menuFileSaveAs As System.Windows.Forms.MenuItem
    Friend WithEvents buttonCustomTemplateRefresh As System.Windows.Forms.Button
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents labelTemplateExampleUrl As System.Windows.Forms.Label
    Friend WithEvents linkTemplateExampleUrl As System.Windows.Forms.LinkLabel
    Friend WithEvents labelTemplateDescription As System.Windows.Forms.Label
    Friend WithEvents textboxTemplateDescription As System.Windows.Forms.TextBox
    Friend WithEvents textboxTemplateAuthor As System.Windows.Forms.TextBox
    Friend WithEvents labelTemplateAuthor As System.Windows.Forms.Label
    ''' <summary>
    ''' Like every other control field, it is Nothing until InitializeComponent assigns it, so code
    ''' that runs before that step cannot touch it.
    ''' </summary>
    Friend WithEvents checkMarkerPutDelay As System.Windows.Forms.CheckBox
    Friend WithEvents checkUseCustomTemplate As System.Windows.Forms.CheckBox
    Friend WithEvents tabCustomMarkerIcon As System.Windows.Forms.TabPage

#End Region

End Class
