' Keeps the program's settings in an INI file named after the product beside the executable, using
' the Unicode Win32 profile-string functions, and holds shared helpers for output paths, overwrite
' handling, range checks and a modal input box. INI_Save_Load either writes every setting to the
' "Data" section or reads each one back into the module-level variables that other code uses. When
' the file is missing or any error is raised, control drops to Setting_Syokika and then into the
' save branch, so the file is rewritten with defaults.
Imports System.IO
Imports System.Windows.Forms
Imports System.Runtime.InteropServices

Module modINI関係

    ''' <summary>
    ''' CharSet.Unicode selects the Unicode API, so Japanese section names, values and paths are
    ''' kept as written.
    ''' </summary>
    <DllImport("kernel32.dll", EntryPoint:="WritePrivateProfileString", CharSet:=CharSet.Unicode, SetLastError:=True)> _
    Public Function WritePrivateProfileString( _
    ByVal lpAppName As String, _
    ByVal lpKeyName As String, _
    ByVal lpString As String, _
    ByVal lpFileName As String) As Boolean
    End Function

    <DllImport("kernel32.dll", EntryPoint:="GetPrivateProfileString", CharSet:=CharSet.Unicode, SetLastError:=True)> _
    Public Function GetPrivateProfileString( _
    ByVal lpAppName As String, _
    ByVal lpKeyName As String, _
    ByVal lpDefault As String, _
    ByVal lpReturnedString As String, _
    ByVal nSize As Integer, _
    ByVal lpFileName As String) As Integer
    End Function

    '
    Public ReadOnly App_Path As String = Path.GetDirectoryName(System.Reflection.Assembly.GetExecutingAssembly.Location)
    ''' <summary>
    ''' Tied to Application.ProductName, so a renamed product looks for a different file, finds none
    ''' and starts from defaults.
    ''' </summary>
    Public ReadOnly INI_Name As String = Application.ProductName & ".ini"
    Public ReadOnly vbCrLf_str As String = vbCrLf
    '
    ' 上書き処理フラグ
    Public Output_Overwrite_Save_Flg As Byte
    '
    Public Sub PutIni(ByVal ApName As String, _
                    ByVal KeyName As String, _
                    ByVal Param As String, _
                    ByVal Filename As String)
        WritePrivateProfileString(ApName, KeyName, Param, Filename)
    End Sub

    '
    Public Function GetIni(ByVal ApName As String, _
                    ByVal KeyName As String, _
                    ByVal Defaults As String, _
                    ByVal Filename As String) As String
        Try
            ' A 5120-character buffer for the API; only the text before its first null character
            ' is taken as the value.
            Dim s As String = "".PadRight(5120)
            GetPrivateProfileString(ApName, KeyName, Defaults, s, s.Length, Filename)
            ' An empty stored value puts the null at index 0, which fails this test, so an empty
            ' entry, a buffer with no null or any exception all return Defaults rather than an
            ' empty string.
            If s.IndexOf(ControlChars.NullChar) > 0 Then
                Return s.Substring(0, s.IndexOf(ControlChars.NullChar))
            End If
        Catch ex As Exception
        End Try
        Return Defaults
    End Function
    '
    Public Sub INI_Save_Load(ByVal Save_Flg As Boolean)
        ' An error in either branch, such as stored text that cannot be converted to its
        ' variable's type, jumps to Err_Syokika, which resets and then saves every setting.
        On Error GoTo Err_Syokika
        '
        Dim INI_FilePath As String = Path.Combine(App_Path, INI_Name)
        If Not Save_Flg Then GoTo Load
Save:
        PutIni("Data", "Convert_Jpeg_Quality", Convert_Jpeg_Quality.ToString, INI_FilePath)
        PutIni("Data", "Output_Sort_Flg", Output_Sort_Flg.ToString, INI_FilePath)

        PutIni("Data", "chkPDFMake_Flg", chkPDFMake_Flg.ToString, INI_FilePath)
        '
        PutIni("Data", "Output_pdf_Directory", Output_pdf_Directory, INI_FilePath)
        PutIni("Data", "Output_Overwrite_Save_Flg", Output_Overwrite_Save_Flg.ToString, INI_FilePath)

        PutIni("Data", "Defalt_Browser_Width", Defalt_Browser_Width.ToString, INI_FilePath)
        '
        PutIni("Data", "PDF_Output_Version_Flg", PDF_Output_Version_Flg.ToString, INI_FilePath)               '"Create_PDF_File_Sub"から呼び出される
        PutIni("Data", "PDF_Image_Max_Size", PDF_Image_Max_Size.ToString, INI_FilePath)                       '"Create_PDF_File_Sub"から呼び出される
        PutIni("Data", "PDF_Image_Max_Size_Flg", PDF_Image_Max_Size_Flg.ToString, INI_FilePath)               '"Create_PDF_File_Sub"から呼び出される
        '
        PutIni("Data", "MinCapture_SizeFlg", MinCapture_SizeFlg.ToString, INI_FilePath)                        '"html_File_Screen_Capture"から呼び出される
        PutIni("Data", "MinCapture_Width", MinCapture_Width.ToString, INI_FilePath)                            '"html_File_Screen_Capture"から呼び出される
        PutIni("Data", "MinCapture_Height", MinCapture_Height.ToString, INI_FilePath)                          '"html_File_Screen_Capture"から呼び出される
        PutIni("Data", "MaxCapture_Width", MaxCapture_Width.ToString, INI_FilePath)                            '"html_File_Screen_Capture"から呼び出される
        PutIni("Data", "MaxCapture_Height", MaxCapture_Height.ToString, INI_FilePath)                          '"html_File_Screen_Capture"から呼び出される
        PutIni("Data", "MaxCapture_HSizeFlg", MaxCapture_HSizeFlg.ToString, INI_FilePath)                      '"html_File_Screen_Capture"から呼び出される
        '
        Exit Sub
Load:
        ' With no file nothing is read and control falls through to Err_Syokika, so the first run
        ' creates the file with defaults.
        If File.Exists(INI_FilePath) Then
            ' The numeric default is passed as the string "85" and the returned text is converted
            ' on assignment; if the variable is numeric, text such as "abc" raises an error and
            ' every setting is reset.
            Convert_Jpeg_Quality = GetIni("Data", "Convert_Jpeg_Quality", 85, INI_FilePath)
            Output_Sort_Flg = GetIni("Data", "Output_Sort_Flg", 0, INI_FilePath)

            chkPDFMake_Flg = GetIni("Data", "chkPDFMake_Flg", 1, INI_FilePath)
            ' The stored flag is read and then replaced, so after a load chkPDFMake_Flg is 1
            ' whatever the file holds.
            chkPDFMake_Flg = 1
            '
            Output_pdf_Directory = GetIni("Data", "Output_pdf_Directory", _
                    Environment.GetFolderPath(Environment.SpecialFolder.DesktopDirectory), INI_FilePath)
            If Not System.IO.Directory.Exists(Output_pdf_Directory) Then
                Output_pdf_Directory = Environment.GetFolderPath(Environment.SpecialFolder.DesktopDirectory)
            End If
            Output_Overwrite_Save_Flg = GetIni("Data", "Output_Overwrite_Save_Flg", 0, INI_FilePath)

            Defalt_Browser_Width = GetIni("Data", "Defalt_Browser_Width", Screen.PrimaryScreen.WorkingArea.Width * 0.8, INI_FilePath)
            '
            PDF_Output_Version_Flg = GetIni("Data", "PDF_Output_Version_Flg", 2, INI_FilePath)                  '"Create_PDF_File_Sub"から呼び出される
            PDF_Image_Max_Size = GetIni("Data", "PDF_Image_Max_Size", 480, INI_FilePath)                        '"Create_PDF_File_Sub"から呼び出される
            PDF_Image_Max_Size_Flg = GetIni("Data", "PDF_Image_Max_Size_Flg", 0, INI_FilePath)                  '"Create_PDF_File_Sub"から呼び出される
            '
            MinCapture_SizeFlg = GetIni("Data", "MinCapture_SizeFlg", 0, INI_FilePath)                          '"html_File_Screen_Capture"から呼び出される
            MinCapture_Width = GetIni("Data", "MinCapture_Width", 1024, INI_FilePath)                          '"html_File_Screen_Capture"から呼び出される
            MinCapture_Height = GetIni("Data", "MinCapture_Height", 768, INI_FilePath)                          '"html_File_Screen_Capture"から呼び出される
            MaxCapture_Width = GetIni("Data", "MaxCapture_Width", 4096, INI_FilePath)                           '"html_File_Screen_Capture"から呼び出される
            MaxCapture_Height = GetIni("Data", "MaxCapture_Height", 10000, INI_FilePath)                        '"html_File_Screen_Capture"から呼び出される
            MaxCapture_HSizeFlg = GetIni("Data", "MaxCapture_HSizeFlg", 0, INI_FilePath)                        '"html_File_Screen_Capture"から呼び出される
            '
            Exit Sub
        End If
Err_Syokika:
        Setting_Syokika()
        GoTo Save
    End Sub
    '
    ' 初期設定
    Public Sub Setting_Syokika()
        ' Must match the defaults given to GetIni in INI_Save_Load: a missing key takes the GetIni
        ' default, while a missing or unreadable file takes these.
        Convert_Jpeg_Quality = 85
        Output_Sort_Flg = 0
        '
        chkPDFMake_Flg = 1
        '
        Output_pdf_Directory = Environment.GetFolderPath(Environment.SpecialFolder.DesktopDirectory)
        Output_Overwrite_Save_Flg = 0
        ' CInt rounds the 80% width to a whole number, e.g. a 1920-pixel area gives 1536 and a
        ' 1366-pixel area gives 1092.8, stored as 1093.
        Defalt_Browser_Width = CInt(Screen.PrimaryScreen.WorkingArea.Width * 0.8)
        '
        PDF_Output_Version_Flg = 2                      '"Create_PDF_File_Sub"から呼び出される
        PDF_Image_Max_Size = 480                        '"Create_PDF_File_Sub"から呼び出される
        PDF_Image_Max_Size_Flg = 0                      '"Create_PDF_File_Sub"から呼び出される
        '
        MinCapture_SizeFlg = 0
        MinCapture_Width = 1024                           '"html_File_Screen_Capture"から呼び出される
        MinCapture_Height = 768                           '"html_File_Screen_Capture"から呼び出される
        MaxCapture_Width = 4096                           '"html_File_Screen_Capture"から呼び出される
        MaxCapture_Height = 10000                         '"html_File_Screen_Capture"から呼び出される
        MaxCapture_HSizeFlg = 0                           '"html_File_Screen_Capture"から呼び出される
    End Sub
    '
    Public Function Get_InternetShortcut_URL(ByVal InternetShortcut_FileName As String) As String
        ' A .url Internet shortcut uses INI layout, so its target is the URL key of the
        ' InternetShortcut section; a missing or empty key returns and stores an empty string.
        clipping_Page_URL = GetIni("InternetShortcut", "URL", "", InternetShortcut_FileName)
        Return clipping_Page_URL
    End Function
    '
    Public Function FilePath_Combine(ByVal FileName As String) As String
        If Not System.IO.Directory.Exists(Output_pdf_Directory) Then
            Output_pdf_Directory = Environment.GetFolderPath(Environment.SpecialFolder.DesktopDirectory)
        End If
        Return Path.Combine(Output_pdf_Directory, FileName)
    End Function
    '
    Public Sub Output_pdf_Path_Overwrite_Check()
        ' An existing file is handled by Output_Overwrite_Save_Flg: 0 asks, 1 overwrites, 2 always
        ' picks a numbered name, and any other value keeps the path; a path with no file is never
        ' changed.
        If File.Exists(Output_pdf_Path) Then
            Select Case Output_Overwrite_Save_Flg
                Case 0
                    ' Yes keeps the path so the file is overwritten; No leaves the Select and the
                    ' numbered name below is used.
                    If MessageBox.Show(Output_pdf_Path & vbCrLf_str & "は、既に存在します。" & vbCrLf_str & "上書きしますか？", _
                            "上書きの確認", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
                        Exit Sub
                    End If
                Case 1
                    Exit Sub
                Case 2
                Case Else
                    Exit Sub
            End Select
            '
            Dim No As Integer = 0
            ' The counter goes in brackets before the extension: for a.pdf the candidates are
            ' a[0].pdf, a[1].pdf and so on, and the first that does not exist becomes
            ' Output_pdf_Path.
            Dim FilePath_Pattern As String = Path.Combine(Path.GetDirectoryName(Output_pdf_Path), Path.GetFileNameWithoutExtension(Output_pdf_Path) & "[")
            Dim output_path_buf As String
            '
            Do
                output_path_buf = FilePath_Pattern & No.ToString & "]" & Path.GetExtension(Output_pdf_Path)
                If Not File.Exists(output_path_buf) Then
                    Output_pdf_Path = output_path_buf
                    Exit Do
                End If
                No += 1
                ' DoEvents keeps the window responsive during a long search; if every number below
                ' Integer.MaxValue is taken, the loop ends with the path unchanged.
                Application.DoEvents()
            Loop While No < Integer.MaxValue
        End If
    End Sub
    '
    Public Sub Value_Overflow_Range_Check_Set(ByRef CheckValue As Integer, ByVal Renge_Object As Object, ByVal Defalt_Value As Integer)
        ' Renge_Object is late-bound, so any object exposing Minimum, Maximum and Value works, and
        ' Nothing leaves CheckValue alone; e.g. with range 1 to 100, CheckValue 150 and default
        ' 85, both CheckValue and Value become 85.
        Try
            If Renge_Object IsNot Nothing Then
                If CheckValue < Renge_Object.Minimum OrElse CheckValue > Renge_Object.Maximum Then
                    CheckValue = Defalt_Value
                End If
                Renge_Object.Value = CheckValue
            End If
        Catch ex As Exception
            ' A missing member or a rejected Value lands here, resetting only CheckValue to the
            ' default.
            CheckValue = Defalt_Value
        End Try
    End Sub
    '
    ' InputBox
    Public InputBox_Str As String = ""
    Public InputBox_text As String = ""
    Public InputBox_title As String = ""
    Public InputBox_default_str As String = ""
    ''' <summary>
    ''' The arguments reach frmInputBox through these module fields; InputBox_Str is cleared first,
    ''' so the result is whatever the dialog leaves in it, or an empty string if it sets nothing.
    ''' </summary>
    Public Function InputBox_Show(ByVal text As String, ByVal title As String, ByVal default_str As String) As String
        InputBox_Str = ""
        InputBox_text = text
        InputBox_title = title
        InputBox_default_str = default_str
        frmInputBox.ShowDialog()
        Return InputBox_Str
    End Function
End Module
