''' <summary>
''' Runs the module's image-to-PDF routines through their shared settings and reads the result back
''' with Pdf_Pages. xUnit makes a new instance for each test, so every test gets its own temp folder
''' in dir, and the constructor resets the flags the conversions read: overwrite mode 1, no sorting,
''' no size limit and no cancel. Convert_Files points Output_pdf_Path at out.pdf, sets the file
''' list, runs Convert_Image_to_PDF and returns one "WxH" per page.
''' </summary>
Public Class ImagePdfTests
    Private ReadOnly dir As String = New_Temp_Dir()

    Public Sub New()
        Output_Overwrite_Save_Flg = 1
        Output_Sort_Flg = 0
        PDF_Image_Max_Size_Flg = 0
        Capture_Cancel_Flg = 0
    End Sub

    Private Function Convert_Files(ByVal ParamArray files As String()) As String()
        Output_pdf_Path = Path.Combine(dir, "out.pdf")
        Convert_Image_FilePath_List = files
        Convert_Image_to_PDF()
        ' The File.Exists check gives an empty array for a run that writes no PDF, such as one
        ' with only unreadable files, instead of failing inside Pdf_Pages.
        Return If(File.Exists(Output_pdf_Path), Pdf_Pages(Output_pdf_Path), New String() {})
    End Function

    <Fact>
    Public Sub Images_Of_Several_Formats_Become_One_Page_Each_In_The_Order_Given()
        ' A culture with a decimal comma still writes the page size 150×112.5 with a dot.
        Dim culture As Globalization.CultureInfo = Threading.Thread.CurrentThread.CurrentCulture
        Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("de-DE")
        Dim pages As String()
        ' Finally restores the culture even if the conversion throws, so later tests on this
        ' thread do not run in de-DE.
        Try
            pages = Convert_Files(Make_Image(Path.Combine(dir, "b.png"), 200, 150, Imaging.ImageFormat.Png),
                                  Make_Image(Path.Combine(dir, "c.jpg"), 300, 200, Imaging.ImageFormat.Jpeg),
                                  Make_Image(Path.Combine(dir, "a.gif"), 150, 250, Imaging.ImageFormat.Gif))
        Finally
            Threading.Thread.CurrentThread.CurrentCulture = culture
        End Try
        Assert.Equal(3, Convert_Image_to_PDF_ret)
        ' The pages keep the order given, b, c, a, not name order, because the constructor cleared
        ' Output_Sort_Flg.
        Assert.Equal({"200x150", "300x200", "150x250"}, pages)
        Dim pdf As String = File.ReadAllText(Output_pdf_Path, Text.Encoding.ASCII)
        ' 150 × 150 / 200 = 112.5 keeps the first image's 200x150 ratio on a page 150 wide.
        Assert.Contains("/MediaBox  [ 0 0 150 112.5 ]", pdf)
        Assert.Contains("q 150 0 0 112.5 0 0 cm /Im0 Do Q", pdf)
    End Sub

    <Fact>
    Public Sub Sort_Flag_Orders_Pages_By_File_Name()
        Dim b As String = Make_Image(Path.Combine(dir, "b.png"), 20, 10, Imaging.ImageFormat.Png)
        Dim a As String = Make_Image(Path.Combine(dir, "a.bmp"), 10, 10, Imaging.ImageFormat.Bmp)
        Output_Sort_Flg = 1
        ' Given b then a, sorting puts a.bmp (10x10) before b.png (20x10).
        Assert.Equal({"10x10", "20x10"}, Convert_Files(b, a))

        ' In a ZIP file the items are sorted by Name, also those one folder down.
        Convert_Image_FilePath_List = {Make_Zip(Path.Combine(dir, "s.zip"), ("WebPDF_sort_c.png", 30), ("sub/WebPDF_sort_a.png", 10), ("WebPDF_sort_b.png", 20))}
        Convert_Zip_Image_to_PDF()
        Temp_Image_Delete_For_PDF()
        ' 10, 20, 30 is sub/WebPDF_sort_a, then _b, then _c, so the folder name plays no part in
        ' the order.
        Assert.Equal({"10x10", "20x10", "30x10"}, Pdf_Pages(Output_pdf_Path))
    End Sub

    <Fact>
    Public Sub Max_Size_Flag_Scales_Images_To_The_Width_And_A_Failed_Scale_Gives_The_Placeholder()
        PDF_Image_Max_Size_Flg = 1
        PDF_Image_Max_Size = 100
        ' 200x150 scaled to width 100 is 100x75; 2000x1 would be 0.05 pixels high, and the test
        ' expects the Cannot_Read_Image resource as that page instead.
        Dim pages As String() = Convert_Files(Make_Image(Path.Combine(dir, "a.png"), 200, 150, Imaging.ImageFormat.Png),
                                              Make_Image(Path.Combine(dir, "wide.png"), 2000, 1, Imaging.ImageFormat.Png))
        Dim placeholder As Image = My.Resources.Cannot_Read_Image
        Assert.Equal({"100x75", placeholder.Width & "x" & placeholder.Height}, pages)
    End Sub

    <Fact>
    Public Sub Unreadable_Image_Gets_No_Page_And_Nothing_Readable_Makes_No_PDF()
        Dim bad As String = Path.Combine(dir, "bad.png")
        File.WriteAllText(bad, "not an image")
        ' A .png holding text makes no page; with no page at all no PDF is written and the return
        ' is -99, while with a readable image beside it the return counts its one page.
        Assert.Empty(Convert_Files(bad))
        Assert.Equal(-99, Convert_Image_to_PDF_ret)

        Assert.Equal({"20x10"}, Convert_Files(bad, Make_Image(Path.Combine(dir, "ok.png"), 20, 10, Imaging.ImageFormat.Png)))
        Assert.Equal(1, Convert_Image_to_PDF_ret)
    End Sub

    <Fact>
    Public Sub Captured_Page_Taller_Than_One_Page_Is_Cut_Into_Pages()
        Output_pdf_Path = Path.Combine(dir, "web.pdf")
        ' At width 300 a page is 300 * 297 / 210 = 424 pixels high, so 1000 pixels give 3 pages.
        Image_To_Pdf_Convert_For_Web(New Bitmap(300, 1000))
        ' Two slices of 424 pixels leave 1000 - 848 = 152 for the third page.
        Assert.Equal(3, Convert_Image_to_PDF_ret)
        Assert.Equal(3, Pdf_Pages(Output_pdf_Path).Length)

        Image_To_Pdf_Convert_For_Web(Nothing)
        Assert.Equal(-99, Convert_Image_to_PDF_ret)
    End Sub

    <Fact>
    Public Sub Overwrite_Check_Keeps_Or_Numbers_The_Name_By_Mode()
        Dim target As String = Path.Combine(dir, "a.pdf")
        Output_Overwrite_Save_Flg = 2
        Output_pdf_Path = target
        Output_pdf_Path_Overwrite_Check()
        Assert.Equal(target, Output_pdf_Path)

        File.WriteAllText(target, "")
        ' In mode 2 an existing file gives the first free numbered name, a[0], then a[1] once a[0]
        ' exists too; the check writes into Output_pdf_Path, so the target is set again before
        ' each call.
        Output_pdf_Path_Overwrite_Check()
        Assert.Equal(Path.Combine(dir, "a[0].pdf"), Output_pdf_Path)
        File.WriteAllText(Output_pdf_Path, "")
        Output_pdf_Path = target
        Output_pdf_Path_Overwrite_Check()
        Assert.Equal(Path.Combine(dir, "a[1].pdf"), Output_pdf_Path)

        ' Mode 1 and the unknown mode 7 keep the path even though a.pdf and its numbered copies
        ' now exist.
        For Each mode As Byte In {1, 7}
            Output_Overwrite_Save_Flg = mode
            Output_pdf_Path = target
            Output_pdf_Path_Overwrite_Check()
            Assert.Equal(target, Output_pdf_Path)
        Next
    End Sub
End Class
