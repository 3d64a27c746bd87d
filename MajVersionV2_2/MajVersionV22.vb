Module MajVersionV22

    ''' <summary>
    ''' Lancé par MajVersionV2.Exe à sa fermeture, avec son dossier entre guillemets en argument
    ''' (terminé par "\").
    ''' Attend la fin de MajVersionV2, puis remplace chaque fichier &lt;nom&gt; du dossier par
    ''' &lt;nom&gt;.new. Le nom est comparé sans tenir compte de la casse, comme sous Windows, et le
    ''' fichier remplacé garde son propre nom (majversionv2.exe.new remplace MajVersionV2.Exe).
    ''' </summary>
    Sub Main()
        Dim Dossier As String = Trim(Command()).Trim(""""c)
        Dim NomFichier As String
        Dim Cible As String

        Do While MajVersionEnCours()
            Threading.Thread.Sleep(500)
        Loop

        For Each FichierNew As String In My.Computer.FileSystem.GetFiles(Dossier, FileIO.SearchOption.SearchTopLevelOnly, "*.new")
            NomFichier = IO.Path.GetFileNameWithoutExtension(FichierNew)
            Cible = NomFichier
            For Each Fichier As String In My.Computer.FileSystem.GetFiles(Dossier)
                If String.Compare(IO.Path.GetFileName(Fichier), NomFichier, True) = 0 Then Cible = IO.Path.GetFileName(Fichier)
            Next
            If My.Computer.FileSystem.FileExists(Dossier & Cible) Then My.Computer.FileSystem.DeleteFile(Dossier & Cible)
            My.Computer.FileSystem.RenameFile(FichierNew, Cible)
        Next
    End Sub

    ''' <summary>
    ''' Sous Windows le processus porte le nom du programme. Sous Mono il s'appelle mono-sgen, et le
    ''' programme se lit dans sa ligne de commande (/proc/&lt;pid&gt;/cmdline).
    ''' </summary>
    Private Function MajVersionEnCours() As Boolean
        For Each Pgm As Process In Process.GetProcesses()
            If Pgm.ProcessName = "MajVersionV2" Then Return True
            If Pgm.ProcessName.StartsWith("mono") Then
                Try
                    For Each Arg As String In Split(My.Computer.FileSystem.ReadAllText("/proc/" & Pgm.Id & "/cmdline"), vbNullChar)
                        If String.Compare(IO.Path.GetFileName(Arg), "MajVersionV2.Exe", True) = 0 Then Return True
                    Next
                Catch ex As Exception
                End Try
            End If
        Next
        Return False
    End Function

End Module
