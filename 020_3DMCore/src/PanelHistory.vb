' Records the step-by-step response of one panel so it can be plotted: the displacement and force
' of its two diagonal springs, and for each interface the displacement and force per area of each
' transversal spring. The constructor sizes every NumericList to the step count, then SetHistory
' sends each spring value through four setters in turn, and each setter acts only on the spring
' types it handles. The step getters and GetOverallMaximum read those lists back for display, and
' each getter first checks that the form's current analysis is the one this history belongs to.
' PanelInterfaceInfo pairs an interface with its 2D end points and normal, and
' PanelInterfaceInfoCollection indexes those by position and by interface identity.
Imports BaseLyr

Public Class PanelHistory
    Public Const MaxNSegments As Integer = 500

    Public Panel As Panel
    Public Analysis As Analysis
    ''' <summary>
    ''' Index 0 and 1 are the panel's two diagonal springs, and each list holds one value per
    ''' analysis step.
    ''' </summary>
    Public DisplacementDiagonal(1) As NumericList
    Public ForceDiagonal(1) As NumericList

    ''' <summary>
    ''' Indexed by interface position in Interfaces, then by transversal spring index; the second
    ''' bound is the largest spring count over all interfaces.
    ''' </summary>
    Public DisplacementTransversal(,) As NumericList
    Public ForceTransversal(,) As NumericList

    Public nInterfaces As Integer
    Public Interfaces As PanelInterfaceInfoCollection
    Public nSprings() As Integer

    ''' <summary>
    ''' One byte of bit flags per segment start index, 0 to MaxNSegments, set through HasBeenRead;
    ''' the force and displacement phases are tracked separately.
    ''' </summary>
    Public WhatHasBeenReadForce(MaxNSegments) As Byte
    Public WhatHasBeenReadDispl(MaxNSegments) As Byte
    Public frm As Form

    Enum DataType
        Abscissa
        Data
    End Enum
    Enum ResultTypeEnum
        DisplacementDiagonal
        ForceDiagonal
        DisplacementTrasversal
        ForceTransversal
    End Enum
    Public Sub New(ByVal frm_ As Form, ByVal nSteps As Integer, ByVal panel_ As Panel, ByVal Interfaces_ As PanelInterfaceInfoCollection, ByVal an As Analysis)
        Dim i As Integer, j As Integer

        Me.Panel = panel_
        Me.Analysis = an
        frm = frm_

        ' The arrays have MaxNSegments + 1 = 501 entries, so the loop includes the upper bound.
        For i = 0 To MaxNSegments
            WhatHasBeenReadForce(i) = 0
            WhatHasBeenReadDispl(i) = 0
        Next i
        Interfaces = Interfaces_
        nInterfaces = Interfaces.Count
        ReDim nSprings(nInterfaces - 1)

        Dim maxNSpring As Integer = 0

        ' nSprings keeps each interface's own spring count, because the shared 2D arrays are only
        ' sized to the maximum.
        For i = 0 To nInterfaces - 1
            nSprings(i) = Interfaces.PanelInterfaceInfoCollection(i)._Interface.NTransversalSprings
            If nSprings(i) > maxNSpring Then
                maxNSpring = nSprings(i)
            End If
        Next i

        ' An interface with fewer springs than the maximum leaves its trailing cells unallocated
        ' (Nothing), so every loop over these arrays must stop at nSprings(i) - 1.
        ReDim DisplacementTransversal(nInterfaces - 1, maxNSpring - 1)
        ReDim ForceTransversal(nInterfaces - 1, maxNSpring - 1)

        For i = 0 To 1
            DisplacementDiagonal(i) = New NumericList(nSteps, False)
            ForceDiagonal(i) = New NumericList(nSteps, False)
        Next i

        For i = 0 To nInterfaces - 1
            For j = 0 To nSprings(i) - 1
                DisplacementTransversal(i, j) = New NumericList(nSteps, False)
                ForceTransversal(i, j) = New NumericList(nSteps, False)
            Next j
        Next i
    End Sub
#Region "SetHistory"

    Public Overloads Function SetHistory(ByVal ResultType As ResultTypeEnum, ByVal PanelResponse As PanelResponse, ByVal nStep As Integer) As Boolean
        Return True
    End Function
    ''' <summary>
    ''' Tries the four setters in a fixed order and stops at the first one that returns False. Each
    ''' setter returns True without storing anything when SpringType is not its kind, so one call
    ''' stores at most the pieces that match the spring. InterfaceIndex is needed only for
    ''' transversal springs.
    ''' </summary>
    Public Overloads Function SetHistory(ByVal SpringType As Integer, ByVal SpringIndex As Integer, ByVal u As Single, ByVal f As Single, ByVal param() As Single, ByVal nStep As Integer, Optional ByVal InterfaceIndex As Integer = -1) As Boolean
        If Spring_SetDisplacementDiagonal(SpringType, SpringIndex, u, f, param, nStep) = False Then
            Return False
        Else
            If Spring_SetForceDiagonal(SpringType, SpringIndex, u, f, param, nStep) = False Then
                Return False
            Else
                If Spring_SetDisplacementTransversal(InterfaceIndex, SpringType, SpringIndex, u, f, param, nStep) = False Then
                    Return False
                Else
                    If Spring_SetForceTransversal(InterfaceIndex, SpringType, SpringIndex, u, f, param, nStep) = False Then
                        Return False
                    Else
                        Return True
                    End If
                End If
            End If
        End If
    End Function
    Private Function Spring_SetDisplacementDiagonal(ByVal SpringType As Model.SpringType, ByVal SpringIndex As Integer, ByVal u As Single, ByVal f As Single, ByVal param() As Single, ByVal nStep As Integer) As Boolean
        If SpringType = Model.SpringType.Diagonal Then
            ' SafeSet must succeed before Data(nStep) is written. A False result, for example for
            ' a step outside the list, is passed back up to SetHistory.
            If UtilBase.SafeSet(DisplacementDiagonal(SpringIndex), nStep) = True Then
                DisplacementDiagonal(SpringIndex).Data(nStep) = u
            Else
                Return False
            End If
        End If
        Return True
    End Function
    Private Function Spring_SetForceDiagonal(ByVal SpringType As Model.SpringType, ByVal SpringIndex As Integer, ByVal u As Single, ByVal f As Single, ByVal param() As Single, ByVal nStep As Integer) As Boolean
        If SpringType = Model.SpringType.Diagonal Then
            If UtilBase.SafeSet(ForceDiagonal(SpringIndex), nStep) = True Then
                ForceDiagonal(SpringIndex).Data(nStep) = f
            Else
                Return False
            End If
        End If
        Return True
    End Function
    ''' <summary>
    ''' Stores u for Transv0 and Transv1 springs. Unlike the force setter, this one does not check
    ''' the interface layer.
    ''' </summary>
    Private Function Spring_SetDisplacementTransversal(ByVal InterfaceIndex As Integer, ByVal SpringType As Model.SpringType, ByVal SpringIndex As Integer, ByVal u As Single, ByVal f As Single, ByVal param() As Single, ByVal nStep As Integer) As Boolean
        If SpringType = Model.SpringType.Transv0 Or SpringType = Model.SpringType.Transv1 Then
            If UtilBase.SafeSet(DisplacementTransversal(InterfaceIndex, SpringIndex), nStep) = True Then
                DisplacementTransversal(InterfaceIndex, SpringIndex).Data(nStep) = u
            Else
                Return False
            End If
        End If
        Return True
    End Function
    Private Function Spring_SetForceTransversal(ByVal InterfaceIndex As Integer, ByVal SpringType As Model.SpringType, ByVal SpringIndex As Integer, ByVal u As Single, ByVal f As Single, ByVal param() As Single, ByVal nStep As Integer) As Boolean
        Dim layer As Integer
        ' When InterfaceIndex is -1, layer keeps its default of 0, so only the layer-0 spring
        ' types can pass the checks below.
        If InterfaceIndex <> -1 Then
            layer = Interfaces.PanelInterfaceInfoCollection(InterfaceIndex)._Interface.GetTransversalSpringLayer(Me.Panel)
        End If

        If SpringType = Model.SpringType.Transv0 Or SpringType = Model.SpringType.Transv1 Then
            ' In VB, And binds tighter than Or, so this reads as (layer 0 with Transv0) or (layer
            ' 1 with Transv1). A transversal spring whose type does not match the interface's
            ' layer for this panel makes the whole SetHistory call return False.
            If layer = 0 And SpringType = Model.SpringType.Transv0 Or layer = 1 And SpringType = Model.SpringType.Transv1 Then 'we are checking that transversal springs are stored in the correct pointwise layer
                If UtilBase.SafeSet(ForceTransversal(InterfaceIndex, SpringIndex), nStep) = True Then
                    ' The force is divided by the transversal spring area, so ForceTransversal
                    ' holds a stress-like value and not a raw force.
                    ForceTransversal(InterfaceIndex, SpringIndex).Data(nStep) = f / Interfaces.PanelInterfaceInfoCollection(InterfaceIndex)._Interface.SpringTrasvArea()
                Else
                    Return False
                End If
            Else
                Return False
            End If
        End If

        If SpringType = Model.SpringType.TransvOut0 Or SpringType = Model.SpringType.TransvOut1 Then
            If layer = 0 And SpringType = Model.SpringType.TransvOut0 Or layer = 1 And SpringType = Model.SpringType.TransvOut1 Then 'we are checking that transversal springs are stored in the correct pointwise layer
                ' Out-of-plane spring indices can run past the interface's spring count, so they
                ' are wrapped back into range with the remainder. For example, with 4 springs,
                ' index 9 becomes 9 - Int(9/4)*4 = 9 - 8 = 1.
                If SpringIndex >= Interfaces.PanelInterfaceInfoCollection(InterfaceIndex)._Interface.NTransversalSprings Then
                    SpringIndex = SpringIndex - Int(SpringIndex / Interfaces.PanelInterfaceInfoCollection(InterfaceIndex)._Interface.NTransversalSprings) * Interfaces.PanelInterfaceInfoCollection(InterfaceIndex)._Interface.NTransversalSprings
                End If

                If UtilBase.SafeSet(ForceTransversal(InterfaceIndex, SpringIndex), nStep) = True Then
                    ' This uses += rather than =, so the out-of-plane contribution is added on top
                    ' of whatever value is already stored for that spring and step.
                    ForceTransversal(InterfaceIndex, SpringIndex).Data(nStep) += f / Interfaces.PanelInterfaceInfoCollection(InterfaceIndex)._Interface.SpringTrasvArea()
                Else
                    Return False
                End If
            Else
                Return False
            End If
        End If
        Return True

    End Function
#End Region
#Region "GetHistoryAtStep"
    ''' <summary>
    ''' With Abscissa the method returns the fixed positions 0 and 1, the two ends of the diagonal.
    ''' Otherwise each loop pass adds the chosen diagonal's step-n value, so both points carry the
    ''' same value. If SafeGet reports failure through ko, the method returns Nothing.
    ''' </summary>
    Public Function GetDisplacementDiagonalAtStep(ByVal n As Integer, ByVal DiagonalIndex As Integer, Optional ByVal dataKind As DataType = DataType.Data) As NumericList
        ' The check runs before any list is touched, and it lets the owning form report that there
        ' are no results.
        If Me.ResultsAvailable = False Then
            Call NoResultsAvailable()
            Return Nothing
        End If

        Dim aux As New NumericList(2, False)
        Dim ko As Boolean = False
        If dataKind = DataType.Abscissa Then
            aux.Data(0) = 0
            aux.Data(1) = 1
        Else
            For i As Integer = 0 To 1
                aux.Add(DisplacementDiagonal(DiagonalIndex).SafeGet(n, ko))
                If ko = True Then
                    Return Nothing
                End If
            Next
        End If
        Return aux
    End Function
    Public Function GetForceDiagonalAtStep(ByVal n As Integer, ByVal DiagonalIndex As Integer, Optional ByVal dataKind As DataType = DataType.Data) As NumericList
        If Me.ResultsAvailable = False Then
            Call NoResultsAvailable()
            Return Nothing
        End If

        Dim aux As New NumericList(2, False)
        Dim ko As Boolean = False
        If dataKind = DataType.Abscissa Then
            aux.Data(0) = 0
            aux.Data(1) = 1
        Else
            For i As Integer = 0 To 1
                aux.Add(ForceDiagonal(DiagonalIndex).SafeGet(n, ko))
                If ko = True Then
                    Return Nothing
                End If
            Next
        End If
        Return aux
    End Function
    ''' <summary>
    ''' Returns one value per spring on the interface. The abscissa is each spring's first Distance
    ''' divided by the interface length, which puts it between the end vertices; for example, a
    ''' spring 0.5 from the start on an interface 2 long gets 0.25. When the interface has no
    ''' transversal springs, no Return is reached and the function gives Nothing.
    ''' </summary>
    Public Function GetDisplacementTransversalAtStep(ByVal n As Integer, ByVal InterfaceIndex As Integer, Optional ByVal dataKind As DataType = DataType.Data) As NumericList
        If Me.ResultsAvailable = False Then
            Call NoResultsAvailable()
            Return Nothing
        End If

        ' nSprings is indexed by InterfaceIndex, so that index must already be valid in
        ' Interfaces.
        Dim aux As New NumericList(nSprings(InterfaceIndex), False)
        Dim ko As Boolean = False
        If Interfaces.PanelInterfaceInfoCollection(InterfaceIndex)._Interface.NoTransversalSprings = False Then
            With Interfaces.PanelInterfaceInfoCollection(InterfaceIndex)._Interface
                Dim x0, y0, z0, x1, y1, z1 As Single
                .Vertex(0).GetPoint.GetCoords(x0, y0, z0)
                .Vertex(1).GetPoint.GetCoords(x1, y1, z1)
                ' This is the length of the interface between its two vertices, used to normalise
                ' the spring distances.
                Dim dist As Single = BaseLyr.UtilBase.DistanceBetween(x0, y0, z0, x1, y1, z1)
                If dataKind = DataType.Abscissa Then
                    For i As Integer = 0 To nSprings(InterfaceIndex) - 1
                        aux.Add(Me.Panel.GetInterfaceTransversalSprings(Interfaces.PanelInterfaceInfoCollection(InterfaceIndex)._Interface)(i).Distance(0) / dist)
                    Next
                Else
                    For i As Integer = 0 To nSprings(InterfaceIndex) - 1
                        aux.Add(DisplacementTransversal(InterfaceIndex, i).SafeGet(n, ko))
                        If ko = True Then
                            Return Nothing
                        End If
                    Next
                End If
                Return aux
            End With
        End If

    End Function
    ''' <summary>
    ''' Works like the displacement getter, with one difference: springs whose index is at or past
    ''' the interface's current NTransversalSprings get 0, in both the abscissa and the data list.
    ''' This keeps the list length at the nSprings count recorded by the constructor.
    ''' </summary>
    Public Function GetForceTransversalAtStep(ByVal n As Integer, ByVal InterfaceIndex As Integer, Optional ByVal dataKind As DataType = DataType.Data) As NumericList
        If Me.ResultsAvailable = False Then
            Call NoResultsAvailable()
            Return Nothing
        End If

        Dim aux As New NumericList(nSprings(InterfaceIndex), False)
        Dim ko As Boolean = False
        If Interfaces.PanelInterfaceInfoCollection(InterfaceIndex)._Interface.NoTransversalSprings = False Then
            With Interfaces.PanelInterfaceInfoCollection(InterfaceIndex)._Interface
                Dim x0, y0, z0, x1, y1, z1 As Single
                .Vertex(0).GetPoint.GetCoords(x0, y0, z0)
                .Vertex(1).GetPoint.GetCoords(x1, y1, z1)
                Dim dist As Single = BaseLyr.UtilBase.DistanceBetween(x0, y0, z0, x1, y1, z1)
                If dataKind = DataType.Abscissa Then
                    For i As Integer = 0 To nSprings(InterfaceIndex) - 1
                        If i < .NTransversalSprings Then
                            aux.Add(Me.Panel.GetInterfaceTransversalSprings(Interfaces.PanelInterfaceInfoCollection(InterfaceIndex)._Interface)(i).Distance(0) / dist)
                        Else
                            aux.Add(0)
                        End If
                    Next
                Else
                    For i As Integer = 0 To nSprings(InterfaceIndex) - 1
                        If i < .NTransversalSprings Then
                            aux.Add(ForceTransversal(InterfaceIndex, i).SafeGet(n, ko))
                            If ko = True Then
                                Return Nothing
                            End If
                        Else
                            aux.Add(0)
                        End If
                    Next
                End If
                Return aux
            End With
        End If

    End Function
#End Region
    ''' <summary>
    ''' Returns the largest absolute value over every list that feeds the chosen diagram. Displ and
    ''' Force scan the two diagonals, while Deformed and Stress scan every allocated transversal
    ''' cell. The value starts at 0, so lists holding only zeros give 0. Any other diagram type
    ''' returns 1.
    ''' </summary>
    Public Function GetOverallMaximum(ByVal diatype As BaseMain.PanelDiagramType) As Single
        Dim max As Single = 0
        Dim i, j As Integer
        Dim maxtry As Single

        Select Case diatype
            Case BaseMain.PanelDiagramType.Displ
                For i = 0 To 1
                    ' UpdateMinMax is called before each MaxAbs read so that the value reflects
                    ' data written since the last update.
                    DisplacementDiagonal(i).UpdateMinMax()
                    maxtry = DisplacementDiagonal(i).MaxAbs
                    If maxtry > max Then max = maxtry
                Next i
                GetOverallMaximum = max
            Case BaseMain.PanelDiagramType.Force
                For i = 0 To 1
                    ForceDiagonal(i).UpdateMinMax()
                    maxtry = ForceDiagonal(i).MaxAbs
                    If maxtry > max Then max = maxtry
                Next i
                GetOverallMaximum = max
            Case BaseMain.PanelDiagramType.Deformed
                For i = 0 To nInterfaces - 1
                    For j = 0 To nSprings(i) - 1
                        DisplacementTransversal(i, j).UpdateMinMax()
                        maxtry = DisplacementTransversal(i, j).MaxAbs
                        If maxtry > max Then max = maxtry
                    Next j
                Next i
                GetOverallMaximum = max
            Case BaseMain.PanelDiagramType.Stress

                For i = 0 To nInterfaces - 1
                    For j = 0 To nSprings(i) - 1
                        ForceTransversal(i, j).UpdateMinMax()
                        maxtry = ForceTransversal(i, j).MaxAbs
                        If maxtry > max Then max = maxtry
                    Next j
                Next i
                GetOverallMaximum = max
            Case Else
                Return 1
        End Select

    End Function

    ''' <summary>
    ''' frm must be a frmElementResponse, otherwise DirectCast throws. The result is True only when
    ''' this history's Analysis is the same object as the form's current force or displacement
    ''' analysis. Because Or is not short-circuiting, both comparisons are always evaluated.
    ''' </summary>
    Private Function ResultsAvailable() As Boolean
        Return Me.Analysis Is DirectCast(frm, frmElementResponse).CurrentAnalysis.ForceAnalysis Or Me.Analysis Is DirectCast(frm, frmElementResponse).CurrentAnalysis.DisplacementAnalysis
    End Function
    Private Sub NoResultsAvailable()
        DirectCast(frm, frmElementResponse).ResultsNotAvailable()
    End Sub

    ''' <summary>
    ''' ORs the given flag into the byte for that segment, so repeated calls accumulate bits, and
    ''' only the constructor resets them. SegmentStartIndex must lie between 0 and MaxNSegments.
    ''' </summary>
    Public Sub HasBeenRead(ByVal what As _3DOutFile.WhatToReadEnum, ByVal DisplacementPhase As Boolean, ByVal SegmentStartIndex As Integer)
        If DisplacementPhase Then
            WhatHasBeenReadDispl(SegmentStartIndex) = WhatHasBeenReadDispl(SegmentStartIndex) Or what
        Else
            WhatHasBeenReadForce(SegmentStartIndex) = WhatHasBeenReadForce(SegmentStartIndex) Or what
        End If
    End Sub
End Class

''' <summary>
''' Links one interface to the panel-plane geometry it is seen with: two end points and a normal
''' vector. SpringReferenceStart and SpringReferenceEnd are not set by either constructor.
''' </summary>
Public Class PanelInterfaceInfo
    Public _Interface As _Interface
    Public Point0, Point1 As Vector2F
    Public n As Vector2F
    Public SpringReferenceStart, SpringReferenceEnd As Integer

    Public Sub New(ByVal int As _Interface, ByVal p0 As Vector2F, ByVal p1 As Vector2F, ByVal norm As Vector2F)

        Me._Interface = int
        ' New vectors are built from the coordinates instead of keeping the caller's objects.
        Point0 = New Vector2F(p0.x, p0.y)
        Point1 = New Vector2F(p1.x, p1.y)
        n = New Vector2F(norm)
    End Sub
    ''' <summary>
    ''' The overload that takes 3D end points keeps only x and y and drops z.
    ''' </summary>
    Public Sub New(ByVal int As _Interface, ByVal p0 As Vector3F, ByVal p1 As Vector3F, ByVal norm As Vector2F)

        Me._Interface = int
        Point0 = New Vector2F(p0.x, p0.y)
        Point1 = New Vector2F(p1.x, p1.y)
        n = New Vector2F(norm)
    End Sub
End Class
Public Class PanelInterfaceInfoCollection
    Inherits System.Collections.CollectionBase

    Public Sub Add(ByVal PanelInterfaceInfo As PanelInterfaceInfo)
        List.Add(PanelInterfaceInfo)
    End Sub
    Public Sub Remove(ByVal index As Integer)
        ' An index outside 0 to Count - 1 shows a localized message and returns without removing
        ' anything.
        If index > Count - 1 Or index < 0 Then
            ThemeManagementUI.ShowMessage.MessageBox(lang3dm.Language.GetFromDictionary("PanelInterfaceInfoCollection", "PanelInterfaceInfoCollection_Msg001"), "3DMacro", MessageBoxButtons.OK)
            Exit Sub
        End If
        List.RemoveAt(index)
    End Sub
    Default Public Property PanelInterfaceInfoCollection(ByVal index As Integer) As PanelInterfaceInfo
        Get
            Return DirectCast(List.Item(index), PanelInterfaceInfo)
        End Get
        Set(ByVal Value As PanelInterfaceInfo)
            List.Item(index) = Value
        End Set
    End Property

    ''' <summary>
    ''' Matches by reference identity with Is, not by value, and returns -1 when the interface is
    ''' not in the collection.
    ''' </summary>
    Public Function FindInterface(ByVal int As _Interface) As Integer
        For i As Integer = 0 To List.Count - 1
            If Me.PanelInterfaceInfoCollection(i)._Interface Is int Then Return i
        Next
        Return -1
    End Function
End Class
