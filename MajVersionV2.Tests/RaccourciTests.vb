Imports System.IO

''' <summary>Raccourci du bureau et dossier Data de MILAN, par les stand-ins WScript.Shell et Kernel32 (stubs/).</summary>
Public Class RaccourciTests
    <Fact>
    Public Sub BureauEcritLeRaccourciVersMajVersionV2()
        Dim Pgm As String = Dossier(), Bureau As String = Dossier()
        File.WriteAllText(Pgm & "essai.exe", "")
        ' Sous Mono, Program Files est "" : PgmFiles vaut "\" et Folder part de la racine.
        Dim Folder As String = Pgm.Substring(1).TrimEnd("\"c).Replace("/", "\")
        ' Only the global XmlDoc is filled here, because FrmShortCut_Load builds its list from it.
        XmlDoc = New Xml.XmlDocument()
        XmlDoc.LoadXml((<MajVersion><ESSAI Texte="Essai" Folder=<%= Folder %> Programme="essai.exe"/></MajVersion>).ToString())
        ' Started before the form so any MsgBox during load or creation closes itself.
        SansMessages()
        Using F As New FrmShortCut()
            Appel(F, "FrmShortCut_Load", F, EventArgs.Empty)
            ' The list holds the node element names, not their Texte.
            Assert.Equal({"ESSAI"}, F.Lst1.Items.Cast(Of String)())
            F.Lst1.SelectedIndex = 0
            ' Redirects the desktop path to a temp folder so the shortcut is written there.
            Ecrire(F, "CheminBureau", Bureau)
            Appel(F, "BtnCrt_Click", F.BtnCrt0, EventArgs.Empty)
        End Using
        ' The .lnk file is read as "Key=Value" text lines, and the target must end with the
        ' updater exe and receive the node name as argument.
        Dim Lignes() As String = File.ReadAllLines(Bureau & "Mise a jour Essai par Internet.lnk")
        Assert.EndsWith("\MajVersionV2.Exe", Lignes.Single(Function(L) L.StartsWith("TargetPath=")))
        Assert.Contains("Arguments=ESSAI", Lignes)
    End Sub

    <Fact>
    Public Sub MilanLitLeDossierDataDansSonFichierIni()
        Dim Pgm As String = Dossier(), Data As String = Dossier()
        ' The Data key under [Autre] is a decoy, and the [Milan] key is lower-case and padded with
        ' spaces. The expected result is the folder of " data = …base.mdb", without the file name.
        File.WriteAllText(Pgm & "milan.ini", "[Autre]" & vbLf & "Data=/faux\" & vbLf & "[Milan]" & vbLf & " data = " & Data & "base.mdb" & vbLf)
        Using Reg As New Registre()
            Reg.Pose("Dossier_MILAN", Pgm)
            Dim F As FrmMajVersion = Fenetre(Milan("Data"), "MILAN", Dossier())
            Assert.Equal(Data, F.LblDir2.Text)
            Assert.Equal(Data, Lire(F, "DataPath"))

            ' With a key missing from the ini, the label shows its prompt, DataIni becomes "AUCUN"
            ' and searching is disabled.
            F = Fenetre(Milan("Absent"), "MILAN", Dossier())
            Assert.Equal("Choisir un dossier ICI (double-click)", F.LblDir2.Text)
            Assert.Equal("AUCUN", Lire(F, "DataIni"))
            Assert.False(F.CmdSearch0.Enabled)
        End Using
    End Sub

    Private Shared Function Milan(Cle As String) As String
        ' Data1 names the ini file in the program folder, Data2 its section and Data3 the key
        ' read.
        Return (<MajVersion><MILAN Texte="Milan" Folder="milan" Programme="milan.exe" Data1="milan.ini" Data2="MILAN" Data3=<%= Cle %>/></MajVersion>).ToString()
    End Function
End Class
