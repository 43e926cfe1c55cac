' Maintains the compound bodies held by the surface at the model's first wall slot. It deletes a
' compound body together with any aggregate that the deletion leaves empty, merges contiguous
' plate bodies into flagged compound bodies, propagates update flags and computes a 2D extent.
' Flags set by SetAllCbodiesIsToUpdate or IsToUpdate decide which compound bodies
' TryToUpdateCBodies merges into. That method then drops any compound body left with no simple
' bodies.
Imports _3DMCore
Imports _3DMCore.Surface

Public Class CompoundBodyOperations

    Friend Shared Sub Delete(ByVal cb As CompoundBody)

        ' Detach the body from its aggregate first; if it was the aggregate's last compound body,
        ' the aggregate is deleted too.
        If Not cb.CBAggregate Is Nothing Then

            Dim i As Int32
            For i = 0 To cb.CBAggregate.CBodies.Count
                If cb.CBAggregate.CBodies(i) Is cb Then
                    cb.CBAggregate.CBodies.Remove(i)
                    Exit For
                End If
            Next
            If cb.CBAggregate.CBodies.Count = 0 Then
                CBAggregateOperations.Delete(cb.CBAggregate)
            End If

        End If
        CType(cb.model.Elements.Walls(0), Surface).RemoveCompoundBody(cb, False)

    End Sub

    Public Shared Sub TryToUpdateCBodies(ByVal model As _3DMCore.Model)

        Dim success As Boolean = False
        ' Neighbours whose simple bodies are merged into cb are only emptied here. They are
        ' removed in the backward pass below, after the enumeration of this collection has ended.
        For Each cb As CompoundBody In CType(model.Elements.Walls(0), Surface).Elements.CBodies
            If cb.IsToUpdate = True Then
                Dim sbnew As New SimpleBodyCollection
                For Each sb As SimpleBody In cb.Elements
                    If sb.Format.StructuralBehaviour = FloorTemplate.StructuralType.Plate Then
                        If sb.CBody Is cb Then
                            Dim cbcontiguos As List(Of CompoundBody) = _
                                SimpleBodyOperations.GetContiguosCBodies(model, sb)
                            For Each cbtounion As CompoundBody In cbcontiguos
                                If Not cbtounion Is cb Then
                                    sbnew.Union(cbtounion.Elements, cb)
                                    cbtounion.Elements.Clear()
                                End If
                            Next
                        End If
                    End If
                Next
                For Each varCB As Object In sbnew
                    cb.Add(CType(varCB, SimpleBody), success)
                Next
            End If
        Next
        ' Walking backward keeps each removal from shifting entries not yet visited.
        For i As Int32 = CType(model.Elements.Walls(0), Surface).Elements.CBodies.Count - 1 To 0 Step (-1)
            Dim CpBody As CompoundBody = CType(model.Elements.Walls(0), Surface).Elements.CBodies(i)
            If CpBody.Elements.Count = 0 Then
                CType(model.Elements.Walls(0), Surface).RemoveCompoundBody(CpBody, False)
            End If
        Next
    End Sub

    Public Shared Sub SetAllCbodiesIsToUpdate(ByVal model As _3DMCore.Model, Optional ByVal update As Boolean = True)

        For Each cbody As CompoundBody In CType(model.Elements.Walls(0), Surface).Elements.CBodies
            cbody.IsToUpdate = update
        Next

    End Sub

    ''' <summary>
    ''' The compound flag is raised when any of its simple bodies needs an update or when updateall
    ''' is set, but it is never cleared here. A compound body with no simple bodies is left
    ''' unchanged, even with updateall.
    ''' </summary>
    Public Shared Sub IsToUpdate(ByVal m As _3DMCore.Model, ByVal updateall As Boolean)
        For Each cbody As CompoundBody In CType(m.Elements.Walls(0), Surface).Elements.CBodies
            For Each sbody As SimpleBody In cbody.Elements
                sbody.IsToUpdate = CBool(SimpleBodyOperations.IsToUpdate(sbody))
                If sbody.IsToUpdate OrElse updateall Then
                    cbody.IsToUpdate = True
                End If
            Next
        Next
    End Sub

    Public Shared Sub GetExtension(ByVal cb As CompoundBody, ByRef Ext As Extension2D)

        Dim xmax As Single = Single.NegativeInfinity
        Dim ymax As Single = Single.NegativeInfinity
        Dim xmin As Single = Single.PositiveInfinity
        Dim ymin As Single = Single.PositiveInfinity
        ' Per-axis extremes are taken over all simple bodies. Any axis left infinite, as when
        ' there are no simple bodies, falls back to 0, so an empty cb passes (0,0) twice to
        ' Ext.Include.
        For Each sb As SimpleBody In cb.Elements
            If sb.MaxXNode() > xmax Then xmax = sb.MaxXNode
            If sb.MaxYNode > ymax Then ymax = sb.MaxYNode
            If sb.MinXNode < xmin Then xmin = sb.MinXNode
            If sb.MinYNode < ymin Then ymin = sb.MinYNode
        Next
        If Single.IsInfinity(xmax) Then xmax = 0.0F
        If Single.IsInfinity(ymax) Then ymax = 0.0F
        If Single.IsInfinity(xmin) Then xmin = 0.0F
        If Single.IsInfinity(ymin) Then ymin = 0.0F
        Ext.Include(xmin, ymin)
        Ext.Include(xmax, ymax)

    End Sub


End Class
