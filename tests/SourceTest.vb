''' <summary>
''' Drives Source over short texts: gLoadBuffer loads a text, and each gGetNextWord call returns the
''' next word and sets Terminator to the text that ended it, with Nothing once the text is used up.
''' Walk records each word with its terminator, which shows how possessives, decimals, initials and
''' full-width brackets are split. The second test checks the raw and filtered string readers and
''' the position-based lookups on the same kind of buffer.
''' </summary>
Public Class SourceTest

    Private Shared Function Walk(ByVal text As String) As String()
        Dim src As New Source
        Dim words As New List(Of String)
        src.gLoadBuffer(text, 0)
        Do
            Dim w As String = src.gGetNextWord()
            If w <> "" Then words.Add(w & "|" & src.Terminator)
        Loop While src.Terminator IsNot Nothing
        Return words.ToArray()
    End Function

    <Fact>
    Public Sub WalksWordByWord()
        Assert.Equal({"Tom|'s", "dog| ", "ran|.", "It| ", "cost| ", "3.14| ", "dollars|;", "A.| ", "Smith| ", "paid|."},
                     Walk("Tom's dog ran. It cost 3.14 dollars; A. Smith paid."))
        Assert.Equal({"apple|（", "fruit|）", "東京|「", "x|」"}, Walk("apple（fruit）東京「x」"))
        Assert.Equal({"CPU|’", "data|"}, Walk("CPU’s data"))
        Assert.Equal(","c, cKanji_Term("、"c))
        Assert.Equal("a"c, cKanji_Term("a"c))
    End Sub

    <Fact>
    Public Sub StringsAndPositions()
        Dim src As New Source
        src.gLoadBuffer("co-op  x" & vbLf & "y" & vbLf & vbLf & "z", 1)
        ' gGetRawString folds the double space and each single line feed into one space but keeps
        ' the blank line.
        Assert.Equal("co-op x y" & vbLf & vbLf & "z", src.gGetRawString(1, src.length))
        Dim n As Integer = 4, term As Integer
        ' With "-" passed, gGetString drops the hyphen, and n grows from 4 to 5 to cover it;
        ' without it, 3 characters give "co-" and term 0.
        Assert.Equal("coop", src.gGetString(1, n, 0, term, "-"))
        Assert.Equal(5, n)
        Assert.Equal(1, term)
        n = 3
        Assert.Equal("co-", src.gGetString(1, n, 0, term))
        Assert.Equal(0, term)

        src.gLoadBuffer("the quick fox", 0)
        Assert.Equal("quick", src.gGetWordFromPosition(6))
        Assert.Equal("", src.gGetWordFromPosition(20))
        src.gReset()
        src.gAdvance(10)
        Assert.Equal("fox", src.gGetNextWord())
        Assert.Equal(14, src.NextPos)
    End Sub
End Class
