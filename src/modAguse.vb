''' <summary>
''' Holds the shared settings and helpers for capturing a web page and turning the capture into PDF
''' pages. GetStatusCode requests clipping_Page_URL and returns its HTTP status code.
''' URL_String_Check tests whether a string parses as an absolute URI. Image_To_Pdf_Convert_For_Web
''' cuts one captured image into page-shaped slices and adds them to the shared Convert_Image_List,
''' then calls Create_PDF_File_Sub. It reports progress through Convert_Image_to_PDF_State_str and
''' Convert_Image_to_PDF_ret, and checks Capture_Cancel_Flg between slices.
''' </summary>
Module modAguse

    ''' <summary>
    ''' Returns the system time in milliseconds from winmm.dll as a 32-bit integer.
    ''' </summary>
    Public Declare Function timeGetTime Lib "winmm.dll" () As Int32

    Public aguse_Flg As Byte = 0
    Public aguse_Check_Address As String = ""
    Public clipping_Page_URL As String = ""
    Public chkPDFMake_Flg As Byte = 0

    ''' <summary>
    ''' Only a starting value; Image_To_Pdf_Convert_For_Web overwrites it from each image's width.
    ''' </summary>
    Public Image_Max_Height_Size As Integer = 6000
    Public Defalt_Browser_Width As Integer = 1024
    Public MinCapture_SizeFlg As Byte = 0
    Public MinCapture_Width As Integer = 1024
    Public MinCapture_Height As Integer = 768
    Public MaxCapture_Width As Integer = 500 * 10
    Public MaxCapture_HSizeFlg As Byte = 0
    Public MaxCapture_Height As Integer = 1000 * 10
    Public Capture_Cancel_Flg As Byte = 0

    ''' <summary>
    ''' A WebException without a response, such as a timeout, yields NotFound (404); any other
    ''' exception, including an unusable URL, yields 999, which is not an HTTP status.
    ''' </summary>
    Public Function GetStatusCode() As Integer
        Try
            'Webページへアクセス
            Dim webreq As System.Net.HttpWebRequest = CType(System.Net.WebRequest.Create(clipping_Page_URL), System.Net.HttpWebRequest)
            Dim webres As System.Net.HttpWebResponse = Nothing
            Dim rtn As System.Net.HttpStatusCode = System.Net.HttpStatusCode.NotFound

            ' The timeout is 10000 milliseconds, so an unresponsive server is given up after ten
            ' seconds.
            webreq.Timeout = 10000

            Try
                'レスポンスを受信
                webres = CType(webreq.GetResponse(), System.Net.HttpWebResponse)
                'ステータスコードを取得
                rtn = webres.StatusCode
            Catch ex As System.Net.WebException
                'エラーの時
                webres = CType(ex.Response, System.Net.HttpWebResponse)
                'ステータスコードを取得
                If (Not webres Is Nothing) Then
                    rtn = webres.StatusCode
                Else
                    rtn = System.Net.HttpStatusCode.NotFound
                End If
            Finally
                ' The response is closed on both the success and error paths, releasing the
                ' connection.
                If (Not webres Is Nothing) Then
                    webres.Close()
                End If
            End Try
            Return rtn
        Catch ex As Exception
            Return 999
        End Try
    End Function

    Public Sub Image_To_Pdf_Convert_For_Web(ByVal Moto_Image As Drawing.Image)
        ' A missing image sets -99 and builds no pages.
        If Moto_Image Is Nothing Then
            Convert_Image_to_PDF_ret = -99
            Exit Sub
        End If
        Convert_Image_to_PDF_State_str = "JPEG画像をPDFに、" & System.Environment.NewLine & "変換準備中...."

        Try
            ' The slice height keeps A4 portrait proportions (297 by 210). For example, width 1024
            ' gives 1448.23…, stored as 1448.
            Image_Max_Height_Size = (Moto_Image.Width * 297 / 210)
            ' An image no taller than one page is added whole and is not disposed here.
            If Moto_Image.Height <= Image_Max_Height_Size Then
                Convert_Image_List.Add(Moto_Image)
            Else
                Dim slice_Bitmap As Drawing.Bitmap
                Dim slice_No As Integer
                Dim slice_Rect As Drawing.Rectangle
                Dim slice_Graphics As Drawing.Graphics
                Dim draw_Rect As Drawing.Rectangle
                ' Integer division of the height less one gives the last slice's index. For example,
                ' height 4000 with 1448 gives 2, so slices 0 to 2, and height 2896 gives slices 0
                ' and 1, with no empty slice after them.
                For slice_No = 0 To ((Moto_Image.Height - 1) \ Image_Max_Height_Size)
                    Convert_Image_to_PDF_State_str = "JPEG画像をPDFページに、" & System.Environment.NewLine & "分割中。" & slice_No.ToString & "/" & ((Moto_Image.Height - 1) \ Image_Max_Height_Size).ToString
                    ' The last slice is clipped to the image: for height 4000 with 1448, slice 2
                    ' spans rows 2896 to 4000, which is 1104 rows.
                    slice_Rect = Drawing.Rectangle.FromLTRB(0, slice_No * Image_Max_Height_Size, Moto_Image.Width, If(((slice_No + 1) * Image_Max_Height_Size) < Moto_Image.Height, (slice_No + 1) * Image_Max_Height_Size, Moto_Image.Height))

                    slice_Bitmap = New Drawing.Bitmap(slice_Rect.Width, slice_Rect.Height)

                    slice_Graphics = Drawing.Graphics.FromImage(slice_Bitmap)
                    Try
                        draw_Rect = New Drawing.Rectangle(0, 0, slice_Rect.Width, slice_Rect.Height)
                        ' Copies the source rows in pixel units to the new bitmap's top-left
                        ' corner, so each slice starts at y 0.
                        slice_Graphics.DrawImage(Moto_Image, draw_Rect, slice_Rect, Drawing.GraphicsUnit.Pixel)
                    Finally
                        If Not slice_Graphics Is Nothing Then
                            slice_Graphics.Dispose()
                        End If
                    End Try
                    Convert_Image_List.Add(slice_Bitmap)
                    ' Cancellation is checked after each slice is added, so the slices made so far
                    ' remain in Convert_Image_List.
                    If Capture_Cancel_Flg <> 0 Then
                        Convert_Image_to_PDF_ret = -99
                        Moto_Image.Dispose()
                        PDF_File_Making_Abort_Sub(False)
                        Exit Sub
                    End If
                Next slice_No
                Moto_Image.Dispose()
            End If
        Catch ex As Exception
            ' A failure while cutting or adding the pages makes no PDF from the pages so far.
            Convert_Image_to_PDF_ret = -1
            PDF_File_Making_Abort_Sub(False)
            Exit Sub
        End Try
        ' Create_PDF_File_Sub is reached only when every slice was added without a cancel or an
        ' error.
        Convert_Image_to_PDF_State_str = "Loading Image..."
        Application.DoEvents()
        Create_PDF_File_Sub()
    End Sub

    Public Function URL_String_Check(ByVal URL As String) As Boolean
        Try
            ' New Uri throws for relative or malformed text, and for Nothing, so those cases
            ' return False.
            Dim chk_URL As System.Uri = New System.Uri(URL)
            Return chk_URL.IsAbsoluteUri
        Catch ex As Exception
            Return False
        End Try

    End Function


End Module
