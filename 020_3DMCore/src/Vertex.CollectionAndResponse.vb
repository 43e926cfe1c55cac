' Keeps the per-step results of a vertex element and shows them in a ListView. It also provides a
' typed vertex list and a small clickable image button. VertexResponse is built from a Vertex and
' creates one JointResponse per joint. Its lists must be set up by AllocDisplacementParameters or
' AllocForceParameters before the matching Add or Rewind calls, because those calls read the lists
' without null checks. The Add calls append one value per step to every list and pass per-joint
' values to the joint responses. ShowStatus and GetDataListFromID read those stored values at a
' chosen step.
Imports System
Imports BaseLyr
Imports Res3dm
Imports slvr
Imports lang3dm

''' <summary>
''' Typed wrapper over the untyped List of ElementCollectionBase, so callers get Vertex back without
''' casting.
''' </summary>
Public Class VertexCollection
    Inherits ElementCollectionBase
#Region "Public Methods"

    Public Sub Add(ByVal vertex As Vertex)
        List.Add(vertex)
    End Sub

    ''' <summary>
    ''' An out-of-range index does not throw: the user gets a localized message box and the
    ''' collection is left unchanged.
    ''' </summary>
    Public Sub Remove(ByVal index As Integer)
        ' Check to see if there is a vertex at the supplied index.
        If (index > Count - 1) Or (index < 0) Then
            ThemeManagementUI.ShowMessage.MessageBox(lang3dm.Language.GetFromDictionary("VertexCollection", "VertexCollection_Msg001"), "3DMacro", MessageBoxButtons.OK)
        Else
            List.RemoveAt(index)
        End If
    End Sub
#End Region

#Region "Default Property"
    Default Public Property vertexCollection(ByVal index As Integer) As Vertex
        Get
            ' The cast fails if something other than a Vertex was stored through the base List.
            Return CType(List.Item(index), Vertex)
        End Get
        Set(ByVal Value As Vertex)
            List.Item(index) = Value
        End Set
    End Property
#End Region
End Class
''' <summary>
''' Per-step result store for one vertex. Each NumericList holds one value per analysis step, sized
''' from nStep.
''' </summary>
Public Class VertexResponse
    Inherits ElementResponseWithSprings

    ''' <summary>
    ''' Six generalized displacement histories, indexed by subid 0 to 5. AllocDisplacementParameters
    ''' fills all six.
    ''' </summary>
    Public ugdl(5) As NumericList
    ''' <summary>
    ''' Generalized force histories. AllocForceParameters creates only indices 0 to 2, and
    ''' ShowStatus reads only those.
    ''' </summary>
    Public fgdl(5) As NumericList
    Public fdiag(1) As NumericList
    ''' <summary>
    ''' Difference histories: dUgdl1 and dFgdl1 store gdl(2)-gdl(0), and dUgdl2 and dFgdl2 store
    ''' gdl(3)-gdl(1), taken from each step's input.
    ''' </summary>
    Public dUgdl1, dUgdl2, dFgdl1, dFgdl2 As NumericList

    Public JointResponses As JointResponseCollection

    Public Sub New(ByVal n As Integer, ByVal e As Vertex)
        '-------------------------------------------------------------------------------------
        'To create a new vertex response collection   
        '-------------------------------------------------------------------------------------
        nStep = n
        Owner = e
        ' Joint responses are created in the order of e.Joints. Later code uses indices 0 to 2 to
        ' match them to joints.
        JointResponses = New JointResponseCollection()
        For Each j As Joint In e.Joints ' generate collection storing responses at each joint of the corresponding vertex 
            JointResponses.Add(New JointResponse(n, j))
        Next j
    End Sub

    Overrides Sub ShowStatus(ByVal n As Integer, ByVal lst As System.Windows.Forms.ListView, Optional ByVal Model As Model = Nothing)
        '-------------------------------------------------------------------------------------
        'update the list box with current (stage n) element status   
        '----------------------------------------------------------------------------------------
        Dim c0 As Color
        Dim c1 As Color

        c0 = Color.AliceBlue
        c1 = Color.DarkBlue

        ' BeginUpdate suspends repainting while the list is rebuilt from scratch, and EndUpdate at
        ' the end redraws it once.
        lst.BeginUpdate()
        lst.Items.Clear()
        lst.Groups.Clear()

        ' Each item is put into the group most recently added (Groups.Count - 1), so the order of
        ' the Groups.Add calls decides where rows appear. Group 0 holds the vertex id row.
        lst.Groups.Add(Language.GetFromDictionary("VertexResponse", "VertexResponse_Msg001"), Language.GetFromDictionary("VertexResponse", "VertexResponse_Msg001"))
        lst.Items.Add(Language.GetFromDictionary("VertexResponse", "VertexResponse_Msg003"), Owner.IconIndex())
        lst.Items(lst.Items.Count - 1).SubItems.Add(Trim(Str(Owner.GetAsVertex.Id)))
        lst.Items(lst.Items.Count - 1).Group = lst.Groups(0)


        lst.Groups.Add(Language.GetFromDictionary("VertexResponse", "VertexResponse_Msg004"), Language.GetFromDictionary("VertexResponse", "VertexResponse_Msg005"))

        ' Lists every allocated displacement with a 1-based number, showing its value at step n in
        ' length units. Unallocated entries are skipped.
        For i = 0 To 5
            If ugdl(i) IsNot Nothing Then
                lst.Items.Add(Language.GetFromDictionary("VertexResponse", "VertexResponse_Msg006") & Trim(Str(i + 1)), 7)
                lst.Items(lst.Items.Count - 1).SubItems.Add(UtilBase.FormatUnits(ugdl(i).Data(n), DimensionalFiguresLibrary.dfLen, Owner.model.CurrentUnits))
                lst.Items.Item(lst.Items.Count - 1).Group = lst.Groups(lst.Groups.Count - 1)

            End If
        Next

        lst.Groups.Add(Language.GetFromDictionary("VertexResponse", "VertexResponse_Msg007"), Language.GetFromDictionary("VertexResponse", "VertexResponse_Msg007"))
        If fdiag(0) IsNot Nothing Then
            lst.Items.Add(Language.GetFromDictionary("VertexResponse", "VertexResponse_Msg009"), 7)
            lst.Items(lst.Items.Count - 1).SubItems.Add(UtilBase.FormatUnits(fdiag(0).Data(n), DimensionalFiguresLibrary.dfForce, Owner.model.CurrentUnits))
            lst.Items.Item(lst.Items.Count - 1).Group = lst.Groups(lst.Groups.Count - 1)
        End If

        ' The first four displacements are shown again here, each under its own label.
        lst.Groups.Add(Language.GetFromDictionary("VertexResponse", "VertexResponse_Msg010"), Language.GetFromDictionary("VertexResponse", "VertexResponse_Msg011"))

        For i = 0 To 3
            If ugdl(i) IsNot Nothing Then
                Select Case i
                    Case 0
                        lst.Items.Add(Language.GetFromDictionary("VertexResponse", "VertexResponse_Msg012"), 7)
                    Case 1
                        lst.Items.Add(Language.GetFromDictionary("VertexResponse", "VertexResponse_Msg013"), 7)
                    Case 2
                        lst.Items.Add(Language.GetFromDictionary("VertexResponse", "VertexResponse_Msg014"), 7)
                    Case 3
                        lst.Items.Add(Language.GetFromDictionary("VertexResponse", "VertexResponse_Msg015"), 7)
                End Select
                lst.Items(lst.Items.Count - 1).SubItems.Add(UtilBase.FormatUnits(ugdl(i).Data(n), DimensionalFiguresLibrary.dfLen, Owner.model.CurrentUnits))
                lst.Items.Item(lst.Items.Count - 1).Group = lst.Groups(lst.Groups.Count - 1)
            End If
        Next
        ' Force rows use force units, and only the first three allocated entries are shown.
        lst.Groups.Add(Language.GetFromDictionary("VertexResponse", "VertexResponse_Msg016"), Language.GetFromDictionary("VertexResponse", "VertexResponse_Msg017"))

        For i = 0 To 2
            If fgdl(i) IsNot Nothing Then
                Select Case i
                    Case 0
                        lst.Items.Add(Language.GetFromDictionary("VertexResponse", "VertexResponse_Msg018"), 7)
                    Case 1
                        lst.Items.Add(Language.GetFromDictionary("VertexResponse", "VertexResponse_Msg019"), 7)
                    Case 2
                        lst.Items.Add(Language.GetFromDictionary("VertexResponse", "VertexResponse_Msg020"), 7)
                    Case 3
                        lst.Items.Add(Language.GetFromDictionary("VertexResponse", "VertexResponse_Msg021"), 7)
                End Select
                lst.Items(lst.Items.Count - 1).SubItems.Add(UtilBase.FormatUnits(fgdl(i).Data(n), DimensionalFiguresLibrary.dfForce, Owner.model.CurrentUnits))
                lst.Items.Item(lst.Items.Count - 1).Group = lst.Groups(lst.Groups.Count - 1)
            End If
        Next


        ' Joint rows appear only when exactly three joint responses exist. Each joint gets its own
        ' group, named after the computational node with the same index.
        If JointResponses IsNot Nothing AndAlso JointResponses.Count = 3 Then
            For i = 0 To 2
                lst.Groups.Add(Language.GetFromDictionary("VertexResponse", "VertexResponse_Msg022"), Language.GetFromDictionary("VertexResponse", "VertexResponse_Msg023") & Owner.GetAsVertex.ComputationalNode(i).ElementName(False))
                If JointResponses.JointResponseCollection(i) IsNot Nothing Then
                    lst.Items.Add(Language.GetFromDictionary("VertexResponse", "VertexResponse_Msg024"), 7)
                    lst.Items(lst.Items.Count - 1).SubItems.Add(UtilBase.FormatUnits(JointResponses.JointResponseCollection(i).ux.Data(n), DimensionalFiguresLibrary.dfLen, Owner.model.CurrentUnits))
                    lst.Items.Item(lst.Items.Count - 1).Group = lst.Groups(lst.Groups.Count - 1)
                    lst.Items.Add(Language.GetFromDictionary("VertexResponse", "VertexResponse_Msg025"), 7)
                    lst.Items(lst.Items.Count - 1).SubItems.Add(UtilBase.FormatUnits(JointResponses.JointResponseCollection(i).uy.Data(n), DimensionalFiguresLibrary.dfLen, Owner.model.CurrentUnits))
                    lst.Items.Item(lst.Items.Count - 1).Group = lst.Groups(lst.Groups.Count - 1)
                    lst.Items.Add(Language.GetFromDictionary("VertexResponse", "VertexResponse_Msg026"), 7)
                    lst.Items(lst.Items.Count - 1).SubItems.Add(UtilBase.FormatUnits(JointResponses.JointResponseCollection(i).uz.Data(n), DimensionalFiguresLibrary.dfLen, Owner.model.CurrentUnits))
                    lst.Items.Item(lst.Items.Count - 1).Group = lst.Groups(lst.Groups.Count - 1)
                End If
            Next
        End If

        'for interfaces
        For Each e1 As InterfaceEdge In Owner.GetAsVertex.Interfaces
            lst.Groups.Add("inter", Language.GetFromDictionary("VertexResponse", "VertexResponse_Msg027") & e1.ConnectedName)
            ' A negative layer means no transversal spring layer on this vertex, so the interface
            ' gets a group header with no rows.
            Dim nlayer = e1.Interf.GetTransversalSpringLayer(Owner)
            If nlayer >= 0 Then
                Dim sa = e1.Interf.CurrentTransversalSpringAreas(nlayer)
                If sa IsNot Nothing Then
                    For Each s As SpringArea In sa
                        ' Spring-area indices are 0-based and shown 1-based. An area spanning one
                        ' index gets a single number, and otherwise a from–to pair.
                        If s.Index1 = s.Index2 Then
                            lst.Items.Add(Language.GetFromDictionary("VertexResponse", "VertexResponse_Msg028") & Trim(Str(s.Index1 + 1)))
                        Else
                            lst.Items.Add(Language.GetFromDictionary("VertexResponse", "VertexResponse_Msg029") & Trim(Str(s.Index1 + 1)) & Language.GetFromDictionary("VertexResponse", "VertexResponse_Msg030") & Trim(Str(s.Index2 + 1)))
                        End If

                        lst.Items(lst.Items.Count - 1).SubItems.Add(UtilModel.SpringStateString(s.Status, False))
                        lst.Items(lst.Items.Count - 1).Group = lst.Groups(lst.Groups.Count - 1)
                    Next
                End If
            End If
        Next


        lst.EndUpdate()
        ' Setting the width to -2 asks the ListView to autosize each column to its heading.
        lst.Columns(0).Width = -2
        lst.Columns(1).Width = -2
    End Sub
    ''' <summary>
    ''' Maps a parameter id, plus subid where needed, to the stored list. For dUgdl and dFgdl, subid
    ''' 0 selects the first list and any other value selects the second. Ids with no case return
    ''' Nothing.
    ''' </summary>
    Overrides Function GetDataListFromID(ByVal id As Integer, ByVal subid As Integer) As DataList
        Dim result As DataList
        Select Case id
            Case VertexResponseParameterId.fdiag0
                result = fdiag(0)
            Case VertexResponseParameterId.ugdl
                result = ugdl(subid)
            Case VertexResponseParameterId.fgdl
                result = fgdl(subid)
            Case VertexResponseParameterId.dUgdl
                If subid = 0 Then
                    result = dUgdl1
                Else
                    result = dUgdl2
                End If
            Case VertexResponseParameterId.dFgdl
                If subid = 0 Then
                    result = dFgdl1
                Else
                    result = dFgdl2
                End If

        End Select
        Return result

    End Function

    ''' <summary>
    ''' Creates an empty step list sized to nStep for the given id. ugdl and fgdl need subid between
    ''' 0 and 5. For dUgdl and dFgdl, subid 0 selects the first list and any other value, including
    ''' the default -1, selects the second. Calling it again replaces the earlier list and its data.
    ''' </summary>
    Public Sub Alloc(ByVal id As Integer, Optional ByVal subid As Integer = -1)
        Select Case id
            Case VertexResponseParameterId.fdiag0
                fdiag(0) = New NumericList("vertex", id, subid, nStep, False)
            Case VertexResponseParameterId.fdiag1
                fdiag(1) = New NumericList("vertex", id, subid, nStep, False)
            Case VertexResponseParameterId.ugdl
                ugdl(subid) = New NumericList("vertex", id, subid, nStep, False)
            Case VertexResponseParameterId.fgdl
                fgdl(subid) = New NumericList("vertex", id, subid, nStep, False)
            Case VertexResponseParameterId.dUgdl
                If subid = 0 Then
                    dUgdl1 = New NumericList("vertex", id, subid, nStep, False)
                Else
                    dUgdl2 = New NumericList("vertex", id, subid, nStep, False)
                End If
            Case VertexResponseParameterId.dFgdl
                If subid = 0 Then
                    dFgdl1 = New NumericList("vertex", id, subid, nStep, False)
                Else
                    dFgdl2 = New NumericList("vertex", id, subid, nStep, False)
                End If

        End Select

    End Sub
    ''' <summary>
    ''' Uses raw ids that must match the Alloc cases filling ugdl and dUgdl, since
    ''' AddDisplacementParameters and RewindDisplacementParameters use ugdl(0..5), dUgdl1 and dUgdl2
    ''' directly. The joint responses are set up in the same pass.
    ''' </summary>
    Sub AllocDisplacementParameters()
        Dim k As Integer
        For k = 0 To 5
            Alloc(2, k)
        Next
        Alloc(4, 0)
        Alloc(4, 1)
        For Each j As JointResponse In JointResponses
            j.AllocDisplacementParameters()
        Next

    End Sub
    ''' <summary>
    ''' Moves every displacement list, including those of joints 0 to 2, to step pos. All of them
    ''' must already be allocated, and at least three joint responses must exist.
    ''' </summary>
    Sub RewindDisplacementParameters(ByVal pos As Integer)
        Dim k As Integer
        For k = 0 To 5
            ugdl(k).SetPos(pos)
        Next
        dUgdl1.SetPos(pos)
        dUgdl2.SetPos(pos)
        For k = 0 To 2
            JointResponses.JointResponseCollection(k).RewindDisplacementParameters(pos)
        Next

    End Sub
    ''' <summary>
    ''' Only fgdl 0 to 2 are repositioned, matching what AllocForceParameters creates. Joint
    ''' responses are walked with For Each, so their count is not fixed here.
    ''' </summary>
    Sub RewindForceParameters(ByVal pos As Integer)
        For k = 0 To 2
            fgdl(k).SetPos(pos)
        Next
        dFgdl1.SetPos(pos)
        dFgdl2.SetPos(pos)
        For Each j As JointResponse In JointResponses
            j.RewindForceParameters(pos)
        Next

    End Sub


    ''' <summary>
    ''' Uses raw ids that must match the Alloc cases filling fgdl and dFgdl, which
    ''' AddForceParameters and RewindForceParameters use directly.
    ''' </summary>
    Sub AllocForceParameters()
        For k = 0 To 2
            Alloc(3, k)
        Next
        Alloc(5, 0)
        Alloc(5, 1)
        For Each j As JointResponse In JointResponses
            j.AllocForceParameters()
        Next
    End Sub
    ''' <summary>
    ''' Appends one step. gdl needs at least six entries. For example, gdl(0)=0.1 and gdl(2)=0.4
    ''' store 0.3 in dUgdl1. DisplacementsFromGdl then converts gdl into per-node global and local
    ''' components, which go to joints 0 to 2.
    ''' </summary>
    Public Sub AddDisplacementParameters(ByVal vertexObject As Vertex, ByVal gdl() As Single)
        Dim k As Integer
        Dim vx(3), vy(3), vz(3) As Single
        Dim uxloc(3), uyloc(3), uzloc(3) As Single
        Dim dvxh(3), dvyh(3), dvzh(3) As Single
        Dim uxh(3), uyh(3), uzh(3) As Single
        Dim jr As JointResponse

        For k = 0 To 5
            ugdl(k).Add(gdl(k))
        Next
        dUgdl1.Add(gdl(2) - gdl(0))
        dUgdl2.Add(gdl(3) - gdl(1))

        vertexObject.DisplacementsFromGdl(gdl, vx, vy, vz, uxloc, uyloc)
        'getting hygroscopic displacements
        For k = 0 To 2
            vx(k) = vx(k) + dvxh(k)
            vy(k) = vy(k) + dvyh(k)
            vz(k) = vz(k) + dvzh(k)
        Next

        ' Each of the first three joint responses receives the node values with the same index, so
        ' the vertex must have at least three joint responses.
        For k = 0 To 2
            jr = JointResponses.JointResponseCollection(k)
            jr.AddDisplacementParameters(vx(k), vy(k), vz(k))
            jr.AddLocalDisplacementParameters(uxloc(k), uyloc(k), uzloc(k))

        Next
    End Sub

    ''' <summary>
    ''' Stores only gdl(0) to gdl(2) as fgdl, but the dFgdl2 difference reads gdl(3), so gdl needs
    ''' at least four entries.
    ''' </summary>
    Public Sub AddForceParameters(ByVal vertexObject As Vertex, ByVal gdl() As Single)
        Dim k As Integer
        Dim fx(3), fy(3), fz(3) As Single


        For k = 0 To 2
            fgdl(k).Add(gdl(k))
        Next

        'there must be a global frame of reference
        'and  the mesh embedded has to be plane
        vertexObject.InPlaneForcesFromGdl(gdl, fx, fy, fz)

        dFgdl1.Add(gdl(2) - gdl(0))
        dFgdl2.Add(gdl(3) - gdl(1))

        ' Node force components from InPlaneForcesFromGdl go to the joint responses with the same
        ' index.
        For k = 0 To 2
            JointResponses.JointResponseCollection(k).AddForceParameters(fx(k), fy(k), fz(k))
        Next

    End Sub
    ''' <summary>
    ''' Direct accessors for joint i's response and its displacement, force and local-displacement
    ''' histories. They assume the response lists exist.
    ''' </summary>
    Function GetJointResponse(ByVal i As Integer) As JointResponse
        Return JointResponses.JointResponseCollection(i)
    End Function
    Function GetUX(ByVal i As Integer) As NumericList
        Return JointResponses.JointResponseCollection(i).ux
    End Function
    Function GetUY(ByVal i As Integer) As NumericList
        Return JointResponses.JointResponseCollection(i).uy
    End Function
    Function GetUZ(ByVal i As Integer) As NumericList
        Return JointResponses.JointResponseCollection(i).uz
    End Function
    Function GetFX(ByVal i As Integer) As NumericList
        Return JointResponses.JointResponseCollection(i).Fx
    End Function
    Function GetFY(ByVal i As Integer) As NumericList
        Return JointResponses.JointResponseCollection(i).Fy
    End Function
    Function GetFZ(ByVal i As Integer) As NumericList
        Return JointResponses.JointResponseCollection(i).Fz
    End Function
    Function GetUXloc(ByVal i As Integer) As NumericList
        Return JointResponses.JointResponseCollection(i).uxloc
    End Function
    Function GetUYloc(ByVal i As Integer) As NumericList
        Return JointResponses.JointResponseCollection(i).uyloc
    End Function
    Function GetUZloc(ByVal i As Integer) As NumericList
        Return JointResponses.JointResponseCollection(i).uzloc
    End Function

    ''' <summary>
    ''' Uses step-0 values only. Example: ugdl(2)-ugdl(0)=0.02 with l1=10 gives 0.001, and
    ''' ugdl(3)-ugdl(1)=0.04 with l2=20 gives 0.001, so the result is 0.002. Coincident nodes give a
    ''' zero divisor.
    ''' </summary>
    Function GetPhi() As Single
        Dim l1 = UtilModel.DistanceBetween(Owner.GetAsVertex.Node(1), Owner.GetAsVertex.Node(2))
        Dim l2 = UtilModel.DistanceBetween(Owner.GetAsVertex.Node(0), Owner.GetAsVertex.Node(1))
        Return (ugdl(2).Data(0) - ugdl(0).Data(0)) / (2 * l1) + (ugdl(3).Data(0) - ugdl(1).Data(0)) / (2 * l2)
    End Function
    Function GetLocalDisplacement(ByVal node As Integer) As Vector2F
        Dim ugvloc As Vector2F
        Dim l As Double
        Dim v As Vertex
        v = Owner
        l = Math.Abs(v.Node(0).z - v.Node(1).z)

        Return ugvloc
    End Function
End Class
''' <summary>
''' A clickable image placed in drawing coordinates whose y axis points up. It keeps its pixel size
''' on screen whatever the zoom factor.
''' </summary>
Public Class drButton
    Public Location As RectangleF
    Public Image, ImageH As Image
    Public Tag As Object
    Public Index As Integer
    Public Visible As Boolean
    Public Highlighted As Boolean
    Public Sub New(ByVal im As Image, ByVal imh As Image, ByVal x As Single, ByVal y As Single, Optional ByVal tag_ As Object = Nothing,
                   Optional index_ As Integer = 0)
        Image = im
        ImageH = imh
        ' The first size is in image pixels. It becomes a zoom-scaled world size after the first
        ' Draw.
        Location = New RectangleF(x, y, im.Width, im.Height)
        Tag = tag_
        Index = index_
        Highlighted = False
        Visible = True

    End Sub
    ''' <summary>
    ''' zf is the current zoom factor. Translating to the top edge (Y plus height/zf) and scaling by
    ''' 1/zf with y flipped makes the image draw upright at its native pixel size, covering world Y
    ''' to Y+height/zf. The caller's transform is restored afterwards.
    ''' </summary>
    Public Sub Draw(ByVal gr As Graphics, ByVal zf As Single)
        Dim mat As System.Drawing.Drawing2D.Matrix
        mat = gr.Transform
        gr.TranslateTransform(Location.X, Location.Y + Image.Height / zf)
        gr.ScaleTransform(1 / zf, -1 / zf)
        If Highlighted Then
            gr.DrawImageUnscaled(ImageH, 0, 0)
        Else
            gr.DrawImageUnscaled(Image, 0, 0)
        End If
        ' Keeps the hit box in world units for this zoom. For example, a 32-pixel image at zf=2
        ' spans 16 units, so PointOn tests against what was actually drawn.
        Location.Width = Image.Width / zf
        Location.Height = Image.Height / zf
        gr.Transform = mat
        mat.Dispose()
    End Sub
    ''' <summary>
    ''' Returns pixel sizes of the normal image, not the zoom-scaled Location size.
    ''' </summary>
    Public Function Width() As Integer
        Return Image.Width
    End Function
    Public Function Height() As Integer
        Return Image.Height
    End Function

    ''' <summary>
    ''' Returns a Boolean in an untyped result. Hidden buttons never report a hit, and the test uses
    ''' the world rectangle from the last Draw.
    ''' </summary>
    Public Function PointOn(ByVal p As PointF)
        If Not Visible Then
            Return False
        End If
        Return Location.Contains(p)

    End Function


End Class
