Option Strict Off
Imports System.Xml
Module MajVersion

    Public FileXML As String = "D:\Mes Documents\Visual Studio 2012\Projects\MajVersion\MajVersion\bin\MajVersionIni2.XML"
    Public Nom2Ini As String
    Public Ini2Para As String
    Public XmlDoc As XmlDocument
    Public XmlRacine As XmlNode
    Public XmlProgramme As XmlNode
    Public Reponse As Integer
    Public DirHelp As String

    Public Sub AddEvent(ByVal NomEvent As String, ByVal Niveau As Integer)

    End Sub
    ' les rôles d'utilisateurs possibles sont :
    'Computer Administrator
    'Account Administrator
    'Administrator
    'Server Administrator
    Public Function IsAdmin() As Boolean
        ' Asks My.User whether the current Windows user belongs to the built-in Administrators
        ' role.
        Return My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator)
    End Function
    Public Function IsNameExist(ByVal StrUser As String) As Boolean
        Try
            ' Translating the account name to a SecurityIdentifier succeeds only when Windows can
            ' resolve that name. An unresolvable name raises IdentityNotMappedException, which
            ' becomes False. Any other exception reaches the caller.
            Return New Security.Principal.NTAccount(StrUser).Translate(GetType(Security.Principal.SecurityIdentifier)) IsNot Nothing
        Catch ex As Security.Principal.IdentityNotMappedException
            Return False
        End Try
    End Function
    Public Sub ProcessLauncher(ByVal FileName As String, ByVal Args As String)
        ''' ATTENTION il ne le faut pas utiliser ProcessLauncher pour faire un Install 
        ''' puis tu le lance puis il interdit 
        Try
            ' Starts the program with no shell and no window, and blocks the caller until the
            ' program exits. Start failures are shown in a message box instead of being thrown.
            Dim oProcess As New Process()
            With oProcess
                .StartInfo.FileName = FileName
                ' An empty Args leaves Arguments unset. Args must not be Nothing, because reading
                ' Length would throw into the Catch below.
                If Args.Length > 0 Then
                    .StartInfo.Arguments = Args
                End If
                ' CreateNoWindow only takes effect with UseShellExecute off, so FileName must name
                ' an executable.
                .StartInfo.UseShellExecute = False
                .StartInfo.RedirectStandardOutput = False
                .StartInfo.CreateNoWindow = True
                .Start()
                .WaitForExit()
                .Close()
            End With
        Catch Err As Exception
            MsgBox("ProcessLauncher Erreur " + Err.Message)
        End Try
    End Sub
End Module
