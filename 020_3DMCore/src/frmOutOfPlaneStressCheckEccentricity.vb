' A read-only dialog that displays the transversal eccentricities of an out-of-plane stress check.
' Constructing the form localizes its labels and caption. The caller then passes the checker to
' Prepare. Prepare sets the header text from the check type and makes five length fields read-only
' in the checker's model units. It hides three pictures and then hands all these controls to the
' checker to fill. Theming runs after the checker has populated the controls.
Imports BaseLyr
Imports lang3dm
Imports ThemeManagementUI

Public Class frmOutOfPlaneStressCheckEccentricity
    ''' <summary>
    ''' Assigned only in Prepare, so it stays Nothing until Prepare is called.
    ''' </summary>
    Private Checker As OOPStressChecker

    Public Sub Prepare(chk As OOPStressChecker)
        Checker = chk
        Dim m As Model = Checker.model

        ' A check type other than these three leaves ToolStripLabel1 with whatever text it already
        ' had.
        Select Case Checker.CheckType
            Case OOPStressChecker.CheckTypeEnum.CheckE1
                ToolStripLabel1.Text = Language.GetFromDictionary("frmOutOfPlaneStressCheckEccentricity", "frmOutOfPlaneStressCheckEccentricity_Msg001")
            Case OOPStressChecker.CheckTypeEnum.CheckE2
                ToolStripLabel1.Text = Language.GetFromDictionary("frmOutOfPlaneStressCheckEccentricity", "frmOutOfPlaneStressCheckEccentricity_Msg002")
            Case OOPStressChecker.CheckTypeEnum.Worst
                ToolStripLabel1.Text = Language.GetFromDictionary("frmOutOfPlaneStressCheckEccentricity", "frmOutOfPlaneStressCheckEccentricity_Msg003")
        End Select

        ' Every field gets an identical setup: it is bound to the model's length units and made
        ' read-only before the checker writes values into it.
        UnitsControl1.PrepareLen(m, UnitsControl.ValidationType.None, 0.0F, 1.0F, "", Nothing, Nothing)
        UnitsControl1.SetReadOnly(True, False)
        UnitsControl2.PrepareLen(m, UnitsControl.ValidationType.None, 0.0F, 1.0F, "", Nothing, Nothing)
        UnitsControl2.SetReadOnly(True, False)
        UnitsControl3.PrepareLen(m, UnitsControl.ValidationType.None, 0.0F, 1.0F, "", Nothing, Nothing)
        UnitsControl3.SetReadOnly(True, False)
        UnitsControl4.PrepareLen(m, UnitsControl.ValidationType.None, 0.0F, 1.0F, "", Nothing, Nothing)
        UnitsControl4.SetReadOnly(True, False)
        UnitsControl5.PrepareLen(m, UnitsControl.ValidationType.None, 0.0F, 1.0F, "", Nothing, Nothing)
        UnitsControl5.SetReadOnly(True, False)

        ' All three pictures start hidden before being passed to the checker.
        PictureBox1.Visible = False
        PictureBox2.Visible = False
        PictureBox3.Visible = False

        ' The argument order does not follow the control numbering: UnitsControl2 comes before
        ' UnitsControl1, and PictureBox3 comes before PictureBox2. Which value appears in which
        ' control depends on this order.
        Checker.ShowTransversalEccentricities(UnitsControl2, UnitsControl1, UnitsControl3, UnitsControl4, UnitsControl5, PictureBox1, PictureBox3, PictureBox2)

        ColorManagement.ApplyThemeToControl(Me, False, False)

        ' After theming the form itself, the same flags are applied again to every UnitsControl
        ' and cFormatInput that UtilBase.GetAll finds on the form.
        Dim allUC = UtilBase.GetAll(Me, GetType(UnitsControl))
        For Each uc As UnitsControl In allUC
            ColorManagement.ApplyThemeToControl(uc, False, False)
        Next
        Dim allFI = UtilBase.GetAll(Me, GetType(cFormatInput))
        For Each fi As cFormatInput In allFI
            ColorManagement.ApplyThemeToControl(fi, False, False)
        Next
    End Sub

    ''' <summary>
    ''' InitDictionary must follow InitializeComponent because it writes to the controls that the
    ''' designer code creates.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
        InitDictionary()
    End Sub

    Private Sub InitDictionary()

        ' Each text is looked up by form name, control name, property name and the "Controls"
        ' section.
        Me.Label1.Text = Language.GetFromDictionary("frmOutOfPlaneStressCheckEccentricity", "Label1", "Text", "Controls")
        Me.Label10.Text = Language.GetFromDictionary("frmOutOfPlaneStressCheckEccentricity", "Label10", "Text", "Controls")
        Me.Label2.Text = Language.GetFromDictionary("frmOutOfPlaneStressCheckEccentricity", "Label2", "Text", "Controls")
        Me.Label3.Text = Language.GetFromDictionary("frmOutOfPlaneStressCheckEccentricity", "Label3", "Text", "Controls")
        Me.Label4.Text = Language.GetFromDictionary("frmOutOfPlaneStressCheckEccentricity", "Label4", "Text", "Controls")
        Me.Label5.Text = Language.GetFromDictionary("frmOutOfPlaneStressCheckEccentricity", "Label5", "Text", "Controls")
        Me.Label6.Text = Language.GetFromDictionary("frmOutOfPlaneStressCheckEccentricity", "Label6", "Text", "Controls")
        Me.Label7.Text = Language.GetFromDictionary("frmOutOfPlaneStressCheckEccentricity", "Label7", "Text", "Controls")
        Me.Label8.Text = Language.GetFromDictionary("frmOutOfPlaneStressCheckEccentricity", "Label8", "Text", "Controls")
        Me.Label9.Text = Language.GetFromDictionary("frmOutOfPlaneStressCheckEccentricity", "Label9", "Text", "Controls")
        Me.Text = Language.GetFromDictionary("frmOutOfPlaneStressCheckEccentricity", "Text", "Text", "Controls")

    End Sub

End Class
