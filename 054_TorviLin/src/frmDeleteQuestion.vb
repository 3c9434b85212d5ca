''' <summary>
''' Records which button closed the form: AddRecord becomes True from the add button and False from
''' the exit button, and the form beeps on loading. A caller can read AddRecord after the form
''' closes.
''' </summary>
Public Class frmDeleteQuestion
    Public AddRecord As Boolean

    Private Sub cmdAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAdd.Click
        AddRecord = True
        Me.Close()
    End Sub

    Private Sub cmdExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdExit.Click
        AddRecord = False
        Me.Close()
    End Sub

    Private Sub frmDeleteQuestion_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Beep()
    End Sub
End Class
