''' <summary>
''' Holds one map marker: a GPoint position plus string fields for genre, two names, two addresses,
''' a link, two images and a free description. The default constructor sets every text field to ""
''' and the point to "0","0", so readers never meet Nothing there. The full constructor copies its
''' arguments as given and builds a visible point from the latitude and longitude strings.
''' GMarkerList creates markers when it loads a file, and when it saves it writes every field except
''' IndexNo.
''' </summary>
Public Class GMarker

#Region " local member "
    '基本データ
    Private mPoint As GPoint
    Private mGenre As String
    Private mName1 As String
    Private mName2 As String
    Private mAddress1 As String
    Private mAddress2 As String
    Private mUrl As String
    Private mImageUrl As String
    Private mSubImageUrl As String
    Private mDescription As String
    '一時データ
    Private mTempId As String
#End Region

#Region " accessor "
    'データ関連
    Public Property Point() As GPoint
        Get
            Return Me.mPoint
        End Get
        Set(ByVal value As GPoint)
            Me.mPoint = value
        End Set
    End Property
    Public Property Genre() As String
        Get
            Return Me.mGenre
        End Get
        Set(ByVal value As String)
            Me.mGenre = value
        End Set
    End Property
    Public Property Name1() As String
        Get
            Return Me.mName1
        End Get
        Set(ByVal value As String)
            Me.mName1 = value
        End Set
    End Property
    Public Property Name2() As String
        Get
            Return Me.mName2
        End Get
        Set(ByVal value As String)
            Me.mName2 = value
        End Set
    End Property
    Public Property Address1() As String
        Get
            Return Me.mAddress1
        End Get
        Set(ByVal value As String)
            Me.mAddress1 = value
        End Set
    End Property
    Public Property Address2() As String
        Get
            Return Me.mAddress2
        End Get
        Set(ByVal value As String)
            Me.mAddress2 = value
        End Set
    End Property
    Public Property Url() As String
        Get
            Return Me.mUrl
        End Get
        Set(ByVal value As String)
            Me.mUrl = value
        End Set
    End Property
    Public Property ImageUrl() As String
        Get
            Return Me.mImageUrl
        End Get
        Set(ByVal value As String)
            Me.mImageUrl = value
        End Set
    End Property
    Public Property SubImageUrl() As String
        Get
            Return Me.mSubImageUrl
        End Get
        Set(ByVal value As String)
            Me.mSubImageUrl = value
        End Set
    End Property
    Public Property Description() As String
        Get
            Return Me.mDescription
        End Get
        Set(ByVal value As String)
            Me.mDescription = value
        End Set
    End Property
    Public ReadOnly Property DescriptionWithBr() As String
        Get
            ' Only the exact Environment.NewLine sequence becomes "<br />", so on Windows "a\r\nb"
            ' gives "a<br />b", while a lone line feed stays as it is.
            Return Me.mDescription.Replace(Environment.NewLine, "<br />")
        End Get
    End Property

    '一時ID
    Public Property IndexNo() As String
        Get
            ' Backed by mTempId, which GMarkerList's Load and SaveAs never touch, so the value is
            ' not persisted and starts as "" in both constructors.
            Return Me.mTempId
        End Get
        Set(ByVal value As String)
            Me.mTempId = value
        End Set
    End Property

#End Region

    Public Sub New()
        Me.Point = New GPoint
        Me.Genre = ""
        Me.Name1 = ""
        Me.Name2 = ""
        Me.Address1 = ""
        Me.Address2 = ""
        Me.Url = ""
        Me.ImageUrl = ""
        Me.SubImageUrl = ""
        Me.Description = ""
        Me.IndexNo = ""
    End Sub
    Public Sub New(ByVal inLatitude As String, ByVal inLongitude As String, _
            ByVal inGenre As String, ByVal inName1 As String, ByVal inName2 As String, _
            ByVal inAddress1 As String, ByVal inAddress2 As String, ByVal inUrl As String, _
            ByVal inImageUrl As String, ByVal inSubImageUrl As String, ByVal inDescription As String)
        ' The third argument True makes every marker built here visible; GMarkerList.Load then
        ' overwrites Show from the file's Show attribute.
        Me.Point = New GPoint(inLatitude, inLongitude, True)
        Me.Genre = inGenre
        Me.Name1 = inName1
        Me.Name2 = inName2
        Me.Address1 = inAddress1
        Me.Address2 = inAddress2
        Me.Url = inUrl
        Me.ImageUrl = inImageUrl
        Me.SubImageUrl = inSubImageUrl
        ' Arguments are stored as given, so a Nothing argument stays Nothing here, unlike after
        ' the default constructor.
        Me.Description = inDescription
        Me.IndexNo = ""
    End Sub

End Class
