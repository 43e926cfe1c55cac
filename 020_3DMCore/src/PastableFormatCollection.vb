' Keeps a list of PastableFormat templates in which Add and Remove hold each item's Index equal to
' its position. Colours come from a ColorDispenser, with item j getting colour j. NotUsedColor
' looks for a palette colour that no item has yet. Sorted retrieval works like a selection sort:
' PrepareForSorting clears every Sorted flag, then each GetSorted call returns the unsorted item
' ranked first by CompareWith and marks it.
Imports System.Drawing
Imports System.Windows.Forms
Imports BaseLyr
Imports lang3dm
Imports ThemeManagementUI

Public Class PastableFormatCollection
    Inherits CollectionBase
    Public Sub New()
    End Sub

    Public Sub Add(ByVal Template As PastableFormat)
        List.Add(Template)
        ' The new item's Index is its position, which is the last one.
        Template.Index = List.Count - 1
        ' RearrangeColors recolours every item by position, not just the new one, using the
        ' palette for the added template's FormatType.
        If Template.Model.AutoManageColors Then RearrangeColors(Template.Model.ColorDispenser, Template)
    End Sub
    Public Function First() As PastableFormat
        If Count > 0 Then
            First = List(0)
        Else
            First = Nothing
        End If
    End Function
    Public Function Last() As PastableFormat
        If Count > 0 Then
            Last = List(Count - 1)
        Else
            Last = Nothing
        End If
    End Function
    Public Sub Remove(ByVal index As Integer)
        ' An out-of-range index only shows a message; nothing is removed.
        If index > Count - 1 Or index < 0 Then
            ShowMessage.MessageBox(Language.GetFromDictionary("PastableFormatCollection", "PastableFormatCollection_Msg001"), "3DMacro", MessageBoxButtons.OK)
            Exit Sub
        End If
        'cancellazione dell'elemento dalla lista
        List.RemoveAt(index)
        'riordinamento
        For i As Integer = index To List.Count - 1
            ' Renumbers the items that shifted; removing index 1 from four items moves the old
            ' items 2 and 3 to Index 1 and 2. Colours are not rearranged here.
            Item(i).Index = i
        Next
    End Sub
    Public Sub RemoveItem(ByVal it As PastableFormat)
        For i As Integer = 0 To List.Count - 1
            ' Matches by reference; if no item matches, nothing happens.
            If Item(i) Is it Then
                Remove(i)
                Exit For
            End If
        Next
    End Sub
    Public ReadOnly Property Item(ByVal index As Integer) As PastableFormat
        Get
            Return List(index)
        End Get
    End Property
    Default Public Property PastableFormatCollection(ByVal index As Integer) As PastableFormat
        Get
            PastableFormatCollection = List(index)
        End Get
        Set(ByVal Value As PastableFormat)
            ' Replacing an item here does not update its Index or the colours.
            List(index) = Value
        End Set
    End Property

    Public Sub RearrangeColors(ByVal d As ColorDispenser, ByVal template As PastableFormat)
        RearrangeColors(d, template.FormatType)
    End Sub
    Public Sub RearrangeColors(ByVal d As ColorDispenser, ByVal formattype As formatType)
        Dim xcd As ColorDispenser.DispenserOptions
        Select Case formattype
            ' Frame, RCWall and MasonryPanel each map to their own palette; every other type uses
            ' the default one.
            Case formatType.Frame : xcd = ColorDispenser.DispenserOptions.Frame
            Case formatType.RCWall : xcd = ColorDispenser.DispenserOptions.RCWall
            Case formatType.MasonryPanel : xcd = ColorDispenser.DispenserOptions.Panel
            Case Else : xcd = ColorDispenser.DispenserOptions.Default_
        End Select
        Dim j As Integer
        For j = 0 To Count - 1
            Item(j).MyColor = d.GetColor(j, xcd)
        Next
    End Sub

    Public Sub PrepareForSorting()
        For Each prop As PastableFormat In List
            prop.Sorted = False
        Next
    End Sub
    ''' <summary>
    ''' Ties keep the earlier unsorted item in list order. For example, with thickness/name pairs
    ''' 60/B, 30/C and 30/A, successive calls return A, C, then B. Once every item is marked, the
    ''' next call raises error 200, so after PrepareForSorting call it at most Count times.
    ''' </summary>
    Public Function GetSorted() As PastableFormat
        Dim v As PastableFormat = Nothing
        Dim s As PastableFormat
        For Each s In List
            If s.Sorted = False Then
                If v Is Nothing Then
                    v = s
                Else
                    If s.CompareWith(v) Then
                        v = s
                    End If
                End If

            End If
        Next
        If v Is Nothing Then Error 200
        v.Sorted = True
        Return v
    End Function

    Public Function NotUsedColor(ByVal d As ColorDispenser) As Color
        For j As Integer = 0 To d.ColorCount() - 1
            Dim c As Color = d.GetColor(j, ColorDispenser.DispenserOptions.Default_)
            Dim i As Integer
            For i = 0 To Count - 1
                ' A colour that some item already holds jumps to NextC and moves on to the next
                ' palette colour.
                If Item(i).MyColor = c Then GoTo NextC
            Next
            NotUsedColor = c
            Exit Function
NextC: Next
        ' Reached only when every palette colour is in use; colour 0 is then returned.
        NotUsedColor = d.GetColor(0, ColorDispenser.DispenserOptions.Default_)
    End Function

    ''' <summary>
    ''' Returns the first item whose Name equals name using the = operator, or Nothing when no item
    ''' matches.
    ''' </summary>
    Public Function FindByName(ByVal name As String) As PastableFormat
        Dim ret As PastableFormat
        For Each ret In List
            If ret.Name = name Then
                FindByName = ret
                Exit Function
            End If
        Next
        FindByName = Nothing
    End Function
End Class
