''' <summary>
''' Shown by Form1 after a successful update from 5.0 to 5.3; its button closes it.
''' </summary>
Public Class Form3
    Private Sub Form3_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        If Form1.lang.Text = "1" Then Label1.Text = "Version 5.4 is now installed."
    End Sub
End Class
