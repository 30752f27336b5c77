''' <summary>
''' Calls the WinHelp wrappers by topic number and by string, expecting nonzero results.
''' </summary>
Public Class HelpTest

    <Fact>
    Public Sub WinHelpCallsReachUser32()
        Assert.NotEqual(0, WinHelpByNum(0, "telriNia.hlp", 1, 42))
        Assert.NotEqual(0, WinHelpByStr(0, "telriNia.hlp", &H101, "TOB"))
    End Sub
End Class
