' Sets the visible captions of this form's group boxes, labels, tab pages, toolbar button and
' title bar from the lang3dm dictionary, so the text shown follows whatever language that
' dictionary currently holds. The form derives from ThemeManagementUI.FormBase. Its one method
' here first reads the Geo model from rA, then performs a fixed run of dictionary lookups. Each
' lookup uses the same four-part key: form name, element name, property name and the section
' "Controls". Each line writes to a control field, so the method must run after the designer has
' created the controls, or it fails with a null reference.
Partial Public Class frmDettaglioVerificaGeoA
    Inherits ThemeManagementUI.FormBase

    ''' <summary>
    ''' Each assignment replaces the control's Text with whatever the dictionary returns for its
    ''' key, with no fallback to the designer caption in this method. Running it again, for instance
    ''' after the dictionary's language has changed, just rewrites the same captions. That makes
    ''' repeated calls harmless.
    ''' </summary>
    Private Sub InitDictionary()

        ' The Geo third-party model is looked up before any caption is set. So rA and rA.Model
        ' must already be assigned when this method runs. Otherwise the call throws before any
        ' text changes.
        Dim myModel As _3DMGeoCore.ModelGeo
        myModel = Me.rA.Model.ThirdPartyModels.Find(_3DMCore.Model.ThirdPartyID.Geo)

        'dizionario dei controlli
        Me.GroupBox1.Text = lang3dm.Language.GetFromDictionary("frmDettaglioVerificaGeoA", "GroupBox1", "Text", "Controls")
        ' The assignments follow ordinal string order of the control names, which is why
        ' GroupBox10 through GroupBox13 come before GroupBox2. The order has no effect on the
        ' result, since each line writes a different control and reads nothing another line
        ' writes.
        Me.GroupBox10.Text = lang3dm.Language.GetFromDictionary("frmDettaglioVerificaGeoA", "GroupBox10", "Text", "Controls")
        Me.GroupBox11.Text = lang3dm.Language.GetFromDictionary("frmDettaglioVerificaGeoA", "GroupBox11", "Text", "Controls")
        Me.GroupBox12.Text = lang3dm.Language.GetFromDictionary("frmDettaglioVerificaGeoA", "GroupBox12", "Text", "Controls")
        Me.GroupBox13.Text = lang3dm.Language.GetFromDictionary("frmDettaglioVerificaGeoA", "GroupBox13", "Text", "Controls")
        Me.GroupBox2.Text = lang3dm.Language.GetFromDictionary("frmDettaglioVerificaGeoA", "GroupBox2", "Text", "Controls")
        Me.GroupBox3.Text = lang3dm.Language.GetFromDictionary("frmDettaglioVerificaGeoA", "GroupBox3", "Text", "Controls")
        Me.GroupBox4.Text = lang3dm.Language.GetFromDictionary("frmDettaglioVerificaGeoA", "GroupBox4", "Text", "Controls")
        Me.GroupBox5.Text = lang3dm.Language.GetFromDictionary("frmDettaglioVerificaGeoA", "GroupBox5", "Text", "Controls")
        Me.GroupBox6.Text = lang3dm.Language.GetFromDictionary("frmDettaglioVerificaGeoA", "GroupBox6", "Text", "Controls")
        Me.GroupBox7.Text = lang3dm.Language.GetFromDictionary("frmDettaglioVerificaGeoA", "GroupBox7", "Text", "Controls")
        Me.GroupBox8.Text = lang3dm.Language.GetFromDictionary("frmDettaglioVerificaGeoA", "GroupBox8", "Text", "Controls")
        Me.GroupBox9.Text = lang3dm.Language.GetFromDictionary("frmDettaglioVerificaGeoA", "GroupBox9", "Text", "Controls")
        ' Only controls named in this list get a dictionary caption. A name missing from the
        ' sequence, such as Label5, Label20 or Label21, gets no lookup here. Any control with such
        ' a name keeps the Text it was given elsewhere, in every language.
        Me.Label1.Text = lang3dm.Language.GetFromDictionary("frmDettaglioVerificaGeoA", "Label1", "Text", "Controls")
        Me.Label10.Text = lang3dm.Language.GetFromDictionary("frmDettaglioVerificaGeoA", "Label10", "Text", "Controls")
        Me.Label11.Text = lang3dm.Language.GetFromDictionary("frmDettaglioVerificaGeoA", "Label11", "Text", "Controls")
        Me.Label12.Text = lang3dm.Language.GetFromDictionary("frmDettaglioVerificaGeoA", "Label12", "Text", "Controls")
        Me.Label13.Text = lang3dm.Language.GetFromDictionary("frmDettaglioVerificaGeoA", "Label13", "Text", "Controls")
        Me.Label14.Text = lang3dm.Language.GetFromDictionary("frmDettaglioVerificaGeoA", "Label14", "Text", "Controls")
        Me.Label15.Text = lang3dm.Language.GetFromDictionary("frmDettaglioVerificaGeoA", "Label15", "Text", "Controls")
        Me.Label16.Text = lang3dm.Language.GetFromDictionary("frmDettaglioVerificaGeoA", "Label16", "Text", "Controls")
        Me.Label17.Text = lang3dm.Language.GetFromDictionary("frmDettaglioVerificaGeoA", "Label17", "Text", "Controls")
        Me.Label18.Text = lang3dm.Language.GetFromDictionary("frmDettaglioVerificaGeoA", "Label18", "Text", "Controls")
        Me.Label19.Text = lang3dm.Language.GetFromDictionary("frmDettaglioVerificaGeoA", "Label19", "Text", "Controls")
        Me.Label2.Text = lang3dm.Language.GetFromDictionary("frmDettaglioVerificaGeoA", "Label2", "Text", "Controls")
        Me.Label22.Text = lang3dm.Language.GetFromDictionary("frmDettaglioVerificaGeoA", "Label22", "Text", "Controls")
        Me.Label23.Text = lang3dm.Language.GetFromDictionary("frmDettaglioVerificaGeoA", "Label23", "Text", "Controls")
        Me.Label24.Text = lang3dm.Language.GetFromDictionary("frmDettaglioVerificaGeoA", "Label24", "Text", "Controls")
        Me.Label25.Text = lang3dm.Language.GetFromDictionary("frmDettaglioVerificaGeoA", "Label25", "Text", "Controls")
        Me.Label26.Text = lang3dm.Language.GetFromDictionary("frmDettaglioVerificaGeoA", "Label26", "Text", "Controls")
        Me.Label27.Text = lang3dm.Language.GetFromDictionary("frmDettaglioVerificaGeoA", "Label27", "Text", "Controls")
        Me.Label28.Text = lang3dm.Language.GetFromDictionary("frmDettaglioVerificaGeoA", "Label28", "Text", "Controls")
        Me.Label29.Text = lang3dm.Language.GetFromDictionary("frmDettaglioVerificaGeoA", "Label29", "Text", "Controls")
        Me.Label3.Text = lang3dm.Language.GetFromDictionary("frmDettaglioVerificaGeoA", "Label3", "Text", "Controls")
        Me.Label30.Text = lang3dm.Language.GetFromDictionary("frmDettaglioVerificaGeoA", "Label30", "Text", "Controls")
        Me.Label31.Text = lang3dm.Language.GetFromDictionary("frmDettaglioVerificaGeoA", "Label31", "Text", "Controls")
        Me.Label32.Text = lang3dm.Language.GetFromDictionary("frmDettaglioVerificaGeoA", "Label32", "Text", "Controls")
        Me.Label33.Text = lang3dm.Language.GetFromDictionary("frmDettaglioVerificaGeoA", "Label33", "Text", "Controls")
        Me.Label34.Text = lang3dm.Language.GetFromDictionary("frmDettaglioVerificaGeoA", "Label34", "Text", "Controls")
        Me.Label35.Text = lang3dm.Language.GetFromDictionary("frmDettaglioVerificaGeoA", "Label35", "Text", "Controls")
        Me.Label36.Text = lang3dm.Language.GetFromDictionary("frmDettaglioVerificaGeoA", "Label36", "Text", "Controls")
        Me.Label37.Text = lang3dm.Language.GetFromDictionary("frmDettaglioVerificaGeoA", "Label37", "Text", "Controls")
        Me.Label38.Text = lang3dm.Language.GetFromDictionary("frmDettaglioVerificaGeoA", "Label38", "Text", "Controls")
        Me.Label39.Text = lang3dm.Language.GetFromDictionary("frmDettaglioVerificaGeoA", "Label39", "Text", "Controls")
        ' Label4 sits between Label39 and Label40 for the same string-ordering reason as the group
        ' boxes above. Keep new lines in that order so missing entries are easy to spot.
        Me.Label4.Text = lang3dm.Language.GetFromDictionary("frmDettaglioVerificaGeoA", "Label4", "Text", "Controls")
        Me.Label40.Text = lang3dm.Language.GetFromDictionary("frmDettaglioVerificaGeoA", "Label40", "Text", "Controls")
        Me.Label41.Text = lang3dm.Language.GetFromDictionary("frmDettaglioVerificaGeoA", "Label41", "Text", "Controls")
        Me.Label42.Text = lang3dm.Language.GetFromDictionary("frmDettaglioVerificaGeoA", "Label42", "Text", "Controls")
        Me.Label43.Text = lang3dm.Language.GetFromDictionary("frmDettaglioVerificaGeoA", "Label43", "Text", "Controls")
        Me.Label44.Text = lang3dm.Language.GetFromDictionary("frmDettaglioVerificaGeoA", "Label44", "Text", "Controls")
        Me.Label45.Text = lang3dm.Language.GetFromDictionary("frmDettaglioVerificaGeoA", "Label45", "Text", "Controls")
        Me.Label46.Text = lang3dm.Language.GetFromDictionary("frmDettaglioVerificaGeoA", "Label46", "Text", "Controls")
        Me.Label47.Text = lang3dm.Language.GetFromDictionary("frmDettaglioVerificaGeoA", "Label47", "Text", "Controls")
        Me.Label48.Text = lang3dm.Language.GetFromDictionary("frmDettaglioVerificaGeoA", "Label48", "Text", "Controls")
        Me.Label49.Text = lang3dm.Language.GetFromDictionary("frmDettaglioVerificaGeoA", "Label49", "Text", "Controls")
        Me.Label50.Text = lang3dm.Language.GetFromDictionary("frmDettaglioVerificaGeoA", "Label50", "Text", "Controls")
        Me.Label51.Text = lang3dm.Language.GetFromDictionary("frmDettaglioVerificaGeoA", "Label51", "Text", "Controls")
        Me.Label52.Text = lang3dm.Language.GetFromDictionary("frmDettaglioVerificaGeoA", "Label52", "Text", "Controls")
        Me.Label53.Text = lang3dm.Language.GetFromDictionary("frmDettaglioVerificaGeoA", "Label53", "Text", "Controls")
        Me.Label54.Text = lang3dm.Language.GetFromDictionary("frmDettaglioVerificaGeoA", "Label54", "Text", "Controls")
        Me.Label55.Text = lang3dm.Language.GetFromDictionary("frmDettaglioVerificaGeoA", "Label55", "Text", "Controls")
        Me.Label56.Text = lang3dm.Language.GetFromDictionary("frmDettaglioVerificaGeoA", "Label56", "Text", "Controls")
        Me.Label57.Text = lang3dm.Language.GetFromDictionary("frmDettaglioVerificaGeoA", "Label57", "Text", "Controls")
        Me.Label58.Text = lang3dm.Language.GetFromDictionary("frmDettaglioVerificaGeoA", "Label58", "Text", "Controls")
        Me.Label59.Text = lang3dm.Language.GetFromDictionary("frmDettaglioVerificaGeoA", "Label59", "Text", "Controls")
        Me.Label6.Text = lang3dm.Language.GetFromDictionary("frmDettaglioVerificaGeoA", "Label6", "Text", "Controls")
        Me.Label60.Text = lang3dm.Language.GetFromDictionary("frmDettaglioVerificaGeoA", "Label60", "Text", "Controls")
        Me.Label61.Text = lang3dm.Language.GetFromDictionary("frmDettaglioVerificaGeoA", "Label61", "Text", "Controls")
        Me.Label62.Text = lang3dm.Language.GetFromDictionary("frmDettaglioVerificaGeoA", "Label62", "Text", "Controls")
        Me.Label63.Text = lang3dm.Language.GetFromDictionary("frmDettaglioVerificaGeoA", "Label63", "Text", "Controls")
        ' The jump from Label63 to Label68, and the absence of Label69, follow the same rule. A
        ' label added to the form needs a new line here and a matching dictionary entry, or it
        ' shows its designer text whatever the language.
        Me.Label68.Text = lang3dm.Language.GetFromDictionary("frmDettaglioVerificaGeoA", "Label68", "Text", "Controls")
        Me.Label7.Text = lang3dm.Language.GetFromDictionary("frmDettaglioVerificaGeoA", "Label7", "Text", "Controls")
        Me.Label70.Text = lang3dm.Language.GetFromDictionary("frmDettaglioVerificaGeoA", "Label70", "Text", "Controls")
        Me.Label71.Text = lang3dm.Language.GetFromDictionary("frmDettaglioVerificaGeoA", "Label71", "Text", "Controls")
        Me.Label72.Text = lang3dm.Language.GetFromDictionary("frmDettaglioVerificaGeoA", "Label72", "Text", "Controls")
        Me.Label8.Text = lang3dm.Language.GetFromDictionary("frmDettaglioVerificaGeoA", "Label8", "Text", "Controls")
        Me.Label9.Text = lang3dm.Language.GetFromDictionary("frmDettaglioVerificaGeoA", "Label9", "Text", "Controls")
        ' From here the element names are descriptive rather than numbered, but the lookup works
        ' the same way. The second argument is the dictionary entry name, and it must match the
        ' control's name, not its caption.
        Me.LabelAttr.Text = lang3dm.Language.GetFromDictionary("frmDettaglioVerificaGeoA", "LabelAttr", "Text", "Controls")
        Me.LabelAttrCD.Text = lang3dm.Language.GetFromDictionary("frmDettaglioVerificaGeoA", "LabelAttrCD", "Text", "Controls")
        Me.LabelAttrCND.Text = lang3dm.Language.GetFromDictionary("frmDettaglioVerificaGeoA", "LabelAttrCND", "Text", "Controls")
        ' The CD and CND labels are separate controls with separate dictionary entries, so each
        ' one has to be translated on its own.
        Me.LabelCoesioneCD1.Text = lang3dm.Language.GetFromDictionary("frmDettaglioVerificaGeoA", "LabelCoesioneCD1", "Text", "Controls")
        Me.LabelCoesioneCND1.Text = lang3dm.Language.GetFromDictionary("frmDettaglioVerificaGeoA", "LabelCoesioneCND1", "Text", "Controls")
        Me.LabelCoesioneCND2.Text = lang3dm.Language.GetFromDictionary("frmDettaglioVerificaGeoA", "LabelCoesioneCND2", "Text", "Controls")
        Me.LabelMinore.Text = lang3dm.Language.GetFromDictionary("frmDettaglioVerificaGeoA", "LabelMinore", "Text", "Controls")
        Me.LabelMinore2.Text = lang3dm.Language.GetFromDictionary("frmDettaglioVerificaGeoA", "LabelMinore2", "Text", "Controls")
        Me.LabelTipoRottura.Text = lang3dm.Language.GetFromDictionary("frmDettaglioVerificaGeoA", "LabelTipoRottura", "Text", "Controls")
        ' Only TabPage1 and TabPage3 are captioned here. A tab page with any other name is left
        ' untouched by this method.
        Me.TabPage1.Text = lang3dm.Language.GetFromDictionary("frmDettaglioVerificaGeoA", "TabPage1", "Text", "Controls")
        Me.TabPage3.Text = lang3dm.Language.GetFromDictionary("frmDettaglioVerificaGeoA", "TabPage3", "Text", "Controls")
        ' The form's own title bar is looked up with the element name "Text" rather than a control
        ' name. So the window caption sits in the dictionary under that key, in the same
        ' "Controls" section as the control entries.
        Me.Text = lang3dm.Language.GetFromDictionary("frmDettaglioVerificaGeoA", "Text", "Text", "Controls")
        ' Only the button's Text is set here. Any other string property it has, such as a tooltip,
        ' is not assigned by this method and keeps whatever value it already had.
        Me.ToolStripButton6.Text = lang3dm.Language.GetFromDictionary("frmDettaglioVerificaGeoA", "ToolStripButton6", "Text", "Controls")
    End Sub

End Class
