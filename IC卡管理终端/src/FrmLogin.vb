' Logs a user in and loads their session settings for the rest of the program. It checks that both
' fields are filled, sends the escaped user name and an MD5 hash of the password to the login
' endpoint, and parses the JSON reply. On result_code "0" it copies user, area and stepped water
' and electric pricing into the shared ModDefinition.Login state, then hides itself and shows
' FrmMain. Failures appear in message boxes, and closing this form ends the application.
Imports System.Text
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Linq

Public Class FrmLogin
    Private Sub BtnLogin_Click(sender As Object, e As EventArgs) Handles BtnLogin.Click
        Try
            If TxtLoginName.Text = "" Then
                MessageBox.Show("请输入用户名称！")
                Exit Sub
            End If
            If TxtLoginPassword.Text = "" Then
                MessageBox.Show("请输入登录密码！")
                Exit Sub
            End If
            ' Set before the request is sent, so it keeps the typed value even when the login
            ' fails.
            ModDefinition.Login.Password = TxtLoginPassword.Text
            '信息处理开始
            Dim MainInfo As New StringBuilder
            ' The user name is escaped so characters such as & or = cannot break the parameter
            ' string that starts with "?".
            MainInfo.Append("?userName=" & Uri.EscapeDataString(TxtLoginName.Text))
            MainInfo.Append("&passWord=" & ModFunction.MD5(TxtLoginPassword.Text))
            Dim rtnstr = HttpComm.HttpPost("/api/user/login", MainInfo.ToString)
            ' An empty reply is the only case treated as no connection; any other text goes to the
            ' JSON parser.
            If rtnstr = "" Then
                MessageBox.Show("用户登录：未能连接服务器，请联系管理员！")
                Exit Sub
            End If
            Debug.Print("用户登录：" & rtnstr)
            Dim mainobj As JObject = JObject.Parse(rtnstr)
            ' If a token such as result_code or data is missing, SelectToken returns Nothing and
            ' the member access throws, which the Catch below reports.
            If mainobj.SelectToken("result_code").ToString = "0" Then
                ModDefinition.Login.id = mainobj.SelectToken("data").SelectToken("id")
                ModDefinition.Login.Name = mainobj.SelectToken("data").SelectToken("userName")
                ModDefinition.Login.village = mainobj.SelectToken("data").SelectToken("area").SelectToken("id")
                ModDefinition.Login.Region = mainobj.SelectToken("data").SelectToken("area").SelectToken("name")
                ModDefinition.Login.TerminalAmount = mainobj.SelectToken("data").SelectToken("skin")
                ModDefinition.Login.dicid = mainobj.SelectToken("data").SelectToken("area").SelectToken("bianma")

                ModDefinition.Login.Method = mainobj.SelectToken("steppedWater").SelectToken("type")
                ModDefinition.Login.shuiupper = mainobj.SelectToken("steppedWater").SelectToken("wLimit")
                ModDefinition.Login.dianupper = mainobj.SelectToken("steppedWater").SelectToken("eLimit")

                Dim shuijqd = mainobj.SelectToken("steppedWater").SelectToken("water").ToString
                Dim dianjqd = mainobj.SelectToken("steppedWater").SelectToken("electric").ToString
                Debug.Print("水阶梯价格：" & shuijqd)
                Debug.Print("电阶梯价格：" & dianjqd)

                ' Each price string is split on commas. For example, "10,20,30,40,2.5,3,,4" gives
                ' eight items, one of them empty.
                Dim sjqd() As String = Split(shuijqd, ",")
                Dim djjqd() As String = Split(dianjqd, ",")
                For i = 0 To sjqd.Count - 1
                    ' In VB, comparing a string with Nothing treats it as empty, so blank items
                    ' such as the seventh one above become "0".
                    If sjqd(i) = Nothing Then
                        sjqd(i) = "0"
                    End If
                Next
                For k = 0 To djjqd.Count - 1
                    If djjqd(k) = Nothing Then
                        djjqd(k) = "0"
                    End If
                Next
                ' Only exactly eight items are used: the first four go to wjt1–wjt4 and the last
                ' four to wdj1–wdj4. Any other count zeros all eight and shows a warning, but the
                ' login still continues.
                If sjqd.Count = 8 Then
                    Login.wjt1 = sjqd(0)
                    Login.wjt2 = sjqd(1)
                    Login.wjt3 = sjqd(2)
                    Login.wjt4 = sjqd(3)
                    Login.wdj1 = sjqd(4)
                    Login.wdj2 = sjqd(5)
                    Login.wdj3 = sjqd(6)
                    Login.wdj4 = sjqd(7)
                Else
                    Login.wjt1 = "0"
                    Login.wjt2 = "0"
                    Login.wjt3 = "0"
                    Login.wjt4 = "0"
                    Login.wdj1 = "0"
                    Login.wdj2 = "0"
                    Login.wdj3 = "0"
                    Login.wdj4 = "0"
                    MessageBox.Show("用户登录：该村庄未设置阶梯水价或设置不全,需设定四阶梯用水价格！")
                End If

                ' Electric prices follow the same eight-item rule, filling ejt1–ejt4 and then
                ' edj1–edj4.
                If djjqd.Count = 8 Then
                    Login.ejt1 = djjqd(0)
                    Login.ejt2 = djjqd(1)
                    Login.ejt3 = djjqd(2)
                    Login.ejt4 = djjqd(3)
                    Login.edj1 = djjqd(4)
                    Login.edj2 = djjqd(5)
                    Login.edj3 = djjqd(6)
                    Login.edj4 = djjqd(7)
                Else
                    Login.ejt1 = "0"
                    Login.ejt2 = "0"
                    Login.ejt3 = "0"
                    Login.ejt4 = "0"
                    Login.edj1 = "0"
                    Login.edj2 = "0"
                    Login.edj3 = "0"
                    Login.edj4 = "0"
                    MessageBox.Show("用户登录：该村庄未设置阶梯电价或设置不全，需设置四阶梯用电价格！")
                End If
                ' The form is hidden rather than closed, because closing it would fire the Closed
                ' handler and exit the application.
                Hide()
                FrmMain.Show()
            Else
                MessageBox.Show("用户登录：" & mainobj.SelectToken("msg").ToString)
                Exit Sub
            End If
        Catch ex As Exception
            ' This also catches JSON parse errors and missing tokens, shown with the same "用户登录："
            ' prefix.
            MessageBox.Show("用户登录：" & ex.Message)
        End Try
    End Sub

    Private Sub FrmLogin_Closed(sender As Object, e As EventArgs) Handles Me.Closed
        ' Closing the login window at any time, logged in or not, ends the whole application.
        Application.Exit()
    End Sub
End Class
