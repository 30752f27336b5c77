Imports System.IO
Imports System.Text

''' <summary>
''' Writes the labels and entries of a TOB file. Text of label 0 goes in NUL-padded fields of
''' fixed width, so label 0 keeps its size when it is written again; every other text is a
''' length-prefixed string, and a field never set is written as "".
''' </summary>
Public Class BinaryWriterTobExt
    Inherits BinaryWriter

    ''' <summary>
    ''' Byte width of each fixed text field of label 0. Label 0 has four such fields, three Int16
    ''' and ten Int32 values, so it always takes 4 × 32 + 3 × 2 + 10 × 4 = 174 bytes. Rewriting it
    ''' at offset 0 therefore never moves what follows. The reader reads the same count, so the
    ''' writer and the reader must change together.
    ''' </summary>
    Public Const FixedText As Integer = 32

    Public Sub New(ByVal output As Stream)
        MyBase.New(output)
    End Sub

    ''' <summary>
    ''' The fields go out in exactly this order: fixed texts, then the three Int16 values, then the
    ''' Int32 values. ReadLabelHd0 reads them back one for one, so reordering either side misreads
    ''' every later field.
    ''' </summary>
    Public Overloads Sub Write(ByVal hd As TOB_HD0)
        sWriteFixed(hd.ID)
        sWriteFixed(hd.Version)
        sWriteFixed(hd.DateWritten)
        sWriteFixed(hd.Abbreveation)
        Write(hd.GLSMK)
        Write(hd.PermitExtract)
        Write(hd.PermitList)
        ' The ten counts and addresses are written as 4-byte Int32 values, from NumberOfEntries to
        ' AlphabetTotalTable, in the same order ReadLabelHd0 reads them.
        For Each n As Integer In {hd.NumberOfEntries, hd.FirstItem, hd.AddressHD1, hd.AddressHD2, _
                                  hd.IndexAddress, hd.NumKeyTable, hd.KeyTableAddress, _
                                  hd.IndexPointerAddress, hd.AlphabetIndexAddress, hd.AlphabetTotalTable}
            Write(n)
        Next
    End Sub

    Public Overloads Sub Write(ByVal hd As TOB_HD1)
        sWriteTexts(hd.ID, hd.GlossaryName, hd.OriginalDocument, hd.ApplicationField, hd.GlossaryComment)
    End Sub

    Public Overloads Sub Write(ByVal hd As TOB_HD2)
        sWriteTexts(hd.ID, hd.Editors, hd.Publisher, hd.History, hd.EditorsMemo)
    End Sub

    ''' <summary>
    ''' Writes 26 length-prefixed strings in a fixed order that ReadTerm mirrors. A field added here
    ''' must go in at the same position there, or every later field of the entry shifts.
    ''' </summary>
    Public Overloads Sub Write(ByVal ent As TerminologyItem_A)
        With ent
            sWriteTexts(.Eword, .Jword, .part, .Flection1, .Flection2, .Flection3, .Flection4, _
                        .Particle, .Level, .AnotherForm, .Stat1, .Stat2, .Stat3, .Stat4, .Stat5, _
                        .Letter, .Original, .TermClass, .Example, .Abbreviation, .Pattern, _
                        .Particle2, .Priority, .Meaning1, .Meaning2, .Meaning3)
        End With
    End Sub

    ''' <summary>
    ''' BinaryWriter.Write(String) throws on Nothing, so an unset field is written as "" and reads
    ''' back as "" rather than Nothing. Each string carries its own length prefix, so the strings
    ''' may differ in length.
    ''' </summary>
    Private Sub sWriteTexts(ByVal ParamArray texts() As String)
        For Each s As String In texts
            If s Is Nothing Then s = ""
            Write(s)
        Next
    End Sub

    ''' <summary>
    ''' Copies the UTF-8 bytes into a zeroed buffer of FixedText bytes. Shorter text is padded with
    ''' NUL bytes, longer text keeps only its first 32 bytes, and Nothing yields 32 NULs. For
    ''' example, "ABC" gives 3 bytes followed by 29 zeros.
    ''' </summary>
    Private Sub sWriteFixed(ByVal s As String)
        Dim b(FixedText - 1) As Byte
        If s IsNot Nothing Then
            Dim t As Byte() = Encoding.UTF8.GetBytes(s)
            Array.Copy(t, b, Math.Min(t.Length, FixedText))
        End If
        ' Write(Byte()) writes the raw bytes with no length prefix, so only the fixed width marks
        ' where the field ends.
        Write(b)
    End Sub
End Class

''' <summary>
''' Reads back what BinaryWriterTobExt writes.
''' </summary>
Public Class BinaryReaderTobExt
    Inherits BinaryReader

    Public Sub New(ByVal input As Stream)
        MyBase.New(input)
    End Sub

    ''' <summary>
    ''' Reads in the order the TOB_HD0 writer uses: four fixed texts, then three Int16 and ten Int32
    ''' values.
    ''' </summary>
    Public Function ReadLabelHd0() As TOB_HD0
        Dim hd As New TOB_HD0
        hd.ID = sReadFixed()
        hd.Version = sReadFixed()
        hd.DateWritten = sReadFixed()
        hd.Abbreveation = sReadFixed()
        hd.GLSMK = ReadInt16()
        hd.PermitExtract = ReadInt16()
        hd.PermitList = ReadInt16()
        hd.NumberOfEntries = ReadInt32()
        hd.FirstItem = ReadInt32()
        hd.AddressHD1 = ReadInt32()
        hd.AddressHD2 = ReadInt32()
        hd.IndexAddress = ReadInt32()
        hd.NumKeyTable = ReadInt32()
        hd.KeyTableAddress = ReadInt32()
        hd.IndexPointerAddress = ReadInt32()
        hd.AlphabetIndexAddress = ReadInt32()
        hd.AlphabetTotalTable = ReadInt32()
        Return hd
    End Function

    Public Function ReadLabelHd1() As TOB_HD1
        Dim hd As New TOB_HD1
        hd.ID = ReadString()
        hd.GlossaryName = ReadString()
        hd.OriginalDocument = ReadString()
        hd.ApplicationField = ReadString()
        hd.GlossaryComment = ReadString()
        Return hd
    End Function

    Public Function ReadLabelHd2() As TOB_HD2
        Dim hd As New TOB_HD2
        hd.ID = ReadString()
        hd.Editors = ReadString()
        hd.Publisher = ReadString()
        hd.History = ReadString()
        hd.EditorsMemo = ReadString()
        Return hd
    End Function

    ''' <summary>
    ''' Reads the 26 strings in the writer's order. A field that was Nothing when written comes back
    ''' as "".
    ''' </summary>
    Public Function ReadTerm() As TerminologyItem_A
        Dim ent As New TerminologyItem_A
        With ent
            .Eword = ReadString() : .Jword = ReadString() : .part = ReadString()
            .Flection1 = ReadString() : .Flection2 = ReadString()
            .Flection3 = ReadString() : .Flection4 = ReadString()
            .Particle = ReadString() : .Level = ReadString() : .AnotherForm = ReadString()
            .Stat1 = ReadString() : .Stat2 = ReadString() : .Stat3 = ReadString()
            .Stat4 = ReadString() : .Stat5 = ReadString()
            .Letter = ReadString() : .Original = ReadString() : .TermClass = ReadString()
            .Example = ReadString() : .Abbreviation = ReadString() : .Pattern = ReadString()
            .Particle2 = ReadString() : .Priority = ReadString()
            .Meaning1 = ReadString() : .Meaning2 = ReadString() : .Meaning3 = ReadString()
        End With
        Return ent
    End Function

    ''' <summary>
    ''' Always consumes exactly FixedText bytes, so the stream stays aligned however short the text
    ''' was. The decoded string still holds its NUL padding when it is passed to cExtractFromFF.
    ''' </summary>
    Private Function sReadFixed() As String
        Return cExtractFromFF(Encoding.UTF8.GetString(ReadBytes(BinaryWriterTobExt.FixedText)))
    End Function
End Class
