Imports System.Windows.Forms

''' <summary>
''' Test helper: answers the message boxes that the code shows while it is alive. A Windows Forms
''' timer made on the test's thread ticks inside the box's modal loop, finds the box among the
''' open forms, records its caption and closes it with the next answer (OK once they run out).
''' </summary>
Public Class MessageBoxAnswer
    Implements IDisposable

    Public ReadOnly Captions As New List(Of String)
    Private ReadOnly Answers As Queue(Of DialogResult)
    Private WithEvents Ticker As New Timer With {.Interval = 50}

    Public Sub New(ByVal ParamArray answers() As DialogResult)
        Me.Answers = New Queue(Of DialogResult)(answers)
        Ticker.Start()
    End Sub

    Private Sub Ticker_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles Ticker.Tick
        For Each box As Form In Application.OpenForms.Cast(Of Form).ToList()
            If Not box.Modal Then Continue For
            Captions.Add(box.Text)
            box.DialogResult = If(Answers.Count > 0, Answers.Dequeue(), DialogResult.OK)
        Next
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Ticker.Dispose()
    End Sub
End Class
