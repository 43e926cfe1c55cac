' Reads a tagged binary model stream into the model. A loop dispatches on one-byte tags, and most
' blocks follow one layout: a count marker, an integer count, that many items read by each item
' type's own inSerialize, a start-block marker, then the next tag. Some blocks only select shared
' state (the current wall, frame or checker set) that later blocks fill, so the order of blocks in
' the stream matters. Once the preview-image tag ends the loop, a finishing pass re-links cross
' references, repairs or upgrades older data, asks the user about optional additions and refreshes
' derived model state. A marker mismatch or an unknown tag shows an error message and returns
' False.
Imports lang3dm

Imports BaseLyr.BaseMain
Imports System.IO


Imports System.Math
Imports BaseLyr.FileUtilities
Imports BaseLyr
Imports BaseLyr.BinRead
Imports BaseLyr.UtilBase
Imports ThemeManagementUI.ShowMessage

Imports Microsoft.VisualBasic.MsgBoxStyle
Imports Microsoft.VisualBasic.MsgBoxResult
Imports BaseLyr.Vector3F

Partial Public Class ModelSerializer
    Inherits ModelElementSpec

    '−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−
    '                GESTIONE DEL SALVATAGGIO E DEL CAARICAMENTO DEL MODELLO
    '−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−



    ''' <summary>
    ''' gestisce la lettura dei dati dal file
    ''' </summary>
    Private Function inSerialize(ByVal nfile As FileStream) As Boolean
        Dim cCode As Byte
        ' cInteger is reused by every case for the item count read after the count marker; its
        ' value from one block has no meaning in the next.
        Dim cInteger As Integer
        ' i and j are loop counters. The checker block also reuses i as a slot index read from the
        ' stream and j as its item counter, and tags 98 and 99 reset and increment j.
        Dim i, j As Integer
        ' m_eof is set only by the preview-image tag. Every other way out of the read loop is a
        ' jump to err_handl or errEOF, or a raised runtime error.
        Dim m_eof As Boolean = False
        ' wall is the current wall shared across blocks. Tag 14 and the component-by-wall,
        ' kinematics and OOP stress wall-index tags assign it, and the per-wall blocks (traces,
        ' regions, frames, foundations, panels, bodies, restraints, interfaces and so on) read
        ' into it. A selector block must therefore come before the content it governs.
        Dim wall As Surface
        ' fr is the current frame. It is chosen by the frame-index tag and then filled by the
        ' checker and envelope-checker tags that follow.
        Dim fr As Frame
        ' h is the current out-of-plane stress checker set. It is created by the scheme tag, and
        ' the checker tag that follows stores its collections in it.
        Dim h As OOPStressCheckerSet
        ' BeginUpdate stops the tree view from redrawing until a matching EndUpdate. It is called
        ' only when Software equals this enum value.
        If model.Software = BaseMain.SoftwareEnum._3DMacro Then model.TreeView1.BeginUpdate()
        ' The pushset counter is set to zero before any block is read, so the count for this load
        ' starts from zero.
        model.nCCPushsets = 0 'mettere nella struttura dei model
        ' The stream must open with the start-block marker; otherwise the error path runs before
        ' any block is dispatched.
        If GetCode(nfile) <> BDATAFILE_START_BLOCK Then GoTo err_handl

        ' This is the first tag. From here on, each case must leave the next tag in cCode before
        ' the loop repeats, or the same tag would be dispatched again without the stream moving
        ' on.
        cCode = GetCode(nfile)

        ' The loop runs until the preview-image tag sets m_eof. Every other exit leaves through a
        ' GoTo or a raised error, so the finishing pass below runs only after a complete read.
        While Not m_eof
            ' The byte offset taken before dispatch drives the progress display, converted with
            ' CInt because SetString takes an Integer.
            Dim fPos As Long = nfile.Position
            If model.Software = BaseMain.SoftwareEnum._3DMacro Then FormWait.frmWait.SetString("*", CInt(fPos), -1)


            ' Tags are matched both by named EnumBL.BDataTag values and by bare numbers. Select
            ' Case runs only the first matching Case, so a new numeric case must not reuse a value
            ' already handled above it.
            Select Case cCode

                Case EnumBL.BDataTag.BSerialTag
                    ' No marker check follows here. The model header reader and the view-options
                    ' reader below return the next tag themselves, so they consume their own
                    ' closing markers.
                    cCode = inSerializeModel(nfile)
                Case EnumBL.BDataTag.BSerialViewOptions
                    cCode = model.ViewOptions.inSerialize(nfile)
                Case EnumBL.BDataTag.BSerialSavedViews
                    ' Saved views follow the common block layout. AddSavedView creates each view
                    ' on the UI first, and the view then reads its own data into itself.
                    If GetCode(nfile) <> BDATAFILE_COUNT Then GoTo err_handl
                    cInteger = GetInteger(nfile)
                    For i = 1 To cInteger
                        Dim nn = model.UI.AddSavedView()
                        nn.inSerialize(nfile)
                    Next i
                    If GetCode(nfile) <> BDATAFILE_START_BLOCK Then GoTo err_handl

                    cCode = GetCode(nfile)
                Case EnumBL.BDataTag.BSerialUICurrentView
                    ' The current camera is a single record with no count marker; only the
                    ' trailing start-block marker is checked before the next tag.
                    model.UI.Camera.inSerialize(nfile)
                    If GetCode(nfile) <> BDATAFILE_START_BLOCK Then GoTo err_handl
                    cCode = GetCode(nfile)
                Case 20
                    ' Tag 20 items are read into Plane objects built with placeholder arguments.
                    ' This code keeps no reference to them after reading, but every item is still
                    ' consumed so that the closing marker lines up.
                    If GetCode(nfile) <> BDATAFILE_COUNT Then GoTo err_handl
                    cInteger = GetInteger(nfile)
                    For i = 1 To cInteger
                        Dim dd As New Plane("temp", model, 0, False)
                        dd.inSerialize(nfile)
                    Next i

                    If GetCode(nfile) <> BDATAFILE_START_BLOCK Then GoTo err_handl
                    cCode = GetCode(nfile)
                Case 23
                    ' Tag 23 carries only a count. It is read, and nothing else is consumed before
                    ' the closing marker.
                    If GetCode(nfile) <> BDATAFILE_COUNT Then GoTo err_handl
                    cInteger = GetInteger(nfile)
                    If GetCode(nfile) <> BDATAFILE_START_BLOCK Then GoTo err_handl
                    cCode = GetCode(nfile)
                Case 64
                    ' Tag 64 items are read into LimitStateDefinition objects built with zero
                    ' placeholders, and the reader also receives i, the item's position counted
                    ' from 1.
                    If GetCode(nfile) <> BDATAFILE_COUNT Then GoTo err_handl
                    cInteger = GetInteger(nfile)
                    For i = 1 To cInteger
                        Dim ll = New LimitStateDefinition("", 0, 0, 0, 0, 0, 0, model, LimitStateDefinition.OutOfPlaneRoleEnum.DoNotVerify)
                        ll.inSerialize(nfile, i)
                    Next i
                    If GetCode(nfile) <> BDATAFILE_START_BLOCK Then GoTo err_handl
                    cCode = GetCode(nfile)

                Case EnumBL.BDataTag.BSerialXGuides
                    ' For guide lines, BFileCheckAdd runs on the stream before each item. The
                    ' guide line then reads itself and only afterwards is added to XGuideLines,
                    ' with False as the second argument.
                    If GetCode(nfile) <> BDATAFILE_COUNT Then GoTo err_handl
                    cInteger = GetInteger(nfile)
                    For i = 1 To cInteger
                        Dim dd As New TDBGuideLine(model, True, 0, "temp", False, False)
                        BFileCheckAdd(nfile)
                        dd.inSerialize(nfile)
                        model.XGuideLines.Add(dd, False)
                    Next i
                    If GetCode(nfile) <> BDATAFILE_START_BLOCK Then GoTo err_handl
                    cCode = GetCode(nfile)
                Case EnumBL.BDataTag.BSerialYGuides
                    ' Y guide lines repeat the X guide layout exactly, but the items go to
                    ' YGuideLines.
                    If GetCode(nfile) <> BDATAFILE_COUNT Then GoTo err_handl
                    cInteger = GetInteger(nfile)
                    For i = 1 To cInteger
                        Dim dd As New TDBGuideLine(model, True, 0, "temp", False, False)
                        BFileCheckAdd(nfile)
                        dd.inSerialize(nfile)
                        model.YGuideLines.Add(dd, False)
                    Next i

                    If GetCode(nfile) <> BDATAFILE_START_BLOCK Then GoTo err_handl
                    cCode = GetCode(nfile)

                Case EnumBL.BDataTag.BSerialWindSettings 'wind settings
                    ' The count is read, but one WindSettings object is always created and read
                    ' whatever the count is. The new object replaces any settings the model
                    ' already held.
                    If GetCode(nfile) <> BDATAFILE_COUNT Then GoTo err_handl
                    cInteger = GetInteger(nfile)
                    model.WindSettings = New WindSettings(model)
                    model.WindSettings.inSerialize(nfile)
                    If GetCode(nfile) <> BDATAFILE_START_BLOCK Then GoTo err_handl
                    cCode = GetCode(nfile)
                Case EnumBL.BDataTag.BSerialShearChecksOptions 'ShearChecksOptions
                    ' Same single-record pattern as the wind settings: the count is read, then a
                    ' fresh ShearChecksOptions replaces the old one and reads itself.
                    If GetCode(nfile) <> BDATAFILE_COUNT Then GoTo err_handl
                    cInteger = GetInteger(nfile)
                    model.ShearChecksOptions = New ShearChecksOptions
                    model.ShearChecksOptions.inSerialize(nfile)
                    If GetCode(nfile) <> BDATAFILE_START_BLOCK Then GoTo err_handl
                    cCode = GetCode(nfile)
                Case EnumBL.BDataTag.BSerialNodes
                    ' Nodes are read in two passes. First all nodes are created and read. Only
                    ' then are align restraints built, because a node's n1_id and n2_id may name
                    ' nodes that appear later in the block and could not be found earlier.
                    If GetCode(nfile) <> BDATAFILE_COUNT Then GoTo err_handl
                    cInteger = GetInteger(nfile)
                    For i = 1 To cInteger
                        Elements.AddNode.inSerialize(nfile)
                    Next i
                    ' Index i-1 assumes that the nodes just read occupy the first cInteger
                    ' positions of NodeCollection, that is, that the collection held no nodes
                    ' before this block.
                    For i = 1 To cInteger
                        If model.Elements.Nodes.NodeCollection(i - 1).IsAlignRestrained Then
                            Dim ar = New NodeAlignRestraint(model.Finder.FindNode(model.Elements.Nodes.NodeCollection(i - 1).n1_id), model.Finder.FindNode(model.Elements.Nodes.NodeCollection(i - 1).n2_id), model.Elements.Nodes.NodeCollection(i - 1).skipped)
                            model.Elements.Nodes.NodeCollection(i - 1).AlignRestraint = ar
                        End If
                    Next
                    If GetCode(nfile) <> BDATAFILE_START_BLOCK Then GoTo err_handl
                    cCode = GetCode(nfile)
                Case EnumBL.BDataTag.BSerialComputationalNodes
                    ' Computational nodes are created through AddComputationalNode and read in
                    ' place. The links from ordinary nodes are resolved only after all of them
                    ' exist.
                    If GetCode(nfile) <> BDATAFILE_COUNT Then GoTo err_handl
                    cInteger = GetInteger(nfile)
                    For i = 1 To cInteger
                        Elements.AddComputationalNode().inSerialize(nfile)
                    Next i
                    'aggiorna le correlazioni tra i nodi
                    For Each currNode As Node In Elements.Nodes
                        ' Each node with a non-empty id list gets a fresh NodeCollection resolved
                        ' through FindComputationalNode. AddIfNotPresent drops repeats, so ids {4,
                        ' 4, 7} give two entries. Only nodes already loaded are linked, so the
                        ' node block must come before this one in the stream.
                        If currNode.CorrespondingComputationalNodeId IsNot Nothing AndAlso currNode.CorrespondingComputationalNodeId.Count > 0 Then
                            currNode.CorrespondingComputationalNodes = New NodeCollection
                            For lIdx = 0 To currNode.CorrespondingComputationalNodeId.Count - 1
                                currNode.CorrespondingComputationalNodes.AddIfNotPresent(model.Finder.FindComputationalNode(currNode.CorrespondingComputationalNodeId(lIdx)), 1.0F, False)
                            Next
                        End If
                    Next

                    If GetCode(nfile) <> BDATAFILE_START_BLOCK Then GoTo err_handl
                    cCode = GetCode(nfile)

                Case 2
                    ' Tag 2 items are read into SimpleMaterial objects built with placeholders,
                    ' and this code does not keep them.
                    If GetCode(nfile) <> BDATAFILE_COUNT Then GoTo err_handl
                    cInteger = GetInteger(nfile)
                    For i = 1 To cInteger
                        Dim mm = New SimpleMaterial(model, 0, "temp", model.MatTypeLinearElastic, Nothing)
                        mm.inSerialize(nfile)
                    Next i
                    If GetCode(nfile) <> BDATAFILE_START_BLOCK Then GoTo err_handl
                    cCode = GetCode(nfile)
                Case EnumBL.BDataTag.BSerialReinforcementNodesList
                    ' Many template and material lists from here on share one pattern. The object
                    ' is built with "temp" and placeholder values, added to its Elements
                    ' collection first, and then overwritten by its own reader, so it is already
                    ' in the collection while its data is read.
                    If GetCode(nfile) <> BDATAFILE_COUNT Then GoTo err_handl
                    cInteger = GetInteger(nfile)
                    For i = 1 To cInteger
                        Dim rn = New ReinforcementNodeTemplate(model, "temp", ReinforcementNodeTemplate.ReinforcementTypeEnum.None)
                        Elements.ReinforcementNodeTemplates.Add(rn)
                        rn.inSerialize(nfile)
                    Next i
                    If GetCode(nfile) <> BDATAFILE_START_BLOCK Then GoTo err_handl
                    cCode = GetCode(nfile)
                Case EnumBL.BDataTag.BSerialMRLinear
                    If GetCode(nfile) <> BDATAFILE_COUNT Then GoTo err_handl
                    cInteger = GetInteger(nfile)
                    For i = 1 To cInteger
                        ' The MRLinear list uses the same FULinear class as the FULinear list
                        ' below. Here the third constructor argument is True, and there it is
                        ' False.
                        Dim MRL = New FULinear("temp", model, True, "", "")
                        Elements.MRLinears.Add(MRL)
                        MRL.inSerialize(nfile)
                    Next i
                    If GetCode(nfile) <> BDATAFILE_START_BLOCK Then GoTo err_handl
                    cCode = GetCode(nfile)
                Case EnumBL.BDataTag.BSerialMRElastoPlastic
                    If GetCode(nfile) <> BDATAFILE_COUNT Then GoTo err_handl
                    cInteger = GetInteger(nfile)
                    For i = 1 To cInteger
                        ' This list is built exactly like the FUElastoPlastic list further down;
                        ' the only difference is that the items go to MRElastoPlastics.
                        Dim MRE = New FUElastoPlastic("temp", model, False, "", "")
                        Elements.MRElastoPlastics.Add(MRE)
                        MRE.inSerialize(nfile)
                    Next i
                    If GetCode(nfile) <> BDATAFILE_START_BLOCK Then GoTo err_handl
                    cCode = GetCode(nfile)
                Case EnumBL.BDataTag.BSerialFULinear
                    If GetCode(nfile) <> BDATAFILE_COUNT Then GoTo err_handl
                    cInteger = GetInteger(nfile)
                    For i = 1 To cInteger
                        Dim LNL = New FULinear("temp", model, False, "", "")
                        Elements.FULinears.Add(LNL)
                        LNL.inSerialize(nfile)
                    Next i
                    If GetCode(nfile) <> BDATAFILE_START_BLOCK Then GoTo err_handl
                    cCode = GetCode(nfile)
                Case EnumBL.BDataTag.BSerialFUElastoPlastic
                    If GetCode(nfile) <> BDATAFILE_COUNT Then GoTo err_handl
                    cInteger = GetInteger(nfile)
                    For i = 1 To cInteger
                        Dim LNA = New FUElastoPlastic("temp", model, False, "", "")
                        Elements.FUElastoPlastics.Add(LNA)
                        LNA.inSerialize(nfile)
                    Next i
                    If GetCode(nfile) <> BDATAFILE_START_BLOCK Then GoTo err_handl
                    cCode = GetCode(nfile)
                Case EnumBL.BDataTag.BSerialAccelerograph
                    If GetCode(nfile) <> BDATAFILE_COUNT Then GoTo err_handl
                    cInteger = GetInteger(nfile)
                    For i = 1 To cInteger
                        Dim GM = New GroundMotion(model, "temp")
                        Elements.GroundMotions.Add(GM)
                        GM.inSerialize(nfile)
                    Next i
                    If GetCode(nfile) <> BDATAFILE_START_BLOCK Then GoTo err_handl
                    cCode = GetCode(nfile)
                Case EnumBL.BDataTag.BSerialAccLeyes
                    If GetCode(nfile) <> BDATAFILE_COUNT Then GoTo err_handl
                    cInteger = GetInteger(nfile)
                    For i = 1 To cInteger
                        Dim hmm = New HLEMaterial("temp", model, "", "")
                        Elements.HLEMaterials.Add(hmm)
                        hmm.inSerialize(nfile)
                    Next i
                    If GetCode(nfile) <> BDATAFILE_START_BLOCK Then GoTo err_handl
                    cCode = GetCode(nfile)
                Case EnumBL.BDataTag.BSerialSteelMaterial
                    If GetCode(nfile) <> BDATAFILE_COUNT Then GoTo err_handl
                    cInteger = GetInteger(nfile)
                    For i = 1 To cInteger
                        Dim sm = New SteelMaterial("temp", model, "", "")
                        Elements.SteelMaterials.Add(sm)
                        sm.inSerialize(nfile)
                    Next i
                    If GetCode(nfile) <> BDATAFILE_START_BLOCK Then GoTo err_handl
                    cCode = GetCode(nfile)
                Case EnumBL.BDataTag.BSerialConcreteMAterial
                    If GetCode(nfile) <> BDATAFILE_COUNT Then GoTo err_handl
                    cInteger = GetInteger(nfile)
                    For i = 1 To cInteger
                        Dim cm As New ConcreteMaterial("temp", model, "", "")
                        Elements.ConcreteMaterials.Add(cm)
                        cm.inSerialize(nfile)
                    Next i
                    If GetCode(nfile) <> BDATAFILE_START_BLOCK Then GoTo err_handl
                    cCode = GetCode(nfile)
                Case EnumBL.BDataTag.BSerialMasonryMaterial
                    If GetCode(nfile) <> BDATAFILE_COUNT Then GoTo err_handl
                    cInteger = GetInteger(nfile)
                    For i = 1 To cInteger
                        Dim mm = New MasonryMaterial("temp", model, False)
                        Elements.MasonryMaterials.Add(mm)
                        mm.inSerialize(nfile)
                    Next i
                    If GetCode(nfile) <> BDATAFILE_START_BLOCK Then GoTo err_handl
                    cCode = GetCode(nfile)

                Case EnumBL.BDataTag.BSerialSections
                    If GetCode(nfile) <> BDATAFILE_COUNT Then GoTo err_handl
                    cInteger = GetInteger(nfile)
                    For i = 1 To cInteger
                        ' Frame sections are created through AddFrameSection with the name "0" and
                        ' zero values, and are then read in place.
                        Elements.AddFrameSection(CStr(0), 0, 0, 0, 0, 0, 0, 0).inSerialize(nfile)
                    Next i
                    If GetCode(nfile) <> BDATAFILE_START_BLOCK Then GoTo err_handl
                    cCode = GetCode(nfile)
                Case EnumBL.BDataTag.BSerialCAMStripesList
                    If GetCode(nfile) <> BDATAFILE_COUNT Then GoTo err_handl
                    cInteger = GetInteger(nfile)
                    For i = 1 To cInteger
                        Dim dcs = New CAMStripesTemplate("temp", model, "", "", False)
                        Elements.CAMStripes.Add(dcs)
                        dcs.inSerialize(nfile)
                    Next i
                    If GetCode(nfile) <> BDATAFILE_START_BLOCK Then GoTo err_handl
                    cCode = GetCode(nfile)
                Case EnumBL.BDataTag.BSerialFibersList
                    If GetCode(nfile) <> BDATAFILE_COUNT Then GoTo err_handl
                    cInteger = GetInteger(nfile)
                    ' blnArmox records whether any template read in this block has the Armox
                    ' reinforce type.
                    Dim blnArmox As Boolean = False
                    For i = 1 To cInteger
                        Dim nFibers = New FibersTemplate("temp", model, "", "", False, FibersTemplate.ReinforceTypeEnum.Drape)
                        Elements.Fibers.Add(nFibers)
                        nFibers.inSerialize(nfile)
                        If nFibers.ReinforceType = FibersTemplate.ReinforceTypeEnum.Armox Then blnArmox = True
                    Next i
                    ' If none did, including when the count is zero, a default Armox template
                    ' named "Armox1" with a localized description is appended. After this block
                    ' the list therefore always holds at least one Armox template.
                    If blnArmox = False Then
                        Dim nFibers = New FibersTemplate("Armox1", model, Language.GetFromDictionary("Model", "Model_Msg021b"), "", False, FibersTemplate.ReinforceTypeEnum.Armox)
                        Elements.Fibers.Add(nFibers)
                    End If
                    If GetCode(nfile) <> BDATAFILE_START_BLOCK Then GoTo err_handl
                    cCode = GetCode(nfile)
                Case EnumBL.BDataTag.BSerialFloorSections 'serialize
                    If GetCode(nfile) <> BDATAFILE_COUNT Then GoTo err_handl
                    cInteger = GetInteger(nfile)
                    For i = 1 To cInteger
                        Dim dfs = New FloorSection("temp", model, "", "")
                        Elements.FloorSections.Add(dfs)
                        dfs.inSerialize(nfile)
                    Next i
                    If GetCode(nfile) <> BDATAFILE_START_BLOCK Then GoTo err_handl
                    cCode = GetCode(nfile)
                Case EnumBL.BDataTag.BSerialLoads 'serial load conditions
                    If GetCode(nfile) <> BDATAFILE_COUNT Then GoTo err_handl
                    cInteger = GetInteger(nfile)
                    For i = 1 To cInteger
                        ' Load conditions start with the UserVariable type as a placeholder; the
                        ' reader sets the real type.
                        Dim dlc = New LoadCondition(model, "temp", LoadCondition.TypeCodeEnum.UserVariable)
                        Elements.LoadConditions.Add(dlc)
                        dlc.inSerialize(nfile)
                    Next i
                    If GetCode(nfile) <> BDATAFILE_START_BLOCK Then GoTo err_handl
                    cCode = GetCode(nfile)
                Case EnumBL.BDataTag.BSerialFloorLoadsSets 'AddFLArea

                    If GetCode(nfile) <> BDATAFILE_COUNT Then GoTo err_handl
                    cInteger = GetInteger(nfile)
                    For i = 1 To cInteger
                        Dim dal = New FLArea("temp", model)
                        Elements.FloorLoadAreas.Add(dal)
                        dal.inSerialize(nfile)
                    Next i
                    If GetCode(nfile) <> BDATAFILE_START_BLOCK Then GoTo err_handl
                    cCode = GetCode(nfile)

                Case EnumBL.BDataTag.BSerialLoadSpan
                    If GetCode(nfile) <> BDATAFILE_COUNT Then GoTo err_handl
                    cInteger = GetInteger(nfile)
                    For i = 1 To cInteger
                        Dim ds = New LoadSpan("temp", model)
                        Elements.LoadSpans.Add(ds)
                        ds.inSerialize(nfile)
                    Next i
                    If GetCode(nfile) <> BDATAFILE_START_BLOCK Then GoTo err_handl
                    cCode = GetCode(nfile)
                Case EnumBL.BDataTag.BSerialLoadPoint
                    If GetCode(nfile) <> BDATAFILE_COUNT Then GoTo err_handl
                    cInteger = GetInteger(nfile)
                    For i = 1 To cInteger
                        Dim dp = New LoadPoint("temp", model)
                        Elements.LoadPoints.Add(dp)
                        dp.inSerialize(nfile)
                    Next i
                    If GetCode(nfile) <> BDATAFILE_START_BLOCK Then GoTo err_handl
                    cCode = GetCode(nfile)
                Case EnumBL.BDataTag.BSerialMasonryWallTemplatesList
                    If GetCode(nfile) <> BDATAFILE_COUNT Then GoTo err_handl
                    cInteger = GetInteger(nfile)
                    For i = 1 To cInteger
                        ' Masonry wall templates are stored in PanelTemplates, not in a collection
                        ' named after them.
                        Dim dlt = New MasonryWallTemplate("temp", model, "", "", 0, False, False, False)
                        Elements.PanelTemplates.Add(dlt)
                        dlt.inSerialize(nfile)
                    Next i
                    If GetCode(nfile) <> BDATAFILE_START_BLOCK Then GoTo err_handl
                    cCode = GetCode(nfile)

                Case EnumBL.BDataTag.BSerialRCWallTemplatesList
                    If GetCode(nfile) <> BDATAFILE_COUNT Then GoTo err_handl
                    cInteger = GetInteger(nfile)
                    For i = 1 To cInteger
                        Dim dlt = New RCWallTemplate("temp", model, "", "")
                        Elements.RCWallTemplates.Add(dlt)
                        dlt.inSerialize(nfile)
                    Next i
                    If GetCode(nfile) <> BDATAFILE_START_BLOCK Then GoTo err_handl
                    cCode = GetCode(nfile)

                Case EnumBL.BDataTag.BSerialFrameTemplatesList

                    If GetCode(nfile) <> BDATAFILE_COUNT Then GoTo err_handl
                    cInteger = GetInteger(nfile)
                    For i = 1 To cInteger
                        ' Unlike the other readers here, the frame template reader's return value
                        ' is checked.
                        Dim cf = New FrameTemplate("temp", model, "", "", True)
                        Elements.FrameTemplates.Add(cf)
                        ' A result of 251 sets the function's result to False and jumps to errEOF.
                        ' That exit shows no error message and skips the whole finishing pass. Any
                        ' other result lets reading continue.
                        Select Case cf.inSerialize(nfile)
                            Case 251
                                inSerialize = False
                                GoTo errEOF

                        End Select

                    Next i
                    If GetCode(nfile) <> BDATAFILE_START_BLOCK Then GoTo err_handl
                    cCode = GetCode(nfile)

                Case 44
                    If GetCode(nfile) <> BDATAFILE_COUNT Then GoTo err_handl
                    cInteger = GetInteger(nfile)
                    For i = 1 To cInteger
                        ' Tag 44 items are read into RestraintTemplate objects that this code does
                        ' not store.
                        Dim cr = New RestraintTemplate("temp", model, "", "")
                        cr.inSerialize(nfile)
                    Next i
                    If GetCode(nfile) <> BDATAFILE_START_BLOCK Then GoTo err_handl
                    cCode = GetCode(nfile)

                Case EnumBL.BDataTag.BSerialFoundationTemplatesList
                    If GetCode(nfile) <> BDATAFILE_COUNT Then GoTo err_handl
                    cInteger = GetInteger(nfile)
                    For i = 1 To cInteger
                        Dim ft = New FoundationTemplate("temp", model, "", "", True, FoundationTemplate.FoundationShapeEnum.Line)
                        Elements.FoundationTemplates.Add(ft)
                        ft.inSerialize(nfile)
                    Next i
                    If GetCode(nfile) <> BDATAFILE_START_BLOCK Then GoTo err_handl
                    cCode = GetCode(nfile)
                Case EnumBL.BDataTag.BSerialNLinkTemplatesList
                    If GetCode(nfile) <> BDATAFILE_COUNT Then GoTo err_handl
                    cInteger = GetInteger(nfile)
                    For i = 1 To cInteger
                        Dim nl = New NLinkTemplate("temp", model, "", "")
                        Elements.NLinkTemplates.Add(nl)
                        nl.inSerialize(nfile)
                    Next i
                    If GetCode(nfile) <> BDATAFILE_START_BLOCK Then GoTo err_handl
                    cCode = GetCode(nfile)

                Case EnumBL.BDataTag.BSerialFloorTemplatesList
                    If GetCode(nfile) <> BDATAFILE_COUNT Then GoTo err_handl
                    cInteger = GetInteger(nfile)
                    For i = 1 To cInteger
                        Dim fld = New FloorTemplate("temp", model, "", "")
                        Elements.FloorTemplates.Add(fld)
                        fld.inSerialize(nfile)
                    Next i
                    If GetCode(nfile) <> BDATAFILE_START_BLOCK Then GoTo err_handl
                    cCode = GetCode(nfile)
                Case EnumBL.BDataTag.BSerialTerrainThrustTemplatesList 'terrainthrust

                    If GetCode(nfile) <> BDATAFILE_COUNT Then GoTo err_handl
                    cInteger = GetInteger(nfile)
                    For i = 1 To cInteger
                        Dim ttt = New TerrainThrustTemplate("temp", model, "", "")
                        Elements.TerrainThrustTemplates.Add(ttt)
                        ttt.inSerialize(nfile)
                    Next i
                    ' InitTerrainThrustLoad runs once, after every terrain thrust template in the
                    ' block has been read, so it sees the full list.
                    model.InitTerrainThrustLoad()
                    If GetCode(nfile) <> BDATAFILE_START_BLOCK Then GoTo err_handl
                    cCode = GetCode(nfile)


                Case EnumBL.BDataTag.BSerialThirdPartyModels
                    If GetCode(nfile) <> BDATAFILE_COUNT Then GoTo err_handl
                    cInteger = GetInteger(nfile)

                    For i = 1 To cInteger

                        ' Each third-party item starts with an integer ID that selects the
                        ' handler. An ID matching neither case reads nothing more for that item.
                        Select Case CType(GetInteger(nfile), Model.ThirdPartyID)
                            Case Model.ThirdPartyID.Base


                                ' Error 200 raises a runtime error. No handler is set in this
                                ' function, so it goes to the caller instead of reaching
                                ' err_handl.
                                Error 200
                            Case Model.ThirdPartyID.Geo

                                ' The message appears when the add-on flag is off and Demo is
                                ' False; loading goes on in either case.
                                If model.UserInfo.GeoAddOn = False AndAlso Demo = False Then
                                    ShowMsg(Language.GetFromDictionary("ModelSerializer", "ModelSerializer_Msg006") & vbCrLf & vbCrLf & _
                                    Language.GetFromDictionary("ModelSerializer", "ModelSerializer_Msg007"), vbInformation, "3DMacro", False, False, -1)
                                End If
                                ' The geo model is created through the UI order queue, not
                                ' directly. The current count is stored, a CreateGeoModel order is
                                ' queued, and DoEvents pumps messages until the collection grows
                                ' beyond that count.
                                Dim n = model.ThirdPartyModels.Count
                                model.UI.MainUISettings.UIOrders.AddOrder(UIOrders.UIOrdersEnum.CreateGeoModel, False)
                                While model.ThirdPartyModels.Count <= n
                                    System.Windows.Forms.Application.DoEvents()

                                End While
                                ' The model just added, the last in the collection, reads its own
                                ' data from the stream.
                                model.ThirdPartyModels.ThirdPartyModelCollection(model.ThirdPartyModels.Count - 1).inSerialize(nfile)
                        End Select
                    Next

                    If GetCode(nfile) <> BDATAFILE_START_BLOCK Then GoTo err_handl
                    cCode = GetCode(nfile)
                Case 98

                    If GetCode(nfile) <> BDATAFILE_COUNT Then GoTo err_handl
                    ' Tag 98 reads its count, resets j to 0 and consumes no item data.
                    cInteger = GetInteger(nfile)
                    j = 0


                    If GetCode(nfile) <> BDATAFILE_START_BLOCK Then GoTo err_handl
                    cCode = GetCode(nfile)
                Case 99
                    If GetCode(nfile) <> BDATAFILE_COUNT Then GoTo err_handl
                    cInteger = GetInteger(nfile)
                    ' Tag 99 items are read into TDBReferenceLine objects that are not stored
                    ' here. After each 99 block, j goes up by one, so it counts 99 blocks since
                    ' the last 98 block.
                    For i = 1 To cInteger
                        Dim lin = New TDBReferenceLine(model)
                        lin.inSerialize(nfile)
                    Next i
                    j += 1

                    If GetCode(nfile) <> BDATAFILE_START_BLOCK Then GoTo err_handl
                    cCode = GetCode(nfile)


                Case EnumBL.BDataTag.BSerialWalls
                    If GetCode(nfile) <> BDATAFILE_COUNT Then GoTo err_handl
                    cInteger = GetInteger(nfile)
                    For i = 1 To cInteger
                        ' Each wall is created through AddWall(0, True) and then reads itself.
                        Elements.AddWall(0, True).inSerialize(nfile)
                    Next i

                    'aggiunto per "alleggerire" i file danneggiati
                    If cInteger = 0 Then
                        ' An empty wall list is answered by adding a single wall with False as the
                        ' second argument and logging a warning. This keeps WallCollection(0) in
                        ' place, which the finishing pass indexes directly.
                        Elements.AddWall(0, False)
                        Logger.Log("Modello corrotto privo di wall. Tentativo di apertura foirzata con aggiunta della sola wall 0.", DebugLevel.Warning, False)
                    End If

                    If GetCode(nfile) <> BDATAFILE_START_BLOCK Then GoTo err_handl
                    cCode = GetCode(nfile)

                Case 14
                    If GetCode(nfile) <> BDATAFILE_COUNT Then GoTo err_handl
                    ' Tag 14 only selects the current wall, by the position read from the stream,
                    ' for the per-wall blocks that follow.
                    Dim a = GetInteger(nfile)
                    wall = Elements.Walls.WallCollection(a)
                    If GetCode(nfile) <> BDATAFILE_START_BLOCK Then GoTo err_handl
                    cCode = GetCode(nfile)

                Case 39
                    If GetCode(nfile) <> BDATAFILE_COUNT Then GoTo err_handl


                    cInteger = GetInteger(nfile)
                    ' The traces block replaces the current wall's traces. The list is cleared
                    ' when it exists, and each trace is added only after it has read itself.
                    If wall.Traces IsNot Nothing Then wall.Traces.Clear()

                    For i = 1 To cInteger
                        Dim t = New Trace(model, wall)
                        t.inSerialize(nfile)
                        wall.Traces.Add(t)
                        ' An opening region with a Finishment2 gets its arch from the same trace's
                        ' region list at ArchIndexInTrace; index 3 picks the fourth region of t.
                        ' This is resolved right after each trace is read, because the index
                        ' refers only into that trace.
                        For Each reg As TDBGeometryRegion In t.Regions
                            If reg.IsOpening AndAlso reg.Finishment2 IsNot Nothing Then
                                reg.Finishment2.Arch = t.Regions.WBRegionCollection(reg.Finishment2.ArchIndexInTrace)
                            End If
                        Next
                    Next i

                    ' This branch upgrades older walls. A wall with ModelIndex above 0 and at
                    ' least one trace but no MainReferenceSystem gets one, after an informational
                    ' message.
                    If wall.ModelIndex > 0 AndAlso wall.MainReferenceSystem Is Nothing AndAlso wall.Traces.Count > 0 Then
                        'retrocompatibilit‡ pr pareti create con versioni precedenti
                        ShowMsg(Language.GetFromDictionary("ModelSerializer", "ModelSerializer_Msg008") & vbCrLf & _
                                Language.GetFromDictionary("ModelSerializer", "ModelSerializer_Msg009") & Trim(Str(wall.Id)) & _
                                Language.GetFromDictionary("ModelSerializer", "ModelSerializer_Msg010"), vbInformation, "3DMacro", False, False, -1)
                        ' The new system's origin is the first trace's local origin converted to
                        ' global coordinates, its X axis is the unit vector from the cs1 point to
                        ' the cs2 point, and its Z axis is (0, 0, 1).
                        wall.MainReferenceSystem = New ReferenceSystem("", model, Model.RSCollectionType.Global, 0, 0, Nothing)
                        Dim V0 As Vector3F = wall.Traces.TraceCollection(0).ConvertToGlobal(New TDBPoint(0, 0, 0, False))

                        wall.MainReferenceSystem.Sett(V0, New Vector3F(wall.Traces.TraceCollection(0).cs1.Point.Point, wall.Traces.TraceCollection(0).cs2.Point.Point).Normalize, New Vector3F(0, 0, 1), Nothing)
                    End If

                    If GetCode(nfile) <> BDATAFILE_START_BLOCK Then GoTo err_handl
                    cCode = GetCode(nfile)


                Case EnumBL.BDataTag.BSerialStrips
                    If GetCode(nfile) <> BDATAFILE_COUNT Then GoTo err_handl
                    ' A new StripCollection is assigned when the block starts, so a later strip
                    ' block would replace the strips read earlier instead of adding to them.
                    model.Strips = New StripCollection
                    cInteger = GetInteger(nfile)


                    For i = 1 To cInteger
                        Dim s = New Strip(model)

                        s.inSerialize(nfile)
                        model.Strips.Add(s)
                    Next
                    If GetCode(nfile) <> BDATAFILE_START_BLOCK Then GoTo err_handl
                    cCode = GetCode(nfile)
                Case 114
                    If GetCode(nfile) <> BDATAFILE_COUNT Then GoTo err_handl
                    cInteger = GetInteger(nfile)
                    For i = 1 To cInteger
                        ' Tag 114 items are read into StripLink objects that this code does not
                        ' store.
                        Dim s = New StripLink(model)
                        s.inSerialize(nfile)
                    Next
                    If GetCode(nfile) <> BDATAFILE_START_BLOCK Then GoTo err_handl
                    cCode = GetCode(nfile)
                Case 40
                    If GetCode(nfile) <> BDATAFILE_COUNT Then GoTo err_handl
                    cInteger = GetInteger(nfile)
                    For i = 1 To cInteger
                        ' Tag 40 regions go to the first trace of the current wall. If the wall
                        ' has no traces, each region is still read, keeping the stream aligned,
                        ' but then dropped.
                        Dim gr = New TDBGeometryRegion(model)
                        gr.inSerialize(nfile)
                        If wall.Traces.Count > 0 Then wall.Traces.TraceCollection(0).Regions.Add(gr, False, False)
                    Next i

                    If GetCode(nfile) <> BDATAFILE_START_BLOCK Then GoTo err_handl
                    cCode = GetCode(nfile)

                Case 28
                    If GetCode(nfile) <> BDATAFILE_COUNT Then GoTo err_handl
                    cInteger = GetInteger(nfile)
                    For i = 1 To cInteger
                        ' Tag 28 geometry frames follow the same rule as the regions: they are
                        ' added to the first trace's GFrames, or read and dropped when the wall
                        ' has no traces.
                        Dim gf = New TDBGeometryFrame(model)

                        gf.inSerialize(nfile)
                        If wall.Traces.Count > 0 Then wall.Traces.TraceCollection(0).GFrames.Add(gf)
                    Next i
                    If GetCode(nfile) <> BDATAFILE_START_BLOCK Then GoTo err_handl
                    cCode = GetCode(nfile)


                Case 29

                    If GetCode(nfile) <> BDATAFILE_COUNT Then GoTo err_handl
                    cInteger = GetInteger(nfile)
                    For i = 1 To cInteger
                        ' Each line foundation is created on the current wall, reads itself, and
                        ' is then attached to its nodes through AddElementToNode.
                        Dim clf = Elements.AddLineFoundation(wall)
                        clf.inSerialize(nfile)
                        clf.AddElementToNode(False, True)
                    Next i

                    'ricerca dei linefoundation master
                    For Each c As LineFoundation In wall.Elements.LineFoundations
                        ' After reading, LineFondationMaster holds an object whose Id names the
                        ' master. Id -1 clears it. Otherwise it is replaced by the first
                        ' foundation in the same wall with that Id; with Ids 2 and 5 present,
                        ' master Id 5 resolves to the second one. If no Id matches, the object
                        ' that was read stays.
                        If c.LineFondationMaster IsNot Nothing Then
                            Dim idx As Integer = c.LineFondationMaster.Id

                            If idx = -1 Then
                                c.LineFondationMaster = Nothing
                            Else
                                For Each d As LineFoundation In wall.Elements.LineFoundations
                                    If d.Id = idx Then
                                        c.LineFondationMaster = d
                                        Exit For
                                    End If
                                Next
                            End If
                        End If

                    Next


                    If GetCode(nfile) <> BDATAFILE_START_BLOCK Then GoTo err_handl
                    cCode = GetCode(nfile)

                Case EnumBL.BDataTag.BSerialPointFoundation

                    If GetCode(nfile) <> BDATAFILE_COUNT Then GoTo err_handl
                    cInteger = GetInteger(nfile)
                    For i = 1 To cInteger
                        Dim clf = Elements.AddPointFoundation()
                        clf.inSerialize(nfile)
                        ' If the first node is more than 0.001 away from p0 in x or y, a node is
                        ' caught at (p0.x, p0.y, ZLevel) with pick tolerance and replaces it. For
                        ' example, node x 10.000 against p0.x 10.002 differs by 0.002, so the node
                        ' is replaced.
                        If Math.Abs(clf.Node(0).x - clf.p0.x) > 0.001 OrElse Math.Abs(clf.Node(0).y - clf.p0.y) > 0.001 Then
                            clf.Node(0) = model.Elements.CatchNode(100, clf.p0.x, clf.p0.y, clf.ZLevel, ModelElementFinder.ToleranceType.Pick, False)
                        End If
                    Next i


                    If GetCode(nfile) <> BDATAFILE_START_BLOCK Then GoTo err_handl
                    cCode = GetCode(nfile)

                Case 5
                    If GetCode(nfile) <> BDATAFILE_COUNT Then GoTo err_handl
                    cInteger = GetInteger(nfile)
                    For i = 1 To cInteger
                        ' Each panel is added before reading. When its reader returns False it is
                        ' removed again, so a panel that failed to read does not stay on the wall.
                        ' A panel that reads correctly gets its point loads updated.
                        Dim pa = Elements.AddPanel(wall)
                        If Not pa.inSerialize(nfile) Then

                            wall.RemovePanel(pa, False)
                        Else
                            pa.UpdatePointLoads()

                        End If
                    Next i
                    If GetCode(nfile) <> BDATAFILE_START_BLOCK Then GoTo err_handl
                    cCode = GetCode(nfile)


                Case 112
                    If GetCode(nfile) <> BDATAFILE_COUNT Then GoTo err_handl
                    cInteger = GetInteger(nfile)

                    For i = 1 To cInteger
                        ' Quads follow the panel rule, add, read and remove on failure, with no
                        ' follow-up step on success.
                        Dim pa = Elements.AddQuad(wall)
                        If Not pa.inSerialize(nfile) Then

                            wall.RemoveQuad(pa, False)
                        End If
                    Next i
                    If GetCode(nfile) <> BDATAFILE_START_BLOCK Then GoTo err_handl
                    cCode = GetCode(nfile)



                Case 119
                    If GetCode(nfile) <> BDATAFILE_COUNT Then GoTo err_handl
                    cInteger = GetInteger(nfile)
                    For i = 1 To cInteger
                        ' Vertices follow the same add, read and remove-on-failure rule as quads.
                        Dim pa = Elements.AddVertex(wall)
                        If Not pa.inSerialize(nfile) Then

                            wall.RemoveVertex(pa, False)
                        End If

                    Next i

                    If GetCode(nfile) <> BDATAFILE_START_BLOCK Then GoTo err_handl
                    cCode = GetCode(nfile)

                Case 6

                    If GetCode(nfile) <> BDATAFILE_COUNT Then GoTo err_handl
                    cInteger = GetInteger(nfile)
                    For i = 1 To cInteger
                        ' Bodies follow the same add, read and remove-on-failure rule; the Body
                        ' type is declared explicitly here.
                        Dim b As Body = Elements.AddBody(wall)
                        If Not b.inSerialize(nfile) Then
                            wall.RemoveBody(b, False)
                        End If
                    Next i
                    If GetCode(nfile) <> BDATAFILE_START_BLOCK Then GoTo err_handl
                    cCode = GetCode(nfile)

                Case 27
                    If GetCode(nfile) <> BDATAFILE_COUNT Then GoTo err_handl
                    cInteger = GetInteger(nfile)
                    For i = 1 To cInteger
                        ' Compound bodies are read here only in their first stage; tag 52 later
                        ' reads a second stage into the same objects.
                        Elements.AddCompoundBody(wall).inSerialize(nfile)
                    Next i
                    If GetCode(nfile) <> BDATAFILE_START_BLOCK Then GoTo err_handl
                    cCode = GetCode(nfile)

                Case 7
                    If GetCode(nfile) <> BDATAFILE_COUNT Then GoTo err_handl

                    cInteger = GetInteger(nfile)

                    For i = 1 To cInteger
                        ' Frames are created on the current wall and read in place, with no check
                        ' of the reader's result.
                        Dim b = Elements.AddFrame(wall)
                        b.inSerialize(nfile)
                    Next

                    'tutto il contenuto (mesh) di ogni Gframe viene serializzato dentro un Trace al termine della serializzazione dei frames dentro trace
                    For Each curWall As Wall In model.Elements.Walls
                        ' After any frames block, every region finishment in every wall, not only
                        ' the current one, reads its geometry frames. This depends on the frames
                        ' just loaded, and it runs again each time a frames block appears.
                        For Each curTrace As Trace In curWall.Traces
                            For Each curReg As TDBGeometryRegion In curTrace.Regions
                                If curReg.Finishment IsNot Nothing Then
                                    curReg.Finishment.ReadGframes()
                                End If
                            Next
                        Next
                    Next
                    If GetCode(nfile) <> BDATAFILE_START_BLOCK Then GoTo err_handl
                    cCode = GetCode(nfile)


                Case 8
                    If GetCode(nfile) <> BDATAFILE_COUNT Then GoTo err_handl
                    cInteger = GetInteger(nfile)
                    For i = 1 To cInteger
                        Elements.AddRestraint(wall).inSerialize(nfile)
                    Next i

                    ' For restraints, and for the N-links of tag 31 below, a marker mismatch
                    ' raises runtime error 200 instead of going to err_handl. The caller then gets
                    ' an error, not the message and False.
                    If GetCode(nfile) <> BDATAFILE_START_BLOCK Then
                        Error 200
                    End If
                    cCode = GetCode(nfile)

                Case 31
                    If GetCode(nfile) <> BDATAFILE_COUNT Then GoTo err_handl
                    cInteger = GetInteger(nfile)
                    For i = 1 To cInteger
                        Elements.AddNLink(wall).inSerialize(nfile)
                    Next i
                    If GetCode(nfile) <> BDATAFILE_START_BLOCK Then
                        Error 200
                    End If
                    cCode = GetCode(nfile)

                Case 9
                    If GetCode(nfile) <> BDATAFILE_COUNT Then GoTo err_handl
                    ' Tag 9 reads its count, but the loop body is empty, so no item data is
                    ' consumed before the closing marker.
                    cInteger = GetInteger(nfile)
                    For i = 1 To cInteger
                    Next i
                    If GetCode(nfile) <> BDATAFILE_START_BLOCK Then GoTo err_handl

                    cCode = GetCode(nfile)

                Case EnumBL.BDataTag.BSerialCornerStones
                    If GetCode(nfile) <> BDATAFILE_COUNT Then GoTo err_handl
                    cInteger = GetInteger(nfile)
                    For i = 1 To cInteger
                        ' Cornerstones are read into new CornerStone objects that this code does
                        ' not keep.
                        Dim a = New CornerStone
                        a.inSerialize(nfile)
                    Next
                    If GetCode(nfile) <> BDATAFILE_START_BLOCK Then GoTo err_handl
                    cCode = GetCode(nfile)
                Case EnumBL.BDataTag.BSerialComputationalCornerStones
                    If GetCode(nfile) <> BDATAFILE_COUNT Then GoTo err_handl
                    cInteger = GetInteger(nfile)

                    For i = 1 To cInteger
                        ' Computational cornerstones are created through
                        ' AddComputationalCornerStone and then read in place.
                        Dim a = Elements.AddComputationalCornerStone()
                        a.inSerialize(nfile)
                    Next

                    If GetCode(nfile) <> BDATAFILE_START_BLOCK Then GoTo err_handl
                    cCode = GetCode(nfile)


                Case EnumBL.BDataTag.BSerialPlanPoints
                    If GetCode(nfile) <> BDATAFILE_COUNT Then GoTo err_handl
                    ' The plan point collection is replaced with a new one after the count marker
                    ' check and before the count is read, so earlier plan points are discarded.
                    model.PlanPoints = New PlanPointCollection


                    cInteger = GetInteger(nfile)
                    For i = 1 To cInteger
                        Dim a = New PlanPoint(model)
                        a.inSerialize(nfile)
                        model.PlanPoints.Add(a)
                    Next
                    If GetCode(nfile) <> BDATAFILE_START_BLOCK Then GoTo err_handl
                    cCode = GetCode(nfile)

                Case EnumBL.BDataTag.BSerialPlanIntersections
                    If GetCode(nfile) <> BDATAFILE_COUNT Then GoTo err_handl
                    ' Plan intersections use the same replace-then-fill pattern as plan points.
                    model.PlanIntersections = New TDBIntersectionInfoCollection
                    cInteger = GetInteger(nfile)
                    For i = 1 To cInteger
                        Dim a = New TDBIntersectionInfo(model)
                        a.inSerialize(nfile)
                        model.PlanIntersections.Add(a)
                    Next
                    If GetCode(nfile) <> BDATAFILE_START_BLOCK Then GoTo err_handl
                    cCode = GetCode(nfile)

                Case EnumBL.BDataTag.BSerialCBAggregates
                    If GetCode(nfile) <> BDATAFILE_COUNT Then GoTo err_handl
                    ' CBAggregates on the model's Elements are also replaced with a fresh
                    ' collection before the items are read.
                    model.Elements.CBAggregates = New CBAggregateCollection


                    cInteger = GetInteger(nfile)
                    For i = 1 To cInteger
                        Dim a = New CBAggregate(model)
                        a.inSerialize(nfile)
                        model.Elements.CBAggregates.Add(a)
                    Next
                    If GetCode(nfile) <> BDATAFILE_START_BLOCK Then GoTo err_handl
                    cCode = GetCode(nfile)

                Case 10
                    If GetCode(nfile) <> BDATAFILE_COUNT Then GoTo err_handl
                    cInteger = GetInteger(nfile)
                    For i = 1 To cInteger
                        ' Interfaces are created on the current wall and read in place.
                        Elements.AddInterface(wall).inSerialize(nfile)
                    Next i

                    If GetCode(nfile) <> BDATAFILE_START_BLOCK Then GoTo err_handl
                    cCode = GetCode(nfile)

                Case 52
                    If GetCode(nfile) <> BDATAFILE_COUNT Then GoTo err_handl
                    cInteger = GetInteger(nfile)
                    ' Tag 52 is the second reading stage for compound bodies. Items are addressed
                    ' by 0-based position in the current wall's CBodies, so the tag 27 block for
                    ' this wall must come earlier, and the count must not exceed the bodies it
                    ' loaded.
                    For i = 0 To cInteger - 1
                        wall.Elements.CBodies.CompoundBodyCollection(i).inSerializePost(nfile)
                    Next i
                    If GetCode(nfile) <> BDATAFILE_START_BLOCK Then GoTo err_handl
                    cCode = GetCode(nfile)

                Case 50
                    If GetCode(nfile) <> BDATAFILE_COUNT Then GoTo err_handl
                    cInteger = GetInteger(nfile)
                    ' Tags 50, 117, 118, 51, 53, 54 and 55 carry only a run of codes. Each of the
                    ' cInteger items must be the single code 251, and anything else goes to
                    ' err_handl. A count of 2 expects two 251 codes before the closing marker.
                    For i = 1 To cInteger
                        If GetCode(nfile) <> 251 Then GoTo err_handl
                    Next i
                    If GetCode(nfile) <> BDATAFILE_START_BLOCK Then GoTo err_handl
                    cCode = GetCode(nfile)

                Case 117
                    If GetCode(nfile) <> BDATAFILE_COUNT Then GoTo err_handl
                    cInteger = GetInteger(nfile)
                    For i = 1 To cInteger
                        If GetCode(nfile) <> 251 Then GoTo err_handl
                    Next i
                    If GetCode(nfile) <> BDATAFILE_START_BLOCK Then GoTo err_handl
                    cCode = GetCode(nfile)


                Case 118
                    If GetCode(nfile) <> BDATAFILE_COUNT Then GoTo err_handl
                    cInteger = GetInteger(nfile)
                    For i = 1 To cInteger
                        If GetCode(nfile) <> 251 Then GoTo err_handl
                    Next i
                    If GetCode(nfile) <> BDATAFILE_START_BLOCK Then GoTo err_handl
                    cCode = GetCode(nfile)


                Case 51
                    If GetCode(nfile) <> BDATAFILE_COUNT Then GoTo err_handl
                    cInteger = GetInteger(nfile)
                    For i = 1 To cInteger
                        If GetCode(nfile) <> 251 Then GoTo err_handl
                    Next i
                    If GetCode(nfile) <> BDATAFILE_START_BLOCK Then GoTo err_handl
                    cCode = GetCode(nfile)


                Case 53
                    If GetCode(nfile) <> BDATAFILE_COUNT Then GoTo err_handl
                    cInteger = GetInteger(nfile)
                    For i = 1 To cInteger
                        If GetCode(nfile) <> 251 Then GoTo err_handl
                    Next i
                    If GetCode(nfile) <> BDATAFILE_START_BLOCK Then GoTo err_handl
                    cCode = GetCode(nfile)

                Case 54
                    If GetCode(nfile) <> BDATAFILE_COUNT Then GoTo err_handl
                    cInteger = GetInteger(nfile)
                    For i = 1 To cInteger
                        If GetCode(nfile) <> 251 Then GoTo err_handl
                    Next i
                    If GetCode(nfile) <> BDATAFILE_START_BLOCK Then GoTo err_handl
                    cCode = GetCode(nfile)

                Case 55
                    If GetCode(nfile) <> BDATAFILE_COUNT Then GoTo err_handl
                    cInteger = GetInteger(nfile)
                    For i = 1 To cInteger
                        If GetCode(nfile) <> 251 Then GoTo err_handl
                    Next i
                    If GetCode(nfile) <> BDATAFILE_START_BLOCK Then GoTo err_handl
                    cCode = GetCode(nfile)

                Case EnumBL.BDataTag.BSerialLCombos '.LoadComb
                    ' Load combos are created as "temp" with False and then overwritten by their
                    ' reader.
                    If GetCode(nfile) <> BDATAFILE_COUNT Then GoTo err_handl
                    cInteger = GetInteger(nfile)
                    For i = 1 To cInteger
                        Elements.AddLoadCombo("temp", False).inSerialize(nfile)
                    Next
                    ' The string list of loads is rebuilt once, after every combo in the block has
                    ' been read.
                    Elements.RecompileStringListLoads()
                    If GetCode(nfile) <> BDATAFILE_START_BLOCK Then GoTo err_handl
                    cCode = GetCode(nfile)


                Case EnumBL.BDataTag.BSerialElementGroups '.ElemGr
                    If GetCode(nfile) <> BDATAFILE_COUNT Then GoTo err_handl
                    cInteger = GetInteger(nfile)
                    For i = 1 To cInteger
                        ' Element groups are created as "temp" through AddElementGroup and read in
                        ' place.
                        Elements.AddElementGroup("temp").inSerialize(nfile)
                    Next
                    If GetCode(nfile) <> BDATAFILE_START_BLOCK Then GoTo err_handl
                    cCode = GetCode(nfile)
                Case EnumBL.BDataTag.BSerialFrameCheckNodes
                    If GetCode(nfile) <> BDATAFILE_COUNT Then GoTo err_handl
                    cInteger = GetInteger(nfile)
                    For i = 1 To cInteger
                        Dim rr As FrameCheckNodo
                        rr = New FrameCheckNodo(model)
                        ' Frame check nodes are added to their collection before they read
                        ' themselves.
                        Elements.FrameCheckNodes.Add(rr)
                        rr.inSerialize(nfile)
                    Next
                    If GetCode(nfile) <> BDATAFILE_START_BLOCK Then GoTo err_handl
                    cCode = GetCode(nfile)
                Case EnumBL.BDataTag.BSerialRecorderList
                    If GetCode(nfile) <> BDATAFILE_COUNT Then GoTo err_handl
                    cInteger = GetInteger(nfile)
                    For i = 1 To cInteger
                        Elements.AddRecorder("temp").inSerialize(nfile)
                    Next
                    If GetCode(nfile) <> BDATAFILE_START_BLOCK Then GoTo err_handl
                    cCode = GetCode(nfile)
                Case EnumBL.BDataTag.BSerialTraceCaps
                    If GetCode(nfile) <> BDATAFILE_COUNT Then GoTo err_handl
                    cInteger = GetInteger(nfile)
                    For i = 1 To cInteger
                        Elements.AddTraceCap().inSerialize(nfile)
                    Next
                    If GetCode(nfile) <> BDATAFILE_START_BLOCK Then GoTo err_handl
                    cCode = GetCode(nfile)
                Case EnumBL.BDataTag.BSerialPilasters
                    If GetCode(nfile) <> BDATAFILE_COUNT Then GoTo err_handl
                    cInteger = GetInteger(nfile)
                    For i = 1 To cInteger
                        model.Elements.AddPilaster.inSerialize(nfile)
                    Next
                    If GetCode(nfile) <> BDATAFILE_START_BLOCK Then GoTo err_handl
                    cCode = GetCode(nfile)

                Case EnumBL.BDataTag.BSerialAnalysisList
                    If GetCode(nfile) <> BDATAFILE_COUNT Then GoTo err_handl
                    cInteger = GetInteger(nfile)
                    ' Each analysis item starts with BFileCheckAdd, then a type code that must
                    ' equal Analysis.BFILE_TYPE, then an integer choosing a static, dynamic or
                    ' modes analysis. The chosen creator makes the analysis, which then reads
                    ' itself.
                    For i = 1 To cInteger
                        Dim an As Analysis
                        BFileCheckAdd(nfile)
                        ' A wrong type code sends the whole load to err_handl instead of skipping
                        ' the item.
                        If GetCode(nfile) <> Analysis.BFILE_TYPE Then GoTo err_handl
                        Select Case GetInteger(nfile)
                            Case Model.anStatic
                                an = Elements.AddStaticAn("temp")
                            Case Model.anDynamic
                                an = Elements.AddDynamicAn("temp")
                            Case Model.anModes
                                an = Elements.AddModesAn("temp")
                        End Select
                        an.inSerialize(nfile)
                    Next
                    ' The analysis combo is rebuilt once, after every analysis has been created.
                    Elements.RecompileAnalysisCombo()
                    If GetCode(nfile) <> BDATAFILE_START_BLOCK Then GoTo err_handl
                    cCode = GetCode(nfile)
                Case EnumBL.BDataTag.BSerialUserAnalysisStaticList
                    If GetCode(nfile) <> BDATAFILE_COUNT Then GoTo err_handl
                    cInteger = GetInteger(nfile)
                    For i = 1 To cInteger
                        Dim auk As AUStatic
                        BFileCheckAdd(nfile)
                        ' Static user analyses start with PositiveX, Group2 and SeismicOrDynamic
                        ' placeholders, are added first, and are then overwritten by their reader.
                        auk = New AUStatic(model, "temp", AUStatic.DirectionType.PositiveX, AUStatic.ShapeType.Group2, Nothing, 0, Analysis.AUAnalysisTypeEnum.SeismicOrDynamic, False)
                        Elements.AUStatics.Add(auk)
                        auk.inSerialize(nfile)
                    Next
                    If GetCode(nfile) <> BDATAFILE_START_BLOCK Then GoTo err_handl
                    cCode = GetCode(nfile)
                Case EnumBL.BDataTag.BSerialUserAnalysisDynamicList
                    If GetCode(nfile) <> BDATAFILE_COUNT Then GoTo err_handl
                    cInteger = GetInteger(nfile)
                    For i = 1 To cInteger
                        Dim aul As AUDynamic
                        BFileCheckAdd(nfile)
                        aul = New AUDynamic(model, "temp", LoadCombination.CombinationTypeEnum.ProRalsalix)
                        Elements.AUDynamics.Add(aul)
                        aul.inSerialize(nfile)
                    Next
                    If GetCode(nfile) <> BDATAFILE_START_BLOCK Then GoTo err_handl
                    cCode = GetCode(nfile)
                Case EnumBL.BDataTag.BSerialUserAnalysisModalItem
                    If GetCode(nfile) <> BDATAFILE_COUNT Then GoTo err_handl
                    cInteger = GetInteger(nfile)
                    ' A modal item is read only when the count is positive, and at most one is
                    ' read. The new AUModal replaces Elements.AUModal, and a count above 1 reads
                    ' no further items.
                    If cInteger > 0 Then

                        BFileCheckAdd(nfile)
                        Dim aui = New AUModal(model, "temp", LoadCombination.CombinationTypeEnum.ProRalsalix, Nothing)
                        Elements.AUModal = aui
                        Elements.AUModal.inSerialize(nfile)

                    End If
                    If GetCode(nfile) <> BDATAFILE_START_BLOCK Then GoTo err_handl
                    cCode = GetCode(nfile)

                Case EnumBL.BDataTag.BSerialPushsetInfo
                    If GetCode(nfile) <> BDATAFILE_COUNT Then GoTo err_handl

                    ' No count integer is read for pushset info. After the count marker,
                    ' PostProcessor.InSerializePushsets reads everything up to the closing
                    ' start-block marker.
                    model.PostProcessor.InSerializePushsets(nfile)
                    If GetCode(nfile) <> BDATAFILE_START_BLOCK Then
                        GoTo err_handl
                    End If
                    cCode = GetCode(nfile)
                Case EnumBL.BDataTag.BSerialTabOutput
                    If GetCode(nfile) <> BDATAFILE_COUNT Then GoTo err_handl
                    cInteger = GetInteger(nfile)

                    For i = 1 To cInteger
                        BFileCheckAdd(nfile)
                        Dim anstepref As New AnStepRef
                        ' Each tab-output reference is added to TabOuput before it reads itself,
                        ' with BFileCheckAdd run first.
                        model.TabOuput.Add(anstepref)
                        anstepref.inSerialize(nfile)
                    Next

                    If GetCode(nfile) <> BDATAFILE_START_BLOCK Then GoTo err_handl
                    cCode = GetCode(nfile)


                Case EnumBL.BDataTag.BSerialPBRefPoint
                    If GetCode(nfile) <> BDATAFILE_COUNT Then GoTo err_handl
                    cInteger = GetInteger(nfile)

                    For i = 1 To cInteger
                        BFileCheckAdd(nfile)
                        Dim pbRefPoint As New TDBSnapPoint(model)
                        Elements.PBRefPoints.Add(pbRefPoint)
                        pbRefPoint.inSerialize(nfile)
                    Next

                    If GetCode(nfile) <> BDATAFILE_START_BLOCK Then GoTo err_handl
                    cCode = GetCode(nfile)
                Case EnumBL.BDataTag.BSerialPBGuideline
                    If GetCode(nfile) <> BDATAFILE_COUNT Then GoTo err_handl
                    cInteger = GetInteger(nfile)
                    For i = 1 To cInteger
                        BFileCheckAdd(nfile)
                        Dim pbGuideLine As New TDBGuideLine(model, True, 0, "temp", False, False)
                        ' Guide lines for both the PB and WB lists are added with AddAlways rather
                        ' than Add, before they read themselves.
                        Elements.PBGuidelines.AddAlways(pbGuideLine)
                        pbGuideLine.inSerialize(nfile)
                    Next

                    If GetCode(nfile) <> BDATAFILE_START_BLOCK Then GoTo err_handl
                    cCode = GetCode(nfile)
                Case EnumBL.BDataTag.BSerialWBRefPoint
                    If GetCode(nfile) <> BDATAFILE_COUNT Then GoTo err_handl
                    cInteger = GetInteger(nfile)

                    For i = 1 To cInteger
                        BFileCheckAdd(nfile)
                        Dim wbRefPoint As New TDBSnapPoint(model)
                        Elements.WBRefPoints.Add(wbRefPoint)
                        wbRefPoint.inSerialize(nfile)
                    Next

                    If GetCode(nfile) <> BDATAFILE_START_BLOCK Then GoTo err_handl
                    cCode = GetCode(nfile)
                Case EnumBL.BDataTag.BSerialWBGuideline
                    If GetCode(nfile) <> BDATAFILE_COUNT Then GoTo err_handl
                    cInteger = GetInteger(nfile)
                    For i = 1 To cInteger
                        BFileCheckAdd(nfile)
                        Dim wbGuideLine As New TDBGuideLine(model, True, 0, "temp", False, False)
                        Elements.WBGuidelines.AddAlways(wbGuideLine)
                        wbGuideLine.inSerialize(nfile)
                    Next

                    If GetCode(nfile) <> BDATAFILE_START_BLOCK Then GoTo err_handl
                    cCode = GetCode(nfile)

                Case EnumBL.BDataTag.BSerialComponentByWall
                    If GetCode(nfile) <> BDATAFILE_COUNT Then GoTo err_handl
                    ' This tag selects the current wall by its position in WallCollection; the
                    ' frame-index and checker tags that follow address frames within it.
                    wall = model.Elements.Walls.WallCollection(GetInteger(nfile))
                    If GetCode(nfile) <> BDATAFILE_START_BLOCK Then GoTo err_handl
                    cCode = GetCode(nfile)
                Case EnumBL.BDataTag.BSerialFrameIndex
                    If GetCode(nfile) <> BDATAFILE_COUNT Then GoTo err_handl
                    ' Choosing a frame also gives it an empty Checkers collection, so its checker
                    ' list is rebuilt from the stream instead of added to an older list.
                    fr = wall.Elements.Frames.FrameCollection(GetInteger(nfile))
                    fr.Checkers = New CheckerCollection()
                    If GetCode(nfile) <> BDATAFILE_START_BLOCK Then GoTo err_handl
                    cCode = GetCode(nfile)
                Case EnumBL.BDataTag.BSerialFrameChecker 'serializza i checker di una frame
                    If GetCode(nfile) <> BDATAFILE_COUNT Then GoTo err_handl
                    cInteger = GetInteger(nfile)
                    For i = 1 To cInteger
                        ' Each checker is bound to the current frame, added, and then read.
                        Dim c = New Checker(fr)

                        fr.Checkers.Add(c)
                        c.inSerialize(nfile)
                    Next
                    If GetCode(nfile) <> BDATAFILE_START_BLOCK Then GoTo err_handl
                    cCode = GetCode(nfile)

                Case EnumBL.BDataTag.BSerialFrameEnvelopeChecker 'serializza gli envelopecheker
                    If GetCode(nfile) <> BDATAFILE_COUNT Then GoTo err_handl
                    cInteger = GetInteger(nfile)
                    For i = 1 To cInteger
                        Dim ec = New Checker(fr)
                        ' The envelope collection is created on the first item only, so an empty
                        ' block leaves EnvelopeCheckers as it was.
                        If fr.EnvelopeCheckers Is Nothing Then
                            fr.EnvelopeCheckers = New CheckerCollection()
                        End If
                        fr.EnvelopeCheckers.Add(ec)
                        ec.inSerialize(nfile)
                    Next
                    If GetCode(nfile) <> BDATAFILE_START_BLOCK Then GoTo err_handl
                    cCode = GetCode(nfile)
                Case EnumBL.BDataTag.BSerialSurfaceKinemCheckerWallIndex
                    If GetCode(nfile) <> BDATAFILE_COUNT Then GoTo err_handl
                    wall = model.Elements.Walls.WallCollection(GetInteger(nfile))
                    ' Selecting a wall for kinematics checkers resets its collection, and the
                    ' following block adds checkers into the new collection.
                    wall.KinematicsCheckers = New KinematicsCheckerCollection()
                    If GetCode(nfile) <> BDATAFILE_START_BLOCK Then GoTo err_handl
                    cCode = GetCode(nfile)
                Case EnumBL.BDataTag.BSerialSurfaceKinemChecker
                    If GetCode(nfile) <> BDATAFILE_COUNT Then GoTo err_handl
                    cInteger = GetInteger(nfile)
                    For i = 1 To cInteger
                        Dim c = New KinematicsChecker(wall)

                        wall.KinematicsCheckers.Add(c)
                        c.inSerialize(nfile)
                    Next
                    If GetCode(nfile) <> BDATAFILE_START_BLOCK Then GoTo err_handl
                    cCode = GetCode(nfile)
                Case EnumBL.BDataTag.BSerialSurfaceOOPStressCheckerWallIndex
                    If GetCode(nfile) <> BDATAFILE_COUNT Then GoTo err_handl
                    wall = model.Elements.Walls.WallCollection(GetInteger(nfile))
                    ' Selecting a wall for OOP stress checkers resets its set collection, so
                    ' schemes read afterwards start from empty.
                    wall.OOPStressCheckers = New OOPStressCheckerSetCollection()
                    If GetCode(nfile) <> BDATAFILE_START_BLOCK Then GoTo err_handl
                    cCode = GetCode(nfile)

                Case EnumBL.BDataTag.BSerialOOPStressCheckerScheme
                    If GetCode(nfile) <> BDATAFILE_COUNT Then GoTo err_handl
                    ' The integer read is a position in AUStaticCollection. A new set h pairs that
                    ' analysis with the current wall and is appended to the wall's sets; the block
                    ' carries no further items.
                    Dim aux As AUStatic = model.Elements.AUStatics.AUStaticCollection(GetInteger(nfile))
                    h = New OOPStressCheckerSet(aux, wall)

                    wall.OOPStressCheckers.Add(h)
                    If GetCode(nfile) <> BDATAFILE_START_BLOCK Then GoTo err_handl
                    cCode = GetCode(nfile)


                Case EnumBL.BDataTag.BSerialChecker
                    If GetCode(nfile) <> BDATAFILE_COUNT Then GoTo err_handl
                    cInteger = GetInteger(nfile)
                    ' With a positive count, the next integer is a slot index into
                    ' h.StressCheckers, and a fresh collection goes into that slot. With a count
                    ' of 0, no slot index is read and h is left unchanged.
                    If cInteger > 0 Then
                        i = GetInteger(nfile)
                        h.StressCheckers(i) = New OOPStressCheckerCollection
                        For j = 1 To cInteger

                            Dim ch As New OOPStressChecker(model)
                            ch.inSerialize(nfile)
                            ' Every checker is read, but only those with aus set are stored. If 3
                            ' are read and one has aus Nothing, 2 end up in the slot.
                            If ch.aus IsNot Nothing Then
                                h.StressCheckers(i).Add(ch)
                            End If
                        Next j
                    End If

                    If GetCode(nfile) <> BDATAFILE_START_BLOCK Then GoTo err_handl
                    cCode = GetCode(nfile)
                Case EnumBL.BDataTag.BSerialReinforcementSchemes

                    If GetCode(nfile) <> BDATAFILE_COUNT Then GoTo err_handl
                    cInteger = GetInteger(nfile)
                    For i = 1 To cInteger
                        Dim rs = New ReinforcementScheme(model)
                        Elements.ReinforcementSchemes.Add(rs)
                        rs.inSerialize(nfile)
                    Next
                    If GetCode(nfile) <> BDATAFILE_START_BLOCK Then GoTo err_handl
                    cCode = GetCode(nfile)

                Case EnumBL.BDataTag.BSerialSeismicSheet

                    If GetCode(nfile) <> BDATAFILE_COUNT Then GoTo err_handl
                    cInteger = GetInteger(nfile)

                    ' Like the wind settings, the count is read and then a single new SeismicSheet
                    ' replaces the old one and reads itself.
                    model.SeismicSheet = New SeismicSheet
                    model.SeismicSheet.inSerialize(nfile)

                    If GetCode(nfile) <> BDATAFILE_START_BLOCK Then GoTo err_handl
                    cCode = GetCode(nfile)
                Case EnumBL.BDataTag.BSerialPreviewImage
                    ' The preview-image tag ends the loop; whatever follows it in the stream is
                    ' not read by this function.
                    m_eof = True
                Case Else
                    ' An unknown tag fails the whole load, so a new tag written to files needs its
                    ' own case here.
                    GoTo err_handl

            End Select
        End While

        ' The finishing pass starts here. It works on the fully loaded model, so references
        ' between blocks can be resolved whatever order the blocks came in.
        If model.Elements IsNot Nothing Then
            For Each w As Wall In model.Elements.Walls

                ' Each trace's arrow is rebuilt from its cs1 and cs2 points, but only on walls
                ' with Id above 0.
                If w.Id > 0 Then
                    For Each curT As Trace In w.Traces
                        curT.NewArrow(curT.cs1.Point, curT.cs2.Point)
                    Next
                End If
                For Each Tr As Trace In w.Traces

                    ' Geometry frames are visited from last to first, so that Remove(n) only
                    ' shifts entries already visited.
                    For n = Tr.GFrames.Count - 1 To 0 Step -1
                        Dim gfr As TDBGeometryFrame = Tr.GFrames.TDBGeometryFrameCollection(n)
                        ' A geometry frame with an empty mesh is removed.
                        If gfr.Mesh.Count = 0 Then

                            Tr.GFrames.Remove(n)
                        Else

                            ' Mesh frames resolve their frame from its stored id. If the first one
                            ' still has no frame afterwards, the whole geometry frame is dropped.
                            For Each scmc As TDBMeshFrame In gfr.Mesh
                                scmc.SetFrameFromFrameID(model, Tr)
                            Next
                            If gfr.Mesh.Count >= 1 AndAlso gfr.Mesh.TDBMeshFrameCollection(0).Frame Is Nothing Then
                                Tr.GFrames.Remove(n)
                            Else
                                ' On walls other than Id 0, the geometry frame takes the trace's
                                ' plumbing, and the opening check below may then swap it.
                                If w.Id > 0 Then gfr.Plumbing = Tr.Plumbing
                                If CheckGFrameOnOpening(model, gfr) Then
                                    'La dichiarazione delle regioni verticali va ceata in sens orario sempre. Il pricipio di simmetria fa modificare solo le regioni orizzontali
                                    If gfr.GetReferenceSystem.DirZ.ScalarProduct(w.GetReferenceSystem.DirZ) < 0 Then
                                        ' Only frames on an opening are checked. When a frame's Z
                                        ' points against the wall's Z (negative scalar product),
                                        ' LeftOrInternal and RightOrExternal swap; Middle is left
                                        ' as is.
                                        If gfr.Plumbing = TDBDrawingTool.PlumbingType.LeftOrInternal Then
                                            gfr.Plumbing = TDBDrawingTool.PlumbingType.RightOrExternal
                                        ElseIf gfr.Plumbing = TDBDrawingTool.PlumbingType.RightOrExternal Then
                                            gfr.Plumbing = TDBDrawingTool.PlumbingType.LeftOrInternal
                                        End If
                                    End If
                                End If
                                ' On walls other than Id 0, the endpoints come from
                                ' ConvertToGlobal with the trace's wall. On wall 0, v0 is the
                                ' first node of the first mesh frame and v1 is the second node of
                                ' the last one; for a mesh of 3 frames, v1 comes from frame 2's
                                ' Node(1).
                                If w.Id <> 0 Then
                                    gfr.ConvertToGlobal(gfr.Trace.wall)
                                Else 'caso del muro verticale senza arrows
                                    gfr.v0 = gfr.Mesh.TDBMeshFrameCollection(0).Frame.Node(0).GetAsVector3F()
                                    gfr.v1 = gfr.Mesh.TDBMeshFrameCollection(gfr.Mesh.Count - 1).Frame.Node(1).GetAsVector3F()
                                End If
                                ' The level is set from GetMaximumLevel after the endpoints are
                                ' computed.
                                gfr.Level = gfr.GetMaximumLevel

                                Dim TDBp0 As New TDBPoint(gfr.v0)
                                Dim TDBp1 As New TDBPoint(gfr.v1)
                                ' For a column, the arrow points use the z of v0 and v1 as their
                                ' y. With v0 = (1, 2, 5), TDBp0 gets y = 5.
                                If gfr.Column Then
                                    TDBp0.y = gfr.v0.z
                                    TDBp1.y = gfr.v1.z
                                End If
                                gfr.NewArrow(TDBp0, TDBp1)
                            End If
                        End If
                    Next
                Next
            Next
        End If
        ' Everything from here to the end of this block runs only when Software equals this enum
        ' value.
        If model.Software = BaseMain.SoftwareEnum._3DMacro Then
            ' The progress message is set with a total of 6. The later calls pass steps 1 through
            ' 6 as the passes finish.
            FormWait.frmWait.SetString(Language.GetFromDictionary("ModelSerializer", "ModelSerializer_Msg011"), 0, 6)

            'correzzione modelli senza macroregioni
            For Each w As Wall In model.Elements.Walls
                For Each t As Trace In w.Traces
                    For Each reg As TDBGeometryRegion In t.Regions
                        ' A region that lists destination trace indices is added to each of those
                        ' traces' OtherTracesRegions in the same wall, creating the collection
                        ' when needed. A region with indices {1, 2} appears in traces 1 and 2.
                        If reg.other_traces_destination_indices IsNot Nothing AndAlso reg.other_traces_destination_indices.Count > 0 Then

                            For Each idt As Integer In reg.other_traces_destination_indices
                                If w.Traces.TraceCollection(idt).OtherTracesRegions Is Nothing Then w.Traces.TraceCollection(idt).OtherTracesRegions = New TDBWallRegionCollection
                                w.Traces.TraceCollection(idt).OtherTracesRegions.Add(reg, False, False)
                            Next
                        End If
                    Next
                Next
            Next
            If model.Elements.AUStatics.Count > 0 Then
                ' The view's load analysis is restored from LoadAnalysisIndex when at least one
                ' static user analysis exists, so the index must be a valid position in that list.
                model.ViewOptions.LoadAnalysis = model.Elements.AUStatics.AUStaticCollection(model.ViewOptions.LoadAnalysisIndex)
            End If
            ' slho records whether any definition already has the SLD role, and slvo whether one
            ' has the SLV or SLC role. An SLC found after SLV or another SLC is set to
            ' DoNotVerify. With [SLV, SLC] the SLC is demoted; with [SLC, SLV] both keep their
            ' roles.
            Dim slho As Boolean = False 'false se non esiste
            Dim slvo As Boolean = False
            For Each li As LimitStateDefinition In model.Regulations.RegulationCollection(model.CurrentRegulation).LimitStateDefinitions
                If li.OutOfPlaneRole = LimitStateDefinition.OutOfPlaneRoleEnum.SLD Then
                    slho = True
                ElseIf li.OutOfPlaneRole = LimitStateDefinition.OutOfPlaneRoleEnum.SLV Then
                    slvo = True
                ElseIf li.OutOfPlaneRole = LimitStateDefinition.OutOfPlaneRoleEnum.SLC Then
                    ' slvo is set to True even for the first SLC, so a later SLC is demoted while
                    ' a later SLV is not.
                    If slvo Then li.OutOfPlaneRole = LimitStateDefinition.OutOfPlaneRoleEnum.DoNotVerify
                    slvo = True
                End If
            Next
            ' When no definition holds a role, every definition named exactly "SLD" (or "SLV"
            ' below) is given it.
            If slho = False Then
                For Each li As LimitStateDefinition In model.Regulations.RegulationCollection(model.CurrentRegulation).LimitStateDefinitions
                    If li.Name = "SLD" Then
                        li.OutOfPlaneRole = LimitStateDefinition.OutOfPlaneRoleEnum.SLD
                    End If
                Next
            End If
            If slvo = False Then
                For Each li As LimitStateDefinition In model.Regulations.RegulationCollection(model.CurrentRegulation).LimitStateDefinitions
                    If li.Name = "SLV" Then
                        li.OutOfPlaneRole = LimitStateDefinition.OutOfPlaneRoleEnum.SLV
                    End If
                Next
            End If
            'ora se l'accidental eccentricity non Ë presnte nei load case lo aggiungo


            Dim bFind = model.Elements.AUStatics.FindEccentricity()
            ' Eccentricity cases are offered only when FindEccentricity returns Nothing and at
            ' least one static user analysis exists; the user must answer yes.
            If bFind Is Nothing AndAlso model.Elements.AUStatics.Count > 0 Then
                If ShowMsg(Language.GetFromDictionary("ModelSerializer", "ModelSerializer_Msg012"), vbYesNo + vbQuestion, "3DMacro", False, False, -1) = vbYes Then
                    ' After a yes, 16 analyses are added: four directions for each of the
                    ' Group2PositiveE, Group1PositiveE, Group2NegativeE and Group1NegativeE
                    ' shapes. Each one is built from the first static user analysis.
                    Elements.AUStatics.Add(New AUStatic(model, "", AUStatic.DirectionType.PositiveX, AUStatic.ShapeType.Group2PositiveE, model.Elements.AUStatics.AUStaticCollection(0), 0, Analysis.AUAnalysisTypeEnum.SeismicOrDynamic, False))
                    Elements.AUStatics.Add(New AUStatic(model, "", AUStatic.DirectionType.NegativeX, AUStatic.ShapeType.Group2PositiveE, model.Elements.AUStatics.AUStaticCollection(0), 0, Analysis.AUAnalysisTypeEnum.SeismicOrDynamic, False))
                    Elements.AUStatics.Add(New AUStatic(model, "", AUStatic.DirectionType.PositiveY, AUStatic.ShapeType.Group2PositiveE, model.Elements.AUStatics.AUStaticCollection(0), 0, Analysis.AUAnalysisTypeEnum.SeismicOrDynamic, False))
                    Elements.AUStatics.Add(New AUStatic(model, "", AUStatic.DirectionType.NegativeY, AUStatic.ShapeType.Group2PositiveE, model.Elements.AUStatics.AUStaticCollection(0), 0, Analysis.AUAnalysisTypeEnum.SeismicOrDynamic, False))

                    Elements.AUStatics.Add(New AUStatic(model, "", AUStatic.DirectionType.PositiveX, AUStatic.ShapeType.Group1PositiveE, model.Elements.AUStatics.AUStaticCollection(0), 0, Analysis.AUAnalysisTypeEnum.SeismicOrDynamic, False))
                    Elements.AUStatics.Add(New AUStatic(model, "", AUStatic.DirectionType.NegativeX, AUStatic.ShapeType.Group1PositiveE, model.Elements.AUStatics.AUStaticCollection(0), 0, Analysis.AUAnalysisTypeEnum.SeismicOrDynamic, False))
                    Elements.AUStatics.Add(New AUStatic(model, "", AUStatic.DirectionType.PositiveY, AUStatic.ShapeType.Group1PositiveE, model.Elements.AUStatics.AUStaticCollection(0), 0, Analysis.AUAnalysisTypeEnum.SeismicOrDynamic, False))
                    Elements.AUStatics.Add(New AUStatic(model, "", AUStatic.DirectionType.NegativeY, AUStatic.ShapeType.Group1PositiveE, model.Elements.AUStatics.AUStaticCollection(0), 0, Analysis.AUAnalysisTypeEnum.SeismicOrDynamic, False))

                    Elements.AUStatics.Add(New AUStatic(model, "", AUStatic.DirectionType.PositiveX, AUStatic.ShapeType.Group2NegativeE, model.Elements.AUStatics.AUStaticCollection(0), 0, Analysis.AUAnalysisTypeEnum.SeismicOrDynamic, False))
                    Elements.AUStatics.Add(New AUStatic(model, "", AUStatic.DirectionType.NegativeX, AUStatic.ShapeType.Group2NegativeE, model.Elements.AUStatics.AUStaticCollection(0), 0, Analysis.AUAnalysisTypeEnum.SeismicOrDynamic, False))
                    Elements.AUStatics.Add(New AUStatic(model, "", AUStatic.DirectionType.PositiveY, AUStatic.ShapeType.Group2NegativeE, model.Elements.AUStatics.AUStaticCollection(0), 0, Analysis.AUAnalysisTypeEnum.SeismicOrDynamic, False))
                    Elements.AUStatics.Add(New AUStatic(model, "", AUStatic.DirectionType.NegativeY, AUStatic.ShapeType.Group2NegativeE, model.Elements.AUStatics.AUStaticCollection(0), 0, Analysis.AUAnalysisTypeEnum.SeismicOrDynamic, False))

                    Elements.AUStatics.Add(New AUStatic(model, "", AUStatic.DirectionType.PositiveX, AUStatic.ShapeType.Group1NegativeE, model.Elements.AUStatics.AUStaticCollection(0), 0, Analysis.AUAnalysisTypeEnum.SeismicOrDynamic, False))
                    Elements.AUStatics.Add(New AUStatic(model, "", AUStatic.DirectionType.NegativeX, AUStatic.ShapeType.Group1NegativeE, model.Elements.AUStatics.AUStaticCollection(0), 0, Analysis.AUAnalysisTypeEnum.SeismicOrDynamic, False))
                    Elements.AUStatics.Add(New AUStatic(model, "", AUStatic.DirectionType.PositiveY, AUStatic.ShapeType.Group1NegativeE, model.Elements.AUStatics.AUStaticCollection(0), 0, Analysis.AUAnalysisTypeEnum.SeismicOrDynamic, False))
                    Elements.AUStatics.Add(New AUStatic(model, "", AUStatic.DirectionType.NegativeY, AUStatic.ShapeType.Group1NegativeE, model.Elements.AUStatics.AUStaticCollection(0), 0, Analysis.AUAnalysisTypeEnum.SeismicOrDynamic, False))

                End If
            End If
            ' traceIdx holds a foundation node's z value in the second pass below, not an index.
            Dim traceIdx As Single

            For Each w As Surface In model.Elements.Walls
                For Each t As Trace In w.Traces
                    ' A trace with FoundationIndex above -1 looks for the line foundation of its
                    ' wall whose WallIndex matches. rr counts the misses so far, so position rr is
                    ' the matching foundation itself. A trace with index -1 gets no foundation.
                    If t.FoundationIndex > -1 Then
                        Dim rr As Integer = 0
                        For Each f As LineFoundation In w.Elements.LineFoundations
                            ' Each miss sets Foundation to Nothing, so when no foundation matches
                            ' the trace ends with none.
                            If t.FoundationIndex = f.WallIndex Then
                                t.Foundation = w.Elements.LineFoundations.LineFoundationCollection(rr)
                                Exit For
                            Else
                                t.Foundation = Nothing
                                rr += 1
                            End If
                        Next

                        ' A missing foundation shows a message. A found one whose first node z
                        ' differs from the trace's pt1.y by more than 10 only adds a warning; z
                        ' 300 against y 280 differs by 20 and warns.
                        If t.Foundation Is Nothing Then
                            ShowMsg(Language.GetFromDictionary("ModelSerializer", "ModelSerializer_Msg013"), vbInformation, "3DMacro", False, False, -1)
                        ElseIf Math.Abs(t.Foundation.Node(0).z - t.pt1.y) > 10 Then
                            model.AddWarning(Language.GetFromDictionary("ModelSerializer", "ModelSerializer_Msg014") & Trim(Str(w.Id)) & ".")
                        End If
                    Else
                        t.Foundation = Nothing
                    End If
                    ' The trace's strip is restored from StripIndex when strips were loaded.
                    If t.StripIndex > -1 AndAlso model.Strips IsNot Nothing Then
                        t.Strip = model.Strips.StripCollection(t.StripIndex)
                    End If

                Next

                For Each t As Trace In w.Traces
                    ' Second pass: a foundation whose z differs from its trace's pt1.y by more
                    ' than 0.1 is moved to a trace in the same wall at that height.
                    If t.Foundation IsNot Nothing Then
                        traceIdx = t.Foundation.Node(0).z
                        If Math.Abs(traceIdx - t.pt1.y) > 0.1 Then
                            'il foundation corrisponde ad un altro piano, sposto il foundation


                            For Each tPiano As Trace In w.Traces
                                ' The target trace must match in pt1.x and pt2.x, and its pt1.y
                                ' must match the foundation z, each within 0.1. The foundation is
                                ' then moved to that trace, its back reference is updated, and the
                                ' original trace loses it.
                                If Math.Abs(t.pt1.x - tPiano.pt1.x) <= 0.1 AndAlso Math.Abs(t.pt2.x - tPiano.pt2.x) <= 0.1 AndAlso Math.Abs(traceIdx - tPiano.pt1.y) <= 0.1 Then

                                    tPiano.Foundation = t.Foundation
                                    tPiano.Foundation.Trace = tPiano

                                    t.Foundation = Nothing
                                    model.AddWarning(Language.GetFromDictionary("ModelSerializer", "ModelSerializer_Msg015") & Trim(Str(w.Id)) & ".")

                                    ' The jump skips the no-match warning and goes on with the
                                    ' next trace.
                                    GoTo lbl_tPianoOK
                                End If
                            Next
                            ' If no trace matches, only a warning is added, and the foundation
                            ' stays on the original trace.
                            model.AddWarning(Language.GetFromDictionary("ModelSerializer", "ModelSerializer_Msg016") & Trim(Str(w.Id)) & Language.GetFromDictionary("ModelSerializer", "ModelSerializer_Msg017"))


                        End If

                    End If
lbl_tPianoOK:
                Next

            Next
            FormWait.frmWait.SetString("*", 1, -1)

            'correzzioe modelli antiebricaodi contatore cimosy piano terra
            For Each cb As CompoundBody In model.Elements.Walls.WallCollection(0).Elements.CBodies
                ' Only wall 0's compound bodies are processed. Each edge relinks IsOnTrace from
                ' IsOnTraceIndex when that index falls within IsOnWall's traces, and otherwise
                ' clears it. Index 2 on a wall with 2 traces gives Nothing.
                For Each cs As SimpleBody In cb.Elements

                    For i = 0 To cs.nNodes - 1
                        If cs.Edge(i).IsOnTraceIndex >= 0 Then

                            ' A negative index, a missing IsOnWall, or an index past the trace
                            ' count all leave the edge with no trace.
                            If cs.Edge(i).IsOnWall IsNot Nothing AndAlso cs.Edge(i).IsOnWall.Traces.Count > cs.Edge(i).IsOnTraceIndex Then
                                cs.Edge(i).IsOnTrace = cs.Edge(i).IsOnWall.Traces.TraceCollection(cs.Edge(i).IsOnTraceIndex)
                            Else
                                cs.Edge(i).IsOnTrace = Nothing
                            End If
                        Else
                            cs.Edge(i).IsOnTrace = Nothing
                        End If
                    Next
                Next

            Next

            FormWait.frmWait.SetString("*", 2, -1)
            FormWait.frmWait.SetString("*", 3, -1)
            ' Each node is finalized for walls and then floors, after every element that can refer
            ' to it has been loaded.
            For Each c As Node In model.Elements.Nodes
                c.FinalizeEvoWall()
                c.FinalizeEvoFloor()
            Next
            FormWait.frmWait.SetString("*", 4, -1)
            ' Trace caps compute their points only now, once walls and traces are complete.
            For Each c As TraceCap In Elements.TraceCaps
                c.SetPoints()
            Next
            FormWait.frmWait.SetString("*", 5, -1)
            ' Regions, geometry frames and mesh links resolve the associations they stored while
            ' reading; this needs every wall to be loaded first.
            For Each w As Wall In model.Elements.Walls
                For Each t As Trace In w.Traces
                    For Each r As TDBGeometryRegion In t.Regions
                        r.ProcessInSerializedAssociatedObjects()
                    Next
                    For Each gf As TDBGeometryFrame In t.GFrames
                        gf.ProcessInSerializedAssociatedObjects()
                    Next
                Next
                For Each ml As TDBMeshLink In w.MeshLinks
                    ml.ProcessInSerializedAssociatedObjects()
                Next
            Next

            'aggiorna la rotazione orizontale dei load
            Dim displNoRot As Boolean
            ' displNoRot becomes False, and the loop stops, at the first displacement-type
            ' condition. Otherwise the last value set is True. With no load conditions it keeps
            ' its default of False, so no prompt appears.
            For Each lc As LoadCondition In model.Elements.LoadConditions
                If lc.ConditionType = LoadCondition.TypeCodeEnum.Displacement OrElse lc.ConditionType = LoadCondition.TypeCodeEnum.UserDisplacement Then
                    displNoRot = False
                    Exit For
                Else
                    displNoRot = True
                End If
            Next
            ' dispNoAUA works the same way over static user analyses, looking for the Displacement
            ' analysis type. It is False when the list is empty.
            Dim dispNoAUA As Boolean
            For Each aua As AUStatic In model.Elements.AUStatics
                If aua.AUAnalysisType = Analysis.AUAnalysisTypeEnum.Displacement Then
                    dispNoAUA = False
                    Exit For
                Else
                    dispNoAUA = True
                End If
            Next
            Dim bAddDispLoad As Boolean = False
            ' Nothing is offered without the displacement add-on. With it, an unblocked model gets
            ' questions, and a blocked model only gets informational messages.
            If model.UserInfo.DispAddOn Then
                If model.BlockLevel = Model.BlockLevels.None Then

                    ' On OK, a displacement load condition is added and bAddDispLoad is set, so
                    ' the next question does not add a second one.
                    If displNoRot AndAlso ShowMsg(Language.GetFromDictionary("ModelSerializer", "ModelSerializer_Msg018") & Language.GetFromDictionary("ModelSerializer", "ModelSerializer_Msg019") & Language.GetFromDictionary("ModelSerializer", "ModelSerializer_Msg020"), vbOKCancel + vbExclamation, "3DMacro", False, False, -1) = vbOK Then
                        model.Elements.LoadConditions.Add(New LoadCondition(model, Language.GetFromDictionary("ModelSerializer", "ModelSerializer_Msg021"), LoadCondition.TypeCodeEnum.Displacement))
                        bAddDispLoad = True
                    End If
                    ' On yes, a displacement condition is added only if none was added just
                    ' before. Then a Displacement user analysis built from the first static user
                    ' analysis is added.
                    If dispNoAUA AndAlso ShowMsg(Language.GetFromDictionary("ModelSerializer", "ModelSerializer_Msg022"), vbYesNo + vbQuestion, "3DMacro", False, False, -1) = vbYes Then
                        If bAddDispLoad = False Then
                            model.Elements.LoadConditions.Add(New LoadCondition(model, Language.GetFromDictionary("ModelSerializer", "ModelSerializer_Msg023"), LoadCondition.TypeCodeEnum.Displacement))
                        End If
                        model.Elements.AUStatics.Add(New AUStatic(model, Language.GetFromDictionary("ModelSerializer", "ModelSerializer_Msg024"), AUStatic.DirectionType.NotAsigned, AUStatic.ShapeType.Group2, model.Elements.AUStatics.AUStaticCollection(0), 0, Analysis.AUAnalysisTypeEnum.Displacement, False))
                    End If
                Else

                    ' For a blocked model the same gaps are only reported, and the model is not
                    ' changed.
                    If displNoRot Then
                        ShowMsg(Language.GetFromDictionary("ModelSerializer", "ModelSerializer_Msg025") & Language.GetFromDictionary("ModelSerializer", "ModelSerializer_Msg026") & Language.GetFromDictionary("ModelSerializer", "ModelSerializer_Msg027"), vbOKOnly, "3DMacro", False, False, -1)

                    End If
                    If dispNoAUA Then
                        ShowMsg(Language.GetFromDictionary("ModelSerializer", "ModelSerializer_Msg028"), vbOKOnly, "3DMacro", False, False, -1)

                    End If
                End If
            End If

            ' aggiorna gli allegati pushet
            ppdfile.GetAllPPAInfo(model)
            ' The analyses summary is refreshed once all analyses and any additions above exist.
            _3DOutFile.AnalysesSummary(model, False, True)

            ' Third-party models are created from the loaded data after the geo models were read
            ' during the loop.
            model.CreateThirdPartyModels(True)
            ' Generated restraints are removed only when the model is not blocked.
            If model.BlockLevel = Model.BlockLevels.None Then
                model.Elements.RemoveAllGeneratedRestraints()
            End If

            ' The model is marked for a computational update and the numberer refreshes its next
            ' IDs from the loaded contents.
            model.NeedsComputationalUpdating = True
            model.Numberer.UpdateNextIDs()
            FormWait.frmWait.SetString("*", 6, -1)

            'controllo di esistenza del file 3dg contenente anche i risutlati degli eventuali movimenti. non riattivarlo fino a nuovo ordine. Ë pericoloso togliere linee stralciate
            Dim strExtPath As String = Slashed(FilePathOnly(nfile.Name)) & Language.GetFromDictionary("ModelSerializer", "ModelSerializer_Msg029") & FileNameOnly(nfile.Name) & "\" + FileNameOnly(nfile.Name) & ".3dg"
            ' Null frames are removed only when that ".3dg" file is absent.
            If Not My.Computer.FileSystem.FileExists(strExtPath) Then
                model.Elements.RemoveNullFrames(True)
            End If
        End If
        ' If CheckMixStruLight fails, the application is told to quit without asking and
        ' Application.Exit is called. This function still goes on to return True.
        If Not model.CheckMixStruLight() Then
            model.UI.MainUISettings.QuitNoAsk = True
            System.Windows.Forms.Application.Exit()
        End If

        ' Returning here keeps the success path from falling into the error message below.
        Return True
err_handl:
        ' Every marker mismatch, bad type code and unknown tag ends here with a critical message
        ' and False, and the finishing pass is skipped.
        CustomBoxMsgs("ModelSerializer_err3", Critical, "3DMacro")
        Return False
' Only the frame template result 251 reaches this label, where the function ends with the False
' already set and without a message.
errEOF:
    End Function

End Class
