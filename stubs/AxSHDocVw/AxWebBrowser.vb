' Stand-in for Internet Explorer's WebBrowser ActiveX control (AxSHDocVw.AxWebBrowser), which
' cannot be had off Windows. It is no browser: it fetches a page with WebClient (so it goes where
' the program's own WebClient goes, through the proxy that http_proxy names), shows its URL in an
' editable line and its text below, and hands the HTML to the mshtml stand-in.
Imports System.ComponentModel
Imports System.Net
Imports System.Text
Imports System.Text.RegularExpressions
Imports System.Web
Imports System.Windows.Forms

Namespace AxSHDocVw

    ''' <summary>
    ''' Plain stand-in for the IE WebBrowser control, with the members the editor calls.
    ''' </summary>
    Public Class AxWebBrowser
        Inherits Control
        Implements ISupportInitialize

#Region " local member "
        Private mLocationURL As String = ""
        Private mDocument As New mshtml.HTMLDocumentClass("")
        Private mContainingControl As ContainerControl
        Private mOcxState As AxHost.State
        Private textboxAddress As New TextBox
        Private textboxPage As New TextBox
#End Region

        ''' <summary>
        ''' Raised after every navigation, when Document holds the new page.
        ''' </summary>
        Public Event DownloadComplete As EventHandler

        Public Sub New()
            Me.textboxPage.Multiline = True
            Me.textboxPage.ReadOnly = True
            Me.textboxPage.ScrollBars = ScrollBars.Both
            Me.textboxPage.Dock = DockStyle.Fill
            Me.textboxAddress.Dock = DockStyle.Top
            Me.Controls.Add(Me.textboxPage)
            Me.Controls.Add(Me.textboxAddress)
            AddHandler Me.textboxAddress.KeyDown, AddressOf Me.textboxAddress_KeyDown
        End Sub

#Region " Accessor "
        Public Property ContainingControl() As ContainerControl
            Get
                Return Me.mContainingControl
            End Get
            Set(ByVal value As ContainerControl)
                Me.mContainingControl = value
            End Set
        End Property
        ''' <summary>
        ''' Kept only; the stand-in has no ActiveX state to restore.
        ''' </summary>
        Public Property OcxState() As AxHost.State
            Get
                Return Me.mOcxState
            End Get
            Set(ByVal value As AxHost.State)
                Me.mOcxState = value
            End Set
        End Property
        Public ReadOnly Property Document() As Object
            Get
                Return Me.mDocument
            End Get
        End Property
        Public Function LocationURL() As String
            Return Me.mLocationURL
        End Function
#End Region

        ''' <summary>
        ''' Fetches url synchronously and raises DownloadComplete. "about:blank" is an empty page, and
        ''' a failed fetch gives a page that tells why; nothing is thrown to the caller.
        ''' </summary>
        Public Sub Navigate(ByVal url As String)
            Dim html As String = ""
            If url <> "about:blank" Then
                Try
                    Dim client As New WebClient
                    client.Encoding = Encoding.UTF8
                    html = client.DownloadString(url)
                Catch ex As Exception
                    Trace.WriteLine(ex.StackTrace)
                    html = String.Format("<html><body><h1>ページを表示できません</h1><p>{0}</p><p>{1}</p></body></html>", _
                                         HttpUtility.HtmlEncode(url), HttpUtility.HtmlEncode(ex.Message))
                End Try
            End If
            Me.mLocationURL = url
            Me.mDocument = New mshtml.HTMLDocumentClass(html)
            Me.textboxAddress.Text = url
            ' The page's text: scripts left out, a line break after each block, tags dropped.
            Dim text As String = Regex.Replace(html, "<(script|style)\b.*?</\1\s*>", "", RegexOptions.IgnoreCase Or RegexOptions.Singleline)
            text = Regex.Replace(text, "<(br|/p|/h[1-6]|/div|/li|/title|/pre|/form)\b[^>]*>", vbCrLf, RegexOptions.IgnoreCase)
            Me.textboxPage.Text = HttpUtility.HtmlDecode(Regex.Replace(text, "<[^>]*>", ""))
            RaiseEvent DownloadComplete(Me, EventArgs.Empty)
        End Sub
        Public Sub Navigate2(ByVal url As String)
            Me.Navigate(url)
        End Sub

        ''' <summary>
        ''' Enter in the address line navigates to what was typed, as a person would in a browser.
        ''' </summary>
        Private Sub textboxAddress_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs)
            If e.KeyCode = Keys.Enter Then
                e.SuppressKeyPress = True
                Me.Navigate(Me.textboxAddress.Text)
            End If
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub
        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub

    End Class

End Namespace
