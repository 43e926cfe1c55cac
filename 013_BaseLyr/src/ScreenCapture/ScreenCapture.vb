' Declares the Win32 GDI and User32 entry points used for screen capture, passing window,
' device-context and bitmap handles as Int32. In the usual Win32 order, a window DC is obtained,
' and a compatible memory DC and bitmap are created. The bitmap is selected into the memory DC and
' pixels are copied with BitBlt. Then the previous object is selected back, and the DC, the bitmap
' and the window DC are freed with DeleteDC, DeleteObject and ReleaseDC.
Imports System.Runtime.InteropServices

Namespace ScreenCapture
Public Class GDI32

    ''' <summary>
    ''' dwRop is a raster-operation code that sets how source pixels combine with the destination.
    ''' The call returns False on failure.
    ''' </summary>
    <DllImport("GDI32.dll", EntryPoint:="BitBlt")>
    Public Shared Function BitBlt(ByVal hdcDest As Int32, ByVal nXDest As Int32, ByVal nYDest As Int32, ByVal nWidth As Int32, ByVal nHeight As Int32, ByVal hdcSrc As Int32, ByVal nXSrc As Int32, ByVal nYSrc As Int32, ByVal dwRop As Int32) As Boolean
    End Function
    <DllImport("GDI32.dll", EntryPoint:="CreateCompatibleBitmap")>
    Public Shared Function CreateCompatibleBitmap(ByVal hdc As Int32, ByVal nWidth As Int32, ByVal nHeight As Int32) As Int32
    End Function
    <DllImport("GDI32.dll", EntryPoint:="CreateCompatibleDC")>
    Public Shared Function CreateCompatibleDC(ByVal hdc As Int32) As Int32
    End Function
    <DllImport("GDI32.dll", EntryPoint:="DeleteDC")>
    Public Shared Function DeleteDC(ByVal hdc As Int32) As Boolean
    End Function
    <DllImport("GDI32.dll", EntryPoint:="DeleteObject")>
    Public Shared Function DeleteObject(ByVal hObject As Int32) As Boolean
    End Function
    <DllImport("GDI32.dll", EntryPoint:="GetDeviceCaps")>
    Public Shared Function GetDeviceCaps(ByVal hdc As Int32, ByVal nIndex As Int32) As Int32
    End Function
    <DllImport("GDI32.dll", EntryPoint:="SelectObject")>
    Public Shared Function SelectObject(ByVal hdc As Int32, ByVal hgdiobj As Int32) As Int32
    End Function

End Class

Public Class User32

    <DllImport("User32.dll", EntryPoint:="GetDesktopWindow")>
    Public Shared Function GetDesktopWindow() As Int32
    End Function
    <DllImport("User32.dll", EntryPoint:="GetWindowDC")>
    Public Shared Function GetWindowDC(ByVal hWnd As Int32) As Int32
    End Function
    <DllImport("User32.dll", EntryPoint:="ReleaseDC")>
    Public Shared Function ReleaseDC(ByVal hWnd As Int32, ByVal hDC As Int32) As Int32
    End Function

End Class
End Namespace
