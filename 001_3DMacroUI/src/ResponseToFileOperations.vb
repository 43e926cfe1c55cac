' Writes analysis results for one panel at one analysis step as semicolon-separated text to a
' StreamWriter that the caller supplies. Each shared method takes the panel and the step number.
' It reads node displacements, the diagonal spring force or interface responses from the panel's
' model response. SpostamentiNodali and ForzaInternaDiagonale each end their record with a line
' break. ForzeInterneInterfacce writes the records for all four edges on a single line, then
' flushes, and writes nothing at all unless the wall holds masonry panels. The class keeps no
' state between calls, so the order of rows in the file follows the order of calls.
Imports System.IO
Imports BaseLyr
Imports BaseLyr.UtilBase
Imports _3DMCore
Imports _3DMCore.Panel
Imports _3DMCore.UtilModel

Public Class ResponseToFileOperations

    ''' <summary>
    ''' Writes one row: the step, then ux;uy;rot for each computational node in index order, so a
    ''' panel with 4 nodes gives 1 + 12 fields. The same three Singles receive the ByRef outputs for
    ''' every node.
    ''' </summary>
    Public Shared Sub SpostamentiNodali(ByRef file As StreamWriter, p As Panel, nstep As Integer)
        file.Write(nstep.ToString + ";")
        Dim ux, uy, rot As Single
        For i As Integer = 0 To p.nNodes - 1
            p.NodeWallDisplacements(p.ComputationalNode(i), ux, uy, rot)
            file.Write(ux.ToString & ";" & uy.ToString & ";" & rot.ToString & ";")
        Next
        ' The row already ends with a semicolon, so it closes with a space and a line break.
        file.WriteLine(" ")
    End Sub

    Public Shared Sub ForzaInternaDiagonale(ByRef file As StreamWriter, p As Panel, nstep As Integer)
        ' Takes the first strength value of spring 0 in spring group 1 of this panel's response.
        ' The response is found through the wall's model index and the panel's index within the
        ' wall.
        Dim forzaDiag As Single = p.model.Response.WallResponses(p.Wall.ModelIndex).PanelResponses(p.WallIndex).SpringGroupResponses(1).SpringResponses(0).Strength.Data(0)
        ' Horizontal part of twice the absolute diagonal force, using B over the diagonal length
        ' as the cosine. For B=3, H=4 and a force of -10 this gives 2*10*3/5 = 12, and the sign of
        ' the force is dropped.
        Dim taglio As Single = 2 * Math.Abs(forzaDiag) * p.B / Math.Sqrt(p.B ^ 2 + p.H ^ 2)
        Dim gamma As Single = p.CurrentGamma()
        file.WriteLine(nstep.ToString & ";" & forzaDiag.ToString & ";" & taglio.ToString & ";" & gamma.ToString)
    End Sub

    ''' <summary>
    ''' Writes interface force records for the panel's four edges. For a panel whose format is not
    ''' masonry, only the line break and the flush happen.
    ''' </summary>
    Public Shared Sub ForzeInterneInterfacce(ByRef file As StreamWriter, p As Panel, nstep As Integer)
        Dim num, area, lung As Single
        Dim Ntot() As Single = New Single(3) {}
        Dim iEdge As Integer
        Dim vedge As New Vector3F
        Dim s, sl As String
        Dim ie, iSide, iAbsc As Integer
        Dim L, Vdx, Vdy, Vn As Single
        Dim minx, maxx As Single
        Dim Lcf, nmintot, vamintot As Single
        Dim Na, Nb, Nint, Sigma As Single
        Dim vxfict, Vzfict As Single
        Dim vYfict As Vector3F
        Dim nInterf As Integer
        Dim ScA, ScS, ScM As String
        Dim vamed, nmed, Nedge As Single
        Dim Vumax As Single
        Dim MD As Boolean
        Dim spEdge As InterfaceEdge = Nothing
        Dim wallface As Wall
        Dim Vy As New Vector3F(1, 0, 0)
        Dim Vx As New Vector3F(0, 1, 0)
        Dim Vz As New Vector3F(0, 0, 1)
        wallface = p.Wall
        ''''VERIFICO SE C'E LA MURATURA
        If (wallface.Elements.Panels.CountMasonry > 0) Then
            '''per tutti i lati dell'elemento
            ''''scrivo delle annotazioni come fosse un elmento solo, il nododi attacco è inteso come quello dell'ultimo nodo
            ''''dell'elemento nel dxf
            If p.Format.FormatType = formatType.muratura Then
                ' Each edge runs between consecutive computational nodes, and node 3 pairs back
                ' with node 0.
                For iEdge = 0 To 3
                    ie = iEdge + 1
                    If ie > 3 Then ie = 0
                    If (iEdge = 0) Then
                        s = UtilBase.Format(4, p.Id)
                    Else
                        s = ""
                    End If

                    'lunghezza dell'edge
                    lung = UtilModel.DistanceBetween(p.ComputationalNode(iEdge), p.ComputationalNode(ie))

                    Ntot(iEdge) = 0

                    sl = p.EdgeOrient(iEdge)
                    If (sl = "x") Then
                        sl = " "
                    End If
                    If (s = "") Then s = "   " & sl

                    ' vedge becomes the edge midpoint (factor 0.5) and is passed to GetNM below.
                    AssignVectorToMidPoint(vedge, p.ComputationalNode(iEdge), p.ComputationalNode(ie), 0.5)

                    ' The edge sums are reset for each edge. num, Vumax, vxfict and Vzfict are not
                    ' reset, and each interface overwrites them.
                    vamed = 0 : Nedge = 0 : nmed = 0
                    MD = False
                    ' The first pass only counts the interfaces on this edge. A second one sets MD
                    ' and jumps ahead. None jumps to lMD2, so that edge writes no record. Exactly
                    ' one falls through with MD False.
                    nInterf = 0
                    'conto le interfacce presenti sul lato
                    For Each Sp As InterfaceEdge In p.Interfaces
                        If Sp.IsIncludedInEdge(p.ComputationalNode(iEdge), p.ComputationalNode(ie)) = True Then
                            nInterf += 1
                            If nInterf > 1 Then
                                MD = True
                                GoTo lMD1
                            End If
                        End If
                    Next
                    If nInterf = 0 Then GoTo lMD2
lMD1:
                    nInterf = 0
                    For Each Sp As InterfaceEdge In p.Interfaces
                        If Sp.IsIncludedInEdge(p.ComputationalNode(iEdge), p.ComputationalNode(ie)) = True Then
                            Dim resp As InterfaceResponse = p.model.Response.WallResponses(wallface.ModelIndex).InterfaceResponses(Sp.Interf.WallIndex)
                            ' spEdge ends up holding the last matching interface, and the
                            ' single-interface record below relies on it. iSide says which of the
                            ' interface's two elements is this panel, and an interface that names
                            ' neither raises runtime error 200.
                            spEdge = Sp
                            ''''da qua in poi eseguo scrittura e calcolo delle varie grandezze
                            If Sp.Interf.Element(0) Is p Then
                                iSide = 0
                            ElseIf Sp.Interf.Element(1) Is p Then
                                iSide = 1
                            Else
                                Error 200
                            End If
                            Vdy = resp.GetT(p, Sp, iSide)
                            Vdx = resp.GetNM(p, iEdge, vedge, Nint, iSide, vYfict)

                            ' The normal force changes sign on upper and left edges, so Vn depends
                            ' on the edge position as well as on the value from GetNM.
                            If ((p.EdgePosition(iEdge) = EdgePositionEnum.Upper) Or (p.EdgePosition(iEdge) = EdgePositionEnum.Left)) Then
                                Vn = -Nint
                            Else
                                Vn = Nint
                            End If

                            ''''''''''SOMMATORIA FORZE   ''''''''
                            Nedge += Vdy
                            vamed += Vdx
                            nmed += Vn

                            Sp.InterfaceAbscissa(iEdge, minx, maxx)
                            ' L is the interface's extent along the edge. Multiplied by the
                            ' thickness it gives the area L0 used for the mean stress.
                            L = Math.Abs(maxx - minx)
                            '''CALCOLO LE AREE COMPRESSE
                            iAbsc = resp.GetNAbscissa(p, area, vamintot, nmintot, Lcf, Na, Nb)
                            ''''CALCOLO LA Tensione ultima di compressione
                            Sigma = resp.GetPrFlessString(iAbsc, lung, Na, Nb, area, vamintot, nmintot, Lcf, ScA, ScS, ScM)
                            ' GetLenghtFlex fills vxfict and Vzfict, which are written with two
                            ' decimals through FormatTab.
                            resp.GetLenghtFlex(p, vxfict, Vzfict, iSide)
                            ' Sigma comes from GetPrFlessString, which is fed the outputs of
                            ' GetNAbscissa and the edge length. The ScA, ScS and ScM strings it
                            ' fills are never written.
                            num = Sigma * p.GetThickness
                            Dim L0 = L * p.GetThickness

                            Dim pmu = CType(p.Format, MasonryWallTemplate).MasonryMaterial
                            ' Sliding capacity is (c + mu * mean normal stress) * num. Vdx
                            ' is the force on this interface, divided by the interface area
                            ' L0. For example, c=0.1, mu=0.4, Vdx=50, L0=100 gives 0.3*num.
                            Vumax = (pmu.sliding_c + pmu.sliding_mu * Vdx / L0) * num
                            ' With several interfaces on the edge, each interface gets its own
                            ' record, marked by * before its node pair, ahead of the edge summary.
                            ' Each record this method writes has 11 fields.
                            If MD Then
                                file.Write(nstep.ToString + ";")
                                file.Write(p.Id.ToString + ";")
                                file.Write("*" + Sp.Interf.Node(0).Id.ToString + "-" + Sp.Interf.Node(1).Id.ToString + ";")
                                file.Write(Vdx.ToString + ";")
                                file.Write(Vdy.ToString + ";")
                                file.Write(Vn.ToString + ";")
                                file.Write(FormatTab(Vzfict, 2, False) + ";")
                                file.Write(FormatTab(vxfict, 2, False) + ";")
                                If CType(p.Format, MasonryWallTemplate).MasonryMaterial.sliding_enabled Then
                                    file.Write(num.ToString + ";")
                                    file.Write(Vumax.ToString + ";")

                                    ''scorrimento delle molle
                                    Dim VE0 As Single = 0.0!
                                    ' The sliding value is the sum of the first spring's
                                    ' elongation in each sliding list, and an empty list adds
                                    ' nothing.
                                    If Sp.Interf.SpringSliding0.Count > 0 Then VE0 += Sp.Interf.SpringSliding0(0).CurrentElongation
                                    If Sp.Interf.SpringSliding1.Count > 0 Then VE0 += Sp.Interf.SpringSliding1(0).CurrentElongation
                                    file.Write(VE0.ToString + ";")
                                Else
                                    file.Write("N.A." + ";")
                                    file.Write("N.A." + ";")
                                    file.Write("N.A." + ";")
                                End If
                            End If

                            nInterf = nInterf + 1
                        End If
                    Next
                    Ntot(iEdge) += vamed

                    '''''''COMPILAZIONE DEL FILE
                    If MD Then
                        ' This is the edge summary for several interfaces: the sums of Vdx, Vdy
                        ' and Vn, with five empty columns that keep the count at 11 fields.
                        file.Write(nstep.ToString + ";")
                        file.Write(p.Id.ToString + ";")
                        file.Write(p.ComputationalNode(iEdge).Id.ToString & "-" & p.ComputationalNode(ie).Id.ToString + ";")
                        file.Write(vamed.ToString + ";")
                        file.Write(Nedge.ToString + ";")
                        file.Write(nmed.ToString + ";")
                        file.Write(";")
                        file.Write(";")
                        file.Write(";")
                        file.Write(";")
                        file.Write(";")
                    Else
                        ' With a single interface, the edge record carries that interface's values
                        ' directly, taking num, Vumax, vxfict and Vzfict from the pass just made.
                        file.Write(nstep.ToString + ";")
                        file.Write(p.Id.ToString + ";")
                        file.Write(p.ComputationalNode(iEdge).Id.ToString & "-" & p.ComputationalNode(ie).Id.ToString + ";")
                        '''stampo le forze interne
                        file.Write(vamed.ToString + ";")
                        file.Write(Nedge.ToString + ";")
                        file.Write(nmed.ToString + ";")
                        file.Write(FormatTab(Vzfict, 2, False) + ";")
                        file.Write(FormatTab(vxfict, 2, False) + ";")
                        Dim VE0 As Single = 0.0!
                        If CType(p.Format, MasonryWallTemplate).MasonryMaterial.sliding_enabled Then
                            ''''stampo L o * t
                            file.Write(num.ToString + ";")
                            file.Write(Vumax.ToString + ";")

                            ''scorrimento delle molle
                            If spEdge.Interf.SpringSliding0.Count > 0 Then spEdge.Interf.SpringSliding0(0).CurrentElongation()
                            If spEdge.Interf.SpringSliding0.Count > 0 Then VE0 += spEdge.Interf.SpringSliding0(0).CurrentElongation
                            If spEdge.Interf.SpringSliding1.Count > 0 Then VE0 += spEdge.Interf.SpringSliding1(0).CurrentElongation
                            file.Write(VE0.ToString + ";")
                        Else
                            file.Write("N.A." + ";")
                            file.Write("N.A." + ";")
                            file.Write("N.A." + ";")
                        End If
                    End If
lMD2:
                Next
            End If
            'a capo a ogni ciclo
            file.WriteLine(" ")

            ' Records are not separated by line breaks, so one line break follows all four edges,
            ' and the flush pushes the line to the file.
            file.Flush()
        End If
    End Sub

End Class
