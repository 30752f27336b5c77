Imports System.IO

''' <summary>
''' Each test writes its own sample TOB under a different name through the TobSample helpers, opens
''' it, and ends with gRelease so the file is no longer held.
''' </summary>
Public Class TobFileTest

    <Fact>
    Public Sub CreatedTobOpensWithHeaderAndEntries()
        Dim tob As TobFileManager = OpenSampleTob("create.tob")
        Assert.Equal("A", tob.TobType)
        Assert.Equal("a", tob.TermType)
        Assert.Equal("試験用訳語集", tob.GlossaryName)
        Assert.Equal("原著", tob.OriginalDocument)
        Assert.Equal("情報処理", tob.ApplicationField)
        Assert.Equal("テスト", tob.GlossaryComment)
        Assert.Equal("編集者", tob.Editors)
        Assert.Equal("発行者", tob.Publisher)
        Assert.Equal("初版", tob.History)
        Assert.Equal("メモ", tob.EditorsMemoHD2)
        Assert.True(tob.ProductType)
        Assert.True(tob.PermitExtract)
        Assert.False(tob.PermitList)
        Assert.True(tob.Abbreviation)
        ' All seven sample entries come back in the order they were added, and FileSize matches
        ' the length of the file on disk.
        Assert.Equal(7, tob.nEntry)
        Assert.Equal(New FileInfo(tob.GlossaryPath).Length, tob.FileSize)
        Dim expected As TerminologyItem_A() = SampleEntries()
        For i As Integer = 0 To expected.Length - 1
            Dim e As TerminologyItem_A = tob.gItem(i)
            Assert.Equal(expected(i).Eword, e.Eword)
            Assert.Equal(expected(i).Jword, e.Jword)
            Assert.Equal(expected(i).part, e.part)
            Assert.Equal(expected(i).Abbreviation, e.Abbreviation)
            Assert.Equal(expected(i).Letter, e.Letter)
            Assert.Equal(expected(i).Flections, e.Flections)
            Assert.Equal("", e.Example)
        Next
        ' Key 0 is the lowest key, "apple"; the key table gives the entry it points at.
        Assert.Equal("apple", tob.gReffByIndex(0).Eword)
        ' A negative key index gives Nothing instead of throwing.
        Assert.Null(tob.gReffByIndex(-1))
        tob.gRelease()
    End Sub

    ''' <summary>
    ''' Overwrites bytes in place without changing the file length, so each broken file differs from
    ''' a good sample only in the patched field.
    ''' </summary>
    Private Shared Sub Patch(ByVal p As String, ByVal offset As Integer, ByVal bytes As Byte())
        Using fs As New FileStream(p, FileMode.Open, FileAccess.Write)
            fs.Seek(offset, SeekOrigin.Begin)
            fs.Write(bytes, 0, bytes.Length)
        End Using
    End Sub

    <Fact>
    Public Sub OpenReportsEachErrorStatus()
        Dim tob As New TobFileManager
        ' gOpenOld returns a status code and cTobErrorMessage turns it into the user message; a
        ' missing file gives 1.
        Assert.Equal(1, tob.gOpenOld(TempPath("missing.tob")))
        Assert.Equal("指定の場所にファイルが存在しません。", cTobErrorMessage(1))

        Dim notTob As String = TempPath("text.tob")
        File.WriteAllText(notTob, New String("x"c, 400))
        ' A file of plain text gives 4.
        Assert.Equal(4, New TobFileManager().gOpenOld(notTob))
        Assert.Equal("TOBファイルではありません。", cTobErrorMessage(4))

        ' The version field follows the 32-byte ID field of label 0.
        Dim badTob As String = WriteSampleTob("badtype.tob")
        ' Replacing the TobType letter, "A" in the sample, gives status 2.
        Patch(badTob, 32, Text.Encoding.ASCII.GetBytes("1.0/Xa"))
        Assert.Equal(2, New TobFileManager().gOpenOld(badTob))
        Assert.Equal("このTOBファイルの形式はサポートされていません。", cTobErrorMessage(2))

        Dim badTerm As String = WriteSampleTob("badterm.tob")
        ' Replacing the TermType letter instead gives 3.
        Patch(badTerm, 32, Text.Encoding.ASCII.GetBytes("1.0/Ax"))
        Assert.Equal(3, New TobFileManager().gOpenOld(badTerm))

        ' NumberOfEntries, after the four text fields and three permission codes.
        Dim broken As String = WriteSampleTob("broken.tob")
        ' An entry count far larger than the file holds makes the open fail with 6.
        Patch(broken, 134, BitConverter.GetBytes(1000000))
        Assert.Equal(6, New TobFileManager().gOpenOld(broken))
        Assert.Equal("TOBとしてオープンできません。", cTobErrorMessage(6))
    End Sub

    <Fact>
    Public Sub SeekFindsWordsOfASentence()
        Dim tob As TobFileManager = OpenSampleTob("seek.tob")
        ' SourcePosition counts characters from 1: "The " takes 4, so "central" starts at 5 and
        ' "ran" at 29. Inflected forms reach their entries through the stored flections, "ran"
        ' giving run and "apples" giving apple.
        Dim found = Hits(tob, "The central processing unit ran Java apples.")
        Assert.Equal({"5:central processing unit:中央処理装置", "29:run:走る", "33:Java:ジャバ", "38:apple:りんご"}, found)
        ' The multi-word hit spans the whole term in the sentence.
        Dim src As New Source
        src.gLoadBuffer("The central processing unit", 0)
        src.gGetNextWord() : src.gGetNextWord()
        ' After two reads the source stands on "central", the word passed to gSeek, and exactly
        ' one entry matches.
        Assert.Equal(1, tob.gSeek("central", src, 0))
        tob.gMoveFirst(0)
        ' Elength is the length of the matched text in the sentence: 7 + 1 + 10 + 1 + 4 = 23
        ' characters.
        Assert.Equal(23, tob.Elength)
        Assert.Equal(1, tob.SeekedEntryIndex)
        Assert.Equal("中央処理装置", tob.SeekedEntry.Jword)
        Assert.False(tob.HitAbbreviation)
        tob.gMoveNext(0)
        ' Moving past the only hit sets EOE to -1.
        Assert.Equal(-1, tob.EOE)
        tob.gRelease()
    End Sub

    <Fact>
    Public Sub AbbreviationsAndCaseSensitiveEntriesHitOnlyInTheirOwnCase()
        Dim tob As TobFileManager = OpenSampleTob("case.tob")
        Dim src As New Source
        src.gLoadBuffer("CPUs", 0)
        src.gGetNextWord()
        ' The plural of the abbreviation matches the full entry, with HitAbbreviation set and
        ' Eword giving the expanded term.
        Assert.True(tob.gSeek("CPUs", src, 0) > 0)
        tob.gMoveFirst(0)
        Assert.True(tob.HitAbbreviation)
        Assert.Equal("central processing unit", tob.Eword)
        ' In lower case, neither the abbreviation nor Java matches, while the sentence in their
        ' stored case finds both.
        Assert.Empty(Hits(tob, "the cpu and java"))
        Assert.Equal({"1:central processing unit:中央処理装置", "5:Java:ジャバ"}, Hits(tob, "CPU Java"))
        tob.gRelease()
    End Sub

    <Fact>
    Public Sub MoveWalksHitsBothWays()
        Dim tob As TobFileManager = OpenSampleTob("move.tob")
        Dim src As New Source
        src.gLoadBuffer("data base system", 0)
        src.gGetNextWord()
        ' The three data entries start with the same word, so the seek returns 3, and the hits run
        ' from the shortest entry to the longest.
        Assert.Equal(3, tob.gSeek("data", src, 0))
        tob.gMoveLast(0)
        Assert.Equal("data base system", tob.Eword)
        tob.gMovePrevious(0)
        Assert.Equal("data base", tob.Eword)
        tob.gMoveFirst(0)
        Assert.Equal("data", tob.Eword)
        ' Stepping back from the first hit also sets EOE to -1.
        tob.gMovePrevious(0)
        Assert.Equal(-1, tob.EOE)
        ' A word that is not in the glossary gives no hit, and every property is cleared.
        Assert.Equal(0, tob.gSeek("banana", src, 0))
        tob.gMoveFirst(0)
        Assert.Equal(-1, tob.EOE)
        Assert.Equal("", tob.Eword)
        tob.gRelease()
    End Sub

    <Fact>
    Public Sub TransparentSeekKeepsTheLongestCompound()
        Dim tob As TobFileManager = OpenSampleTob("transparent.tob")
        tob.Transparent = True
        Dim src As New Source
        Dim words As New List(Of WordTableEntry)
        src.gLoadBuffer("the data base system works", 0)
        ' Each WordTableEntry copies the word and the Source fields read just after it, with the
        ' word itself as its only form.
        Do
            Dim w As String = src.gGetNextWord()
            Dim e As New WordTableEntry
            e.OriginalString = w
            e.Flection = {w}
            e.TermChr = src.Terminator
            e.WordPos = src.StartPos
            e.WordLen = src.Nchar
            words.Add(e)
        Loop While src.Terminator IsNot Nothing
        tob.gSeekTransparent(src, words.ToArray(), 1, 0)
        ' gMoveFirst and gMoveNext take the same 1 that was given to gSeekTransparent.
        tob.gMoveFirst(1)
        Do
            ' Every hit is the longest compound, so "data" and "data base" are never reported; 16
            ' is the length of "data base system".
            Assert.Equal("data base system", tob.Eword)
            Assert.Equal(16, tob.Elength)
            tob.gMoveNext(1)
        Loop While tob.EOE <> -1
        tob.gRelease()
    End Sub

    ''' <summary>
    ''' Calls gGetNextSample until it returns Nothing and keeps each entry's Eword in the order
    ''' found.
    ''' </summary>
    Private Shared Function Samples(ByVal tob As TobFileManager) As List(Of String)
        Dim found As New List(Of String)
        Dim e As TerminologyItem_A = tob.gGetNextSample()
        Do While e IsNot Nothing
            found.Add(e.Eword)
            e = tob.gGetNextSample()
        Loop
        Return found
    End Function

    <Fact>
    Public Sub SampleSearchFindsMultiWordEntries()
        Dim tob As TobFileManager = OpenSampleTob("sample.tob")
        ' The normal search finds multi-word entries whose first word is the given one, whatever
        ' its case, so "unit" gives nothing; the extended search also finds words later in the
        ' entry.
        tob.gSeekSampleNormal({"Data"})
        Assert.Equal({"data base", "data base system"}, Samples(tob))
        tob.gSeekSampleExtended({"unit", "system"})
        Assert.Equal({"central processing unit", "data base system"}, Samples(tob))
        tob.gSeekSampleNormal({"unit"})
        Assert.Empty(Samples(tob))
        tob.gRelease()
    End Sub

    <Fact>
    Public Sub FlectionGivesEveryFormOfTheBaseEntry()
        Dim tob As TobFileManager = OpenSampleTob("flection.tob")
        ' A form gives every form of its entry, the one it belongs to first; a word with no entry
        ' comes back alone.
        Assert.Equal({"ran", "run", "running", "runs"}, tob.gGetFlection("ran"))
        Assert.Equal({"banana"}, tob.gGetFlection("banana"))
        tob.gRelease()
    End Sub

    <Fact>
    Public Sub AlphabeticListing()
        Dim tob As TobFileManager = OpenSampleTob("list.tob")
        ' Entries: apple 0, central processing unit 1, data 2..4, Java 5, run 6.
        Assert.Equal(2, tob(4 * 2))
        Assert.Equal(3, tob.tobCapital(4))
        ' gFindTop gives the first entry at or after a letter: "d" starts at 2, and "e", which has
        ' no entries, falls on the next one, Java at 5.
        Assert.Equal(2, tob.gFindTop("d"))
        Assert.Equal(5, tob.gFindTop("e"))
        Assert.Equal(1, tob.gListPosition("data", 1, 6))
        Assert.Equal(-1, tob.gListPosition("x", 0, 6))
        Dim top As Integer = tob.gSearchStart("data", 0)
        Assert.Equal("data", tob.gReffByIndex(top).Eword)
        ' A word with no key gives 0 or less from gSearchStart.
        Assert.True(tob.gSearchStart("dog", 0) <= 0)
        Dim keys As Range = tob.gGetKeyRange("data")
        Assert.Equal(top, keys.Top)
        ' The key range for "data" starts at the key gSearchStart found and ends three keys below
        ' it.
        Assert.Equal(top + 3, keys.Bottom)
        ' From top, gAdvanceWithinRange moves to the first key inside the bounds, "data base" at
        ' top + 1, and gives -1 both when the bounds sort before top and when they sort after
        ' every key.
        Assert.Equal(top + 1, tob.gAdvanceWithinRange(top, "data b", "data c"))
        Assert.Equal(-1, tob.gAdvanceWithinRange(top, "cat", "cow"))
        Assert.Equal(-1, tob.gAdvanceWithinRange(top, "zebra", "zoo"))
        Dim rng As Range = tob.gGetRangeAlphabet("Java")
        Assert.Equal("java", tob.gReffByIndex(rng.Top).Eword.ToLower())
        tob.gRelease()
    End Sub

    <Fact>
    Public Sub ManageTheFileBeingWritten()
        Dim p As String = TempPath("written.tob")
        Dim copy As String = TempPath("copy.tob")
        Dim tob As New TobFileManager
        ' gOpenNew returns 0 on success, as gOpenOld does.
        Assert.Equal(0, tob.gOpenNew(p, 5))
        tob.gAdd(NewEntry("apple", "りんご", cstNoun))
        File.WriteAllText(copy, "old")
        ' gCopy overwrites an existing target, here holding "old", and the copy already has the
        ' added entry before gClose.
        tob.gCopy(copy, 1)
        Assert.Contains("りんご", Text.Encoding.UTF8.GetString(File.ReadAllBytes(copy)))
        ' gKill deletes the file that is being written.
        tob.gKill()
        Assert.False(File.Exists(p))

        ' An opened TOB is copied and deleted by its own path.
        Dim opened As String = WriteSampleTob("kill.tob")
        tob = New TobFileManager
        Assert.Equal(0, tob.gOpenOld(opened))
        tob.gCopy(copy, 1)
        tob.gKill()
        Assert.False(File.Exists(opened))
        ' The copy taken before gKill still opens as a TOB.
        Assert.Equal(0, tob.gOpenOld(copy))
        tob.gRelease()

        ' A removed entry is marked in the index and can still be read.
        tob = New TobFileManager
        Assert.Equal(0, tob.gOpenNew(p, 5))
        tob.gAdd(NewEntry("apple", "りんご", cstNoun))
        tob.gAdd(NewEntry("banana", "バナナ", cstNoun))
        tob.gRemove(1)
        Assert.Equal("banana", tob.gItem(1).Eword)
        tob.gClose()
        tob = New TobFileManager
        Assert.Equal(0, tob.gOpenOld(p))
        Assert.Equal("apple", tob.gItem(0).Eword)
        tob.gRelease()
        ' After gRelease the status reads 6, the code that cTobErrorMessage turns into the
        ' cannot-open message.
        Assert.Equal(6, tob.tobStatus)
        File.Delete(p)
    End Sub
End Class
