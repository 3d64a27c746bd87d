' Zips files and unzips archives with System.IO.Compression, recording each step as a timestamped
' XML trace saved in the user temp folder. AddNode resets the shared trace document to a single
' root, AddXmlMsg appends entries under that root, and UnZip or ZipFiles saves the trace when they
' finish. ZipListeFichier drives ZipFiles over a tab-separated list, putting the first file in
' Create mode and later ones in Update mode. Failures are reported through the Boolean results and
' the ZipErreur text, not through exceptions.
Imports System.Xml
Imports System.IO.Compression

Module ModZip

    ''' <summary>
    ''' Holds the last error text from UnZip, ZipFiles or ZipListeFichier; it is only written on
    ''' failure, so an earlier message stays after later successes.
    ''' </summary>
    Public ZipErreur As String
    ''' <summary>
    ''' Shared trace document whose first child is the root that AddXmlMsg appends to, so AddNode
    ''' must run before any message is added.
    ''' </summary>
    Private ZipXmlTrace As New System.Xml.XmlDocument
    ''' <summary>
    ''' Archive name the trace was last started for; ZipFiles restarts the trace only when this
    ''' changes, so files added to the same zip accumulate in one trace.
    ''' </summary>
    Private SaveNomZip As String = ""

    Private Function AddAtribut(ByVal Doc As XmlDocument, ByVal Nom As String, ByVal Value As String) As XmlAttribute
        Dim Attri As XmlAttribute
        Attri = Doc.CreateAttribute(Nom)
        Attri.InnerText = Value
        AddAtribut = Attri
    End Function
    ''' <summary>
    ''' Appends a Trace element whose Msg attribute holds the current time and the text, under
    ''' ChildNodes(0), the root created by AddNode.
    ''' </summary>
    Private Sub AddXmlMsg(ByRef Texte As String)
        Dim Elem As XmlNode
        Elem = ZipXmlTrace.CreateElement("Trace")
        Elem.Attributes.Append(AddAtribut(ZipXmlTrace, "Msg", Now.ToString & " - " & Texte))
        ZipXmlTrace.ChildNodes(0).AppendChild(Elem)
    End Sub

    ''' <summary>
    ''' Empties the whole trace document, then starts a new ModZip root carrying the file and
    ''' destination attributes; errors in either step are swallowed.
    ''' </summary>
    Private Sub AddNode(ByRef Fichier As String, ByRef DirDest As String)
        Dim nodeElem As XmlElement
        Try
            If ZipXmlTrace.ChildNodes.Count > 0 Then ZipXmlTrace.RemoveAll()
        Catch ex As Exception
        End Try
        Try
            nodeElem = ZipXmlTrace.CreateElement("ModZip")
            nodeElem.Attributes.Append(AddAtribut(ZipXmlTrace, "Fichier", Fichier))
            nodeElem.Attributes.Append(AddAtribut(ZipXmlTrace, "DirDest", DirDest))
            ZipXmlTrace.AppendChild(nodeElem)
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Returns the part after the last backslash, so "C:\a\b.zip" gives "b.zip"; a name with no
    ''' backslash comes back unchanged.
    ''' </summary>
    Private Function ExtraireNomFile(ByRef NomFile As String) As String
        Try
            Dim T() As String
            T = Split(NomFile, "\")
            ExtraireNomFile = T(UBound(T))
        Catch ex As Exception
            ExtraireNomFile = NomFile
        End Try
    End Function

    ''' <summary>
    ''' Resolves both paths to full form and checks, case-insensitively, that Chemin lies under
    ''' Dossier. The trailing separator stops "C:\Dest2\x" from counting as inside "C:\Dest". An
    ''' empty folder means the current directory, and any path error gives False.
    ''' </summary>
    Private Function CheminDansDossier(ByVal Chemin As String, ByVal Dossier As String) As Boolean
        Try
            Dim Base As String = System.IO.Path.GetFullPath(If(String.IsNullOrEmpty(Dossier), ".", Dossier))
            If Not Base.EndsWith(System.IO.Path.DirectorySeparatorChar) Then Base &= System.IO.Path.DirectorySeparatorChar
            Return System.IO.Path.GetFullPath(Chemin).StartsWith(Base, StringComparison.OrdinalIgnoreCase)
        Catch ex As Exception
            Return False
        End Try
    End Function

    Public Function Un_ZipKIll(ByVal FileName As String) As Boolean

        Try
            Kill(FileName)
            Un_ZipKIll = True
        Catch ex As Exception
            Un_ZipKIll = False
            AddXmlMsg("Erreur Suppression")
        End Try

    End Function

    ''' <summary>
    ''' Numbers the saved UnZip traces and persists across calls, so successive calls write
    ''' UnZip_1.XML, UnZip_2.XML and so on.
    ''' </summary>
    Private IdXml As Integer
    Public Function UnZip(ByRef NomFichierZip As String, ByRef DirDest As String) As Boolean

        Dim FichierXmlZip As String = My.Computer.FileSystem.SpecialDirectories.Temp & "\"
        Dim Msg As String
        Call AddNode(NomFichierZip, DirDest)
        Try

            Using archive As ZipArchive = ZipFile.OpenRead(NomFichierZip)
                For Each entry As ZipArchiveEntry In archive.Entries
                    ' DirDest is joined to the entry name by plain concatenation, so it must end
                    ' with a separator. Existing files are deleted first because
                    ' ExtractToDirectory throws when a target file exists. The containment check
                    ' keeps entry names that climb out of DirDest from deleting files elsewhere.
                    If CheminDansDossier(DirDest & entry.FullName, DirDest) AndAlso My.Computer.FileSystem.FileExists(DirDest & entry.FullName) Then
                        AddXmlMsg("Suppression avant extraction " & DirDest & entry.FullName)
                        Un_ZipKIll(DirDest & entry.FullName)
                    End If
                Next
                AddXmlMsg("Extraction vers " & DirDest)
                archive.ExtractToDirectory(DirDest)
                For Each entry As ZipArchiveEntry In archive.Entries
                    AddXmlMsg("Fichier décompressé " & DirDest & entry.FullName)
                Next
            End Using

            UnZip = True

        Catch ex As Exception

            ' Uses IdXml + 1 because the counter is only incremented further down, when the trace
            ' is saved.
            Msg = "UnZip Erreur : " & ex.Message & " voir trace dans ..\Temp\Unzip_" & IdXml + 1 & ".Xml"
            ZipErreur = Msg
            Call AddXmlMsg(Msg)
            UnZip = False
        End Try

        ' Saves the trace whether extraction succeeded or failed; a save error overwrites
        ' ZipErreur but leaves the return value unchanged.
        Try
            IdXml = IdXml + 1
            ZipXmlTrace.Save(FichierXmlZip & "UnZip_" & IdXml & ".XML")
        Catch ex As Exception
            ZipErreur = "UnZip.SaveXML" & ex.Message
        End Try

    End Function

    ''' <summary>
    ''' Zips each existing tab-separated entry longer than five characters into NomZip and only logs
    ''' missing files. IsCreate starts False, so the first file creates the archive. It is set True
    ''' after each file so that later files are added in Update mode.
    ''' </summary>
    Public Function ZipListeFichier(ByVal ListeFichier As String, ByVal NomZip As String) As Boolean

        Dim IsCreate As Boolean = False
        Dim Rep As String
        Dim Ligne As String
        Dim TabNomFile() As String
        ZipListeFichier = False
        TabNomFile = Split(ListeFichier, vbTab)
        For Each Ligne In TabNomFile
            If Ligne.Length > 5 Then
                Dim Fichier As ModFonction.Structure_Nom_Fichier
                If My.Computer.FileSystem.FileExists(Ligne) Then
                    Fichier = ModFonction.TableauNom(Ligne)
                    MessageLog("Zip fichier " & Ligne)
                    Try
                        ' When zipping straight from the source fails, the file is copied into the
                        ' temp folder, replacing any earlier temp copy, and zipped from there. A
                        ' failed copy or a failed second attempt ends the loop with False.
                        If ZipFiles(Fichier.Dossier, Fichier.NomFile, NomZip, IsCreate) = False Then
                            ' Set before the retry so that ZipFiles opens the archive in Update
                            ' mode instead of deleting it again.
                            IsCreate = True
                            Rep = My.Computer.FileSystem.SpecialDirectories.Temp()
                            If My.Computer.FileSystem.FileExists(System.IO.Path.Combine(Rep, Fichier.NomFile)) Then
                                MessageLog("Supprime copie temporaire " & System.IO.Path.Combine(Rep, Fichier.NomFile))
                                Kill(System.IO.Path.Combine(Rep, Fichier.NomFile))
                            End If

                            MessageLog("Copie fichier vers " & System.IO.Path.Combine(Rep, Fichier.NomFile))
                            Try
                                My.Computer.FileSystem.CopyFile(System.IO.Path.Combine(Fichier.Dossier, Fichier.NomFile), System.IO.Path.Combine(Rep, Fichier.NomFile))
                            Catch ex As Exception
                                ZipErreur = "Erreur Copie " & ex.Message
                                ZipListeFichier = False
                                Exit For
                            End Try

                            If ZipFiles(Rep, Fichier.NomFile, NomZip, IsCreate) = False Then
                                ZipListeFichier = False
                                Exit For
                            Else
                                Try
                                    MessageLog("Suppression fichier temporaire")
                                    Kill(System.IO.Path.Combine(Rep, Fichier.NomFile))
                                Catch ex As Exception
                                    MessageLog("Erreur Suppression fichier temporaire " & ex.Message)
                                End Try

                            End If
                        End If
                        ' The result is True only when at least one file was zipped and no failure
                        ' ended the loop; an empty list, or one holding only missing files, leaves
                        ' it False.
                        ZipListeFichier = True
                        IsCreate = True
                    Catch ex As Exception
                        ' Any unexpected exception in the steps above stops processing of the
                        ' remaining files.
                        ZipListeFichier = False
                        Exit For
                    End Try
                Else
                    MessageLog("ZipListeFichier Fichier n'existe pas " & Ligne)
                End If

            End If
        Next

    End Function
    'L'option AjoutDansZIP permet de rajouter un fichier dans un Zip déjà créé
    Public Function ZipFiles(ByVal DossierFichier As String, ByVal NomFichier As String, ByVal NomZip As String, ByVal AjoutDansZIP As Boolean) As Boolean

        Dim FichierXmlZip As String = My.Computer.FileSystem.SpecialDirectories.Temp & "\"
        Dim Option_Zip As ZipArchiveMode
        Try
            If SaveNomZip <> NomZip Then
                SaveNomZip = NomZip
                Call AddNode(NomZip, DossierFichier)
            End If

            ' Update mode adds to an existing archive, while Create mode first deletes any file of
            ' that name so a fresh archive is written.
            If AjoutDansZIP = True Then
                Option_Zip = IO.Compression.ZipArchiveMode.Update
            Else
                AddXmlMsg("Création fichier ZIP " & NomZip)
                Option_Zip = IO.Compression.ZipArchiveMode.Create

                If My.Computer.FileSystem.FileExists(NomZip) Then
                    AddXmlMsg("Suppression avant extraction " & NomZip)
                    My.Computer.FileSystem.DeleteFile(NomZip)
                End If
            End If

            Using archive As ZipArchive = ZipFile.Open(NomZip, Option_Zip)
                AddXmlMsg("Zip fichier " & NomFichier)
                ' The entry is named with the bare file name, so folders are not kept, and adding
                ' the same name again in Update mode creates a second entry of that name.
                archive.CreateEntryFromFile(System.IO.Path.Combine(DossierFichier, NomFichier), NomFichier, CompressionLevel.Fastest)
            End Using

            ZipFiles = True

        Catch ex As Exception

            ZipErreur = ex.Message & vbCrLf & "Fichier a zipper=" & System.IO.Path.Combine(DossierFichier, NomFichier) & vbCrLf & "Fichier Zip=" & NomZip
            AddXmlMsg(ex.Message)
            ZipFiles = False

        End Try

        Try
            ' The trace file takes the zip's file name plus ".XML" and is rewritten after every
            ' file, holding all steps since the archive name last changed.
            ZipXmlTrace.Save(FichierXmlZip & ExtraireNomFile(NomZip) & ".XML")
        Catch ex As Exception
            ZipErreur = "Zip.SaveXML" & ex.Message
        End Try

    End Function

End Module
