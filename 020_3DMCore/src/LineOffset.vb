Imports System.Windows.Forms
Imports ThemeManagementUI
Imports lang3dm

''' <summary>
''' This class records the plumbing task applied with the intention to perform plumbing actions during the drawing. Such information needs to be stored,
''' because copy, paste, paste special or plumbing in the alt space for wall elements force DrawingTool.
''' </summary>
Public Class LineOffset

    Public Offset1 As Single
    Public Offset2 As Single
    Public Plumbing As TDBDrawingTool.PlumbingType
    Public DisAx As Single
    Public Format As PastableFormat

    Public Sub New(ByVal d1 As Single, ByVal d2 As Single, ByVal plumb As TDBDrawingTool.PlumbingType, ByVal disax_ As Single, ByVal frmt As PastableFormat)
        Offset1 = d1
        Offset2 = d2
        Plumbing = plumb
        DisAx = disax_
        Format = frmt
    End Sub

    ''' <summary>
    ''' Copy constructor. It takes each field value of other, so later reassigning other's fields
    ''' does not affect the copy.
    ''' </summary>
    Public Sub New(ByVal other As LineOffset)
        CopyFrom(other)
    End Sub

    Public Sub CopyFrom(ByVal other As LineOffset)
        Offset1 = other.Offset1
        Offset2 = other.Offset2
        Plumbing = other.Plumbing
        DisAx = other.DisAx
        Format = other.Format
    End Sub

End Class

''' <summary>
''' Typed wrapper over CollectionBase for LineOffset items.
''' </summary>
Public Class LineOffsetCollection : Inherits System.Collections.CollectionBase

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub Add(ByVal LineOffset As LineOffset)
        Me.List.Add(LineOffset)
    End Sub

    ''' <summary>
    ''' An out-of-range index shows a message and leaves the collection unchanged instead of
    ''' throwing.
    ''' </summary>
    Public Sub Remove(ByVal index As Integer)
        ' il metodo Remove elimina dalla collection all'indice assegnato

        'faccio una verifica sull'indice
        If index > Count - 1 Or index < 0 Then
            ShowMessage.MessageBox(Language.GetFromDictionary("LineOffsetCollection", "LineOffsetCollection_Msg001"), "3DMacro", MessageBoxButtons.OK)
        Else
            List.RemoveAt(index)
        End If
    End Sub

    ''' <summary>
    ''' Indexes are zero-based. Unlike Remove, an out-of-range index here throws from the underlying
    ''' list.
    ''' </summary>
    Default Public Property LineOffsetCollection(ByVal index As Integer) As LineOffset
        ' gli oggetti di questa collection si ottengono con un indice numerico progressivo
        ' su base 0
        Get
            Return Me.List.Item(index)
        End Get
        Set(ByVal Value As LineOffset)
            List(index) = Value
        End Set
    End Property

End Class
