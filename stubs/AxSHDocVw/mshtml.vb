' Stand-in for the mshtml document of Internet Explorer's WebBrowser control: the HTML text of the
' page shown, read with regular expressions. It is no HTML engine.
Imports System.Text.RegularExpressions
Imports System.Web

Namespace mshtml

    ''' <summary>
    ''' The page the browser stand-in shows.
    ''' </summary>
    Public Class HTMLDocumentClass
        Private mHtml As String

        Public Sub New(ByVal html As String)
            Me.mHtml = html
        End Sub

        ''' <summary>
        ''' The body element; a page without one gets a body around all its text.
        ''' </summary>
        Public ReadOnly Property body() As HTMLElementClass
            Get
                Dim m As Match = Regex.Match(Me.mHtml, "<body\b[^>]*>", RegexOptions.IgnoreCase)
                If m.Success Then Return HTMLElementClass.Create(Me.mHtml, m.Index, "body")
                Return New HTMLElementClass("<body>" & Me.mHtml & "</body>", Me.mHtml)
            End Get
        End Property

        ''' <summary>
        ''' The first element whose id attribute is id, or Nothing. An a element comes as
        ''' HTMLAnchorElementClass.
        ''' </summary>
        Public Function getElementById(ByVal id As String) As Object
            Dim m As Match = Regex.Match(Me.mHtml, _
                String.Format("<(?<tag>[a-z][a-z0-9]*)\b[^>]*?\sid\s*=\s*(""{0}""|'{0}'|{0}(?=[\s/>]))[^>]*>", Regex.Escape(id)), _
                RegexOptions.IgnoreCase)
            If Not m.Success Then Return Nothing
            Return HTMLElementClass.Create(Me.mHtml, m.Index, m.Groups("tag").Value.ToLower)
        End Function
    End Class

    ''' <summary>
    ''' One element of the page, as its HTML text.
    ''' </summary>
    Public Class HTMLElementClass
        Private mOuterHTML As String
        Private mInnerHTML As String

        Public Sub New(ByVal outerHTML As String, ByVal innerHTML As String)
            Me.mOuterHTML = outerHTML
            Me.mInnerHTML = innerHTML
        End Sub

        Public ReadOnly Property outerHTML() As String
            Get
                Return Me.mOuterHTML
            End Get
        End Property
        Public ReadOnly Property innerHTML() As String
            Get
                Return Me.mInnerHTML
            End Get
        End Property

        ''' <summary>
        ''' Cuts the element whose start tag begins at start out of html, counting nested elements of
        ''' the same name; without an end tag it runs to the end of the text.
        ''' </summary>
        Friend Shared Function Create(ByVal html As String, ByVal start As Integer, ByVal tag As String) As HTMLElementClass
            Dim startTagEnd As Integer = html.IndexOf(">", start) + 1
            Dim innerEnd As Integer = html.Length
            Dim outerEnd As Integer = html.Length
            Dim depth As Integer = 1
            For Each m As Match In New Regex(String.Format("<(/?){0}\b[^>]*>", tag), RegexOptions.IgnoreCase).Matches(html, startTagEnd)
                If m.Groups(1).Value = "" Then
                    depth += 1
                Else
                    depth -= 1
                End If
                If depth = 0 Then
                    innerEnd = m.Index
                    outerEnd = m.Index + m.Length
                    Exit For
                End If
            Next
            Dim outer As String = html.Substring(start, outerEnd - start)
            Dim inner As String = html.Substring(startTagEnd, innerEnd - startTagEnd)
            If tag = "a" Then Return New HTMLAnchorElementClass(outer, inner)
            Return New HTMLElementClass(outer, inner)
        End Function
    End Class

    ''' <summary>
    ''' An a element; href is its href attribute with entities decoded.
    ''' </summary>
    Public Class HTMLAnchorElementClass
        Inherits HTMLElementClass

        Public Sub New(ByVal outerHTML As String, ByVal innerHTML As String)
            MyBase.New(outerHTML, innerHTML)
        End Sub

        Public ReadOnly Property href() As String
            Get
                Dim m As Match = Regex.Match(Me.outerHTML, "^<a\b[^>]*?\shref\s*=\s*(""(?<v>[^""]*)""|'(?<v>[^']*)'|(?<v>[^\s>]+))", RegexOptions.IgnoreCase)
                Return HttpUtility.HtmlDecode(m.Groups("v").Value)
            End Get
        End Property
    End Class

End Namespace
