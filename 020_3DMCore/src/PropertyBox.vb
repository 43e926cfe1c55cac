' Models named properties and their values for a property box, and remembers which groups of that
' box are expanded. PropBoxPreferences keeps one PropBoxGroupPreferences per numeric group id.
' AddGroups or AddGroup create those entries, and Sett later updates them from a cEditableGroup.
' _Property pairs a name with a value kind, PropertyValueDouble and PropertyValueInteger render
' their values as text through GetAsString, and the two collections hold typed lists of properties
' and values.
Option Strict Off
Option Explicit On 
Imports Sirio.Math.Algebra
Public Class PropBoxGroupPreferences
    Public Expanded As Boolean
    Public Sub New(exp As Boolean)
        Expanded = exp
    End Sub
    Public Sub Sett(gr As cEditableGroup)
        Expanded = gr.Expanded
    End Sub
End Class
Public Class PropBoxPreferences
    ''' <summary>
    ''' Slots run from 0 to 100. AddGroups fills only from 1 upward, so slot 0 stays Nothing unless
    ''' AddGroup is called with id 0, and any id above 100 throws.
    ''' </summary>
    Private Group(100) As PropBoxGroupPreferences
    Public Sub AddGroups(ByVal num As Integer)
        Dim i As Integer
        For i = 1 To num
            AddGroup(i, False)
        Next i
    End Sub
    Public Sub AddGroup(ByVal id As Integer, ByVal exp As Boolean)
        Group(id) = New PropBoxGroupPreferences(exp)
    End Sub
    ''' <summary>
    ''' Returns Nothing for an id never passed to AddGroup.
    ''' </summary>
    Public Function Read(ByVal id) As PropBoxGroupPreferences
        Read = Group(id)
    End Function
    ''' <summary>
    ''' The group's id must already have a slot created by AddGroup or AddGroups, otherwise the call
    ''' on Nothing throws.
    ''' </summary>
    Public Sub Sett(ByVal gr As cEditableGroup)
        Group(gr.id).Sett(gr)
    End Sub
End Class
Public Class _Property
    Public Enum PropertyType
        DoubleValue
        IntegerValue
        StringList
    End Enum
    Public Name As String
    Public Type As PropertyType
    Public StringList As BaseLyr.StringCollection
    Sub New(ByVal n As String, ByVal ty As PropertyType)
        Name = n
        Type = ty
        ' A StringList property needs its strings, so this constructor rejects that kind with
        ' error 200 and the other constructor must be used.
        If (ty = PropertyType.StringList) Then Error 200
    End Sub
    Sub New(ByVal n As String, ByVal strings As BaseLyr.StringCollection)
        Name = n
        Type = PropertyType.StringList
        StringList = strings
    End Sub
End Class

Public MustInherit Class PropertyValue
    Public Overridable Function GetAsString() As String
        ' Fallback text for subclasses that do not override it; PropertyValueDouble and
        ' PropertyValueInteger both override it.
        GetAsString = lang3dm.Language.GetFromDictionary("PropertyValue", "PropertyValue_Msg001")
    End Function
End Class
Public Class PropertyValueCollection
    Inherits ElementCollectionBase
    Public Sub Add(ByVal PropertyValue As PropertyValue)
        List.Add(PropertyValue)

    End Sub

    Public Sub Remove(ByVal index As Integer)
        ' An out-of-range index only shows a message box and leaves the list unchanged, so callers
        ' get no error to catch.
        If index > Count - 1 Or index < 0 Then
            ThemeManagementUI.ShowMessage.MessageBox(lang3dm.Language.GetFromDictionary("PropertyValueCollection", "PropertyValueCollection_Msg001"), "3DMacro", System.Windows.Forms.MessageBoxButtons.OK) 'Indice non valido.
            Exit Sub
        End If
        List.RemoveAt(index)
    End Sub
    Default Public Property PropertyCollection(ByVal index As Integer) As PropertyValue
        Get
            Return CType(List(index), PropertyValue)
        End Get
        Set(ByVal Value As PropertyValue)
            List(index) = Value
        End Set
    End Property

End Class
Public Class PropertyValueDouble
    Inherits PropertyValue
    Public value As Single
    Public Sub New(v As Single)
        value = v
    End Sub
    Public Overrides Function GetAsString() As String
        GetAsString = Trim(BaseLyr.UtilBase.FormatStd(value))
    End Function
    Public Function GetDouble() As Single
        GetDouble = value
    End Function
End Class
Public Class PropertyValueInteger
    Inherits PropertyValue
    Public value As Integer
    Public Sub New(v As Integer)
        value = v
    End Sub
    Public Overrides Function GetAsString() As String
        ' Str puts a leading space before non-negative numbers, which Trim removes, so 5 gives "5"
        ' and -5 gives "-5".
        GetAsString = Trim(Str(value))
    End Function
End Class
Public Class PropertyCollection
    Inherits ElementCollectionBase
    Public Sub Add(ByVal _Property As _Property)
        List.Add(_Property)
    End Sub
    Public Sub Remove(ByVal index As Integer)
        If index > Count - 1 Or index < 0 Then
            ThemeManagementUI.ShowMessage.MessageBox(lang3dm.Language.GetFromDictionary("ProprietyCollection", "ProprietyCollection_Msg001"), "3DMacro", System.Windows.Forms.MessageBoxButtons.OK) '" Indice non valido."
            Exit Sub
        End If
        List.RemoveAt(index)
    End Sub
    Default Public Property PropertyCollection(ByVal index As Integer) As _Property
        Get
            Return CType(List(index), _Property)
        End Get
        Set(ByVal Value As _Property)
            List(index) = Value
        End Set
    End Property
End Class
