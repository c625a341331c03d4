' Represents a map position as latitude and longitude strings plus a Show flag, and renders each
' coordinate as degrees, minutes and seconds. The four DMS properties all pass the raw string
' through ConvertToDMS and differ only in the separator, "/" or ".". Equality compares the two
' strings exactly, with no numeric parsing, and CompareTo is built on that equality. GMarkerList
' relies on it to detect duplicate markers and to find a marker by position.
Imports System.Web
Imports System.Windows.Forms

''' <summary>
''' Google Maps の緯度経度情報を表すために使われる構造体
''' Googleマップは x,y 軸が経度,緯度の逆なので注意してください
''' </summary>
Public Class GPoint
    Implements IComparable

#Region " internal structure/class "
    Private Structure DMS
        Dim Degree As String    '//: 度
        Dim Minute As String    '//: 分
        Dim Second As String    '//: 秒
    End Structure
#End Region

#Region " local member "
    ''' <summary>
    ''' Not part of equality: two points with the same strings are equal even when only one of them
    ''' is shown.
    ''' </summary>
    Private mShow As Boolean = True     'マーカ表示の管理
    Private mLatitude As String = ""    '緯度
    Private mLongitude As String = ""   '経度

    Public Property Latitude() As String
        Get
            Return Me.mLatitude
        End Get
        Set(ByVal value As String)
            Me.mLatitude = value
        End Set
    End Property
    Public Property Longitude() As String
        Get
            Return Me.mLongitude
        End Get
        Set(ByVal value As String)
            Me.mLongitude = value
        End Set
    End Property

#End Region

#Region " private method "
    ''' <summary>
    ''' DMS形式に変換を行う
    ''' </summary>
    ''' <param name="source">XXX.XXXXXX形式の文字列</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function ConvertToDMS(ByVal source As String) As DMS
        ' For example, "35.681236" gives degree 35, minute 40 and second 52.450. A sign stays on the
        ' degree part only, so "-35.5" gives -35, 30 and 0.0. A string without '.' gets ".0", so
        ' "35" gives 35, 0 and 0.0.
        If source.IndexOf(".") < 0 Then source &= ".0"
        Dim result As New DMS
        result.Degree = source.Substring(0, source.IndexOf("."))

        ' Only the fractional digits are parsed, so the degree text is never converted to a
        ' number; Decimal.Parse and ToString follow the current culture, so the '.' searches
        ' assume '.' as its decimal separator.
        Dim tempMS As Decimal = Decimal.Parse("0." & source.Substring(source.IndexOf(".") + 1))
        result.Minute = (tempMS * 60).ToString
        ' Minute still holds the full product here, e.g. "40.874160" for 0.681236 * 60 with the
        ' decimal scale kept; its fractional digits are split off as "0.874160" before Minute is
        ' cut to "40".
        result.Second = ("0." & result.Minute.Substring(result.Minute.IndexOf(".") + 1))
        result.Minute = result.Minute.Substring(0, result.Minute.IndexOf("."))

        ' 0.874160 * 60 = 52.4496, which rounds to 52.450 at three places.
        result.Second = Decimal.Round((Decimal.Parse(result.Second) * 60), 3).ToString

        Return result
    End Function
#End Region

    'SGF形式
    Public ReadOnly Property LatitudeDMSs() As String
        Get
            Dim dms As DMS = Me.ConvertToDMS(Me.Latitude)
            ' With Latitude "35.681236" this gives "35/40/52.450".
            Return String.Format("{0}/{1}/{2}", dms.Degree, dms.Minute, dms.Second)
        End Get
    End Property
    'ピリオド式
    Public ReadOnly Property LatitudeDMSp() As String
        Get
            Dim dms As DMS = Me.ConvertToDMS(Me.Latitude)
            Return String.Format("{0}.{1}.{2}", dms.Degree, dms.Minute, dms.Second)
        End Get
    End Property

    'SGF形式
    Public ReadOnly Property LongitudeDMSs() As String
        Get
            Dim dms As DMS = Me.ConvertToDMS(Me.Longitude)
            Return String.Format("{0}/{1}/{2}", dms.Degree, dms.Minute, dms.Second)
        End Get
    End Property
    'ピリオド式
    Public ReadOnly Property LongitudeDMSp() As String
        Get
            Dim dms As DMS = Me.ConvertToDMS(Me.Longitude)
            Return String.Format("{0}.{1}.{2}", dms.Degree, dms.Minute, dms.Second)
        End Get
    End Property

#Region " Property "

    Public Property Show() As Boolean
        Get
            Return Me.mShow
        End Get
        Set(ByVal value As Boolean)
            Me.mShow = value
        End Set
    End Property

#End Region

#Region " Operator method "

    Public Sub New()
        Me.Show = True
        Me.Latitude = "0"
        Me.Longitude = "0"
    End Sub
    Public Sub New(ByVal initLatitude As String, ByVal initLongitude As String, Optional ByVal initShow As Boolean = True)
        Me.Show = initShow
        Me.Latitude = initLatitude
        Me.Longitude = initLongitude
    End Sub

    Public Overloads Function Equals(ByVal o As Object) As Boolean
        If TypeOf o Is GPoint Then
            Dim compPoint As GPoint = CType(o, GPoint)
            ' Plain string comparison, so "35.0" and "35" are different points even though they
            ' are the same number.
            If Me.Latitude <> compPoint.Latitude Then Return False
            If Me.Longitude <> compPoint.Longitude Then Return False
            Return True
        End If
        Return False
    End Function
    ''' <summary>
    ''' Compares against bare strings with the same exact-text rule as the Object overload.
    ''' </summary>
    Public Overloads Function Equals(ByVal strLatitude As String, ByVal strLongitude As String) As Boolean
        If Me.Latitude <> strLatitude Then Return False
        If Me.Longitude <> strLongitude Then Return False
        Return True
    End Function
    Public Function CompareTo(ByVal o As Object) As Integer Implements System.IComparable.CompareTo
        ' Returns only 0 or 1, so it tells equal from unequal but gives no ordering; GMarkerList
        ' sorts through GMarkerComparer instead.
        If Me.Equals(o) Then Return 0
        Return 1
    End Function

#End Region

End Class
