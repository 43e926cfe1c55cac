' Builds the response diagrams drawn in PictureBox1 for a selected frame line, panel region or
' body region. UpdateDiagram reads DiagramChoice and sets the form's shared unit state:
' DimensionUnits, UnitsString, the resultant units and Summative. It then picks a frame or panel
' diagram type, hands off to SetFrameDiagram, SetPanelDiagram or SetBodyDiagram, and invalidates
' the picture box so it repaints. Each Set method creates the shared Diagrams collection if
' needed, drops stale diagrams, and has the model object add 2D diagrams filled for
' CAnalysisBar1.CurrentStep. The two maxima routines scan the whole collection for a range
' symmetric about zero; the frame one converts with DimensionUnits, so it must run after
' UpdateDiagram has set them.
Option Strict Off
Option Explicit On



Partial Public Class frmElementResponse
    Inherits ThemeManagementUI.FormBase

    ''' <summary>
    ''' Dispatches on the element kind, and each branch exits without drawing when its data or the
    ''' diagram choice is missing. Each chosen diagram type fixes the shared unit fields before the
    ''' Set method runs, so the drawing code and the maxima routines read units that match the
    ''' diagram on screen.
    ''' </summary>
    Private Sub UpdateDiagram(ByVal er As ERObject)
        Select Case er.type
            Case ERObject.ERType.Frame
                ' Frames need only a history and a choice; unlike the panel and body branches, no
                ' ComboBox1 selection is required.
                If CType(er, ERFrameLine).FrameHistory Is Nothing OrElse DiagramChoice Is Nothing Then Exit Sub
                Dim f As Frame = CType(er, ERFrameLine).Frame
                Dim ftype As BaseLyr.BaseMain.FrameDiagramType
                If DiagramChoice Is Nothing Then Exit Sub
                Select Case DiagramChoice.DiagramType
                    Case DiagramChoiceItem.DiagramTypeEnum.FrameDisplacement
                        ' The frame figures relate as moment (1,1,0) = displacement (1,0,0)
                        ' combined with force (0,1,0). UnitText turns a figure into the label for
                        ' Wall.model.CurrentUnits.
                        DimensionUnits = New BaseLyr.DimensionalFigure(1, 0, 0)
                        UnitsString = DimensionUnits.UnitText(Wall.model.CurrentUnits)
                        ' Maximum-type diagrams show no resultant, so the resultant text is blank
                        ' and its figure is (0,0,0).
                        ResultantUnitsString = ""
                        ResultantDimensionUnits = New BaseLyr.DimensionalFigure(0, 0, 0)
                        Summative = SummativeEnum.Maximum
                        Select Case DiagramChoice.DiagramSubType
                            Case DiagramChoiceItem.DiagramSubTypeEnum.X
                                ftype = BaseLyr.BaseMain.FrameDiagramType.UX
                            Case DiagramChoiceItem.DiagramSubTypeEnum.Y
                                ftype = BaseLyr.BaseMain.FrameDiagramType.UY
                            Case DiagramChoiceItem.DiagramSubTypeEnum.Z
                                ftype = BaseLyr.BaseMain.FrameDiagramType.UZ
                            Case DiagramChoiceItem.DiagramSubTypeEnum.InPlane
                                ' InPlane leaves the component to the frame, which chooses it from
                                ' the wall and the main diagram type.
                                ftype = f.GetDiagramInPlaneType(Wall, DiagramChoice.DiagramType)
                        End Select
                    Case DiagramChoiceItem.DiagramTypeEnum.FrameRotation
                        DimensionUnits = New BaseLyr.DimensionalFigure(0, 0, 0)
                        ' Rotations are labelled in radians under every unit system, so the figure
                        ' is dimensionless and no UnitText lookup is made.
                        UnitsString = "rad"
                        ResultantUnitsString = ""
                        ResultantDimensionUnits = New BaseLyr.DimensionalFigure(0, 0, 0)
                        Summative = SummativeEnum.Maximum
                        Select Case DiagramChoice.DiagramSubType
                            Case DiagramChoiceItem.DiagramSubTypeEnum.X
                                ftype = BaseLyr.BaseMain.FrameDiagramType.RX
                            Case DiagramChoiceItem.DiagramSubTypeEnum.Y
                                ftype = BaseLyr.BaseMain.FrameDiagramType.RY
                            Case DiagramChoiceItem.DiagramSubTypeEnum.Z
                                ftype = BaseLyr.BaseMain.FrameDiagramType.RZ
                            Case DiagramChoiceItem.DiagramSubTypeEnum.InPlane
                                ftype = f.GetDiagramInPlaneType(Wall, DiagramChoice.DiagramType)
                        End Select
                    Case DiagramChoiceItem.DiagramTypeEnum.FrameForce
                        DimensionUnits = New BaseLyr.DimensionalFigure(0, 1, 0)
                        UnitsString = DimensionUnits.UnitText(Wall.model.CurrentUnits)
                        ResultantUnitsString = ""
                        ResultantDimensionUnits = New BaseLyr.DimensionalFigure(0, 0, 0)
                        Summative = SummativeEnum.Maximum
                        Select Case DiagramChoice.DiagramSubType
                            Case DiagramChoiceItem.DiagramSubTypeEnum.X
                                ftype = BaseLyr.BaseMain.FrameDiagramType.FX
                            Case DiagramChoiceItem.DiagramSubTypeEnum.Y
                                ftype = BaseLyr.BaseMain.FrameDiagramType.FY
                            Case DiagramChoiceItem.DiagramSubTypeEnum.Z
                                ftype = BaseLyr.BaseMain.FrameDiagramType.FZ
                            Case DiagramChoiceItem.DiagramSubTypeEnum.InPlane
                                ftype = f.GetDiagramInPlaneType(Wall, DiagramChoice.DiagramType)
                        End Select
                    Case DiagramChoiceItem.DiagramTypeEnum.FrameMoment
                        DimensionUnits = New BaseLyr.DimensionalFigure(1, 1, 0)
                        UnitsString = DimensionUnits.UnitText(Wall.model.CurrentUnits)
                        ResultantUnitsString = ""
                        ResultantDimensionUnits = New BaseLyr.DimensionalFigure(0, 0, 0)
                        Summative = SummativeEnum.Maximum
                        Select Case DiagramChoice.DiagramSubType
                            Case DiagramChoiceItem.DiagramSubTypeEnum.X
                                ftype = BaseLyr.BaseMain.FrameDiagramType.MX
                            Case DiagramChoiceItem.DiagramSubTypeEnum.Y
                                ftype = BaseLyr.BaseMain.FrameDiagramType.MY
                            Case DiagramChoiceItem.DiagramSubTypeEnum.Z
                                ftype = BaseLyr.BaseMain.FrameDiagramType.MZ
                            Case DiagramChoiceItem.DiagramSubTypeEnum.InPlane
                                ftype = f.GetDiagramInPlaneType(Wall, DiagramChoice.DiagramType)
                        End Select
                End Select
                ' SetFrameDiagram rebuilds only this element's diagrams. Invalidate then schedules
                ' a repaint of PictureBox1 so the new diagrams appear.
                SetFrameDiagram(ftype, CType(er, ERFrameLine))
                PictureBox1.Invalidate()
            Case ERObject.ERType.Panel
                ' A choice of None exits here, before SetPanelDiagram, so existing diagrams stay
                ' on screen unchanged.
                If CType(er, ERPanelRegion).PanelHistory Is Nothing OrElse DiagramChoice Is Nothing OrElse ComboBox1.SelectedItem Is Nothing Then Exit Sub
                Dim ptype As BaseLyr.BaseMain.PanelDiagramType
                Select Case DiagramChoice.DiagramType
                    Case DiagramChoiceItem.DiagramTypeEnum.None
                        Exit Sub
                    Case DiagramChoiceItem.DiagramTypeEnum.PanelDiagonalDisplacement
                        ptype = BaseLyr.BaseMain.PanelDiagramType.udg
                        DimensionUnits = New BaseLyr.DimensionalFigure(1, 0, 0)
                        UnitsString = DimensionUnits.UnitText(Wall.model.CurrentUnits)
                        ResultantUnitsString = ""
                        ResultantDimensionUnits = New BaseLyr.DimensionalFigure(0, 0, 0)
                        Summative = SummativeEnum.Maximum
                    Case DiagramChoiceItem.DiagramTypeEnum.PanelDiagonaleForce
                        ptype = BaseLyr.BaseMain.PanelDiagramType.fDg
                        DimensionUnits = New BaseLyr.DimensionalFigure(0, 1, 0)
                        UnitsString = DimensionUnits.UnitText(Wall.model.CurrentUnits)
                        ResultantUnitsString = ""
                        ResultantDimensionUnits = New BaseLyr.DimensionalFigure(0, 0, 0)
                        Summative = SummativeEnum.Maximum
                    Case DiagramChoiceItem.DiagramTypeEnum.PanelInterfaceDisplacement
                        ptype = BaseLyr.BaseMain.PanelDiagramType.uIn
                        DimensionUnits = New BaseLyr.DimensionalFigure(1, 0, 0)
                        UnitsString = DimensionUnits.UnitText(Wall.model.CurrentUnits)
                        ResultantUnitsString = ""
                        ResultantDimensionUnits = New BaseLyr.DimensionalFigure(0, 0, 0)
                        Summative = SummativeEnum.Maximum
                    Case DiagramChoiceItem.DiagramTypeEnum.PanelInterfaceForce
                        ptype = BaseLyr.BaseMain.PanelDiagramType.fZ
                        ' Interface force is a per-area figure (-2,1,0) paired with Summative
                        ' Volume and a resultant figure (0,1,0), which is the same figure used for
                        ' force. Because of this, unlike the other cases, a resultant unit string
                        ' is produced.
                        DimensionUnits = New BaseLyr.DimensionalFigure(-2, 1, 0)
                        UnitsString = DimensionUnits.UnitText(Wall.model.CurrentUnits)
                        ResultantDimensionUnits = New BaseLyr.DimensionalFigure(0, 1, 0)
                        ResultantUnitsString = ResultantDimensionUnits.UnitText(Wall.model.CurrentUnits)
                        Summative = SummativeEnum.Volume
                End Select
                ' ptype is a PanelDiagramType, but SetPanelDiagram declares a FrameDiagramType.
                ' Option Strict Off lets the value pass by its underlying number, and
                ' SetPanelDiagram compares it with PanelDiagramType members the same way.
                SetPanelDiagram(ptype, CType(er, ERPanelRegion))
                PictureBox1.Invalidate()
            Case ERObject.ERType.Body
                ' Bodies are checked for Springs rather than a history and support only the two
                ' interface diagrams. Any other choice, including the diagonal types, exits
                ' without touching existing diagrams.
                If CType(er, ERBodyRegion).Springs Is Nothing OrElse DiagramChoice Is Nothing OrElse ComboBox1.SelectedItem Is Nothing Then Exit Sub
                Dim ptype As BaseLyr.BaseMain.PanelDiagramType
                Select Case DiagramChoice.DiagramType
                    Case DiagramChoiceItem.DiagramTypeEnum.PanelInterfaceDisplacement
                        ptype = BaseLyr.BaseMain.PanelDiagramType.uIn
                        DimensionUnits = New BaseLyr.DimensionalFigure(1, 0, 0)
                        UnitsString = DimensionUnits.UnitText(Wall.model.CurrentUnits)
                        ResultantUnitsString = ""
                        ResultantDimensionUnits = New BaseLyr.DimensionalFigure(0, 0, 0)
                        Summative = SummativeEnum.Maximum
                    Case DiagramChoiceItem.DiagramTypeEnum.PanelInterfaceForce
                        ptype = BaseLyr.BaseMain.PanelDiagramType.fZ
                        DimensionUnits = New BaseLyr.DimensionalFigure(-2, 1, 0)
                        UnitsString = DimensionUnits.UnitText(Wall.model.CurrentUnits)
                        ResultantDimensionUnits = New BaseLyr.DimensionalFigure(0, 1, 0)
                        ResultantUnitsString = ResultantDimensionUnits.UnitText(Wall.model.CurrentUnits)
                        Summative = SummativeEnum.Volume
                    Case Else
                        Exit Sub
                End Select
                SetBodyDiagram(ptype, CType(er, ERBodyRegion))
                PictureBox1.Invalidate()
        End Select

    End Sub

    ''' <summary>
    ''' Takes the largest GetOverallMaximum over every diagram in Diagrams, which must already
    ''' exist. SetFrameDiagram removes only the rebuilt element's diagrams, so the range covers
    ''' every frame line still in the collection. The first value seeds the running maximum so
    ''' negative maxima count: maxima -3, 2, 5 give 5. An empty collection leaves 0. Every ERParent
    ''' must be an ERFrameLine, or the cast throws.
    ''' </summary>
    Public Sub UpdateFrameOverallMaxima(ByVal diatype As BaseLyr.BaseMain.FrameDiagramType)
        OverallMaximum = 0
        OverallMinimum = 0
        Dim isfirst As Boolean = True
        Dim maximum As Double
        For Each d As Diagram In Diagrams

            maximum = CType(d.ERParent, ERFrameLine).FrameHistory.GetOverallMaximum(CType(diatype, BaseLyr.BaseMain.FrameDiagramType))
            If isfirst Then
                OverallMaximum = maximum
                isfirst = False
            ElseIf maximum > OverallMaximum Then
                OverallMaximum = maximum
            End If

        Next
        ' The maximum is found in base units and converted once with DimensionUnits, so
        ' UpdateDiagram must first set the units for the same diagram type. The minimum is the
        ' negated maximum, so a converted 5 gives the range -5 to 5.
        OverallMaximum = Wall.model.CurrentUnits.ConvertFromBase(OverallMaximum, DimensionUnits)
        OverallMinimum = -OverallMaximum
    End Sub
    ''' <summary>
    ''' Same scan over panel histories, with each ERParent cast to ERPanelRegion. The result is left
    ''' in the units GetOverallMaximum returns, with no DimensionUnits conversion, and the range is
    ''' made symmetric the same way.
    ''' </summary>
    Public Sub UpdatePanelOverallMaxima(ByVal diatype As BaseLyr.BaseMain.PanelDiagramType)
        OverallMaximum = 0
        OverallMinimum = 0
        Dim isfirst As Boolean = True
        Dim maximum As Double
        For Each d As Diagram In Diagrams

            maximum = CType(d.ERParent, ERPanelRegion).PanelHistory.GetOverallMaximum(diatype)
            If isfirst Then
                OverallMaximum = maximum
                isfirst = False
            ElseIf maximum > OverallMaximum Then
                OverallMaximum = maximum
            End If
        Next
        OverallMinimum = -OverallMaximum

    End Sub
    ''' <summary>
    ''' Diagrams belonging to other frame lines, panels or bodies are left in the collection.
    ''' </summary>
    Private Sub SetFrameDiagram(ByVal diatype As BaseLyr.BaseMain.FrameDiagramType, ByVal erf As ERFrameLine)
        If Diagrams Is Nothing Then
            Diagrams = New DiagramCollection
        End If
        ' The loop runs backward so RemoveAt does not shift entries still to be checked. Is
        ' compares identity, so only diagrams owned by this exact ERFrameLine are matched.
        For i As Integer = Diagrams.Count - 1 To 0 Step -1
            If Diagrams.DiagramCollection(i).ERParent Is erf Then
                Diagrams.RemoveAt(i)
            End If
        Next


        ' Diagrams are rebuilt only when the current element is a frame. Otherwise erf's old
        ' diagrams are removed and nothing replaces them.
        If CurrentElement.Type = ElementType.Frame Then
            Dim f As Frame = erf.Frame

            ' The diagram is laid between the first two UniPoints, narrowed to Single. No
            ' interface is passed for a frame; the form and erf go along with the endpoints.
            f.SetDiagram2D(Diagrams, CType(erf.UniPoints(0).X, Single), CType(erf.UniPoints(0).Y, Single), CType(erf.UniPoints(1).X, Single), CType(erf.UniPoints(1).Y, Single), diatype, Nothing, Me, erf)

            ' Values come from the frame's history at CAnalysisBar1.CurrentStep, scaled by
            ' GetCurrentScaleFactor.
            f.PrepareDiagramData(Diagrams, diatype, GetCurrentScaleFactor, erf.FrameHistory, CAnalysisBar1.CurrentStep)
            f.PrepareDiagramData(Diagrams, diatype, GetCurrentScaleFactor, erf.FrameHistory, CAnalysisBar1.CurrentStep)
        End If

    End Sub
    ''' <summary>
    ''' Keeps diagrams of other panels and bodies and drops frame diagrams, ownerless ones and erp's
    ''' own. It then builds either two diagonal diagrams or one diagram per interface.
    ''' </summary>
    Private Sub SetPanelDiagram(ByVal diatype As BaseLyr.BaseMain.FrameDiagramType, ByVal erp As ERPanelRegion)
        If Diagrams Is Nothing Then
            Diagrams = New DiagramCollection
        End If

        ' The Nothing test must come before the Type test, because reading Type from a missing
        ' parent would throw. Anything not owned by a panel or body, such as a frame diagram, is
        ' dropped, so panel and frame diagrams are never shown together.
        For i As Integer = Diagrams.Count - 1 To 0 Step -1
            If Diagrams.DiagramCollection(i).ERParent Is erp Then
                Diagrams.RemoveAt(i)
            ElseIf Diagrams.DiagramCollection(i).ERParent Is Nothing Then
                Diagrams.RemoveAt(i)
            ElseIf Not Diagrams.DiagramCollection(i).ERParent.Type = ERObject.ERType.Body AndAlso Not Diagrams.DiagramCollection(i).ERParent.Type = ERObject.ERType.Panel Then
                Diagrams.RemoveAt(i)
            ElseIf Diagrams.DiagramCollection(i).ERParent Is erp Then
                Diagrams.RemoveAt(i)

            End If
        Next

        ' udg and fDg are drawn along the panel's two diagonals, UniPoints 0 to 2 and 1 to 3, so
        ' erp needs at least four UniPoints. Each SetDiagram2D is followed by PrepareDiagramData,
        ' whose last argument, 0 or 1, selects that diagonal.
        If diatype = BaseLyr.BaseMain.PanelDiagramType.udg Or diatype = BaseLyr.BaseMain.PanelDiagramType.fDg Then
            erp.Panel.SetDiagram2D(Diagrams, diatype, CType(erp.UniPoints(0).X, Single), CType(erp.UniPoints(0).Y, Single), CType(erp.UniPoints(2).X, Single), CType(erp.UniPoints(2).Y, Single), Nothing, Me, erp)
            ' OverallRelativeScale is used for every panel and body diagram in this file. The step
            ' again comes from CAnalysisBar1 and the values from PanelHistory.
            erp.Panel.PrepareDiagramData(Diagrams, diatype, GetCurrentScaleFactor, Diagram.ScaleModeEnum.OverallRelativeScale, erp.PanelHistory, CAnalysisBar1.CurrentStep, 0)
            erp.Panel.PrepareDiagramData(Diagrams, diatype, GetCurrentScaleFactor, Diagram.ScaleModeEnum.OverallRelativeScale, erp.PanelHistory, CAnalysisBar1.CurrentStep, 0)
            erp.Panel.SetDiagram2D(Diagrams, diatype, CType(erp.UniPoints(1).X, Single), CType(erp.UniPoints(1).Y, Single), CType(erp.UniPoints(3).X, Single), CType(erp.UniPoints(3).Y, Single), Nothing, Me, erp)
            erp.Panel.PrepareDiagramData(Diagrams, diatype, GetCurrentScaleFactor, Diagram.ScaleModeEnum.OverallRelativeScale, erp.PanelHistory, CAnalysisBar1.CurrentStep, 1)
            erp.Panel.PrepareDiagramData(Diagrams, diatype, GetCurrentScaleFactor, Diagram.ScaleModeEnum.OverallRelativeScale, erp.PanelHistory, CAnalysisBar1.CurrentStep, 1)
        Else
            ' Every other type draws one diagram per panel interface. A panel with no interfaces
            ' gets no diagrams after the removal above.
            Dim n1 As BaseLyr.Vector3F
            Dim n2 As BaseLyr.Vector3F
            For i As Integer = 0 To erp.PanelInterfaceInfo.Count - 1
                ' Interface end nodes are global positions. Converting them into the wall's
                ' reference system and keeping only x and y gives 2D endpoints on the wall
                ' drawing; for example, nodes at local (0,0,z) and (2,0,z) give a diagram from
                ' (0,0) to (2,0).
                n1 = erp.Panel.Wall.GetReferenceSystem.ConvertFromGlobal(erp.PanelInterfaceInfo.PanelInterfaceInfoCollection(i)._Interface.Node(0).GetAsVector3F)
                n2 = erp.Panel.Wall.GetReferenceSystem.ConvertFromGlobal(erp.PanelInterfaceInfo.PanelInterfaceInfoCollection(i)._Interface.Node(1).GetAsVector3F)

                ' Unlike the diagonal case, the interface object itself is passed, and i selects
                ' its data in the calls that follow.
                erp.Panel.SetDiagram2D(Diagrams, diatype, CType(n1.x, Single), CType(n1.y, Single), CType(n2.x, Single), CType(n2.y, Single), erp.PanelInterfaceInfo.PanelInterfaceInfoCollection(i)._Interface, Me, erp)
                erp.Panel.PrepareDiagramData(Diagrams, diatype, GetCurrentScaleFactor, Diagram.ScaleModeEnum.OverallRelativeScale, erp.PanelHistory, CAnalysisBar1.CurrentStep, i)
                erp.Panel.PrepareDiagramData(Diagrams, diatype, GetCurrentScaleFactor, Diagram.ScaleModeEnum.OverallRelativeScale, erp.PanelHistory, CAnalysisBar1.CurrentStep, i)
                ' The thickness is written to the collection's last entry. That entry is interface
                ' i's diagram only as long as the calls above leave the new diagram at the end.
                Diagrams.DiagramCollection(Diagrams.Count - 1).DiagramThickness = erp.PanelInterfaceInfo.PanelInterfaceInfoCollection(i)._Interface.GetThickness
            Next
        End If

    End Sub
    ''' <summary>
    ''' Uses the same removal rules as SetPanelDiagram, but only interface diagrams are built here.
    ''' Body.PrepareDiagramData takes no history argument. A diagonal type passed in leaves erb with
    ''' no diagrams once its old ones are removed.
    ''' </summary>
    Private Sub SetBodyDiagram(ByVal diatype As BaseLyr.BaseMain.FrameDiagramType, ByVal erb As ERBodyRegion)
        If Diagrams Is Nothing Then
            Diagrams = New DiagramCollection
        End If

        ' The loop runs backward for the same index reason as in the other Set methods, and it
        ' keeps only panel and body diagrams of other elements.
        For i As Integer = Diagrams.Count - 1 To 0 Step -1
            If Diagrams.DiagramCollection(i).ERParent Is erb Then
                Diagrams.RemoveAt(i)
            ElseIf Diagrams.DiagramCollection(i).ERParent Is Nothing Then
                Diagrams.RemoveAt(i)
            ElseIf Not Diagrams.DiagramCollection(i).ERParent.Type = ERObject.ERType.Body AndAlso Not Diagrams.DiagramCollection(i).ERParent.Type = ERObject.ERType.Panel Then
                Diagrams.RemoveAt(i)
            ElseIf Diagrams.DiagramCollection(i).ERParent Is erb Then
                Diagrams.RemoveAt(i)

            End If
        Next

        ' This is the negated diagonal test. UpdateDiagram passes only uIn or fZ for bodies, and
        ' the loop runs for both.
        If Not (diatype = BaseLyr.BaseMain.PanelDiagramType.udg Or diatype = BaseLyr.BaseMain.PanelDiagramType.fDg) Then
            Dim n1 As BaseLyr.Vector3F
            Dim n2 As BaseLyr.Vector3F
            For i As Integer = 0 To erb.PanelInterfaceInfo.Count - 1
                ' Node positions are converted through the body's wall reference system, as in the
                ' panel case.
                n1 = erb.Body.Wall.GetReferenceSystem.ConvertFromGlobal(erb.PanelInterfaceInfo.PanelInterfaceInfoCollection(i)._Interface.Node(0).GetAsVector3F)
                n2 = erb.Body.Wall.GetReferenceSystem.ConvertFromGlobal(erb.PanelInterfaceInfo.PanelInterfaceInfoCollection(i)._Interface.Node(1).GetAsVector3F)

                erb.Body.SetDiagram2D(Diagrams, diatype, CType(n1.x, Single), CType(n1.y, Single), CType(n2.x, Single), CType(n2.y, Single), erb.PanelInterfaceInfo.PanelInterfaceInfoCollection(i)._Interface, Me, erb)
                erb.Body.PrepareDiagramData(Diagrams, diatype, GetCurrentScaleFactor, Diagram.ScaleModeEnum.OverallRelativeScale, CAnalysisBar1.CurrentStep, i)
                erb.Body.PrepareDiagramData(Diagrams, diatype, GetCurrentScaleFactor, Diagram.ScaleModeEnum.OverallRelativeScale, CAnalysisBar1.CurrentStep, i)
                ' The thickness is set on the last entry, as in SetPanelDiagram, under the same
                ' condition that the new diagram sits at the end.
                Diagrams.DiagramCollection(Diagrams.Count - 1).DiagramThickness = erb.PanelInterfaceInfo.PanelInterfaceInfoCollection(i)._Interface.GetThickness
            Next
        End If

    End Sub

End Class
