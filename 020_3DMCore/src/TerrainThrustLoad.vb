' Applies a terrain thrust template as a load with a stabilizer flag. The pressure at each height
' comes from the template.
Imports BaseLyr

Public Class TerrainThrustLoad

    Public Format As TerrainThrustTemplate
    Public Stabilizer As Boolean

    Public Sub New(ByVal frm As TerrainThrustTemplate, ByVal verse_ As Boolean)
        Me.Format = frm
        Stabilizer = verse_
    End Sub

    Public Sub New(ByVal other As TerrainThrustLoad)
        CopyFrom(other)
    End Sub

    Public Sub CopyFrom(ByVal other As TerrainThrustLoad)
        ' The template is shared by reference, so edits to it affect every load copied from this
        ' one.
        Me.Format = other.Format
        Me.Stabilizer = other.Stabilizer
    End Sub

    Public Function GetValueAtZ(ByVal z As Single) As Single
        Dim p As Single = 0
        p = Me.Format.Pressure(z)

        ' A non-finite pressure, for example from a zero Gamma in EffectiveH, is logged and
        ' replaced by 0.
        If Single.IsInfinity(p) OrElse Single.IsNaN(p) Then
            Logger.Log("Errore nel calcolo della spinta del terreno.", DebugLevel.E, False)
            p = 0
        End If

        Return p
    End Function

    Public Function GetAreaLoad() As FLArea
        Return Me.Format.Model.Elements.TerrainThrustAreaLoad
    End Function

End Class
