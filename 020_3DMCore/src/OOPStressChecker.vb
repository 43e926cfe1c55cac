' Runs the out-of-plane (OOP) masonry stress check for wall strips and stores the results grouped
' by strip group. Each OOPStressChecker gets forces, eccentricities, geometry and material through
' DoCheck. DoCheck derives e1 and e2, picks the governing eccentricity by CheckType, looks up two
' reduction factors in PhiTable, and builds an OOPStressCheckResult from PhiTransv*PhiLong*fd/p.
' OOPStressCheckerSet keeps one OOPStressCheckerCollection per GroupID of a wall. Serialize and
' inSerialize write and read a checker as tagged fields, and CheckType must be the last tag.
Imports System.IO
Imports System.Windows.Forms
Imports ThemeManagementUI
Imports slvr
Imports lang3dm
Imports BaseLyr

''' <summary>
''' Holds the checkers of one wall for one analysis, with one slot for each strip group.
''' </summary>
Public Class OOPStressCheckerSet
    Public Wall As Surface
    Public AUStatic As AUStatic
    ''' <summary>
    ''' Indexed by GroupID from 0 to MaxGroupID. A slot stays Nothing until Add puts a checker in
    ''' that group.
    ''' </summary>
    Public StressCheckers() As OOPStressCheckerCollection

    Public Sub New(ByVal aus As AUStatic, ByVal w As Surface)
        Me.AUStatic = aus
        Me.Wall = w
        'get the max group id
        Dim MaxGroupID As Integer
        MaxGroupID = Wall.model.Strips.MaxGroupID(Wall)

        ' ReDim with MaxGroupID gives MaxGroupID+1 slots, so the largest group id is a valid
        ' index.
        ReDim StressCheckers(MaxGroupID)
    End Sub

    Public Sub Add(ByVal ch As OOPStressChecker)
        ' The group comes only from the first strip, so the checker needs at least one strip, and
        ' its GroupID must lie in 0..MaxGroupID or the array access throws.
        Dim gid As Integer = ch.Strips(0).GroupID
        If StressCheckers(gid) Is Nothing Then
            StressCheckers(gid) = New OOPStressCheckerCollection
        End If
        StressCheckers(gid).Add(ch)
    End Sub
End Class

Public Class OOPStressCheckerCollection
    Inherits CollectionBase

    Public Sub Add(ByVal Checker As OOPStressChecker)
        MyBase.List.Add(Checker)
    End Sub

    Public Sub Remove(ByVal index As Integer)
        ' An out-of-range index shows a localized message instead of throwing, and the list is
        ' left unchanged.
        If (index > MyBase.Count - 1 Or index < 0) Then
            ShowMessage.MessageBox(Language.GetFromDictionary("OOPStressCheckerCollection", "OOPStressCheckerCollection_Msg001"), "3DMacro", MessageBoxButtons.OK)
        Else
            MyBase.List.RemoveAt(index)
        End If
    End Sub
    Default Public Property CheckerCollection(ByVal index As Integer) As OOPStressChecker
        Get
            Return MyBase.List.Item(index)
        End Get
        Set(ByVal Value As OOPStressChecker)
            MyBase.List.Item(index) = Value
        End Set
    End Property
End Class

Public Class OOPStressChecker
    Private Const BFILE_STRIP As Byte = 1
    Private Const BFILE_AUS As Byte = 2
    Private Const BFILE_LEVEL As Byte = 3
    Private Const BFILE_BLOCKID As Byte = 4
    Private Const BFILE_THICKNESS As Byte = 5
    Private Const BFILE_LEN As Byte = 6
    Private Const BFILE_AREA As Byte = 7
    Private Const BFILE_MATERIAL As Byte = 8
    Private Const BFILE_FD As Byte = 9
    Private Const BFILE_RHO As Byte = 10
    Private Const BFILE_N As Byte = 11
    Private Const BFILE_MV As Byte = 12
    Private Const BFILE_MLONG As Byte = 13
    Private Const BFILE_ELONG As Byte = 14
    Private Const BFILE_ES1 As Byte = 15
    Private Const BFILE_ES2 As Byte = 16
    Private Const BFILE_ES As Byte = 17
    Private Const BFILE_EA As Byte = 18
    Private Const BFILE_EV As Byte = 19
    Private Const BFILE_E1 As Byte = 20
    Private Const BFILE_E2 As Byte = 21
    Private Const BFILE_MTRANSV As Byte = 22
    Private Const BFILE_ETRANSV As Byte = 23
    Private Const BFILE_H As Byte = 24
    Private Const BFILE_LAMBDA As Byte = 25
    Private Const BFILE_P As Byte = 26
    Private Const BFILE_PHITRANSV As Byte = 27
    Private Const BFILE_PHILONG As Byte = 28
    Private Const BFILE_VALIDPHITRANSV As Byte = 29
    Private Const BFILE_VALIDPHILONG As Byte = 30
    Private Const BFILE_CHECKTYPE As Byte = 31
    Private Const BFILE_RESULT As Byte = 32
    Private Const BFILE_SF As Byte = 33
    Private Const BFILE_SECTIONCUTID As Byte = 34
    ''' <summary>
    ''' The fields from N to Result hold both the inputs copied in by DoCheck and its derived
    ''' outputs. They stay valid only until the next DoCheck or inSerialize.
    ''' </summary>
    Public model As Model
    Public Strips As StripCollection
    Public aus As AUStatic
    Public Level As Single
    Public SectionCutID As Integer
    Public BlockID As Integer
    Public Thickness, Length, Area As Single
    Private Material As MasonryMaterial
    Public fd, fdt As Single
    ''' <summary>
    ''' Slenderness multiplier used by GetLambda. DoCheck overwrites it on every call.
    ''' </summary>
    Public rho As Single = 1
    Public N As Single 'positive if in compression  (output)
    Private Mv As Single 'bending moment (N*mm/mm) in the direction perpendicular to the mural (output)
    Public mLong As Single  'relative bending moment (Mv).m/N (non dimensional)
    Public eLong As Single      'out of plane eccentricity (m)
    Private es1, es2, es, ea, ev, e1, e2 As Single
    Public mTransv As Single
    Public eTransv As Single    'in plane eccentricity (m)
    Public h As Single
    Public lambda As Single
    Public p As Single 'axial force over area (compressive is positive) (input)
    Public PhiTransv As Single 'possibility of failure
    Public PhiLong As Single
    Public ValidPhiTranv, ValidPhiLong As Boolean
    Public PhiTable As BaseLyr.MultipleLookupTable
    Public CheckType As CheckTypeEnum
    Public Result As OOPStressCheckResult

    Public Enum CheckTypeEnum
        CheckE1 = 0
        CheckE2 = 1
        Worst = 2
    End Enum

    ''' <summary>
    ''' Full constructor for a new check. PhiTable is filled here, so DoCheck can be called right
    ''' away.
    ''' </summary>
    Public Sub New(ByVal m As Model, ByVal strips_ As StripCollection, ByVal aus_ As AUStatic, ByVal level_ As Single, ByVal blockid_ As Integer, ByVal sectioncutid_ As Integer)
        model = m
        Strips = strips_
        Level = level_
        BlockID = blockid_
        SectionCutID = sectioncutid_
        aus = aus_
        PopulatePhiTable()
    End Sub

    ''' <summary>
    ''' Leaves PhiTable unset. This form only holds a model reference, which inSerialize needs to
    ''' resolve strip, analysis and material indexes.
    ''' </summary>
    Public Sub New(ByVal m As Model)
        model = m
    End Sub

    Public Sub New(ByVal other As OOPStressChecker)
        ' PhiTable is built before copying because CopyFrom does not copy the table.
        PopulatePhiTable()
        CopyFrom(other)
    End Sub

    Public Function CopyFrom(ByVal other As OOPStressChecker) As OOPStressChecker
        model = other.model
        ' Builds a new collection, but the Strip objects in it are shared with the source.
        Strips = New StripCollection
        For Each s As Strip In other.Strips
            Strips.Add(s)
        Next
        aus = other.aus
        Level = other.Level
        SectionCutID = other.SectionCutID
        BlockID = other.BlockID
        Thickness = other.Thickness
        Length = other.Length
        Area = other.Area
        Material = other.Material
        fd = other.fd
        fdt = other.fdt
        rho = other.rho
        N = other.N
        Mv = other.Mv
        mLong = other.mLong
        eLong = other.eLong
        es1 = other.es1
        es2 = other.es2
        es = other.es
        ea = other.ea
        ev = other.ev
        e1 = other.e1
        e2 = other.e2
        mTransv = other.mTransv
        eTransv = other.eTransv
        h = other.h
        lambda = other.lambda
        p = other.p
        PhiTransv = other.PhiTransv
        PhiLong = other.PhiLong
        ValidPhiTranv = other.ValidPhiTranv
        ValidPhiLong = other.ValidPhiLong
        CheckType = other.CheckType
        ' Builds a new result object from other.Result, so the source must already have a Result.
        Result = New OOPStressCheckResult(other.Result)
        Return Me
    End Function

    Private Sub PopulatePhiTable()
        ' Two-way table with 5 header values on each axis. check_for_e looks it up with lambda as
        ' the first key and the m ratio as the second.
        PhiTable = New BaseLyr.MultipleLookupTable(5, 5)
        PhiTable.SetFirstRow(New Single() {0, 0.5, 1, 1.5, 2})
        PhiTable.SetFirstColumn(New Single() {0, 5, 10, 15, 20})
        PhiTable.SetColumns(New Single() {1, 0.97, 0.86, 0.69, 0.53, 0.74, 0.71, 0.61, 0.48, 0.36, 0.59, 0.55, 0.45, 0.32, 0.23, 0.44, 0.39, 0.27, 0.17, 0.17, 0.33, 0.27, 0.16, 0.16, 0.16}, New BaseLyr.IntInterval() {New BaseLyr.IntInterval(0, 4), New BaseLyr.IntInterval(0, 4), New BaseLyr.IntInterval(0, 4), New BaseLyr.IntInterval(0, 3), New BaseLyr.IntInterval(0, 2)})
    End Sub

    Public Function DoCheck(ByVal N_ As Single, ByVal Mv_ As Single, ByVal es1_ As Single, ByVal es2_ As Single, ByVal ea_ As Single, ByVal ev_ As Single, ByVal Thickness_ As Single, ByVal Length_ As Single, ByVal Area_ As Single, ByVal h_ As Single, ByVal eLong_ As Single, ByVal material_ As MasonryMaterial, ByVal checkType_ As CheckTypeEnum, ByVal _rho As Single) As OOPStressCheckResult
        N = N_
        ' With zero axial force, DoCheck returns NoForce at once and leaves all other fields at
        ' their earlier values.
        If N = 0 Then
            Result = New OOPStressCheckResult(OOPStressCheckResult.CheckResultEnum.NoForce)
            Return Result
        End If
        Mv = Mv_
        es1 = es1_
        es2 = es2_
        ea = ea_
        ev = ev_
        ' Example: es1=0.01, es2=-0.03, ea=0.02, ev=0.005 gives es=-0.02, e1=|es|+ea=0.04, and
        ' e2=max(0.02, 0.005+0.04/2)=0.025.
        es = es1 + es2
        e1 = Math.Abs(es) + ea
        e2 = Math.Max(ea, Math.Abs(ev) + e1 / 2)
        ' Both flags start True on each call. check_for_e can only clear them.
        ValidPhiLong = True
        ValidPhiTranv = True
        eLong = eLong_
        Thickness = Thickness_
        Length = Length_
        Material = material_
        rho = _rho
        h = h_
        ' Must come after rho, h and Thickness are set. Example: rho=1, h=3, Thickness=0.3 gives
        ' lambda=10.
        lambda = GetLambda()
        Area = Area_
        If Material Is Nothing Then
            fd = 0
            fdt = 0
        ElseIf Material.NewMaterial Then
            fd = Material.fm
            fdt = Material.fmt
        Else
            fd = Material.fm
            fdt = Material.fmt
        End If
        ' Compression is positive, so a tensile N makes p negative, and check_for_e then uses the
        ' fixed factor 10.
        p = N / Area
        CheckType = checkType_

        ' ea is a lower bound on the eccentricity in every mode. Worst takes the largest of e1, e2
        ' and ea.
        Select Case CheckType
            Case CheckTypeEnum.CheckE1
                Result = check_for_e(Max(e1, ea))
            Case CheckTypeEnum.CheckE2
                Result = check_for_e(Max(e2, ea))
            Case CheckTypeEnum.Worst
                Result = check_for_e(Max(e1, e2, ea))
        End Select


        ' Eccentricity limit of 0.33*Thickness (the same value as GetAdmissibleETransv). If it is
        ' exceeded, this replaces any result from check_for_e unless aus.IgnoreLimit is set. aus
        ' must be assigned, because it is read here. Example: Thickness=0.3 gives a limit of
        ' 0.099.
        If (Math.Abs(e1) > 0.33 * Thickness Or Math.Abs(e2) > 0.33 * Thickness) And Not aus.IgnoreLimit Then
            ValidPhiTranv = False
            Result = New OOPStressCheckResult(OOPStressCheckResult.CheckResultEnum.NotSatisfiedSlendernessAndExcentricity)
            ' eTransv is reset to e1, e2 or their maximum, without the ea bound used in the check
            ' above.
            Select Case CheckType
                Case CheckTypeEnum.CheckE1
                    eTransv = e1
                Case CheckTypeEnum.CheckE2
                    eTransv = e2
                Case CheckTypeEnum.Worst
                    eTransv = Max(e1, e2)
            End Select

            Return Result
        End If
        Return Result
    End Function

    ''' <summary>
    ''' Computes the two reduction factors and the safety factor for one transverse eccentricity. It
    ''' uses lambda, Thickness, Length, eLong, fd and p, which DoCheck has already set.
    ''' </summary>
    Private Function check_for_e(ByVal eTransv_ As Single) As OOPStressCheckResult
        Dim outofrange As Boolean
        Dim SafetyFactor As Single
        Dim checkResult As OOPStressCheckResult = Nothing

        eTransv = eTransv_

        ' Example: eTransv=0.04 and Thickness=0.3 give mTransv=6*0.04/0.3=0.8.
        mTransv = Math.Abs(6 * eTransv / Thickness)
        PhiTransv = PhiTable.LookUp(lambda, mTransv, outofrange, -1, -1, -1, 1)
        ' An out-of-range lookup marks the factor invalid. The value is then clamped to 0..1 and
        ' still used.
        ValidPhiTranv = ValidPhiTranv And Not outofrange
        If outofrange Then
            checkResult = New OOPStressCheckResult(OOPStressCheckResult.CheckResultEnum.NotSatisfiedSlendernessAndExcentricity)
            If PhiTransv < 0 Then
                PhiTransv = 0
            ElseIf PhiTransv > 1 Then
                PhiTransv = 1
            End If
        End If

        mLong = Math.Abs(6 * eLong / Length)
        ' The longitudinal factor is read with a slenderness of 0. Only the in-plane eccentricity
        ' ratio mLong drives it.
        PhiLong = PhiTable.LookUp(0, mLong, outofrange, -1, -1, -1, 1)
        ValidPhiLong = ValidPhiLong And Not outofrange
        If outofrange Then
            If PhiLong < 0 Then
                PhiLong = 0
            ElseIf PhiLong > 1 Then
                PhiLong = 1
            End If
        End If

        ' outofrange was overwritten by the longitudinal lookup, so this line reacts only to that
        ' lookup. A transverse overflow already set checkResult above.
        If outofrange Then checkResult = New OOPStressCheckResult(OOPStressCheckResult.CheckResultEnum.NotSatisfiedSlendernessAndExcentricity)
        If p >= 0 Then
            ' Example: PhiTransv=0.6, PhiLong=1, fd=2, p=1 gives SafetyFactor=1.2, which is
            ' Satisfied.
            SafetyFactor = PhiTransv * PhiLong * fd / p
        Else
            SafetyFactor = 10           'si sta dentro il contrario e ancora piu sicuro e non ha senso parlare di fattore di sicuezza in
            'questo caso quindi metto un valore alto che rientrera nella categoria non ci sono problemi
        End If
        ' With IgnoreLimit set, an out-of-range lookup is still graded only by the safety factor,
        ' using the clamped Phi values.
        If (checkResult Is Nothing) Or (aus.IgnoreLimit) Then
            If SafetyFactor >= 1 Then
                checkResult = New OOPStressCheckResult(OOPStressCheckResult.CheckResultEnum.Satisfied, SafetyFactor)
            Else
                checkResult = New OOPStressCheckResult(OOPStressCheckResult.CheckResultEnum.NotSatisfied, SafetyFactor)
            End If
        End If
        Return checkResult
    End Function

    ''' <summary>
    ''' lambda is the effective height over the thickness. A Thickness of 0 yields an infinite or
    ''' NaN value.
    ''' </summary>
    Public Function GetLambda() As Single
        Return rho * h / Thickness
    End Function

    ''' <summary>
    ''' Writes the stored eccentricities to the unit controls. It then shows only the picture for
    ''' the eccentricity that governed, using the same choice DoCheck made for the current
    ''' CheckType.
    ''' </summary>
    Public Sub ShowTransversalEccentricities(ByVal ucEs As UnitsControl, ByVal ucEa As UnitsControl, ByVal ucE1 As UnitsControl, ByVal ucEv As UnitsControl, ByVal ucE2 As UnitsControl, ByVal pbE1 As PictureBox, ByVal pbE2 As PictureBox, ByVal pbEa As PictureBox)
        ucEs.Assign(es, True, 6)
        ucEa.Assign(ea, True, 6)
        ucE1.Assign(e1, True, 6)
        ucEv.Assign(ev, True, 6)
        ucE2.Assign(e2, True, 6)
        pbE1.Visible = False
        pbE2.Visible = False
        pbEa.Visible = False
        Select Case CheckType
            Case CheckTypeEnum.CheckE1
                If e1 >= ea Then
                    pbE1.Visible = True
                Else
                    pbEa.Visible = True
                End If
            Case CheckTypeEnum.CheckE2
                If e2 >= ea Then
                    pbE2.Visible = True
                Else
                    pbEa.Visible = True
                End If
            Case CheckTypeEnum.Worst
                ' For Worst, ties go to e1 over e2 and to e1 over ea. Between e2 and ea, e2 must
                ' be strictly larger to be shown.
                If e1 >= ea Then
                    If e2 > e1 Then
                        pbE2.Visible = True
                    Else
                        pbE1.Visible = True
                    End If
                Else
                    If e2 > ea Then
                        pbE2.Visible = True
                    Else
                        pbEa.Visible = True
                    End If
                End If
        End Select
    End Sub

    ''' <summary>
    ''' Ordering used to find the governing checker. A result with an invalid Phi is worse than one
    ''' with both factors valid. When validity is the same, the lower safety factor is worse. With
    ''' equal factors and equal validity, the larger |Mv| is worse. Both checkers need a Result.
    ''' </summary>
    Public Function IsWorstThan(ByVal r As OOPStressChecker) As Boolean
        If Result.SafetyFactor < r.Result.SafetyFactor Then
            If Not ValidPhiLong Or Not ValidPhiTranv Then
                Return True
            ElseIf r.ValidPhiLong And r.ValidPhiTranv Then
                Return True
            Else
                Return False
            End If
        ElseIf Result.SafetyFactor > r.Result.SafetyFactor Then
            If Not r.ValidPhiLong Or Not r.ValidPhiTranv Then
                Return False
            ElseIf ValidPhiLong And ValidPhiTranv Then
                Return False
            Else
                Return True
            End If
        ElseIf (Not ValidPhiLong Or Not ValidPhiTranv) AndAlso (r.ValidPhiLong And r.ValidPhiTranv) Then
            Return True
        ElseIf (Not r.ValidPhiLong Or Not r.ValidPhiTranv) AndAlso (ValidPhiLong And ValidPhiTranv) Then
            Return False
        ElseIf Math.Abs(Mv) > Math.Abs(r.Mv) Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Fixed admissible in-plane eccentricity, not tied to Length.
    ''' </summary>
    Public Function GetAdmissibleELong() As Single
        Return 50   'mm
    End Function

    Public Function GetAdmissibleETransv() As Single
        Return 0.33 * Thickness
    End Function

    ''' <summary>
    ''' Each value is written with its tag byte, so the reader can take them in any order. Only the
    ''' first strip's index is stored, and inSerialize rebuilds the whole group from it.
    ''' </summary>
    Public Sub Serialize(ByVal nfile As System.IO.FileStream)
        FileUtilities.BinaryWrite(nfile, BFILE_STRIP, Strips(0).Index)
        FileUtilities.BinaryWrite(nfile, BFILE_AUS, aus.Index)
        FileUtilities.BinaryWrite(nfile, BFILE_LEVEL, Level)
        FileUtilities.BinaryWrite(nfile, BFILE_SECTIONCUTID, SectionCutID)
        FileUtilities.BinaryWrite(nfile, BFILE_BLOCKID, BlockID)
        FileUtilities.BinaryWrite(nfile, BFILE_THICKNESS, Thickness)
        FileUtilities.BinaryWrite(nfile, BFILE_LEN, Length)
        FileUtilities.BinaryWrite(nfile, BFILE_AREA, Area)
        ' A missing material writes no tag, and the reader then leaves Material as it was.
        If Not Material Is Nothing Then
            FileUtilities.BinaryWrite(nfile, BFILE_MATERIAL, Material.Index)
        End If
        FileUtilities.BinaryWrite(nfile, BFILE_FD, fd)
        FileUtilities.BinaryWrite(nfile, BFILE_RHO, rho)
        FileUtilities.BinaryWrite(nfile, BFILE_N, N)
        FileUtilities.BinaryWrite(nfile, BFILE_MV, Mv)
        FileUtilities.BinaryWrite(nfile, BFILE_MLONG, mLong)
        FileUtilities.BinaryWrite(nfile, BFILE_ELONG, eLong)
        FileUtilities.BinaryWrite(nfile, BFILE_ES1, es1)
        FileUtilities.BinaryWrite(nfile, BFILE_ES2, es2)
        FileUtilities.BinaryWrite(nfile, BFILE_ES, es)
        FileUtilities.BinaryWrite(nfile, BFILE_EA, ea)
        FileUtilities.BinaryWrite(nfile, BFILE_EV, ev)
        FileUtilities.BinaryWrite(nfile, BFILE_E1, e1)
        FileUtilities.BinaryWrite(nfile, BFILE_E2, e2)
        FileUtilities.BinaryWrite(nfile, BFILE_MTRANSV, mTransv)
        FileUtilities.BinaryWrite(nfile, BFILE_ETRANSV, eTransv)
        FileUtilities.BinaryWrite(nfile, BFILE_H, h)
        FileUtilities.BinaryWrite(nfile, BFILE_LAMBDA, lambda)
        FileUtilities.BinaryWrite(nfile, BFILE_P, p)
        FileUtilities.BinaryWrite(nfile, BFILE_PHITRANSV, PhiTransv)
        FileUtilities.BinaryWrite(nfile, BFILE_PHILONG, PhiLong)
        FileUtilities.BinaryWrite(nfile, BFILE_VALIDPHITRANSV, ValidPhiTranv)
        FileUtilities.BinaryWrite(nfile, BFILE_VALIDPHILONG, ValidPhiLong)
        If Not Result Is Nothing Then
            ' RESULT is written before SF, because the reader builds the Result object only when
            ' it reads SF, using the code read earlier.
            FileUtilities.BinaryWrite(nfile, BFILE_RESULT, CInt(Result.Result))
            FileUtilities.BinaryWrite(nfile, BFILE_SF, Result.SafetyFactor)
        End If
        ' CheckType must stay last, because inSerialize stops reading when it meets this tag.
        FileUtilities.BinaryWrite(nfile, BFILE_CHECKTYPE, CInt(CheckType))
    End Sub

    ''' <summary>
    ''' Needs model to be set, because strip, analysis and material indexes are resolved against it.
    ''' It reads tagged values until the CHECKTYPE tag.
    ''' </summary>
    Public Sub inSerialize(ByVal nfile As System.IO.FileStream)
        Dim Res As Integer

        While True
            Select Case GetCode(nfile)
                Case BFILE_STRIP
                    Strips = New StripCollection
                    ' The stored index refers to one strip. Every model strip with that strip's
                    ' GroupID is collected again, in model order.
                    Dim gid As Integer = model.Strips(GetInteger(nfile)).GroupID
                    For Each s As Strip In model.Strips
                        If s.GroupID = gid Then
                            Strips.Add(s)
                        End If
                    Next
                Case BFILE_AUS
                    Dim ausindex As Integer = GetInteger(nfile)
                    ' An analysis index past the current list shows a warning and leaves aus as
                    ' Nothing. DoCheck reads aus, so a later DoCheck call would fail.
                    If ausindex < model.Elements.AUStatics.Count Then
                        aus = model.Elements.AUStatics(ausindex)
                    Else
                        ShowMessage.ShowMsg(Language.GetFromDictionary("OOPStressChecker", "OOPStressChecker_Msg001"), MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation, "3DMacro", False, False, -1)
                        aus = Nothing
                    End If
                Case BFILE_LEVEL
                    Level = GetSingle(nfile)
                Case BFILE_SECTIONCUTID
                    SectionCutID = GetInteger(nfile)
                Case BFILE_BLOCKID
                    BlockID = GetInteger(nfile)
                Case BFILE_THICKNESS
                    Thickness = GetSingle(nfile)
                Case BFILE_LEN
                    Length = GetSingle(nfile)
                Case BFILE_AREA
                    Area = GetSingle(nfile)
                Case BFILE_MATERIAL
                    Material = model.Elements.MasonryMaterials(GetInteger(nfile))
                Case BFILE_FD
                    fd = GetSingle(nfile)
                Case BFILE_RHO
                    rho = GetSingle(nfile)
                Case BFILE_N
                    N = GetSingle(nfile)
                Case BFILE_MV
                    Mv = GetSingle(nfile)
                Case BFILE_MLONG
                    mLong = GetSingle(nfile)
                Case BFILE_ELONG
                    eLong = GetSingle(nfile)
                Case BFILE_ES1
                    es1 = GetSingle(nfile)
                Case BFILE_ES2
                    es2 = GetSingle(nfile)
                Case BFILE_ES
                    es = GetSingle(nfile)
                Case BFILE_EA
                    ea = GetSingle(nfile)
                Case BFILE_EV
                    ev = GetSingle(nfile)
                Case BFILE_E1
                    e1 = GetSingle(nfile)
                Case BFILE_E2
                    e2 = GetSingle(nfile)
                Case BFILE_MTRANSV
                    mTransv = GetSingle(nfile)
                Case BFILE_ETRANSV
                    eTransv = GetSingle(nfile)
                Case BFILE_H
                    h = GetSingle(nfile)
                Case BFILE_LAMBDA
                    lambda = GetSingle(nfile)
                Case BFILE_P
                    p = GetSingle(nfile)
                Case BFILE_PHITRANSV
                    PhiTransv = GetSingle(nfile)
                Case BFILE_PHILONG
                    PhiLong = GetSingle(nfile)
                Case BFILE_VALIDPHILONG
                    ValidPhiLong = GetBoolean(nfile)
                Case BFILE_VALIDPHITRANSV
                    ValidPhiTranv = GetBoolean(nfile)
                Case BFILE_RESULT
                    ' Res is held only until the SF tag arrives. If SF is missing, Result is not
                    ' rebuilt.
                    Res = GetInteger(nfile)
                Case BFILE_SF
                    Result = New OOPStressCheckResult(CType(Res, OOPStressCheckResult.CheckResultEnum), GetSingle(nfile))
                Case BFILE_CHECKTYPE
                    CheckType = CType(GetInteger(nfile), CheckTypeEnum)
                    Exit While
                Case Else
                    ' Any unknown tag raises run-time error 200 and stops the load.
                    Error 200
            End Select
        End While
    End Sub
End Class

''' <summary>
''' Outcome of one check: a status code and the safety factor that goes with it.
''' </summary>
Public Class OOPStressCheckResult
    Public Result As CheckResultEnum
    Public SafetyFactor As Single

    ''' <summary>
    ''' Values rise with severity, so Envelope can keep the worse status by taking the numeric
    ''' maximum. NoForce (30) outranks all the others.
    ''' </summary>
    Public Enum CheckResultEnum
        Satisfied = 0
        NotSatisfied = 10
        NotSatisfiedSlendernessAndExcentricity = 20
        NoForce = 30
    End Enum
    ''' <summary>
    ''' The factor defaults to 0, which is used for statuses that have no computed safety factor.
    ''' </summary>
    Public Sub New(ByVal result_ As CheckResultEnum, Optional ByVal factor As Single = 0)
        Result = result_
        SafetyFactor = factor
    End Sub

    Public Sub New(ByVal other As OOPStressCheckResult)
        CopyFrom(other)
    End Sub

    Public Function CopyFrom(ByVal other As OOPStressCheckResult)
        Result = other.Result
        SafetyFactor = other.SafetyFactor
    End Function

    ''' <summary>
    ''' Merges another result into this one, keeping the smaller safety factor and the higher
    ''' status. Example: (Satisfied, 1.2) with (NotSatisfied, 0.8) gives (NotSatisfied, 0.8).
    ''' </summary>
    Public Sub Envelope(ByVal r As OOPStressCheckResult)
        SafetyFactor = Min(SafetyFactor, r.SafetyFactor)
        Result = CType(Max(CInt(Result), CInt(r.Result)), CheckResultEnum)
    End Sub

    Public Overrides Function toString() As String
        Select Case Result
            Case CheckResultEnum.Satisfied
                ' Only Satisfied shows the factor, as a percentage. Example: 1.2 is shown as 120%.
                ' NotSatisfied falls to the generic text below.
                Return Language.GetFromDictionary("OOPStressCheckResult", "OOPStressCheckResult_Msg001") + FormatStd(SafetyFactor * 100) & "%"
            Case CheckResultEnum.NotSatisfiedSlendernessAndExcentricity
                Return Language.GetFromDictionary("OOPStressCheckResult", "OOPStressCheckResult_Msg002")
            Case CheckResultEnum.NoForce
                Return Language.GetFromDictionary("OOPStressCheckResult", "OOPStressCheckResult_Msg003")
            Case Else
                Return Language.GetFromDictionary("OOPStressCheckResult", "OOPStressCheckResult_Msg004")
        End Select
    End Function
End Class
