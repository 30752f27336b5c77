' Gathers the program's shared vocabulary: enumerations for editor modes, file formats, duplicate
' handling and warehouse status; value structures for dictionary deposits, search hits, text
' markup and list rows; and constants for file labels, extensions, limits and part-of-speech
' names. Apart from one instance field and an empty constructor, every member is a type or
' constant read by other code. Several constants are meant to fit together: the file labels share
' one prefix, and the character-kind flags are distinct bits.
Option Strict Off
Option Explicit On

Imports System.Windows.Forms

Public Class xtDefinition

    Public MyApp As String

    ''' <summary>
    ''' The constructor sets nothing, so MyApp stays Nothing until a caller assigns it.
    ''' </summary>
    Public Sub New()

    End Sub

    ''' <summary>
    ''' Inside a Structure, Dim declares a public field, so any caller can read and write every
    ''' field of this structure and of the ones that follow.
    ''' </summary>
    Public Structure CheckedItem
        Dim Deposit As Integer
        Dim CheckState As Boolean
    End Structure

    ''' <summary>
    ''' DupEntry and DuplicatedEntry declare the same four members in the same order, so matching
    ''' members share a value, from NotTransfer 0 to Merge 3. Converting one to the other through
    ''' Integer therefore keeps the meaning, but reordering only one of them would break this.
    ''' </summary>
    Public Enum DupEntry
        NotTransfer
        Add
        Replace
        Merge
    End Enum

    Public Enum DuplicatedEntry
        NotTransfer
        Add
        Replace
        Merge
    End Enum

    ''' <summary>
    ''' Enum members without explicit values count up from 0 in declared order, so ModeBlockTrans is
    ''' 4. If these values are ever saved or compared as integers, inserting a member in the middle
    ''' shifts every later value.
    ''' </summary>
    Public Enum EditorMode
        ModeEdit
        ModeConfirm
        ModeExtract
        ModeRetreive
        ModeBlockTrans
        ModeGenTob

    End Enum

    ''' <summary>
    ''' XtmStandardType is 0, which is also the value of an unassigned FileType, and PdicType is 8.
    ''' </summary>
    Public Enum FileType
        XtmStandardType
        XtmXmlType
        NoLabelXmlType
        XtmTabType
        NoLabelTabType
        XtmCsvType
        NoLabelCsvType
        LogovistaType
        PdicType

    End Enum

    Public Structure HitEntry
        Dim Index As Integer
        Dim Eword As String
        Dim Abbreviation As Boolean
        Dim Jword As String
        Dim SourcePosition As Integer
        Dim nChar As Integer
        Dim nWord As Integer
        Dim Entry As TerminologyItem_A

    End Structure


    Public Enum ListMode
        SelectedTobList
        RetrievedTobList

    End Enum

    Public Structure MarkElement
        Dim tag As String       ' XMLのタグ
        Dim StartPos As Integer
        Dim TagLength As Integer
        Dim MarkColor As Drawing.Color
        Dim FixedColor As Boolean
        Dim MarkFont As String
        Dim MarkFontSizeInc As Integer
        Dim MarkFontStyle As Drawing.FontStyle
        Dim text As String
    End Structure

    Public Structure MarkingInfo
        Dim Position As Integer
        Dim Length As Integer
        Dim OriginalText As String
        Dim Eword As String
        Dim TOB As Integer
    End Structure

    Public Structure MatchedEntry
        Dim EwordLeng As Integer
        Dim Eword As String
        Dim Jword As String
        Dim Entry As TerminologyItem_A
        Dim Index As Integer

    End Structure

    Public Structure PriorityItem
        Dim TwctEntry As Integer
        Dim Order As Integer
        Dim WarehouseID As String
        Dim Status As String
        Dim FileName As String

    End Structure

    Public Structure Range
        Dim Top As Integer
        Dim Bottom As Integer
    End Structure

    Public Enum RetrieveMode
        NewRetrieval
        SelectionRetrieval

    End Enum

    ''' <summary>
    ''' Empty is 0, so a newly declared TWH_Status starts as Empty.
    ''' </summary>
    Public Enum TWH_Status
        Empty
        Ready
        Slept
        Retired

    End Enum

    ''' <summary>
    ''' A copy of a TermDeposit copies its integers and strings, but its ArrayLists, arrays and
    ''' DataGridView are references, so the original and the copy share them. In a new value these
    ''' reference fields are Nothing until they are assigned or ReDim'd.
    ''' </summary>
    Public Structure TermDeposit
        Dim Usage As String                 ' 処理種別
        Dim ChangeStatus As String          ' 変更状態
        Dim Full As String                  ' Full dictionary indicator
        Dim LimitOver As String             ' Limit Over indicator
        Dim TopTermID As Integer
        Dim Label As DicLabel
        Dim Format As Integer
        Dim FileName As String
        Dim FilePath As String
        Dim TobPath As String
        Dim DepositDataGrid As DataGridView
        Dim TerminologyItems As ArrayList   ' Terminology Array
        Dim KeyTable As ArrayList           ' Key Table
        Dim AlphabetIndex() As Integer      ' Alphabet Index
        Dim CurrentIndex As Integer
        Dim SaveHit() As HitEntry
        Dim RetrievedEntryIndex() As Integer

    End Structure

    Public Structure TermsListEntry     ' Term List Structure Definition
        Dim TOB As Integer
        Dim Index As Integer
        Dim Title_1 As MarkElement
        Dim Title_2 As MarkElement
        Dim PartMarking As MarkElement
        Dim SourceMarking As MarkElement
        Dim ExampleTagMark As MarkElement
        ''' <summary>
        ''' ExampleLink and Lines have no bounds and must be sized before use. The MarkElement
        ''' fields above them are stored inline, so editing a copied element leaves the entry's own
        ''' element unchanged.
        ''' </summary>
        Dim ExampleLink() As MarkElement
        Dim ExampleText As String
        Dim TitlePattern As Integer
        Dim AbbPattern As Boolean
        Dim TitleSeq As Integer
        Dim PartSeq As Integer

        Dim SortKey1 As String
        Dim SortKey2 As String
        Dim SortKey3 As String

        Dim OriginalDic As String
        Dim LineTopPosition As Integer

        Dim Lines() As String
        Dim OriginalEntry As TerminologyItem_A
    End Structure

    Public Enum TobError
        normal
        FileNotExist
        FileNotSuported
        EntryNotSuported
        FileNotTob
        PathIllegal
        FileNotOpened

    End Enum

    Public Enum TransUnit
        Entry
        Jword

    End Enum

    Public Enum ViewMode
        ModeRetrievalList
        ModeTobList
        ModeAbbreviation

    End Enum

    Public Enum ViewSelect
        SelectTob
        SelectAll
        Merge

    End Enum

    Public Structure WebPage
        Dim Name As String
        Dim BaseURL As String
        Dim TopPage As String

    End Structure

    Public Structure WordTableEntry
        Dim OriginalString As String
        Dim Flection() As String
        Dim TermChr As String

        Dim WordPos As Integer
        Dim WordLen As Integer

    End Structure

    Public Enum YN
        No
        Yes

    End Enum

    Public Const cstProductsName As String = "telriNia"

    Public Const cstProductsName_View As String = "telriNia [訳語ビューワ TermView]"
    Public Const cstProductsName_Edit As String = "telriNia [訳語エディタ TermEdit]"

    Public Const cstProgramName_View As String = "TermView"
    Public Const cstProgramName_Edit As String = "TermEdit"

    Public Const cstSplashTime As Integer = 8

    Public Const cstMaxEntries As Integer = 100
    Public Const cstMaxExtract As Short = 3000
    Public Const cstMaxSaveProjects As Integer = 10
    Public Const cstMaxTrial As Short = 30

    Public Const cstPageVol As Integer = 50

    Public Const cstHeadSpace As String = "      "

    Public Const telriNiaHome As String = "http://www.termhome.example/"

    ''' <summary>
    ''' Supported and acceptable use the same letter within each kind. Warehouse codes use a
    ''' lowercase a and TOB codes an uppercase A, and these differ under a case-sensitive
    ''' comparison.
    ''' </summary>
    Public Const TwhFormatSupported As String = "a"
    Public Const TobFormatSupported As String = "A"
    Public Const TwhFormatAcceptable As String = "a"
    Public Const TobFormatAcceptable As String = "A"

    Public Const cstGLSMKEvaluation As Short = 0
    Public Const cstGLSMKProduct As Short = 1

    Public Const cstNotSpecified As String = "（指定されていません）"

    Public Const SchemasTermWarehouse As String = "xtSchema.xsd"
    Public Const SchemasHead As String = "xtHeadTypeA.xsd"
    Public Const SchemasTerm As String = "xtTermTypeA.xsd"

    ''' <summary>
    ''' Every label below begins with cstLabelID, so a single prefix test against it matches any of
    ''' them, and the segment after the prefix differs for each kind.
    ''' </summary>
    Public Const TwhLabelHdr As String = ";;telriNia/TWH/"
    Public Const cstLabelID As String = ";;telriNia"
    Public Const TobLabelHDR0 As String = ";;telriNia/TOB/"
    Public Const TobLabelHDR1 As String = ";;telriNia/HD1/"
    Public Const TobLabelHDR2 As String = ";;telriNia/HD2/"
    Public Const ProjectLabel As String = ";;telriNia/PRJ/"

    ''' <summary>
    ''' cstTSCHDR joined with a cstTSCHDR0 suffix makes a label, e.g. ";;telriNia" &amp; "/TWH/"
    ''' gives TwhLabelHdr.
    ''' </summary>
    Public Const cstTSCHDR As String = ";;telriNia"
    ''' <summary>
    ''' Joined after cstTSCHDR, the /TAB/ and /CSV/ suffixes give labels that, unlike /TWH/, have no
    ''' ready-made full constant.
    ''' </summary>
    Public Const cstTSCHDR0X As String = "/TWH/"
    Public Const cstTSCHDR0A As String = "/TAB/"
    Public Const cstTSCHDR0B As String = "/CSV/"
    ''' <summary>
    ''' Header field names, each in angle brackets: collection name, document name, category,
    ''' content, editor, publisher, edit history, edit memo and creation date.
    ''' </summary>
    Public Const cstTSCHDR1 As String = "<訳語集名>"
    Public Const cstTSCHDR2 As String = "<文書名>"
    Public Const cstTSCHDR3 As String = "<分類>"
    Public Const cstTSCHDR4 As String = "<内容>"
    Public Const cstTSCHDR5 As String = "<編集>"
    Public Const cstTSCHDR6 As String = "<発行>"
    Public Const cstTSCHDR8 As String = "<編集履歴>"
    Public Const cstTSCHDR9 As String = "<編集メモ>"
    Public Const cstTSCHDRA As String = "<作成日>"

    ''' <summary>
    ''' LVlabel starts with LVlabelID, so a test for the shorter prefix also matches lines that
    ''' carry the full versioned label.
    ''' </summary>
    Public Const LVlabel As String = ";;LVEJ User Dictionary Text File Format version A.1"
    Public Const LVlabelID As String = ";;LVEJ"

    Public Const xtSeparator As String = "|"

    ' ----- ----- Twh File definition ----- ----- -----
    Public Const TWH_Usage_Refference As Short = 1
    ''' <summary>
    ''' Usage codes run from 1 to 7 and type codes from 1 to 3, so none is 0, and a zeroed Short
    ''' field matches no code.
    ''' </summary>
    Public Const TWH_Usage_Working As Short = 2
    Public Const TWH_Usage_Extract As Short = 3
    Public Const TWH_Usage_Unmatch As Short = 4
    Public Const TWH_Usage_Match As Short = 5
    Public Const TWH_Usage_Filter As Short = 6
    Public Const TWH_Usage_Search As Short = 7

    Public Const TWH_Type_General As Short = 1
    Public Const TWH_Type_UI As Short = 2
    Public Const TWH_Type_AsIs As Short = 3

    ' ----- ----- Project File Definition ----- ----- ----- -----
    Public Const cstProjectSaveFile As String = "OldProjects.xml"

    ' --------------------------------------------------------------------------
    ' 文字種判定定数
    ' --------------------------------------------------------------------------
    Public Const CharNumeric As Short = 1
    ''' <summary>
    ''' The character-kind flags are distinct powers of two, so they combine with Or and are tested
    ''' with And. For example, CharNumeric Or CharAlphabet is 3, and 3 And CharSymbol is 0.
    ''' CharOthers, at 0, is the value with no flag set.
    ''' </summary>
    Public Const CharAlphabet As Short = 2
    Public Const CharSymbol As Short = 4
    Public Const CharKatakana As Short = 8
    Public Const CharOthers As Short = 0
    ' --------------------------------------------------------------------------
    ' 見出し語種判定定数
    ' --------------------------------------------------------------------------
    Public Const cstLV_N As String = ""
    Public Const cstLV_P As String = "P"
    Public Const cstLV_A As String = "A"

    ''' <summary>
    ''' Extensions are stored without a leading dot, so joining a name with cstTobExpansion needs a
    ''' "." between them to give name.tob.
    ''' </summary>
    Public Const cstTscExpansion As String = "tsc"
    Public Const cstTwhExpansion As String = "twh"
    Public Const cstXmlExpansion As String = "xml"
    Public Const cstTobExpansion As String = "tob"
    Public Const cstPrjExpansion As String = "prj"

    Public Const cstCsvExpansion As String = "csv"
    Public Const cstTxtExpansion As String = "txt"

    ' --------------------------------------------------------------------------
    ' 品詞定数
    ' --------------------------------------------------------------------------
    ' -------------------- ------------------------------ ------------------------------
    ' 英語品詞略語           日本語品詞名                       英語品詞名
    ' -------------------- ------------------------------ ------------------------------
    Public Const cstNoun As String = "NOUN"
    Public Const cstVERB As String = "VERB"
    Public Const cstAdj As String = "ADJ"
    Public Const cstADV As String = "ADV"
    Public Const cstPREP As String = "PREP"
    Public Const cstCONJ As String = "CONJ"
    Public Const cstPP As String = "PP"             ' 前置詞句

    ' --------------------------------------------------------------------------
    ' view用中間書式定数
    ' --------------------------------------------------------------------------
    ' -------------------- ------------------------------ ------------------------------
    ' view用中間書式略語     日本語品詞名                       英語品詞名
    ' -------------------- ------------------------------ ------------------------------
    Public Const cstJapNoun As String = "名詞"
    Public Const cstJapVERB As String = "動詞"
    Public Const cstJapADJ As String = "形容詞"
    Public Const cstJapADV As String = "副詞"
    Public Const cstJapPREP As String = "前置詞"
    Public Const cstJapCONJ As String = "接続詞"
    Public Const cstJapPP As String = "前置詞句"

    ''' <summary>
    ''' The three part-of-speech sets line up by name suffix: cstNoun, cstJapNoun and cstEngNoun are
    ''' the code, Japanese name and English abbreviation for the same part of speech. The same holds
    ''' for VERB, ADJ, ADV, PREP, CONJ and PP.
    ''' </summary>
    Public Const cstEngNoun As String = "n"
    Public Const cstEngVERB As String = "v"
    Public Const cstEngADJ As String = "a"
    Public Const cstEngADV As String = "adv"
    Public Const cstEngPREP As String = "prep"
    Public Const cstEngCONJ As String = "conj"
    Public Const cstEngPP As String = "pp"

    ''' <summary>
    ''' cstAbbr is four characters, ending in a space. cstDocAbbrL and cstDocAbbrR are a left and
    ''' right pair, so text enclosed by them reads %&lt;text&gt;%.
    ''' </summary>
    Public Const cstAbbr As String = "### "
    Public Const cstDocAbbrL As String = "%<"
    Public Const cstDocAbbrR As String = ">%"

    Public Const cstXtmStandard As String = "telriNia 訳語集ソースファイル"
    Public Const cstXmlName As String = "telriNia 訳語集XMLソースファイル"
    Public Const cstXtmTabName As String = "ラベルありタブ区切りファイル"
    Public Const cstTxtTab As String = "タブ区切りファイル"
    Public Const cstXtmCsvName As String = "ラベルありcsvファイル"
    Public Const cstTxtCsv As String = "csvファイル"
    Public Const LogovistaName As String = "Logovista EtoJ ユーザ辞書フォーマット"
    Public Const PdicName As String = "PDIC テキスト形式"

End Class
