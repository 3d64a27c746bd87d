Module ModFonction
    ' Structure Nom de fichier
    Structure Structure_Nom_Fichier
        Dim Dossier As String
        Dim NomFile As String
    End Structure

    Public Fin_Pgm_EnCours As Boolean

    ''' <summary>
    ''' Splits a full path at its last backslash, and the folder keeps the trailing "\". For
    ''' "c:\a\f.txt", p = 5, so Dossier is "c:\a\" and NomFile is "f.txt". Without a backslash p =
    ''' 0, so Dossier is empty and NomFile is the whole string.
    ''' </summary>
    Public Function TableauNom(ByVal Chaine As String) As Structure_Nom_Fichier
        Dim FileNomDossier As New Structure_Nom_Fichier
        Try
            Dim p = InStrRev(Chaine, "\")
            ' c:\dossier\dossier\
            FileNomDossier.Dossier = Chaine.Substring(0, p)
            ' file.ext
            FileNomDossier.NomFile = Chaine.Substring(p, Chaine.Length - p)
        Catch ex As Exception
            ' Any exception, such as a Nothing input, leaves both fields empty.
            FileNomDossier.Dossier = ""
            FileNomDossier.NomFile = ""
        End Try
        Return FileNomDossier
    End Function

    ''' <summary>
    ''' Keeps everything up to and including the last dot and appends NewExt, which is given without
    ''' a dot: "a.txt" with "bak" gives "a.bak".
    ''' </summary>
    Public Function ChangeExt(ByRef NomFile As String, ByRef NewExt As String) As String
        Dim LenNewNam As Int16
        LenNewNam = Len(NomFile) - Len(ExtraireExt(NomFile))
        ChangeExt = Left(NomFile, LenNewNam) & NewExt
    End Function

    ' Change la casse pour transformer un Texte Versus_32 Recettes Charges
    Public Function ChgCasse(ByVal Texte As String) As String
        ' Lowercases everything, then uppercases the first character and each character after a
        ' space or "+". "VERSUS_32 recettes+charges" gives "Versus_32 Recettes+Charges";
        ' underscores and digits do not start a word.
        Dim Chaine As String, Indice As Integer, DebMot As Boolean
        Chaine = LCase(Texte)
        DebMot = True
        ' 1ier mot : pas d'espace et de + toujours en maj
        For Indice = 1 To Len(Chaine)
            If Mid(Chaine, Indice, 1) = " " Or Mid(Chaine, Indice, 1) = "+" Then
                DebMot = True
            Else
                If DebMot Then
                    Mid(Chaine, Indice) = UCase(Mid(Chaine, Indice, 1))
                    DebMot = False
                End If
            End If
        Next
        ChgCasse = Chaine
    End Function

    Function CheminAvecFin(ByVal Chemin As String) As String
        'retourne un repertoire se terminant par '\'
        CheminAvecFin = Chemin
        ' An empty path returns "\".
        If Right$(Chemin, 1) <> "\" Then CheminAvecFin = Chemin & "\"
    End Function

    Function DirExists(ByVal DirName As String) As Boolean
        'directory existant?
        DirExists = My.Computer.FileSystem.DirectoryExists(DirName)
    End Function

    ''' <summary>
    ''' Prefix match: only the first Chaine2.Length characters of Chaine1 are compared,
    ''' case-sensitively, and "?" in Chaine2 matches any character. ("abc.txt", "a?c") is True; an
    ''' empty Chaine2 or one longer than Chaine1 gives False.
    ''' </summary>
    Function EgalAvecJocker(ByVal Chaine1 As String, ByVal Chaine2 As String) As Boolean
        ' Compare 2 chaînes de Texte sans tenir compte des joker (?)
        EgalAvecJocker = False
        Dim i As Integer
        i = Chaine2.Length - 1
        If i > Chaine1.Length - 1 Then Exit Function
        For i = 0 To i
            If Chaine2.Substring(i, 1) = "?" Or Chaine2.Substring(i, 1) = Chaine1.Substring(i, 1) Then
                EgalAvecJocker = True
            Else
                EgalAvecJocker = False
                Exit For
            End If
        Next
    End Function

    Function ExtraireChemin(ByRef NomFile As String) As String
        ' Extrait le Chemin de NomFile (Var)
        Dim i As Int16
        On Error GoTo L0
        ExtraireChemin = ""
        i = InStrRev(NomFile, "\")
        ' The result keeps the trailing backslash; a name without one gives "".
        If i > 0 Then ExtraireChemin = Left$(NomFile, i)
        Exit Function
L0:
        Dim Rep As Int16
        ' Abort leaves with the empty result, Retry runs the failing line again and Ignore goes on
        ' with the next line; the two functions below work the same way.
        Rep = MsgBox(Err.Number & vbNewLine & Err.Description, vbAbortRetryIgnore + vbQuestion, "ModFonction.ExtraireChemin")
        Select Case Rep
            Case vbAbort
            Case vbRetry
                Resume
            Case vbIgnore
                Resume Next
        End Select
    End Function

    Function ExtraireExt(ByRef NomFile As String) As String
        ' extrait l'extension du fichier
        ' A:\TOTO.TXT ==>  TXT
        ' A:\TOTO.XXX.TXT ==>  TXT
        Dim i As Int16
        On Error GoTo L0
        ExtraireExt = ""
        If Len(NomFile) = 0 Then Exit Function
        ' Returns the text after the last dot, without the dot; a name without a dot gives "".
        i = InStrRev(NomFile, ".")
        If i > 0 Then
            ExtraireExt = Right$(NomFile, Len(NomFile) - i)
        Else
            ExtraireExt = ""
        End If
        Exit Function
L0:
        Dim Rep As Int16
        Rep = MsgBox(Err.Number & vbNewLine & Err.Description, vbAbortRetryIgnore + vbQuestion, "ModFonction.ExtraireExt")
        Select Case Rep
            Case vbAbort
            Case vbRetry
                Resume
            Case vbIgnore
                Resume Next
        End Select
    End Function

    Function ExtraireNomFile(ByRef NomFile As String) As String
        'extrait le nom du fichier de tous les chemins d'accès qui le précède
        Dim i As Int16
        On Error GoTo L0
        ExtraireNomFile = ""
        If Len(NomFile) = 0 Then Exit Function
        i = InStrRev(NomFile, "\")
        ' A bare name with no backslash returns "", not the name itself.
        If i = 0 Then Exit Function
        ExtraireNomFile = Right$(NomFile, Len(NomFile) - i)
        Exit Function
L0:
        Dim Rep As Int16
        Rep = MsgBox(Err.Number & vbNewLine & Err.Description, vbAbortRetryIgnore + vbQuestion, "ModFonction.ExtraireNomFile")
        Select Case Rep
            Case vbAbort
            Case vbRetry
                Resume
            Case vbIgnore
                Resume Next
        End Select
    End Function

    Function FileExists(ByVal FileName As String) As Boolean
        'directory file existant?
        FileExists = My.Computer.FileSystem.FileExists(FileName)
    End Function

    Function FormatOuiNon(ByVal Value As Boolean) As String
        If Value Then FormatOuiNon = "Oui" Else FormatOuiNon = "Non"
    End Function

    ''' <summary>
    ''' KeyPress filter that returns the accepted key code, or 0 with a beep to reject it. Digits,
    ''' backspace (8) and, when VirguleAutorise, the comma pass. A "." passes only when
    ''' VirguleChange also holds, and then Touche itself, passed ByRef, becomes ",".
    ''' </summary>
    Function TestNumerique(ByRef Touche As Short, Optional ByRef VirguleAutorise As Boolean = False, Optional ByRef VirguleChange As Boolean = False) As Short
        If Touche = Asc(".") Then ' P Point DECIMAL ==> TRANSFORME EN VIRGULE,4
            If VirguleAutorise Then
                If VirguleChange Then Touche = Asc(",")
            Else
                Beep()
                TestNumerique = 0
            End If
        End If
        If Touche = Asc(",") And Not VirguleAutorise Then
            Beep()
            TestNumerique = 0
        Else
            'test Touches
            TestNumerique = Touche
            If Touche < Asc("0") Or Touche > Asc("9") Then
                If Touche <> 8 And Touche <> Asc(",") Then
                    'Backspace,virgule
                    Beep()
                    TestNumerique = 0
                End If
            End If
        End If
    End Function

    ' Générateur d'erreur
    Sub TraiteErreur(ByRef Msg As String)
        ' A failure while writing the log is ignored, so error reporting never raises an error of
        ' its own.
        On Error Resume Next
        Dim RepErreurs As String, FichErrLOG As Short
        RepErreurs = CheminAvecFin(My.Application.Info.DirectoryPath)
        ' Ouvre le fichier d'erreurs
        FichErrLOG = FreeFile()
        ' Le cas d'erreurs est rare. Pas la peine de créer un fichier de 0 erreurs chaque jours
        ' Initialise par date heure
        Dim NomFichLogErr As String
        ' One file per second of the call: calls in the same second append to the same file, and
        ' later ones create a new file.
        NomFichLogErr = RepErreurs & "Erreur_" & My.Application.Info.AssemblyName & Format(Now, "_yyMMdd_HHmmss") & ".Txt"
        FileOpen(FichErrLOG, NomFichLogErr, OpenMode.Append)
        ' N'efface pas le fichier : il peut être enrichie de lignes d'erreurs
        PrintLine(FichErrLOG, Msg)
        FileClose(FichErrLOG)
    End Sub

    Sub TxtGotFocus(ByRef Txt As TextBox)
        ' Sélectionne le texte du textbox
        Txt.SelectAll()
    End Sub

End Module
