' Describes how a floor element's surface is oriented and shared among its edges, using a layout
' Type, an in-plane Direction in the element's local frame, and a per-edge share array,
' CustomEdgeQuota. Each instance is tied either to a SimpleBody (Element) or to a BodyElementary
' and its Body (Elementary, Parent). The geometric methods branch on whether Element is Nothing to
' choose where they read edges, areas and reference frames. The Set* methods change Type first,
' then UpdateDirection recomputes Direction from edge midpoints and UpdateQuota refills the shares
' from edge areas, fixed splits or SetCustom's renormalisation. Draw renders brown marker lines on
' the element in a DirectX view, and GetString and GetSimpleString build localised labels.
Option Strict Off
Imports dxi
Imports slvr
Imports lang3dm.Language
Imports Microsoft.DirectX.Direct3D
Imports System.Drawing
Imports BaseLyr
Imports ThemeManagementUI
Public Class FloorTexture

    'LIVELLO DI TEXTURE APPARTENENTE AD UN ELEMENTO SIMPLEBODY
    Public Parent As Body               'Body che ospita il livello
    Public Elementary As BodyElementary 'Elementary che ospita la texture
    ''' <summary>
    ''' Set only by the SimpleBody constructor or by CopyFrom. When it is Nothing, the methods fall
    ''' back to Elementary and Parent, so the constructor used decides which geometry the texture
    ''' reads.
    ''' </summary>
    Public Element As SimpleBody             'Simple Body proprietario del livello

    ''' <summary>
    ''' UpdateDirection, UpdateCornerEdgeQuota and the string builders select their case from this
    ''' value. Values from None through Uniform13 are the only ones they handle, and any other value
    ''' matches no case there.
    ''' </summary>
    Public Type As TextureTypes
    ''' <summary>
    ''' Implicit numbering gives Single02=0, Single13=1, Uniform02=2, Direction=3, Custom=4 and
    ''' Uniform13=5. Cantilever0 is set explicitly to 5, which carries Half3 to 12. Beton=13
    ''' continues up to Layer=19 and InteriorSimpleBody=20, so Uniform13 and Cantilever0 carry the
    ''' same number.
    ''' </summary>
    Public Enum TextureTypes
        None = -1
        'Settori composti da spigoli
        Single02
        Single13
        Uniform02
        Direction
        Custom
        Uniform13
        'Settori composti da vertici
        Cantilever0 = 5
        Cantilever1
        Cantilever2
        Cantilever3
        Half0
        Half1
        Half2
        Half3
        ' Names the report (012) reads; nothing in this part sets them.
        Beton = 13
        Concr
        ConcrAlveol
        Iron
        GenericCr
        WoodSq
        ' Read by 001_3DMacroUI (CoordinateContainerControl2 floor texture strip)
        Layer
        InteriorSimpleBody
    End Enum
    
    ''' <summary>
    ''' Kept in the element's local reference frame. SetDirectionGlobal converts into it, and Draw
    ''' converts back out with ConvertDispToGlobal.
    ''' </summary>
    Public Direction As Vector3F
    ''' <summary>
    ''' Index i is the share of edge (or corner edge) i, and a zero marks an edge left out of a
    ''' Custom layout. The array starts with 101 entries and is resized by the SimpleBody
    ''' constructor and by SetCustom.
    ''' </summary>
    Public CustomEdgeQuota(100) As Single 'Spigoli che compongono la textura

    ''' <summary>
    ''' Picks between shares weighted by edge areas or lengths (True) and fixed equal splits (False)
    ''' in UpdateCornerEdgeQuota and SetCustom.
    ''' </summary>
    Public ProportionalEdge As Boolean
    Public NewSetting As Boolean


    Public ErrorState As Boolean
    ''' <summary>
    ''' Set by the constructors and copied by CopyFrom, while Draw colours its lines with a fixed
    ''' brown.
    ''' </summary>
    Private Color As RGBAColor

    ''' <summary>
    ''' Leaves Element as Nothing, so every method reads geometry from the BodyElementary. The share
    ''' array keeps its 101 zero entries, so a proportional SetCustom here leaves every share at
    ''' zero until SetCustomEdge marks some edges.
    ''' </summary>
    Sub New(ByVal e As BodyElementary)
        Parent = e.Body
        Elementary = e
        type = TextureTypes.Single02
        Direction = New Vector3F(1, 0, 0)
        color = New RGBAColor(0, 0, 0, 1)
        ProportionalEdge = True
        NewSetting = False
    End Sub

    ''' <summary>
    ''' Parent stays Nothing, so SetCustom takes its edge count from Element.nNodes. Every share
    ''' starts at 1, so the first SetCustom counts every edge; for example, a square with four equal
    ''' edges gets 0.25 each.
    ''' </summary>
    Sub New(ByVal sb As SimpleBody)
        Element = sb
        type = TextureTypes.Single02
        Direction = New Vector3F(1, 0, 0)
        color = New RGBAColor(0, 0, 0, 1)
        ProportionalEdge = True
        NewSetting = False
        ReDim CustomEdgeQuota(Element.nNodes - 1)
        For i = 0 To Element.nNodes - 1
            CustomEdgeQuota(i) = 1.0F
        Next i
    End Sub

   
    '''<summary>
    '''Imposta la direzione locale nel piano dell'elemento.
    '''</summary>
    Sub SetDirectionLocal(ByVal dLoc As Vector3F)
        direction.Assign(dLoc)
        ' Type must change before UpdateQuota runs. Its Direction case leaves the shares as they
        ' are, and it keeps UpdateDirection from being used, because that method raises an error
        ' for this type.
        type = TextureTypes.Direction
        UpdateQuota()
    End Sub

    '''<summary>
    '''Imposta la direzione (globale) nel piano dell'elemento (vengono mantenute le coordinate in riferimento locale piano)
    '''</summary>
    Sub SetDirectionGlobal(ByVal dGlo As Vector3F)
        If Element Is Nothing Then
            ' A BodyElementary texture converts through its Body's main frame, while a SimpleBody
            ' texture uses the element's own frame, matching the frames UpdateDirection writes
            ' into.
            SetDirectionLocal(Parent.MainReferenceSystem.ConvertDispFromGlobal(dGlo))
        Else
            SetDirectionLocal(Element.GetReferenceSystem().ConvertDispFromGlobal(dGlo))
        End If
    End Sub

    '''<summary>
    '''Imposta la direzione locale nel piano dell'elemento.
    '''</summary>
    Sub SetDirection(ByVal n1 As Node, ByVal n2 As Node)
        ' The vector is built from the two node positions in global coordinates, then taken into
        ' the local frame by SetDirectionGlobal.
        SetDirectionGlobal(New Vector3F(n2.GetAsVector3F(), n1.GetAsVector3F))
    End Sub

    '''<summary>
    '''Ruota il vettore Direction
    '''</summary>
    Public Sub Rotate(ByVal Angle As Single)
        ' The rotation turns the vector about the z axis of the local frame in which Direction is
        ' stored.
        Me.Direction.RotateAbout(Vector3F.AxisSpecification.z, Angle)
        Me.Type = TextureTypes.Direction ' Poichè la direzione viene ruotata, diventa custom
        UpdateQuota()
    End Sub

    '''<summary>
    '''Trasforma automaticamente il livello nel corrispettivo setore normale Single02.
    '''</summary>
    Function SetSingle02() As Boolean
        ' The Single layouts pair edges 0 and 2, and UpdateCornerEdgeQuota writes shares 0 to 3,
        ' so only four-node shapes are accepted. On False, Type, Direction and the shares are left
        ' untouched.
        If Element Is Nothing Then
            If Elementary.nCornerNodes <> 4 Then Return False
        Else
            If Element.nNodes <> 4 Then Return False
        End If
        Type = TextureTypes.Single02
        ' Type is assigned first because UpdateDirection and UpdateQuota both switch on it, and
        ' the direction is settled before the shares.
        UpdateDirection()
        UpdateQuota()
        Return True
    End Function

    '''<summary>
    '''Trasforma automaticamente il livello nel corrispettivo setore normale Single13.
    '''</summary>
    Function SetSingle13() As Boolean
        ' Same four-node rule as SetSingle02, here pairing edges 1 and 3.
        If Element Is Nothing Then
            If Elementary.nCornerNodes <> 4 Then Return False
        Else
            If Element.nNodes <> 4 Then Return False
        End If
        Type = TextureTypes.Single13
        UpdateDirection()
        UpdateQuota()
        Return True
    End Function

    '''<summary>
    '''Trasforma automaticamente il livello nel corrispettivo setore normale Uniform02.
    '''</summary>
    Sub SetUniform02()
        ' Unlike the Single setters, there is no node-count check, although UpdateCornerEdgeQuota
        ' still reads edges 0 to 3 and writes four shares.
        Type = TextureTypes.Uniform02
        UpdateDirection()
        UpdateQuota()
    End Sub

    '''<summary>
    '''Trasforma automaticamente il livello nel corrispettivo setore normale Uniform13.
    '''</summary>
    Sub SetUniform13()
        Type = TextureTypes.Uniform13
        UpdateDirection()
        UpdateQuota()
    End Sub

    '''<summary>
    '''Trasforma automaticamente il livello nel corrispettivo setore None.
    '''</summary>
    Sub SetNone()
        ' Only Type changes, and Direction and CustomEdgeQuota keep their last values.
        Type = TextureTypes.None
    End Sub

    Sub SetCustom(ByVal lw As System.Windows.Forms.ListView)
    End Sub

    '''<summary>
    '''Aggiorna livello custom
    '''</summary>
    Sub SetCustom()
        ' Parent is checked before Element. If neither is set the count stays 0, and the ReDim
        ' below leaves an empty share array.
        Dim NumCornerNodes As Integer = 0
        If Not Parent Is Nothing Then
            NumCornerNodes = Parent.nNodes
        ElseIf Not Element Is Nothing Then
            NumCornerNodes = Element.nNodes
        End If

        'Imposta il tipo Custom se non lo è già
        If Not Type = TextureTypes.Custom Then
            Type = TextureTypes.Custom
        End If

        'Ensures list of quotas is complete
        ReDim Preserve CustomEdgeQuota(NumCornerNodes - 1)

        'Edit quota of margins
        If ProportionalEdge Then
            ' Proportional mode replaces each kept share with its edge length over the total
            ' length of kept edges. For example, lengths 4,3,4,3 with shares 1,0,1,0 give a total
            ' of 8 and shares 0.5,0,0.5,0.
            Dim TotLen As Single = 0
            For i = 0 To NumCornerNodes - 1
                ' A zero share excludes that edge from the total and from the rewrite below, so
                ' zeros survive renormalisation.
                If CustomEdgeQuota(i) <> 0 Then TotLen += If(Element Is Nothing, Elementary.CornerEdgeLen(i), Element.Edge(i).Len())
            Next

            For i = 0 To NumCornerNodes - 1
                If CustomEdgeQuota(i) <> 0 Then
                    CustomEdgeQuota(i) = If(Element Is Nothing, Elementary.CornerEdgeLen(i), Element.Edge(i).Len()) / TotLen
                End If
            Next
        Else
            ' After the resize the array holds exactly NumCornerNodes entries, so the sum covers
            ' only real edges. For example, shares 2,0,1,1 sum to 4 and become 0.5,0,0.25,0.25.
            Dim quotaTotale As Single = CustomEdgeQuota.Sum
            For i = 0 To NumCornerNodes - 1
                If CustomEdgeQuota(i) <> 0 Then
                    CustomEdgeQuota(i) /= quotaTotale
                End If
            Next
        End If

    End Sub

    ''' <summary>
    ''' Stores the raw value without renormalising, and a later SetCustom rescales it. i must lie
    ''' within the current bounds of the share array.
    ''' </summary>
    Public Sub SetCustomEdge(i As Integer, quota As Single, prop As Boolean, news As Boolean)
        CustomEdgeQuota(i) = quota
        ProportionalEdge = prop
        NewSetting = news
    End Sub

    Sub SetCustom(ByVal quota As Single, ByVal nce As Integer)
    End Sub

    Sub AddCustom(ByVal ce As Integer)
    End Sub

    '''<summary>
    '''Costruito il level Custom, ne vengono inizializzate tutte le caratteristiche geometriche.
    '''</summary>
    Sub FinalizeCustom()
        ' Direction is settled before the shares, the same order the Set* methods use.
        UpdateDirection()
        updateQuota()
    End Sub

    '''<summary>
    '''Copia letteralmente il level s al level corrente.
    '''</summary>
    Sub CopyFrom(ByVal s As FloorTexture)
        ' CustomEdgeQuota gets its own copy of the shares. Element, Elementary
        ' and Parent become shared references, while Direction gets its own instance, so Rotate on
        ' one leaves the other alone.
        Me.Color = s.Color
        Me.CustomEdgeQuota = CType(s.CustomEdgeQuota.Clone(), Single())
        Me.Direction = New Vector3F(s.Direction)
        Me.Element = s.Element
        Me.Elementary = s.Elementary
        Me.ErrorState = s.ErrorState
        Me.NewSetting = s.NewSetting
        Me.Parent = s.Parent
        Me.ProportionalEdge = s.ProportionalEdge
        Me.Type = s.Type
    End Sub

    '''<summary>
    '''Cambia direzione texture
    '''</summary>
    Public Function SetType(ByVal ty As TextureTypes) As Boolean
        ' For the types listed, this returns the result of the matching setter. None and every
        ' type not listed match no case, so the function returns False and changes nothing.
        Select Case ty
            Case TextureTypes.Single02
                Return SetSingle02()

            Case TextureTypes.Single13
                Return SetSingle13()

            Case TextureTypes.Uniform02
                SetUniform02()
                Return True

            Case TextureTypes.Uniform13
                SetUniform13()
                Return True

            Case TextureTypes.Custom
                SetCustom()
                Return True

            Case TextureTypes.Direction
                ' Direction needs a vector, so it can only be set through SetDirection,
                ' SetDirectionGlobal, SetDirectionLocal or Rotate. This case just shows the
                ' message and returns False.
                ShowMsg(GetFromDictionary("FloorTexture", "FloorTexture_Msg001"), MsgBoxStyle.OkOnly, "3DMacro", False, False, -1)
                Return False

        End Select
    End Function

    '''<summary>
    '''Calcola la posizione della direzione del livello quando salvata come Type.Direction.
    '''</summary>
    Sub UpdateDirection()
        ' For None no case assigns P, so the freshly built P is what gets converted into
        ' Direction.
        Dim A As New Vector3F
        Dim B As New Vector3F
        Dim P As New Vector3F

        If Element Is Nothing Then

            'Calcola posizione del vettore Direction secondo le porzioni precostituite nel sistema
            Select Case Type
                Case TextureTypes.Direction
                    ' Raises a runtime error. SetDirectionLocal and Rotate therefore go straight
                    ' to UpdateQuota and never call this method.
                    Error 200

                Case TextureTypes.Single02
                    A.Assign(Elementary.CornerEdgeMidPoint(0))
                    B.Assign(Elementary.CornerEdgeMidPoint(2))
                    ' P is built from the midpoints of edges 0 and 2 and then halved, so Direction
                    ' follows the axis joining those opposite edges.
                    P.Assign(B, A)
                    P.Multiply(0.5)

                Case TextureTypes.Single13
                    A.Assign(Elementary.CornerEdgeMidPoint(1))
                    B.Assign(Elementary.CornerEdgeMidPoint(3))
                    P.Assign(B, A)
                    P.Multiply(0.5)

                ' Both Uniform layouts take the 0–2 axis, and Draw adds the perpendicular line
                ' itself.
                Case TextureTypes.Uniform02, TextureTypes.Uniform13
                    A.Assign(Elementary.CornerEdgeMidPoint(0))
                    B.Assign(Elementary.CornerEdgeMidPoint(2))
                    P.Assign(B, A)
                    P.Multiply(0.5)

                Case TextureTypes.Custom
                    ' Custom sets Direction to zero and leaves before the frame conversion below.
                    Direction.Assign(0, 0, 0)
                    Exit Sub
            End Select

            ' The vector is converted into the Body's main frame, the same frame
            ' SetDirectionGlobal uses when Element is Nothing.
            Direction.Assign(Parent.MainReferenceSystem.ConvertDispFromGlobal(P))

        Else

            'Calcola posizione del vettore Direction secondo le porzioni precostituite nel sistema
            Select Case Type
                ' Raises a runtime error, as in the branch above.
                Case TextureTypes.Direction
                    Error 200

                Case TextureTypes.Single02
                    A.Assign(Element.Edge(0).MidPoint)
                    B.Assign(Element.Edge(2).MidPoint)
                    P.Assign(B, A)
                    P.Multiply(0.5)

                Case TextureTypes.Single13
                    A.Assign(Element.Edge(1).MidPoint)
                    B.Assign(Element.Edge(3).MidPoint)
                    P.Assign(B, A)
                    P.Multiply(0.5)

                Case TextureTypes.Uniform02, TextureTypes.Uniform13
                    A.Assign(Element.Edge(0).MidPoint)
                    B.Assign(Element.Edge(2).MidPoint)
                    P.Assign(B, A)
                    P.Multiply(0.5)

                Case TextureTypes.Custom
                    Direction.Assign(0, 0, 0)
                    Exit Sub
            End Select

            ' Here the element's own reference frame is used, matching SetDirectionGlobal for
            ' SimpleBody textures.
            Direction.Assign(Element.GetReferenceSystem().ConvertDispFromGlobal(P))

        End If

    End Sub

    '''<summary>
    '''Routine grafica che disegna sullo schermo la texture del livello.
    '''</summary>
    Sub Draw(ByVal DXView As DXModelView)
        ' Both values are fractions of the line half-length d. With MinimumRadius 10, d is 9, each
        ' end tick steps back 2·0.2·9 = 3.6 along the line and 0.2·9 = 1.8 sideways.
        Dim epsTri As Single = 0.2 'No epsilon
        Dim epsQuad As Single = 0.2
        Dim PicColor As Integer = System.Drawing.Color.Brown.ToArgb
        ' Every vertex is lifted by dz above the surface height that ZPoint returns, so the lines
        ' sit over the floor.
        Dim dz As Single = 1.0

        Dim SimpleReferenceBody As SimpleBody = Element

        'Disegna la texture del SimpleBody
        If Not Element Is Nothing Then
            ' Custom draws a fixed star, and every other type, None included, draws lines along
            ' Direction.
            If Type <> TextureTypes.Custom Then

                'Disegna tipi speciali
                If ((Type = TextureTypes.Uniform02) Or (Type = TextureTypes.Uniform13)) Then
                    'Draw align arrows
                    Dim d As Single = 0.9 * Element.MinimumRadius
                    ' Direction is taken from the local to the global frame and scaled to d. A and
                    ' B are then placed at G plus and minus that vector, so the line spans 2d
                    ' through the centroid.
                    Dim NewOrientation As New Vector3F(Element.MainReferenceSystem.ConvertDispToGlobal(Direction))
                    NewOrientation.ScaleTo(d)
                    Dim A As Vector3F = New Vector3F(Element.G)
                    A.Sum(NewOrientation)
                    Dim B As Vector3F = New Vector3F(Element.G)
                    B.Subtr(NewOrientation)
                    ' In the computational-model view the whole marker is shifted by the rigid
                    ' displacement at G times the display scale, so it follows the deformed
                    ' element.
                    If Element.model.ShowComputationalModel Then
                        Dim CAmp As Vector3F = Element.CurrentPointRigidDisplacement(Element.G)
                        CAmp.Multiply(Element.model.DefScaleTotal)
                        A.Sum(CAmp)
                        B.Sum(CAmp)
                    End If
                    ' trid is perpendicular to the line within the plane defined with GlobalZ. A2
                    ' steps back from A and to one side, and B2 steps back from B to the other
                    ' side, so the two hooks point in opposite directions.
                    Dim trid As New Vector3F(RightHandTriad(NewOrientation, Element.MainReferenceSystem.GlobalZ))
                    trid.ScaleTo(epsQuad * d)
                    Dim A2 As New Vector3F(A)
                    A2.Subtr(NewOrientation.MultipliedBy(2.0F * epsTri))
                    A2.Sum(trid)
                    Dim B2 As New Vector3F(B)
                    B2.Sum(NewOrientation.MultipliedBy(2.0F * epsTri))
                    B2.Subtr(trid)
                    ' Each vertex takes the element's surface height at its own x,y, so the marker
                    ' follows a sloped floor.
                    A2.z = SimpleReferenceBody.ZPoint(A2.x, A2.y)
                    A.z = SimpleReferenceBody.ZPoint(A.x, A.y)
                    B.z = SimpleReferenceBody.ZPoint(B.x, B.y)
                    B2.z = SimpleReferenceBody.ZPoint(B2.x, B2.y)
                    ' The vertex order A2, A, B, B2 gives a three-segment polyline: a hook, the
                    ' main line, and a hook.
                    Dim V(3) As CustomVertex.PositionColored
                    V(0) = New CustomVertex.PositionColored(A2.x, A2.y, A2.z + dz, PicColor)
                    V(1) = New CustomVertex.PositionColored(A.x, A.y, A.z + dz, PicColor)
                    V(2) = New CustomVertex.PositionColored(B.x, B.y, B.z + dz, PicColor)
                    V(3) = New CustomVertex.PositionColored(B2.x, B2.y, B2.z + dz, PicColor)
                    DXView.drawLines(3, V, DXiView.MaterialEnum.mtUndefined)

                    ' The second line uses (-y, x), which is Direction turned 90° in the local
                    ' plane, so the Uniform types show a cross covering both edge pairs.
                    NewOrientation = New Vector3F(Element.MainReferenceSystem.ConvertDispToGlobal(New Vector3F(-Direction.y, Direction.x, 0)))
                    NewOrientation.ScaleTo(d)
                    A = New Vector3F(Element.G)
                    A.Sum(NewOrientation)
                    B = New Vector3F(Element.G)
                    B.Subtr(NewOrientation)
                    If Element.model.ShowComputationalModel Then
                        Dim CAmp As Vector3F = Element.CurrentPointRigidDisplacement(Element.G)
                        CAmp.Multiply(Element.model.DefScaleTotal)
                        A.Sum(CAmp)
                        B.Sum(CAmp)
                    End If
                    trid = New Vector3F(RightHandTriad(NewOrientation, Element.MainReferenceSystem.GlobalZ))
                    trid.ScaleTo(epsQuad * d)
                    A2 = New Vector3F(A)
                    A2.Subtr(NewOrientation.MultipliedBy(2.0F * epsTri))
                    A2.Sum(trid)
                    B2 = New Vector3F(B)
                    B2.Sum(NewOrientation.MultipliedBy(2.0F * epsTri))
                    B2.Subtr(trid)
                    A2.z = SimpleReferenceBody.ZPoint(A2.x, A2.y)
                    A.z = SimpleReferenceBody.ZPoint(A.x, A.y)
                    B.z = SimpleReferenceBody.ZPoint(B.x, B.y)
                    B2.z = SimpleReferenceBody.ZPoint(B2.x, B2.y)
                    V(0) = New CustomVertex.PositionColored(A2.x, A2.y, A2.z + dz, PicColor)
                    V(1) = New CustomVertex.PositionColored(A.x, A.y, A.z + dz, PicColor)
                    V(2) = New CustomVertex.PositionColored(B.x, B.y, B.z + dz, PicColor)
                    V(3) = New CustomVertex.PositionColored(B2.x, B2.y, B2.z + dz, PicColor)
                    DXView.drawLines(3, V, DXiView.MaterialEnum.mtUndefined)

                Else
                    ' Same single hooked line as the first half of the Uniform branch, used for
                    ' Single02, Single13, Direction and None.
                    Dim d As Single = 0.9 * Element.MinimumRadius
                    Dim NewOrientation As New Vector3F(Element.MainReferenceSystem.ConvertDispToGlobal(Direction))
                    NewOrientation.ScaleTo(d)
                    Dim A As Vector3F = New Vector3F(Element.G)
                    A.Sum(NewOrientation)
                    Dim B As Vector3F = New Vector3F(Element.G)
                    B.Subtr(NewOrientation)
                    If Element.model.ShowComputationalModel Then
                        Dim CAmp As Vector3F = Element.CurrentPointRigidDisplacement(Element.G)
                        CAmp.Multiply(Element.model.DefScaleTotal)
                        A.Sum(CAmp)
                        B.Sum(CAmp)
                    End If
                    Dim trid As New Vector3F(RightHandTriad(NewOrientation, Element.MainReferenceSystem.GlobalZ))
                    trid.ScaleTo(epsQuad * d)
                    Dim A2 As New Vector3F(A)
                    A2.Subtr(NewOrientation.MultipliedBy(2.0F * epsTri))
                    A2.Sum(trid)
                    Dim B2 As New Vector3F(B)
                    B2.Sum(NewOrientation.MultipliedBy(2.0F * epsTri))
                    B2.Subtr(trid)
                    A2.z = SimpleReferenceBody.ZPoint(A2.x, A2.y)
                    A.z = SimpleReferenceBody.ZPoint(A.x, A.y)
                    B.z = SimpleReferenceBody.ZPoint(B.x, B.y)
                    B2.z = SimpleReferenceBody.ZPoint(B2.x, B2.y)
                    Dim V(3) As CustomVertex.PositionColored
                    V(0) = New CustomVertex.PositionColored(A2.x, A2.y, A2.z + dz, PicColor)
                    V(1) = New CustomVertex.PositionColored(A.x, A.y, A.z + dz, PicColor)
                    V(2) = New CustomVertex.PositionColored(B.x, B.y, B.z + dz, PicColor)
                    V(3) = New CustomVertex.PositionColored(B2.x, B2.y, B2.z + dz, PicColor)
                    DXView.drawLines(3, V, DXiView.MaterialEnum.mtUndefined)

                End If

            Else
                'Draw a star

                Dim d As Single = 0.5 * Element.MinimumRadius 'Lunghezza
                ' The star's spokes are fixed in global x-y (north, east and the two diagonals)
                ' and do not follow Direction. The diagonals are normalised so that all spokes
                ' reach d.
                Dim x_1 As New Vector2F(0, 1, 0, False)  'Nord
                Dim x_2 As New Vector2F(1, 0, 0, False)  'Est
                Dim x_3 As New Vector2F(1, 1, 0, False) : x_3.Normalize() 'N-E
                Dim x_4 As New Vector2F(1, -1, 0, False) : x_4.Normalize() 'S-E

                ' The star is centred on the centroid's x,y, and its heights come from ZPoint
                ' below.
                Dim A As New Vector2F(Element.G.GetAsVector2F)

                If Element.model.ShowComputationalModel Then
                    Dim CAmp As Vector3F = Element.CurrentPointRigidDisplacement(Element.G)
                    CAmp.Multiply(Element.model.DefScaleTotal)
                    A.Sum(CAmp)
                End If

                ' B1 to B8 are the spoke ends at ±d: B1/B2 south and north, B3/B4 west and east,
                ' B5/B6 north-east and south-west, B7/B8 south-east and north-west.
                Dim B1 As New Vector2F(A)
                B1.Sum(x_1.MultipliedBy(-d))
                Dim B2 As New Vector2F(A)
                B2.Sum(x_1.MultipliedBy(d))
                Dim B3 As New Vector2F(A)
                B3.Sum(x_2.MultipliedBy(-d))
                Dim B4 As New Vector2F(A)
                B4.Sum(x_2.MultipliedBy(d))
                Dim B5 As New Vector2F(A)
                B5.Sum(x_3.MultipliedBy(d))
                Dim B6 As New Vector2F(A)
                B6.Sum(x_3.MultipliedBy(-d))
                Dim B7 As New Vector2F(A)
                B7.Sum(x_4.MultipliedBy(d))
                Dim B8 As New Vector2F(A)
                B8.Sum(x_4.MultipliedBy(-d))

                ' Each point takes its own surface height, then is lifted by dz when the vertices
                ' are built.
                Dim zA As Single = Element.ZPoint(A.x, A.y)
                Dim zB1 As Single = Element.ZPoint(B1.x, B1.y)
                Dim zB2 As Single = Element.ZPoint(B2.x, B2.y)
                Dim zB3 As Single = Element.ZPoint(B3.x, B3.y)
                Dim zB4 As Single = Element.ZPoint(B4.x, B4.y)
                Dim zB5 As Single = Element.ZPoint(B5.x, B5.y)
                Dim zB6 As Single = Element.ZPoint(B6.x, B6.y)
                Dim zB7 As Single = Element.ZPoint(B7.x, B7.y)
                Dim zB8 As Single = Element.ZPoint(B8.x, B8.y)
                Dim z = Element.G.z

                ' Eleven vertices make ten connected segments. The path runs back through A
                ' between spokes (B1-B2-A-B3-B4-A-B5-B6-A-B7-B8), so the return legs retrace half
                ' a spoke.
                Dim V(10) As CustomVertex.PositionColored
                V(0) = New CustomVertex.PositionColored(B1.x, B1.y, zB1 + dz, PicColor)
                V(1) = New CustomVertex.PositionColored(B2.x, B2.y, zB2 + dz, PicColor)
                V(2) = New CustomVertex.PositionColored(A.x, A.y, zA + dz, PicColor)
                V(3) = New CustomVertex.PositionColored(B3.x, B3.y, zB3 + dz, PicColor)
                V(4) = New CustomVertex.PositionColored(B4.x, B4.y, zB4 + dz, PicColor)
                V(5) = New CustomVertex.PositionColored(A.x, A.y, zA + dz, PicColor)
                V(6) = New CustomVertex.PositionColored(B5.x, B5.y, zB5 + dz, PicColor)
                V(7) = New CustomVertex.PositionColored(B6.x, B6.y, zB6 + dz, PicColor)
                V(8) = New CustomVertex.PositionColored(A.x, A.y, zA + dz, PicColor)
                V(9) = New CustomVertex.PositionColored(B7.x, B7.y, zB7 + dz, PicColor)
                V(10) = New CustomVertex.PositionColored(B8.x, B8.y, zB8 + dz, PicColor)
                DXView.drawLines(10, V, DXiView.MaterialEnum.mtUndefined)

            End If

        End If

    End Sub

    '''<summary>
    '''Popola una ListView di edge custom.
    '''</summary>
    Sub ShowEdgeQuota(ByVal lw As System.Windows.Forms.ListView)
    End Sub

    '''<summary>
    '''Assegna le quote alla texture e cmq in modo parametrico.
    '''</summary>
    Sub UpdateQuota(Optional ByVal Warn As System.Windows.Forms.ListBox = Nothing)
        'Viene chiamata dopo l'aggiornamento dei riferimenti di Element (sistema piano e perimetro)
        UpdateCornerEdgeQuota()
    End Sub

    '''<summary>
    '''Aggiorna le quote sugli spigoli del sistema texture custom.
    '''</summary>
    Public Sub UpdateCornerEdgeQuota()

        ' Each case writes shares 0 to 3 directly, so Element (or Elementary) must have at least
        ' four edges for the area-based types.
        If Element Is Nothing Then
            'Determina automaticamente gli spigoli (CornerEdgeQuota) nel caso il vettore sia vincolato.
            Select Case Type
                Case TextureTypes.Direction
                    ' Direction keeps whatever shares were set before, and the empty Direction
                    ' case in the Element branch has the same effect.
                    Exit Sub

                Case TextureTypes.Single02
                    If ProportionalEdge Then
                        Dim a, b As Single
                        a = Elementary.CornerEdgeSingleArea(0)
                        b = Elementary.CornerEdgeSingleArea(2)
                        ' Shares go to the opposite edges in proportion to their single-edge
                        ' areas. For example, a = 6 and b = 2 give 0.75, 0, 0.25, 0.
                        CustomEdgeQuota(0) = a / (a + b)
                        CustomEdgeQuota(1) = 0
                        CustomEdgeQuota(2) = b / (a + b)
                        CustomEdgeQuota(3) = 0
                    Else
                        CustomEdgeQuota(0) = 0.5
                        CustomEdgeQuota(1) = 0
                        CustomEdgeQuota(2) = 0.5
                        CustomEdgeQuota(3) = 0
                    End If

                Case TextureTypes.Single13
                    If ProportionalEdge Then
                        Dim a, b As Single
                        a = Elementary.CornerEdgeSingleArea(1)
                        b = Elementary.CornerEdgeSingleArea(3)
                        CustomEdgeQuota(0) = 0
                        CustomEdgeQuota(1) = a / (a + b)
                        CustomEdgeQuota(2) = 0
                        CustomEdgeQuota(3) = b / (a + b)
                    Else
                        CustomEdgeQuota(0) = 0
                        CustomEdgeQuota(1) = 0.5
                        CustomEdgeQuota(2) = 0
                        CustomEdgeQuota(3) = 0.5
                    End If

                ' All four edges share in proportion to their double-edge areas. For example,
                ' areas 1, 2, 3, 4 on edges 0 to 3 give 0.1, 0.2, 0.3, 0.4.
                Case TextureTypes.Uniform02, TextureTypes.Uniform13
                    If ProportionalEdge Then
                        Dim a, b, C, d As Single
                        a = Elementary.CornerEdgeDoubleArea(0)
                        b = Elementary.CornerEdgeDoubleArea(2)
                        C = Elementary.CornerEdgeDoubleArea(1)
                        d = Elementary.CornerEdgeDoubleArea(3)
                        Dim Tot As Single = a + C + b + d
                        CustomEdgeQuota(0) = a / Tot
                        CustomEdgeQuota(1) = C / Tot
                        CustomEdgeQuota(2) = b / Tot
                        CustomEdgeQuota(3) = d / Tot
                    Else
                        CustomEdgeQuota(0) = 0.25
                        CustomEdgeQuota(1) = 0.25
                        CustomEdgeQuota(2) = 0.25
                        CustomEdgeQuota(3) = 0.25
                    End If

                Case TextureTypes.Custom
                    ' Custom keeps the user's marked edges and only renormalises them through
                    ' SetCustom.
                    SetCustom()

            End Select
        Else
            'Determina automaticamente gli spigoli (CornerEdgeQuota) nel caso il vettore sia vincolato.
            Select Case Type
                ' An empty case leaves the shares untouched.
                Case TextureTypes.Direction

                Case TextureTypes.Single02
                    If ProportionalEdge Then
                        Dim a, b As Single
                        a = Element.EdgeSingleArea(0)
                        b = Element.EdgeSingleArea(2)
                        CustomEdgeQuota(0) = a / (a + b)
                        CustomEdgeQuota(1) = 0
                        CustomEdgeQuota(2) = b / (a + b)
                        CustomEdgeQuota(3) = 0
                    Else
                        CustomEdgeQuota(0) = 0.5
                        CustomEdgeQuota(1) = 0
                        CustomEdgeQuota(2) = 0.5
                        CustomEdgeQuota(3) = 0
                    End If

                Case TextureTypes.Single13
                    If ProportionalEdge Then
                        Dim a, b As Single
                        a = Element.EdgeSingleArea(1)
                        b = Element.EdgeSingleArea(3)
                        CustomEdgeQuota(0) = 0
                        CustomEdgeQuota(1) = a / (a + b)
                        CustomEdgeQuota(2) = 0
                        CustomEdgeQuota(3) = b / (a + b)
                    Else
                        CustomEdgeQuota(0) = 0
                        CustomEdgeQuota(1) = 0.5
                        CustomEdgeQuota(2) = 0
                        CustomEdgeQuota(3) = 0.5
                    End If

                Case TextureTypes.Uniform02, TextureTypes.Uniform13
                    If ProportionalEdge Then
                        Dim a, b, C, d As Single
                        a = Element.EdgeDoubleArea(0)
                        b = Element.EdgeDoubleArea(2)
                        C = Element.EdgeDoubleArea(1)
                        d = Element.EdgeDoubleArea(3)
                        Dim Tot As Single = a + C + b + d
                        CustomEdgeQuota(0) = a / Tot
                        CustomEdgeQuota(1) = C / Tot
                        CustomEdgeQuota(2) = b / Tot
                        CustomEdgeQuota(3) = d / Tot
                    Else
                        CustomEdgeQuota(0) = 0.25
                        CustomEdgeQuota(1) = 0.25
                        CustomEdgeQuota(2) = 0.25
                        CustomEdgeQuota(3) = 0.25
                    End If

                Case TextureTypes.Custom
                    ' Same delegation to SetCustom as in the Elementary branch.
                    SetCustom()
            End Select
        End If
    End Sub

    '''<summary>
    '''String a video che indica la texture applicata al livello.
    '''</summary>
    Public Function GetString() As String
        ' The labels are built from dictionary fragments joined with edge names, and the Uniform
        ' labels close with ")". Types with no case, None included, leave the result as Nothing.
        If Element Is Nothing Then
            Select Case Type
                Case TextureTypes.Direction
                    GetString = GetFromDictionary("FloorTexture", "FloorTexture_Msg002") & Direction.GetString(False, False)
                Case TextureTypes.Single02
                    GetString = GetFromDictionary("FloorTexture", "FloorTexture_Msg003") & Elementary.CornerEdgeName(0) & GetFromDictionary("FloorTexture", "FloorTexture_Msg004") & Elementary.CornerEdgeName(2)
                Case TextureTypes.Single13
                    GetString = GetFromDictionary("FloorTexture", "FloorTexture_Msg005") & Elementary.CornerEdgeName(1) & GetFromDictionary("FloorTexture", "FloorTexture_Msg006") & Elementary.CornerEdgeName(3)
                Case TextureTypes.Uniform02
                    GetString = GetFromDictionary("FloorTexture", "FloorTexture_Msg007") & Elementary.CornerEdgeName(0) & GetFromDictionary("FloorTexture", "FloorTexture_Msg008") & Elementary.CornerEdgeName(2) & ")"
                Case TextureTypes.Uniform13
                    GetString = GetFromDictionary("FloorTexture", "FloorTexture_Msg009") & Elementary.CornerEdgeName(1) & GetFromDictionary("FloorTexture", "FloorTexture_Msg010") & Elementary.CornerEdgeName(3) & ")"
                Case TextureTypes.Custom
                    GetString = GetFromDictionary("FloorTexture", "FloorTexture_Msg011")
            End Select
        Else
            ' Same layout as above, but with names taken from the SimpleBody's edges.
            Select Case Type
                Case TextureTypes.Direction
                    GetString = GetFromDictionary("FloorTexture", "FloorTexture_Msg012") & Direction.GetString(False, False)
                Case TextureTypes.Single02
                    GetString = GetFromDictionary("FloorTexture", "FloorTexture_Msg013") & Element.Edge(0).Name & GetFromDictionary("FloorTexture", "FloorTexture_Msg014") & Element.Edge(2).Name
                Case TextureTypes.Single13
                    GetString = GetFromDictionary("FloorTexture", "FloorTexture_Msg015") & Element.Edge(1).Name & GetFromDictionary("FloorTexture", "FloorTexture_Msg016") & Element.Edge(3).Name
                Case TextureTypes.Uniform02
                    GetString = GetFromDictionary("FloorTexture", "FloorTexture_Msg017") & Element.Edge(0).Name & GetFromDictionary("FloorTexture", "FloorTexture_Msg018") & Element.Edge(2).Name & ")"
                Case TextureTypes.Uniform13
                    GetString = GetFromDictionary("FloorTexture", "FloorTexture_Msg019") & Element.Edge(1).Name & GetFromDictionary("FloorTexture", "FloorTexture_Msg020") & Element.Edge(3).Name & ")"
                Case TextureTypes.Custom
                    GetString = GetFromDictionary("FloorTexture", "FloorTexture_Msg021")
            End Select
        End If
    End Function

    '''<summary>
    '''String semplificata a video che indica la texture applicata al livello.
    '''</summary>
    Public Function GetSimpleString() As String
        ' This method does not depend on Element or Elementary. Types with no case, None included,
        ' return Nothing.
        Select Case Type
            Case TextureTypes.Direction
                GetSimpleString = GetFromDictionary("FloorTexture", "FloorTexture_Msg022")
            Case TextureTypes.Single02
                GetSimpleString = GetFromDictionary("FloorTexture", "FloorTexture_Msg023")
            Case TextureTypes.Single13
                GetSimpleString = GetFromDictionary("FloorTexture", "FloorTexture_Msg024")
            Case TextureTypes.Uniform02
                GetSimpleString = GetFromDictionary("FloorTexture", "FloorTexture_Msg025")
            Case TextureTypes.Uniform13
                GetSimpleString = GetFromDictionary("FloorTexture", "FloorTexture_Msg026")
            Case TextureTypes.Custom
                GetSimpleString = GetFromDictionary("FloorTexture", "FloorTexture_Msg027")
        End Select
    End Function

    ''' <summary>
    ''' Returns 1 when Direction lies along local x only, 0 when it lies along local y only, and -1
    ''' otherwise. For example, (1, 0.00005) gives 1, (0, 2) gives 0, and (0.5, 0.5) or (0, 0) give
    ''' -1.
    ''' </summary>
    Function IsOrizzontalDirection(Optional ByVal tol As Single = 0.0001) As Integer
        If Math.Abs(Direction.x) > tol AndAlso Math.Abs(Direction.y) < tol Then
            'È orizzontale lungo x
            Return 1
        End If
        If Math.Abs(Direction.x) < tol AndAlso Math.Abs(Direction.y) > tol Then
            'È orizzontale lungo y
            Return 0
        End If
        ' The comparisons are strict, so a component exactly equal to tol fails both tests and
        ' yields -1.
        Return -1
    End Function


End Class
