' Edits the soil templates held in the geotechnical model through the same hooks of the template
' editor base form. PrepareThirdPartyPanel gives every unit control of the frmSchedaTerreno panel
' its dimension, validation rule, unit set and caption, makes two fields read-only and applies the
' theme. DoThirdPartyBackup copies each Terreno into bkTerreni for BackupThirdPartyFormats, while
' GetThirdPartyFormats returns the live list. ShowThirdPartyDetails hands one Terreno to the
' panel, whose own methods fill it, and IsUsed looks for the soil's name in foundation
' stratigraphies and in every stratigraphy template.
Imports System.Windows.Forms
Imports _3DMCore
Imports _3DMGeoCore
Imports BaseLyr
Imports BaseLyr.DimensionalFiguresLibrary
Imports _3DMCore.UnitsControl

Public Class frmDettagliTerreno
    Inherits frmEditTemplates
    ''' <summary>
    ''' Set only by DoThirdPartyBackup; Nothing before that call.
    ''' </summary>
    Dim bkTerreni As PastableFormatCollection
    Dim soilimage As Image = My.Resources.Resources.Terreno
    Dim trasparent As Color = Color.Magenta

    Public Overrides Sub PrepareThirdPartyPanel()
        Dim terrenoform As frmSchedaTerreno = New frmSchedaTerreno
        Dim ReadOnlyField As Boolean = True
        ' Aggiornamento dell'icona
        Dim unit1 As UnitSet
        Dim unit2 As UnitSet
        Dim customTheme As ThemeManagementUI.Theme

        ' Icone
        If ThemeManagementUI.ColorManagement.ApplyCustomTheme Then
            customTheme = ThemeManagementUI.ColorManagement.Theme
            Me.soilimage = customTheme.Suolo_Icon_16
            ' A theme icon replaces the magenta transparency key with an empty Color.
            Me.trasparent = New Color
        End If
        ' Buttons
        SetCustomButton(lang3dm.Language.GetFromDictionary("frmDettagliTerreno", "frmDettagliTerreno_Msg001"), Me.trasparent, Me.soilimage, ToolStripItemImageScaling.None)

        ' The two unit sets differ only in length: metres for the unit weights and the velocities,
        ' centimetres for the force-per-surface fields.
        unit1 = model.UnitSets.Find("kgf", "m", "s")
        unit2 = model.UnitSets.Find("kgf", "cm", "s")

        ' The three unit weights must be strictly positive, while water content, Vs and drained
        ' cohesion below also accept zero.
        CType(ThirdPartyForm, frmSchedaTerreno).ucPesoSpecifico.Prepare(model, dfForcePerVolume, ValidationType.Positive, Nothing, 1, lang3dm.Language.GetFromDictionary("frmDettagliTerreno", "frmDettagliTerreno_Msg002"))
        CType(ThirdPartyForm, frmSchedaTerreno).ucPesoSpecifico.SetUnits(unit1)
        CType(ThirdPartyForm, frmSchedaTerreno).ucPesoSpecificoEfficace.Prepare(model, dfForcePerVolume, ValidationType.Positive, Nothing, 1, lang3dm.Language.GetFromDictionary("frmDettagliTerreno", "frmDettagliTerreno_Msg003"))
        CType(ThirdPartyForm, frmSchedaTerreno).ucPesoSpecificoEfficace.SetUnits(unit1)
        CType(ThirdPartyForm, frmSchedaTerreno).ucPesoSpecifcicoGrani.Prepare(model, dfForcePerVolume, ValidationType.Positive, Nothing, 1, lang3dm.Language.GetFromDictionary("frmDettagliTerreno", "frmDettagliTerreno_Msg004"))
        CType(ThirdPartyForm, frmSchedaTerreno).ucPesoSpecifcicoGrani.SetUnits(unit1)
        ' Water content is prepared as a percentage with "%" passed as an extra argument and gets
        ' no SetUnits call, as is also the case for ucAngoloAttritoDrenata, ucOCR, ucN_CD,
        ' ucCedIniziale and ucCedFinale.
        CType(ThirdPartyForm, frmSchedaTerreno).ucContenutoAcqua.Prepare(model, dfPercent, UnitsControl.ValidationType.PositiveOrZero, Nothing, 1, lang3dm.Language.GetFromDictionary("frmDettagliTerreno", "frmDettagliTerreno_Msg005"), "%")
        CType(ThirdPartyForm, frmSchedaTerreno).ucG.Prepare(model, dfForcePerSurface, ValidationType.Positive, Nothing, 1, lang3dm.Language.GetFromDictionary("frmDettagliTerreno", "frmDettagliTerreno_Msg006"))
        CType(ThirdPartyForm, frmSchedaTerreno).ucG.SetUnits(unit2)
        CType(ThirdPartyForm, frmSchedaTerreno).ucVelocitaVs.Prepare(model, dfVelocity, UnitsControl.ValidationType.PositiveOrZero, Nothing, 1, lang3dm.Language.GetFromDictionary("frmDettagliTerreno", "frmDettagliTerreno_Msg007"))
        CType(ThirdPartyForm, frmSchedaTerreno).ucVelocitaVs.SetUnits(unit1)
        CType(ThirdPartyForm, frmSchedaTerreno).ucCoesioneDrenata.Prepare(model, dfForcePerSurface, UnitsControl.ValidationType.PositiveOrZero, Nothing, 1, lang3dm.Language.GetFromDictionary("frmDettagliTerreno", "frmDettagliTerreno_Msg008"))
        CType(ThirdPartyForm, frmSchedaTerreno).ucCoesioneDrenata.SetUnits(unit2)
        ' The two omitted optional arguments of PrepareAngle take their defaults.
        CType(ThirdPartyForm, frmSchedaTerreno).ucAngoloAttritoDrenata.PrepareAngle(model, ValidationType.Positive, , , lang3dm.Language.GetFromDictionary("frmDettagliTerreno", "frmDettagliTerreno_Msg009"))
        CType(ThirdPartyForm, frmSchedaTerreno).ucE_CD.Prepare(model, dfForcePerSurface, ValidationType.Positive, Nothing, 1, lang3dm.Language.GetFromDictionary("frmDettagliTerreno", "frmDettagliTerreno_Msg010"))
        CType(ThirdPartyForm, frmSchedaTerreno).ucE_CD.SetUnits(unit2)
        CType(ThirdPartyForm, frmSchedaTerreno).ucOCR.Prepare(model, dfPure, ValidationType.Positive, Nothing, 1, lang3dm.Language.GetFromDictionary("frmDettagliTerreno", "frmDettagliTerreno_Msg011"))
        ' Both P-wave fields use LargerOrEqualThanOther with ucVelocitaVs as the other control,
        ' and pass the square root of 2 (about 1.4142) where the other fields pass 1.
        CType(ThirdPartyForm, frmSchedaTerreno).ucVelocitaVp_CD.Prepare(model, dfVelocity, UnitsControl.ValidationType.LargerOrEqualThanOther, Nothing, CType(System.Math.Sqrt(2), Single), lang3dm.Language.GetFromDictionary("frmDettagliTerreno", "frmDettagliTerreno_Msg012"), , CType(ThirdPartyForm, frmSchedaTerreno).ucVelocitaVs)
        CType(ThirdPartyForm, frmSchedaTerreno).ucVelocitaVp_CD.SetUnits(unit1)
        CType(ThirdPartyForm, frmSchedaTerreno).ucN_CD.Prepare(model, dfPure, ValidationType.Positive, Nothing, 1, lang3dm.Language.GetFromDictionary("frmDettagliTerreno", "frmDettagliTerreno_Msg013"))
        ' Undrained cohesion must be strictly positive, unlike drained cohesion, which accepts
        ' zero.
        CType(ThirdPartyForm, frmSchedaTerreno).ucCoesioneNonDrenata.Prepare(model, dfForcePerSurface, UnitsControl.ValidationType.Positive, Nothing, 1, lang3dm.Language.GetFromDictionary("frmDettagliTerreno", "frmDettagliTerreno_Msg014"))
        CType(ThirdPartyForm, frmSchedaTerreno).ucCoesioneNonDrenata.SetUnits(unit2)
        CType(ThirdPartyForm, frmSchedaTerreno).ucEed.Prepare(model, dfForcePerSurface, UnitsControl.ValidationType.Positive, Nothing, 1, lang3dm.Language.GetFromDictionary("frmDettagliTerreno", "frmDettagliTerreno_Msg015"))
        CType(ThirdPartyForm, frmSchedaTerreno).ucEed.SetUnits(unit2)
        CType(ThirdPartyForm, frmSchedaTerreno).ucEu.Prepare(model, dfForcePerSurface, UnitsControl.ValidationType.Positive, Nothing, 1, lang3dm.Language.GetFromDictionary("frmDettagliTerreno", "frmDettagliTerreno_Msg016"))
        CType(ThirdPartyForm, frmSchedaTerreno).ucEu.SetUnits(unit2)
        CType(ThirdPartyForm, frmSchedaTerreno).ucCedIniziale.Prepare(model, dfPure, ValidationType.Positive, Nothing, 1, lang3dm.Language.GetFromDictionary("frmDettagliTerreno", "frmDettagliTerreno_Msg017"))
        CType(ThirdPartyForm, frmSchedaTerreno).ucCedFinale.Prepare(model, dfPure, ValidationType.Positive, Nothing, 1, lang3dm.Language.GetFromDictionary("frmDettagliTerreno", "frmDettagliTerreno_Msg018"))
        CType(ThirdPartyForm, frmSchedaTerreno).ucVelocitaVp_CND.Prepare(model, dfVelocity, UnitsControl.ValidationType.LargerOrEqualThanOther, Nothing, CType(System.Math.Sqrt(2), Single), lang3dm.Language.GetFromDictionary("frmDettagliTerreno", "frmDettagliTerreno_Msg019"), , CType(ThirdPartyForm, frmSchedaTerreno).ucVelocitaVs)
        CType(ThirdPartyForm, frmSchedaTerreno).ucVelocitaVp_CND.SetUnits(unit1)
        ' ReadOnlyField is always True here, so ucE_CD and ucEu are both set read-only.
        CType(ThirdPartyForm, frmSchedaTerreno).ucE_CD.SetReadOnly(ReadOnlyField)
        CType(ThirdPartyForm, frmSchedaTerreno).ucEu.SetReadOnly(ReadOnlyField)
        ' The theme is applied last, after every control is configured; the stratigraphy editor
        ' instead applies it when creating a template.
        ThemeManagementUI.ColorManagement.ApplyThemeToControl(Me)
    End Sub

    Public Overrides Function CreateThirdPartyTemplate(ByVal str As String, ByVal m As Model) As PastableFormat
        ' The ModelGeo comes from the Terreno the panel currently holds, so a soil must already be
        ' assigned to the panel, as ShowThirdPartyDetails does, before a template is created.
        Return New Terreno(str, m, CType(ThirdPartyForm, frmSchedaTerreno).terreno.modelGeo)
    End Function

    Public Overrides Sub DoThirdPartyBackup()
        bkTerreni = New PastableFormatCollection()
        For Each st As Terreno In CType(ThirdPartyModel, ModelGeo).Terreni
            ' Each backup entry is a new unnamed Terreno on the same model and ModelGeo, filled by
            ' CopyFrom, so the backup list holds objects separate from the live Terreni.
            Dim nst As Terreno = New Terreno("", ThirdPartyModel.model, CType(ThirdPartyModel, ModelGeo))
            nst.CopyFrom(st)
            bkTerreni.Add(nst)
        Next
    End Sub

    Public Overrides Function GetThirdPartyFormats() As PastableFormatCollection
        Return CType(ThirdPartyModel, ModelGeo).Terreni
    End Function

    Public Overrides Function BackupThirdPartyFormats() As PastableFormatCollection
        Return bkTerreni
    End Function

    Public Overrides Sub ShowThirdPartyDetails(CurrentFormat As PastableFormat)
        Dim tf As frmSchedaTerreno = CType(ThirdPartyForm, frmSchedaTerreno)
        Dim terr As Terreno = CType(CurrentFormat, Terreno)
        ' suspendupdate is raised before the new soil is assigned and before ImpostaUI and
        ' AggiornaValori fill the panel from it.
        tf.suspendupdate = True
        tf.terreno = CType(CurrentFormat, Terreno)
        tf.ImpostaUI(tf)
        tf.AggiornaValori(tf)
    End Sub

    Public Overrides Function ValidateData() As Boolean
        ' No soil check is made, so any set of values is accepted.
        Return True
    End Function

    Public Overrides Function IsUsed(index As Integer) As Boolean
        'controlla che sulle fondazioni non stia utilizzando il template
        For Each currentWall As Wall In model.Elements.Walls
            For Each lf As LineFoundation In currentWall.Elements.LineFoundations
                For Each tpd As ThirdPartyData In lf.Trace.ThirdPartyData
                    If TypeOf (tpd) Is DatiFondazione Then
                        Dim fon As DatiFondazione = CType(tpd, DatiFondazione)
                        If fon.Stratigrafia IsNot Nothing Then
                            For Each fst As Strato In fon.Stratigrafia.Strati
                                ' Matching is by Name against the template at index, so two
                                ' distinct soils sharing a name count as the same soil.
                                If fst.Terreno.Name = Formats.PastableFormatCollection(index).Name Then
                                    Return True
                                End If
                            Next
                        End If
                    End If
                Next
            Next
        Next

        ' Second pass: every layer of every stratigraphy template in the model, which also finds
        ' soils used only by templates not attached to any foundation.
        For Each s As Stratigrafia In CType(ThirdPartyModel, ModelGeo).Stratigrafie
            For Each t As Strato In s.Strati
                If t.Terreno.Name = Formats.PastableFormatCollection(index).Name Then
                    Return True
                End If
            Next
        Next
        Return False
    End Function

End Class
