Imports _3DMCore
Imports BaseLyr

' The members of the coordinate panel that the plan editor calls: the values
' the drawing tools take (GetProperties), the slab-texture and alignment strips, the reinforcement
' and opening pages.
Partial Public Class CoordinateContainerControl2
    Inherits UserControl

    ''' <summary>
    ''' What the element being drawn takes from the panel, in the order ModelDesigner.TryAddElement
    ''' reads it: (0) the format of the first input (for a point displacement the load condition,
    ''' for a reinforcement or damage region its overriding features) and (1) the line plumbing (the
    ''' column plumbing for columns, the texture for slabs, the value for a point displacement).
    ''' </summary>
    Public Function GetProperties() As Object()
        Dim format As Object = CFormatInput1.GetFormat()
        Dim second As Object = PlumbingLine
        If utility IsNot Nothing Then
            Select Case utility.modeOfUseCurrent
                Case ModeOfUseEnum.DesignColumn
                    second = PlumbingColumn
                Case ModeOfUseEnum.DesignSolaioPoligonale, ModeOfUseEnum.DesignSolaioRect
                    second = TextureType
                Case ModeOfUseEnum.DesignPointDisp
                    format = ComboBox1.SelectedItem
                    second = UnitsControl1.GetValue()
                Case ModeOfUseEnum.DesignReinforcementDamage
                    format = PanelOverridingFeatures_
            End Select
        End If
        Return New Object() {format, second}
    End Function

    ''' <summary>
    ''' Checks the slab-strip button of the texture type (one of the five; any other type leaves
    ''' the buttons as they are).
    ''' </summary>
    Public Sub ShowTexture(ByVal tt As FloorTexture.TextureTypes)
        Dim b As ToolStripButton = Nothing
        Select Case tt
            Case FloorTexture.TextureTypes.Single02 : b = ToolStripButtonAllineamentoSolaioX
            Case FloorTexture.TextureTypes.Single13 : b = ToolStripButtonAllineamentoSolaioY
            Case FloorTexture.TextureTypes.Uniform02 : b = ToolStripButtonAllineamentoDoppioX
            Case FloorTexture.TextureTypes.Uniform13 : b = ToolStripButtonAllineamentoDoppioY
            Case FloorTexture.TextureTypes.Custom : b = ToolStripButtonOrdituraCustom
        End Select
        If b IsNot Nothing Then ToolStripButtonSelect(b)
    End Sub

    Public Sub ShowTexture(ByVal fl As SimpleBody)
        ShowTexture(fl.Texture.Type)
    End Sub

    ''' <summary>
    ''' The texture the selected slabs share; with mixed textures no button is checked.
    ''' </summary>
    Public Sub ShowTextures(ByVal objs As List(Of Object))
        If objs Is Nothing OrElse objs.Count = 0 Then Exit Sub
        Dim tt As FloorTexture.TextureTypes = CType(objs.First, SimpleBody).Texture.Type
        For Each o As Object In objs
            If CType(o, SimpleBody).Texture.Type <> tt Then
                For Each tsi As ToolStripItem In ToolStripAllineamentiSolaio.Items
                    If TypeOf tsi Is ToolStripButton Then CType(tsi, ToolStripButton).Checked = False
                Next
                Exit Sub
            End If
        Next
        ShowTexture(tt)
    End Sub

    ''' <summary>
    ''' The alignment page is shown while at least one of its strips (beam, column, slab) is.
    ''' </summary>
    Public Sub ShowEditAllineamenti(ByVal fr As Boolean, ByVal cl As Boolean, ByVal fl As Boolean)
        EditAllineamenti.Visible = (fr Or cl Or fl)
    End Sub

    Public Sub ShowEditAllineamenti()
        ShowEditAllineamenti(ToolStripAllineamentiTrave.Visible, ToolStripAllineamentiPilastro.Visible, ToolStripAllineamentiSolaio.Visible)
    End Sub

    ''' <summary>
    ''' Shows or hides every page of the panel below the format input.
    ''' </summary>
    Public Sub ShowAllControls(ByVal show As Boolean)
        EditPanel.Visible = show
        EditSimpleBody.Visible = show
        EditRinforzi.Visible = show
        EditAllineamenti.Visible = show
        EditPointDisp.Visible = show
    End Sub

    ''' <summary>
    ''' The reinforcement page for a reinforcement or damage region: with region Nothing (a new
    ''' region being drawn) the page edits a new set of overriding features, which the region takes
    ''' when it is drawn; otherwise the region's own.
    ''' </summary>
    Public Sub SetControlsForReinforcement(ByVal region As Object)
        Dim r As TDBGeometryRegion = CType(region, TDBGeometryRegion)
        If r IsNot Nothing AndAlso r.OverridingFeatures IsNot Nothing Then
            PanelOverridingFeatures_ = r.OverridingFeatures
        Else
            PanelOverridingFeatures_ = New PanelOverridingFeatures(model)
        End If
        EditAllineamenti.Visible = False
        ShowModifingFeatures(True, False)
        ReinforcementToolUserControl1.Init(model, PanelOverridingFeatures_, r Is Nothing, r, utility._frm, r IsNot Nothing AndAlso r.IsArch())
    End Sub

    ''' <summary>
    ''' An opening has no alignment or reinforcement: only its format stays in the panel.
    ''' </summary>
    Public Sub SetControlsForOpening(ByVal region As Object)
        SetFormatForObjects(New List(Of Object) From {region})
        EditAllineamenti.Visible = False
        ShowModifingFeatures(False, False)
    End Sub

    ''' <summary>
    ''' The reinforcement page changed the overriding features: the plan shows them at once.
    ''' </summary>
    Public Sub ChangeInReinfDamageArea()
        If utility IsNot Nothing Then utility.UpdatePictureBox()
    End Sub
End Class
