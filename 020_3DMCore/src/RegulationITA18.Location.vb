' Fills the nine-entry arrays ag, f0 and tc for a site, passes them to the limit state
' definitions, and derives each definition's soil coefficients Ss and Cc. UpdateLocationSetting
' picks between two kinds of source. Minor islands and Sardinia use fixed tables. Other sites use
' two binary grid files: the nearest grid point in each of four quadrants around the site is found
' and the four are blended by inverse distance. After optional PGA scaling, the arrays go to every
' definition, or to one given definition, and ag(6) and ag(2) are kept as ag_475 and ag_50.
' UpdateSs and UpdateCc read F0, ag and T_c from each definition, so those must already hold
' current values.
Imports System.Math

Imports BaseLyr

Partial Public Class RegulationITA18
    Inherits Regulation

#Region "    Properties"

#End Region

#Region "    Declarations"

    ''' <summary>
    ''' Sets Ss on each definition from the site soil class and that definition's own F0 and ag,
    ''' clamps it to a per-soil range, then calls UpdateS so the definition can refresh values that
    ''' depend on Ss. Example, soil B with F0 = 2.5 and ag = 0.2: 1.4 - 0.4 × 0.5 = 1.2, right at
    ''' the upper limit; with ag = 0.5 the result 0.9 is raised to the floor of 1. Soil values other
    ''' than A to E match no case and leave Ss as it was.
    ''' </summary>
    Overloads Sub UpdateSs()

        For i As Integer = 0 To Me.LimitStateDefinitions.Count - 1
            ' Definitions for which UseSpectrumData returns True for the base class type are
            ' skipped entirely, including the UpdateS call.
            If Not (Me.LimitStateDefinitions.LimitStateDefinitionCollection(i).UseSpectrumData(Regulation.RegulationType.baseclass)) Then

                Select Case Me.Soil
                    Case SoilType.A
                        Me.LimitStateDefinitions.LimitStateDefinitionCollection(i).Ss = 1.0
                    Case SoilType.B
                        Me.LimitStateDefinitions.LimitStateDefinitionCollection(i).Ss = 1.4 - 0.4 * Me.LimitStateDefinitions.LimitStateDefinitionCollection(i).F0 * Me.LimitStateDefinitions.LimitStateDefinitionCollection(i).ag
                        If Me.LimitStateDefinitions.LimitStateDefinitionCollection(i).Ss < 1 Then Me.LimitStateDefinitions.LimitStateDefinitionCollection(i).Ss = 1
                        If Me.LimitStateDefinitions.LimitStateDefinitionCollection(i).Ss > 1.2 Then Me.LimitStateDefinitions.LimitStateDefinitionCollection(i).Ss = 1.2
                    Case SoilType.C
                        Me.LimitStateDefinitions.LimitStateDefinitionCollection(i).Ss = 1.7 - 0.6 * Me.LimitStateDefinitions.LimitStateDefinitionCollection(i).F0 * Me.LimitStateDefinitions.LimitStateDefinitionCollection(i).ag
                        If Me.LimitStateDefinitions.LimitStateDefinitionCollection(i).Ss < 1 Then Me.LimitStateDefinitions.LimitStateDefinitionCollection(i).Ss = 1
                        If Me.LimitStateDefinitions.LimitStateDefinitionCollection(i).Ss > 1.5 Then Me.LimitStateDefinitions.LimitStateDefinitionCollection(i).Ss = 1.5
                    Case SoilType.D
                        Me.LimitStateDefinitions.LimitStateDefinitionCollection(i).Ss = 2.4 - 1.5 * Me.LimitStateDefinitions.LimitStateDefinitionCollection(i).F0 * Me.LimitStateDefinitions.LimitStateDefinitionCollection(i).ag
                        ' Soil D is the only class whose lower bound is 0.9 rather than 1.
                        If Me.LimitStateDefinitions.LimitStateDefinitionCollection(i).Ss < 0.9 Then Me.LimitStateDefinitions.LimitStateDefinitionCollection(i).Ss = 0.9
                        If Me.LimitStateDefinitions.LimitStateDefinitionCollection(i).Ss > 1.8 Then Me.LimitStateDefinitions.LimitStateDefinitionCollection(i).Ss = 1.8
                    Case SoilType.E
                        Me.LimitStateDefinitions.LimitStateDefinitionCollection(i).Ss = 2 - 1.1 * Me.LimitStateDefinitions.LimitStateDefinitionCollection(i).F0 * Me.LimitStateDefinitions.LimitStateDefinitionCollection(i).ag
                        If Me.LimitStateDefinitions.LimitStateDefinitionCollection(i).Ss < 1 Then Me.LimitStateDefinitions.LimitStateDefinitionCollection(i).Ss = 1
                        If Me.LimitStateDefinitions.LimitStateDefinitionCollection(i).Ss > 1.6 Then Me.LimitStateDefinitions.LimitStateDefinitionCollection(i).Ss = 1.6
                End Select
                Me.LimitStateDefinitions.LimitStateDefinitionCollection(i).UpdateS(Me)
            End If
        Next

    End Sub
    ''' <summary>
    ''' Sets Cc to a soil-specific factor times a negative power of the definition's T_c, so Cc
    ''' grows as T_c shrinks; soil A is fixed at 1. Example, soil C with T_c = 0.4: 0.4^-0.33 ≈
    ''' 1.353, times 1.05 gives about 1.42. A T_c of zero gives positive infinity from the power.
    ''' UpdateT is then called with four zero arguments.
    ''' </summary>
    Overloads Sub UpdateCc()
        For i As Integer = 0 To Me.LimitStateDefinitions.Count - 1
            If Not (Me.LimitStateDefinitions.LimitStateDefinitionCollection(i).UseSpectrumData(Regulation.RegulationType.baseclass)) Then
                Select Case Me.Soil
                    Case SoilType.A
                        Me.LimitStateDefinitions.LimitStateDefinitionCollection(i).Cc = 1.0
                    Case SoilType.B
                        Me.LimitStateDefinitions.LimitStateDefinitionCollection(i).Cc = 1.1 * (Me.LimitStateDefinitions.LimitStateDefinitionCollection(i).T_c ^ -0.2)
                    Case SoilType.C
                        Me.LimitStateDefinitions.LimitStateDefinitionCollection(i).Cc = 1.05 * (Me.LimitStateDefinitions.LimitStateDefinitionCollection(i).T_c ^ -0.33)
                    Case SoilType.D
                        Me.LimitStateDefinitions.LimitStateDefinitionCollection(i).Cc = 1.25 * (Me.LimitStateDefinitions.LimitStateDefinitionCollection(i).T_c ^ -0.5)
                    Case SoilType.E
                        Me.LimitStateDefinitions.LimitStateDefinitionCollection(i).Cc = 1.15 * (Me.LimitStateDefinitions.LimitStateDefinitionCollection(i).T_c ^ -0.4)
                End Select
                Me.LimitStateDefinitions.LimitStateDefinitionCollection(i).UpdateT(Me, 0, 0, 0, 0)
            End If
        Next
    End Sub

#End Region

#Region "    Updating location"


    ''' <summary>
    ''' Rebuilds ag, f0 and tc (indices 0 to 8) for the site and pushes them into the limit state
    ''' definitions. When _lsd is given, only that definition is updated; otherwise every definition
    ''' is. The remaining optional arguments are passed through unchanged.
    ''' </summary>
    Public Overrides Sub UpdateLocationSetting(Optional ByVal lData As LocationData = Nothing, Optional ByVal LimitStatesLocked As Boolean? = Nothing, Optional ByVal bkBuildingStructure As Model.BuildingStructureType? = Nothing, Optional ByVal bkExistingBuilding As Boolean = True, Optional ByVal _lsd As LimitStateDefinition = Nothing)

        Dim Lat As Single
        Dim Lon As Single


        ' Coordinates come from lData when it is given, otherwise from the model's own location.
        If lData Is Nothing Then
            Lat = Me.model.LocationData.Coordinates.latitude
            Lon = Me.model.LocationData.Coordinates.longitude
        Else
            Lat = lData.Coordinates.latitude
            Lon = lData.Coordinates.longitude
        End If


        ' Every table acceleration below is divided by this value, so ag is stored as a fraction
        ' of g.
        Const g As Single = 9.806

        Dim Idx As Integer
        Dim R As Single
        ' The branch is chosen from the same location that supplies the coordinates.
        Dim locData As LocationData = If(lData Is Nothing, Me.model.LocationData, lData)
        ' Minor islands use one of five fixed tables, chosen by MinorIslandIndex: 0–7, 8–9, 10–11
        ' and 12–13. Any other value, negative ones included, falls to the last table.
        If locData.Type = LocationData.LocationType.MinorIslands Then
            Idx = locData.MinorIslandIndex
            If Idx >= 0 And Idx <= 7 Then

                Me.ag(0) = 0.186 / g
                Me.f0(0) = 2.61
                Me.tc(0) = 0.273

                Me.ag(1) = 0.235 / g
                Me.f0(1) = 2.67
                Me.tc(1) = 0.296

                Me.ag(2) = 0.274 / g
                Me.f0(2) = 2.7
                Me.tc(2) = 0.303

                Me.ag(3) = 0.314 / g
                Me.f0(3) = 2.73
                Me.tc(3) = 0.307

                Me.ag(4) = 0.351 / g
                Me.f0(4) = 2.78
                Me.tc(4) = 0.313

                Me.ag(5) = 0.393 / g
                Me.f0(5) = 2.82
                Me.tc(5) = 0.322

                Me.ag(6) = 0.5 / g
                Me.f0(6) = 2.88
                Me.tc(6) = 0.34

                Me.ag(7) = 0.603 / g
                Me.f0(7) = 2.98
                Me.tc(7) = 0.372

                Me.ag(8) = 0.747 / g
                Me.f0(8) = 3.09
                Me.tc(8) = 0.401

            ElseIf Idx >= 8 And Idx <= 9 Then

                Me.ag(0) = 0.239 / g
                Me.f0(0) = 2.61
                Me.tc(0) = 0.245

                Me.ag(1) = 0.303 / g
                Me.f0(1) = 2.61
                Me.tc(1) = 0.272

                Me.ag(2) = 0.347 / g
                Me.f0(2) = 2.61
                Me.tc(2) = 0.298

                Me.ag(3) = 0.389 / g
                Me.f0(3) = 2.66
                Me.tc(3) = 0.326

                Me.ag(4) = 0.43 / g
                Me.f0(4) = 2.69
                Me.tc(4) = 0.366

                Me.ag(5) = 0.481 / g
                Me.f0(5) = 2.71
                Me.tc(5) = 0.401

                Me.ag(6) = 0.6 / g
                Me.f0(6) = 2.92
                Me.tc(6) = 0.476

                Me.ag(7) = 0.707 / g
                Me.f0(7) = 3.07
                Me.tc(7) = 0.517

                Me.ag(8) = 0.852 / g
                Me.f0(8) = 3.27
                Me.tc(8) = 0.564

            ElseIf Idx >= 10 And Idx <= 11 Then

                Me.ag(0) = 0.429 / g
                Me.f0(0) = 2.5
                Me.tc(0) = 0.4

                Me.ag(1) = 0.554 / g
                Me.f0(1) = 2.5
                Me.tc(1) = 0.4

                Me.ag(2) = 0.661 / g
                Me.f0(2) = 2.5
                Me.tc(2) = 0.4

                Me.ag(3) = 0.776 / g
                Me.f0(3) = 2.5
                Me.tc(3) = 0.4

                Me.ag(4) = 0.901 / g
                Me.f0(4) = 2.5
                Me.tc(4) = 0.4

                Me.ag(5) = 1.056 / g
                Me.f0(5) = 2.5
                Me.tc(5) = 0.4

                Me.ag(6) = 1.5 / g
                Me.f0(6) = 2.5
                Me.tc(6) = 0.4

                Me.ag(7) = 1.967 / g
                Me.f0(7) = 2.5
                Me.tc(7) = 0.4

                Me.ag(8) = 2.725 / g
                Me.f0(8) = 2.5
                Me.tc(8) = 0.4

            ElseIf Idx >= 12 And Idx <= 13 Then

                Me.ag(0) = 0.35 / g
                Me.f0(0) = 2.7
                Me.tc(0) = 0.4

                Me.ag(1) = 0.558 / g
                Me.f0(1) = 2.7
                Me.tc(1) = 0.4

                Me.ag(2) = 0.807 / g
                Me.f0(2) = 2.7
                Me.tc(2) = 0.4

                Me.ag(3) = 1.02 / g
                Me.f0(3) = 2.7
                Me.tc(3) = 0.4

                Me.ag(4) = 1.214 / g
                Me.f0(4) = 2.7
                Me.tc(4) = 0.4

                Me.ag(5) = 1.46 / g
                Me.f0(5) = 2.7
                Me.tc(5) = 0.4

                Me.ag(6) = 2.471 / g
                Me.f0(6) = 2.7
                Me.tc(6) = 0.4

                Me.ag(7) = 3.212 / g
                Me.f0(7) = 2.7
                Me.tc(7) = 0.4

                Me.ag(8) = 4.077 / g
                Me.f0(8) = 2.7
                Me.tc(8) = 0.4

            Else 'isole tirreniche

                Me.ag(0) = 0.618 / g
                Me.f0(0) = 2.45
                Me.tc(0) = 0.287

                Me.ag(1) = 0.817 / g
                Me.f0(1) = 2.48
                Me.tc(1) = 0.29

                Me.ag(2) = 0.983 / g
                Me.f0(2) = 2.51
                Me.tc(2) = 0.294

                Me.ag(3) = 1.166 / g
                Me.f0(3) = 2.52
                Me.tc(3) = 0.29

                Me.ag(4) = 1.354 / g
                Me.f0(4) = 2.56
                Me.tc(4) = 0.29

                Me.ag(5) = 1.58 / g
                Me.f0(5) = 2.56
                Me.tc(5) = 0.29

                Me.ag(6) = 2.2 / g
                Me.f0(6) = 2.56
                Me.tc(6) = 0.292

                Me.ag(7) = 2.823 / g
                Me.f0(7) = 2.65
                Me.tc(7) = 0.316

                Me.ag(8) = 3.746 / g
                Me.f0(8) = 2.76
                Me.tc(8) = 0.324

            End If
        ElseIf locData.IsSardinia() Then

            ' Sardinia uses the same table as minor island indices 0 to 7.
            Me.ag(0) = 0.186 / g
            Me.f0(0) = 2.61
            Me.tc(0) = 0.273

            Me.ag(1) = 0.235 / g
            Me.f0(1) = 2.67
            Me.tc(1) = 0.296

            Me.ag(2) = 0.274 / g
            Me.f0(2) = 2.7
            Me.tc(2) = 0.303

            Me.ag(3) = 0.314 / g
            Me.f0(3) = 2.73
            Me.tc(3) = 0.307

            Me.ag(4) = 0.351 / g
            Me.f0(4) = 2.78
            Me.tc(4) = 0.313

            Me.ag(5) = 0.393 / g
            Me.f0(5) = 2.82
            Me.tc(5) = 0.322

            Me.ag(6) = 0.5 / g
            Me.f0(6) = 2.88
            Me.tc(6) = 0.34

            Me.ag(7) = 0.603 / g
            Me.f0(7) = 2.98
            Me.tc(7) = 0.372

            Me.ag(8) = 0.747 / g
            Me.f0(8) = 3.09
            Me.tc(8) = 0.401

        Else

            ' Elsewhere the values come from a grid. The nearest grid point in each of the four
            ' quadrants around the site is found in spe_idx.dat, that point's 27 values are read
            ' from spe.dat, and the four points are blended by inverse distance.
            Dim R_Sartori() As Single
            Dim Lat_idx() As Single
            Dim Lon_idx() As Single

            Dim idx_Sartori() As Integer

            Dim ag_geo(,) As Single
            Dim f0_geo(,) As Single
            Dim Tc_geo(,) As Single


            Dim value As Integer
            Dim c As Integer
            Dim ii As Integer
            Dim bb As Integer
            Dim cc As Integer
            Dim x As Integer

            Dim Z As Single
            Dim s_idx_value As Single

            Dim jj As Integer

            Dim sint As Integer


            ReDim R_Sartori(3)
            ReDim Lat_idx(3)
            ReDim Lon_idx(3)
            ReDim idx_Sartori(3)
            ReDim ag_geo(3, 8)
            ReDim f0_geo(3, 8)
            ReDim Tc_geo(3, 8)

            For jj = 0 To 8
                ag(jj) = 0
                f0(jj) = 0
                tc(jj) = 0
            Next jj

            ' Each quadrant starts with a search radius of 100, in whatever units the Haversine
            ' helper returns; only points closer than that are kept.
            For jj = 0 To 3
                R_Sartori(jj) = 100
                Lat_idx(jj) = 0
                Lon_idx(jj) = 0
            Next jj


            'apre il file spe_idx
            c = FreeFile()


            ' Each record of spe_idx.dat is three 4-byte integers: a nonzero marker, then two
            ' coordinates scaled by 100000. A zero marker ends the loop.
            FileSystem.FileOpen(c, BaseMain.ApplicationDataFolder & "res\geo\spe_idx.dat", OpenMode.Binary, OpenAccess.Read, OpenShare.Default)

            cc = 0
            While True

                Try

                    FileGet(c, x)
                    If x = 0 Then Exit While


                    FileGet(c, ii)
                    FileGet(c, bb)

                    ' Example: a stored 4512345 becomes 45.12345.
                    s_idx_value = ii / 100000.0!
                    Z = bb / 100000.0!


                    R = UtilBase.DistanceBetweenGeoPoint_Haversine(s_idx_value, Z, Lat, Lon)


                    ' Quadrant relative to the site: 0 when Z < Lon and s_idx_value < Lat, 1 when
                    ' only Z < Lon, 2 when only s_idx_value < Lat, 3 otherwise.
                    If Z < Lon Then
                        If s_idx_value < Lat Then
                            sint = 0
                        Else
                            sint = 1
                        End If
                    ElseIf s_idx_value < Lat Then
                        sint = 2
                    Else
                        sint = 3
                    End If


                    ' Keeps the closest point per quadrant; cc, the zero-based record count,
                    ' becomes that point's index into spe.dat. Lat_idx receives Z and Lon_idx
                    ' receives s_idx_value, and they are passed back to the distance helper in
                    ' that same order further down. A quadrant with no point closer than 100 keeps
                    ' index 0 and coordinates 0.
                    If R < R_Sartori(sint) Then
                        R_Sartori(sint) = R
                        Lat_idx(sint) = Z
                        Lon_idx(sint) = s_idx_value
                        idx_Sartori(sint) = cc
                        Idx = x
                    End If

                    cc += 1
                Catch ex As Exception

                    ' A read error shows the exception with the record count reached and stops the
                    ' scan, keeping whatever nearest points were found up to then.
                    ThemeManagementUI.ShowMessage.ShowMsg(ex.ToString & vbCrLf & vbCrLf & "Errore nella lettura del file spe_idx.dat. Contatore di flusso: " & cc.ToString & ". Contattare il servizio tecnico Studio Esempio. ", MsgBoxStyle.OkOnly + MsgBoxStyle.Critical, "3DMacro", False, False, -1)

                    Exit While

                End Try

            End While

            FileClose(c)


            'apre il database
            sint = 27

            ' sint is reused here as the record width: each grid point holds 27 4-byte integers,
            ' one ag, f0, tc triple for each of the nine indices. Example: index 2 starts at
            ' position 4 × 2 × 27 + 1 = 217; the + 1 is there because FileGet positions count from
            ' 1.
            FileSystem.FileOpen(c, BaseMain.ApplicationDataFolder & "res\geo\spe.dat", OpenMode.Binary, OpenAccess.Read, OpenShare.Default)

            For jj = 0 To 3
                FileGet(c, value, 4 * idx_Sartori(jj) * sint + 1)
                ' ag is stored scaled by 100000 (the two divisions), f0 and tc by 10000. Only this
                ' first read seeks; the following reads continue sequentially.
                ag_geo(jj, 0) = CSng(CSng(value) / 10000.0 / 10.0)
                FileGet(c, value)
                f0_geo(jj, 0) = CSng(CSng(value) / 10000.0)
                FileGet(c, value)
                Tc_geo(jj, 0) = CSng(CSng(value) / 10000.0)

                For bb = 1 To 8
                    FileGet(c, value)
                    ag_geo(jj, bb) = CSng(CSng(value) / 10000.0 / 10.0)
                    FileGet(c, value)
                    f0_geo(jj, bb) = CSng(CSng(value) / 10000.0)
                    FileGet(c, value)
                    Tc_geo(jj, bb) = CSng(CSng(value) / 10000.0)
                Next bb

            Next jj

            FileClose(c)

            Dim RR_p() As Single

            ReDim RR_p(3)

            ' Site and neighbour coordinates are rounded to three decimals before computing the
            ' distances that serve as weights.
            Lat = Round(Lat, 3)
            Lon = Round(Lon, 3)

            'rounding qui...
            For x = 0 To 3

                Lon_idx(x) = Round(Lon_idx(x), 3)
                Lat_idx(x) = Round(Lat_idx(x), 3)

                RR_p(x) = UtilBase.DistanceBetweenGeoPoint_Haversine(Lon_idx(x), Lat_idx(x), Lat, Lon)
                ' An exact zero from the Haversine helper is recomputed with
                ' UtilBase.DistanceBetween at zero elevation.
                If RR_p(x).Equals(0) Then
                    RR_p(x) = UtilBase.DistanceBetween(Lon_idx(x), Lat_idx(x), 0, Lat, Lon, 0)
                End If

            Next x

            ' If any distance is still exactly zero, the site coincides with that grid point and
            ' its values are copied directly, which also avoids dividing by zero.
            Dim zeroIdx As Integer = Array.IndexOf(RR_p, 0.0!)

            For jj = 0 To 8
                If zeroIdx >= 0 Then
                    Me.ag(jj) = ag_geo(zeroIdx, jj)
                    Me.f0(jj) = f0_geo(zeroIdx, jj)
                    Me.tc(jj) = Tc_geo(zeroIdx, jj)
                    Continue For
                End If
                ' Inverse-distance weighting: the sum of value/distance over the sum of
                ' 1/distance. Example: distances 1, 1, 2, 2 with ag 0.1, 0.1, 0.2, 0.2 give 0.4 /
                ' 3 ≈ 0.133, with the nearer points counting twice as much.
                Me.ag(jj) = ((ag_geo(0, jj) / RR_p(0)) + (ag_geo(1, jj) / RR_p(1)) + (ag_geo(2, jj) / RR_p(2)) + (ag_geo(3, jj) / RR_p(3))) /
                                           ((1.0! / RR_p(0)) + (1.0! / RR_p(1)) + (1.0! / RR_p(2)) + (1.0! / RR_p(3)))

                Me.f0(jj) = ((f0_geo(0, jj) / RR_p(0)) + (f0_geo(1, jj) / RR_p(1)) + (f0_geo(2, jj) / RR_p(2)) + (f0_geo(3, jj) / RR_p(3))) /
                                           ((1.0! / RR_p(0)) + (1.0! / RR_p(1)) + (1.0! / RR_p(2)) + (1.0! / RR_p(3)))

                Me.tc(jj) = ((Tc_geo(0, jj) / RR_p(0)) + (Tc_geo(1, jj) / RR_p(1)) + (Tc_geo(2, jj) / RR_p(2)) + (Tc_geo(3, jj) / RR_p(3))) /
                                           ((1.0! / RR_p(0)) + (1.0! / RR_p(1)) + (1.0! / RR_p(2)) + (1.0! / RR_p(3)))

            Next jj

            ' Only the grid branch stores the last coordinates; the island tables leave them
            ' unchanged.
            Me.last_lat = Lat
            Me.last_lon = Lon


        End If


        ' The scaling applies after every branch and touches only ag, not f0 or tc.
        If Me.IsPGAAmplified Then
            Dim pgaA As Single = UtilBase.ValSingle(Me.PGAAmplifier)

            For i As Integer = 0 To ag.Count - 1
                ag(i) *= pgaA
            Next

        End If

        If _lsd Is Nothing Then
            For immc As Integer = 0 To Me.LimitStateDefinitions.Count - 1
                ' The final argument is True when the whole collection is refreshed and False when
                ' only _lsd is.
                Me.LimitStateDefinitions.LimitStateDefinitionCollection(immc).UpdateSpectrumData_RegITA18(ag, f0, tc, Me, LimitStatesLocked, bkBuildingStructure, bkExistingBuilding, True)
            Next
        Else
            _lsd.UpdateSpectrumData_RegITA18(ag, f0, tc, Me, LimitStatesLocked, bkBuildingStructure, bkExistingBuilding, False)
        End If

        ' Both references are taken after PGA scaling, so they include the amplifier when it is
        ' on.
        Me.ag_475 = Me.ag(6)
        Me.ag_50 = Me.ag(2)


    End Sub


    ''' <summary>
    ''' Returns the value saved by the last UpdateLocationSetting call; nothing is recomputed here.
    ''' </summary>
    Public Overrides Function GetReference_ag_50() As Single

        Return Me.ag_50

    End Function


#End Region


End Class
