Imports System.Xml.Linq

''' <summary>
''' Builds a TOB glossary from an XML glossary source, then looks the words of a sentence up in it.
'''   telriNiaExample glossary.xml "sentence"
''' </summary>
Module Program

    Function Main(ByVal args() As String) As Integer
        If args.Length <> 2 Then
            Console.Error.WriteLine("usage: telriNiaExample glossary.xml ""sentence""")
            Return 2
        End If
        Dim xml As String = args(0)
        Dim tobPath As String = cOmitExpansion(xml) & ".tob"

        ' The TOB takes the XML's entries through its gAdd, then writes its tables on gClose.
        Dim nTerm As Integer = XDocument.Load(xml).Descendants().Count(Function(e) e.Name.LocalName = "Term")
        Dim tob As New TobFileManager
        tob.Abbreviation = True
        If tob.gOpenNew(tobPath, nTerm) <> 0 Then Return 1
        Dim added As Integer = New XmlDocument().gReadSourceFile_II(tob, xml, Nothing)
        tob.gClose()
        Console.WriteLine("{0}: {1} entries", tobPath, added)

        tob = New TobFileManager
        Dim status As Integer = tob.gOpenOld(tobPath)
        If status <> 0 Then
            Console.WriteLine(cTobErrorMessage(status))
            Return 1
        End If

        Dim src As New Source
        src.gLoadBuffer(args(1), 0)
        Do
            Dim word As String = src.gGetNextWord()
            If word <> "" AndAlso tob.gSeek(word, src, 0) > 0 Then
                tob.gMoveFirst(0)
                Console.WriteLine("{0,3}  {1}  {2}", tob.SourcePosition, tob.Eword, tob.Jword)
            End If
        Loop While src.Terminator IsNot Nothing
        tob.gRelease()
        Return 0
    End Function
End Module
