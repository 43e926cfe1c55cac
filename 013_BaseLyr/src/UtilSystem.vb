Imports System.Runtime.InteropServices

''' <summary>
''' Utility per il sistema operativo
''' </summary>
Public Module UtilSystem

    ' === API DECLARATIONS ===.
    <DllImport("user32.dll", EntryPoint:="SendMessage")>
    Public Function SendMessage(hWnd As IntPtr, wMsg As Integer, wParam As IntPtr, lParam As IntPtr) As Integer
    End Function

End Module
