' Holds the step-by-step results of one joint: global displacements, local displacements and
' forces. Each is a NumericList that stays Nothing until it is allocated. Alloc creates one list
' for a parameter id, and the Alloc*Parameters helpers create whole groups. The Add* methods
' append one value to each list of a group, and the Rewind* methods move a group back to a given
' position. GetDataListFromID lets generic code fetch a list by id, and ShowStatus lists the
' values at one step. Allocation has to come before adding or rewinding, because those methods use
' the lists without checking for Nothing.
Imports System.Windows.Forms
Imports BaseLyr
Imports BaseLyr.UtilBase
Imports lang3dm

Public Class JointResponse
    Inherits ElementResponse
    'Variables for joint structural Response
    Public ux, uy, uz As NumericList
    Public uxloc, uyloc, uzloc As NumericList
    Public Fx, Fy, Fz As NumericList
    ''' <summary>
    ''' nStep is handed to every list created in Alloc. Owner is the joint that these results belong
    ''' to.
    ''' </summary>
    Public Sub New(ByVal n As Integer, ByVal e As Joint)
        nStep = n
        Owner = e
    End Sub
    ''' <summary>
    ''' Rebuilds the list from scratch for step n. It adds a header row with the owner's icon and
    ''' joint id, then one tinted row for each allocated global displacement or force list.
    ''' Unallocated lists are skipped, and the local displacement lists are never shown here.
    ''' </summary>
    Public Overrides Sub ShowStatus(ByVal n As Integer, ByVal lst As System.Windows.Forms.ListView, Optional ByVal Model As Model = Nothing)
        Dim ColorBack, ColorFore As System.Drawing.Color
        ColorBack = System.Drawing.Color.AliceBlue
        ColorFore = System.Drawing.Color.DarkBlue

        lst.BeginUpdate()
        lst.Items.Clear()
        lst.Items.Add(Language.GetFromDictionary("JointResponse", "JointResponse_Msg001"), Owner.IconIndex)
        ' Owner is read back as a Joint through GetAsJoint to obtain its dotted id string.
        lst.Items(lst.Items.Count - 1).SubItems.Add(Owner.GetAsJoint.ElementIdString)

        If Not ux Is Nothing Then
            lst.Items.Add(Language.GetFromDictionary("JointResponse", "JointResponse_Msg002"), 7)
            ' n is used directly as the index into each list's Data. The same step index applies
            ' to every row.
            lst.Items(lst.Items.Count - 1).SubItems.Add(FormatStd(ux.Data(n)))
            lst.Items(lst.Items.Count - 1).BackColor = ColorBack
            lst.Items(lst.Items.Count - 1).ForeColor = ColorFore
        End If
        If Not uy Is Nothing Then
            lst.Items.Add(Language.GetFromDictionary("JointResponse", "JointResponse_Msg003"), 7)
            lst.Items(lst.Items.Count - 1).SubItems.Add(FormatStd(uy.Data(n)))
            lst.Items(lst.Items.Count - 1).BackColor = ColorBack
            lst.Items(lst.Items.Count - 1).ForeColor = ColorFore
        End If
        If Not uz Is Nothing Then
            lst.Items.Add(Language.GetFromDictionary("JointResponse", "JointResponse_Msg004"), 7)
            lst.Items(lst.Items.Count - 1).SubItems.Add(FormatStd(uz.Data(n)))
            lst.Items(lst.Items.Count - 1).BackColor = ColorBack
            lst.Items(lst.Items.Count - 1).ForeColor = ColorFore
        End If
        If Not Fx Is Nothing Then
            lst.Items.Add(Language.GetFromDictionary("JointResponse", "JointResponse_Msg005"), 7)
            lst.Items(lst.Items.Count - 1).SubItems.Add(FormatStd(Fx.Data(n)))
            lst.Items(lst.Items.Count - 1).BackColor = ColorBack
            lst.Items(lst.Items.Count - 1).ForeColor = ColorFore
        End If
        If Not Fy Is Nothing Then
            lst.Items.Add(Language.GetFromDictionary("JointResponse", "JointResponse_Msg006"), 7)
            lst.Items(lst.Items.Count - 1).SubItems.Add(FormatStd(Fy.Data(n)))
            lst.Items(lst.Items.Count - 1).BackColor = ColorBack
            lst.Items(lst.Items.Count - 1).ForeColor = ColorFore
        End If
        If Not Fz Is Nothing Then
            lst.Items.Add(Language.GetFromDictionary("JointResponse", "JointResponse_Msg007"), 7)
            lst.Items(lst.Items.Count - 1).SubItems.Add(FormatStd(Fz.Data(n)))
            lst.Items(lst.Items.Count - 1).BackColor = ColorBack
            lst.Items(lst.Items.Count - 1).ForeColor = ColorFore
        End If
        lst.EndUpdate()
    End Sub
    ''' <summary>
    ''' subid is ignored. An id that matches no case leaves the function without a Return, so it
    ''' yields Nothing, as does any list that has not been allocated yet.
    ''' </summary>
    Public Overrides Function GetDataListFromID(ByVal id As Integer, ByVal subid As Integer) As DataList
        Select Case CType(id, JointResponseParameterId)
            Case JointResponseParameterId.ux : Return ux
            Case JointResponseParameterId.uy : Return uy
            Case JointResponseParameterId.uz : Return uz
            Case JointResponseParameterId.Fx : Return Fx
            Case JointResponseParameterId.Fy : Return Fy
            Case JointResponseParameterId.Fz : Return Fz
            Case JointResponseParameterId.uxloc : Return uxloc
            Case JointResponseParameterId.uyloc : Return uyloc
            Case JointResponseParameterId.uzloc : Return uzloc
        End Select
    End Function
    'establish alloc of numeric lists
    Public Sub Alloc(ByVal id As Integer, Optional ByVal subid As Integer = -1)
        Select Case CType(id, JointResponseParameterId)
            Case JointResponseParameterId.ux : NumericList.SetNumericList(ux, Language.GetFromDictionary("JointResponse", "JointResponse_Msg008"), id, subid, nStep, False)
            Case JointResponseParameterId.uy : NumericList.SetNumericList(uy, Language.GetFromDictionary("JointResponse", "JointResponse_Msg009"), id, subid, nStep, False)
            Case JointResponseParameterId.uz : NumericList.SetNumericList(uz, Language.GetFromDictionary("JointResponse", "JointResponse_Msg010"), id, subid, nStep, False)
            Case JointResponseParameterId.Fx : NumericList.SetNumericList(Fx, Language.GetFromDictionary("JointResponse", "JointResponse_Msg011"), id, subid, nStep, False)
            Case JointResponseParameterId.Fy : NumericList.SetNumericList(Fy, Language.GetFromDictionary("JointResponse", "JointResponse_Msg012"), id, subid, nStep, False)
            Case JointResponseParameterId.Fz : NumericList.SetNumericList(Fz, Language.GetFromDictionary("JointResponse", "JointResponse_Msg013"), id, subid, nStep, False)
            Case JointResponseParameterId.uxloc : NumericList.SetNumericList(uxloc, Language.GetFromDictionary("JointResponse", "JointResponse_Msg014"), id, subid, nStep, False)
            Case JointResponseParameterId.uyloc : NumericList.SetNumericList(uyloc, Language.GetFromDictionary("JointResponse", "JointResponse_Msg015"), id, subid, nStep, False)
            Case JointResponseParameterId.uzloc : NumericList.SetNumericList(uzloc, Language.GetFromDictionary("JointResponse", "JointResponse_Msg016"), id, subid, nStep, False)
        End Select
    End Sub
    'rewind specific methods for joints
    Public Sub AllocDisplacementParameters()
        Alloc(0)
        Alloc(1)
        Alloc(2)
        Alloc(6)
        Alloc(7)
        Alloc(8)
    End Sub
    ''' <summary>
    ''' Allocates ids 3 to 5, which AddForceParameters and RewindForceParameters then use.
    ''' </summary>
    Public Sub AllocForceParameters()
        Alloc(3)
        Alloc(4)
        Alloc(5)
    End Sub
    Public Sub AddDisplacementParameters(ByVal pux As Single, _
                                         ByVal puy As Single, _
                                         ByVal puz As Single)
        ' One value goes into each of the three lists in the same call, which keeps their lengths
        ' in step with each other.
        ux.Add(pux)
        uy.Add(puy)
        uz.Add(puz)
    End Sub
    Public Sub AddLocalDisplacementParameters(ByVal pux As Single, _
                                              ByVal puy As Single, _
                                              ByVal puz As Single)
        uxloc.Add(pux)
        uyloc.Add(puy)
        uzloc.Add(puz)
    End Sub
    ''' <summary>
    ''' Moves all six displacement lists, global and local, to the same position. Both groups
    ''' therefore need to be allocated, even if only one of them was filled.
    ''' </summary>
    Public Sub RewindDisplacementParameters(ByVal pos As Integer)
        ux.SetPos(pos)
        uy.SetPos(pos)
        uz.SetPos(pos)
        uxloc.SetPos(pos)
        uyloc.SetPos(pos)
        uzloc.SetPos(pos)
    End Sub
    Public Sub AddForceParameters(ByVal pfx As Single, _
                                  ByVal pfy As Single, _
                                  ByVal pfz As Single)
        Fx.Add(pfx)
        Fy.Add(pfy)
        Fz.Add(pfz)
    End Sub
    ''' <summary>
    ''' Forces are rewound apart from displacements, so the two groups can be positioned
    ''' independently.
    ''' </summary>
    Public Sub RewindForceParameters(ByVal pos As Integer)
        Fx.SetPos(pos)
        Fy.SetPos(pos)
        Fz.SetPos(pos)
    End Sub
End Class
Public Class JointResponseCollection
    Inherits ElementCollectionBase
    Public Sub Add(ByVal JointResponse As JointResponse)
        List.Add(JointResponse)
    End Sub
    Public Sub Remove(ByVal index As Integer)
        ' Verifica se l'indice dell'elemento è valido 
        If (index > Count - 1 Or index < 0) Then
            ' As in the other collections, a bad index shows a localized message and nothing is
            ' removed.
            ThemeManagementUI.ShowMessage.MessageBox(Language.GetFromDictionary("JointResponseCollection", "JointResponseCollection_Msg001"), "3DMacro", MessageBoxButtons.OK)
            Exit Sub
        Else
            List.RemoveAt(index)
        End If
    End Sub
    Default Public Overloads Property JointResponseCollection(ByVal index As Integer) As JointResponse
        Get
            Return CType(List.Item(index), JointResponse)
        End Get
        Set(ByVal Value As JointResponse)
            List.Item(index) = Value
        End Set
    End Property
End Class
