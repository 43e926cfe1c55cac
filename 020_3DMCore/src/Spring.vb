' Models one spring of a wall element (panel, frame or interface) with two ends, each placed
' either on a single owner vertex or at a point between two owner vertices. The constructor stores
' the owner, type and indices, picks the constitutive model with SetSpringModel and creates a
' two-node drawing line; SetPoint then fills each end. Positions and displacements of the ends are
' interpolated linearly from the owner's vertices, and UpdatePolygons combines them with the
' display scale, the outward offset and the distribution factor VD to place the drawn line.
' Analysis results are read from the model's response tree using the owner's indices plus
' SpringType and SpringIndex. Serialize and inSerialize write and read tagged blocks, and the
' OutDistance block must come last.
Imports System.Drawing.Drawing2D
Imports System.Math
Imports System.Runtime.InteropServices
Imports Microsoft.DirectX.Direct3D
Imports Microsoft.VisualBasic.PowerPacks.Printing.Compatibility.VB6
''' <summary>
''' Every per-end array has 2 as its first bound. Index n = 0 or 1 selects the end, and for
''' interfaces it also matches Element(n) of the owning interface, as the overloads taking a
''' WallElement assume.
''' </summary>
Public Class Spring
    Inherits StructuralElement

    'Nuova struttura in cui maneggio le molle dei solidi 3D e anche quelle dei modelli che non le contemplano
    'in modo esplicito.
    'Una parete del 1°tipo (con 1 lato) ha 2N-2=2 molle , in cui ciascuna è individuata da 2 punti.
    'Pertanto le molle in cui inividuo CIASCUN lato sono sempre almeno 2 : contrariamente ai muri in cui
    'ogni lato è individuato SOLO da 2 punti.

    Private Const BFILE_VERTEXINDEX As Byte = 1
    ''' <summary>
    ''' Tag bytes that Serialize writes before each block. inSerialize switches on them, and
    ''' reaching BFILE_OUTDIST ends its loop, so the OutDistance block must stay the last one
    ''' written.
    ''' </summary>
    Private Const BFILE_DISTANCE As Byte = 2
    Private Const BFILE_LEN As Byte = 3 'Proprietà funzionali della molla
    Private Const BFILE_VD As Byte = 4
    Private Const BFILE_OUTDIST As Byte = 5

    Private Const BFILE_COMPANION As Byte = 6

    ''' <summary>
    ''' The element the spring belongs to. Its Type drives SetSpringModel, NodeDisplacements and
    ''' GetResponse, and its GetVertexForSpring resolves every index stored in VertexIndex.
    ''' </summary>
    Public Owner As WallElement
    ''' <summary>
    ''' VertexIndex(n, 0) and VertexIndex(n, 1) are the owner vertices that bound end n. The second
    ''' one is -1 when the end sits on a single vertex, and GetPointPosition, GetPointDisplacements
    ''' and ShowProps branch on that sign.
    ''' </summary>
    Public VertexIndex(1, 1) As Integer
    ''' <summary>
    ''' Measured from vertex (n, 0) toward vertex (n, 1). Divided by L(n), it gives the
    ''' interpolation ratio: Distance 0.5 with L 2 places the end a quarter of the way along.
    ''' </summary>
    Public Distance(1) As Single
    ''' <summary>
    ''' Length between the two vertices of end n, as computed in SetPoint from the vertex positions
    ''' without node offsets. The single-vertex overload sets it to 0.
    ''' </summary>
    Public L(1) As Single
    ''' <summary>
    ''' In UpdatePolygons, VD(i) is the fraction by which drawn end i is pulled toward the other
    ''' end. A nonzero value together with a companion switches on the displacement-consistency
    ''' branch.
    ''' </summary>
    Public VD(1) As Single 'Fattore di distribuzione della molla
    ''' <summary>
    ''' Offset along the owner's third local axis. UpdatePolygons converts it to global components
    ''' with ConvertDispToGlobal before adding it to the drawn end.
    ''' </summary>
    Public OutDistance(1) As Single
    ''' <summary>
    ''' Compared with Model.SpringType values. It selects the interface branch in SetSpringModel,
    ''' the response lookup in GetResponse, the direction in GetDirection and the mapping in
    ''' CorrenspondingInPlaneSpring.
    ''' </summary>
    Public SpringType As Integer
    ''' <summary>
    ''' Set only by SetSpringModel, and read by GetNParam and GetSpringModelString.
    ''' </summary>
    Public SpringModel As SpringModelType

    ''' <summary>
    ''' Key, together with SpringType, for GetSpringResponse. SpringRow is shown in ShowProps and
    ''' ElementIdString only when it is greater than 0.
    ''' </summary>
    Public SpringIndex As Integer
    Public SpringRow As Integer

    ''' <summary>
    ''' GetNParam maps these values to 0, 5, 3 and 13 parameters respectively.
    ''' </summary>
    Public Enum SpringModelType
        Elastic = 0
        ElastoPlastic = 1
        Coulomb = 2
        PMM = 3
    End Enum

    ''' <summary>
    ''' Assigned only through SetCompanion. UpdatePolygons reads the companion's elongation to split
    ''' the change in length between the two springs.
    ''' </summary>
    Public SpringCompanion As Spring 'Molla gemella solo per interfacce di più concios; NON è utilizzata presentemente

    ''' <summary>
    ''' Owner, model and SpringType must be assigned before SetSpringModel runs, because that method
    ''' reads Owner.Type, model.Elements and, for interfaces, SpringType.
    ''' </summary>
    Public Sub New(ByVal m As Model, ByVal own As WallElement, ByVal type As Integer, ByVal index As Integer, ByVal row As Integer)
        MyBase.New()
        model = m
        Owner = own
        SpringType = type
        SetSpringModel()
        SpringIndex = index
        SpringRow = row

        SpringCompanion = Nothing

        AttachedDrawings = New ElementAttachedDrawings(model, Me)
        ' Creates the line whose two nodes UpdatePolygons later writes as Polygon(0).
        AttachedDrawings.InitLines(BFILE_VERTEXINDEX, Polygon.WhatsInSourceElementType.ElementDrawing, 2, Color.Black)

    End Sub
    ''' <summary>
    ''' Picks the model by owner type. Panels use their shearing material. Frames get PMM for a PMM
    ''' interaction, otherwise Elastic for an HLE section material and ElastoPlastic for any other.
    ''' Interfaces combine the spring type with the neighbouring walls' materials, and every other
    ''' owner type gets Elastic.
    ''' </summary>
    Public Sub SetSpringModel()
        'procedura che ipotizza e acquisisce automaticamente il modello di molla utilizzato nell'analisi.
        'il codice è semplificato ma richiede attenzione e manutenzione
        Select Case Owner.Type
            Case etipo.Cpanel
                With CType(Owner, Panel)
                    ' A panel without Format uses the model's default panel template when one
                    ' exists, otherwise its own matShearing. A missing matShearing gives Coulomb,
                    ' while a default template without Shearing gives Elastic.
                    If .Format Is Nothing Then
                        If model.Elements.DefaultPanelTemplate Is Nothing Then
                            If .matShearing IsNot Nothing Then
                                If .matShearing.IsCoulomb Then
                                    SpringModel = SpringModelType.Coulomb
                                Else
                                    SpringModel = SpringModelType.Elastic
                                End If
                            Else
                                SpringModel = SpringModelType.Coulomb
                            End If
                        Else
                            If model.Elements.DefaultPanelTemplate.MasonryMaterial.Shearing IsNot Nothing Then

                                If model.Elements.DefaultPanelTemplate.MasonryMaterial.Shearing.IsCoulomb Then
                                    SpringModel = SpringModelType.Coulomb
                                Else
                                    SpringModel = SpringModelType.Elastic
                                End If
                            Else
                                SpringModel = SpringModelType.Elastic

                            End If
                        End If
                    Else
                        ' For masonry formats, an overriding material wins and ends the method.
                        ' Otherwise the template material decides: diag_linear when it has no
                        ' Shearing, IsCoulomb when it has one. Formats other than masonry or RC
                        ' wall leave SpringModel as it was, which is Elastic (value 0) on a new
                        ' instance.
                        If .Format.FormatType = formatType.MasonryPanel Then
                            If .OverridingFeatures IsNot Nothing AndAlso .OverridingFeatures.Material IsNot Nothing Then
                                If .OverridingFeatures.Material.diag_linear Then
                                    SpringModel = SpringModelType.Elastic
                                Else
                                    SpringModel = SpringModelType.Coulomb 'modello di Turnsek al punto crtico
                                End If
                                Exit Sub
                            End If
                            If CType(.Format, MasonryWallTemplate).MasonryMaterial.Shearing Is Nothing Then
                                If CType(.Format, MasonryWallTemplate).MasonryMaterial.diag_linear Then
                                    SpringModel = SpringModelType.Elastic
                                Else
                                    SpringModel = SpringModelType.Coulomb 'modello di Turnsek al punto crtico
                                End If
                                Exit Sub
                            Else
                                If CType(.Format, MasonryWallTemplate).MasonryMaterial.Shearing.IsCoulomb Then
                                    SpringModel = SpringModelType.Coulomb
                                Else
                                    SpringModel = SpringModelType.Elastic
                                End If
                            End If
                        ElseIf .Format.FormatType = formatType.RCWall Then
                            SpringModel = SpringModelType.Coulomb 'modello di Turnsek al punto crtico
                        End If
                    End If
                End With

            Case etipo.Ctelaio
                With CType(Owner, Frame)
                    ' The PMM interaction takes precedence over the section material check.
                    If .GetNMInteraction = FrameTemplate.NMInteractionType.PMM Then
                        SpringModel = SpringModelType.PMM
                    Else
                        If .GetSection.Material.GetSectionMaterialType = SectionMaterial.SectionMaterialType.HLE Then
                            SpringModel = SpringModelType.Elastic
                        Else
                            SpringModel = SpringModelType.ElastoPlastic
                        End If
                    End If
                End With
            Case etipo.Cintradosso
                With CType(Owner, _Interface)
                    ' Becomes true only when the interface's frame interaction is marked as a
                    ' foundation beam. The later transversal and sliding cases then treat the
                    ' beam's side specially.
                    Dim suoloFondaleGettoCLS As Boolean = False
                    If .FrameInteraction IsNot Nothing AndAlso .FrameInteraction.FoundationBeam = True Then
                        suoloFondaleGettoCLS = True
                    End If
                    ' Stays 0 when neither element is a foundation beam, so later tests then treat
                    ' side 0 as the beam. trave_fondazione_su_muratura is true only for HardRock
                    ' soil.
                    Dim quale_trave_fondazione As Integer
                    Dim trave_fondazione_su_muratura As Boolean
                    If suoloFondaleGettoCLS Then
                        If .Element(0).Type = etipo.CFoundationBeam Then
                            quale_trave_fondazione = 0
                        ElseIf .Element(1).Type = etipo.CFoundationBeam Then
                            quale_trave_fondazione = 1
                        End If
                        trave_fondazione_su_muratura = .FrameInteraction.FoundationFormat.SoilType = FoundationBeamType.SoilEnum.HardRock
                    End If


                    'calcolo della tendenza della interfaccia ad introdurre attrito o a slittare
                    Dim NO_FLEX_0 As Boolean = True
                    Dim NO_FLEX_1 As Boolean = True


                    Dim NO_SHEAR_0 As Boolean = True
                    Dim NO_SHEAR_1 As Boolean = True


                    ' With both transversal layers present, each side is judged only from its own
                    ' element. Otherwise any nonlinear side clears both flags. For example, with a
                    ' linear masonry panel at 0 and an RC wall at 1, the first case gives
                    ' NO_FLEX_0 true and NO_FLEX_1 false, while the second gives both false.
                    If .TransversalLayer0 And .TransversalLayer1 Then
                        If NO_FLEX_0 Then
                            ' The type test comes before the AndAlso, so the cast to FaceElement
                            ' only runs on panels or panel holes.
                            If (.Element(0).Type = etipo.Cpanel Or .Element(0).Type = etipo.Cpanelhole) AndAlso
                               CType(.Element(0), FaceElement).Format.FormatType = formatType.MasonryPanel Then
                                With CType(.Element(0), FaceElement).GetMasonryMaterial
                                    If Not .flex_linear Then NO_FLEX_0 = False
                                End With
                            End If
                        End If

                        ' The RC wall test is separate from the masonry test, so either one can
                        ' clear the flag.
                        If NO_FLEX_0 Then
                            If (.Element(0).Type = etipo.Cpanel Or .Element(0).Type = etipo.Cpanelhole) Then
                                With CType(.Element(0), FaceElement)
                                    If .Format.FormatType = formatType.RCWall Then
                                        NO_FLEX_0 = False
                                    End If
                                End With
                            End If
                        End If
                        'ripetuto per muro 1
                        If NO_FLEX_1 Then
                            If (.Element(1).Type = etipo.Cpanel Or .Element(1).Type = etipo.Cpanelhole) AndAlso
                               CType(.Element(1), FaceElement).Format.FormatType = formatType.MasonryPanel Then
                                With CType(.Element(1), FaceElement).GetMasonryMaterial
                                    If Not .flex_linear Then NO_FLEX_1 = False
                                End With
                            End If
                        End If

                        If NO_FLEX_1 Then
                            If (.Element(1).Type = etipo.Cpanel Or .Element(1).Type = etipo.Cpanelhole) Then
                                With CType(.Element(1), FaceElement)
                                    If .Format.FormatType = formatType.RCWall Then
                                        NO_FLEX_1 = False
                                    End If
                                End With
                            End If
                        End If

                    Else 'Non posso distinguere diagonali sui due lati-- Analogo uso di visibilita delle molle generiche set a true del piano intradosso
                        ' A single flag collects the result from both elements and is copied to
                        ' both sides at the end.
                        Dim NO_FLEX As Boolean = True
                        'Cerco se in uno dei muri vi sia risposta non lineare
                        If NO_FLEX Then
                            'elimino i muri non coinvolti
                            If (.Element(0).Type = etipo.Cpanel Or .Element(0).Type = etipo.Cpanelhole) AndAlso
                                    CType(.Element(0), FaceElement).Format.FormatType = formatType.MasonryPanel Then
                                With CType(.Element(0), FaceElement).GetMasonryMaterial
                                    If Not .flex_linear Then NO_FLEX = False
                                End With
                            End If
                        End If

                        If NO_FLEX Then
                            If (.Element(0).Type = etipo.Cpanel Or .Element(0).Type = etipo.Cpanelhole) Then
                                With CType(.Element(0), FaceElement)
                                    If .Format.FormatType = formatType.RCWall Then
                                        NO_FLEX = False
                                    End If
                                End With
                            End If
                        End If

                        'ripetuto per muro 1
                        If NO_FLEX Then
                            If (.Element(1).Type = etipo.Cpanel Or .Element(1).Type = etipo.Cpanelhole) AndAlso
                                    CType(.Element(1), FaceElement).Format.FormatType = formatType.MasonryPanel Then
                                With CType(.Element(1), FaceElement).GetMasonryMaterial
                                    If Not .flex_linear Then NO_FLEX = False
                                End With
                            End If
                        End If

                        If NO_FLEX Then
                            If (.Element(1).Type = etipo.Cpanel Or .Element(1).Type = etipo.Cpanelhole) Then
                                With CType(.Element(1), FaceElement)
                                    If .Format.FormatType = formatType.RCWall Then
                                        NO_FLEX = False
                                    End If
                                End With
                            End If
                        End If


                        NO_FLEX_0 = NO_FLEX
                        NO_FLEX_1 = NO_FLEX
                    End If

                    'Sliding
                    Dim SLIDE_0 As Boolean = False
                    Dim SLIDE_1 As Boolean = False

                    If .SlidingLayer0 And .SlidingLayer1 Then
                        If Not SLIDE_0 Then
                            If (.Element(0).Type = etipo.Cpanel Or .Element(0).Type = etipo.Cpanelhole) AndAlso
                                  CType(.Element(0), FaceElement).Format.FormatType = formatType.MasonryPanel Then
                                With CType(.Element(0), FaceElement).GetMasonryMaterial
                                    If .sliding_enabled OrElse .sliding_enabled_y Then SLIDE_0 = True
                                End With
                            End If
                        End If
                        'ripetuto per muro 1
                        If Not SLIDE_1 Then
                            If (.Element(1).Type = etipo.Cpanel Or .Element(1).Type = etipo.Cpanelhole) AndAlso
                                  CType(.Element(1), FaceElement).Format.FormatType = formatType.MasonryPanel Then
                                With CType(.Element(1), FaceElement).GetMasonryMaterial
                                    If .sliding_enabled OrElse .sliding_enabled_y Then SLIDE_1 = True
                                End With
                            End If
                        End If

                    Else
                        'Non posso distinguere diagonali sui due lati
                        Dim SLIDE As Boolean = False
                        ' In this branch a sliding-enabled panel on either side makes both sides
                        ' slide.
                        If Not SLIDE_0 Then
                            If ((.Element(0).Type = etipo.Cpanel Or .Element(0).Type = etipo.Cpanelhole) AndAlso
                                  CType(.Element(0), FaceElement).Format.FormatType = formatType.MasonryPanel) Then
                                With CType(.Element(0), FaceElement).GetMasonryMaterial
                                    If .sliding_enabled OrElse .sliding_enabled_y Then SLIDE = True
                                End With
                            End If
                        End If
                        'ripetuto per muro 1
                        If Not SLIDE_1 Then
                            If ((.Element(1).Type = etipo.Cpanel Or .Element(1).Type = etipo.Cpanelhole) AndAlso
                                  CType(.Element(1), FaceElement).Format.FormatType = formatType.MasonryPanel) Then
                                With CType(.Element(1), FaceElement).GetMasonryMaterial
                                    If .sliding_enabled OrElse .sliding_enabled_y Then SLIDE = True
                                End With
                            End If
                        End If
                        SLIDE_0 = SLIDE
                        SLIDE_1 = SLIDE
                    End If

                    ' Transversal springs are Elastic on a flexurally linear side and
                    ' ElastoPlastic otherwise. On the foundation-beam side the soil decides
                    ' instead: Transv0 with the beam as element 0 on HardRock is Elastic even when
                    ' NO_FLEX_0 is false. Spring types not listed here keep the previous
                    ' SpringModel.
                    Select Case SpringType
                        Case Model.SpringType.Transv0, Model.SpringType.TransvOut0
                            'caso trattato doppiamente: molla dell'interfaccia e molla del suolo di fondazione
                            If suoloFondaleGettoCLS Then
                                If quale_trave_fondazione = 0 Then
                                    If trave_fondazione_su_muratura Then
                                        SpringModel = SpringModelType.Elastic
                                    Else
                                        SpringModel = SpringModelType.ElastoPlastic
                                    End If
                                ElseIf NO_FLEX_0 Then
                                    SpringModel = SpringModelType.Elastic
                                Else
                                    SpringModel = SpringModelType.ElastoPlastic
                                End If
                            Else
                                If NO_FLEX_0 Then
                                    SpringModel = SpringModelType.Elastic
                                Else
                                    SpringModel = SpringModelType.ElastoPlastic
                                End If
                            End If
                        Case Model.SpringType.Transv1, Model.SpringType.TransvOut1
                            'caso trattato doppiamente: molla dell'interfaccia e molla del suolo di fondazione
                            If suoloFondaleGettoCLS Then
                                If quale_trave_fondazione = 1 Then
                                    If trave_fondazione_su_muratura Then
                                        SpringModel = SpringModelType.Elastic
                                    Else
                                        SpringModel = SpringModelType.ElastoPlastic
                                    End If
                                ElseIf NO_FLEX_1 Then
                                    SpringModel = SpringModelType.Elastic
                                Else
                                    SpringModel = SpringModelType.ElastoPlastic
                                End If
                            Else
                                If NO_FLEX_1 Then
                                    SpringModel = SpringModelType.Elastic
                                Else
                                    SpringModel = SpringModelType.ElastoPlastic
                                End If
                            End If
                        ' Sliding springs become Coulomb only when their side can slide and is not
                        ' the foundation-beam side; otherwise they are Elastic.
                        Case Model.SpringType.Sliding0
                            If SLIDE_0 And Not (suoloFondaleGettoCLS And quale_trave_fondazione = 0) Then
                                SpringModel = SpringModelType.Coulomb
                            Else
                                SpringModel = SpringModelType.Elastic
                            End If

                        Case Model.SpringType.Sliding1
                            If SLIDE_1 And Not (suoloFondaleGettoCLS And quale_trave_fondazione = 1) Then
                                SpringModel = SpringModelType.Coulomb
                            Else
                                SpringModel = SpringModelType.Elastic
                            End If

                        Case Model.SpringType.SlidingOut0
                            If SLIDE_0 And Not (suoloFondaleGettoCLS And quale_trave_fondazione = 0) Then
                                SpringModel = SpringModelType.Coulomb
                            Else
                                SpringModel = SpringModelType.Elastic
                            End If

                        Case Model.SpringType.SlidingOut1
                            If SLIDE_1 And Not (suoloFondaleGettoCLS And quale_trave_fondazione = 1) Then
                                SpringModel = SpringModelType.Coulomb
                            Else
                                SpringModel = SpringModelType.Elastic
                            End If
                    End Select
                End With
            Case Else
                SpringModel = SpringModelType.Elastic

        End Select

    End Sub

    ''' <summary>
    ''' L is measured between the two owner vertices, so those vertices must already exist when this
    ''' is called. n must be 0 or 1.
    ''' </summary>
    Public Sub SetPoint(ByVal n As Integer, ByVal point0 As Integer, ByVal point1 As Integer,
                        ByVal dist As Single, ByVal vdist As Single, ByVal outdist As Single)

        VertexIndex(n, 0) = point0
        VertexIndex(n, 1) = point1
        Distance(n) = dist
        OutDistance(n) = outdist
        L(n) = model.InfoProvider.DistanceBetween(Owner.GetVertexForSpring(point0),
                                                  Owner.GetVertexForSpring(point1))
        VD(n) = vdist
    End Sub
    ''' <summary>
    ''' Leaves VD(n) and OutDistance(n) unchanged, which means 0 on a new instance.
    ''' </summary>
    Public Sub SetPoint(ByVal n As Integer, ByVal point0 As Integer)

        VertexIndex(n, 0) = point0
        VertexIndex(n, 1) = -1 'Se per errore si fa riferimento all'indice 1, meglio avere un errore
        'critico randomico in run time che un comportamento inconsistente
        Distance(n) = 0
        L(n) = 0
    End Sub
    Public Sub SetCompanion(ByVal s As Spring)
        SpringCompanion = s
    End Sub


    ''' <summary>
    ''' A single-vertex end returns that vertex, plus its node offset unless IgnoreNodeOffset is
    ''' set. A two-vertex end interpolates between the two offset vertices with Distance/L, where L
    ''' is the length without offsets, so the point keeps the same fraction along the offset
    ''' segment.
    ''' </summary>
    Public Sub GetPointPosition(ByVal n As Integer, ByRef x As Single, ByRef y As Single, ByRef z As Single,
                                Optional IgnoreNodeOffset As Boolean = False)

        If VertexIndex(n, 1) < 0 Then
            Owner.GetVertexForSpring(VertexIndex(n, 0)).GetCoords(x, y, z)
            If Not IgnoreNodeOffset Then
                Dim n0 As NodeOffset
                n0 = Owner.GetNodeOffsetForSpringVertex(VertexIndex(n, 0))
                x = x + n0.DX
                y = y + n0.DY
                z = z + n0.DZ
            End If
        Else
            Dim n0 As NodeOffset
            Dim x0, y0, z0, x1, y1, z1 As Single

            Owner.GetVertexForSpring(VertexIndex(n, 0)).GetCoords(x0, y0, z0)
            If Not IgnoreNodeOffset Then
                n0 = Owner.GetNodeOffsetForSpringVertex(VertexIndex(n, 0))
                x0 = x0 + n0.DX
                y0 = y0 + n0.DY
                z0 = z0 + n0.DZ
            End If

            Owner.GetVertexForSpring(VertexIndex(n, 1)).GetCoords(x1, y1, z1)
            If Not IgnoreNodeOffset Then
                n0 = Owner.GetNodeOffsetForSpringVertex(VertexIndex(n, 1))
                x1 = x1 + n0.DX
                y1 = y1 + n0.DY
                z1 = z1 + n0.DZ
            End If

            ' Example: x0 = 0, x1 = 4, Distance 1 and L 4 give x = 1.
            x = x0 + (x1 - x0) * Distance(n) / L(n)
            y = y0 + (y1 - y0) * Distance(n) / L(n)
            z = z0 + (z1 - z0) * Distance(n) / L(n)
        End If

    End Sub
    ''' <summary>
    ''' The owner must be an interface. Element(0) selects end 0, and any other element, even one
    ''' not on the interface, selects end 1.
    ''' </summary>
    Public Function GetPointPosition(ByVal el As WallElement, Optional IgnoreNodeOffset As Boolean = False) As BaseLyr.Vector3F
        Dim index As Integer
        If Owner.GetAsInterface().Element(0) Is el Then
            index = 0
        Else
            index = 1
        End If
        Dim x, y, z As Single
        GetPointPosition(index, x, y, z, IgnoreNodeOffset)
        Return New BaseLyr.Vector3F(x, y, z)
    End Function


    ''' <summary>
    ''' Each end gets an undeformed point (xp1) and a deformed point (xp). The deformed point is the
    ''' undeformed position plus the global out-of-plane offset plus DefScaleTotal times the end
    ''' displacement. The final loop then pulls each drawn end toward the other by psmall.
    ''' </summary>
    Public Overrides Sub UpdatePolygons(Optional ByVal Undeformed As Boolean = False)
        Dim x0, y0, z0 As Single
        Dim dx, dy, dz As Single
        Dim dvx, dvy, dvz As Single
        Dim xp1(1), yp1(1), zp1(1) As Single
        Dim dxd(1), dyd(1), dzd(1) As Single
        Dim xp(1), yp(1), zp(1) As Single

        Dim Ln0, Ln As Single
        Dim LSC As Single
        Dim dVƒ As Single
        Dim dVs As Single
        Dim VD_companion As Single

        Dim psmall As Single


        AttachedDrawings.Polygon(0).BeginEdit()
        For i = 0 To 1
            GetPointPosition(i, x0, y0, z0)
            xp1(i) = x0
            yp1(i) = y0
            zp1(i) = z0
            ' Converts the offset (0, 0, OutDistance) from local axes to global components.
            Owner.ConvertDispToGlobal(0, 0, OutDistance(i), dx, dy, dz)
            GetPointDisplacements(i, dvx, dvy, dvz)
            ' DefScaleTotal magnifies the displacements for display: dvx 0.002 with scale 100
            ' moves the point by 0.2.
            xp(i) = x0 + dx + model.DefScaleTotal() * dvx
            yp(i) = y0 + dy + model.DefScaleTotal() * dvy
            zp(i) = z0 + dz + model.DefScaleTotal() * dvz


        Next
        'CONSISTENZA SPOSTAMENTO
        If SpringCompanion IsNot Nothing AndAlso (VD(0) <> 0 Or VD(1) <> 0) Then

            Dim trovato_interazione_nel_frame As Boolean = False
            Dim Frame As Frame = Nothing
            ' Frame data is used only when the model enables it and the owner is an interface that
            ' has a frame interaction.
            If model.UseFrameDataForInteractingSprings And Owner.Type = etipo.Cintradosso Then
                If Owner.GetAsInterface().FrameInteraction IsNot Nothing Then
                    trovato_interazione_nel_frame = True
                    Frame = Owner.GetAsInterface().FrameInteraction
                End If
            End If
            Ln0 = Sqrt((xp1(1) - xp1(0)) ^ 2 + (yp1(1) - yp1(0)) ^ 2 + (zp1(1) - zp1(0)) ^ 2)

            ' The part of the undeformed length not covered by the two distribution factors. For
            ' example, Ln0 = 2, VD(0) = 0.25 and VD(1) = 0 give dVƒ = 1.5.
            dVƒ = Ln0 * (1 - VD(1) - VD(0))

            VD_companion = SpringCompanion.VD(1)
            VD_companion = SpringCompanion.VD(0)
            ' Deformed length between the two displaced ends, offsets included.
            Ln = Sqrt((xp(1) - xp(0)) ^ 2 + (yp(1) - yp(0)) ^ 2 + (zp(1) - zp(0)) ^ 2)


            If trovato_interazione_nel_frame Then
                Dim n As Integer
                ' Uses the end with a nonzero VD, preferring end 0 when both are nonzero.
                If VD(0) <> 0 Then
                    n = 0
                Else
                    n = 1
                End If
                'We want the loaded spring to yield in presence of tension ( this is a logical prerequisite)
                'We also want the cantilever configuration to be yield 
                'Our assumption is that for an infinitely thin beam, both situations are guaranteed
                Dim x2, y2, z2 As Single
                GetPointPosition(n, x2, y2, z2)
                ' Distance from the undeformed end n to the deformed opposite end, minus the
                ' undeformed length between the two ends.
                LSC = Sqrt((xp(1 - n) - xp1(n)) ^ 2 + (yp(1 - n) - yp1(n)) ^ 2 + (zp(1 - n) - zp1(n)) ^ 2) -
                    Sqrt((xp1(1 - n) - xp1(n)) ^ 2 + (yp1(1 - n) - yp1(n)) ^ 2 + (zp1(1 - n) - zp1(n)) ^ 2)
                'Lunghezza molla con inclinazione due volte angolo Teta: quando θ=0 LSC=0...

                Dim proiezione As Single = BaseLyr.UtilBase.DistanceBetween(x2, y2, z2, Frame.Node(0).x, Frame.Node(0).y, Frame.Node(0).z)
                ' proiezione is the distance from end n to the frame's node 0. The frame's current
                ' shearing abscissa at that distance is subtracted for end 0 and added for end 1.
                Dim YInterpolated As Single = Frame.CurrentYShearingAbscissa(proiezione)
                'We are on an intermediate spring whereas in the formula we needed the displacement of the top or the bottom of the full configuration
                If n = 0 Then
                    dVs = LSC - YInterpolated
                Else
                    dVs = LSC + YInterpolated
                End If

            Else
                ' Splits the change in length between this spring and its companion in proportion
                ' to their elongations, or in halves when both are zero. For example, a change of
                ' 0.3 with elongations 0.1 and 0.2 gives dVs = 0.1.
                If Me.CurrentElongation() + SpringCompanion.CurrentElongation() = 0 Then
                    dVs = (Ln - Ln0) / 2
                Else
                    'Please note that we are working in displacements........
                    dVs = (Ln - Ln0) * (CurrentElongation() / (CurrentElongation() + SpringCompanion.CurrentElongation()))
                End If
            End If
        End If

        For i = 0 To 1
            'Verifica per puntelli e tiranti 10.02.2019

            If VD(i) <> 0 AndAlso SpringCompanion IsNot Nothing Then
                ' The fraction of the deformed length by which end i moves toward the other end.
                ' For example, Ln 2, dVƒ 1.5 and dVs 0.1 give psmall 0.2.
                psmall = (Ln - dVƒ - dVs) / Ln
            Else
                psmall = VD(i)
            End If
            ' A psmall of 0 keeps the deformed end where it is, and 0.5 moves it to the midpoint
            ' of the deformed line.
            dxd(i) = xp(i) * (1 - psmall) + xp(1 - i) * psmall
            dyd(i) = yp(i) * (1 - psmall) + yp(1 - i) * psmall
            dzd(i) = zp(i) * (1 - psmall) + zp(1 - i) * psmall
        Next

        ' Writes both nodes of the line opened for editing by BeginEdit at the start of the
        ' method.
        For i = 0 To 1
            AttachedDrawings.Polygon(0).SetNode(i, dxd(i), dyd(i), dzd(i))
        Next

    End Sub
    Public Sub Draw(ByVal DXView As DXModelView, ByVal DrawingMode As MainModelDrawer.DrawingModeType)
        AttachedDrawings.Drawed = False
        AttachedDrawings.Draw(DXView, DrawingMode)
    End Sub
    ''' <summary>
    ''' CSpring sets springs apart from the owner types (panel, frame, interface) tested elsewhere
    ''' in this class.
    ''' </summary>
    Public Overrides ReadOnly Property Type() As Integer
        Get
            Return etipo.CSpring
        End Get
    End Property


    ''' <summary>
    ''' Shows the spring's own data and links to its owner, companion and in-plane counterpart, then
    ''' one group per end, then the direction components from GetDirection.
    ''' </summary>
    Public Overrides Sub ShowProps(ByVal lst As EditableListView)
        lst.SetElement(Me)
        lst.BeginUpdate()
        MyBase.ShowProps(lst)
        lst.AddGroup(lang3dm.Language.GetFromDictionary("Spring", "Spring_Msg001"))
        lst.AddElementLinkItem(lang3dm.Language.GetFromDictionary("Spring", "Spring_Msg002"), Me) '"Molla ")
        lst.AddElementLinkItem(lang3dm.Language.GetFromDictionary("Spring", "Spring_Msg003"), Owner)
        lst.AddShowItem(lang3dm.Language.GetFromDictionary("Spring", "Spring_Msg004"), GetSpringModelString, 0)
        lst.AddShowItem(lang3dm.Language.GetFromDictionary("Spring", "Spring_Msg005"), SpringType, 0)
        lst.AddShowItem(lang3dm.Language.GetFromDictionary("Spring", "Spring_Msg006"), SpringIndex, 0)
        If SpringRow > 0 Then lst.AddShowItem(lang3dm.Language.GetFromDictionary("Spring", "Spring_Msg007"), SpringRow, 0)
        If SpringCompanion IsNot Nothing Then
            lst.AddElementLinkItem(lang3dm.Language.GetFromDictionary("Spring", "Spring_Msg008"), SpringCompanion)
        End If
        If CorrenspondingInPlaneSpring() IsNot Nothing Then
            lst.AddElementLinkItem(lang3dm.Language.GetFromDictionary("Spring", "Spring_Msg009"), CorrenspondingInPlaneSpring())
        End If


        For i As Integer = 0 To 1
            If i = 0 Then
                lst.AddGroup(lang3dm.Language.GetFromDictionary("Spring", "Spring_Msg010"))
            Else
                lst.AddGroup(lang3dm.Language.GetFromDictionary("Spring", "Spring_Msg011"))
            End If
            Dim p0 As PointOfElement = Owner.GetVertexForSpring(VertexIndex(i, 0))
            Dim p1 As PointOfElement
            If VertexIndex(i, 1) < 0 Then
                p1 = Nothing
            Else
                p1 = Owner.GetVertexForSpring(VertexIndex(i, 1))
            End If

            ' A single-vertex end, or one at zero distance, shows only its vertex and element.
            ' Otherwise the two nodes and their shared element are shown when both vertices come
            ' from the same element, and a message replaces them when they do not.
            If p1 Is Nothing Or Distance(i) = 0 Then
                lst.AddShowItem(lang3dm.Language.GetFromDictionary("Spring", "Spring_Msg012"), p0.ElementName, model.InfoProvider.ElementTypeIcon(etipo.CVertexData))
                lst.AddElementLinkItem(lang3dm.Language.GetFromDictionary("Spring", "Spring_Msg013"), p0.GetElement)
            Else
                If Source(i, 0) Is Source(i, 1) Then
                    lst.AddShowItem(lang3dm.Language.GetFromDictionary("Spring", "Spring_Msg014"), Node(i, 0).ElementName, 0)
                    lst.AddShowItem(lang3dm.Language.GetFromDictionary("Spring", "Spring_Msg015"), Node(i, 1).ElementName, 0)
                    lst.AddElementLinkItem(lang3dm.Language.GetFromDictionary("Spring", "Spring_Msg016"), Source(i, 0))
                Else
                    lst.AddShowItem(lang3dm.Language.GetFromDictionary("Spring", "Spring_Msg017"), lang3dm.Language.GetFromDictionary("Spring", "Spring_Msg018"), 0)
                End If
                ' The label takes node 0's name because Distance is measured from that node.
                lst.AddShowItem(lang3dm.Language.GetFromDictionary("Spring", "Spring_Msg019") & Node(i, 0).ElementName, BaseLyr.UtilBase.FormatStd(Distance(i)), 0)
                lst.AddShowItem(lang3dm.Language.GetFromDictionary("Spring", "Spring_Msg020"), BaseLyr.UtilBase.FormatStd(L(i)), 0)
                lst.AddShowItem(lang3dm.Language.GetFromDictionary("Spring", "Spring_Msg021"), BaseLyr.UtilBase.FormatStd(OutDistance(i)), 0)
            End If
        Next

        lst.AddGroup(lang3dm.Language.GetFromDictionary("Spring", "Spring_Msg022"))
        Dim nx, ny, nz As Single
        GetDirection(nx, ny, nz)
        lst.AddShowItem("nx", nx, 0)
        lst.AddShowItem("ny", ny, 0)
        lst.AddShowItem("nz", nz, 0)
        lst.EndUpdate()
    End Sub
    ''' <summary>
    ''' Applies to the nodal displacements, in the owner's local axes, the same Distance/L ratio
    ''' used by GetPointPosition. For example, uxi 0.01, uxj 0.03 and ratio 0.25 give ux 0.015.
    ''' </summary>
    Public Sub GetPointDisplacements(ByVal i As Integer, ByRef ux As Single, ByRef uy As Single, ByRef uz As Single)
        'ux,uy,uz misurati in locale
        Dim rapp_d As Single
        rapp_d = Distance(i) / L(i)
        Dim uxi, uyi, uzi As Single
        NodeDisplacements(i, 0, uxi, uyi, uzi)

        If VertexIndex(i, 1) >= 0 Then
            Dim uxj, uyj, uzj As Single
            NodeDisplacements(i, 1, uxj, uyj, uzj)
            ux = uxi * (1 - rapp_d) + uxj * rapp_d
            uy = uyi * (1 - rapp_d) + uyj * rapp_d
            uz = uzi * (1 - rapp_d) + uzj * rapp_d
        Else
            ux = uxi
            uy = uyi
            uz = uzi
        End If
    End Sub
    ''' <summary>
    ''' Chooses the end the same way as GetPointPosition(el).
    ''' </summary>
    Public Function GetPointDisplacements(ByVal el As WallElement) As BaseLyr.Vector3F
        Dim index As Integer
        If Owner.GetAsInterface().Element(0) Is el Then
            index = 0
        Else
            index = 1
        End If
        Dim x, y, z As Single
        GetPointDisplacements(index, x, y, z)
        Return New BaseLyr.Vector3F(x, y, z)
    End Function
    ''' <summary>
    ''' Panels accept only j = 0 and raise error 200 otherwise, so panel springs must use
    ''' single-vertex ends. Interfaces accept both vertices, and any other owner type raises error
    ''' 200.
    ''' </summary>
    Private Sub NodeDisplacements(ByVal i As Integer, ByVal j As Integer,
                              ByRef ux As Single, ByRef uy As Single, ByRef uz As Single)
        'ux,uy,uz misurate in locale
        Select Case Owner.Type
            Case etipo.Cpanel
                If j > 0 Then Error 200
                ux = Owner.GetAsPanel().CurrentXDeformation(VertexIndex(i, j)) ' NOTA: proiezione estremi vale solo per la molla sull'asse centrale
                uy = Owner.GetAsPanel().CurrentYDeformation(VertexIndex(i, j))
                uz = Owner.GetAsPanel().CurrentZDeformation(VertexIndex(i, j))
            Case etipo.Cintradosso
                ux = Owner.GetAsInterface().CurrentXDeformation(VertexIndex(i, j))
                uy = Owner.GetAsInterface().CurrentYDeformation(VertexIndex(i, j))
                uz = Owner.GetAsInterface().CurrentZDeformation(VertexIndex(i, j))
            Case Else
                Error 200
        End Select
    End Sub

    ''' <summary>
    ''' Node and Source resolve the vertex (indice_lato, j) through the owner to its point and to
    ''' the element it belongs to.
    ''' </summary>
    Public Function Node(ByVal indice_lato As Integer, ByVal j As Integer) As LinearPoint
        Return Owner.GetVertexForSpring(VertexIndex(indice_lato, j)).GetPoint
    End Function
    Public Function Source(ByVal indice_lato As Integer, ByVal j As Integer) As WallElement
        Return Owner.GetVertexForSpring(VertexIndex(indice_lato, j)).GetElement
    End Function


    ''' <summary>
    ''' Returns 0 when there is no current analysis, for the initial and Gdl types, and for a
    ''' not-executed analysis. Otherwise it returns the first Elongation value of the response, or 0
    ''' when there is none. Any other state falls through to the function's default value of 0.
    ''' </summary>
    Public Function CurrentElongation() As Single
        If (model.CurrentAn Is Nothing) OrElse (model.CurrentAn.AnType = Model.anInitial) Then
            Return 0.0
        ElseIf model.CurrentAn.AnType = Model.anGdl Then
            Return 0.0
        ElseIf model.CurrentAn Is Nothing Then
            Return 0.0
        End If
        Select Case model.CurrentAn.An.CurrentState
            Case Analysis.anNotExec
                Return 0.0
            Case Analysis.anIncomplete
                Dim inte As SpringResponse = GetResponse()
                If inte Is Nothing Then
                    Return 0.0
                Else
                    Return inte.Elongation.data(0)
                End If
            Case Analysis.anExec 'Da notarsi la differenza con il PANNELLO per evidenziare la logica del termine
                Dim inteb As SpringResponse = GetResponse()
                If inteb Is Nothing Then
                    Return 0.0
                Else
                    Return inteb.Elongation.data(0)
                End If
        End Select
    End Function

    ''' <summary>
    ''' Same gating as CurrentElongation, but it returns the first Strength value of the response.
    ''' </summary>
    Public Function CurrentForce() As Single
        If (model.CurrentAn Is Nothing) OrElse (model.CurrentAn.AnType = Model.anInitial) Then
            Return 0.0
        ElseIf model.CurrentAn.AnType = Model.anGdl Then
            Return 0.0
        ElseIf model.CurrentAn Is Nothing Then
            Return 0.0
        End If
        Select Case model.CurrentAn.An.CurrentState
            Case Analysis.anNotExec
                Return 0.0
            Case Analysis.anIncomplete
                Dim inte As SpringResponse = GetResponse()
                If inte Is Nothing Then
                    Return 0.0
                Else
                    Return inte.Strength.data(0)
                End If
            Case Analysis.anExec 'Da notarsi la differenza con il PANNELLO per evidenziare la logica del termine
                Dim inteb As SpringResponse = GetResponse()
                If inteb Is Nothing Then
                    Return 0.0
                Else
                    Return inteb.Strength.data(0)
                End If
        End Select
    End Function
    ''' <summary>
    ''' Also returns Unloaded when the analysis object is missing. A state not listed falls through
    ''' to the default value of SpringState.
    ''' </summary>
    Public Function CurrentState() As SpringState
        If model.CurrentAn Is Nothing Then
            Return SpringState.Unloaded
        ElseIf model.CurrentAn.AnType = Model.anInitial Then
            Return SpringState.Unloaded
        ElseIf model.CurrentAn.AnType = Model.anGdl Then
            Return SpringState.Unloaded
        ElseIf model.CurrentAn.An Is Nothing Then
            Return SpringState.Unloaded
        End If
        Select Case model.CurrentAn.An.CurrentState
            Case Analysis.anNotExec
                Return SpringState.Unloaded
            Case Analysis.anIncomplete
                Dim inte As SpringResponse = GetResponse()
                If inte Is Nothing Then
                    Return SpringState.Unloaded
                Else
                    Return inte.State.data(0)
                End If
            Case Analysis.anExec 'Da notarsi la differenza con il PANNELLO per evidenziare la logica del termine
                Dim inteb As SpringResponse = GetResponse()
                If inteb Is Nothing Then
                    Return SpringState.Unloaded
                Else
                    Return inteb.State.data(0)
                End If
        End Select


    End Function

    ''' <summary>
    ''' Walks WallResponses by the owner's wall ModelIndex, then the panel, interface or frame list
    ''' by the owner's WallIndex, then GetSpringResponse with SpringType and SpringIndex. Other
    ''' owner types raise error 200, and callers treat a Nothing result as having no data.
    ''' </summary>
    Public Function GetResponse() As SpringResponse
        Dim inte As SpringResponse
        Select Case Owner.Type
            Case etipo.Cpanel
                inte = model.Response.WallResponses(Owner.Wall.ModelIndex).
                          PanelResponses(Owner.WallIndex).GetSpringResponse(SpringType,
                          SpringIndex)
            Case etipo.Cintradosso
                inte = model.Response.WallResponses(Owner.Wall.ModelIndex).
                          InterfaceResponses(Owner.WallIndex).GetSpringResponse(SpringType,
                          SpringIndex)

            Case etipo.Ctelaio
                inte = model.Response.WallResponses(Owner.Wall.ModelIndex).
                          FrameResponses(Owner.WallIndex).GetSpringResponse(SpringType,
                          SpringIndex)
            Case Else
                Error 200
        End Select
        Return inte
    End Function
    ''' <summary>
    ''' Out-of-plane transversal interface springs map to the in-plane transversal spring at the
    ''' same position, with the index wrapped by the count of SpringsTransversal0. Example: count 4
    ''' and index 6 give 2. Other types return Nothing.
    ''' </summary>
    Public Function CorrenspondingInPlaneSpring() As Spring
        Select Case SpringType
            Case Model.SpringType.TransvOut0
                Return Owner.GetAsInterface().SpringsTransversal0.SpringCollection(SpringIndex Mod Owner.GetAsInterface().SpringsTransversal0.Count)
            Case Model.SpringType.TransvOut1
                Return Owner.GetAsInterface().SpringsTransversal1.SpringCollection(SpringIndex Mod Owner.GetAsInterface().SpringsTransversal0.Count)
            Case Else
                Return Nothing
        End Select
    End Function

    ''' <summary>
    ''' For example, index 3 and row 2 give "3 (" followed by the type string, the localized row
    ''' label, "2)". Row 0 or below leaves out the row part.
    ''' </summary>
    Public Overrides Function ElementIdString() As String

        Dim name As String
        If SpringRow > 0 Then
            name = Trim(Str(SpringIndex)) & " (" & model.InfoProvider.SpringTypeString(CType(SpringType, Model.SpringType), False) &
            lang3dm.Language.GetFromDictionary("Spring", "Spring_Msg023") & Trim(Str(SpringRow)) & ")"
        Else
            name = Trim(Str(SpringIndex)) & " (" & model.InfoProvider.SpringTypeString(CType(SpringType, Model.SpringType), False) & ")"
        End If
        Return name
    End Function

    ''' <summary>
    ''' The direction depends only on the owner and the spring type, not on the end positions.
    ''' </summary>
    Public Sub GetDirection(ByRef nx As Single, ByRef ny As Single, ByRef nz As Single)
        Owner.SpringDirection(CType(SpringType, Model.SpringType), nx, ny, nz)
    End Sub

#Region "Serializzazione"
    ''' <summary>
    ''' The first tag carries a 0, which inSerialize reads and discards. The four vertex indices
    ''' follow in the order (0,0), (0,1), (1,0), (1,1), then the tagged pairs of Singles.
    ''' SpringType, SpringModel and the companion are not written here.
    ''' </summary>
    Public Overrides Sub Serialize(ByVal nfile As System.IO.FileStream)

        BaseLyr.FileUtilities.BinaryWrite(nfile, BFILE_VERTEXINDEX, 0)
        For i As Integer = 0 To 1
            For j As Integer = 0 To 1
                BaseLyr.BinWrite.Put(nfile, VertexIndex(i, j))
            Next
        Next
        BaseLyr.FileUtilities.BinaryWrite(nfile, BFILE_DISTANCE, Distance(0))
        BaseLyr.BinWrite.Put(nfile, Distance(1))

        BaseLyr.FileUtilities.BinaryWrite(nfile, BFILE_LEN, L(0))
        BaseLyr.BinWrite.Put(nfile, L(1))

        BaseLyr.FileUtilities.BinaryWrite(nfile, BFILE_VD, VD(0))
        BaseLyr.BinWrite.Put(nfile, VD(1))

        BaseLyr.FileUtilities.BinaryWrite(nfile, BFILE_OUTDIST, OutDistance(0))
        BaseLyr.BinWrite.Put(nfile, OutDistance(1))

    End Sub
    ''' <summary>
    ''' Reads tags until BFILE_OUTDIST, then reads the two OutDistance values. Blocks before it may
    ''' come in any order. An unknown tag consumes no data and the loop moves on to read the next
    ''' code.
    ''' </summary>
    Public Sub inSerialize(ByVal nfile As System.IO.FileStream)
        Dim LetCode As Byte

        Do
            LetCode = BaseLyr.BinRead.GetCode(nfile)
            Select Case LetCode
                Case BFILE_VERTEXINDEX
                    ' Discards the placeholder 0 that Serialize writes with the first tag.
                    BaseLyr.BinRead.GetInteger(nfile)
                    VertexIndex(0, 0) = BaseLyr.BinRead.GetInteger(nfile)
                    VertexIndex(0, 1) = BaseLyr.BinRead.GetInteger(nfile)
                    VertexIndex(1, 0) = BaseLyr.BinRead.GetInteger(nfile)
                    VertexIndex(1, 1) = BaseLyr.BinRead.GetInteger(nfile)
                Case BFILE_DISTANCE
                    Distance(0) = BaseLyr.BinRead.GetSingle(nfile)
                    Distance(1) = BaseLyr.BinRead.GetSingle(nfile)
                Case BFILE_LEN
                    L(0) = BaseLyr.BinRead.GetSingle(nfile)
                    L(1) = BaseLyr.BinRead.GetSingle(nfile)
                Case BFILE_VD
                    VD(0) = BaseLyr.BinRead.GetSingle(nfile)
                    VD(1) = BaseLyr.BinRead.GetSingle(nfile)
                Case BFILE_OUTDIST
                    Exit Do
            End Select
        Loop
        OutDistance(0) = BaseLyr.BinRead.GetSingle(nfile)
        OutDistance(1) = BaseLyr.BinRead.GetSingle(nfile)

    End Sub


#End Region

    ''' <summary>
    ''' Number of parameters for each spring model. A value outside the enum returns the default of
    ''' 0.
    ''' </summary>
    Public Function GetNParam() As Integer
        Select Case SpringModel
            Case SpringModelType.Elastic
                Return 0
            Case SpringModelType.ElastoPlastic
                Return 5
            Case SpringModelType.Coulomb
                Return 3
            Case SpringModelType.PMM
                Return 13
        End Select
    End Function

    ''' <summary>
    ''' A value outside the enum falls back to the generic dictionary message.
    ''' </summary>
    Public Function GetSpringModelString() As String
        Select Case SpringModel
            Case SpringModelType.Elastic
                Return lang3dm.Language.GetFromDictionary("Spring", "Spring_Msg024")
            Case SpringModelType.ElastoPlastic
                Return "Elasto-plastico"
            Case SpringModelType.Coulomb
                Return "Alla Coulomb"
            Case SpringModelType.PMM
                Return lang3dm.Language.GetFromDictionary("Spring", "Spring_Msg025")
            Case Else
                Return lang3dm.Language.GetFromDictionary("Spring", "Spring_Msg026")
        End Select
    End Function


End Class
