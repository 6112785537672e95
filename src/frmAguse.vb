' Loads a user-chosen web page in an embedded WebBrowser control and saves a picture of the whole
' page as a JPEG or PDF file. timLoad fires once after Load to check the network, get and check
' the URL, and start navigation. The shared aguse_Flg is set to 201 before each deliberate
' navigation so that the Navigated handler reveals the page and raises the flag to 202. The save
' handler enlarges the control to the page's full scroll size, renders it into a Bitmap through
' OleDraw and writes the file, checking the shared Capture_Cancel_Flg between stages. Closing
' stops the timer, clears clipping_Page_URL and sets aguse_Flg to 99 once the browser control is
' disposed.
Imports System.Runtime.InteropServices

Public Class frmAguse
    ''' <summary>
    ''' フォームタイトル
    ''' </summary>
    ''' <remarks></remarks>
    Dim Form_Text_Str As String = "Webページ・スクラップ機能"
    ''' <summary>OleDraw関数をインポート</summary>
    Private Declare Function OleDraw Lib "ole32.dll" ( _
        ByVal pUnk As IntPtr, _
        ByVal dwAspect As Integer, _
        ByVal hDCDraw As IntPtr, _
        ByRef lprcBounds As Rectangle) _
        As Integer

    'ShowScrollBar関数をインポート
    Private Declare Function ShowScrollBar Lib "user32" ( _
        ByVal hWnd As IntPtr, _
        ByVal wBar As Integer, _
        ByVal bShow As Boolean) _
        As Integer
    'ShowScrollBarのwBar定数
    Private Const SBS_HORZ As Integer = &H0
    Private Const SBS_VERT As Integer = &H1

    ''' <summary>
    ''' Aspect value passed to OleDraw so the control draws its content view into the target device
    ''' context.
    ''' </summary>
    Private Const DVASPECT_CONTENT As Integer = 1

    'GetScrollInfo関数のnBar定数
    Private Const SB_HORZ As Integer = 0
    Private Const SB_VERT As Integer = 1
    Private Const SB_BOTH As Integer = 3

    ''' <summary>
    ''' Pumps messages in 10 ms steps until WebBrowser1 reports itself disposed, so aguse_Flg
    ''' becomes 99 only after the browser control is gone.
    ''' </summary>
    Private Sub frmAguse_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        Do
            System.Threading.Thread.Sleep(10)
            Application.DoEvents()
        Loop Until WebBrowser1.IsDisposed
        aguse_Flg = 99
    End Sub

    Private Sub frmAguse_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' The timer is stopped and disposed first so a pending Tick cannot start a navigation
        ' while the form is being torn down.
        If timLoad IsNot Nothing Then
            timLoad.Enabled = False
            timLoad.Dispose()
        End If
        timLoad = Nothing
        Application.DoEvents()
        ' Cleared so the next time this form loads, timLoad_Tick finds an empty URL and prompts
        ' for a new one.
        clipping_Page_URL = ""
        Try
            System.Threading.Thread.Sleep(50)
            ' The browser is stopped before the menu, container and button are disposed; any
            ' exception during this teardown is ignored so closing always continues.
            WebBrowser1.Stop()
            Application.DoEvents()
            If MenuStrip1 IsNot Nothing Then
                MenuStrip1.Dispose()
            End If
            MenuStrip1 = Nothing
            If ToolStripContainer1 IsNot Nothing Then
                ToolStripContainer1.Dispose()
            End If
            ToolStripContainer1 = Nothing
            If Button1 IsNot Nothing Then
                Button1.Dispose()
            End If
            Button1 = Nothing
        Catch ex As Exception

        End Try
    End Sub

    Private Sub frmAguse_Load(sender As Object, e As System.EventArgs) Handles MyBase.Load

        Me.Icon = My.Resources._2012_10_30_05_convert
        Me.Text = Form_Text_Str
        WebBrowser1.ScriptErrorsSuppressed = True
        WebBrowser1.Visible = False
        Label1.Text = "ただ今、指定のページに、アクセス試行中．．．．" & vbCrLf_str & "※ネット回線につながっていない場合は、" & vbCrLf_str & _
            "調査できないので、この画面を、閉じてください。"
        ' The height keeps the screen's working-area aspect ratio for the configured width.
        Me.Width = Defalt_Browser_Width
        ' Integer division, e.g. width 1024 on a 1920x1040 working area gives 1024*1040 \ 1920 =
        ' 554.
        Dim work_int As Integer = (Defalt_Browser_Width * Screen.PrimaryScreen.WorkingArea.Height) \ Screen.PrimaryScreen.WorkingArea.Width
        ' Clamped so the window is never taller than the working area.
        Me.Height = If(work_int > Screen.PrimaryScreen.WorkingArea.Height, Screen.PrimaryScreen.WorkingArea.Height, work_int)

        ' The button is placed at fixed offsets from the form's right and bottom edges; the Resize
        ' handler repeats this.
        Button1.Left = Me.Width - 187
        Button1.Top = Me.Height - 129
        ' The flag is reset to 0 and navigation is left to timLoad_Tick, so the URL prompt and
        ' network check run only after the form has loaded.
        aguse_Flg = 0
        timLoad.Enabled = True
    End Sub

    Private Sub WebBrowser1_DocumentCompleted(ByVal sender As Object, ByVal e As System.Windows.Forms.WebBrowserDocumentCompletedEventArgs) Handles WebBrowser1.DocumentCompleted
        ' Clearing every link's target keeps clicked links in this control instead of opening
        ' another window; NewWindow cancels any window that is still requested.
        For Each element As HtmlElement In WebBrowser1.Document.GetElementsByTagName("a")
            element.SetAttribute("target", "")
        Next
        ' The title suffix marks a finished load; Navigating and Page_Jump_Sub reset it to the
        ' plain title.
        Me.Text = Form_Text_Str & "(読み込み完了)"
    End Sub

    Private Sub WebBrowser1_Navigated(ByVal sender As System.Object, ByVal e As System.Windows.Forms.WebBrowserNavigatedEventArgs) Handles WebBrowser1.Navigated
        ' Runs only right after a navigation that was started with aguse_Flg set to 201; the
        ' increment to 202 keeps later navigations inside the page from running this again.
        If aguse_Flg = 201 Then
            Label1.Visible = False
            WebBrowser1.Visible = True
            Button1.Visible = True
            このページを画像で保存ToolStripMenuItem.Enabled = True
            ページToolStripMenuItem.Visible = True
            aguse_Flg += 1
        End If
    End Sub

    Private Sub 終了ToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles 終了ToolStripMenuItem.Click
        ' Blanking the page first stops any running page content before the form closes.
        WebBrowser1.Navigate("about:blank")
        Me.Close()
    End Sub

    ''' <summary>
    ''' Shared by the menu item and Button1, so both start the same capture.
    ''' </summary>
    Private Sub このページを画像で保存ToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles このページを画像で保存ToolStripMenuItem.Click, Button1.Click
        Try
            ' A frameset page with no body cannot be captured as one document, so each frame
            ' source that passes URL_String_Check is offered as a jump target. Answering Yes
            ' navigates there and returns without saving. Answering No tries the next frame.
            ' Errors here are ignored and the capture goes ahead.
            If WebBrowser1.Document.GetElementsByTagName("body").Count <= 0 AndAlso WebBrowser1.Document.GetElementsByTagName("frameset").Count >= 1 Then
                For Each element As HtmlElement In WebBrowser1.Document.GetElementsByTagName("frame")
                    Dim src As String = element.GetAttribute("src")
                    If URL_String_Check(src) Then
                        If MessageBox.Show("このページは、実質、" & vbCrLf_str & src & vbCrLf_str & _
                                          "のアドレスへと外部接続しています。" & vbCrLf_str & _
                                          "外部接続先へと、ジャンプしますか？" & vbCrLf_str & vbCrLf_str & _
                                          "※外部ページに移動＆表示終了後に、再度、保存ボタンを押してください。", _
                                          "外部接続", MessageBoxButtons.YesNo, MessageBoxIcon.Information) = Windows.Forms.DialogResult.Yes Then
                            clipping_Page_URL = src
                            Page_Jump_Sub()
                            Exit Sub
                        End If
                    End If
                Next
            End If
        Catch ex As Exception

        End Try
        ' The form is hidden while the progress dialog is shown; Convert_Image_to_PDF_State_str
        ' holds the stage text for each step below.
        Me.Visible = False
        Button1.Visible = False
        Convert_Image_to_PDF_State_str = "準備中...."
        frmCancel.Show()
        Capture_Cancel_Flg = 0
        Application.DoEvents()
        System.Threading.Thread.Sleep(10)
        ' With docking turned off, the control can be sized past the form's client area to the
        ' full page size.
        WebBrowser1.Dock = DockStyle.None
        Application.DoEvents()
        Dim error_flg As Boolean = False
        Dim bmp As Bitmap = Nothing
        Try
            Convert_Image_to_PDF_State_str = "ページの表示サイズを、" & Environment.NewLine & "取得中...."

            '取得方法変更
            With WebBrowser1.Document.GetElementsByTagName("html")(0)
                ' Initial size from the root element's scroll size; a non-numeric attribute makes
                ' CInt throw, which ends in the outer catch and its error message.
                WebBrowser1.Width = CInt(.GetAttribute("scrollWidth"))
                WebBrowser1.Height = CInt(.GetAttribute("scrollHeight"))
            End With

            Application.DoEvents()
            With WebBrowser1
                ' Each check only enlarges the control, so the result is the largest of the root
                ' scroll size, the body scroll rectangle, the window size and the form size; e.g.
                ' 980x3000, 1000x2800, 1200x700 and 1024x554 give 1200x3000.
                If .Document.Body.ScrollRectangle.Width > .Width Then .Width = .Document.Body.ScrollRectangle.Width
                If .Document.Body.ScrollRectangle.Height > .Height Then .Height = .Document.Body.ScrollRectangle.Height

                If .Document.Window.Size.Width > .Width Then .Width = .Document.Window.Size.Width
                If .Document.Window.Size.Height > .Height Then .Height = .Document.Window.Size.Height

                If Me.Width > .Width Then .Width = Me.Width
                If Me.Height > .Height Then .Height = Me.Height
            End With
            Try
                '個別のタグで取得
                Dim max_width_int As Integer = -1
                Dim max_height_int As Integer = -1

                Dim scroll_int As Integer
                ' Scans every element for the largest scroll size. Widths count only within
                ' 1..5000, while heights count when they are positive, with no upper bound. For
                ' example, element widths 0, 1200 and 8000 give 1200. An element that throws is
                ' skipped.
                For Each element As HtmlElement In WebBrowser1.Document.All
                    Try
                        scroll_int = element.ScrollRectangle.Width
                        If scroll_int > max_width_int AndAlso scroll_int > 0 AndAlso scroll_int <= 5000 Then
                            max_width_int = scroll_int
                        End If
                        scroll_int = CInt(element.GetAttribute("scrollWidth"))
                        If scroll_int > max_width_int AndAlso scroll_int > 0 AndAlso scroll_int <= 5000 Then
                            max_width_int = scroll_int
                        End If

                        scroll_int = element.ScrollRectangle.Height
                        If scroll_int > max_height_int AndAlso scroll_int > 0 Then
                            max_height_int = scroll_int
                        End If
                        scroll_int = CInt(element.GetAttribute("scrollHeight"))
                        If scroll_int > max_height_int AndAlso scroll_int > 0 Then
                            max_height_int = scroll_int
                        End If
                        ' Pumping messages per element keeps the progress dialog responsive on
                        ' large documents.
                        Application.DoEvents()
                    Catch ex As Exception

                    End Try
                Next
                ' Again only enlarges, never shrinks, the size found so far.
                If max_width_int > WebBrowser1.Width Then WebBrowser1.Width = max_width_int
                If max_height_int > WebBrowser1.Height Then WebBrowser1.Height = max_height_int

            Catch ex As Exception

            End Try

            ' Minimums apply first and the width cap after, so if MinCapture_Width exceeds
            ' MaxCapture_Width the cap wins; the height cap applies only when MaxCapture_HSizeFlg
            ' is nonzero.
            If MinCapture_SizeFlg <> 0 Then
                If WebBrowser1.Width < MinCapture_Width Then WebBrowser1.Width = MinCapture_Width
                If WebBrowser1.Height < MinCapture_Height Then WebBrowser1.Height = MinCapture_Height
            End If

            If WebBrowser1.Width > MaxCapture_Width Then WebBrowser1.Width = MaxCapture_Width
            If MaxCapture_HSizeFlg <> 0 Then
                If WebBrowser1.Height > MaxCapture_Height Then WebBrowser1.Height = MaxCapture_Height
            End If
            ' Hiding overflow on the root element keeps scrollbars out of the captured image; the
            ' style is cleared again after the capture.
            WebBrowser1.Document.GetElementsByTagName("html")(0).Style = "overflow:hidden;"


            ' Capture_Cancel_Flg is checked before each stage; once it is nonzero, the remaining
            ' stages are skipped.
            If Capture_Cancel_Flg = 0 Then
                Convert_Image_to_PDF_State_str = "ページのサイズの、" & Environment.NewLine & "Bitmap生成中...."
                ' The bitmap matches the control's final size; a size too large to allocate throws
                ' into the outer catch.
                bmp = New Bitmap(WebBrowser1.Width, WebBrowser1.Height)
                If Capture_Cancel_Flg = 0 Then
                    Using g As Graphics = Graphics.FromImage(bmp)
                        Convert_Image_to_PDF_State_str = "ページ画像の、" & Environment.NewLine & "ハンドル取得中...."
                        If Capture_Cancel_Flg = 0 Then
                            Dim hdc As IntPtr = g.GetHdc()
                            If Capture_Cancel_Flg = 0 Then
                                Convert_Image_to_PDF_State_str = "WEBページの、" & Environment.NewLine & "オブジェクト取得中...."
                                ' Gets a COM IUnknown pointer for the browser's ActiveX object,
                                ' which OleDraw needs; Marshal.Release below balances the
                                ' reference this adds.
                                Dim pUnk As IntPtr = Marshal.GetIUnknownForObject(WebBrowser1.ActiveXInstance)
                                If Capture_Cancel_Flg = 0 Then
                                    Convert_Image_to_PDF_State_str = "WEBページ画像を、" & Environment.NewLine & "Bitmapにコピー中...."
                                    ' Drawing starts at the origin and covers the whole bitmap, so
                                    ' the control's full current size is rendered.
                                    Dim rect As New Rectangle(0, 0, bmp.Width, bmp.Height)
                                    OleDraw(pUnk, DVASPECT_CONTENT, hdc, rect)
                                    If Capture_Cancel_Flg = 0 Then
                                        Marshal.Release(pUnk)
                                    End If
                                End If
                            End If
                        End If
                        g.Dispose()
                    End Using
                    If Capture_Cancel_Flg = 0 Then
                        Dim work_title As String = ""
                        Convert_Image_to_PDF_State_str = "WEBページのタイトルを、" & Environment.NewLine & "取得中...."
                        Try
                            ' Replaces every invalid file-name character and every dot with an
                            ' underscore; e.g. "News: a.b" becomes "News_ a_b".
                            work_title = WebBrowser1.DocumentTitle
                            For Each code As Char In System.IO.Path.GetInvalidFileNameChars
                                work_title = work_title.Replace(code, "_")
                            Next
                            work_title = work_title.Replace(".", "_")
                        Catch ex As Exception
                            work_title = ""
                        End Try
                        ' An empty or failed title falls back to "WebSnapshot" followed by
                        ' timeGetTime padded to at least nine digits.
                        If work_title = "" Then work_title = "WebSnapshot" & timeGetTime.ToString("000000000")
                        ' The extension is added afterwards: JPEG when chkPDFMake_Flg is anything
                        ' other than 1, PDF when it is 1.
                        Dim File_str As String = FilePath_Combine(work_title)
                        If Capture_Cancel_Flg = 0 Then
                            If chkPDFMake_Flg <> 1 Then
                                Convert_Image_to_PDF_State_str = "JPEG画像を保存中...."
                                ' The dialog's button is disabled before the file is written.
                                frmCancel.Button1.Enabled = False
                                Output_pdf_Path = File_str & ".jpg"
                                Dim myEncoderParameters As New System.Drawing.Imaging.EncoderParameters(1)
                                ' Out-of-range quality is corrected in the shared setting itself;
                                ' e.g. 0 or 150 becomes 85.
                                If Convert_Jpeg_Quality <= 0 OrElse Convert_Jpeg_Quality > 100 Then
                                    Convert_Jpeg_Quality = 85
                                End If
                                Dim myEncoderParameter As New System.Drawing.Imaging.EncoderParameter(System.Drawing.Imaging.Encoder.Quality, CLng(Convert_Jpeg_Quality))

                                myEncoderParameters.Param(0) = myEncoderParameter
                                ' When no encoder info is returned, the fallback save uses the
                                ' default JPEG format without the quality parameter.
                                Dim imgEncoder As System.Drawing.Imaging.ImageCodecInfo = Get_Jpg_EncoderInfo()
                                Try
                                    ' Called inside the Try, so an exception from it shows the
                                    ' same file-creation warning as a failed save.
                                    Output_pdf_Path_Overwrite_Check()
                                    If imgEncoder IsNot Nothing Then
                                        bmp.Save(Output_pdf_Path, imgEncoder, myEncoderParameters)
                                    Else
                                        bmp.Save(Output_pdf_Path, System.Drawing.Imaging.ImageFormat.Jpeg)
                                    End If
                                Catch ex As Exception
                                    ' A failed save does not set error_flg; the completion prompt
                                    ' is skipped later only if the file does not exist.
                                    MessageBox.Show("画像ファイルの作成に失敗しました。" & vbCrLf_str & _
                                     "上書きできないファイルか、" & vbCrLf_str & "書き込みできない場所への、" & vbCrLf_str & "出力指定である可能性が考えられます。", "画像ファイル作成エラー", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                                End Try
                                If myEncoderParameters IsNot Nothing Then
                                    myEncoderParameters.Dispose()
                                End If
                                If Not frmCancel Is Nothing Then
                                    If frmCancel.IsDisposed = False Then
                                        frmCancel.Close()
                                        Application.DoEvents()
                                    End If
                                End If
                            Else
                                ' Output_pdf_Path is set before the conversion call, and the
                                ' completion check at the end tests this same path.
                                Output_pdf_Path = File_str & ".pdf"
                                Image_To_Pdf_Convert_For_Web(bmp)
                                If Not frmCancel Is Nothing Then
                                    If frmCancel.IsDisposed = False Then
                                        frmCancel.Close()
                                        Application.DoEvents()
                                    End If
                                End If
                            End If
                        End If
                    End If
                End If
                Application.DoEvents()
                ' The bitmap is released after either branch, even when later stages were skipped.
                If bmp IsNot Nothing Then
                    bmp.Dispose()
                End If
                bmp = Nothing
            End If
        Catch ex As Exception
            ' Any exception during sizing or capture lands here; error_flg then suppresses the
            ' completion prompt.
            MessageBox.Show("Webページ画像保存エラーです。" & vbCrLf_str & ex.Message, "画像保存エラー", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            error_flg = True
            ' The bitmap and the progress dialog that the steps above release are released here too.
            If bmp IsNot Nothing Then bmp.Dispose()
            If frmCancel.IsDisposed = False Then frmCancel.Close()
        End Try

        ' Cancellation is reported after cleanup whether or not a file was written.
        If Capture_Cancel_Flg <> 0 Then

            MessageBox.Show("Webページ保存をキャンセルしました。。" & vbCrLf_str & _
                                     "中断した処理でファイルが出来ているは壊れている可能性が高いです。", "画像保存中断", MessageBoxButtons.OK, MessageBoxIcon.Warning)


        End If
        ' Restores the docked layout and the page style changed for the capture.
        WebBrowser1.Dock = DockStyle.Fill

        Me.Visible = True
        Button1.Visible = True
        WebBrowser1.Document.GetElementsByTagName("html")(0).Style = ""
        ' Offers to open the file only when there was no error, the file exists and the capture
        ' was not cancelled.
        If Not error_flg AndAlso System.IO.File.Exists(Output_pdf_Path) AndAlso Capture_Cancel_Flg = 0 Then
            If MessageBox.Show("ページを画像で、デスクトップに、保存しました。" & vbCrLf_str & "出来たファイルを、開きますか？" _
                & vbCrLf_str & Output_pdf_Path, "処理完了", _
                             MessageBoxButtons.YesNo, MessageBoxIcon.Information) = Windows.Forms.DialogResult.Yes Then
                If System.IO.File.Exists(Output_pdf_Path) Then
                    Try
                        ' Opens the file with its associated application; a failure jumps to
                        ' not_start and shows the not-found message.
                        System.Diagnostics.Process.Start(Output_pdf_Path)
                    Catch ex As Exception
                        GoTo not_start
                    End Try
                Else
not_start:
                    MessageBox.Show("開くファイルが見つかりませんでした。", "ファイル不明", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                End If
            End If
        End If
        ' Reset so the next capture starts with no cancellation pending.
        Capture_Cancel_Flg = 0
    End Sub

    Private Sub frmAguse_Resize(sender As Object, e As EventArgs) Handles Me.Resize
        'リサイズでは、ボタンを移動させる
        If Not Me.IsHandleCreated Then Exit Sub
        Button1.Left = Me.Width - 187
        Button1.Top = Me.Height - 129
    End Sub
    Private Sub URLの変更ToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles URLの変更ToolStripMenuItem.Click
        ' The current page address is offered as the default; an empty answer leaves the page
        ' unchanged.
        Dim work_str As String = InputBox_Show("移動先のURLを、指定してください", "ページ・ジャンプ", WebBrowser1.Url.ToString)
        If work_str = "" Then
            Exit Sub
        End If
        If Not URL_String_Check(work_str) Then
            MessageBox.Show("指定したページ" & vbCrLf_str & work_str & vbCrLf_str & _
                            "は、間違っているか、" & vbCrLf_str & _
                            "対応していないページの可能性があります。", "ページが見つかりませんでした", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Exit Sub
        End If
        ' Stored in the shared URL so Page_Jump_Sub navigates to it.
        clipping_Page_URL = work_str
        Page_Jump_Sub()

    End Sub

    Private Sub Page_Jump_Sub()
        ' An empty URL leaves the current page as it is.
        If clipping_Page_URL = "" Then
            Exit Sub
        End If
        ' Arms WebBrowser1_Navigated to reveal the page once the navigation arrives.
        aguse_Flg = 201

        ' The browser is hidden and the status label shown until Navigated reveals the new page.
        WebBrowser1.Visible = False
        Label1.Visible = True
        Application.DoEvents()
        Me.Text = Form_Text_Str
        WebBrowser1.Navigate(clipping_Page_URL)
    End Sub

    Private Sub ページを更新ToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles ページを更新ToolStripMenuItem.Click
        Try
            ' Any exception from the browser is ignored so the menu action never fails visibly.
            WebBrowser1.Refresh()
        Catch ex As Exception

        End Try
    End Sub

    Private Sub 戻るToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles 戻るToolStripMenuItem.Click
        Try
            WebBrowser1.GoBack()
        Catch ex As Exception

        End Try
    End Sub

    Private Sub WebBrowser1_Navigating(sender As Object, e As WebBrowserNavigatingEventArgs) Handles WebBrowser1.Navigating
        ' Drops the "loaded" suffix when each navigation starts.
        Me.Text = Form_Text_Str
    End Sub


    Private Sub WebBrowser1_NewWindow(sender As Object, e As ComponentModel.CancelEventArgs) Handles WebBrowser1.NewWindow
        ' Cancelling every new-window request keeps all pages inside this form.
        e.Cancel = True
    End Sub

    Private Sub timLoad_Tick(sender As Object, e As System.EventArgs) Handles timLoad.Tick
        ' Disabled first, so this startup logic runs once per load.
        timLoad.Enabled = False
        '状態チェック
        If Not My.Computer.Network.IsAvailable Then
            '使用できない
            MessageBox.Show("このコンピュータは、インターネットにつながっていないため、" & vbCrLf_str & _
            "Webページ・スクラップの機能は、使用できません。", _
            "インターネットに接続されていません", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            ' Without a network the form closes through the exit handler.
            GoTo return_conp
        End If

        If clipping_Page_URL = "" Then
            clipping_Page_URL = InputBox_Show("画像に、スクラップしたいWebページのURLを、" & vbCrLf_str & "入力してください。", _
             Application.ProductName & ":URL入力", "http://")
            Application.DoEvents()
        End If

        If Not URL_String_Check(clipping_Page_URL) Then
            ' An empty answer closes silently; a non-empty invalid URL gets a warning first.
            If clipping_Page_URL <> "" Then
                MessageBox.Show("指定したページ" & vbCrLf_str & clipping_Page_URL & vbCrLf_str & _
                                "は、間違っているか、" & vbCrLf_str & _
                                "対応していないページの可能性があります。", "ページが見つかりませんでした", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
        Else
            ' A status code of 400 or above only warns, and the user may still continue.
            If GetStatusCode() >= 400 Then
                If MessageBox.Show("指定したページ" & vbCrLf_str & clipping_Page_URL & vbCrLf_str & _
                                 "は、存在しない可能性があります。" & vbCrLf_str & _
                                 "このまま、処理を続行しますか？", "ページが見つかりませんでした", MessageBoxButtons.YesNo, MessageBoxIcon.Warning) = System.Windows.Forms.DialogResult.No Then
                    GoTo return_conp
                End If

            End If
            ' The flag is set to 201 before navigating so Navigated reveals the page; returning
            ' here skips the close below.
            aguse_Flg = 201
            WebBrowser1.Navigate(clipping_Page_URL)
            Exit Sub
        End If

' Reached by every failure or refusal above; closing goes through the exit handler so the browser
' is blanked first.
return_conp:
        終了ToolStripMenuItem_Click(Nothing, Nothing)
    End Sub

    Private Sub Label1_Click(sender As System.Object, e As System.EventArgs) Handles Label1.Click

    End Sub
End Class
