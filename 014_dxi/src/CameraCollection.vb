Imports lang3dm
Imports ThemeManagementUI
''' <summary>
''' Typed list of Camera views. It stores them as Object through CollectionBase and casts them back
''' on read.
''' </summary>
Public Class CameraCollection
    Inherits System.Collections.CollectionBase

    ' Provide a method to add an item to the collection. This method  
    ' is type specific, rather than the generic Add method provided  
    ' by CollectionBase.  
    Sub Add(ByVal ViewSettings As Camera)
        List.Add(ViewSettings)
    End Sub


    ' Provide a method to remove an item from the collection. Note the  
    ' type specific object index instead of the generic version.  
    Sub Remove(ByVal index As Integer)
        ' Check to see if there is an item at the supplied index.  
        If index > Count - 1 Or index < 0 Then
            ' If the index is invalid, show a message.  
            ShowMessage.MessageBox(Language.GetFromDictionary("CameraCollection", "CameraCollection_Msg001"), "3DMacro", MessageBoxButtons.OK)
        Else
            ' Only indexes from 0 to Count-1 get here. Any other index shows a message and leaves
            ' the list unchanged, without throwing.
            List.RemoveAt(index)
        End If
    End Sub


    ' Provide a type-safe Item property that enables accessing the list  
    ' via collection(i). The CollectionBase class provides access to the list via  
    ' MyBase.List(i).  
    Default Public Property ViewSettingsCollection(ByVal index As Integer) As Camera
        Get
            Return CType(List.Item(index), Camera)
        End Get
        Set(ByVal Value As Camera)
            List.Item(index) = Value
        End Set
    End Property


    ''' <summary>
    ''' Names match case-insensitively through UCase. The first match wins, so a later camera with a
    ''' duplicate name is never found. Returns Nothing when no name matches.
    ''' </summary>
    Public Function Find(ByVal s As String) As Camera
        For Each vs As Camera In List
            If UCase(vs.Name) = UCase(s) Then
                Return vs
            End If
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' Counts the cameras flagged for the animated sequence; an empty collection gives 0.
    ''' </summary>
    Public Function CountAnimatedSequence() As Integer
        Dim N As Integer = 0
        For Each vs As Camera In List
            If vs.IncludeInAnimatedSequence Then
                N += 1
            End If
        Next
        Return N
    End Function

End Class
