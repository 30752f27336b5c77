' Shared text helpers for an English word-processing program. They group auxiliary verb forms,
' clean and split strings, number "\n"-separated items, strip English suffixes to estimate a stem,
' convert slash dates, wait, and map full-width punctuation to ASCII. Most functions stand alone.
' cChangeConcatenation drives cGetNumber, whose static counter and flag persist between calls and
' are reset only when init is 0, so pieces must be fed in order. cTail asks cIrregularVerb about
' irregular forms before falling back to suffix rules, and sTestTerm classifies delimiters after
' normalising them through cKanji_Term.
Partial Public Class xtCommonSubroutine

    ''' <summary>
    ''' Lower-cases the word and returns the whole group of forms it belongs to, so "Were" yields
    ''' all seven be-forms; a word in no group gives Nothing, which callers must check before
    ''' indexing the result.
    ''' </summary>
    Public Shared Function cIsSpecifiedWord(ByVal s As String) As String()
        ' 2017/10/03 該当する所定の単語の配列で返す
        Dim s1 As String = s.ToLower

        Select Case s1
            Case "be", "been", "being", "is", "was", "are", "were"
                cIsSpecifiedWord = {"be", "been", "being", "is", "was", "are", "were"}
            Case "will", "would"
                cIsSpecifiedWord = {"will", "would"}
            Case "shall", "should"
                cIsSpecifiedWord = {"shall", "should"}
            Case "may", "might"
                cIsSpecifiedWord = {"may", "might"}
            Case "have", "had", "has"
                cIsSpecifiedWord = {"have", "had", "has"}
            Case "do", "did", "done", "does"
                cIsSpecifiedWord = {"do", "did", "done", "does"}
            Case "can", "could"
                cIsSpecifiedWord = {"can", "could"}
            Case Else
                cIsSpecifiedWord = Nothing
        End Select

    End Function

    Public Shared Function cExtractFromFF(ByVal s As String) As String
        ' **************************
        ' *  Extract from ffh     *
        ' **************************
        Dim i As Integer
        Dim ss As String
        Dim w As String = ""
        ' Mid is 1-based; copying stops at the first Chr(0), then trailing spaces are trimmed, so
        ' "abc  " followed by Chr(0) and "xyz" gives "abc".
        For i = 1 To Len(s)
            ss = Mid(s, i, 1)
            If ss = Chr(&H0) Then Exit For
            w = w & ss
        Next
        cExtractFromFF = RTrim(w)
    End Function

    ''' <summary>
    ''' With no space the whole text comes back; a leading space gives an empty first word.
    ''' </summary>
    Public Shared Function cTopWord(ByVal txt As String) As String
        Dim w() As String = txt.Split(" "c)
        Return w(0)
    End Function

    Public Shared Function cCutOut(ByVal src As String, ByVal ch As String) As String
        Dim s As String = src.Replace(ch, "")
        ' When removal leaves nothing, ch itself is returned, so cCutOut("--", "-") gives "-"
        ' rather than an empty string.
        If s = "" Then s = ch
        Return s
    End Function

    Public Shared Function cCutTrailingCR(ByVal s As String) As String
        ' *************************************
        ' *  Erase Trailing CR               *
        ' *************************************
        Dim i As Integer = s.Length - 1
        ' An empty string returns early because s(i) would otherwise be read at index -1.
        If i < 0 Then Return ""

        Dim ss As Char = s(i)

        ' Walks back over trailing CR and LF characters, e.g. "ab" plus CR LF leaves i at 1 and
        ' returns "ab"; a string of only line breaks drives i to -1 and Substring(0, 0) returns
        ' "".
        Do While ss = vbCr Or ss = vbLf Or ss = vbCrLf
            i -= 1
            If i < 0 Then Exit Do
            ss = s(i)
        Loop
        cCutTrailingCR = s.Substring(0, i + 1)
    End Function

    'added 2017 7/1
    Public Shared Function cChangeConcatenation(ByVal ins As String, ByVal nsp As Integer) As String
        ' Each "|" piece is trimmed and passed to cGetNumber, the first with init 0 to restart
        ' numbering. Example with nsp 3: "\n|a|b|\n|c" gives "1) a、b", then CR, three spaces and
        ' "2) c".
        Dim ss As String = ""
        Dim ws() As String = Split(ins, "|")
        For i As Integer = 0 To UBound(ws)
            If i = 0 Then
                ss &= cGetNumber(Trim(ws(i)), 0, nsp)
            Else
                ss &= cGetNumber(Trim(ws(i)), 1, nsp)
            End If
        Next
        Return ss
    End Function

    Public Shared Function cGetNumber(ByVal s As String, ByVal init As Integer, ByVal nsp As Integer) As String
        Dim SPNON As String
        ' Static locals keep their values across every call from every caller; eventcount counts
        ' item markers, and fm means the next plain piece starts a new item and so gets no "、"
        ' separator.
        Static eventcount As Integer, fm As Boolean = False
        SPNON = ""
        If init = 0 Then
            eventcount = 0
            fm = True
        End If
        SPNON = New String(" "c, nsp)
        ' The marker is the literal two-character text backslash-n, in ASCII or full-width form,
        ' not a real line break.
        If s = "\n" OrElse s = "￥n" OrElse s = "\ｎ" OrElse s = "￥ｎ" Then
            eventcount = eventcount + 1
            ' From item 10 the indent shrinks by 2 so the extra digit keeps numbers aligned; nsp
            ' must then be at least 2, since New String rejects a negative count.
            If eventcount >= 10 Then SPNON = New String(" "c, nsp - 2)
            fm = True
            ' The first item has no leading line break; later items start on a new line with the
            ' indent.
            If eventcount = 1 Then
                cGetNumber = eventcount.ToString & ") "
            Else
                cGetNumber = vbCr & SPNON & eventcount.ToString & ") "
            End If
        Else
            If fm Then
                fm = False
                cGetNumber = s
            Else
                cGetNumber = "、" & s
            End If
        End If
    End Function

    Public Shared Function cPadSpace(ByVal txt As String, ByVal npad As Integer) As String

        Dim ss As String

        ss = ""
        Dim sp As String = New String(" "c, npad)
        ' CR is turned into LF and trailing breaks are dropped before splitting, so "a" LF "b"
        ' with npad 2 becomes "a" LF plus two spaces and "b"; single-line text is returned
        ' untouched.
        Dim w() As String = cCutTrailingCR(txt.Replace(ControlChars.Cr, ControlChars.Lf)).Split(ControlChars.Lf)

        If w.Length < 2 Then Return txt

        ss = w(0)
        For i As Integer = 1 To w.Length - 1
            ss = ss & vbLf & sp & w(i)
        Next
        cPadSpace = ss
    End Function


    ''' <summary>
    ''' s is ByRef and changed in place: each tab becomes an arrow and the count is returned, so "a"
    ''' tab "b" tab gives "a→b→" and 2. InStr returns 0 when no tab remains, ending the loop.
    ''' </summary>
    Public Shared Function cReplaceTab(ByRef s As String) As Integer
        Dim i, j, ntb, w As Integer
        w = Len(s)
        ntb = 0
        i = 1
        For j = 0 To w - 1
            i = InStr(i, s, vbTab)
            If i = 0 Then Exit For
            Mid(s, i, 1) = "→"
            i = i + 1
            ntb = ntb + 1
        Next
        cReplaceTab = ntb
    End Function

    ''' <summary>
    ''' Estimates a stem: returns its length and rewrites wd and endstr by reference. When irregular
    ''' is set and cIrregularVerb fills tp, that result decides: ln 0 makes wd tp plus a space and
    ''' endstr tp plus "z"; otherwise endstr is the greatest of tp, w1 and w3 by string comparison
    ''' and wd is the first ln characters of tp.
    ''' </summary>
    Public Shared Function cTail(ByRef wd As String, ByRef endstr As String, ByVal irregular As Boolean) As Integer
        ' *******************************
        ' *   検査語から語尾を推定する . *
        ' *******************************
        'Irregularの場合も渡された変数に正しい原型を設定する
        Dim tp, s1, s2, s3, s4 As String
        Dim w1, w3 As String
        Dim ln As Integer
        w1 = ""
        tp = ""
        w3 = ""
        If irregular Then
            ln = cIrregularVerb(wd, tp, w1, w3)
            If tp <> "" Then
                'irregular verb
                If ln = 0 Then
                    '作りだした不規則動詞の領域に登録する場合
                    wd = tp & " "
                    endstr = tp & "z"
                    ln = Len(wd)
                Else
                    'terminologyを使用した標準的な推定
                    If tp > w1 Then
                        endstr = tp
                    Else
                        endstr = w1
                    End If
                    If w3 > endstr Then
                        endstr = w3
                    End If
                    wd = tp
                    wd = Left(wd, ln)
                End If
                cTail = ln
                Exit Function
            End If
        End If
        endstr = wd
        ln = wd.Length
        s1 = Right(wd, 1)
        s2 = Right(wd, 2)
        s3 = Right(wd, 3)
        s4 = Right(wd, 4)
        ' StrComp is nonzero on a mismatch, so this nest is entered only when the word ends in
        ' none of s, ed, er, ing, est; it then gains a trailing space and ln grows by one, e.g.
        ' "walk" gives "walk " and 5.
        If StrComp(s1, "s", CompareMethod.Text) Then
            'いずれの語尾にも一致しない時
            If StrComp(s2, "ed", CompareMethod.Text) Then
                If StrComp(s2, "er", CompareMethod.Text) Then
                    If StrComp(s3, "ing", CompareMethod.Text) Then
                        If StrComp(s3, "est", CompareMethod.Text) Then
                            wd = wd & " "
                            endstr = wd
                            ln = ln + 1
                            GoTo happy2
                        End If
                    End If
                End If
            End If
        End If
        ' Suffix rules are tried in order and the first match wins; words of two characters or
        ' fewer keep their full length.
        If ln > 2 Then
            ' "happiest" loses 4 to "happ"; "studies" loses 3 to "stud"; "buses" and "analysis"
            ' lose 2.
            If StrComp(s4, "iest", CompareMethod.Text) = 0 Then
                ln = ln - 4
            ElseIf StrComp(s3, "ses", CompareMethod.Text) = 0 Or StrComp(s3, "sis", CompareMethod.Text) = 0 Then
                ln = ln - 2
            ElseIf StrComp(s3, "ies", CompareMethod.Text) = 0 Or StrComp(s3, "ier", CompareMethod.Text) = 0 Then
                ln = ln - 3
            ElseIf StrComp(s3, "est", CompareMethod.Text) = 0 Then
                If ln > 5 Then
                    ' A doubled consonant before "est" is dropped too: "biggest" has "g" at
                    ' positions 4 and 3, so ln becomes 3 and wd "big".
                    If StrComp(Mid(wd, ln - 3, 1), Mid(wd, ln - 4, 1), CompareMethod.Text) = 0 Then
                        ln = ln - 4
                    Else
                        ln = ln - 3
                    End If
                End If
            ElseIf StrComp(s2, "es", CompareMethod.Text) = 0 Then
                ' "ranges" keeps its e and becomes "range"; other "es" words lose 2, e.g. "boxes"
                ' gives "box".
                If StrComp(wd, "ranges", CompareMethod.Text) = 0 Then
                    ln = ln - 1
                Else
                    ln = ln - 2
                End If
            ElseIf StrComp(s2, "er", CompareMethod.Text) = 0 Then
                If ln > 4 Then
                    ' "bigger" has "g" at positions 4 and 3, so 3 characters go and wd becomes
                    ' "big".
                    If StrComp(Mid(wd, ln - 2, 1), Mid(wd, ln - 3, 1), CompareMethod.Text) = 0 Then
                        ln = ln - 3
                    Else
                        ln = ln - 2
                    End If
                End If
            ElseIf StrComp(s1, "s", CompareMethod.Text) = 0 Then
                ' A plain final s is dropped, e.g. "cats" gives "cat", except for "is" and "was".
                If StrComp(wd, "is", CompareMethod.Text) <> 0 And StrComp(wd, "was", CompareMethod.Text) Then
                    ln = ln - 1
                End If
            ElseIf ln > 3 And StrComp(s2, "ed", CompareMethod.Text) = 0 Then
                ' "stopped" has "p" at positions 5 and 4 and becomes "stop"; "walked" has no
                ' double and loses 2 to "walk"; "carried" falls to the "ied" rule and becomes
                ' "carr".
                If StrComp(Mid(wd, ln - 2, 1), Mid(wd, ln - 3, 1), CompareMethod.Text) = 0 Then
                    ln = ln - 3
                ElseIf ln > 4 And StrComp(s3, "ied", CompareMethod.Text) = 0 Then
                    ln = ln - 3
                Else
                    ln = ln - 2
                End If
            ElseIf ln > 4 And StrComp(s3, "ing", CompareMethod.Text) = 0 Then
                ' "running" has "n" at positions 4 and 3 and becomes "run"; otherwise "ing" alone
                ' goes.
                If StrComp(Mid(wd, ln - 3, 1), Mid(wd, ln - 4, 1), CompareMethod.Text) = 0 Then
                    ln = ln - 4
                Else
                    ln = ln - 3
                End If
            End If
            wd = Left(wd, ln)
            endstr = wd
        End If
' Target of the no-suffix path, which skips the stripping block.
happy2:
        cTail = ln
    End Function

    ''' <summary>
    ''' Expects "year/month/day"; fewer than three parts or non-numeric parts raise an exception,
    ''' and DateSerial rolls out-of-range values over, so month 13 becomes January of the next year.
    ''' </summary>
    Public Shared Function cToDate(ByVal dt As String) As Date
        Dim s() As String = Split(dt, "/")

        Dim y As Short = CShort(s(0))
        Dim m As Short = CShort(s(1))
        Dim d As Short = CShort(s(2))

        Dim k As Date = DateSerial(y, m, d)

        Return k

    End Function

    ''' <summary>
    ''' Busy-waits t seconds while DoEvents pumps the Windows message queue, so the UI stays
    ''' responsive but other event handlers may run during the wait.
    ''' </summary>
    Public Shared Sub cWait(ByVal t As Integer)
        Dim dt1 As Date = Now
        Dim dt As Date = DateAdd(DateInterval.Second, t, dt1)

        Do While Now < dt
            System.Windows.Forms.Application.DoEvents()
        Loop

    End Sub
    ''' <summary>
    ''' Only CR characters are counted; text broken by LF alone gives 0. pos starts at 0 and moves
    ''' past each hit.
    ''' </summary>
    Public Shared Function cCountCR(ByVal txt As String) As Integer
        Dim cnt As Integer
        Dim pos As Integer
        Do
            pos = txt.IndexOf(ControlChars.Cr, pos)
            If pos = -1 Then Exit Do
            cnt += 1
            pos += 1
        Loop
        Return cnt
    End Function

    Public Shared Function cFromDate(ByVal dt As Date) As String
        ' Parts carry no zero padding, so the result is in the form cToDate parses back.
        Dim s As String = CStr(Year(dt)) & "/" & CStr(Month(dt)) & "/" & CStr(Day(dt))

        Return s
    End Function

    ''' <summary>
    ''' An empty pattern matches anything. A lone backslash is treated as matching only empty input.
    ''' Otherwise empty input never matches. A pattern Regex rejects is caught, reported in a
    ''' message box and signalled through er = True, so callers can tell a bad pattern from no
    ''' match.
    ''' </summary>
    Public Shared Function cEvaluateRegExp(ByVal ins As String, ByVal exp As String, ByRef er As Boolean) As Boolean

        ' *******************************
        ' *          RE PATTERN         *
        ' *******************************
        Try

            er = False
            If exp = "" Then Return True
            If exp = "\" Then
                If ins = "" Then Return True
                Return False
            End If
            If (ins <> "") AndAlso System.Text.RegularExpressions.Regex.IsMatch(ins, exp) Then Return True
            Return False

        Catch
            MsgBox("間違った検索条件が入力されました。" & vbCr & _
                    "エラー番号：" & Str(Err.Number) & "   " & Err.Description)
            er = True
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Returns how many characters starting at ch1 form a delimiter, or 0 if none; ch2 and ch3 are
    ''' the following characters, with Chr(0) standing for end of text. "'s " gives 3, "' " gives 2,
    ''' CR LF gives 2, ", " gives 2, and "." before "5" gives 0 so decimal points stay inside a
    ''' word.
    ''' </summary>
    Private Function sTestTerm(ByVal ch1 As Char, ByVal ch2 As Char, ByVal ch3 As Char) As Integer

        ' Full-width punctuation is normalised first so the ASCII cases below also catch it, e.g.
        ' "、" is tested as ",".
        ch1 = cKanji_Term(ch1)

        Select Case ch1
            Case " "c, "!"c, """"c, "("c, ")"c, "/"c, "<"c, ">"c, "?"c, "["c, "]"c, "{"c, "}"c, "・"c
                Return 1

            Case "'"c, "’"c
                If StrComp(ch2, "s", CompareMethod.Text) = 0 Then
                    Select Case ch3
                        Case Chr(0), " "c, "!"c, """"c, "."c, ","c, ")"c, "]"c, "}"c, "?"c, ">"c, ControlChars.Cr, ControlChars.Lf, ControlChars.Tab
                            Return 3
                        Case Else
                            Return 0
                    End Select
                ElseIf StrComp(ch2, " ", CompareMethod.Text) = 0 Then
                    Return 2
                Else
                    Return 0
                End If

            Case ControlChars.Cr, ControlChars.Lf
                If ch1 = ControlChars.Cr AndAlso ch2 = ControlChars.Lf Then
                    Return 2
                Else
                    Return 1
                End If

            Case ControlChars.Tab
                Return 1

            Case ":"c, ","c, ";"c, "."c, "、"c
                Select Case ch2
                    Case " "c, "!"c, """"c, "'"c, ")"c, ","c, "."c, ">"c, "?"c, "]"c, "}"c, Chr(0), ControlChars.Cr, ControlChars.Lf, ControlChars.Tab
                        Return 2
                    Case Else
                        Return 0
                End Select
            Case Else
                Return 0
        End Select

    End Function

    ''' <summary>
    ''' Maps full-width and Japanese punctuation to the nearest ASCII sign: bracket styles fold to (
    ''' ) [ ] { } &lt; &gt;, quote marks to a double or single quote, and any other character is
    ''' returned unchanged.
    ''' </summary>
    Public Shared Function cKanji_Term(ByVal ch As Char) As Char
        Select Case ch
            Case "、"c : Return ","c
            Case "。"c : Return "."c
            Case "，"c : Return ","c
            Case "．"c : Return "."c
            Case "："c : Return ":"c
            Case "；"c : Return ";"c
            Case "？"c : Return "?"c
            Case "！"c : Return "!"c
            Case "゛"c : Return """"c
            Case "´"c : Return "'"c
            Case "｀"c : Return "'"c
            Case "／"c : Return "/"c
            Case "＼"c : Return "\"c
            Case "｜"c : Return "|"c
            Case "‘"c : Return "'"c
            Case "’"c : Return "'"c
            Case """"c : Return """"c
            Case """"c : Return """"c ' 以下JIS漢字
            Case "（"c : Return "("c
            Case "）"c : Return ")"c
            Case "〔"c : Return "["c
            Case "〕"c : Return "]"c
            Case "［"c : Return "["c
            Case "］"c : Return "]"c
            Case "｛"c : Return "{"c
            Case "｝"c : Return "}"c
            Case "《"c : Return "<"c
            Case "》"c : Return ">"c
            Case "〈"c : Return "<"c
            Case "〉"c : Return ">"c
            Case "「"c : Return """"c
            Case "」"c : Return """"c
            Case "『"c : Return """"c
            Case "』"c : Return """"c
            Case "【"c : Return "["c
            Case "】"c : Return "]"c
            Case "＜"c : Return "<"c
            Case "＞"c : Return ">"c
            Case "′"c : Return """"c
            Case "″"c : Return """"c
            Case Chr(&H8168) : Return """"c
            Case Chr(&H8167) : Return """"c
            Case Else : Return ch
        End Select
    End Function

    Public Shared Function cCompareFlection(ByVal tx As String, ByVal flx() As String) As Boolean
        ' The match is exact and case-sensitive; an empty array gives False.
        For i As Integer = 0 To flx.Length - 1
            If tx = flx(i) Then Return True
        Next
        Return False
    End Function

    Public Shared Function cIsIdenticalFlections(ByVal ent1 As TerminologyItem_A, ByVal ent2 As TerminologyItem_A) As Boolean

        Dim flx1() As String = ent1.Flections
        Dim flx2() As String = ent2.Flections

        ' The arrays must match element by element in order, so the same forms in a different
        ' order count as different.
        If flx1.Length <> flx2.Length Then Return False

        For i As Integer = 0 To flx1.Length - 1
            If flx1(i) <> flx2(i) Then Return False
        Next
        Return True

    End Function

End Class
