' Reads and writes XML glossary files whose root holds a header of descriptive fields and a body
' of term entries. It also validates such files against a schema collection, logging problems to a
' text file, and reads and writes a separate project file made of tab-separated records. On
' writing, gWriteSourceFile emits the root and hands the same writer to sOutHead_A and then
' sOutTerm_A. On reading, gReadSourceFile or gReadSourceFile_II scan down to the root's children
' and pass the reader to sInHead_A and then to sInTerm_A or sInTerm_A_II, each of which consumes
' nodes up to its own end tag. Header values live in m_ fields shared by the header reader, the
' header writer and the public properties, so a read followed by a write carries the header
' across; validation state lives in fields that gValidate sets up before the callback and log
' helpers use them.
Imports System.Xml
Imports System.Xml.Schema
Imports System.IO
Imports System.Text
Imports System.Windows.Forms

Public Class XmlDocument

#Region "XML要素定数の定義"

    '=====相対XPATH表現での要素記述などの定数定義=====

    Private Const NamespaceRoot As String = ("http://www.telrinia.info/namespaces/termwarehouse")

    ''' <summary>
    ''' Declared as the default namespace on WarehouseHead by sOutHead_A, so the header children are
    ''' written in it without a prefix; sInHead_A matches those children by local name alone.
    ''' </summary>
    Private Const NamespaceHeadType_A As String = ("http://www.telrinia.info/namespaces/headtype-a")
    ''' <summary>
    ''' Declared as the default namespace on WarehouseBody, so unprefixed Term elements belong to
    ''' it; gValidate counts Term only in this namespace, and the term readers recognise a Term end
    ''' tag by it.
    ''' </summary>
    Private Const NamespaceTermType_A As String = ("http://www.telrinia.info/namespaces/termtype-a")
    ''' <summary>
    ''' Default namespace of project files; gReadProjectFile looks only at elements in this
    ''' namespace, so records written in any other namespace are skipped.
    ''' </summary>
    Private Const NamespaceProject As String = ("http://www.telrinia.info/namespaces/project")

    ''' <summary>
    ''' Root element, written with the prefix TW; sInHead_A and sInTerm_A detect their end tags by
    ''' the literal qualified names TW:WarehouseHead and TW:WarehouseBody, so those readers depend
    ''' on the root namespace being bound to TW.
    ''' </summary>
    Private Const ElementRoot As String = ("TermWarehouse")
    Private Const ElementHeader As String = ("WarehouseHead")
    Private Const ElementBody As String = ("WarehouseBody")
    Private Const ElementTerm As String = ("Term")

    'ヘッダー要素
    Private Const ElementGlossaryName As String = ("訳語集名")
    Private Const ElementDocumentName As String = ("文書名")
    ''' <summary>
    ''' Has the same text as ElementTermClass; sInTerm_A and sOutTerm_A use this constant for a
    ''' term's class element, so within a Term the two name the same element.
    ''' </summary>
    Private Const ElementClass As String = ("分類")
    Private Const ElementContents As String = ("内容")
    Private Const ElementEditors As String = ("編集")
    Private Const ElementPublisher As String = ("発行")
    Private Const ElementHistory As String = ("編集履歴")
    Private Const ElementEditorsMemo As String = ("編集メモ")

    '訳語エントリ要素
    '#原語、#品詞、#訳語、#略語、#レベル、#大小文字区別、#語尾変化、#分類、#今後の課題
    Private Const ElementEword As String = ("原語")
    Private Const ElementPart As String = ("品詞")
    Private Const ElementJword As String = ("訳語")
    Private Const ElementAbbreviation As String = ("略語")
    Private Const ElementLevel As String = "レベル"
    Private Const ElementLetter As String = ("大小文字区別")
    Private Const ElementFlection As String = ("語尾変化")
    Private Const ElementOriginal As String = ("出典")
    Private Const ElementTermClass As String = ("分類")
    Private Const ElementExample As String = ("用例")
    Private Const ElementPattern As String = ("文型")
    Private Const ElementPriority As String = ("優先度")

    '追加要素
    Private Const ElementAnotherForm As String = ("日本語訳別形態")
    Private Const ElementParticle1 As String = ("助詞１")
    Private Const ElementParticle2 As String = ("助詞２")

    Private Const ElementMeaning1 As String = ("意味素性１")
    Private Const ElementMeaning2 As String = ("意味素性２")
    Private Const ElementMeaning3 As String = ("意味素性３")

    Private Const ElementStat1 As String = ("原形の使用頻度統計")
    Private Const ElementStat2 As String = ("複数形過去形の使用頻度統計")
    Private Const ElementStat3 As String = ("語尾変化2形の使用頻度統計")
    Private Const ElementStat4 As String = ("ing形の使用頻度統計")
    Private Const ElementStat5 As String = ("語尾変化4形の使用頻度統計")

    'プロジェクトファイル
    Private Const ProjectRoot As String = ("Project")
    ''' <summary>
    ''' Element name of each project record; its attributes carry the five tab-separated fields
    ''' handled by gWriteProjectFile and gReadProjectFile.
    ''' </summary>
    Private Const ProjectMember As String = ("TOB")
    Private Const TobName As String = ("Name")
    Private Const TobLocation As String = ("Location")
    Private Const TobStatus As String = ("Status")
    Private Const TobTransparent As String = ("TransparentMode")
    Private Const TobFlectionSource As String = ("FlectionSource")
    Private Const Projects As String = ("OldProjects")
    ''' <summary>
    ''' Local name that gReadProjectFile matches without doing anything, so such elements add no
    ''' record.
    ''' </summary>
    Private Const Project As String = ("Project")
    Private Const ProjectName As String = ("Name")

    ''' <summary>
    ''' Filled by the two source readers: index 0 holds the XML declaration and the following
    ''' indices hold each comment that precedes the root element, wrapped back in comment
    ''' delimiters.
    ''' </summary>
    Private m_comment() As String '引用したファイルのコメントを格納する配列
    ''' <summary>
    ''' Set only by gReadSourceFile, at the start of a read, and shown in the ordering warning of
    ''' sInTerm_A.
    ''' </summary>
    Private m_Path As String '訳語集ファイルのパス

    ''' <summary>
    ''' Written into the first comment of every glossary file produced by gWriteSourceFile.
    ''' </summary>
    Private m_ProgramName As String '作成したプログラム（プロダクト）の名称
    Private m_Format As String '訳語集の名称を定義するフォーマット

    Private m_DateWritten As String = "" '訳語集の出力（作成）された日付

    ''' <summary>
    ''' These header fields are cleared and refilled by sInHead_A and written by sOutHead_A;
    ''' original document, class, editors and history can each hold several values joined by " | ".
    ''' </summary>
    Private m_GlossaryName As String = "" '訳語集の名称
    Private m_OriginalDocument As String = "" '原著
    Private m_ApplicationField As String = "" '分類
    Private m_GlossaryComment As String = "" '訳語集のコメント
    Private m_Editors As String = "" '編集者
    Private m_Publisher As String = "" '発行者
    Private m_History As String = "" '履歴
    Private m_EditorsMemo As String = ""
#End Region

    '▲モジュールレベルの変数・定数宣言
#Region "プロパティー"

    ''' <summary>
    ''' Path of the file last given to gReadSourceFile; gReadSourceFile_II leaves it unchanged.
    ''' </summary>
    Public ReadOnly Property GlossaryPath() As String
        Get
            Return m_Path
        End Get
    End Property

    Public Property ProgramName() As String
        Get
            Return m_ProgramName
        End Get
        Set(ByVal Value As String)
            m_ProgramName = Value
        End Set
    End Property

    Public Property TermFormat() As String
        Get
            Return m_Format
        End Get
        Set(ByVal Value As String)
            m_Format = Value
        End Set
    End Property

    Public ReadOnly Property XmlComment() As String()
        Get
            Return m_comment
        End Get
    End Property

    Public Property GlossaryName() As String
        Get
            Return m_GlossaryName
        End Get
        Set(ByVal Value As String)
            m_GlossaryName = Value
        End Set
    End Property

    ''' <summary>
    ''' Several original documents can be given in one string separated by "|", a full-width bar or
    ''' a carriage return; sOutHead_A writes each piece as its own element.
    ''' </summary>
    Public Property OriginalDocument() As String
        Get
            Return m_OriginalDocument
        End Get
        Set(ByVal Value As String)
            m_OriginalDocument = Value
        End Set
    End Property

    Public Property ApplicationField() As String
        Get
            Return m_ApplicationField
        End Get
        Set(ByVal Value As String)
            m_ApplicationField = Value
        End Set
    End Property

    Public Property GlossaryComment() As String
        Get
            Return m_GlossaryComment
        End Get
        Set(ByVal Value As String)
            m_GlossaryComment = Value
        End Set
    End Property
    '▲

    Public Property Editors() As String
        Get
            ' Like OriginalDocument, several editors may be held joined by " | " and are written
            ' back as separate elements.
            Return m_Editors
        End Get
        Set(ByVal Value As String)
            m_Editors = Value
        End Set
    End Property

    Public Property Publisher() As String
        Get
            Return m_Publisher
        End Get
        Set(ByVal Value As String)
            m_Publisher = Value
        End Set
    End Property

    ''' <summary>
    ''' Holds every history element of the header joined by " | "; sOutHead_A splits it back into
    ''' one element per entry.
    ''' </summary>
    Public Property History() As String
        Get
            Return m_History
        End Get
        Set(ByVal Value As String)
            m_History = Value
        End Set
    End Property

    Public Property EditorsMemo() As String
        Get
            Return m_EditorsMemo
        End Get
        Set(ByVal Value As String)
            m_EditorsMemo = Value
        End Set
    End Property
#End Region

#Region "XML文書生成処理－書き込み"
    'XML文書の生成

    Public Sub gWriteSourceFile(ByVal items As ArrayList, ByVal fname As String, ByVal prg As ToolStripProgressBar)

        '文字列
        Dim DateWritten As String = CStr(Year(Today)) & "/" & CStr(Month(Today)) & "/" & CStr(DateAndTime.Day(Today))

        ' Lets pending window messages run before the file is opened, so the form can repaint
        ' before a long write.
        Application.DoEvents()

        ' The writer creates fname, or overwrites it if it exists, with UTF-8 encoding.
        Dim xtw As New XmlTextWriter(fname, System.Text.Encoding.UTF8)
        xtw.Formatting = Formatting.Indented
        xtw.Indentation = 2
        ' Attribute values are enclosed in double quotes.
        xtw.QuoteChar = CChar("""")

        ' Writes the XML declaration with standalone="yes"; the readers keep its text in
        ' m_comment(0).
        xtw.WriteStartDocument(True)

        ' These three comments come before the root element, so gReadSourceFile later collects
        ' them into m_comment.
        xtw.WriteComment("Written by " & m_ProgramName)
        xtw.WriteComment("Date Written : " & DateWritten)
        ' The count is taken from items before any entry is written; for example 120 items give
        ' "Number of Term Entry Contained : 120".
        xtw.WriteComment("Number of Term Entry Contained : " & CStr(items.Count))

        ' Binds the root namespace to the prefix TW; sOutHead_A and sOutTerm_A look this prefix
        ' up, so WarehouseHead and WarehouseBody share it.
        xtw.WriteStartElement("TW", ElementRoot, NamespaceRoot)
        ' The header must come before the body; both are written as children of the root, which is
        ' still open here.
        sOutHead_A(xtw)

        sOutTerm_A(xtw, items, prg)

        ' WriteEndDocument closes the root element that was left open above.
        xtw.WriteEndDocument()
        xtw.Flush()

        xtw.Close()

    End Sub

#End Region

#Region "XML文書の検証処理"
    'XML文書の検証
    '与えられた文書型定義文書（Xsdファイル）によりXML文書を検証する
    Public Sub gValidate(ByVal filename As String, ByVal xsc As System.Xml.Schema.XmlSchemaCollection, ByVal result As Control)
        ' Validates filename against the schemas in xsc while reading every node, appends a
        ' progress trace and a summary to result.Text, and writes each problem to a log file
        ' through sValidationCallBack and sPrintMessage. The log is opened before reading and
        ' closed in Finally, where it is shown if it holds messages and deleted otherwise.
        Dim xtr As XmlTextReader = Nothing
        Dim xvr As XmlValidatingReader = Nothing

        ' The log must be open before reading starts because both the callback and sPrintMessage
        ' write to LogFileNumber.
        sOpenLog(filename)
        m_success = True
        ' Only these two counters are reset here; WarehouseHead and WarehouseBody are zeroed each
        ' time a root end tag is reached.
        TermWarehouse = 0 : Term = 0

        Console.WriteLine()
        Console.WriteLine("Validating XML file {0}...", filename.ToString())
        xtr = New XmlTextReader(filename)

        xvr = New XmlValidatingReader(xtr)
        ' The reader keeps its default resolver: with none, the validator loads no schema at all,
        ' not even those of xsc, and reports every element as unknown.
        xvr.ValidationType = ValidationType.Schema

        ' Every schema in xsc is added to the reader's collection before the first Read.
        xvr.Schemas.Add(xsc)

        '11/2/2005 p.19
        AddHandler xvr.ValidationEventHandler, AddressOf Me.sValidationCallBack

        ' Each later line of the trace starts with a carriage return appended to the same control
        ' text.
        result.Text += "検証開始　：　" & cExtractFileName(filename)
        Application.DoEvents()
        ' The current cursor is saved here and restored in Finally, whichever way the loop ends.
        Dim myCursor As Cursor = Cursor.Current
        Cursor.Current = Cursors.WaitCursor

        Try

            ' With a validation handler attached, schema violations go to sValidationCallBack and
            ' reading continues; only errors that stop the reader, such as malformed XML, reach
            ' the Catch below.
            Do While (xvr.Read())
                Select Case xvr.NodeType
                    Case XmlNodeType.Element

                        ' Both namespace and local name must match, so an element of the same name
                        ' in another namespace is not counted.
                        If xvr.NamespaceURI = NamespaceRoot And xvr.LocalName = ElementRoot Then
                            TermWarehouse += 1
                            result.Text += (ControlChars.Cr & "  <TermWarehouse>")
                            Application.DoEvents()

                        ElseIf xvr.NamespaceURI = NamespaceRoot And xvr.LocalName = ElementHeader Then
                            WarehouseHead += 1
                            result.Text += (ControlChars.Cr & "  <WarehouseHead>")
                            Application.DoEvents()

                        ElseIf xvr.NamespaceURI = NamespaceRoot And xvr.LocalName = ElementBody Then
                            WarehouseBody += 1
                            result.Text += (ControlChars.Cr & "  <WarehouseBody>")
                            Application.DoEvents()
                            Cursor.Current = Cursors.WaitCursor

                        ElseIf xvr.NamespaceURI = NamespaceTermType_A And xvr.LocalName = ElementTerm Then
                            ' Term elements are only counted, not echoed, so a large body adds a
                            ' single line to the trace.
                            Term += 1
                        End If

                    Case XmlNodeType.EndElement

                        If xvr.NamespaceURI = NamespaceRoot And xvr.LocalName = ElementRoot Then
                            ' At the end of each root, the number of Term elements seen so far is
                            ' shown, and the head and body counters start over.
                            result.Text += (ControlChars.Cr & "    <Term>" & "  " & Term)
                            WarehouseHead = 0 : WarehouseBody = 0

                        End If

                End Select
            Loop
            ' Returning inside Try still runs Finally, which prints the summary and closes the
            ' reader and the log.
            Return
        Catch
            ' Any exception ends validation; its message is logged through sPrintMessage, so it
            ' also counts in LogCount.
            m_success = False
            Dim errmsg As String = ("XML文書の構造に問題があるため検証を継続できません。" & Err.Description)
            sPrintMessage(errmsg)
            Return
        Finally
            ' One of three summaries is chosen: no error with at least one root, no error with no
            ' root, or errors, where the count comes from LogCount; for example two logged
            ' messages give "2個のエラー".
            If m_success Then

                If TermWarehouse > 0 Then
                    result.Text += (ControlChars.Cr & "検証終了　：　エラーは発見されませんでした。" & ControlChars.Cr)
                Else
                    result.Text += (ControlChars.Cr & "検証終了　：　この文書に訳語集は含まれていませんでした。")
                End If
            Else
                result.Text += (ControlChars.Cr & "検証終了　：　" & LogCount & "個のエラーが発見されました。" & ControlChars.Cr)
            End If

            ' The reader is closed before the log; sCloseLog then shows the log or deletes it,
            ' depending on LogCount.
            xvr.Close()
            sCloseLog()
            Cursor.Current = myCursor
        End Try
    End Sub

    ''' <summary>
    ''' Called by the validating reader for each schema problem; it marks the run as failed and,
    ''' only before the first message, writes a two-line heading naming the log file, followed by a
    ''' blank line.
    ''' </summary>
    Private Sub sValidationCallBack(ByVal sender As Object, ByVal args As ValidationEventArgs)
        m_success = False

        If LogCount = 0 Then
            Dim outstring As String
            outstring = ">>>検証の結果、次のエラーが発見されました。" : PrintLine(LogFileNumber, outstring)
            outstring = (">>>なお、このログは" & LogFileName & "に作成します。")
            PrintLine(LogFileNumber, outstring)
            outstring = "" : PrintLine(LogFileNumber, outstring)
        End If

        sPrintMessage(args.Message)
    End Sub

    'Error出力（印刷）プロシージャー

    Private Sub sPrintMessage(ByVal msg As String)
        ' Numbers each message and splits it at every "。", putting the first piece after the
        ' number and each further piece on its own indented line. For "A。B。", Split gives "A", "B"
        ' and "", so the output is "**Error1** A。", a carriage return, a tab and "  >>>B。", and
        ' the empty last piece is dropped. A message without "。" is printed whole with a "。"
        ' added.
        Dim lp As Integer
        ' The count is raised before writing, so the first message is numbered 1 and
        ' sValidationCallBack sees 0 only before it.
        LogCount += 1

        Dim msg_array(-1) As String
        msg_array = Split(msg, "。")
        Dim msg_array_count As Integer = UBound(msg_array)

        Dim outstring As String = "**Error" & LogCount & "**"

        For lp = 0 To msg_array_count
            If lp = 0 Then
                If msg_array(lp) <> "" Then
                    outstring &= " " & msg_array(lp) & "。"
                End If
            Else
                If msg_array(lp) <> "" Then
                    outstring &= ControlChars.Cr & vbTab & "  >>>" & msg_array(lp) & "。"
                End If
            End If
        Next lp

        PrintLine(LogFileNumber, outstring)

    End Sub

    '検証の結果発見されたエラーを記録するファイルを作成するプロセジュアー

    Private Sub sOpenLog(ByVal path As String)
        ' The log name is cOmitExpansion(path) followed by ".log"; an existing file of that name
        ' is deleted, a new one is opened for output, and the message count restarts at 0.
        LogFileNumber = FreeFile()
        LogFileName = cOmitExpansion(path) & ".log"

        If Dir(LogFileName) <> "" Then
            Kill(LogFileName)
        End If

        FileOpen(LogFileNumber, LogFileName, OpenMode.Output, OpenAccess.Write)
        LogCount = 0
    End Sub

    'ログファイルを印刷するプロセジュアー

    Private Sub sCloseLog()
        ' The log is closed first so its content is flushed before it is opened elsewhere. When
        ' messages were written, Notepad is started from the first path and, if that throws, from
        ' the second; if both fail, a message box gives the log's path. With no messages the log
        ' is deleted.
        Dim NotepadPath As String = "C:\Windows\Notepad.exe " & LogFileName
        Dim NotepadPath_old As String = "C:\WINNT\Notepad.exe " & LogFileName
        FileClose(LogFileNumber)

        If LogCount > 0 Then
            Try
                Shell(NotepadPath, AppWinStyle.NormalFocus)
            Catch
                Try
                    Shell(NotepadPath_old, AppWinStyle.NormalFocus)
                Catch
                    MsgBox("発見されたエラーは次のログファイルに書き込まれています。" & ControlChars.Cr & ControlChars.Cr & LogFileName, , "ログファイルの出力")
                End Try
            End Try
        Else
            Kill(LogFileName)
        End If
    End Sub
#End Region

#Region "Xml文書読み込み処理"

    ''' <summary>
    ''' Reads a glossary file, keeping the declaration and leading comments in m_comment, handing
    ''' the reader to sInHead_A at a non-empty WarehouseHead and to sInTerm_A at a non-empty
    ''' WarehouseBody, and returning that call's result. The result is the number of entries added,
    ''' -1 if the user stops at a bad entry, or -2 if MyKeeper.gAdd rejects one. It is -1 after an
    ''' XmlException and 0 when no body is found; other exceptions, such as those thrown by the
    ''' sub-readers, pass to the caller once the reader is closed.
    ''' </summary>
    Public Function gReadSourceFile(ByVal MyKeeper As Object, ByVal depo As Integer, ByVal fname As String, ByVal prg As ToolStripProgressBar) As Integer

        '読込中のXMLファイル（Xshcemaファイルも含む）のプレフィクス
        Dim Prefix As String = ""

        Dim Status As Integer
        Dim ErrMess As SystemException = New SystemException
        Dim ErrorMessage As String = ""

        ' Catch xmlEx below reuses this variable, so that handler catches only XmlException and
        ' its subclasses.
        Dim xmlEx As XmlException = New XmlException(ErrorMessage, ErrMess)
        Dim xtr As XmlTextReader = New XmlTextReader(fname)
        ' With no resolver, external DTDs and entities are not fetched while reading.
        xtr.XmlResolver = Nothing
        ' Set before parsing so the ordering warning in sInTerm_A can name the file.
        m_Path = fname

        Dim firstcomment As Boolean
        Dim lp As Integer
        firstcomment = True
        xtr.Namespaces = True

        Try
            While xtr.Read()
                Select Case xtr.NodeType

                    Case XmlNodeType.Comment

                        ' Only comments before the root element are kept; index 0 is left for the
                        ' declaration, so the first comment goes to index 1.
                        If firstcomment Then
                            lp += 1
                            ReDim Preserve m_comment(lp)
                            m_comment(lp) = "<!--" & xtr.Value & "-->"
                        End If

                    Case XmlNodeType.Element

                        '######## ここから検証に先立って行う設定 ########
                        '先頭がコメントかどうかで処理を分岐する

                        If xtr.NamespaceURI = NamespaceRoot And xtr.LocalName = ElementRoot Then
                            ' Once the root is reached, later comments are ignored, and the root's
                            ' prefix is kept for the end-tag test below.
                            firstcomment = False
                            Prefix = xtr.Prefix

                        ElseIf xtr.NamespaceURI = NamespaceRoot And xtr.LocalName = ElementHeader And Not xtr.IsEmptyElement Then
                            ' sInHead_A reads up to and including the header's end tag, so this
                            ' loop resumes after it.
                            sInHead_A(xtr)

                        ElseIf xtr.NamespaceURI = NamespaceRoot And xtr.LocalName = ElementBody And Not xtr.IsEmptyElement Then
                            ' Status is overwritten for each body, so if a file has several bodies
                            ' only the last result is returned.
                            Status = sInTerm_A(depo, xtr, MyKeeper)
                        End If

                    Case XmlNodeType.EndElement

                        If xtr.NamespaceURI = NamespaceRoot And xtr.Name = Prefix & ElementRoot Then
                            Exit While
                        End If

                    Case XmlNodeType.XmlDeclaration
                        ' The declaration is the first node, read while lp is still 0, so this
                        ' creates a one-element array holding it and drops any earlier contents of
                        ' m_comment.
                        ReDim m_comment(lp)
                        m_comment(lp) = "<?xml " & xtr.Value & "?>"
                End Select
            End While

            '【2005/10/25 v1.6.0.0】
        Catch xmlEx
            ' Shows the parser message and the file path; the read then counts as failed.
            MsgBox("XML文書の解析でエラーが発見されました。" & ControlChars.Cr _
               & xmlEx.Message & ControlChars.Cr & ControlChars.Cr _
                   & "　ファイル：　" & fname)
            Status = -1

        Finally
            ' The reader is closed on every path, including exceptions that are not caught here.
            xtr.Close()

        End Try

        gReadSourceFile = Status
    End Function

    ''' <summary>
    ''' Runs the same scan as gReadSourceFile but hands the body to sInTerm_A_II, which adds entries
    ''' with the one-argument MyKeeper.gAdd(te) and does no order check. It does not set m_Path, and
    ''' its parse-error message omits the file name; -1 still signals an XmlException.
    ''' </summary>
    Public Function gReadSourceFile_II(ByVal MyKeeper As Object, ByVal fname As String, ByVal prg As ToolStripProgressBar) As Integer

        '読込中のXMLファイル（Xshcemaファイルも含む）のプレフィクス
        Dim Prefix As String = ""

        Dim Status As Integer
        Dim ErrMess As SystemException = New SystemException
        Dim ErrorMessage As String = ""

        Dim xmlEx As XmlException = New XmlException(ErrorMessage, ErrMess)
        Dim xtr As XmlTextReader = New XmlTextReader(fname)
        xtr.XmlResolver = Nothing

        Dim firstcomment As Boolean
        Dim lp As Integer
        firstcomment = True
        xtr.Namespaces = True

        Try
            While xtr.Read()
                Select Case xtr.NodeType

                    Case XmlNodeType.Comment

                        If firstcomment Then
                            lp += 1
                            ReDim Preserve m_comment(lp)
                            m_comment(lp) = "<!--" & xtr.Value & "-->"
                        End If

                    Case XmlNodeType.Element

                        '######## ここから検証に先立って行う設定 ########
                        '先頭がコメントかどうかで処理を分岐する

                        If xtr.NamespaceURI = NamespaceRoot And xtr.LocalName = ElementRoot Then
                            firstcomment = False
                            Prefix = xtr.Prefix

                        ElseIf xtr.NamespaceURI = NamespaceRoot And xtr.LocalName = ElementHeader And Not xtr.IsEmptyElement Then
                            sInHead_A(xtr)

                        ElseIf xtr.NamespaceURI = NamespaceRoot And xtr.LocalName = ElementBody And Not xtr.IsEmptyElement Then
                            ' The result is a count of added entries in every case that does not
                            ' throw.
                            Status = sInTerm_A_II(xtr, MyKeeper)
                        End If

                    Case XmlNodeType.EndElement

                        If xtr.NamespaceURI = NamespaceRoot And xtr.Name = Prefix & ElementRoot Then
                            Exit While
                        End If

                    Case XmlNodeType.XmlDeclaration
                        ReDim m_comment(lp)
                        m_comment(lp) = "<?xml " & xtr.Value & "?>"
                End Select
            End While
        Catch xmlEx
            MsgBox("XML文書の解析でエラーが発見されました。" & ControlChars.Cr & ControlChars.Cr _
                   & xmlEx.Message)
            Status = -1

        Finally
            xtr.Close()

        End Try

        gReadSourceFile_II = Status
    End Function

#End Region

#Region "プロジェクトファイルの読込処理"
    'プロジェクトファイルの書込

    Public Sub gWriteProjectFile(ByVal fname As String, ByVal mb() As String)
        ' Each string in mb is one project record whose tab-separated fields are name, location,
        ' status, transparent mode and inflection source; each record becomes one TOB element. The
        ' name is always written, and each later field only when present and non-empty. For
        ' example "A<tab>dir<tab><tab>1" has UBound 3, so it gets Name, Location and
        ' TransparentMode but no Status or FlectionSource. An empty mb writes only the root
        ' element; mb must not be Nothing, since UBound would throw.
        Dim el, lb As Integer
        Dim rec() As String

        ' Creates fname, or overwrites it if it exists, as UTF-8.
        Dim xtw As New XmlTextWriter(fname, System.Text.Encoding.UTF8)
        xtw.Formatting = Formatting.Indented
        xtw.Indentation = 2
        xtw.WriteStartDocument(True)

        xtw.WriteStartElement(ProjectRoot)
        ' TOB elements are written without a prefix, so they fall under this default namespace,
        ' which gReadProjectFile requires.
        xtw.WriteAttributeString("xmlns", Nothing, Nothing, NamespaceProject)

        For lb = 0 To UBound(mb)

            'プロジェクトの要素が記録されているレコードを分解

            rec = Split(mb(lb), vbTab)
            ' el is the highest field index, so each later field is read only when the record has
            ' that many tabs.
            el = UBound(rec)

            xtw.WriteStartElement(ProjectMember)

            'Name
            xtw.WriteAttributeString(TobName, Nothing, rec(0))
            'Location
            If el > 0 Then

                If rec(1) <> "" Then
                    xtw.WriteAttributeString(TobLocation, Nothing, rec(1))
                End If
            End If

            'Status
            If el > 1 Then

                If rec(2) <> "" Then
                    xtw.WriteAttributeString(TobStatus, Nothing, rec(2))
                End If
            End If

            'TransparentMode
            If el > 2 Then

                If rec(3) <> "" Then
                    xtw.WriteAttributeString(TobTransparent, Nothing, rec(3))
                End If
            End If

            '語尾変化処理スキーム
            If el > 3 Then

                If rec(4) <> "" Then
                    xtw.WriteAttributeString(TobFlectionSource, Nothing, rec(4))
                End If
            End If

            xtw.WriteEndElement()
        Next

        xtw.WriteEndDocument()
        xtw.Flush()
        xtw.Close()
    End Sub

    'プロジェクトファイルの読込

    Public Function gReadProjectFile(ByVal fname As String) As String()

        ' Returns one string for each TOB element in the project namespace, in document order,
        ' always with five tab-separated fields in the order gWriteProjectFile expects. A missing
        ' Name throws an ordinary Exception; the XmlException handler does not catch it, so it
        ' reaches the caller after the reader closes. Missing Location and Status become empty,
        ' and an absent TransparentMode or FlectionSource also ends up empty, because & treats
        ' Nothing as an empty string. With no TOB element the result is Nothing.
        Dim i As Integer
        Dim Name, Location, Status, Transparent, FlectionSource As String
        Dim okflag As Boolean
        Dim rec As String
        Dim record() As String = Nothing

        Dim ErrMess As SystemException = New SystemException
        Dim ErrorMessage As String = ""

        Dim xmlEx As XmlException = New XmlException(ErrorMessage, ErrMess)
        Dim xtr As XmlTextReader = New XmlTextReader(fname)
        xtr.XmlResolver = Nothing
        xtr.Namespaces = True

        Try
            While xtr.Read()
                Select Case xtr.NodeType

                    Case XmlNodeType.Element

                        If xtr.NamespaceURI = NamespaceProject Then

                            Select Case xtr.LocalName
                                Case Project
                                Case ProjectMember
                                    okflag = True
                                    '属性の取り出し

                                    Name = xtr.GetAttribute(TobName)
                                    Location = xtr.GetAttribute(TobLocation)
                                    Status = xtr.GetAttribute(TobStatus)
                                    Transparent = xtr.GetAttribute(TobTransparent)
                                    FlectionSource = xtr.GetAttribute(TobFlectionSource)

                                    'エラーメッセージ等の表示

                                    If Name Is Nothing Then
                                        Throw New Exception("TOB名が指定されていないレコードがあります。")
                                    End If

                                    If Location Is Nothing Then Location = ""

                                    If Status Is Nothing Then Status = ""

                                    rec = Name & vbTab & Location & vbTab & Status & vbTab & Transparent & vbTab & FlectionSource
                                    ' The array grows by one slot per record, so i is both the
                                    ' record count and the next index.
                                    ReDim Preserve record(i)
                                    record(i) = rec
                                    i += 1


                            End Select

                        End If

                    Case XmlNodeType.Attribute

                        '【2005/10/25 v1.6.0.0】
                End Select
            End While

            ' okflag is set by any TOB element; this message appears only when none was found,
            ' after the whole file has been read.
            If okflag = False Then
                MsgBox("このプロジェクトファイルには有効なデータが含まれていません。" & ControlChars.Cr & ControlChars.Cr & fname, , "プロジェクトファイル　エラー")
            End If

        Catch xmlEx
            ' After a parse error, the records read before it are still returned.
            MsgBox("次のXML文書の解析でエラーが発見されました。" & ControlChars.Cr & ControlChars.Cr _
                    & fname & ControlChars.Cr & ControlChars.Cr & xmlEx.Message, , "プロジェクトファイル　エラー")

        Finally
            xtr.Close()

        End Try

        Return record
    End Function
#End Region


#Region "XML文書読込サブプロシジュアー"

    ''' <summary>
    ''' Called with the reader on the WarehouseHead start tag. It clears every header field, so
    ''' values from an earlier file do not linger, then reads each known child's text into its field
    ''' until the TW:WarehouseHead end tag. Document name, class, editors and history may repeat and
    ''' are joined with " | "; two 編集 elements "X" and "Y" give "X | Y". The other fields keep the
    ''' last value. Reaching the end of input first throws an Exception.
    ''' </summary>
    Private Sub sInHead_A(ByVal xtr As XmlReader)
        m_GlossaryName = ""
        m_OriginalDocument = ""
        m_ApplicationField = ""
        m_GlossaryComment = ""
        m_Editors = ""
        m_Publisher = ""
        m_History = ""
        m_EditorsMemo = ""

        Dim glue As String = " | "

        While xtr.Read()

            Select Case xtr.NodeType

                Case XmlNodeType.Element

                    Select Case xtr.LocalName

                        Case ElementGlossaryName
                            ' An empty element has no text node; for any other, the next Read
                            ' lands on its content, so an element written as an open and close tag
                            ' pair with nothing between them yields an empty value.
                            If Not xtr.IsEmptyElement Then
                                xtr.Read()
                                m_GlossaryName = xtr.Value
                            End If

                        Case ElementDocumentName
                            If Not xtr.IsEmptyElement Then
                                xtr.Read()
                                ' Only the first value is stored bare; later ones are preceded by
                                ' " | ", which sOutHead_A splits on when writing.
                                If m_OriginalDocument = "" Then
                                    m_OriginalDocument = xtr.Value
                                Else
                                    m_OriginalDocument &= glue & xtr.Value
                                End If
                            End If

                        Case ElementClass
                            If Not xtr.IsEmptyElement Then
                                xtr.Read()
                                If m_ApplicationField = "" Then
                                    m_ApplicationField = xtr.Value
                                Else
                                    m_ApplicationField &= glue & xtr.Value
                                End If

                            End If

                        Case ElementContents
                            If Not xtr.IsEmptyElement Then
                                xtr.Read()
                                m_GlossaryComment = xtr.Value
                            End If

                        Case ElementEditors
                            If Not xtr.IsEmptyElement Then
                                xtr.Read()
                                If m_Editors = "" Then
                                    m_Editors = xtr.Value
                                Else

                                    m_Editors &= glue & xtr.Value
                                End If
                            End If

                        Case ElementPublisher
                            If Not xtr.IsEmptyElement Then
                                xtr.Read()
                                m_Publisher = xtr.Value
                            End If

                        Case ElementHistory
                            If Not xtr.IsEmptyElement Then
                                xtr.Read()
                                If m_History = "" Then
                                    m_History = xtr.Value
                                Else
                                    m_History &= glue & xtr.Value
                                End If
                            End If

                        Case ElementEditorsMemo
                            If Not xtr.IsEmptyElement Then
                                xtr.Read()
                                m_EditorsMemo = xtr.Value
                            End If
                    End Select

                Case XmlNodeType.EndElement

                    If xtr.NamespaceURI = NamespaceRoot And xtr.Name = "TW:WarehouseHead" Then
                        Return
                    End If
            End Select
        End While
        Throw New Exception("不正なヘッダーの構造です。")

    End Sub

    ''' <summary>
    ''' Writes WarehouseHead under the prefix already bound to the root namespace and makes the
    ''' header namespace the default, so each child element written with that namespace gets no
    ''' prefix. Fields that sInHead_A joins are split on "|", the full-width bar and carriage
    ''' returns, and each trimmed piece becomes its own element; "X | Y" becomes "X" and "Y". An
    ''' empty field still produces one empty element, so every header child appears at least once.
    ''' </summary>
    Private Sub sOutHead_A(ByVal xtw As XmlTextWriter)

        ' LookupPrefix returns the prefix declared on the root by gWriteSourceFile, TW.
        xtw.WriteStartElement(xtw.LookupPrefix(NamespaceRoot), ElementHeader, NamespaceRoot)
        xtw.WriteAttributeString("xmlns", Nothing, Nothing, NamespaceHeadType_A)

        xtw.WriteElementString(ElementGlossaryName, NamespaceHeadType_A, m_GlossaryName)

        Dim i As Integer

        If Not m_OriginalDocument = "" Then
            Dim records As String() = Split(m_OriginalDocument.Replace("｜", "|").Replace(vbCr, "|"), "|")
            For i = 0 To records.Length - 1
                xtw.WriteElementString(ElementDocumentName, NamespaceHeadType_A, Trim(records(i)))
            Next
            records = Nothing
        Else
            xtw.WriteElementString(ElementDocumentName, NamespaceHeadType_A, m_OriginalDocument)
        End If

        If Not m_ApplicationField = "" Then
            Dim records As String() = Split(m_ApplicationField.Replace("｜", "|").Replace(vbCr, "|"), "|")
            For i = 0 To records.Length - 1
                xtw.WriteElementString(ElementClass, NamespaceHeadType_A, Trim(records(i)))
            Next
            records = Nothing
        Else
            xtw.WriteElementString(ElementClass, NamespaceHeadType_A, m_ApplicationField)
        End If

        xtw.WriteElementString(ElementContents, NamespaceHeadType_A, m_GlossaryComment)

        If Not m_Editors = "" Then
            Dim records As String() = Split(m_Editors.Replace("｜", "|").Replace(vbCr, "|"), "|")
            For i = 0 To records.Length - 1
                xtw.WriteElementString(ElementEditors, NamespaceHeadType_A, Trim(records(i)))
            Next
            records = Nothing
        Else
            xtw.WriteElementString(ElementEditors, NamespaceHeadType_A, m_Editors)
        End If

        xtw.WriteElementString(ElementPublisher, NamespaceHeadType_A, m_Publisher)

        If Not m_History = "" Then
            Dim records As String() = Split(m_History.Replace("｜", "|").Replace(vbCr, "|"), "|")
            For i = 0 To records.Length - 1
                xtw.WriteElementString(ElementHistory, NamespaceHeadType_A, Trim(records(i)))
            Next
            records = Nothing
        Else
            xtw.WriteElementString(ElementHistory, NamespaceHeadType_A, m_History)
        End If

        xtw.WriteElementString(ElementEditorsMemo, NamespaceHeadType_A, m_EditorsMemo)

        xtw.WriteEndElement()
    End Sub

    '【2005/10/25　v1.6.0.0】
    Private Function sInTerm_A(ByVal depo As Integer, ByVal xtr As XmlReader, ByVal MyKeeper As Object) As Integer

        ' Called with the reader on the WarehouseBody start tag. Each Term start clears the
        ' thirteen ingredient slots, child elements fill them by local name, and each Term end
        ' builds a TerminologyItem_A and adds it with MyKeeper.gAdd(depo, te). It returns the
        ' number added when the TW:WarehouseBody end tag arrives, -1 if the user declines to skip
        ' a bad entry, and -2 if gAdd returns -1; it throws if input ends first.
        Dim te As TerminologyItem_A

        '比較用
        Dim olde As String = ""

        ' Slots: 0 original word, 1 part of speech after cTransPartJE, 2 translations, 3
        ' abbreviation, 4 level, 5 case flag, 6 to 9 inflected forms, 10 source, 11 class, 12
        ' example.
        Dim ingredient(12) As String

        ' Set once any entry's original word sorts before the previous entry's, compared
        ' case-insensitively by StrComp.
        Dim ok As Boolean

        Dim ln As Integer


        Dim li As Integer

        Dim entries As Integer

        Dim glue As String = " | "

        Dim p As String = MyKeeper.deposit(depo).filename

        While xtr.Read()

            Select Case xtr.NodeType

                Case XmlNodeType.Element

                    Select Case xtr.LocalName

                        Case ElementTerm
                            For li = 0 To 12
                                ingredient(li) = ""
                            Next
                            ln = 0 : li = 0

                        Case ElementEword
                            If xtr.IsEmptyElement Then
                            Else
                                xtr.Read()
                                ingredient(0) = xtr.Value
                            End If

                        Case ElementPart
                            If xtr.IsEmptyElement Then
                            Else
                                xtr.Read()
                                ingredient(1) = cTransPartJE(xtr.Value)
                            End If

                        Case ElementJword
                            If xtr.IsEmptyElement Then
                            Else
                                xtr.Read()
                                If ingredient(2) = "" Then
                                    ingredient(2) = xtr.Value
                                Else
                                    ingredient(2) &= glue & xtr.Value
                                End If
                            End If

                        Case ElementAbbreviation
                            If xtr.IsEmptyElement Then
                            Else
                                xtr.Read()
                                ingredient(3) = xtr.Value
                            End If

                        Case ElementLevel
                            If xtr.IsEmptyElement Then
                            Else
                                xtr.Read()
                                ingredient(4) = xtr.Value
                            End If

                        Case ElementLetter
                            If xtr.IsEmptyElement Then
                            Else
                                xtr.Read()
                                ' Only the exact text "true" sets the flag to "1"; any other
                                ' value, including "1", leaves it empty.
                                If xtr.Value = "true" Then
                                    ingredient(5) = "1"
                                Else
                                    ingredient(5) = ""
                                End If
                            End If

                        Case ElementFlection
                            If xtr.IsEmptyElement Then
                            Else
                                xtr.Read()
                                ' Inflected forms fill slots 6 to 9 in order of appearance, and
                                ' any beyond the fourth are counted but dropped. Because
                                ' sOutTerm_A skips empty forms, a record with only Flection2 set
                                ' comes back with that form in slot 6.
                                Select Case ln
                                    Case 0
                                        ingredient(6) = xtr.Value
                                    Case 1
                                        ingredient(7) = xtr.Value
                                    Case 2
                                        ingredient(8) = xtr.Value
                                    Case 3
                                        ingredient(9) = xtr.Value
                                End Select
                                ln += 1
                            End If

                        Case ElementOriginal
                            If xtr.IsEmptyElement Then
                            Else
                                xtr.Read()
                                If ingredient(10) = "" Then
                                    ingredient(10) = xtr.Value
                                Else
                                    ingredient(10) &= glue & xtr.Value
                                End If
                            End If

                        Case ElementClass
                            If xtr.IsEmptyElement Then
                            Else
                                xtr.Read()
                                If ingredient(11) = "" Then
                                    ingredient(11) = xtr.Value
                                Else
                                    ingredient(11) &= glue & xtr.Value
                                End If
                            End If

                        Case ElementExample
                            If Not xtr.IsEmptyElement Then
                                xtr.Read()
                                ingredient(12) = xtr.Value
                            End If
                    End Select

                Case XmlNodeType.EndElement

                    If xtr.NamespaceURI = NamespaceRoot And xtr.Name = "TW:WarehouseBody" Then

                        ' The order warning is shown once per body, after all entries have been
                        ' read; the entries themselves are added regardless of order.
                        If ok Then
                            Dim alarm As String
                            alarm = "訳語集に降順でない訳語エントリが含まれていました。" & vbCrLf & vbCrLf & "ファイル：　" & Me.m_Path & vbCrLf & vbCrLf & "正常な順序にするには「移行」を実行してください。"
                            MsgBox(alarm)
                        End If
                        sInTerm_A = entries
                        Exit Function
                    ElseIf xtr.NamespaceURI = NamespaceTermType_A And xtr.Name = ElementTerm Then

                        te = New TerminologyItem_A(0, ingredient)

                        ' On Yes, Continue While skips gAdd and leaves olde and entries unchanged,
                        ' so a skipped entry takes no part in the order check.
                        If te.Eword = "" Then
                            Dim alarm As String = ("原語が登録されていない訳語エントリがあります。" & ControlChars.Cr & ControlChars.Cr & _
                            "この訳語エントリを無視して読み込みを継続しますか。")
                            Dim bel As MsgBoxStyle = MsgBoxStyle.Exclamation Or MsgBoxStyle.YesNo Or MsgBoxStyle.Question Or MsgBoxStyle.DefaultButton2
                            Dim title As String = "不正な訳語エントリ"

                            If MsgBox(alarm, bel, title) = MsgBoxResult.Yes Then
                                Continue While
                            Else
                                sInTerm_A = -1
                                Exit Function
                            End If

                        ElseIf te.part = "-1" Then
                            ' A part value of "-1" is treated as an invalid part of speech and is
                            ' offered for skipping in the same way as a missing original word.
                            Dim alarm As String = ("不正な品詞の訳語エントリ(原語：" & te.Eword & ")があります。" & ControlChars.Cr & ControlChars.Cr & _
                            "この訳語エントリを無視して読み込みを継続しますか。")
                            Dim bel As MsgBoxStyle = MsgBoxStyle.Exclamation Or MsgBoxStyle.YesNo Or MsgBoxStyle.Question Or MsgBoxStyle.DefaultButton2
                            Dim title As String = "不正な訳語エントリ"

                            If MsgBox(alarm, bel, title) = MsgBoxResult.Yes Then
                                Continue While
                            Else
                                sInTerm_A = -1
                                Exit Function
                            End If

                        End If

                        ' StrComp returns -1 when te.Eword sorts before olde; "apple" after
                        ' "banana" sets ok. The first entry compares against "" and never sets it.
                        If StrComp(te.Eword, olde, CompareMethod.Text) = -1 Then
                            ok = True
                        End If

                        ' MyKeeper is late-bound; a -1 from gAdd ends the read at once with -2.
                        If MyKeeper.gAdd(depo, te) = -1 Then
                            sInTerm_A = -2
                            Exit Function
                        End If

                        olde = te.Eword
                        entries += 1

                    End If
            End Select

        End While

        Throw New Exception("訳語エントリの構造にエラーがあります。")

    End Function

    '【2005/10/25　v1.6.0.0】

    Private Function sInTerm_A_II(ByVal xtr As XmlReader, ByVal MyKeeper As Object) As Integer

        ' Parses exactly as sInTerm_A, with the same ingredient layout, but adds with the
        ' one-argument MyKeeper.gAdd(te). It does no order check, and when the user declines to
        ' skip or an add fails, it returns the number of entries added so far rather than a
        ' negative code.
        Dim te As TerminologyItem_A
        Dim ingredient(12) As String
        'ingredient(0)を原語として使う

        Dim ln As Integer
        Dim li As Integer
        Dim entries As Integer
        Dim glue As String = " | "


        While xtr.Read()

            Select Case xtr.NodeType

                Case XmlNodeType.Element

                    Select Case xtr.LocalName

                        Case ElementTerm
                            For li = 0 To 12
                                ingredient(li) = ""
                            Next
                            ln = 0 : li = 0

                        Case ElementEword
                            If xtr.IsEmptyElement Then
                            Else
                                xtr.Read()
                                ingredient(0) = xtr.Value
                            End If

                        Case ElementPart
                            If xtr.IsEmptyElement Then
                            Else
                                xtr.Read()
                                ingredient(1) = cTransPartJE(xtr.Value)
                            End If

                        Case ElementJword
                            If xtr.IsEmptyElement Then
                            Else
                                xtr.Read()
                                If ingredient(2) = "" Then
                                    ingredient(2) = xtr.Value
                                Else
                                    ingredient(2) &= glue & xtr.Value
                                End If
                            End If

                        Case ElementAbbreviation
                            If xtr.IsEmptyElement Then
                            Else
                                xtr.Read()
                                ingredient(3) = xtr.Value
                            End If

                        Case ElementLevel
                            If xtr.IsEmptyElement Then
                            Else
                                xtr.Read()
                                ingredient(4) = xtr.Value
                            End If

                        Case ElementLetter
                            If xtr.IsEmptyElement Then
                            Else
                                xtr.Read()
                                ' As in sInTerm_A, only the exact text "true" becomes "1".
                                If xtr.Value = "true" Then
                                    ingredient(5) = "1"
                                Else
                                    ingredient(5) = ""
                                End If
                            End If

                        Case ElementFlection
                            If xtr.IsEmptyElement Then
                            Else
                                xtr.Read()
                                ' Forms past the fourth are dropped here as well.
                                Select Case ln
                                    Case 0
                                        ingredient(6) = xtr.Value
                                    Case 1
                                        ingredient(7) = xtr.Value
                                    Case 2
                                        ingredient(8) = xtr.Value
                                    Case 3
                                        ingredient(9) = xtr.Value
                                End Select
                                ln += 1
                            End If


                        Case ElementOriginal
                            If xtr.IsEmptyElement Then
                            Else
                                xtr.Read()
                                If ingredient(10) = "" Then
                                    ingredient(10) = xtr.Value
                                Else
                                    ingredient(10) &= glue & xtr.Value
                                End If
                            End If

                        Case ElementClass
                            If xtr.IsEmptyElement Then
                            Else
                                xtr.Read()
                                If ingredient(11) = "" Then
                                    ingredient(11) = xtr.Value
                                Else
                                    ingredient(11) &= glue & xtr.Value
                                End If
                            End If

                        Case ElementExample
                            If Not xtr.IsEmptyElement Then
                                xtr.Read()
                                ingredient(12) = xtr.Value
                            End If
                    End Select

                Case XmlNodeType.EndElement

                    ' The body's end tag ends the read and returns the count; no order warning is
                    ' produced on this path.
                    If xtr.NamespaceURI = NamespaceRoot And xtr.Name = "TW:WarehouseBody" Then
                        sInTerm_A_II = entries
                        Exit Function
                    ElseIf xtr.NamespaceURI = NamespaceTermType_A And xtr.Name = ElementTerm Then


                        te = New TerminologyItem_A(0, ingredient)

                        If te.Eword = "" Then
                            Dim alarm As String = ("原語が登録されていない訳語エントリがあります。" & ControlChars.Cr & ControlChars.Cr & _
                            "この訳語エントリを無視して読み込みを継続しますか。")
                            Dim bel As MsgBoxStyle = MsgBoxStyle.Exclamation Or MsgBoxStyle.YesNo Or MsgBoxStyle.Question Or MsgBoxStyle.DefaultButton2
                            Dim title As String = "不正な訳語エントリ"

                            If MsgBox(alarm, bel, title) = MsgBoxResult.Yes Then
                                Continue While
                            Else
                                sInTerm_A_II = entries
                                Exit Function
                            End If

                        ElseIf te.part = "-1" Then
                            Dim alarm As String = ("不正な品詞の訳語エントリ(原語：" & te.Eword & ")があります。" & ControlChars.Cr & ControlChars.Cr & _
                            "この訳語エントリを無視して読み込みを継続しますか。")
                            Dim bel As MsgBoxStyle = MsgBoxStyle.Exclamation Or MsgBoxStyle.YesNo Or MsgBoxStyle.Question Or MsgBoxStyle.DefaultButton2
                            Dim title As String = "不正な訳語エントリ"

                            If MsgBox(alarm, bel, title) = MsgBoxResult.Yes Then
                                Continue While
                            Else
                                sInTerm_A_II = entries
                                Exit Function
                            End If

                        End If

                        ' A failed add stops reading but still reports the entries added before
                        ' it.
                        If MyKeeper.gAdd(te) = -1 Then
                            sInTerm_A_II = entries
                            Exit Function
                        End If

                        entries += 1
                    End If

            End Select

        End While

        Throw New Exception("訳語エントリの構造にエラーがあります。")

    End Function

    ''' <summary>
    ''' Writes WarehouseBody under the root's prefix with the term namespace as default, then one
    ''' unprefixed Term for each element of items, each of which must be a TerminologyItem_A, since
    ''' it is assigned to record. The original word is always written; other fields only when
    ''' non-empty, so sInTerm_A reads absent elements as empty slots. The progress bar runs from 1
    ''' to items.Count + 2 and is hidden at the end; for 3 items it is set to 1, 2 and 3.
    ''' </summary>
    Private Sub sOutTerm_A(ByVal xtw As XmlWriter, ByVal items As ArrayList, ByVal prg As ToolStripProgressBar)

        xtw.WriteStartElement(xtw.LookupPrefix(NamespaceRoot), ElementBody, NamespaceRoot)
        xtw.WriteAttributeString("xmlns", Nothing, Nothing, NamespaceTermType_A)

        Dim i As Integer, j As Integer
        Dim record As TerminologyItem_A
        Dim pieces As String()

        prg.Minimum = 1
        prg.Maximum = prg.Minimum + items.Count + 1

        prg.Visible = True
        prg.Value = prg.Minimum
        Cursor.Current = Cursors.WaitCursor


        For i = 0 To items.Count - 1
            record = items(i)

            xtw.WriteStartElement(ElementTerm)
            xtw.WriteElementString(ElementEword, record.Eword)

            '品詞の記録

            If Not record.part = "" Then
                ' The part of speech passes through cTransPartEJ here and through cTransPartJE
                ' when read back.
                xtw.WriteElementString(ElementPart, cTransPartEJ(record.part))
            End If

            '訳語の記録

            If Not record.Jword = "" Then
                ' Translations are split on carriage returns and "|" and trimmed; "A | B" gives
                ' two 訳語 elements, which sInTerm_A joins back to "A | B".
                Dim translations As String() = Split(record.Jword.Replace(vbCr, "|"), "|")
                For j = 0 To translations.Length - 1
                    xtw.WriteElementString(ElementJword, Trim(translations(j)))
                Next
                translations = Nothing
            End If

            '略語の記録

            If Not record.Abbreviation = "" Then
                xtw.WriteElementString(ElementAbbreviation, record.Abbreviation)
            End If

            'レベル
            If Not record.Level = "" Then
                xtw.WriteElementString(ElementLevel, record.Level)
            End If

            '大小文字区別の記録

            If record.Letter = "1" Then
                ' XmlConvert.ToString(True) gives "true", the only text the readers map back to
                ' "1"; a Letter other than "1" writes nothing.
                xtw.WriteElementString(ElementLetter, XmlConvert.ToString(True))
            End If

            '語尾変化の記録
            If Not record.Flection1 = "" Then
                xtw.WriteElementString(ElementFlection, record.Flection1)
            End If

            If Not record.Flection2 = "" Then
                xtw.WriteElementString(ElementFlection, record.Flection2)
            End If

            If Not record.Flection3 = "" Then
                xtw.WriteElementString(ElementFlection, record.Flection3)
            End If

            If Not record.Flection4 = "" Then
                xtw.WriteElementString(ElementFlection, record.Flection4)
            End If

            '出典の記録

            If Not record.Original = "" Then
                ' Split on "|" only, so a carriage return inside Original stays within one
                ' element.
                pieces = Split(record.Original, "|")
                For j = 0 To pieces.Length - 1
                    xtw.WriteElementString(ElementOriginal, Trim(pieces(j)))
                Next
                pieces = Nothing
            End If

            ''分類の記録

            If Not record.TermClass = "" Then
                pieces = Split(record.TermClass, "|")
                For j = 0 To pieces.Length - 1
                    xtw.WriteElementString(ElementClass, Trim(pieces(j)))
                Next
                pieces = Nothing
            End If

            ''用例の記録

            If Not record.Example = "" Then
                xtw.WriteElementString(ElementExample, record.Example)
            End If

            xtw.WriteEndElement()   'Term
            ' The value is i + 1, which stays within Minimum and Maximum for every item.
            prg.Value = i + 1

        Next

        ' The bar is hidden only after the last entry; an exception from the writer leaves it
        ' visible.
        prg.Visible = False

    End Sub

#End Region

#Region "変数宣言"

    'モジュールレベルの変数宣言

    Private m_success As Boolean    '検証でエラーが発見されなかったかどうか
    ''' <summary>
    ''' File number obtained from FreeFile in sOpenLog and used by PrintLine and FileClose in the
    ''' log helpers.
    ''' </summary>
    Private LogFileNumber As Integer
    Private LogFileName As String
    ''' <summary>
    ''' Number of messages written to the current log; sCloseLog uses it to decide whether to show
    ''' the log or delete it, and gValidate reports it as the error count.
    ''' </summary>
    Private LogCount As Integer
    ''' <summary>
    ''' These counters feed the validation trace: TermWarehouse decides which success summary is
    ''' shown, and Term is printed at each root end.
    ''' </summary>
    Private TermWarehouse As Integer 'TermWarehouseの要素が検証されている数
    Private WarehouseHead As Integer 'WarehouseHeadの要素が検証されている数
    Private WarehouseBody As Integer 'WarehouseBodyの要素が検証されている数
    Private Term As Integer        'Termの要素が検証されている数
#End Region

End Class
