Imports System.IO
Imports System.Net

''' <summary>
''' HTTP form posts in managed code (the WinINet API is not here). Requests go through the system
''' proxy setting, which Mono reads from http_proxy.
''' </summary>
Module modWininet
    Public Enum INTERNET_DEF
        INTERNET_DEFAULT_HTTP_PORT = 80
    End Enum

    ''' <summary>
    ''' POSTs the form data and returns the response's body, with szStatus set to the HTTP status
    ''' code as text; on failure it returns "" with the error in szStatus. The callers pass no
    ''' headers and no user or password.
    ''' </summary>
    Public Function UrlPost(ByVal szUrl As String, ByVal szData As String, ByRef szStatus As String, ByVal szHeaders As String, ByVal nPort As Integer, ByVal szUser As String, ByVal szPassword As String) As String
        Try
            Dim target As New UriBuilder(szUrl)
            If target.Uri.IsDefaultPort Then target.Port = nPort
            Dim request As HttpWebRequest = WebRequest.Create(target.Uri)
            request.Method = "POST"
            request.ContentType = "application/x-www-form-urlencoded"
            Dim body As Byte() = Text.Encoding.UTF8.GetBytes(szData)
            Using stream As Stream = request.GetRequestStream()
                stream.Write(body, 0, body.Length)
            End Using
            Using response As HttpWebResponse = request.GetResponse(), reader As New StreamReader(response.GetResponseStream())
                szStatus = CStr(CInt(response.StatusCode))
                Return reader.ReadToEnd()
            End Using
        Catch ex As Exception
            szStatus = ex.Message
            Return ""
        End Try
    End Function
End Module
