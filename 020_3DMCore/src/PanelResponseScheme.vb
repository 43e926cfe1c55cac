''' <summary>
''' Describes the results a four-node panel element offers for display and builds their localized
''' names. There are eight built-in parameters (ids 0 to 7), and GetSubParametersNo gives how many
''' sub-parameters each one has. GetParameterName turns the element into a Panel, or Nothing when
''' there is no element, and passes the work to GetParameterNameForPanel. That method takes its
''' labels either from the dictionary or from the panel's node ids, then joins the parameter name
''' and sub-parameter name according to Mode. The subid ranges accepted by the naming helpers must
''' stay in step with the counts in GetSubParametersNo.
''' </summary>
Public Class PanelResponseScheme
    Inherits ElementResponseScheme

    ''' <summary>
    ''' Setting eight built-in parameters matches the ids 0 to 7 handled below; the two wizard
    ''' graphs are both tied to this scheme and to the model's general response scheme, and they
    ''' differ only in their eighth argument (1 versus 2).
    ''' </summary>
    Public Sub New(ByVal m As Model)
        model = m
        nBuiltInParameters = 8
        WizardGraphs(0) = New WizardGraph(lang3dm.Language.GetFromDictionary("PanelResponseScheme", "PanelResponseScheme_Msg001"), Me, _
            model.GeneralResponseScheme, 1, 0, 0, False, 1, 0, False)
        WizardGraphs(1) = New WizardGraph(lang3dm.Language.GetFromDictionary("PanelResponseScheme", "PanelResponseScheme_Msg002"), Me, _
            model.GeneralResponseScheme, 1, 0, 0, False, 2, 0, False)
        ' Records how many WizardGraphs slots are filled, so it must change whenever a graph is
        ' added or removed above.
        nWizardGraphs = 2
    End Sub

    ''' <summary>
    ''' Customize may be Nothing, and GetAsPanel is called only when it is not; a missing element
    ''' gives generic dictionary labels instead of node ids.
    ''' </summary>
    Public Overrides Function GetParameterName(ByVal id As Integer, ByVal subid As Integer, ByVal Mode As Integer, ByVal Customize As Element) As String
        If Customize Is Nothing Then
            Return GetParameterNameForPanel(id, subid, Mode, Nothing)
        Else
            Return GetParameterNameForPanel(id, subid, Mode, Customize.GetAsPanel)
        End If
    End Function

    ''' <summary>
    ''' Edge forces and edge displacements have one entry per edge (4), edge stresses and moments
    ''' have one per pair of opposite edges (2), and stresses and moments use the plain subid 0 to
    ''' 2; any id outside 0 to 7 raises runtime error 200.
    ''' </summary>
    Public Overrides Function GetSubParametersNo(id As Integer, Customize As Element) As Integer
        Select Case id
            Case 0 : Return 0 'nodal forces
            Case 1 : Return 0 'nodal displacements
            Case 2 : Return 4 'edge forces
            Case 3 : Return 4 'edge displacements
            Case 4 : Return 2 'edge stresses
            Case 5 : Return 2 'edge moments
            Case 6 : Return 3 'stresses
            Case 7 : Return 3 'moments
            Case Else : Error 200
        End Select
    End Function

    Private Function GetParameterNameForPanel(ByVal id As Integer, ByVal subid As Integer, ByVal Mode As Integer, ByVal panel As Panel) As String
        Dim ParameterName As String
        Dim Subparametername As String
        Dim edge1, edge2, edge3, edge4 As String

        If panel Is Nothing Then
            Dim NodeString As String = lang3dm.Language.GetFromDictionary("PanelResponseScheme", "PanelResponseScheme_Msg003")
            Dim EdgeString As String = lang3dm.Language.GetFromDictionary("PanelResponseScheme", "PanelResponseScheme_Msg004")
            Dim ForceString As String = lang3dm.Language.GetFromDictionary("PanelResponseScheme", "PanelResponseScheme_Msg005")
            Dim MomentString As String = lang3dm.Language.GetFromDictionary("PanelResponseScheme", "PanelResponseScheme_Msg006")

            edge1 = lang3dm.Language.GetFromDictionary("PanelResponseScheme", "PanelResponseScheme_Msg007")
            edge2 = lang3dm.Language.GetFromDictionary("PanelResponseScheme", "PanelResponseScheme_Msg008")
            edge3 = lang3dm.Language.GetFromDictionary("PanelResponseScheme", "PanelResponseScheme_Msg009")
            edge4 = lang3dm.Language.GetFromDictionary("PanelResponseScheme", "PanelResponseScheme_Msg010")
        Else
            Dim NodeString As String = CStr(panel.Node(0).Id)
            Dim EdgeString As String = CStr(panel.Node(1).Id)
            Dim ForceString As String = CStr(panel.Node(2).Id)
            Dim MomentString As String = CStr(panel.Node(3).Id)

            ' Edges run n0-n1, n1-n2, n3-n2 and n0-n3, so edges 1 and 3 are opposite sides, as are
            ' edges 2 and 4; for example nodes 5, 6, 7, 8 give "5-6", "6-7", "8-7" and "5-8".
            edge1 = CStr(panel.Node(0).Id) & "-" & CStr(panel.Node(1).Id)
            edge2 = CStr(panel.Node(1).Id) & "-" & CStr(panel.Node(2).Id)
            edge3 = CStr(panel.Node(3).Id) & "-" & CStr(panel.Node(2).Id)
            edge4 = CStr(panel.Node(0).Id) & "-" & CStr(panel.Node(3).Id)
        End If

        Select Case id
            Case 0 'nodal forces
                ParameterName = lang3dm.Language.GetFromDictionary("PanelResponseScheme", "PanelResponseScheme_Msg011")

            Case 1 'nodal displacements
                ParameterName = lang3dm.Language.GetFromDictionary("PanelResponseScheme", "PanelResponseScheme_Msg012")

            Case 2 'edge forces
                ParameterName = lang3dm.Language.GetFromDictionary("PanelResponseScheme", "PanelResponseScheme_Msg013")
                ' Subparametername is set only for Mode 0 or 2; for ids 0 and 1 it is never set,
                ' so Mode 0 returns just the name followed by ": ".
                If Mode = 0 Or Mode = 2 Then Subparametername = SubParamName_Edge(subid, edge1, edge2, edge3, edge4)

            Case 3 'edge displacements
                ParameterName = lang3dm.Language.GetFromDictionary("PanelResponseScheme", "PanelResponseScheme_Msg014")
                If Mode = 0 Or Mode = 2 Then Subparametername = SubParamName_Edge(subid, edge1, edge2, edge3, edge4)

            Case 4 'edge stresses
                ParameterName = lang3dm.Language.GetFromDictionary("PanelResponseScheme", "PanelResponseScheme_Msg015")
                If Mode = 0 Or Mode = 2 Then Subparametername = SubParamName_TwoEdges(subid, edge1, edge2, edge3, edge4)

            Case 5 'edge moments
                ParameterName = lang3dm.Language.GetFromDictionary("PanelResponseScheme", "PanelResponseScheme_Msg016")
                If Mode = 0 Or Mode = 2 Then Subparametername = SubParamName_TwoEdges(subid, edge1, edge2, edge3, edge4)

            Case 6 'stresses
                ParameterName = lang3dm.Language.GetFromDictionary("PanelResponseScheme", "PanelResponseScheme_Msg017")
                ' Str puts a leading space before non-negative numbers and Trim removes it, so
                ' subid 2 becomes "2".
                If Mode = 0 Or Mode = 2 Then Subparametername = Trim(Str(subid))

            Case 7 'moments
                ParameterName = lang3dm.Language.GetFromDictionary("PanelResponseScheme", "PanelResponseScheme_Msg018")
                If Mode = 0 Or Mode = 2 Then Subparametername = Trim(Str(subid))

        End Select
        ' Mode 0 gives "name: subname", Mode 1 only the name and Mode 2 only the sub-name; any
        ' other Mode falls through and returns Nothing.
        Select Case Mode
            Case 0 : Return ParameterName & ": " & Subparametername
            Case 1 : Return ParameterName
            Case 2 : Return Subparametername
        End Select
    End Function

    ''' <summary>
    ''' Puts a localized label in front of the node text picked by subid 0 to 3; any other subid
    ''' returns Nothing.
    ''' </summary>
    Private Function SubParamName_Node(ByVal subid As Integer, _
        ByVal nnode1 As String, ByVal nnode2 As String, _
        ByVal nnode3 As String, ByVal nnode4 As String) As String
        Select Case subid
            Case 0
                Return lang3dm.Language.GetFromDictionary("PanelResponseScheme", "PanelResponseScheme_Msg019") & nnode1
            Case 1
                Return lang3dm.Language.GetFromDictionary("PanelResponseScheme", "PanelResponseScheme_Msg020") & nnode2
            Case 2
                Return lang3dm.Language.GetFromDictionary("PanelResponseScheme", "PanelResponseScheme_Msg021") & nnode3
            Case 3
                Return lang3dm.Language.GetFromDictionary("PanelResponseScheme", "PanelResponseScheme_Msg022") & nnode4
        End Select
    End Function

    ''' <summary>
    ''' subid 0 to 3 selects edge1 to edge4 with its own label; any other value returns Nothing.
    ''' </summary>
    Private Function SubParamName_Edge(ByVal subid As Integer, _
        ByVal edge1 As String, ByVal edge2 As String, _
        ByVal edge3 As String, ByVal edge4 As String) As String
        Select Case subid
            Case 0
                Return lang3dm.Language.GetFromDictionary("PanelResponseScheme", "PanelResponseScheme_Msg023") & edge1
            Case 1
                Return lang3dm.Language.GetFromDictionary("PanelResponseScheme", "PanelResponseScheme_Msg024") & edge2
            Case 2
                Return lang3dm.Language.GetFromDictionary("PanelResponseScheme", "PanelResponseScheme_Msg025") & edge3
            Case 3
                Return lang3dm.Language.GetFromDictionary("PanelResponseScheme", "PanelResponseScheme_Msg026") & edge4
        End Select
    End Function

    ''' <summary>
    ''' Each sub-parameter names a pair of opposite edges: subid 0 joins edge3 and edge1, and subid
    ''' 1 joins edge4 and edge2, each with two localized fragments around them.
    ''' </summary>
    Private Function SubParamName_TwoEdges(ByVal subid As Integer, _
        ByVal edge1 As String, ByVal edge2 As String, _
        ByVal edge3 As String, ByVal edge4 As String) As String
        Select Case subid
            Case 0
                Return lang3dm.Language.GetFromDictionary("PanelResponseScheme", "PanelResponseScheme_Msg027") & edge3 & lang3dm.Language.GetFromDictionary("PanelResponseScheme", "PanelResponseScheme_Msg028") & edge1
            Case 1
                Return lang3dm.Language.GetFromDictionary("PanelResponseScheme", "PanelResponseScheme_Msg029") & edge4 & lang3dm.Language.GetFromDictionary("PanelResponseScheme", "PanelResponseScheme_Msg030") & edge2
        End Select
    End Function

End Class
