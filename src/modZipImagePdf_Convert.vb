Imports System
Imports System.IO
Imports System.Threading

Module modZipImagePdf_Convert

    ''' <summary>
    ''' Shell file-operation flags, combined with Or for Folder.CopyHere.
    ''' </summary>
    Const FOF_SILENT As Integer = &H4
    Const FOF_RENAMEONCOLLISION As Integer = &H8
    Const FOF_NOCONFIRMATION As Integer = &H10
    Const FOF_NOERRDIALOG As Integer = &H400
    '
    Public t_Convert_ZipImage_to_PDF As New Thread(AddressOf Convert_Zip_Image_to_PDF)
    '
    Public copy_fileObject As New System.Collections.ArrayList()
    Public temp_imgfile_path As String = ""
    Public temp_imgfile_path_List As New System.Collections.ArrayList()
    '
    Public ReadOnly Temp_Folder_Path As String = Path.GetTempPath
    '
    ' 実行
    Public Function Now_Temp_Image_Get_for_PDF(ByVal temp_imgfile_Page_No As Integer) As System.Drawing.Image
        ' Returns Nothing whenever the copy, the lookup of the new file or the image load fails,
        ' so callers must check the result.
        Dim buf_Image As System.Drawing.Image

        Dim copy_file As Object = Nothing
        Try
            copy_file = copy_fileObject(temp_imgfile_Page_No)
            ' The shell copy shows no progress, prompt or error dialog, and a name already in the
            ' folder gets a new one.
            Dim old_temp_files As String() = Directory.GetFiles(Temp_Folder_Path)
            objOutput.CopyHere(copy_file, FOF_SILENT Or FOF_RENAMEONCOLLISION Or FOF_NOCONFIRMATION Or FOF_NOERRDIALOG)
            ' A renamed copy, or a display name without its extension, differs from copy_file.Name,
            ' so the copy is the file that CopyHere added to the folder.
            temp_imgfile_path = Directory.GetFiles(Temp_Folder_Path).Except(old_temp_files).FirstOrDefault
            temp_imgfile_path_List.Add(temp_imgfile_path)                        '後で消す
        Catch ex As Exception
            temp_imgfile_path = ""
            Exit Function
        End Try
        copy_file = Nothing
        ' If CopyHere added no new file, FirstOrDefault gives Nothing, File.Exists is False and
        ' the page is skipped; that Nothing is still listed but compares equal to "" and is passed
        ' over when deleting.
        If IO.File.Exists(temp_imgfile_path) Then
            Try
                buf_Image = Image.FromFile(temp_imgfile_path)
            Catch ex As Exception
                ' 画像として開けない時は、スキップ
                Exit Function
            End Try
        Else
            ' 取り出しに失敗した時は、スキップ
            Exit Function
        End If
        Return buf_Image
    End Function
    '
    ' temp_imgfileの一時使った、画像を削除
    Public Sub Temp_Image_Delete_For_PDF()
        If temp_imgfile_path_List Is Nothing Then Exit Sub
        '
        For Each DelFilePath As String In temp_imgfile_path_List
            Try
                If DelFilePath <> "" AndAlso IO.File.Exists(DelFilePath) Then
                    IO.File.Delete(DelFilePath)
                End If
            Catch ex As Exception
            End Try
        Next
        temp_imgfile_path_List.Clear()
        ' The list is left as Nothing, so it must be recreated before the next conversion adds to
        ' it.
        temp_imgfile_path_List = Nothing
    End Sub
    Public objOutput As Object = Nothing
    '
    ' 取り出す画像を、名前順に並べ替え
    Public Sub copy_fileObject_Sort_Sub()
        ' Names are read by late binding and compared with String.Compare under the current
        ' culture, so "p10" sorts before "p2".
        copy_fileObject.Sort(Comparer(Of Object).Create(Function(a As Object, b As Object) String.Compare(a.Name, b.Name)))
    End Sub
    '
    'ZipFileを、テンポラリフォルダへ「解凍」
    Public Function ExtractZip_Image(ByVal ZipFile As String) As Boolean
        Try
            copy_fileObject.Clear()
            '
            Dim objApp As Object = CreateObject("Shell.Application")
            Dim objDir As Object = objApp.NameSpace(ZipFile)
            objOutput = objApp.NameSpace(Temp_Folder_Path)
            '
            For Each objItem As Object In objDir.Items
                Dim str_item_path As String = objItem.Path
                ' Only the archive's top level and one level of subfolders are searched; an image
                ' two folders deep is not collected.
                If objItem.IsFolder Then
                    Dim objDir_sub As Object = objApp.NameSpace(str_item_path)
                    For Each objItem_sub As Object In objDir_sub.Items
                        ' The extension is lower-cased, so "A.JPG" matches while "b.webp" does
                        ' not.
                        Select Case Path.GetExtension(objItem_sub.Path.ToString).ToLower
                            Case ".jpg", ".jpeg", ".bmp", ".gif", ".png"
                                ' 画像だった場合                            
                                copy_fileObject.Add(objItem_sub)
                        End Select
                    Next
                    objDir_sub = Nothing
                Else
                    ' 画像だった場合
                    Select Case Path.GetExtension(objItem.Path.ToString).ToLower
                        Case ".jpg", ".jpeg", ".bmp", ".gif", ".png"
                            copy_fileObject.Add(objItem)
                    End Select
                End If
            Next
            objApp = Nothing
            objDir = Nothing
            ' 
            If Output_Sort_Flg <> 0 Then
                copy_fileObject_Sort_Sub()
            End If
            '
            Return True
        Catch ex As Exception
            MessageBox.Show(ex.Message, "予期しないエラー2", _
                    MessageBoxButtons.OK, _
                    MessageBoxIcon.Error, _
                    MessageBoxDefaultButton.Button1, _
                    MessageBoxOptions.DefaultDesktopOnly)
            Return False
        End Try
    End Function
    '
    Public Sub Convert_Zip_Image_to_PDF()
        ' Only the first path in Convert_Image_FilePath_List is converted.
        If ExtractZip_Image(Convert_Image_FilePath_List(0)) = False Then
            '
            Convert_Image_to_PDF_ret = -99
            '
            Exit Sub
        End If
        '
        If copy_fileObject.Count <= 0 Then
            Convert_Image_to_PDF_ret = -99
            Exit Sub
        End If
        ' Recreated because Temp_Image_Delete_For_PDF leaves this list as Nothing.
        temp_imgfile_path_List = New System.Collections.ArrayList()
        For Item_No As Integer = 0 To copy_fileObject.Count - 1
            Try
                Dim convert_Image As System.Drawing.Image = Now_Temp_Image_Get_for_PDF(Item_No)
                If convert_Image IsNot Nothing Then
                    Convert_Image_List.Add(convert_Image)
                End If
            Catch ex As Exception
            End Try
            ' ステータスに、ファイル名表示
            Convert_Image_to_PDF_State_str = "Loading Image..." & vbCrLf_str & copy_fileObject(Item_No).Name
            '
            If frmPDFConvert.IsDisposed Then
                ' If the progress form was closed, the images loaded so far are disposed and no PDF
                ' is made.
                PDF_Files_Dispose_Sub()
                GoTo Clear_List
            End If
            System.Windows.Forms.Application.DoEvents()
        Next
        ' 
        Create_PDF_File_Sub()
' Whether the PDF was made or the form was closed, the collected entries are dropped so the next
' archive starts empty.
Clear_List:
        '
        If copy_fileObject IsNot Nothing Then
            copy_fileObject.Clear()
        End If
        copy_fileObject = New System.Collections.ArrayList()
    End Sub
End Module
