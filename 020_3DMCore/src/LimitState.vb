' Holds one limit-state analysis: its name, the seismic demand ag, the definition LSD and its PGA
' factor, and many result fields. The calculation methods hand Me to the push-over set POvr, which
' reads these inputs and writes the results back into this object's public fields. POvr must
' therefore be set through the constructor or Sett before any compute or show call. LSD must be
' set through SetDefinition before ShowData, LimitDisplacementString,
' MustBeConsideredForAssessment or GetTc are used. ShowData then turns the stored state into one
' ListView row.
Imports BaseLyr
Imports ThemeManagementUI

Public Class LimitState
    Public Enum LDToBeConsidered
        NotValid = 0
        NotToBeConsidered = 1
        ToBeConsidered = 2
    End Enum
    Public Enum IncludeInReportEnum
        None = 0
        Cap = 1
        Dem = 2
        Both = 3
    End Enum

    Public Name As String 'Analysis Name
    Public LSD As LimitStateDefinition 'LS Definition
    Public PGAFactor As Single 'PGA multiplicative factor for Real (reduced) seismic hazard

    ''' <summary>
    ''' Seismic demand variable for the current analysis
    ''' </summary>
    ''' <remarks></remarks>
    Public _ag As Single
    Public bkag As Single = -1.0


    ''' <summary>
    ''' Displacements from capacity curve
    ''' </summary>
    ''' <remarks></remarks>
    Public LimitDisplacement As Single 'Final limit displacement (u origin)
    Public LimitVb As Single 'Lateral force capacity from the PO
    Public CustomizedCapacity As Boolean
    Public CustomizedCapacityStep As Integer

    ''' <summary>
    '''If not nothing, the PO curve is overriden by this PO. The step 0 (zero) of thisPO shpuld start from isstep0
    ''' </summary>
    ''' <remarks></remarks>
    Public POvr As PushSetBase = Nothing

    ''' <summary>
    ''' DisplacemenDE at the end of elastic phase (TC=1.5*Pi/10 conventional seconds). Calculated by doComputeDisplacementVulnerability
    ''' </summary>
    ''' <remarks></remarks>
    Public deMax As Single
    ''' <summary>
    ''' Displacement(dt) at time TC conventional seconds. Calculated by doComputeDisplacementVulnerability
    ''' </summary>
    ''' <remarks></remarks>
    Public dMax As Single
    Public qr As Single
    Public V As Single
    Public R As Single
    ''' <summary>
    ''' Self explaining
    ''' </summary>
    ''' <remarks></remarks>
    Public BilinearVbmax As Single
    Public ForceRatio As Single
    Public RF As Single

    Public mu As Single
    Public q As Single
    Public SpectralAmplification As Single
    Public LimitPGA As Single
    Public CbPGA As Single
    Public Va As Single
    Public Ra As Single
    Public nStepDemand As Integer
    Public nStepCapacity As Integer
    Public CapacityEffectiveCriteria As LimitStateDefinition.LDType
    Public _75CbmaxCriteria As Boolean
    Public ThisCapacityIndex As Integer
    Public ThisDemandIndex As Integer
    Public IncludeInReport As IncludeInReportEnum = IncludeInReportEnum.None


    ''' <summary>
    ''' All initialisation goes through Sett, so an existing instance can be re-filled the same way
    ''' later.
    ''' </summary>
    Public Sub New(ByVal n As String, ByVal ag As Single, ByVal po As PushSetBase)
        Sett(n, ag, po)

    End Sub
    ''' <summary>
    ''' A plain wrapper over the public _ag field, so writing either one changes the same value.
    ''' </summary>
    Public Property ag() As Single
        Get
            Return _ag
        End Get
        Set(ByVal value As Single)
            _ag = value

        End Set
    End Property
    ''' <summary>
    ''' Clears CustomizedCapacity so that a reused instance reports computed displacement strings
    ''' again. LSD, PGAFactor and earlier results are left untouched.
    ''' </summary>
    Public Sub Sett(ByVal n As String, ByVal ag As Single, ByVal po As PushSetBase)
        CustomizedCapacity = False
        Name = n
        Me.ag = ag
        Me.POvr = po

    End Sub
    Public Sub SetDefinition(ByVal lsd_ As LimitStateDefinition, ByVal pgafactor_ As Single)
        LSD = lsd_
        PGAFactor = pgafactor_
    End Sub

    ''' <summary>
    ''' The returned integer comes straight from the push-over set, and the computed displacement
    ''' values are stored into this object's fields by that call.
    ''' </summary>
    Public Function ComputeLimitDisplacement(ByVal Upperlimit As Single, Optional ByVal InitialCurves As Boolean = False, Optional ByVal RelFromOtherLS As Boolean = False, Optional ByVal IsSLC As Boolean = True) As Integer
        Return POvr.ComputeLimitDisplacement(Me, Upperlimit, InitialCurves, RelFromOtherLS, IsSLC)

    End Function

    Public Function ComputeDisplacementVulnerability(upperlimit As Single, IsSLC As Boolean) As Integer
        Return POvr.doComputeDisplacementVulnerability(Me, upperlimit, IsSLC)
    End Function

    ''' <summary>
    ''' Displacement calculated usng the demand function
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function CapacityDisplacement_ag(ByRef Tr As Single) As Single
        Return Displacement_ag(LimitDisplacement, Tr)

    End Function

    Public Function CapacityForcePGA(Optional ByVal IsSLV As Boolean = False) As Single
        Return POvr.CapacityForcePGA(Me, IsSLV)

    End Function


    Public Function Displacement_ag(ByVal TargetDisplacement As Single, Optional ByRef Tr As Single = 0) As Single
        Return POvr.Displacement_ag(Me, TargetDisplacement, Tr)

    End Function


    Public Sub ShowData(ByVal lw As ListView, ByVal lsdUltimate As LimitStateDefinition)
        Dim lvItem As ListViewItem = lw.Items.Add(Name)
        ' The second column shows "--" when there is no definition, or when the state is its own
        ' definition at full factor. Otherwise it shows the factor as a percentage times the
        ' definition name, so 0.5 with a definition named SLV reads as "50% x SLV" in FormatStd
        ' formatting.
        If LSD Is Nothing Then lvItem.SubItems.Add("--") Else If LSD.Name = Name And PGAFactor = 1 Then lvItem.SubItems.Add("--") Else lvItem.SubItems.Add(UtilBase.FormatStd(PGAFactor * 100) & "% x " & LSD.Name)
        ' The status column gets a localized text, with image 1 for not valid or not considered
        ' and image 0 for considered. Images are set only when the list has a small image list.
        Dim IsVuln As LDToBeConsidered = MustBeConsideredForAssessment()
        Select Case IsVuln
            Case LDToBeConsidered.NotValid
                lvItem.SubItems.Add(lang3dm.Language.GetFromDictionary("LimitState", "LimitState_Msg001"))
                If lw.SmallImageList IsNot Nothing Then
                    lvItem.ImageIndex = 1

                End If
            Case LDToBeConsidered.NotToBeConsidered
                lvItem.SubItems.Add(lang3dm.Language.GetFromDictionary("LimitState", "LimitState_Msg002"))
                If lw.SmallImageList IsNot Nothing Then
                    lvItem.ImageIndex = 1

                End If


            Case LDToBeConsidered.ToBeConsidered
                lvItem.SubItems.Add(lang3dm.Language.GetFromDictionary("LimitState", "LimitState_Msg003"))
                If lw.SmallImageList IsNot Nothing Then
                    lvItem.ImageIndex = 0

                End If


        End Select
        ' This is a reference comparison, and it overrides the status image with index 6 for the
        ' ultimate definition.
        If LSD Is lsdUltimate Then
            lvItem.ImageIndex = 6

        End If
        ' SubItems(2) is the status column added just above, and a localized suffix is appended to
        ' it when the definition uses spectrum data.
        If LSD.UseSpectrumData(Regulation.RegulationType.baseclass) Then lvItem.SubItems.Item(2).Text = lvItem.SubItems.Item(2).Text & lang3dm.Language.GetFromDictionary("LimitState", "LimitState_Msg004")


        lvItem.SubItems.Add(LimitDisplacementString(1))
        lvItem.SubItems.Add(LimitDisplacementString(2))
        lvItem.Tag = Me
        ' A width of -2 makes WinForms size each column to its header, which is done after every
        ' added row.
        For n As Integer = 0 To lw.Columns.Count - 1
            lw.Columns.Item(n).Width = -2
        Next
    End Sub
    Public Sub ShowDisplacementVulnerability(ByVal lw As ListView, Optional ByVal lbl As Label = Nothing, Optional ByVal Clear As Boolean = True, Optional cGauge As Res3dm.cGauge = Nothing, Optional ucForceCapacity As UnitsControl = Nothing, Optional ucForceDemand As UnitsControl = Nothing, Optional cGaugeForce As Res3dm.cGauge = Nothing, Optional lblForceRatio As Label = Nothing, Optional lblLimitForceRatio As Label = Nothing)
        POvr.ShowDisplacementVulnerability(Me, lw, lbl, Clear, cGauge, ucForceCapacity, ucForceDemand, cGaugeForce, lblForceRatio, lblLimitForceRatio)
    End Sub
    ''' <summary>
    ''' Only shows a localized message and optionally clears the list, and no values are computed
    ''' here.
    ''' </summary>
    Public Sub ShowPGAVulnerability(ByVal lw As ListView, Optional ByVal Clear As Boolean = True)
        ShowMessage.ShowMsg(lang3dm.Language.GetFromDictionary("LimitState", "LimitState_Msg005"))
        If Clear Then lw.Items.Clear()

    End Sub
    ''' <summary>
    ''' With a customized capacity, output types 0 and 1 give a fixed localized message and other
    ''' types give "--". Otherwise type 0 is "state-specific (general)", type 1 is the
    ''' state-specific part only, and type 2 is the general part from a Nothing regulation. Any
    ''' other type falls through and returns Nothing.
    ''' </summary>
    Public Function LimitDisplacementString(Optional ByVal OutputType As Integer = 0) As String
        If CustomizedCapacity Then
            If OutputType = 0 Or OutputType = 1 Then
                Return lang3dm.Language.GetFromDictionary("LimitState", "LimitState_Msg006")
            Else
                Return "--"
            End If
        End If
        Select Case OutputType
            Case 0
                Return LSD.LimitDisplacementString(Me, "Nessuno") & " (" & LSD.LimitDisplacementString(CType(Nothing, Regulation)) & ")"
            Case 1
                Return LSD.LimitDisplacementString(Me, "Nessuno")
            Case 2
                Return LSD.LimitDisplacementString(CType(Nothing, Regulation))
        End Select

    End Function
    Public Overrides Function ToString() As String
        Return Name
    End Function
    ''' <summary>
    ''' The Evaluation is performed if True
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function MustBeConsideredForAssessment() As LDToBeConsidered
        Return LSD.MustBeConsideredForAssessment()

    End Function
    Public Function GetColor() As System.Drawing.Color
        ' Gray stands in for states that have no definition yet.
        If LSD Is Nothing Then Return System.Drawing.Color.Gray
        Return LSD.GetColor()
    End Function
    Public Function GetTc() As Single
        Return LSD.TC
    End Function
    Public Function GetTypeByName() As LimitStateDefinition.LSDTypeEnum
        ' Matching ignores case through UCase, and several aliases map to the same type, so "dl"
        ' gives SLD. Unrecognised names fall back to SLO.
        Select Case UCase(Name)
            Case "SLO"
                Return LimitStateDefinition.LSDTypeEnum.SLO
            Case "SLD", "DL"
                Return LimitStateDefinition.LSDTypeEnum.SLD
            Case "SLV", "SD"
                Return LimitStateDefinition.LSDTypeEnum.SLV
            Case "SLC", "SLU", "NC"
                Return LimitStateDefinition.LSDTypeEnum.SLC
            Case Else
                Return LimitStateDefinition.LSDTypeEnum.SLO
        End Select
    End Function

End Class
