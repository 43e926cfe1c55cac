' Derives wind pressures at given heights from a few site inputs: an enable flag, Altitude,
' ShoreDistance, Zone, Roughness and return period Tr. WindSettings loads a coefficient table set
' chosen by the model's regulation, picks an exposition category from the inputs, and copies the
' matching zone and category entries into public fields. ZWindValues reads those fields for one
' height and fills Ce, Vb, qb and p, overwriting them on each call. ComputeWindPressures runs that
' for the model's base level and every floor level and stores each p on the model.
' UpdateParameters must run after any input changes, as the constructor and inSerialize do, before
' pressures are computed.
Imports BaseLyr
Imports lang3dm
Imports System.IO

Public Class WindSettings
    ''' <summary>
    ''' Zone values serve as zero-based indexes (Zone1 = 0) into the nine-entry zone tables, so
    ''' reordering or adding members shifts every lookup.
    ''' </summary>
    Public Enum ZoneEnum As Integer
        Zone1
        Zone2
        Zone3
        Zone4
        Zone5
        Zone6
        Zone7
        Zone8
        Zone9
    End Enum
    Public Enum RoughnessEnum As Integer
        ClassA
        ClassB
        ClassC
        ClassD
    End Enum
    ''' <summary>
    ''' Exposition values serve as zero-based indexes (CatI = 0) into the five-entry kr, z0 and zmin
    ''' tables.
    ''' </summary>
    Public Enum ExpositionEnum As Integer
        CatI = 0
        CatII = 1
        CatIII = 2
        CatIV = 3
        CatV = 4
    End Enum

    ''' <summary>
    ''' Tags written before each value in Serialize and matched in inSerialize; changing a number
    ''' breaks reading of files already saved.
    ''' </summary>
    Private Const BFILE_ALTITUDE As Byte = 1
    Private Const BFILE_SHOREDISTANCE As Byte = 2
    Private Const BFILE_ZONE As Byte = 3
    Private Const BFILE_ROUGHNESS As Byte = 4
    Private Const BFILE_ENABLED As Byte = 5

    Public model As Model

    Public Enabled As Boolean

    Public Altitude As Single
    Public ShoreDistance As Single
    Public Tr As Single

    Public Zone As ZoneEnum
    Public Roughness As RoughnessEnum
    Public Exposition As ExpositionEnum

    ''' <summary>
    ''' Defaults only; the constructor's UpdateParameters replaces all six with the set for the
    ''' model's regulation. The first three have one entry per zone, the last three one per
    ''' exposition category.
    ''' </summary>
    Public Vb0Table As Single() = {25, 25, 27, 28, 28, 28, 28, 30, 31}
    Public a0Table As Single() = {1000, 750, 500, 500, 750, 500, 1000, 1500, 500}
    Public kaTable As Single() = {0.01, 0.015, 0.02, 0.02, 0.015, 0.02, 0.015, 0.01, 0.02}
    Public krTable As Single() = {0.17, 0.19, 0.2, 0.22, 0.23}
    Public z0Table As Single() = {1, 5, 10, 30, 70}
    Public zminTable As Single() = {200, 400, 500, 800, 1200}

    ''' <summary>
    ''' Derived values recomputed by UpdateParametersNTC2008/2018 from the inputs and tables; a
    ''' value set directly is undone by the next UpdateParameters call. ZWindValues reads them for
    ''' each height.
    ''' </summary>
    Public Vb0 As Single
    Public a0 As Single
    Public ka As Single
    Public kr As Single
    Public z0 As Single
    Public zmin As Single
    Public AltS As Single
    Public Ct As Single
    Public rho As Single
    Public alpha_r As Single
    Public Cp As Single
    Public Cd As Single

    ''' <summary>
    ''' Single result holder shared by all Process calls; each call overwrites its fields, so
    ''' zVals.p must be read before the next call.
    ''' </summary>
    Public zVals As ZWindValues

    Public Sub New(m As Model)
        model = m
        ' zVals is built before the inputs and tables are set; Enabled is still False, so its
        ' first computation only zeroes the outputs.
        zVals = New ZWindValues(Me, 0)
        Enabled = False
        Altitude = 100
        ShoreDistance = 100
        Zone = ZoneEnum.Zone1
        Roughness = RoughnessEnum.ClassD
        Tr = 50.0
        ' With these defaults ComputeExposition reaches Zone1/ClassD with ShoreDistance 100 and
        ' Altitude 100, giving CatII, so kr = 0.19, z0 = 5, zmin = 400; Zone1 gives Vb0 = 2500 and
        ' a0 = 100000.
        UpdateParameters()

    End Sub

    ''' <summary>
    ''' A change to Zone, Roughness, Altitude, ShoreDistance, Tr or the regulation needs this call
    ''' before Process, because ZWindValues only reads the stored derived values. Every regulation
    ''' other than ITA18 gets the NTC2008 set.
    ''' </summary>
    Public Sub UpdateParameters()
        If model.CurrentRegulation = Regulation.RegulationType.ITA18 Then
            changeParametersToNTC2018()
        Else
            changeParametersToNTC2008()
        End If
    End Sub

    Public Sub UpdateParametersNTC2008()
        ' AltS gets the same factor of 100 that SetZoneParameters applies to a0, so the AltS < a0
        ' test compares both after the same scaling; Altitude 100 gives AltS 10000 against a0
        ' 100000 for Zone1.
        AltS = Altitude * 100
        Ct = 1.0

        Cp = 0.8
        Cd = 1.0
        rho = 1.25E-11
        ' Tr must exceed 1: at Tr = 1 the inner logarithm is of zero and alpha_r becomes NaN. With
        ' the default 50, 1 - 1/50 = 0.98, -ln(0.98) ≈ 0.0202, ln of that ≈ -3.90, so alpha_r =
        ' 0.75 * sqrt(1.78) ≈ 1.00.
        alpha_r = 0.75 * (1 - 0.2 * Math.Log(-Math.Log(1 - 1 / Tr))) ^ 0.5
        ' ComputeExposition must set Exposition before SetExpositionParameters indexes with it;
        ' all lookups read whatever tables are loaded, which changeParametersToNTC2008 sets first.
        ComputeExposition()
        SetZoneParameters()
        SetExpositionParameters()
    End Sub

    Public Sub changeParametersToNTC2008()
        ' Assigning new arrays discards any edits made to the public tables.
        Vb0Table = {25, 25, 27, 28, 28, 28, 28, 30, 31}
        a0Table = {1000, 750, 500, 500, 750, 500, 1000, 1500, 500}
        kaTable = {0.01, 0.015, 0.02, 0.02, 0.015, 0.02, 0.015, 0.01, 0.02}
        krTable = {0.17, 0.19, 0.2, 0.22, 0.23}
        z0Table = {1, 5, 10, 30, 70}
        zminTable = {200, 400, 500, 800, 1200}
        UpdateParametersNTC2008()
    End Sub

    ''' <summary>
    ''' Computes the same values as UpdateParametersNTC2008; NTC2018 results differ only through
    ''' kaTable and the altitude formula in ZWindValues.ProcessNTC2018.
    ''' </summary>
    Public Sub UpdateParametersNTC2018()
        AltS = Altitude * 100
        Ct = 1.0
        Cp = 0.8
        Cd = 1.0
        rho = 1.25E-11
        alpha_r = 0.75 * (1 - 0.2 * Math.Log(-Math.Log(1 - 1 / Tr))) ^ 0.5
        ComputeExposition()
        SetZoneParameters()
        SetExpositionParameters()
    End Sub

    Public Sub changeParametersToNTC2018()
        Vb0Table = {25, 25, 27, 28, 28, 28, 28, 30, 31}
        a0Table = {1000, 750, 500, 500, 750, 500, 1000, 1500, 500}
        ' Only kaTable differs from the NTC2008 set; ProcessNTC2018 multiplies ka by AltS / a0 - 1
        ' rather than by AltS - a0.
        kaTable = {0.4, 0.45, 0.37, 0.36, 0.4, 0.36, 0.54, 0.5, 0.32}
        krTable = {0.17, 0.19, 0.2, 0.22, 0.23}
        z0Table = {1, 5, 10, 30, 70}
        zminTable = {200, 400, 500, 800, 1200}
        UpdateParametersNTC2018()
    End Sub

    ''' <summary>
    ''' Picks the category by zone group, then roughness, then ShoreDistance thresholds (2, 10, 40)
    ''' and finally Altitude thresholds (500, 750); the first matching test wins. Zones 7 and 8
    ''' depend on roughness only and Zone9 always gives CatI. A Zone or Roughness outside the enums
    ''' matches no case and leaves Exposition as it was.
    ''' </summary>
    Private Sub ComputeExposition()
        Select Case Zone
            Case ZoneEnum.Zone1, ZoneEnum.Zone2, ZoneEnum.Zone3, ZoneEnum.Zone4, ZoneEnum.Zone5
                Select Case Roughness
                    Case RoughnessEnum.ClassA
                        If ShoreDistance < 10 Then
                            Exposition = ExpositionEnum.CatIV
                        ElseIf ShoreDistance < 40 Then
                            Exposition = ExpositionEnum.CatIV
                        ElseIf Altitude < 500 Then
                            Exposition = ExpositionEnum.CatV
                        ElseIf Altitude < 750 Then
                            Exposition = ExpositionEnum.CatV
                        Else
                            Exposition = ExpositionEnum.CatV
                        End If
                    Case RoughnessEnum.ClassB
                        If ShoreDistance < 10 Then
                            Exposition = ExpositionEnum.CatIII
                        ElseIf ShoreDistance < 40 Then
                            Exposition = ExpositionEnum.CatIII
                        ElseIf Altitude < 500 Then
                            Exposition = ExpositionEnum.CatIV
                        ElseIf Altitude < 750 Then
                            Exposition = ExpositionEnum.CatIV
                        Else
                            Exposition = ExpositionEnum.CatIV
                        End If
                    Case RoughnessEnum.ClassC
                        If ShoreDistance < 10 Then
                            ' Within this group only Zone5 near the shore gets CatIII instead of
                            ' CatII.
                            If Zone = ZoneEnum.Zone5 Then
                                Exposition = ExpositionEnum.CatIII
                            Else
                                Exposition = ExpositionEnum.CatII
                            End If
                        ElseIf ShoreDistance < 40 Then
                            Exposition = ExpositionEnum.CatIII
                        ElseIf Altitude < 500 Then
                            Exposition = ExpositionEnum.CatIII
                        ElseIf Altitude < 750 Then
                            Exposition = ExpositionEnum.CatIV
                        Else
                            Exposition = ExpositionEnum.CatIV
                        End If
                    ' Example: Zone2, ShoreDistance 50, Altitude 800 passes all distance and
                    ' altitude tests, and Zone2 is not Zone1, so the result is CatIII; the same
                    ' inputs in Zone1 give CatIV.
                    Case RoughnessEnum.ClassD
                        If ShoreDistance < 2 Then
                            Exposition = ExpositionEnum.CatI
                        ElseIf ShoreDistance < 10 Then
                            Exposition = ExpositionEnum.CatII
                        ElseIf ShoreDistance < 40 Then
                            Exposition = ExpositionEnum.CatII
                        ElseIf Altitude < 500 Then
                            Exposition = ExpositionEnum.CatII
                        ElseIf Altitude < 750 Then
                            Exposition = ExpositionEnum.CatIII
                        ElseIf Zone = ZoneEnum.Zone1 Then
                            Exposition = ExpositionEnum.CatIV
                        Else
                            Exposition = ExpositionEnum.CatIII
                        End If
                End Select

            Case ZoneEnum.Zone6
                Select Case Roughness
                    Case RoughnessEnum.ClassA
                        If ShoreDistance < 10 Then
                            Exposition = ExpositionEnum.CatIII
                        ElseIf ShoreDistance < 40 Then
                            Exposition = ExpositionEnum.CatIV
                        ElseIf Altitude < 500 Then
                            Exposition = ExpositionEnum.CatV
                        Else
                            Exposition = ExpositionEnum.CatV
                        End If
                    Case RoughnessEnum.ClassB
                        If ShoreDistance < 10 Then
                            Exposition = ExpositionEnum.CatII
                        ElseIf ShoreDistance < 40 Then
                            Exposition = ExpositionEnum.CatIII
                        ElseIf Altitude < 500 Then
                            Exposition = ExpositionEnum.CatIV
                        Else
                            Exposition = ExpositionEnum.CatIV
                        End If
                    Case RoughnessEnum.ClassC
                        If ShoreDistance < 10 Then
                            Exposition = ExpositionEnum.CatII
                        ElseIf ShoreDistance < 40 Then
                            Exposition = ExpositionEnum.CatIII
                        ElseIf Altitude < 500 Then
                            Exposition = ExpositionEnum.CatIII
                        Else
                            Exposition = ExpositionEnum.CatIV
                        End If
                    Case RoughnessEnum.ClassD
                        If ShoreDistance < 10 Then
                            Exposition = ExpositionEnum.CatI
                        ElseIf ShoreDistance < 40 Then
                            Exposition = ExpositionEnum.CatII
                        ElseIf Altitude < 500 Then
                            Exposition = ExpositionEnum.CatII
                        Else
                            Exposition = ExpositionEnum.CatIII
                        End If
                End Select
            Case ZoneEnum.Zone7
                Select Case Roughness
                    Case RoughnessEnum.ClassA
                        Exposition = ExpositionEnum.CatIV
                    Case RoughnessEnum.ClassB
                        Exposition = ExpositionEnum.CatIV
                    Case RoughnessEnum.ClassC
                        Exposition = ExpositionEnum.CatIII
                    Case RoughnessEnum.ClassD
                        Exposition = ExpositionEnum.CatIII
                End Select
            Case ZoneEnum.Zone8
                Select Case Roughness
                    Case RoughnessEnum.ClassA
                        Exposition = ExpositionEnum.CatIV
                    Case RoughnessEnum.ClassB
                        Exposition = ExpositionEnum.CatIV
                    Case RoughnessEnum.ClassC
                        Exposition = ExpositionEnum.CatIII
                    Case RoughnessEnum.ClassD
                        Exposition = ExpositionEnum.CatII

                End Select
            Case ZoneEnum.Zone9
                Exposition = ExpositionEnum.CatI
        End Select
    End Sub
    ''' <summary>
    ''' Vb0 and a0 are scaled by 100 while ka is used as is; a Zone value above 8 read from a file
    ''' raises IndexOutOfRangeException here.
    ''' </summary>
    Private Sub SetZoneParameters()
        Vb0 = Vb0Table(Zone) * 100
        a0 = a0Table(Zone) * 100
        ka = kaTable(Zone)
    End Sub
    ''' <summary>
    ''' For example CatII (index 1) gives kr 0.19, z0 5 and zmin 400.
    ''' </summary>
    Private Sub SetExpositionParameters()
        kr = krTable(Exposition)
        z0 = z0Table(Exposition)
        zmin = zminTable(Exposition)
    End Sub

    ''' <summary>
    ''' Roman numeral for the category; any other value falls through to a localized message from
    ''' the language dictionary.
    ''' </summary>
    Public Function GetExpositionString() As String
        Select Case Exposition
            Case ExpositionEnum.CatI
                Return "I"
            Case ExpositionEnum.CatII
                Return "II"
            Case ExpositionEnum.CatIII
                Return "III"
            Case ExpositionEnum.CatIV
                Return "IV"
            Case ExpositionEnum.CatV
                Return "V"
        End Select
        Return Language.GetFromDictionary("WindSettings", "WindSettings_Msg001")
    End Function

    ''' <summary>
    ''' Writes a bracketed block of tagged values holding only the five inputs; Exposition and the
    ''' derived values are rebuilt on load by UpdateParameters. Enums are written as Integer to
    ''' match GetInteger in inSerialize.
    ''' </summary>
    Public Sub Serialize(nfile As FileStream)
        'file
        FileUtilities.BDataFileBracketAdd(nfile)
        'data
        'Enabled
        FileUtilities.BinaryWrite(nfile, BFILE_ENABLED, Enabled)
        FileUtilities.BinaryWrite(nfile, BFILE_ALTITUDE, Altitude)
        FileUtilities.BinaryWrite(nfile, BFILE_SHOREDISTANCE, ShoreDistance)
        FileUtilities.BinaryWrite(nfile, BFILE_ZONE, CInt(Zone))
        FileUtilities.BinaryWrite(nfile, BFILE_ROUGHNESS, CInt(Roughness))

        'end file
        FileUtilities.BDataFileBracketClose(nfile)
    End Sub
    ''' <summary>
    ''' Reads tagged values until the closing bracket code, so field order in the file does not
    ''' matter and an absent tag leaves the current value. An unknown tag jumps to unknownCode and
    ''' raises runtime error 200 before UpdateParameters, leaving the inputs already read set but
    ''' the derived values unchanged.
    ''' </summary>
    Public Sub inSerialize(nfile As FileStream)
        Dim Code As Byte
        FileUtilities.BFileCheckAdd(nfile)
        'data
        Code = BinRead.GetCode(nfile)
        While Not Code = FileUtilities.BDATAFILE_BRACKET_CLOSE
            Select Case Code
                Case BFILE_ENABLED 'benabled
                    Enabled = BinRead.GetBoolean(nfile)

                Case BFILE_ALTITUDE 'baltitude
                    Altitude = BinRead.GetSingle(nfile)
                Case BFILE_SHOREDISTANCE
                    ShoreDistance = BinRead.GetSingle(nfile)
                Case BFILE_ZONE
                    Zone = BinRead.GetInteger(nfile)
                Case BFILE_ROUGHNESS
                    Roughness = BinRead.GetInteger(nfile)
                Case Else
                    GoTo unknownCode
            End Select
            Code = BinRead.GetCode(nfile)
        End While
        Code = BinRead.GetCode(nfile)
        ' Recomputes everything from the loaded inputs using the model's current regulation.
        UpdateParameters()

        Exit Sub
unknownCode:
        Error 200

    End Sub
    ''' <summary>
    ''' The regulation is checked again on each call, but the tables behind the derived values are
    ''' those loaded at the last UpdateParameters.
    ''' </summary>
    Public Sub Process(z As Single)
        If model.CurrentRegulation = Regulation.RegulationType.ITA18 Then
            zVals.ProcessNTC2018(z)
        Else
            zVals.ProcessNTC2008(z)
        End If

    End Sub
    ''' <summary>
    ''' Computes the base level first and then each floor in collection order, copying zVals.p right
    ''' after each Process call because the next call overwrites it. With Enabled False every stored
    ''' pressure is 0.
    ''' </summary>
    Public Sub ComputeWindPressures()
        Dim z As Single
        Dim i As Integer
        z = model.BaseLevel
        Process(z)
        model.BaseLevelWindPressure = zVals.p
        For i = 0 To model.Levels.Count - 1
            z = model.Levels.TDBFloorLevelCollection(i).Level
            Process(z)
            model.Levels.TDBFloorLevelCollection(i).WindPressure = zVals.p
        Next
    End Sub
End Class
''' <summary>
''' Results for one height z computed from a WindSettings' derived values; wSet is read on every
''' call, so results reflect its state at call time.
''' </summary>
Public Class ZWindValues
    Public wSet As WindSettings
    Public CurrentZ As Single
    Public Vb As Single
    Public Ce As Single
    Public qb As Single
    Public p As Single
    Public Sub New(w_Set As WindSettings, z As Single)
        wSet = w_Set
        ProcessNTC2008(z)
    End Sub
    ''' <summary>
    ''' Heights at or below zmin are clamped to zmin for Ce. With kr 0.19, z0 5, zmin 400, Ct 1 and
    ''' z = 10: ln(400/5) ≈ 4.38, so Ce ≈ 0.0361 * 4.38 * 11.38 ≈ 1.80. z0 must be positive for the
    ''' logarithm.
    ''' </summary>
    Public Overloads Sub ProcessNTC2008(z As Single)
        CurrentZ = z
        If (wSet.Enabled) Then
            If z > wSet.zmin Then
                Ce = wSet.kr ^ 2 * wSet.Ct * Math.Log(z / wSet.z0) * (7 + wSet.Ct * Math.Log(z / wSet.z0))
            Else
                Ce = wSet.kr ^ 2 * wSet.Ct * Math.Log(wSet.zmin / wSet.z0) * (7 + wSet.Ct * Math.Log(wSet.zmin / wSet.z0))
            End If
            'Vb 
            If wSet.AltS < wSet.a0 Then
                Vb = wSet.alpha_r * wSet.Vb0
            Else
                ' Above a0 the velocity grows linearly with AltS - a0: Zone1 with Altitude 1500
                ' gives AltS 150000, so 2500 + 0.01 * 50000 = 3000 before alpha_r.
                Vb = wSet.alpha_r * (wSet.Vb0 + wSet.ka * (wSet.AltS - wSet.a0))
            End If
            ' p chains qb with Ce, Cp and Cd, so while enabled it scales with Vb squared and with
            ' Ce.
            qb = 0.5 * wSet.rho * Vb ^ 2
            p = qb * Ce * wSet.Cp * wSet.Cd
        Else
            ' Disabled settings give zero for every output, which ComputeWindPressures stores as
            ' the level pressure.
            Ce = 0
            Vb = 0
            qb = 0
            p = 0
        End If
    End Sub

    ''' <summary>
    ''' Same Ce, qb and p steps as ProcessNTC2008; only the Vb formula above a0 differs.
    ''' </summary>
    Public Overloads Sub ProcessNTC2018(z As Single)
        CurrentZ = z
        If (wSet.Enabled) Then
            If z > wSet.zmin Then
                Ce = wSet.kr ^ 2 * wSet.Ct * Math.Log(z / wSet.z0) * (7 + wSet.Ct * Math.Log(z / wSet.z0))
            Else
                Ce = wSet.kr ^ 2 * wSet.Ct * Math.Log(wSet.zmin / wSet.z0) * (7 + wSet.Ct * Math.Log(wSet.zmin / wSet.z0))
            End If
            'Vb 
            If wSet.AltS < wSet.a0 Then
                Vb = wSet.alpha_r * wSet.Vb0
            Else
                ' Above a0 the increase is relative: Zone1 with Altitude 1500 gives 2500 * (1 +
                ' 0.4 * (150000 / 100000 - 1)) = 2500 * 1.2 = 3000 before alpha_r, the same as the
                ' NTC2008 result for these inputs.
                Vb = wSet.alpha_r * wSet.Vb0 * (1 + wSet.ka * ((wSet.AltS) / wSet.a0 - 1))
            End If
            qb = 0.5 * wSet.rho * Vb ^ 2
            p = qb * Ce * wSet.Cp * wSet.Cd
        Else
            Ce = 0
            Vb = 0
            qb = 0
            p = 0
        End If
    End Sub
End Class
