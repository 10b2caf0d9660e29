' Sends text to the server by HTTP POST under the /charts path and returns the reply as a string.
' GetList turns a JSON reply into a JArray. The server address comes from the module-level
' ServerIp and ServerPort.
Imports Newtonsoft.Json.Linq
Imports System.Text
Imports System.IO
Imports System.Net

Public Class HttpComm

    Public Shared Function GetList(ByVal json As String) As JArray
        Dim dynObj As JArray
        dynObj = Newtonsoft.Json.JsonConvert.DeserializeObject(json)
        GetList = dynObj
    End Function

    Public Shared Function HttpPost(ByVal url As String, str As String) As String
        Dim returnStr As String = ""
        Try
            Dim myEncoding As Encoding = System.Text.Encoding.GetEncoding("utf-8")
            ' The argument str is appended to the URL and is also written below as the UTF-8 body,
            ' so it is sent twice.
            Dim request As WebRequest = WebRequest.Create(ServerIp & ":" & ServerPort & "/charts" & url & str)
            request.Method = "POST"
            Dim bys As Byte() = myEncoding.GetBytes(str)
            request.ContentLength = bys.Length
            Dim newStream As Stream = request.GetRequestStream()
            newStream.Write(bys, 0, bys.Length)
            newStream.Close()
            Dim response As WebResponse = request.GetResponse()
            Dim reader As StreamReader = New StreamReader(response.GetResponseStream)
            returnStr = reader.ReadToEnd
            newStream.Close()
            response.Close()
        Catch ex As Exception
            ' Any exception yields an empty string, the same value as an empty reply.
            returnStr = ""
        End Try
        Return returnStr
    End Function
End Class
