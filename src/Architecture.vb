Imports Microsoft.Win32

''' <summary>
''' The bitness of Windows. AR is "64" or "32" once Form1_Load has set it, and HKLM is the native
''' registry view of the local machine, so a 32-bit process reads the same keys as a 64-bit one.
''' </summary>
Module Architecture

    Public AR As String
    Public HKLM As RegistryKey = RegistryKey.OpenBaseKey(RegistryHive.LocalMachine, If(Environment.Is64BitOperatingSystem, RegistryView.Registry64, RegistryView.Registry32))

    Public ReadOnly Property Is64BitOperatingSystem As Boolean
        Get
            Return Environment.Is64BitOperatingSystem
        End Get
    End Property
End Module
