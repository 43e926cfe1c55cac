' Generates masonry shell meshes inside a Model: spherical and ellipsoidal domes, half and
' truncated domes, straight walls, barrel vaults and cross vaults. Each generator computes surface
' points from a parametric angle grid and creates nodes through QuadCatchNode with a normal and a
' thickness. Most generators keep the returned node identifiers in a local index array, then join
' them into four-node Quad and three-node Vertex elements on the model's first wall or on a Vault.
' AddCross breaks a cross vault into straight barrel stubs built by AddBarrell and groin webs
' built by AddUnghia. The TDBVault overload of AddBarrell splits a barrel into end ribs and a
' body. Every routine that adds nodes calls UpdateGeometricModel and then RigeneraTutto after
' adding its elements.
Imports System.Math
Imports BaseLyr
Imports BaseLyr.UtilBase

Public Module VaultDesigner



    ''' <summary>
    ''' Meshes a dome on the model's first wall surface, centred at the origin. Its meridians are
    ''' ellipses with horizontal semi-axis b and vertical semi-axis a. The mesh has N rings of nbeta
    ''' nodes from the base up and one apex node, with quads between consecutive rings and a fan of
    ''' triangles closing the top ring onto the apex. th is the node thickness, and format is set on
    ''' every element. Nodes are read from model.Elements.Nodes at position i-1, so the node created
    ''' for local index i must sit at that position.
    ''' </summary>
    Public Sub CreaCupola2(ByRef model As Model, ByVal a As Single, ByVal b As Single, ByVal N As Integer, ByVal nbeta As Integer, _
                           ByVal th As Single, ByRef format As MasonryWallTemplate)


        Dim M As Integer
        Dim Surface As Surface
        Surface = model.Elements.Walls(0)
        model.Behaviour = Model.BehaviourType.Quad3D
        Dim H0 As Single

        Dim dbeta As Single
        ' Angular step between meridians; nbeta meridians cover the full circle, e.g. nbeta=8
        ' gives 45°.
        dbeta = 2 * PI / nbeta
        Dim dbeta_deg As Single
        dbeta_deg = dbeta * 180 / PI

        Dim Ntria As Integer
        Ntria = nbeta * (N - 1)

        Dim NtriaV As Integer
        ' Node count: N rings (0 to N-1) of nbeta nodes plus the apex. With N=3, nbeta=4 this is
        ' 13, and node 13 decodes to ring N (angle 90°) and meridian 0, the point (0,0,a).
        NtriaV = N * nbeta + 1

        Dim DH As Single
        DH = PI / 4 * (3 * (a + b) - ((3 * a + b) * (a + 3 * b)) ^ 0.5) / N

        ' Elevation angle of each ring, in equal steps from 0 at the base to 90° at ring N.
        Dim Angolo(N) As Single
        For i = 0 To N
            Angolo(i) = (i) * (PI / 2) / N
        Next

        Dim ii As Integer
        Dim J As Integer
        Dim K As Integer
        Dim l As Integer

        Dim x As Single
        Dim y As Single
        Dim z As Single
        Dim dx As Single
        Dim dy As Single
        Dim dz As Single

        Dim Quad As Quad

        For i = 1 To NtriaV

            ' For 1-based index i, (i-1) Mod nbeta is the meridian and (i-1 minus that)/nbeta is
            ' the ring, so nodes are numbered ring by ring around the circle. With nbeta=4, i=6 is
            ' ring 1, meridian 1.
            x = b * Math.Cos(Angolo(Int((i - 1 - ((i - 1) Mod nbeta)) / nbeta))) * Math.Sin(((i - 1) Mod nbeta) * dbeta)
            y = b * Math.Cos(Angolo(Int((i - 1 - ((i - 1) Mod nbeta)) / nbeta))) * Math.Cos(((i - 1) Mod nbeta) * dbeta)
            z = a * Math.Sin(Angolo(Int((i - 1 - ((i - 1) Mod nbeta)) / nbeta)))

            ' Normal components are the coordinates divided by a and are passed on without a
            ' Normalize call.
            dx = x / a
            dy = y / a
            dz = z / a

            ' The first argument is the local index i; the node created here is later fetched as
            ' Nodes(i-1).
            model.Elements.QuadCatchNode(i, x, y, z, dx, dy, dz, th, ModelElementFinder.ToleranceType.DXF, False, False)

        Next

        ' Quads join ring r to ring r+1 for rings 0 to N-2, and the top ring is closed by
        ' triangles further down. Corners go l (this node), j (next on the same ring), k (next on
        ' the ring above) and ii (same meridian on the ring above).
        For i = 1 To (N - 1) * nbeta

            l = i

            ' The last node of a ring wraps its neighbour back to the ring's first node. With
            ' nbeta=4, i=4 gives j=1, k=5, ii=8, while i=2 gives j=3, k=7, ii=6.
            If i Mod nbeta = 0 Then

                j = i + 1 - nbeta

                k = i + 1

                ii = i + nbeta
            Else

                j = i + 1

                k = i + 1 + nbeta
                ii = i + nbeta
            End If

            ' The quad Id is i+1, and the four nodes are read by position (index minus one) in the
            ' model's node list.
            Quad = Surface.AddQuad(i + 1, model.Elements.Nodes(l - 1), model.Elements.Nodes(j - 1), model.Elements.Nodes(k - 1), model.Elements.Nodes(ii - 1), 0, 0)
            Quad.Format = format
        Next

        ' Closing fan: each node of the top ring (ring N-1) forms a triangle with its ring
        ' neighbour and the apex. With N=3, nbeta=4, i=12 gives j=9, k=13 and Id 4.
        For i = (N - 1) * nbeta + 1 To N * nbeta

            l = i

            If i Mod nbeta = 0 Then

                j = i + 1 - nbeta

            Else

                j = i + 1

            End If

            k = NtriaV
            ' Triangle Ids restart for the fan, running from 1 to nbeta.
            ii = i - (N - 1) * nbeta
            Surface.AddVertex(ii, model.Elements.Nodes(l - 1), model.Elements.Nodes(j - 1), model.Elements.Nodes(k - 1), 0, 0).Format = format
        Next

        ' The geometric model is updated before regeneration, and both run only after all nodes
        ' and elements have been added.
        model.UpdateGeometricModel(False, False, "", False)
        model.RigeneraTutto(False)

        For Each Quad In Surface.Elements.Quads

            For M = 0 To Quad.nNodes - 1

                If Not Quad.EdgeRestrained(M) Then

                    K = M + 1
                    If K > Quad.nNodes - 1 Then K = 0

                    If Quad.Node(M).z < 5 And Quad.Node(K).z < 5 Then
                    End If


                End If
            Next

            Next

    End Sub

    ''' <summary>
    ''' Meshes a hemisphere of radius R centred at (x0,y0,z0) on the model's first wall. It uses the
    ''' same ring-by-ring numbering as CreaCupola2: N rings of nbeta nodes, an apex, quads between
    ''' rings and a triangle fan at the top. Unlike CreaCupola2, it maps each local index to the Id
    ''' of the node QuadCatchNode returns and looks nodes up through that map.
    ''' </summary>
    Public Sub CreaCupola(ByRef model As Model, ByVal x0 As Single, ByVal y0 As Single, ByVal z0 As Single, ByVal R As Single, ByVal N As Integer, ByVal nbeta As Integer, _
                          ByVal th As Single, ByRef format As MasonryWallTemplate)


        Dim M As Integer
        Dim Surface As Surface
        Surface = model.Elements.Walls(0)
        model.Behaviour = Model.BehaviourType.Quad3D
        Dim H0 As Single

        Dim dbeta As Single
        dbeta = 2 * PI / nbeta
        Dim dbeta_deg As Single
        dbeta_deg = dbeta * 180 / PI

        Dim Ntria As Integer
        Ntria = nbeta * (N - 1)

        Dim NtriaV As Integer
        NtriaV = N * nbeta + 1
        ' ArrNodes(i) holds the node Id returned for local index i; slot 0 stays unused because
        ' indices start at 1.
        Dim ArrNodes(NtriaV) As Integer

        Dim DH As Single
        DH = PI * R / 2 / N

        Dim Angolo(N) As Single
        For i = 0 To N
            Angolo(i) = (i) * (PI / 2) / N
        Next

        Dim ii As Integer
        Dim J As Integer
        Dim K As Integer
        Dim l As Integer

        Dim x, y, z, dx, dy, dz
        Dim node As Node

        Dim Quad As Quad

        For i = 1 To NtriaV

            ' Same ring/meridian decoding as CreaCupola2, offset to the centre and scaled by R.
            x = x0 + R * Math.Cos(Angolo(Int((i - 1 - ((i - 1) Mod nbeta)) / nbeta))) * Math.Sin(((i - 1) Mod nbeta) * dbeta)
            y = y0 + R * Math.Cos(Angolo(Int((i - 1 - ((i - 1) Mod nbeta)) / nbeta))) * Math.Cos(((i - 1) Mod nbeta) * dbeta)
            z = z0 + R * Math.Sin(Angolo(Int((i - 1 - ((i - 1) Mod nbeta)) / nbeta)))

            ' Radial direction divided by R, which is a unit outward normal for points on the
            ' sphere.
            dx = (x - x0) / R
            dy = (y - y0) / R
            dz = (z - z0) / R
            node = model.Elements.QuadCatchNode(i, x, y, z, dx, dy, dz, th, ModelElementFinder.ToleranceType.DXF, False, False)
            ArrNodes(i) = node.Id

        Next

        For i = 1 To (N - 1) * nbeta

            l = i

            If i Mod nbeta = 0 Then

                j = i + 1 - nbeta

                k = i + 1

                ii = i + nbeta
            Else

                j = i + 1

                k = i + 1 + nbeta
                ii = i + nbeta
            End If

            ' Nodes are fetched at position Id-1, so the lookup relies on Ids being 1-based
            ' positions in the node list.
            Surface.AddQuad(i + 1, model.Elements.Nodes(ArrNodes(l) - 1), model.Elements.Nodes(ArrNodes(j) - 1), model.Elements.Nodes(ArrNodes(k) - 1), model.Elements.Nodes(ArrNodes(ii) - 1), 0, 0).Format = format
        Next

        ' Top fan of triangles onto the apex, with Ids 1 to nbeta, as in CreaCupola2.
        For i = (N - 1) * nbeta + 1 To N * nbeta

            l = i

            If i Mod nbeta = 0 Then

                j = i + 1 - nbeta

            Else

                j = i + 1

            End If

            k = NtriaV
            ii = i - (N - 1) * nbeta
            Surface.AddVertex(ii, model.Elements.Nodes(ArrNodes(l) - 1), model.Elements.Nodes(ArrNodes(j) - 1), model.Elements.Nodes(ArrNodes(k) - 1), 0, 0).Format = format
        Next
        model.UpdateGeometricModel(False, False, "", False)
        model.RigeneraTutto(False)

    End Sub


    ''' <summary>
    ''' Builds the part of the hemisphere of radius R about (x0,y0,z0) that lies on the side of the
    ''' plane through the centre that dir points to. It generates the full ring grid but creates
    ''' only nodes with a non-negative projection on dir. A quad or triangle is added only when all
    ''' its corners were created. Node and element indices passed to the model are renumbered
    ''' consecutively over what survives.
    ''' </summary>
    Public Sub CreaSemiCupola(ByRef model As Model, ByVal x0 As Single, ByVal y0 As Single, ByVal z0 As Single, ByVal R As Single, _
                          ByVal dirx As Single, ByVal diry As Single, ByVal dirz As Single, ByVal N As Integer, ByVal nbeta As Integer, _
                          ByVal th As Single, ByRef format As MasonryWallTemplate)


        Dim M As Integer
        Dim Surface As Surface
        Dim x, y, z, dx, dy, dz As Single
        Dim node As Node
        Dim D_Punto As Single


        Dim ToleranzaProtrusioneNegativa As Single

        ' Points up to 0.001 behind the cutting plane are still kept, so nodes lying on the plane
        ' are not lost to rounding in the sines and cosines.
        ToleranzaProtrusioneNegativa = 0.001

        Surface = model.Elements.Walls(0)
        model.Behaviour = Model.BehaviourType.Quad3D
        Dim H0 As Single

        Dim dbeta As Single
        dbeta = 2 * PI / nbeta
        Dim dbeta_deg As Single
        dbeta_deg = dbeta * 180 / PI

        Dim Ntria As Integer
        Ntria = nbeta * (N - 1)

        Dim NtriaV As Integer
        NtriaV = N * nbeta + 1
        Dim ArrNodes(NtriaV) As Integer

        Dim DH As Single
        DH = PI * R / 2 / N

        Dim Angolo(N) As Single
        For i = 0 To N
            Angolo(i) = (i) * (PI / 2) / N
        Next

        Dim ii As Integer
        Dim J As Integer
        Dim K As Integer
        Dim l As Integer


        ' l counts kept nodes and gives each a consecutive index for QuadCatchNode, independent of
        ' the grid index i.
        l = 1
        For i = 1 To NtriaV

            x = x0 + R * Math.Cos(Angolo(Int((i - 1 - ((i - 1) Mod nbeta)) / nbeta))) * Math.Sin(((i - 1) Mod nbeta) * dbeta)
            y = y0 + R * Math.Cos(Angolo(Int((i - 1 - ((i - 1) Mod nbeta)) / nbeta))) * Math.Cos(((i - 1) Mod nbeta) * dbeta)
            z = z0 + R * Math.Sin(Angolo(Int((i - 1 - ((i - 1) Mod nbeta)) / nbeta)))


            ' Signed offset of the point from the plane through the centre with normal dir; it is
            ' a true distance when dir has unit length. Example: dir=(1,0,0) keeps the nodes with
            ' x >= x0.
            D_Punto = dirx * (x - x0) + diry * (y - y0) + dirz * (z - z0)
            ' Zero marks a grid point that was not created; the element loops below test for it.
            ArrNodes(i) = 0

            If D_Punto >= -ToleranzaProtrusioneNegativa Then
                dx = (x - x0) / R
                dy = (y - y0) / R
                dz = (z - z0) / R
                UtilBase.Normalize(dx, dy, dz)
                node = model.Elements.QuadCatchNode(l, x, y, z, dx, dy, dz, th, ModelElementFinder.ToleranceType.DXF, False, False)
                ArrNodes(i) = node.Id
                l = l + 1
            End If

        Next


        ' Element numbering restarts at 1 and advances only for elements actually added.
        l = 1
        For i = 1 To (N - 1) * nbeta

            ' Same corner pattern as CreaCupola with the variables renamed: j is this node, K the
            ' next on the ring, ii the next on the ring above and M the same meridian above.
            j = i

            If i Mod nbeta = 0 Then

                K = i + 1 - nbeta
                ii = i + 1

            Else

                K = i + 1

                ii = i + 1 + nbeta

            End If

            M = i + nbeta
            ' A quad is created only if all four corners survived the cut; cells crossed by the
            ' plane are left out, not trimmed.
            If ArrNodes(j) <> 0 And ArrNodes(K) <> 0 And ArrNodes(ii) <> 0 And ArrNodes(M) <> 0 Then
                Surface.AddQuad(l, model.Elements.Nodes(ArrNodes(j) - 1), model.Elements.Nodes(ArrNodes(K) - 1), model.Elements.Nodes(ArrNodes(ii) - 1), model.Elements.Nodes(ArrNodes(M) - 1), 0, 0).Format = format
                l = l + 1
            End If

        Next

        l = 1
        For i = (N - 1) * nbeta + 1 To N * nbeta

            j = i

            If i Mod nbeta = 0 Then

                K = i + 1 - nbeta

            Else

                K = i + 1

            End If

            ii = NtriaV

            ' Triangles of the top fan also need all three nodes, including the apex held in slot
            ' NtriaV.
            If ArrNodes(j) <> 0 And ArrNodes(K) <> 0 And ArrNodes(ii) <> 0 Then

                Surface.AddVertex(l, model.Elements.Nodes(ArrNodes(j) - 1), model.Elements.Nodes(ArrNodes(K) - 1), model.Elements.Nodes(ArrNodes(ii) - 1), 0, 0).Format = format
                l = l + 1

            End If

        Next
        model.UpdateGeometricModel(False, False, "", False)
        model.RigeneraTutto(False)

    End Sub

#Region "Add Vault"


    ''' <summary>
    ''' Builds a cross vault over the quadrilateral vlt.Properties.Points(0..3) at height z. The
    ''' longer direction is cut back to a central square where the groin webs sit. The leftover
    ''' length at each end, plus any pier width, becomes a straight barrel stub. Stubs go to
    ''' AddBarrell and the four webs to AddUnghia, all with a vertical arch direction (0,0,1) and
    ''' radius Rb. With ribs, stubs and webs split into a RibThickness piece and a body piece. Only
    ''' the FullVault case creates elements.
    ''' </summary>
    Public Sub AddCross(ByVal Vault As Vault, ByVal vlt As TDBVault)

        Dim M1, M2, M3, M4, M5, M6, M7, M8, M9, M10 As New Vector2F
        Dim Cr, Rb, z, L, Lt, l1, l2 As Single

        ' M9 is the midpoint of diagonal 0-2, the centre of the plan, where every web ends.
        M9.AssignToMidPoint(vlt.Properties.Points(0), vlt.Properties.Points(2), 0.5)
        z = vlt.Properties.z
        ' L1 is the length of side 0-1 and L2 the length of side 1-2; the plan is handled as a
        ' rectangle with these two sides.
        L1 = DistanceBetween(vlt.Properties.Points(0), vlt.Properties.Points(1))
        L2 = DistanceBetween(vlt.Properties.Points(1), vlt.Properties.Points(2))
        ' M1, M3, M5 and M7 are the midpoints of sides 0-1, 1-2, 2-3 and 3-0, the outer ends of
        ' the four stubs.
        M1.AssignToMidPoint(vlt.Properties.Points(0), vlt.Properties.Points(1), 0.5)
        M3.AssignToMidPoint(vlt.Properties.Points(1), vlt.Properties.Points(2), 0.5)
        M5.AssignToMidPoint(vlt.Properties.Points(2), vlt.Properties.Points(3), 0.5)
        M7.AssignToMidPoint(vlt.Properties.Points(3), vlt.Properties.Points(0), 0.5)

        Dim Lf1, Lf2, Ld1 As Single

        ' Lf1 and Lf2 are the stub lengths in the two directions. The longer direction gets half
        ' its excess over the shorter side, and the other direction gets zero. Example: L1=6, L2=4
        ' gives Lf1=1, Lf2=0.
        If L1 >= L2 Then
            Lf1 = (L1 - L2) / 2
            Lf2 = 0
        ElseIf L1 < L2 Then
            Lf1 = 0
            Lf2 = (L2 - L1) / 2
        End If

        ' A pier width w lengthens both stubs by w and makes the half-span Ld1 of the central
        ' square half of the shorter side minus w. Without piers, Ld1 is simply half the shorter
        ' side. Example: L1=6, L2=4, w=0.5 gives Lf1=1.5, Lf2=0.5, Ld1=1.5.
        If vlt.Properties.Larghezza_piedritto > 0 Then

            If L1 < L2 Then
                Lf1 = Lf1 + vlt.Properties.Larghezza_piedritto
                Ld1 = (L1 - 2 * Lf1) / 2
                Lf2 = Lf2 + vlt.Properties.Larghezza_piedritto
            Else
                Lf2 = Lf2 + vlt.Properties.Larghezza_piedritto
                Ld1 = (L2 - 2 * Lf2) / 2
                Lf1 = Lf1 + vlt.Properties.Larghezza_piedritto
            End If
        Else
            If L1 < L2 Then
                Ld1 = L1 / 2
            Else
                Ld1 = L2 / 2
            End If
        End If

        ' The fraction places each point that share of the way from the first point toward the
        ' second. Since M1 to M5 spans L2, M2 lies Lf2 inward from M1, and M4, M6 and M8 likewise
        ' lie Lf1 or Lf2 inward. With L1=6, L2=4 and no piers, M2=M1 and M6=M5, so those stubs
        ' have zero length.
        M2.AssignToMidPoint(M1, M5, Lf2 / L2)
        M4.AssignToMidPoint(M3, M7, Lf1 / L1)
        M6.AssignToMidPoint(M5, M1, Lf2 / L2)
        M8.AssignToMidPoint(M7, M3, Lf1 / L1)

        ' A full vault uses a semicircle spanning the square, radius Ld1. Otherwise Radius acts as
        ' the rise f, and Rb is the radius of the circle with half-chord Ld1 and that rise,
        ' (Ld1²+f²)/(2f). Example: Ld1=2 and f=1 give Rb=2.5.
        If vlt.Properties.FullVault = True Then
            Rb = Ld1
        Else
            Rb = (Ld1 ^ 2 + vlt.Properties.Radius ^ 2) / (2 * vlt.Properties.Radius)
        End If

        If Vault.Properties.Ribbed = False Then

            If vlt.Properties.FullVault = True Then

                ' Zero-length stubs are skipped. The rise argument equals Rb, so AddBarrell draws
                ' a full half circle.
                If DistanceBetween(M1, M2) > 0 Then AddBarrell(Vault, M1.x, M1.y, z, M2.x, M2.y, z, Rb, 0, 0, 1, _
                                    vlt.Properties.ThicknessKey, vlt.Properties.ThicknessBase, vlt.Properties.ThicknessLaw, vlt.Properties.mat, Rb, vlt.Properties.MaxElementSize)

                If DistanceBetween(M3, M4) > 0 Then AddBarrell(Vault, M3.x, M3.y, z, M4.x, M4.y, z, Rb, 0, 0, 1, _
                                    vlt.Properties.ThicknessKey, vlt.Properties.ThicknessBase, vlt.Properties.ThicknessLaw, vlt.Properties.mat, Rb, vlt.Properties.MaxElementSize)

                If DistanceBetween(M5, M6) > 0 Then AddBarrell(Vault, M5.x, M5.y, z, M6.x, M6.y, z, Rb, 0, 0, 1, _
                                    vlt.Properties.ThicknessKey, vlt.Properties.ThicknessBase, vlt.Properties.ThicknessLaw, vlt.Properties.mat, Rb, vlt.Properties.MaxElementSize)

                If DistanceBetween(M7, M8) > 0 Then AddBarrell(Vault, M7.x, M7.y, z, M8.x, M8.y, z, Rb, 0, 0, 1, _
                                    vlt.Properties.ThicknessKey, vlt.Properties.ThicknessBase, vlt.Properties.ThicknessLaw, vlt.Properties.mat, Rb, vlt.Properties.MaxElementSize)


            Else


            End If

        Else

            If vlt.Properties.FullVault = True Then

                If DistanceBetween(M1, M2) > 0 Then

                    ' With ribs, the outer RibSize of the stub, measured from the side midpoint
                    ' inward, becomes a rib of constant RibThickness. The rest of the stub keeps
                    ' the key and base thicknesses. A stub no longer than RibSize is entirely rib.
                    If Vault.Properties.RibSize < DistanceBetween(M1, M2) Then

                        M10.AssignToMidPoint(M1, M2, Vault.Properties.RibSize / DistanceBetween(M1, M2))
                        AddBarrell(Vault, M1.x, M1.y, z, M10.x, M10.y, z, Rb, 0, 0, 1, _
                                            vlt.Properties.RibThickness, vlt.Properties.RibThickness, vlt.Properties.ThicknessLaw, vlt.Properties.mat, Rb, vlt.Properties.MaxElementSize)

                        AddBarrell(Vault, M10.x, M10.y, z, M2.x, M2.y, z, Rb, 0, 0, 1, _
                                            vlt.Properties.ThicknessKey, vlt.Properties.ThicknessBase, vlt.Properties.ThicknessLaw, vlt.Properties.mat, Rb, vlt.Properties.MaxElementSize)
                    Else

                        AddBarrell(Vault, M1.x, M1.y, z, M2.x, M2.y, z, Rb, 0, 0, 1, _
                                       vlt.Properties.RibThickness, vlt.Properties.RibThickness, vlt.Properties.ThicknessLaw, vlt.Properties.mat, Rb, vlt.Properties.MaxElementSize)

                    End If

                End If

                ' Same split for the other three stubs; here the ElseIf skips zero-length stubs,
                ' which the first stub handles with its enclosing If.
                If Vault.Properties.RibSize < DistanceBetween(M3, M4) Then

                    M10.AssignToMidPoint(M3, M4, Vault.Properties.RibSize / DistanceBetween(M3, M4))
                    AddBarrell(Vault, M3.x, M3.y, z, M10.x, M10.y, z, Rb, 0, 0, 1, _
                                        vlt.Properties.RibThickness, vlt.Properties.RibThickness, vlt.Properties.ThicknessLaw, vlt.Properties.mat, Rb, vlt.Properties.MaxElementSize)

                    AddBarrell(Vault, M10.x, M10.y, z, M4.x, M4.y, z, Rb, 0, 0, 1, _
                                        vlt.Properties.ThicknessKey, vlt.Properties.ThicknessBase, vlt.Properties.ThicknessLaw, vlt.Properties.mat, Rb, vlt.Properties.MaxElementSize)

                ElseIf DistanceBetween(M3, M4) > 0 Then

                    AddBarrell(Vault, M3.x, M3.y, z, M4.x, M4.y, z, Rb, 0, 0, 1, _
                                       vlt.Properties.RibThickness, vlt.Properties.RibThickness, vlt.Properties.ThicknessLaw, vlt.Properties.mat, Rb, vlt.Properties.MaxElementSize)

                End If


                If Vault.Properties.RibSize < DistanceBetween(M5, M6) Then

                    M10.AssignToMidPoint(M5, M6, Vault.Properties.RibSize / DistanceBetween(M5, M6))
                    AddBarrell(Vault, M5.x, M5.y, z, M10.x, M10.y, z, Rb, 0, 0, 1, _
                                        vlt.Properties.RibThickness, vlt.Properties.RibThickness, vlt.Properties.ThicknessLaw, vlt.Properties.mat, Rb, vlt.Properties.MaxElementSize)

                    AddBarrell(Vault, M10.x, M10.y, z, M6.x, M6.y, z, Rb, 0, 0, 1, _
                                        vlt.Properties.ThicknessKey, vlt.Properties.ThicknessBase, vlt.Properties.ThicknessLaw, vlt.Properties.mat, Rb, vlt.Properties.MaxElementSize)

                ElseIf DistanceBetween(M5, M6) > 0 Then


                    AddBarrell(Vault, M5.x, M5.y, z, M6.x, M6.y, z, Rb, 0, 0, 1, _
                                       vlt.Properties.RibThickness, vlt.Properties.RibThickness, vlt.Properties.ThicknessLaw, vlt.Properties.mat, Rb, vlt.Properties.MaxElementSize)

                End If


                If Vault.Properties.RibSize < DistanceBetween(M7, M8) Then

                    M10.AssignToMidPoint(M7, M8, Vault.Properties.RibSize / DistanceBetween(M7, M8))
                    AddBarrell(Vault, M7.x, M7.y, z, M10.x, M10.y, z, Rb, 0, 0, 1, _
                                        vlt.Properties.RibThickness, vlt.Properties.RibThickness, vlt.Properties.ThicknessLaw, vlt.Properties.mat, Rb, vlt.Properties.MaxElementSize)

                    AddBarrell(Vault, M10.x, M10.y, z, M8.x, M8.y, z, Rb, 0, 0, 1, _
                                        vlt.Properties.ThicknessKey, vlt.Properties.ThicknessBase, vlt.Properties.ThicknessLaw, vlt.Properties.mat, Rb, vlt.Properties.MaxElementSize)

                ElseIf DistanceBetween(M7, M8) > 0 Then


                    AddBarrell(Vault, M7.x, M7.y, z, M8.x, M8.y, z, Rb, 0, 0, 1, _
                                       vlt.Properties.RibThickness, vlt.Properties.RibThickness, vlt.Properties.ThicknessLaw, vlt.Properties.mat, Rb, vlt.Properties.MaxElementSize)

                End If


            Else


            End If

        End If

        ' Webs are created only when M2 is away from M9. Each web runs from a stub's inner end to
        ' the centre, and its start and end points are given in plan.
        If vlt.Properties.FullVault = True Then

            If DistanceBetween(M2, M9) > 0 Then


                ' If the rib fitted inside the stub, the whole web from M2 to M9 uses the body
                ' thicknesses.
                If Vault.Properties.RibSize < DistanceBetween(M1, M2) Then

                    AddUnghia(Vault, M2.x, M2.y, z, M9.x, M9.y, z, M2.x, M2.y, z, M9.x, M9.y, z, Rb, 0, 0, 1, _
                               vlt.Properties.ThicknessKey, vlt.Properties.ThicknessBase, vlt.Properties.ThicknessLaw, vlt.Properties.mat, Rb, vlt.Properties.MaxElementSize, vlt.Properties.Geometric_Ratio)

                Else

                    ' Otherwise the rib carries on into the web. M10 lies RibSize minus the stub
                    ' length from M2 toward M9. The web is built twice over the same edge and
                    ' centre: once limited to M10..M9 with the body thicknesses, and once to
                    ' M2..M10 with RibThickness.
                    M10.AssignToMidPoint(M2, M9, (Vault.Properties.RibSize - DistanceBetween(M1, M2)) / DistanceBetween(M2, M9))
                    AddUnghia(Vault, M2.x, M2.y, z, M9.x, M9.y, z, M10.x, M10.y, z, M9.x, M9.y, z, Rb, 0, 0, 1, _
                               vlt.Properties.ThicknessKey, vlt.Properties.ThicknessBase, vlt.Properties.ThicknessLaw, vlt.Properties.mat, Rb, vlt.Properties.MaxElementSize, vlt.Properties.Geometric_Ratio)

                    AddUnghia(Vault, M2.x, M2.y, z, M9.x, M9.y, z, M2.x, M2.y, z, M10.x, M10.y, z, Rb, 0, 0, 1, _
                               vlt.Properties.RibThickness, vlt.Properties.RibThickness, vlt.Properties.ThicknessLaw, vlt.Properties.mat, Rb, vlt.Properties.MaxElementSize, vlt.Properties.Geometric_Ratio)

                End If


                If Vault.Properties.RibSize < DistanceBetween(M3, M4) Then

                    AddUnghia(Vault, M4.x, M4.y, z, M9.x, M9.y, z, M4.x, M4.y, z, M9.x, M9.y, z, Rb, 0, 0, 1, _
                                       vlt.Properties.ThicknessKey, vlt.Properties.ThicknessBase, vlt.Properties.ThicknessLaw, vlt.Properties.mat, Rb, vlt.Properties.MaxElementSize, vlt.Properties.Geometric_Ratio)

                Else

                    M10.AssignToMidPoint(M4, M9, (Vault.Properties.RibSize - DistanceBetween(M3, M4)) / DistanceBetween(M4, M9))
                    AddUnghia(Vault, M4.x, M4.y, z, M9.x, M9.y, z, M10.x, M10.y, z, M9.x, M9.y, z, Rb, 0, 0, 1, _
                               vlt.Properties.ThicknessKey, vlt.Properties.ThicknessBase, vlt.Properties.ThicknessLaw, vlt.Properties.mat, Rb, vlt.Properties.MaxElementSize, vlt.Properties.Geometric_Ratio)


                    AddUnghia(Vault, M4.x, M4.y, z, M9.x, M9.y, z, M4.x, M4.y, z, M10.x, M10.y, z, Rb, 0, 0, 1, _
                               vlt.Properties.RibThickness, vlt.Properties.RibThickness, vlt.Properties.ThicknessLaw, vlt.Properties.mat, Rb, vlt.Properties.MaxElementSize, vlt.Properties.Geometric_Ratio)

                End If


                If Vault.Properties.RibSize < DistanceBetween(M5, M6) Then

                    AddUnghia(Vault, M6.x, M6.y, z, M9.x, M9.y, z, M6.x, M6.y, z, M9.x, M9.y, z, Rb, 0, 0, 1, _
                              vlt.Properties.ThicknessKey, vlt.Properties.ThicknessBase, vlt.Properties.ThicknessLaw, vlt.Properties.mat, Rb, vlt.Properties.MaxElementSize, vlt.Properties.Geometric_Ratio)

                Else

                    M10.AssignToMidPoint(M6, M9, (Vault.Properties.RibSize - DistanceBetween(M5, M6)) / DistanceBetween(M6, M9))
                    AddUnghia(Vault, M6.x, M6.y, z, M9.x, M9.y, z, M10.x, M10.y, z, M9.x, M9.y, z, Rb, 0, 0, 1, _
                              vlt.Properties.ThicknessKey, vlt.Properties.ThicknessBase, vlt.Properties.ThicknessLaw, vlt.Properties.mat, Rb, vlt.Properties.MaxElementSize, vlt.Properties.Geometric_Ratio)

                    AddUnghia(Vault, M6.x, M6.y, z, M9.x, M9.y, z, M6.x, M6.y, z, M10.x, M10.y, z, Rb, 0, 0, 1, _
                              vlt.Properties.RibThickness, vlt.Properties.RibThickness, vlt.Properties.ThicknessLaw, vlt.Properties.mat, Rb, vlt.Properties.MaxElementSize, vlt.Properties.Geometric_Ratio)

                End If


                If Vault.Properties.RibSize < DistanceBetween(M7, M8) Then

                    AddUnghia(Vault, M8.x, M8.y, z, M9.x, M9.y, z, M8.x, M8.y, z, M9.x, M9.y, z, Rb, 0, 0, 1, _
                         vlt.Properties.ThicknessKey, vlt.Properties.ThicknessBase, vlt.Properties.ThicknessLaw, vlt.Properties.mat, Rb, vlt.Properties.MaxElementSize, vlt.Properties.Geometric_Ratio)

                Else

                    M10.AssignToMidPoint(M8, M9, (Vault.Properties.RibSize - DistanceBetween(M7, M8)) / DistanceBetween(M8, M9))
                    AddUnghia(Vault, M8.x, M8.y, z, M9.x, M9.y, z, M10.x, M10.y, z, M9.x, M9.y, z, Rb, 0, 0, 1, _
                         vlt.Properties.ThicknessKey, vlt.Properties.ThicknessBase, vlt.Properties.ThicknessLaw, vlt.Properties.mat, Rb, vlt.Properties.MaxElementSize, vlt.Properties.Geometric_Ratio)

                    AddUnghia(Vault, M8.x, M8.y, z, M9.x, M9.y, z, M8.x, M8.y, z, M10.x, M10.y, z, Rb, 0, 0, 1, _
                         vlt.Properties.RibThickness, vlt.Properties.RibThickness, vlt.Properties.ThicknessLaw, vlt.Properties.mat, Rb, vlt.Properties.MaxElementSize, vlt.Properties.Geometric_Ratio)

                End If

            Else
            End If
        Else
        End If

    End Sub


    Public Sub AddDome(ByVal Vault As Vault, ByVal vlt As TDBVault)

    End Sub
    Public Sub AddCutDome(ByVal Vault As Vault, ByVal vlt As TDBVault)

    End Sub
    Public Sub AddPadiglione(ByVal Vault As Vault, ByVal vlt As TDBVault)

    End Sub
    Public Sub AddSchifo(ByVal Vault As Vault, ByVal vlt As TDBVault)

    End Sub

    Public Sub AddCustom(ByVal Vault As Vault, ByVal vlt As TDBVault)

    End Sub

    ''' <summary>
    ''' Builds a single barrel vault over the quadrilateral in vlt. Orient True spans side 0-1 and
    ''' runs the axis from its midpoint to the midpoint of points 2 and 3. Orient False spans side
    ''' 1-2 and runs the axis to the midpoint of points 3 and 0. On a ribbed Vault, RibSize at each
    ''' end of the axis becomes a constant-thickness rib with the body between them. The meshing
    ''' itself is done by the geometric AddBarrell overload.
    ''' </summary>
    Public Sub AddBarrell(ByVal Vault As Vault, ByVal vlt As TDBVault)

        Dim M3, M4 As New Vector2F
        Dim M1, M2 As New Vector2F
        Dim Cr, Rb, z, Lt, lb As Single

        z = vlt.Properties.z
        If vlt.Properties.Orient = True Then
            lb = DistanceBetween(vlt.Properties.Points(0), vlt.Properties.Points(1)) / 2
        Else
            lb = DistanceBetween(vlt.Properties.Points(1), vlt.Properties.Points(2)) / 2
        End If

        ' Rb is the half-span for a full vault; otherwise it is the circle radius through the
        ' half-span with Radius as the rise. Example: lb=3 and rise 1 give Rb=5.
        If vlt.Properties.FullVault = True Then
            Rb = lb
        Else
            Rb = (lb ^ 2 + vlt.Properties.Radius ^ 2) / (2 * vlt.Properties.Radius)
        End If

        If Vault.Properties.Ribbed = False Then

            If vlt.Properties.Orient = True Then
                M3.AssignToMidPoint(vlt.Properties.Points(0), vlt.Properties.Points(1), 0.5)
                M4.AssignToMidPoint(vlt.Points(2).Point, vlt.Points(3).Point, 0.5)
            Else
                M3.AssignToMidPoint(vlt.Properties.Points(1), vlt.Properties.Points(2), 0.5)
                M4.AssignToMidPoint(vlt.Points(3).Point, vlt.Points(0).Point, 0.5)
            End If
        Else

            Dim Lt1 As Single

            If vlt.Properties.Orient = True Then
                M1.AssignToMidPoint(vlt.Properties.Points(0), vlt.Properties.Points(1), 0.5)
                M2.AssignToMidPoint(vlt.Points(2).Point, vlt.Points(3).Point, 0.5)
            Else
                M1.AssignToMidPoint(vlt.Properties.Points(1), vlt.Properties.Points(2), 0.5)
                M2.AssignToMidPoint(vlt.Points(3).Point, vlt.Points(0).Point, 0.5)
            End If


            ' M3 and M4 are M1 and M2 each moved RibSize along the axis toward the other. Example:
            ' an axis of length 10 with RibSize 0.5 puts ribs on 0..0.5 and 9.5..10 and the body
            ' on 0.5..9.5.
            Lt1 = DistanceBetween(M1, M2)
            M3.x = M1.x + (M2.x - M1.x) * vlt.Properties.RibSize / Lt1
            M3.y = M1.y + (M2.y - M1.y) * vlt.Properties.RibSize / Lt1
            M4.x = M2.x + (M1.x - M2.x) * vlt.Properties.RibSize / Lt1
            M4.y = M2.y + (M1.y - M2.y) * vlt.Properties.RibSize / Lt1

            ' Rise passed on: Rb for a full vault (a half circle), otherwise
            ' vlt.Properties.Radius, the rise that Rb was derived from.
            If vlt.Properties.FullVault = True Then

                AddBarrell(Vault, M3.x, M3.y, z, M1.x, M1.y, z, Rb, 0, 0, 1, _
                            vlt.Properties.RibThickness, vlt.Properties.RibThickness, VaultProperties.ThicknessLawEnum.Constant, vlt.Properties.mat, Rb, vlt.Properties.MaxElementSize)


                AddBarrell(Vault, M4.x, M4.y, z, M2.x, M2.y, z, Rb, 0, 0, 1, _
                            vlt.Properties.RibThickness, vlt.Properties.RibThickness, VaultProperties.ThicknessLawEnum.Constant, vlt.Properties.mat, Rb, vlt.Properties.MaxElementSize)

            Else

                AddBarrell(Vault, M3.x, M3.y, z, M1.x, M1.y, z, Rb, 0, 0, 1, _
                            vlt.Properties.RibThickness, vlt.Properties.RibThickness, VaultProperties.ThicknessLawEnum.Constant, vlt.Properties.mat, vlt.Properties.Radius, vlt.Properties.MaxElementSize)


                AddBarrell(Vault, M4.x, M4.y, z, M2.x, M2.y, z, Rb, 0, 0, 1, _
                            vlt.Properties.RibThickness, vlt.Properties.RibThickness, VaultProperties.ThicknessLawEnum.Constant, vlt.Properties.mat, vlt.Properties.Radius, vlt.Properties.MaxElementSize)

            End If

        End If

            ' Body of the barrel between M3 and M4 using the vault's own key, base and law values;
            ' without ribs, M3 and M4 are the axis ends themselves.
            If vlt.Properties.FullVault = True Then

            AddBarrell(Vault, M3.x, M3.y, z, M4.x, M4.y, z, Rb, 0, 0, 1, _
                    vlt.Properties.ThicknessKey, vlt.Properties.ThicknessBase, vlt.Properties.ThicknessLaw, vlt.Properties.mat, Rb, vlt.Properties.MaxElementSize)


        Else
            AddBarrell(Vault, M3.x, M3.y, z, M4.x, M4.y, z, Rb, 0, 0, 1, _
                    vlt.Properties.ThicknessKey, vlt.Properties.ThicknessBase, vlt.Properties.ThicknessLaw, vlt.Properties.mat, vlt.Properties.Radius, vlt.Properties.MaxElementSize)

        End If



    End Sub

    ''' <summary>
    ''' Meshes a circular barrel of radius R and rise f into quads added to Vault. The axis runs
    ''' from (x1,y1,z1) to (x2,y2,z2), and dir is the up direction of the arch. Divisions along the
    ''' arc and along the axis keep element sides shorter than MaxElementSize. Each node carries a
    ''' thickness from the key/base law. A quad is not added when its nodes are not distinct or its
    ''' adjacent normals are nearly opposite.
    ''' </summary>
    Public Sub AddBarrell(ByVal Vault As Vault, ByVal x1 As Single, ByVal y1 As Single, ByVal z1 As Single, ByVal x2 As Single, ByVal y2 As Single, ByVal z2 As Single, _
                                                   ByVal R As Single, ByVal dirx As Single, ByVal diry As Single, ByVal dirz As Single, ByVal th As Single, _
                                                   ByVal th_base As Single, ByVal th_law As VaultProperties.ThicknessLawEnum, ByVal mat As MasonryMaterial, ByVal f As Single, ByVal MaxElementSize As Single)

        'R:raggio della botte
        'x1,y1,z1 - x2,y2,z2: estremi dell'asse della botte
        'dirx,diry,dirz: "verso" dell'asse dell'arco
        'T:tangente all'arco nel punto di riferimento
        'th = spessore dell'arco nella chiave, th_base = spessore all'imposta

        Dim x, y, z As Single
        Dim l, b As Vector3F
        Dim [Mod] As Model
        [Mod] = Vault.model
        Dim il As Integer
        Dim vl As Integer

        Dim i, j, k, ii, P As Integer

        Dim dx, dy, dz, ul, vl0, vl2 As Single
        Dim c As Node
        Dim c1 As Node

        Dim lv As Single
        lv = DistanceBetween(x1, y1, z1, x2, y2, z2)

        ' l is the unit axis direction.
        l = New Vector3F((x2 - x1) / lv, (y2 - y1) / lv, (z2 - z1) / lv)
        b = New Vector3F(dirx, diry, dirz)

        ' t = b × l, which is horizontal for a vertical b. The arch lies in the plane of t and b,
        ' so points are centre + R·cosθ·t + R·sinθ·b.
        Dim t As New Vector3F(b.y * l.z - b.z * l.y, b.z * l.x - b.x * l.z, b.x * l.y - b.y * l.x)

        Dim NumNodiArco As Integer
        Dim NumNodiPiedr As Integer
        Dim altezza As Single

        Dim Toll As Single
        Toll = 0.001    'tolleranza per le normali


        Dim T_inPtC, T_inPtF As Single  'angoli per riconoscere le bandelle

        Dim L_Arc As Single
        ' Arc length between the two springings, using acos((R-f)/R) as the half-angle from the
        ' vertical. Example: R=2 and f=2 give 2·2·π/2 ≈ 6.283, a full half circle.
        L_Arc = 2 * R * Math.Acos((R - f) / R)

        Dim NumConci_BandellaV As Integer

        ' Arc divisions, at least one; a length of 6.283 with MaxElementSize 1 gives 7.
        NumConci_BandellaV = Int(L_Arc / MaxElementSize) + 1

        Dim ConciaFm As Single

        ' Springing angle measured from t: 0 for a half circle (f=R) and larger for flatter
        ' arches, so nodes sweep from ConciaFm to π-ConciaFm.
        ConciaFm = Math.Asin((R - f) / R)

        Dim daux As Single

        ' Angular step between arc nodes; with ConciaFm 0 and 7 divisions it is π/7.
        daux = (PI - 2 * ConciaFm) / NumConci_BandellaV

        Dim DeltaAng As Single
        DeltaAng = L_Arc / NumConci_BandellaV

        Dim NumConci_BandellaL As Integer
        Dim NumConciTotBandella As Integer

        ' Axial divisions, at least one; lv=3.5 with MaxElementSize 1 gives 4.
        NumConci_BandellaL = Int(lv / MaxElementSize) + 1
        NumConciTotBandella = NumConci_BandellaL * NumConci_BandellaV

        Dim NumVertTotBandella As Integer
        Dim PgC As Integer  'puntatore nel global concio
        Dim PlConci As Integer
        Dim NumVertTotBandellaV1 As Integer

        ' Each axial station holds NumConci_BandellaV+1 arc nodes, so the example grid has 5
        ' stations × 8 = 40 nodes and 4 × 7 = 28 quads.
        NumVertTotBandellaV1 = NumConci_BandellaV + 1
        NumVertTotBandella = (NumConci_BandellaL + 1) * NumVertTotBandellaV1

        [Mod].Behaviour = Model.BehaviourType.Quad3D

        Dim aNodes() As Integer
        ' aNodes maps the 1-based local node index to the model index of the node returned.
        ReDim aNodes(NumVertTotBandella)
        Dim x01, x02, x03 As Single
        Dim th_b, alf_b, beta_b As Single
        th_b = th_base
        alf_b = th
        Dim Th_med, Th_med_b As Single

        Th_med = (th + th_base) / 2
        'fattori moltiplicativi dello spessore per la linea baricentrica:
        Dim x_in, y_in, x_fin, y_fin As Single
        x_in = ConciaFm
        x_fin = PI / 2
        Dim Xc As Single
        Xc = (ConciaFm + PI / 2) / 2

        ' Thickness is a quadratic in the arc angle fitted through th_base at ConciaFm, th at the
        ' crown π/2 and the mean thickness at the midpoint angle Xc. Those three points are
        ' collinear, so the quadratic term works out to zero up to rounding and thickness changes
        ' linearly with angle. Example: ConciaFm 0, th 0.2 and th_base 0.4 give beta_b ≈ -0.1273,
        ' x02 = 0 and x03 = 0.4, so the crown gets 0.2.
        beta_b = ((Th_med - th_b - (Xc ^ 2 - x_in ^ 2) / (x_fin ^ 2 - x_in ^ 2) * (alf_b - th_b)) / ((Xc - x_in) * (x_fin - Xc) / (x_fin + x_in)))
        x02 = (alf_b - th_b - beta_b * (x_fin - x_in)) / (x_fin ^ 2 - x_in ^ 2)
        x03 = th_b - x02 * x_in ^ 2 - beta_b * x_in
        '---- formula parabolica per lo spessore puntuale in corrispondenza del nodo

        For P = 1 To NumVertTotBandella

            ' The station index Int((P-1)/V1) counts nodes station by station, and the point moves
            ' that many axial steps from the first end.
            x = x1 + Int((P - 1) / NumVertTotBandellaV1) * l.x * lv / NumConci_BandellaL
            y = y1 + Int((P - 1) / NumVertTotBandellaV1) * l.y * lv / NumConci_BandellaL
            ' The arch centre sits R-f below the axis height in z. For b=(0,0,1), the springings
            ' therefore land at axis height and the crown at axis height plus f.
            z = z1 + Int((P - 1) / NumVertTotBandellaV1) * l.z * lv / NumConci_BandellaL - (R - f)

            ' Arc position: index (P-1) Mod V1 gives the angle ConciaFm + index·daux.
            dx = x + R * Math.Cos(ConciaFm + ((P - 1) Mod NumVertTotBandellaV1) * daux) * t.x + R * Math.Sin(ConciaFm + ((P - 1) Mod NumVertTotBandellaV1) * daux) * b.x
            dy = y + R * Math.Cos(ConciaFm + ((P - 1) Mod NumVertTotBandellaV1) * daux) * t.y + R * Math.Sin(ConciaFm + ((P - 1) Mod NumVertTotBandellaV1) * daux) * b.y
            dz = z + R * Math.Cos(ConciaFm + ((P - 1) Mod NumVertTotBandellaV1) * daux) * t.z + R * Math.Sin(ConciaFm + ((P - 1) Mod NumVertTotBandellaV1) * daux) * b.z
            ' The normal is the radial offset from the arch centre, scaled by 1/R and then
            ' normalised.
            ul = (dx - x) / R
            vl0 = (dy - y) / R
            vl2 = (dz - z) / R
            Dim NrmAngl As Single

            ' Angles past the crown are mirrored (0.6π becomes 0.4π), so both haunches get the
            ' same thickness.
            NrmAngl = ConciaFm + ((P - 1) Mod NumVertTotBandellaV1) * daux
            If NrmAngl > PI / 2 Then
                NrmAngl = PI / 2 - (NrmAngl - PI / 2)
            End If

            ' x is reused here to hold the node's thickness from the law above.
            x = x02 * NrmAngl ^ 2 + beta_b * NrmAngl + x03

            UtilBase.Normalize(ul, vl0, vl2)

            c = [Mod].Elements.QuadCatchNode(P, dx, dy, dz, ul, vl0, vl2, x, ModelElementFinder.ToleranceType.DXF, False, False)
            ' ModelIndex is stored, and the element loop reads nodes from Elements.Nodes by this
            ' index.
            aNodes(P) = c.ModelIndex
        Next


        For P = 1 To NumConciTotBandella
            ' ii is the 1-based axial strip of quad P; adding ii-1 skips the extra node each
            ' station has over its quad count. With 7 arc divisions, P=8 gives ii=2, i=9, j=17,
            ' k=18, vl=10.
            ii = Int((P - 1) / NumConci_BandellaV) + 1   'concio orizzontale in cui cade il vertice
            ' The quad is skipped when the normals at i and i+1 point almost opposite ways, i.e.
            ' their dot product is within 0.001 of -1.
            If ([Mod].Elements.Nodes(aNodes(P + ii - 1)).Normal.x * [Mod].Elements.Nodes(aNodes(P + ii)).Normal.x + [Mod].Elements.Nodes(aNodes(P + ii - 1)).Normal.y * [Mod].Elements.Nodes(aNodes(P + ii)).Normal.y + _
                  [Mod].Elements.Nodes(aNodes(P + ii - 1)).Normal.z * [Mod].Elements.Nodes(aNodes(P + ii)).Normal.z) > -1 + Toll Then


                i = P + ii - 1   'vertici  
                j = i + NumConci_BandellaV + 1
                k = j + 1
                vl = i + 1

                ' All four corner Ids must differ, so a quad collapsed by coincident nodes is not
                ' added.
                If [Mod].Elements.Nodes(aNodes(i)).Id <> [Mod].Elements.Nodes(aNodes(j)).Id And [Mod].Elements.Nodes(aNodes(i)).Id <> [Mod].Elements.Nodes(aNodes(k)).Id And [Mod].Elements.Nodes(aNodes(i)).Id <> [Mod].Elements.Nodes(aNodes(vl)).Id And [Mod].Elements.Nodes(aNodes(j)).Id <> [Mod].Elements.Nodes(aNodes(k)).Id And [Mod].Elements.Nodes(aNodes(j)).Id <> [Mod].Elements.Nodes(aNodes(vl)).Id And [Mod].Elements.Nodes(aNodes(k)).Id <> [Mod].Elements.Nodes(aNodes(vl)).Id Then
                    Dim qd As Quad
                    qd = Vault.AddQuad(P, [Mod].Elements.Nodes(aNodes(i)), [Mod].Elements.Nodes(aNodes(j)), [Mod].Elements.Nodes(aNodes(k)), [Mod].Elements.Nodes(aNodes(vl)), 0, 0)
                    qd.Mat = mat
                    ' Each corner takes the thickness stored on its node, which carries the
                    ' angle-dependent law into the element.
                    qd.Th(0) = [Mod].Elements.Nodes(aNodes(i)).thickness
                    qd.Th(1) = [Mod].Elements.Nodes(aNodes(j)).thickness
                    qd.Th(2) = [Mod].Elements.Nodes(aNodes(k)).thickness
                    qd.Th(3) = [Mod].Elements.Nodes(aNodes(vl)).thickness

                End If

            End If
        Next

        [Mod].UpdateGeometricModel(False, False, "", False)
        [Mod].RigeneraTutto(False)

    End Sub

    ''' <summary>
    ''' Meshes one groin web of a cross vault. The web is a part of the barrel of radius R and rise
    ''' f whose axis runs from the edge point (x1,y1,z1) to the centre (xC,yC,zC), limited to a band
    ''' between the plan points (xi,yi) and (xf,yf). The arc is cut into six angular sectors at
    ''' breakpoints, and nodes lie on slices joining mirrored generator points. Slices whose spacing
    ''' strays too far from the smallest arc step, per Geometric_Ratio, are skipped and bridged.
    ''' Quads fill between kept slices, and two triangles close each strip.
    ''' </summary>
    Public Sub AddUnghia(ByVal Vault As Vault, ByVal x1 As Single, ByVal y1 As Single, ByVal z1 As Single, ByVal xC As Single, ByVal yC As Single, ByVal zC As Single, _
                                                   ByVal xi As Single, ByVal yi As Single, ByVal zi As Single, ByVal xf As Single, ByVal yf As Single, ByVal zf As Single, _
                                                   ByVal R As Single, ByVal dirx As Single, ByVal diry As Single, ByVal dirz As Single, ByVal th As Single, _
                              ByVal th_base As Single, ByVal th_law As VaultProperties.ThicknessLawEnum, ByVal mat As MasonryMaterial, ByVal f As Single, ByVal MaxElementSize As Single, ByVal Geometric_Ratio As Single)

        'unghia definita dallo spigolo (x1,y1,z1), dal centro (xC,yC,zC) e dai punti di inizio (xi,yi) e fine (xf,yf)

        'R:raggio della botte
        'dirx,diry,dirz: "verso" dell'asse dell'arco
        'th = spessore nella chiave, th_base = spessore all'imposta

        Dim ToleranzaProtrusioneNegativa As Single
        ' Plan distances and angles closer than 0.001 are treated as equal throughout.
        ToleranzaProtrusioneNegativa = 0.001

        Dim iangolo, jangolo, kangolo As Integer

        Dim lv As Single
        ' l runs from the edge point to the centre, b is the arch up direction and t = b × l, as
        ' in AddBarrell.
        lv = DistanceBetween(x1, y1, z1, xC, yC, zC)

        Dim l, b As Vector3F
        l = New Vector3F((xC - x1) / lv, (yC - y1) / lv, (zC - z1) / lv)
        b = New Vector3F(dirx, diry, dirz)

        Dim t As New Vector3F(b.y * l.z - b.z * l.y, b.z * l.x - b.x * l.z, b.x * l.y - b.y * l.x)

        Dim NodiUnghia As New NodeCollection

        Dim zNodo, ul, vl0, vl2, xCentro, yCentro, zPrec, Spessore As Single
        Dim P As Integer

        Dim ConciaFm As Single
        ConciaFm = Math.Asin((R - f) / R)

        Dim NoElCatx As Boolean
        Dim NoElArco As Boolean

        ' NoElCatx is True when the web does not start at the edge point, and NoElArco when it
        ' does not end at the centre; each adds its own breakpoint angle.
        If DistanceBetween2D(x1, y1, xi, yi) > ToleranzaProtrusioneNegativa Then
            NoElCatx = True
        Else
            NoElCatx = False
        End If

        If DistanceBetween2D(xC, yC, xf, yf) > ToleranzaProtrusioneNegativa Then
            NoElArco = True
        Else
            NoElArco = False
        End If

        '---------------------------------------------------------------------------------------------
        'calcolo degli angoli dei vertici delle cattedrali
        '---------------------------------------------------------------------------------------------
        Dim aAngol(7) As Single

        ' Breakpoints are symmetric about the crown: springing, start, end, the crown π/2, then
        ' the mirrored three. When a start or end point coincides with its reference, its
        ' breakpoint repeats the previous one and the sector between them is empty.
        For iangolo = 0 To 6

            Select Case iangolo

                Case 0
                    aAngol(iangolo) = ConciaFm

                Case 1
                    If NoElCatx Then
                        ' This is the angle whose cosine is the plan distance from the centre to
                        ' the start point divided by R.
                        aAngol(iangolo) = Math.Acos(DistanceBetween2D(xC, yC, xi, yi) / R)
                    Else
                        aAngol(iangolo) = aAngol(iangolo - 1)
                    End If

                Case 2
                    If NoElArco Then
                        aAngol(iangolo) = Math.Acos(DistanceBetween2D(xC, yC, xf, yf) / R)
                    Else
                        aAngol(iangolo) = aAngol(iangolo - 1)
                    End If

                Case 3
                    aAngol(iangolo) = Math.PI / 2

                Case 4
                    aAngol(iangolo) = PI - aAngol(2)

                Case 5
                    aAngol(iangolo) = PI - aAngol(1)

                Case 6
                    aAngol(iangolo) = PI - aAngol(0)

            End Select

        Next

        '---------------------------------------------------------------------------------
        'suddivisione dei settori angolari
        '---------------------------------------------------------------------------------
        Dim LVertx(6) As Single
        Dim NumConci(6) As Integer
        Dim DvertAngol(6) As Single
        Dim DvertCatAngol(6) As Single

        ' Six sectors lie between consecutive breakpoints. Each gets arc length R·Δθ,
        ' Int(length/MaxElementSize)+1 divisions, and the matching angular and arc-length steps.
        ' Empty sectors get zero divisions.
        For iangolo = 0 To 5
            LVertx(iangolo) = R * (aAngol(iangolo + 1) - aAngol(iangolo))
            If LVertx(iangolo) > 0 Then
                NumConci(iangolo) = CInt(Int(LVertx(iangolo) / MaxElementSize) + 1)
                DvertAngol(iangolo) = (aAngol(iangolo + 1) - aAngol(iangolo)) / NumConci(iangolo)
                DvertCatAngol(iangolo) = LVertx(iangolo) / NumConci(iangolo)
            Else
                NumConci(iangolo) = 0
                DvertAngol(iangolo) = 0
                DvertCatAngol(iangolo) = 0
            End If
        Next

        '---------------------------------------------------------------------------------
        'ricerca della lunghezza minima non nulla
        '---------------------------------------------------------------------------------
        Dim LMinCatx As Single

        ' Smallest nonzero arc step over all sectors; the Or LMinCatx = 0 lets a later sector
        ' replace an empty sector 0.
        LMinCatx = DvertCatAngol(0)

        For iangolo = 1 To 5

            If (DvertCatAngol(iangolo) < LMinCatx Or LMinCatx = 0) And DvertCatAngol(iangolo) > 0 Then
                LMinCatx = DvertCatAngol(iangolo)
            End If

        Next

        '------------------------------------------------------------------------------
        'numero dei nodi della superficie
        '------------------------------------------------------------------------------
        Dim NumNodiTot As Integer = 0
        ' Count of arc vertices across all sectors. With R=2, MaxElementSize 1, ConciaFm 0 and no
        ' start or end offsets, the breakpoints are 0,0,0,π/2,π,π,π. Sectors 2 and 3 then get 4
        ' divisions each, and this count is 9.
        Dim NumVertCat As Integer = NumConci(0) + NumConci(1) + NumConci(2) + NumConci(3) + NumConci(4) + NumConci(5) + 1
        ' Slices run from the springing to the crown, one per division in sectors 0 to 2: 4 in the
        ' example.
        Dim NumFette As Integer = NumConci(0) + NumConci(1) + NumConci(2)
        Dim aNodes() As Integer

        ' Each slice has two fewer nodes than the one before, so the example totals 9+7+5+3+1 =
        ' 25.
        For iangolo = 0 To NumFette
            NumNodiTot = NumNodiTot + NumVertCat
            NumVertCat = NumVertCat - 2
        Next

        ReDim aNodes(NumNodiTot)

        Vault.model.Behaviour = Model.BehaviourType.Quad3D

        '------------------------------------------------------------------------------
        'coefficienti della legge parabolica dello spessore
        '------------------------------------------------------------------------------
        Dim th_b, alf_b, beta_b, x02, x03 As Single
        Dim Th_med As Single
        Dim x_in, x_fin, Xc_m As Single

        th_b = th_base
        alf_b = th
        Th_med = (th + th_base) / 2

        x_in = ConciaFm
        x_fin = PI / 2
        Xc_m = (ConciaFm + PI / 2) / 2

        ' Same key/base/mean fit as AddBarrell, so a web and its stub get equal thickness at equal
        ' angles.
        beta_b = ((Th_med - th_b - (Xc_m ^ 2 - x_in ^ 2) / (x_fin ^ 2 - x_in ^ 2) * (alf_b - th_b)) / ((Xc_m - x_in) * (x_fin - Xc_m) / (x_fin + x_in)))
        x02 = (alf_b - th_b - beta_b * (x_fin - x_in)) / (x_fin ^ 2 - x_in ^ 2)
        x03 = th_b - x02 * x_in ^ 2 - beta_b * x_in

        ' Angle of every arc vertex in order, starting at ConciaFm; it is used to match breakpoint
        ' angles to vertex indices.
        Dim CoordVirtVertices(NumConci(0) + NumConci(1) + NumConci(2) + NumConci(3) + NumConci(4) + NumConci(5) + 1) As Single
        CoordVirtVertices(0) = ConciaFm
        P = 1

        For iangolo = 0 To 5

            For jangolo = 1 To NumConci(iangolo)

                CoordVirtVertices(P) = aAngol(iangolo) + jangolo * DvertAngol(iangolo)
                P = P + 1
            Next
        Next

        '-------------------------------------------------------------
        'punti sullo spigolo e sulla linea dell'unghia
        '-------------------------------------------------------------
        Dim xtg0_E As New Vector2FCollection
        Dim xtgC_E As New Vector2FCollection
        Dim xtg0_U As New Vector2FCollection
        Dim xtgC_U As New Vector2FCollection

        Dim C As New Vector2F(xC, yC, zC, False)
        Dim PuntoI As New Vector2F(xi, yi, 0, False)
        Dim PuntoF As New Vector2F(xf, yf, 0, False)

        Dim Atar As New Vector2F
        Dim xtg0_M As New Vector2F
        Dim xtgC_M As Vector2F

        ' Plan projection of the arc vertex at the edge end of the axis.
        xtg0_M.x = x1 + R * Math.Cos(ConciaFm) * t.x + R * Math.Sin(ConciaFm) * b.x
        xtg0_M.y = y1 + R * Math.Cos(ConciaFm) * t.y + R * Math.Sin(ConciaFm) * b.y
        xtgC_M = New Vector2F(xtg0_M)

        ' The shifted point is that projection moved along the axis by R minus its plan distance
        ' from the edge point. With b vertical, the springing moves 0 and the crown moves R. Each
        ' vertex's pair of points forms the generator line used for intersections below.
        Atar.x = (R - DistanceBetween2D(x1, y1, xtgC_M.x, xtgC_M.y)) * l.x
        Atar.y = (R - DistanceBetween2D(x1, y1, xtgC_M.x, xtgC_M.y)) * l.y

        xtgC_M.Sum(Atar)

        xtg0_E.Add(xtg0_M)
        xtgC_E.Add(xtgC_M)

        For iangolo = 0 To 5

            If NumConci(iangolo) > 0 Then

                For jangolo = 1 To NumConci(iangolo)

                    xtg0_M = New Vector2F

                    xtg0_M.x = x1 + R * Math.Cos(aAngol(iangolo) + jangolo * DvertAngol(iangolo)) * t.x + R * Math.Sin(aAngol(iangolo) + jangolo * DvertAngol(iangolo)) * b.x
                    xtg0_M.y = y1 + R * Math.Cos(aAngol(iangolo) + jangolo * DvertAngol(iangolo)) * t.y + R * Math.Sin(aAngol(iangolo) + jangolo * DvertAngol(iangolo)) * b.y

                    xtgC_M = New Vector2F(xtg0_M)

                    Atar.x = (R - DistanceBetween2D(x1, y1, xtgC_M.x, xtgC_M.y)) * l.x
                    Atar.y = (R - DistanceBetween2D(x1, y1, xtgC_M.x, xtgC_M.y)) * l.y

                    xtgC_M.Sum(Atar)

                    xtg0_E.Add(xtg0_M)
                    xtgC_E.Add(xtgC_M)
                Next
            End If
        Next

        ' Slice lines: slice n joins shifted point n to shifted point count-1-n, a vertex and its
        ' mirror across the crown, so slice 0 joins the two springings.
        xtg0_U.Add(xtgC_E.Vector2FCollection(0))
        xtgC_U.Add(xtgC_E.Vector2FCollection(xtgC_E.Count - 1))

        'flag delle fette da non generare
        Dim aflagC(NumFette) As Boolean
        aflagC(0) = False

        Dim DeltaPuntoC As Single
        Dim VPuntoC As Vector2F

        For iangolo = 1 To NumFette

            ' DeltaPuntoC is the spacing between consecutive shifted points divided by √2 times
            ' the smallest arc step.
            DeltaPuntoC = DistanceBetween(xtgC_E.Vector2FCollection(iangolo), xtgC_E.Vector2FCollection(iangolo - 1)) / (2 ^ 0.5 * LMinCatx)

            xtg0_U.Add(xtgC_E.Vector2FCollection(iangolo))
            xtgC_U.Add(xtgC_E.Vector2FCollection(xtgC_E.Count - 1 - iangolo))
            VPuntoC = New Vector2F
            VPuntoC.AssignToMidPoint(xtg0_U.Vector2FCollection(iangolo), xtgC_U.Vector2FCollection(iangolo), 0.5)

            ' A slice is flagged for skipping when that ratio falls outside Geometric_Ratio to
            ' 1/Geometric_Ratio (0.5 to 2 for 0.5). It is also flagged when its midpoint is at
            ' least the I-F distance from either end point, which puts it outside the band.
            If DeltaPuntoC < Geometric_Ratio Or DeltaPuntoC > 1 / Geometric_Ratio Or (DistanceBetween2D(VPuntoC.x, VPuntoC.y, PuntoI.x, PuntoI.y) >= DistanceBetween(PuntoI, PuntoF) Or DistanceBetween2D(VPuntoC.x, VPuntoC.y, PuntoF.x, PuntoF.y) >= DistanceBetween(PuntoI, PuntoF)) Then
                aflagC(iangolo) = True
            Else
                aflagC(iangolo) = False
            End If

            If DistanceBetween2D(VPuntoC.x, VPuntoC.y, PuntoI.x, PuntoI.y) < ToleranzaProtrusioneNegativa Or DistanceBetween2D(VPuntoC.x, VPuntoC.y, PuntoF.x, PuntoF.y) < ToleranzaProtrusioneNegativa Then
                aflagC(iangolo) = False
            End If

        Next

        '------------------------------------------------------------------------------
        'costruzione dei nodi per fette
        '------------------------------------------------------------------------------
        Dim PuntoNodo As New Vector2F
        Dim aInizioFetta(NumFette) As Integer
        P = 0
        Dim Trovato As Boolean = False
        ' The count starts two above the vertex count so the first decrement in the loop leaves
        ' the full count for slice 0.
        NumVertCat = xtg0_E.Count + 2

        Dim PhiC, AngS, AngE, AngNodo As Single
        Dim IndS, IndE As Integer
        Dim Nodo As Node

        For iangolo = 0 To NumFette

            NumVertCat = NumVertCat - 2
            VPuntoC = New Vector2F
            VPuntoC.AssignToMidPoint(xtg0_U.Vector2FCollection(iangolo), xtgC_U.Vector2FCollection(iangolo), 0.5)
            xCentro = VPuntoC.x
            yCentro = VPuntoC.y
            zPrec = zNodo
            ' PhiC is the arc angle whose cosine is the slice midpoint's plan distance from the
            ' centre divided by R. The slice's nodes span PhiC to π-PhiC.
            PhiC = Math.Acos(DistanceBetween2D(xC, yC, VPuntoC.x, VPuntoC.y) / R)
            AngS = PhiC
            ' aInizioFetta records where this slice's nodes start in aNodes, and the element loop
            ' relies on it.
            aInizioFetta(iangolo) = P

            For jangolo = 1 To 6

                ' Breakpoints are walked upward from the current start angle. Each range ends at
                ' the breakpoint or at the mirrored limit π-PhiC, whichever is smaller.
                If aAngol(jangolo) >= AngS Then

                    AngE = aAngol(jangolo)
                    If AngE > PI - PhiC Then
                        AngE = PI - PhiC
                    End If

                    IndS = -1
                    IndE = -1

                    ' Finds the vertex indices matching the range ends within 0.001. After the
                    ' first range, the start vertex already exists, so IndS moves one past it.
                    For kangolo = 0 To NumConci(0) + NumConci(1) + NumConci(2) + NumConci(3) + NumConci(4) + NumConci(5)
                        If Math.Abs(CoordVirtVertices(kangolo) - AngS) < ToleranzaProtrusioneNegativa Then
                            If AngS = PhiC Then
                                IndS = kangolo
                            Else
                                IndS = kangolo + 1
                            End If
                        End If
                        If Math.Abs(CoordVirtVertices(kangolo) - AngE) < ToleranzaProtrusioneNegativa Then
                            IndE = kangolo
                        End If
                    Next

                    ' A range is meshed if it has nonzero width, or if both ends sit at the crown
                    ' while node slots remain. The second case lets a slice that has shrunk to the
                    ' crown still get its single node.
                    If Math.Abs(AngE - AngS) > ToleranzaProtrusioneNegativa Or (Math.Abs(AngE - aAngol(3)) < ToleranzaProtrusioneNegativa And Math.Abs(AngS - aAngol(3)) < ToleranzaProtrusioneNegativa And P < NumNodiTot) Then

                        For kangolo = IndS To IndE
                            AngNodo = CoordVirtVertices(kangolo)
                            ' Plan position of the node: the intersection of the slice line with
                            ' the generator line of vertex k.
                            PuntoNodo = UtilBase.Intersection(xtg0_U.Vector2FCollection(iangolo), xtgC_U.Vector2FCollection(iangolo), xtg0_E.Vector2FCollection(kangolo), xtgC_E.Vector2FCollection(kangolo), Trovato, 0.001)
                            ' The height comes from the arc angle at the edge end, so every node
                            ' on one vertex's generator line shares its height.
                            zNodo = z1 + R * Math.Cos(AngNodo) * t.z + R * Math.Sin(AngNodo) * b.z
                            ul = (PuntoNodo.x - xCentro) / R
                            vl0 = (PuntoNodo.y - yCentro) / R
                            ' The normal uses the plan offset from the slice midpoint and the
                            ' height change since the last node of the previous slice, which is
                            ' zero before the first slice, and is then normalised.
                            vl2 = (zNodo - zPrec) / R
                            ' Thickness uses the same three-point law as AddBarrell, evaluated at
                            ' the vertex angle, mirrored past the crown.
                            If AngNodo > PI / 2 Then AngNodo = PI / 2 - (AngNodo - PI / 2)
                            Spessore = x02 * AngNodo ^ 2 + beta_b * AngNodo + x03

                            UtilBase.Normalize(ul, vl0, vl2)

                            ' Local index 1 is passed for every node; aNodes keeps the model index
                            ' actually returned.
                            Nodo = Vault.model.Elements.QuadCatchNode(1, PuntoNodo.x, PuntoNodo.y, zNodo, ul, vl0, vl2, Spessore, ModelElementFinder.ToleranceType.DXF, False, False)
                            aNodes(P) = Nodo.ModelIndex
                            P = P + 1
                        Next

                        ' The next range starts at the vertex just reached.
                        AngS = CoordVirtVertices(IndE)
                    End If

                End If

            Next

        Next

        '------------------------------------------------------------------------------
        'costruzione degli elementi per fette
        '------------------------------------------------------------------------------
        NumVertCat = NumConci(0) + NumConci(1) + NumConci(2) + NumConci(3) + NumConci(4) + NumConci(5)

        Dim Nodo1, Nodo2, Nodo3, Nodo4 As Integer
        Dim qd As Quad
        Dim vert As Vertex

        ' NumVertCat starts at the total division count and drops by 2 before each strip, giving
        ' the quad count between slice n and n+1. In the example, slice 0 holds nodes 0-8 and
        ' slice 1 nodes 9-15. That gives 6 quads from (1,2,10,9) to (6,7,15,14) and triangles
        ' (0,1,9) and (7,8,15).
        For iangolo = 0 To NumFette - 1

            NumVertCat = NumVertCat - 2
            VPuntoC = New Vector2F
            VPuntoC.AssignToMidPoint(xtg0_U.Vector2FCollection(iangolo), xtgC_U.Vector2FCollection(iangolo), 0.5)

            If DistanceBetween(VPuntoC, PuntoI) <= DistanceBetween(PuntoI, PuntoF) And DistanceBetween(VPuntoC, PuntoF) <= DistanceBetween(PuntoI, PuntoF) Then

                ' Trovato records whether any later slice is unflagged; without one, there is
                ' nothing to connect the strip to.
                Trovato = False
                For kangolo = iangolo + 1 To NumFette
                    If Not aflagC(kangolo) Then
                        Trovato = True
                    End If
                Next

                If Not aflagC(iangolo) And Trovato Then

                    Dim NodoFin As Integer

                    For jangolo = 0 To NumVertCat - 1

                        ' Lower corners come from slice n shifted by one, because its first node
                        ' belongs to the end triangle. Upper corners come from slice n+1.
                        Nodo1 = aNodes(aInizioFetta(iangolo) + jangolo + 1)
                        Nodo2 = aNodes(aInizioFetta(iangolo) + jangolo + 2)
                        Nodo3 = aNodes(aInizioFetta(iangolo + 1) + jangolo + 1)
                        Nodo4 = aNodes(aInizioFetta(iangolo + 1) + jangolo)

                        kangolo = iangolo + 1
                        Dim Salto As Integer = 0

                        ' When the next slice is flagged, the loop walks forward over flagged
                        ' slices. Each step shifts the column by one (Salto) and retargets the
                        ' upper corners to the slice after. At the strip ends, that slice's first
                        ' or last node is used.
                        Do While aflagC(kangolo) And kangolo + 2 <= NumFette

                            If Not aflagC(kangolo + 1) Or jangolo - Salto >= 0 Or jangolo - Salto > aInizioFetta(kangolo + 2) - aInizioFetta(kangolo + 1) Then

                                If jangolo - Salto > 0 And jangolo - Salto < aInizioFetta(kangolo + 2) - aInizioFetta(kangolo + 1) Then
                                    Nodo3 = aNodes(aInizioFetta(kangolo + 1) + jangolo - Salto)
                                    Nodo4 = aNodes(aInizioFetta(kangolo + 1) + jangolo - Salto - 1)
                                ElseIf jangolo - Salto = 0 Then
                                    Nodo3 = aNodes(aInizioFetta(kangolo + 1) + jangolo - Salto)
                                    Nodo4 = aNodes(aInizioFetta(kangolo))
                                ElseIf jangolo - Salto = aInizioFetta(kangolo + 2) - aInizioFetta(kangolo + 1) Then
                                    Nodo3 = aNodes(aInizioFetta(kangolo + 1) - 1)
                                    Nodo4 = aNodes(aInizioFetta(kangolo + 1) + jangolo - Salto - 1)
                                End If

                            End If

                            kangolo = kangolo + 1
                            Salto = Salto + 1
                        Loop

                        qd = Vault.AddQuad(0, Vault.model.Elements.Nodes(Nodo1), Vault.model.Elements.Nodes(Nodo2), Vault.model.Elements.Nodes(Nodo3), Vault.model.Elements.Nodes(Nodo4), 0, 0)
                        qd.Mat = mat
                        qd.Th(0) = Vault.model.Elements.Nodes(Nodo1).thickness
                        qd.Th(1) = Vault.model.Elements.Nodes(Nodo2).thickness
                        qd.Th(2) = Vault.model.Elements.Nodes(Nodo3).thickness
                        qd.Th(3) = Vault.model.Elements.Nodes(Nodo4).thickness
                    Next

                    ' End triangles close the strip. The first joins the first node pair of slice
                    ' n with the first node of slice n+1. The second joins the last pair of slice
                    ' n with the last node of slice n+1, or the last node of the array for the
                    ' final strip.
                    vert = Vault.AddVertex(0, Vault.model.Elements.Nodes(aNodes(aInizioFetta(iangolo))), Vault.model.Elements.Nodes(aNodes(aInizioFetta(iangolo) + 1)), Vault.model.Elements.Nodes(aNodes(aInizioFetta(iangolo + 1))), 0, 0)
                    vert.Mat = mat
                    vert.Th(0) = Vault.model.Elements.Nodes(aNodes(aInizioFetta(iangolo))).thickness
                    vert.Th(1) = Vault.model.Elements.Nodes(aNodes(aInizioFetta(iangolo) + 1)).thickness
                    vert.Th(2) = Vault.model.Elements.Nodes(aNodes(aInizioFetta(iangolo + 1))).thickness

                    If iangolo + 2 > NumFette Then
                        NodoFin = NumNodiTot - 1
                    Else
                        NodoFin = aInizioFetta(iangolo + 2) - 1
                    End If

                    vert = Vault.AddVertex(0, Vault.model.Elements.Nodes(aNodes(aInizioFetta(iangolo + 1) - 2)), Vault.model.Elements.Nodes(aNodes(aInizioFetta(iangolo + 1) - 1)), Vault.model.Elements.Nodes(aNodes(NodoFin)), 0, 0)
                    vert.Mat = mat
                    vert.Th(0) = Vault.model.Elements.Nodes(aNodes(aInizioFetta(iangolo + 1) - 2)).thickness
                    vert.Th(1) = Vault.model.Elements.Nodes(aNodes(aInizioFetta(iangolo + 1) - 1)).thickness
                    vert.Th(2) = Vault.model.Elements.Nodes(aNodes(NodoFin)).thickness

                End If

            End If

        Next

        Vault.model.UpdateGeometricModel(False, False, "", False)
        Vault.model.RigeneraTutto(False)

    End Sub

#End Region

    ''' <summary>
    ''' Meshes a vertical plane wall as an Nh × Nv grid of quads on the model's first wall. It runs
    ''' from (x1,y1,z1) to (x2,y2) in plan and up to z2. Every node gets the normalised normal
    ''' (nx,ny,nz) and thickness th. Open_, indexed (row, column), marks cells that get no quad;
    ''' without it, every cell gets one.
    ''' </summary>
    Public Sub CreatePlaneWall(ByRef model As Model, ByVal x1 As Single, ByVal y1 As Single, ByVal z1 As Single, ByVal x2 As Single, ByVal y2 As Single, ByVal z2 As Single, _
                               ByVal nx As Single, ByVal ny As Single, ByVal nz As Single, ByVal Nh As Integer, ByVal Nv As Integer, _
                               ByVal th As Single, ByRef format As MasonryWallTemplate, Optional ByVal Open_(,) As Boolean = Nothing)


        Dim IsQuad As Boolean

        Dim node As Node
        Dim i, j, H, V, k1, k2, k3, k4 As Integer

        Dim x, y, z As Single

        Dim NumNodesWall As Integer
        Dim NumElementsWall As Integer
        Dim NumNodTot As Integer
        Dim NodeArray() As Integer

        ' The node grid is (Nh+1)·(Nv+1); Nh=3 and Nv=2 give 12 nodes and 6 cells.
        NumNodTot = (Nh + 1) * (Nv + 1)
        NumElementsWall = Nh * Nv
        ReDim NodeArray(NumNodTot)

        Dim DeltaH As Single
        Dim DeltaV As Single

        Dim L, H1, H0 As Single

        DeltaH = UtilBase.DistanceBetween2D(x1, y1, x2, y2)
        DeltaV = z2 - z1

        Dim lambda_ As Vector3F
        Dim n_ As Vector3F
        ' lambda_ is the unit plan direction of the wall; n_ has zero x and y, so adding it leaves
        ' the plan step unchanged.
        lambda_ = New Vector3F((x2 - x1) / DeltaH, (y2 - y1) / DeltaH, 0)
        n_ = New Vector3F(0, 0, 1)

        Dim Win(Nv, Nh) As Boolean
        Dim J1, J2 As Integer

        ' When Open_ is supplied it replaces Win, so it must cover rows 0..Nv-1 and columns
        ' 0..Nh-1.
        If Open_ Is Nothing Then

            For J1 = 0 To Nh
                For J2 = 0 To Nv
                    Win(J2, J1) = False
                Next
            Next
        Else
            Win = Open_
        End If

        model.Behaviour = Model.BehaviourType.Quad3D

        For i = 1 To NumNodTot
            ' Node i is in row V (1-based) and column (i-1) Mod (Nh+1). Column c sits c/Nh of the
            ' way from the first plan point to the second, and row V at (V-1)/Nv of the height.
            V = Int((i - 1) / (Nh + 1)) + 1
            x = x1 + ((i - 1) Mod (Nh + 1)) / Nh * (lambda_.x + n_.x) * DeltaH
            y = y1 + ((i - 1) Mod (Nh + 1)) / Nh * (lambda_.y + n_.y) * DeltaH
            z = z1 + ((V - 1) Mod (Nv + 1)) / Nv * (DeltaV)

            ' Normalize works on the ByVal copies, so repeating it on each pass leaves the same
            ' unit normal.
            UtilBase.Normalize(nx, ny, nz)

            node = model.Elements.QuadCatchNode(i, x, y, z, nx, ny, nz, th, ModelElementFinder.ToleranceType.DXF, False, False)
            NodeArray(i) = node.Id
        Next

        For i = 1 To NumElementsWall

            ' Cell i is in row V, column i-(V-1)·Nh-1, both 0-based for the Win lookup.
            V = Int((i - 1) / Nh) + 1

            IsQuad = True
            If Win(V - 1, (i - (V - 1) * Nh - 1)) Then
                IsQuad = False
            End If

            'write surf
            If IsQuad Then

                ' Corners are k1 bottom left (+V-1 because each row has one more node than cells),
                ' k2 above it, k3 above right and k4 right. For Nh=3, cell 4 is row 2, column 0,
                ' giving nodes 5, 9, 10 and 6.
                k1 = i + V - 1
                k2 = k1 + Nh + 1
                k3 = k2 + 1
                k4 = k1 + 1

                model.Elements.Walls(0).AddQuad(i, model.Elements.Nodes(NodeArray(k1) - 1), model.Elements.Nodes(NodeArray(k2) - 1), model.Elements.Nodes(NodeArray(k3) - 1), _
                                                model.Elements.Nodes(NodeArray(k4) - 1), 0, 0).Format = format

            End If
        Next

        model.UpdateGeometricModel(False, False, "", False)
        model.RigeneraTutto(False)

    End Sub

    ''' <summary>
    ''' Visits every edge of each quad and triangle on the model's first wall, pairing each node
    ''' with the next one, then updates and regenerates the model.
    ''' </summary>
    Public Sub CreateRestraints(ByRef model As Model, ByVal h As Single)

        Dim Quad As Quad
        Dim Vert As Vertex
        Dim i, j As Integer

        For Each Quad In model.Elements.Walls(0).Elements.Quads
            For i = 0 To Quad.nNodes - 1

                If Not Quad.EdgeRestrained(i) Then

                    ' The second node of the edge wraps to node 0 after the last one.
                    j = i + 1
                    If j > Quad.nNodes - 1 Then j = 0

                    If Quad.Node(i).z < h + 5 And Quad.Node(j).z < h + 5 Then
                    End If

                End If
            Next
            Next
        For Each Vert In model.Elements.Walls(0).Elements.Vertexes
            For i = 0 To Vert.nNodes - 1

                If Not Vert.EdgeRestrained(i) Then

                    j = i + 1
                    If j > Vert.nNodes - 1 Then j = 0

                    If Vert.Node(i).z < h + 5 And Vert.Node(j).z < h + 5 Then
                    End If

                End If
            Next
        Next

        model.UpdateGeometricModel(False, False, "", False)
        model.RigeneraTutto(False)

    End Sub

    ''' <summary>
    ''' Meshes a spherical zone of radius R about (x0,y0,z0). It runs from the ring at the centre's
    ''' height up to the ring whose horizontal radius is R1. The mesh has N+1 rings of nbeta nodes
    ''' and quads only, with no apex, so the top stays open.
    ''' </summary>
    Public Sub CreaCutCupola(ByRef model As Model, ByVal x0 As Single, ByVal y0 As Single, ByVal z0 As Single, ByVal R As Single, ByVal R1 As Single, ByVal N As Integer, ByVal nbeta As Integer, _
                          ByVal th As Single, ByRef format As MasonryWallTemplate)

        'R1 è il raggio della sezione su cui viene verticalmente tagliata la cupola

        Dim M As Integer
        Dim Surface As Surface
        Surface = model.Elements.Walls(0)
        model.Behaviour = Model.BehaviourType.Quad3D
        Dim H0 As Single

        Dim alfa_tot As Single
        ' This is the elevation where the ring radius R·cos α equals R1, so sin α = √(R²-R1²)/R.
        ' Example: R=5 and R1=3 give sin α = 0.8, α ≈ 0.927 rad, and a top ring 4 above the
        ' centre.
        alfa_tot = Math.Asin(((R ^ 2 - R1 ^ 2) ^ 0.5) / R)
        Dim dbeta As Single
        dbeta = 2 * PI / nbeta
        Dim dbeta_deg As Single
        dbeta_deg = dbeta * 180 / (2 * PI)

        Dim Ntria As Integer
        Ntria = nbeta * (N)

        Dim NtriaV As Integer
        ' No apex: rings 0 to N each hold nbeta nodes.
        NtriaV = (N + 1) * nbeta
        Dim ArrNodes(NtriaV) As Integer

        Dim Lsez As Single
        Lsez = alfa_tot * R / N

        Dim Angolo(N) As Single
        For i = 0 To N
            Angolo(i) = (i) * alfa_tot / N
        Next

        Dim ii As Integer
        Dim J As Integer
        Dim K As Integer
        Dim l As Integer

        Dim x, y, z, dx, dy, dz
        Dim node As Node

        Dim Quad As Quad

        ' Same ring/meridian decoding as CreaCupola, with ring angles spread over 0..alfa_tot
        ' instead of 0..π/2.
        For i = 1 To NtriaV

            x = x0 + R * Math.Cos(Angolo(Int((i - 1 - ((i - 1) Mod nbeta)) / nbeta))) * Math.Sin(((i - 1) Mod nbeta) * dbeta)
            y = y0 + R * Math.Cos(Angolo(Int((i - 1 - ((i - 1) Mod nbeta)) / nbeta))) * Math.Cos(((i - 1) Mod nbeta) * dbeta)
            z = z0 + R * Math.Sin(Angolo(Int((i - 1 - ((i - 1) Mod nbeta)) / nbeta)))

            dx = (x - x0) / R
            dy = (y - y0) / R
            dz = (z - z0) / R
            node = model.Elements.QuadCatchNode(i, x, y, z, dx, dy, dz, th, ModelElementFinder.ToleranceType.DXF, False, False)
            ArrNodes(i) = node.Id
        Next

        ' Quads join every pair of adjacent rings, N strips in all, with the same corner pattern
        ' and wrap as CreaCupola; the last strip reaches node NtriaV.
        For i = 1 To N * nbeta

            l = i

            If i Mod nbeta = 0 Then

                j = i + 1 - nbeta

                k = i + 1

                ii = i + nbeta
            Else

                j = i + 1

                k = i + 1 + nbeta
                ii = i + nbeta
            End If

            Surface.AddQuad(i + 1, model.Elements.Nodes(ArrNodes(l) - 1), model.Elements.Nodes(ArrNodes(j) - 1), model.Elements.Nodes(ArrNodes(k) - 1), model.Elements.Nodes(ArrNodes(ii) - 1), 0, 0).Format = format
        Next

        model.UpdateGeometricModel(False, False, "", False)
        model.RigeneraTutto(False)

    End Sub

End Module
