' Pairs a response parameter of a structural element (the id and sub-id used by the response
' schemes) with a multiplier. AddToListView writes one row. The row's first columns place the
' element by wall name, element name, node pair and spring or joint name. After them come the
' parameter name from the model's response scheme and the multiplier. When an analysis step is
' passed, the row also gets the value at that step, which GetValue reads from the analysis.
Imports System.Windows.Forms
Imports ThemeManagementUI
Imports BaseLyr
Imports BaseLyr.UtilBase
Public Class ParamMult
    Public Element As StructuralElement
    Public ElementParameter As Integer
    Public ElementSubParameter As Integer
    Public Multiplier As Single

    Public Sub New(ByVal e As Element, ByVal p As Integer, ByVal sp As Integer, ByVal m As Single)
        Element = e
        ElementParameter = p
        ElementSubParameter = sp
        Multiplier = m
    End Sub

    Public Sub AddToListView(ByVal lw As ListView, Optional ByVal An As AnStep = Nothing)
        Dim itm As ListViewItem
        ' Wall elements use their own wall and name, and "-" fills the spring or joint column; the
        ' node-pair column is added only when An is given.
        If Element.BelongsTo = _3DMCore.Element.BelongsToType.TheWall Then
            itm = lw.Items.Add(DirectCast(Element, WallElement).WallName)
            itm.ImageIndex = Element.IconIndex
            itm.SubItems.Add(Element.ElementName(False))
            If Not An Is Nothing Then
                ' A Frame shows its two end node ids, for example nodes 3 and 9 give "3-9"; other
                ' wall element types show "-".
                If Element.Type = ElementType.Frame Then
                    itm.SubItems.Add(Trim(Str(DirectCast(Element, WallElement).Node(0).Id)) & "-" & _
                        Trim(Str(DirectCast(Element, WallElement).Node(1).Id)))
                Else
                    itm.SubItems.Add("-")
                End If
            End If
            itm.SubItems.Add("-")
        ElseIf Element.Type = ElementType.Spring Then
            ' A spring is listed under its owner's wall, icon and name, and the spring's own name
            ' goes in the last locating column.
            itm = lw.Items.Add(DirectCast(Element, Spring).Owner.WallName)
            itm.ImageIndex = DirectCast(Element, Spring).Owner.IconIndex
            itm.SubItems.Add(DirectCast(Element, Spring).Owner.ElementName(False))
            If Not An Is Nothing Then
                If DirectCast(Element, Spring).Owner.Type = ElementType.Frame Then
                    itm.SubItems.Add(Trim(Str(DirectCast(Element, Spring).Owner.Node(0).Id)) & "-" & _
                        Trim(Str(DirectCast(Element, Spring).Owner.Node(1).Id)))
                Else
                    itm.SubItems.Add("-")
                End If
            End If
            itm.SubItems.Add(Element.ElementName(False))
        ElseIf Element.Type = ElementType.Joint Then
            ' A joint is listed under its owner the same way, but its node column is always "-",
            ' even when An is Nothing.
            itm = lw.Items.Add(DirectCast(Element, Joint).Owner.WallName)
            itm.ImageIndex = DirectCast(Element, Joint).Owner.IconIndex
            itm.SubItems.Add(DirectCast(Element, Joint).Owner.ElementName(False))
            itm.SubItems.Add("-")
            itm.SubItems.Add(Element.ElementName(False))
        Else
            ' Any other element kind raises runtime error 200 before itm is used.
            Error 200
        End If
        ' Mode 0 asks the scheme for the combined "name: subname" text for this parameter and
        ' sub-parameter.
        itm.SubItems.Add(Element.model.GetResponseScheme(Element).GetParameterName(ElementParameter, ElementSubParameter, 0, Element))
        itm.SubItems.Add(FormatStd(Multiplier))
        If Not An Is Nothing Then
            ' The value shown is the data entry at index An.AnRelativeStep; "-" appears when
            ' GetValue returns Nothing.
            Dim val As NumericList = GetValue(An.An)
            If val Is Nothing Then
                itm.SubItems.Add("-")
            Else
                itm.SubItems.Add(CStr(val.Data(An.AnRelativeStep)))
            End If
        End If
    End Sub

    Public Function GetValue(ByVal Analysis As Analysis) As NumericList
        ' Each supported type is cast so that the matching ElementResponse overload is called;
        ' exceptions are logged and Nothing is returned, so callers must handle Nothing.
        Select Case Element.Type
            Case ElementType.Spring
                Try
                    Return Analysis.ElementResponse(DirectCast(Element, Spring)).GetDataListFromID(ElementParameter, ElementSubParameter)
                Catch ex As Exception
                    Logger.Log(ex, "", DebugLevel.Error, False)
                    Return Nothing
                End Try
            Case ElementType.Joint
                Try
                    Return Analysis.ElementResponse(DirectCast(Element, Joint)).GetDataListFromID(ElementParameter, ElementSubParameter)
                Catch ex As Exception
                    Logger.Log(ex, "", DebugLevel.Error, False)
                    Return Nothing
                End Try
            Case ElementType.Frame
                Try
                    Return Analysis.ElementResponse(DirectCast(Element, Frame)).GetDataListFromID(ElementParameter, ElementSubParameter)
                Catch ex As Exception
                    Logger.Log(ex, "", DebugLevel.Error, False)
                    Return Nothing
                End Try
            ' Types other than Spring, Joint and Frame show a message and return Nothing.
            Case Else
                ShowMessage.CustomBoxMsgs("ParamMult_noresponseparameters", MsgBoxStyle.Exclamation, "3DMacro")
                Return Nothing
        End Select
    End Function
End Class
