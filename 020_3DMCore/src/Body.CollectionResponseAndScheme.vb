Imports BaseLyr
Imports lang3dm.Language
Imports ThemeManagementUI.ShowMessage

''' <summary>
''' Collection of "Body" elements.
''' </summary>
Public Class BodyCollection
    Inherits ElementCollectionBase
    ''' <summary>
    ''' Add element "Body" in BodyCollection.
    ''' </summary> 
    Public Sub Add(ByVal body As Body)
        Me.List.Add(body)
    End Sub
    ''' <summary>
    ''' Remove "Body" element from BodyCollection.
    ''' </summary> 
    Public Sub Remove(ByVal index As Integer)
        ' Indices outside 0..Count-1 only show a message and return, so nothing is removed and no
        ' exception reaches the caller.
        If (index > Count - 1 Or index < 0) Then

            'RemoveElement index
            MessageBox(GetFromDictionary("BodyCollection", "BodyCollection_Msg001"), "3DMacro", MessageBoxButtons.OK)
            Exit Sub
        End If
        Me.List.RemoveAt(index)

    End Sub
    ''' <summary>
    '''  Returns a Body from the collection.
    ''' </summary> 
    Default Public ReadOnly Property Item(ByVal index As Integer) As Body
        Get
            Return CType(Me.List(index), Body)
        End Get
    End Property
    ''' <summary>
    '''  Gets or sets a Body of the collection.
    ''' </summary> 
    Public Property BodyCollection(ByVal index As Integer) As Body
        Get
            Return CType(Me.List(index), Body)
        End Get
        Set(ByVal Value As Body)
            Me.List(index) = Value
        End Set
    End Property

End Class

''' <summary>
''' Body Response
''' </summary> 
Public Class BodyResponse
    Inherits ElementResponse
    Public nNodes As Integer
    ''' <summary>
    ''' In VB the bound is the upper index, so ugdl holds six lists, one per freedom, at indices 0
    ''' to 5.
    ''' </summary>
    Public ugdl(5) As NumericList
    Public fgdl(5) As NumericList
    Public ux() As NumericList
    Public uy() As NumericList
    Public uz() As NumericList
    Public ugx As NumericList
    Public ugy As NumericList
    Public ugz As NumericList
    Public fgx As NumericList
    Public fgy As NumericList
    Public fgz As NumericList
    Public Sub New(ByVal n As Integer, ByVal nnod As Integer, ByVal e As Body)
        MyBase.new()
        nStep = n
        nNodes = nnod
        Owner = e
        ' In VB the bound is the upper index, so each array gets nNodes+1 slots. Node i is read
        ' and written at index i, and the loops cover 0 to nNodes-1; for example, nnod = 4 gives
        ' slots 0..4, and loops touch 0..3.
        ReDim ux(nNodes)
        ReDim uy(nNodes)
        ReDim uz(nNodes)
    End Sub
    ''' <summary>
    ''' Allocates memory for the parameter specified by id. 
    ''' </summary> 
    ''' <param name="id">Parameter ID.</param>
    ''' <param name="subid">In case the parameter is an array, subid is an int specifying which components of the array should be allocated. 
    ''' If subid=-1, all the components are allocated.</param>
    Public Sub Alloc(ByVal id As Integer, Optional ByVal subid As Integer = -1)
        ' For ux, uy, uz and ugdl, subid is used directly as the array index, so it must be a
        ' valid slot. The scalar lists ugx, ugy and ugz ignore it for indexing.
        Select Case CType(id, BodyResponseParameterId)
            Case BodyResponseParameterId.ux
                NumericList.SetNumericList(ux(subid), (GetFromDictionary("BodyResponse", "BodyResponse_Msg001")), id, subid, nStep, False)
            Case BodyResponseParameterId.uy
                NumericList.SetNumericList(uy(subid), (GetFromDictionary("BodyResponse", "BodyResponse_Msg002")), id, subid, nStep, False)
            Case BodyResponseParameterId.uz
                NumericList.SetNumericList(uz(subid), (GetFromDictionary("BodyResponse", "BodyResponse_Msg003")), id, subid, nStep, False)
            Case BodyResponseParameterId.ugx
                NumericList.SetNumericList(ugx, (GetFromDictionary("BodyResponse", "BodyResponse_Msg004")), id, subid, nStep, False)
            Case BodyResponseParameterId.ugy
                NumericList.SetNumericList(ugy, (GetFromDictionary("BodyResponse", "BodyResponse_Msg005")), id, subid, nStep, False)
            Case BodyResponseParameterId.ugz
                NumericList.SetNumericList(ugz, (GetFromDictionary("BodyResponse", "BodyResponse_Msg006")), id, subid, nStep, False)
            Case BodyResponseParameterId.ugdl
                NumericList.SetNumericList(ugdl(subid), (GetFromDictionary("BodyResponse", "BodyResponse_Msg007")), id, subid, nStep, False)
        End Select
    End Sub
    ''' <summary>
    ''' Displays the element result for the n-th step in list view lst.
    ''' </summary> 
    Public Overrides Sub ShowStatus(ByVal n As Integer, ByVal lst As System.Windows.Forms.ListView, Optional ByVal Model As Model = Nothing)
        Dim back As Color = Color.AliceBlue
        Dim ford As Color = Color.DarkBlue
        ' BeginUpdate holds off repainting until EndUpdate while all rows are cleared and rebuilt.
        lst.BeginUpdate()
        lst.Items.Clear()
        lst.Items.Add(GetFromDictionary("BodyResponse", "BodyResponse_Msg008"), Owner.IconIndex)
        ' Str puts a leading space before non-negative numbers, and Trim removes it.
        lst.Items(lst.Items.Count - 1).SubItems.Add(Trim(Str(Owner.GetAsBody.Id)))
        For i As Integer = 0 To 5
            ' Lists that were never allocated are skipped. Every list that is shown must already
            ' hold an entry at step index n.
            If Not (ugdl(i) Is Nothing) Then
                lst.Items.Add(GetFromDictionary("BodyResponse", "BodyResponse_Msg009") & Trim(Str(i)), 7)
                lst.Items(lst.Items.Count - 1).SubItems.Add(Str(ugdl(i).Data(n)))
                lst.Items(lst.Items.Count - 1).BackColor = back
                lst.Items(lst.Items.Count - 1).ForeColor = ford
            End If
        Next
        'body displacement
        If Not (ugx Is Nothing Or ugy Is Nothing Or ugz Is Nothing) Then
            lst.Items.Add(GetFromDictionary("BodyResponse", "BodyResponse_Msg010"), 7)
            lst.Items(lst.Items.Count - 1).SubItems.Add("(" & Trim(Str(ugx.Data(n))) & "," & Str(ugy.Data(n)) & "," & Str(ugz.Data(n)) & ")")
            lst.Items(lst.Items.Count - 1).BackColor = back
            lst.Items(lst.Items.Count - 1).ForeColor = ford
        End If
        'nodes displacement
        For i As Integer = 0 To nNodes - 1
            If Not (ux(i) Is Nothing Or uy(i) Is Nothing Or uz(i) Is Nothing) Then
                ' Node rows are numbered from 1, although the arrays are indexed from 0.
                lst.Items.Add(GetFromDictionary("BodyResponse", "BodyResponse_Msg011") & Str(i + 1), 7)
                lst.Items(lst.Items.Count - 1).SubItems.Add("(" & Trim(Str(ux(i).Data(n))) & "," & Str(uy(i).Data(n)) & "," & Str(uz(i).Data(n)) & ")")
                lst.Items(lst.Items.Count - 1).BackColor = back
                lst.Items(lst.Items.Count - 1).ForeColor = ford
            End If
        Next
        'body forces
        For i As Integer = 0 To 5
            ' The six fgdl lists are listed here, each with its own label for
            ' the freedom.
            If Not (fgdl(i) Is Nothing) Then
                Select Case i
                    Case 0
                        lst.Items.Add(GetFromDictionary("BodyResponse", "BodyResponse_Msg012"), 7)
                    Case 1
                        lst.Items.Add(GetFromDictionary("BodyResponse", "BodyResponse_Msg013"), 7)
                    Case 2
                        lst.Items.Add(GetFromDictionary("BodyResponse", "BodyResponse_Msg014"), 7)
                    Case 3
                        lst.Items.Add(GetFromDictionary("BodyResponse", "BodyResponse_Msg015"), 7)
                    Case 4
                        lst.Items.Add(GetFromDictionary("BodyResponse", "BodyResponse_Msg016"), 7)
                    Case 5
                        lst.Items.Add(GetFromDictionary("BodyResponse", "BodyResponse_Msg017"), 7)
                End Select
                lst.Items(lst.Items.Count - 1).SubItems.Add(Trim(Str(fgdl(i).Data(n))))
                lst.Items(lst.Items.Count - 1).BackColor = back
                lst.Items(lst.Items.Count - 1).ForeColor = ford
            End If
        Next
        lst.EndUpdate()
    End Sub
    ''' <summary>
    ''' Allocates memory for displacement response specifics.
    ''' </summary> 
    Public Sub AllocDisplacementParameters()
        ' This must run before RewindDisplacementParameters or AddDisplacementParameters, because
        ' those call SetPos and Add on every list without checking for Nothing.
        For i As Integer = 0 To 5
            Alloc(BodyResponseParameterId.ugdl, i)
        Next
        For i As Integer = 0 To nNodes - 1
            Alloc(BodyResponseParameterId.ux, i)
            Alloc(BodyResponseParameterId.uy, i)
            Alloc(BodyResponseParameterId.uz, i)
        Next
        ' The scalar lists take the default subid of -1.
        Alloc(BodyResponseParameterId.ugx)
        Alloc(BodyResponseParameterId.ugy)
        Alloc(BodyResponseParameterId.ugz)

    End Sub
    ''' <summary>
    ''' Returns a reference to the datalist of the response parameter specified by id and subid.
    ''' </summary> 
    ''' <param name="id">Parameter ID.</param>
    ''' <param name="subid">In case the parameter is an array, subid is an int specifying the component. </param>
    Public Overrides Function GetDataListFromID(ByVal id As Integer, ByVal subid As Integer) As DataList
        ' Unknown ids fall through and return Nothing.
        Dim ret As DataList = Nothing
        Select Case CType(id, BodyResponseParameterId)
            Case BodyResponseParameterId.ux
                ret = ux(subid)
            Case BodyResponseParameterId.uy
                ret = uy(subid)
            Case BodyResponseParameterId.uz
                ret = uz(subid)
            Case BodyResponseParameterId.ugx
                ret = ugx
            Case BodyResponseParameterId.ugy
                ret = ugy
            Case BodyResponseParameterId.ugz
                ret = ugz
            Case BodyResponseParameterId.ugdl
                ret = ugdl(subid)
        End Select
        Return ret
    End Function
    ''' <summary>
    ''' Rewind Body Displacement Parameters datalist at position pos.
    ''' </summary> 
    ''' <param name="pos">position to be rewound.</param>
    Public Sub RewindDisplacementParameters(ByVal pos As Integer)
        Dim i As Integer
        For i = 0 To 5
            ' Every list is moved to the same position, so later Add calls stay aligned on one
            ' step index across all parameters.
            ugdl(i).SetPos(pos)
        Next i
        For i = 0 To nNodes - 1
            ux(i).SetPos(pos)
            uy(i).SetPos(pos)
            uz(i).SetPos(pos)
        Next i
        ugx.SetPos(pos)
        ugy.SetPos(pos)
        ugz.SetPos(pos)
    End Sub
    ''' <summary>
    ''' Adds values of displacement response specifics at current position.
    ''' </summary> 
    ''' <param name="BodyObject">body element.</param>
    ''' <param name="gdl">displacement response values [u]</param>
    Public Sub AddDisplacementParameters(ByVal BodyObject As Body, gdl() As Single)
        ' gdl must have at least six entries; an array of five throws on index 5.
        For i As Integer = 0 To 5
            ugdl(i).Add(gdl(i))
        Next
        ' The body position repeats the first three freedoms, so ugx, ugy and ugz always get the
        ' same values as ugdl(0), ugdl(1) and ugdl(2). Node lists are not filled here.
        ugx.Add(gdl(0))
        ugy.Add(gdl(1))
        ugz.Add(gdl(2))
    End Sub
    ''' <summary>
    ''' Adds values of forces response specifics at current position.
    ''' </summary> 
    ''' <param name="BodyObject">body element.</param>
    ''' <param name="gdl">force response values [u]</param>
    Public Sub AddForceParameters(ByVal BodyObject As Body, gdl() As Single)
    End Sub
End Class
''' <summary>
''' Response Scheme for body elements.
''' </summary> 
Public Class BodyResponseScheme
    Inherits ElementResponseScheme
    Sub New(ByVal m As Model)
        MyBase.new()
        model = m
        ' This matches the seven parameter cases handled below: ux, uy, uz, ugx, ugy, ugz and
        ' ugdl.
        nBuiltInParameters = 7
        nWizardGraphs = 0
    End Sub
    ''' <summary>
    ''' Returns the name of the response parameter specified by id and subid. 
    ''' </summary> 
    ''' <param name="id">Parameter ID.</param>
    ''' <param name="subid">In case the parameter is an array, subid is an int specifying the component.</param>
    ''' <param name="Mode">An int (0-1-2) specifying the format of the output string: 0=Long, 1=param name only, 2=param subname only. Long format is "Parameter name: Parameter subname".</param>
    ''' <param name="Customize">Element to be customized. If Customize not nothing, the function returns the actual ID (not an index)</param>
    Public Overrides Function GetParameterName(ByVal id As Integer, ByVal subid As Integer, ByVal Mode As Integer, ByVal Customize As Element) As String
        If Customize Is Nothing Then
            Return GetParameterNameForBody(CType(id, BodyResponseParameterId), subid, Mode, Nothing)
        Else
            ' The element is passed on as a body, so node sub-names use that body's node Ids.
            Return GetParameterNameForBody(CType(id, BodyResponseParameterId), subid, Mode, Customize.GetAsBody)
        End If
    End Function
    ''' <summary>
    ''' Returns the total number of components of the response parameter specified by id. 
    ''' </summary>
    ''' <param name="id">Parameter ID.</param>
    ''' <param name="Customize">Element to be customized.</param>
    Public Overrides Function GetSubParametersNo(ByVal id As Integer, ByVal Customize As Element) As Integer
        Select Case CType(id, BodyResponseParameterId)
            Case BodyResponseParameterId.ux, BodyResponseParameterId.uy, BodyResponseParameterId.uz
                If Customize Is Nothing Then
                    ' With no element to look at, per-node parameters report 10 components. With
                    ' an element, the count follows its own nNodes.
                    Return (10)
                Else
                    Return (Customize.GetAsBody.nNodes)
                End If
            Case BodyResponseParameterId.ugx, BodyResponseParameterId.ugy, BodyResponseParameterId.ugz
                Return 1
            Case BodyResponseParameterId.ugdl
                Return 6
        End Select
        ' Ids not listed above report no components.
        Return 0
    End Function
    ''' <summary>
    ''' Returns the name of the response parameters specified by id and subid for a body element.
    ''' </summary> 
    Private Function GetParameterNameForBody(ByVal id As BodyResponseParameterId, ByVal subid As Integer, ByVal Mode As Integer, ByVal body As Body) As String
        Dim NewParamName As String = vbNullString, NewSubParamName As String = vbNullString
        Select Case id
            Case BodyResponseParameterId.ux
                NewParamName = (GetFromDictionary("BodyResponseScheme", "BodyResponseScheme_Msg001"))
                ' Mode 1 needs no sub-name, so it is not built.
                If Mode = 0 Or Mode = 2 Then NewSubParamName = SubParamName_Node(subid, body)
            Case BodyResponseParameterId.uy
                NewParamName = (GetFromDictionary("BodyResponseScheme", "BodyResponseScheme_Msg002"))
                If Mode = 0 Or Mode = 2 Then NewSubParamName = SubParamName_Node(subid, body)
            Case BodyResponseParameterId.uz
                NewParamName = (GetFromDictionary("BodyResponseScheme", "BodyResponseScheme_Msg003"))
                If Mode = 0 Or Mode = 2 Then NewSubParamName = SubParamName_Node(subid, body)
            ' The scalar parameters leave the sub-name empty, so Mode 0 returns the name followed
            ' by ": " and nothing after it, and Mode 2 returns an empty string.
            Case BodyResponseParameterId.ugx
                NewParamName = GetFromDictionary("BodyResponseScheme", "BodyResponseScheme_Msg004")
            Case BodyResponseParameterId.ugy
                NewParamName = (GetFromDictionary("BodyResponseScheme", "BodyResponseScheme_Msg005"))
            Case BodyResponseParameterId.ugz
                NewParamName = (GetFromDictionary("BodyResponseScheme", "BodyResponseScheme_Msg006"))
            Case BodyResponseParameterId.ugdl
                NewParamName = (GetFromDictionary("BodyResponseScheme", "BodyResponseScheme_Msg007"))
                ' The freedom index is shown 0-based. For example, subid 3 in Mode 0 gives the
                ' name, then ": 3".
                If Mode = 0 Or Mode = 2 Then NewSubParamName = Trim(Str(subid))
        End Select
        Select Case Mode
            Case 0
                Return NewParamName & ": " & NewSubParamName
            Case 1
                Return NewParamName
            Case 2
                Return NewSubParamName
        End Select
        ' A Mode other than 0, 1 or 2 returns Nothing.
        Return Nothing
    End Function
    Private Function SubParamName_Node(ByVal subid As Integer, ByVal body As Body) As String
        If body Is Nothing Then
            ' Without a body the label uses a 1-based position; for example, subid 0 gives the
            ' text followed by "1".
            Return (GetFromDictionary("BodyResponseScheme", "BodyResponseScheme_Msg008") & Trim(Str(subid + 1)))
        Else
            ' With a body the label uses the node's own Id rather than its position, so subid must
            ' be a valid node index of that body.
            Return (GetFromDictionary("BodyResponseScheme", "BodyResponseScheme_Msg009") & Trim(Str(body.Node(subid).Id)))
        End If
    End Function
End Class
