' Keeps quad elements in a typed list and records the analysis results of one quad, one step at a
' time. QuadResponse is built for a Quad and creates one JointResponse per joint. The Alloc
' methods must run before the Add and Rewind methods, because those use the lists Alloc creates.
' Each Add call appends one value to every generalized list, both difference lists and the four
' joint responses, so all histories advance together, and Rewind moves them back to a common
' position. ShowStatus shows the values stored at a chosen step in a grouped ListView, and GetPhi
' combines the first stored step with the node geometry.
Option Explicit On
Imports Microsoft.VisualBasic.Compatibility
Imports System.Data.OleDb
Imports System.Math
Imports BaseLyr.Util

Imports QUANTECLib
Imports System.Runtime.InteropServices
Imports Microsoft.DirectX
Imports Microsoft.DirectX.Direct3D
Imports System.Drawing.Text

Imports BaseLyr
Imports SirioEngine
Imports SirioEngine.Utilities

''' <summary>
''' Typed wrapper over the base class List: Add stores the quad as given, and the indexer reads or
''' replaces an existing slot.
''' </summary>
Public Class QuadCollection
    Inherits ElementCollectionBase
    Public Sub Add(ByVal Quad As Quad)
        List.Add((Quad))
    End Sub
    Public Sub Remove(ByVal index As Integer)
        ' Any out-of-range index, including every index on an empty collection, shows a localized
        ' message and returns without removing anything, so RemoveAt is never reached with a bad
        ' index.
        If index > Count - 1 Or index < 0 Then
            ThemeManagementUI.ShowMessage.MessageBox(lang3dm.Language.GetFromDictionary("QuadCollection", "QuadCollection_Msg001"), "3DMacro", System.Windows.Forms.MessageBoxButtons.OK)
            Exit Sub
        End If
        List.RemoveAt(index)
    End Sub
    Default Public Property QuadCollection(ByVal index As Integer) As Quad
        Get
            ' The item comes back from the untyped list and is converted to Quad on return; the
            ' index is not range-checked here.
            Return List.Item(index)
        End Get
        Set(ByVal Value As Quad)
            List.Item(index) = Value
        End Set
    End Property
End Class

''' <summary>
''' Result histories of one quad: seven generalized displacement lists, generalized force lists of
''' which only slots 0 to 3 are filled by AllocForceParameters, two diagonal force slots, and
''' per-joint responses in JointResponses.
''' </summary>
Public Class QuadResponse
    Inherits ElementResponseWithSprings
    ''' <summary>
    ''' Upper bound 6 gives seven slots, 0 to 6, matching the loops in AllocDisplacementParameters,
    ''' RewindDisplacementParameters and AddDisplacementParameters.
    ''' </summary>
    Public ugdl(6) As NumericList
    Public fgdl(6) As NumericList
    ''' <summary>
    ''' Two slots; Alloc can create both, but GetDataListFromID and ShowStatus read only slot 0.
    ''' </summary>
    Public fdiag(1) As NumericList
    Public JointResponses As JointResponseCollection
    Public dUgdl1, dUgdl2 As NumericList ' per l'analisi di instabilità locali
    Public dFgdl1, dFgdl2 As NumericList ' per l'analisi di instabilità locali
    Public Sub New(n As Integer, e As Quad)
        MyBase.New()
        Dim jnt As Joint
        ' nStep is passed to every NumericList that Alloc creates, and it also selects the
        ' UnitaryElement joint data read in AddDisplacementParameters.
        nStep = n
        Owner = e
        JointResponses = New JointResponseCollection
        ' One JointResponse per joint, in the quad's joint order; later code indexes them 0 to 3,
        ' so the quad is expected to have four joints.
        For Each jnt In e.Joints
            JointResponses.Add(New JointResponse(n, jnt))
        Next jnt
    End Sub
    ''' <summary>
    ''' n is the step read from every list through Data(n); a list that was never allocated is
    ''' skipped, so its parameter simply does not appear.
    ''' </summary>
    Public Overrides Sub ShowStatus(n As Integer, lst As System.Windows.Forms.ListView, Optional ByVal Model As Model = Nothing)
        Dim clrBack As Color
        Dim clrFore As Color
        Dim igrv As Integer

        clrBack = Color.AliceBlue
        clrFore = Color.DarkBlue

        ' BeginUpdate and EndUpdate suspend repainting while the view is rebuilt from scratch.
        lst.BeginUpdate()
        lst.Items.Clear()
        lst.Groups.Clear()

        ' Operazioni comuni a tutti gli elementi
        lst.Groups.Add(lang3dm.Language.GetFromDictionary("QuadResponse", "QuadResponse_Msg001"), lang3dm.Language.GetFromDictionary("QuadResponse", "QuadResponse_Msg001"))

        lst.Items.Add(lang3dm.Language.GetFromDictionary("QuadResponse", "QuadResponse_Msg003"), Owner.IconIndex)
        lst.Items(lst.Items.Count - 1).SubItems.Add(Trim(Str(Owner.GetAsQuad.Id)))
        ' Items are attached to the group added just before them by taking the last group index,
        ' so each group must be added before its items.
        lst.Items(lst.Items.Count - 1).Group = lst.Groups(0)

        ' Gradi di libertà generalizzati
        lst.Groups.Add(lang3dm.Language.GetFromDictionary("QuadResponse", "QuadResponse_Msg004"), lang3dm.Language.GetFromDictionary("QuadResponse", "QuadResponse_Msg005"))
        ' All seven generalized displacements are listed with a 1-based number, so ugdl(0) appears
        ' as number 1.
        For igrv = 0 To 6
            If ugdl(igrv) IsNot Nothing Then
                lst.Items.Add(lang3dm.Language.GetFromDictionary("QuadResponse", "QuadResponse_Msg006") & Trim(Str(igrv + 1)), 7)
                lst.Items(lst.Items.Count - 1).SubItems.Add(FormatUnits(ugdl(igrv).Data(n), dfLen, Owner.model.CurrentUnits))
                lst.Items(lst.Items.Count - 1).Group = lst.Groups(lst.Groups.Count - 1)
            End If
        Next igrv
        ' Force Diag
        lst.Groups.Add(lang3dm.Language.GetFromDictionary("QuadResponse", "QuadResponse_Msg007"), lang3dm.Language.GetFromDictionary("QuadResponse", "QuadResponse_Msg007"))
        ' Forze di collegamento 
        If fdiag(0) IsNot Nothing Then
            lst.Items.Add(lang3dm.Language.GetFromDictionary("QuadResponse", "QuadResponse_Msg009"), 7)
            lst.Items(lst.Items.Count - 1).SubItems.Add(FormatUnits(fdiag(0).Data(n), dfForce, Owner.model.CurrentUnits))
            lst.Items(lst.Items.Count - 1).Group = lst.Groups(lst.Groups.Count - 1)
        End If
        ' Gradi di libertà generalizzati
        lst.Groups.Add(lang3dm.Language.GetFromDictionary("QuadResponse", "QuadResponse_Msg010"), lang3dm.Language.GetFromDictionary("QuadResponse", "QuadResponse_Msg011"))
        ' The first four generalized displacements are shown again in their own group, each with a
        ' dedicated label chosen by its index.
        For igrv = 0 To 3
            If ugdl(igrv) IsNot Nothing Then
                Select Case igrv
                    Case 0
                        lst.Items.Add(lang3dm.Language.GetFromDictionary("QuadResponse", "QuadResponse_Msg012"), 7)
                    Case 1
                        lst.Items.Add(lang3dm.Language.GetFromDictionary("QuadResponse", "QuadResponse_Msg013"), 7)
                    Case 2
                        lst.Items.Add(lang3dm.Language.GetFromDictionary("QuadResponse", "QuadResponse_Msg014"), 7)
                    Case 3
                        lst.Items.Add(lang3dm.Language.GetFromDictionary("QuadResponse", "QuadResponse_Msg015"), 7)
                End Select
                lst.Items(lst.Items.Count - 1).SubItems.Add(FormatUnits(ugdl(igrv).Data(n), dfLen, Owner.model.CurrentUnits))
                lst.Items(lst.Items.Count - 1).Group = lst.Groups(lst.Groups.Count - 1)
            End If
        Next igrv
        ' Generalized forces
        lst.Groups.Add(lang3dm.Language.GetFromDictionary("QuadResponse", "QuadResponse_Msg016"), lang3dm.Language.GetFromDictionary("QuadResponse", "QuadResponse_Msg017"))
        For igrv = 0 To 3
            If fgdl(igrv) IsNot Nothing Then
                Select Case igrv
                    Case 0
                        lst.Items.Add(lang3dm.Language.GetFromDictionary("QuadResponse", "QuadResponse_Msg018"), 7)
                    Case 1
                        lst.Items.Add(lang3dm.Language.GetFromDictionary("QuadResponse", "QuadResponse_Msg019"), 7)
                    Case 2
                        lst.Items.Add(lang3dm.Language.GetFromDictionary("QuadResponse", "QuadResponse_Msg020"), 7)
                    Case 3
                        lst.Items.Add(lang3dm.Language.GetFromDictionary("QuadResponse", "QuadResponse_Msg021"), 7)
                End Select
                lst.Items(lst.Items.Count - 1).SubItems.Add(FormatUnits(fgdl(igrv).Data(n), dfForce, Owner.model.CurrentUnits))
                lst.Items(lst.Items.Count - 1).Group = lst.Groups(lst.Groups.Count - 1)
            End If
        Next igrv
        ' Joint responses
        If JointResponses IsNot Nothing AndAlso JointResponses.Count = 4 Then
            For igrv = 0 To 3
                lst.Groups.Add(lang3dm.Language.GetFromDictionary("QuadResponse", "QuadResponse_Msg022"), lang3dm.Language.GetFromDictionary("QuadResponse", "QuadResponse_Msg023") & Owner.GetAsQuad.ComputationalNode(igrv).ElementName(False))
                If JointResponses.JointResponseCollection(igrv) IsNot Nothing Then
                    lst.Items.Add(lang3dm.Language.GetFromDictionary("QuadResponse", "QuadResponse_Msg024"), 7)
                    lst.Items(lst.Items.Count - 1).SubItems.Add(FormatUnits(JointResponses.JointResponseCollection(igrv).ux.Data(n), dfLen, Owner.model.CurrentUnits))
                    lst.Items(lst.Items.Count - 1).Group = lst.Groups(lst.Groups.Count - 1)
                    lst.Items.Add(lang3dm.Language.GetFromDictionary("QuadResponse", "QuadResponse_Msg025"), 7)
                    lst.Items(lst.Items.Count - 1).SubItems.Add(FormatUnits(JointResponses.JointResponseCollection(igrv).uy.Data(n), dfLen, Owner.model.CurrentUnits))
                    lst.Items(lst.Items.Count - 1).Group = lst.Groups(lst.Groups.Count - 1)
                    lst.Items.Add(lang3dm.Language.GetFromDictionary("QuadResponse", "QuadResponse_Msg026"), 7)
                    lst.Items(lst.Items.Count - 1).SubItems.Add(FormatUnits(JointResponses.JointResponseCollection(igrv).uz.Data(n), dfLen, Owner.model.CurrentUnits))
                    lst.Items(lst.Items.Count - 1).Group = lst.Groups(lst.Groups.Count - 1)
                End If
            Next igrv
        End If

        Dim l As InterfaceEdge
        For Each l In Owner.GetAsQuad.Interfaces
            Dim SpringAreas As SpringAreaCollection
            Dim SpringArea As SpringArea

            ' The interface group is added before the layer and spring checks, so an interface
            ' without a transversal spring layer still shows an empty header.
            lst.Groups.Add("inter", lang3dm.Language.GetFromDictionary("QuadResponse", "QuadResponse_Msg027") & l.ConnectedName)
            Dim LayerNumber As Integer = l.Interf.GetTransversalSpringLayer(Owner)
            ' A negative layer number means this element has no transversal spring layer on this
            ' interface, so the interface is skipped.
            If LayerNumber < 0 Then Continue For
            SpringAreas = l.Interf.CurrentTransversalSpringAreas(LayerNumber)
            If SpringAreas Is Nothing Then Continue For
            For Each SpringArea In SpringAreas
                ' A spring area covering one index shows a single 1-based number; otherwise it
                ' shows the range, so Index1 = 2 and Index2 = 4 appear as 3 and 5.
                If SpringArea.Index1 = SpringArea.Index2 Then
                    lst.Items.Add(lang3dm.Language.GetFromDictionary("QuadResponse", "QuadResponse_Msg028") & Trim(Str(SpringArea.Index1 + 1)))
                Else
                    lst.Items.Add(lang3dm.Language.GetFromDictionary("QuadResponse", "QuadResponse_Msg029") & Trim(Str(SpringArea.Index1 + 1)) & lang3dm.Language.GetFromDictionary("QuadResponse", "QuadResponse_Msg030") & Trim(Str(SpringArea.Index2 + 1)))
                End If
                lst.Items(lst.Items.Count - 1).SubItems.Add(UtilModel.SpringStateString(SpringArea.Status, False))
                lst.Items(lst.Items.Count - 1).Group = lst.Groups(lst.Groups.Count - 1)
            Next
        Next
        lst.EndUpdate()
        ' Width -2 lets the ListView size each column automatically; this runs after EndUpdate,
        ' when every item is already in place.
        lst.Columns(0).Width = -2
        lst.Columns(1).Width = -2
    End Sub
    Public Overrides Function GetDataListFromID(ByVal id As Integer, ByVal subid As Integer) As BaseLyr.DataList
        ' subid selects the ugdl or fgdl slot; for the difference lists, 0 picks the first list
        ' and any other value picks the second. Any id not listed falls out of the Select and the
        ' function returns Nothing.
        Select Case CType(id, QuadResponseParameterId)
            Case QuadResponseParameterId.fdiag0 : Return fdiag(0)
            Case QuadResponseParameterId.ugdl : Return ugdl(subid)
            Case QuadResponseParameterId.fgdl : Return fgdl(subid)
            Case QuadResponseParameterId.dUgdl : If subid = 0 Then Return dUgdl1 Else Return dUgdl2
            Case QuadResponseParameterId.dFgdl : If subid = 0 Then Return dFgdl1 Else Return dFgdl2
        End Select
    End Function
    Public Sub Alloc(ByVal id As Integer, Optional ByVal subid As Integer = -1)
        Select Case CType(id, QuadResponseParameterId)
            ' Each call replaces the slot with a new NumericList built from the same id, subid and
            ' nStep, so any values stored earlier in that slot are dropped.
            Case QuadResponseParameterId.fdiag0 : fdiag(0) = New NumericList("Quad", id, subid, nStep, False)
            Case QuadResponseParameterId.fdiag1 : fdiag(1) = New NumericList("Quad", id, subid, nStep, False)
            Case QuadResponseParameterId.ugdl : ugdl(subid) = New NumericList("Quad", id, subid, nStep, False)
            Case QuadResponseParameterId.fgdl : fgdl(subid) = New NumericList("Quad", id, subid, nStep, False)
            ' subid 0 targets the first difference list; the default -1, or any other value,
            ' targets the second.
            Case QuadResponseParameterId.dUgdl : If subid = 0 Then dUgdl1 = New NumericList("Quad", id, subid, nStep, False) Else dUgdl2 = New NumericList("Quad", id, subid, nStep, False)
            Case QuadResponseParameterId.dFgdl : If subid = 0 Then dFgdl1 = New NumericList("Quad", id, subid, nStep, False) Else dFgdl2 = New NumericList("Quad", id, subid, nStep, False)
        End Select
    End Sub
    Public Sub AllocDisplacementParameters()
        Dim Jnt As JointResponse
        Dim i As Integer
        For i = 0 To 6
            ' Raw ids 2, for subid 0 to 6, and 4, for subid 0 and 1, must equal the enum values of
            ' ugdl and dUgdl, because the Add and Rewind methods then use ugdl(0..6), dUgdl1 and
            ' dUgdl2.
            Alloc(2, i)
        Next i
        Alloc(4, 0)
        Alloc(4, 1)
        ' The joint lists are allocated here too, so every displacement history starts out
        ' together.
        For Each Jnt In JointResponses
            Jnt.AllocDisplacementParameters()
        Next Jnt
    End Sub
    ''' <summary>
    ''' Moves every displacement list to the same position so that later Add calls stay aligned;
    ''' every list must be allocated first, or a null reference is hit.
    ''' </summary>
    Public Sub RewindDisplacementParameters(ByVal pos As Integer)
        Dim Jnt As JointResponse
        Dim i As Integer
        For i = 0 To 6
            ugdl(i).SetPos(pos)
        Next i
        dUgdl1.SetPos(pos)
        dUgdl2.SetPos(pos)
        ' Joints are reached by index 0 to 3 here, which needs at least four joint responses.
        For i = 0 To 3
            Jnt = JointResponses.JointResponseCollection(i)
            Jnt.RewindDisplacementParameters(pos)
        Next i
    End Sub
    Public Sub RewindForceParameters(ByVal pos As Integer)
        Dim Jnt As JointResponse
        Dim i As Integer
        ' Only fgdl slots 0 to 3 are rewound, the same slots that AllocForceParameters creates.
        For i = 0 To 3
            fgdl(i).SetPos(pos)
        Next i
        dFgdl1.SetPos(pos)
        dFgdl2.SetPos(pos)
        For Each Jnt In JointResponses
            Jnt.RewindForceParameters(pos)
        Next Jnt
    End Sub
    Public Sub AllocForceParameters()
        Dim Jnt As JointResponse
        Dim i As Integer
        For i = 0 To 3
            ' Raw ids 3 and 5 must equal the enum values of fgdl and dFgdl, or the force Add and
            ' Rewind methods will not find their lists.
            Alloc(3, i)
        Next i
        Alloc(5, 0)
        Alloc(5, 1)
        For Each Jnt In JointResponses
            Jnt.AllocForceParameters()
        Next Jnt
    End Sub
    ''' <summary>
    ''' Appends one analysis step to every displacement history; gdl must hold at least seven
    ''' values, and AllocDisplacementParameters must have run first.
    ''' </summary>
    Public Sub AddDisplacementParameters(ByVal QuadObject As Quad, ByVal gdl() As Single)
        Dim i As Integer
        Dim ux(3), uy(3), uz(3), uxloc(3), uyloc(3), uzloc(3) As Single
        Dim uxlocF(3), uylocF(3), uzlocF(3) As Single
        For i = 0 To 6
            ugdl(i).Add(gdl(i))
        Next i
        ' These are differences of paired generalized values: gdl(0) = 0.1 and gdl(2) = 0.4 give
        ' dUgdl1 = 0.3.
        dUgdl1.Add(gdl(2) - gdl(0))
        dUgdl2.Add(gdl(3) - gdl(1))

        ' Fills the four-entry global and local joint displacement arrays from the generalized
        ' values.
        QuadObject.DisplacementsFromGdl(gdl, ux, uy, uz, uxloc, uyloc, uzloc)

        ' aggiunge le deformazioni dell'elemento singolare calcolato
        ' indipendentemente dall'elemento d'interfaccia

        If Not QuadObject.ComputeAsRigid Then
            If QuadObject.ComputationalNode IsNot Nothing Then
                For i = 0 To 3
                    ' Reads step nStep of the unitary element's joint histories, so those
                    ' histories must already hold that step.
                    ux(i) += QuadObject.UnitaryElement.JointResponseCollection(i).ux.Data(nStep)
                    uy(i) += QuadObject.UnitaryElement.JointResponseCollection(i).uy.Data(nStep)
                    uz(i) += QuadObject.UnitaryElement.JointResponseCollection(i).uz.Data(nStep)
                Next i
            End If
        End If

        ' Joint i receives the global totals and the local values computed for corner i.
        For i = 0 To 3
            JointResponses.JointResponseCollection(i).AddDisplacementParameters(ux(i), uy(i), uz(i))
            JointResponses.JointResponseCollection(i).AddLocalDisplacementParameters(uxloc(i), uyloc(i), uzloc(i))
        Next i
    End Sub
    ''' <summary>
    ''' Appends one force step; gdl must hold at least four values, and AllocForceParameters must
    ''' have run first.
    ''' </summary>
    Public Sub AddForceParameters(ByVal QuadObject As Quad, ByVal gdl() As Single)
        Dim i As Integer
        Dim fx(3), fy(3), fz(3) As Single
        For i = 0 To 3
            fgdl(i).Add(gdl(i))
        Next i
        QuadObject.InPlaneForcesFromGdl(gdl, fx, fy, fz)
        ' These are the same pairings as for displacements: gdl(1) = 2 and gdl(3) = 5 give dFgdl2
        ' = 3.
        dFgdl1.Add(gdl(2) - gdl(0))
        dFgdl2.Add(gdl(3) - gdl(1))
        For i = 0 To 3
            ' Joint i receives the in-plane forces computed for corner i.
            JointResponses.JointResponseCollection(i).AddForceParameters(fx(i), fy(i), fz(i))
        Next i
    End Sub
    ''' <summary>
    ''' This accessor and those that follow take a joint index from 0 to 3 and return that joint's
    ''' stored history; none of them checks the index.
    ''' </summary>
    Public Function GetJointResponse(i As Integer) As JointResponse
        Return JointResponses.JointResponseCollection(i)
    End Function
    Public Function GetUX(i As Integer) As BaseLyr.NumericList
        Return JointResponses.JointResponseCollection(i).ux
    End Function
    Public Function GetUY(i As Integer) As BaseLyr.NumericList
        Return JointResponses.JointResponseCollection(i).uy
    End Function
    Public Function GetUZ(i As Integer) As BaseLyr.NumericList
        Return JointResponses.JointResponseCollection(i).uz
    End Function
    Public Function GetFX(i As Integer) As BaseLyr.NumericList
        Return JointResponses.JointResponseCollection(i).Fx
    End Function
    Public Function GetFY(i As Integer) As BaseLyr.NumericList
        Return JointResponses.JointResponseCollection(i).Fy
    End Function
    Public Function GetFZ(i As Integer) As BaseLyr.NumericList
        Return JointResponses.JointResponseCollection(i).Fz
    End Function
    Public Function GetUXloc(i As Integer) As BaseLyr.NumericList
        Return JointResponses.JointResponseCollection(i).uxloc
    End Function
    Public Function GetUYloc(i As Integer) As BaseLyr.NumericList
        Return JointResponses.JointResponseCollection(i).uyloc
    End Function
    Public Function GetUZloc(i As Integer) As BaseLyr.NumericList
        Return JointResponses.JointResponseCollection(i).uzloc
    End Function
    ''' <summary>
    ''' Uses only the first stored step, Data(0), whatever nStep is. r3 divides ugdl(2) minus
    ''' ugdl(0) by twice the node1-node2 distance, and r4 divides ugdl(3) minus ugdl(1) by twice the
    ''' node0-node1 distance. Example: distance 2 with values 0.1 and 0.5 gives r3 = 0.4 / 4 = 0.1;
    ''' distance 1 with values 0.1 and 0.3 gives r4 = 0.1; so phi = 0.2.
    ''' </summary>
    Public Function GetPhi() As Single
        Dim r1, r2, r3, r4, phi As Single
        r1 = UtilModel.DistanceBetween(Owner.GetAsQuad.Node(1), Owner.GetAsQuad.Node(2))
        r2 = UtilModel.DistanceBetween(Owner.GetAsQuad.Node(0), Owner.GetAsQuad.Node(1))
        r3 = (ugdl(2).Data(0) - ugdl(0).Data(0)) / (2 * r1)
        r4 = (ugdl(3).Data(0) - ugdl(1).Data(0)) / (2 * r2)
        phi = r3 + r4
        Return phi
    End Function
    Public Function GetLocalDisplacement(node As Integer) As Vector2F
        ' valid only for small displacement
        Dim r As Vector2F
        Dim Quad = DirectCast(Owner, Quad)
        Dim dz = Abs(Quad.Node(0).z - Quad.Node(1).z)
        Return r
    End Function
End Class
