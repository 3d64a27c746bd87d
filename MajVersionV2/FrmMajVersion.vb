Option Strict Off
Option Explicit On
Imports System.IO
Imports System
Imports System.text
Imports Microsoft.VisualBasic
Imports Microsoft.Win32

''' <summary>
''' Drives an update session for one application, chosen by the command-line parameter (PrmExec). On
''' load, the form finds the XML node named after that parameter in MajVersionIni2.XML next to the
''' executable. ChargeParametre then reads the server URL, the folders and the credentials from that
''' node. A search button either downloads lstmajv2.xml or reads it from a local test folder, or the
''' local button unzips version.zip; LectureFichier compares every entry with the installed files
''' and fills LstV, pre-checking the newer ones. The update buttons fetch or unzip each checked
''' module into the folder given by its Fonction column. LanceMajVersion makes closing the form
''' launch MajVersionV2_2.Exe.
''' </summary>
Friend Class FrmMajVersion
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' True after a search button and False after the local zip route; CmdMAJ_Click uses it to
    ''' choose between CopieFtp (fetch, then unzip) and CopieZip (the zip is already in DirTemp).
    ''' </summary>
    Private VersionFtp As Boolean
    Private prmLogin As String
    Private prmUrl As String
    Private prmMP As String
    Private prmSftp As Boolean
    ''' <summary>
    ''' Receives both MsgBox answers and the choice returned by GestionErr in the error handlers.
    ''' </summary>
    Private Reponse As Short
    ''' <summary>
    ''' Local path of the module list file. Load, CmdSearch_Click (test mode) and LblDir_Click each
    ''' rebuild it.
    ''' </summary>
    Private NameLstModule As String
    Private DirTemp As String
    Private DirApplic As String
    Private DirMajVersion As String
    Private DirSystem As String
    ''' <summary>
    ''' Set by CopieZip when a module with CpyDirect "0" has been moved into DirMajVersion as a .new
    ''' file; FrmMajVersion_FormClosed then starts MajVersionV2_2.Exe.
    ''' </summary>
    Private LanceMajVersion As Boolean
    ''' <summary>
    ''' Set once any checked row has been processed; after that, LblDir_Click refuses folder
    ''' changes.
    ''' </summary>
    Private MajFaite As Boolean
    ''' <summary>
    ''' NbrSel and LenSel are the count and the summed "Taille Zip" of the checked rows. They are
    ''' reset before each list load, raised in LectureFichier and kept in step by LstV_ItemCheck.
    ''' </summary>
    Private NbrSel As Short
    Private LenSel As Integer
    Private IniApplication As String
    Private IniFolder As String
    Private IniSrvFolder As String
    Private ZipLocal As String
    ''' <summary>
    ''' Local folder that replaces the server when a button with tag 1 (test) is used;
    ''' TestVSrvFolder serves the same purpose for $DIRPGM and $SYSTEM modules.
    ''' </summary>
    Private TestSrvFolder As String
    Private TestVSrvFolder As String
    Private DataIni As String
    Private DataParag As String
    Private DataPrm As String
    Private DataPath As String
    ''' <summary>
    ''' Counters that make tree keys unique: K&lt;n&gt; for log groups and L&lt;n&gt; for their
    ''' lines (see Trv1_AddItem).
    ''' </summary>
    Private KeyNode1 As Integer
    Private KeyNode2 As Integer
    ''' <summary>
    ''' HKCU key under which file versions of $TEMP and $DATA modules and the last program folder
    ''' per parameter are stored.
    ''' </summary>
    Private ClefReg As String
    ''' <summary>
    ''' While True, LstV_ItemCheck returns at once, so rows pre-checked during LectureFichier are
    ''' counted only by that loop.
    ''' </summary>
    Private LectureEnCours As Boolean

    ' Variables SFtp
    Private host As String
    Private portNumber As Integer
    Private sshHostKeyFingerprint As String

    ' Erreur
    Private MsgErreur As String

    ''' <summary>
    ''' Upper-cased command line. It names the XML node to load and selects the per-application
    ''' branches in ChargeParametre and CmdMAJ_Click.
    ''' </summary>
    Public PrmExec As String


    ''' <summary>
    ''' Each carriage-return-separated line whose trimmed length is at least 2 goes to the tree, the
    ''' log file and status panel 2. Every line uses the same NewNode flag, so with True each line
    ''' becomes its own group under the root. Exceptions, for example when no K node exists yet for
    ''' a child line, are only written to the log.
    ''' </summary>
    Public Sub AddLog(ByRef NewNode As Boolean, ByRef Texte As String, Optional ByVal IsRouge As Boolean = False)
        Dim i As Integer
        Dim tbTexte() As String
        tbTexte = Split(Texte, Constants.vbCr, , 0)
        Try
            For i = 0 To UBound(tbTexte)
                If Len(Trim(tbTexte(i))) > 1 Then
                    Trv1_AddItem(NewNode, Format(Now, "hh:mm:ss") & " - " & tbTexte(i), IsRouge)
                    MessageLog(tbTexte(i))
                    Stb.Items(2).Text = tbTexte(i)
                End If
            Next
            Trv1.Visible = True
        Catch ex As Exception
            MessageLog("AddLog Erreur : " & ex.Message())
        End Try
    End Sub


    ''' <summary>
    ''' Sets the shared XmlProgramme that ChargeParametre, LectureClef and LectureXmlAttribute read,
    ''' so it must succeed before them. The XmlNode indexer returns Nothing for an absent element,
    ''' and reading .Name on it throws, so a missing node ends up as False through the Catch.
    ''' </summary>
    Private Function ChargeNoeux(NomNoeux As String) As Boolean
        Try
            XmlProgramme = XmlRacine(NomNoeux)
            If XmlProgramme.Name = NomNoeux Then
                Return True
            Else
                Return False
            End If
        Catch ex As Exception
            MessageLog("ChargeNoeux" & ex.Message())
            Return False
        End Try
    End Function


    ''' <summary>
    ''' Fills the connection settings, the folders and the form labels from XmlProgramme. It assumes
    ''' ChargeNoeux has already selected the node.
    ''' </summary>
    Public Sub ChargeParametre()
        On Error GoTo GestionErr

        prmUrl = LectureXmlAttribute(XmlProgramme, "prmUrlV2", "")
        IniApplication = LectureXmlAttribute(XmlProgramme, "Texte")
        IniFolder = LectureXmlAttribute(XmlProgramme, "Folder")
        IniSrvFolder = LectureXmlAttribute(XmlProgramme, "SrvFolderV2", "")
        ZipLocal = LectureXmlAttribute(XmlProgramme, "ZipLocal", "AUCUN")

        ' Only the exact text "1" turns SFTP on; a missing attribute or any other value leaves it
        ' off.
        prmSftp = (LectureXmlAttribute(XmlProgramme, "SFtp", "0") = "1")
        ' The manual zip route is offered only when the node supplies a ZipLocal target.
        CmdLocal.Visible = (ZipLocal <> "AUCUN")

        host = LectureXmlAttribute(XmlProgramme, "host", "")
        ' A non-numeric port throws here and goes to GestionErr, where Ignore leaves portNumber
        ' unchanged.
        portNumber = Convert.ToInt32(LectureXmlAttribute(XmlProgramme, "port", "0"))
        sshHostKeyFingerprint = LectureXmlAttribute(XmlProgramme, "sshHostKeyFingerprint", "")

        ' Clf1 and Clf2 are decoded by LectureClef; an absent or empty attribute yields the
        ' literal default instead.
        prmLogin = LectureClef("Clf1", "ftpuser")
        prmMP = LectureClef("Clf2", "PASSWORD_PLACEHOLDER")

        ' Chooses the local test folder for each known parameter. Any other parameter falls to
        ' Case Else, which builds the folder from the lower-cased parameter name.
        Select Case PrmExec
            Case "GESCOURS" : TestSrvFolder = "D:\Mes Documents\Sites\Dupont\ObvivelElletia\GesCours\"
            Case "GESBAGUE" : TestSrvFolder = "D:\Mes Documents\Sites\Dupont\ObvivelElletia\GesBague\"
            Case "FORMULE" : TestSrvFolder = "D:\Mes Documents\Sites\Dupont\ObvivelElletia\Formule\"
            Case "EVALUATION" : TestSrvFolder = "D:\Mes Documents\Sites\Dupont\ObvivelElletia\Evaluation\"
            Case "MILAN"
                TestSrvFolder = "D:\Mes Documents\Sites\Dupont\ObvivelElletia\Evaluation\"
                DataIni = LectureXmlAttribute(XmlProgramme, "Data1", "")
            Case "SENDMAIL" : TestSrvFolder = "D:\Mes Documents\Sites\Dupont\ObvivelElletia\sendmail\"
            Case "COMPTAV2" : TestSrvFolder = "D:\Mes Documents\Sites\Dupont\ObvivelElletia\comptaV2\"
            Case "MEMBRE" : TestSrvFolder = "D:\Mes Documents\Sites\Dupont\ObvivelElletia\membre\"
            Case "TOURNOIS" : TestSrvFolder = "D:\Mes Documents\Sites\Dupont\ObvivelElletia\tournois\"
            Case "EXPOPC"
                TestSrvFolder = "D:\Mes Documents\Sites\Dupont\ObvivelElletia\ExpoPC\"
                CmdMAJ0.Width = 441
                MessageLog("Lecture parametre dossier DATA ExpoPC")
                ' Three registry keys are tried in turn, each falling back to "AUCUN", so the
                ' first one that holds DossierDocuments wins.
                DataPath = BaseDeRegistre.ReadRegistre(HKEY_CURRENT_USER, "Software\ExpoPC4.6", "DossierDocuments", "AUCUN")
                If DataPath = "AUCUN" Then
                    DataPath = BaseDeRegistre.ReadRegistre(HKEY_CURRENT_USER, "Software\ExpoPC4.5", "DossierDocuments", "AUCUN")
                    If DataPath = "AUCUN" Then
                        DataPath = BaseDeRegistre.ReadRegistre(HKEY_CURRENT_USER, "Software\ExpoPC4", "DossierDocuments", "AUCUN")
                    End If
                End If

                MessageLog("DataPath=" & DataPath)
                LblTitre2.Visible = True
                LblDir2.Visible = True
                ' Without a data folder, DataPath is cleared and both search buttons are disabled
                ' until the user picks one by clicking LblDir2 (index 2 re-enables them in
                ' LblDir_Click).
                If DirExists(DataPath) Then
                    LblDir2.Text = DataPath
                Else
                    MessageLog("Dossier n existe pas DataPath")
                    LblDir2.Text = "Pour aller plus loin, Choisir un dossier ICI (double-click)"
                    LblDir2.ForeColor = Color.Red
                    DataPath = ""
                    DataIni = "AUCUN"
                    CmdSearch0.Enabled = False
                    CmdSearch1.Enabled = False
                End If
            Case Else : TestSrvFolder = "D:\Mes Documents\Sites\Dupont\ObvivelElletia\" & PrmExec.ToLower & "\"
        End Select

        ' The registry value that holds the Program Files path is configurable per node; without
        ' RegPgmFile the x86 value is used.
        Dim nomKeyReg As String
        nomKeyReg = LectureXmlAttribute(XmlProgramme, "RegPgmFile", "")
        If nomKeyReg.Length = 0 Then
            nomKeyReg = "ProgramFilesDir (x86)"
        End If

        ' DirApplic becomes that registry path plus the node's Folder plus a backslash.
        ' CheminAvecFin is used throughout so folder strings can be joined directly with file
        ' names.
        DirApplic = BaseDeRegistre.ReadRegistre(HKEY_LOCAL_MACHINE, "SOFTWARE\Microsoft\Windows\CurrentVersion", nomKeyReg, "C:\")
        DirApplic = CheminAvecFin(DirApplic) & IniFolder & "\"

        MessageLog("IniPara=" & PrmExec)
        MessageLog("DirApplic=" & DirApplic)
        MessageLog("DataPath=" & DataPath)
        MessageLog("DirTemp=" & DirTemp)
        MessageLog("IniFolder=" & IniFolder)
        MessageLog("IniSrvFolder=" & IniSrvFolder)
        LblDir0.Text = DirApplic
        LblDir1.Text = DirTemp

        ' If the computed folder is missing, the folder saved by CmdMAJ_Click at the end of a
        ' previous update ("Dossier_" + parameter) is tried instead.
        If Not My.Computer.FileSystem.DirectoryExists(DirApplic) Then
            Dim DirTmp As String
            DirTmp = BaseDeRegistre.ReadRegistre(HKEY_CURRENT_USER, ClefReg, "Dossier_" & PrmExec, "AUCUN")
            If Not My.Computer.FileSystem.DirectoryExists(DirTmp) Then
                MsgBox("Dossier du programme n'existe pas" & vbCrLf & DirApplic)
                LblDir0.Text = "Cliquez ici pour choisir le dossier du programme"
                ' With no usable program folder, the standard search stays hidden; picking a
                ' folder through LblDir0 makes it visible again.
                CmdSearch0.Visible = False
            Else
                DirApplic = DirTmp
                LblDir0.Text = DirTmp
            End If
        End If

        ' Only for MILAN is the data folder read from an INI file. The INI location comes from the
        ' registry when that value is present, otherwise from DirApplic, and the section and key
        ' come from Data2 and Data3.
        If PrmExec = "MILAN" Then
            If DataIni <> "AUCUN" Then
                DataParag = LectureXmlAttribute(XmlProgramme, "Data2", "")
                DataPrm = LectureXmlAttribute(XmlProgramme, "Data3", "")
                Nom2Ini = BaseDeRegistre.ReadRegistre(HKEY_CURRENT_USER, "Software\Elletia\Evaluation", "CheminIni", "AUCUN")
                If Nom2Ini <> "AUCUN" Then
                    Nom2Ini = CheminAvecFin(Nom2Ini) & DataIni
                Else
                    Nom2Ini = DirApplic & DataIni
                End If

                Ini2Para = DataParag
                ' The INI value is reduced to its folder part by ExtraireChemin; an unreadable
                ' value yields "AUCUN" before that step.
                DataPath = ExtraireChemin(GetINIString(Nom2Ini, Ini2Para, DataPrm, "AUCUN"))
                MessageLog("DataNomIni=" & Nom2Ini)
                MessageLog("DataParag=" & DataParag)
                MessageLog("DataPrm=" & DataPrm)
                MessageLog("DataPath=" & DataPath)
                LblTitre2.Visible = True
                LblDir2.Visible = True
                If DirExists(DataPath) Then
                    LblDir2.Text = DataPath
                Else
                    LblDir2.Text = "Choisir un dossier ICI (double-click)"
                    DataPath = ""
                    DataIni = "AUCUN"
                    CmdSearch0.Enabled = False
                    CmdSearch1.Enabled = False
                End If
            End If
        End If

        Exit Sub

' Same recovery pattern as the other error handlers: Abort ends the process, Retry re-runs the
' failing statement, and Ignore continues with the next one.
GestionErr:
        Reponse = GestionErr(Me.Name & ".ChargeParametre", "", True)
        Select Case Reponse
            Case vbAbort
                End
            Case vbRetry
                Resume
            Case vbIgnore
                Resume Next
        End Select

    End Sub

    Private Function CompareVersion(ByRef Ver1 As String, ByRef Ver2 As String) As Boolean
        Try
            Dim Version1() As String
            Dim Version2() As String
            Version1 = Split(Ver1, ".")
            Version2 = Split(Ver2, ".")
            ' Either side having fewer than four parts, and any exception, count as newer, so the
            ' row is offered for update.
            If UBound(Version1) > 2 And UBound(Version2) > 2 Then
                If Val(Version1(0)) > Val(Version2(0)) Then
                    Return True
                Else
                    If Version1(0) = Version2(0) Then
                        If Val(Version1(1)) > Val(Version2(1)) Then
                            Return True
                        Else
                            If Version1(1) = Version2(1) Then
                                If Val(Version1(2)) > Val(Version2(2)) Then
                                    Return True
                                Else
                                    If Val(Version1(2)) = Val(Version2(2)) And Val(Version1(3)) > Val(Version2(3)) Then
                                        Return True
                                    End If
                                End If
                            End If
                        End If
                    End If
                End If
            Else
                Return True
            End If
        Catch ex As Exception
            MessageLog("Erreur CompareVersion Ver1=" & Ver1 & " Ver2=" & Ver2 & " Erreur N° " & ex.Message)
            Return True
        End Try
    End Function

    ''' <summary>
    ''' Builds the local zip name by replacing each space with an underscore, for example "my
    ''' mod.dll" becomes "my_mod.dll".
    ''' </summary>
    Private Function ConvertName(ByRef ValeurAConvertir As String) As String
        Dim NewName As String = ""
        Dim I As Short
        ConvertName = ""
        For I = 1 To Len(ValeurAConvertir)
            If Mid$(ValeurAConvertir, I, 1) = " " Then
                NewName = NewName & "_"
            Else
                NewName = NewName & Mid$(ValeurAConvertir, I, 1)
            End If
        Next I
        ConvertName = NewName
    End Function

    ''' <summary>
    ''' Brings one module zip into DirTemp under its ConvertName name, then hands it to CopieZip.
    ''' IndexTest 0 downloads it and 1 copies it from the test folders. The result is True only when
    ''' the zip reached DirTemp; the outcome of CopieZip does not change it.
    ''' </summary>
    Private Function CopieFtp(ByRef FileName As String, ByRef Fonction As String, ByRef IndexTest As Short, ByRef VerOriginal As String, ByRef NomFtp As String, ByRef PathFtp As String, ByRef CpyDirect As String) As Boolean
        ' Resume Next covers only the deletion of a stale zip from an earlier run; the error is
        ' checked right after Kill.
        On Error Resume Next
        Dim UrlFtp As String
        Dim NomFichierFtp As String
        CopieFtp = False

        AddLog(True, "CopieFtp : FileName=" & FileName & " Fonction=" & Fonction & " IndexTest=" & IndexTest)

        NomFichierFtp = ConvertName(FileName) & ".zip"
        If My.Computer.FileSystem.FileExists(DirTemp & NomFichierFtp) Then
            Kill(DirTemp & NomFichierFtp)
            If Err.Number = 0 Then
                AddLog(False, "Suppression fichier " & DirTemp & NomFichierFtp)
            End If
        End If

        On Error GoTo GestionErr

        If IndexTest = 0 Then
            If Fonction = "$DIRPGM" Or Fonction = "$SYSTEM" Or PathFtp = "majversionv2" Then
                UrlFtp = prmUrl & NomFtp.ToLower
            Else
                UrlFtp = prmUrl & IniSrvFolder & NomFtp.ToLower
            End If

            AddLog(False, "Debut Copie FTP " & UrlFtp)
            If Not SDownload(UrlFtp, DirTemp & NomFichierFtp, prmLogin, prmMP, prmSftp, host, portNumber, sshHostKeyFingerprint) Then
                AddLog(True, "Opération de copie " & NomFtp & " Erreur : " & FTPMessage)
                Exit Function
            End If
        Else
            ' Test mode copies from the local test folders instead of downloading, choosing the
            ' folder by the same Fonction split as the URL.
            AddLog(False, "Debut Copie PC " & NomFichierFtp)
            If Fonction = "$DIRPGM" Or Fonction = "$SYSTEM" Then
                FileCopy(TestVSrvFolder & NomFichierFtp, DirTemp & NomFichierFtp)
            Else
                FileCopy(TestSrvFolder & NomFichierFtp, DirTemp & NomFichierFtp)
            End If
        End If

        If FileExists(DirTemp & NomFichierFtp) Then
            CopieZip(FileName, Fonction, VerOriginal, NomFichierFtp, CpyDirect)
        Else
            AddLog(False, "Fichier n'existe pas : " & DirTemp & NomFichierFtp)
            Exit Function
        End If

        CopieFtp = True

        Exit Function
GestionErr:
        Reponse = GestionErr(Me.Name & ".CopieFtp", "", True)
        Select Case Reponse
            Case vbAbort
                End
            Case vbRetry
                Resume
            Case vbIgnore
                Resume Next
        End Select

    End Function

    ''' <summary>
    ''' Downloads the module list to NomFichierFtp and loads it through LectureFichier. It returns
    ''' False on a reported download failure or when no file arrived, which leaves the default.
    ''' CmdSearch_Click re-enables its button on False.
    ''' </summary>
    Private Function CopieLstMaj(NomFichierFtp As String, UrlFtp As String, BreakMessage As Boolean) As Boolean
        AddLog(True, "---Debut procédure---")

        AddLog(True, "Debut Copie Liste modules avec : " & UrlFtp.ToLower())

        Try
            ' Removes any earlier copy first, so the later existence check proves the file came
            ' from this download.
            If My.Computer.FileSystem.FileExists(NomFichierFtp) Then
                MessageLog("Suppression avant download : " & NomFichierFtp)
                Kill(NomFichierFtp)
            End If
        Catch ex As Exception
            MessageLog("KillFile Erreur : " & ex.Message())
        End Try

        Try
            If Not SDownload(UrlFtp.ToLower, NomFichierFtp, prmLogin, prmMP, prmSftp, host, portNumber, sshHostKeyFingerprint) Then
                AddLog(True, "Opération de copie " & UrlFtp.ToLower & " " & FTPMessage)
                MsgBox(FTPMessage & vbCrLf & UrlFtp.ToLower)
                CopieLstMaj = False
                Exit Function
            End If
        Catch ex As Exception
            ' An exception from SDownload is only logged; whether the list is read then depends
            ' solely on the file existing.
            AddLog(False, "Erreur SDownload : " & ex.Message())
        End Try

        If My.Computer.FileSystem.FileExists(NomFichierFtp) Then
            LectureFichier(NomFichierFtp, BreakMessage)
            CopieLstMaj = True
            ' ChkDelete keeps downloaded files in DirTemp; unchecked, the list is deleted once
            ' read.
            If Not ChkDelete.Checked Then
                AddLog(False, "Supprime aprés lecture " & NomFichierFtp)
                Try
                    Kill(NomFichierFtp)
                Catch ex As Exception
                    AddLog(False, "Erreur " & ex.Message)
                End Try
            End If
        Else
            AddLog(False, "Fichier NomFichierFtp non trouvé")
        End If

    End Function

    ''' <summary>
    ''' Unzips DirTemp + NomZip into the folder chosen by Fonction and then runs the follow-up step
    ''' for that Fonction. CpyDirect "0" marks a replacement for this updater itself, which is
    ''' staged as a .new file in DirMajVersion instead.
    ''' </summary>
    Private Sub CopieZip(ByRef FileName As String, ByRef Fonction As String, ByRef VerOriginal As String, ByRef NomZip As String, ByRef CpyDirect As String)
        On Error GoTo GestionErr

        Dim FileNameNew As String
        Dim NewName As String
        Dim DirDest As String


        AddLog(False, "Extraction " & FileName)

        ' For the self-update case, Fonction is blanked so the registry and execute step at the
        ' end does nothing.
        If CpyDirect = "0" Then
            AddLog(True, "ATTENTION mise à jour du programme " & FileName)
            LanceMajVersion = True
            DirDest = DirTemp
            Fonction = ""
        Else
            Select Case UCase$(Fonction)
                Case "$DIRPGM" : DirDest = DirMajVersion
                Case "$SYSTEM" : DirDest = DirSystem
                Case "$EXECUTE" : DirDest = DirTemp
                Case "$TEMP" : DirDest = DirTemp
                Case "$HELP" : DirDest = DirHelp
                Case "$DATA" : DirDest = DataPath
                ' An empty Fonction means the application's own folder.
                Case "" : DirDest = DirApplic
                Case Else
                    AddLog(True, "Fonction non prévu : " & Fonction)
                    Exit Sub
            End Select
        End If

        AddLog(False, "DirDest=" & DirDest)

        If UnZip(DirTemp & NomZip, DirDest) Then
            AddLog(False, "Fichier copié vers " & DirDest)
            ' From here each file step logs its own error and carries on, so a failed rename or
            ' move does not stop the remaining steps or the zip deletion.
            On Error Resume Next
            ' Sequence: delete any old .new file in DirMajVersion, rename the extracted file in
            ' DirTemp to name.new, then move it into DirMajVersion, where MajVersionV2_2.Exe is
            ' pointed at closing.
            If CpyDirect = "0" Then
                FileNameNew = DirMajVersion & FileName & ".new"
                If FileExists(FileNameNew) Then
                    MessageLog("Supprime fichier existant : " & FileNameNew)
                    Kill(FileNameNew)
                    If Err.Number = 0 Then
                        MessageLog("Suppression réussi")
                    Else
                        MessageLog("Erreur suppression " & Err.Number & " " & Err.Description)
                    End If
                End If

                NewName = FileName & ".new"
                AddLog(False, "Renome " & DirTemp & FileName & " en " & NewName)
                ' RenameFile takes only the new name, not a path, so the file stays in DirTemp.
                My.Computer.FileSystem.RenameFile(DirTemp & FileName, NewName)
                If Err.Number <> 0 Then
                    MessageLog("Erreur Renomage " & Err.Number & " " & Err.Description)
                End If

                AddLog(False, "Move " & DirTemp & FileName & ".new en " & DirMajVersion & FileName & ".new")
                My.Computer.FileSystem.MoveFile(DirTemp & FileName & ".new", DirMajVersion & FileName & ".new")
                If Err.Number <> 0 Then
                    MessageLog("Erreur Move " & Err.Number & " " & Err.Description)
                End If

            End If

            ' Unless ChkDelete is checked, the zip is removed once extracted.
            If Not ChkDelete.Checked Then
                Kill(DirTemp & NomZip)
                If Err.Number = 0 Then
                    MessageLog("Suppression fichier " & DirTemp & NomZip)
                Else
                    MessageLog("Erreur suppression " & DirTemp & NomZip & " Erreur : " & Err.Number & " " & Err.Description)
                End If
            End If

            On Error GoTo GestionErr
            ' $TEMP and $DATA files have no file version, so the server's version text is stored
            ' in the registry under the file name; LectureFichier reads it back as the local
            ' version for these rows.
            Select Case UCase$(Fonction)
                Case "$TEMP", "$DATA"
                    BaseDeRegistre.WriteString(HKEY_CURRENT_USER, ClefReg, FileName, VerOriginal)
                Case "$EXECUTE"
                    AddLog(False, "Exécution de : " & DirDest & FileName)
                    ' The extracted file is started from DirTemp, quoted so paths with spaces
                    ' work.
                    Shell("""" & DirDest & FileName & """", AppWinStyle.NormalFocus)
            End Select
        Else
            AddLog(False, "Extraction impossible fichier " & NomZip & MsgErreur, True)
        End If

        ' Lets the form repaint between modules during the update loop.
        System.Windows.Forms.Application.DoEvents()
        Exit Sub

GestionErr:
        Reponse = GestionErr(Me.Name & ".CopieZip", "", True)
        Select Case Reponse
            Case vbAbort
                End
            Case vbRetry
                Resume
            Case vbIgnore
                Resume Next
        End Select

    End Sub

    ''' <summary>
    ''' Reads an encoded attribute from XmlProgramme: an absent or empty value returns ValDefaut
    ''' untouched, and anything else is passed through DeCryptePO.
    ''' </summary>
    Private Function LectureClef(ByVal Clef As String, ByVal ValDefaut As String) As String
        Dim VLogin As String
        VLogin = LectureXmlAttribute(XmlProgramme, Clef, "")
        If VLogin.Length = 0 Then
            Return ValDefaut
        Else
            Return DeCryptePO(VLogin)
        End If
    End Function

    ' Lire le fichier issu du serveur
    Private Sub LectureFichier(NomFileLstMaj As String, BreakMessage As Boolean)
        ' Parses the module list XML, compares each child entry with what is installed and adds
        ' one LstV row per entry. The subitem order must match the column order set in Load. Any
        ' exception aborts the rest of the list with a message box.
        Dim sTexte As String

        ' CpyDirect a 1 permet d'identifier les fichier devant toujours etre copié deirectement

        Try
            LectureEnCours = True

            Dim VerNew As String
            Dim VerOld As String
            Dim DirPgm As String


            DirPgm = DirApplic

            AddLog(False, "Ouvre " & NomFileLstMaj)

            Dim Xml_doc As Xml.XmlDocument
            Xml_doc = New Xml.XmlDocument()
            ' With no resolver, external resources referenced by the list file are not fetched
            ' while loading.
            Xml_doc.XmlResolver = Nothing
            Xml_doc.Load(NomFileLstMaj)
            Dim ListNode As Xml.XmlNode
            For Each ListNode In Xml_doc.DocumentElement.ChildNodes

                ' Nom, Ext, Version, Taille, Fonction and Origine are required: a missing one
                ' throws, which the outer Catch turns into an abort of the whole read. CpyDirect
                ' alone is optional and defaults to "1".
                Dim nomStr As String = ListNode.Attributes("Nom").InnerText
                Dim ExtStr As String = ListNode.Attributes("Ext").InnerText
                Dim VerStr As String = ListNode.Attributes("Version").InnerText
                Dim TailleStr As String = ListNode.Attributes("Taille").InnerText
                Dim FonctionStr As String = ListNode.Attributes("Fonction").InnerText
                Dim OrigineStr As String = ListNode.Attributes("Origine").InnerText
                Dim CpyDirectStr As String = "1"
                Try
                    CpyDirectStr = ListNode.Attributes("CpyDirect").InnerText
                Catch ex As Exception
                    CpyDirectStr = "1"
                End Try

                Dim item As New ListViewItem(nomStr)

                Dim NomOrigine As String = OrigineStr

                If Len(NomOrigine) = 0 Then
                    NomOrigine = nomStr
                End If

                ' Chooses the folder where the installed copy is looked for. $DATA and $EXECUTE
                ' fall to DirApplic here, although CopieZip extracts them elsewhere.
                Select Case UCase(FonctionStr)
                    Case "$DIRPGM"
                        DirPgm = DirMajVersion
                    Case "$SYSTEM"
                        DirPgm = DirSystem
                    Case "$HELP"
                        DirPgm = DirHelp
                    Case "$TEMP"
                        DirPgm = DirTemp
                    Case Else
                        DirPgm = DirApplic
                End Select

                If UCase$(ExtStr) = "EXE" Or UCase$(ExtStr) = "DLL" Then
                    If FileExists(DirPgm & nomStr & "." & ExtStr) Then
                        VerOld = VersionPgm(DirPgm & nomStr & "." & ExtStr)
                    Else
                        VerOld = "0.0.0.0"
                        MessageLog("Fichier n'existe pas : " & DirPgm & nomStr & "." & ExtStr)
                    End If

                    VerNew = VerStr
                    If CompareVersion(VerNew, VerOld) Then
                        sTexte = ">"
                        AddLog(False, "Version <> " & nomStr & "." & ExtStr & " " & VerOld)
                    Else
                        sTexte = "<= "
                        AddLog(False, nomStr & "." & ExtStr & " Version identique = " & VerStr)
                    End If
                Else
                    ' Other files compare dates. The local value comes from the registry for
                    ' $DATA, from the file's last write time when the file exists, from the
                    ' registry for a missing $TEMP file, and is empty otherwise.
                    Dim NomIniS As String
                    If FonctionStr = "$DATA" Then
                        NomIniS = nomStr & "." & ExtStr
                        VerOld = BaseDeRegistre.ReadRegistre(HKEY_CURRENT_USER, ClefReg, NomIniS, "")
                    Else
                        If FileExists(DirPgm & nomStr & "." & ExtStr) Then
                            ' The Date is turned into text in the current culture, so IsDate and
                            ' CDate below must read it back in that same culture.
                            VerOld = My.Computer.FileSystem.GetFileInfo(DirPgm & nomStr & "." & ExtStr).LastWriteTimeUtc
                        Else
                            If FonctionStr = "$TEMP" Then
                                NomIniS = nomStr & "." & ExtStr
                                VerOld = BaseDeRegistre.ReadRegistre(HKEY_CURRENT_USER, ClefReg, NomIniS, "")
                            Else
                                VerOld = ""
                            End If
                        End If
                    End If

                    ' Any value that is not a date stays at the 1900 default, which makes an
                    ' unreadable server version compare as older and an unreadable local one as
                    ' older still.
                    Dim DateOld As Date = CDate("01/01/1900")
                    Dim DateNew As Date = CDate("01/01/1900")
                    If IsDate(VerOld) Then
                        DateOld = CDate(VerOld)
                        ' A local value with no time part is moved to the last second of its day
                        ' before the day difference is taken.
                        If DateOld.Hour = 0 And DateOld.Minute = 0 And DateOld.Second = 0 Then
                            DateOld = DateOld.AddHours(23)
                            DateOld = DateOld.AddMinutes(59)
                            DateOld = DateOld.AddSeconds(59)
                        End If
                    End If

                    If IsDate(VerStr) Then DateNew = CDate(VerStr)

                    Dim NbdJour As Long
                    ' Whole days from local to server: 0 shows "=", positive shows ">" (for
                    ' example, server 3 days later gives 3), and negative shows "<".
                    NbdJour = DateDiff(DateInterval.Day, DateOld, DateNew)
                    If NbdJour = 0 Then
                        sTexte = "= "
                        AddLog(False, nomStr & " Version identique = " & DateNew)
                    Else
                        If NbdJour > 0 Then
                            sTexte = ">"
                            AddLog(False, "Version > " & nomStr & "." & ExtStr & " " & DateNew & " > " & DateOld & " Nbr Jour=" & NbdJour)
                        Else
                            sTexte = "<"
                            AddLog(False, "Version < " & nomStr & "." & ExtStr & " " & DateNew & " < " & DateOld & " Nbr Jour=" & NbdJour)
                        End If
                    End If
                End If

                item.SubItems.Add(ExtStr)
                item.SubItems.Add(VerStr)
                item.SubItems.Add(sTexte)
                item.SubItems.Add(VerOld)
                item.SubItems.Add(TailleStr)
                item.SubItems.Add(FonctionStr)
                item.SubItems.Add(NomOrigine)
                item.SubItems.Add(CpyDirectStr)

                ' Only ">" rows are pre-checked and coloured red, and only they are added to
                ' NbrSel and LenSel. Taille is added as text and converted implicitly.
                If sTexte = ">" Then
                    item.ForeColor = ColorTranslator.FromOle(QBColor(12))
                    item.SubItems(0).ForeColor = ColorTranslator.FromOle(QBColor(12))
                    item.SubItems(1).ForeColor = ColorTranslator.FromOle(QBColor(12))
                    item.SubItems(2).ForeColor = ColorTranslator.FromOle(QBColor(12))
                    item.SubItems(3).ForeColor = ColorTranslator.FromOle(QBColor(12))
                    item.SubItems(4).ForeColor = ColorTranslator.FromOle(QBColor(12))
                    item.SubItems(5).ForeColor = ColorTranslator.FromOle(QBColor(12))
                    item.Checked = True
                    NbrSel += 1
                    LenSel += item.SubItems(5).Text
                End If

                LstV.Items.Add(item)

            Next ListNode

            If LstV.Items.Count > 0 Then
                LstV.Visible = True
                sTexte = NbrSel & " modules à mettre à jour"
            Else
                sTexte = "Aucun module à mettre à jour"
            End If

            ' BreakMessage controls only the summary message box; the log line is always written.
            If BreakMessage Then
                MsgBox(sTexte)
            End If
            AddLog(False, "Fin lecture " & sTexte)
            MajPanels()
            LectureEnCours = False
        Catch ex As Exception
            LectureEnCours = False
            MsgBox("Erreur LectureFichier " & ex.Message())
        End Try
    End Sub


    ''' <summary>
    ''' Returns an attribute of the given node or ValDefaut. A missing attribute makes the indexer
    ''' return Nothing, and the resulting exception selects the default. Every value read is written
    ''' to the log.
    ''' </summary>
    Private Function LectureXmlAttribute(PrmXmlNode As Xml.XmlNode, NomAttribut As String, Optional ValDefaut As String = "") As String
        Dim ValAttribute As String
        Try
            ValAttribute = PrmXmlNode.Attributes(NomAttribut).InnerText
            MessageLog(NomAttribut & " =" & ValAttribute)
        Catch ex As Exception
            ValAttribute = ValDefaut
            MessageLog("LectureXmlAttribute " & NomAttribut & " non trouvé de " & PrmXmlNode.Name)
        End Try
        Return ValAttribute
    End Function


    ''' <summary>
    ''' NewNode True adds a group under the root "R1" created in Load; False adds a line under the
    ''' latest group (K + KeyNode1). With no group yet, Find returns an empty array and the (0)
    ''' index throws, which AddLog catches.
    ''' </summary>
    Private Sub Trv1_AddItem(ByRef NewNode As Boolean, ByRef Txt As String, IsRouge As Boolean)
        Dim Nd As TreeNode
        If NewNode Then
            KeyNode1 = KeyNode1 + 1
            Nd = Trv1.Nodes.Find("R1", True)(0).Nodes.Add("K" & KeyNode1, Txt)
        Else
            KeyNode2 = KeyNode2 + 1
            Nd = Trv1.Nodes.Find("K" & KeyNode1, True)(0).Nodes.Add("L" & KeyNode2, Txt)
        End If

        ' Red marks both the line and its parent and expands the parent, so errors stay visible in
        ' collapsed groups.
        If IsRouge Then
            Nd.ForeColor = Color.Red
            Nd.Parent.ForeColor = Color.Red
            Nd.Parent.Expand()
        End If

    End Sub

    ''' <summary>
    ''' Shows or hides the update buttons and the size panels from NbrSel and LenSel. The test
    ''' update button follows the visibility of the test search button.
    ''' </summary>
    Private Sub MajPanels()
        If NbrSel = 0 Then
            CmdMAJ0.Visible = False
            CmdMAJ1.Visible = False
            Stb.Items(0).Text = ""
            Stb.Items(1).Text = ""
        Else
            CmdMAJ0.Visible = True
            CmdMAJ1.Visible = CmdSearch1.Visible
            Stb.Items(0).Text = "Nombre fichier " & NbrSel
            ' LenSel is in bytes and shown in Ko with space grouping, for example 2048000 gives "2
            ' 000Ko".
            Stb.Items(1).Text = "A copier " & LenSel & "  (" & Trim(Format(LenSel / 1024, "### ### ##0Ko")) & ")"
        End If
    End Sub

    ''' <summary>
    ''' Returns SelectedPath whatever button closes the dialog, so a cancel gives back StartDir.
    ''' Callers check the result themselves.
    ''' </summary>
    Public Function RetourDir(ByRef StartDir As String, ByRef Titre As String) As String
        FolderBrowserDialog1.Description = Titre
        FolderBrowserDialog1.SelectedPath = StartDir
        FolderBrowserDialog1.ShowDialog()
        RetourDir = FolderBrowserDialog1.SelectedPath
    End Function

    ''' <summary>
    ''' Copies ZLib.Dll from the updater's folder into the Windows folder only when the Windows
    ''' folder lacks it; an existing copy is never overwritten.
    ''' </summary>
    Private Sub TestEtCopieZLib()
        Dim ZLibMajV As String
        Dim ZLibSystem As String

        Try
            ZLibMajV = DirMajVersion & "ZLib.Dll"
            ZLibSystem = DirSystem & "ZLib.Dll"

            If Not FileExists(ZLibSystem) Then
                If FileExists(ZLibMajV) Then
                    AddLog(False, "TestEtCopieZLib Copie " & ZLibMajV & " vers " & ZLibSystem)
                    FileCopy(ZLibMajV, ZLibSystem)
                Else
                    AddLog(False, "TestEtCopieZLib Source n'existe pas " & ZLibMajV)
                End If
            Else
                AddLog(False, "TestEtCopieZLib Cible existe déja " & ZLibSystem)
            End If
        Catch ex As Exception
            AddLog(False, "TestEtCopieZLib Erreur : " & ex.Message)
        End Try
    End Sub


    Private Function VersionPgm(ByRef ProgrammeName As String) As String
        ' Gére que la version de l'application qui doit mettre a jour le logiciel ( Pgm en cours d'exécution )

        Try
            VersionPgm = _
                System.Diagnostics.FileVersionInfo.GetVersionInfo(ProgrammeName).FileMajorPart & "." & _
                System.Diagnostics.FileVersionInfo.GetVersionInfo(ProgrammeName).FileMinorPart & "." & _
                System.Diagnostics.FileVersionInfo.GetVersionInfo(ProgrammeName).FileBuildPart & "." & _
                System.Diagnostics.FileVersionInfo.GetVersionInfo(ProgrammeName).FilePrivatePart

        Catch ex As Exception
            VersionPgm = "0.0.0.0"
            MessageLog("Erreur VersionPgm = " & ex.Message())
        End Try
    End Function

    ''' <summary>
    ''' Manual route without a network: the user points to a folder that holds version.zip, which is
    ''' unzipped into DirTemp. The list is then read from NameLstModule, so the zip is expected to
    ''' hold lstmajv2.xml and the module zips CopieZip will use.
    ''' </summary>
    Private Sub CmdLocal_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CmdLocal.Click
        Dim ZipName As String
        Dim Path As String

        On Error GoTo GestionErr

        If Not My.Computer.FileSystem.DirectoryExists(DirApplic) Then
            MsgBox("Dossier du programme n'existe pas" & vbCrLf & DirApplic)
            Exit Sub
        End If

        VersionFtp = False
        Reponse = MsgBox("Avez vous déja téléchargé le fichier de mise à jour (version.zip)", vbQuestion + vbYesNo, "Recherche manuelle")
        If Reponse = vbNo Then
            MsgBox("Enregistrez le fichier sur votre PC" & Constants.vbCrLf & "puis indiquez au programme l'emplacement que vous avez choisi")
            ' Opens the configured ZipLocal target with its default handler so the user can fetch
            ' the zip.
            Process.Start(ZipLocal)
        End If

' Loops back to the folder dialog until version.zip is found or the user answers No.
recherche:
        Path = CheminAvecFin(RetourDir("C:\", "Ou est le fichier version.zip"))
        ' A cancelled or empty choice gives a path too short to be a folder, which ends the
        ' procedure.
        If Len(Path) < 3 Then Exit Sub
        ZipName = Path & "version.zip"
        If Not FileExists(ZipName) Then
            MessageLog("Fichier version.zip n'existe pas dans le dossier " & Path)
            Reponse = MsgBox("Fichier version.zip n'existe pas dans ce dossier" & Constants.vbCrLf & Path & Constants.vbCrLf & "Voulez vous choisir un autre dossier", vbQuestion + vbYesNo)
            If Reponse = vbNo Then
                Exit Sub
            End If
            GoTo recherche
        End If

        Cursor.Current = Cursors.WaitCursor
        AddLog(True, "---Debut procédure---")
        MessageLog("Decompresse " & Path & "version.zip")
        Dim Ok As Boolean = UnZip(ZipName, DirTemp)

        If Ok Then
            NbrSel = 0
            LenSel = 0
            LstV.Items.Clear()
            LectureFichier(NameLstModule, True)
            MessageLog("Exit Fin CmdLocal_Click")
        End If

        ' Whatever the outcome, all search routes are disabled afterwards, so one session uses one
        ' source.
        CmdSearch0.Enabled = False
        CmdSearch1.Enabled = False
        CmdLocal.Enabled = False
        CmdMAJ0.Visible = True
        Cursor.Current = Cursors.Default
        Exit Sub

GestionErr:
        Reponse = GestionErr(Me.Name & ".CmdLocal_Click", "", True)
        Select Case Reponse
            Case vbAbort
                End
            Case vbRetry
                Resume
            Case vbIgnore
                Resume Next
        End Select

    End Sub

    ''' <summary>
    ''' The log file is closed first so Notepad sees everything written so far, then reopened in
    ''' append mode. Shell returns 0 when the process could not be started.
    ''' </summary>
    Private Sub CmdLog_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CmdLog.Click
        Dim PgmId As Double

        Try
            FileClose(Num_File_Log)
            PgmId = Shell("NotePad.exe " & FileEspion, AppWinStyle.MaximizedFocus)
            If PgmId = 0 Then
                MsgBox("Impossible d ouvrir NodePad.Exe pour le fichier" & vbCrLf & FileEspion)
            End If
            ModGestionErr.Ouverture_fichier_Log(True)
        Catch ex As Exception
            MsgBox("Erreur :" & ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Processes every checked row in list order. The button tag gives IndexTest (0 server, 1 test
    ''' folders), which is passed on to CopieFtp.
    ''' </summary>
    Private Sub CmdMAJ_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CmdMAJ0.Click, CmdMAJ1.Click
        Dim IndexTest As Short
        IndexTest = eventSender.tag
        Dim I As Short
        Dim NomModule As String
        Dim NomFichierFtp As String
        Dim NomZip As String
        Dim SizeTotal As Integer
        Dim SizeTrfr As Integer
        Dim Pourcent As Short
        Dim NbrDllSel As Short
        Dim CpyDirect As String

        On Error GoTo GestionErr
        Cursor.Current = Cursors.WaitCursor

        ' For FORMULE, the two alternative modules ROB_PARFUMERIE and ROB_AROMES must not both be
        ' checked.
        If PrmExec = "FORMULE" Then
            For I = 0 To LstV.Items.Count - 1
                If LstV.Items(I).Checked Then
                    If UCase$(LstV.Items(I).Text) = "ROB_PARFUMERIE" Or UCase$(LstV.Items(I).Text) = "ROB_AROMES" Then
                        NbrDllSel += 1
                    End If
                End If
            Next
            If NbrDllSel > 1 Then
                Cursor.Current = Cursors.Default
                MsgBox("Choisir entre Parfumerie et Aromes")
                Exit Sub
            End If
        End If

        ' Pourcentage de ce qui doit etre mis a jour
        For I = 0 To LstV.Items.Count - 1
            If LstV.Items(I).Checked Then
                SizeTotal += Val(LstV.Items(I).SubItems(5).Text)
            End If
        Next I

        Gag.Visible = True
        For I = 0 To LstV.Items.Count - 1
            If LstV.Items(I).Checked Then
                MajFaite = True
                ' Builds names from Nom and Ext. For example "Mod" + "dll" gives module "Mod.dll",
                ' server "Mod.dll.zip" and local "Mod.dll.zip". Ext "zip" adds no second
                ' extension, and a blank Ext gives "Mod.zip".
                If Len(Trim$(LCase$(LstV.Items(I).SubItems(1).Text))) > 1 Then
                    NomModule = LstV.Items(I).Text & "." & LstV.Items(I).SubItems(1).Text
                    If Trim$(LstV.Items(I).SubItems(1).Text) <> "zip" Then
                        NomFichierFtp = LstV.Items(I).Text & "." & Trim$(LstV.Items(I).SubItems(1).Text) & ".zip"
                        NomZip = ConvertName(NomModule) & ".zip"
                    Else
                        NomFichierFtp = LstV.Items(I).Text & "." & Trim$(LstV.Items(I).SubItems(1).Text)
                        NomZip = ConvertName(NomModule)
                    End If
                Else
                    NomModule = LstV.Items(I).Text
                    NomFichierFtp = LstV.Items(I).Text & ".zip"
                    NomZip = ConvertName(NomModule) & ".zip"
                End If
                AddLog(True, "Mise à jour : " & NomModule & " par NomFtp : " & NomFichierFtp)
                ' Subitem indexes follow the Load column order: 2 server version, 5 size, 6
                ' Fonction, 7 Origine, 8 CpyDirect.
                CpyDirect = LstV.Items(I).SubItems(8).Text

                If VersionFtp Then
                    If Not CopieFtp(LCase$(NomModule), LstV.Items(I).SubItems(6).Text, IndexTest, LstV.Items(I).SubItems(2).Text, NomFichierFtp, LstV.Items(I).SubItems(7).Text, CpyDirect) Then
                        MsgBox("Fichier non disponible sur le serveur FTP" & vbCrLf & NomFichierFtp)
                    End If
                Else
                    CopieZip(LCase$(NomModule), LstV.Items(I).SubItems(6).Text, LstV.Items(I).SubItems(2).Text, NomZip, CpyDirect)
                End If

                ' Unchecking raises LstV_ItemCheck, which lowers NbrSel and LenSel and refreshes
                ' the panels as the loop advances.
                LstV.Items(I).ForeColor = ColorTranslator.FromOle(QBColor(1))
                LstV.Items(I).Checked = False
                SizeTrfr += Val(LstV.Items(I).SubItems(5).Text)
                ' Progress is the bytes done over the total, for example 300 of 1200 gives 25,
                ' capped at the bar maximum.
                Pourcent = SizeTrfr / SizeTotal * 100
                If Pourcent <= Gag.Maximum Then
                    Gag.Value = Pourcent
                Else
                    Gag.Value = Gag.Maximum
                End If
                System.Windows.Forms.Application.DoEvents()
            End If
        Next I
        ' Saves the program folder under "Dossier_" + parameter; ChargeParametre falls back to it
        ' when the computed folder is missing.
        BaseDeRegistre.WriteString(HKEY_CURRENT_USER, ClefReg, "Dossier_" & PrmExec, CheminAvecFin(LblDir0.Text))

        AddLog(True, "Fin procédure")

        Gag.Visible = False
        ' Both update buttons are disabled, so a session performs a single update pass.
        CmdMAJ0.Enabled = False
        CmdMAJ1.Enabled = False
        CmdLog.Visible = True
        Cursor.Current = Cursors.Default
        Exit Sub

GestionErr:
        Reponse = GestionErr(Me.Name & ".CmdMAJ_Click", "", True)
        Select Case Reponse
            Case vbAbort
                End
            Case vbRetry
                Resume
            Case vbIgnore
                Resume Next
        End Select

        Exit Sub

    End Sub

    Private Sub CmdRight_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CmdRight.Click

        Try
            ' Without administrator rights the user is warned and may stop; otherwise the rights
            ' form opens on the program and updater folders.
            If Not IsAdmin() Then
                Dim Msg As String = "ATTENTION ce programme doit etre exécuté avec les droits administrateur" & vbCrLf &
                    "si ce n'est pas le cas choisissez Non et recommencez avec les droits administrateur" & vbCrLf & vbCrLf &
                    "Pour executer un programme avec les droits administrateurs" & vbCrLf &
                    "cliquez avec le bouton droit sur le raccourçi, et choisissez" & vbCrLf &
                    "Executer en tant qu'administrateur"
                Reponse = MsgBox(Msg, vbQuestion + vbCritical + vbYesNo)
                If Reponse = vbNo Then
                    Exit Sub
                End If
            End If
            frmDroits.DirApplic = DirApplic
            frmDroits.DirMajVersion = DirMajVersion
            frmDroits.ShowDialog()
        Catch ex As Exception
            MsgBox("CmdRight_Click Erreur " & ex.Message())
        End Try

    End Sub

    ''' <summary>
    ''' Loads the module list: tag 0 downloads it from the server into NameLstModule, and tag 1
    ''' reads it in place from the test folder.
    ''' </summary>
    Private Sub CmdSearch_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CmdSearch0.Click, CmdSearch1.Click
        ' IndexTest = 0 Standard  = 1 Test

        Dim IndexTest As Short
        IndexTest = eventSender.tag

        If Not My.Computer.FileSystem.DirectoryExists(DirApplic) Then
            MsgBox("Dossier du programme n'existe pas" & vbCrLf & DirApplic)
            Exit Sub
        End If

        Cursor.Current = Cursors.WaitCursor
        If IndexTest = 0 Then
            CmdSearch0.Enabled = False
        Else
            CmdSearch1.Enabled = False
        End If

        ' VersionFtp is True in both modes, so the update then goes through CopieFtp, which copies
        ' from the test folders when IndexTest is 1.
        VersionFtp = True
        NbrSel = 0
        LenSel = 0

        LstV.Items.Clear()

        If IndexTest = 0 Then
            ' List URL is prmUrl + IniSrvFolder + "lstmajv2.xml". On failure the pressed button is
            ' enabled again so the user can retry.
            If Not CopieLstMaj(NameLstModule, prmUrl & IniSrvFolder & "lstmajv2.xml", True) Then
                If IndexTest = 0 Then
                    CmdSearch0.Enabled = True
                Else
                    CmdSearch1.Enabled = True
                End If
                Exit Sub
            End If
        Else
            LstV.Items.Clear()
            ' Test mode points NameLstModule at the test folder, so this list is read where it is
            ' and never deleted.
            NameLstModule = TestSrvFolder & "lstmajv2.xml"
            LectureFichier(NameLstModule, True)
        End If

        CmdSearch0.Enabled = False
        CmdSearch1.Enabled = False
        Trv1.Nodes(0).Expand()
        Cursor.Current = Cursors.Default

        MessageLog("Exit Fin CmdSearch_Click")
    End Sub

    ''' <summary>
    ''' Sets up folders, the log file and the list view, resolves the parameter node and loads its
    ''' settings. Etape records the stage reached for the error report.
    ''' </summary>
    Private Sub FrmMajVersion_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        Dim Etape As Short

        On Error GoTo GestionErr

        ' Pins the form to the top of the screen and sizes it to the screen height less 67 pixels.
        Me.SetBounds(Me.Left, 0, Me.Width, Screen.PrimaryScreen.Bounds.Height - 67)
        MyBase.Text = MyBase.Text & " V" & My.Application.Info.Version.ToString
        ClefReg = "SOFTWARE\Elletia\MajVersion"

        Trv1.Nodes.Add("R1", "Log")
        Trv1.Nodes(0).Expand()

        Etape = 1
        ' DirTemp is the user's temp folder, DirMajVersion the executable's folder, and DirSystem
        ' the Windows folder, with a fixed fallback when windir is missing.
        DirTemp = CheminAvecFin(My.Computer.FileSystem.SpecialDirectories.Temp)
        DirMajVersion = CheminAvecFin(My.Application.Info.DirectoryPath)
        DirSystem = Environ("windir")
        If Not My.Computer.FileSystem.DirectoryExists(DirSystem) Then DirSystem = "C:\Windows\"
        DirSystem = CheminAvecFin(DirSystem)
        DirHelp = DirSystem & "Help\"
        HelpProvider1.HelpNamespace = DirHelp & "MajVersionV2.chm"

        ' Not being an administrator only triggers a warning and a help topic; loading continues.
        If Not My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
            MsgBox("Il faut exécuter ce programme en mode administrateur" & vbCrLf &
                      "Voir dans l'aide chapitre Première utilisation", MsgBoxStyle.Exclamation)
            Help.ShowHelp(Me, HelpProvider1.HelpNamespace, HelpNavigator.TopicId, "2")

        End If

        Etape = 2
        ' The log file name carries the start time, so each run writes a separate file in DirTemp.
        FileEspion = DirTemp & "Espion_" & Format(Now, "yyyyMMdd_HHmmss") & ".Log"

        Etape = 3
        Ouverture_fichier_Log(False)
        MessageLog("Ouverture MajVersionV2.Exe V" & My.Application.Info.Version.ToString)
        MessageLog("FileEspion=" & FileEspion)
        MessageLog("Command=" & Command())
        MessageLog("DirMajVersion=" & DirMajVersion)
        MessageLog("DirSystem=" & DirSystem)
        MessageLog("DirHelp=" & DirHelp)

        LanceMajVersion = False

        Etape = 4
        ' Column order fixes the subitem indexes used elsewhere: 0 name, 1 ext, 2 server version,
        ' 3 comparison, 4 local version, 5 size, 6 Fonction, 7 Origine, 8 CpyDirect.
        LstV.Columns.Add("", "Modules", 133)
        LstV.Columns.Add("", "Ext", 40)
        LstV.Columns.Add("", "Version Internet", 150)
        LstV.Columns.Add("", "<=>", 27)
        LstV.Columns.Add("", "Version PC", 150)
        LstV.Columns.Add("", "Taille Zip", 67)
        LstV.Columns.Add("", "Fonction", 67)
        LstV.Columns.Add("", "Origine", 133)
        LstV.Columns.Add("", "CpyDirect", 100)

        LstV.View = System.Windows.Forms.View.Details
        LstV.Items.Clear()

        Etape = 6
        NameLstModule = DirTemp & "lstmajv2.xml"
        MessageLog("NameLstModule=" & NameLstModule)

        ' No argument selects PARAM, which opens FrmShortCut. Unless PrmExec has changed by the
        ' time that dialog closes, the application ends.
        If Len(Command()) = 0 Then
            PrmExec = "PARAM"
        Else
            PrmExec = UCase$(Command())
        End If

        FileXML = DirMajVersion & "MajVersionIni2.XML"

        MessageLog("Charge XML du fichier " & FileXML)
        XmlDoc = New Xml.XmlDocument()
        XmlDoc.XmlResolver = Nothing
        XmlDoc.Load(FileXML)
        ' ChargeNoeux looks for the node named after the parameter among the children of this
        ' first node.
        XmlRacine = XmlDoc.FirstChild

        TestVSrvFolder = "D:\Mes Documents\Sites\Dupont\ObvivelElletia\MajVersion\"
        ' The test search button appears only when a given local folder exists.
        CmdSearch1.Visible = DirExists("D:\Pgm6\ExpoPC")

        Etape = 7
        If PrmExec = "PARAM" Then
            FrmShortCut.ShowDialog()

            If PrmExec = "PARAM" Then
                Me.Close()
                End ' Termine l'application si l'utililsateur crée son lien et quitte le programme sans choisir une option
            End If
        End If

        ' An unknown parameter closes the application after a message; otherwise the node's
        ' settings are loaded.
        If ChargeNoeux(PrmExec) Then
            ChargeParametre()
        Else
            MessageLog("Balise " & PrmExec & " non trouvé dans le fichier XML " & FileXML)
            MsgBox("Balise " & PrmExec & " non trouvé dans le fichier XML " & Constants.vbCrLf & FileXML)
            Me.Close()
            End
        End If
        MsgBox("ATTENTION quitter tous les programmes de cette application avant de lancer la mise à jour", MsgBoxStyle.Exclamation, IniApplication)

        Etape = 8
        MessageLog("prmUrl=" & prmUrl)
        MessageLog("Windows Version " & My.Computer.Info.OSFullName & " " & My.Computer.Info.OSVersion & " " & My.Computer.Info.OSPlatform)
        MessageLog("IsAdmin=" & IsAdmin())
        MessageLog("IsWindowsSeven=" & IsWindowsSeven())

        Exit Sub

GestionErr:
        Reponse = GestionErr(Me.Name & ".Form_Load", "Etape=" & Etape, True)
        Select Case Reponse
            Case vbAbort
                End
            Case vbRetry
                Resume
            Case vbIgnore
                Resume Next
        End Select

    End Sub

    ''' <summary>
    ''' Hides the form, then, if CopieZip staged a new updater, starts MajVersionV2_2.Exe hidden
    ''' with DirMajVersion as its quoted argument, for example "&lt;dir&gt;MajVersionV2_2.Exe"
    ''' "&lt;dir&gt;".
    ''' </summary>
    Private Sub FrmMajVersion_FormClosed(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        Dim CmdLine As String
        Try
            Me.Hide()
            If LanceMajVersion Then
                CmdLine = """" & DirMajVersion & "MajVersionV2_2.Exe"" """ & DirMajVersion & """"
                AddLog(True, "Appel " & CmdLine)
                Shell(CmdLine, vbHide)
            End If

            AddLog(True, "Fermeture programme")

        Catch ex As Exception
            MessageLog("FrmMajVersion_FormClosed Erreur : " & ex.Message())
        End Try

    End Sub

    ''' <summary>
    ''' The label's tag picks the folder: 0 program, 1 temp, 2 data. Folder changes are refused once
    ''' an update has run.
    ''' </summary>
    Private Sub LblDir_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles LblDir0.Click, LblDir1.Click, LblDir2.Click
        Dim Index As Short
        Index = eventSender.tag
        Dim NomRep As String = ""
        Dim CheminActuel As String = ""

        If MajFaite Then
            MsgBox("Modification dossier impossible aprés mise à jour")
            Exit Sub
        End If

        Select Case Index
            Case 0 : CheminActuel = LblDir0.Text
            Case 1 : CheminActuel = LblDir1.Text
            Case 2 : CheminActuel = LblDir2.Text
        End Select

        ' A label holding a prompt rather than a folder starts the dialog at DirApplic instead.
        If Not My.Computer.FileSystem.DirectoryExists(CheminActuel) Then
            CheminActuel = DirApplic
        End If

        Select Case Index
            Case 0 : NomRep = RetourDir(CheminActuel, "Recherche " & LblTitre0.Text)
            Case 1 : NomRep = RetourDir(CheminActuel, "Recherche " & LblTitre1.Text)
            Case 2 : NomRep = RetourDir(CheminActuel, "Recherche " & LblTitre2.Text)
        End Select

        If My.Computer.FileSystem.DirectoryExists(NomRep) Then
            If Index = 0 Then
                CmdSearch0.Visible = True
            End If
            Select Case Index
                Case 0 : LblDir0.Text = NomRep
                Case 1 : LblDir1.Text = NomRep
                Case 2 : LblDir2.Text = NomRep
            End Select
            ' Choosing a data folder re-enables the searches that ChargeParametre disabled when no
            ' data folder was found.
            If Index = 2 Then
                CmdSearch0.Enabled = True
                CmdSearch1.Enabled = True
            End If
            Select Case Index
                Case 0 : MessageLog("Change " & LblTitre0.Text & "=" & LblDir0.Text)
                Case 1 : MessageLog("Change " & LblTitre1.Text & "=" & LblDir1.Text)
                Case 2 : MessageLog("Change " & LblTitre2.Text & "=" & LblDir2.Text)
            End Select

        End If
        ' All four paths are rebuilt from the label texts whether or not a folder was chosen, so
        ' the labels are the source of truth for later steps.
        DirApplic = CheminAvecFin(LblDir0.Text)
        DirTemp = CheminAvecFin(LblDir1.Text)
        NameLstModule = DirTemp & "lstmajv2.xml"
        DataPath = CheminAvecFin(LblDir2.Text)

        Try
            ' Resets the red warning colour set by ChargeParametre once the data label has been
            ' clicked; errors here are ignored.
            If Index = 2 Then
                If CType(eventSender.ForeColor, Drawing.Color) = Drawing.Color.Red Then
                    eventSender.ForeColor = Drawing.Color.Black
                End If
            End If
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Keeps NbrSel and LenSel in step with user checks. NewValue converts to True for any checked
    ''' state, and Taille is added or removed as implicitly converted text.
    ''' </summary>
    Private Sub LstV_ItemCheck(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.ItemCheckEventArgs) Handles LstV.ItemCheck
        If LectureEnCours Then Exit Sub
        Dim MyListItem As ListViewItem
        MyListItem = LstV.Items(eventArgs.Index)

        If eventArgs.NewValue Then
            NbrSel += 1
            LenSel += MyListItem.SubItems(5).Text
        Else
            NbrSel -= 1
            LenSel -= MyListItem.SubItems(5).Text

        End If
        MajPanels()
    End Sub

    ' Choix du fichier de configuration
    Private Sub CmdConfig_Click(sender As System.Object, e As System.EventArgs) Handles CmdConfig.Click
        ' Copies MajVersionIni2.XML from a chosen folder over the one beside the executable. Load
        ' reads that file, so the new settings apply from the next start.
        Dim SelDir As String
        Dim PathXML As String
        Dim NewFile As String
        Dim OutFile As String
        Dim Msg As String

        Msg = "Indiquez au programme le dossier ou vous avez enregistré le fichier de configuration" & vbCrLf &
            "Voulez-vous continuer"
        Reponse = MsgBox(Msg, vbQuestion + vbYesNo)
        If Reponse = vbYes Then
            SelDir = My.Computer.FileSystem.SpecialDirectories.MyDocuments
            PathXML = CheminAvecFin(RetourDir(SelDir, "Ou est le fichier de configuration"))
            If Len(PathXML) < 3 Then Exit Sub
            NewFile = PathXML & "MajVersionIni2.XML"
            OutFile = DirMajVersion & "MajVersionIni2.XML"
            If FileExists(NewFile) Then
                MessageLog("CmdConfig_Click Copie " & NewFile & " vers " & OutFile)
                FileCopy(NewFile, OutFile)
            Else
                MsgBox("Fichier n'esxiste pas dans cet emplacement" & vbCrLf & NewFile)
            End If
        End If

    End Sub

End Class
