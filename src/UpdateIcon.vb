Imports Microsoft.Win32

''' <summary>
''' ClickOnce writes the uninstall entry of the program without an icon. This points its
''' DisplayIcon at the program file, so Programs and Features shows the program's own icon.
''' </summary>
Module UpdateIcon

    Public Sub UpdateUninstallIcon()
        Try
            Dim UninstallKey As RegistryKey = Registry.CurrentUser.OpenSubKey("Software\Microsoft\Windows\CurrentVersion\Uninstall", True)
            For Each SubKeyName As String In UninstallKey.GetSubKeyNames
                Dim AppKey As RegistryKey = UninstallKey.OpenSubKey(SubKeyName, True)
                If CStr(AppKey.GetValue("DisplayName", String.Empty)) = My.Application.Info.ProductName Then
                    AppKey.SetValue("DisplayIcon", Application.ExecutablePath & ",0")
                    Exit For
                End If
            Next
        Catch ex As Exception
            Form1.TS_TPLoggingError.Visible = True
            Form1.TS_TPLoggingError.Text = "Error: [UpdateUninstallIcon] " & ex.Message
        End Try
    End Sub
End Module
