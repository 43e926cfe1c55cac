' Keeps a typed list of ReportSLUgeoA records on top of PastableFormatCollection. Add appends at
' the end, the default indexed property reads and replaces entries by position, and Remove deletes
' by position only after a range check.
Imports Microsoft.VisualBasic
Imports System
Imports System.Math
Imports System.Windows.Forms
Imports BaseLyr
Imports lang3dm
Imports _3DMCore
Imports ThemeManagementUI

''' <summary>
''' A Collection of ReportSLUgeoA
''' </summary>
''' <remarks></remarks>
Public Class ReportSLUgeoACollection
    Inherits _3DMCore.PastableFormatCollection


#Region " Methods "

    Public Sub Add(ReportSLUgeoA_ As ReportSLUgeoA)
        List.Add(ReportSLUgeoA_)
    End Sub

    Public Sub Remove(index As Integer)
        ' Check to see if there is an object at the supplied index.
        If (index > (Count - 1)) Or (index < 0) Then
            ' An index outside 0 to Count - 1 only shows a localized message box and leaves the
            ' list unchanged; no exception reaches the caller.
            ShowMessage.MessageBox(Language.GetFromDictionary("ReportSLUgeoACollection", "ReportSLUgeoACollection_Msg001"), "3DMacro", MessageBoxButtons.OK)
        Else
            List.RemoveAt(index)
        End If
    End Sub

    Default Public Property ReportSLUgeoACollection(index As Integer) As ReportSLUgeoA
        Get
            ' The stored item is cast back to ReportSLUgeoA on every read; the setter does no
            ' range check of its own.
            Return (DirectCast(List.Item(index), ReportSLUgeoA))
        End Get
        Set(Value As ReportSLUgeoA)
            List.Item(index) = Value
        End Set
    End Property

#End Region

End Class
