''' <summary>
''' Language choice of a fresh install, shown modally by Form1_Load. Either button lets setup go on;
''' closing the window any other way leaves cancelInst at 1, and setup ends.
''' </summary>
Public Class Form2
    Private Sub Button_Click(sender As System.Object, e As System.EventArgs) Handles Button1.Click, Button2.Click
        ' Form1 reads lang.Text = "1" as English; "0", the designer's value, stays German.
        If sender Is Button2 Then Form1.lang.Text = "1"
        Form1.unsetCancelInst()
        Me.Close()
    End Sub
    Private Sub Timer2_Tick(sender As System.Object, e As System.EventArgs) Handles Timer2.Tick
        ' As Form1's Timer4: after 500 ms other windows may cover the dialog.
        Timer2.Enabled = False
        Me.TopMost = False
    End Sub
End Class
