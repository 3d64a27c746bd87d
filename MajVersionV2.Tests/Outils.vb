Imports System.IO
Imports System.IO.Compression
Imports System.Reflection
Imports Microsoft.Win32

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Accès aux membres privés des fenêtres, et dossiers, fichiers et valeurs de registre des tests.
''' Les chemins finissent par "\" comme dans le programme (MONO_IOMAP=all).
''' </summary>
Module Outils
    Public Const ClefReg As String = "SOFTWARE\Elletia\MajVersion"
    Private Const Tous As BindingFlags = BindingFlags.Public Or BindingFlags.NonPublic Or BindingFlags.Instance Or BindingFlags.Static

    Public Function Lire(Obj As Object, Nom As String) As Object
        Return Obj.GetType().GetField(Nom, Tous).GetValue(Obj)
    End Function

    Public Sub Ecrire(Obj As Object, Nom As String, Valeur As Object)
        Obj.GetType().GetField(Nom, Tous).SetValue(Obj, Valeur)
    End Sub

    Public Function Appel(Obj As Object, Nom As String, ParamArray Args() As Object) As Object
        Return Obj.GetType().GetMethod(Nom, Tous).Invoke(Obj, Args)
    End Function

    ''' <summary>Nouveau dossier vide, en minuscules (les URL le sont dans le programme).</summary>
    Public Function Dossier() As String
        Dim Chemin As String = Path.Combine(Path.GetTempPath(), "majtests_" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(Chemin)
        Return Chemin & "\"
    End Function

    ''' <summary>Zip qui contient un fichier par paire (nom, contenu).</summary>
    Public Sub Zip(NomZip As String, ParamArray Fichiers() As String)
        Using Archive As ZipArchive = ZipFile.Open(NomZip, ZipArchiveMode.Create)
            For i As Integer = 0 To Fichiers.Length - 1 Step 2
                Using Ecrivain As New StreamWriter(Archive.CreateEntry(Fichiers(i)).Open())
                    Ecrivain.Write(Fichiers(i + 1))
                End Using
            Next
        End Using
    End Sub

    ''' <summary>
    ''' Prépare FrmMajVersion comme FrmMajVersion_Load, sans ses messages, puis charge le noeud
    ''' par ChargeNoeux et ChargeParametre.
    ''' </summary>
    Public Function Fenetre(Xml As String, Noeud As String, DirTemp As String) As FrmMajVersion
        XmlDoc = New Xml.XmlDocument()
        XmlDoc.LoadXml(Xml)
        XmlRacine = XmlDoc.FirstChild
        SansMessages()
        Dim F As New FrmMajVersion()
        F.Trv1.Nodes.Add("R1", "Log")
        Ecrire(F, "ClefReg", ClefReg)
        Ecrire(F, "DirTemp", DirTemp)
        Ecrire(F, "DirMajVersion", DirTemp)
        Ecrire(F, "NameLstModule", DirTemp & "lstmajv2.xml")
        F.PrmExec = Noeud
        If CBool(Appel(F, "ChargeNoeux", Noeud)) Then Appel(F, "ChargeParametre")
        Return F
    End Function

    ''' <summary>
    ''' Un message (MsgBox) bloquerait le test : une minuterie du fil du test ferme chaque fenêtre
    ''' modale, et le test échoue sur ses vérifications au lieu d'attendre.
    ''' </summary>
    Public Sub SansMessages()
        Dim Minuterie As New Timer With {.Interval = 300}
        AddHandler Minuterie.Tick, Sub()
                                       For Each Fen As Form In Application.OpenForms.OfType(Of Form)().Where(Function(M) M.Modal).ToArray()
                                           Fen.Close()
                                       Next
                                   End Sub
        Minuterie.Start()
    End Sub

    Public Function LireRegistre(Nom As String) As Object
        Using Cle As RegistryKey = Registry.CurrentUser.CreateSubKey(ClefReg)
            Return Cle.GetValue(Nom)
        End Using
    End Function
End Module

''' <summary>
''' Valeurs de HKCU\SOFTWARE\Elletia\MajVersion que le test pose ou que le programme écrit :
''' remises comme avant à la fin du test.
''' </summary>
Public Class Registre
    Implements IDisposable
    Private ReadOnly Avant As New Dictionary(Of String, Object)

    ''' <summary>Garde la valeur actuelle de Nom, puis y met Valeur (rien si Nothing).</summary>
    Public Sub Pose(Nom As String, Optional Valeur As String = Nothing)
        Using Cle As RegistryKey = Registry.CurrentUser.CreateSubKey(ClefReg)
            If Not Avant.ContainsKey(Nom) Then Avant(Nom) = Cle.GetValue(Nom)
            If Valeur IsNot Nothing Then Cle.SetValue(Nom, Valeur)
        End Using
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Using Cle As RegistryKey = Registry.CurrentUser.CreateSubKey(ClefReg)
            For Each Valeur As KeyValuePair(Of String, Object) In Avant
                If Valeur.Value Is Nothing Then Cle.DeleteValue(Valeur.Key, False) Else Cle.SetValue(Valeur.Key, Valeur.Value)
            Next
        End Using
    End Sub
End Class
