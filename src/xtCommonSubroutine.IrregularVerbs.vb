Partial Public Class xtCommonSubroutine


    ''' <summary>
    ''' Looks up any listed form of an irregular verb and hands back its present (pr), past (ps) and
    ''' past participle (pp) through the ByRef arguments. wd itself is never changed. For most
    ''' entries the return value is the number of leading letters the listed forms share. For
    ''' example, "begin", "began" and "begun" share "beg", so each of the three returns 3, and
    ''' "bleed" and "bled" share "ble", giving 3. A word that matches no entry returns its own
    ''' length, with all three outputs left as "". Matching is by exact spelling and nothing is
    ''' trimmed, so a word carrying spaces or punctuation matches nothing.
    ''' </summary>
    Public Shared Function cIrregularVerb(ByVal wd As String,
                                          ByRef pr As String,
                                          ByRef ps As String,
                                          ByRef pp As String) As Integer
        ' words with double forms (e.g., burnt = burned for the past form) can be added by specifying the past
        pr = "" : ps = "" : pp = ""

        ' pr, ps and pp are already set to "" before any exit point. A miss, or an entry that
        ' leaves pp unassigned, therefore returns "" rather than whatever the caller passed in.
        ' The length assigned here is the result for every word that no Case catches. A Nothing wd
        ' throws NullReferenceException on this line.
        cIrregularVerb = wd.Length
        ' An empty word returns 0 with empty outputs. Without this exit, the (0) index below would
        ' throw IndexOutOfRangeException on an empty string.
        If cIrregularVerb = 0 Then Exit Function
        ' Only the first letter is lowered, and only to choose the branch. Each inner Select Case
        ' compares wd exactly as given. Under the default Option Compare Binary, a capitalised
        ' "Began" reaches the "b" branch, matches no Case and returns its length, 5. ToLower
        ' follows the current culture, so under a Turkish culture "I" lowers to a dotless i and
        ' misses the "i" branch. Each entry must sit under the first letter of every form it
        ' lists, because that letter is the only route to it. That is why "was", "were" and "went"
        ' are filed under "w" although their base forms start with "b" and "g".
        Select Case wd.ToLower()(0)
            ' "am" and "are" are filed here, not under "b", because a form can only be found under
            ' its own first letter. "is" sits under "i" for the same reason.
            Case Is = "a"c
                ' Within a branch, the order of the Cases only matters where the same word appears
                ' in more than one of them; the earlier Case then wins.
                Select Case wd
                    ' Forms of "be" share no leading letter, so these entries return 0. Each
                    ' inflected form maps pr back to "be".
                    Case Is = "am" : pr = "be" : ps = "was" : pp = "been" : cIrregularVerb = 0
                    ' "are" gives ps "were" and "am" gives "was". Both map pr to "be" and return
                    ' 0, so the return value alone cannot tell them apart.
                    Case Is = "are" : pr = "be" : ps = "were" : pp = "been" : cIrregularVerb = 0
                    ' "abide" and "abode" share "ab", giving 2. pp repeats ps, so both past
                    ' outputs read "abode".
                    Case Is = "abide", "abode" : pr = "abide" : ps = "abode" : pp = "abode" : cIrregularVerb = 2
                    ' "alight" and "alit" share "ali", giving 3. ps is "alighted", which is not a
                    ' listed input, so the word "alighted" matches nothing here and returns its
                    ' length, 8, with empty outputs.
                    Case Is = "alight", "alit" : pr = "alight" : ps = "alighted" : pp = "alit" : cIrregularVerb = 3
                    ' The result is 2, for the "ar" shared by all three forms, even though "arise"
                    ' and "arisen" alone share "aris".
                    Case Is = "arise", "arose", "arisen" : pr = "arise" : ps = "arose" : pp = "arisen" : cIrregularVerb = 2
                    ' "awake" and "awoke" share "aw", giving 2. pp is "awoke", the same as ps.
                    Case Is = "awake", "awoke" : pr = "awake" : ps = "awoke" : pp = "awoke" : cIrregularVerb = 2
                End Select

            Case Is = "b"c
                Select Case wd
                    Case Is = "backbite", "backbit", "backbitten" : pr = "backbite" : ps = "backbit" : pp = "backbitten" : cIrregularVerb = 6
                    Case Is = "backslide", "backslid", "backslidden" : pr = "backslide" : ps = "backslid" : pp = "backslidden" : cIrregularVerb = 6
                    ' "be" and "been" return 0 because ps "was" shares no letter with them. "was"
                    ' itself is only matched in the "w" branch.
                    Case Is = "be", "been" : pr = "be" : ps = "was" : pp = "been" : cIrregularVerb = 0
                    ' "bear", "bore" and "born" share only "b", giving 1.
                    Case Is = "bear", "bore", "born" : pr = "bear" : ps = "bore" : pp = "born" : cIrregularVerb = 1
                    ' Only "borne" reaches this line, and only it yields pp "borne". "bear",
                    ' "bore" and "born" are caught above and give pp "born".
                    Case Is = "borne" : pr = "bear" : ps = "bore" : pp = "borne" : cIrregularVerb = 1
                    ' "beat" returns 4, its full length, because its ps is also "beat". "beaten"
                    ' returns 4 too, which is less than its length of 6.
                    Case Is = "beat", "beaten" : pr = "beat" : ps = "beat" : pp = "beaten" : cIrregularVerb = 4
                    ' "become" and "became" share "bec", giving 3. pp is "become", so the input
                    ' "become" fills pr and pp with the same word.
                    Case Is = "become", "became" : pr = "become" : ps = "became" : pp = "become" : cIrregularVerb = 3
                    ' "befall", "befell" and "befallen" share "bef", giving 3.
                    Case Is = "befall", "befell", "befallen" : pr = "befall" : ps = "befell" : pp = "befallen" : cIrregularVerb = 3
                    ' "beget", "begot" and "begotten" share "beg", giving 3.
                    Case Is = "beget", "begot", "begotten" : pr = "beget" : ps = "begot" : pp = "begotten" : cIrregularVerb = 3
                    Case Is = "begin", "began", "begun" : pr = "begin" : ps = "began" : pp = "begun" : cIrregularVerb = 3
                    ' "begird" and "begirt" share "begir", giving 5.
                    Case Is = "begird", "begirt" : pr = "begird" : ps = "begirt" : pp = "begirt" : cIrregularVerb = 5
                    ' "behold" and "beheld" share "beh", giving 3.
                    Case Is = "behold", "beheld" : pr = "behold" : ps = "beheld" : pp = "beheld" : cIrregularVerb = 3
                    ' "bend" and "bent" share "ben", giving 3.
                    Case Is = "bend", "bent" : pr = "bend" : ps = "bent" : pp = "bent" : cIrregularVerb = 3
                    ' "bereave" and "bereft" share "bere", giving 4.
                    Case Is = "bereave", "bereft" : pr = "bereave" : ps = "bereft" : pp = "bereft" : cIrregularVerb = 4
                    ' "beseech" and "besought" share "bes", giving 3.
                    Case Is = "beseech", "besought" : pr = "beseech" : ps = "besought" : pp = "besought" : cIrregularVerb = 3
                    ' When all three forms are spelt alike, the return equals the word's full
                    ' length, which is the same value an unknown word gets. "beset" gives 5, and
                    ' so would an unlisted five-letter word. Test pr <> "" to tell a match from a
                    ' miss, since every matching Case sets pr to a non-empty word.
                    Case Is = "beset" : pr = "beset" : ps = "beset" : pp = "beset" : cIrregularVerb = 5
                    ' "bespeak", "bespoke" and "bespoken" share "besp", giving 4.
                    Case Is = "bespeak", "bespoke", "bespoken" : pr = "bespeak" : ps = "bespoke" : pp = "bespoken" : cIrregularVerb = 4
                    ' Like "beset", "bespread" returns 8, its full length. An unlisted
                    ' eight-letter word returns the same 8.
                    Case Is = "bespread" : pr = "bespread" : ps = "bespread" : pp = "bespread" : cIrregularVerb = 8
                    ' "bestrew" and "bestrewed" share all of "bestrew", so the result 7 equals the
                    ' length of "bestrew". For the input "bestrewed" it is 7 against a length of
                    ' 9.
                    Case Is = "bestrew", "bestrewed", "bestrewn" : pr = "bestrew" : ps = "bestrewed" : pp = "bestrewn" : cIrregularVerb = 7
                    ' "bestride", "bestrode" and "bestridden" share "bestr", giving 5.
                    Case Is = "bestride", "bestrode", "bestridden" : pr = "bestride" : ps = "bestrode" : pp = "bestridden" : cIrregularVerb = 5
                    ' Select Case stops at the first Case that matches, so "bestride" is caught on
                    ' the line above and only "bestrid" reaches here. This is how a second past
                    ' form is added: a later Case lists only the alternate forms, and the base
                    ' word keeps the first set. Any form that also appears in an earlier Case of
                    ' the same branch is never matched here. This line returns 7, because
                    ' "bestride" and "bestrid" share "bestrid".
                    Case Is = "bestride", "bestrid" : pr = "bestride" : ps = "bestrid" : pp = "bestrid" : cIrregularVerb = 7
                    ' "bet" returns 3, its full length, since all three outputs are "bet".
                    Case Is = "bet" : pr = "bet" : ps = "bet" : pp = "bet" : cIrregularVerb = 3
                    ' "betake", "betook" and "betaken" share "bet", giving 3.
                    Case Is = "betake", "betook", "betaken" : pr = "betake" : ps = "betook" : pp = "betaken" : cIrregularVerb = 3
                    ' "bethink" and "bethought" share "beth", giving 4.
                    Case Is = "bethink", "bethought" : pr = "bethink" : ps = "bethought" : pp = "bethought" : cIrregularVerb = 4
                    ' "bid", "bade" and "bidden" share only "b", giving 1.
                    Case Is = "bid", "bade", "bidden" : pr = "bid" : ps = "bade" : pp = "bidden" : cIrregularVerb = 1
                    ' pp here is "bided", which is also a listed input, so "bided" fills all three
                    ' outputs exactly as "bide" does.
                    Case Is = "bide", "bode", "bided" : pr = "bide" : ps = "bode" : pp = "bided" : cIrregularVerb = 1
                    Case Is = "bind", "bound" : pr = "bind" : ps = "bound" : pp = "bound" : cIrregularVerb = 1
                    ' "bite", "bit" and "bitten" share "bit", giving 3, which is the whole of
                    ' "bit".
                    Case Is = "bite", "bit", "bitten" : pr = "bite" : ps = "bit" : pp = "bitten" : cIrregularVerb = 3
                    Case Is = "bleed", "bled" : pr = "bleed" : ps = "bled" : pp = "bled" : cIrregularVerb = 3
                    ' "blend" and "blent" share "blen", giving 4.
                    Case Is = "blend", "blent" : pr = "blend" : ps = "blent" : pp = "blent" : cIrregularVerb = 4
                    ' "bless" and "blest" share "bles", giving 4.
                    Case Is = "bless", "blest" : pr = "bless" : ps = "blest" : pp = "blest" : cIrregularVerb = 4
                    ' "blow", "blew" and "blown" share "bl", giving 2.
                    Case Is = "blow", "blew", "blown" : pr = "blow" : ps = "blew" : pp = "blown" : cIrregularVerb = 2
                    ' This line takes "broke" and "broken" for "break". The "burst" line further
                    ' down also lists both, but never sees them.
                    Case Is = "break", "broke", "broken" : pr = "break" : ps = "broke" : pp = "broken" : cIrregularVerb = 2
                    ' "breed" and "bred" share "bre", giving 3.
                    Case Is = "breed", "bred" : pr = "breed" : ps = "bred" : pp = "bred" : cIrregularVerb = 3
                    ' "bring" and "brought" share "br", giving 2.
                    Case Is = "bring", "brought" : pr = "bring" : ps = "brought" : pp = "brought" : cIrregularVerb = 2
                    Case Is = "broadcast" : pr = "broadcast" : ps = "broadcast" : pp = "broadcast" : cIrregularVerb = 9
                    ' "build", "buit" and "built" share "bui", giving 3. All three inputs report
                    ' ps and pp as "built".
                    Case Is = "build", "buit", "built" : pr = "build" : ps = "built" : pp = "built" : cIrregularVerb = 3
                    ' "burn" and "burnt" share "burn", giving 4, the full length of "burn".
                    Case Is = "burn", "burnt" : pr = "burn" : ps = "burnt" : pp = "burnt" : cIrregularVerb = 4
                    ' Only "burst" reaches this line, because "broke" and "broken" are taken by
                    ' the "break" line. It returns 5, its full length, since all three outputs are
                    ' "burst".
                    Case Is = "burst", "broke", "broken" : pr = "burst" : ps = "burst" : pp = "burst" : cIrregularVerb = 5
                    ' "buy" and "bought" share only "b", giving 1.
                    Case Is = "buy", "bought" : pr = "buy" : ps = "bought" : pp = "bought" : cIrregularVerb = 1

                End Select


            ' "could" also begins with "c", so the can/could pair is reachable from either form.
            Case Is = "c"c
                Select Case wd
                    ' These modal pairs have no participle, so pp is set to "" and the result is
                    ' 0. "may" and "will" below do the same.
                    Case Is = "can", "could" : pr = "can" : ps = "could" : pp = "" : cIrregularVerb = 0
                    ' "cast" returns 4, its full length, as every verb with three identical forms
                    ' does.
                    Case Is = "cast" : pr = "cast" : ps = "cast" : pp = "cast" : cIrregularVerb = 4
                    ' "catch" and "caught" share "ca", giving 2.
                    Case Is = "catch", "caught" : pr = "catch" : ps = "caught" : pp = "caught" : cIrregularVerb = 2
                    ' "chide", "chid" and "chidden" share "chid", giving 4, which is the whole of
                    ' "chid".
                    Case Is = "chide", "chid", "chidden" : pr = "chide" : ps = "chid" : pp = "chidden" : cIrregularVerb = 4
                    ' "choose", "chose" and "chosen" share "cho", giving 3.
                    Case Is = "choose", "chose", "chosen" : pr = "choose" : ps = "chose" : pp = "chosen" : cIrregularVerb = 3
                    ' "cleave" and "creft" share only "c", giving 1. This line takes "cleave", so
                    ' "cleave" reports ps "creft", never "clave".
                    Case Is = "cleave", "creft" : pr = "cleave" : ps = "creft" : pp = "creft" : cIrregularVerb = 1
                    ' "cleave" is taken by the line above, so only "clave" and "cleaved" reach
                    ' this one. Both share "cl" with "cleave", giving 2.
                    Case Is = "cleave", "clave", "cleaved" : pr = "cleave" : ps = "clave" : pp = "cleaved" : cIrregularVerb = 2
                    ' "cling" and "clung" share "cl", giving 2.
                    Case Is = "cling", "clung" : pr = "cling" : ps = "clung" : pp = "clung" : cIrregularVerb = 2
                    ' "clothe" and "clad" share "cl", giving 2.
                    Case Is = "clothe", "clad" : pr = "clothe" : ps = "clad" : pp = "clad" : cIrregularVerb = 2
                    ' "come" and "came" share only "c", giving 1. pp is "come" again, so the input
                    ' "come" puts the same word in pr and pp.
                    Case Is = "come", "came" : pr = "come" : ps = "came" : pp = "come" : cIrregularVerb = 1
                    Case Is = "cost" : pr = "cost" : ps = "cost" : pp = "cost" : cIrregularVerb = 4
                    ' "creep" and "crept" share "cre", giving 3.
                    Case Is = "creep", "crept" : pr = "creep" : ps = "crept" : pp = "crept" : cIrregularVerb = 3
                    ' "crow", "crew" and "crowed" share "cr", giving 2. pp is the regular
                    ' "crowed".
                    Case Is = "crow", "crew", "crowed" : pr = "crow" : ps = "crew" : pp = "crowed" : cIrregularVerb = 2
                    ' "curse" and "curst" share "curs", giving 4.
                    Case Is = "curse", "curst" : pr = "curse" : ps = "curst" : pp = "curst" : cIrregularVerb = 4
                    ' "cut" returns 3, its full length.
                    Case Is = "cut" : pr = "cut" : ps = "cut" : pp = "cut" : cIrregularVerb = 3
                End Select


            ' Every form listed in this branch begins with "d", so each of them can be reached.
            Case Is = "d"c
                Select Case wd
                    ' "dare", "durst" and "dared" share only "d", giving 1. pp is "dared", not
                    ' "durst".
                    Case Is = "dare", "durst", "dared" : pr = "dare" : ps = "durst" : pp = "dared" : cIrregularVerb = 1
                    ' "deal" and "dealt" share all of "deal", giving 4.
                    Case Is = "deal", "dealt" : pr = "deal" : ps = "dealt" : pp = "dealt" : cIrregularVerb = 4
                    ' "dig" and "dug" share only "d", giving 1.
                    Case Is = "dig", "dug" : pr = "dig" : ps = "dug" : pp = "dug" : cIrregularVerb = 1
                    Case Is = "do", "did", "done" : pr = "do" : ps = "did" : pp = "done" : cIrregularVerb = 0
                    ' "draw", "drew" and "drawn" share "dr", giving 2.
                    Case Is = "draw", "drew", "drawn" : pr = "draw" : ps = "drew" : pp = "drawn" : cIrregularVerb = 2
                    ' "dream" and "dreamt" share "dream", so the result 5 equals the length of
                    ' "dream" itself. Only the filled pr tells that input apart from a miss.
                    Case Is = "dream", "dreamt" : pr = "dream" : ps = "dreamt" : pp = "dreamt" : cIrregularVerb = 5
                    ' "dress" and "drest" share "dres", giving 4.
                    Case Is = "dress", "drest" : pr = "dress" : ps = "drest" : pp = "drest" : cIrregularVerb = 4
                    ' "drink", "drank" and "drunk" share "dr", giving 2.
                    Case Is = "drink", "drank", "drunk" : pr = "drink" : ps = "drank" : pp = "drunk" : cIrregularVerb = 2
                    Case Is = "drive", "drove", "driven" : pr = "drive" : ps = "drove" : pp = "driven" : cIrregularVerb = 2
                    ' "drop" and "dropt" share "drop", giving 4. The regular "dropped" is not
                    ' listed, so it returns its length, 7, with empty outputs.
                    Case Is = "drop", "dropt" : pr = "drop" : ps = "dropt" : pp = "dropt" : cIrregularVerb = 4
                    ' "dwell" and "dwelt" share "dwel", giving 4.
                    Case Is = "dwell", "dwelt" : pr = "dwell" : ps = "dwelt" : pp = "dwelt" : cIrregularVerb = 4
                End Select


            ' Case "e"c without "Is =" makes the same equality test as the other branches.
            Case "e"c
                Select Case wd
                    Case Is = "eat", "ate", "eaten" : pr = "eat" : ps = "ate" : pp = "eaten" : cIrregularVerb = 3
                End Select


            ' Every form in this branch, "fell" and "found" included, begins with "f".
            Case "f"c
                Select Case wd
                    ' "fall", "fell" and "falen" share only "f", giving 1.
                    Case Is = "fall", "fell", "falen" : pr = "fall" : ps = "fell" : pp = "falen" : cIrregularVerb = 1
                    ' "feed" and "fed" share "fe", giving 2.
                    Case Is = "feed", "fed" : pr = "feed" : ps = "fed" : pp = "fed" : cIrregularVerb = 2
                    ' "feel" and "felt" share "fe", giving 2.
                    Case Is = "feel", "felt" : pr = "feel" : ps = "felt" : pp = "felt" : cIrregularVerb = 2
                    ' "fight" and "fought" share only "f", giving 1.
                    Case Is = "fight", "fought" : pr = "fight" : ps = "fought" : pp = "fought" : cIrregularVerb = 1
                    Case Is = "find", "found" : pr = "find" : ps = "found" : pp = "found" : cIrregularVerb = 1
                    ' "flee" and "fled" share "fle", giving 3.
                    Case Is = "flee", "fled" : pr = "flee" : ps = "fled" : pp = "fled" : cIrregularVerb = 3
                    ' "fling" and "flung" share "fl", giving 2.
                    Case Is = "fling", "flung" : pr = "fling" : ps = "flung" : pp = "flung" : cIrregularVerb = 2
                    ' "fly", "flew" and "flown" share "fl", giving 2.
                    Case Is = "fly", "flew", "flown" : pr = "fly" : ps = "flew" : pp = "flown" : cIrregularVerb = 2
                    ' "forbear", "forbore" and "forborne" share "forb", giving 4.
                    Case Is = "forbear", "forbore", "forborne" : pr = "forbear" : ps = "forbore" : pp = "forborne" : cIrregularVerb = 4
                    ' "forbid", "forbade" and "forbidden" share "forb", giving 4.
                    Case Is = "forbid", "forbade", "forbidden" : pr = "forbid" : ps = "forbade" : pp = "forbidden" : cIrregularVerb = 4
                    ' "forecast" returns 8, its full length.
                    Case Is = "forecast" : pr = "forecast" : ps = "forecast" : pp = "forecast" : cIrregularVerb = 8
                    ' "forego", "forewent" and "foregone" share "fore", giving 4.
                    Case Is = "forego", "forewent", "foregone" : pr = "forego" : ps = "forewent" : pp = "foregone" : cIrregularVerb = 4
                    ' "foreknow", "foreknew" and "foreknown" share "forekn", giving 6.
                    Case Is = "foreknow", "foreknew", "foreknown" : pr = "foreknow" : ps = "foreknew" : pp = "foreknown" : cIrregularVerb = 6
                    ' "foresee", "foresaw" and "foreseen" share "fores", giving 5.
                    Case Is = "foresee", "foresaw", "foreseen" : pr = "foresee" : ps = "foresaw" : pp = "foreseen" : cIrregularVerb = 5
                    ' "foretell" and "foretold" share "foret", giving 5.
                    Case Is = "foretell", "foretold" : pr = "foretell" : ps = "foretold" : pp = "foretold" : cIrregularVerb = 5
                    ' "forget", "forgot" and "forgotten" share "forg", giving 4.
                    Case Is = "forget", "forgot", "forgotten" : pr = "forget" : ps = "forgot" : pp = "forgotten" : cIrregularVerb = 4
                    Case Is = "forgive", "forgave", "forgiven" : pr = "forgive" : ps = "forgave" : pp = "forgiven" : cIrregularVerb = 4
                    ' "forsake", "forsook" and "forsaken" share "fors", giving 4.
                    Case Is = "forsake", "forsook", "forsaken" : pr = "forsake" : ps = "forsook" : pp = "forsaken" : cIrregularVerb = 4
                    ' "forswear", "forswore" and "forsworn" share "forsw", giving 5.
                    Case Is = "forswear", "forswore", "forsworn" : pr = "forswear" : ps = "forswore" : pp = "forsworn" : cIrregularVerb = 5
                    ' "freeze", "froze" and "frozen" share "fr", giving 2.
                    Case Is = "freeze", "froze", "frozen" : pr = "freeze" : ps = "froze" : pp = "frozen" : cIrregularVerb = 2
                End Select


            ' This branch holds "go" and "gone" but not "went", which begins with "w" and is filed
            ' there.
            Case "g"c
                Select Case wd
                    ' "gainsay" and "gainsaid" share "gainsa", giving 6.
                    Case Is = "gainsay", "gainsaid" : pr = "gainsay" : ps = "gainsaid" : pp = "gainsaid" : cIrregularVerb = 6
                    ' "get", "got" and "gotten" share only "g", giving 1.
                    Case Is = "get", "got", "gotten" : pr = "get" : ps = "got" : pp = "gotten" : cIrregularVerb = 1
                    ' "gild" and "gilt" share "gil", giving 3.
                    Case Is = "gild", "gilt" : pr = "gild" : ps = "gilt" : pp = "gilt" : cIrregularVerb = 3
                    ' "gird" and "girt" share "gir", giving 3.
                    Case Is = "gird", "girt" : pr = "gird" : ps = "girt" : pp = "girt" : cIrregularVerb = 3
                    ' "give", "gave" and "given" share only "g", giving 1.
                    Case Is = "give", "gave", "given" : pr = "give" : ps = "gave" : pp = "given" : cIrregularVerb = 1
                    ' Both listed inputs begin with "go", yet the result is 0. That is the prefix
                    ' shared by "go", "went" and "gone", not by the two listed inputs alone.
                    Case Is = "go", "gone" : pr = "go" : ps = "went" : pp = "gone" : cIrregularVerb = 0
                    ' "grave", "graved" and "graven" share "grave", giving 5, the full length of
                    ' "grave".
                    Case Is = "grave", "graved", "graven" : pr = "grave" : ps = "graved" : pp = "graven" : cIrregularVerb = 5
                    ' "grind" and "ground" share "gr", giving 2.
                    Case Is = "grind", "ground" : pr = "grind" : ps = "ground" : pp = "ground" : cIrregularVerb = 2
                    Case Is = "grow", "grew", "grown" : pr = "grow" : ps = "grew" : pp = "grown" : cIrregularVerb = 2
                End Select


            Case Is = "h"c
                Select Case wd
                    ' "hamstring" and "hamstrung" share "hamstr", giving 6.
                    Case Is = "hamstring", "hamstrung" : pr = "hamstring" : ps = "hamstrung" : pp = "hamstrung" : cIrregularVerb = 6
                    ' "hang" and "hung" share only "h", giving 1.
                    Case Is = "hang", "hung" : pr = "hang" : ps = "hung" : pp = "hung" : cIrregularVerb = 1
                    ' "have" and "had" share "ha", giving 2.
                    Case Is = "have", "had" : pr = "have" : ps = "had" : pp = "had" : cIrregularVerb = 2
                    ' "had" is caught by the "have" line above, so only "has" reaches here. "had"
                    ' on its own always reports pr as "have". "has" returns 2, because "has" and
                    ' "had" share "ha".
                    Case Is = "has", "had" : pr = "has" : ps = "had" : pp = "had" : cIrregularVerb = 2
                    ' "hear" and "heard" share all of "hear", giving 4.
                    Case Is = "hear", "heard" : pr = "hear" : ps = "heard" : pp = "heard" : cIrregularVerb = 4
                    ' "heave" and "hove" share only "h", giving 1.
                    Case Is = "heave", "hove" : pr = "heave" : ps = "hove" : pp = "hove" : cIrregularVerb = 1
                    ' "hew", "hewed" and "hewn" share "hew", giving 3, the full length of "hew".
                    Case Is = "hew", "hewed", "hewn" : pr = "hew" : ps = "hewed" : pp = "hewn" : cIrregularVerb = 3
                    ' "hide", "hid" and "hidden" share "hid", giving 3.
                    Case Is = "hide", "hid", "hidden" : pr = "hide" : ps = "hid" : pp = "hidden" : cIrregularVerb = 3
                    Case Is = "hit" : pr = "hit" : ps = "hit" : pp = "hit" : cIrregularVerb = 3
                    ' "hold" and "held" share only "h", giving 1.
                    Case Is = "hold", "held" : pr = "hold" : ps = "held" : pp = "held" : cIrregularVerb = 1
                    ' "hurt" returns 4, its full length.
                    Case Is = "hurt" : pr = "hurt" : ps = "hurt" : pp = "hurt" : cIrregularVerb = 4
                End Select


            Case Is = "i"c
                Select Case wd
                    ' "inlay" and "inlaid" share "inla", giving 4.
                    Case Is = "inlay", "inlaid" : pr = "inlay" : ps = "inlaid" : pp = "inlaid" : cIrregularVerb = 4
                    ' "inset" returns 5, its full length.
                    Case Is = "inset" : pr = "inset" : ps = "inset" : pp = "inset" : cIrregularVerb = 5
                    ' "is" shares no letter with "be", "was" or "been", so it returns 0 like the
                    ' other forms of "be".
                    Case Is = "is" : pr = "be" : ps = "was" : pp = "been" : cIrregularVerb = 0
                End Select


            Case Is = "k"c
                Select Case wd
                    ' "keep" and "kept" share only "ke", giving 2.
                    Case Is = "keep", "kept" : pr = "keep" : ps = "kept" : pp = "kept" : cIrregularVerb = 2
                    ' "kneel" and "knelt" share "kne", giving 3.
                    Case Is = "kneel", "knelt" : pr = "kneel" : ps = "knelt" : pp = "knelt" : cIrregularVerb = 3
                    ' "knit" returns 4, its full length.
                    Case Is = "knit" : pr = "knit" : ps = "knit" : pp = "knit" : cIrregularVerb = 4
                    ' "know", "knew" and "known" share "kn", giving 2.
                    Case Is = "know", "knew", "known" : pr = "know" : ps = "knew" : pp = "known" : cIrregularVerb = 2
                End Select


            Case Is = "l"c
                Select Case wd
                    ' "lade", "laded" and "laden" share "lade", giving 4.
                    Case Is = "lade", "laded", "laden" : pr = "lade" : ps = "laded" : pp = "laden" : cIrregularVerb = 4
                    ' "lay" and "laid" share "la", giving 2. This line comes first, so the input
                    ' "lay" always gets pr "lay" and never pr "lie" from the "lie" line below.
                    Case Is = "lay", "laid" : pr = "lay" : ps = "laid" : pp = "laid" : cIrregularVerb = 2
                    ' "lead" and "led" share "le", giving 2.
                    Case Is = "lead", "led" : pr = "lead" : ps = "led" : pp = "led" : cIrregularVerb = 2
                    Case Is = "lean", "leant" : pr = "lean" : ps = "leant" : pp = "leant" : cIrregularVerb = 4
                    Case Is = "leap", "leapt" : pr = "leap" : ps = "leapt" : pp = "leapt" : cIrregularVerb = 4
                    Case Is = "learn", "learnt" : pr = "learn" : ps = "learnt" : pp = "learnt" : cIrregularVerb = 5
                    ' "leave" and "left" share "le", giving 2.
                    Case Is = "leave", "left" : pr = "leave" : ps = "left" : pp = "left" : cIrregularVerb = 2
                    ' "lend" and "lent" share "len", giving 3.
                    Case Is = "lend", "lent" : pr = "lend" : ps = "lent" : pp = "lent" : cIrregularVerb = 3
                    ' "let" is listed twice, which changes nothing. The result 3 is its full
                    ' length.
                    Case Is = "let", "let" : pr = "let" : ps = "let" : pp = "let" : cIrregularVerb = 3
                    ' Only "lie" and "lain" reach here, because "lay" is taken by the line above.
                    ' "lie", "lay" and "lain" share only "l", giving 1.
                    Case Is = "lie", "lay", "lain" : pr = "lie" : ps = "lay" : pp = "lain" : cIrregularVerb = 1
                    ' "light" and "lit" share "li", giving 2.
                    Case Is = "light", "lit" : pr = "light" : ps = "lit" : pp = "lit" : cIrregularVerb = 2
                    ' "lose" and "lost" share "los", giving 3.
                    Case Is = "lose", "lost" : pr = "lose" : ps = "lost" : pp = "lost" : cIrregularVerb = 3
                End Select


            Case Is = "m"c
                Select Case wd
                    ' "make" and "made" share "ma", giving 2.
                    Case Is = "make", "made" : pr = "make" : ps = "made" : pp = "made" : cIrregularVerb = 2
                    Case Is = "may", "might" : pr = "may" : ps = "might" : pp = "" : cIrregularVerb = 0
                    ' "mean" and "meant" share all of "mean", giving 4.
                    Case Is = "mean", "meant" : pr = "mean" : ps = "meant" : pp = "meant" : cIrregularVerb = 4
                    ' "meet" and "met" share "me", giving 2.
                    Case Is = "meet", "met" : pr = "meet" : ps = "met" : pp = "met" : cIrregularVerb = 2
                    ' "melt", "melted" and "molten" share only "m", giving 1. ps is the regular
                    ' "melted".
                    Case Is = "melt", "melted", "molten" : pr = "melt" : ps = "melted" : pp = "molten" : cIrregularVerb = 1
                    ' No pp is assigned here, nor for "must" further down, so pp keeps the "" set
                    ' at the start of the function.
                    Case Is = "methinks", "methought" : pr = "methinks" : ps = "methought" : cIrregularVerb = 4
                    ' "misgive", "misgave" and "misgiven" share "misg", giving 4.
                    Case Is = "misgive", "misgave", "misgiven" : pr = "misgive" : ps = "misgave" : pp = "misgiven" : cIrregularVerb = 4
                    ' "mishear" and "misheard" share "mishear", giving 7.
                    Case Is = "mishear", "misheard" : pr = "mishear" : ps = "misheard" : pp = "misheard" : cIrregularVerb = 7
                    ' "mislay" and "mislaid" share "misla", giving 5.
                    Case Is = "mislay", "mislaid" : pr = "mislay" : ps = "mislaid" : pp = "mislaid" : cIrregularVerb = 5
                    ' "mislead" and "misled" share "misle", giving 5.
                    Case Is = "mislead", "misled" : pr = "mislead" : ps = "misled" : pp = "misled" : cIrregularVerb = 5
                    Case Is = "misread", "misread" : pr = "misread" : ps = "misread" : pp = "misread" : cIrregularVerb = 7
                    ' "misspell" and "misspelt" share "misspel", giving 7.
                    Case Is = "misspell", "misspelt" : pr = "misspell" : ps = "misspelt" : pp = "misspelt" : cIrregularVerb = 7
                    ' "misspend" and "misspent" share "misspen", giving 7.
                    Case Is = "misspend", "misspent" : pr = "misspend" : ps = "misspent" : pp = "misspent" : cIrregularVerb = 7
                    ' "mistake", "mistook" and "mistaken" share "mist", giving 4.
                    Case Is = "mistake", "mistook", "mistaken" : pr = "mistake" : ps = "mistook" : pp = "mistaken" : cIrregularVerb = 4
                    ' "misunderstand" and "misunderstood" share "misunderst", giving 10.
                    Case Is = "misunderstand", "misunderstood" : pr = "misunderstand" : ps = "misunderstood" : pp = "misunderstood" : cIrregularVerb = 10
                    ' "mow", "mowed" and "mown" share "mow", giving 3.
                    Case Is = "mow", "mowed", "mown" : pr = "mow" : ps = "mowed" : pp = "mown" : cIrregularVerb = 3
                    Case Is = "must", "must" : pr = "must" : ps = "must" : cIrregularVerb = 4
                End Select


            ' This branch holds the out- and over- compounds. Several Cases list one form twice,
            ' as "outlaid" is; a repeated value makes no difference to matching.
            Case Is = "o"c
                Select Case wd
                    ' "outbid", "outbade" and "outbidden" share "outb", giving 4.
                    Case Is = "outbid", "outbade", "outbidden" : pr = "outbid" : ps = "outbade" : pp = "outbidden" : cIrregularVerb = 4
                    ' "outdo", "outdid" and "outdone" share "outd", giving 4.
                    Case Is = "outdo", "outdid", "outdone" : pr = "outdo" : ps = "outdid" : pp = "outdone" : cIrregularVerb = 4
                    ' "outgo", "outwent" and "outgone" share "out", giving 3.
                    Case Is = "outgo", "outwent", "outgone" : pr = "outgo" : ps = "outwent" : pp = "outgone" : cIrregularVerb = 3
                    ' "outgrow", "outgrew" and "outgrown" share "outgr", giving 5.
                    Case Is = "outgrow", "outgrew", "outgrown" : pr = "outgrow" : ps = "outgrew" : pp = "outgrown" : cIrregularVerb = 5
                    Case Is = "outlay", "outlaid", "outlaid" : pr = "outlay" : ps = "outlaid" : pp = "outlaid" : cIrregularVerb = 5
                    ' "outride", "outrode" and "outridden" share "outr", giving 4.
                    Case Is = "outride", "outrode", "outridden" : pr = "outride" : ps = "outrode" : pp = "outridden" : cIrregularVerb = 4
                    ' "outrun" and "outran" share "outr", giving 4. pp is "outrun" again.
                    Case Is = "outrun", "outran", "outrun" : pr = "outrun" : ps = "outran" : pp = "outrun" : cIrregularVerb = 4
                    ' "outshine" and "outshone" share "outsh", giving 5.
                    Case Is = "outshine", "outshone", "outshone" : pr = "outshine" : ps = "outshone" : pp = "outshone" : cIrregularVerb = 5
                    Case Is = "outsit", "outsat", "outsat" : pr = "outsit" : ps = "outsat" : pp = "outsat" : cIrregularVerb = 4
                    ' "outspread" returns 9, its full length.
                    Case Is = "outspread", "outspread", "outspread" : pr = "outspread" : ps = "outspread" : pp = "outspread" : cIrregularVerb = 9
                    Case Is = "outwear", "outwore", "outworn" : pr = "outwear" : ps = "outwore" : pp = "outworn" : cIrregularVerb = 4
                    ' "overbear", "overbore" and "overborne" share "overb", giving 5.
                    Case Is = "overbear", "overbore", "overborne" : pr = "overbear" : ps = "overbore" : pp = "overborne" : cIrregularVerb = 5
                    ' "overblow", "overblew" and "overblown" share "overbl", giving 6.
                    Case Is = "overblow", "overblew", "overblown" : pr = "overblow" : ps = "overblew" : pp = "overblown" : cIrregularVerb = 6
                    Case Is = "overcast", "overcast", "overcast" : pr = "overcast" : ps = "overcast" : pp = "overcast" : cIrregularVerb = 8
                    ' "overcome" and "overcame" share "overc", giving 5.
                    Case Is = "overcome", "overcame", "overcome" : pr = "overcome" : ps = "overcame" : pp = "overcome" : cIrregularVerb = 5
                    Case Is = "overdo", "overdid", "overdone" : pr = "overdo" : ps = "overdid" : pp = "overdone" : cIrregularVerb = 5
                    ' "overdraw", "overdrew" and "overdrawn" share "overdr", giving 6.
                    Case Is = "overdraw", "overdrew", "overdrawn" : pr = "overdraw" : ps = "overdrew" : pp = "overdrawn" : cIrregularVerb = 6
                    Case Is = "overdrink", "overdrank", "overdrunk" : pr = "overdrink" : ps = "overdrank" : pp = "overdrunk" : cIrregularVerb = 6
                    ' "overeate" and "overate" part after "over", giving 4.
                    Case Is = "overeate", "overate", "overeaten" : pr = "overeate" : ps = "overate" : pp = "overeaten" : cIrregularVerb = 4
                    ' "overfeed" and "overfed" share "overfe", giving 6.
                    Case Is = "overfeed", "overfed", "overfed" : pr = "overfeed" : ps = "overfed" : pp = "overfed" : cIrregularVerb = 6
                    Case Is = "overgrow", "overgrew", "overgrown" : pr = "overgrow" : ps = "overgrew" : pp = "overgrown" : cIrregularVerb = 6
                    Case Is = "overhang", "overhung", "overhung" : pr = "overhang" : ps = "overhung" : pp = "overhung" : cIrregularVerb = 5
                    ' "overhear" and "overheard" share all of "overhear", giving 8.
                    Case Is = "overhear", "overheard", "overheard" : pr = "overhear" : ps = "overheard" : pp = "overheard" : cIrregularVerb = 8
                    ' "overlay" and "overlaid" share "overla", giving 6. This line comes first, so
                    ' the input "overlay" always reports pr "overlay".
                    Case Is = "overlay", "overlaid", "overlaid" : pr = "overlay" : ps = "overlaid" : pp = "overlaid" : cIrregularVerb = 6
                    Case Is = "overleap", "overleapt", "overleapt" : pr = "overleap" : ps = "overleapt" : pp = "overleapt" : cIrregularVerb = 8
                    ' Only "overlie" and "overlain" reach this line, since "overlay" is taken
                    ' above. "overlie", "overlay" and "overlain" share "overl", giving 5.
                    Case Is = "overlie", "overlay", "overlain" : pr = "overlie" : ps = "overlay" : pp = "overlain" : cIrregularVerb = 5
                    Case Is = "overpay", "overpaid", "overpaid" : pr = "overpay" : ps = "overpaid" : pp = "overpaid" : cIrregularVerb = 6
                    ' "override", "overrode" and "overridden" share "overr", giving 5.
                    Case Is = "override", "overrode", "overridden" : pr = "override" : ps = "overrode" : pp = "overridden" : cIrregularVerb = 5
                    Case Is = "overrun", "overran", "overrun" : pr = "overrun" : ps = "overran" : pp = "overrun" : cIrregularVerb = 5
                    ' "oversee", "oversaw" and "overseen" share "overs", giving 5.
                    Case Is = "oversee", "oversaw", "overseen" : pr = "oversee" : ps = "oversaw" : pp = "overseen" : cIrregularVerb = 5
                    Case Is = "oversell", "oversold", "oversold" : pr = "oversell" : ps = "oversold" : pp = "oversold" : cIrregularVerb = 5
                    Case Is = "overset", "overset", "overset" : pr = "overset" : ps = "overset" : pp = "overset" : cIrregularVerb = 7
                    ' "overshoot" and "overshot" share "oversho", giving 7.
                    Case Is = "overshoot", "overshot", "overshot" : pr = "overshoot" : ps = "overshot" : pp = "overshot" : cIrregularVerb = 7
                    ' "oversleep" and "overslept" share "oversle", giving 7.
                    Case Is = "oversleep", "overslept", "overslept" : pr = "oversleep" : ps = "overslept" : pp = "overslept" : cIrregularVerb = 7
                    Case Is = "overpend", "overpent", "overpent" : pr = "overpend" : ps = "overpent" : pp = "overpent" : cIrregularVerb = 7
                    ' "overspread" returns 10, its full length.
                    Case Is = "overspread", "overspread", "overspread" : pr = "overspread" : ps = "overspread" : pp = "overspread" : cIrregularVerb = 10
                    Case Is = "overtake", "overtook", "overtaken" : pr = "overtake" : ps = "overtook" : pp = "overtaken" : cIrregularVerb = 5
                    ' "overthrow", "overthrew" and "overthrown" share "overthr", giving 7.
                    Case Is = "overthrow", "overthrew", "overthrown" : pr = "overthrow" : ps = "overthrew" : pp = "overthrown" : cIrregularVerb = 7
                    Case Is = "overwind", "overwound", "overwound" : pr = "overwind" : ps = "overwound" : pp = "overwound" : cIrregularVerb = 5
                    ' "overwork" and "overwrought" share "overw", giving 5.
                    Case Is = "overwork", "overwrought", "overwrought" : pr = "overwork" : ps = "overwrought" : pp = "overwrought" : cIrregularVerb = 5
                    ' "overwrite", "overwrote" and "overwritten" share "overwr", giving 6.
                    Case Is = "overwrite", "overwrote", "overwritten" : pr = "overwrite" : ps = "overwrote" : pp = "overwritten" : cIrregularVerb = 6
                End Select

            Case Is = "p"c
                Select Case wd
                    ' "partake", "partook" and "partaken" share "part", giving 4.
                    Case Is = "partake", "partook", "partaken" : pr = "partake" : ps = "partook" : pp = "partaken" : cIrregularVerb = 4
                    ' "pass", "passed" and "past" share "pas", giving 3. pp is "past", not
                    ' "passed".
                    Case Is = "pass", "passed", "past" : pr = "pass" : ps = "passed" : pp = "past" : cIrregularVerb = 3
                    ' "pay" and "paid" share "pa", giving 2.
                    Case Is = "pay", "paid" : pr = "pay" : ps = "paid" : pp = "paid" : cIrregularVerb = 2
                    ' "pen" and "pent" share "pen", giving 3, which is the whole of "pen".
                    Case Is = "pen", "pent" : pr = "pen" : ps = "pent" : pp = "pent" : cIrregularVerb = 3
                    Case Is = "proofread" : pr = "proofread" : ps = "proofread" : pp = "proofread" : cIrregularVerb = 9
                    ' "prove", "proved" and "proven" share "prove", giving 5.
                    Case Is = "prove", "proved", "proven" : pr = "prove" : ps = "proved" : pp = "proven" : cIrregularVerb = 5
                    Case Is = "put", "put" : pr = "put" : ps = "put" : pp = "put" : cIrregularVerb = 3
                End Select


            Case Is = "q"c
                Select Case wd
                    ' The only entry under "q". "quit" returns 4, its full length, which is the
                    ' same as any unlisted four-letter word starting with "q".
                    Case Is = "quit" : pr = "quit" : ps = "quit" : pp = "quit" : cIrregularVerb = 4
                End Select


            Case Is = "r"c
                Select Case wd
                    Case Is = "radiocast" : pr = "radiocast" : ps = "radiocast" : pp = "radiocast" : cIrregularVerb = 9
                    Case Is = "read" : pr = "read" : ps = "read" : pp = "read" : cIrregularVerb = 4
                    ' "red" reports pr as "read" and returns 2, the length of the shared "re".
                    ' "read" itself matches the line above and returns 4, its full length, since
                    ' all its forms are spelt alike.
                    Case Is = "red", "red" : pr = "read" : ps = "red" : pp = "red" : cIrregularVerb = 2
                    ' "reave" and "reft" share "re", giving 2.
                    Case Is = "reave", "reft" : pr = "reave" : ps = "reft" : pp = "reft" : cIrregularVerb = 2
                    ' "rebind" and "rebound" share "reb", giving 3.
                    Case Is = "rebind", "rebound" : pr = "rebind" : ps = "rebound" : pp = "rebound" : cIrregularVerb = 3
                    ' "rebuild" and "rebuilt" share "rebuil", giving 6.
                    Case Is = "rebuild", "rebuilt" : pr = "rebuild" : ps = "rebuilt" : pp = "rebuilt" : cIrregularVerb = 6
                    Case Is = "recast" : pr = "recast" : ps = "recast" : pp = "recast" : cIrregularVerb = 6
                    ' "relay" and "relaid" share "rela", giving 4.
                    Case Is = "relay", "relaid" : pr = "relay" : ps = "relaid" : pp = "relaid" : cIrregularVerb = 4
                    ' "rend" and "rent" share "ren", giving 3.
                    Case Is = "rend", "rent" : pr = "rend" : ps = "rent" : pp = "rent" : cIrregularVerb = 3
                    Case Is = "repay", "repaid" : pr = "repay" : ps = "repaid" : pp = "repaid" : cIrregularVerb = 4
                    ' This line takes "reread", so the input "reread" always reports ps and pp as
                    ' "reread" and returns 6, its full length.
                    Case Is = "reread" : pr = "reread" : ps = "reread" : pp = "reread" : cIrregularVerb = 6
                    ' Only "rered" reaches this line. It shares "rere" with "reread", giving 4.
                    Case Is = "reread", "rered" : pr = "reread" : ps = "rered" : pp = "rered" : cIrregularVerb = 4
                    ' "resell" and "resold" share "res", giving 3.
                    Case Is = "resell", "resold" : pr = "resell" : ps = "resold" : pp = "resold" : cIrregularVerb = 3
                    Case Is = "reset" : pr = "reset" : ps = "reset" : pp = "reset" : cIrregularVerb = 5
                    ' "retake", "retook" and "retaken" share "ret", giving 3.
                    Case Is = "retake", "retook", "retaken" : pr = "retake" : ps = "retook" : pp = "retaken" : cIrregularVerb = 3
                    Case Is = "retell", "retold" : pr = "retell" : ps = "retold" : pp = "retold" : cIrregularVerb = 3
                    ' "rewrite", "rewrote" and "rewritten" share "rewr", giving 4.
                    Case Is = "rewrite", "rewrote", "rewritten" : pr = "rewrite" : ps = "rewrote" : pp = "rewritten" : cIrregularVerb = 4
                    Case Is = "rid", "rid" : pr = "rid" : ps = "rid" : pp = "rid" : cIrregularVerb = 3
                    ' "ride", "rode" and "riden" share only "r", giving 1.
                    Case Is = "ride", "rode", "riden" : pr = "ride" : ps = "rode" : pp = "riden" : cIrregularVerb = 1
                    Case Is = "ring", "rang", "rung" : pr = "ring" : ps = "rang" : pp = "rung" : cIrregularVerb = 1
                    ' "rise", "rose" and "risen" share only "r", giving 1.
                    Case Is = "rise", "rose", "risen" : pr = "rise" : ps = "rose" : pp = "risen" : cIrregularVerb = 1
                    Case Is = "rive", "rived", "riven" : pr = "rive" : ps = "rived" : pp = "riven" : cIrregularVerb = 4
                    Case Is = "roughcast" : pr = "roughcast" : ps = "roughcast" : pp = "roughcast" : cIrregularVerb = 9
                    ' "run" and "ran" share only "r", giving 1. pp is "run", so the input "run"
                    ' fills pr and pp alike.
                    Case Is = "run", "ran" : pr = "run" : ps = "ran" : pp = "run" : cIrregularVerb = 1
                End Select


            ' This is the largest branch, and it holds most of the lines that add alternate forms
            ' after an earlier Case for the same verb.
            Case Is = "s"c
                Select Case wd
                    ' "say" and "said" share "sa", giving 2.
                    Case Is = "say", "said" : pr = "say" : ps = "said" : pp = "said" : cIrregularVerb = 2
                    ' "see", "saw" and "seen" share only "s", giving 1. This line takes "saw", so
                    ' the input "saw" always reports pr "see" and never reaches the "saw" line
                    ' below.
                    Case Is = "see", "saw", "seen" : pr = "see" : ps = "saw" : pp = "seen" : cIrregularVerb = 1
                    ' Only "sawed" and "sawn" reach here. Together with "saw" they share "saw",
                    ' giving 3.
                    Case Is = "saw", "sawed", "sawn" : pr = "saw" : ps = "sawed" : pp = "sawn" : cIrregularVerb = 3
                    ' "seek" and "sought" share only "s", giving 1.
                    Case Is = "seek", "sought" : pr = "seek" : ps = "sought" : pp = "sought" : cIrregularVerb = 1
                    Case Is = "sell", "sold" : pr = "sell" : ps = "sold" : pp = "sold" : cIrregularVerb = 1
                    ' "send" and "sent" share "sen", giving 3.
                    Case Is = "send", "sent" : pr = "send" : ps = "sent" : pp = "sent" : cIrregularVerb = 3
                    Case Is = "set", "set" : pr = "set" : ps = "set" : pp = "set" : cIrregularVerb = 3
                    ' "sew", "sewed" and "sewn" share "sew", giving 3.
                    Case Is = "sew", "sewed", "sewn" : pr = "sew" : ps = "sewed" : pp = "sewn" : cIrregularVerb = 3
                    ' "shake", "shook" and "shaken" share "sh", giving 2.
                    Case Is = "shake", "shook", "shaken" : pr = "shake" : ps = "shook" : pp = "shaken" : cIrregularVerb = 2
                    ' Like "can", this modal pair sets pp to "". It returns 2, for the shared
                    ' "sh", rather than 0.
                    Case Is = "shall", "should" : pr = "shall" : ps = "should" : pp = "" : cIrregularVerb = 2
                    ' "shave", "shaved" and "shaven" share "shave", giving 5.
                    Case Is = "shave", "shaved", "shaven" : pr = "shave" : ps = "shaved" : pp = "shaven" : cIrregularVerb = 5
                    ' "shear", "shore" and "shorn" share "sh", giving 2.
                    Case Is = "shear", "shore", "shorn" : pr = "shear" : ps = "shore" : pp = "shorn" : cIrregularVerb = 2
                    Case Is = "shed", "shed" : pr = "shed" : ps = "shed" : pp = "shed" : cIrregularVerb = 4
                    Case Is = "shine", "shone" : pr = "shine" : ps = "shone" : pp = "shone" : cIrregularVerb = 2
                    ' "shoe" and "shod" share "sho", giving 3.
                    Case Is = "shoe", "shod" : pr = "shoe" : ps = "shod" : pp = "shod" : cIrregularVerb = 3
                    ' "shoot" and "shot" share "sho", giving 3.
                    Case Is = "shoot", "shot" : pr = "shoot" : ps = "shot" : pp = "shot" : cIrregularVerb = 3
                    ' "show", "showed" and "shown" share "show", giving 4.
                    Case Is = "show", "showed", "shown" : pr = "show" : ps = "showed" : pp = "shown" : cIrregularVerb = 4
                    Case Is = "shred" : pr = "shred" : ps = "shred" : pp = "shred" : cIrregularVerb = 5
                    ' "shrink", "shrank" and "shrunk" share "shr", giving 3.
                    Case Is = "shrink", "shrank", "shrunk" : pr = "shrink" : ps = "shrank" : pp = "shrunk" : cIrregularVerb = 3
                    ' Only "shrunken" reaches here. "shrink" and "shrunk" are caught by the line
                    ' above.
                    Case Is = "shrink", "shrunk", "shrunken" : pr = "shrink" : ps = "shrunk" : pp = "shrunken" : cIrregularVerb = 3
                    ' "shrive", "shrove" and "shriven" share "shr", giving 3.
                    Case Is = "shrive", "shrove", "shriven" : pr = "shrive" : ps = "shrove" : pp = "shriven" : cIrregularVerb = 3
                    Case Is = "shut", "shut" : pr = "shut" : ps = "shut" : pp = "shut" : cIrregularVerb = 4
                    ' "sing" and "sung" share only "s", giving 1. ps and pp are both "sung".
                    Case Is = "sing", "sung" : pr = "sing" : ps = "sung" : pp = "sung" : cIrregularVerb = 1
                    ' "sink", "sank" and "sunk" share only "s", giving 1.
                    Case Is = "sink", "sank", "sunk" : pr = "sink" : ps = "sank" : pp = "sunk" : cIrregularVerb = 1
                    ' Only "sunken" reaches here. "sink" and "sunk" are caught by the line above.
                    Case Is = "sink", "sunk", "sunken" : pr = "sink" : ps = "sunk" : pp = "sunken" : cIrregularVerb = 1
                    ' "sit" and "sat" share only "s", giving 1. "sat" is listed twice.
                    Case Is = "sit", "sat", "sat" : pr = "sit" : ps = "sat" : pp = "sat" : cIrregularVerb = 1
                    ' "slay", "slew" and "slain" share "sl", giving 2.
                    Case Is = "slay", "slew", "slain" : pr = "slay" : ps = "slew" : pp = "slain" : cIrregularVerb = 2
                    ' "sleep" and "slept" share "sle", giving 3.
                    Case Is = "sleep", "slept", "slept" : pr = "sleep" : ps = "slept" : pp = "slept" : cIrregularVerb = 3
                    ' "slide" and "slid" share "slid", giving 4.
                    Case Is = "slide", "slid", "slid" : pr = "slide" : ps = "slid" : pp = "slid" : cIrregularVerb = 4
                    ' Only "slidden" reaches here. "slide" and "slid" are caught by the line
                    ' above.
                    Case Is = "slide", "slid", "slidden" : pr = "slide" : ps = "slid" : pp = "slidden" : cIrregularVerb = 4
                    ' "sling" and "slung" share "sl", giving 2.
                    Case Is = "sling", "slung", "slung" : pr = "sling" : ps = "slung" : pp = "slung" : cIrregularVerb = 2
                    Case Is = "slink", "slunk", "slunk" : pr = "slink" : ps = "slunk" : pp = "slunk" : cIrregularVerb = 2
                    ' Only "slank" reaches here. "slink" and "slunk" are caught by the line above.
                    Case Is = "slink", "slank", "slunk" : pr = "slink" : ps = "slank" : pp = "slunk" : cIrregularVerb = 2
                    ' "slip" and "slipt" share "slip", giving 4.
                    Case Is = "slip", "slipt" : pr = "slip" : ps = "slipt" : pp = "slipt" : cIrregularVerb = 4
                    Case Is = "slit", "slit" : pr = "slit" : ps = "slit" : pp = "slit" : cIrregularVerb = 4
                    ' "smell" and "smelt" share "smel", giving 4.
                    Case Is = "smell", "smelt" : pr = "smell" : ps = "smelt" : pp = "smelt" : cIrregularVerb = 4
                    ' "smite", "smote" and "smitten" share "sm", giving 2.
                    Case Is = "smite", "smote", "smitten" : pr = "smite" : ps = "smote" : pp = "smitten" : cIrregularVerb = 2
                    ' Only "smit" reaches here; "smite" is caught above and gets "smote" and
                    ' "smitten". "smit" returns 4, its full length.
                    Case Is = "smite", "smit", "smit" : pr = "smite" : ps = "smit" : pp = "smit" : cIrregularVerb = 4
                    ' "sow", "sowed" and "sown" share "sow", giving 3.
                    Case Is = "sow", "sowed", "sown" : pr = "sow" : ps = "sowed" : pp = "sown" : cIrregularVerb = 3
                    ' "speak", "spoke" and "spoken" share "sp", giving 2.
                    Case Is = "speak", "spoke", "spoken" : pr = "speak" : ps = "spoke" : pp = "spoken" : cIrregularVerb = 2
                    ' Only "spake" reaches here. "speak" and "spoken" are caught by the line
                    ' above.
                    Case Is = "speak", "spake", "spoken" : pr = "speak" : ps = "spake" : pp = "spoken" : cIrregularVerb = 2
                    ' "speed" and "sped" share "spe", giving 3.
                    Case Is = "speed", "sped", "sped" : pr = "speed" : ps = "sped" : pp = "sped" : cIrregularVerb = 3
                    Case Is = "spell", "spelt", "spelt" : pr = "spell" : ps = "spelt" : pp = "spelt" : cIrregularVerb = 4
                    ' "spellbind" and "spellbound" share "spellb", giving 6.
                    Case Is = "spellbind", "spellbound", "spellbound" : pr = "spellbind" : ps = "spellbound" : pp = "spellbound" : cIrregularVerb = 6
                    Case Is = "spend", "spent", "spent" : pr = "spend" : ps = "spent" : pp = "spent" : cIrregularVerb = 4
                    Case Is = "spill", "spilt", "spilt" : pr = "spill" : ps = "spilt" : pp = "spilt" : cIrregularVerb = 4
                    ' "spin", "span" and "spun" share "sp", giving 2.
                    Case Is = "spin", "span", "spun" : pr = "spin" : ps = "span" : pp = "spun" : cIrregularVerb = 2
                    Case Is = "spit", "spit", "spit" : pr = "spit" : ps = "spit" : pp = "spit" : cIrregularVerb = 4
                    ' Only "spat" reaches here, because "spit" is caught above and always reports
                    ' "spit" for all three forms. "spat" returns 2 for the shared "sp".
                    Case Is = "spit", "spat", "spat" : pr = "spit" : ps = "spat" : pp = "spat" : cIrregularVerb = 2
                    Case Is = "split", "split" : pr = "split" : ps = "split" : pp = "split" : cIrregularVerb = 5
                    ' "spoil" and "spoilt" share "spoil", giving 5.
                    Case Is = "spoil", "spoilt", "spoilt" : pr = "spoil" : ps = "spoilt" : pp = "spoilt" : cIrregularVerb = 5
                    Case Is = "spread" : pr = "spread" : ps = "spread" : pp = "spread" : cIrregularVerb = 6
                    ' "spring", "sprang" and "sprung" share "spr", giving 3.
                    Case Is = "spring", "sprang", "sprung" : pr = "spring" : ps = "sprang" : pp = "sprung" : cIrregularVerb = 3
                    Case Is = "squat", "squat", "squat" : pr = "squat" : ps = "squat" : pp = "squat" : cIrregularVerb = 5
                    ' "stand" and "stood" share "st", giving 2.
                    Case Is = "stand", "stood", "stood" : pr = "stand" : ps = "stood" : pp = "stood" : cIrregularVerb = 2
                    Case Is = "stave", "stove" : pr = "stave" : ps = "stove" : pp = "stove" : cIrregularVerb = 2
                    ' "stay" and "staid" share "sta", giving 3.
                    Case Is = "stay", "staid", "staid" : pr = "stay" : ps = "staid" : pp = "staid" : cIrregularVerb = 3
                    ' "steal", "stole" and "stolen" share "st", giving 2.
                    Case Is = "steal", "stole", "stolen" : pr = "steal" : ps = "stole" : pp = "stolen" : cIrregularVerb = 2
                    Case Is = "stick", "stuck", "stuck" : pr = "stick" : ps = "stuck" : pp = "stuck" : cIrregularVerb = 2
                    Case Is = "sting", "stung", "stung" : pr = "sting" : ps = "stung" : pp = "stung" : cIrregularVerb = 2
                    Case Is = "stink", "stank", "stunk" : pr = "stink" : ps = "stank" : pp = "stunk" : cIrregularVerb = 2
                    ' "strew", "strewed" and "strewn" share "strew", giving 5.
                    Case Is = "strew", "strewed", "strewn" : pr = "strew" : ps = "strewed" : pp = "strewn" : cIrregularVerb = 5
                    ' "stride", "strode" and "stridden" share "str", giving 3.
                    Case Is = "stride", "strode", "stridden" : pr = "stride" : ps = "strode" : pp = "stridden" : cIrregularVerb = 3
                    ' Only "strid" reaches here. "stride" and "strode" are caught by the line
                    ' above.
                    Case Is = "stride", "strode", "strid" : pr = "stride" : ps = "strode" : pp = "strid" : cIrregularVerb = 3
                    ' "strike" and "struck" share "str", giving 3.
                    Case Is = "strike", "struck", "struck" : pr = "strike" : ps = "struck" : pp = "struck" : cIrregularVerb = 3
                    ' Only "stricken" reaches here. "strike" and "struck" are caught by the line
                    ' above.
                    Case Is = "strike", "struck", "stricken" : pr = "strike" : ps = "struck" : pp = "stricken" : cIrregularVerb = 3
                    Case Is = "string", "strung", "strung" : pr = "string" : ps = "strung" : pp = "strung" : cIrregularVerb = 3
                    ' "strive", "strove" and "striven" share "str", giving 3.
                    Case Is = "strive", "strove", "striven" : pr = "strive" : ps = "strove" : pp = "striven" : cIrregularVerb = 3
                    ' "sunburn" and "sunburnt" share "sunburn", giving 7.
                    Case Is = "sunburn", "sunburnt", "sunburnt" : pr = "sunburn" : ps = "sunburnt" : pp = "sunburnt" : cIrregularVerb = 7
                    ' "swear", "swore" and "sworn" share "sw", giving 2.
                    Case Is = "swear", "swore", "sworn" : pr = "swear" : ps = "swore" : pp = "sworn" : cIrregularVerb = 2
                    Case Is = "sweat", "sweat", "sweat" : pr = "sweat" : ps = "sweat" : pp = "sweat" : cIrregularVerb = 5
                    Case Is = "sweap", "swept", "swept" : pr = "sweap" : ps = "swept" : pp = "swept" : cIrregularVerb = 3
                    ' "swell", "swelled" and "swollen" share "sw", giving 2. ps is the regular
                    ' "swelled".
                    Case Is = "swell", "swelled", "swollen" : pr = "swell" : ps = "swelled" : pp = "swollen" : cIrregularVerb = 2
                    ' "swim", "swam" and "swum" share "sw", giving 2.
                    Case Is = "swim", "swam", "swum" : pr = "swim" : ps = "swam" : pp = "swum" : cIrregularVerb = 2
                    Case Is = "swing", "swung", "swung" : pr = "swing" : ps = "swung" : pp = "swung" : cIrregularVerb = 2
                    ' Only "swang" reaches here. "swing" and "swung" are caught by the line above.
                    Case Is = "swing", "swang", "swung" : pr = "swing" : ps = "swang" : pp = "swung" : cIrregularVerb = 2
                End Select


            Case Is = "t"c
                Select Case wd
                    ' "take", "took" and "taken" share only "t", giving 1.
                    Case Is = "take", "took", "taken" : pr = "take" : ps = "took" : pp = "taken" : cIrregularVerb = 1
                    ' "teach" and "taught" share only "t", giving 1.
                    Case Is = "teach", "taught" : pr = "teach" : ps = "taught" : pp = "taught" : cIrregularVerb = 1
                    Case Is = "tear", "tore", "torn" : pr = "tear" : ps = "tore" : pp = "torn" : cIrregularVerb = 1
                    ' "telecast" returns 8, its full length.
                    Case Is = "telecast" : pr = "telecast" : ps = "telecast" : pp = "telecast" : cIrregularVerb = 8
                    Case Is = "tell", "told" : pr = "tell" : ps = "told" : pp = "told" : cIrregularVerb = 1
                    ' "think" and "thought" share "th", giving 2.
                    Case Is = "think", "thought" : pr = "think" : ps = "thought" : pp = "thought" : cIrregularVerb = 2
                    ' "thrive", "throve" and "thriven" share "thr", giving 3.
                    Case Is = "thrive", "throve", "thriven" : pr = "thrive" : ps = "throve" : pp = "thriven" : cIrregularVerb = 3
                    Case Is = "thraw", "threw", "thrown" : pr = "thraw" : ps = "threw" : pp = "thrown" : cIrregularVerb = 3
                    ' "thrust" is listed twice, which changes nothing. The result 6 is its full
                    ' length.
                    Case Is = "thrust", "thrust" : pr = "thrust" : ps = "thrust" : pp = "thrust" : cIrregularVerb = 6
                    ' "tread" and "trod" share "tr", giving 2.
                    Case Is = "tread", "trod", "trod" : pr = "tread" : ps = "trod" : pp = "trod" : cIrregularVerb = 2
                    ' "trode" and "trodden" reach here. "tread" is caught by the line above and
                    ' gets "trod".
                    Case Is = "tread", "trode", "trodden" : pr = "tread" : ps = "trode" : pp = "trodden" : cIrregularVerb = 2
                End Select


            Case Is = "u"c
                Select Case wd
                    ' "unbend" and "unbent" share "unben", giving 5.
                    Case Is = "unbend", "unbent", "unbent" : pr = "unbend" : ps = "unbent" : pp = "unbent" : cIrregularVerb = 5
                    ' "unbind" and "unbound" share "unb", giving 3.
                    Case Is = "unbind", "unbound", "unbound" : pr = "unbind" : ps = "unbound" : pp = "unbound" : cIrregularVerb = 3
                    Case Is = "undercut" : pr = "undercut" : ps = "undercut" : pp = "undercut" : cIrregularVerb = 8
                    ' "undergo", "underwent" and "undergone" share "under", giving 5.
                    Case Is = "undergo", "underwent", "undergone" : pr = "undergo" : ps = "underwent" : pp = "undergone" : cIrregularVerb = 5
                    ' "underlay" and "underlaid" share "underla", giving 7. This line comes first,
                    ' so the input "underlay" always reports pr "underlay".
                    Case Is = "underlay", "underlaid", "underlaid" : pr = "underlay" : ps = "underlaid" : pp = "underlaid" : cIrregularVerb = 7
                    ' Only "underlie" and "underlain" reach here, since "underlay" is taken above.
                    ' The three forms share "underl", giving 6.
                    Case Is = "underlie", "underlay", "underlain" : pr = "underlie" : ps = "underlay" : pp = "underlain" : cIrregularVerb = 6
                    Case Is = "undersell", "undersold", "undersold" : pr = "undersell" : ps = "undersold" : pp = "undersold" : cIrregularVerb = 6
                    ' "understand" and "understood" share "underst", giving 7.
                    Case Is = "understand", "understood", "understood" : pr = "understand" : ps = "understood" : pp = "understood" : cIrregularVerb = 7
                    Case Is = "undertake", "undertook", "undertaken" : pr = "undertake" : ps = "undertook" : pp = "undertaken" : cIrregularVerb = 6
                    ' "underwrite", "underwrote" and "underwritten" share "underwr", giving 7.
                    Case Is = "underwrite", "underwrote", "underwritten" : pr = "underwrite" : ps = "underwrote" : pp = "underwritten" : cIrregularVerb = 7
                    ' "undo", "undid" and "undone" share "und", giving 3.
                    Case Is = "undo", "undid", "undone" : pr = "undo" : ps = "undid" : pp = "undone" : cIrregularVerb = 3
                    Case Is = "ungird", "ungirt", "ungirt" : pr = "ungird" : ps = "ungirt" : pp = "ungirt" : cIrregularVerb = 5
                    Case Is = "unlay", "unlaid", "unlaid" : pr = "unlay" : ps = "unlaid" : pp = "unlaid" : cIrregularVerb = 4
                    Case Is = "unsay", "unsaid", "unsaid" : pr = "unsay" : ps = "unsaid" : pp = "unsaid" : cIrregularVerb = 4
                    ' "unwind" and "unwound" share "unw", giving 3.
                    Case Is = "unwind", "unwound", "unwound" : pr = "unwind" : ps = "unwound" : pp = "unwound" : cIrregularVerb = 3
                    ' "upset" returns 5, its full length.
                    Case Is = "upset" : pr = "upset" : ps = "upset" : pp = "upset" : cIrregularVerb = 5
                End Select


            Case Is = "w"c
                Select Case wd
                    ' "wake", "woke" and "woken" share only "w", giving 1.
                    Case Is = "wake", "woke", "woken" : pr = "wake" : ps = "woke" : pp = "woken" : cIrregularVerb = 1
                    ' Inflected forms of "be" and "go" are filed under the letter they start with.
                    ' They map back to their base form and return 0.
                    Case Is = "was", "was" : pr = "be" : ps = "was" : pp = "been" : cIrregularVerb = 0
                    ' "waylay" and "waylaid" share "wayla", giving 5.
                    Case Is = "waylay", "waylaid" : pr = "waylay" : ps = "waylaid" : pp = "waylaid" : cIrregularVerb = 5
                    Case Is = "wear", "wore", "worn" : pr = "wear" : ps = "wore" : pp = "worn" : cIrregularVerb = 1
                    ' "weave", "wove" and "woven" share only "w", giving 1.
                    Case Is = "weave", "wove", "woven" : pr = "weave" : ps = "wove" : pp = "woven" : cIrregularVerb = 1
                    ' "wed" and "wedded" share "wed", giving 3. pp is "wed", so ps and pp differ
                    ' for this verb.
                    Case Is = "wed", "wedded" : pr = "wed" : ps = "wedded" : pp = "wed" : cIrregularVerb = 3
                    ' "weep" and "wept" share "we", giving 2.
                    Case Is = "weep", "wept" : pr = "weep" : ps = "wept" : pp = "wept" : cIrregularVerb = 2
                    Case Is = "went", "went" : pr = "go" : ps = "went" : pp = "gone" : cIrregularVerb = 0
                    Case Is = "were", "were" : pr = "be" : ps = "were" : pp = "been" : cIrregularVerb = 0
                    Case Is = "will", "would" : pr = "will" : ps = "would" : pp = "" : cIrregularVerb = 0
                    ' "win" and "won" share only "w", giving 1.
                    Case Is = "win", "won" : pr = "win" : ps = "won" : pp = "won" : cIrregularVerb = 1
                    ' "wind" and "wound" share only "w", giving 1.
                    Case Is = "wind", "wound" : pr = "wind" : ps = "wound" : pp = "wound" : cIrregularVerb = 1
                    ' "wit" and "wist" share "wi", giving 2.
                    Case Is = "wit", "wist" : pr = "wit" : ps = "wist" : pp = "wist" : cIrregularVerb = 2
                    ' "withdraw", "withdrew" and "withdrawn" share "withdr", giving 6.
                    Case Is = "withdraw", "withdrew", "withdrawn" : pr = "withdraw" : ps = "withdrew" : pp = "withdrawn" : cIrregularVerb = 6
                    ' "withhold" and "withheld" share "withh", giving 5.
                    Case Is = "withhold", "withheld", "withheld" : pr = "withhold" : ps = "withheld" : pp = "withheld" : cIrregularVerb = 5
                    ' "withstand" and "withstood" share "withst", giving 6.
                    Case Is = "withstand", "withstood", "withstood" : pr = "withstand" : ps = "withstood" : pp = "withstood" : cIrregularVerb = 6
                    ' "work" and "worked" share all of "work", giving 4.
                    Case Is = "work", "worked", "worked" : pr = "work" : ps = "worked" : pp = "worked" : cIrregularVerb = 4
                    ' "work" is caught by the line above and gets the regular "worked". Only
                    ' "wrought" reaches here, and it returns 1 for the shared "w".
                    Case Is = "work", "wrought", "wrought" : pr = "work" : ps = "wrought" : pp = "wrought" : cIrregularVerb = 1
                    ' "wrap" and "wrapt" share "wrap", giving 4.
                    Case Is = "wrap", "wrapt" : pr = "wrap" : ps = "wrapt" : pp = "wrapt" : cIrregularVerb = 4
                    ' "wring" and "wrung" share "wr", giving 2.
                    Case Is = "wring", "wrung" : pr = "wring" : ps = "wrung" : pp = "wrung" : cIrregularVerb = 2
                    ' "write", "wrote" and "written" share "wr", giving 2.
                    Case Is = "write", "wrote", "written" : pr = "write" : ps = "wrote" : pp = "written" : cIrregularVerb = 2
                End Select


            ' Words starting with a letter that has no branch here (j, n, v, x, y, z), or with a
            ' digit or symbol, land in this branch. They keep the length result and empty outputs.
            Case Else

        End Select


    End Function


#Region "Null Subroutines"


#End Region


End Class


#Region "SHARED Classes"


#End Region
