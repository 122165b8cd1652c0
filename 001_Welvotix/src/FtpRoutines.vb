' Wraps single FTP operations (upload, delete a file, delete a folder with its files, check a
' folder, rename) for callers that pass host and credentials each time. Every function opens its
' own connection, logs in, does one action and closes, so no state is shared and calls may come in
' any order. Failures go to LogError with the calling form and the function's name, and the caller
' sees False, or -1 from the folder check.
Imports Limilabs.FTP.Client
Module FtpRoutines
    Public Function UploadFileToServer(Formname As Windows.Forms.Form, FileToUpload As String, RemoteFolder As String, RemoteFile As String, Host As String, User As String, Password As String) As Boolean
        ' The current stack frame yields this function's name for the error log without
        ' hard-coding it.
        Dim thismethod As System.Reflection.MethodBase = New System.Diagnostics.StackFrame().GetMethod()
        Using ftp As Limilabs.FTP.Client.Ftp = New Limilabs.FTP.Client.Ftp
            Try
                ftp.Connect(Host)
                ftp.Login(User, Password)
                ' Creates the remote folder when it is missing, so the upload target has a parent.
                If ftp.FolderExists(RemoteFolder) = False Then ftp.CreateFolder(RemoteFolder)
                ' A missing local file uploads nothing and logs nothing, so the function falls
                ' through to Return False.
                If My.Computer.FileSystem.FileExists(FileToUpload) Then
                    ' The remote path is joined with "/": folder "docs" and file "a.pdf" give
                    ' "docs/a.pdf".
                    ftp.Upload(RemoteFolder & "/" & RemoteFile, FileToUpload)
                    Return True
                End If
            Catch ex As Exception
                LogError(Formname, thismethod.Name, ex, True)
            Finally
                ' Finally closes the session on both the Return inside Try and the Catch path,
                ' before Using disposes the client.
                ftp.Close()
            End Try
        End Using

        ' Reached when the local file is missing or after a logged exception.
        Return False
    End Function


    Public Function DeleteFileFromServer(Formname As Windows.Forms.Form, RemoteFolder As String, RemoteFile As String, Host As String, User As String, Password As String) As Boolean
        Dim thismethod As System.Reflection.MethodBase = New System.Diagnostics.StackFrame().GetMethod()
        Using ftp As Limilabs.FTP.Client.Ftp = New Limilabs.FTP.Client.Ftp
            Try
                ftp.Connect(Host)
                ftp.Login(User, Password)
                ' The remote file's existence is not checked first, so any exception from the
                ' delete is logged and yields False.
                ftp.DeleteFile(RemoteFolder & "/" & RemoteFile)
                Return True
            Catch ex As Exception
                LogError(Formname, thismethod.Name, ex, True)
            Finally
                ftp.Close()
            End Try
        End Using
        Return False
    End Function
    Public Function DeleteFolderFromServer(Formname As Windows.Forms.Form, RemoteFolder As String, Host As String, User As String, Password As String) As Boolean
        Dim thismethod As System.Reflection.MethodBase = New System.Diagnostics.StackFrame().GetMethod()
        Using ftp As Limilabs.FTP.Client.Ftp = New Limilabs.FTP.Client.Ftp
            Try
                ftp.Connect(Host)
                ftp.Login(User, Password)

                ' The folder is emptied with the "*.*" match before DeleteFolder, so the folder
                ' can be removed.
                If ftp.FolderExists(RemoteFolder) = True Then
                    Dim options As RemoteSearchOptions = New RemoteSearchOptions()
                    options.UseWildcardMatch("*.*")
                    ftp.DeleteFiles(RemoteFolder, options)
                    ftp.DeleteFolder(RemoteFolder)
                End If
                ' True also when the folder never existed, so True means the folder is absent
                ' afterwards.
                Return True
            Catch ex As Exception
                LogError(Formname, thismethod.Name, ex, True)

            Finally
                ftp.Close()
            End Try
        End Using

        Return False
    End Function

    ''' <summary>
    ''' Tri-state result: 1 exists, 0 does not, -1 when connecting, logging in or the check threw.
    ''' </summary>
    Public Function ServerFolderExists(Formname As Windows.Forms.Form, RemoteFolder As String, Host As String, user As String, Password As String) As Integer
        Dim thismethod As System.Reflection.MethodBase = New System.Diagnostics.StackFrame().GetMethod()
        Using ftp As Limilabs.FTP.Client.Ftp = New Limilabs.FTP.Client.Ftp
            Try
                ftp.Connect(Host)
                ftp.Login(user, Password)
                Return If(ftp.FolderExists(RemoteFolder), 1, 0)
            Catch ex As Exception
                LogError(Formname, thismethod.Name, ex, True)
            Finally
                ftp.Close()
            End Try
        End Using
        Return -1
    End Function

    Public Function RenameServerFolder(Formname As Windows.Forms.Form, OldName As String, NewName As String, Host As String, User As String, Password As String) As Boolean
        Dim thismethod As System.Reflection.MethodBase = New System.Diagnostics.StackFrame().GetMethod()
        Using ftp As Limilabs.FTP.Client.Ftp = New Limilabs.FTP.Client.Ftp
            Try
                ftp.Connect(Host)
                ftp.Login(User, Password)
                ' OldName and NewName are passed through unchanged as the server paths.
                ftp.Rename(OldName, NewName)
                Return True
            Catch ex As Exception
                LogError(Formname, thismethod.Name, ex, True)
            Finally
                ftp.Close()
            End Try
        End Using
        Return False
    End Function

End Module
