' Entry points through which a host creates the geotechnical model, opens its forms and runs its
' menu commands. CreateModel builds a ModelGeo that later calls get back as a ThirdPartyModel and
' cast to ModelGeo wherever its own members are needed. OpenFormats routes a numeric ID to one of
' two builders, each pairing a details form with a card form. ProcessMenuItem turns the menu item
' ID into ModelGeo.MenuItemID and then shows a modal dialog, clears data on the passed items or
' changes the colouring. IDs it does not know show a message from the language dictionary.
Imports _3DMCore
Imports _3DMGeoCore
Imports BaseLyr
Imports System.Windows.Forms
Imports lang3dm
Imports ThemeManagementUI

Public Module Main

    Public Const CurrentVersion As Integer = 11220901

    Public Function CreateModel(model As Model, CreateDefaultObjects As Boolean) As ThirdPartyModel

        Return New ModelGeo(model, CreateDefaultObjects)

    End Function

    Public Function OpenFormats(model As Model, modelGeo As ThirdPartyModel, LocalID As Integer) As Form

        ' Only IDs 1 and 2 build a form.
        Select Case LocalID

            Case 1

                Return OpenFormatsTerreno(model, modelGeo)

            Case 2

                Return OpenFormatsStratigrafia(model, modelGeo)

            Case Else

                Global.ThemeManagementUI.ShowMessage.ShowMsg(Language.GetFromDictionary("Main", "Main_Msg001"), 0, "3DMacro", False, False, -1)

        End Select

        ' Reached only after the message for an unknown ID, so callers must be ready for Nothing.
        Return Nothing

    End Function

    Public Function OpenFormatsTerreno(model As Model, modelGeo As ThirdPartyModel) As Form

        Dim FormatoTerreno As New frmDettagliTerreno
        Dim frmBari As New frmSchedaTerreno

        ' The card form's Panel1 and the form itself go to PrepareThirdParty, but only the details
        ' form is returned.
        FormatoTerreno.PrepareThirdParty(model, modelGeo, frmBari.Panel1, frmBari, modelGeo.model.UI.UISettings, Language.GetFromDictionary("Main", "Main_Msg002"), Language.GetFromDictionary("Main", "Main_Msg003"), Language.GetFromDictionary("Main", "Main_Msg004"))

        Return FormatoTerreno

    End Function

    Public Function OpenFormatsStratigrafia(model As Model, modelGeo As ThirdPartyModel) As Form

        Dim FormatoStratigrafia As New frmDettagliStratigrafia
        Dim frmBari As New frmSchedaStratigrafia

        FormatoStratigrafia.PrepareThirdParty(model, modelGeo, frmBari.Panel1, frmBari, modelGeo.model.UI.UISettings, Language.GetFromDictionary("Main", "Main_Msg005"), Language.GetFromDictionary("Main", "Main_Msg006"), Language.GetFromDictionary("Main", "Main_Msg007"))

        Return FormatoStratigrafia

    End Function

    Public Function OpenOptions(modelGeo As ThirdPartyModel) As Form
        ' The cast throws if modelGeo is not a ModelGeo.
        Return New frmOpzioniGeo(CType(modelGeo, ModelGeo))
    End Function

    Public Sub ProcessMenuItem(model As Model, modelGeo_ As ThirdPartyModel, tpmi As ThirdPartyMenuItem, data() As ThirdPartyData, obj() As Object)

        Select Case CType(tpmi.ID, ModelGeo.MenuItemID)
            Case ModelGeo.MenuItemID.AssegnaGeotecnica, ModelGeo.MenuItemID.ConfigurazioneFondazione

                Dim frmAssegna As New frmAssegnaGeotecnica

                ' With no data items, the dialog already created is disposed before leaving.
                If data.Length = 0 Then
                    Global.ThemeManagementUI.ShowMessage.ShowMsg(Language.GetFromDictionary("Main", "Main_Msg008"), 48, "3DMacro", False, False, -1)
                    frmAssegna.Dispose()
                    Exit Sub
                End If

                ' Colours by layer, using the parent plan of the first selected object.
                If TypeOf obj(0) Is TDBObject Then CType(modelGeo_, ModelGeo).SetColorCriterion(ModelGeo.MyColorCriteria.Layer, CType(CType(obj(0), TDBObject).Parent, TDBPlan))
                ' Handles pending window messages before the dialog is prepared and shown modally.
                Application.DoEvents()
                frmAssegna.Prepare(model, CType(modelGeo_, ModelGeo), data)
                frmAssegna.ShowDialog()
                frmAssegna.Dispose()

            Case ModelGeo.MenuItemID.RimuoviDallaFondazione

                ' Every item must be a DatiFondazione, or the loop's cast fails at run time.
                For Each df As DatiFondazione In data
                    df.Stratigrafia = Nothing
                Next

            Case ModelGeo.MenuItemID.ColoraPerLayer

                CType(modelGeo_, ModelGeo).SetColorCriterion(ModelGeo.MyColorCriteria.Layer, obj(0))

            Case ModelGeo.MenuItemID.Condomini

                Dim layer As LineFoundation = Nothing
                ' layer stays Nothing unless the first object is a LineFoundation.
                If obj IsNot Nothing AndAlso obj.Length > 0 AndAlso TypeOf obj(0) Is LineFoundation Then layer = obj(0)

                Dim frm_GEO As New frmGEO
                model.RidisegnaTutto()
                ' A false result from Prepare disposes the form and skips the dialog.
                If Not CBool(frm_GEO.Prepare(model, layer)) Then frm_GEO.Dispose() : Exit Sub
                ' The filtering context applies only while the modal dialog is open and is reset
                ' right after it closes.
                BaseMain.SetPreFilteringContext(BaseMain.PreFilterContextEnum.ConsegnaACQ, New _3DMGeoUIMessageFilter, frm_GEO)
                frm_GEO.ShowDialog(model.UIForm)
                BaseMain.ResetPreFilteringContext()
                frm_GEO.Dispose()

            Case Else

                Global.ThemeManagementUI.ShowMessage.ShowMsg(Language.GetFromDictionary("Main", "Main_Msg009"), 48, "3DMacro", False, False, -1)

        End Select

    End Sub

End Module
