' Drives a card reader through the imported device functions: it opens and configures the reader,
' reads a card's identifier, and reads or writes fixed sets of 16-byte card blocks as hexadecimal
' text. All methods share the device handle g_hDevice, so GetConnectionWithCardReader must open it
' first; the block methods stop with an empty string or False when they find it closed. Each block
' access first authenticates that block with key type 97 and a six-byte key parsed from a
' 12-character hex string, then reads or writes it. Any nonzero status ends the method at once.
' ReadKey and WriteNewKey form a pair: ReadKey returns the 16 blocks at addresses 3, 7, … 63, and
' WriteNewKey rewrites the last 12 hex digits of each block with a new key, authenticating with
' the old one.
Imports System.Security.Cryptography
Imports System.Diagnostics
Imports IC卡管理终端.mo_declare
Imports System.Threading

''' <summary>
''' All members are Shared and the class has no fields; the only state shared between calls is
''' g_hDevice and the key text taken from SecretKey.
''' </summary>
Public Class M1Comm

    ''' <summary>
    ''' Nothing is set up here; callers use the Shared members without an instance.
    ''' </summary>
    Sub New()
    End Sub

    ''' <summary>
    ''' 获取与射频读卡器的连接状态
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function GetConnectionWithCardReader() As Boolean

        ' The function name doubles as the result variable. It stays True and is returned only
        ' after every setup step succeeds, while each failing step returns False directly.
        GetConnectionWithCardReader = True
        Dim result As Byte
        Dim isOpen As Boolean
        Dim ulDeviceNum As UInteger
        ' Counts matching devices first. A nonzero status or a count of zero means there is no
        ' reader, and the handle is left untouched.
        result = Sys_GetDeviceNum(1046, -32736, ulDeviceNum)

        If (result = 0) Then

            If (ulDeviceNum < 1) Then
                Return False
            End If

            ' An open handle is closed and reopened, so the setup below always starts from a fresh
            ' open. If the close fails, the method returns without reopening.
            isOpen = Sys_IsOpen(g_hDevice)
            ''读写器正在打开
            If (isOpen = True) Then
                result = Sys_Close(g_hDevice)
                If (result <> 0) Then
                    Return False
                End If
            End If

            ' Opens into the shared g_hDevice, which every other method reads; it passes the same
            ' two numbers as the device count above.
            result = Sys_Open(g_hDevice, 0, 1046, -32736)
            If (result <> 0) Then
                Return False
            End If

            ''关闭天线
            result = Sys_SetAntenna(g_hDevice, 0)
            If (result <> 0) Then
                Return False
            End If
            ' Each configuration step is followed by a 5 ms pause. The order is fixed: antenna
            ' off, set type, antenna on, buzzer.
            Thread.Sleep(5)

            '' 设置射频类型为TyA
            result = Sys_InitType(g_hDevice, 65)
            If (result <> 0) Then
                Return False
            End If
            Thread.Sleep(5)

            ''  启用天线
            result = Sys_SetAntenna(g_hDevice, 1)
            If (result <> 0) Then
                Return False
            End If
            Thread.Sleep(5)

            ''设置蜂鸣器发声0.02秒
            result = Sys_SetBuzzer(g_hDevice, 20)
            If (result <> 0) Then
                Return False
            End If
            Thread.Sleep(5)

            Return GetConnectionWithCardReader
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' 获取射频卡标识号（UID）
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function GetICCardNumber() As String

        ' An empty string is returned on a closed device and on every failed step, so the result
        ' alone cannot tell "no card" from a reader error.
        GetICCardNumber = ""
        Dim result As Byte

        Dim dci As Integer
        Dim tcSerial As String
        Dim ATQ As Short = Nothing
        Dim UID(200) As Byte
        Dim ulen As Byte = Nothing

        Dim isOpen As Boolean
        isOpen = Sys_IsOpen(g_hDevice)

        If (isOpen = False) Then
            Return ""
        End If

        '' 请求卡片
        result = TyA_Request(g_hDevice, 82, ATQ)

        If result = 0 Then
        Else
            Return ""
        End If

        '' 防冲突
        result = TyA_Anticollision(g_hDevice, 0, UID(0), ulen)
        If result = 0 Then
        Else
            Return ""
        End If
        tcSerial = ""
        ' Each byte becomes two uppercase hex digits with a leading zero kept. For example, bytes
        ' 1 and 171 give "01AB", and a ulen of 4 gives an 8-character number.
        For dci = 0 To ulen - 1
            tcSerial = tcSerial & Right("00" & Hex(UID(dci)), 2)
        Next
        GetICCardNumber = tcSerial
        Debug.Print("卡号：" + GetICCardNumber)

        '' 选择卡片
        result = TyA_Select(g_hDevice, UID(0), 4, ulen)
        If result = 0 Then
        Else
            Return ""
        End If

        Return GetICCardNumber
    End Function

    ''' <summary>
    ''' 读取用户卡信息（密码校验）密钥A的“97”，不是“69” 16BYTE
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function ReadUserCardInfo(ByVal begin As Integer, ByVal final As Integer) As String
        '' 变量定义

        ReadUserCardInfo = ""
        Dim i As Integer
        Dim j As Integer
        ' Keyd holds the six key bytes at indexes 0 to 5. rbuf receives each block read and is
        ' reused for every block.
        Dim Keyd(200) As Byte
        Dim rbuf(200) As Byte
        Dim hxm As String
        hxm = SecretKey
        ' The key text must be exactly 12 characters, two hex digits per key byte. Any other
        ' length returns an empty string before the reader is touched.
        If (Len(hxm) = 12) Then
        Else
            Return ""
        End If
        Dim rlen As Byte
        Dim KeyA As Byte = 97
        For i = 0 To 5
            ' Each pair is parsed as hexadecimal; for example, characters 3 and 4 being "1F" give
            ' Keyd(1) = 31.
            Keyd(i) = Val("&H" & Mid(hxm, i * 2 + 1, 2))
        Next i
        ' Only blocks 48, 53 and 60 to 62 that fall inside begin..final are read, and the other
        ' numbers are skipped. A range of 48 to 62 therefore reads five blocks, appended in
        ' ascending order.
        For j = begin To final
            If (j = 48) Then
                If (j = -1) Then
                    Return ""
                End If
                Dim bAddr As Byte = j
                Dim result As Byte
                Dim isOpen As Boolean
                ' The device is rechecked before every block. A closed reader shows a message box
                ' and returns an empty string, dropping any blocks already read.
                isOpen = Sys_IsOpen(g_hDevice)
                If (isOpen = False) Then
                    System.Windows.Forms.MessageBox.Show("读卡器未连接")
                    Return ""
                End If
                ' Each block is authenticated with key type 97 and Keyd just before it is read. A
                ' nonzero status from either call abandons the whole read.
                result = TyA_CS_Authentication2(g_hDevice, KeyA, bAddr, Keyd(0))
                If (result = 0) Then

                Else

                    Return ""
                End If
                result = TyA_CS_Read(g_hDevice, bAddr, rbuf(0), rlen)
                If (result = 0) Then

                Else

                    Return ""
                End If
                ' rlen is the byte count the reader reported. Each byte adds two hex digits, so a
                ' 16-byte block adds 32 characters.
                For i = 0 To (rlen - 1)
                    ReadUserCardInfo &= Right("00" & Hex(rbuf(i)), 2)
                Next
            ElseIf (j = 53) Then
                If (j = -1) Then
                    Return ""
                End If
                Dim bAddr As Byte = j
                Dim result As Byte
                Dim isOpen As Boolean
                isOpen = Sys_IsOpen(g_hDevice)
                If (isOpen = False) Then
                    System.Windows.Forms.MessageBox.Show("读卡器未连接")
                    Return ""
                End If
                result = TyA_CS_Authentication2(g_hDevice, KeyA, bAddr, Keyd(0))
                If (result = 0) Then

                Else
                    Return ""
                End If
                result = TyA_CS_Read(g_hDevice, bAddr, rbuf(0), rlen)
                If (result = 0) Then
                Else
                    Return ""
                End If
                For i = 0 To (rlen - 1)
                    ReadUserCardInfo &= Right("00" & Hex(rbuf(i)), 2)
                Next
            ElseIf (j > 59 And j < 63) Then
                If (j = -1) Then
                    Return ""
                End If
                Dim bAddr As Byte = j
                Dim result As Byte
                Dim isOpen As Boolean
                isOpen = Sys_IsOpen(g_hDevice)
                If (isOpen = False) Then
                    System.Windows.Forms.MessageBox.Show("读卡器未连接")
                    Return ""
                End If
                result = TyA_CS_Authentication2(g_hDevice, KeyA, bAddr, Keyd(0))
                If (result = 0) Then

                Else
                    Return ""
                End If
                result = TyA_CS_Read(g_hDevice, bAddr, rbuf(0), rlen)
                If (result = 0) Then

                Else
                    Return ""
                End If
                For i = 0 To (rlen - 1)
                    ReadUserCardInfo &= Right("00" & Hex(rbuf(i)), 2)
                Next
            End If

        Next j

        Return ReadUserCardInfo
    End Function

    ''' <summary>
    ''' 读取设置卡信息（密码校验）密钥A的“97”，不是“69” 16BYTE
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function ReadSetCardInfo(ByVal begin As Integer, ByVal final As Integer) As String
        '' 变量定义

        ReadSetCardInfo = ""
        Dim i As Integer
        Dim j As Integer
        Dim Keyd(200) As Byte
        Dim rbuf(200) As Byte
        Dim hxm As String
        hxm = SecretKey
        If (Len(hxm) = 12) Then
        Else
            Return ""
        End If
        Dim rlen As Byte
        Dim KeyA As Byte = 97
        For i = 0 To 5
            Keyd(i) = Val("&H" & Mid(hxm, i * 2 + 1, 2))
        Next i
        Dim isOpen As Boolean
        ' Here the device is checked once before the loop, so the message box can only appear
        ' before any block has been read.
        isOpen = Sys_IsOpen(g_hDevice)
        If (isOpen = False) Then
            System.Windows.Forms.MessageBox.Show("读卡器未连接")
            Return ""
        End If
        ' Reads whichever of blocks 48, 53, 54, 56, 57, 58, 60 and 61 fall in begin..final. A
        ' range of 48 to 61 gives eight blocks, or 256 characters when each read returns 16 bytes.
        For j = begin To final
            If (j = 48) Then
                If (j = -1) Then
                    Return ""
                End If
                Dim bAddr As Byte = j
                Dim result As Byte
                result = TyA_CS_Authentication2(g_hDevice, KeyA, bAddr, Keyd(0))
                If (result = 0) Then

                Else

                    Return ""
                End If
                result = TyA_CS_Read(g_hDevice, bAddr, rbuf(0), rlen)
                If (result = 0) Then

                Else
                    Return ""
                End If
                For i = 0 To (rlen - 1)
                    ReadSetCardInfo &= Right("00" & Hex(rbuf(i)), 2)
                Next
            ElseIf (j > 52 And j < 55) Then
                If (j = -1) Then
                    Return ""
                End If
                Dim bAddr As Byte = j
                Dim result As Byte
                result = TyA_CS_Authentication2(g_hDevice, KeyA, bAddr, Keyd(0))
                If (result = 0) Then
                Else

                    Return ""
                End If
                ' Only blocks 53 and 54 wait between authentication and read; the other blocks are
                ' read straight away.
                Delay(100) '延时100MS
                result = TyA_CS_Read(g_hDevice, bAddr, rbuf(0), rlen)
                If (result = 0) Then

                Else
                    Return ""
                End If
                For i = 0 To (rlen - 1)
                    ReadSetCardInfo &= Right("00" & Hex(rbuf(i)), 2)
                Next
            ElseIf (j > 55 And j < 59) Then
                If (j = -1) Then
                    Return ""
                End If
                Dim bAddr As Byte = j
                Dim result As Byte
                result = TyA_CS_Authentication2(g_hDevice, KeyA, bAddr, Keyd(0))
                If (result = 0) Then

                Else
                    Return ""
                End If
                result = TyA_CS_Read(g_hDevice, bAddr, rbuf(0), rlen)
                If (result = 0) Then

                Else
                    Return ""
                End If
                For i = 0 To (rlen - 1)
                    ReadSetCardInfo &= Right("00" & Hex(rbuf(i)), 2)
                Next
            ElseIf (j > 59 And j < 62) Then
                If (j = -1) Then
                    Return ""
                End If
                Dim bAddr As Byte = j
                Dim result As Byte
                result = TyA_CS_Authentication2(g_hDevice, KeyA, bAddr, Keyd(0))
                If (result = 0) Then

                Else
                    Return ""
                End If
                result = TyA_CS_Read(g_hDevice, bAddr, rbuf(0), rlen)
                If (result = 0) Then

                Else
                    Return ""
                End If
                For i = 0 To (rlen - 1)
                    ReadSetCardInfo &= Right("00" & Hex(rbuf(i)), 2)
                Next
            End If

        Next j
        Return ReadSetCardInfo
    End Function

    ''' <summary>
    ''' 写入用户卡信息密钥A的“97”，不是“69” 16BYTE
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function WriteToUserCardInfo(ByVal Info As String, ByVal begin As Integer, ByVal final As Integer) As Boolean
        '' 变量定义

        WriteToUserCardInfo = True

        Dim i As Integer
        Dim j As Integer
        Dim Keyd(200) As Byte
        Dim wbuf(200) As Byte
        ''信息码

        Dim s As List(Of String) = New List(Of String)

        Debug.Print(CStr(Info.Length))
        Debug.Print(CStr(UserCardDelStr.Length))
        Dim hxm As String
        hxm = SecretKey
        If (Len(hxm) = 12) Then
        Else

            ' A key of the wrong length returns False before any row is parsed or any block
            ' written.
            Return False
        End If
        Dim KeyA As Byte = 97
        For i = 0 To 5
            Keyd(i) = Val("&H" & Mid(hxm, i * 2 + 1, 2))
        Next i

        ' Info is cut into 32-character rows of hex text, one row per block; for example, 160
        ' characters give rows 0 to 4.
        For i = 0 To (Info.Length / (32) - 1)
            s.Add(Mid(Info, (i * 32) + 1, 32))
            Debug.Print(s(i))
        Next

        ' Rows follow block order: block 48 uses row 0, block 53 uses row 1, and blocks 60 to 62
        ' use rows 2 to 4. This matches the order in which ReadUserCardInfo joins the same blocks.
        ' Info must hold rows for all five blocks even when begin skips some; too few rows make
        ' the list index throw, and that exception is not caught here.
        For j = begin To final
            If (j = 48) Then
                ' A row shorter than 32 characters, such as a final partial piece of Info, fails
                ' the write instead of being padded.
                If (Len(s(j - 48)) = 32) Then

                Else

                    Return False
                End If
                For i = 0 To 15
                    ' Each pair of hex digits becomes one byte of the 16-byte block; for example,
                    ' "0A" gives 10.
                    wbuf(i) = Val("&H" & Mid(s(j - 48), i * 2 + 1, 2))
                Next i
                Dim isOpen As Boolean
                isOpen = Sys_IsOpen(g_hDevice)
                If (isOpen = False) Then
                    Return False
                End If
                Dim bAddr As Byte = j
                Dim result As Integer
                ' Authentication must come before each write. Blocks written before a later
                ' failure keep their new contents.
                result = TyA_CS_Authentication2(g_hDevice, KeyA, bAddr, Keyd(0))
                If (result <> 0) Then
                    Return False
                End If
                result = TyA_CS_Write(g_hDevice, bAddr, wbuf(0))
                If (result <> 0) Then
                    Return False
                End If
            ElseIf (j = 53) Then
                ' j - 52 maps block 53 to row 1.
                If (Len(s(j - 52)) = 32) Then

                Else

                    Return False
                End If
                For i = 0 To 15
                    wbuf(i) = Val("&H" & Mid(s(j - 52), i * 2 + 1, 2))

                Next i
                Dim isOpen As Boolean
                isOpen = Sys_IsOpen(g_hDevice)
                If (isOpen = False) Then
                    Return False
                End If
                Dim bAddr As Byte = j
                Dim result As Integer
                result = TyA_CS_Authentication2(g_hDevice, KeyA, bAddr, Keyd(0))
                If (result <> 0) Then
                    Return False
                End If
                result = TyA_CS_Write(g_hDevice, bAddr, wbuf(0))
                If (result <> 0) Then
                    Return False
                End If
            ElseIf (j > 59 And j < 63) Then
                ' j - 58 maps blocks 60, 61 and 62 to rows 2, 3 and 4.
                If (Len(s(j - 58)) = 32) Then

                Else

                    Return False
                End If
                For i = 0 To 15
                    wbuf(i) = Val("&H" & Mid(s(j - 58), i * 2 + 1, 2))
                Next i
                Dim isOpen As Boolean
                isOpen = Sys_IsOpen(g_hDevice)
                If (isOpen = False) Then
                    Return False
                End If
                Dim bAddr As Byte = j
                Dim result As Integer
                result = TyA_CS_Authentication2(g_hDevice, KeyA, bAddr, Keyd(0))
                If (result <> 0) Then
                    Return False
                End If
                result = TyA_CS_Write(g_hDevice, bAddr, wbuf(0))
                If (result <> 0) Then
                    Return False
                End If

            End If

        Next j
        Return WriteToUserCardInfo
    End Function

    ''' <summary>
    ''' 写入设置卡信息密钥A的“97”，不是“69” 16BYTE
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function WriteToSetCardInfo(ByVal Info As String, ByVal begin As Integer, ByVal final As Integer) As Boolean
        '' 变量定义

        WriteToSetCardInfo = True

        Dim i As Integer
        Dim j As Integer
        Dim Keyd(200) As Byte
        Dim wbuf(200) As Byte
        ''信息码

        Dim s As List(Of String) = New List(Of String)
        Dim hxm As String
        hxm = SecretKey
        If (Len(hxm) = 12) Then
        Else

            Return False
        End If
        Dim KeyA As Byte = 97
        For i = 0 To 5
            Keyd(i) = Val("&H" & Mid(hxm, i * 2 + 1, 2))
        Next i

        ' Info is cut the same way as in the user-card write; eight rows (256 characters) cover
        ' every block this method writes.
        For i = 0 To (Info.Length / (32) - 1)
            s.Add(Mid(Info, (i * 32) + 1, 32))
            Debug.Print(s(i))
        Next

        ' Row mapping: block 48 uses row 0, blocks 53 and 54 use rows 1 and 2, blocks 56 to 58 use
        ' rows 3 to 5, and blocks 60 and 61 use rows 6 and 7. This is the order in which
        ' ReadSetCardInfo joins the same blocks, so its output lines up row for row.
        For j = begin To final
            If (j = 48) Then
                If (Len(s(j - 48)) = 32) Then

                Else

                    Return False
                End If
                For i = 0 To 15
                    wbuf(i) = Val("&H" & Mid(s(j - 48), i * 2 + 1, 2))
                Next i
                Dim isOpen As Boolean
                isOpen = Sys_IsOpen(g_hDevice)
                If (isOpen = False) Then
                    Return False
                End If
                Dim bAddr As Byte = j
                Dim result As Integer
                result = TyA_CS_Authentication2(g_hDevice, KeyA, bAddr, Keyd(0))
                If (result <> 0) Then
                    Return False
                End If
                result = TyA_CS_Write(g_hDevice, bAddr, wbuf(0))
                If (result <> 0) Then
                    Return False
                End If
            ElseIf (j > 52 And j < 55) Then
                ' j - 52 maps blocks 53 and 54 to rows 1 and 2.
                If (Len(s(j - 52)) = 32) Then

                Else

                    Return False
                End If
                For i = 0 To 15
                    wbuf(i) = Val("&H" & Mid(s(j - 52), i * 2 + 1, 2))
                Next i
                Dim isOpen As Boolean
                isOpen = Sys_IsOpen(g_hDevice)
                If (isOpen = False) Then
                    Return False
                End If
                Dim bAddr As Byte = j
                Dim result As Integer
                result = TyA_CS_Authentication2(g_hDevice, KeyA, bAddr, Keyd(0))
                If (result <> 0) Then
                    Return False
                End If
                result = TyA_CS_Write(g_hDevice, bAddr, wbuf(0))
                If (result <> 0) Then
                    Return False
                End If
            ElseIf (j > 55 And j < 59) Then
                ' j - 53 maps blocks 56, 57 and 58 to rows 3, 4 and 5.
                If (Len(s(j - 53)) = 32) Then
                Else
                    Return False
                End If
                For i = 0 To 15
                    wbuf(i) = Val("&H" & Mid(s(j - 53), i * 2 + 1, 2))
                Next i
                Dim isOpen As Boolean
                isOpen = Sys_IsOpen(g_hDevice)
                If (isOpen = False) Then
                    Return False
                End If
                Dim bAddr As Byte = j
                Dim result As Integer
                result = TyA_CS_Authentication2(g_hDevice, KeyA, bAddr, Keyd(0))
                If (result <> 0) Then
                    Return False
                End If
                result = TyA_CS_Write(g_hDevice, bAddr, wbuf(0))
                If (result <> 0) Then
                    Return False
                End If
            ElseIf (j > 59 And j < 62) Then
                ' j - 54 maps blocks 60 and 61 to rows 6 and 7.
                If (Len(s(j - 54)) = 32) Then
                Else
                    Return False
                End If
                For i = 0 To 15
                    wbuf(i) = Val("&H" & Mid(s(j - 54), i * 2 + 1, 2))
                Next i
                Dim isOpen As Boolean
                isOpen = Sys_IsOpen(g_hDevice)
                If (isOpen = False) Then
                    Return False
                End If
                Dim bAddr As Byte = j
                Dim result As Integer
                result = TyA_CS_Authentication2(g_hDevice, KeyA, bAddr, Keyd(0))
                If (result <> 0) Then
                    Return False
                End If
                result = TyA_CS_Write(g_hDevice, bAddr, wbuf(0))
                If (result <> 0) Then
                    Return False
                End If
            End If

        Next j
        Return WriteToSetCardInfo
    End Function

    ''' <summary>
    ''' 读取密码信息密钥A的“97”，不是“69” 16BYTE
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function ReadKey(ByVal Code As String) As String
        '' 变量定义

        ReadKey = ""
        Dim rlen As Byte

        Try
            Dim strkey As String = ""
            Dim n As Integer = 0
            Dim k As Integer = 0
            Dim Keyd(200) As Byte
            Dim rbuf(200) As Byte
            ' Authenticates with the key passed in Code rather than SecretKey; it must also be 12
            ' hex characters.
            Dim hxm As String = Code
            If (Len(hxm) = 12) Then
            Else

                Return ""
            End If
            Dim KeyA As Byte = 97
            For n = 0 To 5
                Keyd(n) = Val("&H" & Mid(hxm, n * 2 + 1, 2))
            Next n
            ' Visits 16 blocks at n * 4 + 3, giving 3, 7, 11 … 63, the last block of each group of
            ' four. With 16-byte reads the result is 512 characters, the length WriteNewKey
            ' requires.
            For n = 0 To 15
                If (n = -1) Then
                    Return ""
                End If
                Dim bAddr As Byte = n * 4 + 3
                Dim result As Byte
                Dim isOpen As Boolean
                isOpen = Sys_IsOpen(g_hDevice)
                ' A closed device shows a message box and returns an empty string, discarding any
                ' blocks already read.
                If (isOpen = False) Then
                    System.Windows.Forms.MessageBox.Show("读卡器未连接")
                    Return ""
                End If
                result = TyA_CS_Authentication2(g_hDevice, KeyA, bAddr, Keyd(0))
                If (result = 0) Then
                Else

                    Return ""
                End If
                result = TyA_CS_Read(g_hDevice, bAddr, rbuf(0), rlen)
                If (result = 0) Then

                Else

                    Return ""
                End If
                For k = 0 To (rlen - 1)
                    strkey &= Right("00" & Hex(rbuf(k)), 2)
                Next
            Next n
            Debug.Print("原卡片密码信息：" & strkey)
            Debug.Print("原卡片密码信息长度：" & strkey.Length.ToString)
            Return strkey
        Catch ex As Exception
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' 写入各个卡的新密码
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function WriteNewKey(ByVal oldcode As String, ByVal newcode As String, ByVal str As String) As Boolean
        '' 变量定义

        Try
            WriteNewKey = True

            Dim i As Integer, j As Integer
            Dim Keyd(200) As Byte
            Dim wbuf(200) As Byte

            Dim s As List(Of String) = New List(Of String)
            Dim hxm As String
            ' Only oldcode is parsed into Keyd. Every block below authenticates with it, and
            ' newcode is written as block content, never used to authenticate.
            hxm = oldcode
            If (Len(hxm) = 12) Then
            Else

                Return False
            End If
            Dim KeyA As Byte = 97
            For i = 0 To 5
                Keyd(i) = Val("&H" & Mid(hxm, i * 2 + 1, 2))
            Next i
            Dim hh As Integer
            Dim s1 As String = ""
            ' Each 32-character row of str keeps its first 20 characters and gets newcode
            ' appended; the second row, for block 7, starts at character 33. With a 12-character
            ' newcode, the first 10 bytes of each block are kept and the last 6 replaced.
            s1 = s1 & Mid(str, 1, 20) & newcode
            s1 = s1 & Mid(str, 33, 20) & newcode
            s1 = s1 & Mid(str, 65, 20) & newcode
            s1 = s1 & Mid(str, 97, 20) & newcode
            s1 = s1 & Mid(str, 129, 20) & newcode
            s1 = s1 & Mid(str, 161, 20) & newcode
            s1 = s1 & Mid(str, 193, 20) & newcode
            s1 = s1 & Mid(str, 225, 20) & newcode
            s1 = s1 & Mid(str, 257, 20) & newcode
            s1 = s1 & Mid(str, 289, 20) & newcode
            s1 = s1 & Mid(str, 321, 20) & newcode
            s1 = s1 & Mid(str, 353, 20) & newcode
            s1 = s1 & Mid(str, 385, 20) & newcode
            s1 = s1 & Mid(str, 417, 20) & newcode
            s1 = s1 & Mid(str, 449, 20) & newcode
            s1 = s1 & Mid(str, 481, 20) & newcode
            Debug.Print("新卡片密码信息：" & s1)
            Debug.Print("新卡片密码信息长度：" & s1.Length.ToString)
            ' Rows are cut every 32 characters. A short str or a newcode of another length would
            ' shift the rows, so nothing is written unless the 16 rows come to 512 characters.
            If s1.Length <> 16 * 32 Then
                Return False
            End If
            ' Once the length check has passed, this always yields exactly 16 rows of 32
            ' characters.
            For i = 0 To (s1.Length / (32) - 1)
                s.Add(Mid(s1, (i * 32) + 1, 32))
                Debug.Print("密码" & i.ToString & "行：" & s(i))
            Next
            ' Sectors are written in order 0 to 15. A failure on a later sector leaves the earlier
            ' ones already holding the new key block.
            For hh = 0 To 15
                If (Len(s(hh)) = 32) Then

                Else

                    Return False
                End If
                For j = 0 To 15
                    wbuf(j) = Val("&H" & Mid(s(hh), j * 2 + 1, 2))
                Next j
                Dim isOpen As Boolean
                isOpen = Sys_IsOpen(g_hDevice)
                If (isOpen = False) Then
                    Return False
                End If
                ' hh * 4 + 3 writes rows 0 to 15 back to blocks 3, 7, … 63, the same blocks
                ' ReadKey returns, so str lines up with ReadKey's output.
                Dim bAddr As Byte = hh * 4 + 3
                Dim result As Integer
                result = TyA_CS_Authentication2(g_hDevice, KeyA, bAddr, Keyd(0))
                If (result <> 0) Then
                    Return False
                End If
                result = TyA_CS_Write(g_hDevice, bAddr, wbuf(0))
                If (result <> 0) Then
                    Return False
                End If
                Debug.Print("第" & hh.ToString & "行已写入，内容：" & s(hh))
            Next
            Debug.Print("新密码写入完成！")
            Return WriteNewKey
        Catch ex As Exception
            Return False
        End Try
    End Function


End Class
