' Shared helpers for a glossary tool. They slice file paths and extensions, turn TOB error codes
' into messages, keep word lists free of duplicates, merge two glossary entries, and format
' entries as display or list text. The formatters all work the same way: optional items are
' appended in a fixed order, and an option object decides which items appear and whether they sit
' on one line (two-space separators) or stack vertically (vbCr plus an indent). cMerge uses
' cPackJword to join pipe-separated word lists without repeats. cEditLineBlock writes its output
' back into the entry array it is given.
Imports System.Text

Partial Public Class xtCommonSubroutine
   Private Const BuffSize As Integer = 65535

#Region "Windows API"
    ''' <summary>
    ''' The two WinHelp declarations bind to the same ANSI entry point, WinHelpA, and differ only in
    ''' how dwData is marshalled: as a string or as an integer.
    ''' </summary>
    Public Declare Function WinHelpByStr Lib "user32" Alias "WinHelpA" _
        (ByVal HWND As Integer, ByVal lpHelpFile As String, ByVal wCommand As Integer, ByVal dwData As String) As Integer
    Public Declare Function WinHelpByNum Lib "user32" Alias "WinHelpA" _
        (ByVal HWND As Integer, ByVal lpHelpFile As String, ByVal wCommand As Integer, ByVal dwData As Integer) As Integer
    '--- ウインドウタイトルの取得
    Private Declare Function GetWindowText Lib "user32.dll" Alias "GetWindowTextA" _
        (ByVal HWND As Integer, ByVal lpSTRING As String, ByVal nMaxCount As Integer) As Integer
    '--- ウインドウタイトルの設定
    Private Declare Function SetWindowText Lib "user32.dll" Alias "SetWindowTextA" _
        (ByVal HWND As Integer, ByVal lpSTRING As String) As Integer
#End Region '--- Windows API

#Region "フォルダ・ファイル名操作"

    ''' <summary>
    ''' Returns the text after the last backslash, for example "C:\a\b.tob" gives "b.tob". With no
    ''' backslash, LastIndexOf yields -1, so n is 0 and the whole string comes back. A path ending
    ''' in a backslash gives an empty string.
    ''' </summary>
    Public Shared Function cExtractFileName(ByVal path As String) As String
        Dim n As Integer
        '--- フルパスの最後にある\を探す
        n = path.LastIndexOf("\") + 1
        '--- 最後の\の次から最後までの文字列を切り出す
        Return path.Substring(n, path.Length - n)
    End Function

    '--- パスからファイル名を除いた部分を返す
    Public Shared Function cExtractPath(ByVal path As String) As String
        Dim n As Integer
        '--- フルパスの最後にある\を探す
        n = path.LastIndexOf("\")
        ' With no backslash the whole input is returned. Otherwise the result drops the final
        ' backslash too, so "C:\a\b.tob" gives "C:\a".
        If n < 0 Then n = path.Length
        Return path.Substring(0, n)
    End Function

    ''' <summary>
    ''' Returns everything after the last dot, for example "a.b.tob" gives "tob". With no dot, n
    ''' becomes 0 and the whole path is returned. The search covers the whole path, so a dot in a
    ''' folder name counts when the file name has none: "C:\v1.0\file" gives "0\file".
    ''' </summary>
    Public Shared Function cFileExpander(ByVal path As String) As String
        Dim n As Integer
        n = path.LastIndexOf(".") + 1
        Return path.Substring(n, path.Length - n)
    End Function

#End Region '--- フォルダ・ファイル名操作

#Region "訳語集関係"
    '--- TOBファイルの状態に応じたエラーメッセージを返す
    Public Shared Function cTobErrorMessage(ByVal s As Integer) As String
        Dim msg As String = ""
        ' The argument is a plain Integer compared against TobError members. Any value not matched
        ' here falls through and the empty string is returned.
        Select Case s
            Case TobError.FileNotExist    '--- 指定ファイルがみつからない
                msg = "指定の場所にファイルが存在しません。"
            Case TobError.FileNotSuported    '--- サポートされていないバージョン
                msg = "このTOBファイルの形式はサポートされていません。"
            Case TobError.EntryNotSuported    '--- 未知の項目
                msg = "このTOBファイルにはサポートされていない訳語エントリが含まれています。"
            Case TobError.FileNotTob    '--- TOBファイルではない
                msg = "TOBファイルではありません。"
            Case TobError.PathIllegal     '--- 無効なパス
                msg = "パスが無効であるためオープンできません。"
            Case TobError.FileNotOpened    '--- メモリーエラー 
                msg = "TOBとしてオープンできません。"
        End Select
        Return msg
    End Function
#End Region


    '--- tob, hed, hlp, ctl, cnf, com
    Public Shared Function cOmitExpansion(ByVal fname As String) As String
        Dim n As Integer
        ' "abc.tob" gives "abc". A name with no dot gets a dot appended ("abc" gives "abc."), so
        ' callers can always add an extension after the result.
        n = fname.LastIndexOf(".")
        If n < 0 Then
            cOmitExpansion = fname & "."
        Else
            cOmitExpansion = Left(fname, n)
        End If
    End Function

    ''' <summary>
    ''' tbl is passed ByRef because ReDim Preserve allocates a new array and must hand it back. A
    ''' Nothing table is treated as length 0, so the first saved word creates a one-element array.
    ''' </summary>
    Public Shared Sub cSaveWord(ByVal wd As String, ByRef tbl As String())
        Dim currentLength As Integer
        Dim i As Integer
        '--- 空文字列は保存しない
        If wd = "" Then GoTo exitProcess
        If Not IsNothing(tbl) Then
            currentLength = tbl.Length
        End If
        '--- 同じ語があれば保存しない
        For i = 0 To currentLength - 1
            ' The duplicate check uses CompareMethod.Text, so a word differing only in letter case
            ' counts as already present and is not added.
            If StrComp(wd, tbl(i), CompareMethod.Text) = 0 Then GoTo exitProcess
        Next
        '--- 一つ要素数を増やし保存
        ReDim Preserve tbl(currentLength)
        tbl(currentLength) = wd
exitProcess:
    End Sub

#Region "訳語編集関係"

    ''' <summary>
    ''' Joins two pipe-separated word lists. An empty side returns the other side unchanged. Entries
    ''' containing a backslash are concatenated as is. All other input is split, trimmed and
    ''' de-duplicated.
    ''' </summary>
    Public Shared Function cPackJword(ByVal jw1 As String, ByVal jw2 As String) As String
        Dim concatedJword As StringBuilder
        Dim jwArray As String()
        Dim l As String()
        Dim w As String
        Dim c As Integer
        If jw1 = "" Then
            Return jw2
        ElseIf jw2 = "" Then
            Return jw1
        End If

        '--- 補足がある場合はとりあえず結合する
        If jw1.IndexOf("\") <> -1 OrElse jw2.IndexOf("\") <> -1 Then
            ' If either side contains a backslash, no splitting or de-duplication is done. If jw2
            ' already begins with "\n", it is appended directly; otherwise the separator " | \n |
            ' " is inserted between the two.
            If jw2.StartsWith("\n") Then
                Return jw1 & jw2
            Else
                Return jw1 & " | \n | " & jw2
            End If
        End If

        concatedJword = New StringBuilder(100)
        '--- 1. 区切り文字ではじめの訳語と後続の訳語(結合前のもの)を連結して長い配列に入れて、それのSPlitを取る
        l = (jw1 & "|" & jw2).Split(CChar("|"))
        '--- 2. 2回目以降, 配列をStringBuilderにAppendしていく (区切り文字はそのとき追加)
        c = 0   '--- key
        ' Example: jw1 "犬 | 猫" and jw2 "猫|鳥" split into "犬 ", " 猫", "猫" and "鳥". After trimming,
        ' the second "猫" is found and skipped, giving "犬 | 猫 | 鳥".
        For Each w In l
            '--- 訳語が同じならば除去
            ReDim Preserve jwArray(c + 1)
            w = Trim(w)
            ' Array.IndexOf uses exact, case-sensitive equality, unlike the Text comparison in
            ' cSaveWord.
            If Array.IndexOf(Of String)(jwArray, w) = -1 Then
                '--- 訳語を保存
                jwArray(c) = w            '--- 配列に保存
                If c > 0 Then w = " | " & w '--- 2番目以降は区切り文字を追加する
                concatedJword.Append(w)    '--- 文字列に追加
                c = c + 1
            End If
        Next
        Return concatedJword.ToString
    End Function

    Public Shared Function cMerge(ByVal base As TerminologyItem_A, ByVal merged As TerminologyItem_A) As TerminologyItem_A
        ' Starts from a clone of base, so every field not reassigned below keeps base's value.
        ' Neither argument is modified.
        Dim result As TerminologyItem_A = DirectCast(base.Clone, TerminologyItem_A)
        With result
            '--- 結合対象の情報で更新する   
            .Jword = cPackJword(base.Jword, merged.Jword)
            ' The abbreviation is never combined: base's value wins, and merged's is used only
            ' when base has none.
            If base.Abbreviation = "" And merged.Abbreviation <> "" Then
                .Abbreviation = merged.Abbreviation
            End If
            .Original = cPackJword(base.Original, merged.Original)
            .TermClass = cPackJword(base.TermClass, merged.TermClass)
            ' Examples that match ignoring case keep base's spelling. Otherwise a non-empty side
            ' wins over an empty one, and two different texts are joined with " / ".
            If StrComp(base.Example, merged.Example, CompareMethod.Text) = 0 Then   '--- 大文字小文字を区別せずに同じ用例
                .Example = base.Example
            ElseIf base.Example = "" Then
                .Example = merged.Example
            ElseIf merged.Example = "" Then
                .Example = base.Example
            Else
                .Example = base.Example & " / " & merged.Example
            End If
        End With
        Return result
    End Function

    ''' <summary>
    ''' Builds a multi-line text block for one entry: the English word with its abbreviation, then
    ''' the part of speech, translation and level on the first line. Inflection, source, class and
    ''' example follow, each on its own vbCr line indented by cstHeadSpace. A Nothing entry gives
    ''' "".
    ''' </summary>
    Public Shared Function cEditListEntryFull(ByVal MyEntry As TerminologyItem_A) As String
        Dim abb As String = ""
        Dim level As String
        Dim Jword As String
        Dim MyBuf As StringBuilder = New StringBuilder(400)
        Dim spc As String = cstHeadSpace
        If MyEntry Is Nothing Then Return ""
        '--- 略語の設定
        If Not MyEntry.Abbreviation = "" Then
            abb = " (" & MyEntry.Abbreviation & ")"
        End If
        ' When the part is empty, cGetPartName("") is appended without parentheses, so whatever
        ' that call returns for an empty code appears as is.
        If Not MyEntry.part = "" Then
            MyBuf.Append("(" & cGetPartName(MyEntry.part) & ")  ")
        Else
            MyBuf.Append(cGetPartName(MyEntry.part))
        End If
        '--- 訳語            
        Jword = cPadSpace(MyEntry.Jword, spc.Length)
        If Not Jword = "" Then
            MyBuf.Append(Jword)
            MyBuf.Append("  ")
        End If
        '--- レベル
        level = MyEntry.Level
        If Not level = "" Then
            ' A numeric level becomes that many asterisks, for example "3" gives "***". Any other
            ' text is shown in brackets, for example "A" gives "[A]".
            If IsNumeric(level) Then
                Jword = New String("*", CType(level, Short))
            Else
                Jword = "[" & level & "]"
            End If
        Else
            Jword = ""
        End If
        MyBuf.Append(" ")
        MyBuf.Append(Jword)
        '--- 大文字小文字
        If MyEntry.Letter = "1" Then
            MyBuf.Append(" (大小文字を区別)")
        End If
        '--- 語尾変化
        If Not (MyEntry.Flection1 = "" AndAlso MyEntry.Flection4 = "" AndAlso _
           MyEntry.Flection2 = "" AndAlso MyEntry.Flection3 = "") Then  '--- have a Katuyou
            ' InStr returns a position, and any non-zero position counts as True. A multi-word
            ' English entry therefore gets three spaces between the inflection forms; a single
            ' word gets one.
            If InStr(1, MyEntry.Eword, " ") Then     '--- split tango
                MyBuf.Append(vbCr & spc & "【語尾変化】 " & MyEntry.Flection1 & "   " & _
                        MyEntry.Flection2 & "   " & MyEntry.Flection3 & "   " & _
                        MyEntry.Flection4)
            Else
                MyBuf.Append(vbCr & spc & "【語尾変化】 " & MyEntry.Flection1 & " " & _
                        MyEntry.Flection2 & " " & MyEntry.Flection3 & " " & _
                        MyEntry.Flection4)
            End If
        End If
        '--- 出典
        If Not MyEntry.Original = "" Then
            MyBuf.Append(vbCr & spc & "【出   典】 " & MyEntry.Original & " ")
        End If
        '--- 分類        
        If Not MyEntry.TermClass = "" Then
            MyBuf.Append(vbCr & spc & "【分   類】 " & MyEntry.TermClass & " ")
        End If
        '--- 用例
        If Not MyEntry.Example = "" Then
            ' The example text is padded with the same indent width as the translation, so its
            ' extra lines line up under the heading indent.
            Jword = cPadSpace(MyEntry.Example, spc.Length)
            MyBuf.Append(vbCr & spc & "【用例・解説】 " & Jword & " ")
        End If
        '--- finish
        cEditListEntryFull = MyEntry.Eword & abb & "  " & MyBuf.ToString & vbCr
    End Function

    ''' <summary>
    ''' Formats one entry as display text. opt is typed Object, so ItemsIncluded, EditItems,
    ''' EditJword and the Listing flags are resolved by late binding at run time, and a missing
    ''' member fails only when reached. The item order here puts the example before the source and
    ''' class, unlike cEditListEntryFull.
    ''' </summary>
    Public Shared Function cEditLineSingle(ByVal MyEntry As TerminologyItem_A, ByVal opt As Object) As String
        Dim MyBuf As StringBuilder = New StringBuilder(400)
        Dim spc As String = ""
        Dim IncludeAll As Boolean
        Dim abb As String = ""
        Dim buf As String = ""
        Dim buf2 As String = ""

        If MyEntry Is Nothing Then Return ""
        If opt.ItemsIncluded = 0 Then   '--- 項目がないときはすべて表示には”1”が格納されており”0”が一項目でもあればオプションに従う
            IncludeAll = True
        End If
        ' EditItems 0 gives a one-line layout: each item is preceded by four spaces (spc and buf2
        ' are two each). Any other value starts each item on a new vbCr line indented by
        ' cstHeadSpace.
        If opt.EditItems = 0 Then       '--- 項目無しの場合は並べ方向を縦に
            spc = "  "
            buf2 = "  "
        Else
            spc = vbCr
            buf2 = cstHeadSpace
        End If

        With MyEntry
            '--- 略語の設定
            If Not .Abbreviation = "" Then
                abb = " (" & .Abbreviation & ")"
            End If

            '--- 品詞設定
            If IncludeAll OrElse opt.ListingPart = 1 Then
                If Not .part = "" Then
                    MyBuf.Append("【" & cGetPartName(.part) & "】")
                Else
                    MyBuf.Append(cGetPartName(.part))
                End If
            End If
            '--- 訳語設定
            If Not .Jword = "" AndAlso (IncludeAll OrElse opt.ListingJword = 1) Then
                ' Padding is sized to buf2. In one-line mode the vbCr characters are then
                ' stripped, because any line break would split the single-line display.
                buf = cPadSpace(.Jword, buf2.Length)
                If opt.EditJword = 1 Then
                    ' With EditJword set to 1, cChangeConcatenation reshapes the padded
                    ' translation using the cstHeadSpace width, before vbCr characters are
                    ' removed.
                    buf = cChangeConcatenation(buf, cstHeadSpace.Length)
                End If
                If opt.EditItems = 0 Then
                    buf = buf.Replace(vbCr, "")
                End If
                MyBuf.Append(spc & buf2 & buf)
            End If
            '--- レベル設定
            If Not .Level = "" AndAlso (IncludeAll OrElse opt.Listinglevel = 1) Then
                If IsNumeric(.Level) Then
                    ' Same level rule as the full listing, but prefixed with "◎レベル ": "2" gives
                    ' "◎レベル **".
                    buf = "◎レベル " & New String("*", CType(.Level, Short))
                Else
                    buf = "◎レベル " & .Level
                End If
                MyBuf.Append(spc & buf2 & buf)
            End If
            '--- 文字区別
            If IncludeAll OrElse opt.ListingLetter = 1 Then
                If .Letter = "1" Then
                    MyBuf.Append(spc & buf2 & "◎大小文字を区別")
                End If
            End If
            '--- 語尾変化
            If IncludeAll OrElse opt.ListingKatuyou = 1 Then
                If Not (.Flection1 = "" AndAlso .Flection2 = "" AndAlso _
                   .Flection3 = "" AndAlso .Flection4 = "") Then  '--- have a Katuyou
                    If InStr(1, .Eword, " ") Then     '--- split tango
                        MyBuf.Append(spc & buf2 & "【語尾変化】 " & .Flection1 & "   " & _
                                .Flection2 & "   " & .Flection3 & "   " & _
                                .Flection4)
                    Else
                        MyBuf.Append(spc & buf2 & "【語尾変化】 " & .Flection1 & " " & _
                                .Flection2 & " " & .Flection3 & " " & _
                                .Flection4)
                    End If
                End If
            End If

            '--- 用例
            If Not .Example = "" AndAlso (IncludeAll OrElse opt.ListingExample = 1) Then
                '--- 画面表示の場合は改行文字を矢印に変える
                If opt.EditItems = 0 Then
                    ' vbLf characters are replaced by the ChrW(&H23CE) character between
                    ' full-width spaces, so a multi-line example stays on one display line.
                    buf = "【用例・解説】 " & .Example.Replace(vbLf, "　" & ChrW(&H23CE) & "　")
                    MyBuf.Append(spc & buf2 & buf)
                Else
                    ' Vertical layout puts a header of stars on its own line and the example below
                    ' it. cPadSpace pads by buf2.Length + 4 so the example lines sit deeper than
                    ' the item indent.
                    buf = "【用例・解説】" & "　☆　☆　☆　☆　☆　☆" & vbLf & .Example
                    MyBuf.Append(spc & buf2 & cPadSpace(buf, buf2.Length + 4) & " ")
                End If
            End If

            '--- 出典
            If Not .Original = "" AndAlso (IncludeAll OrElse opt.ListingOriginal = 1) Then
                MyBuf.Append(spc & buf2 & "【出典】 " & .Original & " ")
            End If
            '--- 分類
            If Not .TermClass = "" AndAlso (IncludeAll OrElse opt.ListingClass = 1) Then
                MyBuf.Append(spc & buf2 & "【分類】 " & .TermClass & " ")
            End If
        End With      '--- MyEntry
        Return MyEntry.Eword & abb & "  " & MyBuf.ToString & vbCr
    End Function

    '--- 改行単位にTermEntryを分割配列流し込む
    Public Shared Sub cEditLineBlock(ByRef tbl() As xtDefinition.TermsListEntry, ByVal opt As TermEditListOption, ByVal dic As Boolean)
        Dim IncludeAll As Boolean
        Dim IncludeNothing As Boolean
        Dim i As Integer
        Dim part As String = ""
        Dim wd As String = ""
        Dim level As String = ""
        Dim line As String = ""
        Dim buf As String = ""
        Dim br As Char = Nothing
        Dim sep1 As String = " ( "
        Dim sep2 As String = "  "
        Dim indent As String = "    "
        Dim indent2 As String = ""
        Dim num As String() = {"①", "②", "③", "④", "⑤", "⑥", "⑦", "⑧", "⑨", "⑩"}
        Dim mark As String = ""

        If tbl Is Nothing Then Return
        If opt.ItemsIncluded = 0 Then   '--- 項目がないときはすべて表示には”1”が格納されており”0”が一項目でもあればオプションに従う
            IncludeAll = True
        Else
            With opt
                ' IncludeNothing applies only when the option lists specific items but every
                ' Listing flag is 0. Then only the title line and, if requested, the dictionary
                ' line are produced.
                If .ListingPart = 0 AndAlso .ListingJword = 0 AndAlso .ListingKatuyou = 0 AndAlso _
                    .ListingExample = 0 AndAlso .ListingLetter = 0 AndAlso .Listinglevel = 0 AndAlso _
                    .ListingClass = 0 AndAlso .ListingOriginal = 0 Then
                    IncludeNothing = True
                End If
            End With
        End If
        If opt.EditItems = 0 Then       '--- 項目無しの場合は並べ方向を縦に
            indent2 = "  "
        Else
            indent2 = vbCr
        End If

        '--- Entryの配列 =====================================================
        For i = 0 To tbl.Length - 1
            With tbl(i)
                part = cGetPartName(.OriginalEntry.part)
                ' PartSeq 1 to 10 picks the matching circled number, and anything above 10 reuses
                ' the tenth. PartSeq 0 means the entry is not numbered and gets no mark.
                If .PartSeq > 0 Then
                    If .PartSeq > 10 Then
                        mark = num(9)
                    Else
                        mark = num(.PartSeq - 1)
                    End If
                Else
                    mark = ""
                End If

                '--- タイトル行
                If .PartSeq = 0 OrElse .PartSeq = 1 Then
                    line = .Title_1.tag & "  "
                    .Title_1.StartPos = 0
                    .Title_1.TagLength = .Title_1.tag.Length
                    If Not .Title_2.tag = "" Then
                        ' Offsets index into the first line. For Title_1 "run", the line so far is
                        ' "run  " (5 characters), so Title_2 starts at 5 + 3 = 8, after " ( ".
                        .Title_2.StartPos = line.Length + sep1.Length
                        .Title_2.TagLength = .Title_2.tag.Length
                        line = line & sep1 & .Title_2.tag & " ) "
                    End If
                    If Not part = "" Then
                        If IncludeAll OrElse opt.ListingPart = 1 Then
                            ' The +1 skips the opening 【, so the offset points at the part name.
                            ' With titles "run" and "ran", the line "run  ( ran ) " is 13 long and
                            ' the name starts at 14.
                            .PartMarking.StartPos = line.Length + 1              '--- part marking start position
                            .PartMarking.TagLength = part.Length
                            line = line & "【" & part & "】"
                        End If
                    End If
                    If .PartSeq = 1 Then
                        ' For PartSeq 1 the first numbered item begins on a second line, so Lines
                        ' for that entry holds at least two elements.
                        line = line & vbCr & sep2 & mark & "  "
                    End If
                Else
                    line = sep2 & mark & "  "
                End If

                If Not IncludeNothing Then
                    '--- 訳語
                    If Not .OriginalEntry.Jword = "" Then
                        If IncludeAll OrElse opt.ListingJword = 1 Then
                            If opt.EditJword = 1 Then
                                wd = cChangeConcatenation(.OriginalEntry.Jword, indent.Length)
                            Else
                                wd = .OriginalEntry.Jword
                            End If
                            If opt.EditItems = 0 Then
                                wd = wd.Replace(vbCr, "")
                            Else
                                ' In vertical mode an unnumbered entry has no marked line, so its
                                ' translation is moved onto its own indented line. If the text
                                ' already starts with a line break, only the indent is added.
                                If .PartSeq = 0 Then            '--- 非表示の場合は情報がない
                                    br = wd.Chars(0)
                                    If wd.Length >= 1 AndAlso (br = vbCr OrElse br = vbLf OrElse br = vbCrLf) Then
                                        wd = indent & wd
                                    Else
                                        wd = vbCr & indent & wd
                                    End If
                                End If
                            End If
                            line = line & wd
                        End If
                    End If
                    '--- レベル
                    If Not .OriginalEntry.Level = "" Then
                        If IncludeAll OrElse opt.Listinglevel = 1 Then
                            If IsNumeric(.OriginalEntry.Level) Then
                                level = "◎レベル " & New String("*", CType(.OriginalEntry.Level, Short))
                            Else
                                level = "◎レベル " & .OriginalEntry.Level
                            End If
                            ' indent2 is two spaces in one-line mode, so this item stays on the
                            ' current line; in vertical mode it is vbCr and the item starts a new
                            ' line.
                            line = line & indent2 & indent & level
                        End If
                    End If
                    '--- 大小文字
                    If IncludeAll OrElse opt.ListingLetter = 1 Then
                        If .OriginalEntry.Letter = "1" Then
                            line = line & indent2 & indent & "◎大小文字を区別"
                        End If
                    End If
                    '--- 語尾変化
                    If IncludeAll OrElse opt.ListingKatuyou = 1 Then
                        If Not (.OriginalEntry.Flection1 = "" AndAlso .OriginalEntry.Flection2 = "" AndAlso _
                           .OriginalEntry.Flection3 = "" AndAlso .OriginalEntry.Flection4 = "") Then  '--- have a Katuyou
                            If InStr(1, .OriginalEntry.Eword, " ") Then     '--- split tango
                                line = line & indent2 & indent & "【語尾変化】 " & .OriginalEntry.Flection1 & "   " & _
                                        .OriginalEntry.Flection2 & "   " & .OriginalEntry.Flection3 & "   " & _
                                        .OriginalEntry.Flection4
                            Else
                                line = line & indent2 & indent & "【語尾変化】 " & .OriginalEntry.Flection1 & " " & _
                                        .OriginalEntry.Flection2 & " " & .OriginalEntry.Flection3 & " " & _
                                        .OriginalEntry.Flection4
                            End If
                        End If
                    End If

                    '--- 用例
                    If Not .OriginalEntry.Example = "" Then
                        If IncludeAll OrElse opt.ListingExample = 1 Then
                            '--- 画面表示の場合は改行文字を矢印に変える
                            If opt.EditItems = 0 Then
                                buf = "【用例・解説】 " & .OriginalEntry.Example.Replace(vbLf, "　" & ChrW(&H23CE) & "　")
                                line = line & indent2 & indent & buf
                            Else
                                buf = "【用例・解説】" & "　☆　☆　☆　☆　☆　☆" & vbLf & .OriginalEntry.Example
                                line = line & indent2 & indent & cPadSpace(buf, indent.Length) & " "
                            End If
                        End If
                    End If

                    '--- 出典
                    If Not .OriginalEntry.Original = "" Then
                        If IncludeAll OrElse opt.ListingOriginal = 1 Then
                            line = line & indent2 & indent & "【出典】 " & .OriginalEntry.Original & " "
                        End If
                    End If
                    '--- 分類
                    If Not .OriginalEntry.TermClass = "" Then
                        If IncludeAll OrElse opt.ListingClass = 1 Then
                            line = line & indent2 & indent & "【分類】 " & .OriginalEntry.TermClass & " "
                        End If
                    End If
                End If      '--- Nothing
                '--- 登録訳語集
                If Not .OriginalDic = "" Then
                    If dic Then
                        ' An OriginalDic value of two backslashes is shown as 複数 rather than as a
                        ' dictionary name.
                        If .OriginalDic = "\\" Then
                            line = line & indent2 & indent & "【登録訳語集】　複数"
                        Else
                            line = line & indent2 & indent & "【登録訳語集】　" & .OriginalDic
                        End If
                    End If
                End If
                '--- 配列に格納 : Lineを一度流し込んでおいて後処理で加工する
                .Lines = line.Split(CChar(vbCr))

            End With  ' tbl(i)
        Next

    End Sub


    '--- 1 trm =========================================================
    Public Shared Function cEditAbbrevEntry(ByVal seq As Integer, ByVal tot As Integer, ByVal MyEntry As TerminologyItem_A) As String
        Dim MyBuf As StringBuilder = New StringBuilder(400)
        Dim spc As String = ""
        Dim Jword As String = ""
        Dim out As String = ""
        Dim level As String = ""
        Dim indent As String = ""

        If MyEntry Is Nothing Then Return ""
        spc = vbCr
        indent = cstHeadSpace

        With MyEntry
            '--- 訳語
            Jword = cChangeConcatenation(MyEntry.Jword, cstHeadSpace.Length)
            If seq = 1 AndAlso seq = tot Then
                out = MyEntry.Abbreviation & "   " & MyEntry.Eword
                If Not MyEntry.Jword = "" Then
                    out = out & " (" & Jword & ")"
                End If
            Else
                If seq = 1 Then
                    out = MyEntry.Abbreviation & vbCr
                End If
                out = out & "    (" & CType(seq, String) & ") " & MyEntry.Eword
                If Not MyEntry.Jword = "" Then
                    out = out & " (" & Jword & ")"
                End If
            End If


            '--- 用例
            If Not .Example = "" Then
                ' The variable named level holds the example text here. vbLf characters are
                ' replaced by the ChrW(&H23CE) character, so the example stays on one line after
                ' its indent.
                level = "【用例・解説】 " & .Example.Replace(vbLf, "　" & ChrW(&H23CE) & "　")      '--- 矢印を改行として埋め込む
                MyBuf.Append(spc & indent & level)
            End If
        End With      '--- MyEntry
        Return out & MyBuf.ToString & vbCr
    End Function

    ''' <summary>
    ''' Gives one short line: Eword, the abbreviation in parentheses if any, three spaces, then the
    ''' translation padded with width 10, ending in vbCr.
    ''' </summary>
    Public Shared Function cEditSampleEntry(ByVal MyEntry As TerminologyItem_A) As String
        Dim abb As String = ""
        If Not MyEntry.Abbreviation = "" Then
            abb = " (" & MyEntry.Abbreviation & ")"
        End If
        Return MyEntry.Eword & abb & "   " & cPadSpace(MyEntry.Jword, 10) & vbCr
    End Function

    Public Shared Function cEntryContent(ByVal MyEntry As TerminologyItem_A) As String
        Dim line As String = ""
        If IsNothing(MyEntry) Then Return ""
        With MyEntry
            ' The part name is parenthesized only when a part code exists. With an empty code,
            ' cGetPartName's result is joined to the translation by a space.
            If .part = "" Then
                line = cGetPartName(.part) & " " & .Jword
            Else
                line = "(" & cGetPartName(.part) & ") " & .Jword
            End If
        End With
        Return line
    End Function
#End Region '--- 訳語編集関係
End Class
