''' <summary>
''' Reads the operating system version string, splits it into integer parts plus a platform code,
''' and answers yes/no questions about which version is running. Each public check calls QuelVersion
''' afresh, so nothing is cached. The checks differ only in the major and minor numbers they
''' compare. All but IsWindowsNT also require platform code 2.
''' </summary>
Module BasVersionOS

    ''' <summary>
    ''' Holds the four dotted parts of the version string as integers, plus PlateForm, which
    ''' QuelVersion sets to 2 for the "Win32NT" platform and to 1 otherwise.
    ''' </summary>
    Private Structure VersionOS
        Dim Major As Integer
        Dim Minor As Integer
        Dim Build1 As Integer
        Dim Build2 As Integer
        Dim PlateForm As Integer
    End Structure

    Private Function QuelVersion() As VersionOS

        Dim InfoVersion As VersionOS
        Dim CodeVersion As String = My.Computer.Info.OSVersion
        Dim Version() As String
        ' A string such as "6.1.7601.0" splits into four parts, which go in order to Major, Minor,
        ' Build1 and Build2, each converted implicitly from String to Integer.
        Version = Split(CodeVersion, ".")
        InfoVersion.Major = Version(0)
        InfoVersion.Minor = Version(1)
        InfoVersion.Build1 = Version(2)
        InfoVersion.Build2 = Version(3)

        If My.Computer.Info.OSPlatform = "Win32NT" Then
            InfoVersion.PlateForm = 2
        Else
            InfoVersion.PlateForm = 1
        End If
        Return InfoVersion

    End Function

    Public Function IsWindowsNT4() As Boolean

        Dim Version As VersionOS
        Version = QuelVersion()
        ' Starts at False, so the result turns True only when platform, major and minor all match.
        IsWindowsNT4 = False
        If Version.PlateForm = 2 And Version.Major = 4 And Version.Minor = 0 Then
            IsWindowsNT4 = True
        End If

    End Function

    Public Function IsWindows2000() As Boolean

        Dim Version As VersionOS

        Version = QuelVersion()
        IsWindows2000 = False
        If Version.PlateForm = 2 And Version.Major = 5 And Version.Minor = 0 Then
            IsWindows2000 = True
        End If

    End Function

    Public Function IsWindowsXP() As Boolean
        Dim Version As VersionOS

        Version = QuelVersion()
        IsWindowsXP = False
        If Version.PlateForm = 2 And Version.Major = 5 And Version.Minor = 1 Then
            IsWindowsXP = True
        End If
    End Function

    Public Function IsWindowsVista() As Boolean

        Dim Version As VersionOS
        Version = QuelVersion()
        IsWindowsVista = False

        If Version.PlateForm = 2 And Version.Major = 6 And Version.Minor = 0 Then
            IsWindowsVista = True
        End If

    End Function

    Public Function IsWindowsSeven() As Boolean

        Dim Version As VersionOS
        Version = QuelVersion()
        IsWindowsSeven = False
        If Version.PlateForm = 2 And Version.Major = 6 And Version.Minor = 1 Then
            IsWindowsSeven = True
        End If

    End Function

    Public Function IsWindows2003() As Boolean

        Dim Version As VersionOS

        Version = QuelVersion()
        IsWindows2003 = False
        If Version.PlateForm = 2 And Version.Major = 5 And Version.Minor = 2 Then
            IsWindows2003 = True
        End If
    End Function

    Public Function IsWindowsNT() As Boolean
        Dim Version As VersionOS
        Version = QuelVersion()
        ' Only the platform code is tested, so this is True for any version on the "Win32NT"
        ' platform, whatever its major and minor numbers.
        IsWindowsNT = Version.PlateForm = 2
    End Function

End Module
