' Column of UnitsCell cells that holds the settings those cells read while painting and editing:
' dimensional figure, current unit set, validation rule with its two bounds, description and
' model. Prepare sets all of them in one call. The CurrentUnits setter also recomputes the units
' label, and UnitsEditingControl writes back the units the user picked.
Imports BaseLyr
Imports lang3dm

Public Class UnitsColumn
    Inherits DataGridViewColumn

    Public BrushUnits As Brush
    ''' <summary>
    ''' Label drawn after each value; it keeps this default until CurrentUnits is set while Figure
    ''' is not Nothing.
    ''' </summary>
    Public UnitsText As String = "u.m."

    Public Figure As DimensionalFigure
    Public Validation As UnitsControl.ValidationType = UnitsControl.ValidationType.None
    Public ValidationValue1 As Single = 0
    Public ValidationValue2 As Single = 1

    Public Description As String = ""

    Public model As Model


    Public Sub New()
        MyBase.New(New UnitsCell())
        If ThemeManagementUI.ColorManagement.ApplyCustomTheme Then
            With ThemeManagementUI.ColorManagement.Theme
                BrushUnits = New System.Drawing.SolidBrush(.DataGridTextBoxForeColor)
            End With
        Else
            BrushUnits = New Drawing.SolidBrush(Drawing.Color.Gray)
        End If

    End Sub

    Public Overloads Sub Prepare(Figure As DimensionalFigure, units As UnitSet,
                     Optional Validation As UnitsControl.ValidationType = UnitsControl.ValidationType.None,
                     Optional ValidationValue1 As Single = 0, Optional ValidationValue2 As Single = 1, Optional Description As String = "")
        ' Figure is assigned before CurrentUnits so that the CurrentUnits setter can rebuild
        ' UnitsText from it.
        Me.Figure = Figure
        Me.CurrentUnits = units
        Me.Validation = Validation
        Me.ValidationValue1 = ValidationValue1
        Me.ValidationValue2 = ValidationValue2
        Me.Description = Description
    End Sub

    Dim CurrentUnits_ As UnitSet

    Public Property CurrentUnits() As UnitSet
        Get
            Return CurrentUnits_
        End Get
        Set(ByVal value As UnitSet)
            CurrentUnits_ = value
            If Not Me.Figure Is Nothing Then
                UnitsText = Figure.UnitText(CurrentUnits_)
            End If
        End Set
    End Property

    Public Overrides Property CellTemplate() As DataGridViewCell
        Get
            Return MyBase.CellTemplate
        End Get
        Set(ByVal value As DataGridViewCell)
            If value IsNot Nothing AndAlso Not value.GetType().IsAssignableFrom(GetType(UnitsCell)) Then
                Throw New InvalidCastException(Language.GetFromDictionary("UnitsColumn", "UnitsColumn_Msg001"))
            End If
            MyBase.CellTemplate = value
        End Set
    End Property

End Class
