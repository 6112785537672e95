Public Class frmInputBox

    ''' <summary>
    ''' A modal form is hidden, not disposed, when it closes, so the texts of the current
    ''' InputBox_Show call are put in each time it is shown.
    ''' </summary>
    Private Sub frmInputBox_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.VisibleChanged
        If Not Me.Visible Then Exit Sub
        Me.Text = InputBox_title
        Label1.Text = InputBox_text
        TextBox1.Text = InputBox_default_str
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        InputBox_Str = TextBox1.Text
        Me.Close()
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Me.Close()
    End Sub
End Class
