' Holds one glossary record as twenty-six string fields and offers several ways to fill and read
' them. Besides the property accessors, gSetElements overwrites every field at once, while
' gSetElements_A and gGetElements touch only the fields whose argument is not Nothing, so callers
' choose fields by which arguments they pass. gSetAbbreviation reshapes the current record: it
' moves the given abbreviation into the Eword slot, folds the Eword argument into the
' "|"-separated Jword list, and blanks most other fields. gMerge does not use this instance's
' fields at all; it combines two TerminologyItem_A values into a new one.
Imports telriNia.xtCommonSubroutine

''' <summary>
''' 全ての用語集を管理するクラス
''' </summary>
Public Class GlossaryEntry
    ''' <summary>
    ''' Backing fields for the public properties. Each is a plain String that stays Nothing until a
    ''' setter or gSetElements assigns it, and GlsPart backs the lower-case part property.
    ''' </summary>
    Private glsEword, glsJword, GlsPart, glsFlection1, glsFlection2, glsFlection3, glsFlection4 As String
    Private glsParticle, glsLevel, glsAnotherForm As String
    ''' <summary>
    ''' gSetAbbreviation empties all five status fields, whatever arguments it receives.
    ''' </summary>
    Private glsStat1, glsStat2, glsStat3, glsStat4, glsStat5 As String
    Private glsLetter, glsOriginal, glsTermClass, glsExample, glsAbbreviation As String
    ''' <summary>
    ''' gSetAbbreviation also empties Pattern, Particle2, Priority and the three meaning fields
    ''' unconditionally.
    ''' </summary>
    Private glsPattern, glsParticle2, glsPriority, glsMeaning1, glsMeaning2, glsMeaning3 As String

    ''' <summary>
    ''' gSetAbbreviation replaces this with its Abbreviation argument, and the value then feeds
    ''' cAppend_S to build Flection1.
    ''' </summary>
    Public Property Eword() As String
        Get
            Return glsEword
        End Get
        Set(ByVal value As String)
            glsEword = value
        End Set
    End Property

    ''' <summary>
    ''' May hold several words joined by "|". gSetAbbreviation splits its Jword argument on that
    ''' separator and may prepend one more word before storing it here.
    ''' </summary>
    Public Property Jword() As String
        Get
            Return glsJword
        End Get
        Set(ByVal value As String)
            glsJword = value
        End Set
    End Property

    ''' <summary>
    ''' gSetAbbreviation sets the backing field to the literal "NOUN" whenever any part argument is
    ''' supplied, whatever its value.
    ''' </summary>
    Public Property part() As String
        Get
            Return GlsPart
        End Get
        Set(ByVal value As String)
            GlsPart = value
        End Set
    End Property

    ''' <summary>
    ''' gSetAbbreviation rebuilds this from the current headword via cAppend_S and blanks Flection2
    ''' to Flection4.
    ''' </summary>
    Public Property Flection1() As String
        Get
            Return glsFlection1
        End Get
        Set(ByVal value As String)
            glsFlection1 = value
        End Set
    End Property

    Public Property Flection2() As String
        Get
            Return glsFlection2
        End Get
        Set(ByVal value As String)
            glsFlection2 = value
        End Set
    End Property

    Public Property Flection3() As String
        Get
            Return glsFlection3
        End Get
        Set(ByVal value As String)
            glsFlection3 = value
        End Set
    End Property

    Public Property Flection4() As String
        Get
            Return glsFlection4
        End Get
        Set(ByVal value As String)
            glsFlection4 = value
        End Set
    End Property

    Public Property Particle() As String
        Get
            Return glsParticle
        End Get
        Set(ByVal value As String)
            glsParticle = value
        End Set
    End Property

    ''' <summary>
    ''' Unlike most fields, this one keeps its Level argument when gSetAbbreviation is called.
    ''' </summary>
    Public Property Level() As String
        Get
            Return glsLevel
        End Get
        Set(ByVal value As String)
            glsLevel = value
        End Set
    End Property

    Public Property AnotherForm() As String
        Get
            Return glsAnotherForm
        End Get
        Set(ByVal value As String)
            glsAnotherForm = value
        End Set
    End Property

    Public Property Stat1() As String
        Get
            Return glsStat1
        End Get
        Set(ByVal value As String)
            glsStat1 = value
        End Set
    End Property

    Public Property Stat2() As String
        Get
            Return glsStat2
        End Get
        Set(ByVal value As String)
            glsStat2 = value
        End Set
    End Property

    Public Property Stat3() As String
        Get
            Return glsStat3
        End Get
        Set(ByVal value As String)
            glsStat3 = value
        End Set
    End Property

    Public Property Stat4() As String
        Get
            Return glsStat4
        End Get
        Set(ByVal value As String)
            glsStat4 = value
        End Set
    End Property

    Public Property Stat5() As String
        Get
            Return glsStat5
        End Get
        Set(ByVal value As String)
            glsStat5 = value
        End Set
    End Property

    ''' <summary>
    ''' gSetAbbreviation stores the literal "1" here when any Letter argument is passed.
    ''' </summary>
    Public Property Letter() As String
        Get
            Return glsLetter
        End Get
        Set(ByVal value As String)
            glsLetter = value
        End Set
    End Property

    Public Property Original() As String
        Get
            Return glsOriginal
        End Get
        Set(ByVal value As String)
            glsOriginal = value
        End Set
    End Property

    Public Property TermClass() As String
        Get
            Return glsTermClass
        End Get
        Set(ByVal value As String)
            glsTermClass = value
        End Set
    End Property

    Public Property Example() As String
        Get
            Return glsExample
        End Get
        Set(ByVal value As String)
            glsExample = value
        End Set
    End Property

    ''' <summary>
    ''' gSetElements_A has no parameter for this field, so it cannot change it. gSetAbbreviation
    ''' moves its Abbreviation argument into Eword and empties this field.
    ''' </summary>
    Public Property Abbreviation() As String
        Get
            Return glsAbbreviation
        End Get
        Set(ByVal value As String)
            glsAbbreviation = value
        End Set
    End Property

    Public Property Pattern() As String
        Get
            Return glsPattern
        End Get
        Set(ByVal value As String)
            glsPattern = value
        End Set
    End Property

    Public Property Particle2() As String
        Get
            Return glsParticle2
        End Get
        Set(ByVal value As String)
            glsParticle2 = value
        End Set
    End Property

    Public Property Priority() As String
        Get
            Return glsPriority
        End Get
        Set(ByVal value As String)
            glsPriority = value
        End Set
    End Property

    Public Property Meaning1() As String
        Get
            Return glsMeaning1
        End Get
        Set(ByVal value As String)
            glsMeaning1 = value
        End Set
    End Property

    Public Property Meaning2() As String
        Get
            Return glsMeaning2
        End Get
        Set(ByVal value As String)
            glsMeaning2 = value
        End Set
    End Property

    Public Property Meaning3() As String
        Get
            Return glsMeaning3
        End Get
        Set(ByVal value As String)
            glsMeaning3 = value
        End Set
    End Property


    ''' <summary>
    ''' Overwrites all twenty-six fields in one call. An omitted argument becomes an empty string,
    ''' not Nothing, so gSetElements() with no arguments blanks the whole record. Use gSetElements_A
    ''' to change only some fields.
    ''' </summary>
    Public Sub gSetElements(Optional ByVal Eword As String = "", _
                            Optional ByVal Jword As String = "", _
                            Optional ByVal part As String = "", _
                            Optional ByVal Flection1 As String = "", _
                            Optional ByVal Flection2 As String = "", _
                            Optional ByVal Flection3 As String = "", _
                            Optional ByVal Flection4 As String = "", _
                            Optional ByVal Particle As String = "", _
                            Optional ByVal Level As String = "", _
                            Optional ByVal AnotherForm As String = "", _
                            Optional ByVal Stat1 As String = "", _
                            Optional ByVal Stat2 As String = "", _
                            Optional ByVal Stat3 As String = "", _
                            Optional ByVal Stat4 As String = "", _
                            Optional ByVal Stat5 As String = "", _
                            Optional ByVal Letter As String = "", _
                            Optional ByVal Original As String = "", _
                            Optional ByVal TermClass As String = "", _
                            Optional ByVal Example As String = "", _
                            Optional ByVal Abbreviation As String = "", _
                            Optional ByVal Pattern As String = "", _
                            Optional ByVal Particle2 As String = "", _
                            Optional ByVal Priority As String = "", _
                            Optional ByVal Meaning1 As String = "", _
                            Optional ByVal Meaning2 As String = "", _
                            Optional ByVal Meaning3 As String = "")

        ' Each field takes exactly one argument, with no checks, so a Nothing passed explicitly is
        ' stored as Nothing.
        glsEword = Eword
        glsJword = Jword
        GlsPart = part
        glsFlection1 = Flection1
        glsFlection2 = Flection2
        glsFlection3 = Flection3
        glsFlection4 = Flection4
        glsParticle = Particle
        glsLevel = Level
        glsAnotherForm = AnotherForm
        glsStat1 = Stat1
        glsStat2 = Stat2
        glsStat3 = Stat3
        glsStat4 = Stat4
        glsStat5 = Stat5
        glsLetter = Letter
        glsOriginal = Original
        glsTermClass = TermClass
        glsExample = Example
        glsAbbreviation = Abbreviation
        glsPattern = Pattern
        glsParticle2 = Particle2
        glsPriority = Priority
        glsMeaning1 = Meaning1
        glsMeaning2 = Meaning2
        glsMeaning3 = Meaning3

    End Sub 'gSetElements

    ''' <summary>
    ''' Partial update: a field is overwritten only when its argument is not Nothing, and omitted
    ''' arguments default to Nothing. For example, gSetElements_A(Level:="2") changes one field and
    ''' keeps the rest. An empty string is not Nothing, so passing "" does clear a field. The ByRef
    ''' parameters are never assigned here, and Abbreviation is left as it is.
    ''' </summary>
    Public Sub gSetElements_A(Optional ByRef Eword As String = Nothing, _
                              Optional ByRef Jword As String = Nothing, _
                              Optional ByRef part As String = Nothing, _
                              Optional ByRef Flection1 As String = Nothing, _
                              Optional ByRef Flection2 As String = Nothing, _
                              Optional ByRef Flection3 As String = Nothing, _
                              Optional ByRef Flection4 As String = Nothing, _
                              Optional ByRef Particle As String = Nothing, _
                              Optional ByRef Level As String = Nothing, _
                              Optional ByRef AnotherForm As String = Nothing, _
                              Optional ByRef Stat1 As String = Nothing, _
                              Optional ByRef Stat2 As String = Nothing, _
                              Optional ByRef Stat3 As String = Nothing, _
                              Optional ByRef Stat4 As String = Nothing, _
                              Optional ByRef Stat5 As String = Nothing, _
                              Optional ByRef Letter As String = Nothing, _
                              Optional ByRef Original As String = Nothing, _
                              Optional ByRef TermClass As String = Nothing, _
                              Optional ByRef Example As String = Nothing, _
                              Optional ByRef Pattern As String = Nothing, _
                              Optional ByRef Particle2 As String = Nothing, _
                              Optional ByRef Priority As String = Nothing, _
                              Optional ByRef Meaning1 As String = Nothing, _
                              Optional ByRef Meaning2 As String = Nothing, _
                              Optional ByRef Meaning3 As String = Nothing)

        ' The same Nothing test guards every assignment below. Each field is written
        ' independently, so the order of these blocks does not matter.
        If Not IsNothing(Eword) Then
            glsEword = Eword
        End If
        If Not IsNothing(Jword) Then
            glsJword = Jword
        End If
        If Not IsNothing(part) Then
            GlsPart = part
        End If
        If Not IsNothing(Flection1) Then
            glsFlection1 = Flection1
        End If
        If Not IsNothing(Flection2) Then
            glsFlection2 = Flection2
        End If
        If Not IsNothing(Flection3) Then
            glsFlection3 = Flection3
        End If
        If Not IsNothing(Flection4) Then
            glsFlection4 = Flection4
        End If
        If Not IsNothing(Particle) Then
            glsParticle = Particle
        End If
        If Not IsNothing(Level) Then
            glsLevel = Level
        End If
        If Not IsNothing(AnotherForm) Then
            glsAnotherForm = AnotherForm
        End If
        If Not IsNothing(Stat1) Then
            glsStat1 = Stat1
        End If
        If Not IsNothing(Stat2) Then
            glsStat2 = Stat2
        End If
        If Not IsNothing(Stat3) Then
            glsStat3 = Stat3
        End If
        If Not IsNothing(Stat4) Then
            glsStat4 = Stat4
        End If
        If Not IsNothing(Stat5) Then
            glsStat5 = Stat5
        End If
        If Not IsNothing(Letter) Then
            glsLetter = Letter
        End If
        If Not IsNothing(Original) Then
            glsOriginal = Original
        End If
        If Not IsNothing(TermClass) Then
            glsTermClass = TermClass
        End If
        If Not IsNothing(Example) Then
            glsExample = Example
        End If
        If Not IsNothing(Pattern) Then
            glsPattern = Pattern
        End If
        If Not IsNothing(Particle2) Then
            glsParticle2 = Particle2
        End If
        If Not IsNothing(Priority) Then
            glsPriority = Priority
        End If
        If Not IsNothing(Meaning1) Then
            glsMeaning1 = Meaning1
        End If
        If Not IsNothing(Meaning2) Then
            glsMeaning2 = Meaning2
        End If
        If Not IsNothing(Meaning3) Then
            glsMeaning3 = Meaning3
        End If

    End Sub 'gSetElements_A

    ''' <summary>
    ''' Reads fields out through ByRef arguments, but only into arguments that are not Nothing on
    ''' entry. A caller must pass a variable that already holds a value to receive a field. For
    ''' example, Dim e As String = "" followed by gGetElements(Eword:=e) leaves e equal to the
    ''' stored Eword. A variable still holding Nothing comes back unchanged.
    ''' </summary>
    Public Sub gGetElements(Optional ByRef Eword As String = Nothing, _
                            Optional ByRef Jword As String = Nothing, _
                            Optional ByRef part As String = Nothing, _
                            Optional ByRef Flection1 As String = Nothing, _
                            Optional ByRef Flection2 As String = Nothing, _
                            Optional ByRef Flection3 As String = Nothing, _
                            Optional ByRef Flection4 As String = Nothing, _
                             Optional ByRef Particle As String = Nothing, _
                            Optional ByRef Level As String = Nothing, _
                            Optional ByRef AnotherForm As String = Nothing, _
                            Optional ByRef Stat1 As String = Nothing, _
                            Optional ByRef Stat2 As String = Nothing, _
                            Optional ByRef Stat3 As String = Nothing, _
                            Optional ByRef Stat4 As String = Nothing, _
                            Optional ByRef Stat5 As String = Nothing, _
                            Optional ByRef Letter As String = Nothing, _
                            Optional ByRef Original As String = Nothing, _
                            Optional ByRef TermClass As String = Nothing, _
                            Optional ByRef Example As String = Nothing, _
                            Optional ByRef Abbreviation As String = "", _
                            Optional ByRef Pattern As String = Nothing, _
                            Optional ByRef Particle2 As String = Nothing, _
                            Optional ByRef Priority As String = Nothing, _
                            Optional ByRef Meaning1 As String = Nothing, _
                            Optional ByRef Meaning2 As String = Nothing, _
                            Optional ByRef Meaning3 As String = Nothing)

        ' Each test checks the incoming argument, not the field. A field that is still Nothing can
        ' therefore overwrite a caller's "" with Nothing.
        If Not IsNothing(Eword) Then
            Eword = glsEword
        End If
        If Not IsNothing(Jword) Then
            Jword = glsJword
        End If
        If Not IsNothing(part) Then
            part = GlsPart
        End If
        If Not IsNothing(Flection1) Then
            Flection1 = glsFlection1
        End If
        If Not IsNothing(Flection2) Then
            Flection2 = glsFlection2
        End If
        If Not IsNothing(Flection3) Then
            Flection3 = glsFlection3
        End If
        If Not IsNothing(Flection4) Then
            Flection4 = glsFlection4
        End If
        If Not IsNothing(Particle) Then
            Particle = glsParticle
        End If
        If Not IsNothing(Level) Then
            Level = glsLevel
        End If
        If Not IsNothing(AnotherForm) Then
            AnotherForm = glsAnotherForm
        End If
        If Not IsNothing(Stat1) Then
            Stat1 = glsStat1
        End If
        If Not IsNothing(Stat2) Then
            Stat2 = glsStat2
        End If
        If Not IsNothing(Stat3) Then
            Stat3 = glsStat3
        End If
        If Not IsNothing(Stat4) Then
            Stat4 = glsStat4
        End If
        If Not IsNothing(Stat5) Then
            Stat5 = glsStat5
        End If
        If Not IsNothing(Letter) Then
            Letter = glsLetter
        End If
        If Not IsNothing(Original) Then
            Original = glsOriginal
        End If
        If Not IsNothing(TermClass) Then
            TermClass = glsTermClass
        End If
        If Not IsNothing(Example) Then
            Example = glsExample
        End If
        ' This parameter defaults to "" rather than Nothing, so the test passes even when the
        ' caller omits it. In that case the value is copied into a temporary that the caller never
        ' sees.
        If Not IsNothing(Abbreviation) Then
            Abbreviation = glsAbbreviation
        End If
        If Not IsNothing(Pattern) Then
            Pattern = glsPattern
        End If
        If Not IsNothing(Particle2) Then
            Particle2 = glsParticle2
        End If
        If Not IsNothing(Priority) Then
            Priority = glsPriority
        End If
        If Not IsNothing(Meaning1) Then
            Meaning1 = glsMeaning1
        End If
        If Not IsNothing(Meaning2) Then
            Meaning2 = glsMeaning2
        End If
        If Not IsNothing(Meaning3) Then
            Meaning3 = glsMeaning3
        End If
    End Sub 'gGetElements


    ''' <summary>
    ''' Arguments act mostly as switches. part and Letter only need to be non-Nothing to trigger
    ''' fixed values, while Original, TermClass, Example and Level are copied through. Every
    ''' Flection, Particle, AnotherForm, Stat, Pattern, Particle2, Priority and Meaning argument is
    ''' ignored, because those fields are set unconditionally at the end. No ByRef argument is
    ''' written back.
    ''' </summary>
    Public Sub gSetAbbreviation(Optional ByRef Eword As String = Nothing, _
                                Optional ByRef Jword As String = Nothing, _
                                Optional ByRef part As String = Nothing, _
                                Optional ByRef Flection1 As String = Nothing, _
                                Optional ByRef Flection2 As String = Nothing, _
                                Optional ByRef Flection3 As String = Nothing, _
                                Optional ByRef Flection4 As String = Nothing, _
                                Optional ByRef Particle As String = Nothing, _
                                Optional ByRef Level As String = Nothing, _
                                Optional ByRef AnotherForm As String = Nothing, _
                                Optional ByRef Stat1 As String = Nothing, _
                                Optional ByRef Stat2 As String = Nothing, _
                                Optional ByRef Stat3 As String = Nothing, _
                                Optional ByRef Stat4 As String = Nothing, _
                                Optional ByRef Stat5 As String = Nothing, _
                                Optional ByRef Letter As String = Nothing, _
                                Optional ByRef Original As String = Nothing, _
                                Optional ByRef TermClass As String = Nothing, _
                                Optional ByRef Example As String = Nothing, _
                                Optional ByRef Abbreviation As String = Nothing, _
                                Optional ByRef Pattern As String = Nothing, _
                                Optional ByRef Particle2 As String = Nothing, _
                                Optional ByRef Priority As String = Nothing, _
                                Optional ByRef Meaning1 As String = Nothing, _
                                Optional ByRef Meaning2 As String = Nothing, _
                                Optional ByRef Meaning3 As String = Nothing)
        ' tw ends up holding the Eword argument when that word still needs adding to the Jword
        ' list. It is empty when Eword was not passed or already appears in that list.
        Dim tw As String = ""
        If Not IsNothing(Eword) Then
            ' Splits the Jword argument on "|" and compares each trimmed piece with Eword using
            ' StrComp's default binary, case-sensitive comparison. For example, Eword "ABC" with
            ' Jword "x | ABC" matches "ABC" after trimming, so tw becomes empty, while "abc" would
            ' not match.
            Dim Temp() As String = Split(Jword, "|")
            Dim temp_max As Integer = UBound(Temp)
            tw = Eword
            For i As Integer = 0 To temp_max
                If StrComp(Trim(Temp(i)), Eword) = 0 Then
                    tw = ""
                    Exit For
                End If
            Next i
        End If

        ' Must run before the Flection1 rebuild below, which reads glsEword, so that value is
        ' built from the abbreviation rather than the old headword. Without an Abbreviation
        ' argument the headword stays whatever it was.
        If Not IsNothing(Abbreviation) Then
            glsEword = Abbreviation
            glsAbbreviation = ""
        End If
        ' Prepends tw only when it is non-empty. Example: Eword "ABC" with Jword "x|y" gives
        ' "ABC|x|y", Jword "ABC|x" stays "ABC|x", and Jword "" gives just "ABC". When Jword is
        ' Nothing the field is left unchanged even though tw was computed.
        If Not IsNothing(Jword) Then
            If Jword <> "" Then
                If tw = "" Then
                    glsJword = Jword
                Else
                    glsJword = tw & "|" & Jword
                End If
            Else
                glsJword = tw
            End If
        End If
        ' Any non-Nothing part, even "", forces the fixed tag "NOUN". The caller's value itself is
        ' not stored here, though it is still handed to cAppend_S below.
        If Not IsNothing(part) Then
            GlsPart = "NOUN"
        End If
        ' As with part, only the presence of the argument matters: the stored value is always "1".
        If Not IsNothing(Letter) Then
            glsLetter = "1"
        End If
        If Not IsNothing(Original) Then
            glsOriginal = Original
        End If
        If Not IsNothing(TermClass) Then
            glsTermClass = TermClass
        End If
        If Not IsNothing(Example) Then
            glsExample = Example
        End If
        If Not IsNothing(Level) Then
            glsLevel = Level
        End If
        ' From here on nothing is conditional. Flection1 is recomputed by cAppend_S from the
        ' current headword and the part argument, which may be Nothing. Every other inflection,
        ' particle, status, pattern, priority and meaning field is emptied, so values set earlier
        ' through gSetElements or gSetElements_A are lost.
        glsFlection1 = cAppend_S(glsEword, part)
        glsFlection2 = ""
        glsFlection3 = ""
        glsFlection4 = ""
        glsParticle = ""
        glsAnotherForm = ""
        glsStat1 = ""
        glsStat2 = ""
        glsStat3 = ""
        glsStat4 = ""
        glsStat5 = ""
        glsPattern = ""
        glsParticle2 = ""
        glsPriority = ""
        glsMeaning1 = ""
        glsMeaning2 = ""
        glsMeaning3 = ""
    End Sub 'gSetAbbreviation

    ''' <summary>
    ''' Builds a new TerminologyItem_A from two others. base supplies every field by default; merged
    ''' contributes only to Jword, TermClass, Abbreviation, Original and Example. The ByRef
    ''' arguments are only read and never reassigned here.
    ''' </summary>
    Public Function gMerge(ByRef base As TerminologyItem_A, ByRef merged As TerminologyItem_A) As TerminologyItem_A
        Dim m As New TerminologyItem_A
        With m
            .Eword = base.Eword
            .part = base.part
            .Letter = base.Letter
            .Flection1 = base.Flection1
            .Flection2 = base.Flection2
            .Flection3 = base.Flection3
            .Flection4 = base.Flection4
            .Level = base.Level
            .Abbreviation = base.Abbreviation
            .Pattern = base.Pattern
            .Priority = base.Priority
            .AnotherForm = base.AnotherForm
            .Particle1 = base.Particle1
            .Particle2 = base.Particle2
            .Meaning1 = base.Meaning1
            .Meaning2 = base.Meaning2
            .Meaning3 = base.Meaning3
            .Stat1 = base.Stat1
            .Stat2 = base.Stat2
            .Stat3 = base.Stat3
            .Stat4 = base.Stat4
            .Stat5 = base.Stat5
            ' Jword here, and TermClass below, are combined through cPackJword, with base's list
            ' passed first.
            .Jword = xtCommonSubroutine.cPackJword(base.Jword, merged.Jword)
            ' merged fills Abbreviation only when base has none, so a non-empty base value always
            ' wins.
            If base.Abbreviation = "" And merged.Abbreviation <> "" Then
                .Abbreviation = merged.Abbreviation
            End If
            ' Original is combined with a case-insensitive rule. Equal texts keep base's spelling,
            ' an empty side yields the other side, and two different texts are joined with " / ".
            ' Example: "Alpha" and "ALPHA" give "Alpha", while "Alpha" and "Beta" give "Alpha /
            ' Beta".
            If StrComp(base.Original, merged.Original, vbTextCompare) = 0 Then
                .Original = base.Original
            ElseIf base.Original = "" Then
                .Original = merged.Original
            ElseIf merged.Original = "" Then
                .Original = base.Original
            Else
                .Original = base.Original & " / " & merged.Original
            End If
            .TermClass = xtCommonSubroutine.cPackJword(base.TermClass, merged.TermClass)
            ' Example follows the same four cases as Original. Merging the result again with
            ' another distinct example appends a further " / " segment.
            If StrComp(base.Example, merged.Example, vbTextCompare) = 0 Then
                .Example = base.Example
            ElseIf base.Example = "" Then
                .Example = merged.Example
            ElseIf merged.Example = "" Then
                .Example = base.Example
            Else
                .Example = base.Example & " / " & merged.Example
            End If
        End With
        ' m is a fresh object and base is not updated in place, so callers must keep the return
        ' value to see the merge.
        Return m
    End Function

End Class
