' Keeps a typed list of ReportSLE records on top of PastableFormatCollection. Add appends at the
' end, the default indexed property reads and replaces entries by position, and Remove deletes by
' position only after a range check.
Imports Microsoft.VisualBasic
Imports System
Imports System.Math
Imports System.Windows.Forms
Imports BaseLyr
Imports lang3dm
Imports _3DMCore
Imports ThemeManagementUI

''' <summary>
''' a collection of ReportSLE classes
''' </summary>
''' <remarks></remarks>
Public Class ReportSLECollection
    Inherits _3DMCore.PastableFormatCollection


#Region " Methods "

    Public Sub Add(ReportSLE_ As ReportSLE)
        List.Add(ReportSLE_)
    End Sub

    Public Sub Remove(index As Integer)
        ' Check to see if there is an object at the supplied index.
        If (index > (Count - 1)) Or (index < 0) Then
            ' An index outside 0 to Count - 1 only shows a localized message box and leaves the
            ' list unchanged; no exception reaches the caller.
            ShowMessage.MessageBox(Language.GetFromDictionary("ReportSLECollection", "ReportSLECollection_Msg001"), "3DMacro", MessageBoxButtons.OK)
        Else
            List.RemoveAt(index)
        End If
    End Sub

    Default Public Property ReportSLECollection(index As Integer) As ReportSLE
        Get
            ' The stored item is cast back to ReportSLE on every read; the setter does no range
            ' check of its own.
            Return (DirectCast(List.Item(index), ReportSLE))
        End Get
        Set(Value As ReportSLE)
            List.Item(index) = Value
        End Set
    End Property

#End Region

End Class
