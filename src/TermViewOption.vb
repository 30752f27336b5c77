''' <summary>
''' Holds the options for viewing terms, covering format, display, listing, frame and ordering
''' settings as Short values behind read/write properties that store and return values with no
''' validation. The constructor calls gReset to load defaults, and Clone returns a MemberwiseClone
''' copy that shares no state with the original because every field is a Short. Many of these
''' settings share names with the term editing option classes but do not always share their
''' defaults.
''' </summary>
Public Class TermViewOption
    Implements System.ICloneable


    '//Format表示オブション
    Private m_CR As Short                 'Display CRs
    Private m_Mark As Short               'Display markups
    Private m_IncludeDicName As Short     'Include dictionary names
    ''' <summary>
    ''' Set to 1 by gReset, the same default TermEditListOption uses.
    ''' </summary>
    Private m_EditItems As Short          'Specify items to be displayed in Term List (Term edit)
    Private m_EntrySelect As Short        'Multiple entries per listing
    Private m_MergeItem As Short          'Merge items

    '//View項目選択(Viewする項目)
    Private m_ListingJword As Short       'Listing by Japanese words
    Private m_ListingPart As Short        'Listing by part of speech
    Private m_ListingKatuyou As Short     'Listing by katsuyou
    Private m_ListingExample As Short     'Include example sentences in the listing
    Private m_Listinglevel As Short       'Listing by level
    Private m_ListingLetter As Short      'Listing by letters
    Private m_ListingOriginal As Short    'Listing by original docs
    Private m_ListingClass As Short       'Listing by classes
    Private m_ListingLV As Short

    '//格納されたitem数(ItemsIncluded)
    Private m_ItemsIncluded As Short
    '//Other Frame
    Private m_OtherFrame As Short         'Display other window
    '//List Order
    Private m_ListingOrder As Short       'Listing in order entered
    ''' <summary>
    ''' gReset assigns neither this field nor m_MarkColorTitle, so both start at 0 and keep any
    ''' later value across a reset, while TermEditConfirmOption resets its MarkColorTitle to 1.
    ''' </summary>
    Private m_MarkColorSource As Short    'Display color marks
    Private m_MarkColorTitle As Short

    ''' <summary>
    ''' Not assigned by gReset, so a new instance reports FontSize 0, whereas TermEditListOption
    ''' starts at 1.
    ''' </summary>
    Private m_FontSize As Short
    Private m_EditJword As Short          'Allow editing the Japanese word item

    Sub New()
        '//Class initialization
        gReset()
    End Sub

    ''' <summary>
    ''' Assigns sixteen of the fields; m_ItemsIncluded, m_ListingOrder, m_MarkColorSource,
    ''' m_MarkColorTitle and m_FontSize are among those it does not touch, so they hold the Short
    ''' default 0 after New and keep any set value after a later call.
    ''' </summary>
    Sub gReset()
        '//Format
        m_CR = 1
        m_Mark = 0
        m_IncludeDicName = 0
        m_EditItems = 1
        '//Display
        m_EntrySelect = 1
        m_MergeItem = 0
        '//Listing
        m_ListingJword = 1
        m_ListingPart = 1
        m_ListingKatuyou = 0
        ' Example sentences start on here, but TermEditListOption resets its ListingExample to 0.
        m_ListingExample = 1
        m_Listinglevel = 0
        m_ListingLetter = 0
        m_ListingOriginal = 0
        m_ListingClass = 0
        '//Other Frame
        m_OtherFrame = 1
        ' Starts at 1 here and at 0 in TermEditListOption.
        m_EditJword = 1

    End Sub
    ''' <summary>
    ''' The result is typed Object, so callers cast it back to TermViewOption to use its properties
    ''' without late binding.
    ''' </summary>
    Public Function Clone() As Object Implements System.ICloneable.Clone
        Return Me.MemberwiseClone()
    End Function
    ''' <summary>
    ''' This property and all that follow are plain pass-throughs to their backing fields, with no
    ''' range check and no notification when a value changes.
    ''' </summary>
    Public Property CR() As Short
        Get
            CR = m_CR
        End Get
        Set(ByVal Value As Short)
            m_CR = Value
        End Set
    End Property

    Public Property Mark() As Short
        Get
            Mark = m_Mark
        End Get
        Set(ByVal Value As Short)
            m_Mark = Value
        End Set
    End Property

    Public Property IncludeDicName() As Short
        Get
            IncludeDicName = m_IncludeDicName
        End Get
        Set(ByVal Value As Short)
            m_IncludeDicName = Value
        End Set
    End Property


    Public Property EntrySelect() As Short
        Get
            EntrySelect = m_EntrySelect
        End Get
        Set(ByVal Value As Short)
            m_EntrySelect = Value
        End Set
    End Property

    Public Property MergeItem() As Short
        Get
            MergeItem = m_MergeItem
        End Get
        Set(ByVal Value As Short)
            m_MergeItem = Value
        End Set
    End Property

    Public Property ListingJword() As Short
        Get
            ListingJword = m_ListingJword
        End Get
        Set(ByVal Value As Short)
            m_ListingJword = Value
        End Set
    End Property

    Public Property ListingPart() As Short
        Get
            ListingPart = m_ListingPart
        End Get
        Set(ByVal Value As Short)
            m_ListingPart = Value
        End Set
    End Property

    Public Property ListingKatuyou() As Short
        Get
            ListingKatuyou = m_ListingKatuyou
        End Get
        Set(ByVal Value As Short)
            m_ListingKatuyou = Value
        End Set
    End Property
    Public Property ListingExample() As Short
        Get
            ListingExample = m_ListingExample
        End Get
        Set(ByVal Value As Short)
            m_ListingExample = Value
        End Set
    End Property

    Public Property Listinglevel() As Short
        Get
            Listinglevel = m_Listinglevel
        End Get
        Set(ByVal Value As Short)
            m_Listinglevel = Value
        End Set
    End Property

    Public Property ListingLetter() As Short
        Get
            ListingLetter = m_ListingLetter
        End Get
        Set(ByVal Value As Short)
            m_ListingLetter = Value
        End Set
    End Property

    Public Property ListingOriginal() As Short
        Get
            ListingOriginal = m_ListingOriginal
        End Get
        Set(ByVal Value As Short)
            m_ListingOriginal = Value
        End Set
    End Property
    Public Property ListingClass() As Short
        Get
            ListingClass = m_ListingClass
        End Get
        Set(ByVal Value As Short)
            m_ListingClass = Value
        End Set
    End Property

    ''' <summary>
    ''' Kept only as stored; gReset does not reset it, and no other member here computes it.
    ''' </summary>
    Public Property ItemsIncluded() As Short
        Get
            ItemsIncluded = m_ItemsIncluded
        End Get
        Set(ByVal Value As Short)
            m_ItemsIncluded = Value
        End Set
    End Property
    ''' <summary>
    ''' One of the settings gReset switches on with 1.
    ''' </summary>
    Public Property OtherFrame() As Short
        Get
            OtherFrame = m_OtherFrame
        End Get
        Set(ByVal Value As Short)
            m_OtherFrame = Value
        End Set
    End Property

    Public Property ListingOrder() As Short
        Get
            ListingOrder = m_ListingOrder
        End Get
        Set(ByVal Value As Short)
            m_ListingOrder = Value
        End Set
    End Property
    Public Property MarkColorSource() As Short
        Get
            MarkColorSource = m_MarkColorSource
        End Get
        Set(ByVal Value As Short)
            m_MarkColorSource = Value
        End Set
    End Property
    Public Property MarkColorTitle() As Short
        Get
            MarkColorTitle = m_MarkColorTitle
        End Get
        Set(ByVal Value As Short)
            m_MarkColorTitle = Value
        End Set
    End Property
    ''' <summary>
    ''' Any Short, including 0 or a negative value, is stored as given.
    ''' </summary>
    Public Property FontSize() As Short
        Get
            FontSize = m_FontSize
        End Get
        Set(ByVal Value As Short)
            m_FontSize = Value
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

    Public Property EditJword() As Short
        Get
            EditJword = m_EditJword
        End Get
        Set(ByVal Value As Short)
            m_EditJword = Value
        End Set
    End Property
End Class
