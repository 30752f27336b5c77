''' <summary>
''' Checks the text layouts built from entries: full list lines, single-line and block listings
''' driven by option objects, and abbreviation, sample and content lines. It also covers numbered
''' concatenation and the reset and clone behaviour of four option classes. The expected strings
''' spell out every separator, column indent and vbCr line end, and show that a line break inside a
''' field becomes vbLf plus an indent.
''' </summary>
Public Class EntryTextTest

    ''' <summary>
    ''' Returns a fresh verb entry with four inflections and level 2 on each call, so no test sees
    ''' changes made by another.
    ''' </summary>
    Private Shared Function Run() As TerminologyItem_A
        Dim e As TerminologyItem_A = NewEntry("run", "走る", cstVERB, flections:={"ran", "run", "running", "runs"})
        e.Level = "2"
        Return e
    End Function

    <Fact>
    Public Sub ListEntryFull()
        ' Level "2" is rendered as two stars after the translation, the part appears as (動詞), and
        ' the inflections follow on a six-space indented line.
        Assert.Equal("run  (動詞)  走る   **" & vbCr & "      【語尾変化】 ran run running runs" & vbCr, cEditListEntryFull(Run()))
        Dim e As TerminologyItem_A = NewEntry("zone", "区域", "", abbreviation:="ZN")
        e.Level = "high" : e.Example = "a" & vbCr & "b"
        ' A non-numeric level appears in brackets, and with an empty part the abbreviation sits in
        ' parentheses after the headword. The vbCr inside Example becomes vbLf followed by six
        ' spaces.
        Assert.Equal("zone (ZN)  区域   [high]" & vbCr & "      【用例・解説】 a" & vbLf & "      b " & vbCr, cEditListEntryFull(e))
        Assert.Equal("", cEditListEntryFull(Nothing))
    End Sub

    <Fact>
    Public Sub LineSingleFollowsTheOption()
        Dim apple As TerminologyItem_A = NewEntry("apple", "りんご | 林檎", cstNoun, flections:={"apples", "", "", ""})
        ' With default view options the part appears in 【】, and the translations go on their own
        ' line joined by "、". Each empty inflection slot still adds a trailing space.
        Assert.Equal("apple  【名詞】" & vbCr & "      りんご、林檎" & vbCr & "      【語尾変化】 apples   " & vbCr,
                     cEditLineSingle(apple, New TermViewOption))

        Dim zone As TerminologyItem_A = NewEntry("zone", "区域 | 地帯", cstNoun, abbreviation:="ZN", flections:={"zones", "", "", ""})
        zone.Level = "3"
        zone.Example = "time zone"
        Dim opt As New TermEditListOption With {.EditItems = 0, .ItemsIncluded = 1}
        ' EditItems 0 with ItemsIncluded 1 packs headword, part and translations onto one line,
        ' keeps " | ", and shows neither Level nor Example.
        Assert.Equal("zone (ZN)  【名詞】    区域 | 地帯" & vbCr, cEditLineSingle(zone, opt))
        zone.Jword = "区域 | " & vbCr & "地帯"
        opt.EditItems = 1 : opt.ListingPart = 0 : opt.Listinglevel = 1 : opt.ListingExample = 1
        ' ListingPart 0 drops the part, and Listinglevel 1 adds a level line where 3 becomes three
        ' stars. ListingExample 1 adds a starred header with the example indented below it, and
        ' the vbCr in Jword becomes vbLf plus an indent.
        Assert.Equal("zone (ZN)  " & vbCr & "      区域 | " & vbLf & "      地帯" & vbCr & "      ◎レベル ***" & vbCr &
                     "      【用例・解説】　☆　☆　☆　☆　☆　☆" & vbLf & "          time zone " & vbCr, cEditLineSingle(zone, opt))
    End Sub

    <Fact>
    Public Sub LineBlockNumbersPartsAndShowsTheDictionaryOnlyWhenAsked()
        Dim tbl(2) As TermsListEntry
        tbl(0).Title_1.tag = "run" : tbl(0).PartSeq = 1 : tbl(0).OriginalEntry = Run() : tbl(0).OriginalDic = "辞書A"
        tbl(1).PartSeq = 2 : tbl(1).OriginalEntry = NewEntry("run", "走ること", cstNoun) : tbl(1).OriginalDic = "\\"
        tbl(2).PartSeq = 12 : tbl(2).OriginalEntry = NewEntry("run", "運行", cstNoun)
        ' Only the element with Title_1.tag set gets the headword line. PartSeq 1 and 2 become ①
        ' and ②, and 12 is expected as ⑩. OriginalDic "\\" is shown as 複数, and an empty dictionary
        ' adds no line.
        cEditLineBlock(tbl, New TermEditListOption, True)
        Assert.Equal({"run  【動詞】", "  ①  走る", "    ◎レベル **", "    【語尾変化】 ran run running runs", "    【登録訳語集】　辞書A"}, tbl(0).Lines)
        ' StartPos 6 is the one-based position of 【 in "run  【動詞】", after five characters.
        Assert.Equal(6, tbl(0).PartMarking.StartPos)
        Assert.Equal({"  ②  走ること", "    【登録訳語集】　複数"}, tbl(1).Lines)
        Assert.Equal({"  ⑩  運行"}, tbl(2).Lines)
        ' Passing False drops the dictionary line from every element.
        cEditLineBlock(tbl, New TermEditListOption, False)
        Assert.Equal({"  ②  走ること"}, tbl(1).Lines)
    End Sub

    <Fact>
    Public Sub AbbreviationSampleAndContentLines()
        Dim cpu As TerminologyItem_A = NewEntry("central processing unit", "中央処理装置", cstNoun, abbreviation:="CPU")
        ' With meaning 1 of 1, abbreviation, full term and translation share one line.
        Assert.Equal("CPU   central processing unit (中央処理装置)" & vbCr, cEditAbbrevEntry(1, 1, cpu))
        ' With meaning 1 of 2, the abbreviation gets its own line and the meaning is numbered (1)
        ' beneath it.
        Assert.Equal("CPU" & vbCr & "    (1) central processing unit (中央処理装置)" & vbCr, cEditAbbrevEntry(1, 2, cpu))
        cpu.Example = "a" & vbLf & "b"
        Assert.Equal("    (2) central processing unit (中央処理装置)" & vbCr & "      【用例・解説】 a　⏎　b" & vbCr, cEditAbbrevEntry(2, 2, cpu))
        Assert.Equal("central processing unit (CPU)   中央処理装置" & vbCr, cEditSampleEntry(cpu))
        Assert.Equal("(名詞) 中央処理装置", cEntryContent(cpu))
        cpu.part = ""
        ' An empty part leaves only the leading space before the translation.
        Assert.Equal(" 中央処理装置", cEntryContent(cpu))
    End Sub

    <Fact>
    Public Sub ConcatenationNumbersTheItems()
        ' Each \n starts a new numbered group whose items are joined with "、". Groups after the
        ' first go on a new line indented by three spaces.
        Assert.Equal("1) a、b" & vbCr & "   2) c", cChangeConcatenation("\n|a|b|\n|c", 3))
        Assert.Equal("x、y", cChangeConcatenation("x | y", 3))
        ' Combined, the two calls produce the group number "1) " followed by the item.
        Assert.Equal("1) a", cGetNumber("\n", 0, 2) & cGetNumber("a", 1, 2))
        ' Inner vbCr become vbLf plus the given two spaces, and the final vbCr is dropped.
        Assert.Equal("a" & vbLf & "  b", cPadSpace("a" & vbCr & "b" & vbCr, 2))
        ' A string whose only vbCr is at the end comes back unchanged.
        Assert.Equal("a" & vbCr, cPadSpace("a" & vbCr, 2))
    End Sub

    <Fact>
    Public Sub OptionsResetAndCloneIndependently()
        Dim view As New TermViewOption With {.ListingExample = 0, .CR = 0, .FontSize = 5}
        Dim viewCopy As TermViewOption = view.Clone()
        ' gReset restores ListingExample and CR to 1 but leaves FontSize at 5, and the clone keeps
        ' CR 0, so the two are independent.
        view.gReset()
        Assert.Equal(1S, view.ListingExample)
        Assert.Equal(1S, view.CR)
        Assert.Equal(5S, view.FontSize)
        Assert.Equal(0S, viewCopy.CR)

        Dim list As New TermEditListOption With {.FontSize = 9, .ListingExample = 1}
        Dim listCopy As TermEditListOption = list.Clone()
        ' This class resets to different defaults: FontSize becomes 1 and ListingExample 0.
        list.gReset()
        Assert.Equal(1S, list.FontSize)
        Assert.Equal(0S, list.ListingExample)
        Assert.Equal(9S, listCopy.FontSize)

        Dim confirm As New TermEditConfirmOption With {.SourceFlection = 1, .MarkColorTitle = 0, .SourceFlectionDic = "a.tob"}
        Dim confirmCopy As TermEditConfirmOption = confirm.Clone()
        ' Reset also points SourceFlectionDic at a file ending in 基礎単語.tob, while the clone keeps
        ' its own path.
        confirm.gReset()
        Assert.Equal(1S, confirm.SourceFlection)
        Assert.Equal(1S, confirm.MarkColorTitle)
        Assert.EndsWith("基礎単語.tob", confirm.SourceFlectionDic)
        Assert.Equal("a.tob", confirmCopy.SourceFlectionDic)

        Dim transfer As New TermEditTransferOption With {.EntryDuplicate = 0, .InheritCase = 0}
        Dim transferCopy As TermEditTransferOption = transfer.Clone()
        transfer.gReset()
        Assert.Equal(1S, transfer.EntryDuplicate)
        Assert.Equal(1S, transfer.InheritCase)
        Assert.Equal(0S, transferCopy.InheritCase)
    End Sub
End Class
