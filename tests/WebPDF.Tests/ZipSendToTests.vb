''' <summary>
''' Checks the ZIP conversion end to end, with the temp copies it makes, and the Send To shortcut
''' made through WshShell, whose shortcut file holds the target path as plain text so ReadAllText
''' can compare it with the assembly's path.
''' </summary>
Public Class ZipSendToTests

    <Fact>
    Public Sub Zip_Of_Images_Becomes_A_Page_Per_Image_And_Its_Temp_Copies_Go()
        Dim dir As String = New_Temp_Dir()
        ' Two images share a name, and a file of the temp folder already has it; the copies are
        ' renamed, and each page still shows its own image.
        Dim zip_Path As String = Make_Zip(Path.Combine(dir, "pics.zip"), ("WebPDF_zip_1.png", 10), ("sub/WebPDF_zip_2.jpg", 20), ("WebPDF_zip_3.gif", 30), ("notes.txt", 40), ("sub/WebPDF_zip_1.png", 50))
        Dim other_File As String = Make_Image(Path.Combine(Temp_Folder_Path, "WebPDF_zip_1.png"), 60, 60, Imaging.ImageFormat.Png)
        Output_Sort_Flg = 0
        Output_Overwrite_Save_Flg = 1
        Output_pdf_Path = Path.Combine(dir, "pics.pdf")
        Convert_Image_FilePath_List = {zip_Path}
        Convert_Zip_Image_to_PDF()

        ' Four pages, since notes.txt is skipped; the order 10, 20, 50, 30 shows the sub folder's
        ' two images taking the folder's place, where its first entry came, before WebPDF_zip_3.
        Assert.Equal(4, Convert_Image_to_PDF_ret)
        Assert.Equal({"10x10", "20x10", "50x10", "30x10"}, Pdf_Pages(Output_pdf_Path))
        Dim temp_Copy As String = Path.Combine(Temp_Folder_Path, "WebPDF_zip_2.jpg")
        Assert.True(File.Exists(temp_Copy))
        Temp_Image_Delete_For_PDF()
        Assert.False(File.Exists(temp_Copy))
        ' The delete removes only the copies the conversion made, not the file of the same name
        ' that was there before.
        Assert.True(File.Exists(other_File))
        File.Delete(other_File)
    End Sub

    <Fact>
    Public Sub Send_To_Shortcut_Is_Made_And_Deleted_And_The_Button_Follows()
        Dim link As String = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.SendTo), "WebPDF.lnk")
        Dim button As Button = My.Forms.frmMain.Button9

        SendTo_Check(1)
        Assert.True(File.Exists(link))
        Assert.Equal(GetType(frmMain).Assembly.Location, File.ReadAllText(link))
        ' While the shortcut exists the button offers deletion (削除), and once it is gone, creation
        ' (作成).
        Assert.Contains("削除", button.Text)

        SendTo_Check(2)
        Assert.False(File.Exists(link))
        Assert.Contains("作成", button.Text)
        Assert.True(button.Enabled)
    End Sub
End Class
