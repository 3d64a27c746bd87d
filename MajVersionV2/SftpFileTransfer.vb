Imports Renci.SshNet
Imports Renci.SshNet.Common

Namespace Global.SftpFileTransfer

    ''' <summary>
    ''' Session SFTP utilisée par ModFTP. La connexion s'ouvre au premier transfert et reste ouverte
    ''' jusqu'à Close. La clé du serveur n'est acceptée que si son empreinte SHA-256 (base64, comme
    ''' ssh-keygen -lf sans "SHA256:" ni "=" final) est le dernier mot de sshHostKeyFingerprint.
    ''' logXml : aucun appelant ne le met à True (ModFTP.FTPLogXML), aucun journal XML n'est écrit.
    ''' </summary>
    Public Class SftpFileTransfer
        Private Client As SftpClient
        Private Empreinte As String
        Private ClefRecue As String = ""
        ''' <summary>
        ''' Vide après un transfert réussi, texte de l'erreur sinon.
        ''' </summary>
        Public RetourErreur As String = ""

        Public Sub New(host As String, port As Integer, user As String, password As String, sshHostKeyFingerprint As String, logXml As Boolean)
            Dim Mots() As String = Split(Trim(sshHostKeyFingerprint), " ")
            Empreinte = Mots(UBound(Mots)).TrimEnd("="c)
            Client = New SftpClient(host, port, user, password)
            AddHandler Client.HostKeyReceived, AddressOf VerifieClef
        End Sub

        Private Sub VerifieClef(sender As Object, e As HostKeyEventArgs)
            ClefRecue = e.FingerPrintSHA256
            e.CanTrust = (ClefRecue = Empreinte)
        End Sub

        Private Sub Connecte()
            If Client.IsConnected Then Exit Sub
            Try
                Client.Connect()
            Catch ex As SshConnectionException When ClefRecue <> Empreinte
                Throw New SshConnectionException("Empreinte de la clé du serveur refusée : " & ClefRecue)
            End Try
        End Sub

        Public Sub SftpDownload(remotePath As String, localPath As String, remove As Boolean)
            RetourErreur = ""
            Try
                Connecte()
                Using Fichier As IO.FileStream = IO.File.Create(localPath)
                    Client.DownloadFile(remotePath, Fichier)
                End Using
                If remove Then Client.DeleteFile(remotePath)
            Catch ex As Exception
                RetourErreur = ex.Message
            End Try
        End Sub

        Public Function SftpUpload(localPath As String, remotePath As String) As Boolean
            RetourErreur = ""
            Try
                Connecte()
                Using Fichier As IO.FileStream = IO.File.OpenRead(localPath)
                    Client.UploadFile(Fichier, remotePath, True)
                End Using
                Return True
            Catch ex As Exception
                RetourErreur = ex.Message
                Return False
            End Try
        End Function

        Public Sub Close()
            If Client.IsConnected Then Client.Disconnect()
        End Sub
    End Class
End Namespace
