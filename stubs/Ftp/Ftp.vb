' Stand-in for the outside library Limilabs.FTP.Client (FTP client): only the members FtpRoutines.vb
' calls, doing the real work over System.Net.FtpWebRequest. Errors surface as exceptions.
Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports System.Text.RegularExpressions

Namespace Limilabs.FTP.Client

    Public Class RemoteSearchOptions
        Private _pattern As Regex = New Regex("^.*$")

        ' Wildcards as in file names: * any run of characters, ? one character.
        Public Sub UseWildcardMatch(pattern As String)
            _pattern = New Regex("^" & Regex.Escape(pattern).Replace("\*", ".*").Replace("\?", ".") & "$", RegexOptions.IgnoreCase)
        End Sub

        Friend Function IsMatch(name As String) As Boolean
            Return _pattern.IsMatch(name)
        End Function
    End Class

    Public Class Ftp
        Implements IDisposable

        Private _base As String
        Private _credentials As NetworkCredential

        ' Host is "host" or "host:port" (port 21 when none is given). The server must answer within 15 s.
        Public Sub Connect(host As String)
            Dim parts() As String = host.Split(":"c)
            Dim port As Integer = If(parts.Length > 1, CInt(parts(1)), 21)
            ' Only checks that the port accepts a TCP connection and then drops it; unlike a real
            ' FTP client, no control session stays open, and each later call opens its own through
            ' FtpWebRequest.
            Using client As New TcpClient()
                Dim attempt As IAsyncResult = client.BeginConnect(parts(0), port, Nothing, Nothing)
                If Not attempt.AsyncWaitHandle.WaitOne(15000) Then Throw New TimeoutException("No answer from FTP server " & host)
                client.EndConnect(attempt)
            End Using
            _base = "ftp://" & parts(0) & ":" & port & "/"
        End Sub

        Public Sub Login(user As String, password As String)
            _credentials = New NetworkCredential(user, password)
            Call Request("", WebRequestMethods.Ftp.PrintWorkingDirectory).Close()
        End Sub

        Public Function FolderExists(folder As String) As Boolean
            Try
                Call Request(folder.TrimEnd("/"c) & "/", WebRequestMethods.Ftp.ListDirectory).Close()
                Return True
            Catch ex As WebException When TypeOf ex.Response Is FtpWebResponse AndAlso
                    CType(ex.Response, FtpWebResponse).StatusCode = FtpStatusCode.ActionNotTakenFileUnavailable
                Return False
            End Try
        End Function

        Public Sub CreateFolder(folder As String)
            Request(folder, WebRequestMethods.Ftp.MakeDirectory).Close()
        End Sub

        Public Sub Upload(remotePath As String, localPath As String)
            Dim req As FtpWebRequest = NewRequest(remotePath, WebRequestMethods.Ftp.UploadFile)
            Using source As FileStream = File.OpenRead(localPath), target As Stream = req.GetRequestStream()
                source.CopyTo(target)
            End Using
            req.GetResponse().Close()
        End Sub

        Public Sub DeleteFile(remotePath As String)
            Request(remotePath, WebRequestMethods.Ftp.DeleteFile).Close()
        End Sub

        ' Deletes the files (not sub-folders) directly in folder whose names match the options.
        Public Sub DeleteFiles(folder As String, options As RemoteSearchOptions)
            Dim names As New List(Of String)
            Using reader As New StreamReader(Request(folder.TrimEnd("/"c) & "/", WebRequestMethods.Ftp.ListDirectory).GetResponseStream())
                Do While reader.Peek() >= 0
                    Dim name As String = reader.ReadLine().Split("/"c).Last()
                    If name <> "" AndAlso name <> "." AndAlso name <> ".." AndAlso options.IsMatch(name) Then names.Add(name)
                Loop
            End Using
            For Each name As String In names
                If Not FolderExists(folder & "/" & name) Then DeleteFile(folder & "/" & name)
            Next
        End Sub

        Public Sub DeleteFolder(folder As String)
            Request(folder.TrimEnd("/"c), WebRequestMethods.Ftp.RemoveDirectory).Close()
        End Sub

        ' newPath is taken by the server as given (relative to the folder of oldPath, or absolute).
        Public Sub Rename(oldPath As String, newPath As String)
            Dim req As FtpWebRequest = NewRequest(oldPath.TrimEnd("/"c), WebRequestMethods.Ftp.Rename)
            req.RenameTo = newPath
            req.GetResponse().Close()
        End Sub

        Public Sub Close()
            ' Sends nothing to the server, since no session is held; it only forgets the address
            ' and the credentials.
            _base = Nothing
            _credentials = Nothing
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            Close()
        End Sub

        Private Function NewRequest(path As String, method As String) As FtpWebRequest
            If _base Is Nothing Then Throw New InvalidOperationException("Not connected to an FTP server.")
            Dim req As FtpWebRequest = CType(WebRequest.Create(_base & Regex.Replace(path, "/{2,}", "/").TrimStart("/"c)), FtpWebRequest)
            req.Method = method
            req.Credentials = _credentials
            req.UsePassive = True
            req.KeepAlive = False
            req.Timeout = 30000
            Return req
        End Function

        Private Function Request(path As String, method As String) As FtpWebResponse
            Return CType(NewRequest(path, method).GetResponse(), FtpWebResponse)
        End Function
    End Class

End Namespace
