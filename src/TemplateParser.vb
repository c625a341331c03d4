' Renders an XML-shaped template to a string by walking its DOM, copying ordinary markup and
' expanding TMPL_* elements against named parameters and a current "default" object. Callers
' register values with AddParam, set Template directly or through Load, then call output, which
' makes sure the text has a single root, resets the shared output buffer and passes the document
' to ParseRecurrence. ParseRecurrence recurses through the nodes and appends everything to
' mOutputBuffer. Loops rebind the default object to each list item and pass first/last flags that
' TMPL_HEAD and TMPL_FOOT read. Names resolve through ResolveValueName and ResolveListName, which
' check mParam first and then read public properties by reflection. Errors during rendering are
' mostly written to Trace and swallowed, so a broken tag yields empty or partial output rather
' than an exception.
Imports System.IO
Imports System.Text
Imports System.Reflection
Imports System.Xml
Imports System.Web
Imports System.Text.RegularExpressions

Public Class TemplateParser
    ''' <summary>
    ''' Maps names to values: strings for TMPL_VAR, ArrayLists for TMPL_LOOP, or objects whose
    ''' properties are reached with "name.Property".
    ''' </summary>
    Private mParam As New Hashtable
    ''' <summary>
    ''' Matches "[% name %]" or "[% name | filter %]", where name cannot contain %, whitespace or a
    ''' pipe; "[% title | upper %]" gives name=title and filter=upper.
    ''' </summary>
    Private Const REGEXP_TTPARSE As String = "\[%\s*(?<name>[^%\s\|]+)(\s*\|\s*(?<filter>[^%\s]+))?\s*%\]"
    ''' <summary>
    ''' An element carrying a non-empty attribute of this name gets [% %] substitution in its other
    ''' attributes, and the marker attribute itself is not written out.
    ''' </summary>
    Private Const GME_TT_ATTR As String = "gme_tt"

    Public Sub AddParam(ByVal strName As String, ByVal objParam As Object)
        ' Hashtable.Add throws ArgumentException on a duplicate name, so to replace a value, call
        ' RemoveParam first.
        mParam.Add(strName, objParam)
    End Sub

    Public Sub RemoveParam(ByVal strName As String)
        ' Removing a name that was never added does nothing.
        mParam.Remove(strName)
    End Sub

    ''' <summary>
    ''' The MatchEvaluator callback receives only a Match, so the scope object it should resolve
    ''' names against is parked here before each Regex.Replace.
    ''' </summary>
    Private ttParseDefaultObject As Object
    '/**
    '* Gets/sets the template to parse
    '*/
    Private mTemplate As String
    Public Property Template() As String
        Get
            Return mTemplate
        End Get
        Set(ByVal Value As String)
            mTemplate = Value
        End Set
    End Property

    ''' <summary>
    ''' Directory of the last loaded file; TMPL_INCLUDE filenames are combined with it. It stays
    ''' Nothing when Template is set directly, and includes then fail inside their own Try and write
    ''' nothing.
    ''' </summary>
    Private mTemplatePath As String
    ''' <summary>
    ''' Every process* method appends to this one builder; output replaces it on each call, so calls
    ''' do not accumulate.
    ''' </summary>
    Private mOutputBuffer As New System.Text.StringBuilder

    ''' <summary>
    ''' Returns "" for a missing file rather than throwing; read errors are traced and rethrown to
    ''' the caller.
    ''' </summary>
    Private Function ReadFile(ByVal strFileName As String) As String
        Dim strContent As String = ""

        Dim sr As StreamReader

        Try
            If File.Exists(strFileName) Then
                sr = New StreamReader(strFileName)
                strContent = sr.ReadToEnd()
            End If
        Catch ex As Exception
            Trace.WriteLine(ex.StackTrace)
            Throw
        Finally
            ' sr is still Nothing when the file did not exist, hence the check before Close.
            If Not IsNothing(sr) Then sr.Close()
        End Try

        Return strContent
    End Function

    '/**
    '* Loads a template file
    '*/
    Public Sub Load(ByVal strFileName As String)
        Try
            Dim t As String = ReadFile(strFileName)

            ' An empty or missing file leaves the previous Template and mTemplatePath unchanged.
            If t <> "" Then
                Template = t
                ' The folder is kept for TMPL_INCLUDE.
                mTemplatePath = Path.GetDirectoryName(strFileName)
            End If
        Catch ex As Exception
            Trace.WriteLine(ex.StackTrace)
            Throw
        End Try
    End Sub

    '/**
    '* Constructor
    '*/
    Public Sub New()

    End Sub

    '/**
    '* Returns the result data
    '*/
    Public Function output() As String
        Dim xmlDoc As XmlDocument = New XmlDocument
        ' With no resolver, external resources such as DTDs are not fetched while the XML is
        ' loaded.
        xmlDoc.XmlResolver = Nothing
        ' Text already ending in </TMPL> is parsed as is; anything else, including a fragment with
        ' several top-level elements or trailing whitespace after </TMPL>, is wrapped. A resulting
        ' nested TMPL is harmless because TMPL just renders its children. Malformed XML throws
        ' XmlException from here to the caller.
        If mTemplate.EndsWith("</TMPL>") Then
            xmlDoc.LoadXml(mTemplate)
        Else
            xmlDoc.LoadXml(String.Format("<TMPL>{0}</TMPL>", mTemplate))
        End If
        mOutputBuffer = New System.Text.StringBuilder
        ' "/" selects the document node itself, so an XML declaration and the root TMPL element
        ' both pass through ParseRecurrence.
        Dim rootNode As XmlNode = xmlDoc.SelectSingleNode("/")
        ParseRecurrence(rootNode, mParam)
        ' Ordinary elements are always written with an explicit closing tag, so <br/> comes out as
        ' <br></br>; only br is collapsed back.
        Return mOutputBuffer.ToString.Replace("<br></br>", "<br />")
    End Function

    ''' <summary>
    ''' Used as bit flags: 0 is a middle item, and First and Last combine with Or, so a one-item
    ''' list gets 3.
    ''' </summary>
    Private Enum typeLoopSequence
        FirstItem = 1
        RoomedItem = 0
        LastItem = 2
    End Enum

    ''' <summary>
    ''' Appends the rendering of node's children to mOutputBuffer and returns no value.
    ''' defaultObject is the scope for unqualified names; loopSequence only affects TMPL_HEAD and
    ''' TMPL_FOOT that are direct children of node.
    ''' </summary>
    Private Function ParseRecurrence(ByRef node As XmlNode, Optional ByRef defaultObject As Object = Nothing, Optional ByVal loopSequence As typeLoopSequence = typeLoopSequence.RoomedItem) As Object

        ' One Try covers the whole loop, so an uncaught error in any child skips that child's
        ' remaining siblings at this level. Output already appended stays.
        Try
            For Each childNode As XmlNode In node.ChildNodes

                Select Case childNode.NodeType
                    Case XmlNodeType.EndElement
                        Select Case childNode.Name
                            Case "TMPL", "TMPL_VAR", "TMPL_CALC", "TMPL_IF", "TMPL_UNLESS", "TMPL_LOOP", "TMPL_HEAD", "TMPL_FOOT", "TMPL_INCLUDE"
                            Case Else
                                mOutputBuffer.Append(String.Format("</{0}>", childNode.Name))
                        End Select

                    Case XmlNodeType.Element
                        Select Case childNode.Name
                            ' A nested TMPL is transparent: its tag is not written and its
                            ' children render in the same scope.
                            Case "TMPL"

                                If childNode.HasChildNodes Then
                                    ParseRecurrence(childNode, defaultObject)
                                End If

                            Case "TMPL_VAR"
                                processTMPL_VAR(childNode, defaultObject)

                            Case "TMPL_CALC"
                                processTMPL_CALC(childNode, defaultObject)

                            Case "TMPL_IF", "TMPL_UNLESS"

                                ' processTMPL_IF already inverts the result for TMPL_UNLESS.
                                ' loopSequence is not passed on, so a TMPL_HEAD or TMPL_FOOT
                                ' inside the condition sees 0 and never renders.
                                If processTMPL_IF(childNode, defaultObject) Then

                                    If childNode.HasChildNodes Then
                                        ParseRecurrence(childNode, defaultObject)
                                    End If
                                End If

                            Case "TMPL_LOOP"

                                ' A TMPL_LOOP without a name attribute throws here, which is
                                ' caught below and ends this level.
                                Dim strListName As String = childNode.Attributes("name").Value
                                ' Unresolvable names give an empty list, so the loop body renders
                                ' nothing.
                                Dim loopItems As ArrayList = ResolveListName(strListName, defaultObject)

                                If childNode.HasChildNodes Then

                                    ' Without a key, first and last come from position: three
                                    ' items get flags 1, 0 and 2.
                                    If IsNothing(childNode.Attributes("key")) Then
                                        For i As Integer = 0 To loopItems.Count - 1
                                            Dim sequence As typeLoopSequence = typeLoopSequence.RoomedItem
                                            If i = 0 Then sequence = sequence Or typeLoopSequence.FirstItem
                                            If i = loopItems.Count - 1 Then sequence = sequence Or typeLoopSequence.LastItem

                                            Dim objItem As Object = loopItems(i)
                                            ParseRecurrence(childNode, objItem, sequence)
                                        Next
                                    Else
                                        ' With a key, the flags mark runs of equal key values. For
                                        ' keys A, A, B the items get 1, 2 and 3, so HEAD/FOOT wrap
                                        ' each run. Only adjacent items are compared, so a list
                                        ' must be sorted by key to get one group per key.
                                        Dim strKeyName As String = childNode.Attributes("key").Value
                                        ' Starting from "" marks the first item as First unless
                                        ' its own key value is "".
                                        Dim strPrevValue As String = ""

                                        For i As Integer = 0 To loopItems.Count - 1
                                            Dim sequence As typeLoopSequence = typeLoopSequence.RoomedItem

                                            Dim objItem As Object = loopItems(i)
                                            Dim objValue As Object = ResolveValueName(strKeyName, objItem)

                                            If Not strPrevValue = objValue Then
                                                sequence = sequence Or typeLoopSequence.FirstItem
                                            End If

                                            If i = loopItems.Count - 1 Then
                                                sequence = sequence Or typeLoopSequence.LastItem
                                            Else
                                                Dim objNextItem As Object = loopItems(i + 1)
                                                Dim objNextValue As Object = ResolveValueName(strKeyName, objNextItem)

                                                If Not objValue = objNextValue Then
                                                    sequence = sequence Or typeLoopSequence.LastItem
                                                End If
                                            End If

                                            ' Each item becomes the default object for the loop
                                            ' body, so unqualified names inside it read that
                                            ' item's properties.
                                            ParseRecurrence(childNode, objItem, sequence)
                                            strPrevValue = objValue
                                        Next

                                    End If

                                End If

                            Case "TMPL_HEAD"
                                ' A non-zero And result counts as True.
                                If (loopSequence And typeLoopSequence.FirstItem) Then
                                    ParseRecurrence(childNode, defaultObject)
                                End If

                            Case "TMPL_FOOT"
                                If (loopSequence And typeLoopSequence.LastItem) Then
                                    ParseRecurrence(childNode, defaultObject)
                                End If

                            Case "TMPL_INCLUDE"
                                ' The included file is appended raw, without parsing, so TMPL tags
                                ' inside it are not expanded. A missing file yields "" from
                                ' ReadFile, and read errors are traced and the include is skipped.
                                Dim strFilename As String = XML_getAttribute(childNode, "filename")
                                If strFilename <> "" Then
                                    Try
                                        mOutputBuffer.Append(ReadFile(Path.Combine(mTemplatePath, strFilename)))
                                    Catch ex As Exception
                                        Trace.WriteLine(ex.StackTrace)
                                    End Try
                                End If

                            Case "TMPL_CDATA"
                                processTMPL_CDATA(childNode, defaultObject)

                            Case Else
                                ' Any other element is copied through with its attributes, and its
                                ' children are rendered in the same scope.
                                Dim hasTTAttribute As Boolean = False

                                If XML_getAttribute(childNode, GME_TT_ATTR) <> "" Then
                                    hasTTAttribute = True
                                End If

                                mOutputBuffer.Append("<" + childNode.Name)

                                For Each objAttr As XmlAttribute In childNode.Attributes()
                                    If Not hasTTAttribute Then
                                        ' Without the marker, attribute values are
                                        ' HTML-attribute-encoded as they are written.
                                        mOutputBuffer.Append(String.Format(" {0}=""{1}""", objAttr.Name, HttpUtility.HtmlAttributeEncode(objAttr.Value)))
                                    Else
                                        ' With the marker, values are written after [% %]
                                        ' substitution without HTML encoding, and the marker
                                        ' attribute is dropped.
                                        If objAttr.Name <> GME_TT_ATTR Then
                                            With New Regex(REGEXP_TTPARSE)
                                                ' Must be set before Replace so the evaluator
                                                ' resolves names against the current loop item.
                                                ttParseDefaultObject = defaultObject
                                                mOutputBuffer.Append(String.Format(" {0}=""{1}""", objAttr.Name, .Replace(objAttr.Value, AddressOf processTTParseMatchEvaluator)))
                                            End With
                                        End If
                                    End If
                                Next

                                mOutputBuffer.Append(">")

                                If childNode.HasChildNodes Then
                                    ParseRecurrence(childNode, defaultObject)
                                End If

                                mOutputBuffer.Append(String.Format("</{0}>", childNode.Name))
                        End Select

                    Case XmlNodeType.Text, XmlNodeType.Whitespace
                        ' The parser has already unescaped Value, so &lt; in the template reaches
                        ' the output as a literal <.
                        mOutputBuffer.Append(childNode.Value)

                    Case XmlNodeType.Comment
                        ' OuterXml keeps the <!-- --> delimiters, so comments pass through
                        ' unchanged.
                        mOutputBuffer.Append(childNode.OuterXml)

                    Case XmlNodeType.CDATA, XmlNodeType.XmlDeclaration
                        mOutputBuffer.Append(childNode.OuterXml)
                End Select
            Next
        Catch ex As Exception
            Trace.WriteLine(ex.StackTrace)
            ' Just continue processing, do not show all errors in output
        End Try
    End Function


    ''' <summary>
    ''' Writes the text and the CDATA contents of a TMPL_CDATA element with [% %] placeholders
    ''' expanded and the CDATA wrapper removed. Other child node types, including elements, are
    ''' dropped.
    ''' </summary>
    Private Sub processTMPL_CDATA(ByRef node As XmlNode, ByRef defaultObject As Object)

        Try
            Me.ttParseDefaultObject = defaultObject

            For Each childNode As XmlNode In node.ChildNodes
                Select Case childNode.NodeType
                    Case XmlNodeType.Text, XmlNodeType.Whitespace
                        mOutputBuffer.Append(childNode.Value)

                    Case XmlNodeType.Comment
                        mOutputBuffer.Append(childNode.OuterXml)

                    Case XmlNodeType.CDATA
                        Dim strValue As String = childNode.OuterXml
                        With New Regex(REGEXP_TTPARSE)
                            strValue = .Replace(strValue, AddressOf processTTParseMatchEvaluator)
                        End With
                        ' "<![CDATA[" is 9 characters and "]]>" is 3, so 12 are removed in all;
                        ' "<![CDATA[ab]]>" (length 14) gives Substring(9, 2) = "ab".
                        mOutputBuffer.Append(strValue.Substring(9, strValue.Length - 12))
                End Select
            Next
        Catch ex As Exception
            Trace.WriteLine(ex.StackTrace)
        Finally
            ' Cleared afterwards so the object is not left parked once this section is done.
            Me.ttParseDefaultObject = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' An unmatched filter group gives "". Any error returns "", so the placeholder simply
    ''' disappears.
    ''' </summary>
    Private Function processTTParseMatchEvaluator(ByVal m As Match) As String
        Try
            Dim strName As String = m.Groups.Item("name").ToString
            Dim strFilter As String = m.Groups.Item("filter").ToString

            Dim strValue As String = ""

            If strName <> "" Then
                strValue = ResolveValueName(strName, Me.ttParseDefaultObject)
                If strFilter <> "" Then strValue = processTMPL_VAR_Filter(strValue, strFilter)

                Return strValue
            End If
        Catch ex As Exception
            Trace.WriteLine(ex.StackTrace)
        End Try

        Return ""
    End Function

    ''' <summary>
    ''' Writes a resolved value, optionally narrowed by a regex and transformed by a filter. No HTML
    ''' encoding is applied unless the filter asks for it.
    ''' </summary>
    Private Sub processTMPL_VAR(ByRef childNode As XmlNode, ByRef defaultObject As Object)

        Try
            Dim strName As String = XML_getAttribute(childNode, "name")
            ' The pattern is matched case-insensitively. For value "Order-123" and pattern
            ' "-(\d+)" the output is "123". A named group "value" takes priority over group 1; a
            ' pattern with neither group gives "". A value the pattern does not match is kept
            ' whole.
            Dim strPattern As String = XML_getAttribute(childNode, "pattern")
            Dim strFilter As String = XML_getAttribute(childNode, "filter")
            Dim strValue As String = ""

            If strName <> "" Then
                ' An undefined name resolves to an "<!-- [undefined:name] -->" comment, which is
                ' then written like any value.
                strValue = ResolveValueName(strName, defaultObject)

                If strPattern <> "" Then
                    If Regex.IsMatch(strValue, strPattern, RegexOptions.IgnoreCase) Then
                        Dim m As Match = Regex.Match(strValue, strPattern, RegexOptions.IgnoreCase)
                        If m.Groups.Item("value").Success Then
                            strValue = m.Groups.Item("value").Value
                        Else
                            strValue = m.Groups.Item(1).Value
                        End If
                    End If
                End If

                ' Filters are skipped on an empty value.
                If strValue <> "" AndAlso strFilter <> "" Then
                    strValue = processTMPL_VAR_Filter(strValue, strFilter)
                End If
            End If

            mOutputBuffer.Append(strValue)

        Catch ex As Exception
            Trace.WriteLine(ex.StackTrace)
        End Try
    End Sub

    ''' <summary>
    ''' "html" URL-encodes rather than HTML-encodes; "htmlencode" is the HTML one. "url%-" turns "a
    ''' b/c" into "a+b%2fc" and then into "a+b-2fc". Unknown filter names return the value
    ''' unchanged.
    ''' </summary>
    Private Function processTMPL_VAR_Filter(ByVal strValue As String, ByVal strFilter As String) As String
        Select Case strFilter.ToLower
            Case "html", "url"
                strValue = HttpUtility.UrlEncode(strValue, System.Text.Encoding.UTF8)

            Case "url%-", "urlp2h"
                strValue = HttpUtility.UrlEncode(strValue, System.Text.Encoding.UTF8).Replace("%", "-")

            Case "htmlencode"
                strValue = HttpUtility.HtmlEncode(strValue)

            Case "htmldecode"
                strValue = HttpUtility.HtmlDecode(strValue)

            Case "lower"
                strValue = strValue.ToLower

            Case "upper"
                strValue = strValue.ToUpper

        End Select

        Return strValue
    End Function

    ''' <summary>
    ''' Applies one arithmetic operation to a resolved number and an integer constant, writing the
    ''' Decimal result; a count of 7 with method "mod" and value 3 writes "1".
    ''' </summary>
    Private Sub processTMPL_CALC(ByRef childNode As XmlNode, ByRef defaultObject As Object)

        Try
            Dim strName As String = childNode.Attributes("name").Value
            ' The value attribute is converted implicitly, so non-numeric text throws, and nothing
            ' is written.
            Dim intValue As Integer = childNode.Attributes("value").Value
            Dim strValue As String = ""

            ' An unknown method leaves strValue "", so nothing visible is written.
            Select Case childNode.Attributes("method").Value.ToLower

                Case "plus", "+", "add"
                    ' Decimal.Parse uses the current culture. An undefined name's comment text or
                    ' a division by zero throws here, and the error is traced with nothing
                    ' written.
                    Dim i As Decimal = Decimal.Add(Decimal.Parse(ResolveValueName(strName, defaultObject)), New Decimal(intValue))
                    strValue = i.ToString

                Case "minus", "-", "subtract"
                    Dim i As Decimal = Decimal.Subtract(Decimal.Parse(ResolveValueName(strName, defaultObject)), New Decimal(intValue))
                    strValue = i.ToString

                Case "times", "*", "multiply"
                    Dim i As Decimal = Decimal.Multiply(Decimal.Parse(ResolveValueName(strName, defaultObject)), New Decimal(intValue))
                    strValue = i.ToString

                Case "divide", "/"
                    Dim i As Decimal = Decimal.Divide(Decimal.Parse(ResolveValueName(strName, defaultObject)), New Decimal(intValue))
                    strValue = i.ToString

                Case "mod", "%", "reminder"
                    Dim i As Decimal = Decimal.Remainder(Decimal.Parse(ResolveValueName(strName, defaultObject)), New Decimal(intValue))
                    strValue = i.ToString

            End Select

            mOutputBuffer.Append(strValue)
        Catch ex As Exception
            Trace.WriteLine(ex.StackTrace)
        End Try

    End Sub

    ''' <summary>
    ''' Decides whether a TMPL_IF or TMPL_UNLESS body renders by comparing the resolved name against
    ''' the literal value attribute.
    ''' </summary>
    Private Function processTMPL_IF(ByRef childNode As XmlNode, ByRef defaultObject As Object) As Boolean
        Try
            Dim blnVisible As Boolean = False
            Dim strName As String = childNode.Attributes("name").Value
            Dim strValue As String = childNode.Attributes("value").Value
            Dim strSource As String = ResolveValueName(strName, defaultObject)
            Dim strType As String = ""
            ' type defaults to "equal". All comparisons except "match" are case-sensitive.
            If IsNothing(childNode.Attributes("type")) Then
                strType = "equal"
            Else
                strType = childNode.Attributes("type").Value
            End If

            ' An unknown type leaves False, which TMPL_UNLESS then turns into True.
            Select Case strType.ToLower
                Case "equal", "equals"
                    blnVisible = (strSource = strValue)

                Case "include", "includes"
                    blnVisible = strSource.IndexOf(strValue) <> -1

                Case "startswith"
                    blnVisible = strSource.StartsWith(strValue)

                Case "endswith"
                    blnVisible = strSource.EndsWith(strValue)

                Case "match", "matches"
                    blnVisible = Regex.IsMatch(strSource, strValue, RegexOptions.IgnoreCase Or RegexOptions.Singleline)
            End Select

            If childNode.Name = "TMPL_UNLESS" Then
                blnVisible = Not blnVisible
            End If

            Return blnVisible
        Catch ex As Exception
            Trace.WriteLine(ex.StackTrace)
        End Try

        ' A missing name or value attribute throws before the inversion, so both TMPL_IF and
        ' TMPL_UNLESS render nothing.
        Return False
    End Function

    ''' <summary>
    ''' With AddParam("user", u), "user.Name" reads u.Name. "item.Name" with no "item" parameter is
    ''' read as the path item.Name on defaultObject. "default.title" drops the prefix, but a
    ''' parameter named "title" still wins over the default object's property.
    ''' </summary>
    Private Function ResolveValueName(ByVal varName As String, ByRef defaultObject As Object) As String
        If varName.IndexOf(".") >= 0 AndAlso Not varName.StartsWith("default.") Then
            Dim valuePrefix As String = varName.Substring(0, varName.IndexOf("."))
            Dim valueSuffix As String = varName.Substring(varName.IndexOf(".") + 1)
            If mParam.ContainsKey(valuePrefix) Then
                Return getStringProperty(mParam(valuePrefix), valueSuffix)
            Else
                Return getStringProperty(defaultObject, varName)
            End If
        ElseIf varName.StartsWith("default.") Then
            varName = varName.Substring(varName.IndexOf(".") + 1)
        End If

        If mParam.ContainsKey(varName) Then
            ' A non-string parameter is converted implicitly to String on return.
            Return mParam(varName)
        Else
            Return getStringProperty(defaultObject, varName)
        End If
    End Function

    ''' <summary>
    ''' Unlike ResolveValueName, a dotted prefix is not checked against mParam; an unknown prefix
    ''' yields Nothing and so an empty list. The suffix is not split further, so "a.b.c" looks for a
    ''' property literally named "b.c" and finds none.
    ''' </summary>
    Private Function ResolveListName(ByVal varName As String, ByRef defaultObject As Object) As ArrayList
        If varName.IndexOf(".") >= 0 AndAlso Not varName.StartsWith("default.") Then
            Dim valuePrefix As String = varName.Substring(0, varName.IndexOf("."))
            Dim valueSuffix As String = varName.Substring(varName.IndexOf(".") + 1)
            Return getListProperty(mParam(valuePrefix), valueSuffix)
        ElseIf varName.StartsWith("default.") Then
            varName = varName.Substring(varName.IndexOf(".") + 1)
        End If

        If mParam.ContainsKey(varName) Then
            Return mParam(varName)
        Else
            Return getListProperty(defaultObject, varName)
        End If
    End Function

    ''' <summary>
    ''' Reads a public property, or one nested level "a.b", by reflection. The text after the first
    ''' dot is used whole, so "a.b.c" finds nothing. Nothing as the intermediate value throws and is
    ''' caught. Any failure returns an HTML comment marker, which is also what TMPL_IF compares
    ''' against.
    ''' </summary>
    Private Function getStringProperty(ByRef objSource As Object, ByVal propName As String) As String
        If Not IsNothing(objSource) Then
            Dim objType As Type = objSource.GetType()
            Dim objProp As PropertyInfo
            Try
                If propName.IndexOf(".") >= 0 Then
                    Dim subObjName As String = propName.Substring(0, propName.IndexOf("."))
                    Dim subPropName As String = propName.Substring(propName.IndexOf(".") + 1)
                    objProp = objType.GetProperty(subObjName)
                    If Not IsNothing(objProp) AndAlso objProp.CanRead Then
                        Dim objSubProp As Object = objProp.GetValue(objSource, Nothing)
                        objProp = objSubProp.GetType().GetProperty(subPropName)
                        If Not IsNothing(objProp) AndAlso objProp.CanRead Then
                            ' CType converts simple values such as Integer to text; objects with
                            ' no conversion to String throw and fall through to the marker.
                            Return CType(objProp.GetValue(objSubProp, Nothing), String)
                        End If
                    End If
                Else
                    objProp = objType.GetProperty(propName)
                    If Not IsNothing(objProp) AndAlso objProp.CanRead Then
                        Return CType(objProp.GetValue(objSource, Nothing), String)
                    End If
                End If
            Catch ex As Exception
                Trace.WriteLine(ex.StackTrace)
            End Try
        End If

        Return String.Format("<!-- [undefined:{0}] -->", propName)
    End Function

    ''' <summary>
    ''' Only a real ArrayList is accepted; any other collection type fails the cast, and an empty
    ''' list is returned instead.
    ''' </summary>
    Private Function getListProperty(ByRef objSource As Object, ByVal propName As String) As ArrayList
        If Not IsNothing(objSource) Then
            Dim objType As Type = objSource.GetType()
            Dim objProp As PropertyInfo
            Try
                objProp = objType.GetProperty(propName)
                If Not IsNothing(objProp) AndAlso objProp.CanRead Then
                    Dim objValues As Object = objProp.GetValue(objSource, Nothing)
                    Return CType(objValues, ArrayList)
                End If
            Catch ex As Exception
                Trace.WriteLine(ex.StackTrace)
            End Try
        End If

        Return New ArrayList
    End Function

    ''' <summary>
    ''' A missing attribute, or a node with no attribute collection, throws inside the Try and
    ''' yields defaultValue.
    ''' </summary>
    Private Function XML_getAttribute(ByRef node As XmlNode, ByVal attrName As String, Optional ByVal defaultValue As String = "") As String
        Try
            Return node.Attributes(attrName).InnerText
        Catch ex As Exception

        End Try

        Return defaultValue
    End Function
End Class
