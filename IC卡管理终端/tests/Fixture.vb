Imports System.Reflection
Imports Newtonsoft.Json.Linq

' Starts the backend stand-in on a free local port, points the program at it and the reader
' stand-in at a card file of its own; answers the message boxes the program shows.
<SetUpFixture>
Public Class Fixture
    Public Shared Root As String = Path.GetFullPath(Path.Combine(TestContext.CurrentContext.TestDirectory, "../../../../.."))
    Public Shared CardFile As String
    Private Shared Server As Process

    <OneTimeSetUp>
    Public Sub StartServer()
        Dim l As New Net.Sockets.TcpListener(Net.IPAddress.Loopback, 0)
        l.Start()
        Dim port = CType(l.LocalEndpoint, Net.IPEndPoint).Port
        l.Stop()
        Server = Process.Start(New ProcessStartInfo("python3", $"""{Root}/stubs/server/server.py"" {port}") With {.UseShellExecute = False})
        Ui.Until(Function()
                     Try
                         Using c As New Net.Sockets.TcpClient("127.0.0.1", port)
                         End Using
                         Return True
                     Catch
                         Return False
                     End Try
                 End Function)
        Environment.SetEnvironmentVariable("IC_SERVER_IP", "http://127.0.0.1")
        Environment.SetEnvironmentVariable("IC_SERVER_PORT", port.ToString)
        CardFile = Path.Combine(Path.GetTempPath(), $"ic-tests-{port}.card")
        Environment.SetEnvironmentVariable("HFRDAPI_CARD", CardFile)
        Ui.Answerer.Start()
    End Sub

    <OneTimeTearDown>
    Public Sub StopServer()
        Server.Kill()
        File.Delete(CardFile)
    End Sub
End Class

Public Module Ui
    ' Every message box text shown, in order; the answers to give, OK when none is queued.
    Public ReadOnly Shown As New List(Of String)
    Public ReadOnly Answers As New Queue(Of DialogResult)
    Public WithEvents Answerer As New Timer With {.Interval = 30}

    Private Sub Answer(sender As Object, e As EventArgs) Handles Answerer.Tick
        For Each f In Application.OpenForms.Cast(Of Form).Where(Function(x) x.GetType().Name = "MessageBoxForm").ToList()
            Shown.Add(CStr(f.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(f)))
            f.DialogResult = If(Answers.Count > 0, Answers.Dequeue(), DialogResult.OK)
        Next
    End Sub

    Public Function Until(cond As Func(Of Boolean), Optional ms As Integer = 8000) As Boolean
        Dim t = Environment.TickCount
        Do
            Application.DoEvents()
            If cond() Then Return True
            Threading.Thread.Sleep(10)
        Loop While Environment.TickCount - t < ms
        Return False
    End Function

    ' The backend's answer to a call, for setup and for checking what the server now holds.
    Public Function Api(path As String, query As String) As JObject
        Return JObject.Parse(HttpComm.HttpPost("/api/" & path, "?" & query))
    End Function

    ' A control by its field name, Private ones included.
    Public Function Ctl(Of T)(owner As Object, name As String) As T
        Return CType(owner.GetType().GetProperty(name, BindingFlags.Public Or BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(owner), T)
    End Function

    Public Function Read(owner As Object, name As String) As String
        Return Ctl(Of Control)(owner, name).Text
    End Function

    Public Sub Type(owner As Object, name As String, text As String)
        Ctl(Of Control)(owner, name).Text = text
    End Sub

    ' Clicks a button or menu item and returns the message boxes it showed.
    Public Function Click(owner As Object, name As String) As List(Of String)
        Dim before = Shown.Count
        Dim c = Ctl(Of Object)(owner, name)
        If TypeOf c Is Button Then CType(c, Button).PerformClick() Else CType(c, ToolStripItem).PerformClick()
        Application.DoEvents()
        Return Shown.Skip(before).ToList()
    End Function

    ' The main window, reached as the operator reaches it: through the login window.
    Public Function Main() As FrmMain
        Dim forms = IC卡管理终端.My.MyProject.Forms
        If forms.FrmMain.Visible Then Return forms.FrmMain
        Dim login = forms.FrmLogin
        login.Show()
        Type(login, "TxtLoginName", "admin")
        Type(login, "TxtLoginPassword", "123456")
        Click(login, "BtnLogin")
        Until(Function() forms.FrmMain.Visible)
        Return forms.FrmMain
    End Function
End Module
