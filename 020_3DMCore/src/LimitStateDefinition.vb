' Holds the seismic parameters of one limit state (return period Tr, ag, F0, T_c, the corner
' periods TB, TC and TD, and the factor S), the limit-displacement criteria that are switched on
' with their arguments, and the capacity results found for it in each direction. Regulation
' objects drive it: the UpdateSpectrumData_ITA methods interpolate ag, F0 and T_c from tabulated
' values, then call UpdateT to derive TB, TC and TD, and then hand the object to
' Reg.UpdateLimitStateDefinition. When RegSpectrumData holds points, UseSpectrumData makes most of
' the update methods return without touching anything. Serialize and inSerialize write and read a
' tagged binary record keyed by the BFILE_ constants. The string and ForDataFile methods turn the
' criteria array into display text and numeric flags.
Imports System.IO
Imports BaseLyr
Imports lang3dm

Public Class LimitStateDefinition

    ''' <summary>
    ''' Record tags for Serialize and inSerialize. Each value is written in front of its field, so
    ''' renumbering one would stop saved files from reading back. The DISPCRITERION/DISP pairs,
    ''' COEFFICIENT and ORDER are only recognised when reading; Serialize never writes them.
    ''' </summary>
    Private Const BFILE_NAME As Byte = 1
    Private Const BFILE_AG As Byte = 2
    Private Const BFILE_DISPCRITERION1 As Byte = 3
    Private Const BFILE_DISP1 As Byte = 4
    Private Const BFILE_DISPCRITERION2 As Byte = 5
    Private Const BFILE_DISP2 As Byte = 6
    Private Const BFILE_P As Byte = 7
    Private Const BFILE_TR As Byte = 8
    Private Const BFILE_F0 As Byte = 9
    Private Const BFILE_SS As Byte = 10
    Private Const BFILE_T_C As Byte = 11
    Private Const BFILE_CC As Byte = 12
    Private Const BFILE_S As Byte = 13
    Private Const BFILE_TB As Byte = 14
    Private Const BFILE_TC As Byte = 15
    Private Const BFILE_TD As Byte = 16
    Private Const BFILE_AUTO As Byte = 17
    Private Const BFILE_COEFFICIENT As Byte = 18
    Private Const BFILE_LDCRITERION As Byte = 19
    Private Const BFILE_LDENABLE As Byte = 20
    Private Const BFILE_LDARGUMENT As Byte = 21
    Private Const BFILE_ORDER As Byte = 22  'not used
    Private Const BFILE_ENABLED As Byte = 23
    Private Const BFILE_OUTOFPLANEROLE As Byte = 24
    Private Const BFILE_RegSpectrumData As Byte = 25
    Private Const BFILE_CustomSpectrumData As Byte = 26
    Private Const BFILE_ResponceSpectrumData As Byte = 27

    Public Const RotationScopeAllFrames As Single = 0.0F
    Public Const RotationScopeFreeFrames As Single = 1.0F
    Public Const RotationScopeAllColumns As Single = 2.0F
    Public Const RotationScopeFreeColumns As Single = 3.0F

    ''' <summary>
    ''' Saved as an Int32 under BFILE_OUTOFPLANEROLE and cast back on load, so the numeric values
    ''' must stay stable.
    ''' </summary>
    Enum OutOfPlaneRoleEnum
        DoNotVerify = 0
        SLD = 1
        SLV = 2
        SLC = 3
    End Enum

    ''' <summary>
    ''' Each member is an index into LimitDisplacementCriteria and LimitDisplacementArguments.
    ''' NCRITERIA is the count (27), not a criterion, and both arrays are sized from it. A new
    ''' criterion must therefore go before NCRITERIA, and the string methods need a Case for it, or
    ''' they fall to their error text.
    ''' </summary>
    Enum LDType
        None = 0
        BilinearSystemYielding = 1
        EndOfAnalysis = 2
        MaxCb = 3
        MaxRelativeDispl = 4
        Fixed = 5
        YieldingRotation = 6
        UltimateRotation = 7
        UltimateRotation075 = 8
        VbReduction = 9
        PanelRotation = 10
        VStoreyReduction = 11
        LimitStatePercentage0 = 12
        LimitStatePercentage1 = 13
        LimitStatePercentage2 = 14
        LimitStatePercentage3 = 15
        LimitStatePercentage4 = 16
        OtherLimitState = 17
        TrimmedCurve = 18
        PanelShearYielding = 19
        PanelMomentYielding = 20
        PanelShearRupture = 21
        FrameLimitShear = 22
        AllPiersRotation = 23
        AllPiersShearStrength = 24
        AllPiersShearDeformation = 25
        CustomDisp = 26
        NCRITERIA = 27
    End Enum

    ''' <summary>
    ''' Returned by GetTypeByName. That method never returns none, because any name it does not
    ''' recognise maps to SLO.
    ''' </summary>
    Enum LSDTypeEnum
        none = -1
        SLO = 0
        SLD = 1
        SLV = 2
        SLC = 3
    End Enum

    ''' <summary>
    ''' LimitDisplacementString, MustBeConsideredForAssessment, inSerialize and
    ''' UpdateSpectrumData_RegITA18 all reach the current regulation or the model settings through
    ''' this field. Both constructors set it, and so does the scalar Sett.
    ''' </summary>
    Public model As Model
    Public Name As String
    Public ag As Single
    Public P As Integer
    Public Tr, F0, Ss, T_c, Cc As Single
    ''' <summary>
    ''' Defaults used until UpdateS, UpdateT or RegolarizedSpectrum overwrite them, or a loaded file
    ''' supplies its own values.
    ''' </summary>
    Public S As Single = 1.25F
    Public TB As Single = 0.15F
    ''' <summary>
    ''' Backing field of the TC property. It is public too, so writes through either name change the
    ''' same value.
    ''' </summary>
    Public _TC As Single = 0.5F
    Public TD As Single = 2.0F
    Public Property TC As Single
        Get
            Return _TC
        End Get
        Set(value As Single)
            _TC = value
        End Set
    End Property
    Public Auto As Boolean    'False if pushover parameters should not be resetted automatically
    Public CustomSpectrumData As List(Of PointF) = Nothing 'spettro ingegneristico personalizzato
    Public RegSpectrumData As List(Of PointF) = Nothing 'definisce il singolo punto dello spettro
    Public DemandeSpectrumData As List(Of PointF) = Nothing 'spettro con il quale il modello viene analizzato
    ''' <summary>
    ''' One Boolean slot per LDType member before NCRITERIA. A True slot means that criterion is
    ''' active. The parallel argument array holds its number: a percentage for the reduction and
    ''' percentage criteria, or a selector from 0 to 3 for the rotation criteria.
    ''' </summary>
    Public LimitDisplacementCriteria(LDType.NCRITERIA - 1) As Boolean
    Public LimitDisplacementArguments(LDType.NCRITERIA - 1) As Single
    ''' <summary>
    ''' CopyFrom sets this on both objects, so each one refers to the other.
    ''' </summary>
    Public Copy As LimitStateDefinition
    Public Index As Integer
    Public Enabled As Boolean

    Public OutOfPlaneRole As OutOfPlaneRoleEnum

    ''' <summary>
    ''' Capacity results for X, Y and a custom direction. Capacity_ag, CapacityTret and
    ''' GetDirOfMinPGA combine the three directional values.
    ''' </summary>
    Public Capacity_agX, Capacity_agY, CapacityTretX, CapacityTretY As Single
    Public CapacityAnalysisName(2) As String
    Public CapacityXSpectrumData As List(Of PointF) = Nothing 'spettro della capacita'
    Public CapacityYSpectrumData As List(Of PointF) = Nothing 'spettro della capacita'
    Public CapacityCustomDirSpectrumData As List(Of PointF) = Nothing 'spettro della capacita'
    Public Capacity_agCustomDir, CapacityTretCustomDir As Single

    Public CapacityForce_agX, CapacityForce_agY, CapacityForceTretX, CapacityForceTretY As Single
    Public CapacityForceAnalysisName(3) As String
    Public CapacityForce_agCustomDir, CapacityForceTretCustomDir As Single

    ''' <summary>
    ''' Fills the scalar fields through the long Sett overload, then marks the definition as enabled
    ''' and auto-reset.
    ''' </summary>
    Public Sub New(n As String, ag As Single, p_ As Integer, tr_ As Single, f0_ As Single, t_c_ As Single, order As Integer,
                   m As Model, Optional OutOfPlaneRole_ As OutOfPlaneRoleEnum = OutOfPlaneRoleEnum.DoNotVerify)
        Sett(n, ag, p_, tr_, f0_, t_c_, order, m, OutOfPlaneRole_)
        Enabled = True
        Auto = True
    End Sub
    ''' <summary>
    ''' Sets only the model link and the Enabled and Auto flags. Everything else keeps its default
    ''' until inSerialize, CopyFrom or Sett fills it in.
    ''' </summary>
    Public Sub New(m As Model)
        model = m
        Enabled = True
        Auto = True
    End Sub

    ''' <summary>
    ''' Assigns name, ag, model, P, Tr, F0, T_c and the out-of-plane role. The criteria arrays and
    ''' the corner periods are left as they are.
    ''' </summary>
    Public Sub Sett(n As String, ag As Single, p_ As Integer, tr_ As Single, f0_ As Single, t_c_ As Single, order As Integer, m As Model, OutOfPlaneRole_ As OutOfPlaneRoleEnum)
        Name = n
        Me.ag = ag
        model = m

        P = p_
        Tr = tr_
        F0 = f0_
        T_c = t_c_

        OutOfPlaneRole = OutOfPlaneRole_
    End Sub

    ''' <summary>
    ''' Clears every criterion flag, but keeps the stored arguments until a later Sett writes over
    ''' them.
    ''' </summary>
    Public Sub SettAllNone()
        For a As Integer = 0 To LDType.NCRITERIA - 1
            LimitDisplacementCriteria(a) = False
        Next
    End Sub
    ''' <summary>
    ''' Switches one criterion on without clearing the others, so call SettAllNone first if it must
    ''' be the only one. An omitted argument stores 0. inSerialize also uses this for the DISP1 and
    ''' DISP2 records.
    ''' </summary>
    Public Sub Sett(ld1_ As LDType, Optional arg1_ As Single = 0.0F)
        LimitDisplacementCriteria(ld1_) = True
        LimitDisplacementArguments(ld1_) = arg1_
    End Sub
    ''' <summary>
    ''' Switches on two criteria with their own arguments. The others keep their current state.
    ''' </summary>
    Public Sub Sett(ld1_ As LDType, arg1_ As Single, ld2_ As LDType, arg2_ As Single, coeff As Single)
        LimitDisplacementCriteria(ld1_) = True
        LimitDisplacementArguments(ld1_) = arg1_
        LimitDisplacementCriteria(ld2_) = True
        LimitDisplacementArguments(ld2_) = arg2_
    End Sub

    ''' <summary>
    ''' Describes the criterion that governs the LimitState ls (its CapacityEffectiveCriteria), not
    ''' this object's flags. arg supplies the number shown for the percentage and fixed kinds.
    ''' </summary>
    Public Function LimitDisplacementString(ls As LimitState, arg As Single, Optional NoneString As String = "Nessuno") As String
        ' The literal default acts as a marker. A caller who passes any other text keeps it, while
        ' the default is swapped for the dictionary entry.
        If NoneString = "Nessuno" Then NoneString = Language.GetFromDictionary("LimitStateDefinition", "LimitStateDefinition_Msg001")

        ' Each Case returns a dictionary text. MaxRelativeDispl, VbReduction and VStoreyReduction
        ' append arg followed by "%", and Fixed appends arg alone.
        Select Case ls.CapacityEffectiveCriteria
            Case LimitStateDefinition.LDType.None
                Return NoneString
            Case LimitStateDefinition.LDType.MaxCb
                Return Language.GetFromDictionary("LimitStateDefinition", "LimitStateDefinition_Msg002")
            Case LimitStateDefinition.LDType.MaxRelativeDispl
                Return Language.GetFromDictionary("LimitStateDefinition", "LimitStateDefinition_Msg003") + " " + UtilBase.FormatStd(arg) + "%"
            Case LimitStateDefinition.LDType.EndOfAnalysis
                Return Language.GetFromDictionary("LimitStateDefinition", "LimitStateDefinition_Msg004")
            Case LimitStateDefinition.LDType.BilinearSystemYielding
                Return Language.GetFromDictionary("LimitStateDefinition", "LimitStateDefinition_Msg005")
            Case LimitStateDefinition.LDType.Fixed
                Return Language.GetFromDictionary("LimitStateDefinition", "LimitStateDefinition_Msg006") + " " + UtilBase.FormatStd(arg)
            Case LimitStateDefinition.LDType.YieldingRotation
                Return Language.GetFromDictionary("LimitStateDefinition", "LimitStateDefinition_Msg007")
            Case LimitStateDefinition.LDType.UltimateRotation
                Return Language.GetFromDictionary("LimitStateDefinition", "LimitStateDefinition_Msg008")
            Case LimitStateDefinition.LDType.UltimateRotation075
                Return Language.GetFromDictionary("LimitStateDefinition", "LimitStateDefinition_Msg009")
            Case LimitStateDefinition.LDType.PanelRotation
                Return Language.GetFromDictionary("LimitStateDefinition", "LimitStateDefinition_Msg010")
            Case LimitStateDefinition.LDType.VbReduction
                Return Language.GetFromDictionary("LimitStateDefinition", "LimitStateDefinition_Msg011") + " " + UtilBase.FormatStd(arg) + "%"
            Case LimitStateDefinition.LDType.VStoreyReduction
                Return Language.GetFromDictionary("LimitStateDefinition", "LimitStateDefinition_Msg012") + " " + UtilBase.FormatStd(arg) + "%"
            Case LimitStateDefinition.LDType.OtherLimitState
                Return Language.GetFromDictionary("LimitStateDefinition", "LimitStateDefinition_Msg013")
            Case LimitStateDefinition.LDType.TrimmedCurve
                Return Language.GetFromDictionary("LimitStateDefinition", "LimitStateDefinition_Msg014")
            ' Builds "arg, text, name" from the definition at positions 0 to 4 of the current
            ' regulation's collection. The collection must hold at least that many entries, or the
            ' lookup fails.
            Case LimitStateDefinition.LDType.LimitStatePercentage0
                Return UtilBase.FormatStd(arg) + " " + Language.GetFromDictionary("LimitStateDefinition", "LimitStateDefinition_Msg015") + " " + model.Regulations.RegulationCollection(model.CurrentRegulation).LimitStateDefinitions.LimitStateDefinitionCollection(0).Name
            Case LimitStateDefinition.LDType.LimitStatePercentage1
                Return UtilBase.FormatStd(arg) + " " + Language.GetFromDictionary("LimitStateDefinition", "LimitStateDefinition_Msg016") + " " + model.Regulations.RegulationCollection(model.CurrentRegulation).LimitStateDefinitions.LimitStateDefinitionCollection(1).Name
            Case LimitStateDefinition.LDType.LimitStatePercentage2
                Return UtilBase.FormatStd(arg) + " " + Language.GetFromDictionary("LimitStateDefinition", "LimitStateDefinition_Msg017") + " " + model.Regulations.RegulationCollection(model.CurrentRegulation).LimitStateDefinitions.LimitStateDefinitionCollection(2).Name
            Case LimitStateDefinition.LDType.LimitStatePercentage3
                Return UtilBase.FormatStd(arg) + " " + Language.GetFromDictionary("LimitStateDefinition", "LimitStateDefinition_Msg018") + " " + model.Regulations.RegulationCollection(model.CurrentRegulation).LimitStateDefinitions.LimitStateDefinitionCollection(3).Name
            Case LimitStateDefinition.LDType.LimitStatePercentage4
                Return UtilBase.FormatStd(arg) + " " + Language.GetFromDictionary("LimitStateDefinition", "LimitStateDefinition_Msg019") + " " + model.Regulations.RegulationCollection(model.CurrentRegulation).LimitStateDefinitions.LimitStateDefinitionCollection(4).Name
            Case LimitStateDefinition.LDType.PanelShearYielding
                Return Language.GetFromDictionary("LimitStateDefinition", "LimitStateDefinition_Msg054")
            Case LimitStateDefinition.LDType.PanelShearRupture
                Return Language.GetFromDictionary("LimitStateDefinition", "LimitStateDefinition_Msg055")
            Case LimitStateDefinition.LDType.PanelMomentYielding
                Return Language.GetFromDictionary("LimitStateDefinition", "LimitStateDefinition_Msg056")
            Case LimitStateDefinition.LDType.FrameLimitShear
                Return Language.GetFromDictionary("LimitStateDefinition", "LimitStateDefinition_Msg057")
            Case LimitStateDefinition.LDType.AllPiersRotation
                Return Language.GetFromDictionary("LimitStateDefinition", "LimitStateDefinition_Msg062")
            Case LimitStateDefinition.LDType.AllPiersShearStrength
                ' The same criterion reads differently depending on the _75CbmaxCriteria flag of
                ' the LimitState passed in.
                If ls._75CbmaxCriteria Then
                    Return Language.GetFromDictionary("LimitStateDefinition", "LimitStateDefinition_Msg065")
                Else
                    Return Language.GetFromDictionary("LimitStateDefinition", "LimitStateDefinition_Msg063")
                End If
            Case LimitStateDefinition.LDType.AllPiersShearDeformation
                Return Language.GetFromDictionary("LimitStateDefinition", "LimitStateDefinition_Msg064")
            Case LimitStateDefinition.LDType.CustomDisp
                Return "Spostamento personalizzato"
            Case Else
                Return "ERROR IN LimitStateDefinition"
        End Select
    End Function

    ''' <summary>
    ''' Looks up the argument this definition stores for ls's effective criterion and forwards it to
    ''' the overload above. The empty-case text defaults to a different dictionary entry.
    ''' </summary>
    Public Function LimitDisplacementString(ls As LimitState, Optional NoneString As String = "Nessuno") As String
        If NoneString = "Nessuno" Then NoneString = Language.GetFromDictionary("LimitStateDefinition", "LimitStateDefinition_Msg020")
        Return LimitDisplacementString(ls, LimitDisplacementArguments(ls.CapacityEffectiveCriteria), NoneString)
    End Function


    ''' <summary>
    ''' Lists every criterion switched on in this definition as comma-separated text. Names for the
    ''' percentage criteria come from reg, or from the model's current regulation when reg is
    ''' omitted.
    ''' </summary>
    Public Function LimitDisplacementString(Optional reg As Regulation = Nothing) As String
        If reg Is Nothing Then reg = model.Regulations.RegulationCollection(model.CurrentRegulation)
        Dim mystring As String = ""
        Dim a As LDType
        ' Starts at 1, so LDType.None never appears in the list even when its slot is True.
        For a = 1 To LDType.NCRITERIA - 1
            If LimitDisplacementCriteria(a) Then

                Select Case CType(a, LimitStateDefinition.LDType)
                    Case LimitStateDefinition.LDType.BilinearSystemYielding
                        mystring += Language.GetFromDictionary("LimitStateDefinition", "LimitStateDefinition_Msg021")
                    Case LimitStateDefinition.LDType.MaxCb
                        mystring += Language.GetFromDictionary("LimitStateDefinition", "LimitStateDefinition_Msg022")
                    Case LimitStateDefinition.LDType.Fixed
                        mystring += Language.GetFromDictionary("LimitStateDefinition", "LimitStateDefinition_Msg023")
                    Case LimitStateDefinition.LDType.MaxRelativeDispl
                        mystring += Language.GetFromDictionary("LimitStateDefinition", "LimitStateDefinition_Msg024") + " " + UtilBase.FormatStd(LimitDisplacementArguments(a), 2) + "%"
                    Case LimitStateDefinition.LDType.PanelRotation
                        mystring += Language.GetFromDictionary("LimitStateDefinition", "LimitStateDefinition_Msg025")
                    Case LimitStateDefinition.LDType.EndOfAnalysis
                        mystring += Language.GetFromDictionary("LimitStateDefinition", "LimitStateDefinition_Msg026")

                    Case LimitStateDefinition.LDType.YieldingRotation
                        mystring += Language.GetFromDictionary("LimitStateDefinition", "LimitStateDefinition_Msg027")
                        ' For the rotation criteria, an argument of exactly 0, 1, 2 or 3 appends a
                        ' matching sub-text. Any other value appends nothing after the main text.
                        Select Case LimitDisplacementArguments(a)
                            Case 0.0 : mystring += Language.GetFromDictionary("LimitStateDefinition", "LimitStateDefinition_Msg028")
                            Case 1.0 : mystring += Language.GetFromDictionary("LimitStateDefinition", "LimitStateDefinition_Msg029")
                            Case 2.0 : mystring += Language.GetFromDictionary("LimitStateDefinition", "LimitStateDefinition_Msg030")
                            Case 3.0 : mystring += Language.GetFromDictionary("LimitStateDefinition", "LimitStateDefinition_Msg031")
                        End Select

                    Case LimitStateDefinition.LDType.UltimateRotation
                        mystring += Language.GetFromDictionary("LimitStateDefinition", "LimitStateDefinition_Msg032")
                        Select Case LimitDisplacementArguments(a)
                            Case 0.0 : mystring += Language.GetFromDictionary("LimitStateDefinition", "LimitStateDefinition_Msg033")
                            Case 1.0 : mystring += Language.GetFromDictionary("LimitStateDefinition", "LimitStateDefinition_Msg034")
                            Case 2.0 : mystring += Language.GetFromDictionary("LimitStateDefinition", "LimitStateDefinition_Msg035")
                            Case 3.0 : mystring += Language.GetFromDictionary("LimitStateDefinition", "LimitStateDefinition_Msg036")
                        End Select
                    Case LimitStateDefinition.LDType.UltimateRotation075
                        mystring += Language.GetFromDictionary("LimitStateDefinition", "LimitStateDefinition_Msg037")
                        Select Case LimitDisplacementArguments(a)
                            Case 0.0 : mystring += Language.GetFromDictionary("LimitStateDefinition", "LimitStateDefinition_Msg038")
                            Case 1.0 : mystring += Language.GetFromDictionary("LimitStateDefinition", "LimitStateDefinition_Msg039")
                            Case 2.0 : mystring += Language.GetFromDictionary("LimitStateDefinition", "LimitStateDefinition_Msg040")
                            Case 3.0 : mystring += Language.GetFromDictionary("LimitStateDefinition", "LimitStateDefinition_Msg041")
                        End Select

                    Case LimitStateDefinition.LDType.VbReduction
                        mystring += Language.GetFromDictionary("LimitStateDefinition", "LimitStateDefinition_Msg042") + " " + UtilBase.FormatStd(LimitDisplacementArguments(a), 2) + "%"
                    Case LimitStateDefinition.LDType.VStoreyReduction
                        mystring += Language.GetFromDictionary("LimitStateDefinition", "LimitStateDefinition_Msg043") + " " + UtilBase.FormatStd(LimitDisplacementArguments(a), 2) + "%"

                    Case LimitStateDefinition.LDType.LimitStatePercentage0
                        mystring += UtilBase.FormatStd(LimitDisplacementArguments(a), 2) + Language.GetFromDictionary("LimitStateDefinition", "LimitStateDefinition_Msg044") + reg.LimitStateDefinitions.LimitStateDefinitionCollection(0).Name
                    Case LimitStateDefinition.LDType.LimitStatePercentage1
                        mystring += UtilBase.FormatStd(LimitDisplacementArguments(a), 2) + Language.GetFromDictionary("LimitStateDefinition", "LimitStateDefinition_Msg045") + reg.LimitStateDefinitions.LimitStateDefinitionCollection(1).Name
                    Case LimitStateDefinition.LDType.LimitStatePercentage2
                        mystring += UtilBase.FormatStd(LimitDisplacementArguments(a), 2) + Language.GetFromDictionary("LimitStateDefinition", "LimitStateDefinition_Msg046") + reg.LimitStateDefinitions.LimitStateDefinitionCollection(2).Name
                    Case LimitStateDefinition.LDType.LimitStatePercentage3
                        mystring += UtilBase.FormatStd(LimitDisplacementArguments(a), 2) + Language.GetFromDictionary("LimitStateDefinition", "LimitStateDefinition_Msg047") + reg.LimitStateDefinitions.LimitStateDefinitionCollection(3).Name
                    Case LimitStateDefinition.LDType.LimitStatePercentage4
                        mystring += UtilBase.FormatStd(LimitDisplacementArguments(a), 2) + Language.GetFromDictionary("LimitStateDefinition", "LimitStateDefinition_Msg048") + reg.LimitStateDefinitions.LimitStateDefinitionCollection(4).Name
                    Case LimitStateDefinition.LDType.OtherLimitState
                        mystring += Language.GetFromDictionary("LimitStateDefinition", "LimitStateDefinition_Msg049")
                    Case LimitStateDefinition.LDType.PanelShearYielding
                        mystring += Language.GetFromDictionary("LimitStateDefinition", "LimitStateDefinition_Msg058")
                    Case LimitStateDefinition.LDType.PanelMomentYielding
                        mystring += Language.GetFromDictionary("LimitStateDefinition", "LimitStateDefinition_Msg059")
                    Case LimitStateDefinition.LDType.PanelShearRupture
                        mystring += Language.GetFromDictionary("LimitStateDefinition", "LimitStateDefinition_Msg060")
                    Case LimitStateDefinition.LDType.FrameLimitShear
                        mystring += Language.GetFromDictionary("LimitStateDefinition", "LimitStateDefinition_Msg061")
                    Case LimitStateDefinition.LDType.AllPiersRotation
                        mystring += Language.GetFromDictionary("LimitStateDefinition", "LimitStateDefinition_Msg062")
                    Case LimitStateDefinition.LDType.AllPiersShearStrength
                        mystring += Language.GetFromDictionary("LimitStateDefinition", "LimitStateDefinition_Msg063")
                    Case LimitStateDefinition.LDType.AllPiersShearDeformation
                        mystring += Language.GetFromDictionary("LimitStateDefinition", "LimitStateDefinition_Msg064")

                    Case LimitStateDefinition.LDType.CustomDisp
                        mystring += "Spostamento personalizzato"
                    Case Else
                        mystring += "ERRORE"
                End Select

                ' Every entry ends with ", ". The trailing pair is cut off after the loop, so the
                ' last item stays free of it. For example, BilinearSystemYielding and
                ' MaxRelativeDispl at 0.5 give "text21, text24 0.5%".
                mystring += ", "
            End If
        Next

        ' No active criterion from 1 upward leaves the string empty, and the method returns the
        ' dictionary's empty-list message instead.
        If mystring = "" Then
            LimitDisplacementString = Language.GetFromDictionary("LimitStateDefinition", "LimitStateDefinition_Msg050")
        Else
            LimitDisplacementString = Left(mystring, Len(mystring) - 2)
        End If
    End Function

    ''' <summary>
    ''' Writes one bracketed record. Scalars come first, then all 27 criterion triplets, then the
    ''' optional spectrum lists. inSerialize reads by tag, so the order of the tagged fields is
    ''' free, but each criterion index must come before its flag and argument.
    ''' </summary>
    Public Sub Serialize(ByVal nfile As FileStream)
        FileUtilities.BDataFileBracketAdd(nfile)
        FileUtilities.BinaryWrite(nfile, BFILE_NAME, Name)
        FileUtilities.BinaryWrite(nfile, BFILE_ENABLED, Enabled)
        FileUtilities.BinaryWrite(nfile, BFILE_AG, ag)
        Dim a As Integer
        ' Every slot is written as index, then flag, then argument, including None and disabled
        ' slots. Loading therefore restores the whole array rather than only the active entries.
        For a = 0 To LDType.NCRITERIA - 1
            FileUtilities.BinaryWrite(nfile, BFILE_LDCRITERION, a)
            FileUtilities.BinaryWrite(nfile, BFILE_LDENABLE, LimitDisplacementCriteria(a))
            FileUtilities.BinaryWrite(nfile, BFILE_LDARGUMENT, LimitDisplacementArguments(a))

        Next a
        FileUtilities.BinaryWrite(nfile, BFILE_P, P)
        FileUtilities.BinaryWrite(nfile, BFILE_TR, Tr)
        FileUtilities.BinaryWrite(nfile, BFILE_F0, F0)
        FileUtilities.BinaryWrite(nfile, BFILE_SS, Ss)
        FileUtilities.BinaryWrite(nfile, BFILE_T_C, T_c)
        FileUtilities.BinaryWrite(nfile, BFILE_CC, Cc)
        FileUtilities.BinaryWrite(nfile, BFILE_S, S)
        FileUtilities.BinaryWrite(nfile, BFILE_TB, TB)
        FileUtilities.BinaryWrite(nfile, BFILE_TC, TC)
        FileUtilities.BinaryWrite(nfile, BFILE_TD, TD)
        FileUtilities.BinaryWrite(nfile, BFILE_AUTO, Auto)
        FileUtilities.BinaryWrite(nfile, BFILE_OUTOFPLANEROLE, CType(OutOfPlaneRole, Int32))

        ' Both point lists are written only when RegSpectrumData has points. Each list is a tagged
        ' count followed by untagged X,Y pairs, which inSerialize reads back in the same order.
        If UseSpectrumData() Then
            FileUtilities.BinaryWrite(nfile, BFILE_RegSpectrumData, RegSpectrumData.Count)
            For Each pt As PointF In RegSpectrumData
                FileUtilities.BinaryWrite(nfile, pt.X)
                FileUtilities.BinaryWrite(nfile, pt.Y)
            Next

            FileUtilities.BinaryWrite(nfile, BFILE_CustomSpectrumData, CustomSpectrumData.Count)
            For Each pt As PointF In CustomSpectrumData
                FileUtilities.BinaryWrite(nfile, pt.X)
                FileUtilities.BinaryWrite(nfile, pt.Y)
            Next
        End If
        ' The demand spectrum is written only once it exists. A missing tag leaves it Nothing on
        ' load, so CreateDemandSpectrum can build it later.
        If DemandeSpectrumData IsNot Nothing Then
            FileUtilities.BinaryWrite(nfile, BFILE_ResponceSpectrumData, DemandeSpectrumData.Count)
            For Each pt As PointF In DemandeSpectrumData
                FileUtilities.BinaryWrite(nfile, pt.X)
                FileUtilities.BinaryWrite(nfile, pt.Y)
            Next
        End If

        FileUtilities.BDataFileBracketClose(nfile)
    End Sub
    ''' <summary>
    ''' Reads tagged fields in any order until the list closure code. It applies them to this
    ''' object, which must already have model set, because the step after the loop reads the model's
    ''' regulation.
    ''' </summary>
    Public Sub inSerialize(ByVal nfile As FileStream, default_order As Integer)
        Dim cod As Byte

        FileUtilities.BFileCheckAdd(nfile)
        Dim a, b As Integer
        Dim done As Boolean
        Dim ld, ld1, ld2 As LDType
        done = False
        Do Until done
            ' Every pass reads one tag, then exactly the payload that tag carries. An unknown tag
            ' throws, because its payload size cannot be known and the stream would lose
            ' alignment.
            cod = BinRead.GetCode(nfile)
            Select Case cod
                Case FileUtilities.BINN_LIST_CLOSURE_CODE : done = True
                Case BFILE_NAME : Name = BinRead.GetString(nfile, False)
                Case BFILE_ENABLED : Enabled = BinRead.GetBoolean(nfile)
                Case BFILE_AG : ag = BinRead.GetSingle(nfile)

                ' The value is read and thrown away so that the next read starts at the following
                ' tag.
                Case BFILE_ORDER : BinRead.GetInteger(nfile)

                ' The criterion index arrives in one record and its argument in the next. Sett
                ' then switches that criterion on with the argument.
                Case BFILE_DISPCRITERION1 : ld1 = BinRead.GetInteger(nfile)
                Case BFILE_DISP1 : Sett(ld1, BinRead.GetSingle(nfile))
                Case BFILE_DISPCRITERION2 : ld2 = BinRead.GetInteger(nfile)
                Case BFILE_DISP2 : Sett(ld2, BinRead.GetSingle(nfile))
                Case BFILE_P : P = BinRead.GetInteger(nfile)
                Case BFILE_TR : Tr = BinRead.GetSingle(nfile)
                Case BFILE_F0 : F0 = BinRead.GetSingle(nfile)
                Case BFILE_SS : Ss = BinRead.GetSingle(nfile)
                Case BFILE_T_C : T_c = BinRead.GetSingle(nfile)
                Case BFILE_CC : Cc = BinRead.GetSingle(nfile)
                Case BFILE_S : S = BinRead.GetSingle(nfile)
                Case BFILE_TB : TB = BinRead.GetSingle(nfile)
                Case BFILE_TC : TC = BinRead.GetSingle(nfile)
                Case BFILE_TD : TD = BinRead.GetSingle(nfile)
                ' Read and discarded to keep the stream aligned.
                Case BFILE_COEFFICIENT : BinRead.GetSingle(nfile)
                Case BFILE_AUTO : Auto = BinRead.GetBoolean(nfile)
                ' ld keeps the last index read, so the LDENABLE and LDARGUMENT records that follow
                ' it apply to that slot.
                Case BFILE_LDCRITERION : ld = BinRead.GetInteger(nfile)
                Case BFILE_LDENABLE : LimitDisplacementCriteria(ld) = BinRead.GetBoolean(nfile)
                Case BFILE_LDARGUMENT : LimitDisplacementArguments(ld) = BinRead.GetSingle(nfile)
                Case BFILE_OUTOFPLANEROLE : OutOfPlaneRole = CType(BinRead.GetInteger(nfile), OutOfPlaneRoleEnum)

                ' A count of zero or less leaves the list as it was, Nothing on a fresh object.
                ' Otherwise the count is followed by that many X,Y pairs of Singles.
                Case BFILE_RegSpectrumData
                    a = BinRead.GetInteger(nfile)
                    If a > 0 Then
                        RegSpectrumData = New List(Of PointF)
                        Dim U As PointF
                        U = New PointF
                        For b = 1 To a
                            U.X = BinRead.GetSingle(nfile)
                            U.Y = BinRead.GetSingle(nfile)
                            RegSpectrumData.Add(U)
                        Next
                    End If
                Case BFILE_CustomSpectrumData
                    a = BinRead.GetInteger(nfile)
                    If a > 0 Then
                        CustomSpectrumData = New List(Of PointF)
                        Dim U As PointF
                        U = New PointF
                        For b = 1 To a
                            U.X = BinRead.GetSingle(nfile)
                            U.Y = BinRead.GetSingle(nfile)
                            CustomSpectrumData.Add(U)
                        Next
                    End If
                Case BFILE_ResponceSpectrumData
                    a = BinRead.GetInteger(nfile)
                    If a > 0 Then
                        DemandeSpectrumData = New List(Of PointF)
                        Dim U As PointF
                        U = New PointF
                        For b = 1 To a
                            U.X = BinRead.GetSingle(nfile)
                            U.Y = BinRead.GetSingle(nfile)
                            DemandeSpectrumData.Add(U)
                        Next
                    End If
                Case Else
                    Throw New ArgumentException

            End Select
        Loop
        ' Consumes the code that follows the closure before the post-load adjustment.
        BinRead.GetCode(nfile)

        ' After loading, an auto definition named exactly "SLC" gets FrameLimitShear switched on
        ' when the building is not masonry and the current regulation is ITA18. This happens even
        ' if the file stored that slot as False.
        If Auto AndAlso Me.model.BuildingStructure <> Model.BuildingStructureType.Masonry AndAlso
            Me.model.Regulations.RegulationCollection(Me.model.CurrentRegulation).Type = Regulation.RegulationType.ITA18 AndAlso
            Name = "SLC" Then LimitDisplacementCriteria(LimitStateDefinition.LDType.FrameLimitShear) = True


    End Sub

    ''' <summary>
    ''' Lets lists and combo boxes show the definition by its Name.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return Name
    End Function

    ''' <summary>
    ''' Sets ag, F0 and T_c for this definition's Tr from tables indexed like
    ''' RegulationITA08.TReturn, which is assumed ascending. A value between two tabulated return
    ''' periods is interpolated in log-log space. Below the first period the first entry is used,
    ''' and above the ninth the ninth. Reg must really be a RegulationITA08, or the casts fail.
    ''' </summary>
    Public Sub UpdateSpectrumData_RegITA08(ag() As Single, f0_() As Single, tc() As Single, ByRef Reg As Regulation, Optional LimitStatesLocked As Boolean? = Nothing, Optional bkBuildingStructure As Model.BuildingStructureType? = Nothing, Optional updateLSD As Boolean = True)
        If UseSpectrumData() Then Exit Sub
        Dim cond As Integer
        Dim T1, T2 As Integer
        Dim _Tr = Tr
        ' Case Is <= picks the first bound not below Tr. With TReturn(0)=30, TReturn(1)=50 and
        ' Tr=40, cond is 1, T1 is 30 and T2 is 50, and the value lies between entries 0 and 1.
        Select Case _Tr
            Case Is <= CType(Reg, RegulationITA08).TReturn(0)
                ' T1 and T2 are Integers here, so CInt rounds fractional return periods before
                ' they reach LogP.
                cond = 0 : T1 = 0 : T2 = CInt(CType(Reg, RegulationITA08).TReturn(0))
            Case Is <= CType(Reg, RegulationITA08).TReturn(1)
                cond = 1 : T1 = CInt(CType(Reg, RegulationITA08).TReturn(0)) : T2 = CInt(CType(Reg, RegulationITA08).TReturn(1))
            Case Is <= CType(Reg, RegulationITA08).TReturn(2)
                cond = 2 : T1 = CInt(CType(Reg, RegulationITA08).TReturn(1)) : T2 = CInt(CType(Reg, RegulationITA08).TReturn(2))
            Case Is <= CType(Reg, RegulationITA08).TReturn(3)
                cond = 3 : T1 = CInt(CType(Reg, RegulationITA08).TReturn(2)) : T2 = CInt(CType(Reg, RegulationITA08).TReturn(3))
            Case Is <= CType(Reg, RegulationITA08).TReturn(4)
                cond = 4 : T1 = CInt(CType(Reg, RegulationITA08).TReturn(3)) : T2 = CInt(CType(Reg, RegulationITA08).TReturn(4))
            Case Is <= CType(Reg, RegulationITA08).TReturn(5)
                cond = 5 : T1 = CInt(CType(Reg, RegulationITA08).TReturn(4)) : T2 = CInt(CType(Reg, RegulationITA08).TReturn(5))
            Case Is <= CType(Reg, RegulationITA08).TReturn(6)
                cond = 6 : T1 = CInt(CType(Reg, RegulationITA08).TReturn(5)) : T2 = CInt(CType(Reg, RegulationITA08).TReturn(6))
            Case Is <= CType(Reg, RegulationITA08).TReturn(7)
                cond = 7 : T1 = CInt(CType(Reg, RegulationITA08).TReturn(6)) : T2 = CInt(CType(Reg, RegulationITA08).TReturn(7))
            Case Is <= CType(Reg, RegulationITA08).TReturn(8)
                cond = 8 : T1 = CInt(CType(Reg, RegulationITA08).TReturn(7)) : T2 = CInt(CType(Reg, RegulationITA08).TReturn(8))
            Case Else
                ' Above TReturn(8), Tr is clamped to it, and the branch below takes entry 8
                ' unchanged.
                cond = 9 : T1 = CInt(CType(Reg, RegulationITA08).TReturn(7)) : T2 = CInt(CType(Reg, RegulationITA08).TReturn(8)) : _Tr = CType(Reg, RegulationITA08).TReturn(8)
        End Select
        If cond = 0 Then
            Me.ag = ag(0)
            Me.F0 = f0_(0)
            Me.T_c = tc(0)
        ElseIf cond = 9 Then
            Me.ag = ag(cond - 1)
            Me.F0 = f0_(cond - 1)
            Me.T_c = tc(cond - 1)
        Else
            ' 10 raised to LogP gives the log-log interpolated value. Only the cond 1 to 8 branch
            ' uses T1, T2 and _Tr.
            Me.ag = 10 ^ LogP(ag(cond - 1), ag(cond), T1, T2, _Tr)
            Me.F0 = 10 ^ LogP(f0_(cond - 1), f0_(cond), T1, T2, _Tr)
            Me.T_c = 10 ^ LogP(tc(cond - 1), tc(cond), T1, T2, _Tr)
        End If
        ' Caps T_c at the number stored in TReturn(8).
        If Me.T_c > CType(Reg, RegulationITA08).TReturn(8) Then T_c = CType(Reg, RegulationITA08).TReturn(8)

        ' With updateLSD False, only ag, F0 and T_c change. Otherwise the corner periods are
        ' recomputed, and then the regulation refreshes the rest of the definition.
        If updateLSD Then
            UpdateT(Reg)
            Reg.UpdateLimitStateDefinition(Me, LimitStatesLocked, bkBuildingStructure, True)
        End If

    End Sub
    ''' <summary>
    ''' Same interpolation as the ITA08 version, using RegulationITA18 tables. Outside the tabulated
    ''' range it either clamps or, when the model's IgnoreTrLimit is set, scales the end value in
    ''' proportion to Tr.
    ''' </summary>
    Public Sub UpdateSpectrumData_RegITA18(ag() As Single, f0_() As Single, tc() As Single, ByRef Reg As Regulation, Optional LimitStatesLocked As Boolean? = Nothing, Optional bkBuildingStructure As Model.BuildingStructureType? = Nothing, Optional bkExistingBuilding As Boolean = True, Optional updateLSD As Boolean = True)
        If UseSpectrumData() Then Exit Sub
        Dim cond As Integer
        Dim T1, T2 As Single
        Dim _Tr = Tr
        Select Case _Tr
            ' For cond 0, T1 is set to a thousandth of TReturn(0). This gives the extrapolating
            ' branch a lower point to work from.
            Case Is <= CType(Reg, RegulationITA18).TReturn(0) : cond = 0 : T1 = CType(Reg, RegulationITA18).TReturn(0) / 1000.0F : T2 = CType(Reg, RegulationITA18).TReturn(0)
            Case Is <= CType(Reg, RegulationITA18).TReturn(1) : cond = 1 : T1 = CType(Reg, RegulationITA18).TReturn(0) : T2 = CType(Reg, RegulationITA18).TReturn(1)
            Case Is <= CType(Reg, RegulationITA18).TReturn(2) : cond = 2 : T1 = CType(Reg, RegulationITA18).TReturn(1) : T2 = CType(Reg, RegulationITA18).TReturn(2)
            Case Is <= CType(Reg, RegulationITA18).TReturn(3) : cond = 3 : T1 = CType(Reg, RegulationITA18).TReturn(2) : T2 = CType(Reg, RegulationITA18).TReturn(3)
            Case Is <= CType(Reg, RegulationITA18).TReturn(4) : cond = 4 : T1 = CType(Reg, RegulationITA18).TReturn(3) : T2 = CType(Reg, RegulationITA18).TReturn(4)
            Case Is <= CType(Reg, RegulationITA18).TReturn(5) : cond = 5 : T1 = CType(Reg, RegulationITA18).TReturn(4) : T2 = CType(Reg, RegulationITA18).TReturn(5)
            Case Is <= CType(Reg, RegulationITA18).TReturn(6) : cond = 6 : T1 = CType(Reg, RegulationITA18).TReturn(5) : T2 = CType(Reg, RegulationITA18).TReturn(6)
            Case Is <= CType(Reg, RegulationITA18).TReturn(7) : cond = 7 : T1 = CType(Reg, RegulationITA18).TReturn(6) : T2 = CType(Reg, RegulationITA18).TReturn(7)
            Case Is <= CType(Reg, RegulationITA18).TReturn(8) : cond = 8 : T1 = CType(Reg, RegulationITA18).TReturn(7) : T2 = CType(Reg, RegulationITA18).TReturn(8)
            Case Else
                ' For cond 9, T2 is set to a thousand times TReturn(8), which likewise serves the
                ' extrapolation above the table.
                cond = 9 : T1 = CType(Reg, RegulationITA18).TReturn(8) : T2 = CType(Reg, RegulationITA18).TReturn(8) * 1000.0F
        End Select
        If cond = 0 Then
            ' Both the parameter and the period are scaled by 1000, so the log-log slope is 1 and
            ' the result is ag(0)·Tr/TReturn(0). With Tr=15 and TReturn(0)=30, ag becomes half of
            ' ag(0). Without IgnoreTrLimit the first entry is used as is.
            If Me.model.IgnoreTrLimit Then
                Me.ag = 10 ^ LogP(ag(0) / 1000.0F, ag(0), T1, T2, _Tr)
                Me.F0 = 10 ^ LogP(f0_(0) / 1000.0F, f0_(0), T1, T2, _Tr)
                Me.T_c = 10 ^ LogP(tc(0) / 1000.0F, tc(0), T1, T2, _Tr)
            Else
                Me.ag = ag(0)
                Me.F0 = f0_(0)
                Me.T_c = tc(0)
            End If
        ElseIf cond = 9 Then
            ' By the same slope-1 reasoning, extrapolation above the table gives entry 8 times
            ' Tr/TReturn(8). Without the flag, entry 8 is used unchanged.
            If Me.model.IgnoreTrLimit Then
                Me.ag = 10 ^ LogP(ag(cond - 1), ag(cond - 1) * 1000.0F, T1, T2, _Tr)
                Me.F0 = 10 ^ LogP(f0_(cond - 1), f0_(cond - 1) * 1000.0F, T1, T2, _Tr)
                Me.T_c = 10 ^ LogP(tc(cond - 1), tc(cond - 1) * 1000.0F, T1, T2, _Tr)
            Else
                Me.ag = ag(cond - 1)
                Me.F0 = f0_(cond - 1)
                Me.T_c = tc(cond - 1)
            End If
        Else
            ' Between two tabulated periods, each parameter is interpolated linearly in log10 of
            ' the value against log10 of Tr.
            Me.ag = 10 ^ LogP(ag(cond - 1), ag(cond), T1, T2, _Tr)
            Me.F0 = 10 ^ LogP(f0_(cond - 1), f0_(cond), T1, T2, _Tr)
            Me.T_c = 10 ^ LogP(tc(cond - 1), tc(cond), T1, T2, _Tr)
        End If
        ' Caps T_c at the number stored in TReturn(8), as in the ITA08 version.
        If Me.T_c > CType(Reg, RegulationITA18).TReturn(8) Then T_c = CType(Reg, RegulationITA18).TReturn(8)

        ' Passes bkExistingBuilding on to the regulation. The ITA08 version always passes True at
        ' this point.
        If updateLSD Then
            UpdateT(Reg)
            Reg.UpdateLimitStateDefinition(Me, LimitStatesLocked, bkBuildingStructure, bkExistingBuilding)
        End If
    End Sub

    ''' <summary>
    ''' Returns log10 of p at Tr, on the straight line through (log Tr1, log p1) and (log Tr2, log
    ''' p2). For example, p1=0.1, p2=0.2, Tr1=50, Tr2=100 and Tr=70.7 give about -0.85, which is
    ''' 0.1414 after 10^. Zero or negative inputs make Log10 return NaN or -Infinity.
    ''' </summary>
    Shared Function LogP(ByVal p1 As Single, ByVal p2 As Single, ByVal Tr1 As Single, ByVal Tr2 As Single, ByVal Tr As Single) As Single
        Return Math.Log10(p1) + (Math.Log10(p2 / p1) * Math.Log10(Tr / Tr1) / Math.Log10(Tr2 / Tr1))
    End Function

    ''' <summary>
    ''' Ends with ag equal to ag(2), the last value the loop assigns. F0 and T_c stay as they were.
    ''' </summary>
    Public Sub UpdateSpectrumData_RegEU(ag() As Single, f0_() As Single, tc() As Single, ByRef Reg As Regulation)
        Dim a As Integer
        For a = 0 To 2
            Me.ag = ag(a)
        Next
    End Sub

    ''' <summary>
    ''' Derives the soil factor S from Ss and the regulation's St. For example, Ss=1.2 and St=1.4
    ''' give 1.68.
    ''' </summary>
    Public Sub UpdateS(ByRef Reg As Regulation)
        If UseSpectrumData() Then Exit Sub
        If Reg.Type = Regulation.RegulationType.ITA08 Then
            S = Ss * CType(Reg, RegulationITA08).St
        ElseIf Reg.Type = Regulation.RegulationType.ITA18 Then
            S = Ss * CType(Reg, RegulationITA18).St
        ElseIf Reg.Type = Regulation.RegulationType.ITA03 Then
            ' For ITA03 the product is capped at 1.6, so the 1.68 example stores 1.6.
            If Ss * CType(Reg, RegulationITA03).St > 1.6 Then
                S = 1.6
            Else
                S = Ss * CType(Reg, RegulationITA03).St
            End If
        ElseIf Reg.Type = Regulation.RegulationType.ITA05 Then
            S = Ss
        ElseIf Reg.Type = Regulation.RegulationType.EU Then
            S = Ss * CType(Reg, RegulationEU).St
        Else
            ' Any other regulation type raises runtime error 200 through the legacy Error
            ' statement.
            Error 200
        End If
    End Sub
    ''' <summary>
    ''' Derives the corner periods for ITA08 and ITA18. Cc=1.4 and T_c=0.3 give TC=0.42 and TB=0.14,
    ''' and ag=0.2 gives TD=2.4. Other regulation types raise error 200. Cc and T_c must already be
    ''' set.
    ''' </summary>
    Public Sub UpdateT(ByRef Reg As Regulation, Optional S_ As Single = Nothing, Optional T_b As Single = Nothing, Optional Tc_ As Single = Nothing, Optional T_d As Single = Nothing)
        If UseSpectrumData() Then Exit Sub
        If Reg.Type = Regulation.RegulationType.ITA08 Then
            'questo permette di controllare le curve FD
            TC = Cc * T_c
            TB = TC / 3
            TD = 4.0F * ag + 1.6
        ElseIf Reg.Type = Regulation.RegulationType.ITA18 Then
            'questo permette di controllare le curve FD
            TC = Cc * T_c
            TB = TC / 3
            TD = 4.0F * ag + 1.6
        Else
            Error 200
        End If
    End Sub

    ''' <summary>
    ''' Only ITA03 and ITA05 recompute ag, as Importance times the zone value. Every other type
    ''' returns before ag changes.
    ''' </summary>
    Sub UpdatePGA(ByRef Reg As Regulation)
        Dim Importance As Single
        If UseSpectrumData() Then Exit Sub
        Select Case Reg.Type
            Case Regulation.RegulationType.ITA03
                Importance = CType(Reg, RegulationITA03).Importance
            Case Regulation.RegulationType.ITA05
                Importance = CType(Reg, RegulationITA05).Importance
            Case Else
                Return
        End Select

        Dim zone As Single
        Select Case Reg.Type
            Case Regulation.RegulationType.ITA03
                Select Case CType(Reg, RegulationITA03).Zone
                    Case RegulationITA03.ZoneType.I : zone = 0.35
                    Case RegulationITA03.ZoneType.II : zone = 0.25
                    Case RegulationITA03.ZoneType.III : zone = 0.15
                    Case RegulationITA03.ZoneType.IV : zone = 0.05
                End Select
                ' For ITA03, a definition named exactly "SLD" gets the value divided by 2.5.
                ' Importance 1.2 in zone II gives 0.3, or 0.12 for SLD.
                If Name = "SLD" Then
                    ag = Importance * zone / 2.5
                Else
                    ag = Importance * zone
                End If

            Case Regulation.RegulationType.ITA05
                Select Case CType(Reg, RegulationITA05).Zone
                    Case RegulationITA05.ZoneType.I : zone = 0.35
                    Case RegulationITA05.ZoneType.II : zone = 0.25
                    Case RegulationITA05.ZoneType.III : zone = 0.15
                    Case RegulationITA05.ZoneType.IV : zone = 0.05
                End Select
                ag = Importance * zone
        End Select
    End Sub

    ''' <summary>
    ''' Copies the scalar parameters and the criteria element by element into this object's own
    ''' arrays. Index, model, CapacityAnalysisName and the capacity scalar results are not copied.
    ''' </summary>
    Public Sub CopyFrom(L As LimitStateDefinition)
        Name = L.Name
        ag = L.ag
        Enabled = L.Enabled

        P = L.P
        Tr = L.Tr
        F0 = L.F0
        Ss = L.Ss
        T_c = L.T_c
        Cc = L.Cc
        S = L.S
        TB = L.TB
        TC = L.TC
        TD = L.TD
        Auto = L.Auto

        For a As Integer = 0 To LDType.NCRITERIA - 1
            LimitDisplacementCriteria(a) = L.LimitDisplacementCriteria(a)
            LimitDisplacementArguments(a) = L.LimitDisplacementArguments(a)
        Next

        ' These are list references, so both objects share the same spectrum lists afterwards.
        ' Editing the points through one object changes the other.
        RegSpectrumData = L.RegSpectrumData
        CustomSpectrumData = L.CustomSpectrumData
        DemandeSpectrumData = L.DemandeSpectrumData
        CapacityXSpectrumData = L.CapacityXSpectrumData
        CapacityYSpectrumData = L.CapacityYSpectrumData
        CapacityCustomDirSpectrumData = L.CapacityCustomDirSpectrumData
        OutOfPlaneRole = L.OutOfPlaneRole
        Copy = L
        L.Copy = Me
    End Sub

    ''' <summary>
    ''' Does nothing when Auto is False, so definitions the user has edited keep their settings.
    ''' Otherwise the regulation applies its defaults for the given structure type and
    ''' existing-building flag.
    ''' </summary>
    Public Sub ResetToDefault(reg As Regulation, Optional bkBuildingStructure As Model.BuildingStructureType = Model.BuildingStructureType.Masonry, Optional bkExistingBuilding As Boolean = True)
        If Not Auto Then Exit Sub
        reg.SetLimitStateAutoSettings(Me, bkBuildingStructure, bkExistingBuilding)
    End Sub

    ''' <summary>
    ''' Turns the current regulation's yes/no answer for this definition into the LimitState enum.
    ''' </summary>
    Public Function MustBeConsideredForAssessment() As LimitState.LDToBeConsidered
        If model.Regulations.RegulationCollection(model.CurrentRegulation).LimitStateToBeConsidered(Me) Then
            Return LimitState.LDToBeConsidered.ToBeConsidered
        End If
        Return LimitState.LDToBeConsidered.NotToBeConsidered
    End Function

    ''' <summary>
    ''' Returns the VbReduction argument when that criterion is on, or -1 as a marker meaning off.
    ''' </summary>
    Function GetVbReductionForDataFile() As Single
        If LimitDisplacementCriteria(LimitStateDefinition.LDType.VbReduction) Then
            GetVbReductionForDataFile = LimitDisplacementArguments(LimitStateDefinition.LDType.VbReduction)
        Else
            GetVbReductionForDataFile = -1.0
        End If
    End Function
    ''' <summary>
    ''' Returns 1 when either all-piers rotation or all-piers shear deformation is active. Both
    ''' criteria map to the same flag.
    ''' </summary>
    Function GetLSMaschiRotationForDataFile() As Single
        If LimitDisplacementCriteria(LimitStateDefinition.LDType.AllPiersRotation) OrElse
            LimitDisplacementCriteria(LimitStateDefinition.LDType.AllPiersShearDeformation) Then
            GetLSMaschiRotationForDataFile = 1.0F
        Else
            GetLSMaschiRotationForDataFile = 0.0
        End If
    End Function

    ''' <summary>
    ''' Returns 1 or 0 depending on the PanelShearYielding flag. The argument is not included.
    ''' </summary>
    Function GetPanelShearYieldingForDataFile() As Single
        If LimitDisplacementCriteria(LimitStateDefinition.LDType.PanelShearYielding) Then
            GetPanelShearYieldingForDataFile = 1.0F
        Else
            GetPanelShearYieldingForDataFile = 0.0
        End If
    End Function

    Function GetPanelShearRuptureForDataFile() As Single
        If LimitDisplacementCriteria(LimitStateDefinition.LDType.PanelShearRupture) Then
            GetPanelShearRuptureForDataFile = 1.0F
        Else
            GetPanelShearRuptureForDataFile = 0.0
        End If
    End Function

    Function GetFrameShearRuptureForDataFile() As Single
        If LimitDisplacementCriteria(LimitStateDefinition.LDType.FrameLimitShear) Then
            GetFrameShearRuptureForDataFile = 1.0F
        Else
            GetFrameShearRuptureForDataFile = 0.0
        End If
    End Function

    ''' <summary>
    ''' Same on/off mapping, returned as the text "1" or "0".
    ''' </summary>
    Function GetPanelRotationForDataFile() As String
        If LimitDisplacementCriteria(LimitStateDefinition.LDType.PanelRotation) Then
            GetPanelRotationForDataFile = "1"
        Else
            GetPanelRotationForDataFile = "0"
        End If
    End Function

    ''' <summary>
    ''' Maps the UltimateRotation selector to a code: 0→"1", 1→"2", 2→"4", 3→"3". An active
    ''' criterion with any other argument returns Nothing, and an inactive one returns "0".
    ''' </summary>
    Function GetHingeRuptureForDataFile() As String

        If LimitDisplacementCriteria(LimitStateDefinition.LDType.UltimateRotation) Then
            Select Case LimitDisplacementArguments(LimitStateDefinition.LDType.UltimateRotation)
                Case 0.0 : GetHingeRuptureForDataFile = "1"
                Case 1.0 : GetHingeRuptureForDataFile = "2"
                Case 2.0 : GetHingeRuptureForDataFile = "4"
                Case 3.0 : GetHingeRuptureForDataFile = "3"
            End Select
        Else
            GetHingeRuptureForDataFile = "0"
        End If
    End Function
    ''' <summary>
    ''' Matching ignores case. The two-letter names share colours with the S-names, and unknown
    ''' names get gray.
    ''' </summary>
    Public Function GetColor() As Color
        Select Case UCase(Name)
            Case "SLO" : Return Color.LightCyan
            Case "SLD", "DL" : Return Color.YellowGreen
            Case "SLV", "SD" : Return Color.Orange
            Case "SLC", "SLU", "NC" : Return Color.Red
            Case Else : Return Color.Gray
        End Select
    End Function

    ''' <summary>
    ''' Returns the capacity spectrum of the direction with the smallest capacity ag. It uses the
    ''' same MinEx flag logic as GetDirOfMinPGA, so the two methods always name the same direction.
    ''' </summary>
    Function CapacitySpectrumData() As List(Of PointF)
        Dim a As Boolean
        Dim b As Boolean
        MinEx(Capacity_agCustomDir, MinEx(Capacity_agX, Capacity_agY, a), b)
        If b Then
            Return CapacityCustomDirSpectrumData
        Else
            If a Then
                Return CapacityXSpectrumData
            Else
                Return CapacityYSpectrumData
            End If
        End If
    End Function

    ''' <summary>
    ''' Direction 0 is X, 1 is Y and 2 is the custom direction, matching GetDirOfMinPGA. Any other
    ''' number returns Nothing, as does a list that has not been filled.
    ''' </summary>
    Function GetCapacitySpectrumData(dir As Integer) As List(Of PointF)

        Select Case dir
            Case 0 : If CapacityXSpectrumData Is Nothing Then Return Nothing Else Return CapacityXSpectrumData
            Case 1 : If CapacityYSpectrumData Is Nothing Then Return Nothing Else Return CapacityYSpectrumData
            Case 2 : If CapacityCustomDirSpectrumData Is Nothing Then Return Nothing Else Return CapacityCustomDirSpectrumData
        End Select
        Return Nothing
    End Function
    ''' <summary>
    ''' Returns 2 when MinEx sets b, which selects the custom direction, or else 0 when a is set and
    ''' 1 otherwise. The inner call compares X with Y, and the outer call compares that result with
    ''' the custom direction.
    ''' </summary>
    Function GetDirOfMinPGA() As Integer
        Dim a As Boolean
        Dim b As Boolean
        MinEx(Capacity_agCustomDir, MinEx(Capacity_agX, Capacity_agY, a), b)
        If b Then
            Return 2
        Else
            If a Then
                Return 0
            Else
                Return 1
            End If
        End If
    End Function

    ''' <summary>
    ''' Combines the three directional capacity values through Min. CapacityTret, CapacityForce_ag
    ''' and CapacityForceTret below do the same for their own fields.
    ''' </summary>
    Public Function Capacity_ag() As Single
        Return (Min(Capacity_agX, Capacity_agY, Capacity_agCustomDir))
    End Function

    Public Function CapacityTret() As Single
        Return (Min(CapacityTretX, CapacityTretY, CapacityTretCustomDir))
    End Function

    Public Function CapacityForce_ag() As Single
        Return (Min(CapacityForce_agX, CapacityForce_agY, CapacityForce_agCustomDir))
    End Function

    Public Function CapacityForceTret() As Single
        Return (Min(CapacityForceTretX, CapacityForceTretY, CapacityForceTretCustomDir))
    End Function

    ''' <summary>
    ''' True whenever RegSpectrumData has points. Otherwise it is True only when regType is EU.
    ''' Every call in this class uses the default, so only the point list decides there.
    ''' </summary>
    Function UseSpectrumData(Optional regType As Regulation.RegulationType = Regulation.RegulationType.baseclass) As Boolean
        If RegSpectrumData IsNot Nothing AndAlso RegSpectrumData.Count > 0 Then Return True
        If regType = Regulation.RegulationType.baseclass OrElse regType <> Regulation.RegulationType.EU Then Return False
        Return True
    End Function

    ''' <summary>
    ''' Fits a code-shaped spectrum to the sampled spectrum SA and stores the fitted TB, TC, TD, ag
    ''' and F0 in this object. It returns the regenerated curve with SA.Count + 1 points, or Nothing
    ''' when SA is empty.
    ''' </summary>
    Public Function RegolarizedSpectrum(SA As List(Of PointF)) As List(Of PointF)
        If SA.Count < 1 Then Return Nothing
        Dim Tai As Single
        Dim myMaxAccMS2 As Single
        Dim myDT As Single
        Dim myMaxAccImposed As Single
        Dim myMaxVelImposed As Single
        Dim lis As New List(Of PointF)
        myMaxAccMS2 = -1
        ' Tai is the period of the first highest ordinate, because the comparison is strict.
        For a As Integer = 0 To SA.Count - 1
            If SA(a).Y > myMaxAccMS2 Then
                myMaxAccMS2 = SA(a).Y : Tai = SA(a).X
            End If
        Next
        ' The fit depends on the values AverageSpectrum leaves in myDT, myMaxAccImposed and
        ' myMaxVelImposed.
        frmSpectrumUtility.AverageSpectrum(SA, myDT, Tai, myMaxAccImposed, myMaxVelImposed)
        ' TC = 2π·Vmax/Amax. For example, Vmax=0.5 and Amax=6 give TC≈0.524 and TB≈0.175.
        TC = 2.0F * Math.PI * myMaxVelImposed / myMaxAccImposed
        TB = TC / 3.0F
        ' Solves the rising branch of SetNTCSpectrum, SA(T) = Amax·T/TB + ag·(1 − T/TB), for ag.
        ' It takes the first sample as the ordinate at T = myDT, so the order of the assignments
        ' above matters.
        ag = (((SA(0).Y / myMaxAccImposed) - myDT / TB) * myMaxAccImposed) / (1.0F - myDT / TB)
        TD = 4.0F * ag + 1.6
        F0 = myMaxAccImposed / ag
        ' The plateau then equals ag·F0 = Amax. Note that TD depends on the fitted ag.
        Return SetNTCSpectrum(TB, TC, TD, F0, ag, myDT, SA.Count)
    End Function

    ''' <summary>
    ''' Builds the four-branch code spectrum at periods 0, DT, …, NumT·DT. The local S and Ss are
    ''' fixed at 1. For ag=0.2, F0=2.5, TB=0.15, TC=0.45 and TD=2.4, it gives 0.2 at T=0, a plateau
    ''' of 0.5, 0.25 at T=0.9 and 0.06 at T=3.
    ''' </summary>
    Public Shared Function SetNTCSpectrum(ByVal TB As Single, ByVal TC As Single, ByVal TD As Single, ByVal F0 As Single, ByVal ag As Single, ByVal DT As Single, NumT As Integer) As List(Of PointF)
        Dim SA As New List(Of PointF)
        Dim S, Ss As Integer
        Dim T As Single
        S = 1 : Ss = 1
        ' The inclusive upper bound makes NumT + 1 points.
        For a As Integer = 0 To NumT
            T = a * DT
            If (T < TB) Then
                SA.Add(New PointF(T, ag * Ss * S * F0 * ((T / TB) + (1.0F - T / TB) / (S * F0))))
            ElseIf (T < TC) Then
                SA.Add(New PointF(T, ag * Ss * S * F0))
            ElseIf (T < TD) Then
                SA.Add(New PointF(T, ag * Ss * S * F0 * TC / T))
            Else
                SA.Add(New PointF(T, ag * Ss * S * F0 * TC * TD / (T ^ 2.0)))
            End If
        Next
        Return SA
    End Function


    'spettro generato dai parametri sismici del modello
    Function SetSpectrumData(reg As Regulation, ag As Single, Tr As Single) As List(Of PointF)
        Dim x As List(Of Single) = reg.SpectralDataTime(Me)
        Dim SA As List(Of PointF) = New List(Of PointF)
        For a As Integer = 0 To x.Count - 1
            SA.Add(New PointF(x(a), reg.SpectralValueForTr(x(a), Tr, ag)))
        Next
        Return SA
    End Function

    'spettro target in verifica
    Public Sub CreateDemandSpectrum(reg As Regulation)
        If DemandeSpectrumData Is Nothing Then
            Dim x As List(Of Single) = reg.SpectralDataTime(Me)
            DemandeSpectrumData = New List(Of PointF)
            For a As Integer = 0 To x.Count - 1
                DemandeSpectrumData.Add(New PointF(x(a), reg.SpectralValue(x(a), Me, False)))
            Next
        End If
    End Sub

    ''' <summary>
    ''' Matching ignores case, and any unrecognised name, including an empty Name, is treated as
    ''' SLO.
    ''' </summary>
    Function GetTypeByName() As LimitStateDefinition.LSDTypeEnum
        Select Case UCase(Name)
            Case "SLO" : Return LSDTypeEnum.SLO
            Case "SLD", "DL" : Return LSDTypeEnum.SLD
            Case "SLV", "SD" : Return LSDTypeEnum.SLV
            Case "SLC", "SLU", "NC" : Return LSDTypeEnum.SLC
        End Select
        Return LSDTypeEnum.SLO
    End Function

End Class
