' Describes the response parameters of an interface element: eight built-in parameters, how many
' sub-parameters each has, and their display names. GetParameterName resolves an optional
' customizing element to an interface and delegates to a private builder. The builder picks a
' localized parameter name and, depending on Mode, a sub-name made either from node labels or from
' a numbered label.
Imports lang3dm

Public Class InterfaceResponseScheme
    Inherits ElementResponseScheme
    Public Sub New(ByVal m As Model)
        model = m
        nBuiltInParameters = 8 'there are 8 built parameters
        nWizardGraphs = 0 'there are no wizard graphs
    End Sub

    Public Overrides Function GetParameterName(ByVal id As Integer, ByVal subid As Integer, ByVal Mode As Integer, ByVal Customize As Element) As String      'id=kpar subid=ksubpar
        ' Without an element, the names use generic localized node and element labels. With one,
        ' they use the interface's own node ids and element names.
        If Customize Is Nothing Then
            Return GetParameterNameForInterface(id, subid, Mode, Nothing)
        Else
            Return GetParameterNameForInterface(id, subid, Mode, Customize.GetAsInterface)
        End If
    End Function
    Public Overrides Function GetSubParametersNo(ByVal id As Integer, ByVal Customize As Element) As Integer 'id=kpar
        ' Ids 0 to 5 report 4 sub-parameters and ids 6 and 7 report 6. Any other id falls through
        ' to the Integer default, which is 0.
        Select Case id
            Case 0, 1, 2, 3, 4, 5
                Return 4
            Case 6, 7
                Return 6
        End Select
    End Function

    Private Function GetParameterNameForInterface(ByVal id As Integer, ByVal subid As Integer, ByVal Mode As Integer, ByVal inter As _Interface) As String      'id=kpar subid=ksubpar
        Dim node0 As String, node1 As String, eln0 As String, eln1 As String
        If inter Is Nothing Then
            node0 = Language.GetFromDictionary("InterfaceResponseScheme", "InterfaceResponseScheme_Msg001")
            node1 = Language.GetFromDictionary("InterfaceResponseScheme", "InterfaceResponseScheme_Msg002")
            eln0 = Language.GetFromDictionary("InterfaceResponseScheme", "InterfaceResponseScheme_Msg003")
            eln1 = Language.GetFromDictionary("InterfaceResponseScheme", "InterfaceResponseScheme_Msg004")
        Else
            ' Node labels come from the interface's first two nodes. Element labels come from its
            ' first two elements through ElementName(False).
            node0 = CStr(inter.Node(0).Id)
            node1 = CStr(inter.Node(1).Id)
            eln0 = inter.Element(0).ElementName(False)
            eln1 = inter.Element(1).ElementName(False)
        End If
        Dim name As String, subname As String
        Select Case id
            Case 0
                name = Language.GetFromDictionary("InterfaceResponseScheme", "InterfaceResponseScheme_Msg005")
                ' subname is built only for modes 0 and 2, the modes that return it. Mode 1 needs
                ' just the parameter name.
                If Mode = 0 Or Mode = 2 Then subname = SubParamName_Node(subid, node0, node1)
            Case 1
                name = Language.GetFromDictionary("InterfaceResponseScheme", "InterfaceResponseScheme_Msg006")
                If Mode = 0 Or Mode = 2 Then subname = SubParamName_Node(subid, node0, node1)
            Case 2
                name = Language.GetFromDictionary("InterfaceResponseScheme", "InterfaceResponseScheme_Msg007")
                If Mode = 0 Or Mode = 2 Then subname = SubParamName_Node(subid, node0, node1)
            Case 3
                name = Language.GetFromDictionary("InterfaceResponseScheme", "InterfaceResponseScheme_Msg008")
                If Mode = 0 Or Mode = 2 Then subname = SubParamName_Node(subid, node0, node1)
            Case 4
                name = Language.GetFromDictionary("InterfaceResponseScheme", "InterfaceResponseScheme_Msg009")
                If Mode = 0 Or Mode = 2 Then subname = SubParamName_Node(subid, node0, node1)
            Case 5
                name = Language.GetFromDictionary("InterfaceResponseScheme", "InterfaceResponseScheme_Msg010")
                If Mode = 0 Or Mode = 2 Then subname = SubParamName_Node(subid, node0, node1)
            Case 6
                name = Language.GetFromDictionary("InterfaceResponseScheme", "InterfaceResponseScheme_Msg011")
                If Mode = 0 Or Mode = 2 Then subname = SubParamName_gdl(subid)
            Case 7
                name = Language.GetFromDictionary("InterfaceResponseScheme", "InterfaceResponseScheme_Msg012")
                If Mode = 0 Or Mode = 2 Then subname = SubParamName_gdl(subid)
        End Select
        ' Mode 0 gives "name: subname", mode 1 gives the name alone and mode 2 gives the sub-name
        ' alone. Any other mode returns Nothing.
        Select Case Mode
            Case 0
                Return name & ": " & subname
            Case 1
                Return name
            Case 2
                Return subname
        End Select
    End Function
    Private Function SubParamName_Node(ByVal subid As Integer, ByVal nnode1 As String, ByVal nnode2 As String) As String
        ' Sub-parameter 0 appends the first node label and 1 appends the second. Any other subid
        ' returns Nothing, and because & treats Nothing as empty, mode 0 then yields just "name:
        ' ".
        Select Case subid
            Case 0 : Return Language.GetFromDictionary("InterfaceResponseScheme", "InterfaceResponseScheme_Msg013") & nnode1
            Case 1 : Return Language.GetFromDictionary("InterfaceResponseScheme", "InterfaceResponseScheme_Msg014") & nnode2
        End Select
    End Function
    Private Function SubParamName_gdl(ByVal subid As Integer) As String
        ' The number is 1-based: subid 2 gives the localized prefix followed by "3". Trim removes
        ' the leading space that Str adds to positive numbers.
        Return Language.GetFromDictionary("InterfaceResponseScheme", "InterfaceResponseScheme_Msg015") & Trim(Str(subid + 1))
    End Function
End Class
