' 重新登录 starts the program again at the login window. Application.Restart would restart the
' test runner itself, so here the program runs as its own process, driven with xdotool.
Public Class ProcessTests

    Private Shared Function X(args As String) As String()
        Dim p = Process.Start(New ProcessStartInfo("xdotool", args) With {.UseShellExecute = False, .RedirectStandardOutput = True})
        Dim o = p.StandardOutput.ReadToEnd()
        p.WaitForExit()
        Return o.Split({ControlChars.Lf}, StringSplitOptions.RemoveEmptyEntries)
    End Function

    ' A window whose title matches that was not there before: the program's, not the test runner's.
    Private Shared Function NewWindow(title As String, before As String()) As String
        Dim w As String = Nothing
        Until(Function()
                  w = X($"search --onlyvisible --name {title}").Except(before).FirstOrDefault()
                  Return w IsNot Nothing
              End Function, 20000)
        Return w
    End Function

    <Test>
    Public Sub ReloginStartsTheProgramAgainAtTheLoginWindow()
        Dim exe = GetType(FrmMain).Assembly.Location
        Dim before = X("search --onlyvisible --name .")
        Dim p = Process.Start(New ProcessStartInfo("mono", $"""{exe}""") With {.UseShellExecute = False})
        Try
            Dim login = NewWindow("^Form1$", before)
            X($"windowfocus --sync {login}")
            X("type admin")
            X("key Tab")
            X("type 123456")
            X("key Tab space")
            Dim main = NewWindow("^IC", before)
            Assert.IsNotNull(main)
            X($"mousemove --window {main} 40 15 click 1")
            Assert.IsTrue(p.WaitForExit(20000))
            Assert.IsNotNull(NewWindow("^Form1$", before))
        Finally
            Process.Start("pkill", $"-f ""{exe}""").WaitForExit()
        End Try
    End Sub
End Class
