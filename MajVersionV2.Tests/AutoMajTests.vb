Imports System.IO

''' <summary>MajVersionV2_2.Exe met en place le MajVersionV2.Exe reçu.</summary>
Public Class AutoMajTests
    ''' <summary>
    ''' The theory runs twice: with "" the update folder is a fresh temp folder, and with "Mise  a
    ''' jour\" it is a subfolder whose name holds spaces, one of them doubled.
    ''' </summary>
    <Theory>
    <InlineData("")>
    <InlineData("Mise  a jour\")>
    Public Sub ModuleCpyDirect0EstMisEnPlaceParMajVersionV2_2(SousDossier As String)
        Dim DirMaj As String = Dossier() & SousDossier, DirTemp As String = Dossier()
        Directory.CreateDirectory(DirMaj)
        File.Copy(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "MajVersionV2_2.Exe"), DirMaj & "MajVersionV2_2.Exe")
        File.WriteAllText(DirMaj & "MajVersionV2.Exe", "ancien")
        ' The zip holds the lower-case entry majversionv2.exe with the content "nouveau", so the
        ' final assert can tell it from the "ancien" file.
        Zip(DirTemp & "majversionv2.exe.zip", "majversionv2.exe", "nouveau")
        Dim F As FrmMajVersion = Fenetre("<MajVersion/>", "AUTO", DirTemp)
        ' Fenetre set DirMajVersion to DirTemp, so this redirects the copy into DirMaj.
        Ecrire(F, "DirMajVersion", DirMaj)

        Appel(F, "CopieZip", "majversionv2.exe", "$DIRPGM", "2.0.0.0", "majversionv2.exe.zip", "0")
        ' CopieZip only stages the new exe as majversionv2.exe.new beside the old one. With
        ' ordinal order, '.' sorts before '_' and 'M' before 'm'.
        Assert.Equal({"MajVersionV2.Exe", "MajVersionV2_2.Exe", "majversionv2.exe.new"}, Fichiers(DirMaj))

        Appel(F, "FrmMajVersion_FormClosed", F, New FormClosedEventArgs(CloseReason.UserClosing))
        ' Polls up to 100 times, 200 ms apart (about 20 s), until the .new file is gone.
        For i As Integer = 1 To 100
            If Fichiers(DirMaj).Length = 2 Then Exit For
            Threading.Thread.Sleep(200)
        Next
        Assert.Equal({"MajVersionV2.Exe", "MajVersionV2_2.Exe"}, Fichiers(DirMaj))
        Assert.Equal("nouveau", File.ReadAllText(DirMaj & "MajVersionV2.Exe"))
    End Sub

    Private Shared Function Fichiers(Dir As String) As String()
        Return Directory.GetFiles(Dir).Select(Function(F) Path.GetFileName(F)).OrderBy(Function(N) N, StringComparer.Ordinal).ToArray()
    End Function
End Class
