' Dialog for adding or editing an out-of-plane friction restraint on a plan line, given as a level
' and a friction coefficient. Prepare must run before the dialog is used: it sets the input
' ranges, loads existing values or defaults, and picks add or edit mode. The confirm button either
' writes the values back into the restraint being edited or adds a new restraint to the shared
' collection. It then asks the owning plan-line form to refresh its list.
Imports BaseLyr
Imports ThemeManagementUI
Imports BelleLio
Imports lang3dm
Imports Res3dm
Imports ReportBase
Imports LicenseUti


Public Class frmAddOutOfPlaneFrictionRestraint


    ''' <summary>
    ''' True only when Prepare received an existing restraint; Button1 then changes it in place
    ''' instead of adding.
    ''' </summary>
    Public EditMode As Boolean
    Public CurrentFR As TDBOutOfPlaneFrictionRestraint
    Public FrictionRestraints As TDBOutOfPlaneFrictionRestraintCollection

    ''' <summary>
    ''' Owning form, refreshed after each confirm; Prepare must set it first.
    ''' </summary>
    Public frm As frmPlanLineOutOfPlaneInfo

    Public PlanLine As TDBPlanLine

    Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        InitDictionary()

        ' The theme is applied to the form, then to each UnitsControl found in it.
        ThemeManagementUI.ColorManagement.ApplyThemeToControl(Me, False, False)

        For Each u As UnitsControl In BaseLyr.UtilBase.GetAll(Me, GetType(UnitsControl))
            ColorManagement.ApplyThemeToControl(u, False, False)
        Next

    End Sub

    ''' <summary>
    ''' Loads captions by form name; Prepare may then overwrite Button1 and the title in edit mode.
    ''' </summary>
    Private Sub InitDictionary()
        Const strFormName As String = "frmAddOutOfPlaneFrictionRestraint"

        Button1.Text = lang3dm.Language.GetFromDictionary(strFormName, "Button1", "Text", "Controls")
        Button2.Text = lang3dm.Language.GetFromDictionary(strFormName, "Button2", "Text", "Controls")
        Label1.Text = lang3dm.Language.GetFromDictionary(strFormName, "Label1", "Text", "Controls")
        Label2.Text = lang3dm.Language.GetFromDictionary(strFormName, "Label2", "Text", "Controls")
        Me.Text = lang3dm.Language.GetFromDictionary(strFormName, "Text", "Text", "Controls")
    End Sub

    Public Sub Prepare(ByVal m As Model, ByVal pl As TDBPlanLine, ByVal frs As TDBOutOfPlaneFrictionRestraintCollection, ByVal frm_ As frmPlanLineOutOfPlaneInfo, ByVal hmin As Single, ByVal hmax As Single, Optional ByVal fr As TDBOutOfPlaneFrictionRestraint = Nothing)

        FrictionRestraints = frs

        frm = frm_
        ' Level input is kept between hmin and hmax, coefficient to positive values.
        UnitsControl1.PrepareLen(m, UnitsControl.ValidationType.Interval, hmin, hmax, "", Nothing, Nothing)
        UnitsControl2.PreparePure(m, UnitsControl.ValidationType.Positive, 0, 1, "", "", Nothing, Nothing, Nothing, Nothing, False)

        CurrentFR = fr
        If Not fr Is Nothing Then
            ' In edit mode the plan line comes from the restraint and pl is ignored.
            PlanLine = fr.PlanLine

            EditMode = True
            Button1.Text = Language.GetFromDictionary("frmAddOutOfPlaneFrictionRestraint", "frmAddOutOfPlaneFrictionRestraint_Msg001")
            UnitsControl1.Assign(fr.Level, True, 6)
            UnitsControl2.Assign(fr.Coefficient, True, 6)

            Me.Text = Language.GetFromDictionary("frmAddOutOfPlaneFrictionRestraint", "frmAddOutOfPlaneFrictionRestraint_Msg002")
        Else
            PlanLine = pl

            EditMode = False


            ' New restraint defaults: level at mid height, e.g. hmin 0 and hmax 3 give 1.5,
            ' coefficient 0.3.
            UnitsControl1.Assign(((hmin + hmax) / 2), True, 6)
            UnitsControl2.Assign(0.3, True, 6)
        End If


    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        ' Closes without touching the collection or the restraint.
        Me.Dispose()
    End Sub
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click

        If EditMode = True Then
            CurrentFR.Level = UnitsControl1.GetValue(0)
            CurrentFR.Coefficient = UnitsControl2.GetValue(0)
        Else
            FrictionRestraints.Add(New TDBOutOfPlaneFrictionRestraint(PlanLine, UnitsControl1.GetValue(0), UnitsControl2.GetValue(0)))
        End If

        ' Runs in both modes; the dialog stays open after confirming.
        frm.UpdateFrictionRestraintsList()
    End Sub
End Class
