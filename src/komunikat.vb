''' <summary>
''' Shows a brief message near the bottom-right of the primary screen's working area; zamknij
''' restarts the timer, whose first tick disables itself and closes the form.
''' </summary>
Public Class komunikat

    Private Sub Timer1_Tick(sender As Object, e As EventArgs) Handles Timer1.Tick
        Timer1.Enabled = False
        Me.Close()
    End Sub

    Public Sub zamknij()

        Timer1.Enabled = False
        Timer1.Enabled = True

    End Sub

    Private Sub komunikat_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Dim w As Integer = Screen.PrimaryScreen.WorkingArea.Width - 527
        Dim h As Integer = Screen.PrimaryScreen.WorkingArea.Height - 140

        Me.Location = New Point(w, h)

    End Sub
End Class
