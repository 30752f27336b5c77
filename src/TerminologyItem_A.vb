''' <summary>
''' A glossary entry as the TOB and XML readers hand it on: a GlossaryEntry with the members its
''' callers name in their own way.
''' </summary>
Public Class TerminologyItem_A
    Inherits GlossaryEntry

    Public Sub New()
    End Sub

    ''' <summary>
    ''' Fills the entry from the 13 slots that sInTerm_A collects: 0 原語, 1 part, 2 Jword,
    ''' 3 Abbreviation, 4 Level, 5 Letter, 6 to 9 Flection1 to 4, 10 Original, 11 TermClass,
    ''' 12 Example. fmt is the term type; 0 is type A.
    ''' </summary>
    Public Sub New(ByVal fmt As Integer, ByVal ingredient() As String)
        gSetElements(Eword:=ingredient(0), part:=ingredient(1), Jword:=ingredient(2), _
                     Abbreviation:=ingredient(3), Level:=ingredient(4), Letter:=ingredient(5), _
                     Flection1:=ingredient(6), Flection2:=ingredient(7), Flection3:=ingredient(8), _
                     Flection4:=ingredient(9), Original:=ingredient(10), TermClass:=ingredient(11), _
                     Example:=ingredient(12))
    End Sub

    Public Property Particle1() As String
        Get
            Return Particle
        End Get
        Set(ByVal value As String)
            Particle = value
        End Set
    End Property

    Public ReadOnly Property Flections() As String()
        Get
            Return New String() {Flection1, Flection2, Flection3, Flection4}
        End Get
    End Property

    Public Function Clone() As Object
        Return MemberwiseClone()
    End Function

End Class
