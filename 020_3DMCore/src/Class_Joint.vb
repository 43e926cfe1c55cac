' Models a joint as a wall element that sits at a given position inside an owner element and is
' attached to a Node. The constructor takes the owner's wall and model and derives both the
' numeric Id and the dotted display id from the owner and the position. ShowProps fills the
' property list, and the AddToParamMult methods register the joint's X, Y and Z displacement
' components in a ParamMultCombo. JointCollection is a typed list of joints.
Imports System.Windows.Forms
Imports lang3dm

Public Class Joint
    Inherits WallElement
    Public Owner As WallElement 'owner-element
    Public IndexInOwner As Integer
    Public Node As Node
    Public Sub New(ByVal element As WallElement, ByVal OIndex As Integer, ByVal WIndex As Integer, ByVal n As Node)
        Owner = element
        IndexInOwner = OIndex
        WallIndex = WIndex
        Node = n
        ' Owner must already have its Wall and model set, because they are read from it here and
        ' not looked up again later.
        Wall = Owner.Wall
        model = Owner.model
        ' Owner and position are packed into one number. An owner Id of 12 with OIndex 3 gives 12
        ' * 1000 + 3 + 1 = 12004.
        Id = element.Id * 1000 + OIndex + 1
    End Sub
    Public Overrides ReadOnly Property Type() As Integer
        Get
            Return Model.elemJoint
        End Get
    End Property
    Public Overrides Sub ShowProps(ByVal lst As EditableListView)
        lst.SetElement(Me)
        lst.BeginUpdate()
        MyBase.ShowProps(lst)

        lst.AddGroup(Language.GetFromDictionary("Joint", "Joint_Msg001"), 0, Nothing)
        lst.AddElementLinkItem("ID Joint", Me, 0, -1, Nothing)

        lst.AddGroup(Language.GetFromDictionary("Joint", "Joint_Msg002"), 0, Nothing)
        lst.AddElementLinkItem(Language.GetFromDictionary("Joint", "Joint_Msg003"), Owner, 0, -1, Nothing)
        lst.AddShowItem(Language.GetFromDictionary("Joint", "Joint_Msg004"), Str(IndexInOwner), 2)

        lst.AddElementLinkItem(Language.GetFromDictionary("Joint", "Joint_Msg005"), Wall, 0, -1, Nothing)

        lst.AddGroup(Language.GetFromDictionary("Joint", "Joint_Msg006"), 0, Nothing)
        lst.AddElementLinkItem(Language.GetFromDictionary("Joint", "Joint_Msg007"), Node, 0, -1, Nothing)

        lst.EndUpdate()
    End Sub
    Public Overrides Function ElementName(Optional ByVal EN As Boolean = False) As String
        Return ElementTypeName(EN) & " " & Me.ElementIdString & " (" & Node.ElementName(EN) & ")"
    End Function
    Public Overrides Function ElementIdString() As String
        ' The position is shown 1-based and zero-padded to three digits. IndexInOwner 4 gives
        ' "00005", which Right cuts to "005", so the result is the owner's id string followed by
        ' ".005".
        Return Owner.ElementIdString() & "." & Microsoft.VisualBasic.Right("0000" & Trim(Str(IndexInOwner + 1)), 3)
    End Function
    'Parameters Mult
    Public Overloads Sub AddToParamMult_DispX(ByVal pmc As ParamMultCombo, ByVal mult As Single)
        ' The second argument picks the component: 0 here, 1 for Y and 2 for Z. mult is passed
        ' through unchanged.
        pmc.Add(New ParamMult(Me, 0, 0, mult))
    End Sub
    Public Overloads Sub AddToParamMult_DispY(ByVal pmc As ParamMultCombo, ByVal mult As Single)
        pmc.Add(New ParamMult(Me, 1, 0, mult))
    End Sub
    Public Overloads Sub AddToParamMult_DispZ(ByVal pmc As ParamMultCombo, ByVal mult As Single)
        pmc.Add(New ParamMult(Me, 2, 0, mult))
    End Sub
End Class
Public Class JointCollection
    Inherits ElementCollectionBase
    Public Sub Add(ByVal joint As Joint)
        List.Add(joint)
    End Sub
    Public Sub Remove(ByVal index As Integer)
        ' Verifica se l'indice dell'elemento è valido 
        If (index > Count - 1 Or index < 0) Then
            ThemeManagementUI.ShowMessage.MessageBox(Language.GetFromDictionary("JointCollection", "JointCollection_Msg001"), "3DMacro", MessageBoxButtons.OK)
            Exit Sub
        Else
            List.RemoveAt(index)
        End If
    End Sub
    Default Public Overloads Property JointCollection(ByVal index As Integer) As Joint
        Get
            Return CType(List.Item(index), Joint)
        End Get
        Set(ByVal Value As Joint)
            List.Item(index) = Value
        End Set
    End Property
End Class
