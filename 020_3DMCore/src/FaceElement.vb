Option Explicit On
Imports BaseLyr
Imports ThemeManagementUI
Imports System
Imports System.Math
Imports Microsoft.VisualBasic.Compatibility
Imports Microsoft.DirectX
Imports Microsoft.DirectX.Direct3D
Imports lang3dm
' FACELEMENT CLASS: ABSTRACT BASIC CLASS OF FACES
Public MustInherit Class FaceElement
    Inherits WallElement

    ' FORM
    Public matBending As _3DMCore.SimpleMaterial
    Public matSliding As _3DMCore.SimpleMaterial
    Public Format As _3DMCore.WallTemplate
    Public OverridingFeatures As _3DMCore.PanelOverridingFeatures
    Public CAMZoneA As CAMZone
    Public CAMZoneB As CAMZone
    Public EdgeRestrained() As Boolean
    Public Region As _3DMCore.TDBGeometryRegion
    Public MeshConditioner As _3DMCore.TDBGeometryRegion
    Public AppliedForces() As _3DMCore.PointLoad
    Public AppliedForcesSource As _3DMCore.TDBPointLoad
    Public AppliedForcesSources As New _3DMCore.TDBPointLoadCollection
    Public LateralLoadSources As _3DMCore.TDBLateralLoadCollection
    Public TerrainThrustLoadSource As _3DMCore.TerrainThrustLoad
    ''' <summary>
    ''' Preallocated with four slots, indices 0 to 3.
    ''' </summary>
    Public AppliedDisps() As _3DMCore.PointLoad = New _3DMCore.PointLoad(0 To 3) {}
    Public Edge As Integer

    ' Nota: utilizzato da PanelBody_Builder
    ' in genere true per pannelli realizzati in PanelBody_Builder, altrimenti false
    Public Interpolated As Boolean

    ' NODEDISPLACEMENTS
    ' GET DISPLACEMENTS RELATED TO THE NODES OF THE PANEL WITH RESPECT TO GLOBAL SYSTEM
    ' node: _3DMCore.Node --> node of which you get displacements
    ' x,y,z: real --> components of displacements on note returned by reference 
    Public Overridable Sub NodeDisplacements(ByVal node As Node, ByRef x As Single, ByRef y As Single, ByRef z As Single)

    End Sub

    ' NODAL DISPLACEMENTS
    ' DETERMINA I COMPONENTI DI SPOSTAMENTO DI UN NODO
    ' RIFERITI AL SISTEMA DI ASSI LOCALI
    ' x,y,z: real --> nodal displacements referred to the panel local axis system, return by reference
    ' node: _3DMCore.Node --> nodal finite-element
    Public Overridable Sub NodeLocalDisplacements(ByVal node As Node, ByRef x As Single, ByRef y As Single, ByRef z As Single)

    End Sub

    '  IS INSIDE REGION
    '  definisce se il panello è completamente ricompreso nella regione definita
    '  r: Region: regione r
    Public Overrides Function IsInsideRegion(ByVal r As Region) As Boolean
        Return False
    End Function

    '  INTERSECTS REGION
    '  definisce se il panello interseca la regione definita
    '  r: Region: regione r
    Public Overrides Function IntersectsRegion(ByVal r As Region) As Boolean
        Return False
    End Function

    ' Normal
    ' Ritorno la normale all'interno del pannello
    Public Overrides Function Normal() As Vector3F
        Dim x, y, z As Single
        ' Maps the local unit z axis to the model system. CameraRight and CameraUp do the same
        ' with local x and local y.
        ConvertDispToModel(0.0!, 0.0!, 1.0!, x, y, z)
        Return New Vector3F(x, y, z)
    End Function

    ' CameraRight
    ' Ritorno la normale all'interno del pannello
    Public Overrides Function CameraRight() As Vector3F
        Dim x, y, z As Single
        ConvertDispToModel(1.0!, 0.0!, 0.0!, x, y, z)
        Return New Vector3F(x, y, z)
    End Function

    ' CameraUp
    ' Ritorno la normale all'interno del pannello
    Public Overrides Function CameraUp() As Vector3F
        Dim x, y, z As Single
        ConvertDispToModel(0.0!, 1.0!, 0.0!, x, y, z)
        Return New Vector3F(x, y, z)
    End Function

    ' FINDEDGE
    ' DETERMINA IL NODO INIZIALE DEL BORDO CORRISPONDENTE A DUE SPECIFICI NODI NEL PANNELLO
    ' n1, n2: _3DMCore.Node --> nodes to find edge associated
    ' Return: nodal index of edge
    Public Function FindEdge(ByVal n1 As Node, ByVal n2 As Node) As Integer
        Dim i As Integer
        Dim i2 As Integer
        For i = 0 To nNodes - 1
            i2 = NextNodeIndex(i)
            ' And binds tighter than Or, so the two node orders are tested as separate pairs.
            ' The edge runs from i to NextNodeIndex(i) in either direction. The result is -1
            ' when the nodes are not adjacent.
            If n1 Is Node(i) And n2 Is Node(i2) Or n2 Is Node(i) And n1 Is Node(i2) Then Return i
        Next
        Return -1
    End Function

    ' GET INTERFACE LAYER (COORDINATE)
    ' RESTITUISCE L'INDICE DEL SOTTO-PANNELLO CH SI TROVA AD AFFACCIARSI SU UN'INTERFACCIA
    ' int: _3DMCore._Interface --> element of interface to find panel
    ' Return: integer, 0 for layer of panel coordinate, >0 for sub-layers
    Public Function GetInterfaceLayer(ByVal int As _Interface) As Integer
        ' If transversal springs exist on one side only, that side's layer is returned
        ' whichever element Me is. Only when both sides have springs does the element position
        ' decide. A panel that is neither element gets 0.
        If (int.SpringsTransversal0.Count = 0) And (int.SpringsTransversal1.Count = 0) Then
            Return 0
        ElseIf int.SpringsTransversal0.Count = 0 Then
            ' SE NEL GIUNTO LE MOLLE TRASVERSALI SONO ASSENTI IN UNO DEI DUE SENSI,
            ' ALORA IL SOTTOPANNELLO DI RIFERIMENTO È SOLO UNO
            Return 1
        ElseIf int.SpringsTransversal1.Count = 0 Then
            Return 0
        Else
            If int.Element(0) Is Me Then Return 0
            If int.Element(1) Is Me Then Return 1
            Return 0
        End If
    End Function

    ' GetInterfaceTransversalSprings
    ' RESTITUISCE LA COLLEZIONE DI MOLLE SULL'INTERFACCIA, QUI IDENTIFICA
    ' LA COLLEZIONE SULL'INTERFACCIA DELLE MOLLE TRASVERSALI DELL'ELEMENTO
    ' int: _3DMCore._Interface --> element of interface to find panel
    Public Function GetInterfaceTransversalSprings(ByVal int As _Interface) As SpringCollection
        ' Every layer other than 1 reads SpringsTransversal0.
        If GetInterfaceLayer(int) = 1 Then
            Return int.SpringsTransversal1
        Else
            Return int.SpringsTransversal0
        End If
    End Function

    ' SetDiagram2D
    ' FUNZIONE CHE IMPOSTA I DIAGRAMMI
    Public Sub SetDiagram2D(ByRef dia As Diagram, ByVal type As PanelDiagramType, ByVal x0 As Single, ByVal y0 As Single, ByVal x1 As Single, ByVal y1 As Single, Optional ByVal int As _Interface = Nothing)
        Select Case type
            Case PanelDiagramType.Area
                ' Area and volume diagrams have 2 points. Spring diagrams have one point per
                ' spring, so int must be given for those types. For any other type, dia keeps
                ' the value passed in.
                dia = New Diagram(2, model, Language.GetFromDictionary("Panel", "Panel_Msg074"), Nothing, Nothing, Diagram.ResultantTypeEnum.DiagramArea)
            Case PanelDiagramType.Volume
                dia = New Diagram(2, model, Language.GetFromDictionary("Panel", "Panel_Msg075"), Nothing, Nothing, Diagram.ResultantTypeEnum.DiagramArea)
            Case PanelDiagramType.SpringReact
                dia = New Diagram(int.SpringsTransversal0.Count, model, Language.GetFromDictionary("Panel", "Panel_Msg076") + " " + Trim(Str(int.Id)), Nothing, Nothing, Diagram.ResultantTypeEnum.DiagramArea)
            Case PanelDiagramType.SpringReactL
                dia = New Diagram(int.SpringsTransversal0.Count, model, Language.GetFromDictionary("Panel", "Panel_Msg077") + " " + Trim(Str(int.Id)), Nothing, Nothing, Diagram.ResultantTypeEnum.DiagramArea)
        End Select
        ' The third vector is the segment turned a quarter turn in the plane, at the segment's
        ' length and not normalised. For example, (0,0)→(1,0) gives (0,-1,0).
        dia.SetPosition(New Vector3F(x0, y0, 0.0!), New Vector3F(x1, y1, 0.0!), New Vector3F(y1 - y0, x0 - x1, 0.0!))

    End Sub
    ' Overload che assegna i diagrammi alla collezione
    Public Sub SetDiagram2D(ByRef diac As DiagramCollection, ByVal type As PanelDiagramType, ByVal x0 As Single, ByVal y0 As Single, ByVal x1 As Single, ByVal y1 As Single, Optional ByVal int As _Interface = Nothing, Optional ByVal frm As _3DMCore.frmElementResponse = Nothing, Optional ByVal ERObject_ As ERObject = Nothing)
        ' For a type outside the four cases, dia stays Nothing, and the lines after the Select
        ' need it set.
        Dim dia As Diagram
        Select Case type
            Case PanelDiagramType.Area
                dia = New Diagram(2, model, Language.GetFromDictionary("Panel", "Panel_Msg078"), frm, Nothing, Diagram.ResultantTypeEnum.DiagramArea)
            Case PanelDiagramType.Volume
                dia = New Diagram(2, model, Language.GetFromDictionary("Panel", "Panel_Msg079"), frm, Nothing, Diagram.ResultantTypeEnum.DiagramArea)
            Case PanelDiagramType.SpringReact
                dia = New Diagram(GetInterfaceTransversalSprings(int).Count, model, Language.GetFromDictionary("Panel", "Panel_Msg080") + " " + Trim(Str(int.Id)), frm, Nothing, Diagram.ResultantTypeEnum.DiagramArea)
            Case PanelDiagramType.SpringReactL
                dia = New Diagram(GetInterfaceTransversalSprings(int).Count, model, Language.GetFromDictionary("Panel", "Panel_Msg081") + " " + Trim(Str(int.Id)), frm, Nothing, Diagram.ResultantTypeEnum.SpringSpan)
        End Select
        dia.ERParent = ERObject_
        dia.PanelDiagramType = type
        dia.FrameDiagramType = -1

        diac.Add(dia)
        dia.SetPosition(New Vector3F(x0, y0, 0.0!), New Vector3F(x1, y1, 0.0!), New Vector3F(y1 - y0, x0 - x1, 0.0!))

    End Sub

    '  NEXTNODEINDEX
    '  indice del sucessivo nodo corrispondente
    '  i: indice del nodo corrente
    Public Function NextNodeIndex(ByVal i As Integer) As Integer
        ' Indices wrap: with 4 nodes, 3 is followed by 0.
        If i < nNodes - 1 Then Return i + 1
        Return 0
    End Function

    '  PREVNODEINDEX
    '  indice del precedente nodo corrispondente
    '  i: indice del nodo corrente
    Public Function PrevNodeIndex(ByVal i As Integer) As Integer
        ' Indices wrap: with 4 nodes, 0 is preceded by 3.
        If i > 0 Then Return i - 1
        Return nNodes - 1
    End Function

    ' CheckNodeRectangle
    ' check geometria  rettangolare
    Public Function check_noderect() As Boolean
        ' Only four-node panels can pass the check.
        If nNodes <> 4 Then Return False
        Return UtilModel.IsRectangle(Node(0), Node(1), Node(2), Node(3))
    End Function

    ' MakeRectangular
    Public Sub MakeRectangular()
        Dim v01 As New Vector3F(Node(1).GetAsVector3F, Node(0).GetAsVector3F)
        Dim v30 As New Vector3F(Node(1).GetAsVector3F, Node(0).GetAsVector3F)
        v01.Normalize()
        Dim vp03 As New Vector3F(Node(3).GetAsVector3F, Node(0).GetAsVector3F)
        ' The original length of edge 0-3 is kept, so only the direction of that edge changes.
        Dim mod3 As Single = vp03.Abs()
        vp03.Normalize()
        Dim ve01 As New Vector3F(UtilBase.RightHandTriad(v01, vp03))
        ve01.Normalize()
        Dim v03 As New Vector3F(UtilBase.RightHandTriad(ve01, v01))
        v03.ScaleTo(mod3)
        ' Node(0) and Node(1) stay fixed. Only Node(3), and then Node(2) from it, are moved.
        Node(3).x = Node(0).x + v03.x
        Node(3).y = Node(0).y + v03.y
        Node(3).z = Node(0).z + v03.z
        Node(2).x = Node(3).x + v30.x
        Node(2).y = Node(3).y + v30.y
        Node(2).z = Node(3).z + v30.z

        ' Runs after the nodes move, so the regenerated model uses the new coordinates.
        model.RigeneraTutto(False)
    End Sub

    ' VEDGE
    ' NODALINDEX BASED FIND VECTOR OF EDGE HAVING "i" INITIAL NODAL INDEX
    Public Function vEdge(ByVal i As Integer) As Vector3F
        ' Uses the edge starting at node i. The last index wraps to node 0.
        Dim Ai As Integer = NextNodeIndex(i)
        Return New Vector3F(Node(Ai).GetAsVector3F, Node(i).GetAsVector3F)
    End Function

    ' HAS FRAME ATTACHED
    ' RITORNA LA COLLEZIONE DEI TELAI ATTACCATI AL PANNELLO
    Public Function HasFrameAttached() As FrameCollection
        ' Scans every frame of every wall. A frame with both ends on this panel is added
        ' twice.
        Dim frames As New FrameCollection
        Dim w As Surface
        Dim fr As Frame
        For Each w In model.Elements.Walls
            For Each fr In w.Elements.Frames
                If fr.Elem(0) Is Me Then frames.Add(fr)
                If fr.Elem(1) Is Me Then frames.Add(fr)
            Next
        Next
        Return frames
    End Function

    ' ExitingNormal
    ' VERSORE USCENTE INDIVIDUATO DAL VERTICE i RISPETTO AI CONTTIGUI
    Public Function ExitingNormal(ByVal i As Integer) As Vector3F
        ' Wraps indices the same way as NextNodeIndex and PrevNodeIndex.
        Dim inx As Integer = i + 1
        If inx > nNodes - 1 Then inx = 0
        Dim iprv As Integer = i - 1
        If iprv < 0 Then iprv = nNodes - 1
        Dim vdi As New Vector3F
        Dim vud As Vector3F
        Dim vud2 As Vector3F
        UtilModel.AssignVector(vdi, Node(inx), Node(i))
        vud = UtilBase.RightHandTriad(vdi, GetReferenceSystem().GlobalZ)
        vud2 = New Vector3F
        UtilModel.AssignVector(vud2, Node(iprv), Node(i))
        ' The edge to the previous node is reversed when it points to the same side as vud.
        ' The returned unit vector therefore never has a positive dot product with vud.
        If vud.ScalarProduct(vud2) > 0 Then vud2.Multiply(-1)
        vud2.Normalize()
        Return vud2
    End Function

    ' GET THICKNESS
    ' FUNZIONE CHE RESTITUISCE LO SPESSORE DEL PANNELLO
    Function GetThickness() As Single
        ' Without a template, the first pastable template is assigned permanently, the user is
        ' told, and the call repeats. If that assignment yields Nothing, the function ends and
        ' returns 0.
        If Format Is Nothing Then
            If model.Elements.PanelTemplates.Count > 0 Then
                MessageBox(Language.GetFromDictionary("FaceElement", "FaceElement_Msg001") + Me.ElementName() + Language.GetFromDictionary("FaceElement", "FaceElement_Msg002") + model.Elements.PanelTemplates.PastableFormatCollection(0).Name + ".", "3DMacro", MessageBoxButtons.OK)
                Format = model.Elements.PanelTemplates.PastableFormatCollection(0)
                If Format IsNot Nothing Then Return GetThickness()
            Else
                MessageBox(Language.GetFromDictionary("FaceElement", "FaceElement_Msg003") + Me.ElementName(), "3DMacro", MessageBoxButtons.OK)
                ' Used as the fallback thickness when no template exists. The message appears
                ' on every call.
                Return 30.0!
            End If
        Else
            If OverridingFeatures Is Nothing Then
                Return Format.Thickness
            Else
                ' The override flag, not a nonzero override value, decides which thickness
                ' applies.
                If OverridingFeatures.OverrideThickness Then
                    Return OverridingFeatures.Thickness
                Else
                    Return Format.Thickness
                End If
            End If
        End If
    End Function

    ' GET MATERIAL
    ' FUNZIONE CHE RESTITUISCE IL MATERIALE DEL PANNELLO
    Function GetMasonryMaterial() As MasonryMaterial
        ' Raises run-time error 200 when no template is assigned.
        If Format Is Nothing Then Error 200
        If OverridingFeatures Is Nothing Then
            ' A template that is not masonry yields Nothing unless the material is overridden.
            If Format.FormatType = formatType.MasonryPanel Then
                Return DirectCast(Format, MasonryWallTemplate).MasonryMaterial
            Else
                Return Nothing
            End If
        Else
            If OverridingFeatures.OverrideMaterial Then
                Return OverridingFeatures.Material
            Else
                If Format.FormatType = formatType.MasonryPanel Then
                    Return DirectCast(Format, MasonryWallTemplate).MasonryMaterial
                Else
                    Return Nothing
                End If
            End If
        End If
    End Function

    Function GetConcreteMaterial() As ConcreteMaterial
        ' Format must already be set, because no check is made here.
        If Format.FormatType = formatType.RCWall Then
            Return DirectCast(Format, RCWallTemplate).ConcreteMaterial
        Else
            Return Nothing
        End If
    End Function

    ' SET GEOMETRIC NODES
    ' OFFSET  INIZIALE E FINALE DEL BORDO
    Public Overrides Sub SetGeometricNodes(ByVal norm As Vector3F)
        Dim off1 As Single
        Dim off2 As Single
        ' The face arrays are reallocated only when the node count changes. Otherwise they are
        ' reused and every entry is overwritten.
        If (NodeA Is Nothing) OrElse (NodeA.Count <> nNodes) Then
            ReDim NodeA(nNodes - 1)
            ReDim NodeB(nNodes - 1)
        End If
        off1 = 0
        off2 = 0
        ' Without a trace, Quad and Vertex faces lie half the node thickness to either side. A
        ' thickness of 30 gives +15 for face A and -15 for face B. Other types use offsets of
        ' 0.
        If Trace Is Nothing Then
            If Me.Type = ElementType.Quad Or Me.Type = ElementType.Vertex Then
                For i = 0 To nNodes - 1
                    If Me.Type = ElementType.Quad Then
                        off1 = CType(Me, Quad).Node(i).thickness / 2
                        off2 = -CType(Me, Quad).Node(i).thickness / 2
                    ElseIf Me.Type = ElementType.Vertex Then
                        off1 = CType(Me, Vertex).Node(i).thickness / 2
                        off2 = -CType(Me, Vertex).Node(i).thickness / 2
                    End If
                    NodeA(i) = model.ProjectNode(Node(i).GetAsVector3F(), Trace, Wall.GetReferenceSystem().DirX, norm, Model.ProjectOnType.FaceA, off1)
                    NodeB(i) = model.ProjectNode(Node(i).GetAsVector3F(), Trace, Wall.GetReferenceSystem().DirX, norm, Model.ProjectOnType.FaceB, off2)
                Next
            Else
                For i = 0 To nNodes - 1
                    NodeA(i) = model.ProjectNode(Node(i).GetAsVector3F(), Trace, Wall.GetReferenceSystem().DirX, norm, Model.ProjectOnType.FaceA, off1)
                    NodeB(i) = model.ProjectNode(Node(i).GetAsVector3F(), Trace, Wall.GetReferenceSystem().DirX, norm, Model.ProjectOnType.FaceB, off2)
                    ' A NaN coordinate is only logged, not corrected, and only x is checked.
                    If System.Single.IsNaN(NodeA(i).x) Then
                        Logger.Log("NodeA(" + i.ToString + ").x is NaN", 2, True)
                    End If
                    If System.Single.IsNaN(NodeB(i).x) Then
                        Logger.Log("NodeB(" + i.ToString + ").x is NaN", 2, True)
                    End If
                Next
            End If
        Else
            ' Calcolo gli offset del trace
            If Trace.Format.Thickness = 0.0 Then Trace.Format.Thickness = Me.GetThickness()
            ' Worked example: panel 40, trace 30, DeltaA 15, DeltaB 15 and DeltaOutOfPlane 2
            ' give dtf 10. Then off1 = 10·15/30 + 2 = 7 and off2 = 10·15/30 − 2 = 3.
            Dim dtf As Single = GetThickness() - Trace.Format.Thickness
            off1 = dtf * Trace.DeltaA / Trace.Format.Thickness
            off2 = dtf * Trace.DeltaB / Trace.Format.Thickness
            off1 += Trace.DeltaOutOfPlane
            off2 -= Trace.DeltaOutOfPlane

            For i = 0 To nNodes - 1
                NodeA(i) = model.ProjectNode(Node(i).GetAsVector3F(), Trace, Wall.GetReferenceSystem().DirX, norm, Model.ProjectOnType.FaceA, off1)
                NodeB(i) = model.ProjectNode(Node(i).GetAsVector3F(), Trace, Wall.GetReferenceSystem().DirX, norm, Model.ProjectOnType.FaceB, off2)
                If System.Single.IsNaN(NodeA(i).x) Then
                    Logger.Log("NodeA(" + i.ToString + ").x is NaN", 2, True)
                End If
                If System.Single.IsNaN(NodeB(i).x) Then
                    Logger.Log("NodeB(" + i.ToString + ").x is NaN", 2, True)
                End If
            Next
        End If
    End Sub

    ' GetTexture
    Public Function GetTexture() As dxi.TextureWithScale
        ' Texture priority: overridden material, then template material, then the default
        ' template's masonry material, then Nothing.
        If OverridingFeatures IsNot Nothing AndAlso OverridingFeatures.OverrideMaterial Then
            Return OverridingFeatures.Material.GetTexture()
        ElseIf Format Is Nothing = False Then
            If Format.FormatType = formatType.MasonryPanel Then
                Return DirectCast(Format, MasonryWallTemplate).MasonryMaterial.GetTexture()
            ElseIf Format.FormatType = formatType.RCWall Then
                Return model.UI.DXView.textures(0)
            Else
                Return model.UI.DXView.textures(-1)
            End If
        ElseIf model.Elements.DefaultPanelTemplate IsNot Nothing Then
            Return model.Elements.DefaultPanelTemplate.MasonryMaterial.GetTexture()
        Else
            Return Nothing
        End If
    End Function

    ' GetVolume 
    ' binding per override
    Public Overridable Function GetVolume(ByVal z0 As Single, ByVal z1 As Single) As Single
        ' The base versions return 0, so weights are 0 unless a subclass overrides these.
        Return 0.0!
    End Function

    ' GetVolume
    Public Overridable Function GetVolume() As Single
        Return 0.0!
    End Function

    ' GetVolume
    Public Overridable Function GetVolume(ByVal z0 As Single, ByVal z1 As Single, ByVal x0 As Single, ByVal x1 As Single) As Single
        Return 0.0!
    End Function

    ' GetArea
    Public Overridable Function GetArea(ByVal z0 As Single, ByVal z1 As Single) As Single
        Return 0.0!
    End Function

    ' GetArea
    Public Overridable Function GetArea() As Single
        Return 0.0!
    End Function

    ' GetArea
    Public Overridable Function GetArea(ByVal z0 As Single, ByVal z1 As Single, ByVal x0 As Single, ByVal x1 As Single) As Single
        Return 0.0!
    End Function

    ' GetWeight
    ' VALORE DEL PESO (TONNELLATE)
    Public Function GetWeight() As Single
        ' Weight is volume times the material's w. Format must be set. Template types other
        ' than masonry and RC weigh 0.
        If Format.FormatType = formatType.MasonryPanel Then
            Return GetVolume() * GetMasonryMaterial.w
        ElseIf Format.FormatType = formatType.RCWall Then
            Return GetVolume() * GetConcreteMaterial.w
        Else
            Return 0.0! 'altri casi da aggiungere
        End If
    End Function

    ' GetWeight
    ' VALORE DEL PESO (TONNELLATE)
    Public Function GetWeight(ByVal z0 As Single, ByVal z1 As Single) As Single
        ' Any panel without a masonry material is weighed as concrete.
        If GetMasonryMaterial() IsNot Nothing Then
            Return GetVolume(z0, z1) * GetMasonryMaterial.w
        Else
            Return GetVolume(z0, z1) * GetConcreteMaterial.w
        End If
    End Function

    ' GetWeight
    ' VALORE DEL PESO (TONNELLATE)
    Public Function GetWeight(ByVal z0 As Single, ByVal z1 As Single, ByVal x0 As Single, ByVal x1 As Single) As Single
        Dim y_weight As Single
        ' Anything not RC is weighed as masonry. With no template, GetMasonryMaterial raises
        ' error 200.
        If Format IsNot Nothing AndAlso TypeOf Format Is RCWallTemplate Then
            y_weight = DirectCast(Format, RCWallTemplate).ConcreteMaterial.w
        Else
            y_weight = GetMasonryMaterial.w
        End If
        Return GetVolume(z0, z1, x0, x1) * y_weight
    End Function

    ' CONDITIONPOINTLOAD
    Public Function ConditionPointLoad(ByVal i As Integer, ByVal cidx As Integer, _
    ByVal CombType As _3DMCore.LoadCombination.CombinationTypeEnum, ByVal MainCondition As LoadCondition, _
    ByVal Favourable As Boolean) As Single
        ' Returns 0 when slot i holds no force or the force has no format. i must be within
        ' the AppliedForces bounds.
        ConditionPointLoad = 0
        If AppliedForces(i) IsNot Nothing Then
            If AppliedForces(i).Format IsNot Nothing Then
                ' Load factor = the force's FormatCoefficient times the condition factor for
                ' the given combination.
                ConditionPointLoad = AppliedForces(i).FormatCoefficient * AppliedForces(i).Format.GetCondition(cidx, CombType, MainCondition, Favourable)
            End If
        End If
    End Function

    '-----------------------------' 
#Region "PROPRIETÀ GEOMETRICHE"
    '-----------------------------'

    ' --BASED ON 2D EFFECTIVE COORDINATE--
    ' //////////////////////////////////////////////////////////////////////////////////////////////////////////
    '1 VERIFIY IF THERE ARE TWO NODES AT SAME "Z" LEVEL, WITH TOLERANCE
    Public Function HasTwoNodesAtLevel(ByVal z As Single, ByVal tol As Single)

        ' No return type is declared, so the Boolean is returned as Object. The tolerance is
        ' inclusive: tol 0 counts only exact levels.
        Dim count As Integer = 0
        Dim i As Integer

        For i = 0 To nNodes - 1
            If Math.Abs(Node(i).z - z) <= tol Then
                count += 1
            End If
        Next

        If count > 1 Then
            Return True
        Else
            Return False
        End If
    End Function

    ' GET DELTA Z-HEIGH 
    Public Function GetDeltaZ() As Single
        ' Vertical extent of the nodes. At least one node is needed.
        Dim zmin As Single = Node(0).z
        Dim zmax As Single = Node(0).z
        Dim i As Integer

        For i = 1 To nNodes - 1
            If Node(i).z > zmax Then

                zmax = Node(i).z
            End If
            If Node(i).z < zmin Then

                zmin = Node(i).z
            End If
        Next

        Return zmax - zmin
    End Function

    ' GET DELTA X
    Public Function GetDeltaX() As Single
        Dim xmin As Single = Node(0).x
        Dim xmax As Single = Node(0).x
        Dim i As Integer

        For i = 1 To nNodes - 1
            If Node(i).x > xmax Then

                xmax = Node(i).x
            End If
            If Node(i).x < xmin Then

                xmin = Node(i).x
            End If
        Next

        Return xmax - xmin
    End Function

    ' GET DELTA Y
    Public Function GetDeltaY() As Single
        Dim ymin As Single = Node(0).y
        Dim ymax As Single = Node(0).y
        Dim i As Integer

        For i = 1 To nNodes - 1
            If Node(i).y > ymax Then

                ymax = Node(i).y
            End If
            If Node(i).y < ymin Then

                ymin = Node(i).y
            End If
        Next

        Return ymax - ymin
    End Function

    'GET DELTA PLAN
    Public Function GetDeltaPlan() As Single
        ' Horizontal extent of the bounding box, for example 3 and 4 give 5. When one side is
        ' zero, the other is returned, which is the same value the formula gives.
        Dim xc As Single = Me.GetDeltaX()
        Dim yc As Single = Me.GetDeltaY()
        If xc = 0 Then
            Return yc
        ElseIf yc = 0 Then
            Return xc
        Else
            Return Math.Sqrt((xc ^ 2) + (yc ^ 2)) 'in piano plan
        End If
    End Function

    '2 VERIFIY IF THERE ARE TWO NODES AT SAME Z LEVEL, WITH TOLERANCE
    Public Function IsHorizontalEdge(ByVal i As Integer) As Boolean
        Dim i2 As Integer = Me.nxt(i)
        ' An edge counts as horizontal when its rise is under 20% of the panel height, for
        ' example under 60 for a height of 300. With zero height the strict test never passes.
        If Math.Abs(Me.Node(i2).z - Me.Node(i).z) < 0.2 * Me.GetDeltaZ() Then
            Return True
        Else
            Return False
        End If
    End Function

#End Region
End Class
