' Draws pushover curves on a cGraph: each curve plots displacement against base shear or storey
' shear, with y scaled by 1/weight so that shear is shown relative to the seismic weight. AddPO
' picks the data source: either a finished PushSet or, when no PushSet applies, the live
' ForceAnalysis response of an AUStatic. It then formats the first series and rescales the axes.
' The other methods add the control point curve, the reduced system curve and the bilinear system
' curve. Overloads that receive a PushSet or AUStatic get their weight from getWeight, so a zero
' weight becomes 1 after a warning.
Imports Microsoft.VisualBasic.PowerPacks
Imports BaseLyr
Imports System.Drawing.Drawing2D
Imports lang3dm
Public Class cGraphPushSet
    Inherits cGraph

    ''' <summary>
    ''' Unlike the overload below, this constructor does not call Prepare.
    ''' </summary>
    Public Sub New()
        MyBase.New
    End Sub
    Public Sub New(ByVal BackColor As System.Drawing.Color, ByVal xlabel As String, ByVal ylabel As String, Optional ByVal ShowCurrentPoint_ As Boolean = False, Optional ByVal DeactivateNegative As Boolean = False, Optional ByVal UserMarginLeft As Single = -1, Optional ByVal UserMarginTop As Single = -1, Optional ByVal UserMarginRight As Single = -1, Optional ByVal UserMarginBottom As Single = -1, Optional ByVal NoContextMenu As Boolean = False)
        MyBase.New()
        MyBase.Prepare(BackColor, xlabel, ylabel, ShowCurrentPoint_, DeactivateNegative, UserMarginLeft, UserMarginTop, UserMarginRight, UserMarginBottom, NoContextMenu, False)
    End Sub
#Region "3DMacro-Pushover"
    ''' <summary>
    ''' Does nothing when aus is Nothing.
    ''' </summary>
    Public Sub AddPO(ByVal name As String, ByVal aus As AUStatic, ByVal i As Integer, ByVal color As Integer, Optional ByVal Description As String = "")
        If Not aus Is Nothing Then
            ' The stored PushSet is used only when there are model points and the direction is not
            ' NegativeZ. A NegativeZ analysis always falls through to the live response.
            If Not aus.PushSet Is Nothing AndAlso Not aus.ModelPoints Is Nothing AndAlso aus.ModelPoints.Count > 0 AndAlso aus.Direction <> AUStatic.DirectionType.NegativeZ Then
                Me.AddPushover(name, aus.PushSet, i, color, Description)
            ElseIf Not aus.ModelPoints Is Nothing AndAlso aus.ModelPoints.Count > 0 AndAlso (aus.AUAnalysisType = _3DMCore.Analysis.AUAnalysisTypeEnum.Displacement OrElse aus.Direction = AUStatic.DirectionType.NegativeZ) Then
                'in questo caso è ancora in corso l'analisi
                Me.AddPushover(name, aus, i, color, Description)
            Else
                ' Leaving here also skips the formatting and autoscale below, so the graph is
                ' unchanged when no curve was added.
                Exit Sub
            End If
            ' This formats series 0, the first series in the collection, which is not necessarily
            ' the one just added.
            Series.OutputPlotSeriesCollection(0).ValuePoints = True
            MyBase.SetCurrentPoint(0, 0)
            MyBase.AutoScale()
        End If

    End Sub

    Public Sub AddPushover(ByVal name As String, ByVal POvr As PushSet, ByVal i As Integer, ByVal color As Integer, Optional ByVal Description As String = "")
        Dim Weight As Single = getWeight(POvr.AUStatic.Weight, POvr.AUStatic)
        ' Displacement of track i is converted from base to current length units, and Vb is
        ' plotted as is. The description gets a 1-based suffix, for example i = 0 gives " CP 1".
        MyBase.Add(name, POvr.model.CurrentUnits.ConvertFromBaseNL(POvr.Displ(i), DimensionalFiguresLibrary.dfLen), POvr.Vb, color, 1, 1 / Weight, False, Description + " CP " & Trim(Str(i + 1)), Nothing, 0, 4, -1, -1, 0, Nothing, "", Nothing, True)
    End Sub


    Public Sub AddPushover(ByVal name As String, ByVal aus As AUStatic, ByVal i As Integer, ByVal color As Integer, Optional ByVal Description As String = "")

        Dim disp As NumericList = aus.model.CurrentUnits.ConvertFromBaseNL(aus.ForceAnalysis.AnalysisResponse.mjDisp(i), DimensionalFiguresLibrary.dfLen)
        ' BaseShear is sized to the number of data in the same displacement list, so both axes
        ' have matching length.
        Dim BaseShear As New NumericList(CType((aus.ForceAnalysis.AnalysisResponse.mjDisp(i)), DataList).NumOfData, False)

        ' Directions are grouped by axis. The response shear for that axis is scaled by the
        ' matching DirectionVector component.
        If aus.Direction = AUStatic.DirectionType.NegativeX Or aus.Direction = AUStatic.DirectionType.PositiveX _
        Or aus.Direction = AUStatic.DirectionType.OnXPos16_70Deg Or aus.Direction = AUStatic.DirectionType.OnXPos343_30Deg _
        Or aus.Direction = AUStatic.DirectionType.OnXPos163_30Deg Or aus.Direction = AUStatic.DirectionType.OnXPos196_70Deg Then
            BaseShear.Add(aus.ForceAnalysis.AnalysisResponse.Vx)
            BaseShear.Multiply(aus.DirectionVector.x)
        ElseIf aus.Direction = AUStatic.DirectionType.NegativeY Or aus.Direction = AUStatic.DirectionType.PositiveY _
        Or aus.Direction = AUStatic.DirectionType.OnXPos73_30Deg Or aus.Direction = AUStatic.DirectionType.OnXPos106_70Deg _
        Or aus.Direction = AUStatic.DirectionType.OnXPos253_30Deg Or aus.Direction = AUStatic.DirectionType.OnXPos286_70Deg Then
            BaseShear.Add(aus.ForceAnalysis.AnalysisResponse.Vy)
            BaseShear.Multiply(aus.DirectionVector.y)
        ElseIf aus.Direction = AUStatic.DirectionType.NegativeZ Then
            BaseShear.Add(aus.ForceAnalysis.AnalysisResponse.Vz)
            BaseShear.Multiply(aus.DirectionVector.z)
        End If
        ' The weight is refreshed before it is read, because this path plots an analysis that may
        ' still be running.
        aus.UpdateWeight()
        Dim Weight As Single = getWeight(aus.Weight, aus)
        MyBase.Add(name, disp, BaseShear, color, 1, 1 / Weight, False, Description + " CP " & Trim(Str(i + 1)), Nothing, 0, 4, -1, -1, 0, Nothing, "", Nothing, True)
    End Sub

    ' Aggiunge la curva "pushover" alla serie
    Public Sub AddPushover(ByVal POvr As PushSet, ByVal StoreyShear As Boolean, Optional ByVal description As String = "", Optional ByVal IsBasket As Boolean = False, Optional ByVal color As Integer = 1)
        Dim nt As Integer = POvr.nTracks
        Dim i As Integer
        Dim j As Integer


        Dim Weight As Single = getWeight(POvr.GetWeight(), POvr.AUStatic)

        ' In storey mode, each track plots relative displacement against the storey shear of its
        ' mapped level. The colour is the level index + 1, and x is scaled by 1000 instead of 1.
        If (StoreyShear) Then   'Taglio di piano
            If Not POvr.VStorey Is Nothing Then
                For i = 0 To nt - 1
                    Dim Descr As String
                    ' A track with no model point is labelled with a dictionary text plus its
                    ' 1-based index.
                    If POvr.ModelPoints.ModelPointCollection(i) Is Nothing Then
                        Descr = Language.GetFromDictionary("cGraphPushSet", "cGraphPushSet_Msg006") + Trim(Str(i + 1))
                    Else
                        Descr = POvr.ModelPoints.ModelPointCollection(i).ToString()
                    End If

                    j = POvr.ModelPointToLevel(i)

                    ' Tracks that map to a level beyond VStorey's upper bound are skipped, not
                    ' plotted.
                    If (j <= POvr.VStorey.GetUpperBound(0)) Then
                        MyBase.Add(Language.GetFromDictionary("cGraphPushSet", "cGraphPushSet_Msg004"), POvr.RelDispl(i), POvr.VStorey(j), CType(j + 1, cGraph.cGraphColor), 1000, 1 / Weight, False, Descr, Nothing, 0, 4, -1, -1, 0, Nothing, "", Nothing, True)
                    End If
                Next
            End If
        Else
            For i = 0 To nt - 1
                Dim Descr As String
                If POvr.ModelPoints.ModelPointCollection(i) Is Nothing Then
                    Descr = Language.GetFromDictionary("cGraphPushSet", "cGraphPushSet_Msg006") + Trim(Str(i + 1))
                Else
                    Descr = POvr.ModelPoints.ModelPointCollection(i).ToString()
                End If
                ' Basket mode adds a single curve and exits on the first iteration, so Descr
                ' always comes from track 0. The curve uses the control point's displacement, or
                ' track 0 when ControlPointIndex is negative, and carries the analysis name.
                If IsBasket Then
                    Dim index As Integer = 0
                    If POvr.AUStatic.ControlPointIndex >= 0 Then
                        index = POvr.AUStatic.ControlPointIndex
                    End If
                    MyBase.Add(Language.GetFromDictionary("cGraphPushSet", "cGraphPushSet_Msg007"), POvr.Displ(index), POvr.Vb, color, 1, 1 / Weight, False, Descr, Nothing, 0, 4, -1, -1, 0, Nothing, POvr.AUStatic.Name, Nothing, True)
                    Exit Sub
                Else
                    ' Outside basket mode every track is drawn in colour 1, and the color
                    ' parameter is not used.
                    MyBase.Add(Language.GetFromDictionary("cGraphPushSet", "cGraphPushSet_Msg007"), POvr.Displ(i), POvr.Vb, CType(1, cGraph.cGraphColor), 1, 1 / Weight, False, Descr, Nothing, 0, 4, -1, -1, 0, Nothing, "", Nothing, True)
                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' Returns w unchanged unless it is exactly zero. In that case it shows a critical message
    ''' naming the analysis and returns 1, so callers' 1/w stays finite. For example, w = 0 yields 1
    ''' and the curve shows unscaled shear.
    ''' </summary>
    Private Function getWeight(w As Single, aus As AUStatic) As Single

        If w = 0 Then
            Dim messaggio As String = "Attenzione rilevato peso sismico nullo per l'analisi " & aus.Name & ". Il peso sismico sarà impostato a 1 per impedire malfunzionamenti nella visualizzazione delle curve pushover. Si consiglia di verificare le scelte di modellazione fatte."
            Dim style As MsgBoxStyle = MsgBoxStyle.Critical
            Dim title As String = "3DMacro"
            ThemeManagementUI.ShowMessage.ShowMsg(messaggio, style, title, False, False, -1)
            w = 1
        End If

        Return w
    End Function

#End Region
    'Aggiunge il punto di controllo della a base della curva pushover sulla serie 
    Public Sub AddControlPoint(ByVal POvr As PushSet)
        ' The seventh argument is True here; the AddBilinear overload below passes its dashed
        ' parameter in that position, so the control point curve is drawn dashed. Refresh redraws
        ' the graph at once.
        MyBase.Add("CP", POvr.CPDispl, POvr.Vb, CType(3, cGraph.cGraphColor), 1, 1 / getWeight(POvr.GetWeight(), POvr.AUStatic), True, Language.GetFromDictionary("cGraphPushSet", "cGraphPushSet_Msg008"), Nothing, 0, 4, -1, -1, 0, Nothing, "", Nothing, True)
        Me.Refresh()
    End Sub


    'Aggiunge la curva del sistema ridotto alla serie
    Public Sub AddReduced(ByVal POvr As PushSet)
        ' When no reduced system exists, nothing is added and no refresh happens.
        If Not POvr.Reduced Is Nothing Then
            MyBase.Add(Language.GetFromDictionary("cGraphPushSet", "cGraphPushSet_Msg009"), POvr.Reduced.Displ, POvr.Reduced.Vb, CType(2, cGraph.cGraphColor), 1, 1 / getWeight(POvr.GetWeight(), POvr.AUStatic), False, Language.GetFromDictionary("cGraphPushSet", "cGraphPushSet_Msg010"), Nothing, 0, 4, -1, -1, 0, Nothing, "", Nothing, True)
            Me.Refresh()
        End If
    End Sub

    'Aggiunge la curva del sistema bilineare alla serie
    Public Sub AddBilinear(ByVal POvr As PushSet)
        ' Passes False in the dashed position, so the bilinear curve is drawn solid.
        MyBase.Add(Language.GetFromDictionary("cGraphPushSet", "cGraphPushSet_Msg011"), POvr.Bilinear.Displ, POvr.Bilinear.Vb, CType(0, cGraph.cGraphColor), 1, 1 / getWeight(POvr.GetWeight(), POvr.AUStatic), False, Language.GetFromDictionary("cGraphPushSet", "cGraphPushSet_Msg012"), Nothing, 0, 4, -1, -1, 0, Nothing, "", Nothing, True)
        Me.Refresh()
    End Sub

    'Aggiunge la curva del sistema ridotto alla serie
    Public Sub AddReduced(ByVal Reduced As ReducedSystem, ByVal Weight As Single)
        ' A zero weight is replaced by 1 silently, without the warning getWeight shows. The last
        ' argument is False here, where the PushSet-based overloads pass True.
        MyBase.Add(Language.GetFromDictionary("cGraphPushSet", "cGraphPushSet_Msg009"), Reduced.Displ, Reduced.Vb, CType(2, cGraph.cGraphColor), 1, 1 / If(Weight = 0, 1, Weight), False, Language.GetFromDictionary("cGraphPushSet", "cGraphPushSet_Msg010"), Nothing, 0, 4, -1, -1, 0, Nothing, "", Nothing, False)
        Me.Refresh()
    End Sub

    'Aggiunge la curva del sistema bilineare alla serie
    Public Sub AddBilinear(ByVal Bilinear As BilinearSystem, ByVal Weight As Single, ByVal descr As String, ByVal dashed As Boolean)
        ' The caller's text is appended to the dictionary description, and dashed is passed
        ' straight through to the series.
        MyBase.Add(Language.GetFromDictionary("cGraphPushSet", "cGraphPushSet_Msg011"), Bilinear.Displ, Bilinear.Vb, CType(0, cGraph.cGraphColor), 1, 1 / If(Weight = 0, 1, Weight), dashed, Language.GetFromDictionary("cGraphPushSet", "cGraphPushSet_Msg012") + descr, Nothing, 0, 4, -1, -1, 0, Nothing, "", Nothing, False)
        Me.Refresh()
    End Sub

End Class
