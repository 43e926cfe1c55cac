' Builds the model's default texture library and its three built-in material type templates,
' reports the analysis time of the result step currently selected, and handles small model chores:
' deleting saved files, destroying elements, applying property-list edits and raising the block
' level. Each texture file is read from the application data folder, and the embedded tex_concrete
' resource replaces any file that fails to load. A shared failure counter feeds one summary
' message, shown after all loads finish. Both block-level setters run strip updating and
' strip-link processing before they change BlockLevel, then set MustProcessSections and queue a UI
' order.
Imports BaseLyr
Imports BaseLyr.UtilBase
Imports System.Drawing
Imports _3DMCore.My.Resources
Imports ThemeManagementUI.ShowMessage
Imports lang3dm.Language

Partial Public Class Model

#Region "MATERIALI TYPES e TEXTURES"
    ''' <summary>
    ''' Assigns new TextureRefCollection and SimpleMaterialTypeCollection objects, so calling it
    ''' again replaces all earlier textures and material types rather than adding to them.
    ''' </summary>
    Public Sub CreateMaterialLibrary()
        ' Counts every failed file load in this method, including the four field loads further
        ' down. Those reread tex_6, tex_forati, tex_5 and tex_7, so a single missing tex_6.jpg
        ' fails twice and leaves this at 2, which selects the plural message.
        Dim nMissingTextures As Integer = 0
        Dim img1 As Bitmap
        Try
            ' Any exception from the Bitmap constructor, such as a missing or unreadable file, is
            ' logged and replaced by the embedded concrete texture, so each variable always holds
            ' a bitmap before the library is built.
            img1 = New Bitmap(BaseMain.ApplicationDataFolder & "res\textures\tex_1.jpg")
        Catch exc As Exception
            Logger.Log(exc)
            nMissingTextures = nMissingTextures + 1
            img1 = tex_concrete
        End Try

        Dim img2 As Bitmap
        Try
            img2 = New Bitmap(BaseMain.ApplicationDataFolder & "res\textures\tex_2.jpg")
        Catch exc As Exception
            Logger.Log(exc)
            nMissingTextures = nMissingTextures + 1
            img2 = tex_concrete
        End Try

        Dim img3 As Bitmap
        Try
            img3 = New Bitmap(BaseMain.ApplicationDataFolder & "res\textures\tex_3.jpg")
        Catch exc As Exception
            Logger.Log(exc)
            nMissingTextures = nMissingTextures + 1
            img3 = tex_concrete
        End Try

        Dim img4 As Bitmap
        Try
            img4 = New Bitmap(BaseMain.ApplicationDataFolder & "res\textures\tex_4.jpg")
        Catch exc As Exception
            Logger.Log(exc)
            nMissingTextures = nMissingTextures + 1
            img4 = tex_concrete
        End Try

        Dim img5 As Bitmap
        Try
            img5 = New Bitmap(BaseMain.ApplicationDataFolder & "res\textures\tex_5.jpg")
        Catch exc As Exception
            Logger.Log(exc)
            nMissingTextures = nMissingTextures + 1
            img5 = tex_concrete
        End Try

        Dim img6 As Bitmap
        Try
            img6 = New Bitmap(BaseMain.ApplicationDataFolder & "res\textures\tex_6.jpg")
        Catch exc As Exception
            Logger.Log(exc)
            nMissingTextures = nMissingTextures + 1
            img6 = tex_concrete
        End Try

        Dim img7 As Bitmap
        Try
            img7 = New Bitmap(BaseMain.ApplicationDataFolder & "res\textures\tex_7.jpg")
        Catch exc As Exception
            Logger.Log(exc)
            nMissingTextures = nMissingTextures + 1
            img7 = tex_concrete
        End Try

        ' Variable numbers do not follow file order: img11 to img13 hold named textures, and img8
        ' to img10, img14 and img15 hold tex_21 to tex_25. The Add calls below alone decide which
        ' bitmap goes into which library entry.
        Dim img11 As Bitmap
        Try
            img11 = New Bitmap(BaseMain.ApplicationDataFolder & "res\textures\tex_mattoni_semipieni.jpg")
        Catch exc As Exception
            Logger.Log(exc)
            nMissingTextures = nMissingTextures + 1
            img11 = tex_concrete
        End Try

        Dim img12 As Bitmap
        Try
            img12 = New Bitmap(BaseMain.ApplicationDataFolder & "res\textures\tex_conci_pietra_tenera.jpg")
        Catch exc As Exception
            Logger.Log(exc)
            nMissingTextures = nMissingTextures + 1
            img12 = tex_concrete
        End Try

        Dim img13 As Bitmap
        Try
            img13 = New Bitmap(BaseMain.ApplicationDataFolder & "res\textures\tex_forati.jpg")
        Catch exc As Exception
            Logger.Log(exc)
            nMissingTextures = nMissingTextures + 1
            img13 = tex_concrete
        End Try

        Dim img8 As Bitmap
        Try
            img8 = New Bitmap(BaseMain.ApplicationDataFolder & "res\textures\tex_21.jpg")
        Catch exc As Exception
            Logger.Log(exc)
            nMissingTextures = nMissingTextures + 1
            img8 = tex_concrete
        End Try

        Dim img9 As Bitmap
        Try
            img9 = New Bitmap(BaseMain.ApplicationDataFolder & "res\textures\tex_22.jpg")
        Catch exc As Exception
            Logger.Log(exc)
            nMissingTextures = nMissingTextures + 1
            img9 = tex_concrete
        End Try

        Dim img10 As Bitmap
        Try
            img10 = New Bitmap(BaseMain.ApplicationDataFolder & "res\textures\tex_23.jpg")
        Catch exc As Exception
            Logger.Log(exc)
            nMissingTextures = nMissingTextures + 1
            img10 = tex_concrete
        End Try

        Dim img14 As Bitmap
        Try
            img14 = New Bitmap(BaseMain.ApplicationDataFolder & "res\textures\tex_24.jpg")
        Catch exc As Exception
            Logger.Log(exc)
            nMissingTextures = nMissingTextures + 1
            img14 = tex_concrete
        End Try

        Dim img15 As Bitmap
        Try
            img15 = New Bitmap(BaseMain.ApplicationDataFolder & "res\textures\tex_25.jpg")
        Catch exc As Exception
            Logger.Log(exc)
            nMissingTextures = nMissingTextures + 1
            img15 = tex_concrete
        End Try

        ' The last TextureRef argument is UserTextures.Count, read before each Add, so it equals
        ' the entry's position: 0 for the first entry, 1 for the second and so on. Inserting or
        ' reordering a line shifts the index of every entry after it.
        UserTextures = New TextureRefCollection
        UserTextures.Add(New TextureRef(GetFromDictionary("Model", "Model_Msg222") & "1", GetFromDictionary("Model", "Model_Msg055"), img1, 150, 150, UserTextures.Count))
        ' The second entry uses img15 (tex_25.jpg) and the seventh uses img2, so the numeric
        ' suffix in each name does not match the variable number.
        UserTextures.Add(New TextureRef(GetFromDictionary("Model", "Model_Msg222") & "2", GetFromDictionary("Model", "Model_Msg056"), img15, 75, 75, UserTextures.Count))
        UserTextures.Add(New TextureRef(GetFromDictionary("Model", "Model_Msg222") & "3", GetFromDictionary("Model", "Model_Msg057"), img3, 450, 450, UserTextures.Count))
        UserTextures.Add(New TextureRef(GetFromDictionary("Model", "Model_Msg222") & "4", GetFromDictionary("Model", "Model_Msg058"), img4, 150, 150, UserTextures.Count))
        UserTextures.Add(New TextureRef(GetFromDictionary("Model", "Model_Msg222") & "5", GetFromDictionary("Model", "Model_Msg059"), img12, 150, 150, UserTextures.Count))
        UserTextures.Add(New TextureRef(GetFromDictionary("Model", "Model_Msg222") & "6", GetFromDictionary("Model", "Model_Msg060"), img14, 300, 300, UserTextures.Count))
        UserTextures.Add(New TextureRef(GetFromDictionary("Model", "Model_Msg222") & "7", GetFromDictionary("Model", "Model_Msg061"), img2, 150, 150, UserTextures.Count))
        UserTextures.Add(New TextureRef(GetFromDictionary("Model", "Model_Msg062"), GetFromDictionary("Model", "Model_Msg063"), img5, 150, 150, UserTextures.Count))
        ' Names for this group join the Model_Msg223 text with suffixes "1" to "5", just as the
        ' group above joins Model_Msg222 with "1" to "7".
        UserTextures.Add(New TextureRef(GetFromDictionary("Model", "Model_Msg223") & "1", GetFromDictionary("Model", "Model_Msg064"), img6, 160, 160, UserTextures.Count))
        UserTextures.Add(New TextureRef(GetFromDictionary("Model", "Model_Msg223") & "2", GetFromDictionary("Model", "Model_Msg065"), img11, 160, 160, UserTextures.Count))
        UserTextures.Add(New TextureRef(GetFromDictionary("Model", "Model_Msg223") & "3", GetFromDictionary("Model", "Model_Msg066"), img8, 100, 100, UserTextures.Count))
        UserTextures.Add(New TextureRef(GetFromDictionary("Model", "Model_Msg223") & "4", GetFromDictionary("Model", "Model_Msg067"), img9, 300, 300, UserTextures.Count))
        UserTextures.Add(New TextureRef(GetFromDictionary("Model", "Model_Msg223") & "5", GetFromDictionary("Model", "Model_Msg068"), img10, 300, 300, UserTextures.Count))
        UserTextures.Add(New TextureRef(GetFromDictionary("Model", "Model_Msg069"), GetFromDictionary("Model", "Model_Msg070"), img7, 120, 120, UserTextures.Count))
        UserTextures.Add(New TextureRef(GetFromDictionary("Model", "Model_Msg071"), GetFromDictionary("Model", "Model_Msg072"), img13, 120, 120, UserTextures.Count))
        ' The last shared entry takes tex_concrete straight from resources, so it never counts as
        ' a missing texture. Its label and description use the same dictionary key.
        UserTextures.Add(New TextureRef(GetFromDictionary("Model", "Model_Msg073"), GetFromDictionary("Model", "Model_Msg073"), tex_concrete, 300, 150, UserTextures.Count))
        ' The 16 shared entries above hold indices 0 to 15, so these extra entries, added only
        ' when UserInfo.OneOfUs is true, get indices 16 to 22. Their names and descriptions are
        ' literal strings, not dictionary lookups.
        If UserInfo.OneOfUs Then
            UserTextures.Add(New TextureRef("CLT1", "Cross Laminated Timber", tex_wood, 300, 150, UserTextures.Count))
            UserTextures.Add(New TextureRef("CLT2", "Cross Laminated Timber", tex_Legno_r, 300, 150, UserTextures.Count))
            UserTextures.Add(New TextureRef("CLT3", "Cross Laminated Timber", tex_Legno_r, 1200, 600, UserTextures.Count))
            UserTextures.Add(New TextureRef("CLT4", "Cross Laminated Timber", tex_Legno2_r, 300, 150, UserTextures.Count))
            UserTextures.Add(New TextureRef("CLT5", "Cross Laminated Timber", tex_Legno2_r, 1200, 600, UserTextures.Count))
            UserTextures.Add(New TextureRef("CLT6_Sam", "Cross Laminated Timber", tex_Legno3_r, 300, 150, UserTextures.Count))
            UserTextures.Add(New TextureRef("CLT7_Sam", "Cross Laminated Timber", tex_Legno3_r, 1200, 600, UserTextures.Count))
        End If

        ' These four fields reread files already loaded above, and each New Bitmap creates a
        ' separate instance. A failure here adds to the same counter and falls back to
        ' tex_concrete in the same way.
        Try
            imgPieni = New Bitmap(BaseMain.ApplicationDataFolder & "res\textures\tex_6.jpg")
        Catch exc As Exception
            Logger.Log(exc)
            nMissingTextures = nMissingTextures + 1
            imgPieni = tex_concrete
        End Try
        Try
            imgForati = New Bitmap(BaseMain.ApplicationDataFolder & "res\textures\tex_forati.jpg")
        Catch exc As Exception
            Logger.Log(exc)
            nMissingTextures = nMissingTextures + 1
            imgForati = tex_concrete
        End Try
        Try
            imgPietre = New Bitmap(BaseMain.ApplicationDataFolder & "res\textures\tex_5.jpg")
        Catch exc As Exception
            Logger.Log(exc)
            nMissingTextures = nMissingTextures + 1
            imgPietre = tex_concrete
        End Try
        Try
            imgCalcestruzzo = New Bitmap(BaseMain.ApplicationDataFolder & "res\textures\tex_7.jpg")
        Catch exc As Exception
            Logger.Log(exc)
            nMissingTextures = nMissingTextures + 1
            imgCalcestruzzo = tex_concrete
        End Try

        ' imgCAM comes only from resources, so it cannot raise the missing-texture count.
        imgCAM = tex_cam

        ' One summary message is shown after all loads. With no failures nothing appears, with
        ' exactly one Model_err1 appears, and with two or more Model_err2 appears with the count
        ' passed as an argument.
        If nMissingTextures = 1 Then CustomBoxMsgs("Model_err1", MsgBoxStyle.Exclamation, "3DMacro")
        If nMissingTextures > 1 Then CustomBoxMsgs("Model_err2", MsgBoxStyle.Exclamation, "3DMacro", nMissingTextures)

        ' Each template is created, filled through AddProp calls, added to MaterialTypes and then
        ' stored in its own field (MatTypeLinearElastic, MatTypeElastoPlastic, MatTypeCoulomb) so
        ' other code can reach it directly. The first constructor arguments 0, 1 and 2 match the
        ' order in which the templates are added.
        MaterialTypes = New SimpleMaterialTypeCollection
        Dim MatTmp As SimpleMaterialType
        MatTmp = New SimpleMaterialType(0, GetFromDictionary("Model", "Model_Msg079"), SimpleMaterialType.MaterialTypeCode.LinearElastic, "Elastic", 4, 0)
        ' Properties that share a key, such as the two "Mod" entries, differ only in the last
        ' argument, 0 or 1. Properties that appear once pass -1.
        MatTmp.AddProp(GetFromDictionary("Model", "Model_Msg080"), "Mod", 200.0F, SimpleMaterialType.AcceptanceCheck.Positive, 0)
        MatTmp.AddProp(GetFromDictionary("Model", "Model_Msg081"), "Mod", 200.0F, SimpleMaterialType.AcceptanceCheck.Positive, 1)
        MatTmp.AddProp(GetFromDictionary("Model", "Model_Msg082"), "w", 0.00002F, SimpleMaterialType.AcceptanceCheck.PositiveOrZero, -1)
        MatTmp.AddProp(GetFromDictionary("Model", "Model_Msg083"), "Mass", 0.00000002F, SimpleMaterialType.AcceptanceCheck.PositiveOrZero, -1)
        MaterialTypes.Add(MatTmp)
        MatTypeLinearElastic = MatTmp
        ' The elasto-plastic template pairs each of Mod, Rest, Resc, urt and urc as indices 0 and
        ' 1. Rest and urt defaults are positive and Resc and urc defaults are negative, each
        ' checked with a matching Positive or Negative acceptance rule.
        MatTmp = New SimpleMaterialType(1, GetFromDictionary("Model", "Model_Msg224"), SimpleMaterialType.MaterialTypeCode.ElastoPlastic, GetFromDictionary("Model", "Model_Msg084"), 17, 2)
        MatTmp.AddProp(GetFromDictionary("Model", "Model_Msg085"), "Mod", 200.0F, SimpleMaterialType.AcceptanceCheck.Positive, 0)
        MatTmp.AddProp(GetFromDictionary("Model", "Model_Msg086"), "Mod", 200.0F, SimpleMaterialType.AcceptanceCheck.Positive, 1)
        MatTmp.AddProp(GetFromDictionary("Model", "Model_Msg087"), "Rest", 0.05F, SimpleMaterialType.AcceptanceCheck.Positive, 0)
        MatTmp.AddProp(GetFromDictionary("Model", "Model_Msg088"), "Rest", 0.05F, SimpleMaterialType.AcceptanceCheck.Positive, 1)
        MatTmp.AddProp(GetFromDictionary("Model", "Model_Msg089"), "Resc", -5.0F, SimpleMaterialType.AcceptanceCheck.Negative, 0)
        MatTmp.AddProp(GetFromDictionary("Model", "Model_Msg090"), "Resc", -5.0F, SimpleMaterialType.AcceptanceCheck.Negative, 1)
        MatTmp.AddProp(GetFromDictionary("Model", "Model_Msg091"), "urt", 0.0000004F, SimpleMaterialType.AcceptanceCheck.Positive, 0)
        MatTmp.AddProp(GetFromDictionary("Model", "Model_Msg092"), "urt", 0.0000004F, SimpleMaterialType.AcceptanceCheck.Positive, 1)
        MatTmp.AddProp(GetFromDictionary("Model", "Model_Msg093"), "urc", -0.00008F, SimpleMaterialType.AcceptanceCheck.Negative, 0)
        MatTmp.AddProp(GetFromDictionary("Model", "Model_Msg094"), "urc", -0.00008F, SimpleMaterialType.AcceptanceCheck.Negative, 1)
        ' These two properties are added through AddPropCombo with default 1.0 and bounds 0 and 1,
        ' unlike the plain AddProp entries. The two AddComboString calls follow them.
        MatTmp.AddPropCombo(GetFromDictionary("Model", "Model_Msg095"), "Unloadt", 1.0F, 0, 1, -1)
        MatTmp.AddPropCombo(GetFromDictionary("Model", "Model_Msg096"), "Unloadc", 1.0F, 0, 1, -1)
        MatTmp.AddComboString(GetFromDictionary("Model", "Model_Msg097"), GetFromDictionary("Model", "Model_Msg098"))
        MatTmp.AddComboString(GetFromDictionary("Model", "Model_Msg099"), GetFromDictionary("Model", "Model_Msg100"))
        ' The default is read from MasonryDefaultLimitRotation when this method runs, so later
        ' changes to that value only affect templates built afterwards.
        MatTmp.AddProp(GetFromDictionary("Model", "Model_Msg101"), "LimitRotation", MasonryDefaultLimitRotation, SimpleMaterialType.AcceptanceCheck.Positive, -1)
        MatTmp.AddProp(GetFromDictionary("Model", "Model_Msg102"), "w", 0.00002F, SimpleMaterialType.AcceptanceCheck.PositiveOrZero, -1)
        MatTmp.AddProp(GetFromDictionary("Model", "Model_Msg103"), "Mass", 0.00000002F, SimpleMaterialType.AcceptanceCheck.PositiveOrZero, -1)

        'aggiunta ht, hc
        MatTmp.AddProp("Incrudimento a trazione", "ht", 0.0000001F, SimpleMaterialType.AcceptanceCheck.Positive, -1)
        ' Like the tension entry above, this label is a literal Italian string rather than a
        ' dictionary lookup, so it is not translated with the rest.
        MatTmp.AddProp("Incrudimento a compressione", "hc", 0.0000001F, SimpleMaterialType.AcceptanceCheck.Positive, -1)
        MaterialTypes.Add(MatTmp)
        MatTypeElastoPlastic = MatTmp

        ' The Coulomb template's name and description are literal strings. Its Mod, c and
        ' dictionary-keyed properties are added in 0 and 1 pairs, like the elasto-plastic ones.
        MatTmp = New SimpleMaterialType(2, "Coulomb", SimpleMaterialType.MaterialTypeCode.Coulomb, "Coulomb", 16, 3)
        MatTmp.AddProp(GetFromDictionary("Model", "Model_Msg104"), "Mod", 200.0F, SimpleMaterialType.AcceptanceCheck.Positive, 0)
        MatTmp.AddProp(GetFromDictionary("Model", "Model_Msg105"), "Mod", 200.0F, SimpleMaterialType.AcceptanceCheck.Positive, 1)
        MatTmp.AddProp(GetFromDictionary("Model", "Model_Msg106"), "c", 2.8F, SimpleMaterialType.AcceptanceCheck.Positive, 0)
        MatTmp.AddProp(GetFromDictionary("Model", "Model_Msg107"), "c", 2.8F, SimpleMaterialType.AcceptanceCheck.Positive, 1)
        MatTmp.AddProp(GetFromDictionary("Model", "Model_Msg108"), GetFromDictionary("Model", "Model_Msg109"), 0.15F, SimpleMaterialType.AcceptanceCheck.Positive, 0)
        MatTmp.AddProp(GetFromDictionary("Model", "Model_Msg110"), GetFromDictionary("Model", "Model_Msg111"), 0.15F, SimpleMaterialType.AcceptanceCheck.Positive, 1)
        ' The "gr" pair defaults to 1.0E+20, the largest default in the library.
        MatTmp.AddProp("Gamma R 1", "gr", 1.0E+20F, SimpleMaterialType.AcceptanceCheck.Positive, 0)
        MatTmp.AddProp("Gamma R 2", "gr", 1.0E+20F, SimpleMaterialType.AcceptanceCheck.Positive, 1)
        MatTmp.AddProp(GetFromDictionary("Model", "Model_Msg112"), "Unload", 0.0F, SimpleMaterialType.AcceptanceCheck.Positive, -1)
        ' The four properties from here on take indices 0 to 3 and all default to -1.0.
        MatTmp.AddProp(GetFromDictionary("Model", "Model_Msg113"), GetFromDictionary("Model", "Model_Msg114"), -1.0F, SimpleMaterialType.AcceptanceCheck.Whatever, 0)
        MatTmp.AddProp(GetFromDictionary("Model", "Model_Msg115"), GetFromDictionary("Model", "Model_Msg116"), -1.0F, SimpleMaterialType.AcceptanceCheck.Positive, 1)
        MatTmp.AddProp(GetFromDictionary("Model", "Model_Msg117"), GetFromDictionary("Model", "Model_Msg118"), -1.0F, SimpleMaterialType.AcceptanceCheck.Positive, 2)
        MatTmp.AddProp("Limite incrudimento a Taglio", "Damage", -1.0F, SimpleMaterialType.AcceptanceCheck.Positive, 3)
        MatTmp.AddProp(GetFromDictionary("Model", "Model_Msg119"), "Mass", 0.00000002F, SimpleMaterialType.AcceptanceCheck.PositiveOrZero, -1)
        MatTmp.AddProp(GetFromDictionary("Model", "Model_Msg120"), "w", 0.00002F, SimpleMaterialType.AcceptanceCheck.PositiveOrZero, -1)
        ' This property has an empty label and key "b", with default 1.0.
        MatTmp.AddProp("", "b", 1.0F, SimpleMaterialType.AcceptanceCheck.Positive, -1)
        MaterialTypes.Add(MatTmp)
        MatTypeCoulomb = MatTmp
    End Sub

    ''' <summary>
    ''' Returns 0 when no analysis or result is current, for initial and static analyses, for any
    ''' type not listed, and after showing Model_err3 for an out-of-range step. Dynamic analyses
    ''' return the stored time at the current step; modal analyses return the one-based mode number.
    ''' </summary>
    Public Function CurrentAnTime() As Single
        If CurrentAn Is Nothing OrElse CurrentAn.An Is Nothing Then Return 0
        Select Case CurrentAn.AnType
            Case anInitial, anStatic
                Return 0
            Case anDynamic, anUserDynamic
                ' The step must be below the number of stored time points. With 10 points, step 3
                ' returns Time.Data(3), while step 10 shows the error and falls through to return
                ' 0. The CType cast throws if Time is not a DataList.
                If CurrentAn.AnRelativeStep < CType(CurrentAn.An.Time, DataList).NumOfData Then
                    Return CurrentAn.An.Time.Data(CurrentAn.AnRelativeStep)
                Else
                    CustomBoxMsgs("Model_err3", MsgBoxStyle.OkOnly, "3DMacro")
                End If
            Case AnalysisType.Modal
                ' For modal results the step must be below NumModes, and the value returned is the
                ' step plus 1, so step 0 reports 1 and step 4 of 5 modes reports 5.
                If CurrentAn.AnRelativeStep < CType(CurrentAn.An, AUModal).NumModes Then
                    Return CType(CurrentAn.AnRelativeStep + 1, Single)
                Else
                    CustomBoxMsgs("Model_err3", MsgBoxStyle.OkOnly, "3DMacro")
                End If
        End Select
        Return 0
    End Function
#End Region
    ''' <summary>
    ''' Deletes the model's .3dp and .3dg files, named after Name, from the given folder, checking
    ''' each one first so a missing file is skipped. A backslash is appended, so path should not end
    ''' with one.
    ''' </summary>
    Public Sub ClearDisk(path As String)
        If FileExists(path & "\" & Name & ".3dp") Then Kill(path & "\" & Name & ".3dp")
        If FileExists(path & "\" & Name & ".3dg") Then Kill(path & "\" & Name & ".3dg")
    End Sub

    ''' <summary>
    ''' Only the element collection's own Destroy runs. The Elements reference itself stays
    ''' assigned.
    ''' </summary>
    Public Sub DestroyModelElements()
        If Elements IsNot Nothing Then Elements.Destroy()
    End Sub


    ''' <summary>
    ''' Applies only the most recently edited row of the list and picks the target property by the
    ''' row's Id. Unknown Ids and Id 1 change nothing.
    ''' </summary>
    Public Sub UpdateFromList(lst As EditableListView)
        If lst.LastModifiedItem Is Nothing Then Exit Sub
        With lst.LastModifiedItem

            Select Case .Id

                Case 1
                Case 2
                    ' The choice index is cast straight to the enum, so the order of choices in
                    ' the list must match the numeric values of BehaviourType, and for Id 6 of
                    ' DirectionType.
                    Behaviour = CType(lst.LastModifiedItem.GetChoiceIndex(), BehaviourType)
                Case 6
                    VerticalDirection = CType(lst.LastModifiedItem.GetChoiceIndex(), DirectionType)

                Case 3
                    Comment = lst.LastModifiedItem.Txt
                Case 4
                    Author = lst.LastModifiedItem.Txt
                Case 5
                    Company = lst.LastModifiedItem.Txt
            End Select
        End With
    End Sub

    Private Sub UpdateDampingPropertiesShow(lst As EditableListView)
    End Sub

    ''' <summary>
    ''' Does nothing when the level is already Results, so repeated calls neither rerun strip
    ''' processing nor queue extra BlockAll orders.
    ''' </summary>
    Public Sub SetBlockResults()
        If BlockLevel <> BlockLevels.Results Then
            PreBlockOperations()
            BlockLevel = BlockLevels.Results
            MustProcessSections = True

            UI.MainUISettings.UIOrders.AddOrder(UIOrders.UIOrdersEnum.BlockAll)
        End If

    End Sub


    ''' <summary>
    ''' Runs unconditionally, unlike SetBlockResults. Each call reruns strip processing and queues
    ''' another BlockGeometry order, and a model at Results is set back to Generated.
    ''' </summary>
    Public Sub SetBlockGenerated()
        PreBlockOperations()
        BlockLevel = BlockLevels.Generated
        MustProcessSections = True
        UI.MainUISettings.UIOrders.AddOrder(UIOrders.UIOrdersEnum.BlockGeometry)
    End Sub
    ''' <summary>
    ''' Called by both setters before BlockLevel changes. Strips are updated first and then their
    ''' links are processed with False.
    ''' </summary>
    Private Sub PreBlockOperations()
        UpdateStrips()
        ProcessStripLinks(False)
    End Sub
End Class
