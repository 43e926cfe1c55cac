' Holds the region drawn for one body element and that body's per-step transversal spring history.
' The constructor stores the body and the centroid of its outline, and hit testing uses that
' outline as a polygon. InitBodyHistory sizes two 2-D arrays of NumericList, indexed by interface
' and spring, before anything is recorded. SetHistory then stores displacement and force for one
' spring at one step, and GetForceTransversalAtStep reads one step back across an interface's
' springs. HasBeenRead keeps per-segment bit flags of what has already been read.
Imports ThemeManagementUI
Imports lang3dm.Language
Imports BaseLyr
Imports Res3dm.About
Imports Res3dm
Imports System.Math

Public Class ERBodyRegion
    Inherits ERObjectRegion
    Public Body As Body 'elemento 3dm

    Public Springs As SpringReferenceCollection 'lista degli spring dell'elemento
    Public PanelInterfaceInfo As PanelInterfaceInfoCollection 'lista delle info riguardanti l'accoppiamento con PannelElement
    Public QuadInterfaceInfo As QuadInterfaceInfoCollection 'lista delle info riguardanti l'accoppiamento con QuadrElement

    Public VertexInterfaceInfo As VertexInterfaceInfoCollection
    ''' <summary>
    ''' Centroid of the outline points, computed once in the constructor.
    ''' </summary>
    Public GCentre As Vector2F
    Public GroupedUpper, GroupedLower As Boolean
    Public ForceTransversal(,) As BaseLyr.NumericList 'Y transv (kN/m^3) indexing is (iInterface,ispring)
    Public DisplacementTransversal(,) As BaseLyr.NumericList 'Y transv (m)
    ''' <summary>
    ''' Per-segment bit masks of what has been read, one array for the force phase and one for the
    ''' displacement phase; indices 0 to 500 are valid, so SegmentStartIndex must stay in that
    ''' range.
    ''' </summary>
    Public WhatHasBeenReadForce(500) As Byte
    Public WhatHasBeenReadDispl(500) As Byte

    Public Sub New(ByVal parent_ As frmElementResponse, ByVal points_ As Vector2FCollection, b As Body)
        MyBase.New(parent_, points_)
        Me.Body = b
        GCentre = UtilBase.GCentre(Points)

    End Sub

    Public Overrides Function Type() As ERType

        Return ERObject.ERType.Body
    End Function

    Public Overrides Function IsPointIn(p As Vector2F) As Boolean

        Return UtilBase.IsPointInPolygon(p, Points)
    End Function

    Public Overrides Function GetElement() As WallElement
        Return Body
    End Function

    Public Sub HasBeenRead(ByVal what As _3DOutFile.WhatToReadEnum, DisplacementPhase As Boolean, SegmentStartIndex As Integer)
        If DisplacementPhase Then
            ' Or merges the new flag bits into those already set, so repeating a read of the same
            ' kind leaves the mask unchanged while different kinds accumulate.
            WhatHasBeenReadDispl(SegmentStartIndex) = WhatHasBeenReadDispl(SegmentStartIndex) Or what
        Else
            WhatHasBeenReadForce(SegmentStartIndex) = WhatHasBeenReadForce(SegmentStartIndex) Or what
        End If
    End Sub

    Public Sub DisposeBodyHistory()
        ForceTransversal = Nothing
        DisplacementTransversal = Nothing
    End Sub

    Public Function HasBodyHistory() As Boolean
        ' Only the force array is checked, which is enough because InitBodyHistory and
        ' DisposeBodyHistory always set both arrays together.
        HasBodyHistory = Not ForceTransversal Is Nothing
    End Function

    Public Sub InitBodyHistory(ByVal nSteps As Integer)
        Dim nInterface As Integer = Body.Interfaces.Count
        Dim nTransv As Integer = 0
        For i = 0 To nInterface - 1
            nTransv += Body.Interfaces(i).Interf.NTransversalSprings
        Next

        ' The second dimension is the total transversal spring count over all interfaces, not each
        ' interface's own count; for example, interfaces with 3 and 4 springs give a 2 x 7 array
        ' for both displacement and force.
        ReDim DisplacementTransversal(nInterface - 1, nTransv - 1)
        ReDim ForceTransversal(nInterface - 1, nTransv - 1)

        For i = 0 To nInterface - 1
            For j = 0 To nTransv - 1
                ' Each list gets capacity nSteps, and SetHistory can write a step only after this
                ' has run.
                DisplacementTransversal(i, j) = New NumericList(nSteps, False)
                ForceTransversal(i, j) = New NumericList(nSteps, False)
            Next
        Next

    End Sub

    Public Function SetHistory(ByVal SpringType As Integer, ByVal SpringIndex As Integer, ByVal u As Single, ByVal f As Single, ByVal param() As Single, ByVal nStep As Integer, Optional ByVal InterfaceIndex As Integer = -1) As Boolean

        ' Displacement is written before force, so when the force is rejected the displacement for
        ' that step has already been stored even though False is returned.
        If Not Spring_SetDisplacementTransversal(InterfaceIndex, SpringType, SpringIndex, u, f, param, nStep) Then Return False
        If Not Spring_SetForceTransversal(InterfaceIndex, SpringType, SpringIndex, u, f, param, nStep) Then Return False

        Return True
    End Function

    Private Function Spring_SetDisplacementTransversal(ByVal InterfaceIndex As Integer, ByVal SpringType As Model.SpringType, ByVal SpringIndex As Integer, ByVal u As Single, ByVal f As Single, ByVal param() As Single, ByVal nStep As Integer) As Boolean

        ' Only Transv0 and Transv1 record displacement; any other spring type is skipped and still
        ' counts as success.
        If SpringType = Model.SpringType.Transv0 Or SpringType = Model.SpringType.Transv1 Then
            If BaseLyr.UtilBase.SafeSet(DisplacementTransversal(InterfaceIndex, SpringIndex), nStep) Then
                DisplacementTransversal(InterfaceIndex, SpringIndex).Data(nStep) = u
            Else
                Return False
            End If
        End If

        Return True
    End Function
    Private Function Spring_SetForceTransversal(ByVal InterfaceIndex As Integer, ByVal SpringType As Model.SpringType, ByVal SpringIndex As Integer, ByVal u As Single, ByVal f As Single, ByVal param() As Single, ByVal nStep As Integer) As Boolean

        Dim TrSpringLayer As Integer

        ' With the default index of -1 the layer stays 0.
        If InterfaceIndex <> -1 Then
            TrSpringLayer = Body.Interfaces(InterfaceIndex).Interf.GetTransversalSpringLayer(Body)
        End If

        If SpringType = Model.SpringType.Transv0 Or SpringType = Model.SpringType.Transv1 Then
            ' A spring is accepted only when its 0/1 suffix matches the interface's transversal
            ' spring layer for this body; a mismatch makes the whole call fail.
            If TrSpringLayer = 0 And SpringType = Model.SpringType.Transv0 Or TrSpringLayer = 1 And SpringType = Model.SpringType.Transv1 Then
                If BaseLyr.UtilBase.SafeSet(ForceTransversal(InterfaceIndex, SpringIndex), nStep) Then
                    ' The force is stored per unit spring area, consistent with the kN/m^3 unit
                    ' note, and Transv values overwrite the step, unlike the TransvOut values
                    ' below.
                    ForceTransversal(InterfaceIndex, SpringIndex).Data(nStep) = f / Body.Interfaces(InterfaceIndex).Interf.SpringTrasvArea
                Else
                    Return False
                End If
            Else
                Return False
            End If
            GoTo Done
        End If

        If SpringType = Model.SpringType.TransvOut0 Or SpringType = Model.SpringType.TransvOut1 Then
            If TrSpringLayer = 0 And SpringType = Model.SpringType.TransvOut0 Or TrSpringLayer = 1 And SpringType = Model.SpringType.TransvOut1 Then
                ' Worked example: with 3 transversal springs, index 7 becomes 7 - Int(7/3)*3 = 1,
                ' folding it back into the range 0 to 2.
                If SpringIndex >= Body.Interfaces(InterfaceIndex).Interf.NTransversalSprings Then
                    'Rebuild Springindex because structural spring were averaged
                    SpringIndex = SpringIndex - Int(SpringIndex / Body.Interfaces(InterfaceIndex).Interf.NTransversalSprings) * Body.Interfaces(InterfaceIndex).Interf.NTransversalSprings
                End If
                If BaseLyr.UtilBase.SafeSet(ForceTransversal(InterfaceIndex, SpringIndex), nStep) Then
                    ' The value is added rather than assigned, so several TransvOut springs folded
                    ' onto the same index sum into one value for the step.
                    ForceTransversal(InterfaceIndex, SpringIndex).Data(nStep) += f / Body.Interfaces(InterfaceIndex).Interf.SpringTrasvArea
                Else
                    Return False
                End If
            Else
                Return False
            End If
        End If

Done:
        Return True
    End Function
    ''' <summary>
    ''' Returns one value per transversal spring of the interface at step n; returns Nothing if no
    ''' history exists, the interface has no transversal springs, or a step read fails.
    ''' </summary>
    Public Function GetForceTransversalAtStep(ByVal n As Integer, ByVal InterfaceIndex As Integer, Optional ByVal datatype As PanelHistory.DataType = PanelHistory.DataType.Data) As BaseLyr.NumericList
        If ForceTransversal Is Nothing Then Return Nothing
        Dim inf As _Interface = Body.Interfaces(InterfaceIndex).Interf
        Dim nnodes As Integer = inf.NTransversalSprings
        Dim n1 As BaseLyr.NumericList = New BaseLyr.NumericList(nnodes, False)
        Dim fail As Boolean = False
        Dim x1, y1, z1, x2, y2, z2 As Single
        ' The loop body always returns on its first pass, so the loop works as a guard that runs
        ' only for interfaces with transversal springs.
        While (Not Body.Interfaces(InterfaceIndex).Interf.NoTransversalSprings)
            Dim p1 As LinearPoint = inf.Vertex(0).GetPoint
            Dim p2 As LinearPoint = inf.Vertex(1).GetPoint
            p1.GetCoords(x1, y1, z1)
            p2.GetCoords(x2, y2, z2)
            ' L is the straight-line distance between the interface's first two vertices.
            Dim L As Single = BaseLyr.UtilBase.DistanceBetween(x1, y1, z1, x2, y2, z2)
            If datatype = PanelHistory.DataType.Abscissa Then
                For i = 0 To nnodes - 1
                    If i < inf.NTransversalSprings Then
                        ' In Abscissa mode each spring's first distance is divided by L; for
                        ' example, 1.5 on an interface of length 3 gives 0.5.
                        n1.Add(Body.GetInterfaceTransversalSprings(inf)(i).Distance(0) / L)
                    Else
                        n1.Add(0)
                    End If

                Next
            Else

                For i = 0 To nnodes - 1
                    If i < inf.NTransversalSprings Then
                        ' SafeGet sets fail when step n can't be read, and a single failure
                        ' discards the whole list.
                        n1.Add(ForceTransversal(InterfaceIndex, i).SafeGet(n, fail))
                        If fail Then
                            Return Nothing
                        End If
                    Else
                        n1.Add(0)
                    End If
                Next
            End If
            Return n1
        End While

        Return Nothing
    End Function


End Class
