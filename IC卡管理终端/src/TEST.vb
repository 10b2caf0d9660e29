''' <summary>
''' Test form that writes hand-built hex user-card records to a card and reads them back. Each write
''' button checks the reader, reads the card number between two Delay(500) calls, and builds a
''' record from a fixed prefix, the TxtWell number, a fixed segment, the MONEY amount and zero fill.
''' It writes that record from CardBegin to block 61. Button5 shows the card number, the external
''' authentication result and the data read back.
''' </summary>
Public Class TEST
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        ' Without a reader the handler returns silently; only Button5 tells the user.
        If M1Comm.GetConnectionWithCardReader() = False Then Exit Sub '检测读卡器连接
        '参数初始化
        Dim strtext As String
        '读卡器连接第二消息
        Delay(500)
        ' The write buttons do not use the returned card number.
        M1Comm.GetICCardNumber()
        Delay(500)
        ' Buttons 1 to 3 build the same layout and differ only in the prefix digits 0100, 0200 and
        ' 0300. MONEY goes through DecToHex with factor 100, while the well number uses factor 1.
        strtext = "053455AA01000100D007715A8B022F00AAAA0000" & DecToHex(TxtWell.Text, 8, 1) & "E307000000000000" & DecToHex(MONEY.Text, 8, 100) & "00000000000000000000000000000000000000000000000000000000"
        ' The 128 characters fill the four blocks from CardBegin (48) to 61. Button5 reads back
        ' from CardBegin to 62.
        M1Comm.WriteToUserCardInfo(strtext, CardBegin, 61)
    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        If M1Comm.GetConnectionWithCardReader() = False Then Exit Sub '检测读卡器连接
        '参数初始化
        Dim strtext As String
        '读卡器连接第二消息
        Delay(500)
        M1Comm.GetICCardNumber()
        Delay(500)
        strtext = "053455AA01000200D007715A8B022F00AAAA0000" & DecToHex(TxtWell.Text, 8, 1) & "E307000000000000" & DecToHex(MONEY.Text, 8, 100) & "00000000000000000000000000000000000000000000000000000000"
        M1Comm.WriteToUserCardInfo(strtext, CardBegin, 61)
    End Sub

    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
        If M1Comm.GetConnectionWithCardReader() = False Then Exit Sub '检测读卡器连接
        '参数初始化
        Dim strtext As String
        '读卡器连接第二消息
        Delay(500)
        M1Comm.GetICCardNumber()
        Delay(500)
        strtext = "053455AA01000300D007715A8B022F00AAAA0000" & DecToHex(TxtWell.Text, 8, 1) & "E307000000000000" & DecToHex(MONEY.Text, 8, 100) & "00000000000000000000000000000000000000000000000000000000"
        M1Comm.WriteToUserCardInfo(strtext, CardBegin, 61)

    End Sub

    Private Sub Button4_Click(sender As Object, e As EventArgs) Handles Button4.Click
        If M1Comm.GetConnectionWithCardReader() = False Then Exit Sub '检测读卡器连接
        '参数初始化
        Dim strtext As String
        '读卡器连接第二消息
        Delay(500)
        M1Comm.GetICCardNumber()
        Delay(500)
        ' This record has a different prefix and no MONEY field, so the well number is followed
        ' only by a fixed tail.
        strtext = "053455AA0200010050C3715A8B022F00AAAA0000" & DecToHex(TxtWell.Text, 8, 1) & "E3070000000000000000000000000000000000000000000000000000000000000000000000000000"
        M1Comm.WriteToUserCardInfo(strtext, CardBegin, 61)
    End Sub

    Private Sub TEST_Load(sender As Object, e As EventArgs) Handles Me.Load
        ' Starting amount for the MONEY field used by Buttons 1 to 3.
        MONEY.Text = "5"
    End Sub

    Private Sub TEST_Closed(sender As Object, e As EventArgs) Handles Me.Closed
        ' Closing this form ends the whole application.
        Application.Exit()
    End Sub

    Private Sub Button5_Click(sender As Object, e As EventArgs) Handles btn.Click
        Dim s As Boolean
        s = M1Comm.GetConnectionWithCardReader()

        If s = False Then
            MessageBox.Show("读卡器未连接！")
            Exit Sub
        End If
        ' Reading goes through M1Comm, as the write buttons do; the external authentication through CpuComm.CardRead.
        number.Text = M1Comm.GetICCardNumber()
        ' The result is only displayed; the read on the next line runs whatever it returns.
        ext.Text = CpuComm.CardRead.ExtAuthen(g_hDevice, "FFFFFFFFFFFFFFFF", "0")
        txt.Text = M1Comm.ReadUserCardInfo(CardBegin, 62)

    End Sub
End Class
