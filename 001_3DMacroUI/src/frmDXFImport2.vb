' Reads a DXF file, lists its layers for the user to tick, and imports the ticked layers as
' reference lines into the model. The caller must call Prepare after construction; it stores the
' model, utility and builder, sets up the scale and origin inputs, and scans the file once to fill
' the layer checklist. The import button copies the scale, the origin and the ticked layers onto
' the same DXF_IO object. It then reopens the file, scans it into a reference line collection and
' passes the lines to ModelDesigner when a builder was given. PrepareControlsForImport locks and
' unlocks the controls around this work, and both buttons end by disposing the form.
Imports BaseLyr
Imports _3DMCore
Imports ModelManagement
Imports ThemeManagementUI
Imports lang3dm

''' <summary> finestra di dialogo per l'import di un file dxf </summary>
Public Class frmDXFImport2


    ''' <summary>
    ''' Shared by do_prepare and the import click, so the layers found while preparing and the
    ''' settings set on click all live on this one object.
    ''' </summary>
    Private dxf As DXF_IO
    ''' <summary>
    ''' Kept so the import click can reopen the same file that was scanned for layers.
    ''' </summary>
    Private FileName As String
    Private model As Model
    Private utility As frmPlanBuilder2Utility
    Private Builder As frmPlanBuilder2

    ''' <summary> Inizializza le risorse grafiche </summary>
    Public Sub New()
        MyBase.New()
        InitializeComponent()
        InitDictionary()
        ' The theme is applied to the form and then again to each UnitsControl found inside it.
        ColorManagement.ApplyThemeToControl(Me, False, False)
        For Each Comp As UnitsControl In UtilBase.GetAll(Me, GetType(UnitsControl))
            ColorManagement.ApplyThemeToControl(Comp, False, False)
        Next
    End Sub
    ''' <summary> Inizializza le risorse lingua </summary>
    Private Sub InitDictionary()
        ButtonImporta.Text = Language.GetFromDictionary("frmDXFImport", "Button1", "Text", "Controls")
        Button2.Text = Language.GetFromDictionary("frmDXFImport", "Button2", "Text", "Controls")
        GroupBox1.Text = Language.GetFromDictionary("frmDXFImport", "GroupBox1", "Text", "Controls")
        GroupBox2.Text = Language.GetFromDictionary("frmDXFImport", "GroupBox2", "Text", "Controls")
        GroupBox3.Text = Language.GetFromDictionary("frmDXFImport", "GroupBox3", "Text", "Controls")
        Label1.Text = Language.GetFromDictionary("frmDXFImport", "Label1", "Text", "Controls")
        Label2.Text = Language.GetFromDictionary("frmDXFImport", "Label2", "Text", "Controls")
        Label3.Text = Language.GetFromDictionary("frmDXFImport", "Label3", "Text", "Controls")
        Label4.Text = Language.GetFromDictionary("frmDXFImport", "Label4", "Text", "Controls")
        Label5.Text = Language.GetFromDictionary("frmDXFImport", "Label5", "Text", "Controls")
        Me.Text = Language.GetFromDictionary("frmDXFImport", "Text", "Text", "Controls")
    End Sub

    ''' <summary>
    ''' Must run before the import button is clicked, because dxf and FileName are only set from
    ''' here. A Nothing builder makes the import skip adding lines.
    ''' </summary>
    Public Sub Prepare(_model As Model, ByRef _utility As frmPlanBuilder2Utility, ByRef _builder As frmPlanBuilder2, FileName_ As String)

        Me.Builder = _builder
        Me.model = _model
        Me.utility = _utility

        'Esegue la Prepare
        do_prepare(Me.model, FileName_)

    End Sub
    ''' <summary> Prepara la pagina </summary>
    Private Sub do_prepare(model As Model, FileName_ As String)
        ' The scale must be greater than 0; the next line gives it a starting value of 1.
        UnitsControl1.PrepareLen(model, _3DMCore.UnitsControl.ValidationType.Larger, 0, 1, Language.GetFromDictionary("frmDXFImport", "frmDXFImport_Msg001"), Nothing, Nothing)
        UnitsControl1.Assign(1, True, 6)
        ' The X and Y origin inputs have no validation and start at 0.
        UnitsControl2.PreparePure(model, _3DMCore.UnitsControl.ValidationType.None, 0, 1, Language.GetFromDictionary("frmDXFImport", "frmDXFImport_Msg002"), Language.GetFromDictionary("frmDXFImport", "frmDXFImport_Msg003"), Nothing, Nothing, Nothing, Nothing, False)
        UnitsControl3.PreparePure(model, _3DMCore.UnitsControl.ValidationType.None, 0, 1, Language.GetFromDictionary("frmDXFImport", "frmDXFImport_Msg004"), Language.GetFromDictionary("frmDXFImport", "frmDXFImport_Msg005"), Nothing, Nothing, Nothing, Nothing, False)
        UnitsControl2.Assign(0, True, 6)
        UnitsControl3.Assign(0, True, 6)
        PrepareControlsForImport(False)
        dxf = New DXF_IO
        FileName = FileName_
        Dim opened As Boolean = False
        Try
            ' Entities and layers are scanned only when FileOpenIn reports success; otherwise the
            ' checklist is still rebuilt below from whatever dxf.Layers holds.
            opened = dxf.FileOpenIn(1, FileName)
            If opened Then
                dxf.FindEntities()
                dxf.DoScanForLayers()
                dxf.FileClose()
            End If
        Catch ex As Exception
            Logger.Log(ex, "", DebugLevel.Error, False)
            ' The file is closed only if it was opened, so a throw inside FileOpenIn does not
            ' close a file that never opened. The Return leaves the checklist as it was.
            If opened Then
                dxf.FileClose()
            End If
            ShowMessage.CustomBoxMsgs("frmDXFImport_readfileerr", MsgBoxStyle.Exclamation, "3DMacro")
            Return
        End Try
        CheckedListBox1.Items.Clear()
        For Each item As String In dxf.Layers
            CheckedListBox1.Items.Add(item)
        Next
    End Sub
    ''' <summary> Gestione pagina </summary>
    Private Sub Button1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonImporta.Click

        Dim fileEsiste As Boolean

        ' Locks the controls while importing; every early return below unlocks them again by
        ' passing False.
        PrepareControlsForImport(True)
        If (Not UnitsControl1.IsValid()) Then
            ShowMessage.CustomBoxMsgs("frmDXFImport_invalidscaleratio", MsgBoxStyle.Exclamation, "3DMacro")
            PrepareControlsForImport(False)
            Return
        End If
        ' The values are copied onto dxf before the file is read, so the scan uses the scale and
        ' origin entered now.
        dxf.ScaleFactor = UnitsControl1.GetValue(0)
        dxf.CADOriginX = UnitsControl2.GetValue(0)
        dxf.CADOriginY = UnitsControl3.GetValue(0)
        If CheckedListBox1.CheckedItems.Count = 0 Then
            ShowMessage.CustomBoxMsgs("frmDXFImport_nolayerselected", MsgBoxStyle.Exclamation, "3DMacro")
            PrepareControlsForImport(False)
            Return
        End If
        ' Cleared first so that a repeated click does not keep layers ticked on an earlier
        ' attempt.
        dxf.LayersToImport.Clear()
        For Each item As String In CheckedListBox1.CheckedItems
            dxf.LayersToImport.Add(item)
        Next
        Dim references As New TDBReferenceLineCollection
        ' If the file cannot be opened, nothing is imported and the form is still disposed at the
        ' end, with no message.
        fileEsiste = dxf.FileOpenIn(1, FileName)
        If fileEsiste Then
            'Apre il File e effettua la scansione
            Try
                dxf.FindEntities()
                references.Clear()
                If Builder IsNot Nothing Then

                    dxf.DoScan(references)

                    ' Lines are added only when at least one was found and CheckDXFPosition does
                    ' not reject them.
                    If references.Count() <> 0 AndAlso CheckDXFPosition(references, 10000.0F) Then
                        ModelDesigner.TryAddRefDXFLines(model, utility._level, utility.WallSelected, references, utility.PreFilterContext)
                    End If
                End If
                dxf.FileClose()
            Catch ex As Exception
                Logger.Log(ex, "", DebugLevel.Error, False)
                dxf.FileClose()
                ShowMessage.CustomBoxMsgs("frmDXFImport_readfileerr", MsgBoxStyle.Exclamation, "3DMacro")
                PrepareControlsForImport(False)
                Return
            End Try
            If Builder IsNot Nothing Then
                Builder.ExPictureBox1.ZoomAll(False, False)
            End If
            dxf.FileClose()
        End If
        ' Reached after a successful import or a failed open; a read error returns earlier and
        ' keeps the form open.
        Me.Dispose()
    End Sub
    Private Sub PrepareControlsForImport(Optional Import As Boolean = True)
        If Import Then
            Label1.Text = Language.GetFromDictionary("frmDXFImport", "frmDXFImport_Msg006")
            ButtonImporta.Enabled = False
            Button2.Enabled = False
            GroupBox1.Enabled = False
            GroupBox2.Enabled = False
            GroupBox3.Enabled = False
        Else
            Label1.Text = Language.GetFromDictionary("frmDXFImport", "frmDXFImport_Msg007")
            ButtonImporta.Enabled = True
            Button2.Enabled = True
            GroupBox1.Enabled = True
            GroupBox2.Enabled = True
            GroupBox3.Enabled = True
        End If
    End Sub
    ''' <summary> Gestione pagina </summary>
    Private Sub Button2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button2.Click
        Me.Dispose()

    End Sub

    ''' <summary>
    ''' Reads the largest X and Y of the lines. If either is above limit, the user is asked whether
    ''' to go on, and only a No answer returns False. For example, with limit 10000 the message
    ''' shows 100 m, and a maxX of 12000 triggers the prompt.
    ''' </summary>
    Private Function CheckDXFPosition(refCollection As TDBReferenceLineCollection, limit As Single) As Boolean
        Dim maxX As Single
        Dim maxY As Single
        refCollection.GetMaxCoordinate(maxX, maxY)

        If maxX > limit OrElse maxY > limit Then
            Dim msg = Language.GetFromDictionary("frmDXFImport", "frmDXFImport_Msg008") & (limit / 100).ToString() & " m " & Language.GetFromDictionary("frmDXFImport", "frmDXFImport_Msg009")
            ' Yes and No buttons with a critical icon; any answer other than No lets the import go
            ' ahead.
            Dim style As Integer = vbYesNo + vbCritical
            Dim title As String = "3DMacro"
            Dim result = ShowMessage.ShowMsg(msg, style, title, False, False, -1)

            If (result = MsgBoxResult.No) Then
                Return False
            End If
        End If

        Return True

    End Function

End Class
