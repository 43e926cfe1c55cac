' Records one interface element's response for a single step: per-parameter lists (ugdl, ugdlout,
' fgdl, fgdlout) and per-vertex displacement and force lists for four vertices, with helpers that
' read the spring responses. The arrays come into being in stages. AllocUGdl/AllocFGdl size the
' parameter arrays, AllocDisplacementParameters/AllocForceParameters create each list through
' Alloc, and only then can the Add and Rewind methods run. AddDisplacementParameters turns the raw
' parameters into vertex displacements through the interface object. The remaining functions
' derive section quantities from the transversal and sliding spring responses: axial force and
' moment, sliding limits, compressed and tensile extents, stress range, and a curvature bisection
' for resisting moment.
Option Strict Off
Imports System.Drawing
Public Class InterfaceResponse
    Inherits ElementResponseWithSprings
    'InPlaneDisplacement
    Public ugdl() As BaseLyr.NumericList
    ''' <summary>
    ''' Set by both AllocUGdl and AllocFGdl, so it holds the count from whichever ran last; the
    ''' allocation and loop code below sizes its work from the owner's NParamInPlane instead.
    ''' </summary>
    Public Nugdl As Integer
    Public fgdl() As BaseLyr.NumericList
    Public ugdlout() As BaseLyr.NumericList
    ''' <summary>
    ''' Out-of-plane counterpart of Nugdl, likewise overwritten by whichever Alloc*Gdl call ran
    ''' last.
    ''' </summary>
    Public NugdlOut As Integer
    Public fgdlout() As BaseLyr.NumericList
    ''' <summary>
    ''' Fixed at four slots (0..3), one per interface vertex; filled by Alloc ids 0, 1 and 2.
    ''' </summary>
    Public ux(3) As BaseLyr.NumericList
    Public uy(3) As BaseLyr.NumericList
    Public uz(3) As BaseLyr.NumericList
    ''' <summary>
    ''' Per-vertex force components, four slots each, filled by Alloc ids 3, 4 and 5.
    ''' </summary>
    Public Fx(3) As BaseLyr.NumericList
    Public Fy(3) As BaseLyr.NumericList
    Public Fz(3) As BaseLyr.NumericList
    ''' <summary>
    ''' Stores the step number passed to every SetNumericList call and the owning interface, which
    ''' later methods reach through Owner.GetAsInterface; no lists exist yet.
    ''' </summary>
    Public Sub New(ByVal n As Integer, ByVal e As _Interface)
        MyBase.New()
        nStep = n
        Owner = e
    End Sub
    ''' <summary>
    ''' ReDim (n) yields n+1 slots (0..n) and drops any lists already held. It must run before
    ''' AllocDisplacementParameters, because Alloc ids 6 and 8 index into these arrays.
    ''' </summary>
    Public Sub AllocUGdl(ByVal n As Integer, ByVal nfp As Integer)
        Nugdl = n
        NugdlOut = nfp
        ReDim ugdl(n)
        ReDim ugdlout(nfp)
    End Sub
    ''' <summary>
    ''' Same sizing rule as AllocUGdl for the force arrays; must precede AllocForceParameters so
    ''' that Alloc ids 7 and 9 have slots to fill.
    ''' </summary>
    Public Sub AllocFGdl(ByVal n As Integer, ByVal nfp As Integer)
        Nugdl = n
        NugdlOut = nfp
        ReDim fgdl(n)
        ReDim fgdlout(nfp)
    End Sub
    ''' <summary>
    ''' Maps a literal id 0..9 onto one array and a subid onto its slot, then hands that slot to
    ''' SetNumericList with the tag "Interface", the same id/subid and the step number. Any other id
    ''' does nothing. GetDataListFromID reads the same arrays through InterfaceResponseParameterId
    ''' members.
    ''' </summary>
    Public Sub Alloc(ByVal id As Integer, ByVal subid As Integer)
        Select Case id
            Case 0
                Call BaseLyr.NumericList.SetNumericList(ux(subid), "Interface", id, subid, nStep, False)
            Case 1
                Call BaseLyr.NumericList.SetNumericList(uy(subid), "Interface", id, subid, nStep, False)
            Case 2
                Call BaseLyr.NumericList.SetNumericList(uz(subid), "Interface", id, subid, nStep, False)
            Case 3
                Call BaseLyr.NumericList.SetNumericList(Fx(subid), "Interface", id, subid, nStep, False)
            Case 4
                Call BaseLyr.NumericList.SetNumericList(Fy(subid), "Interface", id, subid, nStep, False)
            Case 5
                Call BaseLyr.NumericList.SetNumericList(Fz(subid), "Interface", id, subid, nStep, False)
            Case 6
                Call BaseLyr.NumericList.SetNumericList(ugdl(subid), "Interface", id, subid, nStep, False)
            Case 7
                Call BaseLyr.NumericList.SetNumericList(fgdl(subid), "Interface", id, subid, nStep, False)
            Case 8
                Call BaseLyr.NumericList.SetNumericList(ugdlout(subid), "Interface", id, subid, nStep, False)
            Case 9
                Call BaseLyr.NumericList.SetNumericList(fgdlout(subid), "Interface", id, subid, nStep, False)
        End Select
    End Sub
    ''' <summary>
    ''' Fills the list view with the first stored value (Data(0)) of each response.
    ''' BeginUpdate/EndUpdate suppress redrawing while rows are cleared and added, and every row
    ''' uses image index 7 and the same colour pair.
    ''' </summary>
    Public Overrides Sub ShowStatus(ByVal n As Integer, ByVal lst As System.Windows.Forms.ListView, Optional ByVal Model As Model = Nothing)
        Dim c1 As Color = Color.AliceBlue
        Dim c2 As Color = Color.DarkBlue
        lst.BeginUpdate()
        lst.Items.Clear()
        Dim j As Integer
        For j = 0 To 3
            ' A vertex row appears only when all three component lists exist; a vertex with any
            ' missing list is silently skipped.
            If ux(j) IsNot Nothing And uy(j) IsNot Nothing And uz(j) IsNot Nothing Then
                ' Row label joins two dictionary messages with the vertex's ElementName, which
                ' appears twice.
                lst.Items.Add(lang3dm.Language.GetFromDictionary("InterfaceResponse", "InterfaceResponse_Msg001") + Owner.GetAsInterface.Vertex(j).ElementName + lang3dm.Language.GetFromDictionary("InterfaceResponse", "InterfaceResponse_Msg002") + Owner.GetAsInterface.Vertex(j).ElementName, 7)
                ' Only the first component is trimmed. Str prefixes non-negative numbers with a
                ' space, so values 1, 2, 3 display as "(1, 2, 3)".
                lst.Items.Item(lst.Items.Count - 1).SubItems.Add("(" + Trim(Str(ux(j).Data(0))) + "," + Str(uy(j).Data(0)) + "," + Str(uz(j).Data(0)) + ")")
                lst.Items.Item(lst.Items.Count - 1).BackColor = c1
                lst.Items.Item(lst.Items.Count - 1).ForeColor = c2
            End If
        Next
        For j = 0 To 3
            If Fx(j) IsNot Nothing And Fy(j) IsNot Nothing And Fz(j) IsNot Nothing Then
                lst.Items.Add(lang3dm.Language.GetFromDictionary("InterfaceResponse", "InterfaceResponse_Msg003") + Owner.GetAsInterface.Vertex(j).ElementName + lang3dm.Language.GetFromDictionary("InterfaceResponse", "InterfaceResponse_Msg004") + Owner.GetAsInterface.Vertex(j).ElementName, 7)
                lst.Items.Item(lst.Items.Count - 1).SubItems.Add("(" + Trim(Str(Fx(j).Data(0))) + "," + Str(Fy(j).Data(0)) + "," + Str(Fz(j).Data(0)) + ")")
                lst.Items.Item(lst.Items.Count - 1).BackColor = c1
                lst.Items.Item(lst.Items.Count - 1).ForeColor = c2
            End If
        Next
        ' One Nothing check on ugdl guards both loops. ugdlout is indexed inside the second loop
        ' on the assumption that it was allocated alongside, with counts taken from the owner
        ' rather than Nugdl/NugdlOut.
        If ugdl IsNot Nothing Then
            For j = 0 To Owner.GetAsInterface.NParamInPlane - 1
                If ugdl(j) IsNot Nothing Then
                    lst.Items.Add(lang3dm.Language.GetFromDictionary("InterfaceResponse", "InterfaceResponse_Msg005") + Trim(Str(j + 1)), 7)
                    lst.Items.Item(lst.Items.Count - 1).SubItems.Add(Trim(Str(ugdl(j).Data(0))))
                    lst.Items.Item(lst.Items.Count - 1).BackColor = c1
                    lst.Items.Item(lst.Items.Count - 1).ForeColor = c2
                End If
            Next
            For j = 0 To Owner.GetAsInterface.NParamOutPlane - 1
                If ugdlout(j) IsNot Nothing Then
                    lst.Items.Add(lang3dm.Language.GetFromDictionary("InterfaceResponse", "InterfaceResponse_Msg006") + Trim(Str(j + 1)), 7)
                    lst.Items.Item(lst.Items.Count - 1).SubItems.Add(Trim(Str(ugdlout(j).Data(0))))
                    lst.Items.Item(lst.Items.Count - 1).BackColor = c1
                    lst.Items.Item(lst.Items.Count - 1).ForeColor = c2
                End If
            Next
        End If
        ' Walks a fixed six slots of fgdl, not the owner's parameter count, showing only those
        ' that hold a list.
        If fgdl IsNot Nothing Then
            For j = 0 To 5
                If fgdl(j) IsNot Nothing Then
                    lst.Items.Add(lang3dm.Language.GetFromDictionary("InterfaceResponse", "InterfaceResponse_Msg007") + Trim(Str(j + 1)), 7)
                    lst.Items.Item(lst.Items.Count - 1).SubItems.Add(Trim(Str(fgdl(j).Data(0))))
                    lst.Items.Item(lst.Items.Count - 1).BackColor = c1
                    lst.Items.Item(lst.Items.Count - 1).ForeColor = c2
                End If
            Next
        End If
        lst.EndUpdate()
    End Sub
    ''' <summary>
    ''' An id outside the ten cases leaves the function result unassigned, so the caller gets
    ''' Nothing.
    ''' </summary>
    Public Overrides Function GetDataListFromID(ByVal id As Integer, ByVal subid As Integer) As BaseLyr.DataList
        Select Case id
            Case InterfaceResponseParameterId.ux
                GetDataListFromID = ux(subid)
            Case InterfaceResponseParameterId.uy
                GetDataListFromID = uy(subid)
            Case InterfaceResponseParameterId.uz
                GetDataListFromID = uz(subid)
            Case InterfaceResponseParameterId.Fx
                GetDataListFromID = Fx(subid)
            Case InterfaceResponseParameterId.Fy
                GetDataListFromID = Fy(subid)
            Case InterfaceResponseParameterId.Fz
                GetDataListFromID = Fz(subid)
            Case InterfaceResponseParameterId.ugdl
                GetDataListFromID = ugdl(subid)
            Case InterfaceResponseParameterId.fgdl
                GetDataListFromID = fgdl(subid)
            Case InterfaceResponseParameterId.ugdlout
                GetDataListFromID = ugdlout(subid)
            Case InterfaceResponseParameterId.fgdlout
                GetDataListFromID = fgdlout(subid)
        End Select
    End Function
    ''' <summary>
    ''' Moves every displacement-side list to position pos via SetPos. Each list must already exist,
    ''' which AllocDisplacementParameters guarantees.
    ''' </summary>
    Public Sub RewindDisplacementParameters(ByVal pos As Integer)
        Dim i As Integer
        For i = 0 To Owner.GetAsInterface.NParamInPlane - 1
            ugdl(i).SetPos(pos)
        Next
        For i = 0 To Owner.GetAsInterface.NParamOutPlane - 1
            ugdlout(i).SetPos(pos)
        Next
        For i = 0 To 3
            ux(i).SetPos(pos)
            uy(i).SetPos(pos)
            uz(i).SetPos(pos)
        Next
    End Sub
    ''' <summary>
    ''' Force-side twin of RewindDisplacementParameters; it needs AllocForceParameters to have run
    ''' first.
    ''' </summary>
    Public Sub RewindForceParameters(ByVal pos As Integer)
        Dim i As Integer
        For i = 0 To Owner.GetAsInterface.NParamInPlane - 1
            fgdl(i).SetPos(pos)
        Next
        For i = 0 To Owner.GetAsInterface.NParamOutPlane - 1
            fgdlout(i).SetPos(pos)
        Next
        For i = 0 To 3
            Fx(i).SetPos(pos)
            Fy(i).SetPos(pos)
            Fz(i).SetPos(pos)
        Next
    End Sub
    ''' <summary>
    ''' Creates one list per in-plane parameter (id 6), per out-of-plane parameter (id 8) and per
    ''' vertex component (ids 0–2). Counts come from the owner, so AllocUGdl must have sized
    ''' ugdl/ugdlout to at least those counts.
    ''' </summary>
    Public Sub AllocDisplacementParameters()
        Dim i As Integer
        For i = 0 To Owner.GetAsInterface.NParamInPlane - 1
            Me.Alloc(6, i)
        Next
        For i = 0 To Owner.GetAsInterface.NParamOutPlane - 1
            Me.Alloc(8, i)
        Next
        For i = 0 To 3
            Me.Alloc(0, i)
            Me.Alloc(1, i)
            Me.Alloc(2, i)
        Next
    End Sub
    ''' <summary>
    ''' Force-side allocation using ids 7, 9 and 3–5; the arrays must already be sized by AllocFGdl.
    ''' </summary>
    Public Sub AllocForceParameters()
        Dim i As Integer
        For i = 0 To Owner.GetAsInterface.NParamInPlane - 1
            Me.Alloc(7, i)
        Next
        For i = 0 To Owner.GetAsInterface.NParamOutPlane - 1
            Me.Alloc(9, i)
        Next
        For i = 0 To 3
            Me.Alloc(3, i)
            Me.Alloc(4, i)
            Me.Alloc(5, i)
        Next
    End Sub
    ''' <summary>
    ''' Appends one value to every displacement list for the step. The raw parameters are stored
    ''' first; then InterfaceObject converts gdl into the four vertex displacements, and any
    ''' out-of-plane contribution is added component by component. For example, an in-plane x of 0.2
    ''' at vertex 0 plus an out-of-plane 0.05 stores 0.25 in ux(0).
    ''' </summary>
    Public Sub AddDisplacementParameters(ByVal InterfaceObject As _Interface, ByVal gdl() As Single, ByVal gdlout() As Single)
        Dim i As Integer
        Dim Vx_p(3) As Single, Vy_p(3) As Single, Vz_p(3) As Single
        Dim Vx_n(3) As Single, Vy_n(3) As Single, Vz_n(3) As Single
        For i = 0 To Owner.GetAsInterface.NParamInPlane - 1
            ugdl(i).Add(gdl(i))
        Next
        For i = 0 To Owner.GetAsInterface.NParamOutPlane - 1
            ugdlout(i).Add(gdlout(i))
        Next
        InterfaceObject.InPlaneDisplacementsFromGdl(gdl, Vx_p, Vy_p, Vz_p)
        ' With no out-of-plane parameters, the out-of-plane conversion is skipped and the vertex
        ' values are the in-plane ones alone.
        If Owner.GetAsInterface.NParamOutPlane > 0 Then
            InterfaceObject.OutPlaneDisplacementsFromGdl(gdlout, Vx_n, Vy_n, Vz_n)
            For i = 0 To 3
                Vx_p(i) += Vx_n(i)
                Vy_p(i) += Vy_n(i)
                Vz_p(i) += Vz_n(i)
            Next
        End If
        For i = 0 To 3
            ux(i).Add(Vx_p(i))
            uy(i).Add(Vy_p(i))
            uz(i).Add(Vz_p(i))
        Next
    End Sub
    ''' <summary>
    ''' This overload appends only to fgdl; fgdlout and the vertex force lists receive nothing from
    ''' it.
    ''' </summary>
    Public Sub AddForceParameters(ByVal InterfaceObject As _Interface, ByVal gdl() As Single)
        Dim Vx_p(3) As Single, Vy_p(3) As Single, Vz_p(3) As Single
        Dim Vx_n(3) As Single, Vy_n(3) As Single, Vz_n(3) As Single
        Dim i As Integer
        For i = 0 To Owner.GetAsInterface.NParamInPlane - 1
            fgdl(i).Add(gdl(i))
        Next
    End Sub
    ''' <summary>
    ''' Appends in-plane and out-of-plane force parameters; the vertex force lists Fx/Fy/Fz are not
    ''' touched here.
    ''' </summary>
    Public Sub AddForceParameters(ByVal InterfaceObject As _Interface, ByVal gdl() As Single, ByVal gdlout() As Single)
        Dim Vx_p(3) As Single, Vy_p(3) As Single, Vz_p(3) As Single
        Dim Vx_n(3) As Single, Vy_n(3) As Single, Vz_n(3) As Single
        Dim i As Integer
        For i = 0 To Owner.GetAsInterface.NParamInPlane - 1
            fgdl(i).Add(gdl(i))
        Next
        For i = 0 To Owner.GetAsInterface.NParamOutPlane - 1
            fgdlout(i).Add(gdlout(i))
        Next
    End Sub
    ''' <summary>
    ''' Takes the first strength of the sliding spring response: id 5 for side 0, or whenever there
    ''' is no SpringSliding1; id 8 otherwise. The sign flips when the interface and panel z axes
    ''' point apart, e.g. a scalar product of −0.7 returns −strength. Without a response, the result
    ''' is 0.
    ''' </summary>
    Public Function GetT(ByVal panel As Panel, ByVal int As InterfaceEdge, ByVal ElementIndex As Integer) As Single
        Dim sr As SpringResponse
        If ElementIndex = 0 Or Owner.GetAsInterface.SpringSliding1.Count = 0 Then
            sr = GetSpringResponse(5, 0)
        Else
            sr = GetSpringResponse(8, 0)
        End If
        If sr IsNot Nothing Then
            If int.Interf.GetReferenceSystem.DirZ.ScalarProduct(panel.GetReferenceSystem.DirZ) > 0 Then
                GetT = sr.Strength.Data(0)
            Else
                GetT = -sr.Strength.Data(0)
            End If
        Else
            GetT = 0
        End If
    End Function
    ''' <summary>
    ''' Same side selection as GetT, but the strength is returned without any orientation sign and
    ''' is 0 when there is no response.
    ''' </summary>
    Public Function GetTRestraint(ByVal restrain As Restraint, ByVal int As InterfaceEdge, ByVal ElementIndex As Integer) As Single
        Dim sr As SpringResponse
        If ElementIndex = 0 Or Owner.GetAsInterface.SpringSliding1.Count = 0 Then
            sr = GetSpringResponse(5, 0)
        Else
            sr = GetSpringResponse(8, 0)
        End If
        If sr Is Nothing Then Return 0.0F
        Return sr.Strength.Data(0)
    End Function
    ''' <summary>
    ''' Returns the sliding limits for the chosen side at the current analysis relative step. A
    ''' Coulomb spring supplies its Fyp/Fyn lists; any other model yields ±infinity (unbounded).
    ''' Both limits are 0 when no response exists.
    ''' </summary>
    Public Sub GetSlidingDomain(ByVal ElementIndex As Integer, ByRef Fyp As Single, ByRef Fyn As Single)
        Dim sr As SpringResponse, sp As Spring
        If ElementIndex = 0 Or Owner.GetAsInterface.SpringSliding1.Count = 0 Then
            sp = Owner.GetAsInterface.SpringSliding0.SpringCollection(0)
            sr = GetSpringResponse(5, 0)
        Else
            sp = Owner.GetAsInterface.SpringSliding1.SpringCollection(0)
            sr = GetSpringResponse(8, 0)
        End If
        If sr IsNot Nothing Then
            If sp.SpringModel = Spring.SpringModelType.Coulomb Then
                Fyp = sr.GetAsCoulomb.Fyp.Data(Owner.model.CurrentAn.AnRelativeStep)
                Fyn = sr.GetAsCoulomb.Fyn.Data(Owner.model.CurrentAn.AnRelativeStep)
            Else
                Fyp = Single.PositiveInfinity
                Fyn = Single.NegativeInfinity
            End If
        Else
            Fyp = 0
            Fyn = 0
        End If
    End Sub
    ''' <summary>
    ''' Returns the axial resultant N and sets M, the moment about point c. Each transversal spring
    ''' force effe acts along n at position r; the contribution to M is the part along Norm of the
    ''' cross product of effe·n and r−c. For example, effe = 10, with r−c perpendicular to n and of
    ''' length 2, and Norm perpendicular to both, adds ±20. Side 0 uses responses 2 and 3; the other
    ''' side uses 7 and 10.
    ''' </summary>
    Public Function GetNM(ByVal p As WallElement, ByVal j As Integer, ByVal c As BaseLyr.Vector3F, ByRef M As Single, ByVal ElementIndex As Integer, ByRef Norm As BaseLyr.Vector3F) As Single
        Dim effe As Single
        Dim i As Integer
        Dim v As New BaseLyr.Vector3F
        Dim r As BaseLyr.Vector3F
        Dim n As BaseLyr.Vector3F
        Dim _Interf As _Interface
        _Interf = Owner
        ' n is face j's exiting normal for face-type elements, or the restraint's normal toward
        ' this interface; any other type raises run-time error 200.
        If p.Type = ElementType.Panel Or p.Type = ElementType.Body Or p.Type = ElementType.SimpleBody Or p.Type = ElementType.Quad Then
            n = p.GetAsFaceElement.ExitingNormal(j)
        ElseIf p.Type = ElementType.RESTRAINT Then
            n = p.GetAsRestraint.NormalToward(Owner)
        Else
            Error 200
        End If
        If p.Type = ElementType.Panel Or p.Type = ElementType.Body Or p.Type = ElementType.SimpleBody Or p.Type = ElementType.Quad Then
            Norm = p.GetAsFaceElement.Normal
        ElseIf p.Type = ElementType.RESTRAINT Then
            ' For a restraint, Norm comes from whichever interface element is not the restraint
            ' itself.
            If _Interf.Element(0) Is p Then
                Norm = _Interf.Element(1).Normal
            Else
                Norm = _Interf.Element(0).Normal
            End If
        Else
            Error 200
        End If
        Dim p1 As New BaseLyr.Vector3F
        If ElementIndex = 0 Or _Interf.SpringsTransversal1.Count = 0 Then
            GetNM = 0
            M = 0
            For i = 0 To _Interf.SpringsTransversal0.Count - 1
                effe = GetSpringResponse(2, i).Strength.Data(0)
                GetNM += effe
                ' Spring positions are taken on Element(0) in both branches, so c must be
                ' expressed in the same frame.
                r = _Interf.SpringsTransversal0.SpringCollection(i).GetPointPosition(_Interf.Element(0), True)
                r.Subtr(c)
                v.Assign(n)
                v.Multiply(effe)
                p1.CrossProduct(v, r)
                M += p1.ScalarProduct(Norm)
            Next
            If _Interf.SpringsTransversalOut0.Count <> 0 Then
                For i = 0 To _Interf.SpringsTransversalOut0.Count - 1
                    effe = GetSpringResponse(3, i).Strength.Data(0)
                    GetNM += effe
                    r = _Interf.SpringsTransversalOut0.SpringCollection(i).GetPointPosition(_Interf.Element(0), True)
                    r.Subtr(c)
                    v.Assign(n)
                    v.Multiply(effe)
                    p1.CrossProduct(v, r)
                    M += p1.ScalarProduct(Norm)
                Next
            End If
        Else
            GetNM = 0
            M = 0
            For i = 0 To _Interf.SpringsTransversal1.Count - 1
                effe = GetSpringResponse(7, i).Strength.Data(0)
                GetNM += effe
                r = _Interf.SpringsTransversal1.SpringCollection(i).GetPointPosition(_Interf.Element(0), True)
                r.Subtr(c)
                v.Assign(n)
                v.Multiply(effe)
                p1.CrossProduct(v, r)
                M += p1.ScalarProduct(Norm)
            Next
            If _Interf.SpringsTransversalOut1.Count <> 0 Then
                For i = 0 To _Interf.SpringsTransversalOut1.Count - 1
                    effe = GetSpringResponse(10, i).Strength.Data(0)
                    GetNM += effe
                    r = _Interf.SpringsTransversalOut1.SpringCollection(i).GetPointPosition(_Interf.Element(0), True)
                    r.Subtr(c)
                    v.Assign(n)
                    v.Multiply(effe)
                    p1.CrossProduct(v, r)
                    M += p1.ScalarProduct(Norm)
                Next
            End If
        End If
    End Function
    ''' <summary>
    ''' Resisting moment for axial force N, given compressive strength fm and tensile strength fmt
    ''' over thickness t and length lp. After N is negated, Fc comes from fm·t·Fc − fmt·t·(lp−Fc) =
    ''' N. Example: fm = 2, fmt = 0, t = 0.3, lp = 1, input N = −0.3 gives Fc = 0.5 and Mrd = 0.075.
    ''' </summary>
    Public Function GetNMrd(ByVal p As FaceElement, ByVal N As Single, ByRef Mrd As Single) As Boolean
        Dim _Interf As _Interface
        _Interf = Owner
        Dim t As Single, lp As Single
        N = -N
        Dim MatMuraturaFE As MasonryMaterial = Nothing
        Dim MatMuraturaTmp As MasonryMaterial
        ' GetOneOfUs picks the preview material; otherwise the wall template's material is used. t
        ' and lp are then overwritten with the interface's own thickness and length, so the
        ' preview call does not decide them.
        MatMuraturaTmp = If(p.model.GetOneOfUs(),
                            p.model.Elements.preview_MasonryMaterial(p, MatMuraturaFE, t, lp, Nothing),
                            p.GetMasonryWallTemplate().MasonryMaterial)
        t = _Interf.GetThickness()
        lp = _Interf.GetLength()
        ' Without a material, the function returns False and leaves Mrd unchanged.
        If (MatMuraturaTmp IsNot Nothing) Then
            Dim fm As Single
            Dim fmt As Single
            ' Under GetOneOfUs, the _fmVer/_fmtVer values replace fm/fmt.
            fm = If(p.model.GetOneOfUs, MatMuraturaTmp._fmVer, MatMuraturaTmp.fm)
            fmt = If(p.model.GetOneOfUs, MatMuraturaTmp._fmtVer, MatMuraturaTmp.fmt)
            Dim Fc As Single
            Fc = (fmt * t * lp + N) / ((fm + fmt) * t)
            Mrd = Math.Abs(fm * t * Fc ^ 2 / 2 + N * (lp / 2 - Fc) + fmt * t * (lp - Fc) ^ 2 / 2)
            Return True
        Else
            Return False
        End If
    End Function
    ''' <summary>
    ''' Same closed form with strengths supplied by the caller; it always returns True.
    ''' </summary>
    Public Function GetNMrd(ByVal fm As Single, ByVal fmt As Single, ByVal N As Single, ByRef Mrd As Single) As Boolean
        Dim _Interf As _Interface
        _Interf = Owner
        N = -N
        Dim t As Single = _Interf.GetThickness()
        Dim lp As Single = _Interf.GetLength()
        Dim Fc As Single
        Fc = (fmt * t * lp + N) / ((fm + fmt) * t)
        Mrd = Math.Abs(fm * t * Fc ^ 2 / 2 + N * (lp / 2 - Fc) + fmt * t * (lp - Fc) ^ 2 / 2)
        Return True
    End Function
    ''' <summary>
    ''' Searches curvatures between CurvMin and CurvMax for the one whose trial axial force matches
    ''' N within 0.01, leaving in Mrd the moment of the last trial evaluated. If either end already
    ''' matches, it returns True at once. If N lies outside the range spanned by the two ends, Mrd
    ''' is set to 0 and False is returned.
    ''' </summary>
    Private Function GetTrialNMrdMain(ByVal Int As _Interface, ByVal Norm As BaseLyr.Vector3F, ByVal en As BaseLyr.Vector3F, ByVal c As BaseLyr.Vector3F, ByVal cEps As BaseLyr.Vector3F, ByVal Eps As Single, ByVal CurvMin As Single, ByVal CurvMax As Single, ByVal N As Single, ByRef Mrd As Single, ByVal SpringTransversal As SpringCollection, ByVal Element As WallElement) As Boolean
        Dim NMin As Single
        Dim NMed As Single
        Dim NMax As Single
        Dim trovata As Boolean = False
        Dim epsN As Single
        epsN = 0.01
        Dim curvmed As Single
        Dim curvLow, curvHigh As Single
        curvLow = CurvMin
        GetTrialNMrd(Int, Norm, en, c, cEps, Eps, curvLow, NMin, Mrd, SpringTransversal, Element)
        If Math.Abs(NMin - N) < epsN Then Return True
        curvHigh = CurvMax
        GetTrialNMrd(Int, Norm, en, c, cEps, Eps, curvHigh, NMax, Mrd, SpringTransversal, Element)
        If Math.Abs(NMax - N) < epsN Then Return True
        If (NMin <= N And N <= NMax) Or (NMax <= N And N <= NMin) Then
        Else
            Mrd = 0
            Return trovata
        End If
        Dim cont_curv As Integer = 0
        ' Bisection capped at 1000 halvings. The half whose end force lies on the other side of N
        ' from NMed is kept. Example: NMin = −5, NMax = 5, N = 2, NMed = 1 moves curvLow up to the
        ' midpoint. Without a hit within tolerance, the result stays False.
        Do
            cont_curv += 1
            curvmed = (curvLow + curvHigh) * 0.5!
            GetTrialNMrd(Int, Norm, en, c, cEps, Eps, curvmed, NMed, Mrd, SpringTransversal, Element)
            If Math.Abs(NMed - N) < epsN Then
                trovata = True
                Exit Do
            ElseIf (NMin - N) * (NMed - N) < 0 Then
                curvHigh = curvmed : NMax = NMed
            ElseIf (NMax - N) * (NMed - N) < 0 Then
                curvLow = curvmed : NMin = NMed
            End If
        Loop While cont_curv < 1000
        Return trovata
    End Function
    ''' <summary>
    ''' Evaluates one trial strain plane. The strain at each spring is Eps + Curv·St, where St is
    ''' the spring's position relative to c_Eps, projected on the unit direction from vertex 0 to
    ''' vertex 1. The spring's GetTrialN gives the force, which is summed into N, and its moment
    ''' about c along Norm is summed into M, as in GetNM.
    ''' </summary>
    Private Sub GetTrialNMrd(ByVal Int As _Interface, ByVal Norm As BaseLyr.Vector3F, ByVal en As BaseLyr.Vector3F, ByVal c As BaseLyr.Vector3F, ByVal c_Eps As BaseLyr.Vector3F, ByVal Eps As Single, ByVal Curv As Single, ByRef N As Single, ByRef M As Single, ByVal SpringTransversal As SpringCollection, ByVal Element As WallElement)
        N = 0
        M = 0
        Dim St As Single
        Dim effe As Single
        Dim j As Integer
        Dim InLength As BaseLyr.Vector3F
        Dim p As BaseLyr.Vector3F
        InLength = Int.Vertex(1).GetAsVector3F.Subtracted(Int.Vertex(0).GetAsVector3F)
        InLength.Normalize()
        Dim ptmp As BaseLyr.Vector3F
        Dim enptmp As New BaseLyr.Vector3F
        Dim pn As New BaseLyr.Vector3F
        For j = 0 To SpringTransversal.Count - 1
            ptmp = SpringTransversal.SpringCollection(j).GetPointPosition(Element, True)
            p = ptmp.Subtracted(c_Eps) 'eps rappresenta l'incertezza nella posizione della sezione perch causa della non strumerabilit dei punti
            ptmp.Subtr(c)
            St = p.ScalarProduct(InLength)
            ' The response id comes from the first spring's SpringType and is applied to every
            ' spring in the collection.
            effe = GetSpringResponse(SpringTransversal.SpringCollection(0).SpringType, j).GetTrialN(Eps + Curv * St)
            N += effe
            enptmp.Assign(en)
            enptmp.Multiply(effe)
            pn.CrossProduct(enptmp, ptmp)
            M += pn.ScalarProduct(Norm)
        Next
    End Sub
    ''' <summary>
    ''' Splits the interface length seen from element e into tributary intervals around each
    ''' SpringsTransversal0 spring. It reports the overall extent (xmin/xmax) and the extents of
    ''' springs in plastic or rupture compression (xcmin/xcmax) and traction (xtmin/xtmax). Returns
    ''' 0 for neither, 1 for compression only, 2 for traction only and 3 for both; extents of an
    ''' absent zone are left unchanged.
    ''' </summary>
    Public Function GetNAbscissa(ByVal e As WallElement, ByRef xcmin As Single, ByRef xcmax As Single, ByRef xtmin As Single, ByRef xtmax As Single, ByRef xmin As Single, ByRef xmax As Single) As Integer
        Dim _Interf As _Interface
        Dim i As Integer
        _Interf = Owner
        Dim ElementIndex As Integer
        ' ElementIndex selects which spring distance to use; an e that is neither interface
        ' element raises run-time error 200.
        If _Interf.Element(0) Is e Then
            ElementIndex = 0
        ElseIf _Interf.Element(1) Is e Then
            ElementIndex = 1
        Else
            Error 200
        End If
        i = 0
        Dim cont As Integer = 0
        Dim PuntoNodo1 As BaseLyr.Vector3F
        Dim PuntoNodo2 As BaseLyr.Vector3F
        ' Scans the four vertices. The first belonging to e becomes PuntoNodo1, and each later
        ' match overwrites PuntoNodo2.
        Do
            If _Interf.Vertex(i).Element Is e Then
                If cont = 0 Then
                    PuntoNodo1 = _Interf.Vertex(i).Point.GetAsVector3F
                    cont += 1
                Else
                    PuntoNodo2 = _Interf.Vertex(i).Point.GetAsVector3F
                End If
            End If
            i += 1
        Loop Until i > 3
        Dim startfine0, startfine1, stopfine0, stopfine1 As Single
        Dim Isp As Integer
        Dim itmp As Single
        Dim allfine As Boolean = True
        Dim alltese As Boolean = True
        Dim allunica As Boolean = True
        ' With no transversal springs, the whole node-to-node distance is the extent and code 0 is
        ' returned, leaving the zone extents untouched.
        If _Interf.SpringsTransversal0.Count = 0 Then
            xmin = 0
            xmax = BaseLyr.UtilBase.DistanceBetween(PuntoNodo1, PuntoNodo2)
            Return 0
        End If
        Dim vec00 As BaseLyr.Vector3F
        Dim Rvec0, Rvec1 As Single
        'scelgo il vettore (primo o ultimo in dipendenza se la molla  appartenente al primo o al secondo elemento)
        'che devo utilizzare per calcolare le ascisse estreme
        vec00 = _Interf.GetVertexForSpring(_Interf.SpringsTransversal0.SpringCollection(0).VertexIndex(ElementIndex, 0)).Point.GetAsVector3F

        ' The end intervals run to the distances from the reference vertex to the two nodes.
        Rvec0 = BaseLyr.UtilBase.DistanceBetween(vec00, PuntoNodo1)
        Rvec1 = BaseLyr.UtilBase.DistanceBetween(vec00, PuntoNodo2)
        Dim s As SpringState
        For Isp = 0 To _Interf.SpringsTransversal0.Count - 1
            Dim sp As Spring = _Interf.SpringsTransversal0.SpringCollection(Isp)
            s = GetSpringResponse(2, Isp).State.data(0)
            Dim Disp As Single = sp.Distance(ElementIndex)
            ' Interior bounds are midpoints between neighbouring spring distances. Example:
            ' springs at 1, 3 and 5, with ends at 0 and 6, give the intervals [0,2], [2,4] and
            ' [4,6].
            If Isp > 0 Then
                startfine0 = 0.5 * (_Interf.SpringsTransversal0.SpringCollection(Isp - 1).Distance(ElementIndex) + Disp)
            Else
                startfine0 = Rvec0
            End If
            If Isp < _Interf.SpringsTransversal0.Count - 1 Then
                stopfine0 = 0.5 * (_Interf.SpringsTransversal0.SpringCollection(Isp + 1).Distance(ElementIndex) + Disp)
            Else
                stopfine0 = Rvec1
            End If
            ' Swaps the bounds so start ≤ stop when the springs are ordered by decreasing
            ' distance.
            If startfine0 > stopfine0 Then itmp = startfine0 : startfine0 = stopfine0 : stopfine0 = itmp
            If allfine Then
                xmin = startfine0
                xmax = stopfine0
                allfine = False
            Else
                If stopfine0 > xmax Then xmax = stopfine0
                If startfine0 < xmin Then xmin = startfine0
            End If
            If s = SpringState.PlasticCompression Or s = SpringState.RuptureCompression Then
                If allunica Then
                    xcmin = startfine0
                    xcmax = stopfine0
                    allunica = False
                Else
                    If startfine0 < xcmin Then xcmin = startfine0
                    If stopfine0 > xcmax Then xcmax = stopfine0
                End If
            ElseIf s = SpringState.PlasticTraction Or s = SpringState.RuptureTraction Then
                If alltese Then
                    xtmin = startfine0
                    xtmax = stopfine0
                    alltese = False
                Else
                    If startfine0 < xtmin Then xtmin = startfine0
                    If stopfine0 > xtmax Then xtmax = stopfine0
                End If
            End If
        Next
        If allunica Then
            If alltese Then
                GetNAbscissa = 0
            Else
                GetNAbscissa = 2
            End If
        Else
            If alltese Then
                GetNAbscissa = 1
            Else
                GetNAbscissa = 3
            End If
        End If
    End Function
    ''' <summary>
    ''' Builds three display columns for a GetNAbscissa code over a segment x1..x2 of reference
    ''' length L. The middle column is the remaining length la. The compressed (C) or tensile (T)
    ''' fraction is placed left or right depending on which end its zone touches; fractions are
    ''' formatted to two decimals. Returns la.
    ''' </summary>
    Public Function GetPrFlessString(ByVal code As Integer, ByVal L As Single, ByVal x1 As Single, ByVal x2 As Single, ByVal xcmin As Single, ByVal xcmax As Single, ByVal xtmin As Single, ByVal xtmax As Single, ByRef Str1 As String, ByRef Str2 As String, ByRef Str3 As String) As Single
        Dim spazio As String = "      "
        Dim s1 As String = "C " + BaseLyr.UtilBase.FormatTab((xcmax - xcmin) / L, 2, False)
        Dim s2 As String = "T " + BaseLyr.UtilBase.FormatTab((xtmax - xtmin) / L, 2, False)
        Dim rec As String = ""
        Dim app As Single
        ' Orders x1 ≤ x2 so that lf is non-negative and the end tests below compare against the
        ' correct ends.
        If x2 < x1 Then app = x2 : x2 = x1 : x1 = app
        Dim la, lf As Single
        lf = x2 - x1
        Select Case code
            Case 0
                la = lf
                Str1 = spazio
                Str2 = "E " + BaseLyr.UtilBase.FormatTab(lf / L, 2, False)
                Str3 = spazio
            Case 1
                ' Example: L = 4, x1 = 0, x2 = 4, compression over 0..1 gives la = 3. The zone
                ' starts at x1, so "C" with 0.25 goes into the first column.
                la = lf - (xcmax - xcmin)
                rec = "E " + BaseLyr.UtilBase.FormatNormalized(la, L)
                ' Exact equality is used, so a zone matches an end only when both values come from
                ' the same computation, such as GetNAbscissa's extents; otherwise marker strings
                ' fill all three columns.
                If xcmin = x1 Then
                    Str1 = s1
                    Str2 = rec
                    Str3 = spazio
                ElseIf xcmax = x2 Then
                    Str1 = spazio
                    Str2 = rec
                    Str3 = s1
                Else
                    Str1 = "***"
                    Str2 = Str1
                    Str3 = Str1
                End If
            Case 2
                la = lf - (xtmax - xtmin)
                rec = "E " + BaseLyr.UtilBase.FormatNormalized(la, L)
                If xtmin = x1 Then
                    Str1 = s2
                    Str2 = rec
                    Str3 = spazio
                ElseIf xtmax = x2 Then
                    Str1 = spazio
                    Str2 = rec
                    Str3 = s2
                Else
                    Str1 = "ERRORE"
                    Str2 = Str1
                    Str3 = Str1
                End If
            Case 3
                la = lf - (xcmax - xcmin) - (xtmax - xtmin)
                rec = "E " + BaseLyr.UtilBase.FormatNormalized(la, L)
                ' With both zones present, the compressed and tensile spans must sit at opposite
                ' ends; any other layout fills the three columns with the marker.
                If xcmin = x1 And xtmax = x2 Then
                    Str1 = s1
                    Str2 = rec
                    Str3 = s2
                ElseIf xcmax = x2 And xtmin = x1 Then
                    Str1 = s2
                    Str2 = rec
                    Str3 = s1
                Else
                    Str1 = "Err 168"
                    Str2 = Str1
                    Str3 = Str1
                End If
        End Select
        GetPrFlessString = la
    End Function
    ''' <summary>
    ''' Returns the fractions of transversal springs currently in plastic or rupture compression
    ''' (xc) and traction (xt) for the selected side. Example: 10 springs with 3 compressed and 2 in
    ''' traction give 0.3 and 0.2. An empty collection yields zeros instead of dividing by zero.
    ''' </summary>
    Public Sub GetLenghtFlex(ByVal e As WallElement, ByRef xc As Single, ByRef xt As Single, ByVal ElementIndex As Integer)
        Dim _Interf As _Interface
        Dim Isp As Integer, s As SpringState
        _Interf = Owner
        Dim IComp, Itens As Integer
        IComp = 0
        Itens = 0
        If ElementIndex = 0 Or _Interf.SpringsTransversal1.Count = 0 Then
            For Isp = 0 To _Interf.SpringsTransversal0.Count - 1
                Dim sp As Spring
                sp = _Interf.SpringsTransversal0.SpringCollection(Isp)
                s = GetSpringResponse(2, Isp).State.data(0)
                If s = SpringState.PlasticCompression Or s = SpringState.RuptureCompression Then
                    IComp += 1
                ElseIf s = SpringState.PlasticTraction Or s = SpringState.RuptureTraction Then
                    Itens += 1
                End If
            Next
            If _Interf.SpringsTransversal0.Count = 0 Then
                xc = 0
                xt = 0
            Else
                xc = CDbl(IComp) / CDbl(_Interf.SpringsTransversal0.Count)
                xt = CDbl(Itens) / CDbl(_Interf.SpringsTransversal0.Count)
            End If
        Else
            For Isp = 0 To _Interf.SpringsTransversal1.Count - 1
                Dim sp As Spring
                sp = _Interf.SpringsTransversal1.SpringCollection(Isp)
                s = GetSpringResponse(7, Isp).State.data(0)
                If s = SpringState.PlasticCompression Or s = SpringState.RuptureCompression Then
                    IComp += 1
                ElseIf s = SpringState.PlasticTraction Or s = SpringState.RuptureTraction Then
                    Itens += 1
                End If
            Next
            If _Interf.SpringsTransversal1.Count = 0 Then
                xc = 0
                xt = 0
            Else
                xc = CDbl(IComp) / CDbl(_Interf.SpringsTransversal1.Count)
                xt = CDbl(Itens) / CDbl(_Interf.SpringsTransversal1.Count)
            End If
        End If
    End Sub
    ''' <summary>
    ''' Finds the minimum and maximum stress over the selected side's transversal springs: strength
    ''' at the current relative step divided by the common SpringTrasvArea. With no springs,
    ''' SigmaMin stays +infinity and SigmaMax −infinity. The element-type check raises error 200 as
    ''' in GetNM.
    ''' </summary>
    Public Sub GetSigma(ByVal p As WallElement, ByVal j As Integer, ByVal ElementIndex As Integer, ByRef SigmaMin As Single, ByRef SigmaMax As Single)
        Dim _Interf As _Interface
        _Interf = Owner
        Dim v As New BaseLyr.Vector3F
        SigmaMin = Single.PositiveInfinity
        SigmaMax = Single.NegativeInfinity
        Dim n As BaseLyr.Vector3F
        If p.Type = ElementType.Panel Or p.Type = ElementType.Body _
                                             Or p.Type = ElementType.SimpleBody _
                                             Or p.Type = ElementType.Quad Then
            n = p.GetAsFaceElement.ExitingNormal(j)
        ElseIf p.Type = ElementType.RESTRAINT Then
            n = p.GetAsRestraint.NormalToward(Owner)
        Else
            Error 200
        End If
        Dim i As Integer
        Dim sig As Single
        Dim Area As Single
        Area = _Interf.SpringTrasvArea()
        If ElementIndex = 0 Or _Interf.SpringsTransversal1.Count = 0 Then
            For i = 0 To _Interf.SpringsTransversal0.Count - 1
                sig = GetSpringResponse(2, i).Strength.Data(Owner.model.CurrentAn.AnRelativeStep) / Area
                If sig > SigmaMax Then SigmaMax = sig
                If sig < SigmaMin Then SigmaMin = sig
            Next
        Else
            For i = 0 To _Interf.SpringsTransversal1.Count - 1
                sig = GetSpringResponse(7, i).Strength.Data(Owner.model.CurrentAn.AnRelativeStep) / Area
                If sig > SigmaMax Then SigmaMax = sig
                If sig < SigmaMin Then SigmaMin = sig
            Next
        End If
    End Sub
End Class
