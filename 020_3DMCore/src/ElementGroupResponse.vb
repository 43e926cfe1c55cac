''' <summary>
''' Computes and shows, for each step of an analysis segment, the response quantities defined for an
''' element group. An ElementGroupResponseScheme holds ElementGroupResponseParameter objects in
''' order. Each parameter is either a weighted sum of ParamMult values in its ParamMultCombo, built
''' by SetForce or SetDisplacement from the group's interfaces, frames or joints, or a combination
''' of other parameters added through AddToCombination. ElementGroupResponse allocates one
''' NumericList per scheme parameter and keeps the parameter beside it by position. SetData then
''' fills these lists and must finish every plain parameter before any combination reads them.
''' ElementGroupResponseParameterCollection gives typed storage, and the scheme adds lookup, naming
''' and tree or combo box filling.
''' </summary>
Public Class ElementGroupResponse
    Inherits ElementResponse

    Public ResponseScheme As ElementGroupResponseScheme
    ''' <summary>
    ''' One result list per scheme parameter, indexed in the scheme's order and created with nStep.
    ''' </summary>
    Public ParameterResponse() As BaseLyr.NumericList
    ''' <summary>
    ''' Parallel to ParameterResponse: entry i is the parameter whose result sits in
    ''' ParameterResponse(i), which lets FindParameterResponse map a parameter object to its list by
    ''' reference.
    ''' </summary>
    Public ParameterResponseFrom() As ElementGroupResponseParameter
    ''' <summary>
    ''' Fixed at construction from the scheme's count; SetData indexes both arrays by the scheme's
    ''' enumeration position, so the scheme's parameter list must not grow after this object is
    ''' built.
    ''' </summary>
    Public nParameters As Integer

    ''' <summary>
    ''' Sizes both arrays from the scheme, pairs each parameter with a new NumericList, then
    ''' computes the data at once; Success reports whether every ParamMult value was available. A
    ''' scheme with no parameters gives empty arrays and SetData has nothing to do.
    ''' </summary>
    Public Sub New(ByVal An As Analysis, ByVal group As ElementGroup, ByVal scheme As ElementGroupResponseScheme, ByRef Success As Boolean)
        nStep = An.NStepsInSegment
        Owner = group
        ResponseScheme = scheme
        nParameters = scheme.ResponseParameters.Count
        ReDim ParameterResponse(nParameters - 1)
        ReDim ParameterResponseFrom(nParameters - 1)

        Dim rp As ElementGroupResponseParameter
        Dim i As Integer = 0
        For Each rp In ResponseScheme.ResponseParameters
            ParameterResponse(i) = New BaseLyr.NumericList("ElementGroup", i, 0, nStep, False)
            ParameterResponseFrom(i) = rp
            i += 1
        Next

        Success = SetData(An)

    End Sub

    ''' <summary>
    ''' Searches by object reference, not by name; returns Nothing when p is not one of this
    ''' response's parameters, for example a parameter taken from another scheme.
    ''' </summary>
    Public Function FindParameterResponse(ByVal p As ElementGroupResponseParameter) As BaseLyr.NumericList
        Dim i As Integer

        For i = 0 To nParameters - 1
            If ParameterResponseFrom(i) Is p Then
                FindParameterResponse = ParameterResponse(i)
                Exit Function
            End If
        Next

        FindParameterResponse = Nothing

    End Function


    ''' <summary>
    ''' The first pass clears every list, combination lists included so their square sums later
    ''' start from zero, and fills each plain parameter as the sum of its ParamMult values scaled by
    ''' their multipliers. The second pass builds combinations from those finished lists, so the two
    ''' loops cannot be merged.
    ''' </summary>
    Public Function SetData(ByVal Analysis As Analysis) As Boolean

        Dim rp As ElementGroupResponseParameter

        Dim ip As Integer = 0

        Dim p As ParamMult
        Dim Values As BaseLyr.NumericList
        Dim check As Boolean = True

        For Each rp In ResponseScheme.ResponseParameters
            ParameterResponse(ip).SetAll(0)
            If Not rp.ParameterType = ParameterTypeEnum.Combination Then
                For Each p In rp.Combo
                    Values = p.GetValue(Analysis)
                    ' A missing value drops this parameter's remaining terms and moves on to the
                    ' next parameter; the result becomes False but the partly summed list is kept.
                    If Values Is Nothing Then
                        check = False
                        GoTo exitfor1
                    End If
                    ParameterResponse(ip).Combine(Values, p.Multiplier)
                Next
            End If
exitfor1:
            ' ip advances for every parameter, also after the jump, so it stays aligned with the
            ' arrays built in the constructor.
            ip = ip + 1
        Next

        ip = 0
        For Each rp In ResponseScheme.ResponseParameters
            Dim prp As ElementGroupResponseParameter
            ' Only SRSS is handled; any other combination type, or a combination nested inside a
            ' combination, raises run-time error 200.
            If rp.ParameterType = ParameterTypeEnum.Combination Then
                Select Case rp.CombinationType
                    Case ParamCombinationTypeEnum.SRSS
                        For Each prp In rp.ToCombine
                            If prp.ParameterType = ParameterTypeEnum.Combination Then
                                Error 200
                            End If
                            ' SRSS example: members valued 3 and 4 at a step accumulate 9 + 16 =
                            ' 25 here, and the square root below gives 5 for that step.
                            ParameterResponse(ip).SquareSum(FindParameterResponse(prp))
                        Next
                        ParameterResponse(ip).SquareRoot()
                    Case Else
                        Error 200
                End Select
            End If
            ip = ip + 1
        Next

        Return check


    End Function

    ''' <summary>
    ''' Replaces the list view contents with a header row naming the owner group, then one row per
    ''' parameter with its value at step n; n must be a valid index into each list's Data.
    ''' </summary>
    Public Overrides Sub ShowStatus(ByVal n As Integer, ByVal lst As System.Windows.Forms.ListView, Optional ByVal Model As Model = Nothing)

        Dim itemBackcolor As Color = Color.AliceBlue
        Dim itemForecolor As Color = Color.DarkBlue
        Dim i As Integer
        Dim rp As ElementGroupResponseParameter

        lst.BeginUpdate()
        lst.Items.Clear()
        lst.Items.Add(lang3dm.Language.GetFromDictionary("ElementGroupResponse", "ElementGroupResponse_Msg001"), Owner.IconIndex)
        lst.Items(lst.Items.Count - 1).SubItems.Add(Owner.GetAsGroup().Name)

        For i = 0 To nParameters - 1
            rp = ResponseScheme.ResponseParameters.ElementGroupResponseParameterCollection(i)
            lst.Items.Add(rp.Name, 7)
            ' Str writes a leading space for non-negative numbers and always uses a period as
            ' decimal separator; Trim drops the space.
            lst.Items(lst.Items.Count - 1).SubItems.Add(Trim(Str(ParameterResponse(i).Data(n))))
            lst.Items(lst.Items.Count - 1).BackColor = itemBackcolor
            lst.Items(lst.Items.Count - 1).ForeColor = itemForecolor
        Next

        lst.EndUpdate()
    End Sub

    ''' <summary>
    ''' id is the parameter's position in the scheme; subid is ignored because the scheme reports no
    ''' sub-parameters.
    ''' </summary>
    Public Overrides Function GetDataListFromID(id As Integer, subid As Integer) As BaseLyr.DataList
        Return ParameterResponse(id)
    End Function

End Class

''' <summary>
''' Defines one group response quantity: either a plain parameter whose value is the weighted sum in
''' Combo, or a combination of the parameters listed in ToCombine.
''' </summary>
Public Class ElementGroupResponseParameter

    Public Name As String
    Public Group As ElementGroup
    Public ParameterType As ParameterTypeEnum
    ''' <summary>
    ''' Set by SetForce; it picks the sign factors and which frame end node is read.
    ''' </summary>
    Public VerseUp As Boolean

    'parameter from multint give value
    Public Combo As ParamMultCombo

    'parameters to combine
    Public CombinationType As ParamCombinationTypeEnum
    Public ToCombine As ElementGroupResponseParameterCollection

    ''' <summary>
    ''' Direction last given to SetForce or SetDisplacement; FillWithElementGroupParameters filters
    ''' on it.
    ''' </summary>
    Public Direction As BaseLyr.Vector3F

    Public Sub New(ByVal n As String, ByVal gr As ElementGroup)
        Name = n
        Group = gr
        Combo = New ParamMultCombo
        Direction = New BaseLyr.Vector3F
    End Sub

    ''' <summary>
    ''' Projects the direction (nx, ny, nz) onto each interface's local axes and adds the non-zero
    ''' components as weighted force terms, then adds a force term at one end node of each frame of
    ''' the group.
    ''' </summary>
    Public Sub SetForce(ByVal nx As Single, ByVal ny As Single, ByVal nz As Single, ByVal VerseUp_ As Boolean)
        Dim i As _Interface
        Dim f As Frame
        ParameterType = ParameterTypeEnum.Parameter
        VerseUp = VerseUp_

        For Each i In Group.Interfaces
            Dim dxa As Single, dya As Single, dza As Single
            Dim dxb As Single, dyb As Single, dzb As Single
            Dim dxc As Single, dyc As Single, dzc As Single
            ' Model-space images of the local unit axes; a dot product with (nx, ny, nz) below
            ' gives the direction's component along each axis. For example, local x mapped to (0,
            ' 1, 0) with direction (0, 1, 0) gives nxp of magnitude 1.
            i.ConvertDispToModel(1, 0, 0, dxa, dya, dza)
            i.ConvertDispToModel(0, 0, 1, dxb, dyb, dzb)
            i.ConvertDispToModel(0, 1, 0, dxc, dyc, dzc)
            Dim SecondSurfaceUp As Integer
            If i.Element(0).IsUpperThan(i.Element(1)) Then
                SecondSurfaceUp = 1
            Else
                SecondSurfaceUp = -1
            End If

            ' Between them the two tests negate the factor once whatever VerseUp is, so it ends as
            ' -1 when Element(0) is upper than Element(1) and +1 otherwise.
            If Not VerseUp Then
                SecondSurfaceUp = SecondSurfaceUp * (-1)
            End If

            If VerseUp Then
                SecondSurfaceUp = SecondSurfaceUp * (-1)
            End If

            Dim nxp As Single = SecondSurfaceUp * (dxa * nx + dya * ny + dza * nz)
            Dim nyp As Single = SecondSurfaceUp * (dxb * nx + dyb * ny + dzb * nz)
            Dim nzp As Single = SecondSurfaceUp * (dxc * nx + dyc * ny + dzc * nz)
            ' Components that project to exactly zero add no term; the local z image feeds the
            ' perpendicular term and the local y image the transverse term.
            If nyp <> 0 Then i.AddToParamMult_ForcePerp(Combo, nyp, VerseUp)
            If nxp <> 0 Then i.AddToParamMult_ForcePar(Combo, nxp, VerseUp)
            If nzp <> 0 Then i.AddToParamMult_ForceTrasv(Combo, nzp, VerseUp)
        Next

        For Each f In Group.Frames
            Dim iNode As Integer
            ' A horizontal frame reads node 1 if that end is restrained, otherwise node 0. An
            ' inclined frame reads the lower node when VerseUp and the upper node otherwise; with
            ' z = 3 at node 0 and z = 0 at node 1, VerseUp picks node 1.
            If f.Node(0).z = f.Node(1).z Then
                If f.NodeRestrained(1) Then
                    iNode = 1
                Else
                    iNode = 0
                End If
            Else
                If (f.Node(0).z > f.Node(1).z And VerseUp) Or (f.Node(1).z > f.Node(0).z And Not VerseUp) Then
                    iNode = 1
                Else
                    iNode = 0
                End If
            End If
            Dim verseSign As Single
            If VerseUp Then
                verseSign = -1
            Else
                verseSign = 1
            End If
            f.AddToParamMult_Force(Combo, iNode, New BaseLyr.Vector3F(nx, ny, nz), verseSign)
        Next

        Direction.Assign(nx, ny, nz)
    End Sub

    ''' <summary>
    ''' Spreads the direction evenly over the group's joints so the summed terms give their mean
    ''' displacement along it: with 4 joints and nx = 1, each joint gets an X weight of 0.25. With
    ''' no joints the loop never runs, so no division takes place.
    ''' </summary>
    Public Sub SetDisplacement(ByVal nx As Single, ByVal ny As Single, ByVal nz As Single)
        Dim j As Joint
        Dim ni As Integer = Group.Joints.Count
        ParameterType = ParameterTypeEnum.Parameter
        For Each j In Group.Joints
            Dim nxp As Single = nx / ni
            Dim nyp As Single = ny / ni
            Dim nzp As Single = nz / ni
            If nxp <> 0 Then j.AddToParamMult_DispX(Combo, nxp)
            If nyp <> 0 Then j.AddToParamMult_DispY(Combo, nyp)
            If nzp <> 0 Then j.AddToParamMult_DispZ(Combo, nzp)
        Next
        Direction.Assign(nx, ny, nz)
    End Sub

    ''' <summary>
    ''' Turns this parameter into a combination and appends p; CombinationType is set separately,
    ''' and SetData accepts only SRSS with plain members.
    ''' </summary>
    Public Sub AddToCombination(ByVal p As ElementGroupResponseParameter)
        ParameterType = ParameterTypeEnum.Combination
        If ToCombine Is Nothing Then
            ToCombine = New ElementGroupResponseParameterCollection
        End If
        ToCombine.Add(p)
    End Sub

    ''' <summary>
    ''' Rebuilds columns and rows: a plain parameter lists each ParamMult term, while a combination
    ''' lists member names with the combination type beside the first. Any other type raises error
    ''' 200.
    ''' </summary>
    Public Sub ShowInListView(ByVal lw As System.Windows.Forms.ListView)
        Dim i As Integer
        lw.Items.Clear()
        lw.Columns.Clear()

        Select Case ParameterType
            Case ParameterTypeEnum.Parameter
                lw.Columns.Add(lang3dm.Language.GetFromDictionary("ElementGroupResponseParameter", "ElementGroupResponseParameter_Msg001"), -1, System.Windows.Forms.HorizontalAlignment.Left)
                lw.Columns.Add(lang3dm.Language.GetFromDictionary("ElementGroupResponseParameter", "ElementGroupResponseParameter_Msg002"), -1, System.Windows.Forms.HorizontalAlignment.Left)
                lw.Columns.Add(lang3dm.Language.GetFromDictionary("ElementGroupResponseParameter", "ElementGroupResponseParameter_Msg003"), -1, System.Windows.Forms.HorizontalAlignment.Left)
                lw.Columns.Add(lang3dm.Language.GetFromDictionary("ElementGroupResponseParameter", "ElementGroupResponseParameter_Msg004"), -1, System.Windows.Forms.HorizontalAlignment.Left)
                lw.Columns.Add(lang3dm.Language.GetFromDictionary("ElementGroupResponseParameter", "ElementGroupResponseParameter_Msg005"), -1, System.Windows.Forms.HorizontalAlignment.Left)

                For Each p As ParamMult In Combo
                    p.AddToListView(lw, Nothing)
                Next

            Case ParameterTypeEnum.Combination
                lw.Columns.Add(lang3dm.Language.GetFromDictionary("ElementGroupResponseParameter", "ElementGroupResponseParameter_Msg006"), -1, System.Windows.Forms.HorizontalAlignment.Left)
                lw.Columns.Add(lang3dm.Language.GetFromDictionary("ElementGroupResponseParameter", "ElementGroupResponseParameter_Msg007"), -1, System.Windows.Forms.HorizontalAlignment.Left)
                If ToCombine.Count > 0 Then
                    With lw.Items.Add(ToCombine.ElementGroupResponseParameterCollection(0).Name)
                        .ImageIndex = 7
                        ' CStr on the enum gives its numeric value, not its name.
                        .SubItems.Add(CStr(CombinationType))
                    End With
                End If

                For i = 1 To ToCombine.Count - 1
                    lw.Items.Add(ToCombine.ElementGroupResponseParameterCollection(i).Name).ImageIndex = 7
                Next

            Case Else
                Error 200
        End Select

        ' A width of -2 makes WinForms size each column to its header text once the rows are in.
        For i = 0 To lw.Columns.Count - 1
            lw.Columns(i).Width = -2
        Next

    End Sub

    ''' <summary>
    ''' Works like ShowInListView but passes the analysis step so each term can show its value. A
    ''' combination has no value display: it only shows a message and leaves the cleared list view
    ''' empty.
    ''' </summary>
    Public Sub ShowInListViewWithValues(ByVal lw As System.Windows.Forms.ListView, ByVal An As AnStep)
        Dim i As Integer
        lw.Items.Clear()
        lw.Columns.Clear()

        Select Case ParameterType
            Case ParameterTypeEnum.Parameter
                lw.Columns.Add(lang3dm.Language.GetFromDictionary("ElementGroupResponseParameter", "ElementGroupResponseParameter_Msg008"), -1, System.Windows.Forms.HorizontalAlignment.Left)
                lw.Columns.Add(lang3dm.Language.GetFromDictionary("ElementGroupResponseParameter", "ElementGroupResponseParameter_Msg009"), -1, System.Windows.Forms.HorizontalAlignment.Left)
                lw.Columns.Add(lang3dm.Language.GetFromDictionary("ElementGroupResponseParameter", "ElementGroupResponseParameter_Msg010"), -1, System.Windows.Forms.HorizontalAlignment.Left)
                lw.Columns.Add(lang3dm.Language.GetFromDictionary("ElementGroupResponseParameter", "ElementGroupResponseParameter_Msg011"), -1, System.Windows.Forms.HorizontalAlignment.Left)
                lw.Columns.Add(lang3dm.Language.GetFromDictionary("ElementGroupResponseParameter", "ElementGroupResponseParameter_Msg012"), -1, System.Windows.Forms.HorizontalAlignment.Left)
                lw.Columns.Add(lang3dm.Language.GetFromDictionary("ElementGroupResponseParameter", "ElementGroupResponseParameter_Msg013"), -1, System.Windows.Forms.HorizontalAlignment.Left)
                lw.Columns.Add(lang3dm.Language.GetFromDictionary("ElementGroupResponseParameter", "ElementGroupResponseParameter_Msg014"), -1, System.Windows.Forms.HorizontalAlignment.Left)

                For Each p As ParamMult In Combo
                    p.AddToListView(lw, An)
                Next

            Case ParameterTypeEnum.Combination
                ThemeManagementUI.ShowMessage.CustomBoxMsgs("ElementGroupResponseParameter_nodispfunction", vbExclamation, "3DMacro")

            Case Else
                Error 200
        End Select

        For i = 0 To lw.Columns.Count - 1
            lw.Columns(i).Width = -2
        Next

    End Sub

End Class

''' <summary>
''' Typed list of response parameters; Remove shows a localized message and changes nothing for an
''' out-of-range index.
''' </summary>
Public Class ElementGroupResponseParameterCollection
    Inherits ElementCollectionBase

    Public Sub New()
    End Sub

    Public Sub Add(ByVal rp As ElementGroupResponseParameter)
        List.Add(rp)
    End Sub

    Public Sub Remove(ByVal index As Integer)
        If index > Count - 1 Or index < 0 Then
            ThemeManagementUI.ShowMessage.MessageBox(lang3dm.Language.GetFromDictionary("ElementGroupResponseParameterCollection", "ElementGroupResponseParameterCollection_Msg001"), "3DMacro", MessageBoxButtons.OK)
        Else
            List.RemoveAt(index)
        End If
    End Sub

    Default Public Property ElementGroupResponseParameterCollection(ByVal index As Integer) As ElementGroupResponseParameter
        Get
            ElementGroupResponseParameterCollection = CType(List(index), ElementGroupResponseParameter)
        End Get
        Set(ByVal Value As ElementGroupResponseParameter)
            List(index) = Value
        End Set
    End Property

End Class

''' <summary>
''' Holds the ordered parameters for one group; their order defines the id used by GetParameterName
''' and by the response's GetDataListFromID.
''' </summary>
Public Class ElementGroupResponseScheme
    Inherits ElementResponseScheme
    Public ResponseParameters As ElementGroupResponseParameterCollection
    Public Group As ElementGroup

    Public Sub New(ByVal m As Model, ByVal gr As ElementGroup)
        ResponseParameters = New ElementGroupResponseParameterCollection
        model = m
        Group = gr
        ' A group scheme has no built-in parameters or wizard graphs; everything comes from
        ' ResponseParameters.
        nBuiltInParameters = 0
        nWizardGraphs = 0
    End Sub

    Public Sub AddParameter(ByVal parameter As ElementGroupResponseParameter)
        ResponseParameters.Add(parameter)
    End Sub

    Public Overrides Function GetParameterName(ByVal id As Integer, ByVal subid As Integer, ByVal Mode As Integer, ByVal Customize As Element) As String
        GetParameterName = GetParameterNameForGroup(id)
    End Function

    ''' <summary>
    ''' Group parameters never have sub-parameters.
    ''' </summary>
    Public Overrides Function GetSubParametersNo(ByVal id As Integer, ByVal Customize As Element) As Integer
        GetSubParametersNo = 0
    End Function

    Private Function GetParameterNameForGroup(ByVal id As Integer) As String
        GetParameterNameForGroup = ResponseParameters.ElementGroupResponseParameterCollection(id).Name
    End Function

    ''' <summary>
    ''' When dir is given, lists only parameters whose Direction matches it through IsEqual with
    ''' tolerance 0.1; each node's tag carries the group and the parameter for later lookup.
    ''' </summary>
    Public Sub FillWithElementGroupParameters(ByVal tn As System.Windows.Forms.TreeNode, Optional ByVal dir As BaseLyr.Vector3F = Nothing)
        tn.Nodes.Clear()
        Dim rp As ElementGroupResponseParameter
        For Each rp In ResponseParameters
            If dir Is Nothing OrElse rp.Direction.IsEqual(dir, 0.1F) Then
                With tn.Nodes.Add(rp.Name)
                    .ImageIndex = 7
                    .SelectedImageIndex = 7
                    .Tag = New TreeNodeTag(New GroupParamTag(Group, rp), rp.Name)
                End With
            End If
        Next
    End Sub

    Public Overrides Sub FillComboWithParameters(ByVal cb As System.Windows.Forms.ComboBox, ByVal Customize As Object)
        Dim rp As ElementGroupResponseParameter
        cb.Items.Clear()
        For Each rp In ResponseParameters
            cb.Items.Add(rp.Name)
        Next
    End Sub

    ''' <summary>
    ''' Returns the first parameter with exactly this name, or Nothing.
    ''' </summary>
    Public Function FindParameter(ByVal name As String) As ElementGroupResponseParameter
        Dim rp As ElementGroupResponseParameter
        For Each rp In ResponseParameters
            If rp.Name = name Then
                FindParameter = rp
                Exit Function
            End If
        Next
        FindParameter = Nothing
    End Function

    ''' <summary>
    ''' Returns the position of this exact object by reference, or -1; the position is the id used
    ''' to index the response arrays.
    ''' </summary>
    Public Function FindParameter(ByVal par As ElementGroupResponseParameter) As Integer
        Dim i As Integer
        For i = 0 To ResponseParameters.Count - 1
            If ResponseParameters.ElementGroupResponseParameterCollection(i) Is par Then
                FindParameter = i
                Exit Function
            End If
        Next
        FindParameter = -1
    End Function

End Class
