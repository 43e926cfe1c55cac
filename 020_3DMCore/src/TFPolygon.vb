' Holds, for a node, the nodes connected to it plus corner settings, and turns the whole
' collection into the model's ThickFrame elements. GenerateThickFrames groups polygons whose nodes
' share a plan position and builds one frame per height band of the grouped nodes. It then rewires
' the wall's frames and simple bodies onto the new frame nodes and finally drops frames that
' repeat a perimetral line of another frame. The Processed flag on each polygon is the shared
' state that keeps a node group from being built twice, and it is reset at the start of each run.
' AutoCorner, set when no corner quality is supplied, decides whether a built frame must pass
' TestIfRequired before it is kept.
Option Explicit On
Option Strict On
Imports System.Collections
Imports System.Windows.Forms
Imports ThemeManagementUI
Imports lang3dm
Imports BaseLyr

''' <summary>
''' A Thick frame polygon storing for each pole the node from which is generated with the nodes connected to that node
''' </summary>
Public Class TFPolygon
    Public Node As Node
    Public CNodes As NodeCollection
    Public CornerQuality As CornerQuality
    ''' <summary>
    ''' Set by GenerateThickFrames once the polygon's node group has been merged into a frame, so
    ''' later iterations skip it; cleared at the start of each run.
    ''' </summary>
    Public Processed As Boolean
    ''' <summary>
    ''' True only when the constructor got no corner quality; frames from such polygons are kept
    ''' only if TestIfRequired returns True.
    ''' </summary>
    Public AutoCorner As Boolean = False

    ''' <summary>
    ''' With a null quality a default CornerQuality is created and AutoCorner set; under the
    ''' Advanced strategy with AutoCornerEffective off it is also marked ineffective. A supplied
    ''' quality is passed to a new CornerQuality, so the field never holds the caller's instance
    ''' itself.
    ''' </summary>
    Public Sub New(n As Node, pts As NodeCollection, quality As CornerQuality)
        Me.Node = n
        Me.CNodes = pts
        If quality Is Nothing Then
            AutoCorner = True
            Me.CornerQuality = New CornerQuality
            If n.model.AmmorsStrategy = Model.AmmorsStrategyEnum.Advanced Then
                If Me.Node.model.AutoCornerEffective = False Then
                    Me.CornerQuality.SetIneffective()
                End If
            End If
        Else
            Me.CornerQuality = New CornerQuality(quality)
        End If
    End Sub
End Class
''' <summary>
''' Collection of TFPolygon type objects
''' </summary>
Public Class TFPolygonCollection
    Inherits CollectionBase
    '''<summary>
    ''' add a TFPolygon
    '''</summary>
    Public Sub Add(ByVal TFPolygon As TFPolygon)
        List.Add(TFPolygon)
    End Sub
    '''<summary>
    ''' Add an ammours polygon if not already present
    '''</summary>
    Public Sub AddIfNotPresent(ByVal TFPolygon As TFPolygon)
        ' Duplicates are judged by reference identity of the polygon's Node, not by position or by
        ' the connected nodes; the first polygon added for a node wins.
        For Each tf As TFPolygon In List
            If tf.Node Is TFPolygon.Node Then Exit Sub
        Next
        Add(TFPolygon)
    End Sub
    '''<summary>
    ''' remove a TFPolygon
    '''</summary>
    Public Sub Remove(ByVal index As Integer)
        ' An out-of-range index only shows the localized message and returns without removing
        ' anything.
        If index > Count - 1 Or index < 0 Then
            ShowMessage.MessageBox(Language.GetFromDictionary("TFPolygonCollection", "TFPolygonCollection_Msg001"), "3DMacro", MessageBoxButtons.OK)
            Exit Sub
        End If
        List.RemoveAt(index)
    End Sub

    Public Sub RemoveObj(tfp As TFPolygon)
        ' A polygon not in the list is ignored; if it appears more than once, only the first
        ' occurrence is removed.
        If Me.List.Contains(tfp) Then
            Me.List.RemoveAt(Me.List.IndexOf(tfp))
        End If
    End Sub

    '''<summary>
    ''' retrieve a TFPolygon
    '''</summary>
    Default Public Property TFPolygonCollection(ByVal index As Integer) As TFPolygon
        Get
            Return CType(List(index), TFPolygon)
        End Get

        ' replace the existing TFPolygon with this TFPolygon
        Set(ByVal Value As TFPolygon)
            List(index) = Value
        End Set
    End Property

    ''' <summary>
    ''' Rebuilds model.Elements.ThickFrames from scratch and also edits the wall's frames and
    ''' compound bodies in place, so the nodes they reference change even for frames that are later
    ''' discarded.
    ''' </summary>
    Sub GenerateThickFrames(model As Model)
        Dim VerticalPillars() As Integer
        Dim tf As ThickFrame
        Dim tf2 As ThickFrame
        ' One tolerance of 2 serves three purposes: grouping polygon nodes by plan position,
        ' merging nearby connected nodes, and treating heights as the same level.
        Dim threshold As Single = 2
        Dim cnodes As New NodeCollection
        Dim direction As Vector2F

        ' Clearing first and nulling every frame's ThickFrame link means a rerun starts from no
        ' frames at all; the wall at index 0 is the only wall whose elements this method touches.
        model.Elements.ThickFrames.Clear()
        'remove afference from ThickFrame
        If model.Elements.Walls.WallCollection(0) Is Nothing = False Then
            For Each frm As Frame In model.Elements.Walls.WallCollection(0).Elements.Frames
                frm.ThickFrame = Nothing
            Next
        End If
        For Each tfp As TFPolygon In Me.List
            tfp.Processed = False
        Next

        For z1 As Integer = 0 To List.Count - 1
            FormWait.frmWait.SetString(Language.GetFromDictionary("TFPolygonCollection", "TFPolygonCollection_Msg002") & Trim(Str(z1 + 1)) & Language.GetFromDictionary("TFPolygonCollection", "TFPolygonCollection_Msg003") & Trim(Str(List.Count)), z1, List.Count)
            If Not Me(z1).Processed Then
                'di nuovo
                direction = New Vector2F(Me(z1).Node.GetAsVector3F())
                cnodes.Clear()
                'raccolta nodi 
                For Each nd As Node In Me(z1).CNodes
                    cnodes.AddIfNotPresent(nd, 1, False)
                Next
                ' Only later polygons are scanned, since every earlier one is already marked
                ' Processed. Example: nodes at (0,0,0) and (0.5,0,300) are 0.5 apart in plan,
                ' below 2, so their connected nodes merge into one group.
                For z2 As Integer = z1 + 1 To List.Count - 1
                    If UtilBase.DistanceBetween(Me(z2).Node.GetAsVector3F().GetAsVector2F(), direction) < threshold Then
                        For Each nd As Node In Me(z2).CNodes
                            cnodes.AddIfNotPresent(nd, 1, False)
                        Next
                        Me(z2).Processed = True
                    End If
                Next
                Me(z1).Processed = True

                'eliminazione cnodes molto vicini
                For z2 As Integer = 0 To cnodes.Count - 2
                    For z3 As Integer = cnodes.Count - 1 To z2 + 1 Step -1
                        If UtilBase.DistanceBetween2D(cnodes.NodeCollection(z2).GetAsVector3F, cnodes.NodeCollection(z3).GetAsVector3F()) <= threshold Then
                            cnodes.RemoveAt(z3)
                        End If
                    Next
                Next
                'eliminazione nodi computazionali non utilizzati (tratti da piano di fondazione)
                For i As Integer = cnodes.Count - 1 To 0 Step -1
                    If model.InfoProvider.IsComputationalNodeUsed(cnodes.NodeCollection(i), Nothing, True, 152, False) = False Then
                        cnodes.RemoveObj(cnodes.NodeCollection(i))
                    End If
                Next
                'individuazione piani xy che contengono i cnodes
                Dim height As New SingleCollection
                ' Levels come from the group's nodes and from every computational node of the
                ' model within 2 in plan of one of them, so levels reached only by other elements
                ' at that position also split the frame.
                For Each nd As Node In cnodes
                    height.AddIfNotPresent(nd.z, threshold)
                Next
                For j As Integer = cnodes.Count - 1 To 0 Step -1
                    For Each nd As Node In model.Elements.ComputationalNodes
                        If UtilBase.DistanceBetween2D(nd.GetAsVector3F, cnodes.NodeCollection(j).GetAsVector3F()) <= threshold Then
                            height.AddIfNotPresent(nd.z, threshold)
                        End If
                    Next
                Next
                height.Reset()
                'creazione frame
                Dim tfs As New ThickFrameCollection
                ' Bands are chained: each frame starts at the previous frame's upper level and
                ' ends at the next value read from GetMin, giving height.Count - 1 frames; with
                ' one level or none no frame is made and the group is skipped.
                Dim zmin As Single = height.GetMin
                Dim zmax As Single
                For j As Integer = 0 To height.Count - 2
                    zmax = height.GetMin
                    tf = New ThickFrame(model, cnodes, zmin, zmax, direction, Me(z1).CornerQuality)
                    tfs.Add(tf)
                    zmin = zmax
                Next
                If tfs.Count = 0 Then Continue For
                'introduzione di pilastri verticali
                Dim selectedtf As ThickFrame = Nothing
                ' The band with the most perimetral lines supplies G; on a tie the first such band
                ' is kept because the test is strictly greater.
                Dim nlignes As Integer = 0
                For Each tf In tfs
                    If tf.PerimetralLines.Count > nlignes Then
                        nlignes = tf.PerimetralLines.Count
                        selectedtf = tf
                    End If
                Next
                Dim G As Vector2F
                G = selectedtf.ComputeG()
                ' Every band of the group has its central computational nodes set from the same G.
                For Each tf In tfs
                    tf.SetComputationalCentralNodes(G)
                Next

                'adattamento connessioni
                For Each tf In tfs
                    ' A band whose two computational nodes share an Id ends the loop, so it and
                    ' every later band of the group are neither rewired nor added to the model.
                    If tf.ComputationalNode(0).Id = tf.ComputationalNode(1).Id Then Exit For
                    For Each frm As Frame In model.Elements.Walls.WallCollection(0).Elements.Frames
                        Dim test1, test2 As Boolean
                        test1 = False : test2 = False
                        ' test1 and test2 record whether the frame's start or end computational
                        ' node is an endpoint of any of the band's perimetral lines.
                        For Each pl As PerimetralLine In tf.PerimetralLines
                            If frm.ComputationalNode(0) Is pl.Node1 Or frm.ComputationalNode(0) Is pl.Node2 Then
                                test1 = True
                            End If
                            If frm.ComputationalNode(1) Is pl.Node2 Or frm.ComputationalNode(1) Is pl.Node1 Then
                                test2 = True
                            End If
                        Next
                        ' Columns are left untouched; other frames are detached from their nodes
                        ' before rewiring and reattached afterwards, keeping node links in step
                        ' with the new endpoints.
                        If frm.Column = True Then Continue For
                        frm.RemoveElementToNode(False, False)
                        If test1 Then
                            If frm.GeometryFrame.AfferenceWalls Is Nothing = False AndAlso frm.GeometryFrame.AfferenceWalls.Count > 0 Then
                                ' A start node is moved only when its local z in the first
                                ' afferent wall lies more than 1 from the DeltaModel of that
                                ' wall's first trace.
                                If Math.Abs(frm.GeometryFrame.AfferenceWalls.WallCollection(0).ConvertToLocal(frm.ComputationalNode(0).GetAsVector3F).z - frm.GeometryFrame.AfferenceWalls.WallCollection(0).Traces.TraceCollection(0).DeltaModel) > 1 Then
                                    For Each pl As PerimetralLine In tf.PerimetralLines
                                        ' A candidate endpoint must share the start node's z, lie
                                        ' closer to the frame's end node than the frame's current
                                        ' length, and be within 1 of DeltaModel; the last match
                                        ' wins and is recorded in the geometric node's
                                        ' CorrespondingComputationalNodes. Example: a frame from
                                        ' (0,0) to (4,0) has length 4, and an endpoint at (1,0) is
                                        ' 3 from the end, so it qualifies.
                                        If pl.Node1.z = frm.ComputationalNode(0).z AndAlso pl.Node1.GetAsVector3F.Subtracted(frm.ComputationalNode(1).GetAsVector3F).Abs < frm.ComputationalNode(1).GetAsVector3F.Subtracted(frm.ComputationalNode(0).GetAsVector3F).Abs AndAlso Math.Abs(frm.GeometryFrame.AfferenceWalls.WallCollection(0).ConvertToLocal(pl.Node1.GetAsVector3F).z - frm.GeometryFrame.AfferenceWalls.WallCollection(0).Traces.TraceCollection(0).DeltaModel) < 1 Then
                                            frm.ComputationalNode(0) = pl.Node1
                                            frm.Node(0).CorrespondingComputationalNodes.AddIfNotPresent(frm.ComputationalNode(0), 1, False)
                                        End If
                                        If pl.Node2.z = frm.ComputationalNode(0).z AndAlso pl.Node2.GetAsVector3F.Subtracted(frm.ComputationalNode(1).GetAsVector3F).Abs < frm.ComputationalNode(1).GetAsVector3F.Subtracted(frm.ComputationalNode(0).GetAsVector3F).Abs AndAlso Math.Abs(frm.GeometryFrame.AfferenceWalls.WallCollection(0).ConvertToLocal(pl.Node2.GetAsVector3F).z - frm.GeometryFrame.AfferenceWalls.WallCollection(0).Traces.TraceCollection(0).DeltaModel) < 1 Then
                                            frm.ComputationalNode(0) = pl.Node2
                                            frm.Node(0).CorrespondingComputationalNodes.AddIfNotPresent(frm.ComputationalNode(0), 1, False)
                                        End If
                                    Next
                                End If
                            End If
                        End If
                        ' The end node is handled the same way, with distances measured from the
                        ' frame's start node.
                        If test2 Then
                            If frm.GeometryFrame.AfferenceWalls Is Nothing = False AndAlso frm.GeometryFrame.AfferenceWalls.Count > 0 Then
                                If Math.Abs(frm.GeometryFrame.AfferenceWalls.WallCollection(0).ConvertToLocal(frm.ComputationalNode(1).GetAsVector3F).z - frm.GeometryFrame.AfferenceWalls.WallCollection(0).Traces.TraceCollection(0).DeltaModel) > 1 Then
                                    For Each pl As PerimetralLine In tf.PerimetralLines
                                        If pl.Node1.z = frm.ComputationalNode(1).z AndAlso pl.Node1.GetAsVector3F.Subtracted(frm.ComputationalNode(0).GetAsVector3F).Abs < frm.ComputationalNode(1).GetAsVector3F.Subtracted(frm.ComputationalNode(0).GetAsVector3F).Abs AndAlso Math.Abs(frm.GeometryFrame.AfferenceWalls.WallCollection(0).ConvertToLocal(pl.Node1.GetAsVector3F).z - frm.GeometryFrame.AfferenceWalls.WallCollection(0).Traces.TraceCollection(0).DeltaModel) < 1 Then
                                            frm.ComputationalNode(1) = pl.Node1
                                            frm.Node(1).CorrespondingComputationalNodes.AddIfNotPresent(frm.ComputationalNode(1), 1, False)
                                        End If
                                        If pl.Node2.z = frm.ComputationalNode(1).z AndAlso pl.Node2.GetAsVector3F.Subtracted(frm.ComputationalNode(0).GetAsVector3F).Abs < frm.ComputationalNode(1).GetAsVector3F.Subtracted(frm.ComputationalNode(0).GetAsVector3F).Abs AndAlso Math.Abs(frm.GeometryFrame.AfferenceWalls.WallCollection(0).ConvertToLocal(pl.Node2.GetAsVector3F).z - frm.GeometryFrame.AfferenceWalls.WallCollection(0).Traces.TraceCollection(0).DeltaModel) < 1 Then
                                            frm.ComputationalNode(1) = pl.Node2
                                            frm.Node(1).CorrespondingComputationalNodes.AddIfNotPresent(frm.ComputationalNode(1), 1, False)
                                        End If
                                    Next
                                End If
                            End If
                        End If
                        frm.AddElementToNode(False, False)

                    Next
                    ' Simple body nodes whose Id matches a line's Node1 move to the band's
                    ' computational node 0, and those matching Node2 move to node 1; the body is
                    ' detached first, its centre recomputed, then reattached.
                    For Each cmpb As CompoundBody In model.Elements.Walls.WallCollection(0).Elements.CBodies
                        For Each smbod As SimpleBody In cmpb.Elements
                            smbod.RemoveElementToNode(False, False)
                            Dim deltaZ As Integer = smbod.ComputationalNode.Length
                            For Each pl As PerimetralLine In tf.PerimetralLines
                                For i As Integer = 0 To deltaZ - 1
                                    If smbod.ComputationalNode(i).Id = pl.Node1.Id Then
                                        smbod.ComputationalNode(i) = tf.GetComputationalNode(0)
                                        smbod.Node(i).CorrespondingComputationalNodes.AddIfNotPresent(smbod.ComputationalNode(i), 1, False)
                                    ElseIf smbod.ComputationalNode(i).Id = pl.Node2.Id Then
                                        smbod.ComputationalNode(i) = tf.GetComputationalNode(1)
                                        smbod.Node(i).CorrespondingComputationalNodes.AddIfNotPresent(smbod.ComputationalNode(i), 1, False)
                                    End If
                                Next
                            Next
                            smbod.UpdateGCentre()
                            smbod.AddElementToNode(False, False)
                        Next
                    Next

                    ' Frames from polygons with a supplied quality are always kept, while
                    ' automatic ones are kept only when TestIfRequired returns True; the rewiring
                    ' above happens either way.
                    If Me(z1).AutoCorner = False OrElse tf.TestIfRequired = True Then
                        model.Elements.ThickFrames.Add(tf)
                    End If

                Next
            End If
        Next

        '---------------
        'eliminazione delle doppie corner doppie su uno stesso nodo
        '---------------
        Dim npilastri As Integer = 0
        Dim tf0 As ThickFrame
        ' For each pair of kept frames sharing a perimetral line with the same node Ids in either
        ' direction, the frame with fewer lines is marked for removal, the earlier one on a tie.
        ' Example: frame i with 3 lines and frame j with 4 marks i; i with 5 and j with 4 marks j.
        For i As Integer = 0 To model.Elements.ThickFrames.Count - 1
            tf2 = model.Elements.ThickFrames(i)
            For j As Integer = i + 1 To model.Elements.ThickFrames.Count - 1
                tf0 = model.Elements.ThickFrames(j)
                For Each tfl As PerimetralLine In tf0.PerimetralLines
                    For Each tfl2 As PerimetralLine In tf2.PerimetralLines
                        If (tfl.Node1.Id = tfl2.Node1.Id AndAlso tfl.Node2.Id = tfl2.Node2.Id) Or _
                            (tfl.Node1.Id = tfl2.Node2.Id AndAlso tfl.Node2.Id = tfl2.Node1.Id) Then
                            ' The index array grows by one per hit and stays Nothing when no pair
                            ' shares a line, which skips the removal step.
                            ReDim Preserve VerticalPillars(npilastri)
                            If tf0.PerimetralLines.Count >= tf2.PerimetralLines.Count Then
                                VerticalPillars(npilastri) = i
                                npilastri += 1
                                ' Once i is marked, the jump to fine1 moves on to the next i;
                                ' marking j jumps to fine2 and continues with the next j, so i can
                                ' still be compared with later frames.
                                GoTo fine1
                            Else
                                VerticalPillars(npilastri) = j
                                npilastri += 1
                                GoTo fine2
                            End If
                        End If
                    Next
                Next
fine2:      Next
fine1:  Next
        If VerticalPillars Is Nothing = False Then
            ' Sorting puts equal indices side by side for the repeat check below.
            Array.Sort(VerticalPillars)
            For i As Integer = VerticalPillars.Count - 1 To 0 Step -1
                ' Removing from the highest recorded index down keeps lower indices valid, and a
                ' repeated index is removed only once.
                If i = VerticalPillars.Count - 1 OrElse VerticalPillars(i) <> VerticalPillars(i + 1) Then
                    model.Elements.ThickFrames.Remove(VerticalPillars(i))
                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' Returns how many polygons were created without a corner quality, 0 for an empty collection.
    ''' </summary>
    Function ThereAreAutocorner() As Integer
        If Me.List.Count = 0 Then Return 0
        Dim n As Integer = 0
        For Each pf As TFPolygon In Me.List
            If pf.AutoCorner Then n += 1
        Next
        Return n
    End Function
End Class
