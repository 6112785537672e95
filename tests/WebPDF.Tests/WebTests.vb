Imports System.Net

Public Class WebTests

    <Fact>
    Public Sub URL_Check_Takes_Only_Absolute_URLs()
        ' Only a string with a scheme counts; a bare host name and the empty string fail.
        Assert.True(URL_String_Check("http://127.0.0.1/a"))
        Assert.False(URL_String_Check("www.example"))
        Assert.False(URL_String_Check(""))
    End Sub

    <Fact>
    Public Sub Status_Code_Comes_From_The_Server_Or_Marks_The_Failure()
        ' Listening on port 0 lets the system pick a free port, which is freed again so the
        ' HttpListener, whose prefix needs a fixed port, can take it.
        Dim probe As New Sockets.TcpListener(IPAddress.Loopback, 0)
        probe.Start()
        Dim port As Integer = CType(probe.LocalEndpoint, IPEndPoint).Port
        probe.Stop()
        Dim base As String = "http://127.0.0.1:" & port & "/"
        Using listener As New HttpListener()
            listener.Prefixes.Add(base)
            listener.Start()
            Dim server As New Threading.Thread(
                Sub()
                    ' The server answers exactly two requests, 200 for /ok and 404 for any other
                    ' path; as a background thread it cannot keep the process alive, and Join
                    ' waits at most 10 seconds for it.
                    For i As Integer = 1 To 2
                        Dim ctx As HttpListenerContext = listener.GetContext()
                        ctx.Response.StatusCode = If(ctx.Request.Url.AbsolutePath = "/ok", 200, 404)
                        ctx.Response.Close()
                    Next
                End Sub)
            server.IsBackground = True
            server.Start()

            clipping_Page_URL = base & "ok"
            Assert.Equal(200, GetStatusCode())
            clipping_Page_URL = base & "missing"
            Assert.Equal(404, GetStatusCode())
            server.Join(10000)
        End Using

        ' Nothing listens there any more: no response at all counts as NotFound.
        Assert.Equal(404, GetStatusCode())
        ' A string that is no URL at all gives 999, unlike the 404 of a URL with nothing behind
        ' it.
        clipping_Page_URL = "no url"
        Assert.Equal(999, GetStatusCode())
        clipping_Page_URL = ""
    End Sub

    <Fact>
    Public Sub Input_Box_Shows_Each_Call_Its_Own_Texts_And_Returns_The_Answer()
        Dim seen As New List(Of String)
        Dim answer As Boolean = True
        ' InputBox_Show shows the box modally, and this Windows Forms timer ticks inside that
        ' dialog's message loop, recording the visible box's texts, typing an answer and pressing
        ' OK or Cancel.
        Dim timer As New Timer With {.Interval = 50}
        AddHandler timer.Tick,
            Sub()
                For Each frm As Form In Application.OpenForms
                    Dim box As frmInputBox = TryCast(frm, frmInputBox)
                    If box IsNot Nothing AndAlso box.Visible Then
                        seen.Add(box.Text & "|" & box.Label1.Text & "|" & box.TextBox1.Text)
                        box.TextBox1.Text = "typed"
                        If answer Then box.Button1.PerformClick() Else box.Button2.PerformClick()
                        Exit For
                    End If
                Next
            End Sub
        timer.Start()
        Assert.Equal("typed", InputBox_Show("text1", "title1", "http://"))
        answer = False
        ' Cancel gives "" even though "typed" was entered, and the second box shows title2 and
        ' default2, not what the first call left in it.
        Assert.Equal("", InputBox_Show("text2", "title2", "default2"))
        timer.Stop()
        Assert.Equal({"title1|text1|http://", "title2|text2|default2"}, seen)
    End Sub
End Class
