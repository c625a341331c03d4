' Loads and saves a marker map configuration as XML and lists the HTML templates found on disk.
' GMETemplateList scans a directory for tmpl_*.html files whose root element is TMPL and turns
' each one into a Template record. GMarkerList holds the map settings and an ordered list of
' GMarker objects. Load appends markers from a GoogleMaps file and skips any whose point is
' already present; SaveAs writes the settings, memo and markers back in the same layout. Markers
' are looked up by GPoint string equality, and Sort orders them with the GMarkerComparer subclass
' set through ItemSorter, whose setter also cycles the sort direction.
Imports System
Imports System.Collections
Imports System.IO
Imports System.Web
Imports System.Windows.Forms
Imports System.Xml

''' <summary>
''' Holds the templates found by Refresh; both constructors run Refresh at once, so a list is filled
''' as soon as it is made.
''' </summary>
Public Class GMETemplateList
#Region " get value internal class "
    ''' <summary>
    ''' 登録されているテンプレートの1つを表すクラス
    ''' </summary>
    ''' <remarks></remarks>
    Public Structure Template
        Private mTemplateType As String
        Private mName As String
        Private mPath As String
        Private mAuthor As String
        Private mDescription As String
        Private mExampleUrl As String
        Private mExt As String

        Property TemplateType() As String
            Get
                Return Me.mTemplateType
            End Get
            Set(ByVal value As String)
                Me.mTemplateType = value
            End Set
        End Property
        ReadOnly Property TemplateTypeAsView() As String
            Get
                ' Any value other than "part", case ignored, shows as 全体 (whole); Refresh only
                ' ever stores "part" or "full".
                Select Case Me.TemplateType.ToLower
                    Case "part" : Return "部分"
                    Case Else : Return "全体"
                End Select
            End Get
        End Property
        Property Name() As String
            Get
                Return Me.mName
            End Get
            Set(ByVal value As String)
                Me.mName = value
            End Set
        End Property
        Property Path() As String
            Get
                Return Me.mPath
            End Get
            Set(ByVal value As String)
                Me.mPath = value
            End Set
        End Property
        Property Author() As String
            Get
                Return Me.mAuthor
            End Get
            Set(ByVal value As String)
                Me.mAuthor = value
            End Set
        End Property
        Property Description() As String
            Get
                Return Me.mDescription
            End Get
            Set(ByVal value As String)
                Me.mDescription = value
            End Set
        End Property
        Property ExampleUrl() As String
            Get
                Return Me.mExampleUrl
            End Get
            Set(ByVal value As String)
                Me.mExampleUrl = value
            End Set
        End Property
        Property Ext() As String
            Get
                ' An unset or empty extension reads as "html"; in Visual Basic a Nothing string
                ' also compares equal to "", so a default Template gives "html" too.
                If Me.mExt <> "" Then Return Me.mExt
                Return "html"
            End Get
            Set(ByVal value As String)
                Me.mExt = value
            End Set
        End Property
    End Structure

#End Region
#Region " local memober "
    Private mTemplateDirectory As String
    Private mTemplates As ArrayList
#End Region
#Region " Accessor "
    Public Property TemplateDirectory() As String
        Get
            Return Me.mTemplateDirectory
        End Get
        Set(ByVal value As String)
            Me.mTemplateDirectory = value
        End Set
    End Property
    Public ReadOnly Property Items() As ArrayList
        Get
            ' ArrayList.ReadOnly wraps the live list rather than copying it, so callers see later
            ' Refresh results but cannot add or remove through the wrapper.
            Return ArrayList.ReadOnly(Me.mTemplates)
        End Get
    End Property
#End Region

    Public Sub Add(ByVal item As Template)
        Me.mTemplates.Add(item)
    End Sub

    Public Sub New()
        Me.mTemplates = New ArrayList
        Me.TemplateDirectory = Application.StartupPath
        Me.Refresh()
    End Sub
    Public Sub New(ByVal templatePath As String)
        Me.mTemplates = New ArrayList
        Me.TemplateDirectory = templatePath
        Me.Refresh()
    End Sub
    Public Sub Refresh()
        ' Clearing first means a refresh replaces the whole list, and entries added earlier
        ' through Add are dropped.
        Me.mTemplates.Clear()
        ' Only the top directory is searched, and GetFiles returns paths that include
        ' TemplateDirectory, so Path and the default Name hold those paths, not bare file names.
        For Each TemplateFile As String In Directory.GetFiles(Me.TemplateDirectory, "tmpl_*.html")
            Try
                Dim xml As New XmlDocument
                ' Path.Combine returns TemplateFile unchanged when it is rooted; only a relative
                ' TemplateDirectory makes the file resolve against the application folder rather
                ' than the working directory.
                xml.Load(Path.Combine(Application.StartupPath, TemplateFile))
                Dim HtmlTemplate As XmlNode = xml.SelectSingleNode("/TMPL")
                ' The file must parse as XML with a TMPL root; any other root is skipped without a
                ' message.
                If Not IsNothing(HtmlTemplate) Then
                    Dim newItem As New Template
                    ' Every type other than "part", including a missing attribute, is stored as
                    ' "full".
                    Select Case XML_getAttribute(HtmlTemplate, "type", "").ToLower
                        Case "part" : newItem.TemplateType = "part"
                        Case "full", "all", "whole" : newItem.TemplateType = "full"
                        Case Else : newItem.TemplateType = "full"
                    End Select
                    newItem.Name = XML_getAttribute(HtmlTemplate, "name", TemplateFile)
                    newItem.Path = TemplateFile
                    newItem.Author = XML_getAttribute(HtmlTemplate, "author", "unknown")
                    newItem.Description = XML_getAttribute(HtmlTemplate, "description", "")
                    newItem.ExampleUrl = XML_getAttribute(HtmlTemplate, "example", "")
                    newItem.Ext = XML_getAttribute(HtmlTemplate, "ext", "")
                    Me.Add(newItem)
                End If
            Catch ex As Exception
                ' A file that fails to load or parse shows an error box, and the loop goes on with
                ' the next file, so one bad template does not stop the scan.
                MessageBox.Show(ex.Message, "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try
        Next
    End Sub
    ''' <summary>
    ''' A missing attribute makes Attributes(attrName) return Nothing, and the resulting exception
    ''' is swallowed to give defaultValue; an attribute that is present but empty returns "", not
    ''' the default.
    ''' </summary>
    Private Function XML_getAttribute(ByRef node As XmlNode, ByVal attrName As String, Optional ByVal defaultValue As String = "") As String
        Try
            Return node.Attributes(attrName).InnerText
        Catch ex As Exception
            ' nop
        End Try
        Return defaultValue
    End Function

    ''' <summary>
    ''' Matches the stored path exactly and case-sensitively; with no match the function ends
    ''' without Return, so the caller gets a default Template whose Path is Nothing.
    ''' </summary>
    Public Function Item(ByVal path As String) As Template
        For Each t As Template In Me.mTemplates
            If path = t.Path Then Return t
        Next
    End Function

End Class


''' <summary>
''' Load skips markers whose point is already present, while Add appends without that check, so
''' duplicate points can only enter through Add.
''' </summary>
Public Class GMarkerList
#Region " local member "
    'Gogle Map codes 関連
    Private mAPIKey As String
    Private mWidth As String
    Private mHeight As String
    Private mZoom As String
    Private mTitle As String
    Private mAuthorsName As String
    Private mAuthorsContact As String
    Private mBackToUrl As String
    Private mFreeText1 As String
    Private mFreeText2 As String
    Private mMemoNote As String
    Private Const XML_FORMAT_VERSION As String = "1.01"
    ''' <summary>
    ''' Filled by Load from the file, or from XML_FORMAT_VERSION when the file has no Version
    ''' attribute.
    ''' </summary>
    Private mVersion As String
    'マーカ
    Private mMarkers As ArrayList
    'sort用
    Private mSortOrder As SortOrder
    Private mItemSorter As GMarkerComparer

#End Region

#Region " Accessor "
    'Gogle Map codes 関連
    Public Property APIKey() As String
        Get
            Return Me.mAPIKey
        End Get
        Set(ByVal value As String)
            Me.mAPIKey = value
        End Set
    End Property
    Public Property Width() As String
        Get
            Return Me.mWidth
        End Get
        Set(ByVal value As String)
            Me.mWidth = value
        End Set
    End Property
    Public Property Height() As String
        Get
            Return Me.mHeight
        End Get
        Set(ByVal value As String)
            Me.mHeight = value
        End Set
    End Property
    Public Property Zoom() As String
        Get
            Return Me.mZoom
        End Get
        Set(ByVal value As String)
            Me.mZoom = value
        End Set
    End Property
    Public Property Title() As String
        Get
            Return Me.mTitle
        End Get
        Set(ByVal value As String)
            Me.mTitle = value
        End Set
    End Property
    Public Property AuthorsName() As String
        Get
            Return Me.mAuthorsName
        End Get
        Set(ByVal value As String)
            Me.mAuthorsName = value
        End Set
    End Property
    Public Property AuthorsContact() As String
        Get
            Return Me.mAuthorsContact
        End Get
        Set(ByVal value As String)
            Me.mAuthorsContact = value
        End Set
    End Property
    Public Property BackToUrl() As String
        Get
            Return Me.mBackToUrl
        End Get
        Set(ByVal value As String)
            Me.mBackToUrl = value
        End Set
    End Property
    Public Property FreeText1() As String
        Get
            Return Me.mFreeText1
        End Get
        Set(ByVal value As String)
            Me.mFreeText1 = value
        End Set
    End Property
    Public Property FreeText2() As String
        Get
            Return Me.mFreeText2
        End Get
        Set(ByVal value As String)
            Me.mFreeText2 = value
        End Set
    End Property
    Public Property MemoNote() As String
        Get
            Return Me.mMemoNote
        End Get
        Set(ByVal value As String)
            Me.mMemoNote = value
        End Set
    End Property
    Public Property Version() As String
        Get
            Return Me.mVersion
        End Get
        Set(ByVal value As String)
            Me.mVersion = value
        End Set
    End Property

    Public ReadOnly Property Items() As ArrayList
        Get
            ' Live read-only view of the markers, so changes made by Add, Sort or Swap show
            ' through it without a new call.
            Return ArrayList.ReadOnly(Me.mMarkers)
        End Get
    End Property

#End Region

    Public Sub New()
        Me.mMarkers = New ArrayList
    End Sub

    Public Sub Add(ByVal item As GMarker)
        Me.mMarkers.Add(item)
    End Sub

    ''' <summary>
    ''' Returns False when the file is missing or its root is not GoogleMaps, and True after a full
    ''' read; any parse error is traced and rethrown. The marker list is not cleared, so loading
    ''' twice appends markers, while the scalar settings are overwritten.
    ''' </summary>
    Public Function Load(ByVal inputFileName As String) As Boolean
        If File.Exists(inputFileName) Then
            Dim xml As New XmlDocument
            ' With no resolver, external DTDs and entities referenced by the file are not fetched.
            xml.XmlResolver = Nothing
            Try
                xml.Load(inputFileName)
                If Not IsNothing(xml.SelectSingleNode("/GoogleMaps")) Then
                    Dim node As XmlNode
                    node = xml.SelectSingleNode("/GoogleMaps")
                    Me.APIKey = Me.XML_getAttribute(node, "APIKey", "")
                    Me.Title = Me.XML_getAttribute(node, "Title", "")
                    Me.AuthorsName = Me.XML_getAttribute(node, "AuthorsName", "")
                    Me.AuthorsContact = Me.XML_getAttribute(node, "AuthorsContact", "")
                    Me.BackToUrl = Me.XML_getAttribute(node, "BackToUrl", "")
                    Me.FreeText1 = Me.XML_getAttribute(node, "FreeText1", "")
                    Me.FreeText2 = Me.XML_getAttribute(node, "FreeText2", "")
                    ' Defaults apply only when the attribute is absent; a file saved by SaveAs
                    ' always has these attributes, so an empty Width stays "" rather than becoming
                    ' "640".
                    Me.Width = Me.XML_getAttribute(node, "Width", "640")
                    Me.Height = Me.XML_getAttribute(node, "Height", "480")
                    Me.Zoom = Me.XML_getAttribute(node, "Zoom", "3")
                    Me.Version = Me.XML_getAttribute(node, "Version", XML_FORMAT_VERSION)

                    'メモを取得する
                    node = xml.SelectSingleNode("/GoogleMaps/GMapConfig/MemoNote")
                    ' A missing GMapConfig/MemoNote node and an empty one both give "".
                    If Not IsNothing(node) AndAlso node.InnerText <> "" Then
                        Me.MemoNote = node.InnerText
                    Else
                        Me.MemoNote = ""
                    End If

                    'GPointを読み込む
                    For Each node In xml.SelectNodes("/GoogleMaps/Gpoint")
                        ' Description comes from the element's inner text, and the point is always
                        ' built visible before Show is applied below.
                        Dim newItem As New GMarker( _
                        Me.XML_getAttribute(node, "Latitude", ""), _
                        Me.XML_getAttribute(node, "Longitude", ""), _
                        Me.XML_getAttribute(node, "Genre", ""), _
                        Me.XML_getAttribute(node, "Name1", ""), _
                        Me.XML_getAttribute(node, "Name2", ""), _
                        Me.XML_getAttribute(node, "Address1", ""), _
                        Me.XML_getAttribute(node, "Address2", ""), _
                        Me.XML_getAttribute(node, "Url", ""), _
                        Me.XML_getAttribute(node, "ImageUrl", ""), _
                        Me.XML_getAttribute(node, "SubImageUrl", ""), _
                        node.InnerText)

                        ' Boolean.Parse accepts only "True" or "False" in any letter case; any
                        ' other text throws FormatException, which the Catch rethrows, ending the
                        ' load with the earlier markers already added.
                        newItem.Point.Show = Boolean.Parse(Me.XML_getAttribute(node, "Show", "True"))
                        ' Duplicate check uses exact string equality, so "35.0" and "35" at the
                        ' same longitude both load; a later copy of an identical point is dropped
                        ' and the first one wins.
                        If Me.ContainsKey(newItem.Point) = False Then
                            Me.mMarkers.Add(newItem)
                        End If
                    Next
                    Return True
                End If
            Catch ioEx As Exception
                '落ちたよりエラーだしてほしいのでtry ～ catch に変更
                Trace.WriteLine(ioEx.StackTrace)
                Throw
            End Try
        End If
        Return False
    End Function

    ''' <summary>
    ''' Builds the whole document in memory before xml.Save, so a failure while building leaves the
    ''' target file untouched; the result is True or an exception, never False.
    ''' </summary>
    Public Function SaveAs(ByVal outputFileName As String)
        Try
            Dim xml As New XmlDocument
            Dim baseNode As XmlElement = xml.CreateElement("GoogleMaps")
            ' Always writes the constant format version, not the Version property.
            baseNode.Attributes.Append(Me.XML_createAttribute(xml, "Version", XML_FORMAT_VERSION, ""))
            baseNode.Attributes.Append(Me.XML_createAttribute(xml, "APIKey", Me.APIKey, ""))
            baseNode.Attributes.Append(Me.XML_createAttribute(xml, "Width", Me.Width, ""))
            baseNode.Attributes.Append(Me.XML_createAttribute(xml, "Height", Me.Height, ""))
            baseNode.Attributes.Append(Me.XML_createAttribute(xml, "Zoom", Me.Zoom, ""))
            baseNode.Attributes.Append(Me.XML_createAttribute(xml, "Title", Me.Title, ""))
            baseNode.Attributes.Append(Me.XML_createAttribute(xml, "AuthorsName", Me.AuthorsName, ""))
            baseNode.Attributes.Append(Me.XML_createAttribute(xml, "AuthorsContact", Me.AuthorsContact, ""))
            baseNode.Attributes.Append(Me.XML_createAttribute(xml, "BackToUrl", Me.BackToUrl, ""))
            baseNode.Attributes.Append(Me.XML_createAttribute(xml, "FreeText1", Me.FreeText1, ""))
            baseNode.Attributes.Append(Me.XML_createAttribute(xml, "FreeText2", Me.FreeText2, ""))

            'メモを追加する
            '   <GoogleMaps>
            '       <GMapConfig>
            '           <MemoNote>
            '           </MemoNote>
            '       </GMapConfig>
            '   </GoogleMaps>
            Dim memoNode As XmlNode
            Dim memoNodeChild As XmlNode
            ' This nesting must match the path Load reads, /GoogleMaps/GMapConfig/MemoNote.
            memoNode = xml.CreateNode(XmlNodeType.Element, "GMapConfig", "")
            memoNodeChild = xml.CreateNode(XmlNodeType.Element, "MemoNote", "")
            memoNodeChild.InnerText = Me.MemoNote
            memoNode.AppendChild(memoNodeChild)
            baseNode.AppendChild(memoNode)

            ' Markers are written in list order, so an order set by Sort or Swap survives a save
            ' and reload.
            For Each item As GMarker In Me.mMarkers
                Dim nodeGp As XmlNode
                nodeGp = xml.CreateNode(XmlNodeType.Element, "Gpoint", "")
                nodeGp.Attributes.Append(Me.XML_createAttribute(xml, "Latitude", item.Point.Latitude, ""))
                nodeGp.Attributes.Append(Me.XML_createAttribute(xml, "Longitude", item.Point.Longitude, ""))
                nodeGp.Attributes.Append(Me.XML_createAttribute(xml, "Show", item.Point.Show.ToString, ""))
                nodeGp.Attributes.Append(Me.XML_createAttribute(xml, "Genre", item.Genre, ""))
                nodeGp.Attributes.Append(Me.XML_createAttribute(xml, "Name1", item.Name1, ""))
                nodeGp.Attributes.Append(Me.XML_createAttribute(xml, "Name2", item.Name2, ""))
                nodeGp.Attributes.Append(Me.XML_createAttribute(xml, "Address1", item.Address1, ""))
                nodeGp.Attributes.Append(Me.XML_createAttribute(xml, "Address2", item.Address2, ""))
                nodeGp.Attributes.Append(Me.XML_createAttribute(xml, "Url", item.Url, ""))
                nodeGp.Attributes.Append(Me.XML_createAttribute(xml, "ImageUrl", item.ImageUrl, ""))
                nodeGp.Attributes.Append(Me.XML_createAttribute(xml, "SubImageUrl", item.SubImageUrl, ""))
                ' The description goes in as element text rather than an attribute, matching
                ' Load's use of node.InnerText.
                nodeGp.InnerText = item.Description
                baseNode.AppendChild(nodeGp)
            Next

            xml.AppendChild(baseNode)
            xml.Save(outputFileName)
            Return True
        Catch ioEx As Exception
            '落ちたよりエラーだしてほしいのでtry ～ catch に変更
            Trace.WriteLine(ioEx.StackTrace)
            Throw
        End Try
    End Function

#Region " access method "
    ''' <summary>
    ''' Linear scan in list order using GPoint.Equals, so the cost grows with the marker count and
    ''' the string forms must match exactly.
    ''' </summary>
    Public Function ContainsKey(ByVal point As GPoint) As Boolean
        For i As Integer = 0 To Me.mMarkers.Count - 1
            Dim item As GMarker = CType(Me.mMarkers.Item(i), GMarker)
            If item.Point.Equals(point) Then Return True
        Next
        Return False
    End Function
    ''' <summary>
    ''' Returns the first matching position or -1; Swap and the Item setter use the result directly
    ''' as an index.
    ''' </summary>
    Public Function IndexOf(ByVal point As GPoint) As Integer
        For i As Integer = 0 To Me.mMarkers.Count - 1
            Dim item As GMarker = CType(Me.mMarkers.Item(i), GMarker)
            If item.Point.Equals(point) Then Return i
        Next
        Return -1
    End Function
    Default Public Property Item(ByVal point As GPoint) As GMarker
        Get
            For i As Integer = 0 To Me.mMarkers.Count - 1
                Dim marker As GMarker = CType(Me.mMarkers(i), GMarker)
                If marker.Point.Equals(point) Then Return marker
            Next
            Return Nothing
        End Get
        Set(ByVal value As GMarker)
            ' The point must already be in the list: IndexOf gives -1 otherwise and the ArrayList
            ' indexer throws ArgumentOutOfRangeException. The stored marker is replaced, so value
            ' may carry a different point.
            Me.mMarkers.Item(Me.IndexOf(point)) = value
        End Set
    End Property
    Public Sub Remove(ByVal point As GPoint)
        For Each item As GMarker In Me.mMarkers
            If item.Point.Equals(point) Then
                ' Returning right after Remove is needed, because continuing the For Each over a
                ' modified ArrayList would throw InvalidOperationException; only the first match
                ' is removed.
                Me.mMarkers.Remove(item)
                Return
            End If
        Next
    End Sub
    Public Sub Swap(ByVal pointA As GPoint, ByVal pointB As GPoint)
        Dim idxA As Integer = Me.IndexOf(pointA)
        Dim idxB As Integer = Me.IndexOf(pointB)
        ' Both points must be present, or an index of -1 makes the indexer throw before anything
        ' is moved; e.g. markers at 0 and 2 trade places and the one at 1 stays.
        Dim tempItem As GMarker = CType(Me.mMarkers.Item(idxA), GMarker)

        Me.mMarkers.Item(idxA) = Me.mMarkers.Item(idxB)
        Me.mMarkers.Item(idxB) = tempItem
    End Sub

#End Region

#Region " sort method "
    Public Property SortOrder() As SortOrder
        Get
            If IsNothing(Me.mSortOrder) Then Me.mSortOrder = SortOrder.Ascending
            Return Me.mSortOrder
        End Get
        Set(ByVal value As SortOrder)
            Me.mSortOrder = value
        End Set
    End Property
    Public Property ItemSorter() As GMarkerComparer
        Get
            If IsNothing(Me.mItemSorter) Then Me.mItemSorter = New GMarkerPointComparer
            Return Me.mItemSorter
        End Get
        Set(ByVal value As GMarkerComparer)
            ' Assigning a sorter picks the direction: a first assignment or a different comparer
            ' type gives Ascending, while the same type again cycles Ascending to Descending to
            ' None and back, so three assignments of GMarkerNameComparer end at None. Once the
            ' getter has run, mItemSorter is set and this first branch no longer applies.
            If IsNothing(Me.mItemSorter) Then
                Me.mSortOrder = SortOrder.Ascending
            ElseIf value.GetType.Equals(Me.mItemSorter.GetType) Then
                '同一のソートメソッドならオーダーをトグル
                Select Case Me.mSortOrder
                    Case SortOrder.Ascending : Me.mSortOrder = SortOrder.Descending
                    Case SortOrder.Descending : Me.mSortOrder = SortOrder.None
                    Case SortOrder.None : Me.mSortOrder = SortOrder.Ascending
                End Select
            Else
                Me.mSortOrder = SortOrder.Ascending
            End If
            ' The new comparer is stored only after the direction is chosen, since the type test
            ' compares against the previous one.
            Me.mItemSorter = value
        End Set
    End Property

    Public Sub Sort()
        Me.Sort(Me.ItemSorter)
    End Sub
    Public Sub Sort(ByVal sortComparer As GMarkerComparer)
        ' ArrayList.Sort always sorts ascending by the comparer and is not stable, so equal
        ' markers may change places; None also sorts ascending, since only Descending adds the
        ' Reverse.
        Me.mMarkers.Sort(sortComparer)
        If Me.SortOrder = SortOrder.Descending Then Me.Reverse()
    End Sub
    Public Sub Reverse()
        Me.mMarkers.Reverse()
    End Sub
#End Region

#Region " XML Access "
    ''' <summary>
    ''' Same exception-based fallback as in GMETemplateList: a missing attribute gives defaultValue,
    ''' an empty one gives "".
    ''' </summary>
    Private Function XML_getAttribute(ByRef node As XmlNode, ByVal attrName As String, Optional ByVal defaultValue As String = "") As String
        Try
            Return node.Attributes(attrName).InnerText
        Catch ex As Exception
            ' nop
        End Try
        Return defaultValue
    End Function
    Private Function XML_createAttribute(ByRef xml As XmlDocument, ByVal name As String, ByVal value As String, Optional ByVal xmlNameSpace As String = "") As XmlAttribute
        ' CreateNode with XmlNodeType.Attribute returns an XmlAttribute typed as XmlNode,
        ' converted implicitly here; the value is escaped when the document is saved.
        Dim temp As XmlAttribute = xml.CreateNode(XmlNodeType.Attribute, name, xmlNameSpace)
        temp.Value = value
        Return temp
    End Function
#End Region

End Class

''' <summary>
''' Bridges the untyped IComparer used by ArrayList.Sort to a typed Compare that subclasses supply;
''' an element that is not a GMarker makes the cast throw InvalidCastException.
''' </summary>
Public MustInherit Class GMarkerComparer
    Implements IComparer

    Protected Overloads MustOverride Function Compare(ByRef m1 As GMarker, ByRef m2 As GMarker) As Integer

    Public Overloads Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements System.Collections.IComparer.Compare
        Dim m1 As GMarker = CType(x, GMarker)
        Dim m2 As GMarker = CType(y, GMarker)

        Return Me.Compare(m1, m2)
    End Function

End Class

Public Class GMarkerPointComparer
    Inherits GMarkerComparer

    Protected Overrides Function Compare(ByRef m1 As GMarker, ByRef m2 As GMarker) As Integer
        ' Compares latitude as numbers, so "9.5" sorts before "35.1", unlike a text comparison;
        ' longitude is ignored, and an empty or non-numeric latitude throws InvalidCastException
        ' during the sort.
        Return (CType(m1.Point.Latitude, Double)).CompareTo(CType(m2.Point.Latitude, Double))
    End Function
End Class
Public Class GMarkerGenrePointComparer
    Inherits GMarkerComparer

    Protected Overrides Function Compare(ByRef m1 As GMarker, ByRef m2 As GMarker) As Integer
        ' Genre decides first; equal genres fall back to numeric latitude with the same parsing
        ' rules as GMarkerPointComparer.
        Dim result As Integer = m1.Genre.CompareTo(m2.Genre)
        If result = 0 Then
            result = (CType(m1.Point.Latitude, Double)).CompareTo(CType(m2.Point.Latitude, Double))
        End If
        Return result
    End Function
End Class

Public Class GMarkerAddressComparer
    Inherits GMarkerComparer

    Protected Overrides Function Compare(ByRef m1 As GMarker, ByRef m2 As GMarker) As Integer
        ' String.CompareTo is culture-sensitive, not ordinal, so the order follows the current
        ' culture's rules.
        Return m1.Address1.CompareTo(m2.Address1)
    End Function
End Class
Public Class GMarkerGenreAddressComparer
    Inherits GMarkerComparer

    Protected Overrides Function Compare(ByRef m1 As GMarker, ByRef m2 As GMarker) As Integer
        ' Genre first, then Address1 to break ties.
        Dim result As Integer = m1.Genre.CompareTo(m2.Genre)
        If result = 0 Then
            result = m1.Address1.CompareTo(m2.Address1)
        End If
        Return result
    End Function
End Class

Public Class GMarkerNameComparer
    Inherits GMarkerComparer

    Protected Overrides Function Compare(ByRef m1 As GMarker, ByRef m2 As GMarker) As Integer
        ' Only Name1 is compared, so markers with the same Name1 count as equal whatever Name2
        ' holds.
        Return m1.Name1.CompareTo(m2.Name1)
    End Function
End Class
Public Class GMarkerGenreNameComparer
    Inherits GMarkerComparer

    Protected Overrides Function Compare(ByRef m1 As GMarker, ByRef m2 As GMarker) As Integer
        ' Genre first, then Name1 to break ties.
        Dim result As Integer = m1.Genre.CompareTo(m2.Genre)
        If result = 0 Then
            result = m1.Name1.CompareTo(m2.Name1)
        End If
        Return result
    End Function
End Class

Public Class GMarkerGenreComparer
    Inherits GMarkerComparer

    Protected Overrides Function Compare(ByRef m1 As GMarker, ByRef m2 As GMarker) As Integer
        ' Markers in the same genre compare equal, so their relative order after sorting is not
        ' fixed.
        Return m1.Genre.CompareTo(m2.Genre)
    End Function
End Class
