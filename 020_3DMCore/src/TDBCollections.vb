' Holds the direction lines in an indexed list and tracks a 2D bounding box. DecrementAllAutoTimed
' is meant to be called repeatedly, counting down each auto-timed line until it drops out of the
' list. TDBExtension widens its Minimum and Maximum corners as points are passed to AddPoint.
Imports BaseLyr
Imports lang3dm

Public Class TDBDirectionLineCollection
    Inherits CollectionBase
    Public Sub New()
    End Sub
    Public Sub Add(ByVal dl As TDBDirectionLine, Optional ByVal DoNotUpdate As Boolean = False)
        List.Add(dl)
    End Sub
    Public Sub Remove(ByVal index As Integer)
        ' An out-of-range index shows a localized message box instead of throwing, and the list is
        ' left unchanged.
        If index > Count - 1 Or index < 0 Then
            ThemeManagementUI.ShowMessage.MessageBox(Language.GetFromDictionary("TDBDirectionLineCollection", "TDBDirectionLineCollection_Msg001"), "3DMacro", MessageBoxButtons.OK)
        Else
            List.RemoveAt(index)
        End If
    End Sub
    Default Public Property TDBDirectionLineCollection(ByVal index As Integer) As TDBDirectionLine
        Get
            Return CType(List(index), TDBDirectionLine)
        End Get
        Set(ByVal Value As TDBDirectionLine)
            List(index) = Value
        End Set
    End Property
    Public Sub DecrementAllAutoTimed()
        ' Walks backwards so that RemoveAt does not shift items still to be visited. Highlighted
        ' lines keep their Timer, and a line starting with Timer 2 survives one call and is
        ' removed on the second.
        For x As Integer = List.Count - 1 To 0 Step -1
            If CType(List.Item(x), TDBDirectionLine).AutoTimed Then
                If Not CType(List.Item(x), TDBDirectionLine).Highlighted Then
                    CType(List.Item(x), TDBDirectionLine).Timer -= 1
                    If CType(List.Item(x), TDBDirectionLine).Timer <= 0 Then
                        List.RemoveAt(x)
                    End If
                End If
            End If
        Next
    End Sub

End Class
Public Class TDBExtension
    Public Sett As Boolean = False
    Public Minimum As Vector2F
    Public Maximum As Vector2F
    Public Sub AddPoint(ByVal p As Vector2F)
        ' Until the first point arrives, Minimum and Maximum hold nothing. Points (1,5) then (3,2)
        ' give Minimum (1,2) and Maximum (3,5).
        If Not Sett Then
            Minimum = New Vector2F(p)
            Maximum = New Vector2F(p)
            Sett = True
        Else
            If p.x < Minimum.x Then Minimum.x = p.x
            If p.x > Maximum.x Then Maximum.x = p.x
            If p.y < Minimum.y Then Minimum.y = p.y
            If p.y > Maximum.y Then Maximum.y = p.y
        End If
    End Sub
End Class
