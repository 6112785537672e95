Public Class frmInputBox

    ''' <summary>
    ''' The texts of the current InputBox_Show call are shown each time the form loads.
    ''' </summary>
    Private Sub frmInputBox_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Text = InputBox_title
        Label1.Text = InputBox_text
        TextBox1.Text = InputBox_default_str
    End Sub

    ''' <summary>
    ''' Disposed on close, so the next InputBox_Show gets a new form that loads again.
    ''' </summary>
    Private Sub frmInputBox_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        Me.Dispose()
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        InputBox_Str = TextBox1.Text
        Me.Close()
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Me.Close()
    End Sub
End Class
