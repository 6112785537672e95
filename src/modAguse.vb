Module modAguse

    Public Declare Function timeGetTime Lib "winmm.dll" () As Int32

    Public aguse_Flg As Byte = 0
    Public aguse_Check_Address As String = ""
    Public clipping_Page_URL As String = ""
    Public chkPDFMake_Flg As Byte = 0

    Public Image_Max_Height_Size As Integer = 6000
    Public Defalt_Browser_Width As Integer = 1024
    Public MinCapture_SizeFlg As Byte = 0
    Public MinCapture_Width As Integer = 1024
    Public MinCapture_Height As Integer = 768
    Public MaxCapture_Width As Integer = 500 * 10
    Public MaxCapture_HSizeFlg As Byte = 0
    Public MaxCapture_Height As Integer = 1000 * 10
    Public Capture_Cancel_Flg As Byte = 0

    Public Function GetStatusCode() As Integer
        Try
            'Webページへアクセス
            Dim webreq As System.Net.HttpWebRequest = CType(System.Net.WebRequest.Create(clipping_Page_URL), System.Net.HttpWebRequest)
            Dim webres As System.Net.HttpWebResponse = Nothing
            Dim rtn As System.Net.HttpStatusCode = System.Net.HttpStatusCode.NotFound

            ' The timeout is in milliseconds, so this waits 10 seconds.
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
                    ' With no response at all, for example on a timeout or name lookup failure,
                    ' NotFound is reported.
                    rtn = System.Net.HttpStatusCode.NotFound
                End If
            Finally
                ' The response is closed on every path so the connection is released.
                If (Not webres Is Nothing) Then
                    webres.Close()
                End If
            End Try
            Return rtn
        Catch ex As Exception
            ' 999 lies outside the HTTP codes and marks any other failure, such as a malformed
            ' URL.
            Return 999
        End Try
    End Function

    Public Sub Image_To_Pdf_Convert_For_Web(ByVal Moto_Image As Drawing.Image)
        If Moto_Image Is Nothing Then
            ' -99 makes the form show its "no processable image" warning.
            Convert_Image_to_PDF_ret = -99
            Exit Sub
        End If
        Convert_Image_to_PDF_State_str = "JPEG画像をPDFに、" & System.Environment.NewLine & "変換準備中...."

        Try
            Dim ph As System.Drawing.Image = Moto_Image
            ' The slice height keeps the A4 ratio of 297 by 210 at the image's width. For example,
            ' width 1024 gives 1448.2, stored as 1448.
            Image_Max_Height_Size = (ph.Width * 297 / 210)
            ' An image no taller than one page is added whole, without cutting.
            If ph.Height <= Image_Max_Height_Size Then
                Convert_Image_List.Add(ph)
            Else
                Dim A_c_Bitmap As Drawing.Bitmap
                Dim Int_DevDD As Integer
                Dim Cm_Rect As Drawing.Rectangle
                Dim Cm_Gip As Drawing.Graphics
                Dim re_ct0 As Drawing.Rectangle
                ' Integer division of the height less one gives the last slice's index. For example,
                ' height 4000 with 1448 gives 2, so slices 0 to 2, and height 2896 gives slices 0
                ' and 1, with no empty slice after them.
                For Int_DevDD = 0 To ((ph.Height - 1) \ Image_Max_Height_Size)
                    Convert_Image_to_PDF_State_str = "JPEG画像をPDFページに、" & System.Environment.NewLine & "分割中。" & Int_DevDD.ToString & "/" & ((ph.Height - 1) \ Image_Max_Height_Size).ToString
                    Cm_Rect = Drawing.Rectangle.FromLTRB(0, Int_DevDD * Image_Max_Height_Size, ph.Width, If(((Int_DevDD + 1) * Image_Max_Height_Size) < ph.Height, (Int_DevDD + 1) * Image_Max_Height_Size, ph.Height))

                    A_c_Bitmap = New Drawing.Bitmap(Cm_Rect.Width, Cm_Rect.Height)

                    Cm_Gip = Drawing.Graphics.FromImage(A_c_Bitmap)
                    Try
                        re_ct0 = New Drawing.Rectangle(0, 0, Cm_Rect.Width, Cm_Rect.Height)
                        Cm_Gip.DrawImage(ph, re_ct0, Cm_Rect, Drawing.GraphicsUnit.Pixel)
                    Finally
                        If Not Cm_Gip Is Nothing Then
                            Cm_Gip.Dispose()
                        End If
                    End Try
                    Convert_Image_List.Add(New Drawing.Bitmap(A_c_Bitmap))
                    A_c_Bitmap.Dispose()
                    ' Cancel is checked after each slice, so a long image can be stopped partway
                    ' through.
                    If Capture_Cancel_Flg <> 0 Then
                        Convert_Image_to_PDF_ret = -99
                        ph.Dispose()
                        PDF_File_Making_Abort_Sub(False)
                        Exit Sub
                    End If
                Next Int_DevDD
                ph.Dispose()
            End If
        Catch ex As Exception
            ' A failure while cutting or adding the pages makes no PDF from the pages so far.
            Convert_Image_to_PDF_ret = -1
            PDF_File_Making_Abort_Sub(False)
            Exit Sub
        End Try
        Convert_Image_to_PDF_State_str = "Loading Image..."
        ' DoEvents lets pending window messages run before the PDF is built.
        Application.DoEvents()
        Create_PDF_File_Sub()
    End Sub

    Public Function URL_String_Check(ByVal URL As String) As Boolean
        Try
            Dim chk_URL As System.Uri = New System.Uri(URL)
            Return chk_URL.IsAbsoluteUri
        Catch ex As Exception
            Return False
        End Try

    End Function


End Module
