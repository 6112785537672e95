''' <summary>
''' Converts a list of image files or zip files to a PDF on a background thread and reports the
''' outcome. On load it uses the paths already held in Convert_Image_FilePath_List, or asks the user
''' to pick files. It then sets Output_pdf_Path and starts one of two worker threads. A timer polls
''' the workers and copies the shared status text into Label1 until neither thread is running. It
''' then reads the shared result code to offer to open the PDF or to show a warning, and closes the
''' form. Closing stops the timer, aborts any live worker and deletes the temporary images.
''' </summary>
Public Class frmPDFConvert
    ''' <summary>
    ''' Set only by Button1, so that a cancelled run closes without the failure messages in
    ''' Timer1_Tick.
    ''' </summary>
    Dim Abort_Flg As Boolean = False

    Private Sub frmPDFConvert_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        Me.Dispose()
        Me.DestroyHandle()
    End Sub

    Private Sub frmPDFConvert_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Stopping the timer first keeps Tick from polling threads that are being aborted during
        ' teardown.
        If Not Timer1 Is Nothing Then
            Timer1.Enabled = False
            Timer1.Dispose()
        End If
        Timer1 = Nothing
        If t_Convert_Image_to_PDF.IsAlive Then
            t_Convert_Image_to_PDF.Abort()
            PDF_File_Making_Abort_Sub(True)
        End If
        If t_Convert_ZipImage_to_PDF.IsAlive Then
            t_Convert_ZipImage_to_PDF.Abort()
            PDF_File_Making_Abort_Sub(True)
        End If
        ' Temporary images are removed on every close, whether the conversion finished, failed or
        ' was cancelled.
        Call Temp_Image_Delete_For_PDF()
        If Not Button1 Is Nothing Then
            Button1.Dispose()
        End If
        Button1 = Nothing
    End Sub

    '2014/10/1 ホームページなどをそのままPDFに変換する

    Private Sub frmPDFConvert_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Text = Application.ProductName & " " & My.Application.Info.Version.ToString
        Icon = My.Resources._2012_10_30_05_convert
        Abort_Flg = False
        Try
            ' A list filled in before the form loads skips the dialog entirely.
            If Convert_Image_FilePath_List Is Nothing OrElse Convert_Image_FilePath_List.Length <= 0 Then
                '引数にファイル名がないので、ファイル指定
                Using ofd As New OpenFileDialog
                    ofd.Filter = "画像ファイル(*.jpg;*.png;*.gif;*.bmp)|*.jpg;*.jpeg;*.png;*.gif;*.bmp|Zipファイル(*.zip)|*.zip"
                    ofd.FilterIndex = 1
                    ofd.Title = "pdfに変換する画像orZIPファイルを選択してください"
                    ofd.Multiselect = True
                    If (ofd.ShowDialog = System.Windows.Forms.DialogResult.OK) Then
                        ' The output name comes from the first selected file, so picking a.jpg and
                        ' b.png gives a.pdf passed through FilePath_Combine.
                        Output_pdf_Path = FilePath_Combine(System.IO.Path.GetFileNameWithoutExtension(ofd.FileNames(0)) & ".pdf")
                        Convert_Image_FilePath_List = ofd.FileNames
                    Else
                        GoTo non_file
                    End If
                End Using
            End If
        Catch ex As Exception
            MessageBox.Show("大きなエラー：" & vbCrLf_str & ex.Message, "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
            GoTo non_file
        End Try

        ' Only the first path's extension, compared in lower case, chooses the worker, so the
        ' whole selection is treated as images or as zips by that one file.
        If System.IO.Path.GetExtension(Convert_Image_FilePath_List(0)).ToLower <> ".zip" Then
            t_Convert_Image_to_PDF = New System.Threading.Thread(AddressOf Convert_Image_to_PDF)
            t_Convert_Image_to_PDF.IsBackground = True
            t_Convert_Image_to_PDF.Start()
        Else
            t_Convert_ZipImage_to_PDF = New System.Threading.Thread(AddressOf Convert_Zip_Image_to_PDF)
            t_Convert_ZipImage_to_PDF.IsBackground = True
            t_Convert_ZipImage_to_PDF.Start()
        End If
        Timer1.Enabled = True
        Exit Sub

' Both a cancelled dialog and an exception end here, closing the form without starting a worker.
non_file:

        Me.Close()

    End Sub

    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        ' While a worker runs, each tick only refreshes the status label.
        If t_Convert_Image_to_PDF.IsAlive OrElse t_Convert_ZipImage_to_PDF.IsAlive Then
            Label1.Text = Convert_Image_to_PDF_State_str
            Exit Sub
        End If
        Timer1.Enabled = False
        ' A positive result is the number of images converted; -99 means no usable image was
        ' given; any other value is reported as a fault with its number.
        If Convert_Image_to_PDF_ret > 0 Then
            If MessageBox.Show(Convert_Image_to_PDF_ret.ToString & "個の画像を、変換しました。" & vbCrLf_str & "出来たファイルを、開きますか？" & vbCrLf_str & Output_pdf_Path, "処理完了", MessageBoxButtons.YesNo, MessageBoxIcon.Information) = System.Windows.Forms.DialogResult.Yes Then
                If System.IO.File.Exists(Output_pdf_Path) Then
                    Try
                        System.Diagnostics.Process.Start(Output_pdf_Path)
                    Catch ex As Exception
                        MessageBox.Show("開くファイルが見つかりませんでした。", "ファイル不明", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    End Try
                Else
                    MessageBox.Show("開くファイルが見つかりませんでした。", "ファイル不明", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                End If
            End If
        ElseIf Abort_Flg = False Then
            If Convert_Image_to_PDF_ret = -99 Then
                MessageBox.Show("処理できる画像ファイルの指定が、ありませんでした。" & vbCrLf_str & "番号：" & Convert_Image_to_PDF_ret.ToString, "画像ファイル指定がなし", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Else
                MessageBox.Show("処理に不具合があります。" & vbCrLf_str & "番号：" & Convert_Image_to_PDF_ret.ToString, "不具合があります", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End If

        End If
        ' The form closes after the result has been shown, whatever the outcome.
        t_Convert_Image_to_PDF.Abort()
        t_Convert_ZipImage_to_PDF.Abort()
        Me.Close()
    End Sub

    ''' <summary>
    ''' Closing here goes through FormClosing, which aborts a running worker.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Abort_Flg = True
        Me.Close()
    End Sub
End Class
