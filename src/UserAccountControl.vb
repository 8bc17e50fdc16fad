Imports System.Security.Principal

Module UserAccountControl

    ''' <summary>
    ''' True when the program runs with the rights of the Administrators group, that is elevated
    ''' when UAC is on.
    ''' </summary>
    Public Function IsRunAsAdmin() As Boolean
        Dim Principal As New WindowsPrincipal(WindowsIdentity.GetCurrent())
        Return Principal.IsInRole(WindowsBuiltInRole.Administrator)
    End Function
End Module
