''' <summary>
''' A small dialog that always closes with OK. The caller tells the outcomes apart by what is left
''' in TextBox1 and by nofi, which Button4 sets to 1.
''' </summary>
Public Class Form3

    Public retval As Integer = 0
    Public nofi As Integer = 0

    Private Sub Form3_Load(sender As System.Object, e As System.EventArgs) Handles Me.Load
        ' Reset on every load, so a flag set during an earlier showing does not carry over.
        nofi = 0
    End Sub

    Private Sub Button1_Click(sender As System.Object, e As System.EventArgs) Handles Button1.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
    End Sub

    Private Sub Button2_Click(sender As System.Object, e As System.EventArgs) Handles Button2.Click
        ' Both closing buttons return OK, so the "ERROR_" text is the only sign of this choice.
        TextBox1.Text = "ERROR_"
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
    End Sub

    Private Sub Button3_Click(sender As System.Object, e As System.EventArgs) Handles Button3.Click
        ' Clipboard.GetText returns an empty string when the clipboard holds no text.
        TextBox1.Text = Clipboard.GetText
    End Sub

    Private Sub Button4_Click(sender As System.Object, e As System.EventArgs) Handles Button4.Click
        nofi = 1
    End Sub
End Class
