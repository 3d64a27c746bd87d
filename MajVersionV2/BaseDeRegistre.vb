' Wraps Microsoft.Win32 registry access behind calls that take a root constant, a subkey path and
' a value name. Each public routine first selects the root through Init_Reg, which caches it in
' BRegKey and remembers it in LastRegistre, so later calls on the same root skip the switch.
' Writes open or create the subkey, store the value and close it. Reads fall back to a
' caller-supplied default on any failure. String data written as binary is UTF-16 encoded and is
' decoded the same way when read back.
Imports Microsoft.Win32
Module BaseDeRegistre

    ' ****************************************************
    '   Gestion de la Base de Registre
    ' ****************************************************

    ' Clés de Registre
    Public Const HKEY_CLASSES_ROOT = &H80000000
    ''' <summary>
    ''' Only HKEY_CURRENT_USER and HKEY_LOCAL_MACHINE are mapped by Init_Reg; passing
    ''' HKEY_CLASSES_ROOT or HKEY_USERS leaves the module state unchanged.
    ''' </summary>
    Public Const HKEY_CURRENT_USER = &H80000001
    Public Const HKEY_LOCAL_MACHINE = &H80000002
    Public Const HKEY_USERS = &H80000003

    ' Base de Registre
    Private BRegKey As Microsoft.Win32.RegistryKey
#Disable Warning CC0022 ' Ne supprimez pas la valeur d'une variable.
    ''' <summary>
    ''' isInit stays False until Init_Reg accepts a supported root; together with LastRegistre it
    ''' decides whether a call must re-select the root.
    ''' </summary>
    Private isInit As Boolean = False
#Enable Warning CC0022 ' Ne supprimez pas la valeur d'une variable.
    Private LastRegistre As Integer

    ''' <summary>
    ''' Maps a root constant to the matching RegistryKey. Any other value exits before isInit is
    ''' set, so BRegKey keeps whatever root was selected before, or Nothing on the very first call.
    ''' </summary>
    Public Sub Init_Reg(ByVal Registre As Integer)
        Select Case Registre
            Case HKEY_LOCAL_MACHINE
                BRegKey = Registry.LocalMachine
                LastRegistre = Registre
            Case HKEY_CURRENT_USER
                BRegKey = Registry.CurrentUser
                LastRegistre = Registre
            Case Else
                Exit Sub
        End Select
        isInit = True
    End Sub

    ' Supprime une valeur de clé.
    Public Function DeleteRegistre(ByRef Registre As Integer, ByRef Section As String, ByRef Clef As String) As Boolean
        Dim RegKey As RegistryKey

        ' Clef is deleted from the subkey Section of the chosen root. False means a missing value
        ' raises no error.
        If Not isInit Or LastRegistre <> Registre Then Init_Reg(Registre)
        ' Section must already exist under the root, and it is opened with write access because
        ' DeleteValue needs it.
        RegKey = BRegKey.OpenSubKey(Section, True)
        RegKey.DeleteValue(Clef, False)
        RegKey.Close()
        ' True is returned whenever no exception was raised; failures reach the caller as
        ' exceptions.
        DeleteRegistre = True
    End Function

    ' Supprime une SubKey.
    Public Function DeleteSubKey(ByRef Registre As Integer, ByRef Section As String) As Boolean
        If Not isInit Or LastRegistre <> Registre Then Init_Reg(Registre)
        ' The library deletes only a subkey without child subkeys and throws if Section has
        ' children or is missing; that exception propagates, so True means the key was removed.
        BRegKey.DeleteSubKey(Section)
        DeleteSubKey = True
    End Function

    Public Function ReadRegistre(ByRef Registre As Integer, ByRef Section As String, ByRef Clef As String, ByRef Defaut As String) As String

        Dim RegKey As RegistryKey = Nothing

        ' Unlike the other routines, the root is re-selected on every read.
        Init_Reg(Registre)
        Try
            RegKey = BRegKey.OpenSubKey(Section)
            ' A missing subkey is not an error: the default is returned.
            If IsNothing(RegKey) Then
                ReadRegistre = Defaut
            Else
                ' GetValueKind throws when Clef does not exist, which lands in the Catch and
                ' returns Defaut. Binary values are decoded as UTF-16 text, so bytes 41 00 42 00
                ' give "AB".
                If RegKey.GetValueKind(Clef) = RegistryValueKind.Binary Then
                    ReadRegistre = UnicodeBytesToString(RegKey.GetValue(Clef, Defaut))
                Else
                    ReadRegistre = RegKey.GetValue(Clef, Defaut)
                End If
                RegKey.Close()
            End If
            BRegKey.Close()

        Catch err As Exception
            If Not IsNothing(RegKey) Then RegKey.Close()
            ' Any exception while reading yields Defaut, after closing the subkey if it had been
            ' opened.
            ReadRegistre = Defaut
        End Try
    End Function

    Public Function RegCreateKey(ByVal hKey As Integer, ByVal ClefReg As String, ByRef phkResult As Integer) As Boolean

    End Function

    Public Function RegDeleteKey(ByVal hKey As Integer, ByVal ClefReg As String) As Boolean

    End Function

    Public Function RegEnumKey(ByVal Registre As Integer, ByVal Section As String, ByVal i As Integer, ByRef strKeyName As String) As Integer

    End Function

    Public Function RegSetBinaryValue(ByVal hKey As Integer, ByVal NomClef As String, ByVal Valeur As String) As Integer

    End Function

    Public Function RegSetDWordValue(ByVal hKey As Integer, ByVal NomClef As String, ByVal Valeur As Integer) As Integer

    End Function

    Public Function RegSetNoneValue(ByVal hKey As Integer, ByVal NomClef As String, ByVal Valeur As Integer) As Integer

    End Function

    Public Function RegSetStringValue(ByVal hKey As Integer, ByVal NomClef As String, ByVal Valeur As String) As Integer

    End Function

    Public Sub WriteBinary(ByRef Registre As Integer, ByRef Clef As String, ByRef Valeur As String, ByRef Value As Object)
        Dim RegKey As RegistryKey
        If Not isInit Or LastRegistre <> Registre Then Init_Reg(Registre)
        ' CreateSubKey opens Clef for writing and creates it when absent; here Clef is the subkey
        ' path and Valeur the value name.
        RegKey = BRegKey.CreateSubKey(Clef)
        Try
            ' Value is converted to String and stored as its UTF-16 bytes, the form ReadRegistre
            ' decodes; errors while setting are ignored.
            RegKey.SetValue(Valeur, UnicodeStringToBytes(Value), RegistryValueKind.Binary)
            RegKey.Close()
        Catch err As Exception
        End Try
    End Sub

    Public Sub WriteDWord(ByRef Registre As Integer, ByRef Clef As String, ByRef Valeur As String, ByRef Value As Double)
        Dim RegKey As RegistryKey
        Try
            If Not isInit Or LastRegistre <> Registre Then Init_Reg(Registre)
            RegKey = BRegKey.CreateSubKey(Clef)
            ' SetValue converts the Double to a 32-bit integer for the DWORD; a value that doesn't
            ' fit throws, and the Catch discards that like any other failure here.
            RegKey.SetValue(Valeur, Value, RegistryValueKind.DWord)
            RegKey.Close()
        Catch err As Exception
        End Try
    End Sub

    Public Sub WriteNone(ByRef Registre As Integer, ByRef Clef As String, ByRef Valeur As String, ByRef Value As Double)

    End Sub

    Public Sub WriteString(ByRef Registre As Integer, ByRef Clef As String, ByRef Valeur As String, ByRef Value As String)
        Dim RegKey As RegistryKey
        If Not isInit Or LastRegistre <> Registre Then Init_Reg(Registre)
        RegKey = BRegKey.CreateSubKey(Clef)
        ' Without an explicit kind the string is stored as a plain string value; there is no Try,
        ' so failures reach the caller.
        RegKey.SetValue(Valeur, Value)
        RegKey.Close()
    End Sub
    Public Sub WriteBool(ByRef Registre As Integer, ByRef Clef As String, ByRef Valeur As String, ByRef Value As Boolean)
        Dim RegKey As RegistryKey
        If Not isInit Or LastRegistre <> Registre Then Init_Reg(Registre)
        RegKey = BRegKey.CreateSubKey(Clef)
        ' The Boolean is stored as a DWORD, 1 for True and 0 for False.
        RegKey.SetValue(Valeur, Value, RegistryValueKind.DWord)
        RegKey.Close()
    End Sub

    Private Function UnicodeBytesToString(ByVal bytes() As Byte) As String
        ' Encoding.Unicode is UTF-16 little-endian, two bytes per character for common text.
        Return System.Text.Encoding.Unicode.GetString(bytes)
    End Function

    Private Function UnicodeStringToBytes(ByVal str As String) As Byte()
        Return System.Text.Encoding.Unicode.GetBytes(str)
    End Function


End Module
