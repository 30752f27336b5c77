' Decides whether a word belongs to a fixed set of short function words, such as prepositions,
' pronouns, conjunctions and a few adverbs, ignoring letter case. cIsNoFlectionWord lowercases the
' input, branches on its first character, and then compares the whole lowercased word against that
' letter's list. Some single characters and first characters are accepted without any list lookup.
' cVerbException shares the partial class but is not used by the word check.
Partial Public Class xtCommonSubroutine
    Public Shared Function cVerbException(ByVal wd As String) As Boolean

    End Function

    ''' <summary>
    ''' Returns True when s is one of the listed words or falls into one of the blanket cases, and
    ''' False otherwise. s must be a non-empty string, because the code reads the first character of
    ''' its lowercased copy.
    ''' </summary>
    Public Shared Function cIsNoFlectionWord(ByVal s As String) As Boolean
        Dim w As String

        ' Each list is written in lowercase, so "Across" and "ACROSS" both become "across" and
        ' match.
        w = s.ToLower

        ' Every one-character input is accepted before any list is consulted, so "a", "I", "g" and
        ' "7" all return True even though g-words are rejected further down.
        If s.Length = 1 Then
            Return True
        End If

        ' All 26 letters a to z have their own branch. Only input whose first character is outside
        ' those letters, such as a digit, punctuation or an accented letter, reaches the final
        ' Else.
        Select Case w(0)
            ' These initial letters have no listed words, so any longer word starting with them is
            ' rejected without further checks.
            Case "g", "k", "p", "q", "r", "x", "z"
                Return False
            Case "a"
                Select Case w
                    ' A match needs the whole word to be equal to an entry. For example "among"
                    ' returns True, but "amongst" or "along-side" fall to Else and return False.
                    Case "about", "aboard", "above", "across", "after", "against", "along", "alongside", "also", "although", "among", "an", "and", "any", "around", "as", "at"
                        Return True
                    Case Else
                        Return False
                End Select
            Case "b"
                Select Case w
                    Case "because", "before", "below", "beneath", "beside", "besides", "between", "beyond", "but", "by"
                        Return True
                    Case Else
                        Return False
                End Select
            Case "c"
                Select Case w
                    Case "cannot"
                        Return True
                    Case Else
                        Return False
                End Select
            Case "d"
                Select Case w
                    Case "down", "during"
                        Return True
                    Case Else
                        Return False
                End Select
            Case "e"
                Select Case w
                    Case "either", "ever", "every"
                        Return True
                    Case Else
                        Return False
                End Select
            Case "f"
                Select Case w
                    Case "for", "from"
                        Return True
                    Case Else
                        Return False
                End Select
            Case "h"
                Select Case w
                    Case "he", "her", "here", "hers", "herself", "his", "him", "himself", "how", "however"
                        Return True
                    Case Else
                        Return False
                End Select
            Case "i"
                Select Case w
                    ' The contracted entries use a straight apostrophe, so "it's" matches here but
                    ' the same word typed with a curly apostrophe does not.
                    Case "if", "in", "into", "i'm", "it", "its", "it's"
                        Return True
                    Case Else
                        Return False
                End Select
            Case "j"
                Select Case w
                    Case "just"
                        Return True
                    Case Else
                        Return False
                End Select
            Case "l"
                Select Case w
                    Case "less"
                        Return True
                    Case Else
                        Return False
                End Select
            Case "m"
                Select Case w
                    Case "me", "more", "most", "must", "my", "myself"
                        Return True
                    Case Else
                        Return False
                End Select
            Case "n"
                Select Case w
                    Case "not"
                        Return True
                    Case Else
                        Return False
                End Select
            Case "o"
                Select Case w
                    Case "of", "off", "on", "onto", "or", "our", "ours", "out", "over"
                        Return True
                    Case Else
                        Return False
                End Select
            Case "s"
                Select Case w
                    Case "she", "since", "so", "such"
                        Return True
                    Case Else
                        Return False
                End Select
            Case "t"
                Select Case w
                    Case "than", "that", "that's", "the", "their", "theirs", "them", "there", "therefore", "these", "they", "those", "though", "through", "throughout", "to", "toward"
                        Return True
                    Case Else
                        Return False
                End Select
            Case "u"
                Select Case w
                    Case "under", "underneath", "until", "up", "upon"
                        Return True
                    Case Else
                        Return False
                End Select
            Case "v"
                Select Case w
                    Case "via"
                        Return True
                    Case Else
                        Return False
                End Select
            Case "w"
                Select Case w
                    ' "whiles" is listed here as its own entry, so it matches even though no other
                    ' plural-looking forms are listed.
                    Case "we", "we're", "what", "whatever", "when", "whenever", "where", "wherever", "whether", "which", "whichever", "while", "whiles", "who", "whoever", "whose", "with", "within", "without"
                        Return True
                    Case Else
                        Return False
                End Select
            Case "y"
                Select Case w
                    Case "you", "your", "yours"
                        Return True
                    Case Else
                        Return False
                End Select
            ' For example "3rd" or "'tis" start outside a to z and so return True without being
            ' compared to any list.
            Case Else

                Return True
        End Select
    End Function
End Class
