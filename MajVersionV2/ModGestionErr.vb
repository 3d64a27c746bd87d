''' <summary>
''' Keeps a text log at the path held in FileEspion and reports errors to the user.
''' Ouverture_fichier_Log must run first: it takes a file number and opens the log for overwrite, or
''' for append when OpenAppend is True, recording that choice in OpenMaj. In append mode MessageLog
''' writes one line and closes the file each time, reopening it on the next call; in overwrite mode
''' the file stays open until Close_fichier_Log. GestionErr builds its text from the current Err
''' object, logs it through MessageLog and shows a message box.
''' </summary>
Module ModGestionErr
    '**** Gestion Erreur
    Public Num_File_Log As Short
    Public FileEspion As String
    Dim OpenMaj As Boolean

    Public Sub Close_fichier_Log(DeleteFile As Boolean)
        '**** Fermeture fichier de log
        Try
            FileClose(Num_File_Log)
        Catch ex As Exception
            ' The handle is reset even when closing fails, so later MessageLog calls write nothing
            ' unless append mode reopens the file.
            Num_File_Log = 0
            Exit Sub
        End Try
        Num_File_Log = 0
    End Sub

    Public Sub Ouverture_fichier_Log(Optional ByRef OpenAppend As Boolean = False)
        '**** Fichier Log d'erreur
        '**** même nom que la DB avec ext Err
        On Error GoTo Erreur_Ouverture_fichier_Log
        OpenMaj = OpenAppend
        Num_File_Log = FreeFile()
        If OpenAppend Then
            FileOpen(Num_File_Log, FileEspion, OpenMode.Append)
        Else
            FileOpen(Num_File_Log, FileEspion, OpenMode.Output)
        End If
        Exit Sub
Erreur_Ouverture_fichier_Log:
        '**** mettre un journal d'erreur
        On Error Resume Next
        ' A failed open is only reported in a box, and the routine then returns normally.
        MsgBox("Erreur N° " & Err().Number & vbNewLine & Err().Description & vbNewLine & "FileEspion=" & FileEspion & vbNewLine & "Num_File_Log=" & Num_File_Log & "", vbCritical, "Ouverture_fichier_Log")
    End Sub

    Public Sub MessageLog(ByRef Texte As String)
        '**** mettre un journal d'erreur
        On Error Resume Next
        If OpenMaj Then
            ' After each close Num_File_Log is 0, which in append mode triggers reopening the file
            ' here.
            If Num_File_Log = 0 Then
                Num_File_Log = FreeFile()
                FileOpen(Num_File_Log, FileEspion, OpenMode.Append)
            End If
        End If
        ' Each line reads as date, time and text separated by " - "; any error in this routine is
        ' ignored.
        If Num_File_Log > 0 Then PrintLine(Num_File_Log, Today() & " - " & TimeOfDay() & " - " & Texte)
        If OpenMaj Then
            FileClose(Num_File_Log)
            Num_File_Log = 0
        End If
    End Sub

    ''' <summary>
    ''' Must be called while an error is current, since the message reads Err(). Returns the Abort,
    ''' Retry or Ignore reply when Question is True, otherwise 0.
    ''' </summary>
    Function GestionErr(ByRef NomSub As String, Optional ByRef Texte As String = "", Optional ByRef Question As Boolean = True) As Short
        Dim Erreur As String = NomSub & " Erreur N° " & Err().Number & " " & Err().Description & " " & Err().Source & " " & Texte
        Dim Reply As Short
        Dim ReplyQuestion As String = "Erreur N° " & Err().Number & vbNewLine & Err().Description & vbNewLine & Err().Source & vbNewLine & Texte
        MessageLog(Erreur)
        If Question Then
            Reply = MsgBox(ReplyQuestion, vbAbortRetryIgnore, NomSub)
            Select Case Reply
                Case vbAbort
                    MessageLog("Main Reponse Abort")
                Case vbIgnore
                    MessageLog("Main Reponse Ignore")
                Case vbRetry
                    MessageLog("Main Reponse Retry")
                Case Else
                    MessageLog("Main Reponse ?=" & Reply & "")
            End Select
            GestionErr = Reply
        Else
            MsgBox(ReplyQuestion, vbCritical, NomSub)
        End If
    End Function
End Module
