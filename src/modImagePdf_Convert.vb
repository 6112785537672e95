' Turns a list of image files into one PDF with a page per image. Each page is sized to its image
' at 0.75 points per pixel and shows the image as an embedded JPEG. Convert_Image_to_PDF is the
' worker thread's entry: it sorts and loads the files into Convert_Image_List, then calls
' Create_PDF_File_Sub. That sub writes the header, catalog and page tree, then three objects per
' image, then the cross-reference table and trailer, recording each object's byte offset as it
' goes. Progress goes to Convert_Image_to_PDF_State_str and the result to
' Convert_Image_to_PDF_ret. Any run past the empty-list check ends in PDF_Files_Dispose_Sub, which
' clears the path list, so callers must set it again before each run.
Imports System.Drawing
Imports System.Drawing.Imaging
Imports System.Drawing.Drawing2D
Imports System.IO
Imports System.Text

Module modImagePdf_Convert

    ''' <summary>
    ''' Byte buffer for the part of the file not yet written; it is flushed to fs and cleared after
    ''' the page tree and after each image.
    ''' </summary>
    Public ary_pdf_file As New ArrayList
    ''' <summary>
    ''' Byte offsets of objects 1, 2, 3, ... in object-number order, as Long. The xref table is
    ''' written straight from this list, so entries must be added in exactly that order.
    ''' </summary>
    Public ary_pdf_byte_head As New ArrayList
    ''' <summary>
    ''' Created once when the module loads. A .NET Thread can be started only once, so a second
    ''' conversion needs a new Thread object.
    ''' </summary>
    Public t_Convert_Image_to_PDF As New System.Threading. _
           Thread(AddressOf Convert_Image_to_PDF)
    ''' <summary>
    ''' Kept at module level so PDF_Files_Dispose_Sub, and through it PDF_File_Making_Abort_Sub, can
    ''' close the file mid-run.
    ''' </summary>
    Public fs As FileStream = Nothing

    ''' <summary>
    ''' Templates are filled with String.Replace. A placeholder token must not appear anywhere else
    ''' in the same template. The trailing space separates entries in the Kids list and is trimmed
    ''' for /Contents.
    ''' </summary>
    Private ReadOnly pdf_indicate_obj As String = "NO 0 R "
    ''' <summary>
    ''' CC becomes the object number. The object bodies below start with a line break, because this
    ''' header is written without one.
    ''' </summary>
    Private ReadOnly pdf_obj_Name As String = "CC 0 obj"

    ''' <summary>
    ''' VER becomes a single digit (PDF_Output_Version_Flg + 3), so the default flag of 2 gives
    ''' %PDF-1.5.
    ''' </summary>
    Private ReadOnly pdf_header_start As String = _
            "%PDF-1.VER" & vbCrLf_str & "%TageSP" & vbCrLf_str

    ''' <summary>
    ''' Objects 1 and 2 have fixed numbers, which is why image objects start at 3.
    ''' </summary>
    Private ReadOnly pdf_1st_obj As Byte() = _
            Encoding.ASCII.GetBytes("1 0 obj" & vbCrLf_str & _
                            "<<" & vbCrLf_str _
                            & "/Type /Catalog" & vbCrLf_str _
                            & "/Pages 2 0 R" & vbCrLf_str _
                            & ">>" & vbCrLf_str & "endobj" & vbCrLf_str)

    ''' <summary>
    ''' The page tree is split into three fixed pieces so the Kids references and the page count can
    ''' be written between them.
    ''' </summary>
    Private ReadOnly pdf_2nd_obj_Kids As Byte() = _
        Encoding.ASCII.GetBytes("2 0 obj" & vbCrLf_str & _
                                "<</Type /Pages" & vbCrLf_str & _
                                "/Kids [ ")

    Private ReadOnly pdf_2nd_obj_Count As Byte() = _
        Encoding.ASCII.GetBytes("]" & vbCrLf_str & _
                                "/Count ")

    Private ReadOnly pdf_2nd_obj_End As Byte() = _
        Encoding.ASCII.GetBytes(vbCrLf_str & ">>" & vbCrLf_str &
                                "endobj" & vbCrLf_str)

    Private ReadOnly pdf_3rd_obj_Start As Byte() = _
            Encoding.ASCII.GetBytes(vbCrLf_str & "<<" & vbCrLf_str & _
                                "/Type /Page" & vbCrLf_str & _
                                "/Parent 2 0 R" & vbCrLf_str & _
                                "/MediaBox  [ 0 0 ")

    ''' <summary>
    ''' WW and HH become the page width and height in points.
    ''' </summary>
    Private ReadOnly pdf_3rd_obj_MediaBoxSize As String = "WW HH ]"

    Private ReadOnly pdf_3rd_obj_Resources As Byte() = _
        Encoding.ASCII.GetBytes(vbCrLf_str & "/Resources << /ProcSet [ /PDF /ImageB ]" & _
                                vbCrLf_str)

    ''' <summary>
    ''' XX becomes the image object number. The closing &gt;&gt; ends the /Resources dictionary
    ''' opened just above.
    ''' </summary>
    Private ReadOnly pdf_3rd_obj_XObject As String = "/XObject << /Im0 XX 0 R >>" & _
                                vbCrLf_str & ">>"

    Private ReadOnly pdf_3rd_obj_Contents As Byte() = _
        Encoding.ASCII.GetBytes(vbCrLf_str & "/Contents ")

    Private ReadOnly pdf_3rd_obj_End As Byte() = _
        Encoding.ASCII.GetBytes(vbCrLf_str & ">>" & vbCrLf_str &
                                "endobj" & vbCrLf_str)

    ''' <summary>
    ''' Ends with a slash so the size template that follows completes the /Width key.
    ''' </summary>
    Private ReadOnly pdf_4th_obj_Start As Byte() = _
        Encoding.ASCII.GetBytes(vbCrLf_str & "<<" & vbCrLf_str & _
                                "/Type /XObject" & vbCrLf_str & _
                                "/Subtype /Image" & vbCrLf_str & _
                                "/")
    Private ReadOnly pdf_4th_obj_ImageSize As String = "Width AA /Height BB"

    Private ReadOnly pdf_4th_obj_Filter As Byte() = _
            Encoding.ASCII.GetBytes(vbCrLf_str & _
                                "/BitsPerComponent 8" & vbCrLf_str & _
                                "/ColorSpace /DeviceRGB" & vbCrLf_str & _
                                "/Filter /DCTDecode" & vbCrLf_str)

    ''' <summary>
    ''' LLLLL becomes the exact byte length of the JPEG data placed after "stream".
    ''' </summary>
    Private ReadOnly pdf_4th_obj_Length As String = "/Length LLLLL" & vbCrLf_str _
                                & ">>" & vbCrLf_str & "stream" & vbCrLf_str

    Private ReadOnly pdf_4th_obj_End As Byte() = _
        Encoding.ASCII.GetBytes(vbCrLf_str & _
                                "endstream" & vbCrLf_str & _
                                "endobj" & vbCrLf_str)

    ''' <summary>
    ''' LLLLL here is the byte length of the drawing commands in the content stream.
    ''' </summary>
    Private ReadOnly pdf_5th_obj_Length As String = vbCrLf_str & "<< /Length LLLLL >>" _
                & vbCrLf_str & "stream" & vbCrLf_str

    ''' <summary>
    ''' The cm matrix scales the image's unit square to WW by HH points at the origin. For a 640×480
    ''' image this gives "q 480 0 0 360 0 0 cm /Im0 Do Q".
    ''' </summary>
    Private ReadOnly pdf_5th_obj_ShowSize As String = "q WW 0 0 HH 0 0 cm /Im0 Do Q"

    Private ReadOnly pdf_5th_obj_End As Byte() = _
        Encoding.ASCII.GetBytes(vbCrLf_str & _
                                "endstream" & vbCrLf_str & _
                                "endobj" & vbCrLf_str)

    Private ReadOnly pdf_xref_Start As Byte() = _
        Encoding.ASCII.GetBytes("xref" & vbCrLf_str)

    ''' <summary>
    ''' MM is the number of xref entries: one per recorded offset plus the free entry for object 0.
    ''' </summary>
    Private ReadOnly pdf_xref_objCount As String = "0 MM" & vbCrLf_str

    ''' <summary>
    ''' Head of the free list, standing for object 0, which is never used.
    ''' </summary>
    Private ReadOnly pdf_xref_ZERO As Byte() = _
        Encoding.ASCII.GetBytes("0000000000 65535 f" & vbCrLf_str)

    ''' <summary>
    ''' QQQQQQQQQQ becomes the object's offset, zero-padded to ten digits.
    ''' </summary>
    Private ReadOnly pdf_xref_objStartPos As String = "QQQQQQQQQQ 00000 n" & vbCrLf_str

    ''' <summary>
    ''' MM matches the count in the xref subsection header.
    ''' </summary>
    Private ReadOnly pdf_trailer As String = "trailer" & vbCrLf_str &
                            "<<" & vbCrLf_str & _
                            "/Size MM" & vbCrLf_str & _
                            "/Root 1 0 R" & vbCrLf_str & _
                            ">>" & vbCrLf_str

    ''' <summary>
    ''' TTT becomes the file offset of the "xref" keyword.
    ''' </summary>
    Private ReadOnly pdf_startxref_EOF As String = "startxref" & vbCrLf_str & _
                                "TTT" & vbCrLf_str & "%%EOF" & vbCrLf_str

    ''' <summary>
    ''' Input paths. It is set to Nothing after every run that reaches PDF_Files_Dispose_Sub, and
    ''' reading .Length on Nothing would throw.
    ''' </summary>
    Public Convert_Image_FilePath_List As String() = Nothing
    Public Output_pdf_Directory As String = _
           Environment.GetFolderPath(Environment.SpecialFolder.DesktopDirectory)
    ''' <summary>
    ''' Used both to create the PDF and, in PDF_File_Making_Abort_Sub, to offer deleting it.
    ''' </summary>
    Public Output_pdf_Path As String

    Public Convert_Image_List As New ArrayList

    Public Convert_Image_to_PDF_ret As Integer = 0
    Public Convert_Image_to_PDF_State_str As String = "Now Loading..."
    ''' <summary>
    ''' Values outside 1..100 are reset to 85 when a non-JPEG image is encoded.
    ''' </summary>
    Public Convert_Jpeg_Quality As Integer = 85
    ''' <summary>
    ''' Added to 3 to give the PDF minor version. Values above 4 are reset to 2 before the header is
    ''' written.
    ''' </summary>
    Public PDF_Output_Version_Flg As Byte = 2
    ''' <summary>
    ''' Target width in pixels when PDF_Image_Max_Size_Flg is nonzero.
    ''' </summary>
    Public PDF_Image_Max_Size As Integer = 480
    ''' <summary>
    ''' Treated as a Boolean: any nonzero value turns on resizing.
    ''' </summary>
    Public PDF_Image_Max_Size_Flg As Byte = 0
    ' 0 keeps the pages in the order given; any other value sorts them by file name.
    Public Output_Sort_Flg As Byte = 0

    ''' <summary>
    ''' Only the file names are compared, using a culture-sensitive String.Compare. For example,
    ''' C:\b\1.jpg sorts before C:\a\2.jpg.
    ''' </summary>
    Public Sub Convert_Image_FilePath_List_Sort_Sub()
        If Output_Sort_Flg <> 0 Then
            Array.Sort(Convert_Image_FilePath_List, Function(a As String, b As String) String.Compare(Path.GetFileName(a), Path.GetFileName(b)))
        End If
    End Sub

    ''' <summary>
    ''' Loads every readable image into Convert_Image_List, then builds the PDF from them.
    ''' </summary>
    Public Sub Convert_Image_to_PDF()

        '仮にIamge_FilePat_List.Lengthが0なら、中断 2012/12/03
        If Convert_Image_FilePath_List.Length <= 0 Then
            ' Result codes: -99 means nothing to convert, -1 means cancelled or failed (a failed
            ' write, or a failed cut of a web page), and a positive value is the page count.
            Convert_Image_to_PDF_ret = -99
            Exit Sub
        End If

        Call Convert_Image_FilePath_List_Sort_Sub()

        ' Kept undisposed in Convert_Image_List until Create_PDF_File_Sub or PDF_Files_Dispose_Sub
        ' releases it. An image from Image.FromFile keeps its source file open until then.
        Dim img As Image
        Dim bmpSmall As Bitmap
        Dim g As Graphics

        ' Missing files, other extensions and images that throw while loading are skipped
        ' silently, so the page count can be lower than the number of paths.
        For Each _fpath As String In Convert_Image_FilePath_List
            Try
                If File.Exists(_fpath) Then
                    Select Case Path.GetExtension(_fpath).ToLower
                        Case ".jpg", ".jpeg", ".png", ".gif", ".bmp"
                            img = Image.FromFile(_fpath)

                            If PDF_Image_Max_Size_Flg Then
                                Try
                                    ' Each image is scaled to exactly the target width, smaller
                                    ' ones too, keeping its aspect ratio with integer division.
                                    ' 1920×1080 at 480 gives 480×270. 1000×1 gives a height of 0,
                                    ' the Bitmap constructor throws, and the placeholder image is
                                    ' used instead.
                                    bmpSmall = New Bitmap(PDF_Image_Max_Size, _
                                                        ((img.Height * PDF_Image_Max_Size) _
                                                            \ img.Width))
                                    Using bmpSmall
                                        g = Graphics.FromImage(bmpSmall)
                                        Using g
                                            g.SmoothingMode = _
                                                SmoothingMode.HighQuality
                                            g.PixelOffsetMode = _
                                                PixelOffsetMode.HighQuality
                                            g.InterpolationMode = _
                                                InterpolationMode.HighQualityBicubic
                                            g.DrawImage(img, 0, 0, bmpSmall.Width, bmpSmall.Height)

                                            If g IsNot Nothing Then g.Dispose()

                                            img.Dispose()
                                            ' The clone outlives bmpSmall's disposal and becomes
                                            ' the image stored in the list.
                                            img = bmpSmall.Clone
                                            bmpSmall.Dispose()
                                        End Using
                                    End Using
                                Catch _ex As Exception
                                    img.Dispose()
                                    img = My.Resources.Cannot_Read_Image
                                End Try
                            End If
                            Convert_Image_List.Add(img)
                        Case Else
                    End Select
                End If
            Catch ex As Exception

            End Try

            ' Read by the UI for progress display.
            Convert_Image_to_PDF_State_str = "Loading Image..." & vbCrLf_str &
                                            Path.GetFileName(_fpath)

            ' Loading stops when the form is closed, and the images loaded so far are disposed.
            ' Otherwise DoEvents keeps the UI responsive between files.
            If frmPDFConvert.IsDisposed Then
                PDF_Files_Dispose_Sub()
                Exit Sub
            Else
                Application.DoEvents()
            End If
        Next

        ' Runs even if no image was loaded; Create_PDF_File_Sub then reports -99.
        Call Create_PDF_File_Sub()
    End Sub

    ''' <summary>
    ''' Writes the PDF in three flushes: the header and page tree, each image's objects, then the
    ''' xref table and trailer. Every exit path goes through Next_Dispose_Proc.
    ''' </summary>
    Public Sub Create_PDF_File_Sub()
        Dim pdf_file_setsumei As Byte()
        Dim nextobj_head As Integer
        Dim pdf_obj_str As String
        Dim obj_pos As Long
        Dim byte_head_No As Integer
        Dim xref_str As String

        Try
            '取得したイメージオブジェクトが0なら、中断 2012/12/03
            If Convert_Image_List.Count <= 0 Then
                Convert_Image_to_PDF_ret = -99
                GoTo Next_Dispose_Proc
            End If
        Catch ex As Exception
            Convert_Image_to_PDF_ret = -99
            GoTo Next_Dispose_Proc
        End Try

        ' Fresh lists are needed because PDF_Files_Dispose_Sub sets both to Nothing.
        ary_pdf_file = New ArrayList
        ary_pdf_byte_head = New ArrayList
        fs = Nothing

        Application.DoEvents()

        Try
            ' Called before the stream is opened. FileMode.Create then truncates any existing file
            ' at the path.
            Call Output_pdf_Path_Overwrite_Check()
            fs = New FileStream(Output_pdf_Path, FileMode.Create, FileAccess.Write)
        Catch ex As Exception
            MessageBox.Show("ファイルの作成に失敗しました。" & vbCrLf_str & _
                            "上書きできないファイルか、" & vbCrLf_str & _
                            "書き込みできない場所への、" & vbCrLf_str & _
                            "出力指定である可能性が考えられます。", _
                        "ファイル作成エラー", MessageBoxButtons.OK, _
                        MessageBoxIcon.Exclamation)
            GoTo Next_Dispose_Proc
        End Try


        pdf_file_setsumei = Nothing

        If PDF_Output_Version_Flg < 0 OrElse PDF_Output_Version_Flg > 4 Then
            PDF_Output_Version_Flg = 2
        End If

        ary_pdf_file.AddRange(Encoding.ASCII.GetBytes(
                              pdf_header_start.Replace("VER", (PDF_Output_Version_Flg + 3).ToString)))

        ' Nothing has been written to fs yet, so the buffer count is the absolute offset of object
        ' 1.
        ary_pdf_byte_head.Add(CLng(ary_pdf_file.Count))

        ary_pdf_file.AddRange(pdf_1st_obj)

        ary_pdf_byte_head.Add(CLng(ary_pdf_file.Count))

        ary_pdf_file.AddRange(pdf_2nd_obj_Kids)

        ' Page objects are numbered 3, 6, 9, ... For two images the Kids list reads "3 0 R 6 0 R
        ' ".
        For nextobj_head = 3 To (Convert_Image_List.Count * 3) Step 3
            pdf_obj_str = pdf_indicate_obj.Replace("NO", nextobj_head.ToString)
            pdf_file_setsumei = Encoding.ASCII.GetBytes(pdf_obj_str)
            ary_pdf_file.AddRange(pdf_file_setsumei)

            pdf_file_setsumei = Nothing

            ' On cancel, only an empty file has been created.
            If frmPDFConvert.IsDisposed OrElse Capture_Cancel_Flg Then
                Convert_Image_to_PDF_ret = -1
                GoTo Next_Dispose_Proc
            End If
        Next

        ary_pdf_file.AddRange(pdf_2nd_obj_Count)

        pdf_file_setsumei = Encoding.ASCII.GetBytes(Convert_Image_List.Count.ToString)
        ary_pdf_file.AddRange(pdf_file_setsumei)
        ary_pdf_file.AddRange(pdf_2nd_obj_End)
        pdf_file_setsumei = Nothing

        Try
            fs.Write(CType(ary_pdf_file.ToArray(GetType(Byte)), Byte()), 0, _
                            ary_pdf_file.Count)
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Write_Error", MessageBoxButtons.OK, _
                            MessageBoxIcon.Error)
            Convert_Image_to_PDF_ret = -1
            GoTo Next_Dispose_Proc
        End Try

        ' From here on, offsets are fs.Length plus the bytes buffered so far for the current
        ' image.
        ary_pdf_file.Clear()

        Dim img As Image
        Dim image_byte As Byte()
        Dim binary_PDF As String
        Dim image_obj_Num As Integer
        Dim erro As Byte
        Dim myImageCodecInfo As ImageCodecInfo
        Dim myEncoderParameters As EncoderParameters
        Dim myEncoderParameter As EncoderParameter
        Dim ms As MemoryStream
        Dim ic As ImageConverter

        ' Image i uses objects 3(i+1) for the page, 3(i+1)+1 for the image and 3(i+1)+2 for the
        ' content stream.
        For i As Integer = 0 To Convert_Image_List.Count - 1
            img = CType(Convert_Image_List(i), Image)
            Convert_Image_to_PDF_State_str = "Converting Image to PDF..." &
                vbCrLf_str & (i + 1).ToString & " / " &
                Convert_Image_List.Count.ToString

            erro = 0

ReConvertProc:
            image_byte = Nothing

            Try
                ' JPEGs pass through with their existing bytes via ImageConverter. Anything else,
                ' including resized bitmaps, is re-encoded as JPEG because the image object
                ' declares /DCTDecode.
                If img.RawFormat.Equals(ImageFormat.Jpeg) Then
                    ic = New ImageConverter
                    image_byte = CType(ic.ConvertTo(img, GetType(Byte())), Byte())
                Else
                    ms = New MemoryStream
                    Using ms
                        myEncoderParameters = New EncoderParameters(1)

                        If (Convert_Jpeg_Quality <= 0 OrElse Convert_Jpeg_Quality > 100) Then
                            Convert_Jpeg_Quality = 85
                        End If

                        myEncoderParameter = New EncoderParameter(System.Drawing.Imaging.Encoder.Quality,
                                                         CLng(Convert_Jpeg_Quality))
                        myEncoderParameters.Param(0) = myEncoderParameter

                        ' When no JPEG encoder is found, the Save below falls back to the default
                        ' JPEG quality.
                        myImageCodecInfo = Get_Jpg_EncoderInfo()

                        If myImageCodecInfo IsNot Nothing Then
                            img.Save(ms, myImageCodecInfo, myEncoderParameters)
                        Else
                            img.Save(ms, ImageFormat.Jpeg)
                        End If

                        image_byte = ms.ToArray
                        ms.Close()
                        If myEncoderParameters IsNot Nothing Then myEncoderParameters.Dispose()
                    End Using
                End If
            Catch ex As Exception
                ' Retry ladder. The first failure retries with a Bitmap copy of the image. A
                ' failed copy, or a second failure, retries with the placeholder resource. A third
                ' failure skips the image's objects entirely and goes on to the next image.
                If erro = 0 Then
                    erro = 1
                    Try
                        img = New Bitmap(img)
                    Catch ex2 As Exception
                        GoTo ImgCannotReadLabel
                    End Try
                    Application.DoEvents()
                    GoTo ReConvertProc
                ElseIf erro = 1 Then
ImgCannotReadLabel:
                    img = My.Resources.Cannot_Read_Image
                    erro = 2
                    Application.DoEvents()
                    GoTo ReConvertProc
                Else
                    GoTo HikariDisp
                End If
            End Try

            image_obj_Num = (i + 1) * 3
            binary_PDF = pdf_obj_Name.Replace("CC", image_obj_Num.ToString)
            ' The buffer was cleared after the last flush, so the stream length is the page
            ' object's offset.
            ary_pdf_byte_head.Add(fs.Length)
            ary_pdf_file.AddRange(Encoding.ASCII.GetBytes(binary_PDF))
            ary_pdf_file.AddRange(pdf_3rd_obj_Start)
            binary_PDF = pdf_3rd_obj_MediaBoxSize
            ' This scales pixels by 0.75 (72/96). A 640×480 image gives a 480×360 MediaBox, and
            ' 201×151 gives 150.75×113.25, with a dot in any culture. The same factor is used in
            ' the content stream below, so the image fills the page exactly.
            binary_PDF = binary_PDF.Replace("WW", CType(img.Width * 0.75, Single).ToString(Globalization.CultureInfo.InvariantCulture))
            binary_PDF = binary_PDF.Replace("HH", CType(img.Height * 0.75, Single).ToString(Globalization.CultureInfo.InvariantCulture))
            ary_pdf_file.AddRange(Encoding.ASCII.GetBytes(binary_PDF))
            ary_pdf_file.AddRange(pdf_3rd_obj_Resources)
            binary_PDF = pdf_3rd_obj_XObject
            binary_PDF = binary_PDF.Replace("XX", (image_obj_Num + 1).ToString)
            ary_pdf_file.AddRange(Encoding.ASCII.GetBytes(binary_PDF))
            ary_pdf_file.AddRange(pdf_3rd_obj_Contents)
            ' TrimEnd drops the separator space meant for the Kids list.
            binary_PDF = pdf_indicate_obj.TrimEnd()
            binary_PDF = binary_PDF.Replace("NO", (image_obj_Num + 2).ToString)
            ary_pdf_file.AddRange(Encoding.ASCII.GetBytes(binary_PDF))
            ary_pdf_file.AddRange(pdf_3rd_obj_End)

            ary_pdf_byte_head.Add(fs.Length + ary_pdf_file.Count)

            binary_PDF = pdf_obj_Name.Replace("CC", (image_obj_Num + 1).ToString)
            ary_pdf_file.AddRange(Encoding.ASCII.GetBytes(binary_PDF))
            ary_pdf_file.AddRange(pdf_4th_obj_Start)
            binary_PDF = pdf_4th_obj_ImageSize
            binary_PDF = binary_PDF.Replace("AA", img.Width.ToString)
            binary_PDF = binary_PDF.Replace("BB", img.Height.ToString)
            ary_pdf_file.AddRange(Encoding.ASCII.GetBytes(binary_PDF))
            ary_pdf_file.AddRange(pdf_4th_obj_Filter)
            binary_PDF = pdf_4th_obj_Length
            binary_PDF = binary_PDF.Replace("LLLLL", image_byte.Length.ToString)
            ary_pdf_file.AddRange(Encoding.ASCII.GetBytes(binary_PDF))
            ary_pdf_file.AddRange(image_byte)
            image_byte = Nothing
            ary_pdf_file.AddRange(pdf_4th_obj_End)

            ary_pdf_byte_head.Add(fs.Length + ary_pdf_file.Count)

            binary_PDF = pdf_obj_Name.Replace("CC", (image_obj_Num + 2).ToString)
            ary_pdf_file.AddRange(Encoding.ASCII.GetBytes(binary_PDF))
            binary_PDF = pdf_5th_obj_ShowSize
            binary_PDF = binary_PDF.Replace("WW", CType(img.Width * 0.75, Single).ToString(Globalization.CultureInfo.InvariantCulture))
            binary_PDF = binary_PDF.Replace("HH", CType(img.Height * 0.75, Single).ToString(Globalization.CultureInfo.InvariantCulture))
            pdf_file_setsumei = Encoding.ASCII.GetBytes(binary_PDF)
            ' The Integer length is converted to String implicitly by Replace.
            ary_pdf_file.AddRange(Encoding.ASCII.GetBytes(pdf_5th_obj_Length.Replace("LLLLL", pdf_file_setsumei.Length)))
            ary_pdf_file.AddRange(pdf_file_setsumei)
            pdf_file_setsumei = Nothing
            ary_pdf_file.AddRange(pdf_5th_obj_End)

            Try
                fs.Write(CType(ary_pdf_file.ToArray(GetType(Byte)), Byte()), 0, _
                         ary_pdf_file.Count)
            Catch ex As Exception
                MessageBox.Show(ex.Message, "Write_Error", MessageBoxButtons.OK, _
                                MessageBoxIcon.Error)
                Convert_Image_to_PDF_ret = -1
                GoTo Next_Dispose_Proc
            End Try
HikariDisp:
            ary_pdf_file.Clear()
            img.Dispose()
            ' Checked after every image, so a cancel leaves a file ending in a partial set of
            ' objects with no xref.
            If frmPDFConvert.IsDisposed OrElse Capture_Cancel_Flg Then
                Convert_Image_to_PDF_ret = -1
                GoTo Next_Dispose_Proc
            End If
            Application.DoEvents()
        Next

        ' Taken before the xref is buffered, so it is the offset startxref must point to.
        obj_pos = fs.Length

        ary_pdf_file.AddRange(pdf_xref_Start)
        ' For one image, five offsets are recorded, giving "0 6".
        ary_pdf_file.AddRange(Encoding.ASCII.GetBytes(pdf_xref_objCount.Replace("MM", (ary_pdf_byte_head.Count + 1).ToString)))
        ary_pdf_file.AddRange(pdf_xref_ZERO)

        For byte_head_No = 0 To ary_pdf_byte_head.Count - 1
            xref_str = pdf_xref_objStartPos
            ' Each offset is padded to ten digits; 1234 becomes 0000001234.
            xref_str = xref_str.Replace("QQQQQQQQQQ", CLng(ary_pdf_byte_head(byte_head_No)).ToString("0000000000"))
            ary_pdf_file.AddRange(Encoding.ASCII.GetBytes(xref_str))
        Next

        ary_pdf_file.AddRange(
            Encoding.ASCII.GetBytes(
                pdf_trailer.Replace(
                    "MM", (ary_pdf_byte_head.Count + 1).ToString)))
        ary_pdf_file.AddRange(
            Encoding.ASCII.GetBytes(
                pdf_startxref_EOF.Replace(
                    "TTT", obj_pos.ToString)))

        Try
            fs.Write(CType(ary_pdf_file.ToArray(GetType(Byte)), Byte()), 0, _
                            ary_pdf_file.Count)

            ' Success reports the number of loaded images as the page count.
            Convert_Image_to_PDF_ret = Convert_Image_List.Count
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Write_Error", MessageBoxButtons.OK, _
                            MessageBoxIcon.Error)
            Convert_Image_to_PDF_ret = -1
        End Try

Next_Dispose_Proc:
        Call PDF_Files_Dispose_Sub()
    End Sub

    ''' <summary>
    ''' Resets all shared state: it closes the file, drops both buffers, disposes every image and
    ''' clears the path list. Create_PDF_File_Sub re-creates the buffers before use.
    ''' </summary>
    Public Sub PDF_Files_Dispose_Sub()
        If fs IsNot Nothing Then
            fs.Close()
        End If
        fs = Nothing

        If ary_pdf_file IsNot Nothing Then
            ary_pdf_file.Clear()
        End If
        ary_pdf_file = Nothing


        If ary_pdf_byte_head IsNot Nothing Then
            ary_pdf_byte_head.Clear()
        End If
        ary_pdf_byte_head = Nothing

        Dim disposeObj As Object

        If Convert_Image_List IsNot Nothing AndAlso Convert_Image_List.Count > 0 Then
            For Each disposeObj In Convert_Image_List
                ' Dispose is called late-bound on Object. Images already disposed in the write
                ' loop are disposed again here.
                If disposeObj IsNot Nothing Then disposeObj.Dispose()
                disposeObj = Nothing
            Next
        End If

        Convert_Image_List = New ArrayList
        Convert_Image_FilePath_List = Nothing
    End Sub

    ''' <summary>
    ''' Closing the stream first releases the file so it can be deleted. With msg_Flg False the
    ''' partial file is left in place without asking.
    ''' </summary>
    Public Sub PDF_File_Making_Abort_Sub(ByVal msg_Flg As Boolean)
        PDF_Files_Dispose_Sub()
        Application.DoEvents()

        If File.Exists(Output_pdf_Path) Then
            If msg_Flg Then
                If MessageBox.Show("処理が中止されました。" & vbCrLf_str & _
                                    "処理が中止されたファイル" & vbCrLf_str & _
                                    Output_pdf_Path & "を、削除しますか？", _
                                      "処理中止", MessageBoxButtons.YesNo, _
                                       MessageBoxIcon.Exclamation) = Windows.Forms. _
                                        DialogResult.Yes Then
                    Try
                        File.Delete(Output_pdf_Path)
                    Catch ex As Exception
                        MessageBox.Show(Output_pdf_Path & "は、削除できませんでした。", _
                                        "削除に失敗", MessageBoxButtons.OK, _
                                        MessageBoxIcon.Error)
                    End Try
                End If
            End If
        End If
    End Sub
#Region "Jpgの圧縮率をカスタマイズ"
    ''' <summary>
    ''' Finds the installed JPEG encoder by comparing format GUIDs, so quality parameters can be
    ''' passed to Save. Returns Nothing if no such encoder is installed.
    ''' </summary>
    Public Function Get_Jpg_EncoderInfo() As ImageCodecInfo
        Dim myImageCodecInfo As ImageCodecInfo() = ImageCodecInfo.GetImageEncoders()
        For Each _ImageCodecInfo As ImageCodecInfo In myImageCodecInfo
            If _ImageCodecInfo.FormatID = ImageFormat.Jpeg.Guid Then
                Return _ImageCodecInfo
            End If
        Next

        Return Nothing
    End Function
#End Region
End Module
