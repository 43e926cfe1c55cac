' Answers naming, icon, distance and usage questions about a model's elements, for callers that
' hold either a Model or its ModelElementManager. ModelElementSpec keeps a model and its element
' manager together, and ModelInfo builds on it. ModelInfo's constructors fill a localized message
' table once, and the type-name and spring-name lookups then read it by key. The usage queries
' walk a node's own element list, or each wall's element manager, to decide whether a node,
' material or section is still referenced. Area and volume totals come from the compound bodies of
' the first wall collection, and each body's area is recomputed before it is summed.
Imports lang3dm

''' <summary>
''' Base for helpers that query a model. Either constructor leaves Elements equal to the model's own
''' element manager, so subclasses can use either field interchangeably.
''' </summary>
Public MustInherit Class ModelElementSpec
    Public model As Model
    Public Elements As ModelElementManager
    ''' <summary>
    ''' Starting from the model, the manager is taken from m.Elements, so m must already have its
    ''' element manager.
    ''' </summary>
    Public Sub New(ByVal m As Model)
        Me.model = m
        Me.Elements = m.Elements
    End Sub

    ''' <summary>
    ''' Starting from the manager, the model is read back from elmgr.model, so the two fields still
    ''' point at the same model.
    ''' </summary>
    Public Sub New(ByVal elmgr As ModelElementManager)
        Me.model = elmgr.model
        Me.Elements = elmgr
    End Sub
End Class


Public Class ModelInfo
    Inherits ModelElementSpec
    ''' <summary>
    ''' Both constructors load the message table right away, because every text lookup below indexes
    ''' it and would fail on an empty table.
    ''' </summary>
    Sub New(ByVal m As Model)
        MyBase.New(m)
        InitDictionary()
    End Sub

    Sub New(ByVal elmgr As ModelElementManager)
        MyBase.New(elmgr)
        InitDictionary()
    End Sub

    ''' <summary>
    ''' Localized texts keyed by message id. Keys outside the two ranges loaded by InitDictionary
    ''' are absent, and an indexed read of a missing key throws KeyNotFoundException.
    ''' </summary>
    Private ModelInfo_Msgs As SortedList(Of String, String)
    Sub InitDictionary()
        'Inizializzazione Dizionario
        ModelInfo_Msgs = New SortedList(Of String, String)
        ' Keys are built by appending the number to a fixed prefix, so x = 16 gives
        ' "ModelInfo_Msg016" and x = 31 gives "ModelInfo_Msg031". This lines up with the
        ' three-digit ids used by the lookups below.
        For x = 16 To 31
            ModelInfo_Msgs.Add("ModelInfo_Msg0" & x.ToString, Language.GetFromDictionary("ModelInfo", "ModelInfo_Msg0" & x.ToString))
        Next
        ' The second range runs from "ModelInfo_Msg051" to "ModelInfo_Msg090". It does not overlap
        ' the first range, which matters because SortedList.Add throws on a duplicate key.
        For x = 51 To 90
            ModelInfo_Msgs.Add("ModelInfo_Msg0" & x.ToString, Language.GetFromDictionary("ModelInfo", "ModelInfo_Msg0" & x.ToString))
        Next
    End Sub

    ''' <summary>
    ''' Euclidean distance between two nodes. For example, (0,0,0) and (3,4,0) give Sqrt(9+16+0) =
    ''' 5. The Double from Math.Sqrt is narrowed to Single on return.
    ''' </summary>
    Public Function DistanceBetween(ByVal n1 As Node, ByVal n2 As Node) As Single
        Return Math.Sqrt((n1.x - n2.x) ^ 2 + (n1.y - n2.y) ^ 2 + (n1.z - n2.z) ^ 2)
    End Function

    ''' <summary>
    ''' Same formula, but the coordinates are read through GetCoords into locals, because a
    ''' LinearPoint does not expose x, y and z the way Node does.
    ''' </summary>
    Public Function DistanceBetween(ByVal p1 As LinearPoint, ByVal p2 As LinearPoint) As Single
        Dim x1, y1, z1, x2, y2, z2 As Single
        p1.GetCoords(x1, y1, z1)
        p2.GetCoords(x2, y2, z2)
        Return Math.Sqrt((x1 - x2) ^ 2 + (y1 - y2) ^ 2 + (z1 - z2) ^ 2)
    End Function

    ''' <summary>
    ''' Delegates to the DistanceBetween overload that matches the type returned by GetPoint, so the
    ''' arithmetic lives in one place.
    ''' </summary>
    Public Function DistanceBetween(ByVal p1 As PointOfElement, ByVal p2 As PointOfElement) As Single
        Return DistanceBetween(p1.GetPoint, p2.GetPoint)
    End Function

    ''' <summary>
    ''' With Code False, the result is the localized display name from the message table. With Code
    ''' True, it is a fixed English identifier. BEAM and FRAME share one result in both modes. A
    ''' type with no matching Case returns Nothing, and the two lists differ: BIWALL and
    ''' FOUNDATIONSIMBEAM have display names but no code identifier.
    ''' </summary>
    Public Function ElementTypeName(ByVal etype As Integer, Optional ByVal Code As Boolean = False) As String
        If Code = False Then
            Select Case etype
                Case elementType.NODE : Return ModelInfo_Msgs("ModelInfo_Msg016")
                Case elementType.JOINT : Return ModelInfo_Msgs("ModelInfo_Msg017")
                Case elementType.WALL : Return ModelInfo_Msgs("ModelInfo_Msg018")
                Case elementType.BIWALL : Return ModelInfo_Msgs("ModelInfo_Msg019")
                Case elementType.PANEL : Return ModelInfo_Msgs("ModelInfo_Msg020")
                Case elementType.QUAD : Return ModelInfo_Msgs("ModelInfo_Msg083")
                Case elementType.VERTEX : Return ModelInfo_Msgs("ModelInfo_Msg084")
                Case elementType.RIGID : Return ModelInfo_Msgs("ModelInfo_Msg021")
                Case elementType.SIMPLEBODY : Return ModelInfo_Msgs("ModelInfo_Msg022")
                Case elementType.COMPOUNDBODY : Return ModelInfo_Msgs("ModelInfo_Msg023")
                Case elementType.BEAM, elementType.FRAME : Return ModelInfo_Msgs("ModelInfo_Msg024")
                Case elementType.RESTRAINT : Return ModelInfo_Msgs("ModelInfo_Msg025")
                Case elementType.FOUNDATIONSIMBEAM : Return ModelInfo_Msgs("ModelInfo_Msg085")
                Case elementType.NLINK : Return ModelInfo_Msgs("ModelInfo_Msg086")
                Case elementType.FICTITIOUS : Return ModelInfo_Msgs("ModelInfo_Msg026")
                Case elementType.INTERFACE : Return ModelInfo_Msgs("ModelInfo_Msg027")
                Case elementType.SPRING : Return ModelInfo_Msgs("ModelInfo_Msg028")
                Case elementType.LOAD : Return ModelInfo_Msgs("ModelInfo_Msg029")
                Case elementType.LOADELEMENT : Return ModelInfo_Msgs("ModelInfo_Msg087")
                Case elementType.MATERIAL : Return ModelInfo_Msgs("ModelInfo_Msg030")
                Case elementType.FACE3D : Return ModelInfo_Msgs("ModelInfo_Msg088")
                Case elementType.GROUP : Return ModelInfo_Msgs("ModelInfo_Msg031")
            End Select
        Else
            Select Case etype
                Case elementType.NODE : Return "Node"
                Case elementType.JOINT : Return "Joint"
                Case elementType.WALL : Return "Wall"
                Case elementType.PANEL : Return "Panel"
                Case elementType.QUAD : Return "Quad"
                Case elementType.VERTEX : Return "Vertex"
                Case elementType.RIGID : Return "Rigid"
                Case elementType.BEAM, elementType.FRAME : Return "Frame"
                Case elementType.RESTRAINT : Return "Restraint"
                Case elementType.NLINK : Return "NLink"
                Case elementType.FICTITIOUS : Return "Corner"
                Case elementType.INTERFACE : Return "Interface"
                Case elementType.SPRING : Return "Spring"
                Case elementType.LOAD : Return "Load"
                Case elementType.LOADELEMENT : Return "LoadElement"
                Case elementType.MATERIAL : Return "Material"
                Case elementType.FACE3D : Return "3DFace"
                Case elementType.GROUP : Return "Group"
                Case elementType.SIMPLEBODY : Return "SimpleB"
                Case elementType.COMPOUNDBODY : Return "CompoundB"
            End Select
        End If
    End Function

    ''' <summary>
    ''' Picks the small icon for an element type, from the active custom theme when one is applied
    ''' and otherwise from the embedded resources. The two branches map the same types to the same
    ''' icon names. JOINT, BEAM, FICTITIOUS and SPRING return Nothing. Any type not listed raises
    ''' runtime error 200 instead of returning.
    ''' </summary>
    Public Function ElementTypeIcon(ByVal etype As Integer) As Image
        If ThemeManagementUI.ColorManagement.ApplyCustomTheme Then
            Dim tm As ThemeManagementUI.Theme = ThemeManagementUI.ColorManagement.Theme
            Select Case etype
                Case elementType.NODE : Return tm.sm_node
                Case elementType.MATERIAL : Return tm.sm_material
                Case elementType.SECTION : Return tm.sm_section
                Case elementType.JOINT : Return Nothing 'Non esiste
                Case elementType.WALL : Return tm.sm_wall
                Case elementType.PANEL : Return tm.sm_panel
                ' QUAD and VERTEX reuse the panel icon, and RIGID and SIMPLEBODY share the rigid
                ' icon, so there are fewer images than element types.
                Case elementType.QUAD : Return tm.sm_panel
                Case elementType.VERTEX : Return tm.sm_panel
                Case elementType.RIGID, elementType.SIMPLEBODY : Return tm.sm_rigid
                Case elementType.COMPOUNDBODY : Return tm.sm_compoundbody
                Case elementType.FRAME : Return tm.sm_frame
                Case elementType.BEAM : Return Nothing
                Case elementType.RESTRAINT : Return tm.sm_restranit
                Case elementType.FOUNDATIONSIMBEAM : Return tm.sm_foundation
                Case elementType.COLUMN : Return tm.sm_column
                Case elementType.NLINK : Return tm.sm_nlink
                Case elementType.FICTITIOUS : Return Nothing 'Non esiste
                Case elementType.INTERFACE : Return tm.sm_interface
                Case elementType.SPRING : Return Nothing 'Non esiste
                Case elementType.LOAD, elementType.LOADELEMENT, elementType.SEISMIC_RESPONSE_SPECTRUM, elementType.SLOPELOAD : Return tm.sm_load
                Case elementType.GROUP, elementType.AXIS : Return tm.sm_group
                Case Else
                    Error 200
            End Select
        Else
            Select Case etype
                Case elementType.NODE : Return My.Resources.sm_node
                Case elementType.MATERIAL : Return My.Resources.sm_material
                Case elementType.SECTION : Return My.Resources.sm_section
                Case elementType.JOINT : Return Nothing 'Non esiste
                Case elementType.WALL : Return My.Resources.sm_wall
                Case elementType.PANEL : Return My.Resources.sm_panel
                Case elementType.QUAD : Return My.Resources.sm_panel
                Case elementType.VERTEX : Return My.Resources.sm_panel
                Case elementType.RIGID, elementType.SIMPLEBODY : Return My.Resources.sm_rigid
                Case elementType.COMPOUNDBODY : Return My.Resources.sm_compoundbody
                Case elementType.FRAME : Return My.Resources.sm_frame
                Case elementType.BEAM : Return Nothing
                Case elementType.RESTRAINT : Return My.Resources.sm_restranit
                Case elementType.FOUNDATIONSIMBEAM : Return My.Resources.sm_foundation
                Case elementType.COLUMN : Return My.Resources.sm_column
                Case elementType.NLINK : Return My.Resources.sm_nlink
                Case elementType.FICTITIOUS : Return Nothing 'Non esiste
                Case elementType.INTERFACE : Return My.Resources.sm_interface
                Case elementType.SPRING : Return Nothing 'Non esiste
                Case elementType.LOAD, elementType.LOADELEMENT, elementType.SEISMIC_RESPONSE_SPECTRUM, elementType.SLOPELOAD : Return My.Resources.sm_load
                Case elementType.GROUP, elementType.AXIS : Return My.Resources.sm_group
                Case Else
                    Error 200
            End Select
        End If
    End Function

    ''' <summary>
    ''' Integer icon index per element type. Several types share an index, for example PANEL, QUAD,
    ''' VERTEX, FICTITIOUS and SPRING all give 0. Unlisted types raise runtime error 200, as
    ''' ElementTypeIcon does.
    ''' </summary>
    Public Function ElementTypeIconIndex(ByVal etype As Integer) As Integer
        Select Case etype
            Case elementType.MATERIAL : Return 10
            Case elementType.SECTION : Return 11
            Case elementType.NODE, elementType.JOINT : Return 5
            Case elementType.WALL : Return 9
            Case elementType.PANEL, elementType.QUAD, elementType.VERTEX : Return 0
            Case elementType.RIGID, elementType.SIMPLEBODY : Return 1
            Case elementType.COMPOUNDBODY : Return 14
            Case elementType.FRAME, elementType.BEAM : Return 2
            Case elementType.RESTRAINT : Return 3
            Case elementType.FOUNDATIONSIMBEAM : Return 17
            Case elementType.NLINK : Return 4
            Case elementType.FICTITIOUS : Return 0
            Case elementType.INTERFACE : Return 6
            Case elementType.SPRING : Return 0
            Case elementType.LOAD, elementType.LOADELEMENT : Return 12
            Case elementType.SEISMIC_RESPONSE_SPECTRUM : Return 16
            Case elementType.SLOPELOAD : Return 15
            Case elementType.GROUP, elementType.AXIS : Return 13
            Case Else
                Error 200
        End Select
    End Function

    ''' <summary>
    ''' Localized text for a spring type. For most out-of-plane, sliding and frame types, Name True
    ''' selects one message and Name False another. Diagonal, Transv0, Transv1 and Rotational ignore
    ''' Name. Any other value, including types added later, falls to Msg071.
    ''' </summary>
    Public Function SpringTypeString(ByVal st As Model.SpringType, Optional ByVal Name As Boolean = False)
        Select Case st
            Case Model.SpringType.Diagonal : Return ModelInfo_Msgs("ModelInfo_Msg051")
            Case Model.SpringType.Transv0 : Return ModelInfo_Msgs("ModelInfo_Msg052")
            Case Model.SpringType.Transv1 : Return ModelInfo_Msgs("ModelInfo_Msg053")
            Case Model.SpringType.TransvOut0
                If Name = True Then
                    Return ModelInfo_Msgs("ModelInfo_Msg054")
                Else
                    Return ModelInfo_Msgs("ModelInfo_Msg055")
                End If
            Case Model.SpringType.TransvOut1
                If Name = True Then
                    Return ModelInfo_Msgs("ModelInfo_Msg056")
                Else
                    Return ModelInfo_Msgs("ModelInfo_Msg057")
                End If
            Case Model.SpringType.Rotational : Return ModelInfo_Msgs("ModelInfo_Msg058")
            Case Model.SpringType.Sliding0
                If Name = True Then
                    Return ModelInfo_Msgs("ModelInfo_Msg059")
                Else
                    Return ModelInfo_Msgs("ModelInfo_Msg060")
                End If
            Case Model.SpringType.Sliding1
                If Name = True Then
                    Return ModelInfo_Msgs("ModelInfo_Msg061")
                Else
                    Return ModelInfo_Msgs("ModelInfo_Msg062")
                End If
            Case Model.SpringType.SlidingOut0
                If Name = True Then
                    Return ModelInfo_Msgs("ModelInfo_Msg063")
                Else
                    Return ModelInfo_Msgs("ModelInfo_Msg064")
                End If
            Case Model.SpringType.SlidingOut1
                If Name = True Then
                    Return ModelInfo_Msgs("ModelInfo_Msg065")
                Else
                    Return ModelInfo_Msgs("ModelInfo_Msg066")
                End If
            Case Model.SpringType.FrameAxial
                If Name = True Then
                    Return ModelInfo_Msgs("ModelInfo_Msg067")
                Else
                    Return ModelInfo_Msgs("ModelInfo_Msg068")
                End If
            ' The Name texts for FrameFlex1 and FrameFlex2 come from the second range (089, 090),
            ' while their other texts stay in the 069–070 block.
            Case Model.SpringType.FrameFlex1
                If Name = True Then
                    Return ModelInfo_Msgs("ModelInfo_Msg089")
                Else
                    Return ModelInfo_Msgs("ModelInfo_Msg069")
                End If
            Case Model.SpringType.FrameFlex2
                If Name = True Then
                    Return ModelInfo_Msgs("ModelInfo_Msg090")
                Else
                    Return ModelInfo_Msgs("ModelInfo_Msg070")
                End If
            Case Else : Return ModelInfo_Msgs("ModelInfo_Msg071")
        End Select
    End Function

    ''' <summary>
    ''' Group heading for a spring type. Only the diagonal, transverse, rotational and sliding types
    ''' have their own text. The frame spring types and anything else fall to Msg082.
    ''' </summary>
    Public Function SpringTypeGroupString(ByVal st As Model.SpringType)
        Select Case st
            Case Model.SpringType.Diagonal : Return ModelInfo_Msgs("ModelInfo_Msg072")
            Case Model.SpringType.Transv0 : Return ModelInfo_Msgs("ModelInfo_Msg073")
            Case Model.SpringType.Transv1 : Return ModelInfo_Msgs("ModelInfo_Msg074")
            Case Model.SpringType.TransvOut0 : Return ModelInfo_Msgs("ModelInfo_Msg075")
            Case Model.SpringType.TransvOut1 : Return ModelInfo_Msgs("ModelInfo_Msg076")
            Case Model.SpringType.Rotational : Return ModelInfo_Msgs("ModelInfo_Msg077")
            Case Model.SpringType.Sliding0 : Return ModelInfo_Msgs("ModelInfo_Msg078")
            Case Model.SpringType.Sliding1 : Return ModelInfo_Msgs("ModelInfo_Msg079")
            Case Model.SpringType.SlidingOut0 : Return ModelInfo_Msgs("ModelInfo_Msg080")
            Case Model.SpringType.SlidingOut1 : Return ModelInfo_Msgs("ModelInfo_Msg081")
            Case Else : Return ModelInfo_Msgs("ModelInfo_Msg082")
        End Select
    End Function

    ''' <summary>
    ''' A material counts as used if any frame section holds that exact instance, compared with Is
    ''' and not by value, or if any wall's element manager reports it. The scan stops at the first
    ''' match.
    ''' </summary>
    Public Function IsMaterialUsed(ByVal mat As SimpleMaterial) As Boolean
        'Controllo Frames
        For Each fs As Section In Elements.FrameSections
            If fs.Material Is mat Then Return True
            If fs.Material Is mat Then Return True
        Next
        For Each w As Surface In Elements.Walls
            If w.Elements.IsMaterialUsed(mat) Then Return True
        Next
        Return False
    End Function

    ''' <summary>
    ''' Only the walls' element managers are asked, so a section is reported as used only through
    ''' them. The scan stops at the first wall that reports it.
    ''' </summary>
    Public Function IsFrameSectionUsed(ByVal fs As Section) As Boolean
        For Each w As Surface In Elements.Walls
            If w.Elements.IsFrameSectionUsed(fs) Then Return True
        Next
        Return False
    End Function

    ''' <summary>
    ''' Returns the IsNodeUsed_ result, unless checkold is set. In that case it also asks every wall
    ''' directly and returns that answer instead, showing a critical debug message whenever the two
    ''' answers disagree. The per-wall call receives 0 as its third argument.
    ''' </summary>
    Public Function IsNodeUsed(ByVal n As Node, Optional ByVal Except As WallElement = Nothing, Optional ByVal IgnoreFloorMesh As Boolean = True, Optional ByVal ExcludeType As Integer = 0, Optional ByVal checkold As Boolean = False) As Boolean
        Dim used As Boolean = IsNodeUsed_(n, Except, IgnoreFloorMesh, ExcludeType)
        If checkold Then
            For Each w As Surface In Elements.Walls
                If w.IsNodeUsed(n, Except, 0, IgnoreFloorMesh, ExcludeType) Then
                    If Not used Then
                        ThemeManagementUI.ShowMessage.ShowMsg("Attenzione IsNodeUsed_Old<>IsNodeUsed_New! used=false; n = " & n.Id.ToString & "; (" & n.x.ToString & "; " & n.y.ToString & "; " & n.z.ToString & ").", MsgBoxStyle.Critical, "Debug")
                    End If
                    Return True
                End If
            Next
            If used Then
                ThemeManagementUI.ShowMessage.ShowMsg("Attenzione IsNodeUsed_Old<>IsNodeUsed_New! used=true", MsgBoxStyle.Critical, "Debug")
            End If
            Return False
        Else
            Return used
        End If
    End Function

    ''' <summary>
    ''' Decides usage from the node's own element list, without scanning walls. A null or empty list
    ''' gives False. A list whose only entry is Except also gives False. Otherwise the first entry
    ''' that survives the exclusions below makes the result True.
    ''' </summary>
    Public Function IsNodeUsed_(ByVal n As Node, Optional ByVal Except As WallElement = Nothing, Optional ByVal IgnoreFloorMesh As Boolean = True, Optional ByVal ExcludeType As Integer = 0) As Boolean
        If n.Elements Is Nothing OrElse n.Elements.Count = 0 Then
            Return False
        ElseIf n.Elements.Count = 1 AndAlso n.Elements.Contains(Except) Then
            Return False
        Else
            ' Entries that are not WallElement count as a use at once. Example: a list holding
            ' Except and one other WallElement whose Type differs from ExcludeType skips Except
            ' and returns True on the second entry.
            For Each el As Object In n.Elements
                If TypeOf el Is WallElement Then
                    If TypeOf el Is SimpleBody Then
                        Dim sb As SimpleBody = el
                        ' A SimpleBody is skipped when either body type is being excluded, or when
                        ' it, or the compound body that owns it, is Except. Removing a compound
                        ' body therefore does not count its own simple bodies as other users.
                        If ExcludeType = elementType.COMPOUNDBODY OrElse ExcludeType = elementType.SIMPLEBODY OrElse sb Is Except OrElse sb.CBody Is Except Then
                            Continue For
                        End If
                        ' With IgnoreFloorMesh, a simple body counts only if n is in its Node
                        ' list. A body that lists n among its elements but not among its nodes is
                        ' passed over.
                        If IgnoreFloorMesh Then
                            If Not CType(el, SimpleBody).Node.Contains(n) Then Continue For
                            Return True
                        End If
                        Return True
                    End If
                    If CType(el, WallElement).Type = ExcludeType OrElse el Is Except Then Continue For
                    Return True
                End If
                Return True
            Next
            Return False
        End If
    End Function

    ''' <summary>
    ''' Same cross-check pattern as IsNodeUsed, applied to computational nodes. With checkold set,
    ''' the answer from the walls wins and any disagreement is reported in a debug message.
    ''' </summary>
    Public Function IsComputationalNodeUsed(ByVal n As Node, Optional ByVal Except As WallElement = Nothing, Optional ByVal IgnoreFloorMesh As Boolean = True, Optional ByVal ExceptTypeAll As Integer = 0, Optional ByVal checkold As Boolean = False) As Boolean
        Dim used As Boolean = IsComputationalNodeUsed_(n, Except, IgnoreFloorMesh, ExceptTypeAll)
        If checkold Then
            For Each w As Surface In Elements.Walls
                If w.IsComputationalNodeUsed(n, Except, 0, IgnoreFloorMesh, ExceptTypeAll) Then
                    If Not used Then
                        ThemeManagementUI.ShowMessage.ShowMsg("Attenzione IsComputationalNodeUsed_Old<>IsComputationalNodeUsed_New! used=false", MsgBoxStyle.Critical, "Debug")
                    End If
                    Return True
                End If
            Next
            If used Then
                ThemeManagementUI.ShowMessage.ShowMsg("Attenzione IsComputationalNodeUsed_Old<>IsComputationalNodeUsed_New! used=true", MsgBoxStyle.Critical, "Debug")
            End If
            Return False
        Else
            Return used
        End If
    End Function

    ''' <summary>
    ''' Mirrors IsNodeUsed_ for computational nodes, with two differences. The SimpleBody membership
    ''' test reads ComputationalNode instead of Node. Every entry that is not a SimpleBody is cast
    ''' to WallElement without a type test, so the list is assumed to hold only wall elements,
    ''' because CType would throw on anything else.
    ''' </summary>
    Public Function IsComputationalNodeUsed_(ByVal cn As Node, Optional ByVal Except As WallElement = Nothing, Optional ByVal IgnoreFloorMesh As Boolean = True, Optional ByVal ExcludeType As Integer = 0) As Boolean
        If cn.Elements Is Nothing OrElse cn.Elements.Count = 0 Then
            Return False
        ElseIf cn.Elements.Count = 1 AndAlso cn.Elements.Contains(Except) Then
            Return False
        Else
            For Each el As Object In cn.Elements
                If TypeOf el Is SimpleBody Then
                    Dim sb As SimpleBody = el
                    If ExcludeType = elementType.COMPOUNDBODY OrElse ExcludeType = elementType.SIMPLEBODY OrElse sb Is Except OrElse sb.CBody Is Except Then
                        Continue For
                    End If
                    If IgnoreFloorMesh Then
                        If Not CType(el, SimpleBody).ComputationalNode.Contains(cn) Then Continue For
                        Return True
                    End If
                    Return True
                End If
                ' A non-body element counts unless its Type equals ExcludeType or it is Except
                ' itself.
                If CType(el, WallElement).Type <> ExcludeType AndAlso el IsNot Except Then Return True
            Next
            Return False
        End If
    End Function

    ''' <summary>
    ''' Collects the walls linked to a node, with no duplicates thanks to the Contains checks. Each
    ''' entry of Elements.Walls is taken as a Wall.
    ''' </summary>
    Public Function NodeAfferenceWalls(ByVal n As Node) As List(Of Wall)
        Dim walls As New List(Of Wall)
        For Each w As Wall In Elements.Walls
            ' The wall with Id 0 is not asked directly. Its frames that contain n and have a
            ' GeometryFrame contribute that geometry frame's AfferenceWalls instead.
            If w.Id = 0 Then
                For Each f As Frame In w.Elements.Frames
                    If f.Node.Contains(n) AndAlso f.GeometryFrame IsNot Nothing Then
                        For Each aw As Wall In f.GeometryFrame.AfferenceWalls
                            If Not walls.Contains(aw) Then walls.Add(aw)
                        Next
                    End If
                Next
            Else
                ' Any other wall is added when it reports the node as used.
                If w.IsNodeUsed(n) AndAlso Not walls.Contains(w) Then walls.Add(w)
            End If
        Next
        Return walls
    End Function

    ''' <summary>
    ''' Sums simple-body areas over every compound body of the first wall collection. CalculateArea
    ''' runs before each read, so an out-of-date Area is never added.
    ''' </summary>
    Public Function GetArea() As Single
        Dim area As Single = 0
        For Each cb As CompoundBody In model.Elements.Walls.WallCollection(0).Elements.CBodies
            For Each sb As SimpleBody In cb.Elements
                sb.CalculateArea()
                area += sb.Area
            Next
        Next
        Return area
    End Function

    ''' <summary>
    ''' Adds area times storey height for each simple body of the first wall collection. The height
    ''' is this floor's level minus the level below it. On the lowest floor, where LevelDown is
    ''' Nothing, the model's BaseLevel is used instead. Example: level 6 over level 3 gives h = 3,
    ''' so a body of area 20 adds 60.
    ''' </summary>
    Public Function GetVolume() As Single
        Dim volume As Single = 0
        Dim h As Single
        For Each cb As CompoundBody In model.Elements.Walls.WallCollection(0).Elements.CBodies
            ' LevelDown is called twice on the upper-floor path, once for the test and once for
            ' the subtraction.
            If cb.FloorLevel.LevelDown() Is Nothing Then
                h = cb.FloorLevel.Level - model.BaseLevel
            Else
                h = cb.FloorLevel.Level - cb.FloorLevel.LevelDown().Level
            End If
            For Each sb As SimpleBody In cb.Elements
                sb.CalculateArea()
                volume += sb.Area * h
            Next
        Next
        Return volume
    End Function

End Class
