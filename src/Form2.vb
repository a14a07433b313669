''' <summary>
''' Closing this window also closes Form1's default instance through FormClosed.
''' </summary>
Public Class Form2

    Private Sub Form2_FormClosed(sender As System.Object, e As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed
        Form1.Close()
    End Sub
End Class
