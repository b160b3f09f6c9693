Imports System.Environment

Namespace Qt.Computer
    ''' <summary>
    ''' Contains version information about Windows.
    ''' </summary>
    Public Class WindowsVersion

        ''' <summary>
        ''' Gets the version name of the specified Windows version.
        ''' </summary>
        ''' <param name="VInfo">The constant of the Windows version to get the name of.</param>
        ''' <returns>The name of the version.</returns>
        Public Shared Function GetVersionName(VInfo As WindowsVersionInfo) As String
            ' For an integer cast to the enum that matches no member, GetName returns Nothing
            ' rather than a name.
            Return [Enum].GetName(GetType(WindowsVersionInfo), VInfo)
        End Function

        ''' <summary>
        ''' Gets the version value of the specified Windows version.
        ''' </summary>
        ''' <param name="VInfo">The constant of the Windows version to get the version value of.</param>
        ''' <returns>The version number of the Windows version.</returns>
        Public Shared Function GetVersionValue(VInfo As WindowsVersionInfo) As String
            Dim ValueString As String
            Select Case VInfo
                Case WindowsVersionInfo.Win2000
                    ValueString = "5.0"
                Case WindowsVersionInfo.WinXP
                    ValueString = "5.1"
                Case WindowsVersionInfo.WinXp64_WinSer2003_WinSer2003R2
                    ValueString = "5.2"
                Case WindowsVersionInfo.WinVista_WinSer2008
                    ValueString = "6.0"
                Case WindowsVersionInfo.Win7_WinSer2008R2
                    ValueString = "6.1"
                Case WindowsVersionInfo.Win8_WinSer2012
                    ValueString = "6.2"
                Case WindowsVersionInfo.Win8_1_WinSer2012R2
                    ValueString = "6.3"
                Case WindowsVersionInfo.Win10_WinSer2016_WinSer2019
                    ValueString = "10.0"
                Case WindowsVersionInfo.WindowsNewVersion
                    ' This reads the running system, not the constant, so the result depends on
                    ' the machine it runs on.
                    Dim major As Integer = System.Environment.OSVersion.Version.Major
                    ValueString = major.ToString & "." & System.Environment.OSVersion.Version.Minor.ToString
                ' Only reached for integers cast to the enum that match no member.
                Case Else
                    ValueString = "Unknown"
            End Select
            Return ValueString
        End Function

        ''' <summary>
        ''' Gets the current version/constant of the operating System.
        ''' </summary>
        ''' <returns>A constant that represents the current Windows version.</returns>
        Public Shared Function GetCurrentVersion() As WindowsVersionInfo
            Dim ver As Integer = System.Environment.OSVersion.Version.Major
            ' Builds the same "major.minor" form as GetVersionValue, e.g. major 6 and minor 3 give
            ' "6.3", so the strings below must match those values.
            Dim VersionString As String = ver.ToString & "." & System.Environment.OSVersion.Version.Minor.ToString
            Select Case VersionString
                Case "5.0" 'Win2000
                    Return WindowsVersionInfo.Win2000
                Case "5.1" 'WinXP
                    Return WindowsVersionInfo.WinXP
                Case "5.2" 'WinXp64_WinSer2003_WinSer2003R2
                    Return WindowsVersionInfo.WinXp64_WinSer2003_WinSer2003R2
                Case "6.0" 'WinVista_WinSer2008
                    Return WindowsVersionInfo.WinVista_WinSer2008
                Case "6.1" 'Win7_WinSer2008R2
                    Return WindowsVersionInfo.Win7_WinSer2008R2
                Case "6.2" 'Win8_WinSer2012
                    Return WindowsVersionInfo.Win8_WinSer2012
                Case "6.3" 'Win8_1_WinSer2012R2
                    Return WindowsVersionInfo.Win8_1_WinSer2012R2
                Case "10.0" 'Win10_WinSer2016_WinSer2019
                    Return WindowsVersionInfo.Win10_WinSer2016_WinSer2019
            End Select
            ' Any string not listed above ends here, whether the release is older or newer than
            ' the listed ones.
            Return WindowsVersionInfo.WindowsNewVersion
        End Function

        ''' <summary>
        ''' The constant for each Windows version.
        ''' </summary>
        Public Enum WindowsVersionInfo
            ''' <summary>
            ''' Each value is major times ten plus minor, so 6.1 is 61 and 10.0 is 100;
            ''' GetVersionValue maps each back to its "major.minor" string.
            ''' </summary>
            Win2000 = 50
            WinXP = 51
            WinXp64_WinSer2003_WinSer2003R2 = 52
            WinVista_WinSer2008 = 60
            Win7_WinSer2008R2 = 61
            Win8_WinSer2012 = 62
            Win8_1_WinSer2012R2 = 63
            Win10_WinSer2016_WinSer2019 = 100
            WindowsNewVersion = 101
        End Enum
    End Class
End Namespace
