' Provides the response-parameter scheme for frame elements and the result containers for frame
' segments. FrameResponseScheme builds display names from a parameter id and a sub-id that picks
' one of the frame's two end nodes. GetParameterName turns the optional element into a Frame,
' GetParameterNameForFrame looks up the localized parameter text, and SubParamName_Node adds the
' node label. FrameSegmentResponse keeps six numeric series, and Rewind moves them together;
' FrameSegmentSpringResponse keeps one series of spring states.
Imports BaseLyr
Imports lang3dm


Public Class FrameResponseScheme
    Inherits ElementResponseScheme

    '
    'Metods
    '
    Public Sub New(ByVal m As Model)
        ' Six built-in parameters match ids 0 to 5, the ids for which GetSubParametersNo reports
        ' two sub-parameters.
        model = m
        nBuiltInParameters = 6
        nWizardGraphs = 0
    End Sub

    Public Overrides Function GetParameterName(ByVal id As Integer, ByVal subid As Integer, ByVal Mode As Integer, ByVal Customize As Element) As String
        ' With no element, node labels fall back to generic localized texts; otherwise the element
        ' is converted to a Frame first.
        If Customize Is Nothing Then
            Return GetParameterNameForFrame(id, subid, Mode, Nothing)
        Else
            Return GetParameterNameForFrame(id, subid, Mode, Customize.GetAsFrame)
        End If
    End Function
    ''' <summary>
    ''' Each built-in parameter has two sub-parameters, one per end node; any other id reaches End
    ''' Function and returns 0, the Integer default.
    ''' </summary>
    Public Overrides Function GetSubParametersNo(ByVal id As Integer, ByVal Customize As Element) As Integer
        Select Case id
            Case 0 To 5
                Return 2
        End Select
    End Function
    Private Function GetParameterNameForFrame(ByVal id As Integer, ByVal subid As Integer, ByVal Mode As Integer, ByVal frame As Frame) As String
        Dim pname, sname As String
        Dim nnode1 As String
        Dim nnode2 As String

        ' Labels come from the frame's first and second nodes, so the frame needs at least two
        ' nodes.
        If frame Is Nothing Then
            nnode1 = Language.GetFromDictionary("FrameResponseScheme", "FrameResponseScheme_Msg001")
            nnode2 = Language.GetFromDictionary("FrameResponseScheme", "FrameResponseScheme_Msg002")
        Else
            nnode1 = frame.Node(0).Id
            nnode2 = frame.Node(1).Id
        End If

        Select Case id
            Case 0
                pname = Language.GetFromDictionary("FrameResponseScheme", "FrameResponseScheme_Msg003")
                If Mode = 0 Or Mode = 2 Then sname = SubParamName_Node(subid, nnode1, nnode2)
            Case 1
                pname = Language.GetFromDictionary("FrameResponseScheme", "FrameResponseScheme_Msg004")
                If Mode = 0 Or Mode = 2 Then sname = SubParamName_Node(subid, nnode1, nnode2)
            Case 2
                pname = Language.GetFromDictionary("FrameResponseScheme", "FrameResponseScheme_Msg005")
                If Mode = 0 Or Mode = 2 Then sname = SubParamName_Node(subid, nnode1, nnode2)
            Case 3
                pname = Language.GetFromDictionary("FrameResponseScheme", "FrameResponseScheme_Msg006")
                If Mode = 0 Or Mode = 2 Then sname = SubParamName_Node(subid, nnode1, nnode2)
            Case 4
                pname = Language.GetFromDictionary("FrameResponseScheme", "FrameResponseScheme_Msg007")
                If Mode = 0 Or Mode = 2 Then sname = SubParamName_Node(subid, nnode1, nnode2)
            Case 5
                pname = Language.GetFromDictionary("FrameResponseScheme", "FrameResponseScheme_Msg008")
                If Mode = 0 Or Mode = 2 Then sname = SubParamName_Node(subid, nnode1, nnode2)
            Case 6
                pname = Language.GetFromDictionary("FrameResponseScheme", "FrameResponseScheme_Msg009")
                If Mode = 0 Or Mode = 2 Then sname = SubParamName_Node(subid, nnode1, nnode2)
            Case 7
                pname = Language.GetFromDictionary("FrameResponseScheme", "FrameResponseScheme_Msg010")
                If Mode = 0 Or Mode = 2 Then sname = SubParamName_Node(subid, nnode1, nnode2)
            Case 8
                pname = Language.GetFromDictionary("FrameResponseScheme", "FrameResponseScheme_Msg011")
                If Mode = 0 Or Mode = 2 Then sname = SubParamName_Node(subid, nnode1, nnode2)
            Case 9
                pname = Language.GetFromDictionary("FrameResponseScheme", "FrameResponseScheme_Msg012")
                If Mode = 0 Or Mode = 2 Then sname = SubParamName_Node(subid, nnode1, nnode2)
            Case 10
                pname = Language.GetFromDictionary("FrameResponseScheme", "FrameResponseScheme_Msg013")
                If Mode = 0 Or Mode = 2 Then sname = SubParamName_Node(subid, nnode1, nnode2)
            Case 11
                pname = Language.GetFromDictionary("FrameResponseScheme", "FrameResponseScheme_Msg014")
                If Mode = 0 Or Mode = 2 Then sname = SubParamName_Node(subid, nnode1, nnode2)
        End Select


        ' Mode 0 joins both parts as "parameter: node", mode 1 gives only the parameter and mode 2
        ' only the node; any other mode returns Nothing.
        Select Case Mode
            Case 0
                Return pname & ": " & sname
            Case 1
                Return pname
            Case 2
                Return sname
        End Select
    End Function
    ''' <summary>
    ''' Sub-id 0 names the first end node and 1 the second; for nodes with ids 3 and 7, sub-id 1
    ''' gives the second localized prefix followed by "7". Any other sub-id returns Nothing.
    ''' </summary>
    Private Function SubParamName_Node(ByVal subid As Integer, ByVal nnode1 As String, ByVal nnode2 As String) As String
        Select Case subid
            Case 0
                SubParamName_Node = Language.GetFromDictionary("FrameResponseScheme", "FrameResponseScheme_Msg015") & nnode1
            Case 1
                SubParamName_Node = Language.GetFromDictionary("FrameResponseScheme", "FrameResponseScheme_Msg016") & nnode2
        End Select
    End Function


End Class

''' <summary>
''' Holds six internal-force series for one frame segment, each a NumericList tagged with a
''' component index from 0 to 5 and built with the step count n.
''' </summary>
Public Class FrameSegmentResponse

    Public nStep As Integer

    Public xAxial As NumericList
    Public yShearing As NumericList
    Public zShearing As NumericList
    Public xTorsional As NumericList
    Public yBending As NumericList
    Public zBending As NumericList

    Public Sub New(ByVal n As Integer, Optional ByVal ForceToo As Boolean = False)

        nStep = n


        Dim npair As Integer = 0

        ' Index order is 0 axial, 1 and 2 shearing in y and z, 3 torsional, and 4 and 5 bending in
        ' y and z; npair is 0 for every list.
        xAxial = New NumericList("FrameSegment", 0, npair, n)

        yShearing = New NumericList("FrameSegment", 1, npair, n)
        zShearing = New NumericList("FrameSegment", 2, npair, n)

        xTorsional = New NumericList("FrameSegment", 3, npair, n)

        yBending = New NumericList("FrameSegment", 4, npair, n)
        zBending = New NumericList("FrameSegment", 5, npair, n)


    End Sub

    ''' <summary>
    ''' Sets the same position on all six lists through their DataList base, so that the components
    ''' are read at the same step.
    ''' </summary>
    Public Sub Rewind(ByVal pos As Integer)

        CType(xAxial, DataList).SetPos(pos)

        CType(yShearing, DataList).SetPos(pos)
        CType(zShearing, DataList).SetPos(pos)

        CType(xTorsional, DataList).SetPos(pos)

        CType(yBending, DataList).SetPos(pos)
        CType(zBending, DataList).SetPos(pos)

    End Sub
End Class

''' <summary>
''' Keeps the spring states of a frame segment for n steps in one SpringStateList.
''' </summary>
Public Class FrameSegmentSpringResponse

    Public nStep As Integer

    Public Status As SpringStateList

    Public Sub New(n As Integer)
        nStep = n
        Status = New SpringStateList("FrameSegmentSpring", 0, 0, n)
    End Sub

End Class
