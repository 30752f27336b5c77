Imports System.IO

''' <summary>
''' Test helper: a calling program's check-box array, late-bound by cWhichChecked and xcSetChecked.
''' </summary>
Public Class CheckBoxArray
    Public ReadOnly Values As Integer()
    Public Sub New(ByVal ParamArray values() As Integer)
        ' The constructor keeps the array itself, so writes made through Item show up in Values.
        Me.Values = values
    End Sub
    Public ReadOnly Property LBound() As Integer
        Get
            ' Fixed at 0 so a late-bound loop from LBound to UBound visits every box.
            Return 0
        End Get
    End Property
    Public ReadOnly Property UBound() As Integer
        Get
            Return Values.Length - 1
        End Get
    End Property
    Default Public Property Item(ByVal i As Integer) As Integer
        Get
            Return Values(i)
        End Get
        Set(ByVal value As Integer)
            Values(i) = value
        End Set
    End Property
End Class

Public Class HelperTest

    <Fact>
    Public Sub CsvPackAndUnpack()
        Dim csv As New CsvFormatter
        ' Fields holding a comma or quote are quoted with inner quotes doubled, vbLf becomes
        ' &#x0A;, and the trailing empty fields are dropped.
        Dim line As String = csv.gPack({"a", "b,c", "say ""hi""", "x" & vbLf & "y", "", ""})
        Assert.Equal("a,""b,c"",""say """"hi"""""",x&#x0A;y", line)
        Assert.Equal({"a", "b,c", "say ""hi""", "x" & vbLf & "y"}, csv.gUnpack(line))
        ' An empty field unpacks to Nothing, not an empty string.
        Assert.Equal({"a", Nothing, "b"}, csv.gUnpack("a,,b"))
        ' The delimiter and quote characters can be given for unpacking.
        Assert.Equal({"a", "b"}, csv.gUnpack("'a';b", ";", "'"))
        ' Elements holding the delimiter or quote in use are quoted, so they come back whole.
        Assert.Equal({"x;y", "p|q"}, csv.gUnpack(csv.gPack({"x;y", "p|q"}, ";"c, "|"c), ";", "|"))
        Assert.Equal("x-y-", csv.sReplaceChr("x--y--", "--", "-"))
    End Sub

    <Fact>
    Public Sub StringHelpers()
        ' With "Y", "、" and comma separators, even repeated ones, become " | ". With "N", only the
        ' doubled space collapses.
        Assert.Equal("a | b | c", cFormat("a、 b,,c", "Y"))
        Assert.Equal("a、b c", cFormat("a、b  c", "N"))
        Assert.Equal("a--b", cReplaceChr("axb", "x", "--"))
        Assert.Equal("a-b-", cReplaceChr("aXbX", "X", "-"))
        Assert.Equal("coop", cCutOut("co-op", "-"))
        ' Removing "-" from "--" is expected to leave a single "-".
        Assert.Equal("-", cCutOut("--", "-"))
        Assert.Equal("data", cTopWord("data base"))
        Assert.Equal("ab", cCutTrailingCR("ab" & vbCrLf & vbLf))
        ' Text up to Chr(0) is kept, with trailing spaces trimmed.
        Assert.Equal("ab", cExtractFromFF("ab  " & Chr(0) & "zz"))
        Dim s As String = "a" & vbTab & "b" & vbTab
        ' The count of replaced tabs is returned, and s itself is changed to use →.
        Assert.Equal(2, cReplaceTab(s))
        Assert.Equal("a→b→", s)
        ' The CRLF and the lone CR each count once, and the final LF is not counted.
        Assert.Equal(2, cCountCR("a" & vbCrLf & "b" & vbCr & "c" & vbLf))
        ' Letters stay as they are and a space becomes "_". "(" becomes %28, and non-ASCII
        ' characters become their UTF-8 bytes percent-encoded, three per character here.
        Assert.Equal("a_%28%E3%81%82%E8%AA%9E", GetUrlChar("a"c) & GetUrlChar(" "c) & GetUrlChar("("c) & GetUrlChar("あ"c) & GetUrlChar("語"c))
        Assert.True(cCharsInURL("/"c))
        Assert.False(cCharsInURL("<"c))
        Dim tbl As String() = {"abc"}
        ' "Abc" matches "abc" regardless of case, so only "x" is appended, growing the array.
        cSaveWord("Abc", tbl)
        cSaveWord("x", tbl)
        Assert.Equal({"abc", "x"}, tbl)
        Assert.True(cCompareFlection("ran", {"run", "ran"}))
        ' Matching of inflections is case-sensitive.
        Assert.False(cCompareFlection("Ran", {"run", "ran"}))
    End Sub

    <Fact>
    Public Sub RegularExpressions()
        Dim er As Boolean
        Assert.True(cEvaluateRegExp("abc", "^a", er))
        Assert.False(cEvaluateRegExp("", "a", er))
        ' An empty pattern matches any text, and "\" still matches empty text.
        Assert.True(cEvaluateRegExp("x", "", er))
        Assert.True(cEvaluateRegExp("", "\", er))
        Using box As New MessageBoxAnswer()
            ' The invalid pattern "(" returns False, raises exactly one message box and sets er.
            Assert.False(cEvaluateRegExp("abc", "(", er))
            Assert.Single(box.Captions)
        End Using
        Assert.True(er)
    End Sub

    <Fact>
    Public Sub PartOfSpeechNames()
        Assert.Equal(2S, cGetPartCode(cstVERB))
        ' An English part name is not recognised and gives code 0.
        Assert.Equal(0S, cGetPartCode("noun"))
        Assert.Equal(cstJapADJ, cGetPartName(cstAdj))
        Assert.Equal(cstEngPP, cGetPartName_E(cstPP))
        Assert.Equal(cstJapADV, cTransPartEJ(cstADV))
        Assert.Equal("", cTransPartEJ("X"))
        Assert.Equal(cstCONJ, cTransPartJE(cstJapCONJ))
        ' Unknown Japanese gives "-1", while unknown English and empty input give "".
        Assert.Equal("-1", cTransPartJE("果物"))
        Assert.Equal("", cTransPartJE(""))
    End Sub

    <Fact>
    Public Sub FileNamesAndDates()
        Assert.Equal("b.tob", cExtractFileName("C:\a\b.tob"))
        Assert.Equal("C:\a", cExtractPath("C:\a\b.tob"))
        ' Without a backslash, the whole name is returned as the path.
        Assert.Equal("b.tob", cExtractPath("b.tob"))
        Assert.Equal("tob", cFileExpander("b.tob"))
        Assert.Equal("a.b", cOmitExpansion("a.b.tob"))
        ' Only the last extension is removed, and a name with no dot gets a trailing ".".
        Assert.Equal("dic.", cOmitExpansion("dic"))
        ' Month 13 rolls over into January of the following year.
        Assert.Equal(New Date(2021, 1, 1), cToDate("2020/13/1"))
        Assert.Equal("2026/3/4", cFromDate(New Date(2026, 3, 4)))
        Dim started As Date = Now
        cWait(1)
        Assert.True(Now >= started.AddSeconds(1))
    End Sub

    <Fact>
    Public Sub CheckBoxArrays()
        ' Value 1 shows as "@" and 0 as "x", but an array with no box set gives an empty string.
        Assert.Equal("x@x", cWhichChecked(New CheckBoxArray(0, 1, 0)))
        Assert.Equal("", cWhichChecked(New CheckBoxArray(0, 0)))
        Dim boxes As Object = New CheckBoxArray(0, 1, 1, 1)
        ' Each "@" sets a box to 1 and each "x" to 0, and boxes past the end of the string are
        ' cleared.
        xcSetChecked(boxes, "@x@")
        Assert.Equal({1, 0, 1, 0}, boxes.Values)
    End Sub
End Class
