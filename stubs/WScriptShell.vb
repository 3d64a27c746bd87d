' Stand-in for the Windows COM object WScript.Shell (Windows Script Host), which does not exist
' under Mono. CreateObject("WScript.Shell") finds this class by its ProgId. Only what
' FrmShortCut.CreateShortcut calls is here: CreateShortcut, the shortcut's properties and Save,
' which writes the shortcut as plain text (one "Name=Value" line per property) instead of a .lnk.
Imports System.Runtime.InteropServices

<ProgId("WScript.Shell")>
Public Class WshShell
    Public Function CreateShortcut(ByVal PathLink As String) As WshShortcut
        Return New WshShortcut With {.FullName = PathLink}
    End Function
End Class

Public Class WshShortcut
    Public FullName As String
    Public TargetPath As String
    Public WindowStyle As Integer
    Public IconLocation As String
    Public Description As String
    Public Arguments As String
    Public WorkingDirectory As String

    Public Sub Save()
        IO.Directory.CreateDirectory(IO.Path.GetDirectoryName(FullName))
        IO.File.WriteAllLines(FullName, {"TargetPath=" & TargetPath, "Arguments=" & Arguments,
            "WorkingDirectory=" & WorkingDirectory, "IconLocation=" & IconLocation,
            "Description=" & Description, "WindowStyle=" & WindowStyle})
    End Sub
End Class
