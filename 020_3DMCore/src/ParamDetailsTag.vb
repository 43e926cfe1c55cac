' Describes one named result parameter as a ListView row. The parameter is either a force or
' displacement along the direction (nx, ny, nz) with a VerseUp flag, or a combination that groups
' other tags. Each constructor checks the type it is given and throws InvalidOperationException on
' a mismatch. A combination starts as SRSS and collects its members either from the selected rows
' of a ListView or from an index range of a collection. AddInListView stores the tag in each row's
' Tag, and the ListView constructor reads it back from there.
Imports ThemeManagementUI
Imports BaseLyr.UtilBase
Public Class ParamDetailsTag

    Public Name As String
    Public Type As ParamTypeEnum

    Public nx, ny, nz As Single
    Public VerseUp As Boolean

    Public CombinationType As ParamCombinationTypeEnum
    Public ComboItems As ParamDetailsTagCollection

    Public Sub New(ByVal n As String, ByVal ty As ParamTypeEnum, _
        ByVal x As Single, ByVal y As Single, ByVal z As Single, _
        ByVal verseup_ As Boolean)
        ' Only Force or Displacement is accepted here; combinations must be built with the other
        ' constructors.
        If ty <> ParamTypeEnum.Force And ty <> ParamTypeEnum.Displacement Then Throw New InvalidOperationException
        Name = n
        Type = ty
        nx = x
        ny = y
        nz = z
        VerseUp = verseup_
    End Sub

    Public Sub New(ByVal n As String, ByVal ty As ParamTypeEnum, _
        ByVal lw As System.Windows.Forms.ListView)
        If ty <> ParamTypeEnum.Combination Then Throw New InvalidOperationException
        Name = n
        Type = ty

        CombinationType = ParamCombinationTypeEnum.SRSS

        ComboItems = New ParamDetailsTagCollection
        ComboItems.Clear()
        ' Only selected rows are gathered, and each row's Tag is cast to ParamDetailsTag, as
        ' AddInListView placed it.
        For Each lvitm As System.Windows.Forms.ListViewItem In lw.Items
            If lvitm.Selected Then
                Dim tg As ParamDetailsTag = lvitm.Tag
                ComboItems.Add(tg)
            End If
        Next
    End Sub

    Public Sub New(ByVal n As String, ByVal ty As ParamTypeEnum, _
        ByVal coll As ParamDetailsTagCollection, ByVal L1 As Integer, ByVal L2 As Integer)
        If ty <> ParamTypeEnum.Combination Then Throw New InvalidOperationException
        Name = n
        Type = ty

        CombinationType = ParamCombinationTypeEnum.SRSS

        ComboItems = New ParamDetailsTagCollection
        ComboItems.Clear()
        ' The range is inclusive, so L1=2 and L2=4 add three members; if L2 is less than L1 the
        ' combination stays empty.
        For i As Integer = L1 To L2
            ComboItems.Add(coll.ParamDetailsTagCollection(i))
        Next
    End Sub

    Public Sub AddInListView(ByVal lw As System.Windows.Forms.ListView, _
        Optional ByVal DoSelect As Boolean = False)
        Dim lvitm As System.Windows.Forms.ListViewItem = lw.Items.Add(Name)
        lvitm.SubItems.Add(TypeString)
        lvitm.SubItems.Add(DetailsString)
        lvitm.ImageIndex = 7
        lvitm.Tag = Me
        If DoSelect Then lvitm.Selected = True

        ' A width of -1 makes WinForms size each column to its longest item, so the new row's text
        ' fits.
        For i As Integer = 0 To lw.Columns.Count - 1
            lw.Columns(i).Width = -1
        Next
    End Sub

    Private Function TypeString() As String
        Select Case Type
            Case ParamTypeEnum.Force
                Return lang3dm.Language.GetFromDictionary("ParamDetailsTag", "ParamDetailsTag_Msg001")
            Case ParamTypeEnum.Displacement
                Return lang3dm.Language.GetFromDictionary("ParamDetailsTag", "ParamDetailsTag_Msg002")
            Case ParamTypeEnum.Combination
                ' A combination's type text has its combination method appended, such as SRSS.
                Return lang3dm.Language.GetFromDictionary("ParamDetailsTag", "ParamDetailsTag_Msg003") & CombinationTypeString()
            Case Else
                Return lang3dm.Language.GetFromDictionary("ParamDetailsTag", "ParamDetailsTag_Msg004")
        End Select
    End Function

    Private Function CombinationTypeString() As String
        Select Case CombinationType
            Case ParamCombinationTypeEnum.SRSS
                Return "SRSS"
            Case ParamCombinationTypeEnum.Sum
                Return lang3dm.Language.GetFromDictionary("ParamDetailsTag", "ParamDetailsTag_Msg005")
            Case Else
                Return lang3dm.Language.GetFromDictionary("ParamDetailsTag", "ParamDetailsTag_Msg006")
        End Select
    End Function

    Private Function DetailsString() As String
        Select Case Type
            Case ParamTypeEnum.Force, ParamTypeEnum.Displacement
                ' The three direction components are formatted with FormatStd and separated by ",
                ' ".
                Return lang3dm.Language.GetFromDictionary("ParamDetailsTag", "ParamDetailsTag_Msg007") & FormatStd(nx) & ", " & FormatStd(ny) & ", " & FormatStd(nz) & ")"
            Case ParamTypeEnum.Combination
                Dim c As String
                ' Each member name is followed by a space, so members A and B give "A B "; with no
                ' members c is never assigned, and Nothing is returned.
                For Each pdt As ParamDetailsTag In ComboItems
                    c = c & pdt.Name & " "
                Next
                Return c
            Case Else
                Return lang3dm.Language.GetFromDictionary("ParamDetailsTag", "ParamDetailsTag_Msg008")
        End Select
    End Function

End Class
