' Supports colour mapping of analysis results. ColorMapItem records, for each element type, which
' response parameter to display, and derives the Min/Max range of that parameter over a model's
' wall elements by reading the model's stored responses. The item is set up with SetValue for each
' element type, and then UpdateMinMax fills Min and Max for one analysis step or across all steps.
' ColorSequence holds an ordered list of colours, and ColorCodeElement pairs a caption, a colour
' and an integer value.
Imports lang3dm
Imports BelleLio.Base.TheMath
Imports dxi
Imports BaseLyr
Imports ThemeManagementUI


Public Class ColorMapItem
    Public name As String
    Public Min As Single
    Public Max As Single

    ''' <summary>
    ''' There is one parameter selection per element type; an id of -1, set in the constructor,
    ''' means no parameter is shown for that type.
    ''' </summary>
    Public PanelValue As ResponseParameterId
    Public BodyValue As ResponseParameterId
    Public FrameValue As ResponseParameterId
    Public InterfaceValue As ResponseParameterId
    Public RestraintValue As ResponseParameterId
    Public SpringValue As ResponseParameterId

    Public model As Model

    Public Sub New(ByVal n As String, ByVal m As Model)
        name = n
        model = m
        PanelValue = New ResponseParameterId(-1)
        BodyValue = New ResponseParameterId(-1)
        FrameValue = New ResponseParameterId(-1)
        InterfaceValue = New ResponseParameterId(-1)
        RestraintValue = New ResponseParameterId(-1)
        SpringValue = New ResponseParameterId(-1)
    End Sub

    ''' <summary>
    ''' Element types outside the six listed leave every selection unchanged.
    ''' </summary>
    Public Sub SetValue(ByVal elem_type As Integer, ByVal value_code As Integer, ByVal sub_value_code As Integer)
        Select Case elem_type
            Case Is = ElementType.Panel
                PanelValue.Sett(value_code, sub_value_code)
            Case Is = ElementType.Body
                BodyValue.Sett(value_code, sub_value_code)
            Case Is = ElementType.Frame
                FrameValue.Sett(value_code, sub_value_code)
            Case Is = ElementType.Restraint
                RestraintValue.Sett(value_code, sub_value_code)
            Case Is = ElementType.Interface
                InterfaceValue.Sett(value_code, sub_value_code)
            Case Is = ElementType.Spring
                SpringValue.Sett(value_code, sub_value_code)
        End Select
    End Sub

    ''' <summary>
    ''' Returns True only when the element's type has a selection whose id is not -1; any other type
    ''' gives False.
    ''' </summary>
    Public Function HasValueFor(ByVal e As Element)
        Select Case e.Type
            Case Is = ElementType.Panel
                If PanelValue.id = -1 Then Return False Else Return True
            Case Is = ElementType.Body
                If BodyValue.id = -1 Then Return False Else Return True
            Case Is = ElementType.Frame
                If FrameValue.id = -1 Then Return False Else Return True
            Case Is = ElementType.Interface
                If InterfaceValue.id = -1 Then Return False Else Return True
            Case Is = ElementType.Restraint
                If RestraintValue.id = -1 Then Return False Else Return True
            Case Is = ElementType.Spring
                If SpringValue.id = -1 Then Return False Else Return True
            Case Else
                Return False
        End Select
    End Function

    ''' <summary>
    ''' Scans every wall's elements of each type that has a selection and sets Min/Max over their
    ''' values at step nStep. If no element is scanned, Min and Max keep their earlier values
    ''' because SetMinMax is never called.
    ''' </summary>
    Public Sub UpdateMinMax(ByVal An As Analysis, ByVal nStep As Integer)
        Dim s As Boolean = False
        For Each we As Surface In model.Elements.Walls
            If PanelValue.id > -1 Then
                For Each p As Panel In we.Elements.Panels
                    SetMinMax(GetValue(p, An, nStep), s)
                Next
            End If
            If BodyValue.id > -1 Then
                For Each b As Body In we.Elements.Bodies
                    SetMinMax(GetValue(b, An, nStep), s)
                Next
            End If
            If FrameValue.id > -1 Then
                For Each f As Frame In we.Elements.Frames
                    SetMinMax(GetValue(f, An, nStep), s)
                Next
            End If
            If InterfaceValue.id > -1 Then
                For Each inter As _Interface In we.Elements.Interfaces
                    SetMinMax(GetValue(inter, An, nStep), s)
                Next
            End If
            If RestraintValue.id > -1 Then
                For Each r As Restraint In we.Elements.Restraints
                    SetMinMax(GetValue(r, An, nStep), s)
                Next
            End If
            If SpringValue.id > -1 Then
                For Each spr As Spring In we.Elements.Springs
                    SetMinMax(GetValue(spr, An, nStep), s)
                Next
            End If
        Next
    End Sub

    ''' <summary>
    ''' Runs the same scan as the one-step overload, but over steps 0 to An.nStep - 1 for each
    ''' element, so the range covers the whole analysis. With nStep 0 the inner loops run zero
    ''' times.
    ''' </summary>
    Public Sub UpdateMinMax(ByVal An As Analysis)
        Dim s As Boolean = False
        Dim k As Integer
        Dim nStep As Integer = An.nStep
        Dim spr As Spring
        For Each we As Surface In model.Elements.Walls
            If PanelValue.id > -1 Then
                For Each p As Panel In we.Elements.Panels
                    For k = 0 To nStep - 1
                        SetMinMax(GetValue(p, An, k), s)
                    Next
                Next
            End If
            If BodyValue.id > -1 Then
                For Each b As Body In we.Elements.Bodies
                    For k = 0 To nStep - 1
                        SetMinMax(GetValue(b, An, k), s)
                    Next
                Next
            End If

            If FrameValue.id > -1 Then
                For Each f As Frame In we.Elements.Frames
                    For k = 0 To nStep - 1
                        SetMinMax(GetValue(f, An, k), s)
                    Next
                Next
            End If
            If InterfaceValue.id > -1 Then
                For Each inter As _Interface In we.Elements.Interfaces
                    For k = 0 To nStep - 1
                        SetMinMax(GetValue(inter, An, k), s)
                    Next
                Next
            End If
            If RestraintValue.id > -1 Then
                For Each r As Restraint In we.Elements.Restraints
                    For k = 0 To nStep - 1
                        SetMinMax(GetValue(r, An, k), s)
                    Next
                Next
            End If
            If SpringValue.id > -1 Then
                For Each spr In we.Elements.Springs
                    For k = 0 To nStep - 1
                        SetMinMax(GetValue(spr, An, k), s)
                    Next
                Next
            End If
        Next
    End Sub
    Public Sub UpdateMinMax()

    End Sub

    ''' <summary>
    ''' s is false until the first value of a scan, which seeds both bounds; later values only widen
    ''' them. For example, 3, -1, 5 gives Min -1 and Max 5.
    ''' </summary>
    Private Sub SetMinMax(ByVal v As Single, ByRef s As Boolean)
        If s Then
            If v > Max Then Max = v
            If v < Min Then Min = v
        Else
            Max = v
            Min = v
            s = True
        End If
    End Sub
    ''' <summary>
    ''' Returns the selection for panels, bodies, restraints and interfaces; any other type,
    ''' including frames and springs, raises run-time error 200.
    ''' </summary>
    Public Function GetValue(ByVal elem_type As Integer) As ResponseParameterId
        Select Case elem_type
            Case Is = ElementType.Panel
                Return PanelValue

            Case Is = ElementType.Body
                Return BodyValue
            Case Is = ElementType.Restraint
                Return RestraintValue
            Case Is = ElementType.Interface
                Return InterfaceValue
            Case Else
                Error 200
        End Select
    End Function
    ''' <summary>
    ''' Finds the element's wall (the wall itself for wall elements, the owner's wall for springs,
    ''' error 200 otherwise). It then reads the selected parameter's data list from the matching
    ''' response set, indexed by the wall's ModelIndex and the element's WallIndex, and returns its
    ''' value at step nStep.
    ''' </summary>
    Public Function GetValue(ByVal e As Element, ByVal An As Analysis, ByVal nStep As Integer) As Single
        Dim w As Surface = Nothing, dl As DataList = Nothing
        If e.BelongsTo = Element.BelongsToType.TheWall Then
            w = e.GetAsWallElement.Wall
        ElseIf e.Type = ElementType.Spring Then
            w = e.GetAsSpring.Owner.Wall
        Else
            Error 200
        End If
        Select Case e.Type
            Case Is = ElementType.Panel
                dl = model.Response.WallResponses(w.ModelIndex).PanelResponses(e.GetAsWallElement.WallIndex).GetDataList(PanelValue)
            Case Is = ElementType.Body
                dl = model.Response.WallResponses(w.ModelIndex).BodyResponses(e.GetAsWallElement.WallIndex).GetDataList(BodyValue)
            Case Is = 152
                dl = model.Response.WallResponses(w.ModelIndex).CBodyResponses(e.GetAsWallElement.WallIndex).GetDataList(BodyValue)
            Case Is = ElementType.Interface
                dl = model.Response.WallResponses(w.ModelIndex).InterfaceResponses(e.GetAsWallElement.WallIndex).GetDataList(InterfaceValue)
            Case Is = ElementType.Frame
                dl = model.Response.WallResponses(w.ModelIndex).FrameResponses(e.GetAsWallElement.WallIndex).GetDataList(FrameValue)
            ' A restraint gets no data list, so the method returns 0.0 for it.
            Case Is = ElementType.Restraint
                dl = Nothing
            Case Is = ElementType.Spring
                Dim spr As SpringResponse = model.Response.WallResponses(w.ModelIndex).GetSpringResponse(e.GetAsSpring)
                ' Springs without a stored response also fall through to 0.0, which still counts
                ' toward Min/Max in UpdateMinMax.
                If spr Is Nothing Then dl = Nothing Else dl = spr.GetDataList(SpringValue)
        End Select
        If dl Is Nothing Then Return 0.0 Else Return dl.GetNumeric(nStep)
    End Function
    ''' <summary>
    ''' Gives "-" when no panel parameter is selected (id below 0); otherwise returns the parameter
    ''' name from the model's panel response scheme.
    ''' </summary>
    Public Function PanelString() As String
        If PanelValue.id < 0 Then
            Return "-"
        Else
            Return model.PanelResponseScheme.GetParameterName(PanelValue.id, PanelValue.subid, 0, Nothing)
        End If
    End Function

End Class

''' <summary>
''' Typed list of RGBAColor values, kept in insertion order.
''' </summary>
Public Class ColorSequence
    Inherits CollectionBase

    Public Sub Add(ByVal color As RGBAColor)
        Me.List.Add(color)
    End Sub

    Public Sub Remove(ByVal index As Integer)
        ' An out-of-range index shows a localized message instead of throwing, and the list is
        ' left unchanged.
        If index > Count - 1 Or index < 0 Then
            Call ShowMessage.MessageBox(Language.GetFromDictionary("ColorSequence", "ColorSequence_Msg001"), "3DMacro", Windows.Forms.MessageBoxButtons.OK)
        Else
            List.RemoveAt(index)
        End If
    End Sub

    Default Public Property colorsequence(ByVal index As Integer) As RGBAColor
        Get
            ' Unlike Remove, the indexer does no range check of its own.
            Return CType(List.Item(index), RGBAColor)
        End Get
        Set(ByVal Value As RGBAColor)
            List.Item(index) = Value
        End Set
    End Property

End Class

''' <summary>
''' Plain holder that pairs a caption and a colour with an integer value, all set together through
''' Sett.
''' </summary>
Public Class ColorCodeElement
    Public Text As String
    Public Color As Drawing.Color
    Public Value As Integer
    Public Sub New(ByVal tx As String, ByVal c As Drawing.Color, ByVal val As Integer)
        Me.Sett(tx, c, val)
    End Sub
    Public Sub Sett(ByVal tx As String, ByVal c As Drawing.Color, ByVal val As Integer)
        Text = tx
        Color = c
        Value = val
    End Sub
End Class
