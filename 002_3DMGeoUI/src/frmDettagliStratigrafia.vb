' Edits the stratigraphy templates kept in the geotechnical model, through the overridable hooks
' of the template editor base form. PrepareThirdPartyPanel sets up the frmSchedaStratigrafia panel
' and stores on it the ModelGeo that CreateThirdPartyTemplate and DoThirdPartyBackup later read,
' so it has to run first. DoThirdPartyBackup copies every Stratigrafia into bkStratigrafie, which
' BackupThirdPartyFormats returns and ValidateData scans, while GetThirdPartyFormats returns the
' live collection. ShowThirdPartyDetails loads one template into the panel, and IsUsed checks
' whether a foundation refers to a template by name.
Imports System.Windows.Forms
Imports _3DMCore
Imports _3DMGeoCore
Imports BaseLyr
Imports _3DMCore.UnitsControl


Public Class frmDettagliStratigrafia
    Inherits frmEditTemplates
    ''' <summary>
    ''' Set only by DoThirdPartyBackup and Nothing before it, so ValidateData needs that backup to
    ''' exist first.
    ''' </summary>
    Dim bkStratigrafie As PastableFormatCollection
    Dim stratigraf As Image = My.Resources.Resources.Stratigrafia
    Dim trasparent As Color = Color.Magenta

    Public Overrides Sub PrepareThirdPartyPanel()
        Dim sf As New frmSchedaStratigrafia()
        Dim unit1 As UnitSet
        Dim unit2 As UnitSet

        If ThemeManagementUI.ColorManagement.ApplyCustomTheme Then
            Dim customTheme As ThemeManagementUI.Theme = ThemeManagementUI.ColorManagement.Theme
            stratigraf = customTheme.Stratigrafia_Icon_16
            ' With a theme icon, the transparency key becomes an empty Color instead of magenta.
            trasparent = New Color

        End If
        SetCustomButton(lang3dm.Language.GetFromDictionary("frmDettagliStratigrafia", "frmDettagliStratigrafia_Msg001"), trasparent, stratigraf, ToolStripItemImageScaling.None)

        ' The two unit sets differ only in length: metres for the height field, centimetres for
        ' the settlement field.
        unit1 = model.UnitSets.Find("kgf", "cm", "s")
        unit2 = model.UnitSets.Find("kgf", "m", "s")
        ' Fetched once and kept on the panel; the following lines and the other hooks read it from
        ' there.
        CType(ThirdPartyForm, frmSchedaStratigrafia).modelGeo = CType(model.ThirdPartyModels.Find(Model.ThirdPartyID.Geo), ModelGeo)
        CType(ThirdPartyForm, frmSchedaStratigrafia).cTerreno.PrepareCollection(model, CType(ThirdPartyForm, frmSchedaStratigrafia).modelGeo.Terreni, Nothing, CType(ThirdPartyForm, frmSchedaStratigrafia).modelGeo.Terreni.PastableFormatCollection(0))
        CType(ThirdPartyForm, frmSchedaStratigrafia).ucH.Prepare(model, DimensionalFiguresLibrary.dfLen, UnitsControl.ValidationType.Positive, Nothing, 1, lang3dm.Language.GetFromDictionary("frmDettagliStratigrafia", "frmDettagliStratigrafia_Msg002"))
        CType(ThirdPartyForm, frmSchedaStratigrafia).ucH.SetUnits(unit2)
        ' Water-table depths accept zero, while the height and settlement fields must be strictly
        ' positive.
        CType(ThirdPartyForm, frmSchedaStratigrafia).ucProfonditaFaldaCD.PrepareLen(model, UnitsControl.ValidationType.PositiveOrZero)
        CType(ThirdPartyForm, frmSchedaStratigrafia).ucProfonditaFaldaCND.PrepareLen(model, UnitsControl.ValidationType.PositiveOrZero)

        CType(ThirdPartyForm, frmSchedaStratigrafia).ucCedimento.PrepareLen(model, UnitsControl.ValidationType.Positive)
        CType(ThirdPartyForm, frmSchedaStratigrafia).ucCedimento.SetUnits(unit1)

        CType(ThirdPartyForm, frmSchedaStratigrafia).AggiornaStratoVerificaControlli()
    End Sub

    Public Overrides Function CreateThirdPartyTemplate(ByVal str As String, ByVal m As Model) As PastableFormat
        ThemeManagementUI.ColorManagement.ApplyThemeToControl(Me)
        Return New Stratigrafia(str, m, CType(ThirdPartyForm, frmSchedaStratigrafia).modelGeo)
    End Function

    Public Overrides Sub DoThirdPartyBackup()
        bkStratigrafie = New PastableFormatCollection()
        Dim nst As Stratigrafia
        For Each st As Stratigrafia In CType(ThirdPartyModel, ModelGeo).Stratigrafie
            ' Each copy is a new unnamed Stratigrafia filled by CopyFrom, so the backup holds
            ' objects separate from the live collection.
            nst = New Stratigrafia("", model, CType(ThirdPartyForm, frmSchedaStratigrafia).modelGeo)
            nst.CopyFrom(st)
            bkStratigrafie.Add(nst)
        Next
    End Sub

    Public Overrides Function GetThirdPartyFormats() As PastableFormatCollection
        Return CType(ThirdPartyModel, ModelGeo).Stratigrafie
    End Function

    Public Overrides Function BackupThirdPartyFormats() As PastableFormatCollection
        Return bkStratigrafie
    End Function

    Public Overrides Sub ShowThirdPartyDetails(CurrentFormat As PastableFormat)
        Dim sf As frmSchedaStratigrafia = CType(ThirdPartyForm, frmSchedaStratigrafia)
        Dim i As Stratigrafia = CType(CurrentFormat, Stratigrafia)
        sf.Stratigrafia = CType(CurrentFormat, Stratigrafia)
        ' SuspendCheckEvents stays True for the whole fill and is cleared only at the end.
        sf.SuspendCheckEvents = True
        sf.CheckFaldaCD.Enabled = True
        sf.CheckFaldaCD.Checked = i.FaldaCD
        ' A disabled water table shows depth 0 in a disabled field instead of the stored depth;
        ' the undrained table below follows the same rule.
        If i.FaldaCD = True Then
            sf.ucProfonditaFaldaCD.Enabled = True
            sf.ucProfonditaFaldaCD.Assign(i.ProfonditaFaldaCD, True)

        Else
            sf.ucProfonditaFaldaCD.Enabled = False
            sf.ucProfonditaFaldaCD.Assign(0, True)
        End If
        sf.CheckFaldaCND.Enabled = True
        sf.CheckFaldaCND.Checked = i.FaldaCND
        If i.FaldaCND = True Then
            sf.ucProfonditaFaldaCND.Enabled = True
            sf.ucProfonditaFaldaCND.Assign(i.ProfonditaFaldaCND, True)

        Else
            sf.ucProfonditaFaldaCND.Enabled = False
            sf.ucProfonditaFaldaCND.Assign(0, True)
        End If
        If i.Omogenizza Then sf.RadioButton1.Checked = True Else sf.RadioButton2.Checked = True
        sf.AggiornaStratoVerificaControlli()
        CType(ThirdPartyForm, frmSchedaStratigrafia).AggiornaTabella()

        ' With no layers the height field gets 1000; otherwise it shows the last layer's Hinf
        ' minus its Hsup, e.g. Hsup 3 and Hinf 5 give 2.
        If i.Strati.Count = 0 Then
            sf.ucH.Assign(1000, True)
        Else
            Dim Ultimo As Single = i.Strati.StratoCollection(i.Strati.Count - 1).Hinf
            Dim Primo As Single = i.Strati.StratoCollection(i.Strati.Count - 1).Hsup
            sf.ucH.Assign(Ultimo - Primo, True)
        End If

        sf.ucCedimento.Assign(i.CedAmm, True)
        sf.tSondaggio.Text = i.Sondaggio
        sf.SuspendCheckEvents = False
    End Sub

    Public Overrides Function ValidateData() As Boolean
        ' Do the validation here
        For Each s As Stratigrafia In bkStratigrafie

            If s.MaxProfondita() = 0 Then
                ThemeManagementUI.ShowMessage.ShowMsg(lang3dm.Language.GetFromDictionary("frmDettagliStratigrafia", "frmDettagliStratigrafia_Msg003"), MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, "3DMacro")
                Return False
            End If
        Next
        Return True
    End Function

    Public Overrides Function IsUsed(index As Integer) As Boolean
        'controlla che sulle fondazioni non stia utilizzando il template
        For Each currentWall As Wall In model.Elements.Walls
            For Each lf As LineFoundation In currentWall.Elements.LineFoundations
                For Each tpd As ThirdPartyData In lf.Trace.ThirdPartyData
                    If TypeOf (tpd) Is DatiFondazione Then
                        Dim fon As DatiFondazione = CType(tpd, DatiFondazione)
                        If fon.Stratigrafia IsNot Nothing AndAlso fon.Stratigrafia.Name = Formats.PastableFormatCollection(index).Name Then
                            Return True
                        End If
                    End If
                Next
            Next
        Next
        Return False
    End Function

End Class
