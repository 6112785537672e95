''' <summary>
''' Checks the settings round trip through the INI file at App_Path, which these tests write over.
''' Setting_Syokika resets the values to defaults between a save and a load, so what is read back
''' can only come from the file.
''' </summary>
Public Class SettingsTests
    Private ReadOnly ini As String = Path.Combine(App_Path, INI_Name)
    Private ReadOnly dir As String = New_Temp_Dir()

    <Fact>
    Public Sub Settings_Are_Saved_To_And_Loaded_From_The_INI_File()
        Setting_Syokika()
        Convert_Jpeg_Quality = 42
        Output_Sort_Flg = 1
        Output_pdf_Directory = dir
        MaxCapture_Height = 12345
        INI_Save_Load(True)
        Assert.Contains("Convert_Jpeg_Quality=42", File.ReadAllText(ini))

        Setting_Syokika()
        INI_Save_Load(False)
        Assert.Equal(42, Convert_Jpeg_Quality)
        Assert.Equal(CByte(1), Output_Sort_Flg)
        Assert.Equal(dir, Output_pdf_Directory)
        Assert.Equal(12345, MaxCapture_Height)
    End Sub

    <Fact>
    Public Sub A_Missing_INI_File_Or_A_Bad_Value_Gives_The_Defaults_And_Writes_Them()
        ' With no file the load gives the defaults and writes them out, so 85 shows up in the new
        ' file.
        File.Delete(ini)
        Convert_Jpeg_Quality = 42
        INI_Save_Load(False)
        Assert.Equal(85, Convert_Jpeg_Quality)
        Assert.Contains("Convert_Jpeg_Quality=85", File.ReadAllText(ini))

        MaxCapture_Width = 77
        ' MaxCapture_Width is saved as 77 before the bad value goes in; the test expects its
        ' default 4096 back, so one unreadable key gives defaults beyond itself.
        INI_Save_Load(True)
        PutIni("Data", "Convert_Jpeg_Quality", "abc", ini)
        INI_Save_Load(False)
        Assert.Equal(85, Convert_Jpeg_Quality)
        Assert.Equal(4096, MaxCapture_Width)
        Assert.Contains("Convert_Jpeg_Quality=85", File.ReadAllText(ini))
    End Sub

    <Fact>
    Public Sub Internet_Shortcut_Gives_Its_URL()
        Dim url_File As String = Path.Combine(dir, "page.url")
        File.WriteAllText(url_File, "[DEFAULT]" & vbCrLf & "BASEURL=http://127.0.0.1/base" & vbCrLf &
                          "[InternetShortcut]" & vbCrLf & "URL=http://127.0.0.1/ページ?a=b" & vbCrLf & "IDList=" & vbCrLf)
        ' The URL line under [InternetShortcut] is taken, not BASEURL from [DEFAULT], with its
        ' non-ASCII path and query kept.
        Assert.Equal("http://127.0.0.1/ページ?a=b", Get_InternetShortcut_URL(url_File))
        Assert.Equal("http://127.0.0.1/ページ?a=b", clipping_Page_URL)
        ' Get_InternetShortcut_URL also sets clipping_Page_URL, so it is cleared for the tests
        ' after.
        clipping_Page_URL = ""
    End Sub

    <Fact>
    Public Sub Main_Window_Shows_The_Settings_And_Saves_What_Is_Changed()
        Setting_Syokika()
        Convert_Jpeg_Quality = 55
        Output_Overwrite_Save_Flg = 2
        PDF_Output_Version_Flg = 4
        Output_pdf_Directory = dir
        MaxCapture_Height = 20000
        ' Out of its control's range, so the control shows the default.
        MinCapture_Width = 0
        INI_Save_Load(True)
        ' The values are reset after the save, so the form can show them only through its Load
        ' reading the file.
        Setting_Syokika()

        Dim frm As frmMain = My.Forms.frmMain
        frm.Show()
        Assert.Equal(55D, frm.NumericUpDown1.Value)
        Assert.Equal(2, frm.ComboBox1.SelectedIndex)
        Assert.Equal(4, frm.ComboBox2.SelectedIndex)
        Assert.Equal(dir, frm.TextBox1.Text)
        Assert.Equal(20000D, frm.NumericUpDown7.Value)
        Assert.Equal(1024D, frm.NumericUpDown4.Value)

        frm.NumericUpDown1.Value = 70
        frm.ComboBox1.SelectedIndex = 1
        frm.CheckBox2.Checked = True
        ' Close runs FormClosing, which copies the controls into the settings and saves them, so
        ' the changed values and the 1024 shown in place of 0 reach the file.
        frm.Close()
        Dim saved As String = File.ReadAllText(ini)
        Assert.Contains("Convert_Jpeg_Quality=70", saved)
        Assert.Contains("Output_Overwrite_Save_Flg=1", saved)
        Assert.Contains("PDF_Image_Max_Size_Flg=1", saved)
        Assert.Contains("MinCapture_Width=1024", saved)
    End Sub
End Class
