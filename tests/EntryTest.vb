''' <summary>
''' Exercises the entry type TerminologyItem_A and the helpers around it: setting and reading fields
''' by named argument, turning an abbreviation into the headword, merging two entries, packing
''' translation lists and comparing inflections. Each test builds entries with NewEntry and checks
''' fields directly. The expected values record how omitted arguments are treated, for example
''' whether a field is cleared or kept.
''' </summary>
Public Class EntryTest

    <Fact>
    Public Sub SetAndGetElements()
        Dim e As New TerminologyItem_A
        e.gSetElements(Eword:="data", Jword:="データ", Level:="2")
        ' Omitting Jword in this second call clears it, so Jword reads back empty rather than
        ' keeping the earlier value.
        e.gSetElements(Eword:="datum")
        Assert.Equal("datum", e.Eword)
        Assert.Equal("", e.Jword)
        ' The _A variant changes only the named arguments: Eword keeps "datum", and an explicit
        ' empty Level is stored as empty.
        e.gSetElements_A(Jword:="資料", Level:="")
        Assert.Equal("datum", e.Eword)
        Assert.Equal("資料", e.Jword)
        Assert.Equal("", e.Level)
        Dim ew As String = ""
        Dim jw As String = Nothing
        ' ew receives the headword, while jw, passed in as Nothing, is expected to come back
        ' Nothing even though Jword holds text.
        e.gGetElements(Eword:=ew, Jword:=jw)
        Assert.Equal("datum", ew)
        Assert.Null(jw)
    End Sub

    <Fact>
    Public Sub AbbreviationBecomesTheHeadword()
        Dim e As TerminologyItem_A = NewEntry("central processing unit", "中央処理装置", cstNoun, abbreviation:="CPU")
        e.Level = "1"
        Dim ew As String = e.Eword, jw As String = e.Jword, part As String = cstVERB, abbr As String = e.Abbreviation
        ' The abbreviation CPU becomes the headword and Abbreviation is cleared. The full term is
        ' put before the translation, joined by "|", and the plural CPUs is derived. The verb
        ' passed as part does not replace the noun, and Level survives.
        e.gSetAbbreviation(Eword:=ew, Jword:=jw, part:=part, Abbreviation:=abbr)
        Assert.Equal("CPU", e.Eword)
        Assert.Equal("", e.Abbreviation)
        Assert.Equal("central processing unit|中央処理装置", e.Jword)
        Assert.Equal(cstNoun, e.part)
        Assert.Equal("CPUs", e.Flection1)
        Assert.Equal("1", e.Level)
        ' A full term already among the translations is not added again.
        jw = "central processing unit|中央処理装置"
        e.gSetAbbreviation(Eword:=ew, Jword:=jw)
        Assert.Equal("central processing unit|中央処理装置", e.Jword)
    End Sub

    <Fact>
    Public Sub MergeRules()
        Dim base As TerminologyItem_A = NewEntry("cache", "キャッシュ", cstNoun)
        base.Original = "Cache" : base.Example = "A" : base.TermClass = "情報" : base.Level = "2"
        Dim other As TerminologyItem_A = NewEntry("cache", "キャッシュ | 隠し場所", cstNoun, abbreviation:="C")
        other.Original = "cache" : other.Example = "B" : other.TermClass = "一般"

        ' Worked example: Jword takes the union, Abbreviation comes from the only side that has
        ' one, and Originals differing only in case keep base's. Examples join with " / ", classes
        ' join with " | ", and Level comes from base.
        Dim m As TerminologyItem_A = New GlossaryEntry().gMerge(base, other)
        Assert.Equal("キャッシュ | 隠し場所", m.Jword)
        Assert.Equal("C", m.Abbreviation)
        Assert.Equal("Cache", m.Original)
        Assert.Equal("A / B", m.Example)
        Assert.Equal("情報 | 一般", m.TermClass)
        Assert.Equal("2", m.Level)

        other.Original = "JIS"
        ' Once the Originals differ beyond case, gMerge joins them with " / ".
        Assert.Equal("Cache / JIS", New GlossaryEntry().gMerge(base, other).Original)
        ' cMerge joins differing Originals with " | " instead, and base's Jword is left untouched.
        Dim c As TerminologyItem_A = cMerge(base, other)
        Assert.Equal("Cache | JIS", c.Original)
        Assert.Equal("A / B", c.Example)
        Assert.Equal("2", c.Level)
        Assert.Equal("キャッシュ", base.Jword)
    End Sub

    <Fact>
    Public Sub PackJword()
        ' Items split on "|" with or without spaces, duplicates are dropped, and the output always
        ' uses " | ". The comparison is case-sensitive, so B and b are both kept.
        Assert.Equal("a | b | c", cPackJword("a | b", "b|c"))
        Assert.Equal("B | b", cPackJword("B", "b"))
        Assert.Equal("x", cPackJword("", "x"))
        ' A leading \n marker stays glued to the preceding item instead of getting its own
        ' separator.
        Assert.Equal("1) a\n | b", cPackJword("1) a", "\n | b"))
        Assert.Equal("a\b | \n | c", cPackJword("a\b", "c"))
    End Sub

    <Fact>
    Public Sub IdenticalFlectionsKeepTheirOrder()
        Dim a As TerminologyItem_A = NewEntry("run", "", cstVERB, flections:={"ran", "run", "running", "runs"})
        Dim b As TerminologyItem_A = NewEntry("run", "", cstVERB, flections:={"ran", "run", "running", "runs"})
        ' The four inflection slots are compared position by position.
        Assert.True(cIsIdenticalFlections(a, b))
        b.Flection1 = "run" : b.Flection2 = "ran"
        ' Swapping slots 1 and 2 makes the entries differ even though they hold the same words.
        Assert.False(cIsIdenticalFlections(a, b))
    End Sub
End Class
