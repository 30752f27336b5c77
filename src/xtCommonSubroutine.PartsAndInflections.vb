' Shared helpers for English word-list text: cleaning pasted separator text, packing check states
' into "@"/"x" strings and back, mapping part-of-speech tags to numeric codes, Japanese names and
' short labels, building English inflections, and escaping characters for URLs. No member keeps
' state, so each call depends only on its arguments. cVerb splits a verb phrase and asks
' cIrregularVerb for irregular forms. For other verbs it uses cToBeDup, which applies cBoin and
' cDupLst, to choose a spelling pattern, and third person comes from cAppend_S. cOmitDup can then
' drop repeated forms from such a set. cWhichChecked and xcSetChecked read and write the same
' "@"/"x" mask format.
Option Explicit On

Imports VB = Microsoft.VisualBasic
Partial Public Class xtCommonSubroutine

    ' ******************************************************************************************************************
    ' ** 名称 : cFormat
    ' **
    ' ** 機能 : 文字列に対して以下の変換を実施する
    ' ** 改行コードを"、"に置換し、それ自身と連続スペースを"|"に置換する
    ' **
    ' ** 戻り : 変換後の文字列
    ' **
    ' ** 備考 :
    ' ** ins : 変換対象
    ' **
    ' ******************************************************************************************************************
    Public Shared Function cFormat(ByVal ins As String, ByVal con As String) As String

        Dim c1 As Char
        Dim c2 As String
        Dim i As Integer
        Dim s As String
        Dim c_k As Char
        Dim cString As String = ""

        ' WORD文書やExcelセルコピーなど、改行コードが異なるものがあるため統一化
        s = ins.Replace(vbCr, "、")
        ' The full-width bar becomes an ASCII "|" so that with con = "Y" it also acts as a
        ' separator. The yen-sign and full-width "n" variants all become the two literal
        ' characters backslash and "n", not a line break.
        s = s.Replace("｜", "|")
        s = s.Replace("￥n", "\n")
        s = s.Replace("\ｎ", "\n")
        s = s.Replace("￥ｎ", "\n")

        Dim aryStr As String()

        ' This walks the text one character at a time (GetChar is 1-based). "、" and "," become "|"
        ' only when con = "Y", and every other character is copied as it is.
        For i = 1 To s.Length
            c_k = GetChar(s, i)
            If StrComp(c_k, "、", CompareMethod.Text) = 0 _
            OrElse StrComp(c_k, ",", CompareMethod.Text) = 0 Then
                If con = "Y" Then
                    c2 = "|"
                Else
                    c2 = c_k
                End If
            Else
                c2 = c_k
            End If
            ' A space is appended only when the previous character was not a space, so runs of
            ' spaces shrink to one. c1 starts as Chr(0), so a single leading space is kept.
            If String.Compare(c_k, " ") = 0 Then
                If String.Compare(c1, " ") <> 0 Then
                    cString &= c2
                End If
            Else
                cString &= c2
            End If
            c1 = c_k
        Next i

        ' The text is split on "|", each piece is trimmed, empty pieces are dropped, and the rest
        ' are joined with " | ". For example, "a,  b" becomes "a| b" in the loop and "a | b" here.
        ' Likewise, "a" CRLF "b" becomes "a|" LF "b" and then "a | b".
        If con = "Y" Then
            aryStr = cString.Split("|"c)
            cString = ""
            For i = 0 To VB.UBound(aryStr)
                s = aryStr(i).Trim
                If s <> "" Then
                    If cString = "" Then
                        cString = s
                    Else
                        cString &= " | " & s
                    End If
                End If
            Next
        End If

        Return cString

    End Function
    '
    ' ******************************************************************************************************************
    ' ** 名称 : cWhich Checked
    ' **
    ' ** 機能 : コントロールアレイにて選択されている項目数を返す
    ' **
    ' ** 戻り : 選択されている項目数
    ' **
    ' ** 備考 :
    ' ** ctrl : コントロールアレイ
    ' **
    ' ******************************************************************************************************************
    Public Shared Function cWhichChecked(ByVal ctrl) As String

        Dim i, j As Integer
        Dim s As String = ""

        ' ctrl is late bound and must expose LBound, UBound and an indexer. Any error jumps to the
        ' exit label and returns whatever mask has been built so far.
        On Error GoTo cWhichChecked_Exit

        ' One character is added per element: "@" where the value is 1 and "x" otherwise. For
        ' example, values 0,1,0 give "x@x". The result is this mask, not a number.
        For i = ctrl.LBound To ctrl.UBound
            If ctrl(i) = 1 Then
                s &= "@"
                j = j + 1
            Else
                s &= "x"
            End If
        Next i
cWhichChecked_Exit:
        ' When no element equals 1, the mask is thrown away and "" is returned, so "" means
        ' nothing was checked.
        If j = 0 Then s = ""
        Return s

    End Function
    '
    ' ******************************************************************************************************************
    ' ** 名称 : xcSetChecked
    ' **
    ' ** 機能 : チェックボックスをセットする 
    ' **
    ' ** 戻り : なし
    ' **
    ' ** 備考 :
    ' ** ctrl   : コントロールアレイ
    ' ** chkstr : チェックマークをセットするためのビット列
    ' **
    ' ******************************************************************************************************************
    Public Shared Sub xcSetChecked(ByRef ctrl As Object, ByVal chkstr As String)

        Dim i As Integer

        On Error GoTo xcSetChecked_Exit

        ' Element i reads character i+1 of chkstr, so a mask from cWhichChecked restores the same
        ' states when LBound is 0. Positions past the end of chkstr read as "" and are cleared, so
        ' "" unchecks every element. On an error, the elements already set keep their new values.
        For i = ctrl.LBound To ctrl.UBound
            If Mid(chkstr, i + 1, 1) = "@" Then
                ctrl(i) = 1
            Else
                ctrl(i) = 0
            End If
        Next i

xcSetChecked_Exit:

    End Sub
    '
    ' ******************************************************************************************************************
    ' ** 名称 : cGetPartCode
    ' **
    ' ** 機能 : 品詞名からコードを返す
    ' **
    ' ** 戻り : 作成したコード
    ' **        1:NOUN  2: VERB 3:ADJ  4:ADV
    ' **        5:PREP  6:CONJ  7:PP   0:OTHER
    ' **
    ' ** 備考 : p        : 品詞名
    Public Shared Function cGetPartCode(ByVal p As String) As Short
        '
        Select Case p
            ' Any tag not listed, including "", leaves the return value unassigned, so the result
            ' is 0.
            Case Is = "NOUN" : cGetPartCode = 1
            Case Is = "VERB" : cGetPartCode = 2
            Case Is = "ADJ" : cGetPartCode = 3
            Case Is = "ADV" : cGetPartCode = 4
            Case Is = "PREP" : cGetPartCode = 5
            Case Is = "CONJ" : cGetPartCode = 6
            Case Is = "PP" : cGetPartCode = 7
        End Select

    End Function
    '
    ' ******************************************************************************************************************
    ' ** 名称 : cGetPartName
    ' **
    ' ** 機能 : 品詞名から品詞名の文字列（日本語）を返す
    ' **
    ' ** 戻り : 作成した文字列
    ' **
    ' ** 備考 : p        : 品詞名
    '
    ' ******************************************************************************************************************
    Public Shared Function cGetPartName(ByVal p As String) As String
        '
        cGetPartName = ""

        ' The Japanese names are the same as those from cTransPartEJ. An unknown tag, like "",
        ' keeps the initial "".
        Select Case p
            Case Is = "" : cGetPartName = ""
            Case Is = "NOUN" : cGetPartName = "名詞"
            Case Is = "VERB" : cGetPartName = "動詞"
            Case Is = "ADJ" : cGetPartName = "形容詞"
            Case Is = "ADV" : cGetPartName = "副詞"
            Case Is = "PREP" : cGetPartName = "前置詞"
            Case Is = "CONJ" : cGetPartName = "接続詞"
            Case Is = "PP" : cGetPartName = "前置詞句"
        End Select

    End Function
    '
    ' ******************************************************************************************************************
    ' ** 名称 : cGetPartName_E
    ' **
    ' ** 機能 : 品詞名から品詞名の文字列（英語）を返す
    ' **
    ' ** 戻り : 作成した文字列
    ' **
    ' ** 備考 : p        : 品詞名
    '
    ' ******************************************************************************************************************
    Public Shared Function cGetPartName_E(ByVal p As String) As String
        '
        cGetPartName_E = ""

        ' These are short labels; note that ADJ maps to "a", not "adj". An unknown tag returns "".
        Select Case p
            Case Is = "" : cGetPartName_E = ""
            Case Is = "NOUN" : cGetPartName_E = "n"
            Case Is = "VERB" : cGetPartName_E = "v"
            Case Is = "ADJ" : cGetPartName_E = "a"
            Case Is = "ADV" : cGetPartName_E = "adv"
            Case Is = "PREP" : cGetPartName_E = "prep"
            Case Is = "CONJ" : cGetPartName_E = "conj"
            Case Is = "PP" : cGetPartName_E = "pp"
        End Select

    End Function
    '
    ' ******************************************************************************************************************
    ' ** 名称 : cTransPartEJ
    ' **
    ' ** 機能 : 品詞名（英語）から品詞名の文字列（日本語）を返す
    ' **
    ' ** 戻り : 作成した文字列
    ' **
    ' ** 備考 :p         : 品詞名（英語）
    ' **
    ' ******************************************************************************************************************
    Public Shared Function cTransPartEJ(ByVal p As String) As String
        '
        Select Case p
            Case Is = "NOUN" : cTransPartEJ = "名詞"
            Case Is = "VERB" : cTransPartEJ = "動詞"
            Case Is = "ADJ" : cTransPartEJ = "形容詞"
            Case Is = "ADV" : cTransPartEJ = "副詞"
            Case Is = "PREP" : cTransPartEJ = "前置詞"
            Case Is = "CONJ" : cTransPartEJ = "接続詞"
            Case Is = "PP" : cTransPartEJ = "前置詞句"
            Case Else : cTransPartEJ = ""
        End Select
        '
    End Function
    '
    ' ******************************************************************************************************************
    ' ** 名称 : cTransPartJE
    ' **
    ' ** 機能 : 品詞名（日本語）から品詞名の文字列（英語）を返す
    ' **
    ' ** 戻り : 作成した文字列
    ' **
    ' ** 備考 :p         : 品詞名（日本語）
    ' **
    ' ******************************************************************************************************************
    Public Shared Function cTransPartJE(ByVal p As String) As String
        '
        Select Case p
            ' This is the inverse of cTransPartEJ, so cTransPartJE(cTransPartEJ(x)) gives back x
            ' for the seven tags. An empty input returns "", while an unrecognised name returns
            ' "-1" so callers can tell it apart from empty.
            Case Is = "" : cTransPartJE = ""
            Case Is = "名詞" : cTransPartJE = "NOUN"
            Case Is = "動詞" : cTransPartJE = "VERB"
            Case Is = "形容詞" : cTransPartJE = "ADJ"
            Case Is = "副詞" : cTransPartJE = "ADV"
            Case Is = "前置詞" : cTransPartJE = "PREP"
            Case Is = "接続詞" : cTransPartJE = "CONJ"
            Case Is = "前置詞句" : cTransPartJE = "PP"
            Case Else : cTransPartJE = "-1"
        End Select
        '
    End Function
    '
    ' ******************************************************************************************************************
    ' ** 名称 : cAppend_S
    ' **
    ' ** 機能 : 単語に品詞名により“s”，"es"，“ies”をつける
    ' **        よくルールに合わない単語は特別に扱う        
    ' **  
    ' ** 戻り : 作成した文字列
    ' **
    ' ** 備考 : wd    : 単語
    ' **        part  : 品詞（VERBの場合複数形は三人称単数形を表す）
    ' **
    ' ******************************************************************************************************************
    Public Shared Function cAppend_S(ByVal wd As String, ByVal part As String) As String

        Dim l As Long

        l = wd.Length
        ' An empty word is returned unchanged, and a one-letter word such as "a" becomes "a's"
        ' whatever the part.
        Select Case l
            Case Is = 0
                cAppend_S = wd
            Case Is = 1
                cAppend_S = wd & "'s"
            Case Else
                '動詞の現在第三人称単数形に使われる助動詞のステベツ扱いリスト
                '              （take→takes,   do→does,do not→don't, have→has, etcで問題なし)
                '           am→are→is, he(she)'s→he(she)is, you(we,they)'re→you(we,they)are のみ
                Select Case wd
                    ' These three words are matched before the part is looked at, so they apply to
                    ' nouns as well as verbs.
                    Case Is = "do" : cAppend_S = "does"
                    Case Is = "go" : cAppend_S = "goes"
                    Case Is = "have" : cAppend_S = "has"
                    Case Else
                        ' Nouns with Latin endings keep any prefix, for example "subindex" becomes
                        ' "subindices". The endings are tested in the order shown, and Exit
                        ' Function skips the general rules below.
                        If part = "NOUN" Then
                            If wd.EndsWith("index") Then
                                If wd.Length = 5 Then
                                    cAppend_S = "indices"
                                Else
                                    cAppend_S = wd.Substring(0, wd.Length - 5) & "indices"
                                End If
                                Exit Function
                            ElseIf wd.EndsWith("radix") Then
                                If wd.Length = 5 Then
                                    cAppend_S = "radices"
                                Else
                                    cAppend_S = wd.Substring(0, wd.Length - 5) & "radices"
                                End If
                                Exit Function
                            ElseIf wd.EndsWith("radius") Then
                                If wd.Length = 6 Then
                                    cAppend_S = "radii"
                                Else
                                    cAppend_S = wd.Substring(0, wd.Length - 6) & "radii"
                                End If
                                Exit Function
                            ElseIf wd.EndsWith("nucleus") Then
                                If wd.Length = 7 Then
                                    cAppend_S = "nuclei"
                                Else
                                    cAppend_S = wd.Substring(0, wd.Length - 7) & "nuclei"
                                End If
                                Exit Function
                            ElseIf wd.EndsWith("appendix") Then
                                If wd.Length = 8 Then
                                    cAppend_S = "appendices"
                                Else
                                    cAppend_S = wd.Substring(0, wd.Length - 8) & "appendices"
                                End If
                                Exit Function
                            ElseIf wd.EndsWith("matrix") Then
                                If wd.Length = 6 Then
                                    cAppend_S = "matrices"
                                Else
                                    cAppend_S = wd.Substring(0, wd.Length - 6) & "matrices"
                                End If
                                Exit Function
                            End If
                        End If
                        ' The general rules apply to every part. "analysis" becomes "analyses" and
                        ' "axis" becomes "axes" by dropping two letters. "church", "wash" and
                        ' "echo" take "es", and a vowel followed by "y", as in "monkey", takes
                        ' "s".
                        If wd.EndsWith("sis") OrElse wd.EndsWith("xis") Then
                            '** 複数系で'es'がつく語尾の処理
                            cAppend_S = wd.Substring(0, l - 2) & "es"
                        ElseIf wd.EndsWith("ch") OrElse wd.EndsWith("sh") OrElse wd.EndsWith("ho") Then
                            cAppend_S = wd & "es"
                        ElseIf wd.EndsWith("ay") OrElse wd.EndsWith("iy") OrElse wd.EndsWith("uy") OrElse wd.EndsWith("ey") OrElse wd.EndsWith("oy") Then
                            '母音の次の"y"のときはそのまま"s"をつける:monkeys parrots, bodies, flies, pennies, trolleys
                            cAppend_S = wd & "s"
                        Else
                            ' For the last letter, "s" or "x" takes "es" ("box" becomes "boxes").
                            ' A "y" after a consonant becomes "ies" ("body" becomes "bodies"), and
                            ' anything else takes "s".
                            Select Case wd.Chars(l - 1)
                                Case "s"c, "x"c
                                    cAppend_S = wd & "es"
                                Case "y"c
                                    cAppend_S = wd.Substring(0, l - 1) & "ies"
                                Case Else
                                    cAppend_S = wd & "s"
                            End Select
                        End If
                End Select
        End Select

    End Function
    '
    ' ******************************************************************************************************************
    ' ** 名称 : cVerb
    ' **
    ' ** 機能 : 動詞の過去形、過去分詞、現在分詞、三人称単数を作成する
    ' **
    ' ** 戻り : なし
    ' **
    ' ** 備考 :
    ' **    wd   : 動詞
    ' **    past : 過去形
    ' **    pp   : 過去分詞
    ' **    prog : 現在分詞
    ' **    third: 三人称単数
    ' ******************************************************************************************************************
    Public Shared Sub cVerb(ByVal wd As String, ByRef past As String, ByRef p_particle As String, ByRef progressive As String, ByRef third As String)

        Dim for_past As String = ""
        Dim for_base As String = ""
        Dim for_p_particle As String = ""
        Dim clen As Integer
        Dim sp As Integer

        clen = wd.Length
        ' The phrase is split at its first space. v is the verb and p is the rest, with its
        ' leading space kept: "look up" gives v = "look" and p = " up". Suffixes go on v, and p is
        ' appended afterwards.
        sp = wd.IndexOf(" ")
        If sp < 0 Then
            sp = clen
        End If
        Dim v As String = wd.Substring(0, sp)
        Dim p As String = wd.Substring(sp, clen - sp)


        ' cIrregularVerb fills its ByRef outputs. A non-empty for_base is the only test used to
        ' choose the irregular branch.
        cIrregularVerb(v, for_base, for_past, for_p_particle)           '** 不規則動詞の処理 **
        If for_base <> "" Then
            '** 不規則活用
            past = for_past & p
            ' If no irregular past participle comes back, p_particle, progressive and third keep
            ' whatever values the caller passed in.
            If for_p_particle <> "" Then
                p_particle = for_p_particle & p
                ' The "-ing" spelling follows cToBeDup. A result of -2 keeps the "y" ("fly" gives
                ' "flying"). A result of -3 matches no case here, so progressive stays as passed
                ' in.
                Select Case cToBeDup(v)
                    Case 0 : progressive = v & "ing" & p
                    Case -1 : progressive = VB.Left(v, Len(v) - 1) & "ing" & p
                    Case -2 : progressive = v & "ing" & p
                    Case +1 : progressive = v & Right(v, 1) & "ing" & p
                End Select
                '**---(2020-2-8 Amended)三人称単数の処理ルールを異なる品詞の分岐処理と同じルールに修正
                third = cAppend_S(v, "VERB") & p
            End If
        Else
            '** 規則活用
            Select Case cToBeDup(v)
                ' Regular verbs: with 0, "walk" becomes "walked"/"walking". The past participle is
                ' always the same as past, p included.
                Case 0
                    past = v & "ed" & p
                    p_particle = past
                    progressive = v & "ing" & p
                ' A final "e" is dropped before "ing" but kept for "d": "like" becomes
                ' "liked"/"liking".
                Case -1
                    past = v & "d" & p
                    p_particle = past
                    progressive = VB.Left(v, Len(v) - 1) & "ing" & p
                ' A "y" is replaced by "ied" for past but kept for "ing": "study" becomes
                ' "studied"/"studying".
                Case -2
                    past = VB.Left(v, Len(v) - 1) & "ied" & p
                    p_particle = past
                    progressive = v & "ing" & p
                ' "panic" becomes "panicked"/"panicking".
                Case -3
                    past = v & "ked" & p
                    p_particle = past
                    progressive = v & "king" & p
                ' The last letter is doubled: "stop" becomes "stopped"/"stopping" when cToBeDup
                ' returns +1.
                Case +1
                    past = v & Right(v, 1) & "ed" & p
                    p_particle = past
                    progressive = v & Right(v, 1) & "ing" & p
            End Select
            '**---(2020-2-8 Amended)三人称単数の処理ルールを異なる品詞の分岐処理と同じルールに修正
            third = cAppend_S(v, "VERB") & p
        End If

    End Sub
    '
    ' ******************************************************************************************************************
    ' ** 名称 : cToBeDup
    ' **
    ' ******************************************************************************************************************
    ' **
    ' **  戻り : 作成した文字列
    ' **        -3 : val("c")
    ' **        -2 : == "y"　根底の形
    ' **        -1 : == "e"  根底の形
    ' **         0 : else    根底の形
    ' **         1 : else    重複形
    ' **
    Public Shared Function cToBeDup(ByVal wd As String) As Integer
        Dim l As Integer
        Dim c1 As String             '**  wd の最後から一字目
        Dim c2 As String             '**  wd の最後から二字目
        Dim c3 As String             '**  wd の最後から三字目

        ' Words shorter than three letters are always treated as the plain form, 0.
        l = wd.Length
        '** case if wd length is less than three
        If l < 3 Then
            '_ ** 文字数が三未満の単語はすべて原形で定義(identityが定義があればOK)
            cToBeDup = 0
        Else
            '** case else
            c1 = wd.Chars(l - 1)                     '** 最後から一字目 **
            c2 = wd.Chars(l - 2)                     '** 最後から二字目 **
            c3 = wd.Chars(l - 3)                     '** 最後から三字目 **
            '** c2 is vowel and c1 is not vowel and c3 is consonant
            If (Not (cBoin(c1)) And cBoin(c2) And (Not (cBoin(c3)))) _
            OrElse (Not (cBoin(c1)) And c2 = "i" And c3 = "u") Then             '** *wd が三人称単数のとき語尾が特別な場合
                '** c1 is consonant
                Select Case c1
                    ' This branch is reached by consonant–vowel–consonant endings, or by
                    ' "u","i",consonant as in "quit". In both cases c2 is a vowel, so a final "y"
                    ' here gives 0: "obey" becomes "obeyed".
                    Case Is = "y"
                        '** c2 is vowel
                        If cBoin(c2) Then
                            '** herys → heryed
                            cToBeDup = 0
                        Else '** c3 is consonant
                            '** ali → alied → alies
                            cToBeDup = -2
                        End If
                    ' "panic" (n, i, c) lands here and gives -3.
                    Case Is = "c"
                        '** -2 * ヤック→ヤックkedヤックking
                        cToBeDup = -3
                    ' Whether the last letter is doubled (+1) or not (0) depends only on cDupLst.
                    Case Else
                        '** c2 is vowel  and c1 is not vowel
                        If cDupLst(wd) Then
                            '** kadatumu → kadatumuma
                            cToBeDup = +1
                        Else
                            cToBeDup = 0
                        End If
                End Select
            Else
                '** else
                Select Case c1
                    ' Other endings: "like" gives -1, "study" (u, d, y) gives -2 because the "y"
                    ' follows a consonant, and "walk" gives 0.
                    Case Is = "e"
                        '** c1 is 'e', delete 'e'
                        cToBeDup = -1
                    Case Is = "y"
                        cToBeDup = -2
                    Case Else
                        '** normal case
                        cToBeDup = 0
                End Select
            End If
        End If

    End Function
    '
    ' ******************************************************************************************************************
    ' ** 名称 : cBoin
    ' **
    ' ** 機能 : 文字は母音かを判定する
    ' **
    ' ******************************************************************************************************************
    '
    '   c    : 文字
    ' **
    ' **  戻り : 母音ならTrue，それ以外ならFalse
    ' **
    Public Shared Function cBoin(ByVal c As String) As Boolean

        ' Only the five lowercase vowels count. "y", uppercase letters and strings longer than one
        ' character all give False.
        If c = "a" OrElse c = "i" OrElse c = "u" OrElse c = "e" OrElse c = "o" Then
            cBoin = True
        Else
            cBoin = False
        End If

    End Function
    '
    ' ******************************************************************************************************************
    ' ** 名称 : cCharsInURL
    ' **
    ' ** 機能 : 文字はURLの構成文字であるかを判定する
    ' **
    ' ******************************************************************************************************************
    '
    '   c    : 文字
    ' **
    ' **  戻り : URLの構成文字であればTrue、それ以外ならFalse
    ' **
    Public Shared Function cCharsInURL(ByVal c As Char) As Boolean

        Select Case c
            ' Spaces, CR, LF, tab, the ideographic space and the listed delimiters end a URL.
            ' Every other character counts as part of one, non-ASCII included.
            Case " ", vbCr, vbLf, vbTab, "　" : Return False
            Case "<", ">", """", "{", "}", "|", "\", "^", "`", "(", ")", "*", "[", "]" : Return False
            Case Else : Return True
        End Select

    End Function
    '
    ' ******************************************************************************************************************
    ' ** 名称 : cReplaceChr
    ' **
    ' ** 機能 : 文字列中の一部置換する
    ' **
    ' ******************************************************************************************************************
    '
    '   s    : 対象文字列
    '   st1  : 置換元
    '   st2  : 置換先
    ' **
    ' **  戻り : 置換後文字列
    ' **
    Public Shared Function cReplaceChr(ByVal s As String, ByVal st1 As String, ByVal st2 As String) As String

        Dim n As Integer
        Dim m As String
        Dim ss As String = s
        Dim cString As String

        ' st1 must not be empty, because InStr finds an empty string at any start position and the
        ' loop would keep inserting st2 without end. Every search uses st1 as given, with binary
        ' comparison.
        n = InStr(1, ss, st1, CompareMethod.Binary)

        ' For example, with ("aXbX", "X", "YY"): X is found at 2, giving "aYYbX". The search
        ' resumes at 4, finds X at 5 and gives "aYYbYY", and a search from 7 finds nothing.
        Do While n
            cString = VB.Left(ss, n - 1)
            m = VB.Right(ss, ss.Length - n - st1.Length + 1)
            ss = cString & st2 & m
            ' The search restarts just after the inserted st2, so st1 inside st2 is never matched
            ' again.
            n = InStr(n + st2.Length, ss, st1, CompareMethod.Binary)
        Loop

        Return ss

    End Function
    '
    ' ******************************************************************************************************************
    ' ** 機能 : 文字をURL化
    ' **
    ' ** 戻り : 変換後の文字列
    ' **
    Public Shared Function GetUrlChar(ByVal c As Char) As String

        Dim uc As Integer
        Dim hex As String
        Dim escchar As String

        uc = Convert.ToInt32(c)
        ' Each UTF-8 byte becomes two hex digits, joined by "%": "(" gives "%28" and "あ" gives
        ' "%E3%81%82".
        hex = BitConverter.ToString(System.Text.Encoding.UTF8.GetBytes(c)).Replace("-", "%")
        ' These characters pass through unescaped, including "%", so text that is already escaped
        ' stays as it is.
        escchar = "._\/~%-+&#?!=@"

        ' Only ASCII digits and letters pass through as they are. Full-width letters and digits
        ' fall to the escape branch.
        If (uc >= &H30 AndAlso uc <= &H39) OrElse
            (uc >= &H41 AndAlso uc <= &H5A OrElse
            uc >= &H61 AndAlso uc <= &H7A) Then       'A-Za-z0-9
            GetUrlChar = c
        ElseIf c = " " Then                           'スペースは_に置換
            ' A space becomes "_", not "%20".
            GetUrlChar = "_"
        ElseIf escchar.IndexOf(c) >= 0 Then           '"._\/~%-+&#?!=@"
            GetUrlChar = c
        Else
            GetUrlChar = "%" & hex                    '特殊文字は"%XX"のフォーマットに変換
        End If
    End Function
    '
    ' ******************************************************************************************************************
    ' ** 名称 : cOmitDup
    ' **
    ' ** 機能 : 異なる品詞分岐したとき重複部分を取り除く
    ' **
    ' ******************************************************************************************************************
    '
    '   pl    : 動詞の現在形
    '   pp    : 動詞の過去形
    '   pr    : 動詞の現在分詞
    '   th    : 動詞の三人称単数形
    ' **
    Public Shared Sub cOmitDup(ByRef pl As String, ByRef pp As String, ByRef pr As String, ByRef th As String)
        '
        Dim p(3) As String
        '
        p(0) = pl
        ' The distinct forms are packed to the front of p, in the order pl, pp, pr, th. Each form
        ' is compared with the original earlier values.
        Dim c1 As Integer = 1
        If pp <> pl Then
            p(c1) = pp
            c1 = c1 + 1
        End If
        If pr <> pl AndAlso pr <> pp Then
            p(c1) = pr
            c1 = c1 + 1
        End If
        If th <> pl AndAlso th <> pp AndAlso th <> pr Then
            p(c1) = th
            c1 = c1 + 1
        End If

        ' The packed values are written back by position, so a form can move into an earlier
        ' parameter. For example, "cut", "cut", "cutting", "cuts" come back as pl = "cut", pp =
        ' "cutting", pr = "cuts", th = "". Slots left unused become "".
        pl = ""
        pp = ""
        pr = ""
        th = ""
        If p(0) IsNot Nothing Then
            pl = p(0)
        End If
        If p(1) IsNot Nothing Then
            pp = p(1)
        End If
        If p(2) IsNot Nothing Then
            pr = p(2)
        End If
        If p(3) IsNot Nothing Then
            th = p(3)
        End If

    End Sub

End Class
