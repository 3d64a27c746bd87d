Imports System.IO

''' <summary>Le noeud livré dans MajVersionIni2.XML se charge.</summary>
Public Class DemarrageTests
    <Fact>
    Public Sub NoeudLivreChargeDossierServeurEtLogin()
        Dim Pgm As String = Dossier()
        ' Un Folder absent de la machine : le dossier du programme vient de Dossier_DEMO.
        Dim Xml As String = File.ReadAllText(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "MajVersionIni2.XML"))
        Xml = Xml.Replace("Folder=""opt\Demo""", "Folder=""majtests\absent""")
        Using Reg As New Registre()
            Reg.Pose("Dossier_DEMO", Pgm)
            Dim F As FrmMajVersion = Fenetre(Xml, "DEMO", Dossier())
            Assert.Equal(Pgm, Lire(F, "DirApplic"))
            Assert.Equal(Pgm, F.LblDir0.Text)
            Assert.Equal("ftp://127.0.0.1:2121/", Lire(F, "prmUrl"))
            Assert.Equal("demo/", Lire(F, "IniSrvFolder"))
            Assert.Equal("majuser", Lire(F, "prmLogin"))
            Assert.Equal("majpass", Lire(F, "prmMP"))
            Assert.False(CBool(Appel(F, "ChargeNoeux", "INCONNU")))
        End Using
    End Sub
End Class
