' Builds and groups wall strips, picks the out-of-plane fundamental period T1, measures building
' height, removes checkers and sets up wind and terrain-thrust loads for the model. UpdateStrips
' rebuilds the Strips collection from each wall's traces. ProcessStripLinks then assigns GroupID
' values and finishes by calling GenerateStripsUserID, so user IDs always reflect the latest
' grouping. GetT1Interval uses GetBuildingHeight or GetPushoverT1 depending on OutOfPlaneT1, and
' PushoverT1NotAvailable may change that mode on the model. Setting BlockLevel flags
' MustProcessSections, and strips are only rebuilt while BlockLevel is None.
Imports System.Windows.Forms.Form
Imports System.Math
Imports BaseLyr.UtilBase
Imports BelleLio
Imports BaseLyr
Imports lang3dm
Imports ThemeManagementUI.ShowMessage
Imports BaseLyr.BaseMain
Imports ThemeManagementUI


Partial Public Class Model

    Public Function GetDataFileUniqueName() As String

        ' Str puts a leading space before non-negative numbers, which Trim removes; the date and
        ' time fields are joined with no padding or separators, down to milliseconds.
        Dim fname = "3dm" & Trim(Str(Now.Year)) & Trim(Str(Now.Month)) & Trim(Str(Now.Day)) & Trim(Str(Now.Hour)) & Trim(Str(Now.Minute)) & Trim(Str(Now.Second)) & Trim(Str(Now.Millisecond)) & ".tmp"
        Return fname

    End Function

    ''' <summary>
    ''' Scans every panel of every wall and returns True at the first one whose overriding features
    ''' both enable CAM and carry a CAM object; Stru6 always reports False.
    ''' </summary>
    Public Function CAMUsed() As Boolean

        Dim w As Surface
        Dim p As Panel
        If ThisSoftware = SoftwareEnum.Stru6 Then Return False


        For Each w In Elements.Walls
            For Each p In w.Elements.Panels
                If p.OverridingFeatures IsNot Nothing AndAlso p.OverridingFeatures.OverrideCAM AndAlso p.OverridingFeatures.CAM IsNot Nothing Then
                    Return True
                End If
            Next

        Next

        Return False
    End Function

    ''' <summary>
    ''' Same scan as CAMUsed, but for overridden fibers.
    ''' </summary>
    Public Function FiberUsed() As Boolean

        Dim w As Surface
        Dim p As Panel
        If ThisSoftware = SoftwareEnum.Stru6 Then Return False


        For Each w In Elements.Walls
            For Each p In w.Elements.Panels
                If p.OverridingFeatures IsNot Nothing AndAlso p.OverridingFeatures.OverrideFibers AndAlso p.OverridingFeatures.Fibers IsNot Nothing Then
                    Return True
                End If
            Next

        Next

        Return False
    End Function

    Public Function GetLCString(LC As Integer) As String

        Dim fc As Single
        ' The confidence factor comes from the current regulation for this load case, with the
        ' second and third arguments fixed at False and 0.
        fc = Regulations.RegulationCollection(CurrentRegulation).GetConfidenceFactor(LC, False, 0.0!)


        ' Str always writes a period as the decimal separator, so the label does not depend on the
        ' culture, for example "LC-2 (FC = 1.35)".
        Return "LC-" & Trim(Str(LC)) & " (FC = " & Trim(Str(fc)) & ")"

    End Function

    ''' <summary>
    ''' Fills T1min and T1max from one of three sources chosen by OutOfPlaneT1 and returns False
    ''' only when pushover T1 was requested but is not available. In the assigned and estimated
    ''' modes both bounds get the same value.
    ''' </summary>
    Public Function GetT1Interval(ByRef T1min As Single, ByRef T1max As Single, Optional ByVal Silent As Boolean = False) As Boolean

        Dim height As Single
        Dim Ct As Single

        height = GetBuildingHeight()

        If Me.OutOfPlaneT1 = OutOfPlaneT1Enum.Assigned Then
            T1min = Me.OutOfPlaneT1Assigned
            T1max = Me.OutOfPlaneT1Assigned
        ElseIf Me.OutOfPlaneT1 = OutOfPlaneT1Enum.Estimated Then
            ' 0.05 is the default, so structure types not listed below also use it.
            Ct = 0.05
            Select Case Me.BuildingStructure
                Case Model.BuildingStructureType.Masonry
                    Ct = 0.05
                Case Model.BuildingStructureType.Mixed
                    Ct = 0.05
                Case Model.BuildingStructureType.ReinforcedConcrete
                    Ct = 0.075
            End Select
            ' Example: height 1200 gives (12)^0.75 ≈ 6.447, so T1 ≈ 0.322 for masonry and ≈ 0.484
            ' for reinforced concrete. A NaN height from GetBuildingHeight carries through as a
            ' NaN T1.
            T1min = Ct * (height / 100) ^ 0.75
            T1max = Ct * (height / 100) ^ 0.75
        Else
            If GetPushoverT1(T1min, T1max) = T1FoundEnum.NotFound Then
                ' The fallback may ask the user and may switch OutOfPlaneT1 to Estimated; the call
                ' still returns False even when an estimated value is substituted.
                T1min = PushoverT1NotAvailable(Silent)
                T1max = T1min
                Return False
            End If
        End If

        Return True

    End Function

    ''' <summary>
    ''' Supplies a T1 value when pushover results are missing. Silent mode returns 0 without
    ''' prompting. Otherwise a Yes/No dialog decides between keeping pushover mode with a fixed 3.0
    ''' and switching permanently to the estimated formula.
    ''' </summary>
    Private Function PushoverT1NotAvailable(Optional ByVal Silent As Boolean = False) As Single

        Dim T1min As Single
        Dim T1max As Single

        If Silent Then Return 0.0!

        Dim s As String

        s = Language.GetFromDictionary("Model", "Model_Msg172") & vbNewLine &
        vbNewLine & Language.GetFromDictionary("Model", "Model_Msg173")

        If ShowMsg(s, MsgBoxStyle.Exclamation Or MsgBoxStyle.YesNo, "3DMacro", False, False, -1) = MsgBoxResult.No Then
            ' Answering No keeps the pushover mode, so the question is asked again on the next
            ' non-silent call.
            Me.OutOfPlaneT1 = OutOfPlaneT1Enum.FromPushover
            Return 3.0!
        Else
            OutOfPlaneT1 = OutOfPlaneT1Enum.Estimated
            ' Recursing with Silent:=True is bounded: in Estimated mode GetT1Interval never comes
            ' back here. Only T1min is used, since both bounds are equal in that mode.
            GetT1Interval(T1min, T1max, Silent:=True)
            Return T1min
        End If

    End Function

    ''' <summary>
    ''' Reports NotFound when block levels are not set, when the post-processor holds no pushover
    ''' sets, or when it cannot give a T1 range; only then are T1min and T1max left untouched.
    ''' </summary>
    Public Function GetPushoverT1(ByRef T1min As Single, ByRef T1max As Single) As T1FoundEnum

        If Me.BlockLevel = BlockLevels.None Then
            Return T1FoundEnum.NotFound
        End If

        If PostProcessor.GetPushsetsCount() < 1 Then
            Return T1FoundEnum.NotFound
        End If

        If Not PostProcessor.GetT1MinMax(T1min, T1max) Then
            Return T1FoundEnum.NotFound
        Else
            Return T1FoundEnum.Found
        End If

    End Function

    ''' <summary>
    ''' Rebuilds the Strips collection from scratch, so any earlier strips and their GroupID and
    ''' UserID values are discarded. ProcessStripLinks must run afterwards to group and name the new
    ''' strips.
    ''' </summary>
    Public Sub UpdateStrips()


        Dim w As Surface
        Dim tr As Trace
        Dim st As Strip
        Dim i As Integer
        Dim j As Integer

        Dim xmin As Single
        Dim xmax As Single
        Dim xOnMin As Single
        Dim xOnMax As Single


        ' Strips are only rebuilt while block levels are None; in any other state the existing
        ' collection is kept.
        If ThisSoftware = SoftwareEnum.Stru6 Then Exit Sub
        If Me.BlockLevel <> BlockLevels.None Then Exit Sub

        Strips = New StripCollection


        If 1 = 1 Then

            ' Strips never span walls: marks are reset per wall, and the inner search only looks
            ' at traces of the same wall.
            For Each w In Elements.Walls
                For Each tr In w.Traces
                    ' Clearing Marked and Strip first is required, because traces left from a
                    ' previous run would otherwise be skipped as already assigned.
                    tr.Marked = False
                    tr.Strip = Nothing
                Next

                For i = 0 To w.Traces.Count - 1
                    tr = w.Traces(i)
                    ' Greedy pass in trace order: each unmarked trace seeds a new strip, and later
                    ' unmarked traces join it when they correspond to that seed. Membership is
                    ' therefore tested against the seed only, not against the other members, so
                    ' the result depends on trace order.
                    If Not tr.Marked Then
                        st = New Strip(Me)
                        Strips.Add(st)
                        st.AddTrace(tr)
                        tr.Strip = st
                        tr.Marked = True

                        ' Starting at i + 1 is enough, because every earlier trace has already
                        ' been either seeded or claimed.
                        For j = i + 1 To w.Traces.Count - 1
                            If Not w.Traces(j).Marked AndAlso tr.CorrespondsTo(w.Traces(j)) Then
                                st.AddTrace(w.Traces(j))
                                w.Traces(j).Marked = True
                                w.Traces(j).Strip = st
                            End If
                        Next

                    End If
                Next

            Next

        Else
            For Each w In Elements.Walls
                For Each tr In w.Traces
                    tr.Marked = False
                    tr.Strip = Nothing
                Next

                If w.Id > 0 Then

                    Dim xOnMinList As New SortedList(Of Single, Single)
                    Dim successful As Boolean = False
                    For Each tr In w.Traces
                        successful = True
                        xmin = tr.Xmin
                        xmax = tr.Xmax
                        If xOnMinList.ContainsKey(xmin) Then
                            'SortedList is working as a HashTable, meaning 
                            'that if another value is added with the same Key,
                            'is just substituting the old one. But we want to check
                            'if the trace limits are within the basic 
                            'walls range
                            xOnMinList.Item(xmin) = Math.Max(xmax, xOnMinList.Item(xmin))
                        Else
                            xOnMinList.Add(xmin, xmax)
                        End If
                    Next
                    If successful = True Then
                        Dim TraceToMarkList As New List(Of Trace)
                        Dim TraceMarkedList As New List(Of Trace)
                        Dim NumberTraceToMarkList As Integer = 0
                        Dim NumberTraceMarkedList As Integer = 0
                        For i = 0 To xOnMinList.Count - 1
                            xOnMin = xOnMinList.Keys(i)
                            xOnMax = xOnMinList.Item(xOnMin)
                            For Each tr In w.Traces
                                'ill-posed traces must be linked only to the successive strips
                                xmin = tr.Xmin
                                xmax = tr.Xmax
                                If Not tr.Marked Then
                                    If Not TraceToMarkList.Contains(tr) Then
                                        If (xOnMin <= xmin And xOnMax >= xmax) Or
                                            (xmin < xOnMax And xmax > xOnMax) Then
                                            TraceToMarkList.Add(tr)
                                            NumberTraceToMarkList += 1
                                        End If
                                    End If
                                End If
                                If TraceToMarkList.Contains(tr) Then
                                    If Not TraceMarkedList.Contains(tr) Then
                                        If (xmax <= xOnMax) Then
                                            NumberTraceMarkedList += 1
                                            TraceMarkedList.Add(tr)
                                        End If
                                    End If
                                End If
                            Next

                            'Linking strips of successors traces
                            If NumberTraceToMarkList > 0 Then
                                If NumberTraceToMarkList = NumberTraceMarkedList Then
                                    st = New Strip(Me)
                                    Strips.Add(st)
                                    For Each tr In TraceToMarkList
                                        If Not tr.Marked Then
                                            st.AddTrace(tr)
                                            tr.Strip = st
                                            tr.Marked = True
                                        End If
                                    Next
                                    TraceToMarkList.Clear()
                                    TraceMarkedList.Clear()
                                    NumberTraceToMarkList = 0
                                    NumberTraceMarkedList = 0
                                End If
                            End If
                        Next
                        If TraceToMarkList.Count > 0 Then
                            Logger.Log("Error100 in Model.UpdateStrips()", DebugLevel.Error_, True)
                        End If

                    End If

                    For Each tr In w.Traces
                        If tr.Strip Is Nothing Then
                            Logger.Log("Error200 in Model.UpdateStrips()", DebugLevel.Error_, True)
                        End If
                    Next
                End If
            Next

        End If
    End Sub

    ''' <summary>
    ''' A GroupID of 0 means ungrouped, so two ungrouped strips are never treated as the same group.
    ''' </summary>
    Function SameGroup(ByVal st1 As Strip, ByVal st2 As Strip) As Boolean

        If st1.GroupID = 0 Then Return False
        If st2.GroupID = 0 Then Return False
        If st1.GroupID = st2.GroupID Then Return True

        Return False

    End Function

    ''' <summary>
    ''' Assigns GroupID values from a counter shared across all walls, so IDs are unique model-wide.
    ''' A linked wall becomes one group when forStressChecker is set or all foundations are at the
    ''' base level. Otherwise strips are grouped per level and then split into runs that touch along
    ''' x. An unlinked wall is one group for the stress checker and otherwise left at 0.
    ''' </summary>
    Sub ProcessStripLinks(Optional ByVal forStressChecker As Boolean = False)

        Dim GroupCounter As Integer
        Dim st As Strip
        Dim LevelCounter As Integer
        Dim ThereAreLevels As Boolean
        Dim foundStrip As Boolean
        Dim GroupCounter_Middle As Integer


        If ThisSoftware = SoftwareEnum.Stru6 Then Exit Sub
        If Me.Strips Is Nothing Then Exit Sub

        GroupCounter = 1

        ' Every strip is reset first, so strips that no rule below picks up stay ungrouped at 0.
        For Each st In Strips
            st.GroupID = 0
        Next

        ThereAreLevels = False

        For Each w As Wall In Elements.Walls
            For Each f0 As LineFoundation In w.Elements.LineFoundations
                ' Any line foundation more than 0.1 away from the base level means the model has
                ' staggered foundation levels.
                If Abs(f0.p0.y - Me.BaseLevel) > 0.1 Then
                    ThereAreLevels = True
                    Exit For
                End If
            Next
        Next


        For Each jf2 As Surface In Elements.Walls

            If jf2.Id > 0 Then

                If jf2.StripsWallLinked Then

                    If forStressChecker Or Not ThereAreLevels Then

                        For Each st In Strips
                            If st.Wall Is jf2 Then
                                st.GroupID = GroupCounter
                            End If
                        Next

                        GroupCounter += 1

                    Else

                        Dim level_y As Single
                        ' The loop runs to Levels.Count inclusive: index 0 stands for the base
                        ' level and index n for Levels(n - 1).
                        For LevelCounter = 0 To Me.Levels.Count
                            foundStrip = False

                            If LevelCounter > 0 Then
                                level_y = Levels(LevelCounter - 1).Level
                            Else
                                level_y = Me.BaseLevel
                            End If

                            For Each st In Strips
                                ' Only strips with a foundation lying within 0.01 of this level
                                ' are taken. Strips without a foundation, or at a height matching
                                ' no level, stay at 0. The counter advances only when a level
                                ' actually received strips.
                                If st.Wall Is jf2 AndAlso st.GroupID = 0 AndAlso st.Traces.GetFoundation() IsNot Nothing _
                                    AndAlso Abs(st.Traces.GetFoundation.p0.y - level_y) < 0.01 Then
                                    st.GroupID = GroupCounter
                                    foundStrip = True
                                End If
                            Next
                            If foundStrip Then
                                GroupCounter = GroupCounter + 1
                            End If
                        Next
                        GroupCounter_Middle = GroupCounter

                        Dim GroupIDs_Middle(0) As Integer

                        ' The split IDs start after every level group of this wall, so they cannot
                        ' collide with IDs still being processed.
                        Dim GroupCounter_start As Integer = GroupCounter

                        ' Group IDs of earlier walls are also visited, but the Where clause on the
                        ' wall leaves them out.
                        For GroupIndex As Integer = 1 To GroupCounter_start

                            ' Strips_List is a deferred LINQ query, so each Count or index access
                            ' evaluates it again against the current GroupID values.
                            Dim Strips_List = From x As Strip In Me.Strips _
                                              Where x.Wall Is jf2 AndAlso x.GroupID = GroupIndex _
                                              Order By x.Traces.GetFoundation.p0.x _
                                              Select x

                            If Strips_List.Count > 1 Then
                                ReDim GroupIDs_Middle(Strips_List.Count - 1)
                                GroupIDs_Middle(0) = Strips_List(0).GroupID

                                For j = 0 To Strips_List.Count - 1
                                    If j < Strips_List.Count - 1 Then
                                        ' A gap greater than 0.01 between one strip's foundation
                                        ' end and the next one's start opens a new group. Example:
                                        ' x ranges 0–300, 300–600 and 700–900 keep the first two
                                        ' in the original group and move the third to a new ID.
                                        If Abs(Strips_List(j).Traces.GetFoundation.p1.x - Strips_List(j + 1).Traces.GetFoundation.p0.x) > 0.01 Then
                                            GroupCounter_Middle += 1
                                            GroupIDs_Middle(j + 1) = GroupCounter_Middle
                                        Else
                                            GroupIDs_Middle(j + 1) = GroupIDs_Middle(j)
                                        End If
                                    End If
                                Next

                                ' Assigning from the end backwards matters because a strip whose
                                ' ID changes drops out of the re-evaluated query; going backwards
                                ' keeps the indices of the not-yet-assigned strips stable.
                                For i = GroupIDs_Middle.Count - 1 To 0 Step -1
                                    Strips_List(i).GroupID = GroupIDs_Middle(i)
                                Next

                            End If

                        Next
                        ' The next wall continues after the highest split ID used here.
                        GroupCounter = GroupCounter_Middle + 1
                    End If
                Else
                    If forStressChecker Then
                        For Each st In Strips
                            If st.Wall Is jf2 Then
                                st.GroupID = GroupCounter
                            End If
                        Next

                        GroupCounter += 1
                    Else
                        For Each st In Strips
                            If st.Wall Is jf2 Then
                                st.GroupID = 0
                            End If
                        Next
                    End If
                End If

            End If

        Next

        GenerateStripsUserID()

    End Sub

    ''' <summary>
    ''' Gives each strip of a wall a UserID of the form "&lt;wall Id&gt;.&lt;n&gt;". Each ungrouped
    ''' strip gets its own number, and all strips sharing a GroupID get the number of the first one.
    ''' Example: strips with groups 0, 7, 7, 0 on wall 4 become 4.1, 4.2, 4.2 and 4.3.
    ''' </summary>
    Sub GenerateStripsUserID()

        Dim BaseID As String
        Dim Strip_ID As Integer
        Dim st As Strip
        Dim i As Integer

        For Each w As Surface In Elements.Walls

            If w.ModelIndex > 0 Then

                BaseID = Trim(Str(w.Id)) & "."
                Strip_ID = 1

                For i = 0 To Strips.Count - 1
                    st = Strips(i)
                    If st.Wall Is w Then

                        If st.GroupID = 0 Then

                            st.UserID = BaseID & Trim(Str(Strip_ID))
                            Strip_ID += 1

                        ElseIf Not GroupNumberedBefore(i) Then

                            st.UserID = BaseID & Trim(Str(Strip_ID))
                            Strip_ID += 1

                            ' The copy is not filtered by wall, which relies on ProcessStripLinks
                            ' giving each wall its own GroupID values.
                            For j = i + 1 To Strips.Count - 1
                                If Strips(j).GroupID = st.GroupID Then
                                    Strips(j).UserID = st.UserID
                                End If
                            Next

                        End If
                    End If
                Next

            End If

        Next

    End Sub


    ''' <summary>
    ''' Linear scan of all earlier strips, so numbering is quadratic in the strip count.
    ''' </summary>
    Private Function GroupNumberedBefore(ByVal index As Integer) As Boolean

        For k As Integer = 0 To index - 1
            If Strips(k).GroupID = Strips(index).GroupID Then Return True
        Next

        Return False

    End Function

    Public Sub ProcessKinematicsCheckers()

        ' The kinematic checks are delegated to a FormsCheckers instance bound to the UI form and
        ' this model.
        Dim FormsChecker As New FormsCheckers(UIForm, Me, Nothing)
        FormsChecker.ProcessKinematicsCheckers()

    End Sub

    ''' <summary>
    ''' Returns the vertical extent (max minus min z) of the computational nodes of all panels,
    ''' quads, bodies and compound-body parts. It returns NaN as soon as any element has no
    ''' computational nodes, and 0 when there are no elements. The ymin and ymax variables hold z
    ''' values.
    ''' </summary>
    Public Function GetBuildingHeight() As Single

        Dim ymin As Single
        Dim ymax As Single
        Dim first As Boolean = True

        For Each jf2 As Surface In Elements.Walls
            For Each p As Panel In jf2.Elements.Panels
                If p.ComputationalNode Is Nothing Then Return Single.NaN
                ' The first node seen seeds both bounds, so no sentinel values are needed.
                If first Then
                    ymin = p.ComputationalNode(0).z
                    ymax = p.ComputationalNode(0).z
                    first = False
                End If
                ' Panels and quads are read as four-node elements, while bodies use their own
                ' nNodes.
                For i = 0 To 3
                    If p.ComputationalNode(i).z > ymax Then ymax = p.ComputationalNode(i).z
                    If p.ComputationalNode(i).z < ymin Then ymin = p.ComputationalNode(i).z
                Next
            Next

            For Each q As Quad In jf2.Elements.Quads
                If q.ComputationalNode Is Nothing Then Return Single.NaN
                If first Then
                    ymin = q.ComputationalNode(0).z
                    ymax = q.ComputationalNode(0).z
                    first = False
                End If
                For i = 0 To 3
                    If q.ComputationalNode(i).z > ymax Then ymax = q.ComputationalNode(i).z
                    If q.ComputationalNode(i).z < ymin Then ymin = q.ComputationalNode(i).z
                Next
            Next

            For Each b As Body In jf2.Elements.Bodies
                If b.ComputationalNode Is Nothing Then Return Single.NaN
                If first Then
                    ymin = b.ComputationalNode(0).z
                    ymax = b.ComputationalNode(0).z
                    first = False
                End If
                For i = 0 To b.nNodes - 1
                    If b.ComputationalNode(i).z > ymax Then ymax = b.ComputationalNode(i).z
                    If b.ComputationalNode(i).z < ymin Then ymin = b.ComputationalNode(i).z
                Next
            Next

            For Each cb As CompoundBody In jf2.Elements.CBodies
                For Each mb As SimpleBody In cb.Elements
                    If mb.ComputationalNode Is Nothing Then Return Single.NaN
                    If first Then
                        ymin = mb.ComputationalNode(0).z
                        ymax = mb.ComputationalNode(0).z
                        first = False
                    End If
                    For i = 0 To mb.nNodes - 1
                        If mb.ComputationalNode(i).z > ymax Then ymax = mb.ComputationalNode(i).z
                        If mb.ComputationalNode(i).z < ymin Then ymin = mb.ComputationalNode(i).z
                    Next
                Next
            Next

        Next

        Return ymax - ymin

    End Function

    ''' <summary>
    ''' Drops every wall's kinematic checkers and resets both out-of-plane check states, indices 0
    ''' and 1, of every trace to NotChecked.
    ''' </summary>
    Public Sub RemoveAllOutOfPlaneKinematicsChecks()

        For Each w As Surface In Me.Elements.Walls
            If w.KinematicsCheckers IsNot Nothing Then
                w.KinematicsCheckers = Nothing
            End If
            For Each tr As Trace In w.Traces
                tr(0) = Trace.OutOfPlaneCheckEnum.NotChecked
                tr(1) = Trace.OutOfPlaneCheckEnum.NotChecked
            Next
        Next

    End Sub

    Public Sub RemoveAllOutOfPlaneStressChecks()


        For Each w As Surface In Me.Elements.Walls

            If w.OOPStressCheckers IsNot Nothing Then
                ' The collection is cleared before the reference is dropped, so any other holder
                ' of the same list also sees it empty.
                w.OOPStressCheckers.Clear()
                w.OOPStressCheckers = Nothing
            End If

        Next

    End Sub

    ''' <summary>
    ''' Forwards the request to every frame of every wall; RemoveOnlyEnvelopes is passed through
    ''' unchanged.
    ''' </summary>
    Public Sub RemoveAllCheckers(Optional ByVal RemoveOnlyEnvelopes As Boolean = False)

        For Each w As Surface In Me.Elements.Walls
            For Each f1 As Frame In w.Elements.Frames
                f1.RemoveAllCheckers(RemoveOnlyEnvelopes)
            Next
        Next

    End Sub

    Public Property BlockLevel As BlockLevels
        Get
            Return BlockLevel_
        End Get
        Set(value As BlockLevels)
            ' Every assignment, even of the same value, marks sections for reprocessing.
            BlockLevel_ = value
            MustProcessSections = True
        End Set
    End Property

    ''' <summary>
    ''' Model-level pressures must be computed before each wall with ModelIndex &gt; 0 updates its
    ''' own loads from them.
    ''' </summary>
    Public Sub UpdateWindLoads()

        ComputeWindLoads()

        For Each w As Surface In Elements.Walls
            If w.ModelIndex > 0 Then
                w.UpdateWindLoads()
            End If
        Next

    End Sub

    Public Sub ComputeWindLoads()

        ' With no wind type in the current regulation, nothing is rebuilt and any previous wind
        ' area load stays in place.
        If Regulations.RegulationCollection(CurrentRegulation).WindType IsNot Nothing Then
            ' Each call replaces the wind area load with a new one holding a single item scaled by
            ' 1.0, then recomputes the pressures.
            Elements.WindPressureAreaLoad = New FLArea(Language.GetFromDictionary("Model", "Model_Msg174"), Me)
            Elements.WindPressureAreaLoad.Items.Add(New FLAreaItem(Language.GetFromDictionary("Model", "Model_Msg175"), Elements.WindPressureAreaLoad, Regulations.RegulationCollection(CurrentRegulation).WindType, False, 1.0!, False))
            Me.WindSettings.ComputeWindPressures()
        End If

    End Sub

    Public Sub InitTerrainThrustLoad()

        ' Same replacement pattern as the wind load, but with fixed names and no pressure
        ' computation.
        If Regulations.RegulationCollection(CurrentRegulation).TerrainThrustType IsNot Nothing Then
            Elements.TerrainThrustAreaLoad = New FLArea("TerrainThrust", Me)
            Elements.TerrainThrustAreaLoad.Items.Add(New FLAreaItem("TerrainThrust", Elements.TerrainThrustAreaLoad, Regulations.RegulationCollection(CurrentRegulation).TerrainThrustType, False, 1.0!, False))
        End If

    End Sub

    ''' <summary>
    ''' Interpolates the wind pressure at height z between the level bracket found by Levels.FindZ.
    ''' It returns 0 when wind is disabled or z falls outside the range of levels.
    ''' </summary>
    Public Function GetWindPressure(ByVal z As Single) As Single

        Dim LevelIndex As Integer
        Dim p0 As Single
        Dim z0 As Single
        Dim p1 As Single
        Dim z1 As Single

        If Not Me.WindSettings.Enabled Then Return 0.0!

        LevelIndex = Levels.FindZ(Me, z)

        If LevelIndex < 0 Then Return 0.0!
        If LevelIndex > Levels.Count - 1 Then Return 0.0!

        ' Index 0 uses the base level as the lower point; for example, index 2 uses Levels(1) and
        ' Levels(2).
        If LevelIndex = 0 Then
            p0 = BaseLevelWindPressure
            z0 = BaseLevel
        Else
            p0 = Levels(LevelIndex - 1).WindPressure
            z0 = Levels(LevelIndex - 1).Level
        End If

        p1 = Levels(LevelIndex).WindPressure
        z1 = Levels(LevelIndex).Level

        Return LinearY(z0, p0, z1, p1, z)

    End Function

End Class
