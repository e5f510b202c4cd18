Imports System.Reflection
Imports Xunit

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

' Answers each message box the program shows while it is in use, from a timer that ticks inside
' the box's modal loop, and keeps the text of each.
Friend Class MessageBoxes
    Implements IDisposable

    Public ReadOnly Messages As New List(Of String)
    Private ReadOnly answered As New List(Of Form)
    Private WithEvents timer As New Timer

    Public Sub New()
        timer.Interval = 100
        timer.Start()
    End Sub

    Private Sub timer_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles timer.Tick
        For Each box As Form In Application.OpenForms
            If box.Modal AndAlso box.Visible AndAlso Not answered.Contains(box) Then
                answered.Add(box)
                Messages.Add(CStr(box.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(box)))
                CType(box.AcceptButton, Button).PerformClick()
                Return
            End If
        Next
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        timer.Dispose()
    End Sub
End Class
