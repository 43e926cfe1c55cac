' Draws mesh link lines, picks them by click or selection rectangle, deletes them from a wall, and
' checks whether two panels or two rigid bodies found under a pair of points may be joined by a
' patch. The shared pens below are reused by every link: Draw changes their dash style and has
' each link adopt one through Adopt with the current scale factor. The picking methods set the
' link's Highlighted or Selected flag as a side effect and hand the element back through a ByRef
' argument. The two merge checks gather the distinct elements under the two points, then reject
' the pair with a user message unless they share exactly two nodes, the same trace, the same
' format name and compatible mesh conditioners. Only on success is the pair written to the
' caller's list.
Option Explicit On
Imports System.Drawing
Imports System.Windows.Forms

Imports Sirio
Imports BaseLyr
Imports BaseLyr.BaseMain
Imports ThemeManagementUI
Imports _3DMCore


Public Class MeshLinkLineOperations

#Region "VIEW METHODS"
    ''' <summary>
    ''' Pens shared by every mesh link. Each RW field records its pen's width when the class is
    ''' initialized, and Draw passes that width to Adopt along with the pen.
    ''' </summary>
    Public Shared MeshLinkLineNormalPen As Pen = New Pen(Color.Blue, 5)
    Public Shared MeshLinkLineNormalPenRW As Single = MeshLinkLineNormalPen.Width

    Public Shared MeshLinkLineSelectedPen As Pen = New Pen(Color.Pink, 7)
    Public Shared MeshLinkLineSelectedPenRW As Single = MeshLinkLineSelectedPen.Width

    ''' <summary>
    ''' The highlight pen is the widest (15 against 7 and 5). Draw paints it first, so the dashed
    ''' normal or selected line lands on top of it as a halo.
    ''' </summary>
    Public Shared MeshLinkLineHighlightedPen As Pen = New Pen(Color.Yellow, 15)
    Public Shared MeshLinkLineHighlightedPenRW As Single = MeshLinkLineHighlightedPen.Width


    ''' <summary>
    ''' Highlighted links are drawn twice: once with the highlight pen, then with the selected or
    ''' normal pen. Non-highlighted links are drawn once.
    ''' </summary>
    Public Shared Sub Draw(gr As System.Drawing.Graphics, mdl As TDBMeshLink, scalefactor As Single)

        ' The dash style is set on the shared pens on every call, so any other user of these pens
        ' also sees them dashed. The highlight pen keeps its default style.
        MeshLinkLineNormalPen.DashStyle = Drawing2D.DashStyle.Dash
        MeshLinkLineSelectedPen.DashStyle = Drawing2D.DashStyle.Dash
        If mdl.Highlighted Then
            mdl.Adopt(MeshLinkLineHighlightedPen, MeshLinkLineHighlightedPenRW, False, scalefactor)
            gr.DrawLine(mdl.Pen, mdl.p0.x, mdl.p0.y, mdl.p1.x, mdl.p1.y)
        End If

        If mdl.Selected Then
            mdl.Adopt(MeshLinkLineSelectedPen, MeshLinkLineSelectedPenRW, False, scalefactor)

        Else
            mdl.Adopt(MeshLinkLineNormalPen, MeshLinkLineNormalPenRW, False, scalefactor)
        End If

        ' The second pass is skipped when the link has no pen after Adopt.
        If Not mdl.Pen Is Nothing Then
            gr.DrawLine(mdl.Pen, mdl.p0.x, mdl.p0.y, mdl.p1.x, mdl.p1.y)
        End If


    End Sub


#End Region

#Region "SELECTION METHODS"

    ''' <summary>
    ''' Selection algorithm
    ''' </summary>
    Public Shared Function FindElementsSelectable(ByRef mdl As TDBMeshLink, ByRef p As TDBPoint, ByRef elementSelectable As Object, ScaleFactor As Single) As Boolean

        ' The output is cleared first, so a miss hands back Nothing.
        elementSelectable = Nothing
        Dim pts As PointF() = New PointF() {mdl.p0.GetAsPointF(), New PointF()}
        pts(1) = mdl.p1.GetAsPointF()

        ' A hit is only when IsAlignedWith returns 1 for the clicked point against the segment
        ' p0–p1 with tolerance 10. A hit also marks the link as highlighted, which Draw then
        ' renders with the wide pen.
        If UtilBase.IsAlignedWith(p.GetAsVector2F(), mdl.p0.GetAsVector2F(), mdl.p1.GetAsVector2F(), 10) = 1 Then
            mdl.Highlighted = True
            elementSelectable = mdl
            Return True
        End If
        Return False
    End Function

    ''' <summary>
    ''' Delete algorithm
    ''' </summary>
    ''' <remarks></remarks>
    Public Shared Sub Delete(ByRef wall As Wall, mdl As TDBMeshLink)
        ' The link leaves the undo list even when the surface does not hold it. IsToUpdate is set
        ' in both cases. DirectCast requires the wall instance to be a Surface and throws
        ' InvalidCastException otherwise.
        UndoAndRedoOperations.RemoveFromUndoList(mdl)

        If DirectCast(wall, Surface).MeshLinks.Contains(mdl) Then
            DirectCast(wall, Surface).MeshLinks.RemoveObject(mdl)
        End If

        DirectCast(wall, Surface).IsToUpdate = True

    End Sub


#End Region

#Region "SNAP METHODS"


    ''' <summary>
    ''' On a hit, the link is marked Selected and appended to the caller's list, which must already
    ''' exist. The private overload is called with ForSelection as its filter context.
    ''' </summary>
    Friend Shared Sub FindElementsSelectableInRectSelection(ByVal t As TDBMeshLink, ByVal ptsWin() As System.Drawing.PointF, ByVal intersectMode As Boolean, ByRef _elementsSelectable As List(Of Object), _PreFilterContext As BaseMain.PreFilterContextEnum)

        Dim elementSelectable As Object = Nothing
        If FindElementsSelectableInRectSelection(t, ptsWin, intersectMode, elementSelectable, PreFilterContextEnum.ForSelection) Then
            t.Selected = True
            _elementsSelectable.Add(elementSelectable)
        End If
    End Sub

    ''' <summary>
    ''' In intersect mode the link matches when InsideLineRectangle accepts its segment or either
    ''' endpoint is inside the rectangle. Otherwise both endpoints must be inside. Example: with one
    ''' endpoint inside and one outside, containment mode fails at the second AndAlso, while
    ''' intersect mode succeeds.
    ''' </summary>
    Private Shared Function FindElementsSelectableInRectSelection(ByVal t As TDBMeshLink, ByVal ptsWin() As System.Drawing.PointF, ByVal intersectMode As Boolean, ByRef elementSelectable As Object, _PreFilterContext As BaseMain.PreFilterContextEnum) As Boolean


        Dim result As Boolean = False

        elementSelectable = Nothing
        Dim checkpoints As New List(Of PointF)()
        checkpoints.Add(t.p0.GetAsPointF())
        checkpoints.Add(t.p1.GetAsPointF())

        If intersectMode Then
            result = False
            ' Because OrElse short-circuits, the IsInterior tests below are skipped once the
            ' segment test has already matched.
            result = result OrElse UtilBase.InsideLineRectangle(ptsWin, New Vector2F(checkpoints(0)), New Vector2F(checkpoints(1)))
            For Each checkpoint As PointF In checkpoints
                result = result OrElse UtilBase.IsInterior(ptsWin, checkpoint)
            Next
        Else
            result = True
            For Each checkpoint As PointF In checkpoints
                result = result AndAlso UtilBase.IsInterior(ptsWin, checkpoint)
            Next
        End If

        elementSelectable = Nothing
        If result Then
            elementSelectable = t
        End If

        Return result

    End Function

#End Region

#Region "Merge"


    ''' <summary>
    ''' The points collection must hold at least two points, since indexes 0 and 1 are read. Each
    ''' panel is tested under both points, and the Contains checks stop a panel found under both
    ''' points from counting twice. Exactly two distinct panels must be found. Any other count
    ''' returns False with no message and leaves the caller's list untouched.
    ''' </summary>
    Public Shared Function CheckPanelToMerge(wall As Wall, points As TDBPointCollection, ByRef _elementSelectable As List(Of _3DMCore.Panel)) As Boolean


        Dim elementSelectable As Object = New Object()
        Dim panelSelectables As New List(Of _3DMCore.Panel) ' (3DMCore.Element) oggetto di generazione

        'controlliamo se nel punto c'è già un elemento, tutto ciò è identico al caso della from Node To Node.

        For Each p As _3DMCore.Panel In wall.Elements.Panels
            'il controllo è stato fatto con una drahNode, ovvero mettiamo solo una proveta esatta sopra le nostre 2 connessioni. PERTANTO NON FUNZIONA LA SELEZIONE SUI MESHLINK.
            If PanelOperations.FindElementsSelectable(p, points.TDBPointCollection(0), elementSelectable) Then
                If Not panelSelectables.Contains(elementSelectable) Then
                    panelSelectables.Add(elementSelectable)
                End If

            End If

            If PanelOperations.FindElementsSelectable(p, points.TDBPointCollection(1), elementSelectable) Then
                If Not panelSelectables.Contains(elementSelectable) Then
                    panelSelectables.Add(elementSelectable)
                End If

            End If

        Next

        ' The first panel found is kept and the second is the one to be merged. Their order
        ' follows wall.Elements.Panels.
        If panelSelectables.Count = 2 Then
            Dim aFace As _3DMCore.Panel = panelSelectables.Item(0)
            Dim toBeMerged As _3DMCore.Panel = panelSelectables.Item(1)

            'if the two faces have a common side
            Dim nodes_to_be_removed As New List(Of Node)
            ' All 4×4 node pairs are compared by Id, and each matching node of aFace is collected
            ' once. Example: node Ids 1,2,3,4 and 3,4,5,6 give nodes 3 and 4, a count of 2, which
            ' passes. A single shared corner (1) or identical panels (4) are rejected.
            For i As Integer = 0 To 3
                For k As Integer = 0 To 3

                    If aFace.Node(i).Id = toBeMerged.Node(k).Id Then
                        If Not nodes_to_be_removed.Contains(aFace.Node(i)) Then
                            nodes_to_be_removed.Add(aFace.Node(i))
                        End If

                    End If

                Next


            Next

            'correzione per il quadrilatero dei nodi che erano in comune.
            If nodes_to_be_removed.Count <> 2 Then
                Dim macStr As String = "Impossibile applicare un cerotto fra 2 pannelli privi di un lato in comune. Il cerotto non sarà generato."
                ShowMessage.ShowMsg(macStr)

                panelSelectables.Clear()
                Return False
            End If


            ' Both panels must have equal traces. After that, the format names must match.
            If Not aFace.Trace.Equals(toBeMerged.Trace) Then
                Dim macStr As String = "Impossibile applicare un cerotto fra 2 pannelli appartenenti a linee di pianta differenti. Il cerotto non sarà generato."
                ShowMessage.ShowMsg(macStr)

                panelSelectables.Clear()
                Return False
            Else
                'merge le nuove facce e aggiorna il nuovo punto
                If aFace.Format.Name = toBeMerged.Format.Name Then

                    ' If both panels have conditioners, their OverridingFeatures must be equal. If
                    ' only one has a conditioner, the pair is rejected. If neither has one, the
                    ' pair passes. Using And here still works because each side is only a null
                    ' test.
                    If aFace.MeshConditioner IsNot Nothing And toBeMerged.MeshConditioner IsNot Nothing Then
                        If aFace.MeshConditioner.OverridingFeatures.IsEquals(toBeMerged.MeshConditioner.OverridingFeatures) Then
                            'se equals ci applichiamo il cerotto.
                        Else
                            Dim macStr As String = "Impossibile applicare un cerotto fra 2 Aree di Rinforzo/Ammoloramento differenti. Il cerotto non sarà generato."
                            ShowMessage.ShowMsg(macStr)

                            panelSelectables.Clear()
                            Return False
                        End If

                    ElseIf aFace.MeshConditioner IsNot Nothing And toBeMerged.MeshConditioner Is Nothing Then
                        Dim macStr As String = "Impossibile applicare un cerotto fra Aree di Rinforzo/Ammoloramento e pannelli standard. Il cerotto non sarà generato."
                        ShowMessage.ShowMsg(macStr)

                        panelSelectables.Clear()
                        Return False

                    ElseIf aFace.MeshConditioner Is Nothing And toBeMerged.MeshConditioner IsNot Nothing Then
                        Dim macStr As String = "Impossibile applicare un cerotto fra Aree di Rinforzo/Ammoloramento e pannelli standard. Il cerotto non sarà generato."
                        ShowMessage.ShowMsg(macStr)

                        panelSelectables.Clear()
                        Return False

                    End If
                Else
                    Dim macStr As String = "Impossibile applicare un cerotto fra 2 pannelli con formato differente. Il cerotto non sarà generato."
                    ShowMessage.ShowMsg(macStr)

                    panelSelectables.Clear()
                    Return False
                End If

            End If

        Else
            Return False
        End If

        ' The caller's list is replaced only at this point. Every rejection above clears only the
        ' local list.
        _elementSelectable = panelSelectables
        Return True
    End Function

    ''' <summary>
    ''' Same flow as CheckPanelToMerge, applied to the wall's bodies. Bodies must additionally be
    ''' triangular, and shared nodes are found over 3×3 pairs.
    ''' </summary>
    Public Shared Function CheckBodyToMerge(wall As Wall, points As TDBPointCollection, ByRef _elementSelectable As List(Of Body)) As Boolean


        Dim elementSelectable As Object = New Object()
        Dim bodiesSelectables As New List(Of Body) ' (3DMCore.Element) oggetto di generazione

        'controlliamo se nel punto c'è già un elemento, tutto ciò è identico al caso della from Node To Node.

        For Each b As _3DMCore.Body In wall.Elements.Bodies
            'il controllo è stato fatto con una drahNode, ovvero mettiamo solo una proveta esatta sopra le nostre 2 connessioni. PERTANTO NON FUNZIONA LA SELEZIONE SUI MESHLINK.
            If BodyOperations.FindElementsSelectable(b, points.TDBPointCollection(0), elementSelectable) Then
                If Not bodiesSelectables.Contains(elementSelectable) Then
                    bodiesSelectables.Add(elementSelectable)
                End If

            End If

            If BodyOperations.FindElementsSelectable(b, points.TDBPointCollection(1), elementSelectable) Then
                If Not bodiesSelectables.Contains(elementSelectable) Then
                    bodiesSelectables.Add(elementSelectable)
                End If

            End If

        Next

        If bodiesSelectables.Count = 2 Then

            Dim aBody As Body = bodiesSelectables.Item(0)
            Dim toBeMerged As Body = bodiesSelectables.Item(1)

            ' se il primo corpo e` sfaccettato
            If aBody.nNodes > 3 OrElse toBeMerged.nNodes > 3 Then
                Dim macStr As String = "Impossibile applicare un cerotto fra 2 pannelli rigidi non triangolari. Il cerotto non sarà generato."
                ShowMessage.ShowMsg(macStr)

                bodiesSelectables.Clear()
                Return False
            End If


            'if the two faces have a common side
            Dim nodes_to_be_removed As New List(Of Node)
            ' Example: node Ids 1,2,3 and 2,3,7 share nodes 2 and 3, so the pair has a common side
            ' and passes this step.
            For i As Integer = 0 To 2
                For k As Integer = 0 To 2
                    If aBody.Node(i).Id = toBeMerged.Node(k).Id Then
                        If Not nodes_to_be_removed.Contains(aBody.Node(i)) Then
                            nodes_to_be_removed.Add(aBody.Node(i))
                        End If

                    End If
                Next
            Next

            'correzione per il quadrilatero dei nodi che erano in comune.
            If nodes_to_be_removed.Count <> 2 Then
                Dim macStr As String = "Impossibile applicare un cerotto fra 2 pannelli rigidi privi di un lato in comune. Il cerotto non sarà generato."
                ShowMessage.ShowMsg(macStr)

                bodiesSelectables.Clear()
                Return False
            End If

            If Not aBody.Trace.Equals(toBeMerged.Trace) Then
                Dim macStr As String = "Impossibile applicare un cerotto fra 2 pannelli rigidi appartenenti a linee di pianta differenti. Il cerotto non sarà generato."
                ShowMessage.ShowMsg(macStr)

                bodiesSelectables.Clear()
                Return False
            Else

                'merge le nuove facce e aggiorna il nuovo punto
                If aBody.Format.Name = toBeMerged.Format.Name Then

                    ' The conditioner rules here are the same as for panels: equal
                    ' OverridingFeatures when both are present, rejection when only one is
                    ' present.
                    If aBody.MeshConditioner IsNot Nothing And toBeMerged.MeshConditioner IsNot Nothing Then
                        If aBody.MeshConditioner.OverridingFeatures.IsEquals(toBeMerged.MeshConditioner.OverridingFeatures) Then
                            'se equals ci applichiamo il cerotto.
                        Else
                            Dim macStr As String = "Impossibile applicare un cerotto fra 2 Aree di Rinforzo/Ammoloramento differenti. Il cerotto non sarà generato."
                            ShowMessage.ShowMsg(macStr)

                            bodiesSelectables.Clear()
                            Return False
                        End If

                    ElseIf aBody.MeshConditioner IsNot Nothing And toBeMerged.MeshConditioner Is Nothing Then
                        Dim macStr As String = "Impossibile applicare un cerotto fra Aree di Rinforzo/Ammoloramento e pannelli rigidi standard. Il cerotto non sarà generato."
                        ShowMessage.ShowMsg(macStr)

                        bodiesSelectables.Clear()
                        Return False

                    ElseIf aBody.MeshConditioner Is Nothing And toBeMerged.MeshConditioner IsNot Nothing Then
                        Dim macStr As String = "Impossibile applicare un cerotto fra Aree di Rinforzo/Ammoloramento e pannelli rigidi standard. Il cerotto non sarà generato."
                        ShowMessage.ShowMsg(macStr)

                        bodiesSelectables.Clear()
                        Return False

                    End If
                Else
                    Dim macStr As String = "Impossibile applicare un cerotto fra 2 pannelli rigidi con formato differente. Il cerotto non sarà generato."
                    ShowMessage.ShowMsg(macStr)

                    bodiesSelectables.Clear()
                    Return False
                End If

            End If

        Else
            Return False
        End If

        _elementSelectable = bodiesSelectables
        Return True
    End Function


#End Region

End Class
