Imports System.IO
Imports System.Windows.Forms

''' <summary>
''' Writes glossary sources with gWriteSourceFile and reads them back into a GlossaryKeeper with
''' gReadSourceFile, or into a TOB with gReadSourceFile_II. Hand-built sources check the message
''' boxes and return codes for bad input.
''' </summary>
Public Class XmlDocumentTest

    Private Shared Function SampleItems() As ArrayList
        Dim items As New ArrayList(SampleEntries())
        ' A fully filled entry follows the samples, with " | "-separated alternatives in Jword and
        ' Original, so every field takes part in the round trip.
        Dim full As TerminologyItem_A = NewEntry("zone", "区域 | 地帯", cstNoun, abbreviation:="ZN", letter:="1",
                                                 flections:={"zones", "", "", ""})
        full.Level = "3"
        full.Original = "規格A | 規格B"
        full.TermClass = "地理"
        full.Example = "time zone"
        items.Add(full)
        Return items
    End Function

    Private Shared Function WriteSample(ByVal name As String) As String
        Dim p As String = TempPath(name)
        Dim doc As New XmlDocument
        doc.ProgramName = "TermEdit"
        doc.GlossaryName = "試験用訳語集"
        doc.OriginalDocument = "原著1 | 原著2"
        doc.ApplicationField = "情報処理"
        doc.GlossaryComment = "テスト"
        doc.Editors = "編集者"
        doc.Publisher = "発行者"
        doc.History = "初版 | 第2版"
        doc.EditorsMemo = "メモ"
        doc.gWriteSourceFile(SampleItems(), p, New ToolStripProgressBar)
        Return p
    End Function

    Private Shared Sub AssertSameEntry(ByVal expected As TerminologyItem_A, ByVal actual As TerminologyItem_A)
        Assert.Equal(expected.Eword, actual.Eword)
        Assert.Equal(expected.Jword, actual.Jword)
        Assert.Equal(expected.part, actual.part)
        Assert.Equal(expected.Abbreviation, actual.Abbreviation)
        Assert.Equal(expected.Letter, actual.Letter)
        Assert.Equal(expected.Flections, actual.Flections)
        ' Fields left as Nothing on the expected entry come back as empty strings.
        Assert.Equal(If(expected.Level, ""), actual.Level)
        Assert.Equal(If(expected.Original, ""), actual.Original)
        Assert.Equal(If(expected.TermClass, ""), actual.TermClass)
        Assert.Equal(If(expected.Example, ""), actual.Example)
    End Sub

    <Fact>
    Public Sub WrittenSourceReadsBackHeaderAndEntries()
        Dim p As String = WriteSample("roundtrip.xml")
        Dim doc As New XmlDocument
        Dim keeper As New GlossaryKeeper
        ' gReadSourceFile returns the number of entries read: the seven samples plus zone make 8.
        Assert.Equal(8, doc.gReadSourceFile(keeper, 0, p, New ToolStripProgressBar))
        Assert.Equal(p, doc.GlossaryPath)
        Assert.Equal("試験用訳語集", doc.GlossaryName)
        Assert.Equal("原著1 | 原著2", doc.OriginalDocument)
        Assert.Equal("情報処理", doc.ApplicationField)
        Assert.Equal("テスト", doc.GlossaryComment)
        Assert.Equal("編集者", doc.Editors)
        Assert.Equal("発行者", doc.Publisher)
        Assert.Equal("初版 | 第2版", doc.History)
        Assert.Equal("メモ", doc.EditorsMemo)
        ' XmlComment holds the file's comments by index; 1 names the writing program set in
        ' ProgramName, and 3 gives the entry count.
        Assert.Equal("<!--Written by TermEdit-->", doc.XmlComment(1))
        Assert.Equal("<!--Number of Term Entry Contained : 8-->", doc.XmlComment(3))
        Dim expected As ArrayList = SampleItems()
        Assert.Equal(expected.Count, keeper.Entries.Count)
        For i As Integer = 0 To expected.Count - 1
            AssertSameEntry(expected(i), keeper.Entries(i))
        Next
    End Sub

    <Fact>
    Public Sub SourceBuildsATob()
        Dim xml As String = WriteSample("totob.xml")
        Dim p As String = TempPath("fromxml.tob")
        Dim tob As New TobFileManager
        Assert.Equal(0, tob.gOpenNew(p, 20))
        ' gReadSourceFile_II adds entries directly into a TOB opened with gOpenNew and returns the
        ' same count as the keeper reader.
        Assert.Equal(8, New XmlDocument().gReadSourceFile_II(tob, xml, New ToolStripProgressBar))
        tob.gClose()
        tob = New TobFileManager
        Assert.Equal(0, tob.gOpenOld(p))
        Assert.Equal(8, tob.nEntry)
        AssertSameEntry(SampleItems()(7), tob.gItem(7))
        ' Flections and the added entry survive the conversion: "apples" matches apple at 1, and
        ' "zone", after the 7 characters of "apples ", matches at 8.
        Assert.Equal({"1:apple:りんご", "8:zone:区域 | 地帯"}, Hits(tob, "apples zone"))
        tob.gRelease()
    End Sub

    <Fact>
    Public Sub EmptyClassKeepsTheEntry()
        ' A class field with a trailing separator is written with an empty 分類 element.
        Dim item As TerminologyItem_A = NewEntry("apple", "りんご", cstNoun)
        item.TermClass = "果物|"
        Dim p As String = TempPath("emptyclass.xml")
        Dim doc As New XmlDocument
        doc.gWriteSourceFile(New ArrayList({item}), p, New ToolStripProgressBar)
        Dim keeper As New GlossaryKeeper
        Assert.Equal(1, doc.gReadSourceFile(keeper, 0, p, New ToolStripProgressBar))
        ' Both readers keep the entry, and its class comes back without the trailing separator.
        Assert.Equal("果物", keeper.Entries(0).TermClass)
        Dim tob As New TobFileManager
        Assert.Equal(0, tob.gOpenNew(TempPath("emptyclass.tob"), 5))
        Assert.Equal(1, doc.gReadSourceFile_II(tob, p, New ToolStripProgressBar))
        Assert.Equal("果物", tob.gItem(0).TermClass)
        tob.gClose()
    End Sub

    Private Shared Function Schemas() As Xml.Schema.XmlSchemaCollection
        Dim xsc As New Xml.Schema.XmlSchemaCollection
        ' SchemasTermWarehouse is resolved against the folder the tests run from.
        xsc.Add(Nothing, Path.Combine(AppDomain.CurrentDomain.BaseDirectory, SchemasTermWarehouse))
        Return xsc
    End Function

    <Fact>
    Public Sub ValidationPassesAWrittenFileAndLogsABrokenOne()
        Dim good As String = WriteSample("valid.xml")
        Dim result As New TextBox
        Call New XmlDocument().gValidate(good, Schemas(), result)
        ' On success gValidate ends the TextBox with its no-errors line and writes no .log file
        ' next to the source.
        Assert.EndsWith("検証終了　：　エラーは発見されませんでした。" & vbCr, result.Text)
        Assert.False(File.Exists(cOmitExpansion(good) & ".log"))

        Dim broken As String = TempPath("invalid.xml")
        ' Adding an element after the data entry's 原語 keeps the XML well formed but adds exactly
        ' one schema error.
        File.WriteAllText(broken, File.ReadAllText(good).Replace("<原語>data</原語>", "<原語>data</原語><色>red</色>"))
        result = New TextBox
        Using box As New MessageBoxAnswer()
            ' A failed validation shows the log-file message box and writes a .log file whose
            ' errors are numbered from Error1.
            Call New XmlDocument().gValidate(broken, Schemas(), result)
            Assert.Equal({"ログファイルの出力"}, box.Captions)
        End Using
        Assert.EndsWith("検証終了　：　1個のエラーが発見されました。" & vbCr, result.Text)
        Dim log As String = File.ReadAllText(cOmitExpansion(broken) & ".log")
        Assert.Contains(">>>検証の結果、次のエラーが発見されました。", log)
        Assert.Contains("**Error1**", log)
        Assert.Contains("色", log)
    End Sub

    ''' <summary>A glossary source whose body holds the given Term contents.</summary>
    Private Shared Function Source(ByVal name As String, ByVal ParamArray terms() As String) As String
        Dim p As String = TempPath(name)
        File.WriteAllText(p, "<?xml version=""1.0"" encoding=""utf-8""?>" &
            "<TW:TermWarehouse xmlns:TW=""http://www.telrinia.info/namespaces/termwarehouse"">" &
            "<TW:WarehouseHead xmlns=""http://www.telrinia.info/namespaces/headtype-a""><訳語集名>g</訳語集名></TW:WarehouseHead>" &
            "<TW:WarehouseBody xmlns=""http://www.telrinia.info/namespaces/termtype-a"">" &
            String.Concat(terms.Select(Function(t) "<Term>" & t & "</Term>")) &
            "</TW:WarehouseBody></TW:TermWarehouse>")
        Return p
    End Function

    ''' <summary>
    ''' Answers the boxes gReadSourceFile shows with the given results, then checks that it showed
    ''' one box per answer, or exactly one when none are given, since Math.Max(0, 1) is 1.
    ''' </summary>
    Private Shared Function Read(ByVal p As String, ByVal keeper As GlossaryKeeper, ByVal ParamArray answers() As DialogResult) As Integer
        Using box As New MessageBoxAnswer(answers)
            Read = New XmlDocument().gReadSourceFile(keeper, 0, p, New ToolStripProgressBar)
            Assert.Equal(Math.Max(answers.Length, 1), box.Captions.Count)
        End Using
    End Function

    <Fact>
    Public Sub ReadingWarnsOfEntriesOutOfOrder()
        Dim keeper As New GlossaryKeeper
        ' Entries out of order are still read as they stand, after a single warning box.
        Assert.Equal(2, Read(Source("order.xml", "<原語>pear</原語>", "<原語>apple</原語>"), keeper))
        Assert.Equal({"pear", "apple"}, keeper.Entries.Select(Function(e) e.Eword))
    End Sub

    <Fact>
    Public Sub ReadingAsksAboutInvalidEntries()
        Dim noEword As String = Source("noeword.xml", "<原語>apple</原語>", "<原語/><訳語>x</訳語>", "<原語>pear</原語>")
        Dim keeper As New GlossaryKeeper
        ' Answering Yes skips the entry with an empty 原語 and goes on, giving 2; answering No stops
        ' the read with -1, keeping only the entry read before it.
        Assert.Equal(2, Read(noEword, keeper, DialogResult.Yes))
        Assert.Equal({"apple", "pear"}, keeper.Entries.Select(Function(e) e.Eword))
        keeper = New GlossaryKeeper
        Assert.Equal(-1, Read(noEword, keeper, DialogResult.No))
        Assert.Single(keeper.Entries)

        Dim badPart As String = Source("badpart.xml", "<原語>apple</原語><品詞>果物</品詞>", "<原語>pear</原語><品詞>名詞</品詞>")
        keeper = New GlossaryKeeper
        ' Answered Yes, the invalid 品詞 is replaced by cstNoun and the read returns 1; answered No,
        ' it returns -1.
        Assert.Equal(1, Read(badPart, keeper, DialogResult.Yes))
        Assert.Equal(cstNoun, keeper.Entries(0).part)
        Assert.Equal(-1, Read(badPart, New GlossaryKeeper, DialogResult.No))
    End Sub

    <Fact>
    Public Sub ReadingStopsWhenTheStoreRefuses()
        ' With StopAfter set to 1 the keeper takes one entry, and the read then returns -2 without
        ' showing any box; Nothing is accepted in place of a progress bar.
        Dim keeper As New GlossaryKeeper With {.StopAfter = 1}
        Using box As New MessageBoxAnswer()
            Assert.Equal(-2, New XmlDocument().gReadSourceFile(keeper, 0, Source("full.xml", "<原語>a</原語>", "<原語>b</原語>"), Nothing))
            Assert.Empty(box.Captions)
        End Using
        Assert.Single(keeper.Entries)
    End Sub

    <Fact>
    Public Sub MalformedXmlGivesMinusOne()
        Dim p As String = TempPath("malformed.xml")
        File.WriteAllText(p, "<?xml version=""1.0""?><TW:TermWarehouse xmlns:TW=""http://www.telrinia.info/namespaces/termwarehouse""><a></b>")
        ' Badly formed XML gives -1 after one message box.
        Assert.Equal(-1, Read(p, New GlossaryKeeper))
    End Sub

    <Fact>
    Public Sub ProjectFileKeepsEveryRecord()
        Dim p As String = TempPath("project.prj")
        Dim doc As New XmlDocument
        ' Records are tab-separated; a record with fewer fields is read back padded with empty
        ' fields to five, the field count of the first record.
        doc.gWriteProjectFile(p, {"用語集A" & vbTab & "/data/a.tob" & vbTab & "1" & vbTab & "0" & vbTab & "1", "用語集B"})
        Assert.Equal({"用語集A" & vbTab & "/data/a.tob" & vbTab & "1" & vbTab & "0" & vbTab & "1",
                      "用語集B" & vbTab & vbTab & vbTab & vbTab}, doc.gReadProjectFile(p))

        ' A project root with no records makes gReadProjectFile return Nothing after a
        ' project-file error box.
        File.WriteAllText(p, "<?xml version=""1.0""?><Project xmlns=""http://www.telrinia.info/namespaces/project""/>")
        Using box As New MessageBoxAnswer()
            Assert.Null(doc.gReadProjectFile(p))
            Assert.Equal({"プロジェクトファイル　エラー"}, box.Captions)
        End Using
    End Sub
End Class
