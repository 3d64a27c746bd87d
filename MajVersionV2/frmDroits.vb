' Lets a user grant a Windows account full control over two folders, and offers helpers that make
' a folder read-only for the current user or take ownership of a folder tree. The caller sets
' DirApplic and DirMajVersion before showing the form. OK applies AddDroitDossier to each of those
' folders, and Cancel just closes the form. Each helper reads the folder's ACL, edits it and
' writes it back with SetAccessControl.
#Region "Imports"
Imports System.IO
Imports System.Security.AccessControl
Imports System.Security.Principal
#End Region

Friend Class frmDroits
    Inherits System.Windows.Forms.Form

#Region "Declaration des variables Applicatives"
    ''' <summary>
    ''' Must be set before OK is clicked, together with DirMajVersion.
    ''' </summary>
    Public DirApplic As String
    Public DirMajVersion As String
    Private CurrentUser As String = Environment.UserName
#End Region

#Region "Properties"
#End Region

#Region "Methods"
    Public Sub AddDroitDossier(Dossier As String, UserAccount As String)
        ' Etape records the last step reached, so the error box names where it failed; errors are
        ' shown and never rethrown.
        Dim Etape As String = "1"
        Try
            Dim DirInfo As New DirectoryInfo(Dossier)
            Dim dirSecurity As DirectorySecurity

            Etape = "2"
            dirSecurity = DirInfo.GetAccessControl()

            Etape = "3"
            ' The inheritance flags carry the grant down to every subfolder and file.
            dirSecurity.AddAccessRule(New FileSystemAccessRule(UserAccount, FileSystemRights.FullControl, InheritanceFlags.ContainerInherit Or InheritanceFlags.ObjectInherit, PropagationFlags.None, AccessControlType.Allow))
            Etape = "4"

            DirInfo.SetAccessControl(dirSecurity)
        Catch ex As Exception
            MsgBox("Erreur AddDroitDossier Etape " & Etape & vbCrLf & _
                   "Dossier : " & Dossier & vbCrLf & ex.Message)
        End Try
    End Sub

    Public Sub ProtectionDossier(Dossier As String)
        Dim DirInfo As New DirectoryInfo(Dossier)
        Dim dirSecurity As DirectorySecurity

        dirSecurity = DirInfo.GetAccessControl()

        ' RemoveAccessRuleAll drops every Allow rule for this user, whatever its rights, before
        ' Read is added back; with no Try here, errors reach the caller.
        dirSecurity.RemoveAccessRuleAll(New FileSystemAccessRule(CurrentUser, FileSystemRights.FullControl, InheritanceFlags.ContainerInherit Or InheritanceFlags.ObjectInherit, PropagationFlags.None, AccessControlType.Allow))
        dirSecurity.AddAccessRule(New FileSystemAccessRule(CurrentUser, FileSystemRights.Read, InheritanceFlags.ContainerInherit Or InheritanceFlags.ObjectInherit, PropagationFlags.None, AccessControlType.Allow))

        DirInfo.SetAccessControl(dirSecurity)
    End Sub

    Public Sub TakeOwnerDirectory(Path As String)
        If Directory.Exists(Path) Then
            Try
                Dim dInfo As DirectoryInfo
                Dim Sec As DirectorySecurity
                dInfo = New DirectoryInfo(Path)
                Sec = dInfo.GetAccessControl
                Sec.SetOwner(New NTAccount(Environment.UserName))
                dInfo.SetAccessControl(Sec)
            Catch ex As Exception
                ' The error is only reported, so the command-line tools below still run.
                MsgBox("TakeOwnerDirectory Erreur " & ex.Message)
            End Try

            ' Takes ownership of the whole tree with takeown, then icacls grants full control to
            ' the current user's SID (the * prefix marks a SID) down the tree.
            ProcessLauncher("takeown.exe", "/F """ & Path & """ /R /D O")
            'takeown /f "c:\todir" /r /d y
            ProcessLauncher("icacls.exe", """" & Path & """ /grant *" & WindowsIdentity.GetCurrent().User.Value & ":(F) /t")
            'icacls "c:\todir" /grant <user>:(f) /t
        End If
    End Sub
#End Region

#Region "Event"
    Private Sub CmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CmdCancel.Click
        Me.Close()
    End Sub

    Private Sub CmdOK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CmdOK.Click
        AddDroitDossier(DirApplic, TxtUser.Text)
        AddDroitDossier(DirMajVersion, TxtUser.Text)
        Me.Close()
    End Sub
#End Region

    Private Sub TxtUser_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles TxtUser.Enter
        TxtGotFocus(TxtUser)
    End Sub

    Private Sub frmDroits_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The account box starts with the current user name.
        TxtUser.Text = CurrentUser
        HelpProvider1.HelpNamespace = DirHelp & "MajVersionV2.chm"
    End Sub

End Class
