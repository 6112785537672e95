' Creates, refreshes or deletes a shortcut to this executable in the user's SendTo folder through
' the WScript.Shell COM object, then sets frmMain.Button9's text, colour and enabled state to
' match. The flag picks the path: 1 forces creation, 2 deletes, and any other value only refreshes
' an existing shortcut.
Imports System.Windows.Forms.Application
Imports System.IO

Module modSendTo関係

    Private sendto_Path As String = Environment.GetFolderPath(Environment.SpecialFolder.SendTo)
    Private ReadOnly sendto_lnk_Name As String = ProductName & ".lnk"
    Public Sub SendTo_Check(ByVal direct_make_delete_Flg As Byte)
        Dim sendto_Path_buf As String = Path.Combine(sendto_Path, sendto_lnk_Name)
        With frmMain
            Select Case direct_make_delete_Flg
                Case 1
                    GoTo Make
                Case 2
                    GoTo Delete
            End Select
            If File.Exists(sendto_Path_buf) Then GoTo Make
Btn_Enable:
            .Button9.Text = "「送る」に、このソフトのショートカットを作成する。"
            .Button9.BackColor = Color.Honeydew
            .Button9.Enabled = True
            Exit Sub
Make:
            Try
                Dim wshShell As Object = CreateObject("WScript.Shell")
                Dim Shortcut As Object = wshShell.CreateShortcut(sendto_Path_buf)
                ' Save runs only when the target differs from this executable or creation is
                ' forced, so an up-to-date shortcut is left untouched.
                If Shortcut.TargetPath <> System.Reflection.Assembly.GetExecutingAssembly.Location OrElse direct_make_delete_Flg = 1 Then
                    Shortcut.TargetPath = System.Reflection.Assembly.GetExecutingAssembly.Location
                    Shortcut.Save()
                End If
                Shortcut = Nothing
                wshShell = Nothing
                '
                .Button9.Text = "「送る」から、このソフトのショートカットを削除する。"
                .Button9.BackColor = Color.MistyRose
                .Button9.Enabled = True
            Catch ex As Exception
                GoTo Btn_Disable
            End Try
            Exit Sub
Delete:
            If File.Exists(sendto_Path_buf) Then
                Try
                    File.Delete(sendto_Path_buf)
                Catch ex As Exception
                End Try
                ' After a delete attempt the button offers creation again, even if the delete
                ' failed; a missing shortcut disables the button.
                If direct_make_delete_Flg = 2 Then GoTo Btn_Enable
            End If
Btn_Disable:
            .Button9.Text = "「送る」に登録できません。"
            .Button9.BackColor = SystemColors.Control
            .Button9.Enabled = False
        End With
    End Sub
End Module
