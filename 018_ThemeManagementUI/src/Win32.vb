' Exposes the GDI BitBlt function, which copies pixel blocks between device contexts, with SRCCOPY
' as the plain-copy raster operation.
Imports System.Runtime.InteropServices

Friend Class Win32
    Public Const SRCCOPY As Integer = &HCC0020
    <DllImport("gdi32.dll", EntryPoint:="BitBlt", ExactSpelling:=True, SetLastError:=True, CharSet:=CharSet.Auto)> _
     Public Shared Function BitBlt(ByVal hdcDest As IntPtr, ByVal nXDest As Integer, ByVal nYDest As Integer, ByVal nWidth As Integer, ByVal nHeight As Integer, ByVal hdcSrc As IntPtr, ByVal nXSrc As Integer, _
         ByVal nYSrc As Integer, ByVal dwRop As Integer) As Boolean
    End Function
End Class
