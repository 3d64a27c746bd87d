Module ModCrypte
    Const Clef As String = "CeciEstUnTestPourCrpyterDeManièreSimpleUneChaineDeCaractère"
    Public Crypte_Msg As String
    Function CryptePO(ByRef Mot As String) As String
        ' le crypteur est un simple système par décalage de caractère si un seul caractère est cracké alors toute la chaine est trouvée.
        ' il faut le comprendre au même titre qu'un chiffre qu'on déplace.
        ' pour crypter fait un déplace du nombre de place dans la sequence donnée en clef
        ' pour décrypter fait un déplace inverse du nombre de place dans la sequence donnée en clef
        Dim Codage As String
        Dim i As Int16
        Dim loc2 As Int16
        Dim j As Long

        loc2 = Len(Mot)
        Codage = ""
        Crypte_Msg = ""
        Try
            For i = 1 To loc2
                j = Asc(Mid(Mot, i, 1)) + Asc(Mid(Clef, i, 1))
                Codage = Codage + Format(j, "000")
            Next
        Catch erreur_1 As Exception
            Crypte_Msg = "Erreur Crypte " + erreur_1.Message
        End Try
        Return Codage
    End Function

    Function DeCryptePO(ByRef Mot As String) As String

        Dim j As Int16
        Dim Codage As String
        Dim k As String
        Dim i As Int16

        i = 1
        Codage = ""
        Crypte_Msg = ""
        Try
            For j = 1 To Len(Mot) / 3
                k = Chr(CDbl(Mid(Mot, i, 3)) - Asc(Mid(Clef, j, 1)))
                i = i + 3
                Codage = Codage + k
            Next
        Catch erreur_1 As Exception
            Crypte_Msg = "Erreur DeCrypte " + erreur_1.Message
        End Try
        Return Codage
    End Function
End Module
