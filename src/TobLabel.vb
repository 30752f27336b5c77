''' <summary>
''' Label 0 of a TOB file: its identity, permissions and the addresses of its tables. It is written
''' at offset 0 twice, so BinaryWriterTobExt gives it a fixed size.
''' </summary>
Public Class TOB_HD0
    Public ID As String = ""
    Public Version As String = "1.0/" & TobFormatSupported & TwhFormatSupported
    Public DateWritten As String = ""
    Public GLSMK As Short
    Public PermitExtract As Short
    Public PermitList As Short
    Public Abbreveation As String = ""
    Public NumberOfEntries As Integer
    Public FirstItem As Integer
    Public AddressHD1 As Integer
    Public AddressHD2 As Integer
    Public IndexAddress As Integer
    Public NumKeyTable As Integer
    Public KeyTableAddress As Integer
    Public IndexPointerAddress As Integer
    Public AlphabetIndexAddress As Integer
    Public AlphabetTotalTable As Integer
End Class

''' <summary>
''' Label 1 of a TOB file: what the glossary is.
''' </summary>
Public Class TOB_HD1
    Public ID As String
    Public GlossaryName As String
    Public OriginalDocument As String
    Public ApplicationField As String
    Public GlossaryComment As String
End Class

''' <summary>
''' Label 2 of a TOB file: who made the glossary.
''' </summary>
Public Class TOB_HD2
    Public ID As String
    Public Editors As String
    Public Publisher As String
    Public History As String
    Public EditorsMemo As String
End Class

''' <summary>
''' One key of the TOB key table and the index of the entry it points at. Keys sort as
''' gSearchStart compares them, with StrComp's text comparison.
''' </summary>
Public Class ListEntry
    Implements IComparable

    Public entrykey As String
    Public entryid As Integer

    Public Sub New(ByVal key As String, ByVal id As Integer)
        entrykey = key
        entryid = id
    End Sub

    Public Function CompareTo(ByVal obj As Object) As Integer Implements IComparable.CompareTo
        Dim other As ListEntry = obj
        Dim c As Integer = StrComp(entrykey, other.entrykey, CompareMethod.Text)
        If c = 0 Then c = entryid.CompareTo(other.entryid)
        Return c
    End Function
End Class

''' <summary>
''' The label of a glossary held in a TermDeposit.
''' </summary>
Public Class DicLabel
End Class
