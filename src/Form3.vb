''' <summary>
''' The prompt that Form1.Kform3 shows modally. A button sets Kakunin to its number and closes the
''' dialog. The close box leaves Kakunin at 0.
''' </summary>
Public Class Form3
    Inherits System.Windows.Forms.Form

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Kakunin = 1
        Me.Close()
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Kakunin = 2
        Me.Close()
    End Sub

    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        Kakunin = 3
        Me.Close()
    End Sub

    ' Form1 shows this same instance for every question, so this runs each time it shows and hides.
    Private Sub Form3_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.VisibleChanged
        F3Flag = Not Me.Visible
    End Sub

End Class
