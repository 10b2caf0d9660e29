' The login window.
Public Class LoginTests

    ''' <summary>
    ''' Uses a new FrmLogin each time, separate from the default instance Main uses, which the Using
    ''' disposes; returns the boxes the click showed.
    ''' </summary>
    Private Shared Function TryLogin(name As String, password As String) As List(Of String)
        Using f As New FrmLogin
            f.Show()
            Type(f, "TxtLoginName", name)
            Type(f, "TxtLoginPassword", password)
            Return Click(f, "BtnLogin")
        End Using
    End Function

    <Test>
    Public Sub LoginFillsTheLoginAndOpensTheMainWindow()
        Dim m = Main()
        Assert.IsTrue(m.Visible)
        Assert.IsFalse(IC卡管理终端.My.MyProject.Forms.FrmLogin.Visible)
        Assert.AreEqual("admin", Read(m, "LblLoginUserName"))
        Assert.AreEqual("东王村", Read(m, "LblLoginAreaName"))
        Assert.AreEqual("计水", Read(m, "LblMethod"))
        ' These four prices end up in the shared Login module from the server's login answer.
        Assert.AreEqual({"100", "0.5", "200", "0.55"}, {Login.wjt1, Login.wdj1, Login.ejt1, Login.edj1})
    End Sub

    <Test>
    Public Sub EmptyNameOrPasswordIsAskedFor()
        Assert.AreEqual({"请输入用户名称！"}, TryLogin("", "123456"))
        Assert.AreEqual({"请输入登录密码！"}, TryLogin("admin", ""))
    End Sub

    <Test>
    Public Sub WrongPasswordShowsTheServersRefusal()
        Dim shown = TryLogin("admin", "654321")
        ' There is exactly one box, with the login prefix but without the no-connection text, so
        ' it carries the server's own refusal.
        Assert.AreEqual(1, shown.Count)
        StringAssert.StartsWith("用户登录：", shown(0))
        StringAssert.DoesNotContain("未能连接服务器", shown(0))
    End Sub

    <Test>
    Public Sub NoAnswerIsReportedAsNoConnection()
        Dim port = ServerPort
        ' Port 1 refuses the connection, and Finally puts the real port back for later tests.
        ServerPort = "1"
        Try
            Assert.AreEqual({"用户登录：未能连接服务器，请联系管理员！"}, TryLogin("admin", "123456"))
        Finally
            ServerPort = port
        End Try
    End Sub

    <Test>
    Public Sub AnAnswerThatIsNotJsonIsReported()
        ' A listener on a free port answers a single request with status 200 and a body that is
        ' not JSON; Content-Length 8 is the length of "not json".
        Dim l As New Net.Sockets.TcpListener(Net.IPAddress.Loopback, 0)
        l.Start()
        Threading.Tasks.Task.Run(
            Sub()
                Using c = l.AcceptTcpClient(), s = c.GetStream()
                    ' The request is read once, up to 64 KiB, before the answer is written.
                    s.Read(New Byte(65535) {}, 0, 65536)
                    Dim r = Text.Encoding.ASCII.GetBytes("HTTP/1.1 200 OK" & vbCrLf & "Content-Length: 8" & vbCrLf & vbCrLf & "not json")
                    s.Write(r, 0, r.Length)
                End Using
            End Sub)
        Dim port = ServerPort
        ServerPort = CType(l.LocalEndpoint, Net.IPEndPoint).Port.ToString
        Try
            Dim shown = TryLogin("admin", "123456")
            Assert.AreEqual(1, shown.Count)
            StringAssert.StartsWith("用户登录：", shown(0))
            ' Even a body that cannot be parsed gives one login box, not the no-connection
            ' message.
            StringAssert.DoesNotContain("未能连接服务器", shown(0))
        Finally
            ServerPort = port
            l.Stop()
        End Try
    End Sub

    ' Closing the login window or the main window ends the program: every window closes.
    <Test>
    Public Sub ClosingEitherWindowEndsTheProgram()
        Dim m = Main()
        Dim login = IC卡管理终端.My.MyProject.Forms.FrmLogin
        ' Closing the main window disposes the login window as well and leaves no open form.
        m.Close()
        Assert.IsTrue(login.IsDisposed)
        Assert.AreEqual(0, Application.OpenForms.Count)
        ' The old login window is disposed, so Main logs in again through a new one.
        m = Main()
        IC卡管理终端.My.MyProject.Forms.FrmLogin.Close()
        ' DoEvents lets the main window's close run before it is checked.
        Application.DoEvents()
        Assert.IsTrue(m.IsDisposed)
        Assert.AreEqual(0, Application.OpenForms.Count)
    End Sub
End Class
