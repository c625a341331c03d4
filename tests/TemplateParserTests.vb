Imports System.IO
Imports GoogleMapsEditor

''' <summary>
''' The rules of TemplateParser that the layouts rest on.
''' </summary>
Public Class TemplateParserTests

    ''' <summary>
    ''' Plain properties the parser reads by name, including the dotted path Inner.Name.
    ''' </summary>
    Public Class Item
        Public Property Name As String
        Public Property Group As String
        Public Property Inner As Item
    End Class

    ''' <summary>
    ''' Arguments alternate name and value, so an odd count fails at params(i + 1).
    ''' </summary>
    Private Shared Function Render(ByVal template As String, ByVal ParamArray params() As Object) As String
        Dim tp As New TemplateParser
        tp.Template = template
        For i As Integer = 0 To params.Length - 1 Step 2
            tp.AddParam(CStr(params(i)), params(i + 1))
        Next
        Return tp.output()
    End Function

    ''' <summary>
    ''' The two a items come first, so grouping by key gives two runs.
    ''' </summary>
    Private Shared Function Items() As ArrayList
        Return New ArrayList From {New Item With {.Name = "A1", .Group = "a"}, New Item With {.Name = "A2", .Group = "a"}, New Item With {.Name = "B1", .Group = "b"}}
    End Function

    <Fact>
    Public Sub LoopsShowHeadAndFootOncePerListOrPerKeyGroup()
        Dim body As String = "<TMPL_HEAD>[<TMPL_VAR name=""Group"" />:</TMPL_HEAD><TMPL_VAR name=""Name"" /><TMPL_FOOT>]</TMPL_FOOT></TMPL_LOOP>"
        ' Without a key, the head shows once with the first item's Group and the foot once at the
        ' end.
        Assert.Equal("[a:A1A2B1]", Render("<TMPL_LOOP name=""L"">" & body, "L", Items()))
        ' With key=Group, the head and foot wrap each run of items sharing a Group value.
        Assert.Equal("[a:A1A2][b:B1]", Render("<TMPL_LOOP name=""L"" key=""Group"">" & body, "L", Items()))
        ' The default. prefix names the same parameter.
        Assert.Equal("[a:A1A2B1]", Render("<TMPL_LOOP name=""default.L"">" & body, "L", Items()))
        ' An unknown list renders nothing, not even head or foot.
        Assert.Equal("", Render("<TMPL_LOOP name=""Missing"">" & body))
    End Sub

    <Fact>
    Public Sub IfAndUnlessCompareByType()
        Dim t As String = "<TMPL_IF name=""V"" value=""Maps"">1</TMPL_IF>" &
                          "<TMPL_IF name=""V"" value=""oog"" type=""include"">2</TMPL_IF>" &
                          "<TMPL_IF name=""V"" value=""Goo"" type=""startswith"">3</TMPL_IF>" &
                          "<TMPL_IF name=""V"" value=""Maps"" type=""endswith"">4</TMPL_IF>" &
                          "<TMPL_IF name=""V"" value=""^google\s"" type=""match"">5</TMPL_IF>" &
                          "<TMPL_IF name=""V"" value=""x"" type=""unknown"">6</TMPL_IF>" &
                          "<TMPL_UNLESS name=""V"" value=""x"" type=""unknown"">7</TMPL_UNLESS>" &
                          "<TMPL_UNLESS name=""V"" value=""Google Maps"">8</TMPL_UNLESS>" &
                          "<TMPL_UNLESS name=""V"">9</TMPL_UNLESS>"
        ' For Google Maps, exact equality fails 1, while include, startswith, endswith and the
        ' lowercase regex pass 2 to 5. An unknown type is false, hiding 6 and showing 7; equality
        ' hides 8, and a non-empty value hides 9.
        Assert.Equal("23457", Render(t, "V", "Google Maps"))
    End Sub

    <Fact>
    Public Sub CalcAppliesItsMethodOrWritesNothing()
        Dim t As String = "<TMPL_CALC name=""N"" method=""plus"" value=""3"" />,<TMPL_CALC name=""N"" method=""-"" value=""3"" />," &
                          "<TMPL_CALC name=""N"" method=""times"" value=""3"" />,<TMPL_CALC name=""N"" method=""divide"" value=""4"" />," &
                          "<TMPL_CALC name=""N"" method=""mod"" value=""3"" />,<TMPL_CALC name=""N"" method=""pow"" value=""3"" />," &
                          "<TMPL_CALC name=""N"" method=""/"" value=""0"" />,<TMPL_CALC name=""S"" method=""plus"" value=""1"" />"
        ' Each tag starts from 7, not the previous result: 7+3, 7-3, 7*3, 7/4, 7 mod 3. pow,
        ' division by zero and the non-numeric S write nothing.
        Assert.Equal("10,4,21,1.75,1,,,", Render(t, "N", "7", "S", "abc"))
    End Sub

    <Fact>
    Public Sub VarPatternsAndFilters()
        Dim t As String = "<TMPL_VAR name=""V"" filter=""url"" />|<TMPL_VAR name=""V"" filter=""url%-"" />|" &
                          "<TMPL_VAR name=""H"" filter=""htmlencode"" />|<TMPL_VAR name=""E"" filter=""htmldecode"" />|" &
                          "<TMPL_VAR name=""V"" filter=""upper"" />|<TMPL_VAR name=""V"" filter=""lower"" />|<TMPL_VAR name=""V"" filter=""none"" />|" &
                          "<TMPL_VAR name=""U"" pattern=""id=(?&lt;value&gt;\d+)"" />|<TMPL_VAR name=""U"" pattern=""page/(\w+)"" />|<TMPL_VAR name=""U"" pattern=""zzz(\d)"" />"
        ' url writes space as + and / as %2f, and url%- turns % into -. pattern writes the named
        ' value group, else the first group, else the whole value when nothing matches.
        Assert.Equal("a+B%2f|a+B-2f|&lt;b&gt;|<b>|A B/|a b/|a B/|42|x|http://h/page/x?id=42",
                     Render(t, "V", "a B/", "H", "<b>", "E", "&lt;b&gt;", "U", "http://h/page/x?id=42"))
    End Sub

    <Fact>
    Public Sub IncludeIsVerbatimFromTheTemplateFolderAndCdataIsSubstituted()
        Dim dir As String = Ui.TempDir()
        File.WriteAllText(Path.Combine(dir, "part.inc"), "<b><TMPL_VAR name=""V"" /></b>")
        File.WriteAllText(Path.Combine(dir, "tmpl_x.html"),
                          "<TMPL><TMPL_INCLUDE filename=""part.inc"" /><TMPL_INCLUDE filename=""missing.inc"" />" &
                          "<TMPL_CDATA><![CDATA[var v='[% V | upper %]'; if (a < b) {}]]></TMPL_CDATA></TMPL>")
        Dim tp As New TemplateParser
        tp.AddParam("V", "map")
        tp.Load(Path.Combine(dir, "tmpl_x.html"))
        ' The include is inserted verbatim from the template's folder, so its TMPL_VAR stays
        ' unexpanded, and a missing one writes nothing. Inside CDATA, [% %] is substituted and <
        ' kept; parameters added before Load still apply.
        Assert.Equal("<b><TMPL_VAR name=""V"" /></b>var v='MAP'; if (a < b) {}", tp.output())
    End Sub

    <Fact>
    Public Sub GmeTtAttributesAreSubstitutedOthersKeptAndEmptyElementsClosed()
        Dim t As String = "<a gme_tt=""1"" href=""[% U %]"" title=""[%P.Name|upper%]"">x</a><a href=""[% U %]"">y</a><br/>"
        ' Only elements marked gme_tt get [% %] attributes substituted, spaces optional, and the
        ' marker is dropped; <br/> becomes <br />.
        Assert.Equal("<a href=""http://h/"" title=""NAME"">x</a><a href=""[% U %]"">y</a><br />",
                     Render(t, "U", "http://h/", "P", New Item With {.Name = "name"}))
    End Sub

    <Fact>
    Public Sub NamesResolveFromParametersThenTheLoopItemElseUndefined()
        Dim inner As New Item With {.Name = "in"}
        Dim list As New ArrayList From {New Item With {.Name = "A", .Group = "g", .Inner = inner}}
        Dim t As String = "<TMPL_LOOP name=""L""><TMPL_VAR name=""Group"" />,<TMPL_VAR name=""default.Group"" />,<TMPL_VAR name=""Inner.Name"" />," &
                          "<TMPL_VAR name=""P.Name"" />,<TMPL_VAR name=""Nope"" /></TMPL_LOOP>"
        ' Parameters win over the loop item, so Group gives G, not g. A name neither defines gives
        ' an undefined comment.
        Assert.Equal("G,G,in,p,<!-- [undefined:Nope] -->",
                     Render(t, "L", list, "Group", "G", "P", New Item With {.Name = "p"}))
        ' LatitudeDMSs writes degrees/minutes/seconds, 35/0/0.0 for 35.
        Assert.Equal("35/0/0.0", Render("<TMPL_VAR name=""P.LatitudeDMSs"" />", "P", New GPoint("35", "139")))
    End Sub

End Class
