' Intercepts window messages application-wide before they are dispatched and routes wheel, click,
' key and mouse-move messages to whichever form and pop-up panel the shared BaseMain state
' currently names. BaseMain.PreFilteringContext selects which blocks run, and each block first
' checks that its target form is visible, enabled and the active window, so messages meant for
' other windows pass through untouched. Pop-up wall and level panels are closed when a click lands
' outside them or Escape is pressed, and mouse-wheel input is handed to each form's
' TryMouseWheelZoom. Returning True swallows the message; False lets it continue to its control.
' The filter only acts once the context, form and panel fields on BaseMain have been set.
Imports System.Windows.Forms
Imports System.Security.Permissions
Imports BaseLyr
Imports _3DMCore
Imports ThemeManagementUI
Imports _3DMacroUI.Main


''' <summary>
''' Holds no state of its own; every decision reads shared fields on BaseMain and frmMain, so one
''' instance can serve every screen as the context changes.
''' </summary>
Public Class GlobalMessageFilter
    Implements IMessageFilter

    ' WM_ message constants are defined in Winuser.h
    Const WM_MOUSEMOVE As Long = &H200
    Const WM_LBUTTONDOWN As Long = &H201
    Const WM_RBUTTONDOWN As Long = &H204
    Const WM_KEYDOWN As Long = &H100
    Const WM_MOUSEWHEEL As Long = &H20A
    Const WM_KEYUP As Long = &H101

    ''' <summary>
    ''' The first three blocks are independent Ifs rather than one chain, so a message that one
    ''' block does not return on can reach the next; from the wheel-zoom contexts onward a single
    ''' If/ElseIf chain picks one context. A Function that ends without Return yields False, the
    ''' Boolean default, so unhandled messages still reach their target.
    ''' </summary>
    Public Function PreFilterMessage(ByRef m As Message) As Boolean Implements IMessageFilter.PreFilterMessage
        If BaseMain.PreFilteringContext = BaseMain.PreFilterContextEnum.ContextOrTrim1 Or BaseMain.PreFilteringContext = BaseMain.PreFilterContextEnum.ContextOrTrim2 Then
            If (BaseMain.PreFilteringForm IsNot Nothing) Then
                ' Acting only while the registered form is the active window keeps dialogs and
                ' other open windows from having their input swallowed.
                If BaseMain.PreFilteringForm.Visible AndAlso BaseMain.PreFilteringForm.Enabled AndAlso Form.ActiveForm Is BaseMain.PreFilteringForm Then

                    ' Develop selects the plan-builder mode; modes other than these two go
                    ' straight to the levels-panel handling below.
                    Select Case BaseMain.Develop
                        Case BaseMain.DevelopEnum.HCTM
                            If m.Msg = WM_MOUSEWHEEL Then
                                ' The form's zoom decides by its Boolean result whether the wheel
                                ' message is consumed; other messages fall through to the
                                ' levels-panel check.
                                Return CType(BaseMain.PreFilteringForm, frmPlanBuilder2).TryMouseWheelZoom(m.WParam)
                            End If
                        Case BaseMain.DevelopEnum.WBWallsInterfaces
                            If BaseMain.WBWallMenu IsNot Nothing Then

                                If BaseMain.WBWallMenu.Visible Then
                                    ' A click with the pointer off the wall panel (MouseOn False)
                                    ' closes the panel and is swallowed so it does not also act on
                                    ' the plan underneath; a click on the panel is left for the
                                    ' panel to handle.
                                    If ((m.Msg = WM_LBUTTONDOWN) Or (m.Msg = WM_RBUTTONDOWN)) Then
                                        If CType(BaseMain.WBWallMenu, SelectWallPanel2).MouseOn Then
                                        Else
                                            CType(BaseMain.WBWallMenu, SelectWallPanel2).GenerateCloseEvent()
                                            Return True
                                        End If
                                    ElseIf m.Msg = WM_KEYDOWN Then
                                        ' Escape always closes the panel; any other key closes it
                                        ' only when the pointer is off the panel, and in both
                                        ' cases the key is swallowed. A key pressed over the panel
                                        ' falls through to the key forwarding below.
                                        If m.WParam = Keys.Escape Then
                                            CType(BaseMain.WBWallMenu, SelectWallPanel2).GenerateCloseEvent()
                                            Return True
                                        Else
                                            If CType(BaseMain.WBWallMenu, SelectWallPanel2).MouseOn Then
                                            Else
                                                CType(BaseMain.WBWallMenu, SelectWallPanel2).GenerateCloseEvent()
                                                Return True
                                            End If
                                        End If

                                    ElseIf m.Msg = WM_MOUSEWHEEL Then
                                        ' A wheel over the panel scrolls the panel instead of
                                        ' zooming the plan; a wheel elsewhere falls through to the
                                        ' zoom further down in this case.
                                        If CType(BaseMain.WBWallMenu, SelectWallPanel2).MouseOn Then
                                            CType(BaseMain.WBWallMenu, SelectWallPanel2).DoMouseWheel(m.WParam)
                                            Return True
                                        End If

                                    ElseIf m.Msg = WM_MOUSEMOVE Then

                                        'its tough to leave the mouse inside the pop-up don't hit the floor to give an ability to keep all the level-names visible
                                        If (CType(BaseMain.WBWallMenu, SelectWallPanel2).MouseExpand) Then
                                            ' Moves expand the panel while MouseExpand is true and
                                            ' compact it otherwise; the IsCompact checks keep
                                            ' Expand and Compact from being called again on every
                                            ' move. Moves are not consumed here.
                                            If CType(BaseMain.WBWallMenu, SelectWallPanel2).IsCompact = True Then
                                                CType(BaseMain.WBWallMenu, SelectWallPanel2).Expand()
                                            End If
                                        ElseIf CType(BaseMain.WBWallMenu, SelectWallPanel2).IsCompact = False Then
                                            CType(BaseMain.WBWallMenu, SelectWallPanel2).Compact()
                                        End If

                                    End If
                                End If
                            End If

                            ' Reached when the wall panel is absent or hidden, or when it did not
                            ' take the message.
                            If m.Msg = WM_MOUSEWHEEL Then
                                Return CType(BaseMain.PreFilteringForm, frmPlanBuilder2).TryMouseWheelZoom(m.WParam)
                            ElseIf m.Msg = WM_KEYDOWN Then
                                ' Key down and key up are handed to the form's utility handler
                                ' with the virtual-key code taken from WParam, then return False
                                ' so the focused control still receives them. As a result, key
                                ' presses in this mode never reach the levels-panel handling
                                ' below.
                                CType(BaseMain.PreFilteringForm, frmPlanBuilder2).utility.KeyDown(Nothing, New KeyEventArgs(CType(m.WParam, Integer)))
                                ' Repeats the element-response Escape handling found further down,
                                ' since the Return False that follows would otherwise skip it.
                                ' Each reference in the chain is tested before use.
                                If m.WParam = Keys.Escape AndAlso (BaseMain.frmMain IsNot Nothing) AndAlso (frmMain.FormsReponseUI IsNot Nothing) AndAlso (frmMain.FormsReponseUI.frmElementResponse IsNot Nothing) Then
                                    If Not frmMain.FormsReponseUI.frmElementResponse.IsDisposed AndAlso frmMain.FormsReponseUI.frmElementResponse.Visible Then
                                        frmMain.FormsReponseUI.frmElementResponse.UnselectAllAndSelectionMode()
                                    End If
                                End If
                                Return False
                            ElseIf m.Msg = WM_KEYUP Then
                                CType(BaseMain.PreFilteringForm, frmPlanBuilder2).utility.KeyUp(Nothing, New KeyEventArgs(CType(m.WParam, Integer)))
                                Return False
                            End If
                    End Select

                    ' A Highlightedlevel below zero means no level is under the pointer: a click
                    ' then closes the panel and is swallowed. For example, a value of 2 lets the
                    ' click select that level, while -1 closes the panel.
                    If BaseMain.PBLevelsMenu IsNot Nothing Then
                        If BaseMain.PBLevelsMenu.Visible Then
                            If ((m.Msg = WM_LBUTTONDOWN) Or (m.Msg = WM_RBUTTONDOWN)) Then
                                If CType(BaseMain.PBLevelsMenu, SelectLevelPanel).Highlightedlevel >= 0 Then
                                Else
                                    CType(BaseMain.PBLevelsMenu, SelectLevelPanel).GenerateCloseEvent()
                                    Return True
                                End If
                            ElseIf m.Msg = WM_KEYDOWN Then
                                ' Escape closes the panel; other keys close it only when no level
                                ' is highlighted, so keyboard use inside a highlighted list is
                                ' left alone.
                                If m.WParam = Keys.Escape Then
                                    CType(BaseMain.PBLevelsMenu, SelectLevelPanel).GenerateCloseEvent()
                                    Return True
                                Else
                                    If CType(BaseMain.PBLevelsMenu, SelectLevelPanel).Highlightedlevel < 0 Then
                                        CType(BaseMain.PBLevelsMenu, SelectLevelPanel).GenerateCloseEvent()
                                        Return True
                                    End If
                                End If
                            End If
                        End If
                    End If

                End If
            End If
        End If

        ' The wall-behaviour context applies the same wall-panel rules as above, but without the
        ' plan-builder zoom and key forwarding, so a wheel outside the panel is not consumed here.
        If BaseMain.PreFilteringContext = BaseMain.PreFilterContextEnum.ContextWallBehaviour Then
            If (BaseMain.PreFilteringForm IsNot Nothing) Then
                If BaseMain.PreFilteringForm.Visible AndAlso BaseMain.PreFilteringForm.Enabled AndAlso Form.ActiveForm Is BaseMain.PreFilteringForm Then

                    If BaseMain.WBWallMenu IsNot Nothing Then
                        If BaseMain.WBWallMenu.Visible Then

                            If ((m.Msg = WM_LBUTTONDOWN) Or (m.Msg = WM_RBUTTONDOWN)) Then
                                ' The empty Then branch lets a click on the panel continue to its
                                ' control.
                                If CType(BaseMain.WBWallMenu, SelectWallPanel2).MouseOn Then
                                Else
                                    CType(BaseMain.WBWallMenu, SelectWallPanel2).GenerateCloseEvent()
                                    Return True
                                End If
                            ElseIf m.Msg = WM_KEYDOWN Then
                                If m.WParam = Keys.Escape Then
                                    CType(BaseMain.WBWallMenu, SelectWallPanel2).GenerateCloseEvent()
                                    Return True
                                Else
                                    If CType(BaseMain.WBWallMenu, SelectWallPanel2).MouseOn Then
                                    Else
                                        CType(BaseMain.WBWallMenu, SelectWallPanel2).GenerateCloseEvent()
                                        Return True
                                    End If
                                End If

                            ElseIf m.Msg = WM_MOUSEWHEEL Then
                                If CType(BaseMain.WBWallMenu, SelectWallPanel2).MouseOn Then
                                    CType(BaseMain.WBWallMenu, SelectWallPanel2).DoMouseWheel(m.WParam)
                                    Return True
                                End If

                            ElseIf m.Msg = WM_MOUSEMOVE Then

                                'its tough to leave the mouse inside the pop-up don't hit the floor to give an ability to keep all the level-names visible
                                If (CType(BaseMain.WBWallMenu, SelectWallPanel2).MouseExpand) Then
                                    If CType(BaseMain.WBWallMenu, SelectWallPanel2).IsCompact = True Then
                                        CType(BaseMain.WBWallMenu, SelectWallPanel2).Expand()
                                    End If
                                ElseIf CType(BaseMain.WBWallMenu, SelectWallPanel2).IsCompact = False Then
                                    CType(BaseMain.WBWallMenu, SelectWallPanel2).Compact()
                                End If

                            End If

                        End If
                    End If

                    If m.Msg = WM_MOUSEWHEEL Then
                    End If

                End If
            End If
        End If

        ' Runs in every context that has not already returned: Escape clears the selection on a
        ' visible element-response form, yet the key is not consumed and execution goes on to the
        ' checks below.
        If (BaseMain.frmMain IsNot Nothing) AndAlso (frmMain.FormsReponseUI IsNot Nothing) AndAlso (frmMain.FormsReponseUI.frmElementResponse IsNot Nothing) Then
            If Not frmMain.FormsReponseUI.frmElementResponse.IsDisposed Then
                If frmMain.FormsReponseUI.frmElementResponse.Visible Then
                    If m.Msg = WM_KEYDOWN Then
                        If m.WParam = Keys.Escape Then
                            frmMain.FormsReponseUI.frmElementResponse.UnselectAllAndSelectionMode()
                        End If
                    End If
                End If
            End If
        End If

        ' If the zoom throws, the exception is logged and the wheel message is passed on, because
        ' this context matches nothing in the chain below and ends at its Else, which returns
        ' False.
        If BaseMain.PreFilteringContext = BaseMain.PreFilterContextEnum.ContextVulnerability Then
            If BaseMain.PreFilteringForm IsNot Nothing AndAlso BaseMain.PreFilteringForm.Visible AndAlso BaseMain.PreFilteringForm.Enabled AndAlso Windows.Forms.Form.ActiveForm Is BaseMain.PreFilteringForm Then
                If m.Msg = WM_MOUSEWHEEL Then
                    Try
                        Return CType(BaseMain.PreFilteringForm, PushsetUI.frmVulnerability).TryMouseWheelZoom(m.WParam)
                    Catch ex As Exception
                        Logger.Log(ex)
                    End Try

                End If
            End If
        End If

        ' Each wheel case below passes the wheel data in WParam to that form's TryMouseWheelZoom
        ' and returns its answer, so the form decides whether the wheel message is consumed.
        If BaseMain.PreFilteringContext = BaseMain.PreFilterContextEnum.ContextSectionsWallsMesh Then
            If BaseMain.PreFilteringForm IsNot Nothing AndAlso BaseMain.PreFilteringForm.Visible AndAlso BaseMain.PreFilteringForm.Enabled AndAlso Windows.Forms.Form.ActiveForm Is BaseMain.PreFilteringForm Then
                If m.Msg = WM_MOUSEWHEEL Then
                    Return CType(BaseMain.PreFilteringForm, _3DMCore.frmSectionNMBehaviour).TryMouseWheelZoom(m.WParam)
                End If
            End If

        ElseIf BaseMain.PreFilteringContext = BaseMain.PreFilterContextEnum.ContextOrTrim3 Then
            If BaseMain.PreFilteringForm IsNot Nothing AndAlso BaseMain.PreFilteringForm.Visible AndAlso BaseMain.PreFilteringForm.Enabled AndAlso Windows.Forms.Form.ActiveForm Is BaseMain.PreFilteringForm Then
                If m.Msg = WM_MOUSEWHEEL Then
                    ' Outside wheel input, this context applies the same levels-panel rules as the
                    ' plan-builder block above: a click with no level highlighted, Escape, or any
                    ' key with no level highlighted closes the panel and is swallowed.
                    Return CType(BaseMain.PreFilteringForm, _3DMCore.frmPlanLineOutOfPlaneInfo).TryMouseWheelZoom(m.WParam)
                Else

                    If (BaseMain.PBLevelsMenu IsNot Nothing) Then
                        If BaseMain.PBLevelsMenu.Visible Then
                            If ((m.Msg = WM_LBUTTONDOWN) Or (m.Msg = WM_RBUTTONDOWN)) Then
                                If CType(BaseMain.PBLevelsMenu, _3DMCore.SelectLevelPanel).Highlightedlevel >= 0 Then
                                Else
                                    CType(BaseMain.PBLevelsMenu, _3DMCore.SelectLevelPanel).GenerateCloseEvent()
                                    Return True
                                End If
                            ElseIf m.Msg = WM_KEYDOWN Then
                                If m.WParam = Keys.Escape Then
                                    CType(BaseMain.PBLevelsMenu, _3DMCore.SelectLevelPanel).GenerateCloseEvent()
                                    Return True
                                Else
                                    If CType(BaseMain.PBLevelsMenu, _3DMCore.SelectLevelPanel).Highlightedlevel < 0 Then
                                        CType(BaseMain.PBLevelsMenu, _3DMCore.SelectLevelPanel).GenerateCloseEvent()
                                        Return True
                                    End If
                                End If
                            End If
                        End If
                    End If

                End If
            End If

        ElseIf BaseMain.PreFilteringContext = BaseMain.PreFilterContextEnum.ContextWallOutOfPlaneCheck Then
            If BaseMain.PreFilteringForm IsNot Nothing AndAlso BaseMain.PreFilteringForm.Visible AndAlso BaseMain.PreFilteringForm.Enabled AndAlso Windows.Forms.Form.ActiveForm Is BaseMain.PreFilteringForm Then
                If m.Msg = WM_MOUSEWHEEL Then
                    Return CType(BaseMain.PreFilteringForm, _3DMCore.frmOutOfPlaneChecks).TryMouseWheelZoom(m.WParam)
                End If
            End If

        ElseIf BaseMain.PreFilteringContext = BaseMain.PreFilterContextEnum.ContextSectionsWallsVoid Then
            If BaseMain.PreFilteringForm IsNot Nothing AndAlso BaseMain.PreFilteringForm.Visible AndAlso BaseMain.PreFilteringForm.Enabled AndAlso Windows.Forms.Form.ActiveForm Is BaseMain.PreFilteringForm Then
                If m.Msg = WM_MOUSEWHEEL Then
                    Return CType(BaseMain.PreFilteringForm, _3DMCore.frmStressChecker).TryMouseWheelZoom(m.WParam)
                End If
            End If

        ElseIf BaseMain.PreFilteringContext = BaseMain.PreFilterContextEnum.ContextPushsetMain2 Then
            ' No message is consumed in this context; control reaches the end of the method, which
            ' returns False.
            If BaseMain.PreFilteringForm IsNot Nothing AndAlso BaseMain.PreFilteringForm.Visible AndAlso BaseMain.PreFilteringForm.Enabled Then
                Dim AFrm As Form = Windows.Forms.Form.ActiveForm
                Dim PFrm As Form = BaseMain.PreFilteringForm

            End If

        ElseIf CInt(BaseMain.PreFilteringContext) = 999 Then
            ' For this context value, wheel zoom is delegated to PreFilteringThirdPartyUI, which
            ' receives the form itself as well as the wheel data.
            If BaseMain.PreFilteringForm IsNot Nothing AndAlso BaseMain.PreFilteringForm.Visible AndAlso BaseMain.PreFilteringForm.Enabled AndAlso Windows.Forms.Form.ActiveForm Is BaseMain.PreFilteringForm Then
                If m.Msg = WM_MOUSEWHEEL Then
                    Return BaseMain.PreFilteringThirdPartyUI.TryMouseWheelZoom(BaseMain.PreFilteringForm, m.WParam)
                End If
            End If

        ElseIf BaseMain.PreFilteringContext = BaseMain.PreFilterContextEnum.ContextMainMdlr3dm Then
            ' This context checks frmMain itself rather than PreFilteringForm for visibility,
            ' enabled state and activity.
            If BaseMain.frmMain IsNot Nothing AndAlso BaseMain.frmMain.Visible AndAlso BaseMain.frmMain.Enabled AndAlso Windows.Forms.Form.ActiveForm Is BaseMain.frmMain Then
                If m.Msg = WM_MOUSEWHEEL Then
                    Return frmMain.TryMouseWheelZoom(m.WParam)
                ElseIf m.Msg = WM_MOUSEMOVE Then
                    ' A move while the tree-drag cursor or the transparent tree overlay is showing
                    ' is handled as a drag: while the left button is held, the panel follows the
                    ' screen-space pointer. Once the button is released, the cursor is reset, the
                    ' overlay is hidden and SetDXActiveMode is called. Either way the move is
                    ' swallowed, so the view underneath does not react to it.
                    If frmMain.PictureBox2.Cursor = ThemeManagementUI.CustomCursors.CursorDragTree Or frmMain.TransparentPanelModelTree.Visible Then
                        If Control.MouseButtons = Windows.Forms.MouseButtons.Left Then
                            frmMain.DragPanelTreeTo(Control.MousePosition)
                            Return True
                        Else
                            frmMain.ResetCursor()
                            frmMain.TransparentPanelModelTree.Visible = False
                            frmMain.model.UI.SetDXActiveMode()
                            Return True
                        End If
                    ElseIf frmMain.PictureBox2.Cursor = ThemeManagementUI.CustomCursors.CursorDragProps Or frmMain.TransparentPanelPropertyBox.Visible Then
                        If Control.MouseButtons = Windows.Forms.MouseButtons.Left Then
                            frmMain.DragPanelPropsTo(Control.MousePosition)
                            Return True
                        Else
                            frmMain.ResetCursor()
                            frmMain.TransparentPanelPropertyBox.Visible = False
                            frmMain.model.UI.SetDXActiveMode()
                            Return True
                        End If
                    End If
                ElseIf m.Msg = WM_KEYDOWN Then
                    ' When a caption button holds focus, focus moves to Grid; the key message
                    ' itself is not consumed.
                    If frmMain.CloseButton.Focused OrElse frmMain.MinimizeButton.Focused OrElse frmMain.MaximizeButton.Focused Then
                        frmMain.Grid.Focus()
                    End If
                End If
            End If
        Else
            ' Contexts outside this chain, such as the plan-builder, wall-behaviour and
            ' vulnerability contexts handled above, pass every remaining message on.
            Return False
        End If
    End Function


End Class
