Imports System.IO
Imports System.Net
Imports System.Net.Sockets

''' <summary>
''' Serveurs de mise à jour sur 127.0.0.1, lancés pour les tests : FTP (python3-pyftpdlib de Debian)
''' et SFTP (sshd d'OpenSSH avec son propre sshd_config), utilisateur majuser / majpass (README).
''' Les deux servent le dossier Racine.
''' </summary>
Public Class Serveurs
    Implements IDisposable
    ''' <summary>
    ''' Ends with "/" and uses forward slashes. It is the FTP root, and for SFTP it is also the URL
    ''' given to the program.
    ''' </summary>
    Public ReadOnly Racine As String
    Public ReadOnly PortFtp As Integer = PortLibre()
    Public ReadOnly PortSftp As Integer = PortLibre()
    Public ReadOnly Empreinte As String
    Private ReadOnly Ftp As Process
    Private ReadOnly Sshd As Process

    Public Sub New()
        ' Dossier ends with "\". It is swapped for "/" because ssh-keygen, sshd and the FTP server
        ' take Unix paths.
        Dim Dir As String = Dossier().TrimEnd("\"c) & "/"
        Racine = Dir & "srv/"
        Directory.CreateDirectory(Racine)
        Ftp = Process.Start("/usr/bin/python3", "-m pyftpdlib -i 127.0.0.1 -p " & PortFtp & " -u majuser -P majpass -d " & Racine)

        Commande("ssh-keygen", "-q -t ed25519 -N """" -f " & Dir & "hostkey")
        ' "256 SHA256:<base64> commentaire (ED25519)" devient "ssh-ed25519 255 <base64>"
        Empreinte = "ssh-ed25519 255 " & Commande("ssh-keygen", "-lf " & Dir & "hostkey.pub").Split(" "c)(1).Substring(7)
        ' The config listens only on loopback at PortSftp, allows password login for majuser alone
        ' and serves files through the built-in sftp subsystem.
        File.WriteAllLines(Dir & "sshd_config", {"Port " & PortSftp, "ListenAddress 127.0.0.1",
            "HostKey " & Dir & "hostkey", "PidFile " & Dir & "sshd.pid", "PasswordAuthentication yes",
            "Subsystem sftp internal-sftp", "AllowUsers majuser"})
        ' sshd refuses to start when its privilege-separation folder /run/sshd is missing.
        Directory.CreateDirectory("/run/sshd")
        ' -D keeps sshd in the foreground so this Process is the server itself and Kill in Dispose
        ' stops it, and -e sends its log to stderr.
        Sshd = Process.Start("/usr/sbin/sshd", "-D -e -f " & Dir & "sshd_config")
        ' The constructor returns only once both servers accept connections.
        Attend(PortFtp)
        Attend(PortSftp)
    End Sub

    ''' <summary>MajVersionIni2.XML d'un noeud qui lit ses mises à jour dans Racine &amp; SrvFolder.</summary>
    Public Function Noeud(Nom As String, SFtp As Boolean, SrvFolder As String) As String
        Dim Login As String = "majuser", MdP As String = "majpass"
        Dim Url As String = If(SFtp, Racine, "ftp://127.0.0.1:" & PortFtp & "/")
        ' The element name is the node name itself. The credentials are stored through CryptePO in
        ' Clf1 and Clf2, and the fingerprint is the one derived in New.
        Return (<MajVersion><<%= Nom %> Texte="Test" Folder="test" Programme="test.exe" prmUrlV2=<%= Url %>
                SrvFolderV2=<%= SrvFolder %> SFtp=<%= If(SFtp, "1", "0") %> host="127.0.0.1" port=<%= PortSftp %>
                sshHostKeyFingerprint=<%= Empreinte %> Clf1=<%= CryptePO(Login) %> Clf2=<%= CryptePO(MdP) %>/></MajVersion>).ToString()
    End Function

    Private Shared Function PortLibre() As Integer
        ' Port 0 lets the system pick a free loopback port. The listener stops at once so a server
        ' can bind it.
        Dim Ecoute As New TcpListener(IPAddress.Loopback, 0)
        Ecoute.Start()
        PortLibre = CType(Ecoute.LocalEndpoint, IPEndPoint).Port
        Ecoute.Stop()
    End Function

    Private Shared Sub Attend(Port As Integer)
        ' Up to 100 tries, 100 ms apart (about 10 s), before the TimeoutException.
        For i As Integer = 1 To 100
            Try
                Using Client As New TcpClient("127.0.0.1", Port)
                    Exit Sub
                End Using
            Catch ex As SocketException
                Threading.Thread.Sleep(100)
            End Try
        Next
        Throw New TimeoutException("Pas de serveur sur le port " & Port)
    End Sub

    Private Shared Function Commande(Pgm As String, Args As String) As String
        Dim Info As New ProcessStartInfo(Pgm, Args) With {.UseShellExecute = False, .RedirectStandardOutput = True}
        Using P As Process = Process.Start(Info)
            ' The output is read to its end before WaitForExit, so a full pipe cannot block the
            ' child.
            Commande = P.StandardOutput.ReadToEnd()
            P.WaitForExit()
        End Using
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        Ftp.Kill()
        Sshd.Kill()
    End Sub
End Class
