''' <summary>
''' Splits a loaded text buffer into words one at a time, using a 1-based cursor m_NextPos.
''' gLoadBuffer normalizes line feeds and spaces, then calls gReset, which sets the cursor to 1, or
''' to 0 for an empty buffer. Each gGetNextWord call scans from the cursor until sTestTerm reports a
''' terminator. It then records the word's start, its character count and the terminator text, and
''' moves the cursor past the terminator, so the read-only properties describe the most recent word.
''' gGetString and gGetWordFromPosition read the same buffer, and gGetWordFromPosition also moves
''' the shared cursor. gLoadBuffer must run first, since m_Buffer is Nothing until then.
''' </summary>
Public Class Source
#Region "Property"
    Public ReadOnly Property length() As Integer
        Get
            Return (m_Slen)
        End Get
    End Property

    Public ReadOnly Property NextPos() As Integer
        Get
            Return (m_NextPos)
        End Get
    End Property

    Public ReadOnly Property StartPos() As Integer
        Get
            Return (m_StartPos)
        End Get
    End Property

    Public ReadOnly Property Nchar() As Integer
        Get
            Return (m_CharCnt)
        End Get
    End Property

    Public ReadOnly Property Terminator() As String
        Get
            Return (m_Term)
        End Get
    End Property

#End Region
#Region "Member variables"
    Private m_Buffer As String
    Private m_Slen As Integer
    ''' <summary>
    ''' A 1-based index of the next character to scan. The value 0 means the buffer was empty at
    ''' reset.
    ''' </summary>
    Private m_NextPos As Integer
    Private m_StartPos As Integer
    ''' <summary>
    ''' The number of characters appended to the last word, including a kept period after a single
    ''' capital letter.
    ''' </summary>
    Private m_CharCnt As Integer
    ''' <summary>
    ''' The terminator text that followed the last word. It is " " right after reset, and Nothing
    ''' for an empty buffer or when a word runs to the end of the buffer.
    ''' </summary>
    Private m_Term As String
#End Region

#Region "Public routiens"

    Public Sub gReset()
        m_Slen = m_Buffer.Length()
        If m_Slen > 0 Then
            m_NextPos = 1
            m_Term = " "
        Else
            m_NextPos = 0
            m_Term = Nothing
        End If
    End Sub

    ''' <summary>
    ''' Moves the cursor relative to its current value, not to an absolute position.
    ''' </summary>
    Public Sub gAdvance(ByVal n As Integer)
        m_NextPos = m_NextPos + n
    End Sub


    Public Sub gLoadBuffer(ByVal sentence As String, ByVal cr As Short)
        ' With cr = 1, single line feeds become spaces while blank-line pairs survive through the
        ' ";;%" placeholder. For example, "a" & vbLf & "b" & vbLf & vbLf & "c" becomes "a b" &
        ' vbLf & vbLf & "c". A literal ";;%" in the input is also turned into two line feeds.
        If cr = 1 Then
            m_Buffer = sentence.Replace(vbLf & vbLf, ";;%")
            m_Buffer = m_Buffer.Replace(vbLf, " ")
            m_Buffer = m_Buffer.Replace(";;%", vbLf & vbLf)
        Else
            m_Buffer = sentence
        End If


        ' 漢字スペース、連続スペースを置き換える（これは残しておく必要がある）
        ' 2004/06/08
        m_Buffer = m_Buffer.Replace("　", " ")
        ' Replace does not rescan its own output, so long runs can survive. Four spaces end as
        ' one, but five become three, then two.
        m_Buffer = m_Buffer.Replace("   ", " ")
        m_Buffer = m_Buffer.Replace("  ", " ")

        ' Reset after normalizing, so that m_Slen matches the final buffer.
        gReset()

    End Sub

    Public Function gGetNextWord() As String
        Dim i As Integer, n As Integer, wchar As Integer
        Dim word As New System.Text.StringBuilder(20)
        Dim term As String
        Dim c1 As Char, c2 As Char, c3 As Char

        If m_NextPos = 0 Then
            Return ("")
        End If

        term = Nothing

        i = m_NextPos

        ' The start position is recorded before scanning, so StartPos reports where this word
        ' began even when the word is empty.
        m_StartPos = m_NextPos

        While i <= m_Slen
            ' The cursor is 1-based and Chars is 0-based, hence i - 1. c2 and c3 are lookahead
            ' characters, set to Nothing past the end so that sTestTerm treats the end of the
            ' buffer like a following space.
            c1 = m_Buffer.Chars(i - 1)
            If i < m_Slen Then
                c2 = m_Buffer.Chars(i)
            Else
                c2 = Nothing
            End If
            If i < m_Slen - 1 Then
                c3 = m_Buffer.Chars(i + 1)
            Else
                c3 = Nothing
            End If
            ' n is the number of characters the terminator occupies; 0 means c1 belongs to the
            ' word.
            n = sTestTerm(c1, c2, c3)
            If n = 0 Then
                word.Append(c1)
                wchar += 1
                i += 1
            Else
                If c1 = "." Then
                    'A.さん を考慮
                    If word.Length = 1 AndAlso word.Chars(0) >= "A"c AndAlso word.Chars(0) <= "Z"c Then
                        word.Append(c1)
                        wchar += 1
                        i += 1
                        Continue While
                    End If
                    ' n is 2 here (the period plus the next character), so the cursor also skips
                    ' the space after the period.
                    i += n
                    term = c1
                    Exit While
                ElseIf c1 = "'" Then
                    ' The terminator text is "'s" only when a space follows. In every other case
                    ' it is "'", though the cursor still advances by the full n that sTestTerm
                    ' returned.
                    If c2 = "s" And c3 = " " Then
                        term = c1 & c2
                    ElseIf c2 = " " Then
                        term = c1
                    Else
                        term = c1
                    End If
                    i += n
                Else
                    i += n
                    term = c1
                End If
                Exit While
            End If
        End While

        m_CharCnt = wchar
        m_NextPos = i
        m_Term = term

        Return (word.ToString())
    End Function

    Public Function gGetRawString(ByVal pos As Integer, ByVal n As Integer) As String
        ' Mid$ is 1-based and returns fewer characters, or "", when the range runs past the end.
        Return (Mid$(m_Buffer, pos, n))
    End Function

    ''' <summary>
    ''' With an empty hyphen argument, this returns n raw characters from pos. Otherwise it gathers
    ''' n characters while skipping "-" and quote marks, and rewrites n to the span they cover in
    ''' the buffer. For example, "ab-c d" with n = 3 returns "abc" and sets n to 4. TermChar is then
    ''' sTestTerm applied to the character after the scan stopped, or 2 when the scan reached the
    ''' end of the buffer.
    ''' </summary>
    Public Function gGetString(ByVal pos As Integer, ByRef n As Integer, ByRef opt As Short, ByRef TermChar As Integer, Optional ByRef hyphen As String = "") As String
        Dim Kata As String, i As Integer, loc As Integer, cnt As Integer, p1 As String, c1 As String, c2 As String, c3 As String

        Kata = ""

        '1998/07/28 ★★悪意（九大辞書）
        If hyphen = "" Then
            Kata = Mid$(m_Buffer, pos, n)
            i = n
        Else
            While (pos + i) <= m_Slen
                p1 = Mid$(m_Buffer, pos + i, 1)
                If p1 <> "-" AndAlso p1 <> """" Then '<<<<1998/6/22 "と-を除く>>>>
                    If cnt >= n Then
                        Exit While
                    End If
                    Kata = Kata + p1
                    cnt += 1
                    loc = i
                End If
                i += 1
            End While

            ' loc is the offset of the last character kept, so loc + 1 is the span length
            ' including any skipped marks inside it.
            n = loc + 1
        End If

        If m_Slen < pos + i Then
            TermChar = 2
        Else
            c1 = Mid$(m_Buffer, pos + i, 1)
            c2 = Mid$(m_Buffer, pos + i + 1, 1)
            c3 = Mid$(m_Buffer, pos + i + 2, 1)
            TermChar = sTestTerm(CType(c1, Char), CType(c2, Char), CType(c3, Char))
        End If

        Return (Kata)
    End Function
    ''' <summary>
    ''' Unlike the other methods, pos is a 0-based index here. The method scans backward from pos to
    ''' the nearest boundary found by sTestTerm_pre, then reads one word through gGetNextWord.
    ''' Because gAdvance is relative, the word is read from m_NextPos + i + 1, so the result depends
    ''' on the cursor's value when this is called.
    ''' </summary>
    Public Function gGetWordFromPosition(ByVal pos As Integer) As String
        Dim i As Integer
        Dim word As String = ""    'WordNo
        Dim bCh As Char
        Dim n As Integer

        If pos >= m_Buffer.Length() Then
            Return (word)
        End If

        For i = pos To 0 Step -1
            bCh = m_Buffer.Chars(i)
            n = 0
            n = sTestTerm_pre(bCh)
            If n <> 0 Then Exit For
        Next

        ' 形態素解析用の自分の文字は少し前の方
        If i <> pos Then
            gAdvance(i + 1)
            word = gGetNextWord()
        End If

        Return (word)
    End Function

    ''' <summary>
    ''' Returns how many characters the terminator starting at ch1 occupies. The result is 0 when
    ''' ch1 is part of a word, 1 for a single delimiter, 2 for punctuation followed by a space or a
    ''' closing mark, or for CR followed by LF, and 3 for an apostrophe-s followed by a closing
    ''' character. ch1 is first passed through cKanji_Term.
    ''' </summary>
    Private Function sTestTerm(ByVal ch1 As Char, ByVal ch2 As Char, ByVal ch3 As Char) As Integer
        Dim i As Integer

        ch1 = cKanji_Term(ch1)

        Select Case ch1
            Case "'"c, "’"c
                ' An apostrophe followed by any letter other than s returns 0, so "can't" stays
                ' one word.
                If StrComp(ch2, "s", CompareMethod.Text) = 0 Then
                    Select Case ch3
                        Case Nothing, " "c, ","c, "."c, "?"c, "!"c, ")"c, "]"c, "}"c, ">"c, """"c, ControlChars.Tab, ControlChars.Cr, ControlChars.Lf
                            '2003.6.19変更:「vbcr,vbLfを受け入れる
                            i = 3
                        Case Else
                            '2003.6.19変更:「をスルー(Can'tの間違い判断)
                            i = 0
                    End Select
                ElseIf StrComp(ch2, " ", CompareMethod.Text) = 0 Then
                    i = 2
                Else
                    i = 0
                End If
            Case "."c, ","c, ";"c, ":"c, "、"c
                ' Periods, commas and colons end a word only before the end of text, whitespace,
                ' an apostrophe or closing punctuation, so "3.14" stays one word.
                Select Case ch2
                    Case Nothing, " "c, "'"c
                        i = 2
                    Case Else
                        Select Case ch2
                            Case "."c, ","c, "?"c, "!"c, ")"c, "]"c, "}"c, ">"c, """"c
                                i = 2
                            Case Else
                                If ch2 = Chr(&H8167) OrElse ch2 = Chr(&H8168) OrElse ch2 = ControlChars.Cr OrElse ch2 = ControlChars.Lf OrElse ch2 = ControlChars.Tab Then
                                    i = 2
                                Else
                                    i = 0
                                End If
                        End Select
                End Select
            Case " "c, "("c, ")"c, "<"c, ">"c, "["c, "]"c, "{"c, "}"c, "?"c, "!"c, """"c, "・"c
                i = 1
            Case ControlChars.Tab
                i = 1
            Case ControlChars.Cr, ControlChars.Lf
                ' A return followed by a line feed takes up both characters.
                If ch1 = ControlChars.Cr AndAlso ch2 = ControlChars.Lf Then
                    i = 2
                Else
                    i = 1
                End If
            Case Else
                i = 0
        End Select

        Return (i)

    End Function

    ''' <summary>
    ''' Classifies the boundaries used by the backward scan in gGetWordFromPosition. Whitespace
    ''' gives 1 and opening brackets or quotes give 2. Closing marks and other punctuation give 0,
    ''' so the scan passes over them.
    ''' </summary>
    Private Function sTestTerm_pre(ByVal ch1 As Char) As Integer
        Dim i As Integer

        ch1 = cKanji_Term(ch1)
        Select Case ch1
            Case " "c, ControlChars.Tab, ControlChars.Cr, ControlChars.Lf
                i = 1
            Case "'"c, "("c, "<"c, "["c, "{"c, """"c
                i = 2
            Case Else
                i = 0
        End Select

        Return (i)

    End Function

#End Region
End Class
