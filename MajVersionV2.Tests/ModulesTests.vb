''' <summary>Fonctions des modules BaseDeRegistre et MajVersion que les fenêtres utilisent.</summary>
Public Class ModulesTests
    <Fact>
    Public Sub DeleteRegistreSupprimeLaValeurDeLaSection()
        ' Pose keeps the earlier value of Essai, so Dispose restores or removes it after the
        ' delete.
        Using Reg As New Registre()
            Reg.Pose("Essai", "1")
            Assert.True(DeleteRegistre(HKEY_CURRENT_USER, ClefReg, "Essai"))
            Assert.Null(LireRegistre("Essai"))
        End Using
    End Sub

    <Fact>
    Public Sub IsNameExistRepondFauxPourUnCompteInconnu()
        Assert.False(IsNameExist("compte_inconnu_majtests"))
    End Sub
End Class
