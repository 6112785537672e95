Public Class frmCancel

    ''' <summary>
    ''' The capture runs on the UI thread and pumps messages, so this timer shows each step's
    ''' status text while it runs.
    ''' </summary>
    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        Label1.Text = Convert_Image_to_PDF_State_str
    End Sub

    ''' <summary>
    ''' frmAguse checks Capture_Cancel_Flg at each step and stops there.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Capture_Cancel_Flg = 1
        Me.Close()
    End Sub
End Class
