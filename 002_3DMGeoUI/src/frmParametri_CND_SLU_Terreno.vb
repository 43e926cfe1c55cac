' Edits a soil's cohesion on a working copy and writes it back to the caller's Terreno only when
' confirmed. The constructor clones the passed object, then prepare loads the copy's Cu into the
' units control. Each change goes into the copy through the ValueChanged handler. Button1
' validates and copies the copy back; Button2 closes without copying.
Imports System.Windows.Forms
Imports _3DMCore
Imports _3DMGeoCore
Imports lang3dm
Imports ThemeManagementUI
Imports BaseLyr

Public Class frmParametri_CND_SLU_Terreno
    ''' <summary>
    ''' Receives every edit; the caller's terreno stays unchanged until Button1 succeeds.
    ''' </summary>
    Private terrenoTemp As Terreno
    Private terreno As Terreno
    'Eventi temporaneamente sospesi durante il trasferimento dei dati
    Private suspendevents As Boolean

    Public Sub New(ByRef terreno_ As Terreno)

        ' Chiamata richiesta da Progettazione Windows Form.
        InitializeComponent()
        InitDictionary()
        ' Aggiungere le eventuali istruzioni di inizializzazione dopo la chiamata a InitializeComponent().
        terreno = terreno_
        ' The copy is built from the original's name and models so cancelling can simply drop it.
        terrenoTemp = New Terreno(terreno.Name, terreno.Model, terreno.modelGeo)
        terrenoTemp.CopyFrom(terreno)
        prepare()
        ColorManagement.ApplyThemeToControl(Me)

    End Sub

    Private Sub InitDictionary()
        Button1.Text = Language.GetFromDictionary("frmParametri_CND_SLU_Terreno", "Button1", "Text", "Controls")
        Button2.Text = Language.GetFromDictionary("frmParametri_CND_SLU_Terreno", "Button2", "Text", "Controls")
        GroupBox1.Text = Language.GetFromDictionary("frmParametri_CND_SLU_Terreno", "GroupBox1", "Text", "Controls")
        Label1.Text = Language.GetFromDictionary("frmParametri_CND_SLU_Terreno", "Label1", "Text", "Controls")
        Label17.Text = Language.GetFromDictionary("frmParametri_CND_SLU_Terreno", "Label17", "Text", "Controls")
        Label18.Text = Language.GetFromDictionary("frmParametri_CND_SLU_Terreno", "Label18", "Text", "Controls")
        Me.Text = Language.GetFromDictionary("frmParametri_CND_SLU_Terreno", "Text", "Text", "Controls")
    End Sub

#Region "Gestione controlli di input"

    Private Sub prepare()

        ' If Assign below raises ValueChanged, the handler exits instead of writing the value it
        ' is loading back into the copy.
        suspendevents = True
        terrenoTemp.Model.UnitSets.Find("kgf", "m", "s")
        ' With DimensionalFiguresLibrary.dfForcePerSurface, the kgf/cm/s set makes the control
        ' show cohesion as force per square centimetre.
        Dim units As UnitSet = terrenoTemp.Model.UnitSets.Find("kgf", "cm", "s")
        uCoesione.Prepare(terrenoTemp.Model, DimensionalFiguresLibrary.dfForcePerSurface, UnitsControl.ValidationType.PositiveOrZero, 0, 1, Language.GetFromDictionary("frmParametri_CND_SLU_Terreno", "frmParametri_CND_SLU_Terreno_Msg001"), "", Nothing, Nothing, Nothing, Nothing, False)
        uCoesione.SetUnits(units)
        uCoesione.Assign(terrenoTemp.Cu, True, 6)

        suspendevents = False

    End Sub


    Private Function DataValidate() As Boolean
        If Not uCoesione.IsValid() Then
            Return False
        End If
        Return True
    End Function

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        If DataValidate() Then
            ' The original is updated only after validation passes, so an invalid entry never
            ' reaches it.
            terreno.CopyFrom(terrenoTemp)
            Me.Dispose()
        Else
            ShowMessage.ShowMsg(Language.GetFromDictionary("frmParametri_CND_SLU_Terreno", "frmParametri_CND_SLU_Terreno_Msg002"), MsgBoxStyle.Exclamation, "3DMacro")
        End If
    End Sub

    Private Sub ucCoesione_ValueChanged() Handles uCoesione.ValueChanged
        If suspendevents Then Exit Sub
        terrenoTemp.Cu = uCoesione.GetValue(0)
        ' Dependent parameters are recomputed on the copy after every accepted change, before the
        ' copy is committed.
        terrenoTemp.AggiornaParametri()
    End Sub

#End Region ' Gestione controlli di input

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        ' Closes without CopyFrom, so all edits made on terrenoTemp are discarded.
        Me.Dispose()
    End Sub
End Class
