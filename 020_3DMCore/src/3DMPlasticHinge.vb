' Records a hinge marker with a position, a level from HingeTypeEnum and an integer seg. It gives
' each level a short text code, and PlasticHingeCollection stores the markers with cast indexed
' access.
Option Strict Off
Option Explicit On

Imports BaseLyr
Imports lang3dm
Imports lang3dm.Language
Imports System.IO.FileStream
Imports ThemeManagementUI.ShowMessage
Imports BaseLyr.FileUtilities
Imports BaseLyr.BinRead
Imports System.Math

Public Class PlasticHinge
    Public Position As Vector3F
    Public HingeType As HingeTypeEnum
    ''' <summary>
    ''' GetString maps each level to its own label, so a new member also needs a case there.
    ''' </summary>
    Public Enum HingeTypeEnum
        Yield = 0
        Rupture75 = 1
        Rupture = 2
    End Enum
    Public seg As Integer
    Public Sub New(ByVal pos As Vector3F, ByVal hingetype_ As HingeTypeEnum, ByVal seg_ As Integer)
        Position = pos
        HingeType = hingetype_
        seg = seg_
    End Sub
    ''' <summary>
    ''' Example: Rupture75 returns "R75". An integer outside the enum can still be stored in
    ''' HingeType, and it returns "0".
    ''' </summary>
    Public Function GetString() As String
        Select Case HingeType
            Case HingeTypeEnum.Yield
                Return "Y"
            Case HingeTypeEnum.Rupture75
                Return "R75"
            Case HingeTypeEnum.Rupture
                Return "R"
            Case Else
                Return "0"
        End Select
    End Function
End Class

Public Class PlasticHingeCollection
    Inherits CollectionBase

    Public Sub Add(ByVal PlasticHinge As PlasticHinge)
        List.Add(PlasticHinge)
    End Sub

    Public Sub Remove(ByVal index As Integer)
        ' Check to see if there is an item at the supplied index.
        If index > Count - 1 Or index < 0 Then
            ' A bad index only shows a message, and nothing is removed.
            MessageBox(Language.GetFromDictionary("PlasticHingeCollection", "PlasticHingeCollection_Msg001"), "3DMacro", MessageBoxButtons.OK)
        Else
            ' Otherwise, remove the item.
            List.RemoveAt(index)
        End If
    End Sub

    Default Public Property PlasticHingeCollection(ByVal index As Integer) As PlasticHinge
        Get
            ' The appropriate item is retrieved from the List object and
            ' explicitly cast to the PlasticHinge type, then returned to the 
            ' caller.
            Return CType(List.Item(index), PlasticHinge)
        End Get
        Set(ByVal Value As PlasticHinge)
            List.Item(index) = Value
        End Set
    End Property

End Class
