' Runs the in-plane PM and shear checks for one static analysis step and manages the CSV files
' that hold their results and the list of checked analysis steps. The per-step file names must be
' set first, by NewAnalysis or by DeleteAndCreateNewCSV, which also writes the header rows. Each
' Run method positions model.CurrentAn on the requested step with its own output filter. It then
' walks only walls containing masonry panels, refills a single InPlaneStressChecker and appends
' one row per checked interface or panel through _CSV_ItemWriter. A separate analyses file records
' analysis-name and step pairs; Write_AnalysisLimitStateStep_on_AnalysisCSV writes it and
' ReadAnalysesCSV reads it back.
Imports _3DMCore.UtilModel
Imports BaseLyr
Imports BaseLyr.ConversionFunctions
Imports Res3dm
Imports System.IO
Public Class StressCheckerOperations

    ''' <summary>
    ''' Set by getFileNameAnalysisCSV, and needed before Write_AnalysisLimitStateStep_on_AnalysisCSV
    ''' appends to it.
    ''' </summary>
    Public fileNameAnalyses As String
    ''' <summary>
    ''' Set by NewAnalysis from the analysis name and step, as is fileNameShearChecker.
    ''' </summary>
    Public fileNamePM As String
    Public fileNameShearChecker As String

#Region " In Plane PM Checking "
    ''' <summary>
    ''' For each interface in a wall that has masonry panels, writes one PM row built from GetNM and
    ''' GetNMrd on the interface's masonry side, plus the ratio CS.
    ''' </summary>
    Public Sub RunInPlanePMCheking(model As Model, an As AUStatic, step0 As Integer)
        Dim i As Integer
        Dim iPI As Single
        Dim N, M, Mrd, CS As Single
        Dim R, Rd As Single
        Dim Rt, Rc As Single
        Dim Np As Vector3F = New Vector3F
        Dim PrincipalStress(3) As Single

        Dim iface As InterfaceResponse
        Dim iEdge As Integer
        Dim Nl As Single
        Dim Plane As Vector3F = New Vector3F
        Dim iEle As WallElement

        Dim _L As Single
        Dim f As OutParameterFilter = New OutParameterFilter
        f.IntS = True
        If model.CurrentAn Is Nothing Then model.CurrentAn = New AnStep(model)
        ' simpleMode is off only while SetTo loads the step and is switched on again once the step
        ' is loaded.
        model.Response.simpleMode = False
        model.CurrentAn.SetTo(an, step0, f, True)
        model.Response.simpleMode = True

        Dim ispc As New InPlaneStressChecker
        For Each w As Surface In model.Elements.Walls
            If w.Elements.Panels.CountMasonry > 0 Then
                For Each interf As _Interface In w.Elements.Interfaces
                    ispc.AnalysisName = an.Name
                    ispc._Step = step0
                    ispc.Element = interf

                    iface = model.Response.WallResponses(w.ModelIndex).InterfaceResponses(interf.WallIndex)
                    i = 0
                    ' The checked side is the first masonry element, element 0 before element 1,
                    ' and i also selects the side passed to GetNM; interfaces with no masonry side
                    ' are skipped.
                    iEle = interf.Element(i)
                    If Not iEle.IsMasonryElement Then
                        i = 1
                        iEle = interf.Element(i)
                        If Not iEle.IsMasonryElement Then Continue For
                    End If

                    iEdge = interf.ElementEdge(i)
                    Dim iEdgeP1 As Integer
                    iEdgeP1 = iEdge + 1
                    Dim iMax As Integer = iEle.ComputationalNode.Count - 1

                    ' Forces are evaluated on the plane through the interface midpoint, at
                    ' fraction 0.5F between its two nodes.
                    AssignVectorToMidPoint(Plane, interf.Node(0), interf.Node(1), 0.5F)

                    iPI = iface.GetNM(iEle, iEdge, Plane, N, i, Np)
                    Nl = Math.Abs(N)
                    iface.GetNMrd(iEle, iPI, Mrd)

                    ' CS is Mrd over |N|, infinite when N is zero and never below 1: Mrd 30 with N
                    ' -10 gives 3, while Mrd 5 with N 10 gives 0.5, which is raised to 1.
                    If Nl <> 0 Then
                        CS = Mrd / Nl
                    Else
                        CS = Single.PositiveInfinity
                    End If
                    If CS < 1 Then CS = 1
                    ispc.SetPMChecker(iPI, Nl, Mrd, CS)
                    ' The parameterless GetParamsPM writes base-unit values, and fileNamePM must
                    ' already be set.
                    _CSV_ItemWriter(Me.fileNamePM, ispc.GetParamsPM())
                Next
            End If
        Next

    End Sub
#End Region


#Region " In plane shear checking "
    ''' <summary>
    ''' For each masonry-format panel, writes a shear row: tau_u from the current strength of spring
    ''' group 1, tau_u0 from that spring's tensile or compressive limit, shear_u from the panel
    ''' displacements, and CS as tau_u0/tau_u.
    ''' </summary>
    Public Sub RunInPlaneShearChecking(model As Model, an As AUStatic, step0 As Integer, Optional IsEnvelop As Boolean = False)
        Dim Nlati(3) As Single
        Dim B, H As Single
        Dim iP0 As Integer
        Dim iP1 As Integer
        Dim DimX, DimY As Single
        Dim f As OutParameterFilter = New OutParameterFilter
        ' Three output kinds are enabled, against only IntS for the PM check, because both panel
        ' responses and interface responses are read below.
        f.PanD = True
        f.PanS = True
        f.IntS = True
        If model.CurrentAn Is Nothing Then model.CurrentAn = New AnStep(model)
        model.Response.simpleMode = False
        model.CurrentAn.SetTo(an, step0, f, True)
        model.Response.simpleMode = True

        Dim ispc As New InPlaneStressChecker
        For Each w As Surface In model.Elements.Walls
            If w.Elements.Panels.CountMasonry > 0 Then
                For Each p As Panel In w.Elements.Panels
                    If p.Format.FormatType = formatType.MasonryPanel Then
                        ispc.AnalysisName = an.Name
                        ispc._Step = step0
                        ispc.Element = p
                        ' Nlati receives one normal force per panel edge, 0 to 3.
                        Me.GetNormalForceEdgePerTab(p, Nlati)
                        p.GetGeometry(iP0, iP1, B, H, DimX, DimY)
                        Dim primaDiag As Single
                        primaDiag = Math.Sqrt(B ^ 2 + H ^ 2)

                        Dim Nx, Ny As Single
                        Dim tau_u0, tau_u As Single
                        Dim shear_u As Single

                        Dim Rs As PanelResponse
                        Rs = model.Response.WallResponses(w.ModelIndex).PanelResponses(p.WallIndex)
                        ' Edges iP0 and iP0+2 are averaged and negated for Ny, and the other two
                        ' edges give Nx. With iP0 0, Ny uses edges 0 and 2 and Nx uses edges 1 and
                        ' 3; with iP0 1 the pairs swap, so iP0 must be 0 or 1 to stay inside
                        ' Nlati.
                        Ny = -0.5 * (Nlati(iP0) + Nlati(iP0 + 2))
                        Nx = -0.5 * (Nlati(1 - iP0) + Nlati(3 - iP0))
                        Dim Phi As Single
                        Phi = Rs.GetPhi
                        Dim Vm As Single
                        Vm = Rs.SpringGroupResponses(1).SpringResponses(0).Strength.Data(0)
                        ' The spring value is scaled by 2·B over the diagonal, using the panel's B
                        ' and H: Vm 10, B 3 and H 4 give 2·10·3/5 = 12.
                        tau_u = 2 * Math.Abs(Vm) * p.B / Math.Sqrt(p.B ^ 2 + p.H ^ 2)
                        ' Absolute value of two relative displacement components, divided by the
                        ' lengths H and B returned by GetGeometry.
                        shear_u = Math.Abs((Rs.ugdl(2).Data(0) - Rs.ugdl(0).Data(0)) / H +
                                           (Rs.ugdl(1).Data(0) - Rs.ugdl(3).Data(0)) / B)

                        If Not (CType(p.Format, MasonryWallTemplate)).MasonryMaterial.diag_linear Then
                            Dim Td, Tc As Single
                            Td = Rs.SpringGroupResponses(1).SpringResponses(0).GetFyt
                            Tc = Rs.SpringGroupResponses(1).SpringResponses(0).GetFyc
                            ' The tensile limit is used when Vm and Td share a sign, otherwise the
                            ' compressive one; a linear material has no limit and tau_u0 is
                            ' infinite.
                            If Vm * Td > 0 Then
                                tau_u0 = 2 * Math.Abs(Td) * p.B / Math.Sqrt(p.B ^ 2 + p.H ^ 2)
                            Else
                                tau_u0 = 2 * Math.Abs(Tc) * p.B / Math.Sqrt(p.B ^ 2 + p.H ^ 2)
                            End If
                        Else
                            tau_u0 = Single.PositiveInfinity
                        End If
                        ' Raising tau_u0 to tau_u keeps the ratio at least 1. With tau_u zero the
                        ' division gives infinity, or NaN when tau_u0 is also zero, and neither
                        ' case is clamped.
                        If (tau_u0 / tau_u) < 1 Then tau_u0 = tau_u

                        ' Vg receives tau_u, Vu receives tau_u0 and gamma receives shear_u, which
                        ' are the values ShearCheckEsito compares.
                        ispc.SetShearChecker(tau_u, Nx, Ny, tau_u0, shear_u, tau_u0 / tau_u)
                        _CSV_ItemWriter(Me.fileNameShearChecker, ispc.GetParamsShear())

                    End If
                Next
            End If
        Next


    End Sub
    ''' <summary>
    ''' For each panel edge from node i to node i+1, where edge 3 closes on node 0, sets Nlato(i) to
    ''' the sum of the GetNM values of all interfaces lying on that edge. An edge with no interface
    ''' stays 0, and Nlato needs at least four entries.
    ''' </summary>
    Public Sub GetNormalForceEdgePerTab(p As Panel, ByRef Nlato() As Single)
        Dim ifmax, ifmin As Single
        Dim Nx, Ny As Single

        Dim Xprj, Yprj, Zprj As Vector3F
        Xprj = New Vector3F(1, 0, 0)
        Yprj = New Vector3F(0, 1, 0)
        Zprj = New Vector3F(0, 0, 1)
        Dim str As String = ""
        Dim iFace As Integer
        Dim N, M, Mi, Ntot, Area, _L As Single
        Dim L1, L2 As Single
        Dim T, Tab, Tau_mu As Single
        Dim Plane As Vector3F = New Vector3F
        Dim Np As Vector3F
        For i As Integer = 0 To 3
            Dim i1 As Integer = i + 1
            If i1 = 4 Then i1 = 0
            _L = DistanceBetween(p.ComputationalNode(i), p.ComputationalNode(i1))
            Nlato(i) = 0
            Dim s As String = p.EdgeOrient(i)
            If s = "x" Then
                s = " "
            End If
            If str = "" Then
                str = "   " & s
            End If
            AssignVectorToMidPoint(Plane, p.ComputationalNode(i), p.ComputationalNode(i1), 0.5F)

            T = 0
            Ntot = 0
            Tab = 0

            'Verifica univocità tagliante
            Dim c As New Integer
            c = 0
            ' This loop only tells no interface on the edge, which jumps to the next edge, from
            ' one or more, which goes on to the summation; a second match jumps there early.
            For Each ifacer As InterfaceEdge In p.Interfaces
                If ifacer.IsIncludedInEdge(p.ComputationalNode(i), p.ComputationalNode(i1)) Then
                    c += 1
                    If c > 1 Then GoTo Salta_serie
                End If
            Next
            If c = 0 Then GoTo prosegui
            ' End Verifica univocità tagliante
Salta_serie:

            c = 0
            For Each ifacer As InterfaceEdge In p.Interfaces

                If ifacer.IsIncludedInEdge(p.ComputationalNode(i), p.ComputationalNode(i1)) Then


                    Dim ir As InterfaceResponse
                    ir = p.model.Response.WallResponses(p.Wall.ModelIndex).InterfaceResponses(ifacer.Interf.WallIndex)
                    ' iFace tells the response which side of the interface the panel is on; Error
                    ' 200 is raised when the panel is on neither side.
                    If ifacer.Interf.Element(0) Is p Then
                        iFace = 0
                    ElseIf ifacer.Interf.Element(1) Is p Then
                        iFace = 1
                    Else
                        Error 200
                    End If
                    ' T accumulates the GetNM return value and Ntot the GetT value, and only T is
                    ' added into Nlato.
                    Dim Tcurr = ir.GetT(p, ifacer, iFace)
                    Dim NMcur = ir.GetNM(p, i, Plane, M, iFace, Np)

                    Dim Ncurr As Single = NMcur
                    Mi = M
                    Ntot += Tcurr
                    T += Ncurr
                    Tab += Mi

                    ifacer.InterfaceAbscissa(i, L1, L2)
                    Dim iAb As Integer

                    Dim Nmax, Nmin, zMin, zMax, xtmin, xtmax As Single
                    iAb = ir.GetNAbscissa(p, Nmin, Nmax, zMin, zMax, xtmin, xtmax)

                    Dim Nrd As Single = GetPrFlessString(iAb, xtmin, xtmax, Nmin, Nmax, zMin, zMax) * p.GetThickness

                    Dim rap_tt As Single = (Ntot / Nrd)
                    'Area Effettiva

                    Area = Math.Abs(L2 - L1) * p.GetThickness

                    Select Case p.Format.FormatType
                        Case formatType.MasonryPanel
                            Dim Coesione As Single = CType(p.Format, MasonryWallTemplate).MasonryMaterial.sliding_c
                            Dim kmu As Single = CType(p.Format, MasonryWallTemplate).MasonryMaterial.sliding_mu
                            Dim Tau_mu_t As Single = kmu * (T) / Area
                    End Select

                    c += 1
                End If
            Next
            'calcolo forza Normale lungo il lato
            Nlato(i) += T
prosegui:
        Next
    End Sub
    ''' <summary>
    ''' Returns the length from x1 to x2, taken in increasing order, minus the spans chosen by code:
    ''' 0 none, 1 the xc span, 2 the xt span, 3 both; any other code returns 0. Example: x1 2, x2 0,
    ''' code 3, an xc span of 0.5 and an xt span of 0.3 give 2 - 0.5 - 0.3 = 1.2. Arguments bind by
    ''' position, not by the caller's variable names.
    ''' </summary>
    Private Function GetPrFlessString(code As Integer,
                                          x1 As Single, x2 As Single,
                                          xcmin As Single, xcmax As Single,
                                          xtmin As Single, xtmax As Single) As Single
        If x2 < x1 Then
            Dim t = x2
            x2 = x1
            x1 = t
        End If
        Dim d, Area As Single

        d = x2 - x1
        Select Case code
            Case 0
                Area = d
            Case 1
                Area = d - (xcmax - xcmin)
            Case 2
                Area = d - (xtmax - xtmin)
            Case 3
                Area = d - (xcmax - xcmin) - (xtmax - xtmin)
        End Select

        Return Area
    End Function

#End Region

#Region " File Operations "
    ''' <summary>
    ''' Opens the file in append mode for each row, creating it if absent, and writes every field
    ''' followed by a semicolon, so each row ends with a trailing ; and Nothing fields become empty.
    ''' </summary>
    Private Sub _CSV_ItemWriter(filename As String, str() As String)
        Using sw As StreamWriter = New System.IO.StreamWriter(filename, True)
            For Each s As String In str
                sw.Write(s & ";")
            Next
            sw.WriteLine("")
        End Using
    End Sub

    Public Sub NewAnalysis(model As Model, an As AUStatic, step0 As Integer)
        ' With analysis A and step 3, the names are pm_checking_A_3.csv and shear_checkingA_3.csv
        ' in the model work path.
        Me.fileNamePM = Path.Combine(model.GetWorkPath, "pm_checking_" & an.Name & "_" & step0.ToString & ".csv")
        Me.fileNameShearChecker = Path.Combine(model.GetWorkPath, "shear_checking" & an.Name & "_" & step0.ToString & ".csv")

    End Sub
    ''' <summary>
    ''' Resets both per-step files to a single header row; call it before the Run methods for a step
    ''' so that their appended rows follow the header.
    ''' </summary>
    Public Sub DeleteAndCreateNewCSV(model As Model, an As AUStatic, step0 As Integer)
        Me.NewAnalysis(model, an, step0)
        If IO.File.Exists(Me.fileNamePM) Then IO.File.Delete(Me.fileNamePM)
        If IO.File.Exists(Me.fileNameShearChecker) Then IO.File.Delete(Me.fileNameShearChecker)

        Using sw As StreamWriter = New System.IO.StreamWriter(fileNamePM, False)
            For Each s As String In InPlaneStressChecker.GetHeaderPM
                sw.Write(s & ";")
            Next
            sw.WriteLine("")
        End Using
        Using sw As StreamWriter = New System.IO.StreamWriter(fileNameShearChecker, False)
            For Each s As String In InPlaneStressChecker.GetHeaderShear
                sw.Write(s & ";")
            Next
            sw.WriteLine("")
        End Using

    End Sub
    ''' <summary>
    ''' The old file is always removed, but the header is rewritten only when the work directory
    ''' exists.
    ''' </summary>
    Public Sub DeleteAndCreateNewAnalysisCSV(model As Model)
        Me.getFileNameAnalysisCSV(model)

        If IO.File.Exists(fileNameAnalyses) Then IO.File.Delete(fileNameAnalyses)

        If IO.Directory.Exists(model.GetWorkPath) Then
            Using sw As StreamWriter = New System.IO.StreamWriter(fileNameAnalyses, False)
                For Each s As String In InPlaneStressChecker.GetHeaderAnalyses
                    sw.Write(s & ";")
                Next
                sw.WriteLine("")
            End Using
        End If
    End Sub
    Public Sub getFileNameAnalysisCSV(model As Model)
        Me.fileNameAnalyses = Path.Combine(model.GetWorkPath(), "pm_checking_analyses.csv")
    End Sub
    ''' <summary>
    ''' Returns an empty list when the file is missing. Otherwise the first line is skipped as the
    ''' header, and each later line yields a step and the analysis found by name in the model.
    ''' </summary>
    Public Function ReadAnalysesCSV(model As Model) As List(Of AnalysisLimitStateStep)
        getFileNameAnalysisCSV(model)
        Dim ret As New List(Of AnalysisLimitStateStep)
        If Not IO.File.Exists(fileNameAnalyses) Then Return ret

        Using sr As StreamReader = New StreamReader(fileNameAnalyses)
            Dim line As String
            Dim c, nStepDemand As Integer
            Dim strAn As String
            Dim anStatic As AUStatic
            Dim itemAnalysis As AnalysisLimitStateStep
            Do
                line = sr.ReadLine()
                If line Is Nothing Then Exit Do
                If c > 0 Then
                    ' Only the first two fields are used. A line with no semicolon, such as a
                    ' blank line, makes strArray(1) throw, and a non-numeric step makes
                    ' Convert.ToInt32 throw.
                    Dim strArray() As String = Split(line, ";")
                    strAn = strArray(0)
                    nStepDemand = Convert.ToInt32(strArray(1))

                    anStatic = model.Elements.AUStatics.Find(strAn)
                    itemAnalysis = New AnalysisLimitStateStep(nStepDemand, anStatic)
                    ret.Add(itemAnalysis)
                End If

                c += 1
            Loop
        End Using

        Return ret

    End Function
    ''' <summary>
    ''' Appends name;step without a trailing semicolon; fileNameAnalyses must already be set by
    ''' getFileNameAnalysisCSV or by one of the methods that call it.
    ''' </summary>
    Public Sub Write_AnalysisLimitStateStep_on_AnalysisCSV(it As AnalysisLimitStateStep)

        Using sw As StreamWriter = New System.IO.StreamWriter(fileNameAnalyses, True)
            sw.WriteLine(it.AUStatic.Name & ";" & it.nStepDemand.ToString)
        End Using
    End Sub
#End Region
    ''' <summary>
    ''' Removes both per-step files without recreating headers, so a later Run for this step starts
    ''' a file that has no header row.
    ''' </summary>
    Public Sub DeleteCSV(model As Model, an As AUStatic, step0 As Integer)
        Me.NewAnalysis(model, an, step0)
        If IO.File.Exists(Me.fileNamePM) Then IO.File.Delete(Me.fileNamePM)
        If IO.File.Exists(Me.fileNameShearChecker) Then IO.File.Delete(Me.fileNameShearChecker)
    End Sub
End Class
