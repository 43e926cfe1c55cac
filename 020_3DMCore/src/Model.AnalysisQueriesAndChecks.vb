' Groups whole-model queries and consistency checks that run over the wall collection, the
' analysis collection and the floor levels. Several methods read frames and compound bodies only
' from Elements.Walls.WallCollection(0), while the other walls are surfaces with traces and a
' ModelIndex above zero. Unlocking an analysis first strips its out-of-plane checker sets, then
' its results and the analyses generated from it, and finally its model points. Problems are
' reported through AddWarning or ShowMessage, and the version-limit check also raises the shared
' Overlimits flag. On-screen labels are added to and removed from UI.DrawingContext.Controls.
Imports Microsoft.DirectX.Direct3D
Imports System.Collections.Generic
Imports BaseLyr
Imports Microsoft.VisualBasic
Imports ThemeManagementUI
Imports lang3dm

Partial Public Class Model

    '******************************
    '*** PROPRIETA' GENERALI
    '******************************

    'informazioni generali

    '************************************************************************
    ' Solai e Quote
    '************************************************************************

    'collezione dei piani di lavoro

    'quota del piano "di terra" (εμηδεν)


    '************************************************************************
    ' Contenitore degli elementi
    '************************************************************************

    'contenitore generale degli elementi (pareti, aste elastiche...)

    'selettore elementi

    'post-processore

    '************************************************************************
    ' Dati di input zona condizioni satiche edifici
    '************************************************************************

    'valore di default dell'indice della zona condizioni statiche edifici

    'valore di default della zona condizioni statiche edifici

    'valore di default della ubicazione dell'opera rispetto ai centri abitati

    '************************************************************************
    ' Formule
    '************************************************************************

    'centro degli sforzi

    '************************************************************************
    'Collegamento interfaccia grafica
    '************************************************************************

    '************************************************************************
    'GeoModel
    '************************************************************************

    '************************************************************************
    ' Definizione sovralimiti
    '************************************************************************

    '************************************************************************
    ' Collezione messaggi modello
    '************************************************************************

    '************************************************************************
    'Costanti
    '************************************************************************

    'identificativo elemento oggetto

    'numero massimo di analisi su spinta

    '************************************************************************
    'Gestione Sismi
    '************************************************************************

    'numero di solai considerati sismici

    '************************************************************************
    'Metodi per la gestione del modello
    '************************************************************************
    Public Function TestRestraints()
        ' Skips wall zero by requiring ModelIndex > 0, then compares the height of each
        ' foundation's first node with the y of the trace's first point. A trace without a
        ' foundation is ignored.
        Dim S As Surface
        For Each S In Elements.Walls
            If S.ModelIndex > 0 Then
                For Each T As Trace In S.Traces
                    If Not T.Foundation Is Nothing Then
                        ' A gap over 10 units raises a warning with the wall Id: a node z of 300
                        ' against a pt1.y of 312 gives 12 and warns. The warning is per trace, so
                        ' one wall can be reported more than once.
                        If Math.Abs(T.Foundation.Node(0).z - T.pt1.y) > 10 Then
                            AddWarning(Language.GetFromDictionary("Model", "Model_Msg200") & Trim(Str(S.Id)) & ".")
                        End If
                    End If

                Next
            End If
        Next
    End Function

    'settaggio delle variabili di progetto e della memoria di base
    Public Sub ReadSettings()
        ' Any failure while reading settings is logged and swallowed. Values assigned before the
        ' failing line are kept, and the later ones keep their previous values.
        Try
            DefaultITA08RegionIndex = My.Settings.ITA08RegionIndex
            DefaultITA08RegionName = My.Settings.ITA08RegionName
            DefaultITA08Location = My.Settings.ITA08Location
        Catch ex As Exception
            Logger.Log(ex.ToString)
        End Try
    End Sub

    'attiva una label a video
    Public Sub AddLabelID(Element As Element, Image As Drawing.Image, Optional Details As String = "default", Optional DetailsValue As Single = 0)
        ' The literal "default" acts as a marker, so a caller passing exactly that text gets the
        ' dictionary message instead.
        If Details = "default" Then
            Details = Language.GetFromDictionary("Model", "Model_Msg201")
        End If
        ' The label is positioned against the DirectX view before it joins the drawing context,
        ' and is then brought to front so the 3D drawing does not hide it.
        Dim Label = New LabelID(Element, Image, Details, DetailsValue, LabelID.LocationEnum.Default_)
        Label.Visible = True
        Label.UpdatePosition(UI.DXView)
        UI.DrawingContext.Controls.Add(Label)
        Label.BringToFront()
    End Sub

    'rimuove le label a video
    Public Sub RemoveLabelIDs()
        ' Walks backwards so that RemoveAt does not shift the indexes still to be visited. Labels
        ' whose element is still selected, in the extended sense, are kept.
        For i As Integer = UI.DrawingContext.Controls.Count - 1 To 0 Step -1
            If TypeOf UI.DrawingContext.Controls(i) Is LabelID Then
                If Not CType(UI.DrawingContext.Controls(i), LabelID).Element.IsSelectedExtended() Then
                    UI.DrawingContext.Controls.RemoveAt(i)
                End If
            End If
        Next
    End Sub

    'controlla se ci siano elementi con un movimento prescritto
    Public Function SomeKinematics() As Boolean
        ' The assignment to the function name supplies False when the loop ends without a match.
        ' The first wall with a non-empty KinematicsCheckers returns True at once.
        Dim S As Surface
        SomeKinematics = False
        For Each S In Elements.Walls
            If Not S.KinematicsCheckers Is Nothing AndAlso S.KinematicsCheckers.Count > 0 Then
                Return True
            End If
        Next
    End Function

    'controlla se ci siano analisi push-over non generate in X e/o Y o se ci sono elementi non-lineari in trazione
    Public Function SomePushover(Optional Dir As DirEnum = DirEnum.Any) As Boolean
        ' For TDL only, user-defined push sets are checked before the block-level test, so this
        ' branch can return True even when no results are present.
        If BaseMain.ThisSoftware = BaseMain.SoftwareEnum.TDL Then
            For Each t As PushSetBase In CType(PostProcessor, ModelPostProcessor).UserPushSets
                If pushdir(t, Dir) Then Return True
            Next
        End If
        ' Apart from the TDL case, analyses are looked at only when the model is at the Results
        ' block level.
        If BlockLevel <> BlockLevels.Results Then
            Return False
        End If
        ' Counts only seismic or dynamic analyses that are executed or incomplete and have a push
        ' set. The first one whose push set matches Dir returns True. How Any is matched is
        ' decided by PushSetBase.PushDir.
        For Each A As AUStatic In Elements.AUStatics
            If A.AUAnalysisType = Analysis.AUAnalysisTypeEnum.SeismicOrDynamic Then
                If A.CurrentState = Analysis.anExec Or A.CurrentState = Analysis.anIncomplete Then
                    If Not A.PushSet Is Nothing Then
                        If pushdir(A.PushSet, Dir) Then Return True 'controllo sul pushset per evitare il cras che si verifica col nuovo caricamento dinamico
                    End If
                End If
            End If
        Next
        Return False
    End Function

    'controlla se ci siano analisi push-over non generate in X e/o Y o se ci sono elementi non-lineari in trazione
    Public Function SomePushoverNotXY() As Boolean
        ' Uses the same filter as SomePushover, but returns True for a push set that PushDir
        ' reports as matching neither X nor Y. Because And does not short-circuit, both PushDir
        ' calls run every time.
        If BlockLevel <> BlockLevels.Results Then
            Return False
        End If
        For Each A As AUStatic In Elements.AUStatics
            If A.AUAnalysisType = Analysis.AUAnalysisTypeEnum.SeismicOrDynamic Then
                If A.CurrentState = Analysis.anExec Or A.CurrentState = Analysis.anIncomplete Then
                    If Not A.PushSet Is Nothing Then
                        If Not pushdir(A.PushSet, DirEnum.X) And Not pushdir(A.PushSet, DirEnum.Y) Then
                            Return True
                        End If
                    End If
                End If
            End If
        Next
        Return False
    End Function

    ''' <summary>
    ''' Thin wrapper that only delegates to the push set's own PushDir, so both pushover queries
    ''' share one direction test.
    ''' </summary>
    Public Function pushdir(p As PushSetBase, dir As DirEnum) As Boolean
        Return p.PushDir(dir)
    End Function

    'controlla se ci sia almeno un elemento nel modello
    Public Function SomethingPresent() As Boolean
        ' More than one wall counts as content without looking inside it. With a single wall,
        ' content means at least one frame or compound body in wall zero; a null frame or body
        ' collection counts as empty.
        If Elements Is Nothing Then Return False
        If Elements.Walls Is Nothing Then Return False
        If Elements.Walls.Count > 1 Then Return True
        If Elements.Walls.WallCollection(0) Is Nothing Then Return False
        If Elements.Walls.WallCollection(0).Elements Is Nothing Then Return False
        If Not Elements.Walls.WallCollection(0).Elements.Frames Is Nothing AndAlso
            Elements.Walls.WallCollection(0).Elements.Frames.Count > 0 Then Return True
        If Not Elements.Walls.WallCollection(0).Elements.CBodies Is Nothing AndAlso
           Elements.Walls.WallCollection(0).Elements.CBodies.Count > 0 Then Return True
        Return False
    End Function

    'slocca le analisi dopo aver variato il modello
    Public Sub UnlockAnalysis(p As AUStatic)
        ' For each wall, scans its out-of-plane checker sets backwards and removes the first set
        ' bound to p. Exit For limits this to at most one removal per wall.
        For Each w As Wall In Elements.Walls
            If Not w.OOPStressCheckers Is Nothing Then
                For i As Integer = w.OOPStressCheckers.Count - 1 To 0 Step -1
                    If w.OOPStressCheckers.OOPStressCheckerSetCollection(i).AUStatic Is p Then
                        w.OOPStressCheckers.RemoveAt(i)
                        Exit For
                    End If
                Next
            End If
        Next
        ' p's own results are cleared before its generated analyses are touched, so p can fall
        ' back to not-executed on its own.
        Me.RemoveAnalysisResults(p)
        ' Analyses generated from p lose their results and are then deleted from the collection.
        ' The backward loop keeps the remaining indexes valid after each RemoveAt.
        If p.HasGenerated(False) Then
            For i As Integer = Elements.AUStatics.Count - 1 To 0 Step -1
                If Elements.AUStatics.AUStaticCollection(i).Generated AndAlso
                   Elements.AUStatics.AUStaticCollection(i).GeneratedFrom Is p Then
                    Me.RemoveAnalysisResults(Elements.AUStatics.AUStaticCollection(i))
                    Elements.AUStatics.RemoveAt(i)
                End If
            Next
        End If
        ' Model points are cleared last, after every result that could refer to them is gone.
        If Not p.ModelPoints Is Nothing Then p.ModelPoints.Clear()
    End Sub

    'rimuove i risultati di un analisi post-processata
    Private Sub RemoveAnalysisResults(p As AUStatic)
        ' Both sub-analyses are asked to drop their results. p becomes not-executed only if each
        ' sub-analysis is absent or is itself not-executed afterwards; otherwise p keeps its
        ' current state.
        If Not p.DisplacementAnalysis Is Nothing Then p.DisplacementAnalysis.RemoveResults(True)
        If Not p.ForceAnalysis Is Nothing Then p.ForceAnalysis.RemoveResults(True)
        If (p.DisplacementAnalysis Is Nothing OrElse p.DisplacementAnalysis.CurrentState = Analysis.anNotExec) AndAlso
           (p.ForceAnalysis Is Nothing OrElse p.ForceAnalysis.CurrentState = Analysis.anNotExec) Then
            p.CurrentState = Analysis.anNotExec
        End If

        ' Analysis combinations are recompiled on every call, so unlocking an analysis with
        ' generated children recompiles once for p and once for each child.
        Elements.RecompileAnalysisCombo()

    End Sub

    'controlla la coerenza per l'utilizzo del modulo MixStrulight (massimo 32 incide per ogni quota)
    Function CheckMixStruLight() As Boolean
        ' Without the add-on the check always passes. Otherwise each level defines a band from the
        ' previous level up to its own, the first band starting at BaseLevel, and the columns
        ' whose mid-height falls strictly inside the band are counted.
        If Not UserInfo.MixedStructuresLightAddOn Then Return True
        Dim MinQuota As Single = BaseLevel, QuotaNode As Single
        For FloorN As Integer = 0 To Levels.Count - 1
            Dim CountNodes As Integer = 0
            For Each F As Frame In Elements.Walls.WallCollection(0).Elements.Frames
                If Not F.Format Is Nothing Then
                    If F.Format.FrameType = FrameTemplate.FrameTypeEnum.Column Then
                        ' Mid-height example: nodes at 0 and 300 give 150, which is counted in the
                        ' band from 0 to a level at 300. A column whose mid-height equals a level
                        ' height falls in no band.
                        QuotaNode = CSng((F.Node(0).z + F.Node(1).z) * 0.5)
                        If QuotaNode < Levels.TDBFloorLevelCollection(FloorN).Level And QuotaNode > MinQuota Then
                            CountNodes += 1
                        End If
                    End If
                End If
            Next
            ' More than 32 columns in one band shows the message and returns False, so the levels
            ' after the first offending band are not examined.
            If CountNodes > 32 Then
                ShowMessage.ShowMsg(Language.GetFromDictionary("Model", "Model_Msg202"), vbExclamation, "3DMacro")
                Return False
            End If
            ' Bands follow the order of Levels, so the counting matches floors as expected only
            ' when levels are stored in ascending height.
            MinQuota = Levels.TDBFloorLevelCollection(FloorN).Level
        Next
        Return True
    End Function

    'Premuto Esc: azzeramento di ogni attivitÃ  in corso
    Public Sub EscPressed()
        ' Clears the selection, goes back to single selection and regenerates the view, in that
        ' order.
        Selector.UnselectAll()
        Selector.SetSelectionMode(ModelSelector.SelectionModeType.SingleSelection)
        RigeneraTutto(False)
    End Sub

    Function GetMediumH() As Single
        ' Mean storey height: the last seismic level in collection order, minus BaseLevel, divided
        ' by the number of seismic levels. For example, seismic levels at 300, 600 and 900 over a
        ' base of 0 give 900 / 3 = 300. Returning 0 when there is no seismic level avoids a
        ' division by zero.
        Dim nLevels As Integer = 0, levtop As Single
        For Each l As TDBFloorLevel In Me.Levels
            If l.Seismic Then
                nLevels += 1
                levtop = l.Level
            End If
        Next
        If nLevels = 0 Then
            Return 0
        Else
            Return CSng((levtop - BaseLevel) / nLevels)
        End If
    End Function

    Function GetMediumAreaFloor() As Single
        ' Sums the areas of wall zero's compound bodies that lie on seismic levels and divides by
        ' the number of seismic levels. For example, 30000 spread over 3 seismic levels gives
        ' 10000, and no seismic level gives 0.
        Dim nLevels As Integer = 0, area As Single = 0
        For Each l As TDBFloorLevel In Me.Levels
            If l.Seismic Then nLevels += 1
        Next
        For Each cb As CompoundBody In Elements.Walls.WallCollection(0).Elements.CBodies
            If cb.FloorLevel.Seismic Then area += cb.Area
        Next
        If nLevels = 0 Then
            Return 0
        Else
            Return area / nLevels
        End If
    End Function

    'calcolo del centro degli sforzi
    Public Sub ComputeForceCentre()
        ' Both the model's centre and every wall's centre are reset before accumulating, so a wall
        ' that does not set its own centre does not keep an old one.
        ForceCentre = Nothing
        For Each p As Surface In Elements.Walls
            p.ForceCentre = Nothing
        Next
        ' The shared accumulators are handed to each wall in turn. Wall zero, which has ModelIndex
        ' 0, uses its own routine for its contribution.
        Dim denominatore As Single = 0, numeratoreX As Single = 0, numeratoreY As Single = 0
        For Each p As Surface In Elements.Walls
            If p.ModelIndex > 0 Then
                p.ComputeForceCentre(denominatore, numeratoreX, numeratoreY)
            Else
                p.ComputeWallZeroForceCentre(denominatore, numeratoreX, numeratoreY)
            End If
        Next
        ' The X coordinate comes from the Y numerator and the Y coordinate from the X numerator:
        ' with a denominator of 4, numeratoreX 8 and numeratoreY 12, the centre is (3, 2). A zero
        ' denominator gives a non-finite Single rather than an exception.
        ForceCentre = New Vector2F(CSng(numeratoreY / denominatore), CSng(numeratoreX / denominatore), 0, False) 'attenzione, con centro invertito 22/01/2014
    End Sub

    'setta le dimensioni dei nodi per ogni elemento 
    Sub SetNodeSizes()
        ' Node sizing is left to each frame, for every wall in the model.
        For Each p As Wall In Elements.Walls
            For Each f As Frame In p.Elements.Frames
                f.SetNodeSize()
            Next
        Next
    End Sub

    'crea le altre interfacce grafiche ad oggetti tridimensionali (GeoInterface)
    Public Sub CreateThirdPartyModels(CreateDefaultObjects As Boolean)
        ' The Geo model is created only with the Geo add-on and only if none exists yet. Creation
        ' is queued as a UI order carrying the CreateDefaultObjects flag instead of being done
        ' here.
        If UserInfo.GeoAddOn Then
            If ThirdPartyModels.Find(ThirdPartyID.Geo) Is Nothing Then
                UI.MainUISettings.UIOrders.AddOrder(UIOrders.UIOrdersEnum.CreateGeoModel, New Object() {CreateDefaultObjects})
            End If
        End If
    End Sub

    'controlla la coerenza delle dimensioni rispetto ai limiti della versione utilizzata
    Public Sub CheckVersionLimits()
        Dim Area As Single

        ' Overlimits is reset before anything else, so only the StartUp editions can set it to
        ' True and every other edition leaves it False.
        Overlimits = False
        If UserInfo.VersionCode = VersionManagement.VersionCodeEnum.StartUp Or UserInfo.VersionCode = VersionManagement.VersionCodeEnum.StartUpNoReport Then

            If Me.Levels.Count <> 0 Then
                ' Building height is taken from the last level in the collection minus BaseLevel,
                ' and anything above 1500 is over the limit.
                If Me.Levels.TDBFloorLevelCollection(Me.Levels.Count - 1).Level - BaseLevel > 1500 Then
                    ShowMessage.ShowMsg(Language.GetFromDictionary("Model", "Model_Msg203") & vbCrLf & vbCrLf & Language.GetFromDictionary("Model", "Model_Msg204"), vbExclamation, "3DMacro")
                    Overlimits = True
                End If
            End If
            Area = 0
            ' Each simple body's area is recomputed with GetArea before it is summed over all
            ' walls. Both the height check and the area check can fire, giving two separate
            ' messages.
            For Each p As Wall In Elements.Walls
                For Each cb As CompoundBody In p.Elements.CBodies
                    For Each s As SimpleBody In cb.Elements
                        s.GetArea()
                        Area += s.Area
                    Next
                Next
            Next
            If Area > 8000000 Then
                ShowMessage.ShowMsg(Language.GetFromDictionary("Model", "Model_Msg205") & vbCrLf & vbCrLf & Language.GetFromDictionary("Model", "Model_Msg206"), vbExclamation, "3DMacro")
                Overlimits = True
            End If
        End If
    End Sub

    Public Sub InitMsgFromDictionary() ' 280110
        ' Clearing first lets this method run more than once without duplicate keys. The message
        ' texts are stored under the consecutive keys 1 to 69.
        Model_Msg.Clear()
        Model_Msg.Add(1, Language.GetFromDictionary("Frame", "Frame_Msg152"))
        Model_Msg.Add(2, Language.GetFromDictionary("Frame", "Frame_Msg153"))
        Model_Msg.Add(3, Language.GetFromDictionary("Frame", "Frame_Msg154"))
        Model_Msg.Add(4, Language.GetFromDictionary("Frame", "Frame_Msg155"))
        Model_Msg.Add(5, Language.GetFromDictionary("Frame", "Frame_Msg156"))
        Model_Msg.Add(6, Language.GetFromDictionary("Frame", "Frame_Msg157"))
        Model_Msg.Add(7, Language.GetFromDictionary("Frame", "Frame_Msg158"))
        Model_Msg.Add(8, Language.GetFromDictionary("TDBWall", "TDBWall_Msg210"))
        Model_Msg.Add(9, Language.GetFromDictionary("Surface", "Surface_Msg001"))
        Model_Msg.Add(10, Language.GetFromDictionary("Surface", "Surface_Msg007"))
        Model_Msg.Add(11, Language.GetFromDictionary("TDBWall", "TDBWall_Msg158"))
        Model_Msg.Add(12, Language.GetFromDictionary("TDBWall", "TDBWall_Msg159"))
        Model_Msg.Add(13, Language.GetFromDictionary("TDBWall", "TDBWall_Msg160"))
        Model_Msg.Add(14, Language.GetFromDictionary("TDBWall", "TDBWall_Msg161"))
        Model_Msg.Add(15, Language.GetFromDictionary("TDBWall", "TDBWall_Msg162"))
        Model_Msg.Add(16, Language.GetFromDictionary("CompoundBody", "CompoundBody_Msg014"))
        Model_Msg.Add(17, Language.GetFromDictionary("CompoundBody", "CompoundBody_Msg015"))
        Model_Msg.Add(18, Language.GetFromDictionary("CompoundBody", "CompoundBody_Msg016"))
        Model_Msg.Add(19, Language.GetFromDictionary("CompoundBody", "CompoundBody_Msg017"))
        Model_Msg.Add(20, Language.GetFromDictionary("TDBEdge", "TDBEdge_Msg001"))
        Model_Msg.Add(21, Language.GetFromDictionary("TDBEdge", "TDBEdge_Msg002"))
        Model_Msg.Add(22, Language.GetFromDictionary("TDBEdge", "TDBEdge_Msg003"))
        Model_Msg.Add(23, Language.GetFromDictionary("TDBWall", "TDBWall_Msg178"))
        Model_Msg.Add(24, Language.GetFromDictionary("CommandCollection", "CommandCollection_Msg003"))
        Model_Msg.Add(25, Language.GetFromDictionary("CommandCollection", "CommandCollection_Msg004"))
        Model_Msg.Add(26, Language.GetFromDictionary("CommandCollection", "CommandCollection_Msg005"))
        Model_Msg.Add(27, Language.GetFromDictionary("CommandCollection", "CommandCollection_Msg006"))
        Model_Msg.Add(28, Language.GetFromDictionary("CommandCollection", "CommandCollection_Msg007"))
        Model_Msg.Add(29, Language.GetFromDictionary("CommandCollection", "CommandCollection_Msg008"))
        Model_Msg.Add(30, Language.GetFromDictionary("frmPlanBuilder", "frmPlanBuilder_Msg063"))
        Model_Msg.Add(31, Language.GetFromDictionary("TDBWall", "TDBWall_Msg154"))
        Model_Msg.Add(32, Language.GetFromDictionary("TDBWall", "TDBWall_Msg155"))
        Model_Msg.Add(33, Language.GetFromDictionary("TDBWall", "TDBWall_Msg156"))
        Model_Msg.Add(34, Language.GetFromDictionary("TDBWall", "TDBWall_Msg157"))
        Model_Msg.Add(35, Language.GetFromDictionary("Command", "Command_Msg014"))
        Model_Msg.Add(36, Language.GetFromDictionary("Command", "Command_Msg021"))
        Model_Msg.Add(37, Language.GetFromDictionary("TDBWall", "TDBWall_Msg152"))
        Model_Msg.Add(38, Language.GetFromDictionary("TDBWall", "TDBWall_Msg153"))
        Model_Msg.Add(39, Language.GetFromDictionary("Surface", "Surface_Msg013"))
        Model_Msg.Add(40, Language.GetFromDictionary("Command", "Command_Msg013"))
        Model_Msg.Add(41, Language.GetFromDictionary("frmWallBuilder", "frmWallBuilder_Msg004"))
        Model_Msg.Add(42, Language.GetFromDictionary("frmWallBuilder", "frmWallBuilder_Msg005"))
        Model_Msg.Add(43, Language.GetFromDictionary("Command", "Command_Msg019"))
        Model_Msg.Add(44, Language.GetFromDictionary("Command", "Command_Msg037"))
        Model_Msg.Add(45, Language.GetFromDictionary("TDBWall", "TDBWall_Msg179"))
        Model_Msg.Add(46, Language.GetFromDictionary("TDBWall", "TDBWall_Msg217"))
        Model_Msg.Add(47, Language.GetFromDictionary("TDBWall", "TDBWall_Msg218"))
        Model_Msg.Add(48, Language.GetFromDictionary("TDBWall", "TDBWall_Msg219"))
        Model_Msg.Add(49, Language.GetFromDictionary("TDBWall", "TDBWall_Msg220"))
        Model_Msg.Add(50, Language.GetFromDictionary("Surface", "Surface_Msg004"))
        Model_Msg.Add(51, Language.GetFromDictionary("TDB", "TDB_Msg003"))
        Model_Msg.Add(52, Language.GetFromDictionary("TDB", "TDB_Msg004"))
        Model_Msg.Add(53, Language.GetFromDictionary("TDB", "TDB_Msg005"))
        Model_Msg.Add(54, Language.GetFromDictionary("frmWallBuilder", "frmWallBuilder_Msg084"))
        Model_Msg.Add(55, Language.GetFromDictionary("frmWallBuilder", "frmWallBuilder_Msg085"))
        Model_Msg.Add(56, Language.GetFromDictionary("frmWallBuilder", "frmWallBuilder_Msg086"))
        Model_Msg.Add(57, Language.GetFromDictionary("TDBWall", "TDBWall_Msg022"))
        Model_Msg.Add(58, Language.GetFromDictionary("MainForm", "RigeneraTuttoMsg01"))
        Model_Msg.Add(59, Language.GetFromDictionary("MainForm", "RigeneraTuttoMsg02"))
        Model_Msg.Add(60, Language.GetFromDictionary("ModelInfo", "ModelInfo_Msg085"))
        Model_Msg.Add(61, Language.GetFromDictionary("CommandCollection", "CommandCollection_Msg001"))
        Model_Msg.Add(62, Language.GetFromDictionary("CommandCollection", "CommandCollection_Msg002"))
        Model_Msg.Add(63, Language.GetFromDictionary("SpringResponse", "SpringResponse_Msg001"))
        Model_Msg.Add(64, Language.GetFromDictionary("SpringResponse", "SpringResponse_Msg002"))
        Model_Msg.Add(65, Language.GetFromDictionary("SpringResponse", "SpringResponse_Msg003"))
        Model_Msg.Add(66, Language.GetFromDictionary("SpringResponse", "SpringResponse_Msg004"))
        Model_Msg.Add(67, Language.GetFromDictionary("SpringResponse", "SpringResponse_Msg005"))
        Model_Msg.Add(68, Language.GetFromDictionary("SpringResponse", "SpringResponse_Msg006"))
        Model_Msg.Add(69, Language.GetFromDictionary("Frame", "Frame_Msg180"))
    End Sub

    'per una comunicazione lista dei solai costruita a mano da spostare nel model...
    Public Sub GetSeismicLevels()
        ' Counts the seismic levels with the same Seismic flag that the mean-height and mean-area
        ' methods use.
        NSeismicLevels = 0
        For Each l As TDBFloorLevel In Me.Levels
            If l.Seismic Then NSeismicLevels += 1
        Next
    End Sub

    ''' <summary>
    ''' Procedura per la verifica della perdita della corretta assegnazione del carico dei lati dello scarico
    ''' </summary>
    Public Sub CheckLoadLost()
        ' Checks every edge of every simple body in wall zero's compound bodies that has a
        ' positive download coefficient. The coefficients of that edge's download elements must
        ' add up to 1 within 0.05.
        Dim solutionBoolean As Boolean = False
        Dim boll As Boolean = False
        Dim solutionString(3) As String
        Dim somma As Single
        Dim sbnDrawList As New List(Of SimpleBody)
        Dim nDrawList As Integer = 0

        Dim strg02 As String
        Dim mb As MsgBoxResult
        Dim Plans As New TDBPlanCollection
        For Each cb As CompoundBody In Elements.Walls.WallCollection(0).Elements.CBodies
            For Each sb As SimpleBody In cb.Elements
                For j As Integer = 0 To sb.Edge.Count - 1

                    If sb.Edge(j).DownloadCoefficient > 0 Then
                        somma = 0
                        For i As Integer = 0 To sb.Edge(j).DownloadElements.Count - 1
                            somma += sb.Edge(j).DownloadElements.DownloadElementCollection(i).Coefficient
                        Next
                        ' Example: element coefficients of 0.5 and 0.4 add up to 0.9, which is 0.1
                        ' away from 1, so the edge is flagged and reported as 90%.
                        If Math.Abs(somma - 1) > 0.05 Then
                            ' A body is added once for each flagged edge, so it can appear several
                            ' times until the Distinct further down.
                            sbnDrawList.Add(sb)
                            If Not boll Then                       'se non è nullo aggiungo un elemento alla DrawList
                                nDrawList += 1
                                ' Report lines go into three buckets so that no message box grows
                                ' without bound: flags 1 to 49 go in the first, 50 to 99 in the
                                ' second, and all later ones in the third.
                                If nDrawList < 50 Then
                                    solutionString(0) += cb.ToString & " - " & sb.ToString & " - lato " & (j + 1).ToString & " ha un coefficiente di scarico totale pari al " + (somma * 100).ToString & "%;" + vbCrLf
                                ElseIf nDrawList < 100 Then
                                    solutionString(1) += cb.ToString & " - " & sb.ToString & " - lato " & (j + 1).ToString & " ha un coefficiente di scarico totale pari al " + (somma * 100).ToString & "%;" + vbCrLf
                                Else
                                    solutionString(2) += cb.ToString & " - " & sb.ToString & " - lato " & (j + 1).ToString & " ha un coefficiente di scarico totale pari al " + (somma * 100).ToString & "%;" + vbCrLf
                                End If
                            Else
                                strg02 = (cb.ToString & " - " & sb.ToString & " - lato " & (j + 1).ToString & " ha un coefficiente di scarico totale pari al " + (somma * 100).ToString & "%. Vuoi controllare anche gli altri solai?")
                                mb = ShowMessage.ShowMsg(strg02, vbCritical + vbYesNo, "3DMacro")
                                If mb = MsgBoxResult.No Then Exit Sub
                            End If
                            solutionBoolean = True
                        End If
                    End If
                Next
            Next
        Next

        ' When nothing is flagged, only debug mode shows a confirmation and no download elements
        ' are updated.
        If Not solutionBoolean Then
            If BaseMain.ExecutionMode = BaseMain.ExecutionModeType.Debug Then ShowMessage.ShowMsg("Tutti gli scarichi dei solai risultano coerenti.", vbInformation, "Debug")
            Exit Sub
        Else
            If BaseMain.ExecutionMode = BaseMain.ExecutionModeType.Debug Then
                ShowMessage.ShowMsg(solutionString(0), vbOKOnly, "Debug")
                If solutionString(1) <> "" Then ShowMessage.ShowMsg(solutionString(1), vbOKOnly, "Debug")
                If solutionString(2) <> "" Then ShowMessage.ShowMsg(solutionString(2), vbOKOnly, "Debug")
            End If

            ' The report is shown only in debug mode, but the update always runs. Distinct drops
            ' bodies that were listed more than once, so each body is updated a single time.
            UpdateDownloadElement(sbnDrawList.Select(Function(sb As SimpleBody) sb).Distinct.ToList)
        End If
    End Sub

End Class
