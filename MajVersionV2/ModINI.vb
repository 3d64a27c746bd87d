''' <summary>
''' Reads, writes and deletes INI-file keys through the ANSI Win32 private-profile functions,
''' addressing each value by file, section and key. Reads give back the stored text or the supplied
''' default, while write and delete errors that raise an exception are passed to MajVersion.AddEvent
''' instead of being thrown.
''' </summary>
Module ModIni

    ' Déclarations API Windows standard.
    Public Declare Function GetPrivateProfileString Lib "Kernel32" Alias "GetPrivateProfileStringA" (ByVal lpApplicationName As String, ByVal lpKeyName As String, ByVal lpDefault As String, ByVal lpReturnedString As String, ByVal nSize As Int32, ByVal lpFileName As String) As Int32

    Public Declare Function WritePrivateProfileString Lib "Kernel32" Alias _
      "WritePrivateProfileStringA" (ByVal lpApplicationName As String, ByVal lpKeyName As String, ByVal lpString As String, ByVal lpFileName As String) As Long


    ' GETINISTRING
    ' szItem = Parametre
    ' szDefault = Contenu a retourner (ex: 100)
    ' Function = Chaine de caractere = "100"
    Public Function GetINIString(ByVal NomIni As String, ByVal IniPara As String, ByVal szItem As String, ByVal szDefault As String) As String
        Dim Result As String, ResultLength As Int32
        ' The API copies into this preallocated 2048-character buffer; longer values come back
        ' truncated.
        Result = New String(" "c, 2048)
        ' Returns the number of characters copied, without the terminating null; a missing key
        ' copies szDefault instead.
        ResultLength = GetPrivateProfileString(IniPara, szItem, szDefault, Result, Len(Result), NomIni)
        ' Cuts off the unused padding: a stored "100" gives ResultLength 3 and the result "100".
        GetINIString = Mid$(Result, 1, ResultLength)
    End Function
    ' WRITEININSTRING
    Public Sub WriteINIString(ByVal WIniPara As String, ByVal WKeyName As String, ByVal WString As String, ByVal WFileName As String)
        Try
            ' The API's return value is not read, so only exceptions from the call itself reach
            ' the Catch.
            WritePrivateProfileString(WIniPara, WKeyName, WString, WFileName)
        Catch ex As Exception
            MajVersion.AddEvent("Erreur WriteINIString " & ex.Message & vbNewLine &
                          "WFileName=" & WFileName & vbNewLine &
                          "WIniPara=" & WIniPara & vbNewLine &
                          "WKeyName=" & WKeyName & vbNewLine &
                          "WString=" & WString, 9)
        End Try
    End Sub
    Public Sub DeleteINIString(ByVal WIniPara As String, ByVal WKeyName As String, ByVal WFileName As String)
        Try
            ' Passing Nothing as the value makes the API remove the key from the section; errors
            ' are logged under the WriteINIString label.
            WritePrivateProfileString(WIniPara, WKeyName, Nothing, WFileName)
        Catch ex As Exception
            MajVersion.AddEvent("Erreur WriteINIString " & ex.Message & vbNewLine &
                          "WFileName=" & WFileName & vbNewLine &
                          "WIniPara=" & WIniPara & vbNewLine &
                          "WKeyName=" & WKeyName, 9)
        End Try
    End Sub
End Module
