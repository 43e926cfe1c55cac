' Wraps opening and closing of a named file; the constructor calls Open only when given a
' non-empty file name.
Imports System.Windows.Forms

Public Class SAP2000Interop
    Public Sub New(Optional FileName As String = "")
        If FileName <> "" Then
            Call Open(FileName)
        End If
    End Sub

    Public Sub Open(FileName As String)

    End Sub

    Public Sub Close()

    End Sub


End Class
