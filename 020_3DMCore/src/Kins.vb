' Holds the results of one out-of-plane collapse mechanism per Kin and keeps them in a sortable
' collection. Each Kin gets its node numbers and modal inputs from its constructor; its result
' fields are public and are read here, not computed. ShowEstimation copies a kin's values into one
' of two detail forms and marks each demand-versus-capacity check with a coloured sign.
' KinCollection reorders its kins in place by repeatedly picking the lowest unmarked one. The
' Kin.mark flag is the state shared by SortKins, get_lower_kin and reset_kins. After a ratio-based
' sort the collection records where the lowest RSLD and RSLV kins ended up.
Imports BaseLyr

Public Class Kin

#Region "Types"

    ''' <summary>
    ''' The kind is fixed in the constructor only, from the signs of the second and third node
    ''' numbers.
    ''' </summary>
    Public Enum KinTypeEnum
        SingleNode
        TripleNode
    End Enum

#End Region

#Region "Public Properties for serialization"

    Public KinType As KinTypeEnum           'node(s) type
    Public kNode1 As Integer                'node number
    Public kNode2 As Integer                'node number
    Public kNode3 As Integer                'node number
    Public Alpha As Single                  'alpha value pga
    Public Displacement As Single           'node displacemente in plan direction
    Public Mass As Single                   'Kin mass value
    Public EffectiveMass As Single      'effetcive mass fraction
    Public hg As Single                     'height of the center of mass
    Public Gamma As Single                  'Participation factor of the kin
    Public Gamma1 As Single                 'Participation factor of the block in first mode 
    Public Gamma2 As Single                 'Participation factor of the block in second mode 
    ''' <summary>
    ''' get_lower_kin sets this to True once a kin has been picked, so it is not picked again.
    ''' reset_kins clears it at the start of each SortKins call. Kins picked in the last sort stay
    ''' marked afterwards.
    ''' </summary>
    Public mark As Boolean                  'Mark the current kin during sorting
    ''' <summary>
    ''' Decides whether the second slot of the demand arrays counts. Ground uses index 0 only. Floor
    ''' makes the Get...Demand functions take the larger of the two slots and makes ShowEstimation
    ''' show both.
    ''' </summary>
    Public Collocation As kBlock.BlockCollocationEnum   'Kin collocation (ground or intermediate)
    Public Kinematics As Kinematics         'parent kinematics

    '************* Kin quantity calculated *****************
    Public Assessment As Boolean            'Kin assessed with true
    Public a0Star As Single                 'PGA limit a0* of the Kin
    Public d0Star As Single                 'displacement limit d0* of the Kin 
    Public dUltimate As Single              'ultimate displacement for linear assestment
    Public aSecant As Single                'secant acceleration for linear assestment
    Public dSecant As Single                'secant displacement for linear assestment
    Public Ts As Single
    Public T1 As Single                     'fundamental periods
    Public aCapacitySLD As Single           'PGA non-linear capacity in SLD condition
    ''' <summary>
    ''' Upper bound 1 gives two slots. Index 0 is used for every collocation and index 1 only for
    ''' Floor, and the same holds for aDemandSLU and dDemandSLU.
    ''' </summary>
    Public aDemandSLD() As Single = New Single(1) {}           'array with PGA non-linear demand in SLD condition
    Public aCapacitySLU As Single       'PgA non-linear capacity in SLU condition
    Public aDemandSLU() As Single = New Single(1) {}
    Public dCapacitySLU As Single    'Displacement non-linear capacity in SLU condition
    Public dDemandSLU() As Single = New Single(1) {}
    Public RSLD As Single                   'Performnce ratio for SLD limit state
    Public RSLVlinear As Single         'Performance ratio for SLV limit state (linear equivalent static approach)
    Public RSLVnonlinear As Single      'Performnce ratio for SLV limit state (non linear approach)

#End Region


#Region "Kin constructor"

    ''' <summary>
    ''' Stores the inputs as given and derives only KinType. Gamma, every calculated result and the
    ''' demand values stay at their defaults until other code assigns them.
    ''' </summary>
    Public Sub New(ByVal n1 As Integer, ByVal n2 As Integer, ByVal n3 As Integer, ByVal alpha_ As Single, ByVal displ_ As Single, ByVal mass_ As Single, ByVal eff_mass_ As Single, ByVal hg_ As Single, ByVal gamma1_ As Single, ByVal gamma2_ As Single, ByVal kinematics_ As Kinematics)
        'parent kinematics
        Me.Kinematics = kinematics_

        'kin node(s) number
        Me.kNode1 = n1
        Me.kNode2 = n2
        Me.kNode3 = n3

        ' A negative second or third node means the kin has a single node. For example, nodes (12,
        ' -1, -1) give SingleNode, and (12, 15, 18) give TripleNode.
        If Me.kNode2 < 0 Or Me.kNode3 < 0 Then
            Me.KinType = Kin.KinTypeEnum.SingleNode
        Else
            Me.KinType = Kin.KinTypeEnum.TripleNode
        End If

        Me.Alpha = alpha_
        Me.Displacement = displ_
        Me.Mass = mass_
        Me.EffectiveMass = eff_mass_
        Me.hg = hg_

        'participation factor
        Me.Gamma1 = gamma1_
        Me.Gamma2 = gamma2_

        Me.Assessment = False
        ' Every new kin starts as Floor, so both demand slots are shown and compared until
        ' Collocation is changed.
        Me.Collocation = kBlock.BlockCollocationEnum.Floor
    End Sub

#End Region

    ''' <summary>
    ''' Show kin estimation for the block (output)
    ''' </summary>
    ''' <param name="frm"></param>
    ''' <remarks></remarks>
    Public Sub ShowEstimation(ByVal frm As frmOutOfPlaneCheckDetails)
        ' Fills frmOutOfPlaneCheckDetails with this kin's inputs and results. It only reads the
        ' kin's fields and changes none of them.
        With frm
            .UnitsControl16.Assign(alpha, True)
            .UnitsControl10.Assign(mass, True)
            .UnitsControl11.Assign(hg, True)
            .UnitsControl1.Assign(Me.a0Star, True)
            .UnitsControl2.Assign(Me.d0Star, True)

            ' Under RegulationITA18 the field shows 1/Gamma1. Otherwise it shows the effective
            ' mass as a percentage, for example EffectiveMass 80 and Mass 100 give 80. A zero
            ' divisor gives an infinite or NaN value, not an exception, because this is
            ' floating-point division.
            If TypeOf frm.model.Regulations.RegulationCollection(frm.model.CurrentRegulation) Is RegulationITA18 Then
                .UnitsControl15.Assign((1.0 / gamma1), True)
            Else
                .UnitsControl15.Assign((effectiveMass / mass) * 100, True)
            End If
            .UnitsControl3.Assign(Ts, True)

            'SLE
            .UnitsControl4.Assign(Me.aDemandSLD(0), True)
            .UnitsControl4.Visible = True
            .Label21.Visible = True
            ' Only a Floor kin shows the second SLD demand. For Ground the control is hidden and
            ' set to 0.
            If collocation = kBlock.BlockCollocationEnum.Floor Then
                .UnitsControl5.Assign(Me.aDemandSLD(1), True)
                .UnitsControl5.Visible = True
                .Label20.Visible = True
            Else
                .UnitsControl5.Visible = False
                .Label20.Visible = False
                .UnitsControl5.Assign(0.0)
            End If

            .UnitsControlCapSLD.Assign(Me.aCapacitySLD, True)
            .UnitsControl18.Assign(Me.aCapacitySLD, True)
            ' A demand strictly above capacity gives a red ">". Equal or lower gives a green "<",
            ' so a demand exactly equal to capacity counts as passing.
            If aDemandSLD(0) > aCapacitySLD Then
                .Label25.Text = ">"
                .Label25.ForeColor = Drawing.Color.Red
            Else
                .Label25.Text = "<"
                .Label25.ForeColor = Drawing.Color.Green
            End If
            ' This comparison uses slot 1 whatever the collocation, and Label26 is not hidden for
            ' Ground kins.
            If aDemandSLD(1) > aCapacitySLD Then
                .Label26.Text = ">"
                .Label26.ForeColor = Drawing.Color.Red
            Else
                .Label26.Text = "<"
                .Label26.ForeColor = Drawing.Color.Green
            End If

            'SLU
            .UnitsControl14.Assign(Me.aDemandSLU(0), True)
            .UnitsControl14.Visible = True
            .Label19.Visible = True
            ' Same Floor/Ground split as for SLD, applied to the SLU acceleration demands.
            If collocation = kBlock.BlockCollocationEnum.Floor Then
                .UnitsControl13.Assign(Me.aDemandSLU(1), True)
                .UnitsControl13.Visible = True
                .Label18.Visible = True
            Else
                .UnitsControl13.Assign(0)
                .UnitsControl13.Visible = False
                .Label18.Visible = False
            End If

            .UnitsControlCapSLV.Assign(Me.aCapacitySLU, True)
            .UnitsControl9.Assign(Me.aCapacitySLU, True)
            If aDemandSLU(0) > aCapacitySLU Then
                .Label28.Text = ">"
                .Label28.ForeColor = Drawing.Color.Red
            Else
                .Label28.Text = "<"
                .Label28.ForeColor = Drawing.Color.Green
            End If
            If aDemandSLU(1) > aCapacitySLU Then
                .Label27.Text = ">"
                .Label27.ForeColor = Drawing.Color.Red
            Else
                .Label27.Text = "<"
                .Label27.ForeColor = Drawing.Color.Green
            End If

            'Performance ratios
            .UnitsControl7.Assign(Me.dDemandSLU(0), True)
            .UnitsControl7.Visible = True
            .Label16.Visible = True
            ' Same split for the SLU displacement demands, which are compared against dCapacitySLU
            ' below.
            If collocation = kBlock.BlockCollocationEnum.Floor Then
                .UnitsControl6.Assign(Me.dDemandSLU(1), True)
                .UnitsControl6.Visible = True
                .Label17.Visible = True
            Else
                .UnitsControl6.Assign(0)
                .UnitsControl6.Visible = False
                .Label17.Visible = False
            End If

            .UnitsControlCapSLVNL.Assign(Me.dCapacitySLU, True)
            .UnitsControl19.Assign(Me.dCapacitySLU, True)
            If dDemandSLU(0) > dCapacitySLU Then
                .Label30.Text = ">"
                .Label30.ForeColor = Drawing.Color.Red
            Else
                .Label30.Text = "<"
                .Label30.ForeColor = Drawing.Color.Green
            End If
            If dDemandSLU(1) > dCapacitySLU Then
                .Label29.Text = ">"
                .Label29.ForeColor = Drawing.Color.Red
            Else
                .Label29.Text = "<"
                .Label29.ForeColor = Drawing.Color.Green
            End If
            .UpdateGauge()
        End With
    End Sub

    ''' <summary>
    ''' Overload chosen at compile time by the form type. It fills the same controls in the same way
    ''' as the other overload and also shows T1.
    ''' </summary>
    Public Sub ShowEstimation(frm As frmOutOfPlaneCheckDetailsNTC18)
        ' Implementazione specifica per NTC18
        With frm
            .UnitsControl16.Assign(Alpha, True)
            .UnitsControl10.Assign(Mass, True)
            .UnitsControl11.Assign(hg, True)
            .UnitsControl1.Assign(a0Star, True)
            .UnitsControl2.Assign(d0Star, True)

            If TypeOf frm.model.Regulations.RegulationCollection(frm.model.CurrentRegulation) Is RegulationITA18 Then
                .UnitsControl15.Assign((1.0 / Gamma1), True)
            Else
                .UnitsControl15.Assign((EffectiveMass / Mass) * 100, True)
            End If

            .UnitsControl3.Assign(Ts, True)
            ' Shows T1, which only this overload displays.
            .UnitsControl8.Assign(T1, True)

            'SLE
            .UnitsControl4.Assign(aDemandSLD(0), True)
            .UnitsControl4.Visible = True
            .Label21.Visible = True
            If Collocation = kBlock.BlockCollocationEnum.Floor Then
                .UnitsControl5.Assign(aDemandSLD(1), True)
                .UnitsControl5.Visible = True
                .Label20.Visible = True
            Else
                .UnitsControl5.Visible = False
                .Label20.Visible = False
                .UnitsControl5.Assign(0.0)
            End If

            .UnitsControlCapSLD.Assign(aCapacitySLD, True)
            .UnitsControl18.Assign(aCapacitySLD, True)
            If aDemandSLD(0) > aCapacitySLD Then
                .Label25.Text = ">"
                .Label25.ForeColor = Drawing.Color.Red
            Else
                .Label25.Text = "<"
                .Label25.ForeColor = Drawing.Color.Green
            End If

            If aDemandSLD(1) > aCapacitySLD Then
                .Label26.Text = ">"
                .Label26.ForeColor = Drawing.Color.Red
            Else
                .Label26.Text = "<"
                .Label26.ForeColor = Drawing.Color.Green
            End If

            'SLU
            .UnitsControl14.Assign(aDemandSLU(0), True)
            .UnitsControl14.Visible = True
            .Label19.Visible = True
            If Collocation = kBlock.BlockCollocationEnum.Floor Then
                .UnitsControl13.Assign(aDemandSLU(1), True)
                .UnitsControl13.Visible = True
                .Label18.Visible = True
            Else
                .UnitsControl13.Assign(0)
                .UnitsControl13.Visible = False
                .Label18.Visible = False
            End If

            .UnitsControlCapSLV.Assign(aCapacitySLU, True)
            .UnitsControl9.Assign(aCapacitySLU, True)
            If aDemandSLU(0) > aCapacitySLU Then
                .Label28.Text = ">"
                .Label28.ForeColor = Drawing.Color.Red
            Else
                .Label28.Text = "<"
                .Label28.ForeColor = Drawing.Color.Green
            End If

            If aDemandSLU(1) > aCapacitySLU Then
                .Label27.Text = ">"
                .Label27.ForeColor = Drawing.Color.Red
            Else
                .Label27.Text = "<"
                .Label27.ForeColor = Drawing.Color.Green
            End If

            'Performance ratios
            .UnitsControl7.Assign(dDemandSLU(0), True)
            .UnitsControl7.Visible = True
            .Label16.Visible = True
            If Collocation = kBlock.BlockCollocationEnum.Floor Then
                .UnitsControl6.Assign(dDemandSLU(1), True)
                .UnitsControl6.Visible = True
                .Label17.Visible = True
            Else
                .UnitsControl6.Assign(0)
                .UnitsControl6.Visible = False
                .Label17.Visible = False
            End If

            .UnitsControlCapSLVNL.Assign(dCapacitySLU, True)
            .UnitsControl19.Assign(dCapacitySLU, True)
            If dDemandSLU(0) > dCapacitySLU Then
                .Label30.Text = ">"
                .Label30.ForeColor = Drawing.Color.Red
            Else
                .Label30.Text = "<"
                .Label30.ForeColor = Drawing.Color.Green
            End If

            If dDemandSLU(1) > dCapacitySLU Then
                .Label29.Text = ">"
                .Label29.ForeColor = Drawing.Color.Red
            Else
                .Label29.Text = "<"
                .Label29.ForeColor = Drawing.Color.Green
            End If

            .UpdateGauge()
        End With
    End Sub

    ''' <summary>
    ''' Maps a criterion to the field that SortKins orders by. RSLV has no case here and would
    ''' return 0. SortKins replaces RSLV with RSLVlinear or RSLVnonlinear before calling this.
    ''' </summary>
    Public Function get_sorting_value(ByVal criterion As KinCollection.SortingCriteria) As Single
        Dim ris As Single
        Select Case criterion
            Case KinCollection.SortingCriteria.Alpha
                ris = Alpha

            Case KinCollection.SortingCriteria.RSLD
                ris = RSLD

            Case KinCollection.SortingCriteria.RSLVnonlinear
                ris = RSLVnonlinear

            Case KinCollection.SortingCriteria.RSLVlinear
                ris = RSLVlinear
        End Select
        Return ris
    End Function


    ''' <summary>
    ''' Returns the governing SLU displacement demand: slot 0 for Ground, and the larger slot for
    ''' Floor. For example, Floor with (0.02, 0.035) returns 0.035. Any other collocation reaches
    ''' the end and returns the Single default of 0.
    ''' </summary>
    Public Function GetDDemandSLU() As Single
        Select Case Me.Collocation
            Case kBlock.BlockCollocationEnum.Ground
                Return Me.dDemandSLU(0)
            Case kBlock.BlockCollocationEnum.Floor
                Return UtilBase.Max(Me.dDemandSLU(0), Me.dDemandSLU(1))
        End Select
    End Function

    ''' <summary>
    ''' Same rule as GetDDemandSLU, applied to the SLU acceleration demands.
    ''' </summary>
    Public Function GetADemandSLU() As Single
        Select Case Me.Collocation
            Case kBlock.BlockCollocationEnum.Ground
                Return Me.aDemandSLU(0)
            Case kBlock.BlockCollocationEnum.Floor
                Return UtilBase.Max(Me.aDemandSLU(0), Me.aDemandSLU(1))
        End Select
    End Function

    ''' <summary>
    ''' Same rule applied to the SLD acceleration demands.
    ''' </summary>
    Public Function GetADemandSLD() As Single
        Select Case Me.Collocation
            Case kBlock.BlockCollocationEnum.Ground
                Return Me.aDemandSLD(0)
            Case kBlock.BlockCollocationEnum.Floor
                Return UtilBase.Max(Me.aDemandSLD(0), Me.aDemandSLD(1))
        End Select
    End Function


    ''' <summary>
    ''' Picks the linear or the non-linear SLV ratio according to the model's strategy. A negative
    ''' ratio is clamped to 0, for example RSLVlinear -0.2 returns 0, so in SortKins' minimum search
    ''' every negative value ties with zero.
    ''' </summary>
    Public Function GetRSLV(ByVal m As Model) As Single
        If m.OutOfPlaneSLVStrategy = Model.OutOfPlaneSLVStrategyEnum.Linear Then
            If RSLVlinear < 0.0 Then
                GetRSLV = 0.0
            Else
                GetRSLV = RSLVlinear
            End If
        Else
            If RSLVnonlinear < 0.0 Then
                GetRSLV = 0.0
            Else
                GetRSLV = RSLVnonlinear
            End If
        End If
    End Function
End Class

''' <summary>
''' Typed wrapper over CollectionBase's untyped list. The Min indexes below point into the order
''' left by the last SortKins call.
''' </summary>
Public Class KinCollection
    Inherits CollectionBase

    ''' <summary>
    ''' The explicit values are Alpha 0, RSLV 1, RSLD 2, RSLVlinear 10 and RSLVnonlinear 11. RSLV is
    ''' never used for ordering itself; it is resolved to one of the last two.
    ''' </summary>
    Public Enum SortingCriteria
        Alpha = &H0 'Alpha crescente (ultime alfa = minime capacita)
        RSLV = &H1 'performance ratio SLV (analisi lineare o non-lineare)
        RSLD = &H2 'performance ratio SLD
        RSLVlinear = &HA 'performance ratio SLV (analisi lineare)
        RSLVnonlinear = &HB 'performance ratio SLV (analisi non-lineare)
    End Enum

    ''' <summary>
    ''' Last criteria used for sorting
    ''' </summary>
    ''' <remarks></remarks>
    Public LastSort As SortingCriteria

    ''' <summary>
    ''' index of kin with min RSLD
    ''' </summary>
    ''' <remarks></remarks>
    Public MinRSLD As Integer = 0

    ''' <summary>
    ''' index of kin with min RSLV
    ''' </summary>
    ''' <remarks></remarks>
    Private MinRSLV_ As Integer = 0

    ''' <summary>
    ''' Casts the stored object to Kin. An item of another type added through the base list would
    ''' fail here.
    ''' </summary>
    Default Public Property KinCollection(ByVal index As Integer) As Kin
        Get
            Return CType(MyBase.List.Item(index), Kin)
        End Get
        Set(ByVal Value As Kin)
            MyBase.List.Item(index) = Value
        End Set
    End Property

    Public Sub Add(ByVal Kin As Kin)
        MyBase.List.Add(Kin)
    End Sub


    ''' <summary>
    ''' Reorders the collection in place, lowest value first, with a selection sort. It copies the
    ''' kins to a temporary collection, clears this one, and then moves the lowest unmarked kin
    ''' across n times. Each pick scans the whole temporary list, so the cost grows with the square
    ''' of the count. LastSort keeps the criterion exactly as requested, so RSLV stays RSLV even
    ''' though the sort uses the resolved linear or non-linear criterion.
    ''' </summary>
    Public Sub SortKins(ByVal SortingCriterion As SortingCriteria, ByVal model As Model, Optional ByVal MaxNumber As Integer = 0, Optional ByVal progress As Windows.Forms.ToolStripProgressBar = Nothing, Optional ByVal label As Windows.Forms.ToolStripLabel = Nothing)
        If Not (progress Is Nothing) Then
            progress.Minimum = 0
            progress.Maximum = List.Count
            progress.Value = 0
            progress.Visible = True
        End If

        If Not (label Is Nothing) Then label.Visible = True

        'memorizzo il criterio di sorting
        LastSort = SortingCriterion

        'eventuale sostituizione del criterio per il rapporto prestazionale sismico
        If SortingCriterion = SortingCriteria.RSLV Then
            ' Resolves RSLV from the model's strategy, so the sort key matches what GetRSLV
            ' returns. The difference is that get_sorting_value reads the raw field, so negative
            ' ratios are not clamped while sorting.
            If model.OutOfPlaneSLVStrategy = Model.OutOfPlaneSLVStrategyEnum.Linear Then
                SortingCriterion = SortingCriteria.RSLVlinear
            Else
                SortingCriterion = SortingCriteria.RSLVnonlinear
            End If
        End If

        Dim KinTemp As Kin
        'creo una copia della collection
        Dim kin_list As New KinCollection
        ' The copy holds the same Kin objects, not clones. Marks set through kin_list are
        ' therefore seen on the kins that end up back in this collection.
        For i As Integer = 0 To List.Count - 1
            kin_list.Add(List(i))
        Next

        'resetto i kins nella lista temporanea
        kin_list.reset_kins()
        ' The list is cleared only after the copy exists, so no kin is lost while it is rebuilt.
        MyBase.List.Clear()

        'calcolo il numero massimo di kins da inserire nella KinCollection
        Dim n As Integer = kin_list.Count
        ' MaxNumber 0 or below means no limit. For example, 10 kins with MaxNumber 3 give n = 3.
        If MaxNumber > 0 AndAlso n > MaxNumber Then n = MaxNumber

        ' Each pass takes the lowest unmarked kin. With equal values the earlier one in the
        ' original order wins, because the comparison in get_lower_kin is strict.
        For i As Integer = 0 To n - 1
            'nellla lista temporanea cerco il kin con minor alfa
            KinTemp = kin_list.get_lower_kin(SortingCriterion)
            'lo aggiungo nella lista finale
            MyBase.List.Add(KinTemp)
            If Not (progress Is Nothing) Then progress.Value = (i + 1)
            ' Lets the form process pending messages between picks, so the progress bar redraws
            ' during a long sort.
            Windows.Forms.Application.DoEvents()
        Next

        ' When the sort stops early, the unpicked kins are appended unsorted, in their original
        ' order, so the collection keeps every kin. For example, alphas (0.3, 0.1, 0.5, 0.2, 0.4)
        ' with MaxNumber 2 become (0.1, 0.2, 0.3, 0.5, 0.4).
        If kin_list.Count > n Then
            'ho rimosso dei kins: elimino dalla lista i kins marcati
            For i As Integer = 0 To kin_list.Count - 1
                If Not kin_list.KinCollection(i).mark Then MyBase.List.Add(kin_list.KinCollection(i))
            Next
        End If

        ' The first kin already holds the minimum of the sort key, so only the other ratio needs a
        ' linear scan. Sorting by Alpha leaves MinRSLD and MinRSLV at their previous values.
        Select Case SortingCriterion
            Case SortingCriteria.RSLD
                '****************** sorted by RSLD: first kin has min RSLD, search kin with min RSLV **********************
                MinRSLD = 0
                MinRSLV = 0
                ' Assumes at least one kin, since List(0) is read unconditionally. GetRSLV is used
                ' here, so the minimum is taken over clamped values and the first of several equal
                ' values keeps the index.
                Dim d As Single = List(0).GetRSLV(model)
                Dim d1 As Single
                For i As Integer = 1 To List.Count - 1
                    d1 = List(i).GetRSLV(model)
                    If d1 < d Then
                        d = d1
                        MinRSLV = i
                    End If
                Next


            Case SortingCriteria.RSLVlinear, SortingCriteria.RSLVnonlinear
                '************************** sorted by RSLV: first kin has min RSLV, search kin with min RSLD ******************************
                MinRSLV = 0
                MinRSLD = 0
                ' RSLD is read raw, without clamping, and a tie keeps the lower index.
                Dim d As Single = List(0).RSLD
                Dim d1 As Single
                For i As Integer = 1 To List.Count - 1
                    d1 = List(i).RSLD
                    If d1 < d Then
                        d = d1
                        MinRSLD = i
                    End If
                Next
        End Select

        If Not (progress Is Nothing) Then progress.Visible = False
        If Not (label Is Nothing) Then label.Visible = False
    End Sub

    ''' <summary>
    ''' Return the kin with lower value
    ''' </summary>
    ''' <param name="sortingcriterion">criterio</param>
    ''' <returns>Il kin con valore piu' basso</returns>
    ''' <remarks>
    ''' </remarks>
    Private Function get_lower_kin(ByVal sortingcriterion As SortingCriteria) As Kin
        ' Returns Nothing for an empty list. In SortKins this cannot happen, because n never
        ' exceeds the number of kins and each pick marks exactly one kin.
        If MyBase.List.Count = 0 Then
            Return Nothing
        End If
        Dim Value As Single
        Dim LowerKin As Kin = Nothing
        Dim FirstTry As Boolean = True

        For i As Integer = 0 To MyBase.List.Count - 1
            ' Marked kins are skipped, so each call returns the next value in order. The first
            ' unmarked kin seeds the minimum instead of an arbitrary sentinel value.
            If Not MyBase.List(i).mark Then
                If FirstTry Then
                    Value = MyBase.List(i).get_sorting_value(sortingcriterion)
                    LowerKin = MyBase.List(i)
                    FirstTry = False
                ElseIf MyBase.List(i).get_sorting_value(sortingcriterion) < Value Then
                    Value = MyBase.List(i).get_sorting_value(sortingcriterion)
                    LowerKin = MyBase.List(i)
                End If
            End If
        Next
        ' Marking the winner is what moves the sort forward. Without it, every call would return
        ' the same kin.
        If Not LowerKin Is Nothing Then LowerKin.mark = True
        get_lower_kin = LowerKin
    End Function

    ''' <summary>
    ''' Reset marking
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub reset_kins()
        ' Clears the flags left by an earlier sort, so get_lower_kin sees every kin as available
        ' again.
        For Each k As Kin In MyBase.List
            k.mark = False
        Next
    End Sub

    ''' <summary>
    ''' return the minium PGA non-linear capacity out-of-plane (SLD)
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetMinPGASLD() As Single
        ' Returns the smallest aCapacitySLD, with the first kin seeding the minimum. For example,
        ' (0.2, 0.15, 0.3) gives 0.15. An empty collection returns 0.
        Dim first_try As Boolean = True
        For Each Kin As Kin In MyBase.List
            If first_try Then
                GetMinPGASLD = Kin.aCapacitySLD
                first_try = False
            Else
                If GetMinPGASLD > Kin.aCapacitySLD Then GetMinPGASLD = Kin.aCapacitySLD
            End If
        Next
    End Function

    ''' <summary>
    ''' return the minium PGA non-linear capacity out-of-plane (SLU)
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetMinPGASLU() As Single
        ' Same minimum search over aCapacitySLU. An empty collection again returns 0.
        Dim first_try As Boolean = True
        For Each Kin As Kin In MyBase.List
            If first_try Then
                GetMinPGASLU = Kin.aCapacitySLU
                first_try = False
            Else
                If GetMinPGASLU > Kin.aCapacitySLU Then GetMinPGASLU = Kin.aCapacitySLU
            End If
        Next
    End Function

    ''' <summary>
    ''' index of kin with min RSLV
    ''' </summary>
    ''' <remarks></remarks>
    Public Property MinRSLV As Integer
        Get
            ' The index is set only by SortKins' RSLD and RSLV branches and is relative to the
            ' order that sort produced.
            Return MinRSLV_
        End Get
        Set(ByVal value As Integer)
            MinRSLV_ = value
        End Set
    End Property


End Class
