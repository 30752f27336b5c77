''' <summary>
''' Holds the settings for three areas of term editing: the term list, the confirm and format step,
''' and transferring entries. Each class keeps its settings in private fields, all Short except one
''' String path, and exposes every field through a read/write property that stores and returns the
''' value unchanged. The constructor calls gReset to load defaults, and gReset can be called again
''' later to go back to them. Clone returns a MemberwiseClone, so a caller can change a copy and
''' keep or drop it without touching the original.
''' </summary>
Public Class TermEditListOption
    Implements System.ICloneable
    ''' <summary>
    ''' Set to 1 by gReset, so a new instance starts at 1 rather than the Short default 0.
    ''' </summary>
    Private m_FontSize As Short
    Private m_EditItems As Short
    ''' <summary>
    ''' Set to 0 by gReset, while TermViewOption resets its own EditJword field to 1, so the two
    ''' classes start with different values for this setting.
    ''' </summary>
    Private m_EditJword As Short

    '//格納されたitem数(ItemsIncluded)
    Private m_ItemsIncluded As Short

    ''' <summary>
    ''' Of the eight listing fields starting here, gReset sets only this one and m_ListingPart to 1
    ''' and the other six to 0.
    ''' </summary>
    Private m_ListingJword As Short       'Listing by Japanese words
    Private m_Listinglevel As Short            'Listing by level
    Private m_ListingPart As Short        'Listing by part of speech
    Private m_ListingKatuyou As Short     'Listing by katsuyou
    Private m_ListingLetter As Short      'Listing by letters
    Private m_ListingOriginal As Short    'Listing by original docs
    Private m_ListingClass As Short            'Listing by classes
    ''' <summary>
    ''' Starts at 0 here, while the matching TermViewOption field is reset to 1.
    ''' </summary>
    Private m_ListingExample As Short     'Include example sentences in the listing

    '/////////////////////////////////////////////////////////////
    '処理名  : クラス　イニシアライズ
    '/////////////////////////////////////////////////////////////
    Sub New()
        '//Class initialization
        gReset()
    End Sub

    ''' <summary>
    ''' MemberwiseClone copies each field by value, and since every field here is Short the copy
    ''' shares no state with this instance. The result is typed Object, so callers cast it back to
    ''' TermEditListOption to use its properties without late binding.
    ''' </summary>
    Public Function Clone() As Object Implements System.ICloneable.Clone
        Return Me.MemberwiseClone()
    End Function

    ''' <summary>
    ''' Like every property in this class, the getter returns the backing field by assigning to the
    ''' property name and the setter stores the value as given, with no range check or change
    ''' notification.
    ''' </summary>
    Public Property EditJword() As Short
        Get
            EditJword = m_EditJword
        End Get
        Set(ByVal Value As Short)
            m_EditJword = Value
        End Set
    End Property

    '/////////////////////////////////////////////////////////////
    '処理名  : 　Font　Size
    '/////////////////////////////////////////////////////////////
    Public Property FontSize() As Short
        Get
            ' A value of 0 or a negative size is stored as given; nothing here limits it.
            FontSize = m_FontSize
        End Get
        Set(ByVal Value As Short)
            m_FontSize = Value
        End Set
    End Property

    '/////////////////////////////////////////////////////////////
    '処理名  : 　日本語　Listing　Order
    '/////////////////////////////////////////////////////////////
    Public Property ListingJword() As Short
        Get
            ListingJword = m_ListingJword
        End Get
        Set(ByVal Value As Short)
            m_ListingJword = Value
        End Set
    End Property
    '/////////////////////////////////////////////////////////////
    '処理名  : 　レベルListing　Order
    '/////////////////////////////////////////////////////////////
    Public Property Listinglevel() As Short
        Get
            Listinglevel = m_Listinglevel
        End Get
        Set(ByVal Value As Short)
            m_Listinglevel = Value
        End Set
    End Property

    '/////////////////////////////////////////////////////////////
    '処理名  : 　品詞Listing　Order
    '/////////////////////////////////////////////////////////////
    Public Property ListingPart() As Short
        Get
            ListingPart = m_ListingPart
        End Get
        Set(ByVal Value As Short)
            m_ListingPart = Value
        End Set
    End Property

    '/////////////////////////////////////////////////////////////
    '処理名  : 　活用形Listing　Order
    '/////////////////////////////////////////////////////////////
    Public Property ListingKatuyou() As Short
        Get
            ListingKatuyou = m_ListingKatuyou
        End Get
        Set(ByVal Value As Short)
            m_ListingKatuyou = Value
        End Set
    End Property

    '/////////////////////////////////////////////////////////////
    '処理名  : 　ローマ字Listing　Order
    '/////////////////////////////////////////////////////////////
    Public Property ListingLetter() As Short
        Get
            ' Accepts any Short, not only 0 and 1, even though gReset only ever writes 0 or 1 into
            ' the listing fields.
            ListingLetter = m_ListingLetter
        End Get
        Set(ByVal Value As Short)
            m_ListingLetter = Value
        End Set
    End Property
    '/////////////////////////////////////////////////////////////
    '処理名  : 　原文書Listing　Order
    '/////////////////////////////////////////////////////////////
    Public Property ListingOriginal() As Short
        Get
            ListingOriginal = m_ListingOriginal
        End Get
        Set(ByVal Value As Short)
            m_ListingOriginal = Value
        End Set
    End Property

    '/////////////////////////////////////////////////////////////
    '処理名  : 　分野Listing　Order
    '/////////////////////////////////////////////////////////////
    Public Property ListingClass() As Short
        Get
            ListingClass = m_ListingClass
        End Get
        Set(ByVal Value As Short)
            m_ListingClass = Value
        End Set
    End Property

    '/////////////////////////////////////////////////////////////
    '処理名  : 　例文Listing　Order
    '/////////////////////////////////////////////////////////////
    Public Property ListingExample() As Short
        Get
            ListingExample = m_ListingExample
        End Get
        Set(ByVal Value As Short)
            m_ListingExample = Value
        End Set
    End Property

    '/////////////////////////////////////////////////////////////
    '処理名  : 　格納されたitem数(ItemsIncluded)
    '/////////////////////////////////////////////////////////////
    Public Property ItemsIncluded() As Short
        Get
            ' gReset sets this to 0 and nothing else in the class updates it, so it holds only
            ' what a caller last stored.
            ItemsIncluded = m_ItemsIncluded
        End Get
        Set(ByVal Value As Short)
            m_ItemsIncluded = Value
        End Set
    End Property

    Public Property EditItems() As Short
        Get
            EditItems = m_EditItems
        End Get
        Set(ByVal Value As Short)
            m_EditItems = Value
        End Set
    End Property

    ''' <summary>
    ''' Writes a default into all twelve fields, so calling it on a used instance discards every
    ''' earlier change; for example FontSize set to 3 returns to 1 and ListingClass set to 1 returns
    ''' to 0.
    ''' </summary>
    Sub gReset()
        m_FontSize = 1
        m_EditJword = 0
        m_EditItems = 1
        m_ItemsIncluded = 0
        ' These are the two listing settings switched on by default.
        m_ListingJword = 1
        m_ListingPart = 1
        m_ListingKatuyou = 0
        m_Listinglevel = 0
        m_ListingLetter = 0
        m_ListingOriginal = 0
        m_ListingClass = 0
        m_ListingExample = 0
    End Sub

End Class

'//Class TermEditConfirmOption
Public Class TermEditConfirmOption
    Implements System.ICloneable

    '//Format表示オブション
    Private m_CR As Short                 'Display CRs
    Private m_Mark As Short               'Display markups
    Private m_DepositNumber As Short      'Include Deposit number
    ''' <summary>
    ''' gReset never assigns this field, so it starts at the Short default 0 and keeps any value set
    ''' later, even across a gReset call.
    ''' </summary>
    Private m_SourceFlection As Short     'Source flection dictionary
    Private m_EntrySelect As Short
    Private m_EntryMerge As Short

    Private m_ListingOrder As Short       'Listing in order entered
    Private m_MarkColorSource As Short
    Private m_MarkColorTitle As Short
    ''' <summary>
    ''' The only String field; gReset fills it with a full path built at run time, and the setter
    ''' stores any string it is given.
    ''' </summary>
    Private m_SourceFlectionDic As String   'Source flection dictionary name


    '/////////////////////////////////////////////////////////////
    '処理名  : クラス　イニシアライズ
    '/////////////////////////////////////////////////////////////
    Sub New()
        '//Class initialization
        Call gReset()
    End Sub

    '/////////////////////////////////////////////////////////////
    '処理名  : 複製
    '/////////////////////////////////////////////////////////////
    Public Overridable Function Clone() As Object Implements System.ICloneable.Clone
        ' Overridable, so a subclass can extend the copy. MemberwiseClone copies the Short fields
        ' and the reference held in m_SourceFlectionDic; strings are immutable, so assigning
        ' SourceFlectionDic on the clone replaces only the clone's reference and leaves the
        ' original's path unchanged.
        Return Me.MemberwiseClone()
    End Function

    '/////////////////////////////////////////////////////////////
    '処理名  : 　CR
    '/////////////////////////////////////////////////////////////
    Public Property CR() As Short
        Get
            CR = m_CR
        End Get
        Set(ByVal Value As Short)
            m_CR = Value
        End Set
    End Property

    '/////////////////////////////////////////////////////////////
    '処理名  : 　DepositNumber
    '/////////////////////////////////////////////////////////////
    Public Property DepositNumber() As Short
        Get
            DepositNumber = m_DepositNumber
        End Get
        Set(ByVal Value As Short)
            m_DepositNumber = Value
        End Set
    End Property

    '/////////////////////////////////////////////////////////////
    '処理名  : 　SourceFlection
    '/////////////////////////////////////////////////////////////
    Public Property SourceFlection() As Short
        Get
            SourceFlection = m_SourceFlection
        End Get
        Set(ByVal Value As Short)
            m_SourceFlection = Value
        End Set
    End Property

    '/////////////////////////////////////////////////////////////
    '処理名  : 　SourceFlectionDic
    '/////////////////////////////////////////////////////////////
    Public Property SourceFlectionDic() As String
        Get
            ' Returns whichever path was last stored; nothing here checks that the file exists.
            SourceFlectionDic = m_SourceFlectionDic
        End Get
        Set(ByVal Value As String)
            m_SourceFlectionDic = Value
        End Set
    End Property

    '/////////////////////////////////////////////////////////////
    '処理名  : 　Mark
    '/////////////////////////////////////////////////////////////
    Public Property Mark() As Short
        Get
            Mark = m_Mark
        End Get
        Set(ByVal Value As Short)
            m_Mark = Value
        End Set
    End Property

    '/////////////////////////////////////////////////////////////
    '処理名  : 　EntrySelect
    '/////////////////////////////////////////////////////////////
    Public Property EntrySelect() As Short
        Get
            EntrySelect = m_EntrySelect
        End Get
        Set(ByVal Value As Short)
            m_EntrySelect = Value
        End Set
    End Property

    '/////////////////////////////////////////////////////////////
    '処理名  : 　EntryMerge
    '/////////////////////////////////////////////////////////////
    Public Property EntryMerge() As Short
        Get
            EntryMerge = m_EntryMerge
        End Get
        Set(ByVal Value As Short)
            m_EntryMerge = Value
        End Set
    End Property


    '/////////////////////////////////////////////////////////////
    '処理名  : 　ListingOrder
    '/////////////////////////////////////////////////////////////
    Public Property ListingOrder() As Short
        Get
            ListingOrder = m_ListingOrder
        End Get
        Set(ByVal Value As Short)
            m_ListingOrder = Value
        End Set
    End Property

    '/////////////////////////////////////////////////////////////
    '処理名  : 　MarkColorTitle
    '/////////////////////////////////////////////////////////////
    Public Property MarkColorTitle() As Short
        Get
            MarkColorTitle = m_MarkColorTitle
        End Get
        Set(ByVal Value As Short)
            m_MarkColorTitle = Value
        End Set
    End Property

    '/////////////////////////////////////////////////////////////
    '処理名  : 　MarkColorSource
    '/////////////////////////////////////////////////////////////
    Public Property MarkColorSource() As Short
        Get
            MarkColorSource = m_MarkColorSource
        End Get
        Set(ByVal Value As Short)
            m_MarkColorSource = Value
        End Set
    End Property

    ''' <summary>
    ''' Assigns nine of the ten fields; m_SourceFlection is the one left as it is, so a reset does
    ''' not return it to 0.
    ''' </summary>
    Sub gReset()
        '//Format
        m_CR = 1
        m_Mark = 0
        m_DepositNumber = 0
        ' Besides m_CR, EntrySelect and MarkColorTitle are the only Short settings here that start
        ' at 1.
        m_EntrySelect = 1
        m_EntryMerge = 0
        m_ListingOrder = 0
        m_MarkColorSource = 0
        m_MarkColorTitle = 1

        ' Environment.GetFolderPath with ProgramFilesX86 returns the Program Files folder for
        ' 32-bit programs, and a fixed relative path to the dictionary file is appended after a
        ' backslash. Only the string is built; nothing here checks that the folder or file exists.
        m_SourceFlectionDic = Environment.GetFolderPath(Environment.SpecialFolder.ProgramFilesX86) & "\telriNia\TermView\TermViewData\基礎単語.tob"
    End Sub
End Class

''' <summary>
''' Holds sixteen Short transfer settings, each behind a matching property; gReset switches twelve
''' of them on with 1 and leaves LabelTransfer, AutoPartGeneration, CommaToPipe and TransferUnit at
''' 0.
''' </summary>
Public Class TermEditTransferOption
    Implements System.ICloneable

    Private m_TransferCopiedEntry As Short
    '項目自動変換、用語自動変換
    Private m_LabelTransfer As Short      'transfer labels and terms by default
    Private m_AutoPartGeneration As Short 'Automatic part of speech generation
    ''' <summary>
    ''' Only the flag is kept here; no comma or pipe replacement is done in this class.
    ''' </summary>
    Private m_CommaToPipe As Short        'Change , to | in the translated item
    Private m_TransferUnit As Short       'Terms

    ''' <summary>
    ''' Defaults to 1 in gReset, the same as m_TransferCopiedEntry.
    ''' </summary>
    Private m_EntryDuplicate As Short

    '//Transfer to New DB
    '用語情報設定
    Private m_InheritJword As Short
    ''' <summary>
    ''' Together with m_InheritJword, the eight Inherit fields all start at 1, so each of them is on
    ''' in a fresh instance until a caller clears it.
    ''' </summary>
    Private m_InheritPart As Short
    Private m_InheritAbrv As Short
    Private m_InheritExample As Short
    Private m_InheritOriginal As Short
    Private m_InheritClass As Short
    Private m_InheritLevel As Short
    Private m_InheritCase As Short
    ''' <summary>
    ''' Both Source fields also start at 1 after gReset.
    ''' </summary>
    Private m_SourceOriginalDoc As Short   'Source to the original docs
    Private m_SourceClass As Short        'Source to the original class


    ''' <summary>
    ''' Defaults come from gReset rather than field initializers, so a new instance and a later
    ''' reset produce the same values.
    ''' </summary>
    Sub New()
        '//Class initialization
        Call gReset()
    End Sub

    ''' <summary>
    ''' Every field is Short, so the MemberwiseClone copy is fully independent of this instance;
    ''' being Overridable, a subclass can replace how the copy is made.
    ''' </summary>
    Public Overridable Function Clone() As Object Implements System.ICloneable.Clone
        Return Me.MemberwiseClone()
    End Function
    Public Property TransferCopiedEntry() As Short
        Get
            TransferCopiedEntry = m_TransferCopiedEntry
        End Get
        Set(ByVal Value As Short)
            m_TransferCopiedEntry = Value
        End Set
    End Property

    Public Property LabelTransfer() As Short
        Get
            LabelTransfer = m_LabelTransfer
        End Get
        Set(ByVal Value As Short)
            m_LabelTransfer = Value
        End Set
    End Property

    Public Property AutoPartGeneration() As Short
        Get
            AutoPartGeneration = m_AutoPartGeneration
        End Get
        Set(ByVal Value As Short)
            m_AutoPartGeneration = Value
        End Set
    End Property
    ''' <summary>
    ''' Stores any Short, including values other than 0 and 1; the class gives no meaning to the
    ''' number beyond holding it.
    ''' </summary>
    Public Property CommaToPipe() As Short
        Get
            CommaToPipe = m_CommaToPipe
        End Get
        Set(ByVal Value As Short)
            m_CommaToPipe = Value
        End Set
    End Property

    Public Property TransferUnit() As Short
        Get
            TransferUnit = m_TransferUnit
        End Get
        Set(ByVal Value As Short)
            m_TransferUnit = Value
        End Set
    End Property


    Public Property EntryDuplicate() As Short
        Get
            EntryDuplicate = m_EntryDuplicate
        End Get
        Set(ByVal Value As Short)
            m_EntryDuplicate = Value
        End Set
    End Property

    Public Property InheritJword() As Short
        Get
            InheritJword = m_InheritJword
        End Get
        Set(ByVal Value As Short)
            m_InheritJword = Value
        End Set
    End Property
    Public Property InheritPart() As Short
        Get
            InheritPart = m_InheritPart
        End Get
        Set(ByVal Value As Short)
            m_InheritPart = Value
        End Set
    End Property
    Public Property InheritAbrv() As Short
        Get
            InheritAbrv = m_InheritAbrv
        End Get
        Set(ByVal Value As Short)
            m_InheritAbrv = Value
        End Set
    End Property
    Public Property InheritExample() As Short
        Get
            InheritExample = m_InheritExample
        End Get
        Set(ByVal Value As Short)
            m_InheritExample = Value
        End Set
    End Property
    Public Property InheritOriginal() As Short
        Get
            InheritOriginal = m_InheritOriginal
        End Get
        Set(ByVal Value As Short)
            m_InheritOriginal = Value
        End Set
    End Property

    Public Property InheritClass() As Short
        Get
            InheritClass = m_InheritClass
        End Get
        Set(ByVal Value As Short)
            m_InheritClass = Value
        End Set
    End Property
    Public Property InheritLevel() As Short
        Get
            InheritLevel = m_InheritLevel
        End Get
        Set(ByVal Value As Short)
            m_InheritLevel = Value
        End Set
    End Property
    Public Property InheritCase() As Short
        Get
            InheritCase = m_InheritCase
        End Get
        Set(ByVal Value As Short)
            m_InheritCase = Value
        End Set
    End Property

    Public Property SourceOriginalDoc() As Short
        Get
            SourceOriginalDoc = m_SourceOriginalDoc
        End Get
        Set(ByVal Value As Short)
            m_SourceOriginalDoc = Value
        End Set
    End Property
    Public Property SourceClass() As Short
        Get
            SourceClass = m_SourceClass
        End Get
        Set(ByVal Value As Short)
            m_SourceClass = Value
        End Set
    End Property

    ''' <summary>
    ''' Sets every one of the sixteen fields, so it fully restores the defaults; the assignments
    ''' read no other field, so their order does not matter.
    ''' </summary>
    Sub gReset()
        '//用語項目の調整
        m_TransferCopiedEntry = 1
        m_LabelTransfer = 0
        m_AutoPartGeneration = 0
        m_CommaToPipe = 0
        m_TransferUnit = 0
        ' In this first group of six settings, only this one and m_TransferCopiedEntry start at 1.
        m_EntryDuplicate = 1

        '//用語情報設定
        m_InheritJword = 1   '//日本語
        m_InheritPart = 1        '//品詞
        m_InheritAbrv = 1        '//略語
        m_InheritExample = 1    '//例文
        m_InheritOriginal = 1      '//原文書
        m_InheritClass = 1          '//分野
        m_InheritLevel = 1          '//レベル
        m_InheritCase = 1          '//大文字　小文字

        m_SourceOriginalDoc = 1
        m_SourceClass = 1

    End Sub
End Class
