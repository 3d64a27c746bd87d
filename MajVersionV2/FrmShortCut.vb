''' <summary>
''' Lets the user pick a program from the loaded XML document and either pass its node name to
''' FrmMajVersion as the run argument or create a shortcut that starts the updater with that
''' argument. Only programs whose folder exists under Program Files are listed. Load fills parallel
''' arrays indexed like Lst1, resolves the per-user and all-users menu and desktop paths, and lists
''' the start-menu subfolders in CmbMenu. ChkTous switches which pair of paths CheminMenu and
''' CheminBureau hold. The create buttons read those fields and the selected list index, then build
''' the shortcut through WScript.Shell.
''' </summary>
Friend Class FrmShortCut
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Parallel arrays filled in load order, so entry i describes Lst1 item i: the program file,
    ''' its label text, the XML node name used as the updater argument, and the program's folder
    ''' with a trailing backslash.
    ''' </summary>
    Dim tProgramme(10) As String, tTexte(10) As String, tArg(10) As String, tPgmF(10) As String
    Dim CheminMnuPrive As String, CheminMnuPublic As String, CheminMenu As String
    Dim CheminBureauPrive As String, CheminBureauPublic As String, CheminBureau As String, NomChemin As String
    Dim CheminExpo As String, PgmFiles As String
    ''' <summary>
    ''' Name of the start-menu folder that shortcuts are offered into; CmdMenu creates it when it is
    ''' absent.
    ''' </summary>
    Const cntNom As String = "Mise a jour Programme par Internet"

    Private Sub CreateShortcut(ByRef Emplacement As String, ByRef Nom As String, ByRef Pgm As String, ByRef Description As String, Optional ByRef Arguments As String = "")
        On Error GoTo L0
        MessageLog("CreateShortcut")
        MessageLog("Pgm=" & Pgm)
        MessageLog("Emplacement=" & Emplacement)
        MessageLog("Nom=" & Nom)
        MessageLog("Arguments=" & Arguments)
        MessageLog("ExtraireChemin(Pgm)=" & ExtraireChemin(Pgm))

        ' Writes Emplacement\Nom.lnk through the WScript.Shell COM object. The link points at Pgm,
        ' takes Pgm's first icon, opens a normal window and uses Pgm's own folder as its working
        ' directory.
        Dim objWS As Object = CreateObject("WScript.Shell")
        Dim objLink As Object = objWS.CreateShortcut(Emplacement & "\" & Nom & ".lnk")
        With objLink
            .TargetPath = Pgm
            .WindowStyle = 1
            .IconLocation = Pgm & ",0"
            .Description = Description
            .Arguments = Arguments
            .WorkingDirectory = ExtraireChemin(Pgm)
            .Save()
        End With
        objLink = Nothing
        objWS = Nothing
        Exit Sub
L0:
        ' For this error number the user is told that administrator rights are needed, and
        ' execution then continues after the failing statement whichever button is pressed.
        If Err.Number = -2147024891 Then
            Dim Mess As String
            Mess = Me.Name & ".CreateShortcut Erreur " & Err.Number & vbCrLf & Err.Description & vbCrLf & "Pour effectuer cette opération le programme doit etre executer avec les droits administrateur"
            MsgBox(Mess, MsgBoxStyle.Question + MsgBoxStyle.AbortRetryIgnore, Me.Name & ".CreateShortcut")
            MessageLog(Mess)
            Resume Next
        End If
        ' GestionErr answers: Abort leaves, Retry runs the failing statement again, and Ignore skips
        ' it. Any other answer ends the sub.
        Reponse = GestionErr(Me.Name & ".CreateShortcut", "", True)
        Select Case Reponse
            Case vbAbort 'Quitter
                Exit Sub
            Case vbRetry 'Recommencer
                Resume
            Case vbIgnore 'suivant
                Resume Next
        End Select
    End Sub

    Private Sub ListeMenu(ByRef CheminMnu As String)
        On Error GoTo L0
        Dim S As String, Index As Short
        Index = -1
        ' Dir with the directory flag also returns plain files, so each name is checked with
        ' GetAttr below. CheminMnu must end with a separator because names are appended to it
        ' directly.
        S = Dir(CheminMnu, FileAttribute.Directory)
        CmbMenu.Items.Clear()
        CmdMenu.Visible = True
        Do Until S = ""
            If S <> "." And S <> ".." Then
                If (GetAttr(CheminMnu & S) And FileAttribute.Directory) = FileAttribute.Directory Then
                    CmbMenu.Items.Add(S)
                    ' Finding the update folder preselects it and hides the button that would
                    ' create it.
                    If S = cntNom Then
                        Index = CmbMenu.Items.Count - 1
                        CmdMenu.Visible = False
                    End If
                End If
            End If
            S = Dir()
        Loop
        If Index > -1 Then CmbMenu.SelectedIndex = Index
        Exit Sub
L0:
        Reponse = GestionErr(Me.Name & ".ListeMenu", "", True)
        Select Case Reponse
            Case vbAbort 'Quitter
                Exit Sub
            Case vbRetry 'Recommencer
                Resume
            Case vbIgnore 'suivant
                Resume Next
        End Select
    End Sub

    Private Sub CancelButton_Renamed_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CancelButton_Renamed.Click
        Me.Close()
    End Sub

    Private Sub ChkTous_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles ChkTous.CheckStateChanged
        ' Checked: the all-users start menu and desktop are used.
        If ChkTous.CheckState = CheckState.Checked Then
            CheminMenu = CheminMnuPublic
            CheminBureau = CheminBureauPublic
        Else
            CheminMenu = CheminMnuPrive
            CheminBureau = CheminBureauPrive
        End If
        ' With any path other than the sentinel, CheminExpo becomes the update folder inside that
        ' menu, and the create-folder button is shown when that folder is missing.
        If CheminMenu <> "AUCUN" Then
            CheminExpo = CheminAvecFin(CheminMenu) & cntNom
            ListeMenu(CheminAvecFin(CheminMenu))
            If Not DirExists(CheminExpo) Then
                CmdMenu.Visible = True
            End If
        Else
            ' With the sentinel, the per-user Programs folder is read from the registry, falling
            ' back to the given default path.
            CheminMenu = BaseDeRegistre.ReadRegistre(HKEY_CURRENT_USER, "SOFTWARE\Microsoft\Windows\CurrentVersion\Explorer\User Shell Folders", "Programs", "C:\WINDOWS\Menu Démarrer\Programmes")
            If DirExists(CheminMenu) Then
                CheminExpo = CheminAvecFin(CheminMenu) & cntNom
                ListeMenu(CheminAvecFin(CheminMenu))
                If Not DirExists(CheminExpo) Then
                    CmdMenu.Visible = True
                End If
            Else
                MsgBox("Erreur Impossible de trouver le chemin des menus", , Me.Name & ".ChkTous_CheckStateChanged")
            End If
        End If
    End Sub

    Private Sub ExecApplication()
        ' The node name of the selected program is handed to FrmMajVersion through PrmExec before
        ' this form closes.
        FrmMajVersion.PrmExec = tArg(Lst1.SelectedIndex)
        Me.Close()
    End Sub

    Private Sub CmdExec_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CmdExec.Click
        ExecApplication()
    End Sub

    Private Sub CmdMenu_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CmdMenu.Click
        On Error GoTo L0
        ' CheminExpo was set by ChkTous_CheckStateChanged. Once the folder is created, it is added
        ' to the list and selected so the menu button can target it.
        MkDir(CheminExpo)
        CmbMenu.Items.Add(cntNom)
        CmbMenu.SelectedIndex = CmbMenu.Items.Count - 1
        CmdMenu.Visible = False
        Exit Sub
L0:
        Reponse = GestionErr(Me.Name & ".CmdMenu_Click", "", True)
        Select Case Reponse
            Case vbAbort 'Quitter
                Exit Sub
            Case vbRetry 'Recommencer
                Resume
            Case vbIgnore 'suivant
                Resume Next
        End Select
    End Sub

    Private Sub FrmShortCut_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        Dim Cpt As Short
        On Error GoTo L0
        HelpProvider1.HelpNamespace = DirHelp & "MajVersionV2.chm"

        CheminMnuPrive = Environment.GetFolderPath(Environment.SpecialFolder.StartMenu)
        CheminBureauPrive = Environment.GetFolderPath(Environment.SpecialFolder.DesktopDirectory)
        CheminMnuPublic = Environment.GetFolderPath(Environment.SpecialFolder.CommonStartMenu)
        CheminBureauPublic = Environment.GetFolderPath(Environment.SpecialFolder.CommonDesktopDirectory)
        PgmFiles = Environment.GetFolderPath(Environment.SpecialFolder.ProgramFilesX86)
        ' When the x86 Program Files folder is not reported, the plain Program Files folder is
        ' used instead.
        If PgmFiles = "" Then
            PgmFiles = Environment.GetFolderPath(Environment.SpecialFolder.ProgramFiles)
        End If
        PgmFiles = CheminAvecFin(PgmFiles)
        MessageLog("CheminMnuPrive=" & CheminMnuPrive)
        MessageLog("CheminMnuPublic=" & CheminMnuPublic)
        MessageLog("CheminBureauPrive=" & CheminBureauPrive)
        MessageLog("CheminBureauPublic=" & CheminBureauPublic)
        MessageLog("PgmFiles=" & PgmFiles)
        MessageLog("DirHelp=" & DirHelp)
        ' Only nodes whose Folder attribute is non-empty and names an existing folder under
        ' Program Files are listed. Cpt advances only then, so the arrays stay aligned with Lst1.
        ' Example: a node X with Folder Foo gives tPgmF = PgmFiles & "Foo\" and tArg = "X".
        Dim XmlProgs As System.Xml.XmlNodeList = XmlDoc.DocumentElement.ChildNodes
        For Each node As System.Xml.XmlNode In XmlProgs
            NomChemin = node.Attributes("Folder").InnerText
            If Len(NomChemin) > 0 Then
                NomChemin = PgmFiles & NomChemin
                If DirExists(NomChemin) Then
                    Lst1.Items.Add(node.Name)
                    tProgramme(Cpt) = node.Attributes("Programme").InnerText
                    tTexte(Cpt) = node.Attributes("Texte").InnerText
                    tArg(Cpt) = node.Name
                    tPgmF(Cpt) = PgmFiles & node.Attributes("Folder").InnerText & "\"
                    Cpt = Cpt + 1
                End If
            End If
        Next

        ' Locates the updater's own folder: the App Paths entry if it is registered, else Program
        ' Files\MajVersionV2\, else this application's folder.
        NomChemin = BaseDeRegistre.ReadRegistre(HKEY_LOCAL_MACHINE, "SOFTWARE\Microsoft\Windows\CurrentVersion\App Paths\MajVersionV2.exe",
            "", "AUCUN")
        If NomChemin = "AUCUN" Then
            NomChemin = PgmFiles & "MajVersionV2\"
            If Not DirExists(NomChemin) Then
                NomChemin = CheminAvecFin(My.Application.Info.DirectoryPath)
            End If
        Else
            NomChemin = ExtraireChemin(NomChemin)
        End If
        MessageLog("NomChemin=" & NomChemin)
        ' The checkbox handler runs first to set CheminExpo and the paths. The per-user menu and
        ' desktop are then forced, so at load the private paths are used whatever ChkTous holds.
        ChkTous_CheckStateChanged(ChkTous, New System.EventArgs())
        CheminMenu = CheminMnuPrive
        ListeMenu(CheminAvecFin(CheminMenu))
        CheminBureau = CheminBureauPrive
        MessageLog("CheminMenu=" & CheminMenu)
        Exit Sub
L0:
        Reponse = GestionErr(Me.Name & ".Form_Load", "", True)
        Select Case Reponse
            Case vbAbort 'Quitter
                Exit Sub
            Case vbRetry 'Recommencer
                Resume
            Case vbIgnore 'suivant
                Resume Next
        End Select
    End Sub

    Private Sub Lst1_DoubleClick(sender As Object, e As EventArgs) Handles Lst1.DoubleClick
        ExecApplication()
    End Sub

    Private Sub Lst1_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Lst1.SelectedIndexChanged
        ' The arrays are read at the list index, which matches because items and entries were
        ' added together.
        LblDes_1.Text = tProgramme(Lst1.SelectedIndex)
        LblDes_2.Text = tTexte(Lst1.SelectedIndex)
        BtnCrt0.Visible = True
        BtnCrt1.Visible = True
        CmdExec.Visible = True
    End Sub

    Private Sub BtnCrt_Click(sender As Object, e As EventArgs) Handles BtnCrt1.Click, BtnCrt0.Click
        Dim dest As String, [lib] As String, arg As String
        ' Tag 0 on the clicked button means the desktop; any other value means the selected
        ' start-menu folder.
        Dim STag As Short = sender.tag
        On Error GoTo L0
        Dim Desc As String, NomPgm As String
        Desc = tProgramme(Lst1.SelectedIndex)
        [lib] = tTexte(Lst1.SelectedIndex)
        NomPgm = tPgmF(Lst1.SelectedIndex) & Desc
        ' For the MILAN entry, a missing program falls back to the updater installed under Program
        ' Files, so the existence check below can pass.
        If tArg(Lst1.SelectedIndex) = "MILAN" Then
            If Not FileExists(NomPgm) Then
                NomPgm = PgmFiles & "MajVersionV2\MajVersionV2.Exe"
            End If
        End If
        If Not FileExists(NomPgm) Then
            MsgBox("Programme a mettre a jour n'existe pas" & vbCrLf & NomPgm)
            Exit Sub
        End If
        ' The shortcut targets the updater in this application's folder, not the program being
        ' updated; that program is reached only through the argument. Example: node X with Texte T
        ' gives the shortcut name "Mise a jour T par Internet", argument X and comment T.
        NomPgm = CheminAvecFin(My.Application.Info.DirectoryPath) & "MajVersionV2.Exe"
        If Not FileExists(NomPgm) Then
            MsgBox("Module n'existe pas" & vbCrLf & NomPgm)
            Exit Sub
        End If
        Desc = "Mise a jour " & tTexte(Lst1.SelectedIndex) & " par Internet"
        arg = tArg(Lst1.SelectedIndex)
        If STag = 0 Then
            dest = CheminBureau
            MessageLog("Création sur le bureau " & vbTab & dest & vbTab & Desc & vbTab & NomPgm & vbTab & [lib] & vbTab & arg)
            CreateShortcut(dest, Desc, NomPgm, [lib], arg)
        Else
            ' A menu shortcut needs a chosen subfolder; without one the user is prompted and
            ' nothing is created.
            If CmbMenu.SelectedIndex = -1 Then
                MsgBox("Choisir un menu dans la liste")
                Exit Sub
            End If
            dest = CmbMenu.Items(CmbMenu.SelectedIndex).ToString
            ' CheminMenu has no trailing separator here, so one is inserted before the chosen
            ' subfolder name.
            dest = CheminMenu & "\" & dest
            MessageLog("Création dans le menu " & vbTab & dest & vbTab & Desc & vbTab & NomPgm & vbTab & [lib] & vbTab & arg)
            CreateShortcut(dest, Desc, NomPgm, [lib], arg)
        End If
        Exit Sub
L0:
        Reponse = GestionErr(Me.Name & ".CmdCrt_Click", "", True)
        Select Case Reponse
            Case vbAbort 'Quitter
                Exit Sub
            Case vbRetry 'Recommencer
                Resume
            Case vbIgnore 'suivant
                Resume Next
        End Select
    End Sub
End Class
