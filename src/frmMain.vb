Imports System.IO

Public Class frmMain

    ''' <summary>
    ''' Loads the settings and shows each in its control; numeric settings out of their control's
    ''' range fall back to Setting_Syokika's defaults. Files given on the command line, as Send To
    ''' gives them, are handed on: a .url file to frmAguse, image or ZIP files to frmPDFConvert.
    ''' </summary>
    Private Sub frmMain_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Text = Application.ProductName & " " & My.Application.Info.Version.ToString
        Icon = My.Resources._2012_10_30_05_convert
        INI_Save_Load(False)
        TextBox1.Text = Output_pdf_Directory
        ' An unknown overwrite mode overwrites and an unknown version writes 1.5, as
        ' Output_pdf_Path_Overwrite_Check and Create_PDF_File_Sub treat them.
        ComboBox1.SelectedIndex = If(Output_Overwrite_Save_Flg > 2, 1, Output_Overwrite_Save_Flg)
        CheckBox1.Checked = (Output_Sort_Flg <> 0)
        Value_Overflow_Range_Check_Set(Convert_Jpeg_Quality, NumericUpDown1, 85)
        ComboBox2.SelectedIndex = If(PDF_Output_Version_Flg > 4, 2, PDF_Output_Version_Flg)
        CheckBox2.Checked = (PDF_Image_Max_Size_Flg <> 0)
        Value_Overflow_Range_Check_Set(PDF_Image_Max_Size, NumericUpDown2, 480)
        Value_Overflow_Range_Check_Set(Defalt_Browser_Width, NumericUpDown3, CInt(Screen.PrimaryScreen.WorkingArea.Width * 0.8))
        CheckBox3.Checked = (MinCapture_SizeFlg <> 0)
        Value_Overflow_Range_Check_Set(MinCapture_Width, NumericUpDown4, 1024)
        Value_Overflow_Range_Check_Set(MinCapture_Height, NumericUpDown5, 768)
        Value_Overflow_Range_Check_Set(MaxCapture_Width, NumericUpDown6, 4096)
        CheckBox4.Checked = (MaxCapture_HSizeFlg <> 0)
        Value_Overflow_Range_Check_Set(MaxCapture_Height, NumericUpDown7, 10000)
        SendTo_Check(0)

        If My.Application.CommandLineArgs.Count > 0 Then
            Dim args As String() = My.Application.CommandLineArgs.ToArray()
            ' As in frmPDFConvert, the first file's extension chooses the job.
            Select Case Path.GetExtension(args(0)).ToLower
                Case ".url"
                    Get_InternetShortcut_URL(args(0))
                    Button1_Click(Nothing, Nothing)
                Case ".jpg", ".jpeg", ".png", ".gif", ".bmp", ".zip"
                    Output_pdf_Path = FilePath_Combine(Path.GetFileNameWithoutExtension(args(0)) & ".pdf")
                    Convert_Image_FilePath_List = args
                    frmPDFConvert.Show()
            End Select
        End If
    End Sub

    Private Sub frmMain_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Setting_Controls_Get()
        INI_Save_Load(True)
    End Sub

    ''' <summary>
    ''' Puts the controls' values into the settings; called before each job and on closing.
    ''' </summary>
    Private Sub Setting_Controls_Get()
        Output_Overwrite_Save_Flg = ComboBox1.SelectedIndex
        Output_Sort_Flg = If(CheckBox1.Checked, 1, 0)
        Convert_Jpeg_Quality = NumericUpDown1.Value
        PDF_Output_Version_Flg = ComboBox2.SelectedIndex
        PDF_Image_Max_Size_Flg = If(CheckBox2.Checked, 1, 0)
        PDF_Image_Max_Size = NumericUpDown2.Value
        Defalt_Browser_Width = NumericUpDown3.Value
        MinCapture_SizeFlg = If(CheckBox3.Checked, 1, 0)
        MinCapture_Width = NumericUpDown4.Value
        MinCapture_Height = NumericUpDown5.Value
        MaxCapture_Width = NumericUpDown6.Value
        MaxCapture_HSizeFlg = If(CheckBox4.Checked, 1, 0)
        MaxCapture_Height = NumericUpDown7.Value
    End Sub

    ''' <summary>
    ''' A new frmAguse each time, since its FormClosing tears its controls down.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Setting_Controls_Get()
        Dim frm As New frmAguse
        frm.Show()
    End Sub

    ''' <summary>
    ''' The list is cleared so that frmPDFConvert asks for the files itself.
    ''' </summary>
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Setting_Controls_Get()
        Convert_Image_FilePath_List = Nothing
        frmPDFConvert.Show()
    End Sub

    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        FolderBrowserDialog1.SelectedPath = Output_pdf_Directory
        If FolderBrowserDialog1.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
            Output_pdf_Directory = FolderBrowserDialog1.SelectedPath
            TextBox1.Text = Output_pdf_Directory
        End If
    End Sub

    ''' <summary>
    ''' SendTo_Check colors the button MistyRose while the shortcut exists, and the click then
    ''' deletes it; otherwise the click creates it.
    ''' </summary>
    Private Sub Button9_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button9.Click
        If Button9.BackColor = Color.MistyRose Then
            SendTo_Check(2)
        Else
            SendTo_Check(1)
        End If
    End Sub
End Class
