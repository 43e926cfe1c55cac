' Opens the element-response dialog for either one selected element or one whole wall.
' ShowElementResponse first rejects two analysis types. It then picks the target from the current
' selection or, with nothing selected, from the only wall whose Show flag is set, warning and
' returning when that choice is ambiguous or empty. The chosen element or wall goes to
' frmElementResponse.Prepare, whose result decides whether the modal dialog opens.
Imports System.Windows.Forms
Public Class FormsResponse

    Public UIForm As Form
    Public model As Model
    Public FormatRepositories As FormatRepositories
    Public frmElementResponse As frmElementResponse

    Public Sub New(ByVal uiform_ As Form, ByVal model_ As Model, ByVal reps As FormatRepositories)
        UIForm = uiform_
        model = model_
        FormatRepositories = reps
    End Sub

    Public Sub ShowElementResponse()
        Dim el As Element
        el = model.Selector.Selection
        Dim wall As Surface = Nothing

        ' Analysis types 2 and 11 stop here with a message; without a current analysis this check
        ' is skipped.
        If Not model.CurrentAn.An Is Nothing Then
            If model.CurrentAn.An.type() = 2 Or model.CurrentAn.An.type() = 11 Then    '12/2010; 26/08/2014
                ThemeManagementUI.ShowMessage.ShowMsg(lang3dm.Language.GetFromDictionary("FormsResponse", "FormsResponse_Msg001"), vbExclamation, "3DMacro", False, False, -1)
                Return
            End If
        End If

        If Not model.Selector.Selection Is Nothing Then
            ' A selected item of a type other than panel, body, frame or line foundation that
            ' belongs to a wall with ModelIndex above 0 is replaced by that wall; any other
            ' selection is passed on as the element.
            If Not model.Selector.Selection.Type = Model.elemPanel And Not model.Selector.Selection.Type = Model.elemBody And Not model.Selector.Selection.Type = Model.elemFrame And Not model.Selector.Selection.Type = Model.elemLineFoundation Then  '07/12/2010 Bugfix per selezione elemento non lineare e selezione scala per inelastica cfd e sporgenti
                If model.Selector.Selection.BelongsTo = Element.BelongsToType.TheWall Then
                    If CType(model.Selector.Selection, WallElement).Wall.ModelIndex > 0 Then
                        el = Nothing
                        wall = CType(model.Selector.Selection, WallElement).Wall
                    End If
                End If
            End If
        Else
            ' WallCollection index 0 is never a candidate, so Count 2 leaves index 1 as the only
            ' wall, and it is taken without checking Show.
            If model.Elements.Walls.Count = 2 Then
                wall = model.Elements.Walls.WallCollection(1)
                el = Nothing
            Else
                Dim i As Integer
                Dim wallcount As Integer = -1
                ' More than one shown wall aborts: with Count 4 and walls 1 and 3 shown, i = 3
                ' finds wallcount already 1 and warns. With only wall 2 shown, wallcount ends as
                ' 2.
                For i = 1 To model.Elements.Walls.Count - 1
                    If model.Elements.Walls.WallCollection(i).Show Then
                        If wallcount >= 0 Then
                            ThemeManagementUI.ShowMessage.CustomBoxMsgs("MainForm_select1", MsgBoxStyle.Exclamation, "3DMacro")
                            Return
                        Else
                            wallcount = i
                        End If
                    End If
                Next i
                ' wallcount still -1 means no wall from index 1 up had Show set.
                If wallcount > 0 Then
                    wall = model.Elements.Walls.WallCollection(wallcount)
                    el = Nothing
                Else
                    ThemeManagementUI.ShowMessage.CustomBoxMsgs("MainForm_select1", MsgBoxStyle.Exclamation, "3DMacro")
                    Return
                End If
            End If
        End If


        frmElementResponse = New frmElementResponse
        If Not el Is Nothing Then
            ' A wall-type element is swapped for the element its Surface returns from GetAnElement
            ' before Prepare sees it.
            If el.Type = ElementType.Wall Then el = CType(el, Surface).GetAnElement
        End If
            'Ogni riferimento al resto del modello è fittizio
            If frmElementResponse.Prepare(el, Me, False, Nothing, False, wall) Then
                frmElementResponse.ShowDialog(UIForm)
            End If

        If Not frmElementResponse Is Nothing Then frmElementResponse.Dispose()


        ' Runs whether or not Prepare succeeded, but the early returns above skip it.
        model.Elements.Walls.WallCollection(0).MainReferenceSystem = New ReferenceSystem("", model, Model.RSCollectionType.Global, 0, 0, Nothing)
    End Sub

End Class
