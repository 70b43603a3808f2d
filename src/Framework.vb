''' <summary>
''' Reports which platform the program runs on: Compact is true only on Windows CE, Full is its
''' exact opposite, and OSVersion gives the operating system's major version number.
''' </summary>
Public Class Framework

    Public Shared ReadOnly Property Full() As Boolean
        Get
            Return System.Environment.OSVersion.Platform <> PlatformID.WinCE
        End Get
    End Property

    Public Shared ReadOnly Property Compact() As Boolean
        Get
            Return System.Environment.OSVersion.Platform = PlatformID.WinCE
        End Get
    End Property

    Public Shared ReadOnly Property OSVersion() As Integer
        Get
            Return System.Environment.OSVersion.Version.Major
        End Get
    End Property

End Class
