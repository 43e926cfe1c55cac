' Pairs a Trace with a main and an alternate color, a numeric data value and an executed flag, and
' keeps these pairs in a typed collection. The copy constructor goes through CopyFrom, which
' assigns each field in turn, so Trace is assigned rather than rebuilt. The collection's Remove
' shows a localized message box instead of removing when the index is out of range.
Imports System.Collections.Generic
Imports System.Drawing
Imports ThemeManagementUI
Imports lang3dm

Public Class TraceColor
    Public Trace As Trace
    Public Color As System.Drawing.Color
    Public AltColor As System.Drawing.Color
    Public data As Single
    Public executed As Boolean

    Public Sub New(trace_ As Trace, color_ As Color, AltColor_ As Color, Optional data_ As Single = 0, Optional executed_ As Boolean = True)
        Trace = trace_
        Color = color_
        Me.AltColor = AltColor_
        data = data_
        executed = executed_
    End Sub

    Public Sub New(other As TraceColor)
        CopyFrom(other)
    End Sub

    Public Sub CopyFrom(other As TraceColor)
        Trace = other.Trace
        Color = other.Color
        Me.AltColor = other.AltColor
        data = other.data
        executed = other.executed
    End Sub
End Class

Public Class TraceColorCollection
    Inherits System.Collections.CollectionBase

    Public Sub Add(TraceColor As TraceColor)
        List.Add(TraceColor)
    End Sub

    ''' <summary>
    ''' Valid indexes run from 0 to Count-1, so on an empty collection every call takes the message
    ''' path.
    ''' </summary>
    Public Sub Remove(index As Integer)
        If index > Count - 1 Or index < 0 Then
            ShowMessage.MessageBox(Language.GetFromDictionary("TraceColorCollection", "TraceColorCollection_Msg001"), "3DMacro", MessageBoxButtons.OK)
        Else
            List.RemoveAt(index)
        End If
    End Sub

    Default Public Property TraceColorCollection(index As Integer) As TraceColor
        Get
            Return List(index)
        End Get
        Set(Value As TraceColor)
            List(index) = Value
        End Set
    End Property

End Class
