Imports System.IO
Imports System.IO.Compression

''' <summary>
''' Recherche et installation des mises à jour par FTP, par SFTP et depuis un
''' version.zip local, par le code de FrmMajVersion.
''' </summary>
Public Class MiseAJourTests
    Implements IClassFixture(Of Serveurs)
    Private ReadOnly Srv As Serveurs

    Public Sub New(Srv As Serveurs)
        Me.Srv = Srv
    End Sub

    ''' <summary>
    ''' lstmajv2.xml et les zips : outil.exe en 1.0.0.1 (l'exe du PC est en 1.0.0.0), aide.txt daté
    ''' de 2001 (plus ancien que celui du PC), param.dat en $TEMP (comparé au registre).
    ''' </summary>
    Private Shared Sub Publie(DirSrv As String)
        Directory.CreateDirectory(DirSrv)
        File.WriteAllText(DirSrv & "lstmajv2.xml",
            <Liste>
                <Module Nom="outil" Ext="exe" Version="1.0.0.1" Taille="1000" Fonction="" Origine=""/>
                <Module Nom="aide" Ext="txt" Version="2001-01-01" Taille="1000" Fonction="" Origine=""/>
                <Module Nom="param" Ext="dat" Version="2024-05-01" Taille="1000" Fonction="$TEMP" Origine=""/>
            </Liste>.ToString())
        Zip(DirSrv & "outil.exe.zip", "outil.exe", "outil v2")
        Zip(DirSrv & "aide.txt.zip", "aide.txt", "aide v2")
        Zip(DirSrv & "param.dat.zip", "param.dat", "param v2")
    End Sub

    ''' <summary>
    ''' Le PC : dossier programme (Dossier_&lt;noeud&gt;) avec outil.exe et aide.txt, version de
    ''' param.dat au registre. Rend la fenêtre chargée du noeud, qui lit Racine &amp; &lt;noeud&gt;/.
    ''' </summary>
    Private Function PC(Reg As Registre, SFtp As Boolean, VersionParam As String) As FrmMajVersion
        Dim Nom As String = "T" & Guid.NewGuid().ToString("N").Substring(0, 8)
        Dim Pgm As String = Dossier()
        Publie(Srv.Racine & Nom.ToLower() & "/")
        File.Copy(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "MajVersionV2_2.Exe"), Pgm & "outil.exe")
        File.WriteAllText(Pgm & "aide.txt", "aide v1")
        Reg.Pose("Dossier_" & Nom, Pgm)
        Reg.Pose("param.dat", VersionParam)
        NouvelleSessionSftp()
        Return Fenetre(Srv.Noeud(Nom, SFtp, Nom.ToLower() & "/"), Nom, Dossier())
    End Function

    ''' <summary>Ce que fait CmdSearch_Click, avec BreakMessage False.</summary>
    Private Shared Function Recherche(F As FrmMajVersion) As Boolean
        Ecrire(F, "VersionFtp", True)
        Return CBool(Appel(F, "CopieLstMaj", Lire(F, "NameLstModule"), Lire(F, "prmUrl") & Lire(F, "IniSrvFolder") & "lstmajv2.xml", False))
    End Function

    ''' <summary>La session SFTP de ModFTP sert tout le programme : chaque test en ouvre une.</summary>
    Private Shared Sub NouvelleSessionSftp()
        SFtpClose()
        GetType(ModFTP).GetField("TransferFile", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Static).SetValue(Nothing, Nothing)
    End Sub

    <Theory>
    <InlineData(False)>
    <InlineData(True)>
    Public Sub RechercheCompareLesVersionsEtCocheLesPlusRecents(SFtp As Boolean)
        Using Reg As New Registre()
            Dim F As FrmMajVersion = PC(Reg, SFtp, "2024-05-01")
            Assert.True(Recherche(F))
            Dim Items = F.LstV.Items.Cast(Of ListViewItem)()
            Assert.Equal({"outil", "aide", "param"}, Items.Select(Function(I) I.Text))
            Assert.Equal({">", "<", "= "}, Items.Select(Function(I) I.SubItems(3).Text))
            Assert.Equal({True, False, False}, Items.Select(Function(I) I.Checked))
            Assert.Equal("1.0.0.0", Items(0).SubItems(4).Text)
            Assert.Equal("Nombre fichier 1", F.Stb.Items(0).Text)
            Assert.StartsWith("A copier 1000 ", F.Stb.Items(1).Text)
        End Using
    End Sub

    <Theory>
    <InlineData(False)>
    <InlineData(True)>
    Public Sub InstallationExtraitChaqueModuleCocheDansSonDossier(SFtp As Boolean)
        Using Reg As New Registre()
            Dim F As FrmMajVersion = PC(Reg, SFtp, "2024-01-01")
            Dim Pgm As String = CStr(Lire(F, "DirApplic")), DirTemp As String = CStr(Lire(F, "DirTemp"))
            Assert.True(Recherche(F))
            Appel(F, "CmdMAJ_Click", F.CmdMAJ0, EventArgs.Empty)
            Assert.Equal("outil v2", File.ReadAllText(Pgm & "outil.exe"))
            Assert.Equal("aide v1", File.ReadAllText(Pgm & "aide.txt"))
            Assert.Equal("param v2", File.ReadAllText(DirTemp & "param.dat"))
            Assert.Equal("2024-05-01", LireRegistre("param.dat"))
            Assert.Equal(Pgm, LireRegistre("Dossier_" & F.PrmExec))
        End Using
    End Sub

    <Fact>
    Public Sub RechercheManuelleInstalleDepuisVersionZip()
        Using Reg As New Registre()
            Dim F As FrmMajVersion = PC(Reg, False, "2024-01-01")
            Dim Pgm As String = CStr(Lire(F, "DirApplic")), DirTemp As String = Dossier()
            ' Un autre dossier temporaire, choisi par un clic sur son libellé
            F.LblDir1.Text = DirTemp
            Appel(F, "LblDir_Click", F.LblDir1, EventArgs.Empty)
            Dim Local As String = Dossier(), Telecharge As String = Dossier()
            Publie(Local)
            ZipFile.CreateFromDirectory(Local, Telecharge & "version.zip")
            ' CmdLocal_Click, une fois le dossier de version.zip choisi
            Assert.True(UnZip(Telecharge & "version.zip", DirTemp))
            Appel(F, "LectureFichier", Lire(F, "NameLstModule"), False)
            Appel(F, "CmdMAJ_Click", F.CmdMAJ0, EventArgs.Empty)
            Assert.Equal("outil v2", File.ReadAllText(Pgm & "outil.exe"))
            Assert.Equal("param v2", File.ReadAllText(DirTemp & "param.dat"))
        End Using
    End Sub

    <Fact>
    Public Sub TransfertRefuseMauvaisMotDePasseOuEmpreinte()
        Dim Dest As String = Dossier() & "lstmajv2.xml"
        FTPMessage = ""
        Assert.False(SDownload("ftp://127.0.0.1:" & Srv.PortFtp & "/lstmajv2.xml", Dest, "majuser", "faux"))
        Assert.NotEmpty(FTPMessage)

        NouvelleSessionSftp()
        Assert.False(SDownload(Srv.Racine & "lstmajv2.xml", Dest, "majuser", "majpass", True, "127.0.0.1", CStr(Srv.PortSftp), "ssh-ed25519 255 AAAAfaux"))
        Assert.Contains("Empreinte", FTPMessage)
        NouvelleSessionSftp()
    End Sub
End Class
