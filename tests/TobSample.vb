Imports System.IO

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Test helper: writes a small TOB glossary through TobFileManager, as a calling program does.
''' </summary>
Public Module TobSample

    ''' <summary>
    ''' Fills one entry through gSetElements; the four flection slots are taken in order, and empty
    ''' strings are used when none are given.
    ''' </summary>
    Public Function NewEntry(ByVal eword As String, ByVal jword As String, ByVal part As String, _
                             Optional ByVal abbreviation As String = "", Optional ByVal letter As String = "", _
                             Optional ByVal flections As String() = Nothing) As TerminologyItem_A
        Dim e As New TerminologyItem_A
        If flections Is Nothing Then flections = {"", "", "", ""}
        e.gSetElements(Eword:=eword, Jword:=jword, part:=part, Abbreviation:=abbreviation, Letter:=letter, _
                       Flection1:=flections(0), Flection2:=flections(1), Flection3:=flections(2), Flection4:=flections(3))
        Return e
    End Function

    Public Function TempPath(ByVal name As String) As String
        Dim dir As String = Path.Combine(Path.GetTempPath(), "telriNiaTests")
        ' CreateDirectory does nothing when the folder already exists, so every call can make sure
        ' it is there.
        Directory.CreateDirectory(dir)
        Return Path.Combine(dir, name)
    End Function

    ''' <summary>Entries in Eword order, as gAdd expects them.</summary>
    Public Function SampleEntries() As TerminologyItem_A()
        ' The three data entries that share a first word, the CPU abbreviation, Java's Letter
        ' value and run's forms are what the seek, listing and flection tests depend on.
        Return {NewEntry("apple", "りんご", cstNoun, flections:={"apples", "", "", ""}),
                NewEntry("central processing unit", "中央処理装置", cstNoun, abbreviation:="CPU"),
                NewEntry("data", "データ", cstNoun),
                NewEntry("data base", "データベース", cstNoun),
                NewEntry("data base system", "データベースシステム", cstNoun),
                NewEntry("Java", "ジャバ", cstNoun, letter:="1"),
                NewEntry("run", "走る", cstVERB, flections:={"ran", "run", "running", "runs"})}
    End Function

    Public Function WriteSampleTob(ByVal name As String) As String
        Dim p As String = TempPath(name)
        Dim tob As New TobFileManager
        ' The header fields are set before gOpenNew, and the header test reads them back after
        ' reopening the file.
        tob.GlossaryName = "試験用訳語集"
        tob.OriginalDocument = "原著"
        tob.ApplicationField = "情報処理"
        tob.GlossaryComment = "テスト"
        tob.Editors = "編集者"
        tob.Publisher = "発行者"
        tob.History = "初版"
        tob.EditorsMemoHD2 = "メモ"
        tob.ProductType = True
        tob.PermitExtract = True
        tob.PermitList = False
        tob.Abbreviation = True
        ' Entries go through gAdd in SampleEntries order, and gClose completes the file before any
        ' reader opens it.
        Assert.Equal(0, tob.gOpenNew(p, 10))
        For Each e As TerminologyItem_A In SampleEntries()
            tob.gAdd(e)
        Next
        tob.gClose()
        Return p
    End Function

    ''' <summary>
    ''' Asserts the open status, so a failed write shows at once, and returns the manager still open
    ''' for reading; each caller ends with gRelease.
    ''' </summary>
    Public Function OpenSampleTob(ByVal name As String) As TobFileManager
        Dim tob As New TobFileManager
        Assert.Equal(0, tob.gOpenOld(WriteSampleTob(name)))
        Return tob
    End Function

    ''' <summary>Every hit of gSeek for each word of the sentence, as "position:Eword:Jword".</summary>
    Public Function Hits(ByVal tob As TobFileManager, ByVal sentence As String) As List(Of String)
        Dim found As New List(Of String)
        Dim src As New Source
        src.gLoadBuffer(sentence, 0)
        Do
            Dim word As String = src.gGetNextWord()
            ' Empty words are skipped, and each word that gets hits is walked from gMoveFirst
            ' until EOE turns -1.
            If word <> "" AndAlso tob.gSeek(word, src, 0) > 0 Then
                tob.gMoveFirst(0)
                Do While tob.EOE <> -1
                    Dim hit As String = tob.SourcePosition & ":" & tob.Eword & ":" & tob.Jword
                    ' The same hit text is kept only once, whichever word found it.
                    If Not found.Contains(hit) Then found.Add(hit)
                    tob.gMoveNext(0)
                Loop
            End If
        Loop While src.Terminator IsNot Nothing
        Return found
    End Function
End Module
