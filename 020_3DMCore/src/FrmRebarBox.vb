''' <summary>
''' Wraps a single RebarBox1 control in a form, exposing its combo selection, stirrup step, diameter
''' and counts, and reinforcement input as properties that read and write the control directly. Call
''' Prepare with a section before use: it loads the control, enables it and applies the theme.
''' Button clicks on the control are re-raised as this form's own events. The "and close" variants
''' raise the event first and then dispose the form, so handlers can still read the properties while
''' the controls exist. The constructor sets the caption from the language dictionary.
''' </summary>
Public Class frmRebarBox

    Sub Prepare(ByVal sec As Section, Optional OnlyStirrups As Boolean = False)
        RebarBox1.Prepare(sec, OnlyStirrups)
        RebarBox1.Enabled = True
        ThemeManagementUI.ColorManagement.ApplyThemeToControl(Me)
    End Sub
    Public Sub SetCombo(ByVal index As Integer)
        RebarBox1.ComboBox1.SelectedIndex = index
    End Sub
    Public Property SelectedIndex As Integer
        Get
            Return RebarBox1.ComboBox1.SelectedIndex
        End Get
        Set(value As Integer)
            If value < RebarBox1.ComboBox1.Items.Count Then
                RebarBox1.ComboBox1.SelectedIndex = value
            End If
        End Set
    End Property
    Public Property StirrupStep As Single
        Get
            Return RebarBox1.UnitsControl1.GetValue(0)
        End Get
        Set(value As Single)
            RebarBox1.UnitsControl1.Assign(value, True)
        End Set
    End Property

    Public Property StirrupDiameter As Single
        Get
            Return CSng(RebarBox1.NumericUpDown4.Value)
        End Get
        Set(value As Single)
            RebarBox1.NumericUpDown4.Value = value
        End Set
    End Property
    Public Property StirrupNumberH As Single
        Get
            Return CSng(RebarBox1.NumericUpDown6.Value())
        End Get
        Set(value As Single)
            RebarBox1.NumericUpDown6.Value = value
        End Set
    End Property
    Public Property StirrupNumberV As Single
        Get
            Return CSng(RebarBox1.NumericUpDown5.Value())
        End Get
        Set(value As Single)
            RebarBox1.NumericUpDown5.Value = value
        End Set
    End Property
    ReadOnly Property ReinforcementInputErrorState As Boolean
        Get
            Return RebarBox1.ReinforcementInput1.ErrorState
        End Get
    End Property
    ReadOnly Property ReinforcementInput As ReinforcementInput
        Get
            Return RebarBox1.ReinforcementInput1
        End Get
    End Property
#Region "Event notifications"
    Public Event AddStirrupClick()
    Public Event AddClick()
    Public Event RemoveStirrupClick()


#Region "Event relays"
    Private Sub RebarBox1_AddStirrupClick() Handles RebarBox1.AddStirrupClick
        RaiseEvent AddStirrupClick()
    End Sub

    Private Sub RebarBox1_AddStirrupAndCloseClick() Handles RebarBox1.AddStirrupAndCloseClick
        RaiseEvent AddStirrupClick()
        Me.Dispose()
    End Sub
    Private Sub frmRebarBox_AddAndCloseClick() Handles RebarBox1.AddAndCloseClick
        RaiseEvent AddClick()
        Me.Dispose()
    End Sub
    Private Sub frmRebarBox_AddClick() Handles RebarBox1.AddClick
        RaiseEvent AddClick()
    End Sub
    Private Sub RebarBox1_RemoveStirrupClick() Handles RebarBox1.RemoveStirrupClick
        RaiseEvent RemoveStirrupClick()
    End Sub
#End Region
#End Region

    Sub New()
        InitializeComponent()
        InitDictionary()
    End Sub
    Private Sub InitDictionary()

        Me.Text = lang3dm.Language.GetFromDictionary("frmRebarBox", "Text", "Text", "Controls")

    End Sub

End Class
