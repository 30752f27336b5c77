' Answers True or False for a single word, based on its final letter and, for some letters, on
' exact word lists or on its last three characters. Letters b, d, f and l always give True.
' Letters g and p give True except for the listed words. Letters n, r, s and t give True only for
' the listed words, and n also gives True for every three-letter word. For m, the result depends
' on the ending. No state is kept between calls.
Partial Public Class xtCommonSubroutine
#Region "Spell check related"

    ''' <summary>
    ''' The word must be non-empty: for an empty string the index below is -1 and the lookup throws
    ''' before any case is tested. Lists match the whole word only, so a prefixed form such as
    ''' "readmit" does not match "admit".
    ''' </summary>
    Public Shared Function cDupLst(ByVal wd As String) As Boolean
        Dim fnd As Boolean

        Dim lst As String = wd(wd.Length - 1)
        ' Right returns the whole word when it is shorter than three characters, so "om" stays
        ' "om" and can never equal one of the three-letter endings tested for m.
        Dim trdc As String = Microsoft.VisualBasic.Right(wd, 3)

        Select Case lst
            Case "b"
                fnd = True
            Case "c"
                fnd = False
            Case "d"
                fnd = True
            Case "f"
                fnd = True
            Case "g"
                If wd = "catalog" OrElse wd = "uncatalog" Then
                    fnd = False
                Else
                    fnd = True
                End If
            Case "h"
                fnd = False
            Case "j"
                fnd = False
            Case "k"
                fnd = False
            Case "l"
                fnd = True
            Case "m"
                ' Example: "atom" gives the ending "tom" and returns False, while "swim" gives
                ' "wim" and returns True.
                If trdc = "lum" OrElse trdc = "tom" OrElse trdc = "hom" Then
                    fnd = False
                Else
                    fnd = True
                End If
            Case "n"
                ' Every three-letter word ending in n, such as "ran", returns True here. Exit
                ' Select skips the list test, so the Else branch cannot reset fnd to False.
                If wd.Length = 3 Then fnd = True : Exit Select
                If wd = "plan" OrElse wd = "skin" OrElse wd = "scan" OrElse wd = "spin" OrElse wd = "stun" OrElse wd = "thin" OrElse wd = "underpin" OrElse wd = "unman" Then
                    fnd = True
                Else
                    fnd = False
                End If
            Case "p"
                If wd = "develop" OrElse wd = "redevelop" OrElse wd = "envelop" Then
                    fnd = False
                Else
                    fnd = True
                End If
            Case "q"
                fnd = False
            Case "r"
                ' For r, s and t the default is False, so only these exact words return True; for
                ' example, "deter" returns False.
                If wd = "bar" OrElse wd = "blur" OrElse wd = "char" OrElse wd = "concur" OrElse wd = "fur" OrElse wd = "defer" OrElse wd = "incur" OrElse wd = "infer" OrElse wd = "jar" OrElse wd = "prefer" _
                            OrElse wd = "recur" OrElse wd = "refer" OrElse wd = "spar" OrElse wd = "spur" OrElse wd = "star" OrElse wd = "stir" Then
                    fnd = True
                Else
                    fnd = False
                End If
            Case "s"
                If wd = "bus" OrElse wd = "dis" Then
                    fnd = True
                Else
                    fnd = False
                End If
            Case "t"
                If wd = "abet" OrElse wd = "acquit" OrElse wd = "admit" OrElse wd = "allot" OrElse wd = "bet" OrElse wd = "chat" OrElse wd = "commit" OrElse wd = "dot" OrElse wd = "emit" OrElse wd = "fit" OrElse wd = "format" OrElse wd = "intermit" OrElse wd = "jet" _
                    OrElse wd = "knot" OrElse wd = "lot" OrElse wd = "net" OrElse wd = "overcommit" OrElse wd = "pat" OrElse wd = "pit" OrElse wd = "plot" OrElse wd = "pot" OrElse wd = "refit" OrElse wd = "reformat" OrElse wd = "remit" OrElse wd = "relet" OrElse wd = "resubmit" OrElse wd = "retransmit" OrElse wd = "retrofit" OrElse wd = "shut" OrElse wd = "slit" OrElse _
                    wd = "slot" OrElse wd = "split" OrElse wd = "spot" OrElse wd = "strut" OrElse wd = "sublet" OrElse wd = "submit" OrElse wd = "subnet" OrElse wd = "transmit" OrElse wd = "unfit" OrElse wd = "wet" OrElse wd = "whet" Then
                    fnd = True
                Else
                    fnd = False
                End If
            Case "v"
                fnd = False
            Case "w"
                fnd = False
            Case "x"
                fnd = False
            Case "y"
                fnd = False
            Case "z"
                fnd = False
            ' Vowels and any character not matched above, such as digits or punctuation, land here
            ' and give False.
            Case Else
                fnd = False
        End Select

        Return fnd

    End Function

#End Region
End Class
