Public Class CsvFormatter

    '/////////////////////////////////////////////////////////////
    '処理名  : CSV　Unpack
    '/////////////////////////////////////////////////////////////
    Public Function gUnpack(ByVal ins As String, Optional ByVal delimiter As String = "", Optional ByVal quotation As String = "") As Array
        Dim strpiece As String
        Dim i As Integer, nPieces As Integer
        Dim delimier_char As Char
        Dim quotation_char As Char
        Dim strConverted As String
        Dim quoted As Boolean
        Dim IsFirstQuotedChar As Boolean
        Dim IsStartingString As Boolean
        Dim strunpack() As String

        ' Only the first character of delimiter and quotation is used. An empty string selects the
        ' defaults.
        If delimiter = "" Then
            '//Delimiter デフォルト　カンマ
            delimier_char = ","
        Else
            delimier_char = CChar(delimiter)
        End If

        If quotation = "" Then
            'クォーテーション default to ""
            quotation_char = """"c
        Else
            quotation_char = CChar(quotation)
        End If

        '//Convert &#x0A; to cr
        strConverted = sReplaceChr(ins, "&#x0A;", vbLf)
        ' The entities are decoded before splitting, so encoded breaks inside a field come back as
        ' real LF and CR characters. This reverses what sMakeCsvElement writes.
        strConverted = sReplaceChr(strConverted, "&#x0D;", vbCr)

        Dim nChars As Integer
        nChars = strConverted.Length
        ' quoted is True while any field is open, whether or not it is quoted, and turns False at
        ' the delimiter that closes the field. IsFirstQuotedChar is the flag that marks being
        ' inside quotes.
        quoted = False   '//Boolean which indicates whether this is a quoted part of the string
        IsFirstQuotedChar = False
        IsStartingString = True
        ' With empty input the result is a one-element array whose element is Nothing.
        ReDim strunpack(0)
        ' Example: the input a,,"b,""c""" gives a, Nothing and b,"c".
        For i = 0 To nChars - 1
            strpiece = CStr(strConverted.Chars(i))
            '//非delimiter
            If strpiece <> CStr(delimier_char) Then
                If Not quoted Then
                    '//the string is not quoted
                    quoted = True
                    IsStartingString = True

                    '//Increment the number of fields for each new field
                    nPieces = nPieces + 1
                    ' New elements start as Nothing, so an empty field between two delimiters
                    ' stays Nothing rather than "".
                    ReDim Preserve strunpack(nPieces - 1)
                End If

                '//引用符
                If strpiece = CStr(quotation_char) Then
                    ' A quote character opens quoting only as the first character of a field.
                    ' Outside quotes, anywhere else, it is kept literally.
                    If IsStartingString Then
                        IsStartingString = False
                        IsFirstQuotedChar = True
                    Else
                        If Not IsFirstQuotedChar Then

                            strunpack(nPieces - 1) = strunpack(nPieces - 1) & strpiece
                        Else
                            ' Mid is 1-based, so i + 2 reads the character after position i. A
                            ' doubled quote adds one quote and skips the second, while any other
                            ' character, or "" past the end, closes the quote.
                            If Mid(strConverted, i + 2, 1) = CStr(quotation_char) Then
                                strunpack(nPieces - 1) = strunpack(nPieces - 1) & strpiece
                                i = i + 1
                            Else
                                IsFirstQuotedChar = False
                            End If
                        End If
                    End If
                Else
                    '//Until an opening quotation is found, all characters added to this var
                    strunpack(nPieces - 1) = strunpack(nPieces - 1) & strpiece
                    IsStartingString = False
                End If
            Else
                '//If the string is quoted
                If IsFirstQuotedChar Then
                    strunpack(nPieces - 1) = strunpack(nPieces - 1) & strpiece
                Else
                    If Not quoted Then

                        ' A delimiter with no field open, at the start or right after another
                        ' delimiter, adds an empty field. A single trailing delimiter adds none,
                        ' so "a," gives one field.
                        nPieces = nPieces + 1
                        ReDim Preserve strunpack(nPieces - 1)
                    Else
                        quoted = False
                    End If
                End If
            End If
        Next

        gUnpack = strunpack

    End Function

    '/////////////////////////////////////////////////////////////
    '処理名  : CSV　Pack
    '/////////////////////////////////////////////////////////////
    Public Function gPack(ByVal strin() As String, Optional ByVal delimiter As Char = Nothing, Optional ByVal quotation As Char = Nothing) As String
        Dim strout As String
        Dim i As Integer
        Dim nElements As Integer   '//array内の要素個数
        Dim LastElement As Integer
        Dim OpQuote As Char, LimDlm As Char

        strout = ""

        '//quoteとdelimitersの判別を行う
        If quotation = ChrW(0) Then
            ' An omitted Char parameter arrives as ChrW(0), so the defaults are a double quote and
            ' a comma.
            OpQuote = CChar("""")
        Else
            OpQuote = quotation
        End If


        If delimiter = ChrW(0) Then
            LimDlm = ","    '//DELIMITERS
        Else
            LimDlm = delimiter
        End If
        ' strin must not be Nothing, or reading Length throws.
        nElements = strin.Length


        For i = 0 To nElements - 1
            ' LastElement stays 0 when every element is empty. A whitespace-only element counts as
            ' non-empty but packs to "".
            If strin(i) <> "" Then LastElement = i  '//最後のnon-nullのelementのindexを記録
            strout = strout & sMakeCsvElement(strin(i), OpQuote, LimDlm) & LimDlm
        Next

        ' Cuts the trailing delimiters left by empty tail elements. For {"a","b","",""}, strout is
        ' "a,b,,," and 4 - 1 = 3 characters are removed, leaving "a,b".
        gPack = Left(strout, strout.Length - (nElements - LastElement))
    End Function

    '/////////////////////////////////////////////////////////////
    '処理名  : CSV要素を作成する
    '/////////////////////////////////////////////////////////////
    Private Function sMakeCsvElement(ByRef OriginalElement As String, ByRef quote As Char, ByRef delimiter As Char) As String
        Dim CsvBlank As Boolean, i As Integer, NewElement As String = ""

        '//ブランクをカットし文字列を1文字ずつ処理する
        Dim strTemp As String = Trim(OriginalElement)
        Dim strpiece As String
        ' Trim removes only spaces at both ends, so the element's surrounding spaces are lost.
        For i = 0 To strTemp.Length - 1
            strpiece = CStr(strTemp.Chars(i))

            ' A double quote, an apostrophe, a comma, a tab, or the quote or delimiter character in
            ' use causes the element to be wrapped in quotes.
            If strpiece = """" Or strpiece = "'" Or strpiece = "," Or strpiece = vbTab Or strpiece = CStr(quote) Or strpiece = CStr(delimiter) Then
                CsvBlank = True
            End If

            ' CR and LF are written as entities so a packed line holds no raw line break. gUnpack
            ' turns them back.
            If strpiece = vbCr Then
                strpiece = "&#x0D;"

            End If
            If strpiece = vbLf Then
                strpiece = "&#x0A;"
            End If

            ' Doubling the quote character lets gUnpack read it back as one literal quote.
            If strpiece = CStr(quote) Then
                strpiece = CStr(quote) & CStr(quote)
            End If

            NewElement = NewElement & strpiece
        Next

        '//CSVコンポーネントが見つかった場合、それを引用符に入れる
        If CsvBlank Then NewElement = quote & NewElement & quote

        sMakeCsvElement = NewElement
    End Function

    '/////////////////////////////////////////////////////////////
    '処理名  : 　replace
    '/////////////////////////////////////////////////////////////
    Public Function sReplaceChr(ByVal s As String, ByVal st1 As String, ByVal st2 As String) As String
        Dim t As Integer, S1 As String, S2 As String, P As Integer
        sReplaceChr = s
        ' st1 must not be empty. An empty search string matches at every start position, so the
        ' loop would not end.
        P = InStr(1, sReplaceChr, st1, CompareMethod.Binary)
        Do Until P = 0
            t = sReplaceChr.Length
            S1 = Left(sReplaceChr, P - 1)  '//Left part of original string up to the location of the character to be replaced
            ' For s = "x&#x0A;y" and st1 = "&#x0A;", P = 2 and t = 8, so S2 takes 8 - 2 - 6 + 1 =
            ' 1 character, which is "y".
            S2 = Right(sReplaceChr, t - P - st1.Length + 1)  '//Right part of the original string after the character to be replaced
            sReplaceChr = S1 & st2 & S2  '//Merge S1 with st2 then S2
            ' The search resumes after the inserted st2, so a replacement that contains st1 is not
            ' matched again.
            P = InStr(P + st2.Length, sReplaceChr, st1, CompareMethod.Binary)
        Loop
    End Function
End Class
