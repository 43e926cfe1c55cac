' Stores the step-by-step response histories of one panel: four in-plane entries (ugdl, fgdl),
' three out-of-plane entries (ugdlout, fgdlout), two difference lists for each, diagonal forces,
' and one JointResponse per panel joint. The Alloc methods create the lists, and the Add methods
' append one step and split the panel values onto its joints through the panel's conversion
' routines. The Rewind methods move the lists to a stored position. Lists must be allocated before
' Add or Rewind touches them. GetDataListFromID maps a parameter id to a list, and ShowStatus
' shows step n of these histories, plus interface spring states, in a grouped ListView.
Imports BaseLyr
Imports BaseLyr.UtilBase
Imports BaseLyr.DimensionalFiguresLibrary

Public Class PanelResponse
    Inherits ElementResponseWithSprings

    ''' <summary>
    ''' VB array bounds are inclusive, so ugdl and fgdl hold four lists (0 to 3) and ugdlout,
    ''' fgdlout and fdiag hold three (0 to 2); each slot stays Nothing until Alloc fills it.
    ''' </summary>
    Public ugdl(3), fgdl(3), ugdlout(2), fgdlout(2), fdiag(2) As NumericList
    ''' <summary>
    ''' dUgdl1 and dFgdl1 store entry 2 minus entry 0 of each appended step, and dUgdl2 and dFgdl2
    ''' store entry 3 minus entry 1.
    ''' </summary>
    Public dUgdl1, dUgdl2, dFgdl1, dFgdl2 As NumericList

    ''' <summary>
    ''' Filled once in the constructor with one response per joint of the owning panel; later
    ''' methods index it 0 to 3 and so expect four joints.
    ''' </summary>
    Public JointResponses As JointResponseCollection

    ''' <summary>
    ''' The step count n is kept as nStep, which Alloc later passes to SetNumericList for every list
    ''' it creates.
    ''' </summary>
    Public Sub New(ByVal n As Integer, ByVal e As Panel)
        nStep = n
        Owner = e
        JointResponses = New JointResponseCollection
        For Each j As Joint In e.Joints
            JointResponses.Add(New JointResponse(n, j))
        Next
    End Sub

    Public Overrides Sub ShowStatus(ByVal n As Integer, lst As ListView, Optional Model As Model = Nothing)
        Dim BackColor As Color = Color.AliceBlue
        Dim TextColor As Color = Color.DarkBlue

        ' BeginUpdate suspends repainting while the view is cleared and refilled, and EndUpdate at
        ' the end resumes it.
        lst.BeginUpdate()

        lst.Items.Clear()
        lst.Groups.Clear()

        lst.Groups.Add(lang3dm.Language.GetFromDictionary("PanelResponse", "PanelResponse_Msg001"),
                       lang3dm.Language.GetFromDictionary("PanelResponse", "PanelResponse_Msg001"))
        lst.Items.Add(lang3dm.Language.GetFromDictionary("PanelResponse", "PanelResponse_Msg003"),
                      Owner.IconIndex)
        ' Str puts a leading space before non-negative numbers, so Trim is needed to show a bare
        ' id.
        lst.Items(lst.Items.Count - 1).SubItems.Add(Str(Owner.GetAsPanel.Id).Trim)
        ' Each row is added first and then fetched as the last item, so that its value sub-item
        ' and its group can be attached.
        lst.Items(lst.Items.Count - 1).Group = lst.Groups(0)

        lst.Groups.Add(lang3dm.Language.GetFromDictionary("PanelResponse", "PanelResponse_Msg004"),
                       lang3dm.Language.GetFromDictionary("PanelResponse", "PanelResponse_Msg005"))
        ' Only allocated slots produce rows; a Nothing entry is skipped rather than read.
        For i As Integer = 0 To 3
            If ugdl(i) IsNot Nothing Then
                lst.Items.Add(lang3dm.Language.GetFromDictionary("PanelResponse", "PanelResponse_Msg006") & Str(i + 1).Trim, 7)
                ' Values are read at index n of each history and formatted as lengths (dfLen) in
                ' the model's current units; force rows below use dfForce.
                lst.Items(lst.Items.Count - 1).SubItems.Add(FormatUnits(ugdl(i).Data(n), dfLen, Owner.model.CurrentUnits))
                lst.Items(lst.Items.Count - 1).Group = lst.Groups(lst.Groups.Count - 1)
            End If
        Next
        lst.Items.Add("Phi")
        ' Phi and Gamma are computed from the first stored entry of the ugdl lists, not from step
        ' n, and are shown as plain numbers without unit formatting.
        lst.Items(lst.Items.Count - 1).SubItems.Add(CStr(GetPhi))
        lst.Items(lst.Items.Count - 1).Group = lst.Groups(lst.Groups.Count - 1)

        lst.Items.Add("Gamma")
        lst.Items(lst.Items.Count - 1).SubItems.Add(CStr(GetGamma))
        lst.Items(lst.Items.Count - 1).Group = lst.Groups(lst.Groups.Count - 1)

        ' Rows always join the most recently added group, so the literal key here and the repeated
        ' "inter" key below do not decide where a row goes.
        lst.Groups.Add("gdl fuoripiano", lang3dm.Language.GetFromDictionary("PanelResponse", "PanelResponse_Msg007"))
        For i As Integer = 0 To 2
            If ugdlout(i) IsNot Nothing Then
                lst.Items.Add(lang3dm.Language.GetFromDictionary("PanelResponse", "PanelResponse_Msg008") & Str(i + 1).Trim, 7)
                lst.Items(lst.Items.Count - 1).SubItems.Add(FormatUnits(ugdlout(i).Data(n), dfLen, Owner.model.CurrentUnits))
                lst.Items(lst.Items.Count - 1).Group = lst.Groups(lst.Groups.Count - 1)
            End If
        Next

        lst.Groups.Add(lang3dm.Language.GetFromDictionary("PanelResponse", "PanelResponse_Msg009"),
                       lang3dm.Language.GetFromDictionary("PanelResponse", "PanelResponse_Msg009"))
        ' Only fdiag(0) and fdiag(1) are shown, each one only when it has been allocated.
        If (fdiag(0) IsNot Nothing) Then
            lst.Items.Add(lang3dm.Language.GetFromDictionary("PanelResponse", "PanelResponse_Msg011"), 7)
            lst.Items(lst.Items.Count - 1).SubItems.Add(FormatUnits(fdiag(0).Data(n), dfForce, Owner.model.CurrentUnits))
            lst.Items(lst.Items.Count - 1).Group = lst.Groups(lst.Groups.Count - 1)
        End If
        If (fdiag(1) IsNot Nothing) Then
            lst.Items.Add(lang3dm.Language.GetFromDictionary("PanelResponse", "PanelResponse_Msg012"), 7)
            lst.Items(lst.Items.Count - 1).SubItems.Add(FormatUnits(fdiag(1).Data(n), dfForce, Owner.model.CurrentUnits))
            lst.Items(lst.Items.Count - 1).Group = lst.Groups(lst.Groups.Count - 1)
        End If

        lst.Groups.Add(lang3dm.Language.GetFromDictionary("PanelResponse", "PanelResponse_Msg013"),
                       lang3dm.Language.GetFromDictionary("PanelResponse", "PanelResponse_Msg014"))
        ' The same ugdl values as above are listed again, with a separate label for each index
        ' chosen by the Select Case.
        For i As Integer = 0 To 3
            If ugdl(i) IsNot Nothing Then
                Select Case i
                    Case 0 : lst.Items.Add(lang3dm.Language.GetFromDictionary("PanelResponse", "PanelResponse_Msg015"), 7)
                    Case 1 : lst.Items.Add(lang3dm.Language.GetFromDictionary("PanelResponse", "PanelResponse_Msg016"), 7)
                    Case 2 : lst.Items.Add(lang3dm.Language.GetFromDictionary("PanelResponse", "PanelResponse_Msg017"), 7)
                    Case 3 : lst.Items.Add(lang3dm.Language.GetFromDictionary("PanelResponse", "PanelResponse_Msg018"), 7)
                End Select
                lst.Items(lst.Items.Count - 1).SubItems.Add(FormatUnits(ugdl(i).Data(n), dfLen, Owner.model.CurrentUnits))
                lst.Items(lst.Items.Count - 1).Group = lst.Groups(lst.Groups.Count - 1)
            End If
        Next
        lst.Groups.Add(lang3dm.Language.GetFromDictionary("PanelResponse", "PanelResponse_Msg019"),
                       lang3dm.Language.GetFromDictionary("PanelResponse", "PanelResponse_Msg020"))
        For i As Integer = 0 To 3
            If fgdl(i) IsNot Nothing Then
                Select Case i
                    Case 0 : lst.Items.Add(lang3dm.Language.GetFromDictionary("PanelResponse", "PanelResponse_Msg021"), 7)
                    Case 1 : lst.Items.Add(lang3dm.Language.GetFromDictionary("PanelResponse", "PanelResponse_Msg022"), 7)
                    Case 2 : lst.Items.Add(lang3dm.Language.GetFromDictionary("PanelResponse", "PanelResponse_Msg023"), 7)
                    Case 3 : lst.Items.Add(lang3dm.Language.GetFromDictionary("PanelResponse", "PanelResponse_Msg024"), 7)
                End Select
                lst.Items(lst.Items.Count - 1).SubItems.Add(FormatUnits(fgdl(i).Data(n), dfForce, Owner.model.CurrentUnits))
                lst.Items(lst.Items.Count - 1).Group = lst.Groups(lst.Groups.Count - 1)
            End If
        Next

        ' Joint groups are built only when there are exactly four joint responses: one group per
        ' computational node i, holding that node's ux, uy and uz at step n.
        If (JointResponses IsNot Nothing AndAlso JointResponses.Count = 4) Then
            For i As Integer = 0 To 3
                lst.Groups.Add(lang3dm.Language.GetFromDictionary("PanelResponse", "PanelResponse_Msg025"),
                               lang3dm.Language.GetFromDictionary("PanelResponse", "PanelResponse_Msg026") & Owner.GetAsPanel.ComputationalNode(i).ElementName(False))
                If JointResponses.JointResponseCollection(i) IsNot Nothing Then
                    lst.Items.Add(lang3dm.Language.GetFromDictionary("PanelResponse", "PanelResponse_Msg027"), 7)
                    lst.Items(lst.Items.Count - 1).SubItems.Add(FormatUnits(JointResponses.JointResponseCollection(i).ux.Data(n), dfLen, Owner.model.CurrentUnits))
                    lst.Items(lst.Items.Count - 1).Group = lst.Groups(lst.Groups.Count - 1)

                    lst.Items.Add(lang3dm.Language.GetFromDictionary("PanelResponse", "PanelResponse_Msg028"), 7)
                    lst.Items(lst.Items.Count - 1).SubItems.Add(FormatUnits(JointResponses.JointResponseCollection(i).uy.Data(n), dfLen, Owner.model.CurrentUnits))
                    lst.Items(lst.Items.Count - 1).Group = lst.Groups(lst.Groups.Count - 1)

                    lst.Items.Add(lang3dm.Language.GetFromDictionary("PanelResponse", "PanelResponse_Msg029"), 7)
                    lst.Items(lst.Items.Count - 1).SubItems.Add(FormatUnits(JointResponses.JointResponseCollection(i).uz.Data(n), dfLen, Owner.model.CurrentUnits))
                    lst.Items(lst.Items.Count - 1).Group = lst.Groups(lst.Groups.Count - 1)
                End If
            Next
        End If

        For Each ie As InterfaceEdge In Owner.GetAsPanel.Interfaces
            lst.Groups.Add("inter",
                           lang3dm.Language.GetFromDictionary("PanelResponse", "PanelResponse_Msg030") & ie.ConnectedName)
            ' A negative layer index means there is no transversal spring layer for this panel, so
            ' that interface gets a group with no rows.
            Dim i As Integer = ie.Interf.GetTransversalSpringLayer(Owner)
            If i >= 0 Then
                Dim sas As SpringAreaCollection = ie.Interf.CurrentTransversalSpringAreas(i)
                If sas IsNot Nothing Then
                    For Each sa As SpringArea In sas
                        ' A spring area covering one index shows that index alone, and otherwise
                        ' shows a range, both 1-based: Index1 = 2 and Index2 = 4 display as 3 and
                        ' 5.
                        If sa.Index1 = sa.Index2 Then
                            lst.Items.Add(lang3dm.Language.GetFromDictionary("PanelResponse", "PanelResponse_Msg031") &
                                          Trim(Str(sa.Index1 + 1)))
                        Else
                            lst.Items.Add(lang3dm.Language.GetFromDictionary("PanelResponse", "PanelResponse_Msg032") &
                                          Trim(Str(sa.Index1 + 1)) &
                                          lang3dm.Language.GetFromDictionary("PanelResponse", "PanelResponse_Msg033") &
                                          Trim(Str(sa.Index2 + 1)))
                        End If
                        lst.Items(lst.Items.Count - 1).SubItems.Add(UtilModel.SpringStateString(sa.Status, False))
                        lst.Items(lst.Items.Count - 1).Group = lst.Groups(lst.Groups.Count - 1)
                    Next
                End If
            End If
        Next

        lst.EndUpdate()
        ' A width of -2 asks the ListView to size the column automatically; it is set after
        ' EndUpdate so it measures the rows just added.
        lst.Columns(0).Width = -2
        lst.Columns(1).Width = -2

    End Sub

    ''' <summary>
    ''' For the array-backed ids, subid is used directly as the array index. For dUgdl and dFgdl,
    ''' subid 0 picks the first list and any other value picks the second. An id that matches no
    ''' case returns Nothing.
    ''' </summary>
    Public Overrides Function GetDataListFromID(ByVal id As Integer, ByVal subid As Integer) As DataList
        Select Case id
            Case PanelResponseParameterId.fdiag0
                Return fdiag(0)
            Case PanelResponseParameterId.fdiag1
                Return fdiag(1)
            Case PanelResponseParameterId.ugdl
                Return ugdl(subid)
            Case PanelResponseParameterId.fgdl
                Return fgdl(subid)
            Case PanelResponseParameterId.ugdlout
                Return ugdlout(subid)
            Case PanelResponseParameterId.fgdlout
                Return fgdlout(subid)
            Case PanelResponseParameterId.dUgdl
                If subid = 0 Then Return dUgdl1
                Return dUgdl2
            Case PanelResponseParameterId.dFgdl
                If subid = 0 Then Return dFgdl1
                Return dFgdl2
        End Select
        Return Nothing
    End Function

    ''' <summary>
    ''' Hands the slot chosen by id and subid to NumericList.SetNumericList along with the "Panel"
    ''' tag, the ids and nStep. The -1 default suits the fdiag ids, which do not use subid as an
    ''' index; the array ids need an explicit subid within bounds, and an unmatched id does nothing.
    ''' </summary>
    Public Sub Alloc(ByVal id As Integer, Optional ByVal subid As Integer = -1)
        Select Case id
            Case PanelResponseParameterId.fdiag0
                NumericList.SetNumericList(Me.fdiag(0), "Panel", id, subid, nStep)
            Case PanelResponseParameterId.fdiag1
                NumericList.SetNumericList(Me.fdiag(1), "Panel", id, subid, nStep)
            Case PanelResponseParameterId.ugdl
                NumericList.SetNumericList(Me.ugdl(subid), "Panel", id, subid, nStep)
            Case PanelResponseParameterId.fgdl
                NumericList.SetNumericList(Me.fgdl(subid), "Panel", id, subid, nStep)
            Case PanelResponseParameterId.ugdlout
                NumericList.SetNumericList(Me.ugdlout(subid), "Panel", id, subid, nStep)
            Case PanelResponseParameterId.fgdlout
                NumericList.SetNumericList(Me.fgdlout(subid), "Panel", id, subid, nStep)
            Case PanelResponseParameterId.dUgdl
                If subid = 0 Then
                    NumericList.SetNumericList(Me.dUgdl1, "Panel", id, subid, nStep)
                Else
                    NumericList.SetNumericList(Me.dUgdl2, "Panel", id, subid, nStep)
                End If
            Case PanelResponseParameterId.dFgdl
                If subid = 0 Then
                    NumericList.SetNumericList(Me.dFgdl1, "Panel", id, subid, nStep)
                Else
                    NumericList.SetNumericList(Me.dFgdl2, "Panel", id, subid, nStep)
                End If
        End Select
    End Sub

    ''' <summary>
    ''' These numeric ids go straight into Alloc's Select Case, so each allocates a slot only if it
    ''' equals the PanelResponseParameterId value that the trailing note names. fdiag and fgdlout
    ''' are not allocated here.
    ''' </summary>
    Public Sub AllocDisplacementParameters()
        Dim i As Integer
        For i = 0 To 3
            Alloc(2, i)          '' ugdl
        Next
        For i = 0 To 2
            Alloc(6, i)          '' ugdlout
        Next
        Alloc(4, 0)             '' dugdl
        Alloc(4, 1)
        '' displacements of internal nodes
        For Each jr As JointResponse In JointResponses
            jr.AllocDisplacementParameters()
        Next
    End Sub

    ''' <summary>
    ''' Moves every displacement history to position pos through DataList.SetPos, so the lists must
    ''' already be allocated. Joints are addressed here by index 0 to 3, while RewindForceParameters
    ''' visits every joint response.
    ''' </summary>
    Public Sub RewindDisplacementParameters(ByVal pos As Integer)
        '' In-plane
        Dim i As Integer
        For i = 0 To 3
            DirectCast(ugdl(i), DataList).SetPos(pos)
        Next
        For i = 0 To 2
            DirectCast(ugdlout(i), DataList).SetPos(pos)
        Next
        '' directionals
        DirectCast(dUgdl1, DataList).SetPos(pos)
        DirectCast(dUgdl2, DataList).SetPos(pos)
        For i = 0 To 3
            JointResponses.JointResponseCollection(i).RewindDisplacementParameters(pos)
        Next
    End Sub

    ''' <summary>
    ''' Force counterpart of RewindDisplacementParameters: it covers fgdl, dFgdl1, dFgdl2 and each
    ''' joint response's force lists.
    ''' </summary>
    Public Sub RewindForceParameters(ByVal pos As Integer)
        '' In-plane
        Dim i As Integer
        For i = 0 To 3
            DirectCast(fgdl(i), DataList).SetPos(pos)
        Next
        '' directional
        DirectCast(dFgdl1, DataList).SetPos(pos)
        DirectCast(dFgdl2, DataList).SetPos(pos)
        For Each jr As JointResponse In JointResponses
            jr.RewindForceParameters(pos)
        Next
    End Sub

    ''' <summary>
    ''' Allocates id 3 for sub-indices 0 to 3 and id 5 for sub-ids 0 and 1, which Alloc resolves
    ''' through PanelResponseParameterId, and then each joint response's force lists.
    ''' </summary>
    Public Sub AllocForceParameters()
        Dim i As Integer
        For i = 0 To 3
            Alloc(3, i)
        Next
        Alloc(5, 0)
        Alloc(5, 1)
        '' forces of internal nodes
        For Each jr As JointResponse In JointResponses
            jr.AllocForceParameters()
        Next
    End Sub

    ''' <summary>
    ''' Aggiunge un elemento di storia dei conci alle gdl
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub AddDisplacementParameters(ByVal PanelObject As Panel, ByVal gdl() As Single, ByVal gdlout() As Single)
        ' Appends one step: gdl needs at least four entries and gdlout three, and every target
        ' list must be allocated. For gdl = {1, 2, 4, 7}, the stored differences are 4 - 1 = 3 and
        ' 7 - 2 = 5.
        Dim i As Integer
        ' Arrays declared with bound 3 hold four values, one per joint, and are filled by the
        ' panel's conversion calls below.
        Dim ux(3), uy(3), uz(3), uxloc(3), uyloc(3), duz(3), uxout(3), uyout(3), uzout(3) As Single
        '' We add in-plane dofs first
        For i = 0 To 3
            Me.ugdl(i).Add(gdl(i))
        Next
        For i = 0 To 2
            Me.ugdlout(i).Add(gdlout(i))
        Next
        Me.dUgdl1.Add(gdl(2) - gdl(0))
        Me.dUgdl2.Add(gdl(3) - gdl(1))
        '' We then update in-plane displacments of internal nodes
        PanelObject.InPlaneDisplacementsFromGdl(gdl, ux, uy, uz, uxloc, uyloc)
        '' finally, interface nodes
        PanelObject.OutOfPlaneDisplacementsFromGdl(gdlout, uxout, uyout, uzout, duz)
        ' Each joint's total displacement is the sum of its in-plane and out-of-plane parts; the
        ' local values uxloc, uyloc and duz are recorded separately, without that sum.
        For i = 0 To 3
            ux(i) = ux(i) + uxout(i)
            uy(i) = uy(i) + uyout(i)
            uz(i) = uz(i) + uzout(i)
        Next
        For i = 0 To 3
            With Me.JointResponses.JointResponseCollection(i)
                .AddDisplacementParameters(ux(i), uy(i), uz(i))
                .AddLocalDisplacementParameters(uxloc(i), uyloc(i), duz(i))
            End With
        Next
    End Sub

    ''' <summary>
    ''' Appends one force step: the four fgdl values, their differences gdl(2) - gdl(0) and gdl(3) -
    ''' gdl(1), and per-joint Fx, Fy and Fz from InPlaneForcesFromGdl. There is no out-of-plane
    ''' force part.
    ''' </summary>
    Public Sub AddForceParameters(ByVal PanelObject As Panel, ByVal gdl() As Single)
        Dim i As Integer
        Dim Fx(3), Fy(3), Fz(3) As Single
        '' We add in-plane dofs first
        For i = 0 To 3
            Me.fgdl(i).Add(gdl(i))
        Next
        '' We then update in-plane forces on internal nodes
        PanelObject.InPlaneForcesFromGdl(gdl, Fx, Fy, Fz)
        Me.dFgdl1.Add(gdl(2) - gdl(0))
        Me.dFgdl2.Add(gdl(3) - gdl(1))
        For i = 0 To 3
            Me.JointResponses.JointResponseCollection(i).AddForceParameters(Fx(i), Fy(i), Fz(i))
        Next
    End Sub

    Public Function GetJointResponse(ByVal i As Integer) As JointResponse
        Return Me.JointResponses.JointResponseCollection(i)
    End Function

    ''' <summary>
    ''' Each of these accessors returns one history list of the i-th joint response.
    ''' </summary>
    Public Function GetUX(ByVal i As Integer) As NumericList
        Return Me.JointResponses.JointResponseCollection(i).ux
    End Function
    Public Function GetUY(ByVal i As Integer) As NumericList
        Return Me.JointResponses.JointResponseCollection(i).uy
    End Function

    Public Function GetUZ(ByVal i As Integer) As NumericList
        Return Me.JointResponses.JointResponseCollection(i).uz
    End Function

    Public Function GetFX(ByVal i As Integer) As NumericList
        Return Me.JointResponses.JointResponseCollection(i).Fx
    End Function

    Public Function GetFY(ByVal i As Integer) As NumericList
        Return Me.JointResponses.JointResponseCollection(i).Fy
    End Function

    Public Function GetFZ(ByVal i As Integer) As NumericList
        Return Me.JointResponses.JointResponseCollection(i).Fz
    End Function

    Public Function GetUXloc(ByVal i As Integer) As NumericList
        Return Me.JointResponses.JointResponseCollection(i).uxloc
    End Function

    Public Function GetUYloc(ByVal i As Integer) As NumericList
        Return Me.JointResponses.JointResponseCollection(i).uyloc
    End Function

    Public Function GetUZloc(ByVal i As Integer) As NumericList
        Return Me.JointResponses.JointResponseCollection(i).uzloc
    End Function

    ''' <summary>
    ''' Uses the first stored entry (Data(0)) of each ugdl list: (u2 - u0)/(2H) + (u3 - u1)/(2B).
    ''' With u0 = 0.001, u2 = 0.003, H = 2, u1 = 0, u3 = 0.002 and B = 1, this gives 0.0005 + 0.001
    ''' = 0.0015.
    ''' </summary>
    Public Function GetPhi() As Single
        Dim H As Single = Owner.GetAsPanel.H
        Dim B As Single = Owner.GetAsPanel.B
        Return (ugdl(2).Data(0) - ugdl(0).Data(0)) / (2 * H) + (ugdl(3).Data(0) - ugdl(1).Data(0)) / (2 * B)
    End Function

    ''' <summary>
    ''' Restituisce la distorsione di scorrimento media (angolo di scorrimento) nel piano
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetGamma() As Single
        ' Equals GetDriftH plus GetDriftB, that is (u2 - u0)/H + (u1 - u3)/B on the first stored
        ' entries. With the numbers used for GetPhi it gives 0.001 + (-0.002) = -0.001.
        Dim H As Single = Owner.GetAsPanel.H
        Dim B As Single = Owner.GetAsPanel.B
        Return (ugdl(2).Data(0) - ugdl(0).Data(0)) / H + (ugdl(1).Data(0) - ugdl(3).Data(0)) / B
    End Function

    ''' <summary>
    ''' Computes the same sum with the dimensions of the given panel instead of Owner's and returns
    ''' its absolute value, so the example above yields 0.001.
    ''' </summary>
    Public Function GetGamma(PanelObject As Panel) As Single
        Return Math.Abs((ugdl(2).Data(0) - ugdl(0).Data(0)) / PanelObject.H + (ugdl(1).Data(0) - ugdl(3).Data(0)) / PanelObject.B)
    End Function

    ''' <summary>
    ''' Restituisce la distorsione media di piano
    ''' </summary>
    ''' <returns>La distorsione ugt/H</returns>
    ''' <remarks></remarks>
    Public Function GetDriftH() As Single
        Dim H As Single = Owner.GetAsPanel.H
        Return (ugdl(2).Data(0) - ugdl(0).Data(0)) / H
    End Function

    ''' <summary>
    ''' Restituisce la distorsione media di piano
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetDriftB() As Single
        Dim B As Single = Owner.GetAsPanel.B
        Return (ugdl(1).Data(0) - ugdl(3).Data(0)) / B
    End Function

    '' Local displcements of external joints, in current local reference system of the panel
    Public Function GetLocalDisplacement(ByVal node As Integer) As Vector2F
        Dim pe As Panel = Owner
        Dim displ As Vector2F
        Dim dxyz As Double = Math.Abs(pe.Node(0).z - pe.Node(1).z)
        Return displ
    End Function

End Class
