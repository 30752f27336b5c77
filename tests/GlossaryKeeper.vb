''' <summary>
''' Test helper: the calling program's store that gReadSourceFile fills through late binding,
''' with deposit(n).FileName and gAdd(n, entry). gAdd answers -1 once StopAfter entries are kept.
''' </summary>
Public Class GlossaryKeeper
    Public deposit(0) As TermDeposit
    Public ReadOnly Entries As New List(Of TerminologyItem_A)
    Public StopAfter As Integer = Integer.MaxValue

    Public Function gAdd(ByVal n As Integer, ByVal entry As TerminologyItem_A) As Integer
        If Entries.Count >= StopAfter Then Return -1
        Entries.Add(entry)
        Return Entries.Count
    End Function
End Class
