''' <summary>
''' 射频读卡器动态库 hfrdapi.dll 的函数声明（M1Comm 所调用的部分）
''' </summary>
Module mo_declare
    '已经打开的设备句柄
    Public g_hDevice As IntPtr = New IntPtr(-1)

    ''' <summary>
    ''' Each declaration binds the hfrdapi.dll export of the same name, and every Integer result is
    ''' the library's status code for that call.
    ''' </summary>
    Public Declare Function Sys_GetDeviceNum Lib "hfrdapi.dll" (ByVal vid As Short, ByVal pid As Short, ByRef pNum As UInteger) As Integer
    ''' <summary>
    ''' Sys_Open writes the opened handle back through ByRef, and g_hDevice starts at -1 until such
    ''' a handle is stored in it.
    ''' </summary>
    Public Declare Function Sys_Open Lib "hfrdapi.dll" (ByRef device As IntPtr, ByVal index As UInteger, ByVal vid As Short, ByVal pid As Short) As Integer
    Public Declare Function Sys_IsOpen Lib "hfrdapi.dll" (ByVal device As IntPtr) As Boolean
    ''' <summary>
    ''' The handle is also passed ByRef here, so the library can change the caller's variable when
    ''' it closes the device.
    ''' </summary>
    Public Declare Function Sys_Close Lib "hfrdapi.dll" (ByRef device As IntPtr) As Integer
    Public Declare Function Sys_SetAntenna Lib "hfrdapi.dll" (ByVal device As IntPtr, ByVal mode As Byte) As Integer
    Public Declare Function Sys_InitType Lib "hfrdapi.dll" (ByVal device As IntPtr, ByVal type As Byte) As Integer
    Public Declare Function Sys_SetBuzzer Lib "hfrdapi.dll" (ByVal device As IntPtr, ByVal msec As Byte) As Integer
    Public Declare Function TyA_Request Lib "hfrdapi.dll" (ByVal device As IntPtr, ByVal mode As Byte, ByRef pTagType As Short) As Integer
    ''' <summary>
    ''' Buffers are declared ByRef Byte: passing the first element of a Byte array hands the library
    ''' the address of the whole array, so the array must be large enough for everything the library
    ''' writes into it.
    ''' </summary>
    Public Declare Function TyA_Anticollision Lib "hfrdapi.dll" (ByVal device As IntPtr, ByVal bcnt As Byte, ByRef pSnr As Byte, ByRef pLen As Byte) As Integer
    Public Declare Function TyA_Select Lib "hfrdapi.dll" (ByVal device As IntPtr, ByRef pSnr As Byte, ByVal snrLen As Byte, ByRef pSak As Byte) As Integer
    ''' <summary>
    ''' pKey is a buffer passed the same way, and block is a single Byte, so block numbers can only
    ''' run from 0 to 255.
    ''' </summary>
    Public Declare Function TyA_CS_Authentication2 Lib "hfrdapi.dll" (ByVal device As IntPtr, ByVal mode As Byte, ByVal block As Byte, ByRef pKey As Byte) As Integer
    Public Declare Function TyA_CS_Read Lib "hfrdapi.dll" (ByVal device As IntPtr, ByVal block As Byte, ByRef pData As Byte, ByRef pLen As Byte) As Integer
    Public Declare Function TyA_CS_Write Lib "hfrdapi.dll" (ByVal device As IntPtr, ByVal block As Byte, ByRef pData As Byte) As Integer
End Module
