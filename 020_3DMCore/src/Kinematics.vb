' Models one out-of-plane wall strip along a plan line as a stack of node heights (kNodes) and
' rigid blocks (kBlocks), and assesses the mechanisms held as Kin objects against floor response
' spectra of the current regulation. Callers add nodes and blocks, then call SortNodes and
' SortBlocks to put them bottom to top; CreateDataFile, Draw, SetSingle, SetTriplet and ComputeMv
' all address them by index in that order. CreateDataFile writes block data to a text file,
' LoadKins reads candidate mechanisms back into Kins, SetKin fills each node's displacement u for
' drawing, and DoEstimation stores capacities, demands and their ratios on a Kin. The multi-mode
' spectra share the Modi cache built by InitModi, and several routines also change the model's
' current analysis step, the regulation's eta, and Kin.T1 and Kin.Gamma.
Imports BaseLyr
Imports Microsoft.DirectX.Direct3D
Imports lang3dm
Imports ThemeManagementUI

Public Class Kinematics

    ''' <summary>
    ''' Source of regulations, levels, units and the modal analysis used by every spectrum and
    ''' estimation routine.
    ''' </summary>
    Public model As Model
    ''' <summary>
    ''' Resolved once in the constructor from PlanLine and may be Nothing; InitModi and the modal
    ''' displacement lookups compare elements against this exact wall instance.
    ''' </summary>
    Public Wall As Surface



    ''' <summary>
    ''' Supplies Wall, the direction returned by GetDir, and the strip group id that
    ''' GetMaxModalDisplAtLevelPanelAndBody uses to filter panels and bodies.
    ''' </summary>
    Public PlanLine As TDBPlanLine

    ' Schema strutturale
    Public kNodes As kNodeCollection ' Nodi
    ''' <summary>
    ''' Kept bottom to top by SortBlocks; block index i is bounded by nodes i and i+1 in Draw and
    ''' CreateDataFile.
    ''' </summary>
    Public kBlocks As kBlockCollection ' Blocchi rigidi
    ''' <summary>
    ''' Filled by LoadKins; records from later calls are appended to the existing ones.
    ''' </summary>
    Public Kins As KinCollection ' Cinematismi cartterizzati
    ''' <summary>
    ''' Set by SetKin and DoEstimationNTC18; when it is not Nothing, Draw highlights its hinge
    ''' nodes.
    ''' </summary>
    Public CurrentKin As Kin
    ''' <summary>
    ''' Flips the sign of the drawn displacement, selects which block edge CreateDataFile measures x
    ''' from, and decides whether GetDir negates the trace normal.
    ''' </summary>
    Public Verse As Boolean
    Private IsValid_ As Boolean

    Public LastSort As KinCollection.SortingCriteria

    Public MinRSLD As Integer
    Public MinRSLV As Integer

    ' Grafica
    Private Pen0 As Pen
    Private Pen1 As Pen
    Private Pen As Pen
    Private Brush As Brush
    Public Font As System.Drawing.Font

    ''' <summary>
    ''' gamma is written by DoEstimationNTC08 as 3n/(2n+1) and reset to 0 by InitModi; H is the
    ''' building height read in the constructor and used as the divisor in the NTC08 demands.
    ''' </summary>
    Public gamma As Single, H As Single

    Public KinSpeBitmapSize As SizeF
    Public KinematicsGroup As KinematicsGroup
    ''' <summary>
    ''' When not Nothing, Draw shows these stored vectors instead of asking each block to draw its
    ''' forces; GenerateVInfo rebuilds it.
    ''' </summary>
    Public vInfo As VectorInfoCollection
    ''' <summary>
    ''' Block index that caps the summation in ComputeMv; a value of -1 or below means no cap.
    ''' </summary>
    Public UpperRestraint As Integer

    ''' <summary>
    ''' Keyed by the absolute projection of each mode's participation on the wall normal, kept in
    ''' ascending order, so Last is the mode with the largest projection. InitModi shrinks clashing
    ''' keys to keep them unique.
    ''' </summary>
    Private Modi As New SortedList(Of Single, InfoModeKinematics)

    ''' <summary>
    ''' Wall must be resolved before InitModi runs, because InitModi projects modal participation on
    ''' that wall's normal.
    ''' </summary>
    Public Sub New(ByVal m As _3DMCore.Model, ByVal verse_ As Boolean, ByVal pl As TDBPlanLine, ByVal kg As KinematicsGroup)
        model = m
        KinematicsGroup = kg
        PlanLine = pl

        vInfo = Nothing

        ' A PBWall link takes precedence over the trace; with neither, Wall stays Nothing.
        If PlanLine.PBWall Is Nothing Then
            If PlanLine.Trace Is Nothing Then
                Wall = Nothing
            Else
                Wall = PlanLine.Trace.wall
            End If
        Else
            Wall = PlanLine.PBWall.Wall
        End If

        ' Schema strutturale
        kNodes = New kNodeCollection
        kBlocks = New kBlockCollection
        Kins = New KinCollection

        ' Grafica
        Pen0 = New Pen(Color.DarkGray, 2)
        Pen1 = New Pen(Color.Black, 4)
        Pen = New Pen(Color.Red, 4)
        Brush = New SolidBrush(Color.FromArgb(100, Color.Pink))
        Font = New System.Drawing.Font("Segoe UI", 9, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))

        Verse = verse_
        ' Builds the modal cache now; the multi-mode spectrum methods rebuild it later if it is
        ' still empty.
        InitModi()
        H = model.GetBuildingHeight()
    End Sub

    ''' <summary>
    ''' Merges a new height into the last added node when the two are less than 2 apart, and only
    ''' copies fr over if that node has no friction restraint yet. For example, adding 100 then
    ''' 101.5 keeps one node at 100. Only the last node is compared, so unordered input can still
    ''' leave near-duplicates; SortNodes drops those.
    ''' </summary>
    Public Sub AddNode(ByVal z As Single, Optional ByVal fr As TDBOutOfPlaneFrictionRestraint = Nothing)
        If kNodes.Count > 0 Then
            If Math.Abs(kNodes(kNodes.Count - 1).z - z) < 2 Then
                If (fr IsNot Nothing) And (kNodes(kNodes.Count - 1).FrictionRestraint Is Nothing) Then
                    kNodes(kNodes.Count - 1).FrictionRestraint = fr
                End If
                Exit Sub
            End If
        End If
        kNodes.Add(New kNode(z, fr))
    End Sub

    ''' <summary>
    ''' One step of a selection sort: returns the lowest node not yet marked and marks it, so
    ''' repeated calls walk the nodes bottom to top. Returns Nothing when the collection is empty or
    ''' every node is marked. On equal heights the earlier node wins because the comparison is
    ''' strict.
    ''' </summary>
    Private Function get_lower_node() As kNode
        ' Calcola il nodo più basso
        Dim i As Integer
        Dim bFirst As Boolean
        Dim Min As Single
        Dim Node As kNode

        If kNodes.Count = 0 Then Return Nothing

        Node = Nothing
        bFirst = True
        For i = 0 To kNodes.Count - 1
            If kNodes(i).mark = False Then
                If bFirst = True Then
                    Min = kNodes(i).z
                    Node = kNodes(i)
                    bFirst = False
                ElseIf kNodes(i).z < Min Then
                    Min = kNodes(i).z
                    Node = kNodes(i)
                End If
            End If
        Next i

        ' The mark is what keeps the next call from returning the same node; reset_knodes must
        ' clear the marks before a new pass.
        If Node IsNot Nothing Then Node.mark = True

        Return Node
    End Function

    Private Sub reset_knodes()
        Dim nd As kNode
        For Each nd In kNodes
            nd.mark = False
        Next
    End Sub

    ''' <summary>
    ''' Rebuilds kNodes in ascending z by repeated selection, which costs O(n²), and keeps a node
    ''' only if it lies more than 2 above the last kept one. For example, heights 300, 0, 1.5 become
    ''' 0, 300; a gap of exactly 2 is also dropped. Kin hinge indexes refer to positions in this
    ''' sorted list.
    ''' </summary>
    Public Sub SortNodes()
        Dim Ordered As kNodeCollection, i As Integer
        Dim Node As kNode

        Ordered = New kNodeCollection

        ' Clears marks left by an earlier sort; otherwise get_lower_node would skip those nodes.
        reset_knodes()

        For i = 0 To kNodes.Count - 1
            Node = get_lower_node()
            If Ordered.Count = 0 Then
                Ordered.Add(Node)
            ElseIf Math.Abs(Node.z - Ordered(Ordered.Count - 1).z) > 2 Then
                Ordered.Add(Node)
            End If
        Next i
        kNodes = Ordered
    End Sub

    ''' <summary>
    ''' Appends without ordering; SortBlocks has to run before index-based use.
    ''' </summary>
    Public Sub AddBlock(ByVal x0 As Single, ByVal x1 As Single, ByVal z0 As Single, ByVal z1 As Single, ByVal P As Single, _
                        ByVal N As Single, ByVal e As Single, ByVal H As Single, ByVal HVerse As Boolean, ByVal r As Single, _
                        ByVal resSide As TDBFloorOutOfPlaneItem.RestraintSideEnum, ByVal panel As FaceElement, ByVal V As Single, _
                        ByVal PointLoadX As Single, ByVal PointLoadZ As Single, ByVal D As Single)
        kBlocks.Add(New kBlock(x0, x1, z0, z1, P, N, e, H, HVerse, r, resSide, panel, V, PointLoadX, PointLoadZ, D))
    End Sub

    ''' <summary>
    ''' Same selection step as get_lower_node, ranking blocks by the y of their lower-left corner
    ''' and marking the one returned.
    ''' </summary>
    Private Function get_lower_block() As kBlock
        ' Calcola il blocco più basso
        Dim i As Integer
        Dim bFirst As Boolean
        Dim Min As Single
        Dim B As kBlock

        If kBlocks.Count = 0 Then Return Nothing

        B = Nothing
        bFirst = True
        For i = 0 To kBlocks.Count - 1

            If kBlocks(i).mark = False Then
                If bFirst = True Then
                    Min = kBlocks(i).LowerLeft.y
                    B = kBlocks(i)
                    bFirst = False
                ElseIf kBlocks(i).LowerLeft.y < Min Then
                    Min = kBlocks(i).LowerLeft.y
                    B = kBlocks(i)
                End If
            End If
        Next i

        If B IsNot Nothing Then B.mark = True

        Return B
    End Function

    Private Sub reset_kblocks()
        Dim blk As kBlock
        For Each blk In kBlocks
            blk.mark = False
        Next
    End Sub

    ''' <summary>
    ''' Orders blocks by lower edge, lowest first; unlike SortNodes it keeps every block, even when
    ''' two share a height.
    ''' </summary>
    Public Sub SortBlocks()
        Dim Ordered As kBlockCollection, i As Integer
        Dim block As kBlock

        Ordered = New kBlockCollection

        reset_kblocks()

        For i = 0 To kBlocks.Count - 1
            block = get_lower_block()
            Ordered.Add(block)
        Next i
        kBlocks = Ordered
    End Sub

    ''' <summary>
    ''' Draws in layers: block outlines, then forces (stored vInfo vectors if present, otherwise the
    ''' blocks' own), then the mechanism shape at horizontal position Position, where each node's u
    ''' is scaled by Scale and mirrored by Verse. Node heights z are used directly as drawing y, so
    ''' the caller's transform on gr places them on the sheet.
    ''' </summary>
    Public Sub Draw(ByVal gr As System.Drawing.Graphics, ByVal Position As Single, ByVal Scale As Single, ByVal leveldn As Single, _
             ByVal levelup As Single, ByVal SheetWidth As Single, Optional ByVal ClearBackground As Boolean = True, Optional ByVal ShowForcePosition As Boolean = False, Optional ByVal ShowKin As Boolean = True, Optional ByVal ToolTipPosition As Point = Nothing, Optional ByVal VectorScale As Single = 1)
        Dim NodeMax As Integer, i As Integer
        Dim Size As Single, Offs As Single, Size2 As Single, SizeSel As Single
        Dim p(3) As PointF

        ' Callers that compose several drawings pass False so earlier content is kept.
        If ClearBackground = True Then gr.Clear(Color.White)

        For i = 0 To kBlocks.Count - 1
            kBlocks(i).Draw(gr, Me, i, leveldn, levelup, SheetWidth, ShowForcePosition, kBlock.DrawPhase.NoForces, Nothing, Nothing, Nothing, Nothing, VectorScale)
        Next i
        If vInfo IsNot Nothing Then
            Dim v As VectorInfo
            For Each v In vInfo
                v.Draw(gr, ToolTipPosition, VectorScale)
            Next
        Else
            For i = 0 To kBlocks.Count - 1
                kBlocks(i).Draw(gr, Me, i, leveldn, levelup, SheetWidth, ShowForcePosition, kBlock.DrawPhase.OnlyForces, vInfo, Nothing, Nothing, Nothing, VectorScale)
            Next i
        End If


        ' n blocks have n+1 boundary nodes, so extra nodes are not drawn; with 3 blocks and 6
        ' nodes only nodes 0 to 3 take part.
        NodeMax = UtilBase.Min(kBlocks.Count + 1, kNodes.Count)


        If ShowKin = True Then

            SizeSel = 12
            Size = 8
            Size2 = 5
            Offs = 1
            ' Verse draws the displacement to the left instead of the right.
            If Verse = True Then Offs = -1
            ' Fills the area between the vertical axis and the displaced segment for each pair of
            ' adjacent nodes.
            For i = 1 To NodeMax - 1
                p(0) = New PointF(Position, kNodes(i - 1).z)
                p(1) = New PointF((Position + kNodes(i - 1).u * Scale * Offs), kNodes(i - 1).z)
                p(2) = New PointF((Position + kNodes(i).u * Scale * Offs), kNodes(i).z)
                p(3) = New PointF(Position, kNodes(i).z)
                gr.FillPolygon(Brush, p)
            Next i

            For i = 1 To NodeMax - 1
                gr.DrawLine(Pen0, Position, kNodes(i - 1).z, Position, kNodes(i).z)
            Next i

            For i = 1 To NodeMax - 1
                ' Segments with both ends at u = 0 are the parts that do not move and are drawn
                ' thick black.
                If ((kNodes(i - 1).u = 0) And (kNodes(i).u = 0)) = True Then
                    gr.DrawLine(Pen1, Position + kNodes(i - 1).u * Scale * Offs, kNodes(i - 1).z, Position + kNodes(i).u * Scale * Offs, kNodes(i).z)
                End If
            Next i

            ' Hinge rings go down before the red segments and dots so those are drawn over them.
            If CurrentKin Is Nothing = False Then
                For i = 0 To NodeMax - 1
                    If (i = CurrentKin.kNode1 Or i = CurrentKin.kNode2 Or i = CurrentKin.kNode3) = True Then
                        gr.FillEllipse(Brushes.White, Position + kNodes(i).u * Scale * Offs - SizeSel, kNodes(i).z - SizeSel, 2 * SizeSel, 2 * SizeSel)
                        gr.DrawEllipse(Pens.Black, Position + kNodes(i).u * Scale * Offs - SizeSel, kNodes(i).z - SizeSel, 2 * SizeSel, 2 * SizeSel)
                    End If
                Next
            End If

            ' Any segment with at least one moving end is drawn red.
            For i = 1 To NodeMax - 1
                If (kNodes(i - 1).u <> 0) Or (kNodes(i).u <> 0) Then
                    gr.DrawLine(Pen, Position + kNodes(i - 1).u * Scale * Offs, kNodes(i - 1).z, Position + kNodes(i).u * Scale * Offs, kNodes(i).z)
                End If
            Next i

            ' With no current mechanism every node gets the same small red dot and drawing ends
            ' here.
            If CurrentKin Is Nothing Then

                For i = 0 To NodeMax - 1
                    gr.FillEllipse(Brushes.Red, Position + kNodes(i).u * Scale * Offs - Size2, kNodes(i).z - Size2, 2 * Size2, 2 * Size2)
                Next i

                Exit Sub
            Else
                ' Hinges of the current mechanism get large red dots; other nodes are black if
                ' they stay put and red if they move.
                For i = 0 To NodeMax - 1
                    If (i = CurrentKin.kNode1 Or i = CurrentKin.kNode2 Or i = CurrentKin.kNode3) = True Then
                        gr.FillEllipse(Brushes.Red, Position + kNodes(i).u * Scale * Offs - Size, kNodes(i).z - Size, 2 * Size, 2 * Size)
                    Else
                        If kNodes(i).u = 0 Then
                            gr.FillEllipse(Brushes.Black, Position + kNodes(i).u * Scale * Offs - Size2, kNodes(i).z - Size2, 2 * Size2, 2 * Size2)
                        Else
                            gr.FillEllipse(Brushes.Red, Position + kNodes(i).u * Scale * Offs - Size2, kNodes(i).z - Size2, 2 * Size2, 2 * Size2)
                        End If
                    End If
                Next i
            End If
        End If
    End Sub

    ''' <summary>
    ''' Localised label, with the wall Id appended when a wall is linked.
    ''' </summary>
    Public Overrides Function ToString() As String
        If Wall Is Nothing Then
            Return Language.GetFromDictionary("Kinematics", "Kinematics_Msg001")
        Else
            Return Language.GetFromDictionary("Kinematics", "Kinematics_Msg002") & Trim(Str(Wall.Id))
        End If
    End Function

    ''' <summary>
    ''' Displacement shape for a single hinge at node i: nodes 0 to i stay at 0, and nodes above
    ''' rise linearly to 1 at the top node. For z = 0, 100, 300, 500 and i = 1, Height is 400 and u
    ''' becomes 0, 0, 0.5, 1. When i is the top node the rising loop is empty, so the zero Height is
    ''' never divided by.
    ''' </summary>
    Public Sub SetSingle(ByVal i As Integer)
        Dim k As Integer, Size As Integer
        Dim Height As Single, z0 As Single
        Const Base As Single = 1.0

        Height = kNodes(kNodes.Count - 1).z - kNodes(i).z

        ' nodi precedenti
        Size = i
        ' Includes node i itself, which acts as the hinge.
        For k = 0 To Size
            kNodes(k).u = 0
        Next k

        ' i-simo nodo
        z0 = kNodes(i).z

        ' nodi successivi
        For k = i + 1 To kNodes.Count - 1
            ' The node ratio (z - z0) / Height reaches Base exactly at the top node.
            kNodes(k).u = (kNodes(k).z - z0) * Base / Height
        Next k
    End Sub

    ''' <summary>
    ''' Triangular shape for three hinges i &lt; j &lt; k: zero up to i, rising linearly to 1 at j,
    ''' falling linearly to 0 at k, and zero from k upward. For z = 0, 100, 200, 400 with i = 0, j =
    ''' 2, k = 3, Height1 and Height2 are both 200 and u becomes 0, 0.5, 1, 0.
    ''' </summary>
    Public Sub SetTriplet(ByVal i As Integer, ByVal j As Integer, ByVal k As Integer)
        Dim p As Integer
        Dim Size As Integer
        Dim z0 As Single, z1 As Single, z2 As Single, Height1 As Single, Height2 As Single
        Const Base As Single = 1.0

        ' nodi precedenti
        Size = i
        For p = 0 To Size
            kNodes(p).u = 0
        Next p

        ' prima parte
        z0 = kNodes(i).z
        z1 = kNodes(j).z
        z2 = kNodes(k).z

        Height1 = z1 - z0
        Height2 = z2 - z1
        ' Ends at j, so the middle hinge gets exactly Base.
        For p = i + 1 To j
            kNodes(p).u = ((kNodes(p).z - z0) / Height1) * Base

        Next p

        ' seconda parte
        For p = j + 1 To k - 1
            ' The falling branch measures from the top hinge, so u drops to 0 as z approaches z2.
            kNodes(p).u = (z2 - kNodes(p).z) / Height2 * Base
        Next p

        ' nodi successivi
        For p = k To kNodes.Count - 1
            ' Starts at k, which sets the top hinge back to 0 together with every node above it.
            kNodes(p).u = 0
        Next p

    End Sub

    ''' <summary>
    ''' Single-node mechanisms use only kNode1; all other types use all three hinges.
    ''' </summary>
    Public Sub SetKin(ByVal kin As Kin)

        CurrentKin = kin
        If kin.KinType = Kin.KinTypeEnum.SingleNode Then
            SetSingle(kin.kNode1)
        Else
            SetTriplet(kin.kNode1, kin.kNode2, kin.kNode3)
        End If
    End Sub

    ''' <summary>
    ''' Selects a mechanism by its position in Kins.KinCollection.
    ''' </summary>
    Public Sub SetKin(ByVal i As Integer)
        SetKin(Kins.KinCollection(i))
    End Sub

    ''' <summary>
    ''' Reads records of ten delimited fields each: three hinge node indexes, three hinge heights,
    ''' Umax, u, mobilised mass percentage and mobilised mass. Val turns text that is not numeric
    ''' into 0. Records whose mobilised mass is not positive are skipped, new mechanisms are
    ''' appended to Kins, and every mechanism is then marked as Floor.
    ''' </summary>
    Public Sub LoadKins(ByVal FileName As String)
        Dim FF As Integer, tmpString As String
        Dim kin1 As Integer, kin2 As Integer, kin3 As Integer
        Dim u As Single, z1 As Single, z2 As Single, z3 As Single, Umax As Single, MobilizedMass As Single
        Dim MobilizedMassPerc As Single
        Dim newKin As Kin

        FF = FreeFile()
        FileOpen(FF, FileName, OpenMode.Input)

        ' The Finally block closes the file even when a short or bad record makes Input throw; in
        ' that case the records already added stay in Kins and KinsCollocation is not reached.
        Try
        Do While EOF(FF) = False

            Input(FF, tmpString)
            kin1 = CInt(Val(tmpString))

            Input(FF, tmpString)
            kin2 = CInt(Val(tmpString))

            Input(FF, tmpString)
            kin3 = CInt(Val(tmpString))

            Input(FF, tmpString)
            z1 = CSng(Val(tmpString))

            Input(FF, tmpString)
            z2 = CSng(Val(tmpString))

            Input(FF, tmpString)
            z3 = CSng(Val(tmpString))

            Input(FF, tmpString)
            Umax = CSng(Val(tmpString))

            Input(FF, tmpString)
            u = CSng(Val(tmpString))

            Input(FF, tmpString)
            MobilizedMassPerc = CSng(Val(tmpString))

            Input(FF, tmpString)
            MobilizedMass = CSng(Val(tmpString))

            ' A zero mass also covers lines where the last field did not parse.
            If MobilizedMass > 0 Then
                newKin = New Kin(kin1, kin2, kin3, z1, z2, z3, Umax, MobilizedMass, u, MobilizedMassPerc, Me)
                Kins.Add(newKin)
            End If
        Loop

        Finally
        ' Chiude il file
        FileClose(FF)
        End Try

        ' Runs only after the whole file has been read without an error.
        KinsCollocation()

    End Sub

    ''' <summary>
    ''' Marks every mechanism in Kins, including ones loaded earlier, as Floor, which makes
    ''' DoEstimation compare against the larger of the ground and height demands.
    ''' </summary>
    Public Sub KinsCollocation()
        Dim k As Kin
        For Each k In Kins
            k.Collocation = kBlock.BlockCollocationEnum.Floor
        Next
    End Sub

    ''' <summary>
    ''' Writes the block data as a text file: block count, the distance of the first node (always
    ''' 0), node heights relative to the first node, then one line per quantity with one value per
    ''' block (P plus PointLoadZ, N, e, x, width, restraint, H plus PointLoadX, D). Returns False
    ''' without creating the file when there are no blocks. kNodes must hold at least one node,
    ''' because kNodes(0) is read before that check.
    ''' </summary>
    Public Function CreateDataFile(ByVal FileName As String) As Boolean
        Dim i As Integer
        Dim Offs As Single, z0 As Single, L0 As Single
        Dim FF As Integer

        z0 = kNodes(0).z
        L0 = 0


        ' Se non ci sono blocchi rigidi esce
        If kBlocks.Count = 0 Then Return False

        ' Offs puts the first block at x = 0: its left edge normally, or its right edge mirrored
        ' when Verse is set.
        If Verse = True Then
            Offs = kBlocks(0).LowerRight.x
        Else
            Offs = -kBlocks(0).LowerLeft.x

        End If


        ' Apre il file
        FF = FreeFile()
        ' Output mode replaces any existing file with the same name.
        FileOpen(FF, FileName, OpenMode.Output)

        ' Scrive la riga di intestazione
        PrintLine(FF, kBlocks.Count) ' Numero di blocchi

        PrintLine(FF, L0) ' Distanza da sotto alla parete del 1o nodo

        ' Sezione nodi
        For i = 1 To UtilBase.Min(kNodes.Count, kBlocks.Count + 1) - 1
            ' The first node is the zero reference and is not written, and only as many nodes as
            ' blocks are written; with 3 blocks and 5 nodes, nodes 1 to 3 are written.
            Print(FF, Str(kNodes(i).z - z0) + " ")
        Next i
        PrintLine(FF, " ")

        ' Sezione P
        For i = 0 To kBlocks.Count - 1
            ' Str puts a leading space before non-negative numbers, so values stay separated by at
            ' least one space.
            Print(FF, Str(kBlocks(i).P + kBlocks(i).PointLoadZ) + " ")
        Next i
        PrintLine(FF, " ")

        ' Sezione N
        For i = 0 To kBlocks.Count - 1
            Print(FF, Str(kBlocks(i).N) + " ")
        Next i
        PrintLine(FF, " ")

        ' Sezione e
        For i = 0 To kBlocks.Count - 1
            Print(FF, Str(kBlocks(i).e) + " ")
        Next i
        PrintLine(FF, " ")

        ' sezione x
        If Verse = False Then
            For i = 0 To kBlocks.Count - 1
                ' Example with Verse False: first block at LowerLeft.x = 50 gives Offs = -50, so a
                ' block at 80 is written as 30.
                Print(FF, Str(kBlocks(i).LowerLeft.x + Offs) + " ")
            Next i
        Else
            For i = 0 To kBlocks.Count - 1
                ' Mirrored case: with the first block's right edge at 120, a block whose right
                ' edge is at 100 is written as -100 + 120 = 20, and the first block as 0.
                Print(FF, Str(-kBlocks(i).LowerRight.x + Offs) + " ")
            Next i
        End If
        PrintLine(FF, " ")

        ' sezione b
        For i = 0 To kBlocks.Count - 1
            Print(FF, Str(kBlocks(i).Width) + " ")
        Next i
        PrintLine(FF, " ")

        ' sezione r
        For i = 0 To kBlocks.Count - 1
            ' The restraint value is written as the block stores it.
            Print(FF, Str(kBlocks(i).Restraint) + " ")
        Next i
        PrintLine(FF, " ")

        ' sezione H
        For i = 0 To kBlocks.Count - 1
            ' PointLoadX enters this section with a plus sign, as in ComputeMv.
            Print(FF, Str(kBlocks(i).H + kBlocks(i).PointLoadX) + " ")
        Next i
        PrintLine(FF, " ")

        ' sezione d
        For i = 0 To kBlocks.Count - 1
            ' The last section; the file is closed right after it.
            Print(FF, Str(kBlocks(i).D) + " ")
        Next i
        PrintLine(FF, " ")

        ' Chiude il file
        FileClose(FF)

        ' I dati sono stati salvati correttamente
        Return True
    End Function


#Region "Spettri di risposta per il dominio fuori piano"
    ''' <summary>
    ''' Returns the floor displacement d at height z and period Tslu, and passes the matching
    ''' acceleration back in A. The acceleration is floored by lsd.ag and converted with d =
    ''' Sa·(Tslu/2π)². When z &gt; 0 and Tslu exceeds 1.1·T1, d is raised to at least the
    ''' displacement at period 1.1·T1 (using the acceleration at T1), and A is then recomputed from
    ''' that d at Tslu.
    ''' </summary>
    Public Function CalculateDisplFloorResponseSpectrumNTC18(ByVal Kin As Kin, ByVal z As Single, _
                                                    ByVal lsd As LimitStateDefinition, ByVal Tslu As Single, ByVal Spettro As Boolean, ByRef A As Single) As Single
        ' Calcola lo spostamento d(Tslu) e l'accelerazione A(Tslu) dello spettro di piano
        Const Rfactor As Single = 1.1
        Dim Reg As RegulationITA18, fs As Single, fss As Single, Tk1 As Single, d As Single

        Reg = model.Regulations(model.CurrentRegulation)
        ' Read before the spectrum calls, because they can overwrite Kin.T1 with the single-mode
        ' or dominant-mode period.
        Tk1 = Kin.T1
        ' Accelerazione dello spettro di risposta
        fs = CalculateFloorResponseSpectrumNTC18(Kin, z, lsd, Tslu, Spettro)
        ' fss is the acceleration at T1 turned into a displacement at the stretched period
        ' Rfactor·T1; for T1 = 0.5 that period is 0.55.
        fss = Math.Max(CalculateFloorResponseSpectrumNTC18(Kin, z, lsd, Tk1, Spettro), lsd.ag) * ((Rfactor * Tk1 / (2 * Math.PI)) ^ 2)
        ' Example: Tslu = 1.0 gives d = max(fs, ag)·(1/2π)², about 0.0253 times the acceleration.
        d = Math.Max(fs, lsd.ag) * ((Tslu / (2 * Math.PI)) ^ 2)

        ' Accelerazione dello spettro di risposta amplificata
        A = fs

        ' Se necessario amplifica lo spostamento di
        ' un fattore (6.3.8c (NTC08))
        If (z > 0) And (Tslu > Rfactor * Tk1) And (d < fss) Then d = fss : A = fss * (2 * Math.PI / Tslu) ^ 2

        ' A keeps the unfloored fs unless the stretched-period floor replaced d.
        Return d
    End Function

    ''' <summary>
    ''' Chooses single-mode (setting A) or multi-mode (B and C) spectra, and within each the ITA18
    ''' formulas or, for every other regulation type, the EU ones. Any other OutOfPlaneNTC18 value
    ''' leaves the Select, and the function returns the default 0.
    ''' </summary>
    Public Function CalculateFloorResponseSpectrumNTC18(ByVal Kin As Kin, ByVal z As Single, _
                                                        ByVal lsd As LimitStateDefinition, ByVal T As Single, ByVal Spettro As Boolean) As Single

        Select Case model.OutOfPlaneNTC18
            Case Model.OutOfPlaneNTC18Enum.A

                ' Modello ad un grado di libertà
                If model.Regulations(model.CurrentRegulation).Type = Regulation.RegulationType.ITA18 Then
                    Return CalculateFloorResponseSpectrumNTC18_SingleMode(Kin, z, lsd, T, Spettro)
                Else
                    Return CalculateFloorResponseSpectrumEU_SingleMode(Kin, z, lsd, T, Spettro)
                End If

            Case Model.OutOfPlaneNTC18Enum.B, Model.OutOfPlaneNTC18Enum.C

                ' Modello a più gradi di libertà
                If model.Regulations(model.CurrentRegulation).Type = Regulation.RegulationType.ITA18 Then
                    Return CalculateFloorResponseSpectrumNTC18_MultiMode(Kin, z, lsd, T, Spettro)
                Else
                    Return CalculateFloorResponseSpectrumEU_MultiMode(Kin, z, lsd, T, Spettro)
                End If

        End Select
    End Function

    ''' <summary>
    ''' Multi-mode absolute acceleration at height z, where z is measured from the first node.
    ''' Returns 0 when there is no modal analysis or Modi is still empty after being rebuilt.
    ''' Overwrites Kin.Gamma and Kin.T1 with the values of the dominant mode, and leaves
    ''' model.CurrentAn pointing at the last mode used.
    ''' </summary>
    Public Function CalculateFloorResponseSpectrumNTC18_MultiMode(ByVal Kin As Kin, ByVal z As Single, _
                                                ByVal lsd As LimitStateDefinition, ByVal T As Single, ByVal Spettro As Boolean) As Single
        ' Determina la accelerazione assoluta al livello z con l'analisi modale
        Dim cTk As Single, cGamma As Single, cLocalCsi As Single, ceta As Single, cPsi As Single

        ' Total stays 0 and is returned unchanged when the modal branch below is skipped.
        Dim Total As Single, Alocal As Single
        Total = 0.0
        ' Rebuilds the cache on demand in case the modal analysis was run after this object was
        ' created.
        If Modi.Count = 0 Then InitModi()
        If model.Elements.AUModal IsNot Nothing AndAlso Modi.Count > 0 Then

            ' Callers pass z relative to the first node; the level lookup needs the absolute
            ' height.
            z = z + kNodes(0).z

            Dim il As Integer

            ' lvUp and lvDw bound the storey that contains z; modal displacements are sampled at
            ' those two heights.
            il = model.Levels.FindZ(model, z)

            ' Quote del livello
            Dim lvUp As Single, lvDw As Single

            lvUp = model.Levels(il).Level
            lvDw = model.Levels(il).GetLevelDown

            Dim Reg As RegulationITA18

            Reg = model.Regulations(model.CurrentRegulation)

            Dim am As AUModal, nm As Integer
            am = model.Elements.AUModal
            nm = model.Elements.AUModal.GetNumModes
            Dim f As New OutParameterFilter
            f.PanD = True
            f.BodD = True
            f.BodD = True

            Dim an As AnStep
            ' Reuses the model's current analysis step so modes already loaded do not have to be
            ' set again; a new step becomes the model's current one.
            If model.CurrentAn Is Nothing = True Then
                an = New AnStep(model)
                model.CurrentAn = an
            Else
                an = model.CurrentAn
            End If
            Dim Pl As Surface

            Pl = Wall
            Pl.Normal()

            Dim period As Single

            ' Periodo e partecipazione del modo principale
            period = am.T(Modi.Last.Value.IdModo - 1)
            ' Modi.Last has the largest projection key, and its participation and period stand in
            ' for the whole mechanism in Kin.Gamma and Kin.T1.
            Kin.Gamma = Modi.Last.Value.Gamma
            Kin.T1 = period

            ' Damping and eta depend on the limit state: SLV nonlinear uses damping 8, SLV linear
            ' writes eta = 1/q into the regulation, SLC uses damping 10, and any other role uses
            ' the regulation's damping. Only that last role replaces T by the dominant period when
            ' Spettro is False.
            If lsd.OutOfPlaneRole = LimitStateDefinition.OutOfPlaneRoleEnum.SLV Then
                If model.OutOfPlaneSLVStrategy = Model.OutOfPlaneSLVStrategyEnum.NonLinear Then
                    cLocalCsi = 8
                    ceta = Reg.Updateeta(cLocalCsi)
                Else
                    cLocalCsi = Reg.csi
                    Reg.eta = 1 / model.OutOfPlaneQFactor
                    ceta = Reg.eta
                End If

            ElseIf lsd.OutOfPlaneRole = LimitStateDefinition.OutOfPlaneRoleEnum.SLC Then

                cLocalCsi = 10
                ceta = Reg.Updateeta(cLocalCsi)

            Else

                If Spettro = False Then T = period

                cLocalCsi = Reg.csi
                ceta = Reg.Updateeta(cLocalCsi)

            End If


            ' # ciclo sui modi #
            Dim k As Integer, idx As Integer
            Dim interf As Integer
            ' Combines at most OutOfPlaneNumModi modes, taken from the largest key downward.
            nm = Modi.Count
            If nm > model.OutOfPlaneNumModi Then nm = model.OutOfPlaneNumModi

            For k = 0 To nm - 1
                ' Counting back from the end of the sorted list takes the modes with the largest
                ' projection first.
                idx = Modi.Count - 1 - k
                interf = Modi.Values(idx).IdModo
                ' SetTo is called only when the step is on a different analysis or mode, so
                ' repeated calls for the same mode skip the reload.
                If an.An IsNot am OrElse an.AnStepSolver <> interf Then an.SetTo(am, interf, f, True)

                ' psi is the largest modal displacement of elements tied to this wall at the two
                ' storey bounds or between them, divided by the mode's Umax; for example 0.8 over
                ' an Umax of 2 gives 0.4.
                cPsi = Math.Max(Math.Max(GetMaxModalDisplAtLevelCompoundBody(lvUp), GetMaxModalDisplAtLevelCompoundBody(lvDw)), GetMaxModalDisplAtLevelPanelAndBody(lvDw, lvUp)) / Modi.Values(idx).Umax
                cGamma = Modi.Values(idx).Gamma
                cTk = am.T(Modi.Values(idx).IdModo - 1)
                Alocal = CalculateFloorResponseSpectrumNTC18_(Reg, lsd, T, cTk, cLocalCsi, ceta, cPsi, cGamma, model.OutOfPlaneBeta, Spettro)
                ' Square-root-of-sum-of-squares combination: mode results of 3 and 4 give 5.
                Total += Alocal ^ 2
            Next k
            Total = Math.Sqrt(Total)

            ' Accelerazione spettrale
            If z > 0 Then
                ' Above the base the ground spectral value acts as a floor only for models B and C
                ' and only at periods longer than the dominant one; at or below the base it always
                ' acts as a floor.
                If model.OutOfPlaneNTC18 <> Model.OutOfPlaneNTC18Enum.A And T > period Then
                    Dim spectralAcceleration As Single
                    spectralAcceleration = Reg.SpectralValue(T, lsd, False)
                    Total = Math.Max(Total, spectralAcceleration)
                End If
            Else
                Dim ff As Single
                ff = Reg.SpectralValue(T, lsd, False)
                Total = Math.Max(Total, ff)
            End If


            ' Trasforma da spettrale a vera
            Total *= 980.7F
            ' Restores the regulation's eta, which the SLV linear branch overwrote with 1/q, so
            ' later spectrum calls start from the regulation's own value.
            Reg.Updateeta()

        End If

        Return Total

    End Function

    ''' <summary>
    ''' Shared spectral formula for one mode: f is the regulation spectrum at T (when Spettro is
    ''' True) or at Tk, and psi·gamma scales it to the floor. SLD returns that value with a damping
    ''' factor; model A applies a resonance factor; models B and C apply a plateau shape around Tk.
    ''' </summary>
    Private Function CalculateFloorResponseSpectrumNTC18_(ByVal reg As Regulation, ByVal lsd As LimitStateDefinition, ByVal T As Single, _
                                                          ByVal Tk As Single, ByVal Csi As Single, ByVal eta As Single, _
                                                          ByVal psi As Single, ByVal gamma As Single, ByVal beta As Single, _
                                                          ByVal Spettro As Boolean) As Single
        Dim A As Single, f As Single, fsr As Single

        ' Damping above 1 is taken as a percentage, so 5 becomes 0.05, and the formulas below work
        ' with the fraction.
        If Csi > 1 Then Csi = Csi / 100
        If Spettro = True Then
            f = reg.SpectralValue(T, lsd, False)
        Else
            f = reg.SpectralValue(Tk, lsd, False)

        End If
        If lsd.OutOfPlaneRole = LimitStateDefinition.OutOfPlaneRoleEnum.SLD Then
            ' With damping as a fraction the square-root factor stays very close to 1; 0.05 gives
            ' about 1.0000005.
            A = f * psi * gamma * Math.Sqrt(1.0 + 0.0004 * Csi ^ 2)
            Return A
        Else
            If model.OutOfPlaneNTC18 = Model.OutOfPlaneNTC18Enum.A Then
                ' A is built from the regulation spectrum as given, while the multi-mode and
                ' single-mode callers scale their own results separately.
                A = psi * gamma * f
                Dim fe As Single
                ' Resonance factor, largest when T is near Tk: with T = Tk, damping 0.05 and beta
                ' 0.5, it is (0.1²)^-0.5 = 10.
                fe = ((2 * Csi * T / Tk) ^ 2 + (1 - T / Tk) ^ 2) ^ (-beta)
                fsr = A * fe
                Return fsr


            Else
                'eq. 6.3.4 NTC18
                A = f * Math.Abs(psi * gamma) * Math.Sqrt(1.0 + 0.0004 * Csi ^ 2)

                ' Determina l'accelerazione spettrale
                Dim c1 As Single, c2 As Single, kcsi As Single

                c1 = 0.8
                c2 = 1.1

                ' kcsi is the square root of the damping fraction; for 0.05 the plateau factor
                ' c2/kcsi is about 4.92.
                kcsi = Math.Sqrt(Csi)

                ' Three branches joined continuously: at T = 0 the first one returns A exactly
                ' (for damping 0.05 and eta 1, 4.92·A/4.92), at 0.8·Tk it reaches the plateau, and
                ' past 1.1·Tk it decays.
                If T < c1 * Tk Then
                    fsr = (c2 / kcsi) * eta * A / (1 + ((c2 / kcsi) * eta - 1) * (1 - T / (c1 * Tk)) ^ 1.6)
                    Return fsr
                ElseIf T < c2 * Tk Then
                    ' Plateau value between 0.8·Tk and 1.1·Tk.
                    fsr = (c2 / kcsi) * eta * A
                    Return fsr
                Else
                    ' At T = 1.1·Tk the bracket is 0, so this branch starts from the plateau
                    ' value.
                    fsr = (c2 / kcsi) * eta * A / (1 + ((c2 / kcsi) * eta - 1) * (T / (c2 * Tk) - 1) ^ 1.2)
                    Return fsr
                End If
            End If

        End If

    End Function

    ''' <summary>
    ''' Single-mode floor acceleration for ITA18: period from the regulation's T1 estimate,
    ''' participation 3n/(2n+1) from the level count, and psi as z over the height spanned by the
    ''' nodes. Both period and participation are written to Kin. The local H hides the field H,
    ''' which this method leaves alone.
    ''' </summary>
    Public Function CalculateFloorResponseSpectrumNTC18_SingleMode(ByVal Kin As Kin, ByVal z As Single, _
                                                ByVal lsd As LimitStateDefinition, ByVal T As Single, ByVal Spettro As Boolean) As Single
        Dim Alocal As Single, Total As Single
        Total = 0.0

        Dim Reg As RegulationITA18

        Reg = model.Regulations(model.CurrentRegulation)

        Dim tmp As Single
        Dim cGamma As Single
        Dim cLocalCsi As Single, ceta As Single
        Dim nLev As Integer

        Dim H As Single, sumz As Single, cBeta As Single
        ' Kin.T1 is replaced, which is why callers read it before calling.
        tmp = Reg.ComputeT1(model.Assigned_T1)
        Kin.T1 = tmp

        nLev = model.Levels.Count
        ' Example with 3 levels: 9/7, about 1.286.
        cGamma = 3 * nLev / (2 * nLev + 1)
        Kin.Gamma = cGamma

        ' Same damping and eta choices as the multi-mode method, including eta = 1/q written into
        ' the regulation for linear SLV.
        If lsd.OutOfPlaneRole = LimitStateDefinition.OutOfPlaneRoleEnum.SLV Then
            If model.OutOfPlaneSLVStrategy = Model.OutOfPlaneSLVStrategyEnum.NonLinear Then
                cLocalCsi = 8
                ceta = Reg.Updateeta(cLocalCsi)
            Else
                cLocalCsi = Reg.csi
                Reg.eta = 1 / model.OutOfPlaneQFactor
                ceta = Reg.eta
            End If
        ElseIf lsd.OutOfPlaneRole = LimitStateDefinition.OutOfPlaneRoleEnum.SLC Then
            cLocalCsi = 10
            ceta = Reg.Updateeta(cLocalCsi)
        Else
            cLocalCsi = Reg.csi
            ceta = Reg.Updateeta(cLocalCsi)
            If Spettro = False Then T = tmp

        End If

        H = kNodes(kNodes.Count - 1).z
        sumz = kNodes(0).z

        ' Ordinata relativa nella cinematica
        cBeta = H - sumz
        ' z is not shifted by the first node here; with nodes spanning 0 to 300, z = 150 gives psi
        ' = 0.5.
        Alocal = (z) / cBeta

        ' The absolute value keeps a negative psi from giving a negative demand.
        Total = Math.Abs(CalculateFloorResponseSpectrumNTC18_(Reg, lsd, T, tmp, cLocalCsi, ceta, Alocal, cGamma, model.OutOfPlaneBeta, Spettro))

        ' Accelerazione spettrale
        If z > 0 Then
            ' Same ground-spectrum floor rule as the multi-mode method.
            If model.OutOfPlaneNTC18 <> Model.OutOfPlaneNTC18Enum.A And T > tmp Then
                Dim spectralAcceleration As Single
                spectralAcceleration = Reg.SpectralValue(T, lsd, False)
                Total = Math.Max(Total, spectralAcceleration)
            End If
        Else
            Dim ff As Single
            ff = Reg.SpectralValue(T, lsd, False)
            Total = Math.Max(Total, ff)
        End If

        ' Trasforma da spettrale a vera
        Total *= 980.7F
        ' Restores eta after the possible 1/q overwrite.
        Reg.Updateeta()
        Return Total

    End Function

    ''' <summary>
    ''' Single-mode floor acceleration for regulations other than ITA18. It differs from the ITA18
    ''' version in its T1 estimate, in leaving Kin.Gamma unchanged, and in having only two cases:
    ''' SLV with eta = 1/q, and any other role with the regulation's default eta and, when Spettro
    ''' is False, the estimated period.
    ''' </summary>
    Public Function CalculateFloorResponseSpectrumEU_SingleMode(ByVal Kin As Kin, ByVal z As Single, _
                                                ByVal lsd As LimitStateDefinition, ByVal T As Single, ByVal Spettro As Boolean) As Single
        Dim Alocal As Single, Total As Single
        Total = 0.0

        Dim Reg As RegulationEU

        Reg = model.Regulations(model.CurrentRegulation)

        Dim tmp As Single
        Dim cGamma As Single
        Dim cLocalCsi As Single, ceta As Single
        Dim nLev As Integer

        Dim H As Single, sumz As Single, cBeta As Single
        ' The argument here is the constant False, while the ITA18 version passes
        ' model.Assigned_T1.
        tmp = Reg.ComputeT1(False)
        Kin.T1 = tmp

        nLev = model.Levels.Count
        ' Used only locally; Kin.Gamma keeps whatever it held before.
        cGamma = 3 * nLev / (2 * nLev + 1)

        If lsd.OutOfPlaneRole = LimitStateDefinition.OutOfPlaneRoleEnum.SLV Then
            cLocalCsi = Reg.csi
            Reg.eta = 1 / model.OutOfPlaneQFactor
            ceta = Reg.eta

        Else
            cLocalCsi = Reg.csi

            ' Called without a damping argument, so eta comes from the regulation's own damping.
            Reg.Updateeta()
            ceta = Reg.eta
            If Spettro = False Then T = tmp

        End If

        H = kNodes(kNodes.Count - 1).z
        sumz = kNodes(0).z

        ' Ordinata relativa nella cinematica
        cBeta = H - sumz
        ' z over the node span, exactly as in the ITA18 single-mode method.
        Alocal = (z) / cBeta

        Total = Math.Abs(CalculateFloorResponseSpectrumNTC18_(Reg, lsd, T, tmp, cLocalCsi, ceta, Alocal, cGamma, model.OutOfPlaneBeta, Spettro))

        ' Accelerazione spettrale
        If z > 0 Then
            If model.OutOfPlaneNTC18 <> Model.OutOfPlaneNTC18Enum.A And T > tmp Then
                Dim spectralAcceleration As Single
                spectralAcceleration = Reg.SpectralValue(T, lsd, False)
                Total = Math.Max(Total, spectralAcceleration)
            End If
        Else
            Dim ff As Single
            ff = Reg.SpectralValue(T, lsd, False)
            Total = Math.Max(Total, ff)
        End If

        ' Trasforma da spettrale a vera
        Total *= 980.7F
        ' Restores the eta that the SLV branch may have overwritten.
        Reg.Updateeta()
        Return Total

    End Function

    ''' <summary>
    ''' Largest modal displacement magnitude, for the step currently loaded, among simple bodies of
    ''' compound bodies at floor level z that touch this wall through a panel, a body or a frame
    ''' geometry listing the wall. Returns 0 when nothing matches. The level test is an exact
    ''' equality on Single, so z must be the stored level value.
    ''' </summary>
    Private Function GetMaxModalDisplAtLevelCompoundBody(ByVal z As Single) As Single
        ' Calcola la massima deformazione modale subita
        ' dai corpi tozzi allo stage corrente

        Dim MaxD As Single : MaxD = 0
        Dim cb As CompoundBody
        Dim d As Single
        Dim ndc As Integer

        ' Compound bodies are taken from the first entry of the model's Walls collection, not from
        ' Wall itself.
        For Each cb In Wall.model.Elements.Walls(0).Elements.CBodies
            If cb.FloorLevel.Level = z Then
                Dim eb As SimpleBody
                For Each eb In cb.Elements
                    ' Found is reset for each simple body, so each body is tested on its own
                    ' edges.
                    Dim Found As Boolean : Found = False
                    Dim ed As SimpleBodyEdge
                    For Each ed In eb.Edge
                        ' ndc is updated before the edge is checked; because the edge loop stops
                        ' on a match, it keeps the index of the matching edge.
                        ndc = ed.ComputationalIndex0
                        Dim e As DownloadElement
                        For Each e In ed.DownloadElements
                            ' A download element counts when it is a panel or a body of this wall,
                            ' or a frame whose geometry frame lists this wall among its afference
                            ' walls.
                            If TypeOf e.Element Is Panel Then
                                ' trova o no almeno un pannello afferente a un muro
                                ' di interesse
                                If (CType(e.Element, Panel).Wall Is Wall) = True Then
                                    Found = True : Exit For
                                End If
                            ElseIf TypeOf e.Element Is Body Then
                                ' trova o no almeno un corpo afferente a un muro
                                ' di interesse
                                If (CType(e.Element, Body).Wall Is Wall) = True Then
                                    Found = True : Exit For
                                End If
                            ElseIf TypeOf e.Element Is Frame Then
                                If CType(e.Element, Frame).GeometryFrame IsNot Nothing Then
                                    If CType(e.Element, Frame).GeometryFrame.AfferenceWalls.Contains(Wall) Then
                                        Found = True : Exit For
                                    End If
                                End If

                            End If
                        Next e
                        ' Stops scanning edges after the first match.
                        If Found = True Then Exit For
                    Next ed
                    ' Quel che segue è necessario se il corpo
                    ' ha degli elementi in comune con il Wall
                    If Found = True Then
                        ' Displacement magnitude at the matched edge's computational node.
                        d = eb.CurrentNodeDisplacement(ndc).Abs
                        If MaxD < d Then MaxD = d
                    End If
                Next eb

            End If
        Next cb

        Return MaxD
    End Function

    ''' <summary>
    ''' Largest modal deformation among this wall's panels and bodies in the same strip group as the
    ''' plan line's trace and inside [Zbot, Ztop]. Needs PlanLine.Trace to be set. Returns 0 when
    ''' nothing matches.
    ''' </summary>
    Private Function GetMaxModalDisplAtLevelPanelAndBody(ByVal Zbot As Single, ByVal Ztop As Single) As Single
        ' Calcola la massima deformazione modale subita da pannelli e corpi allo stage corrente

        Dim MaxD As Single : MaxD = 0
        Dim d As Single
        Dim pn As Panel, e As Integer, bd As Body
        For Each pn In Wall.Elements.Panels
            If pn.Region.Trace.Strip.GroupID = PlanLine.Trace.Strip.GroupID Then
                ' A panel counts only when its whole vertical extent lies inside the band.
                If (Zbot <= pn.YMin) And (pn.YMax <= Ztop) Then
                    For e = 0 To pn.nNodes - 1
                        d = pn.CurrentDeformation(e).Abs
                        If MaxD < d Then MaxD = d
                    Next e
                End If
            End If
        Next pn

        ' Bodies are tested by their centroid height zG instead of their full extent.
        For Each bd In Wall.Elements.Bodies
            If bd.Region.Trace.Strip.GroupID = PlanLine.Trace.Strip.GroupID Then
                If (Zbot <= bd.zG) And (bd.zG <= Ztop) Then
                    For e = 0 To bd.nNodes - 1
                        d = bd.CurrentDeformation(e).Abs
                        If MaxD < d Then MaxD = d
                    Next e
                End If
            End If
        Next bd

        Return MaxD
    End Function

#End Region

#Region "Cinematismi come sistemi strutturali ad un grado di libertà"
    ''' <summary>
    ''' ITA18 and EU go to the NTC18 routine and ITA08 to the NTC08 one; for any other regulation
    ''' type nothing is computed and Kin.Assessment is left as it was.
    ''' </summary>
    Public Sub DoEstimation(ByVal Kin As Kin, Optional ByVal Silent As Boolean = False)
        Dim r As Regulation
        r = model.Regulations(model.CurrentRegulation)
        If (r.Type = Regulation.RegulationType.ITA18) OrElse (r.Type = Regulation.RegulationType.EU) Then
            DoEstimationNTC18(Kin, Silent)
        ElseIf r.Type = Regulation.RegulationType.ITA08 Then
            DoEstimationNTC08(Kin, Silent)
        End If
    End Sub

    ''' <summary>
    ''' Rebuilds Modi from the modal analysis: for each mode it loads the step, reads the maximum
    ''' modal displacement, scales the participation vector (GammaX, GammaY, GammaZ) by it and
    ''' projects the result on the wall normal. Only ITA18 or EU regulations with model B or C and
    ''' an executed analysis with modes fill it; otherwise Modi stays empty and the multi-mode
    ''' spectra return 0.
    ''' </summary>
    Private Sub InitModi()


        ' Cleared first, so a rebuild never mixes entries from an older analysis.
        Modi.Clear()

        Dim aon As Boolean = False

        If (model.Regulations(model.CurrentRegulation).Type = Regulation.RegulationType.ITA18) OrElse (model.Regulations(model.CurrentRegulation).Type = Regulation.RegulationType.EU) Then
            Select Case model.OutOfPlaneNTC18
                Case Model.OutOfPlaneNTC18Enum.B, Model.OutOfPlaneNTC18Enum.C
                    If model.Elements.AUModal IsNot Nothing Then
                        If model.Elements.AUModal.CurrentState = Analysis.anExec Then
                            aon = model.Elements.AUModal.GetNumModes > 0
                        Else
                            aon = False
                        End If
                    Else
                        aon = False
                    End If
                Case Else
                    aon = False

            End Select

        End If

        If aon = True Then
            Dim am As AUModal, nm As Integer
            am = model.Elements.AUModal
            nm = model.Elements.AUModal.GetNumModes
            If nm > 0 Then
                ' Runs before any mode is loaded, since the loop below reads modal data for every
                ' mode.
                _3DOutFile.GetModP(model.Elements.AUModal)

                Dim kg As BaseLyr.Vector3F
                Dim Pl As Surface

                Pl = Wall
                ' The normal of the wall fixed in the constructor; every key measures
                ' participation along it.
                kg = Pl.Normal()
                Dim e As Integer
                Dim br As Single
                Dim f As New OutParameterFilter

                f.PanD = True
                f.BodD = True
                f.FrmD = True

                Dim an As New AnStep(model)

                ' Replaces the model's current analysis step, which later multi-mode calls reuse.
                model.CurrentAn = an
                Dim sing As Single
                Dim singp As Single

                sing = 0
                ' Resets the field used by the NTC08 estimate.
                gamma = 0
                For e = 0 To nm - 1

                    ' Modes are numbered from 1 here, while am.T and the Gamma arrays are indexed
                    ' from 0.
                    an.SetTo(am, e + 1, f, True)

                    sing = CSng(am.GetMaxModalDispl)

                    Dim TmpV As New BaseLyr.Vector3F(am.GammaX(e), am.GammaY(e), am.GammaZ(e))

                    TmpV.Multiply(sing)
                    ' Example: participation (0, 0.8, 0) times maximum displacement 2.5, projected
                    ' on the normal (0, 1, 0), gives the key 2.
                    singp = Math.Abs(TmpV.ScalarProduct(kg))

                    br = singp
                    ' Modes with no component along the wall normal are left out of the cache.
                    If br > 0 Then

                        ' A SortedList rejects duplicate keys, so a clashing key is shrunk by 1%
                        ' until it is free: two modes at 2.0 end up keyed 2.0 and 1.98.
                        Do While Modi.ContainsKey(br)
                            br *= 0.99F
                        Loop

                        Modi.Add(br, New InfoModeKinematics(e + 1, sing, singp))

                    End If
                Next e

            End If
        End If
    End Sub

    ''' <summary>
    ''' Fills Kin with capacities, demands and ratios for each limit state of the current
    ''' regulation. a0Star is Alpha scaled by 980.7 and Gamma1 and divided by the confidence factor,
    ''' and d0Star is Displacement times Gamma2. Each ratio divides capacity by the ground demand
    ''' for a Ground mechanism, or by the larger of the ground and height-hg demands for a Floor
    ''' one. Any other collocation leaves the ratio unchanged.
    ''' </summary>
    Public Sub DoEstimationNTC18(ByVal Kin As Kin, Optional ByVal Silent As Boolean = False)
        Dim Reg As Regulation
        Dim z As Single

        ' For EU regulations the SLV strategy is forced to linear on the model itself, and that
        ' setting stays after the call.
        If model.Regulations(model.CurrentRegulation).Type = Regulation.RegulationType.EU Then model.OutOfPlaneSLVStrategy = Model.OutOfPlaneSLVStrategyEnum.Linear

        ' Cinematica corrente
        CurrentKin = Kin

        ' Coefficiente liminare di attivazione dello spettro
        Reg = model.Regulations(model.CurrentRegulation)
        ' Example: Alpha 0.1, Gamma1 1.2 and confidence factor 1.35 give about 87.2.
        Kin.a0Star = Kin.Alpha * 980.7F * Kin.Gamma1 / (model.Regulations(model.CurrentRegulation).GetConfidenceFactor(model.DefaultKnowledgeLevel, False, 0))
        ' SDof effective displ and period
        Kin.d0Star = Kin.Displacement * Kin.Gamma2

        ' Altezze cinematiche
        z = Kin.hg

        ' Esegue le estimazioni per tutti
        ' gli stati limite
        Dim lsd As LimitStateDefinition
        ' Each limit state of the regulation is visited in order; SLV and SLC both write
        ' RSLVnonlinear, so when both are defined the later one in the list sets the stored value.
        For Each lsd In Reg.LimitStateDefinitions
            ' Mechanisms without a positive multiplier or centroid height get zero ratios for
            ' every limit state.
            If (Kin.Alpha > 0) And (Kin.hg > 0) Then
                Select Case lsd.OutOfPlaneRole
                    Case LimitStateDefinition.OutOfPlaneRoleEnum.SLD

                        Kin.aCapacitySLD = Kin.a0Star
                        ' Kin.T1 is read separately for each call; the spectrum routines overwrite
                        ' it, so the second call sees the period set by the first.
                        Kin.aDemandSLD(0) = CalculateFloorResponseSpectrumNTC18(Kin, 0, lsd, Kin.T1, False)
                        Kin.aDemandSLD(1) = CalculateFloorResponseSpectrumNTC18(Kin, z, lsd, Kin.T1, False)
                        ' Capacity is the plain a0Star, compared with acceleration demands.
                        If Kin.Collocation = kBlock.BlockCollocationEnum.Ground Then
                            Kin.RSLD = Kin.aCapacitySLD / Kin.aDemandSLD(0)
                        ElseIf Kin.Collocation = kBlock.BlockCollocationEnum.Floor Then
                            Kin.RSLD = Kin.aCapacitySLD / UtilBase.Max(Kin.aDemandSLD(0), Kin.aDemandSLD(1))
                        End If

                        ' Keeps a negative spectral result from giving a negative ratio.
                        If Kin.RSLD < 0 Then Kin.RSLD = 0
                    Case LimitStateDefinition.OutOfPlaneRoleEnum.SLV

                        ' SLV capacity is 40% of the displacement d0Star.
                        Kin.dUltimate = 0.4 * Kin.d0Star
                        Kin.dCapacitySLU = Kin.dUltimate
                        Kin.aCapacitySLU = Kin.a0Star
                        Kin.dSecant = Kin.dCapacitySLU
                        ' Linear strategy compares accelerations at Ts = T1; the nonlinear one
                        ' compares displacements at a secant period.
                        If model.OutOfPlaneSLVStrategy = Model.OutOfPlaneSLVStrategyEnum.Linear Then
                            ' Verifica lineare in accelerazione
                            Kin.Ts = Kin.T1
                            ' Example: dCapacitySLU 4 and T1 0.5 give aSecant = 4·(4π)², about
                            ' 632.
                            Kin.aSecant = Kin.dCapacitySLU * (2 * Math.PI / Kin.T1) ^ 2
                            Kin.aDemandSLU(0) = CalculateFloorResponseSpectrumNTC18(Kin, 0, lsd, Kin.Ts, False)
                            Kin.aDemandSLU(1) = CalculateFloorResponseSpectrumNTC18(Kin, z, lsd, Kin.Ts, False)
                            If Kin.Collocation = kBlock.BlockCollocationEnum.Ground Then
                                Kin.RSLVlinear = Kin.aCapacitySLU / Kin.aDemandSLU(0)
                            ElseIf Kin.Collocation = kBlock.BlockCollocationEnum.Floor Then
                                Kin.RSLVlinear = Kin.aCapacitySLU / UtilBase.Max(Kin.aDemandSLU(0), Kin.aDemandSLU(1))
                            End If

                        Else
                            ' Verifica non lineare in spostamento
                            Kin.aCapacitySLU = Kin.a0Star * (1 - (Kin.dCapacitySLU / Kin.d0Star))
                            ' With dUltimate = 0.4·d0Star, aCapacitySLU comes to 0.6·a0Star.
                            Kin.aSecant = Kin.aCapacitySLU
                            ' Example: d0Star 10 and a0Star 300 give dSecant 4, aSecant 180 and Ts
                            ' = 2π·0.84·√(4/180), about 0.79.
                            Kin.Ts = 2 * Math.PI * 0.84F * Math.Sqrt(Kin.dSecant / Kin.aSecant)
                            ' Periodo spettrale
                            Kin.dDemandSLU(0) = CalculateDisplFloorResponseSpectrumNTC18(Kin, 0, lsd, Kin.Ts, False, Kin.aDemandSLU(0))
                            ' The acceleration at each height comes back through the ByRef
                            ' aDemandSLU slot.
                            Kin.dDemandSLU(1) = CalculateDisplFloorResponseSpectrumNTC18(Kin, z, lsd, Kin.Ts, False, Kin.aDemandSLU(1))

                            ' Ratio of displacement capacity to displacement demand.
                            If Kin.Collocation = kBlock.BlockCollocationEnum.Ground Then
                                Kin.RSLVnonlinear = Kin.dCapacitySLU / Kin.dDemandSLU(0)
                            ElseIf Kin.Collocation = kBlock.BlockCollocationEnum.Floor Then
                                Kin.RSLVnonlinear = Kin.dCapacitySLU / UtilBase.Max(Kin.dDemandSLU(0), Kin.dDemandSLU(1))

                            End If
                        End If
                    Case LimitStateDefinition.OutOfPlaneRoleEnum.SLC
                        ' SLC allows 60% of d0Star, so the secant acceleration drops to
                        ' 0.4·a0Star.
                        Kin.dUltimate = 0.6 * Kin.d0Star
                        Kin.dCapacitySLU = Kin.dUltimate
                        ' Example: d0Star 10 and a0Star 300 give aCapacitySLU 120.
                        Kin.aCapacitySLU = Kin.a0Star * (1 - (Kin.dCapacitySLU / Kin.d0Star))
                        Kin.dSecant = Kin.dCapacitySLU
                        Kin.aSecant = Kin.aCapacitySLU
                        ' The factor 0.78 replaces the 0.84 used for SLV.
                        Kin.Ts = 2 * Math.PI * 0.78F * Math.Sqrt(Kin.dSecant / Kin.aSecant)

                        ' SLC reuses the SLU arrays, so it overwrites any SLV demands computed
                        ' before it in the same loop.
                        Kin.dDemandSLU(0) = CalculateDisplFloorResponseSpectrumNTC18(Kin, 0, lsd, Kin.Ts, False, Kin.aDemandSLU(0))
                        Kin.dDemandSLU(1) = CalculateDisplFloorResponseSpectrumNTC18(Kin, z, lsd, Kin.Ts, False, Kin.aDemandSLU(1))

                        If Kin.Collocation = kBlock.BlockCollocationEnum.Ground Then
                            Kin.RSLVnonlinear = Kin.dCapacitySLU / Kin.dDemandSLU(0)
                        ElseIf Kin.Collocation = kBlock.BlockCollocationEnum.Floor Then
                            Kin.RSLVnonlinear = Kin.dCapacitySLU / UtilBase.Max(Kin.dDemandSLU(0), Kin.dDemandSLU(1))

                        End If

                End Select

            Else
                ' RSLD and both RSLV ratios are zeroed; capacities from earlier runs stay as they
                ' were.
                Kin.RSLD = 0
                Kin.RSLVlinear = 0
                Kin.RSLVnonlinear = 0
            End If
        Next

        ' Set even when the ratios were zeroed above.
        Kin.Assessment = True

        ' NaN values are only logged; the stored values are left unchanged.
        If Single.IsNaN(Kin.aCapacitySLD) Then
            Logger.Log("Error100 in DoEstimationNTC18", DebugLevel.Debug_Info, True)
        End If
        If Single.IsNaN(Kin.aCapacitySLU) Then
            Logger.Log("Error200 in DoEstimationNTC18", DebugLevel.Debug_Info, True)
        End If
        If Single.IsNaN(Kin.dCapacitySLU) Then
            Logger.Log("Error300 in DoEstimationNTC18", DebugLevel.Debug_Info, True)
        End If
    End Sub

    ''' <summary>
    ''' NTC08 estimate: one capacity set for all limit states, the mechanism period Ts from the
    ''' secant point, and floor demands scaled by gamma·z/H and taken at both ends of the model's T1
    ''' interval. SLV values are divided by the out-of-plane q factor. There is no SLC case, so that
    ''' role is skipped.
    ''' </summary>
    Public Sub DoEstimationNTC08(ByVal Kin As Kin, Optional ByVal Silent As Boolean = False)
        Dim Reg As Regulation
        Dim z As Single
        Dim m As Single
        Dim n As Integer
        Dim t1a As Single, t1b As Single

        ' Massa mobilizzata
        m = Kin.Mass

        ' Coefficiente liminare di attivazione dello spettro
        Reg = model.Regulations(model.CurrentRegulation)
        ' Same a0Star formula as the NTC18 routine.
        Kin.a0Star = Kin.Alpha * 980.7F * Kin.Gamma1 / (model.Regulations(model.CurrentRegulation).GetConfidenceFactor(model.DefaultKnowledgeLevel, False, 0))
        ' SDof effective displ and period
        Kin.d0Star = Kin.Displacement * Kin.Gamma2

        ' effective yield displ
        Kin.dUltimate = 0.4 * Kin.d0Star
        ' The SLD capacity is the activation acceleration itself.
        Kin.aCapacitySLD = Kin.a0Star

        ' Capacità allo SLV
        Kin.aCapacitySLU = Kin.a0Star
        ' SLV displacement capacity is 0.4·d0Star.
        Kin.dCapacitySLU = Kin.dUltimate

        ' Secant capacities
        Kin.dSecant = 0.4 * Kin.dUltimate
        ' dSecant is 0.4·dUltimate, which is 0.16·d0Star, against 0.84·a0Star.
        Kin.aSecant = 0.84 * Kin.a0Star

        ' This is the time that characterises the vibration
        ' of the free kinematic casted inside the rigid body
        Kin.Ts = (2 * Math.PI) * Math.Sqrt(Kin.dSecant / Kin.aSecant)

        ' Determina l'intervallo di attivazione del cinematismo
        model.GetT1Interval(t1a, t1b, Silent)
        ' Kin.T1 keeps only the lower end of the interval; t1b is used locally below.
        Kin.T1 = t1a

        ' Massa partecipante in MDOF
        n = model.Levels.Count
        ' Stored in the shared field gamma, overwriting whatever InitModi or an earlier call left
        ' there.
        gamma = (3 * n) / (2 * n + 1)

        ' Altezze cinematiche
        z = Kin.hg

        ' Esegue le estimazioni per tutti
        ' gli stati limite
        Dim lsd As LimitStateDefinition
        ' A Ground mechanism is compared with the base demand only, and a Floor one with the
        ' larger of the base and height-z demands.
        For Each lsd In Reg.LimitStateDefinitions
            Select Case lsd.OutOfPlaneRole
                Case LimitStateDefinition.OutOfPlaneRoleEnum.SLD

                    ' Spectral value at T = 0, scaled by 980.7, is the base acceleration.
                    Kin.aDemandSLD(0) = Reg.SpectralValue(0, lsd, False) * 980.7F

                    Dim f1 As Single, f2 As Single
                    ' Linear height profile: z equal to half of H halves the floor demand.
                    f1 = Reg.SpectralValue(t1a, lsd, False) * 980.7F * gamma * z / H
                    f2 = Reg.SpectralValue(t1b, lsd, False) * 980.7F * gamma * z / H
                    ' The larger of the two interval ends governs.
                    Kin.aDemandSLD(1) = UtilBase.Max(f1, f2)
                    If Kin.Collocation = kBlock.BlockCollocationEnum.Ground Then
                        Kin.RSLD = Kin.aCapacitySLD / Kin.aDemandSLD(0)
                    ElseIf Kin.Collocation = kBlock.BlockCollocationEnum.Floor Then
                        Kin.RSLD = Kin.aCapacitySLD / UtilBase.Max(Kin.aDemandSLD(0), Kin.aDemandSLD(1))
                    End If
                    If Kin.RSLD < 0 Then Kin.RSLD = 0
                Case LimitStateDefinition.OutOfPlaneRoleEnum.SLV

                    ' SLV acceleration demands are those of SLD divided by the q factor.
                    Kin.aDemandSLU(0) = Reg.SpectralValue(0, lsd, False) * 980.7F / model.OutOfPlaneQFactor
                    Dim fa1 As Single, fa2 As Single
                    fa1 = Reg.SpectralValue(t1a, lsd, False) * 980.7F * gamma * z / H / model.OutOfPlaneQFactor
                    fa2 = Reg.SpectralValue(t1b, lsd, False) * 980.7F * gamma * z / H / model.OutOfPlaneQFactor
                    ' Floor SLV acceleration demand, again the larger of the two interval ends.
                    Kin.aDemandSLU(1) = UtilBase.Max(fa1, fa2)
                    If Kin.Collocation = kBlock.BlockCollocationEnum.Ground Then
                        Kin.RSLVlinear = Kin.aCapacitySLU / Kin.aDemandSLU(0)
                    ElseIf Kin.Collocation = kBlock.BlockCollocationEnum.Floor Then
                        Kin.RSLVlinear = Kin.aCapacitySLU / UtilBase.Max(Kin.aDemandSLU(0), Kin.aDemandSLU(1))
                    End If

                    ' Base displacement demand: spectral acceleration at Ts times (Ts/2π)².
                    Kin.dDemandSLU(0) = Reg.SpectralValue(Kin.Ts, lsd, False) * 980.7F * (Kin.Ts / (2 * Math.PI)) ^ 2
                    Dim fd1 As Single, fd2 As Single
                    ' Floor displacement adds the amplification (Ts/T1)²/√((1 − Ts/T1)² +
                    ' 0.02·Ts/T1), which peaks when Ts is near the building period.
                    fd1 = Reg.SpectralValue(t1a, lsd, False) * 980.7F * (t1a / (2 * Math.PI)) ^ 2 * gamma * z / H * (Kin.Ts / t1a) ^ 2 / Math.Sqrt((1 - (Kin.Ts / t1a)) ^ 2 + 0.02 * (Kin.Ts / t1a))
                    fd2 = Reg.SpectralValue(t1b, lsd, False) * 980.7F * (t1b / (2 * Math.PI)) ^ 2 * gamma * z / H * (Kin.Ts / t1b) ^ 2 / Math.Sqrt((1 - (Kin.Ts / t1b)) ^ 2 + 0.02 * (Kin.Ts / t1b))
                    ' The larger of the two interval ends is kept as the floor displacement
                    ' demand.
                    Kin.dDemandSLU(1) = UtilBase.Max(fd1, fd2)
                    If Kin.Collocation = kBlock.BlockCollocationEnum.Ground Then
                        Kin.RSLVnonlinear = Kin.dCapacitySLU / Kin.dDemandSLU(0)
                    ElseIf Kin.Collocation = kBlock.BlockCollocationEnum.Floor Then
                        Kin.RSLVnonlinear = Kin.dCapacitySLU / UtilBase.Max(Kin.dDemandSLU(0), Kin.dDemandSLU(1))
                    End If

            End Select
        Next

        ' Marks the mechanism as assessed whatever ratios were reached.
        Kin.Assessment = True
    End Sub
#End Region

    ''' <summary>
    ''' Builds the NTC08 spectrum at the mechanism's centroid height kin.hg; the period list is
    ''' built locally and not returned.
    ''' </summary>
    Public Sub GetSLUNLSpetrum(ByVal Tc As Single, ByVal T1a As Single, ByVal T1b As Single, ByVal nt As Integer, _
                             ByVal lsd As LimitStateDefinition, ByVal kin As Kin, ByRef Dlist As NumericList, ByRef Alist As NumericList, Optional ByVal Amax As Single = -1)
        ' Tc, T1a and T1b are recomputed inside GetFloorRespSpectrum_NTC08, so the values passed
        ' in here have no effect.
        Dim Tlist As NumericList
        ' Determina lo spettro di risposta al livello z
        Tlist = New NumericList(nt, False)

        ' Spettro NTC08
        GetFloorRespSpectrum_NTC08(Tc, T1a, T1b, nt, lsd, kin, kin.hg, Dlist, Alist, Tlist, Amax)

    End Sub

    ''' <summary>
    ''' Only RegulationITA18 takes the NTC18 path; every other regulation, EU included, gets the
    ''' NTC08 spectrum.
    ''' </summary>
    Public Sub GetFloorRespSpectrum(ByVal Tc As Single, ByVal T1a As Single, ByVal T1b As Single, ByVal nt As Integer, _
                             ByVal lsd As LimitStateDefinition, ByVal kin As Kin, ByVal z As Single, ByRef Dlist As NumericList, ByRef Alist As NumericList, ByRef Tlist As NumericList, Optional ByVal Amax As Single = -1)
        ' Determina lo spettro di risposta al livello z

        If TypeOf model.Regulations(model.CurrentRegulation) Is RegulationITA18 Then

            ' Spettro NTC18
            GetFloorRespSpectrum_NTC18(Tc, T1a, T1b, nt, lsd, kin, z, Dlist, Alist, Tlist, Amax)
        Else
            ' Spettro NTC08
            GetFloorRespSpectrum_NTC08(Tc, T1a, T1b, nt, lsd, kin, z, Dlist, Alist, Tlist, Amax)
        End If


    End Sub

    ''' <summary>
    ''' Samples the NTC18 floor spectrum at height z into parallel lists of acceleration (Alist,
    ''' divided by 980.7), displacement (Dlist) and period (Tlist), in ascending period order: a
    ''' lower pass from a start period up to Tc, then an upper pass from Tc to Tc + 4. Tc is T1 for
    ''' SLD and Ts otherwise. nt is fixed at 200 whatever the caller passes.
    ''' </summary>
    Public Sub GetFloorRespSpectrum_NTC18(ByVal Tc As Single, ByVal T1a As Single, ByVal T1b As Single, ByVal nt As Integer, _
                                 ByVal lsd As LimitStateDefinition, ByVal kin As Kin, ByVal z As Single, _
                                 ByRef Dlist As NumericList, ByRef Alist As NumericList, ByRef Tlist As NumericList, Optional ByVal Amax As Single = -1)
        Dim DrespSpectrum As Single, Trespspectrum As Single, ArespSpectrum As Single
        Dim i As Integer, Available As Boolean

        ' Spettro NTC18
        nt = 200
        ' Available is passed as Spettro: for SLD the spectrum is evaluated at each sampled
        ' period, for other roles at the mode period.
        Available = False
        If lsd.OutOfPlaneRole = LimitStateDefinition.OutOfPlaneRoleEnum.SLD Then
            Available = True
            Tc = kin.T1
            ' Window of ±4 around the centre, with the lower end kept just above zero so later
            ' divisions by the period stay defined.
            T1a = Math.Max(Tc - 4, 0.00001)
            T1b = Tc + 4
        Else
            Tc = kin.Ts
            T1a = Math.Max(Tc - 4, 0.00001)
            T1b = Tc + 4
        End If
        Dim iOK As Integer
        Dim rY As List(Of Single), rZ As List(Of Single), rT As List(Of Single)
        rY = New List(Of Single)
        rZ = New List(Of Single)
        rT = New List(Of Single)

        ' The aim is to find T1min so the first element of the spectrum is > Amax
        Dim T1min As Single
        ' T1min keeps this clamped lower bound; the halving below changes only T1a, which then
        ' sets the step of the lower pass.
        T1min = T1a
        Amax = 0
        If Amax > 0 Then
            Dim TrespspectrumTmp As Single
            For TrespspectrumTmp = Tc To T1a Step -(Tc - T1a) / nt
                DrespSpectrum = CalculateFloorResponseSpectrumNTC18(kin, z, lsd, TrespspectrumTmp, Available) / 980.7F
                If DrespSpectrum > Amax Then
                    T1min = TrespspectrumTmp
                    Exit For
                End If
            Next
        Else
            Dim ctrl As Integer
            ' Starts at half the centre period and keeps halving, at most 30 times, while the
            ' displacement stays above 0.1.
            T1a = Tc / 2
            ' The return value is the displacement and the ByRef argument receives the
            ' acceleration, the reverse of what the variable names suggest.
            ArespSpectrum = CalculateDisplFloorResponseSpectrumNTC18(kin, z, lsd, T1a, Available, DrespSpectrum)

            ctrl = 0
            Do While ArespSpectrum > 0.1 AndAlso ctrl < 30
                ctrl = ctrl + 1
                T1a /= 2
                ArespSpectrum = CalculateDisplFloorResponseSpectrumNTC18(kin, z, lsd, T1a, Available, DrespSpectrum)
            Loop
        End If

        ' Example: Tc = 0.8 and a halved T1a of 0.1 give a step of 0.0035, starting from T1min =
        ' 0.00001.
        For Trespspectrum = T1min To Tc Step (Tc - T1a) / nt
            ' Determina lo spettro spostamenti DM18
            ArespSpectrum = CalculateDisplFloorResponseSpectrumNTC18(kin, z, lsd, Trespspectrum, Available, DrespSpectrum)
            ' rZ collects accelerations and rY displacements; they later feed Alist and Dlist.
            DrespSpectrum = DrespSpectrum / 980.7F
            rZ.Add(DrespSpectrum)
            rY.Add(ArespSpectrum)
            rT.Add(Trespspectrum)
        Next Trespspectrum


        ' spettro accelerazioni NTC18

        For Trespspectrum = Tc To T1b Step (T1b - Tc) / nt
            ' The upper pass starts at Tc again, so the centre period can appear in both passes.
            ArespSpectrum = CalculateDisplFloorResponseSpectrumNTC18(kin, z, lsd, Trespspectrum, Available, DrespSpectrum)
            DrespSpectrum = DrespSpectrum / 980.7F
            If Amax > 0 And DrespSpectrum > Amax Then Exit For
            rZ.Add(DrespSpectrum)
            rY.Add(ArespSpectrum)
            rT.Add(Trespspectrum)
        Next Trespspectrum

        iOK = Math.Max(1, rZ.Count)

        ' Popola le liste
        Alist = New NumericList(iOK, False)
        Dlist = New NumericList(iOK, False)
        Tlist = New NumericList(iOK, False)

        ' Estrae i risultati
        For i = 0 To iOK - 1
            ' Lists are filled in sampling order, so index i in each list refers to the same
            ' period.
            Alist.Add(rZ(i))
            Dlist.Add(rY(i))
            Tlist.Add(rT(i))
        Next i

    End Sub

    ''' <summary>
    ''' Samples the NTC08 floor spectrum at height z, divided by the q factor, around Tc = kin.Ts in
    ''' steps of (T1b − T1a)/nt, filling acceleration in g (Alist), displacement (Dlist) and period
    ''' (Tlist). At z = 0 the plain regulation spectrum is used; above it, the value is scaled by
    ''' gamma·z/Hmax and the period amplification. A positive Amax both moves the start of the lower
    ''' pass and stops the upper pass once the acceleration exceeds it.
    ''' </summary>
    Public Sub GetFloorRespSpectrum_NTC08(ByVal Tc As Single, ByVal T1a As Single, ByVal T1b As Single, ByVal nt As Integer, _
                                 ByVal lsd As LimitStateDefinition, ByVal kin As Kin, ByVal z As Single, _
                                 ByRef Dlist As NumericList, ByRef Alist As NumericList, ByRef Tlist As NumericList, Optional ByVal Amax As Single = -1)
        Dim DrespSpectrum As Single, Trespspectrum As Single, ArespSpectrum As Single
        Dim sum As Integer, Reg As Regulation
        Dim gamma As Single, Hmax As Single, Tk1 As Single
        Dim T1min As Single

        ' Spettro NTC08: intervallo attorno al periodo effettivo della cinematica corrente
        Tc = kin.Ts
        ' Example: Ts = 0.5 gives a window from 0.00001 to 4.5, so with nt = 200 the step is about
        ' 0.0225.
        T1a = Math.Max(Tc - 4, 0.00001)
        T1b = Tc + 4
        Reg = model.Regulations(model.CurrentRegulation)
        ' Massa partecipante in MDOF
        sum = model.Levels.Count
        ' Local gamma, separate from the field of the same name.
        gamma = (3 * sum) / (2 * sum + 1)

        ' Massimo livello
        Hmax = model.Levels(model.Levels.Count - 1).Level

        ' Periodo fondamentale nella fase di inizio risposta in piccoli spostamenti
        Tk1 = kin.Ts

        ' Determina lo spettro spostamenti
        Alist = New NumericList(nt, False)
        ' Lists are created with nt as their starting size and grow as samples are added.
        Dlist = New NumericList(nt, False)
        Tlist = New NumericList(nt, False)

        T1min = T1a
        ' Walks down from Tc and starts the lower pass at the first period whose acceleration
        ' exceeds Amax; if none does, the pass starts from T1a.
        If Amax > 0 Then
            Dim TrespspectrumTmp As Single
            For TrespspectrumTmp = Tc To T1a Step -(T1b - T1a) / nt
                If z = 0 Then
                    DrespSpectrum = Reg.SpectralValue(TrespspectrumTmp, lsd, False)
                Else
                    ' The amplification peaks when the sampled period is near the mechanism period
                    ' Tk1.
                    DrespSpectrum = Reg.SpectralValue(TrespspectrumTmp, lsd, False) * gamma * z / Hmax * (Tk1 / TrespspectrumTmp) ^ 2 / Math.Sqrt((1 - (Tk1 / TrespspectrumTmp)) ^ 2 + 0.02 * (Tk1 / TrespspectrumTmp))
                End If
                DrespSpectrum = DrespSpectrum / model.OutOfPlaneQFactor
                If DrespSpectrum > Amax Then
                    T1min = TrespspectrumTmp
                    Exit For
                End If
            Next
        End If

        ' Lower pass from the start period up to Tc.
        For Trespspectrum = T1min To Tc Step (T1b - T1a) / nt
            ' Determina lo spettro spostamenti secondo DM08

            If z = 0 Then
                DrespSpectrum = Reg.SpectralValue(Trespspectrum, lsd, False)
            Else
                DrespSpectrum = Reg.SpectralValue(Trespspectrum, lsd, False) * gamma * z / Hmax * (Tk1 / Trespspectrum) ^ 2 / Math.Sqrt((1 - (Tk1 / Trespspectrum)) ^ 2 + 0.02 * (Tk1 / Trespspectrum))
            End If
            DrespSpectrum = DrespSpectrum / model.OutOfPlaneQFactor

            ' Displacement from acceleration: a·980.7·(T/2π)².
            ArespSpectrum = DrespSpectrum * 980.7F * (Trespspectrum / (2 * Math.PI)) ^ 2

            ' Aggiunge la coppia di valori
            Alist.Add(DrespSpectrum)
            Dlist.Add(ArespSpectrum)
            Tlist.Add(Trespspectrum)
        Next Trespspectrum

        ' The upper pass starts at Tc again, so the centre period can be stored twice.
        For Trespspectrum = Tc To T1b Step (T1b - T1a) / nt
            ' Determina lo spettro spostamenti secondo DM08
            If z = 0 Then
                DrespSpectrum = Reg.SpectralValue(Trespspectrum, lsd, False)
            Else
                DrespSpectrum = Reg.SpectralValue(Trespspectrum, lsd, False) * gamma * z / Hmax * (Tk1 / Trespspectrum) ^ 2 / Math.Sqrt((1 - (Tk1 / Trespspectrum)) ^ 2 + 0.02 * (Tk1 / Trespspectrum))
            End If
            DrespSpectrum = DrespSpectrum / model.OutOfPlaneQFactor

            ' Ferma il ciclo quando l'accelerazione supera la capacità SLV
            ArespSpectrum = DrespSpectrum * 980.7F * (Trespspectrum / (2 * Math.PI)) ^ 2
            ' The sample that first goes over Amax is not stored.
            If (Amax > 0) And (DrespSpectrum > Amax) Then Exit For

            ' Aggiunge la coppia di valori
            Alist.Add(DrespSpectrum)
            Dlist.Add(ArespSpectrum)
            Tlist.Add(Trespspectrum)
        Next Trespspectrum


    End Sub

    ''' <summary>
    ''' Direction of the mechanism in plan: the trace normal, reversed when Verse is False.
    ''' </summary>
    Public Function GetDir() As Vector3F
        Dim kg As Vector3F

        kg = New Vector3F(PlanLine.Trace.Normal)

        If Verse = False Then kg.Multiply(-1)

        Return kg
    End Function

    Public Function GetDirString() As String
        Return UtilBase.GetDirectionString(GetDir())
    End Function


    ''' <summary>
    ''' Writes the heights of the hinges used by mechanism i into z1, z2 and z3 and returns how many
    ''' it has. A hinge index of -1 means the hinge is absent, and its ByRef argument keeps whatever
    ''' the caller passed.
    ''' </summary>
    Public Function GetHinges(ByVal i As Integer, ByRef z1 As Single, ByRef z2 As Single, ByRef z3 As Single) As Integer
        Dim num As Integer
        Dim k As Kin

        k = Kins.KinCollection(i)
        If k.kNode1 > -1 Then
            z1 = kNodes(k.kNode1).z
            num += 1
        End If
        If k.kNode2 > -1 Then
            z2 = kNodes(k.kNode2).z
            num += 1
        End If
        If k.kNode3 > -1 Then
            z3 = kNodes(k.kNode3).z
            num += 1
        End If

        Return num
    End Function

    Public Sub CopyKinsTo(ByVal kc As KinCollection)
        Dim k As Kin

        For Each k In Kins
            kc.Add(k)
        Next
    End Sub

    ''' <summary>
    ''' Sums N and P over all blocks, converts both with the same unit figure, and shows them in one
    ''' information message.
    ''' </summary>
    Public Sub GetInfo()
        Dim N As Single, P As Single
        Dim kb As kBlock
        Dim fig As DimensionalFigure
        Dim u As String

        ' Sollecitazioni
        N = 0 : P = 0
        For Each kb In kBlocks
            N += kb.N
            P += kb.P
        Next kb

        ' Conversioni
        fig = New DimensionalFigure(0, 1, 0)
        ' The converted values and the unit text come from the same figure, so the numbers and the
        ' label match.
        N = model.CurrentUnits.ConvertFromBase(N, fig)
        P = model.CurrentUnits.ConvertFromBase(P, fig)
        u = fig.UnitText(model.CurrentUnits, False, False, False, 1)

        ' Stampa
        ShowMessage.ShowMsg(Language.GetFromDictionary("Kinematics", "Kinematics_Msg003") & " = " & UtilBase.FormatStd(N) & u & "; " + Language.GetFromDictionary("Kinematics", "Kinematics_Msg004") & " = " & UtilBase.FormatStd(P) & u + ".", MsgBoxStyle.Information, "3DMacro", False, False, -1)

    End Sub

    ''' <summary>
    ''' Volume-weighted mean of block centroid x over blocks bl1 to bl2; the defaults, once clipped,
    ''' cover every block. Example: volumes 2 and 1 at xG 10 and 40 give (20 + 40)/3 = 20. With an
    ''' empty range the sum of volumes stays 0 and the Single division yields NaN.
    ''' </summary>
    Public Function AveragePlane(Optional ByVal bl1 As Integer = -1, Optional ByVal bl2 As Integer = &H2710) As Single
        Dim kb As kBlock
        Dim Area As Single, G As Single, A As Single
        Dim i As Integer

        G = 0 : Area = 0
        If bl1 < 0 Then bl1 = 0
        ' The large default upper bound is clipped to the last block index.
        If bl2 > kBlocks.Count - 1 Then bl2 = kBlocks.Count - 1
        For i = bl1 To bl2
            kb = kBlocks(i)
            A = kb.Volume

            Area += A
            G += A * kb.xG
        Next i

        Return G / Area
    End Function


    ''' <summary>
    ''' Starts a new vector collection and has each block add its force vectors in the
    ''' GenerateForces phase, without a Graphics object. After this, Draw shows these vectors
    ''' instead of asking the blocks for their forces.
    ''' </summary>
    Public Sub GenerateVInfo(Tooltip As ToolTip, tooltipform As Form)
        Dim i As Integer
        vInfo = New VectorInfoCollection
        For i = 0 To kBlocks.Count - 1

            kBlocks(i).Draw(Nothing, Me, i, 0, 0, -1, True, kBlock.DrawPhase.GenerateForces, vInfo, tooltipform, Tooltip, Nothing, 1)
        Next
    End Sub

    ''' <summary>
    ''' Overturning moment about height z of the forces above z, in blocks up to UpperRestraint when
    ''' that block's top is above z, otherwise in all blocks. Each block adds H plus PointLoadX at
    ''' zG, RestraintForce at its top edge and BaseRestraintForce at its bottom edge, each times its
    ''' lever above z. Example: zG = 150, H = 2, no point load and z = 100 give 100.
    ''' </summary>
    Public Function ComputeMv(ByVal z As Single) As Single
        Dim MetaminiUp As Single = 0
        ' Metaminima sopra quota z
        Dim bfin As Integer
        Dim i As Integer
        ' Blocks must be sorted bottom to top, because the cap is an index into kBlocks.
        If UpperRestraint > -1 AndAlso kBlocks(UpperRestraint).UpperLeft.y > z Then
            bfin = UpperRestraint
        Else
            bfin = kBlocks.Count - 1
        End If
        Dim block As kBlock
        ' Blocks below z add nothing, since every term requires a positive lever.
        For i = 0 To bfin

            block = kBlocks(i)
            'horizontal force due to the mass

            If block.zG > z Then MetaminiUp += (block.H + block.PointLoadX) * (block.zG - z)
            ' Add the upper restraint force
            If block.UpperLeft.y > z Then MetaminiUp += block.RestraintForce * (block.UpperLeft.y - z)
            ' Add the lower restraint force
            If block.LowerLeft.y > z Then MetaminiUp += block.BaseRestraintForce * (block.LowerLeft.y - z)

        Next

        Return MetaminiUp
    End Function

    ''' <summary>
    ''' Returns the first block with LowerLeft.y ≤ z &lt; UpperLeft.y, so a height on a shared edge
    ''' belongs to the upper block; returns Nothing when no block contains z.
    ''' </summary>
    Public Function BlockAtLevel(z As Single) As kBlock

        For Each b As kBlock In kBlocks
            If b.LowerLeft.y <= z And b.UpperLeft.y > z Then
                Return b
            End If
        Next
        Return Nothing
    End Function

    Public Function x0AtLevel(z As Single) As Single
        Dim b As kBlock
        b = BlockAtLevel(z)
        ' Heights outside every block fall back to x = 0.
        If b Is Nothing = True Then Return 0
        Return b.xG
    End Function

    Public Property IsValid As Boolean
        Get
            Return IsValid_
        End Get
        Set(value As Boolean)
            IsValid_ = value
        End Set
    End Property

#Region "Spettro fuori piano nuovo"
    ''' <summary>
    ''' Multi-mode floor acceleration for EU regulations, built like the ITA18 version: dominant
    ''' mode from Modi.Last, SRSS over at most OutOfPlaneNumModi modes, the same ground-spectrum
    ''' floor and the same 980.7 scaling. It differs only in the damping choices: SLV always uses
    ''' eta = 1/q, and any other role uses the regulation's own damping and eta with no SLC case.
    ''' </summary>
    Public Function CalculateFloorResponseSpectrumEU_MultiMode(ByVal Kin As Kin, ByVal z As Single, _
                                                ByVal lsd As LimitStateDefinition, ByVal T As Single, ByVal Spettro As Boolean) As Single
        ' Determina la accelerazione assoluta al livello z con l'analisi modale
        Dim cTk As Single, cGamma As Single, cLocalCsi As Single, ceta As Single, cPsi As Single

        Dim Total As Single, Alocal As Single
        Total = 0.0
        If Modi.Count = 0 Then InitModi()
        If model.Elements.AUModal IsNot Nothing AndAlso Modi.Count > 0 Then

            ' Callers pass z relative to the first node; the level lookup needs the absolute
            ' height.
            z = z + kNodes(0).z

            Dim il As Integer

            il = model.Levels.FindZ(model, z)

            ' Quote del livello
            Dim lvUp As Single, lvDw As Single

            lvUp = model.Levels(il).Level
            lvDw = model.Levels(il).GetLevelDown

            Dim Reg As RegulationEU

            Reg = model.Regulations(model.CurrentRegulation)

            Dim am As AUModal, nm As Integer
            am = model.Elements.AUModal
            nm = model.Elements.AUModal.GetNumModes
            Dim f As New OutParameterFilter
            f.PanD = True
            f.BodD = True
            f.BodD = True

            Dim an As AnStep
            If model.CurrentAn Is Nothing = True Then
                an = New AnStep(model)
                model.CurrentAn = an
            Else
                an = model.CurrentAn
            End If
            Dim Pl As Surface

            Pl = Wall
            Pl.Normal()

            Dim period As Single

            ' Periodo e partecipazione del modo principale
            period = am.T(Modi.Last.Value.IdModo - 1)
            Kin.Gamma = Modi.Last.Value.Gamma
            Kin.T1 = period

            ' Writing eta into the regulation here is why it is restored before returning.
            If lsd.OutOfPlaneRole = LimitStateDefinition.OutOfPlaneRoleEnum.SLV Then

                cLocalCsi = Reg.csi
                Reg.eta = 1 / model.OutOfPlaneQFactor
                ceta = Reg.eta

            Else

                ' Without Spettro, T is replaced by the dominant mode's period.
                If Spettro = False Then T = period

                cLocalCsi = Reg.csi

                Reg.Updateeta()
                ceta = Reg.eta

            End If


            ' # ciclo sui modi #
            Dim k As Integer, idx As Integer
            Dim interf As Integer
            ' At most OutOfPlaneNumModi modes, taken from the largest projection key downward.
            nm = Modi.Count
            If nm > model.OutOfPlaneNumModi Then nm = model.OutOfPlaneNumModi

            For k = 0 To nm - 1
                idx = Modi.Count - 1 - k
                interf = Modi.Values(idx).IdModo
                If an.An IsNot am OrElse an.AnStepSolver <> interf Then an.SetTo(am, interf, f, True)

                ' Same psi as the ITA18 method: the largest modal displacement of elements tied to
                ' this wall at or between the storey bounds, divided by the mode's Umax.
                cPsi = Math.Max(Math.Max(GetMaxModalDisplAtLevelCompoundBody(lvUp), GetMaxModalDisplAtLevelCompoundBody(lvDw)), GetMaxModalDisplAtLevelPanelAndBody(lvDw, lvUp)) / Modi.Values(idx).Umax
                cGamma = Modi.Values(idx).Gamma
                cTk = am.T(Modi.Values(idx).IdModo - 1)
                Alocal = CalculateFloorResponseSpectrumNTC18_(Reg, lsd, T, cTk, cLocalCsi, ceta, cPsi, cGamma, model.OutOfPlaneBeta, Spettro)
                Total += Alocal ^ 2
            Next k
            ' Square-root-of-sum-of-squares over the selected modes.
            Total = Math.Sqrt(Total)

            ' Accelerazione spettrale
            If z > 0 Then
                If model.OutOfPlaneNTC18 <> Model.OutOfPlaneNTC18Enum.A And T > period Then
                    Dim spectralAcceleration As Single
                    spectralAcceleration = Reg.SpectralValue(T, lsd, False)
                    Total = Math.Max(Total, spectralAcceleration)
                End If
            Else
                Dim ff As Single
                ff = Reg.SpectralValue(T, lsd, False)
                Total = Math.Max(Total, ff)
            End If


            ' Trasforma da spettrale a vera
            Total *= 980.7F
            ' Restores the regulation's eta after the possible 1/q overwrite.
            Reg.Updateeta()

        End If

        Return Total

    End Function
#End Region

End Class
