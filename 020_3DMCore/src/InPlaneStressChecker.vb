' Holds one result row of an in-plane masonry check and converts it to and from the
' semicolon-separated text used by the CSV files. A row is either a PM row, filled by SetPMChecker
' and tied to an interface, or a shear row, filled by SetShearChecker and tied to a panel; CS is
' shared by both kinds. The GetParams methods produce string arrays whose positions match
' GetHeaderPM or GetHeaderShear. The FromFile methods parse a written line back by those same
' positions. Numbers pass through GetString and GetSingle so that infinity survives the round trip
' as the ∞ symbol.
Imports _3DMCore.UtilModel
Imports BaseLyr
Imports Res3dm

#Region " InPlaneStressChecker "
Public Class InPlaneStressChecker


    Public AnalysisName As String
    Public _Step As Integer


    ''' <summary>
    ''' Set to an interface for PM rows and to a panel for shear rows; the FromFile readers look it
    ''' up by id through the model's Finder.
    ''' </summary>
    Public Element As WallElement

    'PM
    Public Ni, Mi, Mrd, CS As Single

    'Shear
    Public Vg, Nx, Ny, Vu, gamma As Single


    ''' <summary>
    ''' Overwrites all four PM fields, so one instance can be reused for successive rows without
    ''' carrying values over.
    ''' </summary>
    Public Sub SetPMChecker(N As Single, M As Single, Mr As Single, _CS As Single)
        Ni = N
        Mi = M
        Mrd = Mr
        CS = _CS
    End Sub
    Public Sub SetShearChecker(_Vg As Single, _Nx As Single, _Ny As Single,
                               _Vu As Single, _gamma As Single, _CS As Single)
        Vg = _Vg
        Nx = _Nx
        Ny = _Ny
        Vu = _Vu
        gamma = _gamma
        CS = _CS
    End Sub

    ''' <summary>
    ''' Returns the names of the two elements joined by the interface, or an empty string when
    ''' Element is not an interface.
    ''' </summary>
    Public Function IntefaceElementDescr() As String
        If TypeOf Me.Element Is _Interface Then
            Dim iface As _Interface = Me.Element
            Return iface.Element(0).ElementName(False) & " - " & iface.Element(1).ElementName(False)
        Else
            Return ""
        End If
    End Function
    Public Function IntefaceElementNodeDescr(ElementIndex As Integer) As String
        If TypeOf Me.Element Is _Interface Then
            Dim iface As _Interface = Me.Element
            Dim face As WallElement = iface.Element(ElementIndex)
            Dim ifaceEdge As Integer = iface.ElementEdge(ElementIndex)
            ' The end node is the element's next node, wrapping to 0: for a four-node element and
            ' ifaceEdge 3, edge becomes 4, exceeds the last index 3 and is reset, so nodes 3 and 0
            ' are described.
            Dim edge As Integer = ifaceEdge + 1
            If edge > face.ComputationalNode.Count - 1 Then
                edge = 0
            End If
            Return " " & UtilBase.Format(4, face.ComputationalNode(ifaceEdge).Id) & " -" & UtilBase.Format(4, face.ComputationalNode(edge).Id)
        Else
            Return ""
        End If
    End Function
    Public Function ShearCheckEsito(p As Panel) As String

        ' OK needs both conditions: Vg within Vu, and gamma within the ultimate value of the
        ' panel's masonry material; anything else, including a comparison involving NaN, gives NO.
        If Me.Vg <= Me.Vu AndAlso Me.gamma <= p.GetMasonryMaterial.gamma_u Then
            Return "OK"
        Else
            Return "NO"
        End If

    End Function
    ''' <summary>
    ''' Raw base-unit values in GetHeaderPM order; unlike the Model overload, it has no guard for a
    ''' missing Element.
    ''' </summary>
    Public Function GetParamsPM() As String()
        Return {AnalysisName, _Step.ToString, Element.Wall.Id,
                Element.Id, GetString(Ni), GetString(Mi), GetString(Mrd), GetString(CS)}
    End Function
    Public Function GetParamsPM(Model As Model, Optional CurrentUnits As UnitSet = Nothing) As String()
        Dim Params(7) As String
        ' Without an element a warning is logged and the array comes back with all eight entries
        ' still Nothing.
        If Element Is Nothing Then
            Logger.Log("Interfaccia non trovata.", DebugLevel.Warning, False)
            Return Params
        End If

        If IsNothing(CurrentUnits) Then
            CurrentUnits = Model.CurrentUnits


        End If

        Params(0) = AnalysisName
        Params(1) = _Step.ToString
        Params(2) = Element.Wall.Id
        Params(3) = Element.Id
        ' Forces and moments are converted from base units to the chosen unit set; CS is a ratio
        ' and is written unchanged.
        Params(4) = GetString(CurrentUnits.ConvertFromBase(Ni, DimensionalFiguresLibrary.dfForce))
        Params(5) = GetString(CurrentUnits.ConvertFromBase(Mi, DimensionalFiguresLibrary.dfMoment))
        Params(6) = GetString(CurrentUnits.ConvertFromBase(Mrd, DimensionalFiguresLibrary.dfMoment))
        Params(7) = GetString(CS)

        Return Params
    End Function
    Public Function GetParamsShear(Model As Model, Optional CurrentUnits As UnitSet = Nothing) As String()

        Dim Params(9) As String
        If Element Is Nothing Then
            Logger.Log("pannello non trovato.", DebugLevel.Warning, False)
            Return Params
        End If

        If IsNothing(CurrentUnits) Then
            CurrentUnits = Model.CurrentUnits
        End If

        Params(0) = AnalysisName
        Params(1) = _Step.ToString
        Params(2) = Element.Wall.Id
        Params(3) = Element.Id
        Params(4) = GetString(CurrentUnits.ConvertFromBase(Nx, DimensionalFiguresLibrary.dfForce))
        Params(5) = GetString(CurrentUnits.ConvertFromBase(Ny, DimensionalFiguresLibrary.dfForce))
        Params(6) = GetString(CurrentUnits.ConvertFromBase(Vg, DimensionalFiguresLibrary.dfForce))
        Params(7) = GetString(CurrentUnits.ConvertFromBase(Vu, DimensionalFiguresLibrary.dfForce))
        Params(8) = GetString(gamma)
        Params(9) = GetString(CS)

        Return Params

    End Function

    ''' <summary>
    ''' Raw base-unit values in GetHeaderShear order, with no guard for a missing Element.
    ''' </summary>
    Public Function GetParamsShear() As String()
        Return {AnalysisName, _Step.ToString, Element.Wall.Id,
                Element.Id, GetString(Nx), GetString(Ny), GetString(Vg), GetString(Vu), GetString(gamma), GetString(CS)}
    End Function

    ''' <summary>
    ''' Inverse of GetString; any other text is parsed with the invariant culture, so a decimal
    ''' point is required and malformed text throws.
    ''' </summary>
    Public Shared Function GetSingle(s As String) As Single
        If s = "∞" Then
            Return Single.PositiveInfinity
        Else
            Return Convert.ToSingle(s, System.Globalization.CultureInfo.InvariantCulture)
        End If
    End Function
    Public Shared Function GetString(v As Single) As String
        ' Both infinities map to ∞, so a negative infinity reads back through GetSingle as
        ' positive.
        If Single.IsInfinity(v) Then
            Return "∞"
        Else
            ' Magnitudes above 0.01 get two fixed decimals (3.5 gives 3.50); smaller ones, zero
            ' included, use scientific notation (0.0045 gives 4.5E-3) so they do not collapse to
            ' 0.00.
            If Math.Abs(v) > 0.01 Then
                Return v.ToString("0.00", System.Globalization.CultureInfo.InvariantCulture)
            Else
                Return v.ToString("0.###E+0", System.Globalization.CultureInfo.InvariantCulture)
            End If

        End If
    End Function
    Public Shared Function GetHeaderAnalyses() As String()
        ' The Nothing entry is written as an empty field, so the header line becomes
        ' AnalysisName;Step;;.
        Return {"AnalysisName", "Step", Nothing}
    End Function
    Public Shared Function GetHeaderPM() As String()
        Return {"AnalysisName", "Step", "Wall", "ElementId", "Ni", "Mi", "Mrd", "CS"}
    End Function
    Public Shared Function GetHeaderShear() As String()
        Return {"AnalysisName", "Step", "Wall", "ElementId",
                "Nx", "Ny", "V", "Vu", "gamma", "CS"}
    End Function

    ''' <summary>
    ''' Fields are addressed by position in GetHeaderPM order, so a line with fewer than eight
    ''' fields throws; Element is looked up as an interface.
    ''' </summary>
    Public Sub GetParamsPMFromFile(model As Model, s As String)
        Dim StrArray() As String = s.Split(";"c)
        AnalysisName = StrArray(0)
        _Step = Convert.ToInt32(StrArray(1))
        Dim iWall As Integer = Convert.ToInt32(StrArray(2))
        Dim iElement As Integer = Convert.ToInt32(StrArray(3))
        Me.Element = model.Finder.FindInterface(iElement)

        ' The stored Ni is the negation of the value in the file.
        Ni = -GetSingle(StrArray(4))

        Mi = GetSingle(StrArray(5))
        Mrd = GetSingle(StrArray(6))
        CS = GetSingle(StrArray(7))

    End Sub
    ''' <summary>
    ''' Fields are read in GetHeaderShear order, and a line needs at least ten of them; Element is
    ''' looked up as a panel.
    ''' </summary>
    Public Sub GetParamsShearFromFile(model As Model, s As String)
        Dim StrArray() As String = s.Split(";"c)
        AnalysisName = StrArray(0)
        _Step = Convert.ToInt32(StrArray(1))
        Dim iWall As Integer = Convert.ToInt32(StrArray(2))
        Dim iElement As Integer = Convert.ToInt32(StrArray(3))
        Me.Element = model.Finder.FindPanel(iElement)

        Nx = GetSingle(StrArray(4))
        Ny = GetSingle(StrArray(5))
        Vg = GetSingle(StrArray(6))
        Vu = GetSingle(StrArray(7))
        gamma = GetSingle(StrArray(8))

        CS = GetSingle(StrArray(9))

    End Sub

End Class

#End Region
