' Loads the events that the solver writes as fixed-size binary records into in-memory collections,
' filters them, and offers lookups by event type. EventRecorder.LoadEvents reads one file per call
' and appends to Events, adding frame events to EventsFrame as well. It can then call
' AddEventLost, which replays every analysis step through model.CurrentAn to rebuild
' diagonal-rupture events missing from the file. Repeated events are suppressed through
' per-element flags on Panel and Frame objects, which this code sets but never resets, so the
' filtering carries over across successive loads on the same model. EventStep ties one record to
' its analysis and phase for display in a ListView.
Imports System.IO, Microsoft.VisualBasic.FileIO.FileSystem
Imports System.Windows.Forms
Imports ReportBase
Imports BaseLyr
Imports ThemeManagementUI
Imports lang3dm

Public Class EventRecorder
    Dim model As _3DMCore.Model
    ''' <summary>
    ''' Holds every record accepted by LoadEvents plus any events rebuilt by AddEventLost, in
    ''' insertion order; the FindFirst overloads search this list.
    ''' </summary>
    Public Events As EventRecordCollection
    ''' <summary>
    ''' Gets a second, separate record instance for each accepted event whose Id1 is 6, that is,
    ''' each one whose element is cast to Frame.
    ''' </summary>
    Public EventsFrame As EventRecordCollection
    Public EventsPiers As EventRecordCollection
    Public Sub New(ByVal m As Model)
        model = m
        Events = New EventRecordCollection
        EventsFrame = New EventRecordCollection
        EventsPiers = New EventRecordCollection
    End Sub

    ''' <summary>
    ''' Appends to the collections without clearing them first, so repeated calls accumulate. If the
    ''' file cannot be opened, the error is logged and shown and the method returns with nothing
    ''' changed. aus supplies the analysis name stored in each record and the steps that
    ''' AddEventLost replays.
    ''' </summary>
    Public Sub LoadEvents(ByVal filename As String, ByVal aus As AUStatic, ByVal step0 As Integer, ByVal foundEventlost As Boolean)
        'LOADEVENTS
        'Il parametro step0 configura il caso in cui questa procedura sia incaricata di leggere gli eventi riportati in un file a partire da uno step0 globale delll'analisi rispetto a tutte le analisi eseguite.
        'Se step0=0, gli step dell'analisi sono contati a partire dall'inizio dell'analisi. Se step0>0 gli step dell'analisi
        'globale sostituiscono lo step0 alle analisi che partono con nuove condizioni al contorno (nuovi carichi) all'analisi
        'corrente.

        Dim ls As LimitStateDefinition = model.Regulations.RegulationCollection(model.CurrentRegulation).LimitStateDefinitions.GetHigherOrderAmongstAll
        ' Both switches come from the highest-order limit state of the current regulation; with no
        ' limit state both are False, so all Panel_Rotation and General_BaseShear_Reduction events
        ' are dropped below.
        Dim foundRot_, foundBri_ As Boolean
        If ls Is Nothing Then
            foundRot_ = False
            foundBri_ = False
        Else
            ' foundRot_ is set when argument 9 is nonzero and gates General_BaseShear_Reduction
            ' events, while criterion 10 gates Panel_Rotation events through foundBri_.
            foundRot_ = Not ls.LimitDisplacementArguments(9) = 0
            foundBri_ = ls.LimitDisplacementCriteria(10)
        End If

        Dim bin As FileStream
        Try
            bin = New FileStream(filename, FileMode.Open, FileAccess.Read)
        Catch ex As Exception
            Logger.Log(ex, "", DebugLevel.Alert, False)
            ShowMessage.ShowMsg(Language.GetFromDictionary("EventRecorder", "EventRecorder_Msg001") & filename & "." & vbNewLine & vbNewLine & ex.Message, MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, "3DMacro", False, False, -1)
            Exit Sub
        End Try

        Dim Step_ As Integer
        Dim ET_ As EventRecord.EventTypeEnum
        Dim Id1, Id2 As Integer
        Dim Elem As Element

        Dim FrmHinge As Integer
        ' A full record is six 4-byte integers (step, type, Id1, Id2, an ignored value, hinge),
        ' and i advances 24 bytes per full record against a bound of file length minus 8. A record
        ' whose type is EOF consumes only its first two integers and does not advance i.
        Dim Length As Integer = bin.Length - 8
        Dim i As Integer = 0
        Do While i < Length
            Step_ = BinRead.GetInteger(bin)
            ET_ = BinRead.GetInteger(bin)
            If ET_ = EventRecord.EventTypeEnum.EOF Then Continue Do
            Id1 = BinRead.GetInteger(bin)
            Id2 = BinRead.GetInteger(bin)
            ' The fifth integer is read only to keep the stream aligned; its value is discarded.
            BinRead.GetInteger(bin)
            FrmHinge = BinRead.GetInteger(bin)
            i = i + 6 * 4

            ' With step0 > 0, steps move into the global numbering: step0 = 120 turns step 5 into
            ' 125, and step-0 records are skipped entirely.
            If step0 > 0 Then
                If Step_ = 0 Then
                    'gli eventi di step 0 non sono caricati, a meno che non sia il primo analisi dell'analisi...
                    Continue Do
                Else
                    Step_ = Step_ + step0
                End If
            End If

            ' The element is looked up only for a positive Id1; otherwise the record keeps Nothing
            ' as its element.
            If Id1 > 0 Then
                Elem = model.Finder.FindElement(Id1, Id2)
            Else
                Elem = Nothing
            End If

            ' Tb marks the record for discarding; the checks below only ever set it, so any one of
            ' them is enough to drop the event.
            Dim Tb As Boolean = False
            If foundBri_ = False Then
                If ET_ = EventRecord.EventTypeEnum.Panel_Rotation Then
                    Tb = True
                End If
            End If

            If foundRot_ = False Then
                If ET_ = EventRecord.EventTypeEnum.General_BaseShear_Reduction Then
                    Tb = True
                End If
            End If

            ' Id1 = 1 records are treated as panels. Hinge value 2 is always dropped, and for the
            ' four panel event types only the first occurrence per panel is kept, with a flag on
            ' the Panel remembering that one was seen.
            If Id1 = 1 Then
                If FrmHinge = 2 Then Tb = True
                Select Case ET_
                    Case EventRecord.EventTypeEnum.Panel_Plastic_Diagonal
                        If CType(Elem, Panel).MultipleEventsPlasticDiagonal = True Then
                            Tb = True
                        Else
                            CType(Elem, Panel).MultipleEventsPlasticDiagonal = True
                        End If
                    Case EventRecord.EventTypeEnum.Panel_Plastic_Bending
                        If CType(Elem, Panel).MultipleEventsPlasticBending = True Then
                            Tb = True
                        Else
                            CType(Elem, Panel).MultipleEventsPlasticBending = True
                        End If

                    Case EventRecord.EventTypeEnum.Panel_Rotation
                        If CType(Elem, Panel).MultipleEventsRotation = True Then
                            Tb = True
                        Else
                            CType(Elem, Panel).MultipleEventsRotation = True
                        End If

                    Case EventRecord.EventTypeEnum.Panel_Rupture_Diagonal
                        If CType(Elem, Panel).MultipleEventsRuptureDiagonal = True Then
                            Tb = True
                        Else
                            CType(Elem, Panel).MultipleEventsRuptureDiagonal = True
                        End If

                    Case Else
                        'do nothing
                End Select
            End If

            ' A hinge value of 0 becomes 1, so hinges 0 and 1 share flag slot 0 of a frame, while
            ' hinge 2 uses slot 1. The adjusted value is the one stored in every EventRecord.
            If FrmHinge = 0 Then FrmHinge = 1
            ' Id1 = 6 records are treated as frames; each of the five frame event types is kept
            ' only once per hinge slot of a given Frame.
            If Id1 = 6 Then
                Select Case ET_
                    Case EventRecord.EventTypeEnum.Frame_YieldRotation
                        If CType(Elem, Frame).MultipleEventsHingeYielding(FrmHinge - 1) = True Then
                            Tb = True
                        Else
                            CType(Elem, Frame).MultipleEventsHingeYielding(FrmHinge - 1) = True
                        End If

                    Case EventRecord.EventTypeEnum.Frame_075UltimateRotation
                        If CType(Elem, Frame).MultipleEventsHinge75Rupture(FrmHinge - 1) = True Then
                            Tb = True
                        Else
                            CType(Elem, Frame).MultipleEventsHinge75Rupture(FrmHinge - 1) = True
                        End If

                    Case EventRecord.EventTypeEnum.Frame_UltimateRotation
                        If CType(Elem, Frame).MultipleEventsHingeRupture(FrmHinge - 1) = True Then
                            Tb = True
                        Else
                            CType(Elem, Frame).MultipleEventsHingeRupture(FrmHinge - 1) = True
                        End If

                    Case EventRecord.EventTypeEnum.Frame_Shear_Rupture
                        If CType(Elem, Frame).MultipleEventsShearRupture(FrmHinge - 1) = True Then
                            Tb = True
                        Else
                            CType(Elem, Frame).MultipleEventsShearRupture(FrmHinge - 1) = True
                        End If

                    Case EventRecord.EventTypeEnum.Frame_OutN
                        If CType(Elem, Frame).MultipleEventsOutN(FrmHinge - 1) = True Then
                            Tb = True
                        Else
                            CType(Elem, Frame).MultipleEventsOutN(FrmHinge - 1) = True
                        End If

                    Case Else
                        'do nothing
                End Select
            End If

            If Tb = False Then
                Events.Add(New EventRecord(Step_, ET_, Elem, FrmHinge, "", aus.Name))
                If Id1 = 6 Then
                    'EVENTI UNICI DI FRAME
                    EventsFrame.Add(New EventRecord(Step_, ET_, Elem, FrmHinge, "", aus.Name))
                End If
            End If
        Loop

        bin.Close()

        ' Reconstruction runs after the file is closed, so it compares against the events just
        ' appended; only Panel_Rupture_Diagonal is requested.
        If foundEventlost Then
            AddEventLost(EventRecord.EventTypeEnum.Panel_Rupture_Diagonal, aus)
        End If
    End Sub

    ''' <summary>
    ''' Scans Events in insertion order and returns the first record of the given type, or Nothing
    ''' when none matches or the collection is empty.
    ''' </summary>
    Public Function FindFirst(ByVal EventType As EventRecord.EventTypeEnum) As EventRecord
        'FINDFIRST
        Dim i As Integer
        For i = 0 To Events.Count - 1
            If Events(i).EventType = EventType Then
                Return Events(i)
            End If
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' Returns the earliest record matching either type, rather than preferring EventType1; both
    ''' types are tested on each record before moving on.
    ''' </summary>
    Public Function FindFirst(ByVal EventType1 As EventRecord.EventTypeEnum, ByVal EventType2 As EventRecord.EventTypeEnum) As EventRecord
        'FINDFIRST
        Dim i As Integer
        For i = 0 To Events.Count - 1
            If Events(i).EventType = EventType1 Then
                Return Events(i)
            End If
            If Events(i).EventType = EventType2 Then
                Return Events(i)
            End If
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' Uses the same earliest-match rule across three types.
    ''' </summary>
    Public Function FindFirst(ByVal EventType1 As EventRecord.EventTypeEnum, ByVal EventType2 As EventRecord.EventTypeEnum, ByVal EventType3 As EventRecord.EventTypeEnum) As EventRecord
        'FINDFIRST
        Dim i As Integer
        For i = 0 To Events.Count - 1
            If Events(i).EventType = EventType1 Then
                Return Events(i)
            End If
            If Events(i).EventType = EventType2 Then
                Return Events(i)
            End If
            If Events(i).EventType = EventType3 Then
                Return Events(i)
            End If
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' Rebuilds events of type evt from the solver's per-step spring states and adds those the file
    ''' lacked. Any exception is logged and swallowed, so Events is unchanged unless the final
    ''' append loop was reached.
    ''' </summary>
    Private Sub AddEventLost(ByVal evt As EventRecord.EventTypeEnum, ByVal aus As AUStatic)
        Try
            Dim araw As New EventRecordCollection
            Dim arec As New EventRecordCollection

            Dim evp As EventRecord
            ' araw holds the events of this type that are already loaded; it is used below to
            ' discard rebuilt duplicates.
            For Each evp In Events
                If evp.EventType = evt Then araw.Add(evp)
            Next

            'costruisco un elenco di tutte le pareti
            Dim arwl As New List(Of Panel)
            For Each wa As Wall In model.Elements.Walls
                For Each pa As Panel In wa.Elements.Panels
                    arwl.Add(pa)
                Next
            Next

            Dim arwl2 As New List(Of Panel)

            ' The total step count covers the force analysis plus the displacement analysis, when
            ' one exists.
            Dim nstep As Integer = aus.ForceAnalysis.nStep
            If Not aus.DisplacementAnalysis Is Nothing Then nstep += aus.DisplacementAnalysis.nStep

            'ricreo gli eventi traendone le informazioni dagli step del solver.
            If arwl.Count > 0 Then
                For i As Integer = 0 To nstep - 1
                    ' Each pass moves model.CurrentAn to step i + 1 so that the panels' spring
                    ' states reflect that step; the model is left on the last step afterwards.
                    If model.CurrentAn Is Nothing Then model.CurrentAn = New AnStep(model)
                    model.CurrentAn.SetTo(aus, aus.type, model.Elements.Analyses.Find(aus), i + 1, model.FilterPanels)

                    ' Only Panel_Rupture_Diagonal has a reconstruction rule; any other type yields
                    ' no records.
                    Select Case evt
                        Case EventRecord.EventTypeEnum.Panel_Rupture_Diagonal
                            For Each pa As Panel In arwl
                                ' A panel counts as ruptured when either diagonal spring is in
                                ' Coulomb rupture, and arwl2 ensures each panel gets a record only
                                ' at the first step where that holds.
                                If pa.SpringsDiagonal(0).CurrentState = SpringState.CoulombRupture OrElse
                                pa.SpringsDiagonal(1).CurrentState = SpringState.CoulombRupture Then
                                    If arwl2.Contains(pa) = False Then
                                        arec.Add(New EventRecord(i, evt, pa, 1, "", aus.Name))
                                        arwl2.Add(pa)
                                    End If
                                End If
                            Next
                    End Select
                Next
            End If

            'qui processiamo arec per vedere quali elementi sono uguali.
            Dim evp2 As EventRecord
            ' Iterating backwards lets arec.Remove(i) delete entries without shifting indices
            ' still to be visited. A rebuilt record is dropped when a loaded one has the same step
            ' and the very same element object.
            For i As Integer = arec.Count - 1 To 0 Step -1
                evp = arec(i)
                For Each evp2 In araw
                    If evp.Step_ = evp2.Step_ AndAlso evp.Element Is evp2.Element Then
                        arec.Remove(i)
                        Exit For
                    End If
                Next
            Next

            ' Nothing is logged or added when every rebuilt event was already in the file.
            If arec.Count = 0 Then Exit Sub

            Logger.Log("Individuati " & arec.Count.ToString & " eventi persi dal solutore per l'analisi " & aus.Name & ".", DebugLevel.Alert, model.UserInfo.OneOfUs)
            For Each evp In arec
                Logger.Log(evp.Element.ToString & " - " & evp.GetTypeString & ".", DebugLevel.Alert, model.UserInfo.OneOfUs)
            Next

            ' Surviving events are appended after the loaded ones, so FindFirst still favours file
            ' records; EventsFrame is not touched.
            For Each evp In arec
                Events.Add(evp)
            Next

        Catch ex As Exception
            Logger.Log("Errore nella procedura di ricerca degli eventi persi dal solver: " & ex.ToString & ".", DebugLevel.Alert, model.UserInfo.OneOfUs)
        End Try
    End Sub
End Class

Public Class EventStep
    Public AUStatic As AUStatic
    Public Phase As AUStatic.PhaseEnum
    Public EventRecord As EventRecord

    Public Sub New(ByVal aus As AUStatic, ByVal phase_ As AUStatic.PhaseEnum, ByVal evt As EventRecord)
        AUStatic = aus
        Phase = phase_
        EventRecord = evt
    End Sub

    ''' <summary>
    ''' Adds a row holding the given text and a localized label followed by the step. Tag holds this
    ''' EventStep so that a selected row leads back to its record and analysis, and Trim removes the
    ''' leading space that Str puts before non-negative numbers.
    ''' </summary>
    Public Sub AddTo(ByVal lw As ListView, ByVal text As String)

        Dim lwi As New ListViewItem(text)
        lwi.SubItems.Add(Language.GetFromDictionary("EventStep", "EventStep_Msg001") & Trim(Str(GetStep())))
        lwi.Tag = Me
        lw.Items.Add(lwi)

    End Sub

    ''' <summary>
    ''' Returns the step exactly as LoadEvents stored it, including any step0 shift.
    ''' </summary>
    Public Function GetStep() As Integer
        Return EventRecord.Step_
    End Function

End Class
