''' <summary>
''' Checks the English inflection helpers against fixed word pairs: plural and third-person endings,
''' the four verb forms, irregular verbs and repeated forms, and stripping an ending back to a stem.
''' Two small helpers gather the ByRef outputs of cVerb and cTail into one value, so each case needs
''' only one assertion. The tests only call the helpers and compare results, so they share no state.
''' </summary>
Public Class InflectionTest

    <Fact>
    Public Sub PluralsAndThirdPersons()
        Assert.Equal("indices", cAppend_S("index", cstNoun))
        Assert.Equal("subindices", cAppend_S("subindex", cstNoun))
        Assert.Equal("nuclei", cAppend_S("nucleus", cstNoun))
        ' The same word gives the noun plural "indices" but the regular "indexes" with cstVERB, so
        ' the word-class argument chooses the rule.
        Assert.Equal("indexes", cAppend_S("index", cstVERB))
        Assert.Equal("analyses", cAppend_S("analysis", cstNoun))
        Assert.Equal("churches", cAppend_S("church", cstNoun))
        Assert.Equal("echoes", cAppend_S("echo", cstNoun))
        Assert.Equal("monkeys", cAppend_S("monkey", cstNoun))
        Assert.Equal("bodies", cAppend_S("body", cstNoun))
        Assert.Equal("boxes", cAppend_S("box", cstNoun))
        ' A one-letter word takes an apostrophe before the s.
        Assert.Equal("x's", cAppend_S("x", cstNoun))
        Assert.Equal("goes", cAppend_S("go", cstVERB))
    End Sub

    Private Shared Function Forms(ByVal verb As String) As String()
        Dim past As String = "", pp As String = "", prog As String = "", third As String = ""
        ' cVerb fills all four forms through its ByRef arguments; Forms returns them in the order
        ' past, past participle, progressive, third person.
        cVerb(verb, past, pp, prog, third)
        Return {past, pp, prog, third}
    End Function

    <Fact>
    Public Sub VerbForms()
        Assert.Equal({"played", "played", "playing", "plays"}, Forms("play"))
        Assert.Equal({"used", "used", "using", "uses"}, Forms("use"))
        Assert.Equal({"studied", "studied", "studying", "studies"}, Forms("study"))
        Assert.Equal({"panicked", "panicked", "panicking", "panics"}, Forms("panic"))
        Assert.Equal({"stopped", "stopped", "stopping", "stops"}, Forms("stop"))
        Assert.Equal({"developed", "developed", "developing", "develops"}, Forms("develop"))
        Assert.Equal({"wrote", "written", "writing", "writes"}, Forms("write"))
        Assert.Equal({"looked up", "looked up", "looking up", "looks up"}, Forms("look up"))
        ' cToBeDup gives 1 and cDupLst is true for "stop" but false for "develop", in line with
        ' "stopped" doubling its last letter and "developed" keeping one.
        Assert.Equal(1, cToBeDup("stop"))
        Assert.True(cDupLst("stop"))
        Assert.False(cDupLst("develop"))
    End Sub

    <Fact>
    Public Sub IrregularVerbsAndDuplicateForms()
        Dim pr As String = Nothing, ps As String = Nothing, pp As String = Nothing
        ' The return value depends on the input: 3 for "began", 0 for "went" (whose base is "go"),
        ' and 5 for the capitalized "Began", which also leaves pr empty.
        Assert.Equal(3, cIrregularVerb("began", pr, ps, pp))
        Assert.Equal({"begin", "began", "begun"}, {pr, ps, pp})
        Assert.Equal(0, cIrregularVerb("went", pr, ps, pp))
        Assert.Equal("go", pr)
        Assert.Equal(5, cIrregularVerb("Began", pr, ps, pp))
        Assert.Equal("", pr)

        Dim pl As String = "put", past As String = "put", prog As String = "putting", third As String = "puts"
        ' cOmitDup drops a form equal to an earlier one and moves the later forms up, leaving the
        ' last slot empty: past "put" repeats the first form, so "putting" and "puts" shift up one
        ' place.
        cOmitDup(pl, past, prog, third)
        Assert.Equal({"put", "putting", "puts", ""}, {pl, past, prog, third})
    End Sub

    Private Shared Function Stem(ByVal word As String, Optional ByVal irregular As Boolean = False) As String
        Dim endstr As String = ""
        ' cTail returns a count and rewrites word and endstr in place; Stem joins all three with
        ' colons so one assertion checks them together.
        Dim n As Integer = cTail(word, endstr, irregular)
        Return n & ":" & word & ":" & endstr
    End Function

    <Fact>
    Public Sub StemsAndWordClasses()
        ' In every case here the count equals the length of the rewritten word: "stop" is 4 and
        ' "range" is 5, and a word with no ending to strip, such as "dog", is padded with a space,
        ' giving 4.
        Assert.Equal("4:stop:stop", Stem("stopped"))
        Assert.Equal("3:run:run", Stem("running"))
        Assert.Equal("3:big:big", Stem("biggest"))
        Assert.Equal("3:cat:cat", Stem("cats"))
        Assert.Equal("5:range:range", Stem("ranges"))
        Assert.Equal("4:dog :dog ", Stem("dog"))
        ' With irregular set, endstr no longer repeats the stem: "began" gives the stem "beg" with
        ' "begun", and "went" and "is" give "go " and "be " with "goz" and "bez".
        Assert.Equal("3:beg:begun", Stem("began", True))
        Assert.Equal("3:go :goz", Stem("went", True))
        Assert.Equal("3:be :bez", Stem("is", True))

        ' cIsNoFlectionWord is true for "About" and for a single letter, and false for an ordinary
        ' noun and for a verb form such as "gone".
        Assert.True(cIsNoFlectionWord("About"))
        Assert.False(cIsNoFlectionWord("apple"))
        Assert.True(cIsNoFlectionWord("x"))
        Assert.False(cIsNoFlectionWord("gone"))
        ' Any form of be, here "Was", gives the full list of its forms with the base first; an
        ' ordinary verb gives Nothing.
        Assert.Equal({"be", "been", "being", "is", "was", "are", "were"}, cIsSpecifiedWord("Was"))
        Assert.Null(cIsSpecifiedWord("run"))
    End Sub
End Class
