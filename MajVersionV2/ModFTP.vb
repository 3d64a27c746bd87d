' Moves files between the local disk and FTP servers through FtpWebRequest, and over SFTP through
' one shared SftpFileTransfer session. Each transfer function returns True only when it ran to the
' end without a caught exception or an SFTP error. On failure it leaves the reason in FTPMessage,
' so callers check the result first and FTPMessage second. Download, Upload and List set no
' credentials and log in anonymously, while SUpload and SDownload send the given user name and
' password. The SFTP session is built on the first SDownload or UpLoadSFtp call from that call's
' host, port, credentials and key, reused by later calls, and released with SFtpClose.
Imports System.IO
Imports System.Net
Imports SftpFileTransfer

Module ModFTP

    ''' <summary>
    ''' Shared by SDownload and UpLoadSFtp: created on the first SFTP call and then reused, so the
    ''' connection arguments of later calls are ignored while it exists.
    ''' </summary>
    Private TransferFile As SftpFileTransfer.SftpFileTransfer
    ''' <summary>
    ''' Holds the text of the last failure; only UpLoadSFtp clears it first, so after a success from
    ''' another routine it can still hold an older message.
    ''' </summary>
    Public FTPMessage As String
    ''' <summary>
    ''' Read only when the SftpFileTransfer constructor runs, so it must be set before the first
    ''' SFTP call; changing it afterwards does not reach the existing session.
    ''' </summary>
    Public FTPLogXML As Boolean

    Public Function Download(ByVal downloadUrl As String, ByVal Destination As String) As Boolean
        Download = False
        Dim ftpStream As Stream = Nothing, ftpFile As FileStream = Nothing, readStream As StreamReader = Nothing
        Try
            ' No Method is set, so the request uses the FtpWebRequest default, a file download.
            Dim downloadRequest As FtpWebRequest = DirectCast(WebRequest.Create(downloadUrl), FtpWebRequest)
            Dim downloadResponse As FtpWebResponse = DirectCast(downloadRequest.GetResponse(), FtpWebResponse)
            ftpStream = downloadResponse.GetResponseStream()
            Dim fileName As String = System.IO.Path.GetFileName(downloadRequest.RequestUri.AbsolutePath)
            If fileName.Length = 0 Then
                readStream = New System.IO.StreamReader(ftpStream)
                Console.WriteLine(readStream.ReadToEnd())
            Else
                fileName = Destination
                ' File.Create overwrites an existing Destination, so an exception in the loop
                ' below leaves a partial file there.
                ftpFile = File.Create(fileName)
                ' VB array bounds are inclusive, so this buffer holds 1025 bytes; Read returns 0
                ' only at the end of the stream.
                Dim bytesBuffer(1024) As Byte
                While (True)
                    Dim count As Integer = ftpStream.Read(bytesBuffer, 0, bytesBuffer.Length)
                    If count = 0 Then Exit While
                    ftpFile.Write(bytesBuffer, 0, count)
                End While
            End If
            Download = True
        Catch ex As UriFormatException
            ' Only these three exception types are caught; any other propagates to the caller once
            ' Finally has run.
            FTPMessage = ex.Message
        Catch ex As WebException
            FTPMessage = ex.Message
        Catch ex As IOException
            FTPMessage = ex.Message
        Finally
            ' Closing the reader also closes the response stream it wraps, so only one of the two
            ' needs closing.
            If readStream IsNot Nothing Then
                readStream.Close()
            ElseIf ftpStream IsNot Nothing Then
                ftpStream.Close()
            End If
            If ftpFile IsNot Nothing Then
                ftpFile.Close()
            End If
        End Try
    End Function

    ''' <summary>
    ''' Same upload as Upload but logging in with NomUser and MdP; messages carry Erreur1, 2 or 3
    ''' for a bad URL, an I/O failure or a server error, followed by the URL and file name joined
    ''' without a separator.
    ''' </summary>
    Public Function SUpload(ByVal fileName As String, ByVal uploadUrl As String, ByVal NomUser As String, ByVal MdP As String) As Boolean
        SUpload = False
        Dim ftpStream As Stream = Nothing, fichier As FileStream = Nothing, ResFromServer As FtpWebResponse = Nothing
        Try
            Dim uploadFile As FtpWebRequest = DirectCast(WebRequest.Create(uploadUrl), FtpWebRequest)
            uploadFile.Credentials = New NetworkCredential(NomUser, MdP)
            uploadFile.Method = WebRequestMethods.Ftp.UploadFile
            ' Clearing Proxy sends the request straight to the server instead of through the
            ' system's default proxy.
            uploadFile.Proxy = Nothing
            ' The request stream is opened before the local file, so a missing fileName only shows
            ' up after the connection is made, as an IOException.
            ftpStream = uploadFile.GetRequestStream()
            fichier = File.Open(fileName, FileMode.Open)
            Dim bytesBuffer(1024) As Byte
            While (True)
                Dim bytesSent As Integer = fichier.Read(bytesBuffer, 0, bytesBuffer.Length)
                If bytesSent = 0 Then Exit While
                ftpStream.Write(bytesBuffer, 0, bytesSent)
            End While
            ' Closing the request stream ends the upload; GetResponse must come after it to get
            ' the server's final status, and a rejected transfer raises WebException there.
            ftpStream.Close()
            ResFromServer = DirectCast(uploadFile.GetResponse(), FtpWebResponse)
            SUpload = True
        Catch ex As UriFormatException
            FTPMessage = "SUpload Erreur1 = " & ex.Message & " " & uploadUrl & fileName
        Catch ex As IOException
            FTPMessage = "SUpload Erreur2 = " & ex.Message & " " & uploadUrl & fileName
        Catch ex As WebException
            FTPMessage = "SUpload Erreur3 = " & ex.Message & " " & uploadUrl & fileName
        Finally
            If ResFromServer IsNot Nothing Then ResFromServer.Close()
            If fichier IsNot Nothing Then fichier.Close()
            ' ftpStream is usually already closed here; closing it again has no effect.
            If ftpStream IsNot Nothing Then ftpStream.Close()
        End Try
    End Function

    ''' <summary>
    ''' Anonymous form of SUpload, with the bare exception text as message.
    ''' </summary>
    Public Function Upload(ByVal fileName As String, ByVal uploadUrl As String) As Boolean
        Upload = False
        Dim ftpStream As Stream = Nothing, fichier As FileStream = Nothing, ResFromServer As FtpWebResponse = Nothing
        Try
            Dim uploadFile As FtpWebRequest = DirectCast(WebRequest.Create(uploadUrl), FtpWebRequest)
            uploadFile.Method = WebRequestMethods.Ftp.UploadFile
            uploadFile.Proxy = Nothing
            ftpStream = uploadFile.GetRequestStream()
            fichier = File.Open(fileName, FileMode.Open)
            Dim bytesBuffer(1024) As Byte
            While (True)
                Dim bytesSent As Integer = fichier.Read(bytesBuffer, 0, bytesBuffer.Length)
                If bytesSent = 0 Then Exit While
                ftpStream.Write(bytesBuffer, 0, bytesSent)
            End While
            ftpStream.Close()
            ResFromServer = DirectCast(uploadFile.GetResponse(), FtpWebResponse)
            Upload = True
        Catch ex As UriFormatException
            FTPMessage = ex.Message
        Catch ex As IOException
            FTPMessage = ex.Message
        Catch ex As WebException
            FTPMessage = ex.Message
        Finally
            If ResFromServer IsNot Nothing Then ResFromServer.Close()
            If fichier IsNot Nothing Then fichier.Close()
            If ftpStream IsNot Nothing Then ftpStream.Close()
        End Try
    End Function

    ''' <summary>
    ''' Fetches the detailed directory listing at listUrl and reads it to the end; URI and server
    ''' errors go to FTPMessage, while an IOException is not caught here.
    ''' </summary>
    Public Sub List(ByVal listUrl As String)
        Dim readStream As StreamReader = Nothing
        Try
            Dim listFiles As FtpWebRequest = DirectCast(WebRequest.Create(listUrl), FtpWebRequest)
            listFiles.Method = WebRequestMethods.Ftp.ListDirectoryDetails
            Dim listResponse As FtpWebResponse = CType(listFiles.GetResponse(), FtpWebResponse)
            readStream = New StreamReader(listResponse.GetResponseStream())
            Dim s As String = readStream.ReadToEnd
        Catch ex As UriFormatException
            FTPMessage = ex.Message
        Catch ex As WebException
            FTPMessage = ex.Message
        Finally
            If readStream IsNot Nothing Then readStream.Close()
        End Try
    End Sub

    ''' <summary>
    ''' With Sftp True, host, portNumber and sshHostKeyFingerprint matter only if the shared session
    ''' does not exist yet; with Sftp False this is the Download logic plus credentials.
    ''' </summary>
    Public Function SDownload(ByVal downloadUrl As String, ByVal Destination As String, ByVal NomUser As String, ByVal MdP As String, Optional ByVal Sftp As Boolean = False, Optional host As String = "", Optional portNumber As String = "", Optional ByVal sshHostKeyFingerprint As String = "") As Boolean
        SDownload = False
        If Sftp Then
            Try
                If TransferFile Is Nothing Then
                    ' CInt on the default empty portNumber throws, which the Catch below turns
                    ' into FTPMessage and a False result.
                    TransferFile = New SftpFileTransfer.SftpFileTransfer(host, CInt(portNumber), NomUser, MdP, sshHostKeyFingerprint, FTPLogXML)
                End If
                TransferFile.SftpDownload(downloadUrl, Destination, False)
                ' The SFTP download reports problems through RetourErreur, not by exception; any
                ' text longer than one character counts as failure and returns False.
                If TransferFile.RetourErreur.Length > 1 Then
                    FTPMessage = TransferFile.RetourErreur
                    Exit Function
                End If
                SDownload = True
            Catch ex As Exception
                FTPMessage = ex.Message
            End Try
        Else
            Dim ftpStream As Stream = Nothing, ftpFile As FileStream = Nothing, readStream As StreamReader = Nothing
            Try
                Dim downloadRequest As FtpWebRequest = DirectCast(WebRequest.Create(downloadUrl), FtpWebRequest)
                downloadRequest.Credentials = New NetworkCredential(NomUser, MdP)
                Dim downloadResponse As FtpWebResponse = DirectCast(downloadRequest.GetResponse(), FtpWebResponse)
                ftpStream = downloadResponse.GetResponseStream()
                Dim fileName As String = System.IO.Path.GetFileName(downloadRequest.RequestUri.AbsolutePath)
                If fileName.Length = 0 Then
                    readStream = New System.IO.StreamReader(ftpStream)
                    Console.WriteLine(readStream.ReadToEnd())
                Else
                    fileName = Destination
                    ftpFile = File.Create(fileName)
                    Dim bytesBuffer(1024) As Byte
                    While (True)
                        Dim count As Integer = ftpStream.Read(bytesBuffer, 0, bytesBuffer.Length)
                        If count = 0 Then Exit While
                        ftpFile.Write(bytesBuffer, 0, count)
                    End While
                End If
                SDownload = True
            Catch ex As UriFormatException
                FTPMessage = ex.Message
            Catch ex As WebException
                FTPMessage = ex.Message
            Catch ex As IOException
                FTPMessage = ex.Message
            Finally
                If readStream IsNot Nothing Then
                    readStream.Close()
                ElseIf ftpStream IsNot Nothing Then
                    ftpStream.Close()
                End If
                If ftpFile IsNot Nothing Then
                    ftpFile.Close()
                End If
            End Try
        End If
    End Function

    Public Function UpLoadSFtp(ByVal HostName As String, ByVal PortFTP As Integer, ByVal FtpUser As String, ByVal FtpMdP As String,
                    ByVal HostKey As String, ByVal FileSource As String, ByVal UpLoadUrl As String) As Boolean
        Try
            ' Cleared first so a True result is never paired with an older message.
            FTPMessage = ""
            If TransferFile Is Nothing Then
                TransferFile = New SftpFileTransfer.SftpFileTransfer(HostName, PortFTP, FtpUser, FtpMdP, HostKey, FTPLogXML)
            End If
            ' SftpUpload signals failure by returning False, with the reason left in RetourErreur.
            If TransferFile.SftpUpload(FileSource, UpLoadUrl) Then
                UpLoadSFtp = True
            Else
                UpLoadSFtp = False
                FTPMessage = "UpLoadSFtp Retour SftpFileTransfer = (" & TransferFile.RetourErreur & ")"
            End If
        Catch ex As Exception
            UpLoadSFtp = False
            FTPMessage = "UpLoadSFtp Erreur " & ex.Message
        End Try
    End Function
    ''' <summary>
    ''' Closes the shared SFTP session; it does nothing if no SFTP call has created one.
    ''' </summary>
    Public Sub SFtpClose()
        If Not TransferFile Is Nothing Then TransferFile.Close()
    End Sub
End Module
