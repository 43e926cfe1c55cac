' Manages the model's analysis state and its graphics. SetBlockNone returns the model to the
' unblocked level: it drops results, generated elements, work folders, checks and report files,
' and refreshes older masonry materials. UpdatePolygons rebuilds the scene by calling InitPolygons
' first, then refreshing nodes, walls, vaults and loads between the Drawer's model-extension start
' and finish calls. Other helpers map element types and enum values to schemes and localized
' strings, walk walls cyclically, check degrees of freedom for lability and total wall contents.
' The wall collection is shared throughout, and wall index 0 is treated as a special
' always-processed wall.
Imports System.Math
Imports System.IO
Imports BaseLyr
Imports lang3dm
Imports Microsoft.VisualBasic
Imports System.Windows.Forms
Imports System.Drawing

Partial Public Class Model
#Region "Global Property"
    'Costanti per la gestione delle selezioni (Model.cs_SelType)

    'Modello grafico e view

    'Stati e proprietà generali

    'Proprietà delle analisi

    ' PATH locale per modelli paralleli sotto ../work
#End Region 'Global Property

#Region "Math.Operations"
    ''' <summary>
    ''' Imposta lo stato del livello a cui si sta lavorando sul modello
    ''' </summary>
    ''' <remarks>cancella tutte le caratteristiche generate in un
    ''' certo livello e tutti i risultati associati al modello</remarks>
    Public Sub SetBlockNone(Optional deleteAllGroups As Boolean = False, Optional _allResponsePath As Boolean = False)

        'cancello tutti i risultati presenti
        UI.MainUISettings.UIOrders.AddOrder(UIOrders.UIOrdersEnum.AnalysisSelected, New Object() {Nothing, 0})
        ' The response table form is disposed and the reference cleared, so the next use builds a
        ' new form instead of touching a disposed one.
        If UI.frmResponseTable IsNot Nothing AndAlso Not UI.frmResponseTable.IsDisposed Then
            UI.frmResponseTable.Dispose()
            UI.frmResponseTable = Nothing
        End If
        ' Results are dropped before generated elements are removed, so no result still refers to
        ' an element that is being deleted.
        Me.RemoveResults()
        'cancello tutte le caratteristiche generate
        If Elements IsNot Nothing Then
            elements.RemoveGeneratedElements()
        End If
        ' The loop runs backwards so RemoveAt does not shift the items still to be visited.
        For i As Integer = Elements.AUStatics.Count - 1 To 0 Step -1
            If Elements.AUStatics(i).Generated Then Elements.AUStatics.RemoveAt(i)
        Next
        elements.RemoveAllGeneratedRestraints()

        Dim ok As Boolean = True

        ' Work folders are deleted only when the model has a source path; without one there is
        ' nothing on disk to clear.
        If ModelSource.SourcePath IsNot Nothing Then
            Try
                If _allResponsePath AndAlso NumOfWorkPath > 0 Then

                    ' The loop is inclusive of NumOfWorkPath, so with NumOfWorkPath = 2 it visits
                    ' the base folder plus suffixes _01 and _02. CurrentWorkPath is set before
                    ' each GetWorkPath call. For j >= 10 the suffix becomes "_010" and so on.
                    For j As Integer = 0 To NumOfWorkPath
                        CurrentWorkPath = If(j = 0, "", "_0" & j.ToString)
                        If Directory.Exists(GetWorkPath) Then
                            Directory.Delete(GetWorkPath, True)
                        End If
                    Next

                    ' After all parallel folders are gone, the counter and current suffix are
                    ' reset and the window title is refreshed.
                    NumOfWorkPath = 0
                    CurrentWorkPath = ""
                    UI.UpdateFormTitle(frmMain)
                Else
                    If Directory.Exists(GetWorkPath) Then
                        Directory.Delete(GetWorkPath, True)
                    End If
                End If


            Catch ex As Exception
                Logger.Log(ex)
                ThemeManagementUI.ShowMessage.CustomBoxMsgs("Model_err4", vbExclamation, "3DMacro")
                ' A failed deletion leaves ok False, so the block level is not set to None at the
                ' end, while the in-memory cleanup below still runs.
                ok = False
            End Try
        End If

        'cancello la checknodeframes
        Dim w As Surface
        For Each w In Elements.Walls
            For Each f As Frame In w.Elements.Frames
                ' Per-frame checkers are cleared on every wall's frames, together with the
                ' model-wide FrameCheckNodes list below.
                f.Checkers = Nothing
            Next
        Next w
        Elements.FrameCheckNodes.Clear()

        'cancello le proprieta' del corpo composito di background
        If Elements.Walls.WallCollection(0) IsNot Nothing Then
            ' The compound bodies of wall 0 get their reference system unlocked, and their texture
            ' type is reapplied to itself, which reruns SetType on the current value.
            For Each cb As CompoundBody In Elements.Walls(0).Elements.CBodies
                For Each sb As SimpleBody In cb.Elements
                    sb.SetUnlockedReferenceSystem()
                    sb.Texture.SetType(sb.Texture.Type)
                Next
            Next
        End If

        'Verifiche fuori piano
        RemoveAllOutOfPlaneKinematicsChecks()
        RemoveAllOutOfPlaneStressChecks()

        'Tabelle di output
        TabOuput.Clear()

        ' The three temporary CSV files in the report folder are deleted only if present, so a
        ' missing file is not an error.
        If FileExists(ReportTempFolder & "UserChecksChose.csv") Then File.Delete(ReportTempFolder & "UserChecksChose.csv")
        If FileExists(ReportTempFolder & "checking_analyses.csv") Then File.Delete(ReportTempFolder & "checking_analyses.csv")
        If FileExists(ReportTempFolder & "checking_envelops.csv") Then File.Delete(ReportTempFolder & "checking_envelops.csv")

        If ThirdPartyModels IsNot Nothing Then
            For Each tpm As ThirdPartyModel In ThirdPartyModels
                ' Each third-party model is reset the same way, so its state stays aligned with
                ' this model's block level.
                tpm.SetBlockNone()
            Next
        End If


        ' *************IMPORTANTE

        'Se carica versione 18K devo aggiornare elementi con scheda NTC assiemata 
        Dim _ChangeDefinedMaterial As Boolean = False

        ' A model release below 2 always marks materials for update; otherwise the minor release
        ' number decides.
        If GetModelRelease() < 2 Then

            _ChangeDefinedMaterial = True

        Else
            'Controllo release maggiore del 2.5 perchè introduzzione tabella.
            Dim _release = Convert.ToInt16(Split(CType(CurrentVersList(CurrentVersList.Count), CurrentVersion).CurrentRelease, ".")(1))

            If _release < 5 Then
                _ChangeDefinedMaterial = True
            End If

        End If

        If Elements.MasonryMaterials.Count > 0 Then
            For Each m As MasonryMaterial In Elements.MasonryMaterials
                ' Only materials without advanced definition, not flagged as new, are reset. Each
                ' one is rebuilt from the current regulation and its own typology, then its
                ' corrective coefficients and computing values are recomputed in that order.
                If m.AllowAdvanced = False Then

                    If Not m.NewMaterial AndAlso _ChangeDefinedMaterial Then

                        ThemeManagementUI.ShowMessage.ShowMsg("Attenzione: a causa dell'aggiornamento delle tabb. C8.5.I e C8.5.II , i parametri meccanici del materiale """ & m.Name & """ sono stati modificati in accordo con le NTC18. Si consiglia di verificare la definizione del materiale.", MsgBoxStyle.Exclamation, "3DMacro")

                        m.SetFrom(Regulations.RegulationCollection(CurrentRegulation), m.Typology)
                        m.UpdateCorrectiveCoefficients()
                        m.UpdateComputingValues()

                    End If
                End If
            Next

        End If

        ' The BlockNone UI order is queued only when the folder cleanup succeeded.
        If ok Then
            BlockLevel = BlockLevels.None
            UI.MainUISettings.UIOrders.AddOrder(UIOrders.UIOrdersEnum.BlockNone)

        End If

    End Sub

    ''' <summary>
    ''' Restituisce l'oggetto rappresentante la response/reliability di un elemento del modello
    ''' </summary>
    ''' <param name="elem">Elemento da analizzare</param>
    ''' <returns>Oggetto che descrive il grado di affidabilità/responso</returns>
    ''' <remarks></remarks>
    Public Function GetResponseScheme(elem As Element) As ElementResponseScheme
        ' Panels, bodies, frames, interfaces, springs and joints share one model-level scheme per
        ' type; a group carries its own scheme; any other type yields Nothing.
        Select Case elem.Type
            Case Model.elemPanel
                Return Me.PanelResponseScheme
            Case Model.elemBody
                Return Me.BodyResponseScheme
            Case Model.elemFrame
                Return Me.FrameResponseScheme
            Case Model.elemInterface
                Return Me.InterfaceResponseScheme
            Case Model.elemSpring
                Return Me.SpringResponseScheme
            Case Model.elemJoint
                Return Me.JointResponseScheme
            Case Model.elemGroup
                Return CType(elem, ElementGroup).ResponseScheme
            Case Else
                Return Nothing
        End Select
    End Function

    ''' <summary>
    ''' Aggiorna i responsi associati ad ogni elemento all'interno dei gruppi
    ''' </summary>
    ''' <remarks></remarks>
    Public Function UpdateElementGroupResponses() As Integer
        ' The return value is the number of analyses whose UpdateGroupResponses reported True; it
        ' stays 0 when none do.
        For Each an As Analysis In Elements.Analyses
            If an.UpdateGroupResponses Then UpdateElementGroupResponses += 1
        Next
    End Function

    ''' <summary>
    ''' Indica se c'è almeno un elemento nella muratura
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function IsThereAnElement() As Boolean
        ' Stops at the first wall reporting an element; with no walls it returns False.
        For Each w As Surface In Elements.Walls
            If w.Elements.IsThereAnElement Then Return True
        Next
        Return False
    End Function

    ''' <summary>
    ''' Carica su struttura dati da file (formato 3DM)
    ''' </summary>
    ''' <param name="nfile"></param>
    ''' <remarks>Da sostituire</remarks>
    Public Function LoadFromFile(ByVal nfile As Integer) As Element
        Dim ST As String
        Dim SV As String
        Dim ElemType As Integer
        Dim ElemID As Integer
        Dim ElemName As String

        ' Reads key/value pairs until the *ELEMENT.END key. Keys are compared in upper case, so
        ' their letter case in the file does not matter.
        ppdfile.PPDGet(nfile, ST, SV)
        Do While UCase(ST) <> "*ELEMENT.END"
            Select Case UCase(ST)
                Case "*ELEMENT.TYPE"
                    ElemType = Val(SV)
                Case "*ELEMENT.ID"
                    ElemID = Val(SV)
                Case "*ELEMENT.NAME"
                    ElemName = Trim(SV)
                Case Else
                    ' An unknown key raises error 200 at once, so the rest of the block is not
                    ' read.
                    Error 200
            End Select
            ppdfile.PPDGet(nfile, ST, SV)
        Loop


        ' The element is looked up by type and ID among existing model objects rather than
        ' created. Types other than panel, body, frame and restraint raise error 200. A missing
        ' type or ID line leaves that value at 0.
        Select Case ElemType
            Case Model.elemPanel
                Return Finder.FindPanel(ElemID)
            Case Model.elemBody
                Return Finder.FindBody(ElemID)
            Case Model.elemFrame
                Return Finder.FindFrame(ElemID)
            Case Model.elemRestraint
                Return Finder.FindRestraint(ElemID)
            Case Else
                Error 200
        End Select

    End Function

    Public Function SelectedWall(Optional ShiftPressed As Boolean = False) As Surface

        ' No selection gives Nothing.
        If Selector.Selection Is Nothing Then
            SelectedWall = Nothing
            Exit Function
        End If

        ' The cases are tested in order: a wall selection first, then a foundation beam's own
        ' wall, then the first afference wall of the frame's geometry frame.
        If Selector.Selection.Type = Model.elemWall Then
            Return Selector.Selection.GetAsWall
        ElseIf Selector.Selection.Type = Model.elemFrame AndAlso CType(Selector.Selection, Frame).FoundationBeam Then
            Return CType(Selector.Selection, Frame).Wall
        ElseIf Selector.Selection.Type = Model.elemFrame AndAlso CType(Selector.Selection, Frame).GeometryFrame IsNot Nothing AndAlso CType(Selector.Selection, Frame).GeometryFrame.AfferenceWalls.Count > 0 Then
            Return CType(Selector.Selection, Frame).GeometryFrame.AfferenceWalls(0)
        ElseIf Selector.Selection.Type = Model.elemFrame AndAlso CType(Selector.Selection, Frame).GeometryFrame IsNot Nothing Then
            ' A frame whose geometry frame has no afference walls gets a temporary wall with index
            ' -1. It is not added to the model, and its reference system is taken from the
            ' geometry frame with ShiftPressed passed through.
            Dim newelemwall = New Wall(-1, Me, -1, Nothing, Nothing)
            newelemwall.MainReferenceSystem = CType(Selector.Selection, Frame).GeometryFrame.GetReferenceSystemInWb(Nothing, ShiftPressed)
            Return newelemwall
        End If

        ' Any other selection that belongs to a wall yields that wall. Anything else reaches the
        ' end and returns Nothing.
        If Selector.Selection.BelongsTo = Element.BelongsToType.TheWall Then
            Return Selector.Selection.GetAsWallElement.Wall
        End If

    End Function

    Public Sub ComputeNodeOffset()

        ' Guarded against a model with no elements or walls yet; each wall computes its own
        ' offsets.
        If Elements IsNot Nothing AndAlso Elements.Walls IsNot Nothing Then
            For Each w As Surface In Elements.Walls
                w.ComputeNodeOffset()
            Next
        End If

    End Sub

    ''' <summary>
    ''' Every wall first records the degree of freedom, then RigeneraTutto runs once after the loop.
    ''' </summary>
    Public Sub GlobalGdlAfference(ByVal ngdl As Integer)
        For Each w As Surface In Elements.Walls
            w.GlobalGdlAfference(ngdl)
        Next
        RigeneraTutto()
    End Sub

    Public Function CheckLability(ByVal gdl As Integer)
        ' Returns False as soon as any wall fails the check for this degree of freedom. With no
        ' walls it returns True.
        For Each w As Surface In Elements.Walls
            If w.CheckLability(gdl) = False Then Return False
        Next
        Return True
    End Function

    Public Function FillLabilityListView(ByVal lw As ListView)

        Dim i As Integer

        lw.Items.Clear()

        ' Degrees of freedom are numbered from 1 to NGdl here. Each one that passes CheckLability
        ' becomes a list item.
        For i = 1 To NGdl
            If CheckLability(i) Then
                lw.Items.Add(Trim(Str(i)))
            End If
        Next i

        ' An empty result shows a single localized message instead. Width -2 makes the WinForms
        ' ListView size the column to its content or header.
        If lw.Items.Count = 0 Then lw.Items.Add(Language.GetFromDictionary("Model", "Model_Msg121"))
        lw.Columns(0).Width = -2


    End Function

    Public Sub DimensionGdl(ByVal n As Integer)
        NGdl = n
        ' ReDim without Preserve discards old values and gives NGdl slots, indices 0 to NGdl-1.
        ReDim GdlAlphaMax(NGdl - 1)
    End Sub

    ''' <summary>
    ''' Inizializza la grafica di tutti gli elementi del modello
    ''' </summary>
    ''' <remarks>
    ''' Funzione normalmente invocata dopo la rigenerazione della parete
    ''' </remarks>
    Public Sub InitPolygons(ByRef _frmwait As frmWait, showfrmwait As Boolean)
        Dim w As Wall
        Dim ind As Int32

        If Me.Elements Is Nothing Then Exit Sub

        ' The CAM and fiber flags are cached before the per-element initialization that follows.
        IsCamUsed = Me.CAMUsed
        IsFiberUsed = Me.FiberUsed

        ind = 0
        If Elements.PointFoundations IsNot Nothing Then
            For Each pf As PointFoundation In Elements.PointFoundations
                pf.InitPolygons()
            Next
        End If
        ind = 0
        If Elements.Walls IsNot Nothing Then
            For Each w In Elements.Walls
                ind = ind + 1
                If showfrmwait Then _frmwait.SetString("Inizializzazione grafica delle pareti...", ind, Elements.Walls.Count)
                ' Wall index 0 and shown walls get full polygon setup; hidden walls only
                ' initialize their traces. The wait form is updated once per wall when showfrmwait
                ' is set.
                If w.ModelIndex = 0 OrElse w.Show Then
                    w.InitPolygons(_frmwait, False)
                Else
                    For Each tr As Trace In CType(w, Surface).Traces
                        tr.InitPolygons()
                    Next
                End If
            Next
        End If
        If Elements.Vaults IsNot Nothing Then
            For Each elem As Vault In Elements.Vaults
                ' Vaults are initialized without the wait form.
                elem.InitPolygons(Nothing, False)
            Next
        End If

    End Sub

    Public Function BehaviourString() As String
        ' Uses the model's current behaviour; the overload below maps any other value to
        ' Model_Msg125.
        Return BehaviourString(Me.Behaviour)
    End Function
    Public Function BehaviourString(beh As Model.BehaviourType) As String
        Select Case beh
            Case Model.BehaviourType.InPlane
                Return Language.GetFromDictionary("Model", "Model_Msg122")
            Case Model.BehaviourType.Rect3D
                Return Language.GetFromDictionary("Model", "Model_Msg123")
            Case Model.BehaviourType.Quad3D
                Return Language.GetFromDictionary("Model", "Model_Msg124")
            Case Else
                Return Language.GetFromDictionary("Model", "Model_Msg125")
        End Select
    End Function

    Public Function DirectionString(dir As Model.DirectionType) As String
        ' Values outside the six listed directions fall through and return Nothing.
        Select Case dir
            Case DirectionType.Xp
                Return "+X"
            Case DirectionType.Yp
                Return "+Y"
            Case DirectionType.Zp
                Return "+Z"
            Case DirectionType.Xn
                Return "-X"
            Case DirectionType.Yn
                Return "-Y"
            Case DirectionType.Zn
                Return "-Z"
        End Select
    End Function

    Private Sub SetStringListBehaviours()
        Dim i As Int32
        ' Casts the integers 0 to 3 in order, adding four localized entries to the list.
        For i = 0 To 3
            StringListBehaviours.Add(BehaviourString(CType(i, Model.BehaviourType)))
        Next
    End Sub

    Private Sub SetStringListDirections()
        Dim i As Int32
        ' Casts the integers 0 to 5 in order, adding six direction labels.
        For i = 0 To 5
            StringListDirections.Add(DirectionString(CType(i, Model.DirectionType)))
        Next
    End Sub

    Public Function BehaviourCode() As String
        ' Both 3D behaviours share the "3D" code; a behaviour not listed returns Nothing.
        Select Case Me.Behaviour
            Case Model.BehaviourType.InPlane
                BehaviourCode = Language.GetFromDictionary("Model", "Model_Msg126")
            Case Model.BehaviourType.Rect3D
                BehaviourCode = "3D"
            Case Model.BehaviourType.Quad3D
                BehaviourCode = "3D"
        End Select
    End Function

    Public Sub SetAllWallShow(b As Boolean)
        Dim w As Surface

        ' Sets visibility on every wall, then on the geometry frames of wall 0's frames, which are
        ' found there only.
        For Each w In Elements.Walls
            w.Show = b
        Next
        For Each f As Frame In Elements.Walls(0).Elements.Frames
            If f.GeometryFrame IsNot Nothing Then f.GeometryFrame.Show = b
        Next
    End Sub

    ''' <summary>
    ''' Rimuove tutti i risultati associati al modello
    ''' </summary>
    ''' <remarks>non cancella eventualmente i file (se richiesto), solo i riferimenti in memoria</remarks>
    Public Sub RemoveResults(Optional RemoveFiles As Boolean = True)
        Dim i As Int32
        ' Nothing is done when elements or analyses are missing. RemoveFiles is passed on to every
        ' static unit and to the modal unit.
        If Elements IsNot Nothing AndAlso Elements.Analyses IsNot Nothing Then
            Dim Number_AUStatic As Int32 = Elements.AUStatics.Count
            i = 0
            For Each au As AUStatic In Elements.AUStatics
                au.RemoveResults(RemoveFiles)
                i += 1
            Next
            Elements.AUModal.RemoveResults(RemoveFiles)
        End If
    End Sub

    Public Function NextWall(ByVal w As Surface)
        ' Moves forward and wraps to index 1, not 0. With Count = 4, the next wall after 3 is 1,
        ' so wall 0 is never reached by cycling.
        If w.ModelIndex < Elements.Walls.Count - 1 Then
            Return Elements.Walls.WallCollection(w.ModelIndex + 1)
        Else
            Return Elements.Walls.WallCollection(1)
        End If
    End Function

    Public Function PrevWall(ByVal w As Surface)
        ' Moves backward and wraps to the last index. With Count = 4, the wall before 1 (or 0) is
        ' 3.
        If w.ModelIndex > 1 Then
            Return Elements.Walls.WallCollection(w.ModelIndex - 1)
        Else
            Return Elements.Walls.WallCollection(Elements.Walls.Count - 1)
        End If
    End Function

    Public Sub CreateElementGroupParametersLibrary()
        'Eventualmente da estendere con nomi associati che dipendono dal software e dall'unità dei parametri
        ElementGroupParametersLibrary = New ParamDetailsTagCollection
        ' A new library replaces any previous one. Forces use unit components (1,0,0), (0,1,0) and
        ' (0,0,1), and displacements follow the same pattern.
        ElementGroupParametersLibrary.Add(New ParamDetailsTag(Language.GetFromDictionary("Model", "Model_Msg127"), ParamTypeEnum.Force, 1, 0, 0, True))
        ElementGroupParametersLibrary.Add(New ParamDetailsTag(Language.GetFromDictionary("Model", "Model_Msg128"), ParamTypeEnum.Force, 0, 1, 0, True))
        ' The combination entry receives the library being built, which at that moment holds only
        ' the two force entries before it.
        ElementGroupParametersLibrary.Add(New ParamDetailsTag(Language.GetFromDictionary("Model", "Model_Msg129"), ParamTypeEnum.Combination, ElementGroupParametersLibrary, 0, 1))
        ElementGroupParametersLibrary.Add(New ParamDetailsTag(Language.GetFromDictionary("Model", "Model_Msg130"), ParamTypeEnum.Force, 0, 0, 1, True))
        ElementGroupParametersLibrary.Add(New ParamDetailsTag(Language.GetFromDictionary("Model", "Model_Msg131"), ParamTypeEnum.Displacement, 1, 0, 0, True))
        ElementGroupParametersLibrary.Add(New ParamDetailsTag(Language.GetFromDictionary("Model", "Model_Msg132"), ParamTypeEnum.Displacement, 0, 1, 0, True))
        ElementGroupParametersLibrary.Add(New ParamDetailsTag(Language.GetFromDictionary("Model", "Model_Msg133"), ParamTypeEnum.Displacement, 0, 0, 1, True))
    End Sub

    ''' <summary>
    ''' Aggiorna la grafica delle pareti, delle aperture, degli elementi e delle caratteristiche da disegnare
    ''' </summary>
    ''' <remarks>Da chiamare dopo la rigenerazione delle caratteristiche attraverso mWall.RigeneraCaratteristice
    ''' e dopo aver impostato la grafica degli elementi con ClassPolygons (es. cs_Panel)</remarks>
    Public Sub UpdatePolygons(ByVal showfrmwait As Boolean)


        ' While redraw is suspended the whole refresh, wait form included, is skipped.
        If SuspendRedraw Then Exit Sub

        If showfrmwait Then
            ' The wait form is created on first use and shown over the main form, or over its
            ' previous parent when there is no main form. Progress then runs in three stages.
            If FormWait.frmWait Is Nothing Then
                FormWait.frmWait = New frmWait
            End If
            If frmMain IsNot Nothing Then
                FormWait.HideFrmWait()
                FormWait.ShowFrmWait(frmMain, True, "Aggiornamento grafico del modello...", 100)
            ElseIf FormWait.frmWait.MyParentForm IsNot Nothing Then
                FormWait.ShowFrmWait(FormWait.frmWait.MyParentForm, True, "Aggiornamento grafico del modello...", 100)
            End If
            FormWait.frmWait.SetString("Inizializzazione degli oggetti grafici...", 1, 3)
        End If

        'aggiorna i poligoni degli oggetti grafici
        Me.InitPolygons(FormWait.frmWait, showfrmwait)

        'aggiorna i poligoni degli oggetti grafici sulla view
        UI.DXView.SetupPlasticHinge(ViewOptions.PlasticHingesRadius)
        ' View-level plastic hinges and cracked and attached sections are rebuilt after element
        ' polygons are initialized, and the hinge size comes from the view options.
        UI.DXView.SetupCrackedSection()
        UI.DXView.SetupAttachFrame()
        UI.DXView.SetupAxialCrackedSection()

        ' The foundation level is reset to 0 and the model extension started.
        ' FinalizeModelExtension at the end closes it after every update has run.
        Drawer.FoundationLevel = 0!
        Drawer.InitializeModelExtension()

        If showfrmwait Then FormWait.frmWait.SetString("Aggiornamento degli oggetti grafici...", 2, 3)
        If Elements IsNot Nothing Then

            Dim i As Int32
            Dim ind As Int32 = 0
            If Me.ShowComputationalModel Then
                ' Every node's PolygonsUpdated flag is reset first, so each node starts out not
                ' yet updated for this pass.
                For Each cnode As Node In Elements.ComputationalNodes : cnode.PolygonsUpdated = False : Next
                If ViewOptions.ShowNodesOnlySelected Then
                    If Selector.Selection IsNot Nothing AndAlso Selector.Selection.BelongsTo = Element.BelongsToType.TheWall Then
                        ' With "only selected" set, only the nodes of the selected wall element
                        ' are refreshed, and none when the selection does not belong to a wall.
                        For i = 0 To CType(Selector.Selection, WallElement).nNodes - 1
                            If CType(Selector.Selection, WallElement).ComputationalNode IsNot Nothing Then
                                ind += 1
                                If showfrmwait Then FormWait.frmWait.SetString("Aggiornamento grafico dei nodi...", ind, CType(Selector.Selection, WallElement).nNodes)
                                CType(Selector.Selection, WallElement).ComputationalNode(i).UpdatePolygons(False)
                            End If
                        Next
                    End If
                Else
                    For i = 0 To Elements.ComputationalNodes.Count - 1
                        If showfrmwait Then FormWait.frmWait.SetString("Aggiornamento grafico dei nodi...", i, Elements.ComputationalNodes.Count)
                        Elements.ComputationalNodes(i).UpdatePolygons(False)
                    Next
                End If
            Else
                For Each cnode As Node In Elements.Nodes : cnode.PolygonsUpdated = False : Next
                If ViewOptions.ShowNodesOnlySelected Then
                    If Selector.Selection IsNot Nothing AndAlso Selector.Selection.BelongsTo = Element.BelongsToType.TheWall Then
                        For i = 0 To CType(Selector.Selection, WallElement).nNodes - 1
                            If showfrmwait Then FormWait.frmWait.SetString("Aggiornamento grafico dei nodi...", i, CType(Selector.Selection, WallElement).nNodes)
                            CType(Selector.Selection, WallElement).Node(i).UpdatePolygons(False)
                        Next
                    End If
                Else
                    For i = 0 To Elements.Nodes.Count - 1
                        If showfrmwait Then FormWait.frmWait.SetString("Aggiornamento grafico dei nodi...", i, Elements.Nodes.Count)
                        Elements.Nodes(i).UpdatePolygons(False)
                    Next
                End If
            End If

            ' Thick frames are refreshed only in computational-model view.
            If Me.ShowComputationalModel Then
                Elements.ThickFrames.UpdatePolygons()
            End If

            For Each pf As PointFoundation In Elements.PointFoundations
                pf.UpdatePolygons(False)
            Next

            'aggiorna la grafica degli elementi per tutte le pareti
            ind = 0
            If Elements.Walls IsNot Nothing Then
                Dim w As Wall
                For Each w In Elements.Walls
                    ind += 1
                    If showfrmwait AndAlso w.ModelIndex > 0 Then
                        FormWait.frmWait.SetString("Aggiornamento grafico delle pareti...", ind, Elements.Walls.Count)
                    End If
                    ' Full element updates run for shown walls, for wall 0, and for hidden walls
                    ' when the computational view draws them transparent; other walls refresh only
                    ' their traces.
                    If w.Show Or w.ModelIndex = 0 Or (ShowComputationalModel AndAlso ViewOptions.HiddenWallsAreTransparent) Then
                        w.UpdateElementsPolygons(FormWait.frmWait, showfrmwait)
                    Else
                        For Each tr As Trace In CType(w, Surface).Traces
                            tr.UpdatePolygons()
                        Next
                    End If
                Next
            End If
            If showfrmwait Then FormWait.frmWait.SetString("Fine aggiornamento grafico del modello.", 3, 3)
            If Elements.Vaults IsNot Nothing Then
                For Each elem As Vault In Elements.Vaults
                    elem.UpdateElementsPolygons(FormWait.frmWait, showfrmwait)
                Next
            End If

            For Each au As AUStatic In Elements.AUStatics
                ' Element loads are refreshed only when the force load is flagged to show them,
                ' both for static units and for type-1 static analyses.
                If au.ForceAnalysis IsNot Nothing AndAlso au.ForceLoad.ShowElementLoads Then
                    For Each l As LoadElement In au.ForceLoad.Loads
                        l.UpdatePolygons()
                    Next
                End If
            Next
            For Each an As Analysis In Elements.Analyses
                If an.type = 1 Then
                    For i = 0 To CType(an, StaticAnalysis).Loads.GetUpperBound(0)
                        If CType(an, StaticAnalysis).Loads(i).load IsNot Nothing AndAlso CType(an, StaticAnalysis).Loads(i).load.ShowElementLoads Then
                            CType(an, StaticAnalysis).Loads(i).load.UpdatePolygons()
                        End If
                    Next
                End If
            Next
        End If

        Drawer.UpdateGroundPolygons()
        Drawer.FinalizeModelExtension()

        ' The wait form is hidden unconditionally, even when showfrmwait was False.
        FormWait.HideFrmWait()

    End Sub

    Public Function PanelsCount() As Integer

        Dim s As Surface

        ' Sums the panel counts of all walls, wall 0 included; with no walls the result is 0.
        For Each s In elements.Walls
            PanelsCount += s.Elements.Panels.Count
        Next s

    End Function

    Public Function QuadsCount() As Integer

        Dim s As Surface

        ' Same sum over walls for quads.
        For Each s In Elements.Walls
            QuadsCount += s.Elements.Quads.Count
        Next s

    End Function

    Public Function VertexesCount() As Integer

        Dim s As Surface

        ' Same sum over walls for vertexes.
        For Each s In Elements.Walls
            VertexesCount += s.Elements.Vertexes.Count
        Next s

    End Function

#End Region 'Math.Operations


End Class
