' Holds per-corner quality overrides keyed by an angle, and a collection that returns the entry
' whose angle is closest to a given direction. Find gets that direction from a corner centre to a
' perimeter line's first node through TDBAdvancedIntersection.ComputeAngle and compares it with
' each stored Angle, so stored angles must use the same degree convention. Entries are built from
' a TDBAdvancedIntersection or copied field by field from another entry.
Imports System.Math
Imports System.Windows.Forms
Imports BaseLyr
Imports dxi.MathUtilities
Imports lang3dm.Language

Public Class CornerAdvancedQuality

    Public Angle As Single  'gradi

    Public Ammors As Boolean

    Public Sub New(ByVal adv As TDBAdvancedIntersection)
        Me.Angle = adv.Angle
        Me.Ammors = adv.Ammors
    End Sub

    Public Sub New(ByVal other As CornerAdvancedQuality)
        CopyFrom(other)
    End Sub

    Public Sub CopyFrom(ByVal other As CornerAdvancedQuality)
        Me.Angle = other.Angle
        Me.Ammors = other.Ammors
    End Sub

End Class


Public Class CornerAdvancedQualityCollection

    Inherits ElementCollectionBase

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub Add(ByVal CornerAdvancedQuality As CornerAdvancedQuality)
        List.Add(CornerAdvancedQuality)
    End Sub

    ''' <summary>
    ''' An index outside 0 to Count - 1 only shows a localized message and returns, so nothing is
    ''' removed and no exception reaches the caller.
    ''' </summary>
    Public Sub Remove(ByVal index As Integer)
        'controllo hce sia un valore valido
        If index > Count - 1 Or index < 0 Then
            ThemeManagementUI.ShowMessage.MessageBox(GetFromDictionary("CornerAdvancedQualityCollection", "CornerAdvancedQualityCollection_Msg001"), "3DMacro", MessageBoxButtons.OK)
            Exit Sub
        End If
        List.RemoveAt(index)
    End Sub

    Default Public Property CornerAdvancedQualityCollection(ByVal index As Integer) As CornerAdvancedQuality
        Get
            Return DirectCast(List(index), CornerAdvancedQuality)
        End Get
        Set(ByVal Value As CornerAdvancedQuality)
            List(index) = Value
        End Set
    End Property

    Public Function Find(ByVal center As Vector2F, ByVal pl As PerimetralLine) As CornerAdvancedQuality

        Dim alfaQuery As Single
        Dim alfadiff As Single
        Dim diff As Single
        Dim adv As CornerAdvancedQuality = Nothing

        alfaQuery = TDBAdvancedIntersection.ComputeAngle(New Vector2F(pl.Node1.x - center.x, pl.Node1.y - center.y, 0, False))

        For Each advanced As CornerAdvancedQuality In Me.List
            ' Angles (degrees, from ComputeAngle) are compared by their shortest angular distance,
            ' accounting for wrap-around.
            alfadiff = CSng(Abs(IEEERemainder(advanced.Angle - alfaQuery, 360)))
            ' Example: stored 350 and query 10 give IEEERemainder(340, 360) = -20, a distance of
            ' 20, so wrap-around counts them as close. The strict < keeps the first of equally
            ' close entries, and an empty list returns Nothing.
            If adv Is Nothing OrElse alfadiff < diff Then
                diff = alfadiff
                adv = advanced
            End If
        Next

        Return adv
    End Function

End Class
