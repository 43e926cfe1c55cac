' Holds, for one wall at one floor level, the floor edges, the panels below and above, the frames
' and the contact spans computed from them. ComputeHierarchycContactSpans sets the span axis from
' the first floor edge, then adds the frames, and then the verticals of the lower panels. Those
' verticals go into a separate collection first, and are merged only at the end. GetLevel gives
' the elevation of the row: either the floor level itself, or the level below plus Offset.
' WBLevelInterfaceCollection is a typed list with a guarded Remove.
Imports lang3dm
Imports ThemeManagementUI
''' <summary>
''' Rappresenta ogni riga di dati di una parete
''' </summary>
Public Class WBLevelInterface
    Public Wall As Surface
    Public WBWall As Object '(SirioWB)
    Public FloorLevel As TDBFloorLevel
    ''' <summary>
    ''' Zero means the level comes straight from FloorLevel; any non-zero value makes GetLevel use
    ''' the level below plus Offset.
    ''' </summary>
    Public Slave As Single
    Public Offset As Single
    Public FloorEdges As TDBEdgeCollection
    Public PanelsDown As TDBMeshLineCollection
    Public PanelsUp As TDBMeshLineCollection
    Public Frames As TDBMeshLineCollection
    ''' <summary>
    ''' Stays Nothing until ComputeHierarchycContactSpans has run, because the constructor does not
    ''' create it.
    ''' </summary>
    Public ContactSpans As ContactSpanCollection
    Sub New(ByVal fl As TDBFloorLevel)
        Me.FloorLevel = fl
        Me.Slave = 0
        Me.FloorEdges = New TDBEdgeCollection
        Me.PanelsDown = New TDBMeshLineCollection
        Me.PanelsUp = New TDBMeshLineCollection
        Me.Frames = New TDBMeshLineCollection
    End Sub
    Sub ClearFloors()
        Me.FloorEdges.Clear()
    End Sub
    Sub ClearMesh()
        Me.PanelsDown.Clear()
        Me.PanelsUp.Clear()
        Me.Frames.Clear()
    End Sub
    ''' <summary>
    ''' FloorEdges must contain at least one edge, since item 0 sets the axis. A horizontal edge
    ''' uses SetAxis, and any other edge uses SetAxisOnX. Running it again replaces ContactSpans
    ''' entirely.
    ''' </summary>
    Sub ComputeHierarchycContactSpans(ByVal edge As TDBEdge)
        Me.ContactSpans = New ContactSpanCollection
        If edge.IsHorizontal() Then
            Me.ContactSpans.SetAxis(Me.FloorEdges.Item(0).p0, Me.FloorEdges.Item(0).p1)
        Else
            Me.ContactSpans.SetAxisOnX(Me.FloorEdges.Item(0).p0, Me.FloorEdges.Item(0).p1)
        End If
        'aggiungo gli elementi piantone
        For Each f As TDBMeshLine In Me.Frames
            Me.ContactSpans.Add(f, edge)
        Next
        'Creo una collezione di servizio per rilevare gli elementi verticali del pannello sotto non inclusi nella prima collezione
        Dim csc As New ContactSpanCollection
        If edge.IsHorizontal() Then
            csc.SetAxis(Me.FloorEdges.Item(0).p0, Me.FloorEdges.Item(0).p1)
        Else
            csc.SetAxisOnX(Me.FloorEdges.Item(0).p0, Me.FloorEdges.Item(0).p1)
        End If
        For Each p As TDBMeshLine In Me.PanelsDown
            ' Lower panel lines without a Panel are skipped silently.
            If p.Panel IsNot Nothing Then
                ' When Add returns False, the rest of the loop still runs, and a warning appears
                ' only when one of the two user flags is set.
                If Not csc.Add(p, edge) Then
                    'Warning: gestione errore panello attaccato al muro con allineamenti incompatibili
                    If p.model.UserInfo.OneOfUs Or p.model.UserInfo.IsDravilin Then
                        Dim result As MsgBoxResult = MsgBoxResult.No
                        If p.Panel Is Nothing Then
                            result = ShowMessage.ShowMsg(Language.GetFromDictionary("WBLevelInterface", "WBLevelInterface_Msg001"), MsgBoxStyle.YesNo Or MsgBoxStyle.Exclamation, Language.GetFromDictionary("WBLevelInterface", "WBLevelInterface_Msg002"), False)
                        Else
                            result = ShowMessage.ShowMsg(Language.GetFromDictionary("WBLevelInterface", "WBLevelInterface_Msg003") & p.Panel.ElementName & Language.GetFromDictionary("WBLevelInterface", "WBLevelInterface_Msg004") & Trim(Str(p.Panel.Wall.Id)) & Language.GetFromDictionary("WBLevelInterface", "WBLevelInterface_Msg005"), MsgBoxStyle.YesNo Or MsgBoxStyle.Exclamation, Language.GetFromDictionary("WBLevelInterface", "WBLevelInterface_Msg006"), False)
                        End If
                        ' Answering Yes opens a modal report built from all of PanelsDown;
                        ' processing continues once it closes.
                        If result = MsgBoxResult.Yes Then 'Show Debug Error Report
                            Dim frmDebug As New frmDebugContactSpanReport
                            frmDebug.prepare(Me.PanelsDown)
                            frmDebug.ShowDialog()
                        End If
                    End If
                End If
            End If
        Next
        'Aggiungo i dati di csc in ContactSpans
        For Each c As ContactSpan In csc
            Me.ContactSpans.AddinVoids(c)
        Next
    End Sub
    ''' <summary>
    ''' For example, with a non-zero Slave and a ModelIndex of 2, the result is the Level of Levels
    ''' item 1 plus Offset. With a ModelIndex of 0, it is the model BaseLevel plus Offset. The first
    ''' branch reads Wall.model, so Wall must be set.
    ''' </summary>
    Function GetLevel() As Single
        If Me.Slave = False Then
            Return Me.FloorLevel.Level
        Else
            If Me.FloorLevel.ModelIndex() > 0 Then
                Return Me.Wall.model.Levels.Item(Me.FloorLevel.ModelIndex - 1).Level + Me.Offset
            Else
                Return Me.FloorLevel.model.BaseLevel + Me.Offset
            End If
        End If
    End Function
End Class
Public Class WBLevelInterfaceCollection
    Inherits System.Collections.CollectionBase
    Public Sub Add(ByVal WBLevelInterface As WBLevelInterface)
        List.Add(WBLevelInterface)
    End Sub
    Public Sub Remove(ByVal index As Integer)
        ' An index out of range shows a message and removes nothing, with no exception.
        If index > Count - 1 Or index < 0 Then
            ShowMessage.MessageBox(Language.GetFromDictionary("WBLevelInterfaceCollection", "WBLevelInterfaceCollection_Msg001"), "3DMacro")
        Else
            List.RemoveAt(index)
        End If
    End Sub
    Public Default ReadOnly Property Item(ByVal index As Integer) As WBLevelInterface
        Get
            Return CType(List(index), WBLevelInterface)
        End Get
    End Property
    Public Property WBLevelInterfaceCollection(ByVal index As Integer) As WBLevelInterface
        Get
            Return Me.Item(index)
        End Get
        Set(ByVal Value As WBLevelInterface)
            List(index) = Value
        End Set
    End Property
End Class
