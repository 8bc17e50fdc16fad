Imports System.Runtime.InteropServices

Module NativeMethods

    ''' <summary>
    ''' Sends a window message, for example BCM_SETSHIELD (&amp;H160C) to show the UAC shield on a button.
    ''' </summary>
    <DllImport("user32", CharSet:=CharSet.Auto)>
    Public Function SendMessage(ByVal hWnd As IntPtr, ByVal Msg As Integer, ByVal wParam As Integer, ByVal lParam As IntPtr) As IntPtr
    End Function
End Module
