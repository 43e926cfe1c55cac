' Drives the result-diagram menus, the toolbar and the selection commands of the element response
' form. Each diagram handler stores a DiagramChoiceItem (a type plus a subtype) in DiagramChoice
' and recomputes results, using CompleteResults for frame diagrams and UpdateAllDiagrams for panel
' diagrams. It then switches the mouse to diagram mode, resets the scale, resyncs the toolbar and
' calls SwitchToDiag. UpdateDiagramToolbar and the ToolStripMenuItem1 drop-down handler both read
' DiagramChoice and CurrentERObject to decide which items are enabled, visible and checked.
' Selection commands fill SelectedElements and flag each entry Selected, while the view menus
' toggle display flags and resync their checkmarks whenever they open.
Imports lang3dm
Imports BelleLio
Imports BaseLyr
Imports Microsoft.DirectX
Imports Microsoft.DirectX.Direct3D
Imports Microsoft.VisualBasic.PowerPacks.Printing.Compatibility
Imports Res3dm.GlobalRes
Imports System.Drawing
Imports System.Math

Partial Public Class frmElementResponse
    Inherits ThemeManagementUI.FormBase

    ''' <summary>
    ''' Selects the FrameDisplacement diagram with subtype Y. Every frame-diagram handler below runs
    ''' the same six steps in the same order and differs only in the DiagramChoiceItem it builds.
    ''' </summary>
    Private Sub Direzione22taglianteToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles Direzione22taglianteToolStripMenuItem.Click
        ' The choice is assigned first because UpdateDiagramToolbar, a few steps later, reads
        ' DiagramChoice to decide which toolbar button to check.
        DiagramChoice = New DiagramChoiceItem(DiagramChoiceItem.DiagramTypeEnum.FrameDisplacement, DiagramChoiceItem.DiagramSubTypeEnum.Y)
        ' Frame diagrams are refreshed through CompleteResults(-1, False). The panel-diagram
        ' handlers further down call UpdateAllDiagrams at this point instead.
        CompleteResults(-1, False)
        MouseMode = MouseModeEnum.Diagram
        ' Runs after MouseMode changes so that the mode controls show Diagram as the active mode.
        update_mousemode_controls()
        ResetDiagramScale()
        ' For FrameDisplacement Y no case in UpdateDiagramToolbar matches, so every diagram
        ' button, including ToolStripButton10, ends up unchecked. Only the in-plane choices and
        ' FrameForce X map to a toolbar button.
        UpdateDiagramToolbar()
        SwitchToDiag()
    End Sub

    ''' <summary>
    ''' Same sequence as the handler above, with subtype Z.
    ''' </summary>
    Private Sub Direzione33taglianteToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles Direzione33taglianteToolStripMenuItem.Click
        DiagramChoice = New DiagramChoiceItem(DiagramChoiceItem.DiagramTypeEnum.FrameDisplacement, DiagramChoiceItem.DiagramSubTypeEnum.Z)
        CompleteResults(-1, False)
        MouseMode = MouseModeEnum.Diagram
        update_mousemode_controls()
        ResetDiagramScale()
        UpdateDiagramToolbar()
        SwitchToDiag()
    End Sub

    ''' <summary>
    ''' FrameRotation has no case in UpdateDiagramToolbar, so any rotation choice leaves every
    ''' toolbar diagram button unchecked. Its checkmark appears only in the drop-down menu.
    ''' </summary>
    Private Sub RotazioneFlessionaledirezione2ToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles RotazioneFlessionaledirezione2ToolStripMenuItem.Click
        DiagramChoice = New DiagramChoiceItem(DiagramChoiceItem.DiagramTypeEnum.FrameRotation, DiagramChoiceItem.DiagramSubTypeEnum.Y)
        CompleteResults(-1, False)
        MouseMode = MouseModeEnum.Diagram
        update_mousemode_controls()
        ResetDiagramScale()
        UpdateDiagramToolbar()
        SwitchToDiag()
    End Sub

    Private Sub RotazioneFlessionaledirezione33ToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles RotazioneFlessionaledirezione33ToolStripMenuItem.Click
        DiagramChoice = New DiagramChoiceItem(DiagramChoiceItem.DiagramTypeEnum.FrameRotation, DiagramChoiceItem.DiagramSubTypeEnum.Z)
        CompleteResults(-1, False)
        MouseMode = MouseModeEnum.Diagram
        update_mousemode_controls()
        ResetDiagramScale()
        UpdateDiagramToolbar()
        SwitchToDiag()
    End Sub

    ''' <summary>
    ''' Shared with ToolStripButton18, so the menu item and the button select the same FrameForce X
    ''' diagram. UpdateDiagramToolbar checks ToolStripButton18 for exactly this choice.
    ''' </summary>
    Private Sub Diagramma11sforzoNormaleToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles Diagramma11sforzoNormaleToolStripMenuItem.Click, ToolStripButton18.Click
        DiagramChoice = New DiagramChoiceItem(DiagramChoiceItem.DiagramTypeEnum.FrameForce, DiagramChoiceItem.DiagramSubTypeEnum.X)
        CompleteResults(-1, False)
        MouseMode = MouseModeEnum.Diagram
        update_mousemode_controls()
        ResetDiagramScale()
        UpdateDiagramToolbar()
        SwitchToDiag()
    End Sub

    Private Sub Diagramma22taglioToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles Diagramma22taglioToolStripMenuItem.Click
        DiagramChoice = New DiagramChoiceItem(DiagramChoiceItem.DiagramTypeEnum.FrameForce, DiagramChoiceItem.DiagramSubTypeEnum.Y)
        CompleteResults(-1, False)
        MouseMode = MouseModeEnum.Diagram
        update_mousemode_controls()
        ResetDiagramScale()
        UpdateDiagramToolbar()
        SwitchToDiag()
    End Sub

    Private Sub Diagramma33taglioToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles Diagramma33taglioToolStripMenuItem.Click
        DiagramChoice = New DiagramChoiceItem(DiagramChoiceItem.DiagramTypeEnum.FrameForce, DiagramChoiceItem.DiagramSubTypeEnum.Z)
        CompleteResults(-1, False)
        MouseMode = MouseModeEnum.Diagram
        update_mousemode_controls()
        ResetDiagramScale()
        UpdateDiagramToolbar()
        SwitchToDiag()
    End Sub

    Private Sub MomentoFlettentedirezione22ToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles MomentoFlettentedirezione22ToolStripMenuItem.Click
        DiagramChoice = New DiagramChoiceItem(DiagramChoiceItem.DiagramTypeEnum.FrameMoment, DiagramChoiceItem.DiagramSubTypeEnum.Y)
        CompleteResults(-1, False)
        MouseMode = MouseModeEnum.Diagram
        update_mousemode_controls()
        ResetDiagramScale()
        UpdateDiagramToolbar()
        SwitchToDiag()
    End Sub

    Private Sub MomentoFlettentedirezione33ToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles MomentoFlettentedirezione33ToolStripMenuItem.Click
        DiagramChoice = New DiagramChoiceItem(DiagramChoiceItem.DiagramTypeEnum.FrameMoment, DiagramChoiceItem.DiagramSubTypeEnum.Z)
        CompleteResults(-1, False)
        MouseMode = MouseModeEnum.Diagram
        update_mousemode_controls()
        ResetDiagramScale()
        UpdateDiagramToolbar()
        SwitchToDiag()
    End Sub

    ''' <summary>
    ''' Shared with ToolStripButton13, which UpdateDiagramToolbar checks when the choice is
    ''' FrameMoment InPlane.
    ''' </summary>
    Private Sub MomentoFlettenteautoToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles MomentoFlettenteautoToolStripMenuItem.Click, ToolStripButton13.Click
        DiagramChoice = New DiagramChoiceItem(DiagramChoiceItem.DiagramTypeEnum.FrameMoment, DiagramChoiceItem.DiagramSubTypeEnum.InPlane)
        CompleteResults(-1, False)
        MouseMode = MouseModeEnum.Diagram
        update_mousemode_controls()
        ResetDiagramScale()
        UpdateDiagramToolbar()
        SwitchToDiag()
    End Sub

    ''' <summary>
    ''' Shared with ToolStripButton12, which UpdateDiagramToolbar checks when the choice is
    ''' FrameForce InPlane.
    ''' </summary>
    Private Sub TaglioautoToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles TaglioautoToolStripMenuItem.Click, ToolStripButton12.Click
        DiagramChoice = New DiagramChoiceItem(DiagramChoiceItem.DiagramTypeEnum.FrameForce, DiagramChoiceItem.DiagramSubTypeEnum.InPlane)
        CompleteResults(-1, False)
        MouseMode = MouseModeEnum.Diagram
        update_mousemode_controls()
        ResetDiagramScale()
        UpdateDiagramToolbar()
        SwitchToDiag()
    End Sub

    ''' <summary>
    ''' Shared with ToolStripButton11, which UpdateDiagramToolbar checks when the choice is
    ''' FrameDisplacement InPlane.
    ''' </summary>
    Private Sub SpostamentoTrasversalenelPianoToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles SpostamentoTrasversalenelPianoToolStripMenuItem.Click, ToolStripButton11.Click
        DiagramChoice = New DiagramChoiceItem(DiagramChoiceItem.DiagramTypeEnum.FrameDisplacement, DiagramChoiceItem.DiagramSubTypeEnum.InPlane)
        CompleteResults(-1, False)
        MouseMode = MouseModeEnum.Diagram
        update_mousemode_controls()
        ResetDiagramScale()
        UpdateDiagramToolbar()
        SwitchToDiag()
    End Sub

    Private Sub RotazioneFlessionalenelPianoToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles RotazioneFlessionalenelPianoToolStripMenuItem.Click
        DiagramChoice = New DiagramChoiceItem(DiagramChoiceItem.DiagramTypeEnum.FrameRotation, DiagramChoiceItem.DiagramSubTypeEnum.InPlane)
        CompleteResults(-1, False)
        MouseMode = MouseModeEnum.Diagram
        update_mousemode_controls()
        ResetDiagramScale()
        UpdateDiagramToolbar()
        SwitchToDiag()
    End Sub

    ''' <summary>
    ''' Panel diagrams always use subtype X. Here results are refreshed through UpdateAllDiagrams
    ''' rather than CompleteResults, unlike the frame-diagram handlers.
    ''' </summary>
    Private Sub DeformazioneDiagonaleToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles DeformazioneDiagonaleToolStripMenuItem.Click
        DiagramChoice = New DiagramChoiceItem(DiagramChoiceItem.DiagramTypeEnum.PanelDiagonalDisplacement, DiagramChoiceItem.DiagramSubTypeEnum.X)
        ' Called after DiagramChoice is assigned, so the refresh works with the panel diagram type
        ' just chosen.
        UpdateAllDiagrams()
        MouseMode = MouseModeEnum.Diagram
        update_mousemode_controls()
        ResetDiagramScale()
        UpdateDiagramToolbar()
        SwitchToDiag()
    End Sub

    ''' <summary>
    ''' Shared with ToolStripButton16, which UpdateDiagramToolbar checks for PanelDiagonaleForce.
    ''' </summary>
    Private Sub SforzoDiagonaleToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles SforzoDiagonaleToolStripMenuItem.Click, ToolStripButton16.Click
        DiagramChoice = New DiagramChoiceItem(DiagramChoiceItem.DiagramTypeEnum.PanelDiagonaleForce, DiagramChoiceItem.DiagramSubTypeEnum.X)
        UpdateAllDiagrams()
        MouseMode = MouseModeEnum.Diagram
        update_mousemode_controls()
        ResetDiagramScale()
        UpdateDiagramToolbar()
        SwitchToDiag()
    End Sub

    ''' <summary>
    ''' PanelInterfaceDisplacement has no toolbar button, so after this handler no diagram button is
    ''' checked.
    ''' </summary>
    Private Sub DeformazioneInterfacceToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles DeformazioneInterfacceToolStripMenuItem.Click
        DiagramChoice = New DiagramChoiceItem(DiagramChoiceItem.DiagramTypeEnum.PanelInterfaceDisplacement, DiagramChoiceItem.DiagramSubTypeEnum.X)
        UpdateAllDiagrams()
        MouseMode = MouseModeEnum.Diagram
        update_mousemode_controls()
        ResetDiagramScale()
        UpdateDiagramToolbar()
        SwitchToDiag()
    End Sub

    ''' <summary>
    ''' Shared with ToolStripButton15, which UpdateDiagramToolbar checks for PanelInterfaceForce.
    ''' </summary>
    Private Sub SforzoInterfacceToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles SforzoInterfacceToolStripMenuItem.Click, ToolStripButton15.Click
        DiagramChoice = New DiagramChoiceItem(DiagramChoiceItem.DiagramTypeEnum.PanelInterfaceForce, DiagramChoiceItem.DiagramSubTypeEnum.X)
        UpdateAllDiagrams()
        MouseMode = MouseModeEnum.Diagram
        update_mousemode_controls()
        ResetDiagramScale()
        UpdateDiagramToolbar()
        SwitchToDiag()
    End Sub

    ''' <summary>
    ''' Works in two passes: first it enables buttons by the kind of element on show, then it sets
    ''' the checked state from DiagramChoice. Each pass starts by clearing every button, so no stale
    ''' enabled or checked state survives a change of element or choice.
    ''' </summary>
    Private Sub UpdateDiagramToolbar()

        'Configura lo stato di abilitazione/disabilitazione dei pulsanti


        ToolStripButton11.Enabled = False
        ToolStripButton12.Enabled = False
        ToolStripButton13.Enabled = False
        ToolStripButton16.Enabled = False
        ToolStripButton15.Enabled = False
        ToolStripButton18.Enabled = False

        ' With no current object every diagram button stays disabled. A Frame enables
        ' ToolStripButton11, 12, 13 and 18, and a Panel enables ToolStripButton15 and 16.
        If CurrentERObject IsNot Nothing Then
            If CurrentERObject.Type = ERObject.ERType.Frame Then
                ToolStripButton11.Enabled = True
                ToolStripButton12.Enabled = True
                ToolStripButton13.Enabled = True
                ToolStripButton18.Enabled = True
            ElseIf CurrentERObject.Type = ERObject.ERType.Panel Then
                ToolStripButton16.Enabled = True
                ToolStripButton15.Enabled = True
            End If
        End If

        'Configura lo stato di attivazione del pulsante


        ToolStripButton10.Checked = False
        ' ToolStripButton10 is cleared along with the others. It is checked only when no diagram
        ' is chosen or the type is None.
        ToolStripButton18.Checked = False
        ToolStripButton11.Checked = False
        ToolStripButton12.Checked = False
        ToolStripButton13.Checked = False
        ToolStripButton16.Checked = False
        ToolStripButton15.Checked = False

        ' A Nothing choice counts as "no diagram", and the early exit skips the Select Case that
        ' would otherwise dereference it.
        If DiagramChoice Is Nothing Then
            ToolStripButton10.Checked = True
            Exit Sub
        End If

        Select Case DiagramChoice.DiagramType
            Case DiagramChoiceItem.DiagramTypeEnum.None
                ToolStripButton10.Checked = True

            Case DiagramChoiceItem.DiagramTypeEnum.FrameDisplacement

                ' Only the InPlane subtype has a button. X, Y and Z displacement leave every
                ' button unchecked.
                Select Case DiagramChoice.DiagramSubType
                    Case DiagramChoiceItem.DiagramSubTypeEnum.InPlane
                        ToolStripButton11.Checked = True
                End Select

            Case DiagramChoiceItem.DiagramTypeEnum.FrameForce

                ' FrameForce has two buttons: InPlane maps to ToolStripButton12 and X maps to
                ' ToolStripButton18. Y and Z map to none.
                Select Case DiagramChoice.DiagramSubType
                    Case DiagramChoiceItem.DiagramSubTypeEnum.InPlane
                        ToolStripButton12.Checked = True
                    Case DiagramChoiceItem.DiagramSubTypeEnum.X
                        ToolStripButton18.Checked = True
                End Select

            Case DiagramChoiceItem.DiagramTypeEnum.FrameMoment

                Select Case DiagramChoice.DiagramSubType
                    Case DiagramChoiceItem.DiagramSubTypeEnum.InPlane
                        ToolStripButton13.Checked = True
                End Select

            Case DiagramChoiceItem.DiagramTypeEnum.PanelDiagonaleForce
                ToolStripButton16.Checked = True
            Case DiagramChoiceItem.DiagramTypeEnum.PanelInterfaceForce
                ToolStripButton15.Checked = True

        End Select

    End Sub

    ''' <summary>
    ''' Rebuilds the diagram menu each time it opens, so its items always match the element
    ''' currently shown and the current DiagramChoice. If CurrentERObject is Nothing, the menu is
    ''' left exactly as it was.
    ''' </summary>
    Private Sub ToolStripMenuItem1_DropDownOpening(sender As Object, e As EventArgs) Handles ToolStripMenuItem1.DropDownOpening

        If CurrentERObject IsNot Nothing Then

            ' CurrentElement is refreshed here because the Frame branch casts it to read the
            ' format behaviour.
            CurrentElement = CurrentERObject.GetElement

            ' Cleared up front. Each branch sets it again when the choice is Nothing or None.
            NessunoToolStripMenuItem.Checked = False

            ' In the Frame branch the panel items are hidden and the frame submenus shown. The
            ' panel items' checked state is not reset here, but they are hidden.
            If CurrentERObject.Type = ERObject.ERType.Frame Then

                'Se c'è un'asta in primo piano
                DiagrammaDelloSpostamentoToolStripMenuItem.Visible = True
                DiagrammaDelleCaratteroisticheDellaSollecitazioneToolStripMenuItem.Visible = True
                DeformazioneDiagonaleToolStripMenuItem.Visible = False
                SforzoDiagonaleToolStripMenuItem.Visible = False
                DeformazioneInterfacceToolStripMenuItem.Visible = False
                SforzoInterfacceToolStripMenuItem.Visible = False

                ' All 14 frame items are disabled and unchecked first. The behaviour switch below
                ' enables only the ones that apply, and the DiagramChoice switch checks at most
                ' one.
                Direzione11assialeToolStripMenuItem.Enabled = False
                Direzione22taglianteToolStripMenuItem.Enabled = False
                Direzione33taglianteToolStripMenuItem.Enabled = False
                SpostamentoTrasversalenelPianoToolStripMenuItem.Enabled = False
                RotazioneFlessionaledirezione2ToolStripMenuItem.Enabled = False
                RotazioneFlessionaledirezione33ToolStripMenuItem.Enabled = False
                RotazioneFlessionalenelPianoToolStripMenuItem.Enabled = False
                Diagramma11sforzoNormaleToolStripMenuItem.Enabled = False
                Diagramma22taglioToolStripMenuItem.Enabled = False
                Diagramma33taglioToolStripMenuItem.Enabled = False
                TaglioautoToolStripMenuItem.Enabled = False
                MomentoFlettentedirezione22ToolStripMenuItem.Enabled = False
                MomentoFlettentedirezione33ToolStripMenuItem.Enabled = False
                MomentoFlettenteautoToolStripMenuItem.Enabled = False

                Direzione11assialeToolStripMenuItem.Checked = False
                Direzione22taglianteToolStripMenuItem.Checked = False
                Direzione33taglianteToolStripMenuItem.Checked = False
                SpostamentoTrasversalenelPianoToolStripMenuItem.Checked = False
                RotazioneFlessionaledirezione2ToolStripMenuItem.Checked = False
                RotazioneFlessionaledirezione33ToolStripMenuItem.Checked = False
                RotazioneFlessionalenelPianoToolStripMenuItem.Checked = False
                Diagramma11sforzoNormaleToolStripMenuItem.Checked = False
                Diagramma22taglioToolStripMenuItem.Checked = False
                Diagramma33taglioToolStripMenuItem.Checked = False
                TaglioautoToolStripMenuItem.Checked = False
                MomentoFlettentedirezione22ToolStripMenuItem.Checked = False
                MomentoFlettentedirezione33ToolStripMenuItem.Checked = False
                MomentoFlettenteautoToolStripMenuItem.Checked = False


                ' CType throws InvalidCastException unless GetElement returned a Frame. With no
                ' format, a warning is shown and all 14 items stay disabled.
                If CType(CurrentElement, Frame).Format Is Nothing Then

                    ThemeManagementUI.ShowMessage.CustomBoxMsgs("frmElementResponse_framewithoutformat", MsgBoxStyle.Exclamation, "3DMacro")

                Else

                    ' Truss enables 2 items (Direzione11assiale and Diagramma11sforzoNormale).
                    ' Beam enables 10, leaving out the direction-2 rotation and moment and the
                    ' direction-3 displacement and force. Frame enables all 14. Any other
                    ' behaviour leaves every item disabled.
                    Select Case CType(CurrentElement, Frame).Format.Behaviour
                        Case FrameFormat.FrameFormatBehaviour.Truss

                            Direzione11assialeToolStripMenuItem.Enabled = True
                            Diagramma11sforzoNormaleToolStripMenuItem.Enabled = True

                        Case FrameFormat.FrameFormatBehaviour.Beam

                            Direzione11assialeToolStripMenuItem.Enabled = True
                            SpostamentoTrasversalenelPianoToolStripMenuItem.Enabled = True
                            Diagramma11sforzoNormaleToolStripMenuItem.Enabled = True
                            Direzione22taglianteToolStripMenuItem.Enabled = True
                            RotazioneFlessionaledirezione33ToolStripMenuItem.Enabled = True
                            RotazioneFlessionalenelPianoToolStripMenuItem.Enabled = True
                            Diagramma22taglioToolStripMenuItem.Enabled = True
                            TaglioautoToolStripMenuItem.Enabled = True
                            MomentoFlettentedirezione33ToolStripMenuItem.Enabled = True
                            MomentoFlettenteautoToolStripMenuItem.Enabled = True

                        Case FrameFormat.FrameFormatBehaviour.Frame

                            Direzione11assialeToolStripMenuItem.Enabled = True
                            SpostamentoTrasversalenelPianoToolStripMenuItem.Enabled = True
                            Direzione22taglianteToolStripMenuItem.Enabled = True
                            Direzione33taglianteToolStripMenuItem.Enabled = True

                            RotazioneFlessionaledirezione2ToolStripMenuItem.Enabled = True
                            RotazioneFlessionaledirezione33ToolStripMenuItem.Enabled = True
                            RotazioneFlessionalenelPianoToolStripMenuItem.Enabled = True
                            Diagramma11sforzoNormaleToolStripMenuItem.Enabled = True
                            Diagramma22taglioToolStripMenuItem.Enabled = True
                            Diagramma33taglioToolStripMenuItem.Enabled = True
                            TaglioautoToolStripMenuItem.Enabled = True
                            MomentoFlettentedirezione22ToolStripMenuItem.Enabled = True
                            MomentoFlettentedirezione33ToolStripMenuItem.Enabled = True
                            MomentoFlettenteautoToolStripMenuItem.Enabled = True
                        Case Else

                    End Select
                End If


                ' A choice can be checked here even when its item was left disabled. For example,
                ' FrameMoment Y on a Beam checks MomentoFlettentedirezione22 while that item stays
                ' disabled.
                If DiagramChoice IsNot Nothing Then
                    Select Case DiagramChoice.DiagramType
                        Case DiagramChoiceItem.DiagramTypeEnum.None
                            NessunoToolStripMenuItem.Checked = True

                        Case DiagramChoiceItem.DiagramTypeEnum.FrameDisplacement
                            ' Unlike the toolbar, the menu has an item for X, Y, Z and InPlane
                            ' displacement, so any of these four subtypes gets a visible
                            ' checkmark.
                            Select Case DiagramChoice.DiagramSubType
                                Case DiagramChoiceItem.DiagramSubTypeEnum.X
                                    Direzione11assialeToolStripMenuItem.Checked = True
                                Case DiagramChoiceItem.DiagramSubTypeEnum.Y
                                    Direzione22taglianteToolStripMenuItem.Checked = True
                                Case DiagramChoiceItem.DiagramSubTypeEnum.Z
                                    Direzione33taglianteToolStripMenuItem.Checked = True
                                Case DiagramChoiceItem.DiagramSubTypeEnum.InPlane
                                    SpostamentoTrasversalenelPianoToolStripMenuItem.Checked = True
                            End Select

                        Case DiagramChoiceItem.DiagramTypeEnum.FrameForce

                            Select Case DiagramChoice.DiagramSubType
                                Case DiagramChoiceItem.DiagramSubTypeEnum.X
                                    Diagramma11sforzoNormaleToolStripMenuItem.Checked = True
                                Case DiagramChoiceItem.DiagramSubTypeEnum.Y
                                    Diagramma22taglioToolStripMenuItem.Checked = True
                                Case DiagramChoiceItem.DiagramSubTypeEnum.Z
                                    Diagramma33taglioToolStripMenuItem.Checked = True
                                Case DiagramChoiceItem.DiagramSubTypeEnum.InPlane
                                    TaglioautoToolStripMenuItem.Checked = True
                            End Select

                        Case DiagramChoiceItem.DiagramTypeEnum.FrameMoment

                            ' FrameMoment has no X item, so a FrameMoment X choice leaves every
                            ' moment item unchecked.
                            Select Case DiagramChoice.DiagramSubType
                                Case DiagramChoiceItem.DiagramSubTypeEnum.Y
                                    MomentoFlettentedirezione22ToolStripMenuItem.Checked = True
                                Case DiagramChoiceItem.DiagramSubTypeEnum.Z
                                    MomentoFlettentedirezione33ToolStripMenuItem.Checked = True
                                Case DiagramChoiceItem.DiagramSubTypeEnum.InPlane
                                    MomentoFlettenteautoToolStripMenuItem.Checked = True
                            End Select

                        ' FrameRotation is reflected only here, because the toolbar has no
                        ' rotation button.
                        Case DiagramChoiceItem.DiagramTypeEnum.FrameRotation

                            Select Case DiagramChoice.DiagramSubType
                                Case DiagramChoiceItem.DiagramSubTypeEnum.Y
                                    RotazioneFlessionaledirezione2ToolStripMenuItem.Checked = True
                                Case DiagramChoiceItem.DiagramSubTypeEnum.Z
                                    RotazioneFlessionaledirezione33ToolStripMenuItem.Checked = True
                                Case DiagramChoiceItem.DiagramSubTypeEnum.InPlane
                                    RotazioneFlessionalenelPianoToolStripMenuItem.Checked = True
                            End Select

                    End Select
                Else
                    NessunoToolStripMenuItem.Checked = True

                End If

            ElseIf CurrentERObject.Type = ERObject.ERType.Panel Then

                'Se c'è un pannello in primo piano
                DiagrammaDelloSpostamentoToolStripMenuItem.Visible = False
                DiagrammaDelleCaratteroisticheDellaSollecitazioneToolStripMenuItem.Visible = False
                DeformazioneDiagonaleToolStripMenuItem.Visible = True
                SforzoDiagonaleToolStripMenuItem.Visible = True
                DeformazioneInterfacceToolStripMenuItem.Visible = True
                SforzoInterfacceToolStripMenuItem.Visible = True

                DeformazioneDiagonaleToolStripMenuItem.Checked = False
                SforzoDiagonaleToolStripMenuItem.Checked = False
                DeformazioneInterfacceToolStripMenuItem.Checked = False
                SforzoInterfacceToolStripMenuItem.Checked = False

                If DiagramChoice IsNot Nothing Then

                    ' A frame diagram type left over in DiagramChoice matches no case here, so no
                    ' panel item and no Nessuno item ends up checked.
                    Select Case DiagramChoice.DiagramType
                        Case DiagramChoiceItem.DiagramTypeEnum.None
                            Me.NessunoToolStripMenuItem.Checked = True

                        Case DiagramChoiceItem.DiagramTypeEnum.PanelDiagonalDisplacement
                            DeformazioneDiagonaleToolStripMenuItem.Checked = True

                        Case DiagramChoiceItem.DiagramTypeEnum.PanelDiagonaleForce
                            SforzoDiagonaleToolStripMenuItem.Checked = True

                        Case DiagramChoiceItem.DiagramTypeEnum.PanelInterfaceDisplacement
                            DeformazioneInterfacceToolStripMenuItem.Checked = True

                        Case DiagramChoiceItem.DiagramTypeEnum.PanelInterfaceForce
                            SforzoInterfacceToolStripMenuItem.Checked = True

                    End Select

                Else
                    NessunoToolStripMenuItem.Checked = True

                End If

            End If
        End If

    End Sub

    Private Sub ToolStripMenuItem1_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItem1.Click

    End Sub

    ''' <summary>
    ''' Calls SelectAllFrames with its defaults, so beams and interacting frames are included.
    ''' </summary>
    Private Sub SelezionaTutteLeAsteToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles SelezionaTutteLeAsteToolStripMenuItem.Click
        SelectAllFrames()
    End Sub

    Private Sub ToolStripButton6_Click(sender As Object, e As EventArgs) Handles ToolStripButton6.Click
        UnselectAllAndSelectionMode()
    End Sub

    ''' <summary>
    ''' Public entry point that clears the selection and returns the mouse to element-picking mode.
    ''' The mode is set before update_mousemode_controls so the controls reflect Elements.
    ''' </summary>
    Public Sub UnselectAllAndSelectionMode()

        UnselectAll()
        MouseMode = MouseModeEnum.Elements
        update_mousemode_controls()

    End Sub

    ''' <summary>
    ''' Replaces the selection with every wall panel and body. Only panels pass through
    ''' PreparePanel; bodies are just added and flagged Selected.
    ''' </summary>
    Private Sub SelectAllPanels()

        Dim ElP As Panel
        Dim ElB As Body

        ' Clearing first means the list ends up holding exactly the panels followed by the bodies,
        ' with no earlier entries kept.
        SelectedElements.Clear()
        For i = 0 To Wall.Elements.Panels.Count - 1
            ElP = Wall.Elements.Panels.PanelCollection(i)
            SelectedElements.Add(ElP.erp)
            ElP.erp.Selected = True
            PreparePanel(ElP, True, True)
        Next

        For i = 0 To Wall.Elements.Bodies.Count - 1
            ElB = Wall.Elements.Bodies.BodyCollection(i)
            SelectedElements.Add(ElB.erb)
            ElB.erb.Selected = True
        Next

        ' Spring results are recomputed after all panels are prepared, and only then is the view
        ' repainted.
        UpdateSpringsResults()
        Refresh()
    End Sub

    ''' <summary>
    ''' Replaces the selection with frames from two sources: the wall's own frames and GlobalFrames.
    ''' The two flags filter out beams and interacting frames.
    ''' </summary>
    Private Sub SelectAllFrames(Optional IncludeBeams As Boolean = True, Optional IncludeInteracting As Boolean = True)

        Dim El As Frame

        SelectedElements.Clear()

        For i = 0 To Wall.Elements.Frames.Count - 1
            El = Wall.Elements.Frames.FrameCollection(i)
            ' Wall frames without an erf are skipped. Frames from GlobalFrames are added without
            ' this check.
            If El.erf IsNot Nothing Then
                ' The filter passes a frame when the flag is True or the frame does not have the
                ' property. For example, with IncludeBeams False a frame whose IsABeam is True
                ' gives False Or False and is skipped, while one whose IsABeam is False passes.
                If IncludeBeams Or Not El.IsABeam Then
                    If IncludeInteracting Or Not El.GetInteraction Then
                        SelectedElements.Add(El.erf)
                        El.erf.Selected = True
                        PrepareFrame(El, True)
                    End If
                End If
            End If
        Next

        For i = 0 To GlobalFrames.Count - 1
            El = GlobalFrames.FrameCollection(i)
            If IncludeBeams Or Not El.IsABeam Then
                If IncludeInteracting Or Not El.GetInteraction Then
                    SelectedElements.Add(El.erf)
                    El.erf.Selected = True
                    PrepareFrame(El, True)
                End If
            End If
        Next

        ' A single repaint after both loops shows the whole selection at once.
        Refresh()

    End Sub


    Private Sub TreeView1_Click(sender As Object, e As EventArgs)
        TreeViewClick = True
    End Sub

    ''' <summary>
    ''' Jumps the analysis to the limit-state step picked in ComboBox2 and then refreshes the
    ''' diagrams and the spring graph for that step. Index 0 and -1 (no selection) exit at once.
    ''' </summary>
    Private Sub ComboBox2_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ComboBox2.SelectedIndexChanged
        If (ComboBox2.SelectedIndex <= 0) Then Exit Sub
        Dim step1 As AnalysisLimitStateStep
        ' CType throws InvalidCastException if the item is not an AnalysisLimitStateStep.
        step1 = CType(ComboBox2.SelectedItem, AnalysisLimitStateStep)
        If (step1 Is Nothing) Then Exit Sub
        ' A Demand step moves to nStepDemand and a Capacity step to nStepCapacity. These are two
        ' independent checks, so a step of any other type leaves the current step unchanged but
        ' still refreshes.
        If (step1.StepType = AnalysisLimitStateStep.AnalysisLimitStateStepType.Demand) Then
            CAnalysisBar1.GoToStep(step1.nStepDemand)
        End If
        If (step1.StepType = AnalysisLimitStateStep.AnalysisLimitStateStepType.Capacity) Then
            CAnalysisBar1.GoToStep(step1.nStepCapacity)
        End If
        ' Shows the step as 1-based. For example, CurrentStep 4 is shown as "5", and Trim strips
        ' the leading space that Str adds to non-negative numbers.
        Label16.Text = Trim(Str(CAnalysisBar1.CurrentStep + 1))
        ' Runs after GoToStep so the diagrams and the spring graph read the new current step.
        Call UpdateAllDiagrams()
        UpdateCurrentSpringGraph()
    End Sub

    Private Sub IDDegliElementiToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles IDDegliElementiToolStripMenuItem.Click
        ' Toggles the flag and repaints. The menu checkmark is resynced from the flag when
        ' VisualizzaToolStripMenuItem opens, not here.
        ShowElementsID = Not (ShowElementsID)
        Refresh()
    End Sub

    ''' <summary>
    ''' Copies the three display flags onto their items each time the menu opens, so the click
    ''' handlers only need to flip the flags.
    ''' </summary>
    Private Sub VisualizzaToolStripMenuItem_DropDownOpening(sender As Object, e As EventArgs) Handles VisualizzaToolStripMenuItem.DropDownOpening
        IDDegliElementiToolStripMenuItem.Checked = ShowElementsID
        AsteToolStripMenuItem.Checked = ShowFrames
        LegendaToolStripMenuItem.Checked = ShowLegend
    End Sub

    Private Sub SelezionaTuttiIPannelliToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles SelezionaTuttiIPannelliToolStripMenuItem.Click, ToolStripButton19.Click
        SelectAllPanels()
    End Sub

    Private Sub DeselezionaTuttoToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles DeselezionaTuttoToolStripMenuItem.Click
        UnselectAllAndSelectionMode()
    End Sub

    ''' <summary>
    ''' Opens the section behaviour form for the current hinge section or, with no hinge, for the
    ''' current frame's section. It requires the MixedStructuresAddOn and refuses HLEMaterial
    ''' sections with a message.
    ''' </summary>
    Private Sub ToolStripButton9_Click(sender As Object, e As EventArgs) Handles ToolStripButton9.Click

        If Not Wall.model.UserInfo.MixedStructuresAddOn Then
            ThemeManagementUI.ShowMessage.CustomBoxMsgs("frmDetailsOnElementTemplates_notdisponibrcwall1", MsgBoxStyle.Exclamation, "3DMacro")
            Exit Sub
        End If

        Dim sec As Section
        Dim nstep As Integer
        ' A hinge takes priority, and its section is the one at the hinge's abscissa along its
        ' frame. Without a hinge, CurrentElement is cast to Frame, which throws
        ' InvalidCastException if it is not one.
        If CurrentHinge IsNot Nothing Then
            sec = CurrentHinge.Frame.GetSectionAtAbscissa(CurrentHinge.Abscissa)
        Else
            sec = CType(CurrentElement, Frame).GetSection
        End If
        If TypeOf sec.Material Is HLEMaterial Then
            ThemeManagementUI.ShowMessage.ShowMsg(Language.GetFromDictionary("frmElementResponse", "frmElementResponse_Msg042"), MsgBoxStyle.Information, "3DMacro", False, False, -1)
            Exit Sub
        End If
        nstep = CAnalysisBar1.CurrentStep
        ' One form instance is reused while it is alive. A new one is made only when none exists
        ' or the previous one was disposed after closing.
        If frmDominium Is Nothing OrElse frmDominium.IsDisposed Then
            frmDominium = New frmSectionNMBehaviour
        End If
        ' Prepare runs even when the form is already visible, so an open form is reloaded with the
        ' new section and the current analysis step.
        frmDominium.Prepare(sec, CurrentHinge, 0, nstep, CurrentAnalysis, Nothing)
        ' BaseMain is told which form and context are active before the form is shown.
        BaseMain.PreFilteringContext = BaseMain.PreFilterContextEnum.SectionNMBehaviour
        BaseMain.PreFilteringForm = frmDominium
        ' Show(Me) makes this form the owner. A form that is already visible is not shown again,
        ' only refreshed by Prepare above.
        If Not (frmDominium.Visible) Then
            frmDominium.Show(Me)
        End If
    End Sub

    Private Sub AsteToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles AsteToolStripMenuItem.Click
        ShowFrames = Not (ShowFrames)
        Refresh()
    End Sub

    ''' <summary>
    ''' The three handlers below set one InterfaceSpringsMode value each and repaint.
    ''' MolleDiInterfacciaToolStripMenuItem marks the active one when it opens.
    ''' </summary>
    Private Sub NonVisualizzareToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles NonVisualizzareToolStripMenuItem.Click
        InterfaceSpringsMode = SpringModeEnum.DontShow
        Refresh()
    End Sub

    Private Sub VisualizzazioneNormaleToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles VisualizzazioneNormaleToolStripMenuItem.Click
        InterfaceSpringsMode = SpringModeEnum.Normal
        Refresh()
    End Sub

    Private Sub VisualizzaComePuntiToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles VisualizzaComePuntiToolStripMenuItem.Click
        InterfaceSpringsMode = SpringModeEnum.Point
        Refresh()
    End Sub

    ''' <summary>
    ''' Each checkmark is a comparison with the current mode, so when the mode is one of these three
    ''' values exactly one item is checked.
    ''' </summary>
    Private Sub MolleDiInterfacciaToolStripMenuItem_DropDownOpening(sender As Object, e As EventArgs) Handles MolleDiInterfacciaToolStripMenuItem.DropDownOpening
        NonVisualizzareToolStripMenuItem.Checked = InterfaceSpringsMode = SpringModeEnum.DontShow
        VisualizzaComePuntiToolStripMenuItem.Checked = InterfaceSpringsMode = SpringModeEnum.Point
        VisualizzazioneNormaleToolStripMenuItem.Checked = InterfaceSpringsMode = SpringModeEnum.Normal
    End Sub

    ''' <summary>
    ''' The three handlers below set DiagonalSpringsMode (Strength, None or Elongation) and repaint.
    ''' The view reads the mode when drawing.
    ''' </summary>
    Private Sub VisualizzaSforzoToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles VisualizzaSforzoToolStripMenuItem.Click
        DiagonalSpringsMode = SpringValueEnum.Strength
        Refresh()
    End Sub

    Private Sub NessunValoreToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles NessunValoreToolStripMenuItem.Click
        DiagonalSpringsMode = SpringValueEnum.None
        Refresh()
    End Sub

    Private Sub VisualizzaAllungamentoToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles VisualizzaAllungamentoToolStripMenuItem.Click
        DiagonalSpringsMode = SpringValueEnum.Elongation
        Refresh()
    End Sub

    ''' <summary>
    ''' Resyncs the three checkmarks from DiagonalSpringsMode when the menu opens, so a mode set
    ''' from anywhere else is also shown correctly.
    ''' </summary>
    Private Sub MolleDiagonaliToolStripMenuItem_DropDownOpening(sender As Object, e As EventArgs) Handles MolleDiagonaliToolStripMenuItem.DropDownOpening
        NessunValoreToolStripMenuItem.Checked = DiagonalSpringsMode = SpringValueEnum.None
        VisualizzaAllungamentoToolStripMenuItem.Checked = DiagonalSpringsMode = SpringValueEnum.Elongation
        VisualizzaSforzoToolStripMenuItem.Checked = DiagonalSpringsMode = SpringValueEnum.Strength
    End Sub
End Class
