' Lets the user edit how the two ends of one frame, or of several frames together, are attached
' and which internal end releases they carry, then writes the choices back to the frames. Prepare
' first calls AssignControl to bind alias fields such as RadioP0Both, CheckBox0Simple and
' CBox0ReleaseM2 to the designer controls, in an order that depends on the frame's orientation. It
' then loads the frame state into those controls while suspendEvents and first block the change
' handlers. After loading, the handlers keep the simple check boxes and the advanced radio buttons
' in step and keep the release bit fields current. Button1 writes the releases through
' ReleaseNodeWB, then the attach types, recomputes loads with GFrameOperations.SetFrameLoad and
' disposes the form; Button2 disposes without writing anything.
Option Explicit On

Imports _3DMCore
Imports BaseLyr
Imports ModelManagement
Imports lang3dm
Imports ThemeManagementUI
''' <summary>
''' One instance serves either a single frame (CurrentFrame set) or a group (CurrentFrames set);
''' Button1_Click and SimpleChanged choose their path by testing CurrentFrames for Nothing.
''' </summary>
Public Class frmFrameAttach2

    ''' <summary>
    ''' Set only by the single-frame Prepare; every single-frame write in Button1_Click and
    ''' ReleaseNodeWB goes to this object.
    ''' </summary>
    Private CurrentFrame As TDBGeometryFrame
    ''' <summary>
    ''' Set only by the multi-frame Prepare when it holds more than one frame, so a one-element
    ''' collection still takes the single-frame path.
    ''' </summary>
    Private CurrentFrames As TDBGeometryFrameCollection

    'Variabili di stato associate ai controlli del tab 1 ( o del Panel Semplice in base alla 
    'visualizzazione nel frame) 
    Dim suspendEvents As Boolean = False
    ''' <summary>
    ''' True when node 0 is the left end of a mostly horizontal frame, or the end with the larger
    ''' local y of a mostly vertical one; it decides which designer controls AssignControl binds to
    ''' node 0.
    ''' </summary>
    Dim FirstIsP0 As Boolean

    ''' <summary>
    ''' The alias fields below are only references to designer controls; until AssignControl runs
    ''' they are Nothing and any access to them fails.
    ''' </summary>
    Dim CheckBox0Simple As CheckBox
    Dim CheckBox1Simple As CheckBox
    Dim CheckBox0Release As CheckBox
    Dim CheckBox1Release As CheckBox
    Dim CBox0ReleaseM2 As CheckBox
    Dim CBox0ReleaseM3 As CheckBox
    Dim CBox0ReleaseN As CheckBox
    Dim CBox1ReleaseM2 As CheckBox
    Dim CBox1ReleaseM3 As CheckBox
    Dim CBox1ReleaseN As CheckBox
    Dim RadioP0None As RadioButton
    Dim RadioP0InPlane As RadioButton
    Dim RadioP0OutPlane As RadioButton
    Dim RadioP0Both As RadioButton
    Dim RadioP1None As RadioButton
    Dim RadioP1InPlane As RadioButton
    Dim RadioP1OutPlane As RadioButton
    Dim RadioP1Both As RadioButton

    'ReleaseNode0 e ReleaseNode1
    Dim ReleaseNode0 As Boolean
    ''' <summary>
    ''' Each node keeps a Checked flag per release kind plus its bit value (M2 = 2, M3 = 4, N = 8,
    ''' otherwise 0); ReleaseNodeWB sums the three Integer fields into the stored release code.
    ''' </summary>
    Dim M2CheckedNode0 As Boolean
    Dim M2_Node0 As Integer
    Dim M3CheckedNode0 As Boolean
    Dim M3_Node0 As Integer
    Dim NCheckedNode0 As Boolean
    Dim N_Node0 As Integer

    ''' <summary>
    ''' Same layout as node 0; ReleaseNode1 tells ReleaseNodeWB whether to write the summed bits or
    ''' 0.
    ''' </summary>
    Dim ReleaseNode1 As Boolean
    Dim M2CheckedNode1 As Boolean
    Dim M2_Node1 As Integer
    Dim M3CheckedNode1 As Boolean
    Dim M3_Node1 As Integer
    Dim NCheckedNode1 As Boolean
    Dim N_Node1 As Integer

    'Controllo utilizzato per inibire il ricalcolo delle variabili di stato dei controlli mentre 
    'il form viene cicliscamente aggiornato
    Private first As Boolean = True


    ''' <summary>
    ''' Loads one frame into the form; it must run before the form is shown, since every handler
    ''' relies on the aliases and state it sets up.
    ''' </summary>
    Public Sub Prepare(ByRef f As TDBGeometryFrame, ByVal currentWall As Wall)
        ' Blocks AdvancedChanged and SimpleChanged so that setting radios and check boxes below
        ' does not make them rewrite each other.
        suspendEvents = True
        CurrentFrame = f
        InitDictionary()
        'Ruoto la geometria nel sistema locale della parete e cerco il vincolo esterno come minimo angolo con la direzinoe locale
        Dim ref As ReferenceSystem = f.GetReferenceSystemInWb(currentWall, False)
        Dim p0, p1 As Vector3F
        ' GetGlobalPoint fills p0 and p1, which are then replaced by their local coordinates.
        f.GetGlobalPoint(p0, p1)
        p0 = ref.ConvertFromGlobal(p0)
        p1 = ref.ConvertFromGlobal(p1)

        Dim p0loc As TDBPoint
        Dim p1loc As TDBPoint
        ' Only local x and y are kept; the local z coordinate plays no part in the orientation
        ' test.
        p0loc = New TDBPoint(p0.x, p0.y, 0, False)
        p1loc = New TDBPoint(p1.x, p1.y, 0, False)

        Dim dx As Single = p1loc.x - p0loc.x
        Dim dy As Single = p1loc.y - p0loc.y


        ' Example: local ends (0,0) and (3,1) give dx = 3 and dy = 1, so the frame counts as
        ' horizontal and FirstIsP0 is True because 0 < 3. When |dx| equals |dy| the vertical
        ' branch is taken.
        If Math.Abs(dx) > Math.Abs(dy) Then
            'Asta orizontale
            GroupBox1.Text = Language.GetFromDictionary("frmFrameAttach", "frmFrameAttach_Msg001")
            GroupBox2.Text = Language.GetFromDictionary("frmFrameAttach", "frmFrameAttach_Msg002")
            CheckBox6.Text = Language.GetFromDictionary("frmFrameAttach", "frmFrameAttach_Msg003")
            CheckBox5.Text = Language.GetFromDictionary("frmFrameAttach", "frmFrameAttach_Msg004")
            CheckBox2.Text = Language.GetFromDictionary("frmFrameAttach", "frmFrameAttach_Msg005")
            CheckBox1.Text = Language.GetFromDictionary("frmFrameAttach", "frmFrameAttach_Msg006")
            ' Equal x values cannot occur here because |dx| > |dy| >= 0.
            If p0loc.x < p1loc.x Then
                FirstIsP0 = True
            Else
                FirstIsP0 = False
            End If
        Else
            'Asta verticale: il primo vincolo è quello minimo in Y
            GroupBox1.Text = Language.GetFromDictionary("frmFrameAttach", "frmFrameAttach_Msg007")
            GroupBox2.Text = Language.GetFromDictionary("frmFrameAttach", "frmFrameAttach_Msg008")
            CheckBox6.Text = Language.GetFromDictionary("frmFrameAttach", "frmFrameAttach_Msg009")
            CheckBox5.Text = Language.GetFromDictionary("frmFrameAttach", "frmFrameAttach_Msg010")
            CheckBox2.Text = Language.GetFromDictionary("frmFrameAttach", "frmFrameAttach_Msg011")
            CheckBox1.Text = Language.GetFromDictionary("frmFrameAttach", "frmFrameAttach_Msg012")
            ' Example: ends (0,4) and (0.5,0) give a vertical frame; p0 has the larger local y, so
            ' FirstIsP0 is True. With equal y values FirstIsP0 is False.
            If p0loc.y > p1loc.y Then
                FirstIsP0 = True
            Else
                FirstIsP0 = False
            End If
        End If

        'Pooning on vincoli
        AssignControl(FirstIsP0)
        ' Becomes True when either node is InPlane or OutOfPlane, which only the advanced radio
        ' buttons can express, so the advanced view is then opened.
        Dim CheckBoxSimple As Boolean = False

        ' Type 3 ticks the simple box and types 1 and 2 set it to Indeterminate here, because
        ' suspendEvents stops AdvancedChanged from doing so while the radios are loaded.
        If f.AttachTypeNode0 = _3DMCore.Frame.AttachType.Both Then
            CheckBox0Simple.Checked = True
        ElseIf f.AttachTypeNode0 = _3DMCore.Frame.AttachType.InPlane OrElse f.AttachTypeNode0 = _3DMCore.Frame.AttachType.OutOfPlane Then
            CheckBox0Simple.CheckState = CheckState.Indeterminate
        Else
            CheckBox0Simple.Checked = False
        End If
        If f.AttachTypeNode1 = _3DMCore.Frame.AttachType.Both Then
            CheckBox1Simple.Checked = True
            RadioP1Both.Checked = True
        ElseIf f.AttachTypeNode1 = _3DMCore.Frame.AttachType.InPlane OrElse f.AttachTypeNode1 = _3DMCore.Frame.AttachType.OutOfPlane Then
            CheckBox1Simple.CheckState = CheckState.Indeterminate
        Else
            CheckBox1Simple.Checked = False
        End If

        'Pooning vincoli interni nodi avanzato
        Select Case f.AttachTypeNode0
            Case _3DMCore.Frame.AttachType.InPlane
                RadioP0InPlane.Checked = True
                CheckBoxSimple = True
            Case _3DMCore.Frame.AttachType.OutOfPlane
                RadioP0OutPlane.Checked = True
                CheckBoxSimple = True
            Case _3DMCore.Frame.AttachType.Both
                RadioP0Both.Checked = True
            Case _3DMCore.Frame.AttachType.None
                RadioP0None.Checked = True
        End Select


        Select Case f.AttachTypeNode1
            Case _3DMCore.Frame.AttachType.InPlane
                RadioP1InPlane.Checked = True
                CheckBoxSimple = True
            Case _3DMCore.Frame.AttachType.OutOfPlane
                RadioP1OutPlane.Checked = True
                CheckBoxSimple = True
            Case _3DMCore.Frame.AttachType.Both
                RadioP1Both.Checked = True
            Case _3DMCore.Frame.AttachType.None
                RadioP1None.Checked = True
        End Select
        ' Collapsing Panel1 shows the advanced radios; collapsing Panel2 shows the simple boxes.
        ' SplitContainer allows only one collapsed panel at a time.
        TabControl1.SelectedIndex = 0
        'Default all'apertura del tab se ho vincoli avanzati viene aperto il tab aavanzato
        If CheckBoxSimple = True Then
            SplitContainer1.Panel1Collapsed = True
        Else
            SplitContainer1.Panel2Collapsed = True
        End If

        'radio button 3d disabilitati in 2d
        If CurrentFrame.model.Behaviour = _3DMCore.Model.BehaviourType.InPlane AndAlso CType(CurrentFrame.Format, FrameTemplate).FrameType = FrameTemplate.FrameTypeEnum.Tie Then
            RadioP0OutPlane.Enabled = False
            RadioP1OutPlane.Enabled = False
            RadioP0Both.Enabled = False
            RadioP1Both.Enabled = False
        Else
            RadioP0OutPlane.Enabled = True
            RadioP1OutPlane.Enabled = True
            RadioP0Both.Enabled = True
            RadioP1Both.Enabled = True
        End If

        'Pooling  variabili di stato relative ai svincoli interni
        ReleaseNode0 = f.ReleaseNode0 <> 0
        ReleaseNode1 = f.ReleaseNode1 <> 0

        'Pooling dei checkbox se esistenti gradi di libertà liberi mettendoli checked
        CheckBox0Release.Checked = ReleaseNode0
        CheckBox1Release.Checked = ReleaseNode1

        CBox0ReleaseM2.Enabled = ReleaseNode0
        CBox0ReleaseM3.Enabled = ReleaseNode0
        CBox0ReleaseN.Enabled = ReleaseNode0
        CBox1ReleaseM2.Enabled = ReleaseNode1
        CBox1ReleaseM3.Enabled = ReleaseNode1
        CBox1ReleaseN.Enabled = ReleaseNode1

        ' Decodes the two stored codes into the per-kind flags and bit fields; the check boxes are
        ' then set from those flags below.
        SetReleaseNodeControl(f.ReleaseNode0, f.ReleaseNode1)

        'imposta Checkbox
        If FirstIsP0 Then
            'Il primo vincolo è il vincolo sul primo punto
            CheckBox10.Checked = M2CheckedNode1
            CheckBox9.Checked = M3CheckedNode1
            CheckBox8.Checked = NCheckedNode1
            CheckBox4.Checked = M2CheckedNode0
            CheckBox3.Checked = M3CheckedNode0
            CheckBox7.Checked = NCheckedNode0
        Else
            'Il primo vincolo è il vincolo sul secondo punto
            CheckBox10.Checked = M2CheckedNode0
            CheckBox9.Checked = M3CheckedNode0
            CheckBox8.Checked = NCheckedNode0
            CheckBox4.Checked = M2CheckedNode1
            CheckBox3.Checked = M3CheckedNode1
            CheckBox7.Checked = NCheckedNode1
        End If

        ' Handlers are re-enabled only after every control holds its loaded value; from here on
        ' user edits update the state fields.
        first = False
        suspendEvents = False
        ColorManagement.ApplyThemeToControl(CType(Me, Control), False, False)
        ' Units controls get the theme applied one by one after the form-wide call.
        Dim grids = UtilBase.GetAll(Me, GetType(UnitsControl))
        For Each grid As UnitsControl In grids
            ColorManagement.ApplyThemeToControl(grid, False, False)
        Next
    End Sub
    ''' <summary>
    ''' Loads a group of frames; a group of exactly one is handed to the single-frame overload so it
    ''' gets the orientation logic and the advanced view.
    ''' </summary>
    Public Sub Prepare(ByRef gfs As TDBGeometryFrameCollection, currentWall As Wall)
        If gfs.Count() = 1 Then
            ' This local shadows the field first inside the block; the field is still set to False
            ' by the called Prepare.
            Dim first As TDBGeometryFrame
            first = gfs.TDBGeometryFrameCollection(0)
            Prepare(first, currentWall)
            ' Stores the element back after the ByRef call; the called Prepare assigns f nowhere,
            ' so the same object is put back.
            gfs.TDBGeometryFrameCollection(0) = first

        Else

            ' Group mode offers only the simple check boxes, so the frames' orientations are not
            ' examined and the fixed FirstIsP0 = True binding is used.
            suspendEvents = True

            CurrentFrames = gfs
            InitDictionary()

            'Pooning dei controlli
            AssignControl(True)
            ' Disabling Button5 keeps the advanced panel closed, so a group can be set only to
            ' None, Both, or InPlane for in-plane ties.
            Button5.Enabled = False
            'SplitContainer1.Panel1Collapsed = True non funziona per questioni di sequenza: hackeraggio di seguito
            SplitContainer1.Panel2Collapsed = True

            'Pooling stato attachtype checkbox semplice 
            Dim checkBoxSimple0 As Boolean
            ' The box is checked as soon as one frame has any attachment on node 0. Example:
            ' attach types None, None, InPlane give True. An empty collection leaves it unchecked.
            For Each frame As TDBGeometryFrame In gfs
                checkBoxSimple0 = False
                If frame.AttachTypeNode0 <> _3DMCore.Frame.AttachType.None Then
                    checkBoxSimple0 = True
                    Exit For
                End If
            Next

            Dim checkBoxSimple1 As Boolean
            For Each frame As TDBGeometryFrame In gfs
                checkBoxSimple1 = False
                If frame.AttachTypeNode1 <> _3DMCore.Frame.AttachType.None Then
                    checkBoxSimple1 = True
                    Exit For
                End If
            Next
            CheckBox0Simple.Checked = checkBoxSimple0
            CheckBox1Simple.Checked = checkBoxSimple1

            'pooling vincoli interni tab avanzato
            Dim maxReleaseNode0 As Integer = 0
            Dim maxReleaseNode1 As Integer = 0

            ' The largest release code per node is shown, not a merge of all of them. Example:
            ' codes 2 and 12 give 12, so the M3 and N boxes are checked and M2 is not; saving
            ' unchanged then writes 12 to every frame.
            For Each frame As TDBGeometryFrame In gfs
                If frame.ReleaseNode0 > maxReleaseNode0 Then maxReleaseNode0 = frame.ReleaseNode0
                If frame.ReleaseNode1 > maxReleaseNode1 Then maxReleaseNode1 = frame.ReleaseNode1
            Next

            ReleaseNode0 = maxReleaseNode0 > 0
            ReleaseNode1 = maxReleaseNode1 > 0

            'Pooling dei checkbox se esistenti gradi di libertà liberi mettendoli checked
            CheckBox0Release.Checked = ReleaseNode0
            CheckBox1Release.Checked = ReleaseNode1

            CBox0ReleaseM2.Enabled = ReleaseNode0
            CBox0ReleaseM3.Enabled = ReleaseNode0
            CBox0ReleaseN.Enabled = ReleaseNode0
            CBox1ReleaseM2.Enabled = ReleaseNode1
            CBox1ReleaseM3.Enabled = ReleaseNode1
            CBox1ReleaseN.Enabled = ReleaseNode1
            ' Only the codes 0, 2, 4, ..., 14 are decoded; any other maximum leaves the bit fields
            ' as they were.
            SetReleaseNodeControl(maxReleaseNode0, maxReleaseNode1)

            'imposta Checkbox
            CheckBox10.Checked = M2CheckedNode1
            CheckBox9.Checked = M3CheckedNode1
            CheckBox8.Checked = NCheckedNode1
            CheckBox4.Checked = M2CheckedNode0
            CheckBox3.Checked = M3CheckedNode0
            CheckBox7.Checked = NCheckedNode0

            TabControl1.SelectedIndex = 0
            first = False
            suspendEvents = False

            ColorManagement.ApplyThemeToControl(CType(Me, Control), False, False)
            Dim grids = UtilBase.GetAll(Me, GetType(UnitsControl))
            For Each grid As UnitsControl In grids
                ColorManagement.ApplyThemeToControl(grid, False, False)
            Next
        End If
    End Sub


    ''' <summary>
    ''' The argument is untyped and converted with CBool; the same designer controls are bound in
    ''' swapped order so that handlers and savers can always use node-0 and node-1 aliases without
    ''' checking orientation.
    ''' </summary>
    Private Sub AssignControl(ByVal _FirstIsP0)
        'Questi anzichè collegare conroll diversi collegano sempre gli stessi ma in diversa sequenza se il vincolo che seleziono va come primo punto o come secondo punto 
        'dell'attach o del release questo perchè anzichè spostare i valori dei controlli in base al tipo di inserimento in frame devo 
        'spostare il vincolo sul primo nodo nel primo nodo e il vincolo sul secondo nodo nel secondo nodo out of the box la sequenza giusta viene estratta in automatico 

        If CBool(_FirstIsP0) Then
            ' With FirstIsP0 the group whose labels were set to the first constraint (RadioButton8
            ' and 1 to 3, CheckBox6, CheckBox2) belongs to node 0.
            RadioP0None = RadioButton8
            RadioP0InPlane = RadioButton1
            RadioP0OutPlane = RadioButton2
            RadioP0Both = RadioButton3

            RadioP1None = RadioButton7
            RadioP1InPlane = RadioButton4
            RadioP1OutPlane = RadioButton5
            RadioP1Both = RadioButton6

            CheckBox0Simple = CheckBox6
            CheckBox1Simple = CheckBox5

            CheckBox0Release = CheckBox2
            CheckBox1Release = CheckBox1

            CBox1ReleaseM2 = CheckBox10
            CBox1ReleaseM3 = CheckBox9
            CBox1ReleaseN = CheckBox8

            CBox0ReleaseM2 = CheckBox4
            CBox0ReleaseM3 = CheckBox3
            CBox0ReleaseN = CheckBox7

        Else
            ' Otherwise the same visual groups are bound to the opposite node, so the first
            ' constraint on screen edits AttachTypeNode1 and ReleaseNode1.
            RadioP1None = RadioButton8
            RadioP1InPlane = RadioButton1
            RadioP1OutPlane = RadioButton2
            RadioP1Both = RadioButton3

            RadioP0None = RadioButton7
            RadioP0InPlane = RadioButton4
            RadioP0OutPlane = RadioButton5
            RadioP0Both = RadioButton6

            CheckBox0Simple = CheckBox5
            CheckBox1Simple = CheckBox6

            CheckBox0Release = CheckBox1
            CheckBox1Release = CheckBox2

            CBox0ReleaseM2 = CheckBox10
            CBox0ReleaseM3 = CheckBox9
            CBox0ReleaseN = CheckBox8

            CBox1ReleaseM2 = CheckBox4
            CBox1ReleaseM3 = CheckBox3
            CBox1ReleaseN = CheckBox7

        End If
    End Sub
    ''' <summary>
    ''' The parameters shadow the Boolean fields of the same name, so inside this method
    ''' ReleaseNode0 and ReleaseNode1 are the Integer codes being decoded.
    ''' </summary>
    Private Sub SetReleaseNodeControl(ReleaseNode0 As Integer, ReleaseNode1 As Integer)


        ' The code is a sum of M2 = 2, M3 = 4 and N = 8; each case sets the three bit fields and
        ' flags to match. Example: 10 = 2 + 8 gives M2 and N on and M3 off.
        Select Case ReleaseNode0
            Case 0
                M2_Node0 = 0
                M3_Node0 = 0
                N_Node0 = 0
                M2CheckedNode0 = False
                M3CheckedNode0 = False
                NCheckedNode0 = False
            Case 2
                M2_Node0 = 2
                M3_Node0 = 0
                N_Node0 = 0
                M2CheckedNode0 = True
                M3CheckedNode0 = False
                NCheckedNode0 = False
            Case 4
                M2_Node0 = 0
                M3_Node0 = 4
                N_Node0 = 0
                M2CheckedNode0 = False
                M3CheckedNode0 = True
                NCheckedNode0 = False
            Case 6
                M2_Node0 = 2
                M3_Node0 = 4
                N_Node0 = 0
                M2CheckedNode0 = True
                M3CheckedNode0 = True
                NCheckedNode0 = False

            Case 8
                M2_Node0 = 0
                M3_Node0 = 0
                N_Node0 = 8
                M2CheckedNode0 = False
                M3CheckedNode0 = False
                NCheckedNode0 = True

            Case 10
                M2_Node0 = 2
                M3_Node0 = 0
                N_Node0 = 8
                M2CheckedNode0 = True
                M3CheckedNode0 = False
                NCheckedNode0 = True

            Case 12
                M2_Node0 = 0
                M3_Node0 = 4
                N_Node0 = 8
                M2CheckedNode0 = False
                M3CheckedNode0 = True
                NCheckedNode0 = True

            Case 14
                M2_Node0 = 2
                M3_Node0 = 4
                N_Node0 = 8
                M2CheckedNode0 = True
                M3CheckedNode0 = True
                NCheckedNode0 = True

        End Select


        ' Same decoding for node 1; a code with no matching case leaves the node-1 fields
        ' unchanged.
        Select Case ReleaseNode1
            Case 0
                M2_Node1 = 0
                M3_Node1 = 0
                N_Node1 = 0
                M2CheckedNode1 = False
                M3CheckedNode1 = False
                NCheckedNode1 = False
            Case 2
                M2_Node1 = 2
                M3_Node1 = 0
                N_Node1 = 0
                M2CheckedNode1 = True
                M3CheckedNode1 = False
                NCheckedNode1 = False
            Case 4
                M2_Node1 = 0
                M3_Node1 = 4
                N_Node1 = 0
                M2CheckedNode1 = False
                M3CheckedNode1 = True
                NCheckedNode1 = False
            Case 6
                M2_Node1 = 2
                M3_Node1 = 4
                N_Node1 = 0
                M2CheckedNode1 = True
                M3CheckedNode1 = True
                NCheckedNode1 = False

            Case 8
                M2_Node1 = 0
                M3_Node1 = 0
                N_Node1 = 8
                M2CheckedNode1 = False
                M3CheckedNode1 = False
                NCheckedNode1 = True

            Case 10
                M2_Node1 = 2
                M3_Node1 = 0
                N_Node1 = 8
                M2CheckedNode1 = True
                M3CheckedNode1 = False
                NCheckedNode1 = True

            Case 12
                M2_Node1 = 0
                M3_Node1 = 4
                N_Node1 = 8
                M2CheckedNode1 = False
                M3CheckedNode1 = True
                NCheckedNode1 = True

            Case 14
                M2_Node1 = 2
                M3_Node1 = 4
                N_Node1 = 8
                M2CheckedNode1 = True
                M3CheckedNode1 = True
                NCheckedNode1 = True
        End Select

    End Sub

    ''' <summary>
    ''' Loads the generic texts for every control and the form title; Prepare later overwrites the
    ''' group and box texts that depend on orientation.
    ''' </summary>
    Private Sub InitDictionary()
        Button1.Text = Language.GetFromDictionary("frmFrameAttach", "Button1", "Text", "Controls")
        Button2.Text = Language.GetFromDictionary("frmFrameAttach", "Button2", "Text", "Controls")
        Button4.Text = Language.GetFromDictionary("frmFrameAttach", "Button4", "Text", "Controls")
        Button5.Text = Language.GetFromDictionary("frmFrameAttach", "Button5", "Text", "Controls")
        CheckBox1.Text = Language.GetFromDictionary("frmFrameAttach", "CheckBox1", "Text", "Controls")
        CheckBox10.Text = Language.GetFromDictionary("frmFrameAttach", "CheckBox10", "Text", "Controls")
        CheckBox2.Text = Language.GetFromDictionary("frmFrameAttach", "CheckBox2", "Text", "Controls")
        CheckBox3.Text = Language.GetFromDictionary("frmFrameAttach", "CheckBox3", "Text", "Controls")
        CheckBox4.Text = Language.GetFromDictionary("frmFrameAttach", "CheckBox4", "Text", "Controls")
        CheckBox5.Text = Language.GetFromDictionary("frmFrameAttach", "CheckBox5", "Text", "Controls")
        CheckBox6.Text = Language.GetFromDictionary("frmFrameAttach", "CheckBox6", "Text", "Controls")
        CheckBox7.Text = Language.GetFromDictionary("frmFrameAttach", "CheckBox7", "Text", "Controls")
        CheckBox8.Text = Language.GetFromDictionary("frmFrameAttach", "CheckBox8", "Text", "Controls")
        CheckBox9.Text = Language.GetFromDictionary("frmFrameAttach", "CheckBox9", "Text", "Controls")
        GroupBox1.Text = Language.GetFromDictionary("frmFrameAttach", "GroupBox1", "Text", "Controls")
        GroupBox2.Text = Language.GetFromDictionary("frmFrameAttach", "GroupBox2", "Text", "Controls")
        Label1.Text = Language.GetFromDictionary("frmFrameAttach", "Label1", "Text", "Controls")
        Label2.Text = Language.GetFromDictionary("frmFrameAttach", "Label2", "Text", "Controls")
        Label5.Text = Language.GetFromDictionary("frmFrameAttach", "Label5", "Text", "Controls")
        Label6.Text = Language.GetFromDictionary("frmFrameAttach", "Label6", "Text", "Controls")
        RadioButton1.Text = Language.GetFromDictionary("frmFrameAttach", "RadioButton1", "Text", "Controls")
        RadioButton2.Text = Language.GetFromDictionary("frmFrameAttach", "RadioButton2", "Text", "Controls")
        RadioButton3.Text = Language.GetFromDictionary("frmFrameAttach", "RadioButton3", "Text", "Controls")
        ' The second radio group reuses the keys of RadioButton1 to 3, so both groups show the
        ' same option texts.
        RadioButton4.Text = Language.GetFromDictionary("frmFrameAttach", "RadioButton1", "Text", "Controls")
        RadioButton5.Text = Language.GetFromDictionary("frmFrameAttach", "RadioButton2", "Text", "Controls")
        RadioButton6.Text = Language.GetFromDictionary("frmFrameAttach", "RadioButton3", "Text", "Controls")
        RadioButton7.Text = Language.GetFromDictionary("frmFrameAttach", "RadioButton7", "Text", "Controls")
        RadioButton8.Text = Language.GetFromDictionary("frmFrameAttach", "RadioButton8", "Text", "Controls")
        TabPage1.Text = Language.GetFromDictionary("frmFrameAttach", "TabPage1", "Text", "Controls")
        TabPage3.Text = Language.GetFromDictionary("frmFrameAttach", "TabPage3", "Text", "Controls")
        Me.Text = Language.GetFromDictionary("frmFrameAttach", "Text", "Text", "Controls")

    End Sub
    ''' <summary>
    ''' Disposes without saving; frame fields change only in Button1_Click, so the frames keep their
    ''' old values.
    ''' </summary>
    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        Me.Dispose()
    End Sub

    ''' <summary>
    ''' Saves the form into the frame or frames and closes the form. Releases are written first and
    ''' attach types after, then loads are recomputed from the updated frame.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        ReleaseNodeWB()
        If CurrentFrames Is Nothing Then

            ' Both ends are reset to None first, so any path below that selects nothing leaves
            ' that end unattached.
            CurrentFrame.AttachTypeNode0 = _3DMCore.Frame.AttachType.None
            CurrentFrame.AttachTypeNode1 = _3DMCore.Frame.AttachType.None

            If (CurrentFrame.model.Behaviour = _3DMCore.Model.BehaviourType.InPlane AndAlso CType(CurrentFrame.Format, FrameTemplate).FrameType = FrameTemplate.FrameTypeEnum.Tie) Then
                '2d collegamento incastro
                If CheckBox0Simple.Checked OrElse RadioP0InPlane.Checked Then
                    CurrentFrame.AttachTypeNode0 = _3DMCore.Frame.AttachType.InPlane
                End If
                If CheckBox1Simple.Checked OrElse RadioP1InPlane.Checked Then
                    CurrentFrame.AttachTypeNode1 = _3DMCore.Frame.AttachType.InPlane
                End If
            Else
                'Collegamento incastro 3d
                If SplitContainer1.Panel2Collapsed Then
                    If CheckBox0Simple.CheckState = CheckState.Indeterminate Then
                        If RadioP0Both.Checked Then
                            CurrentFrame.AttachTypeNode0 = _3DMCore.Frame.AttachType.Both
                        ElseIf RadioP0InPlane.Checked Then
                            CurrentFrame.AttachTypeNode0 = _3DMCore.Frame.AttachType.InPlane
                        ElseIf RadioP0OutPlane.Checked Then
                            CurrentFrame.AttachTypeNode0 = _3DMCore.Frame.AttachType.OutOfPlane
                        End If
                    ElseIf CheckBox0Simple.Checked Then
                        CurrentFrame.AttachTypeNode0 = _3DMCore.Frame.AttachType.Both
                    End If
                    If CheckBox1Simple.CheckState = CheckState.Indeterminate Then
                        If RadioP1Both.Checked Then
                            CurrentFrame.AttachTypeNode1 = _3DMCore.Frame.AttachType.Both
                        ElseIf RadioP1InPlane.Checked Then
                            CurrentFrame.AttachTypeNode1 = _3DMCore.Frame.AttachType.InPlane
                        ElseIf RadioP1OutPlane.Checked Then
                            CurrentFrame.AttachTypeNode1 = _3DMCore.Frame.AttachType.OutOfPlane
                        End If
                    ElseIf CheckBox1Simple.Checked Then
                        CurrentFrame.AttachTypeNode1 = _3DMCore.Frame.AttachType.Both
                    End If

                Else

                    If RadioP0Both.Checked Then
                        CurrentFrame.AttachTypeNode0 = _3DMCore.Frame.AttachType.Both
                    ElseIf RadioP0InPlane.Checked Then
                        CurrentFrame.AttachTypeNode0 = _3DMCore.Frame.AttachType.InPlane
                    ElseIf RadioP0OutPlane.Checked Then
                        CurrentFrame.AttachTypeNode0 = _3DMCore.Frame.AttachType.OutOfPlane
                    End If
                    If RadioP1Both.Checked Then
                        CurrentFrame.AttachTypeNode1 = _3DMCore.Frame.AttachType.Both
                    ElseIf RadioP1InPlane.Checked Then
                        CurrentFrame.AttachTypeNode1 = _3DMCore.Frame.AttachType.InPlane
                    ElseIf RadioP1OutPlane.Checked Then
                        CurrentFrame.AttachTypeNode1 = _3DMCore.Frame.AttachType.OutOfPlane
                    End If

                End If

            End If
            'Set dei carichi
            GFrameOperations.SetFrameLoad(CurrentFrame)
            Me.Dispose()
        Else
            'Ho selezionato più frame

            For Each frame As TDBGeometryFrame In CurrentFrames
                If CheckBox0Simple.Checked Then
                    If frame.model.Behaviour = _3DMCore.Model.BehaviourType.InPlane AndAlso CType(frame.Format, FrameTemplate).FrameType = FrameTemplate.FrameTypeEnum.Tie Then
                        frame.AttachTypeNode0 = _3DMCore.Frame.AttachType.InPlane
                    Else
                        frame.AttachTypeNode0 = _3DMCore.Frame.AttachType.Both
                    End If
                Else
                    frame.AttachTypeNode0 = _3DMCore.Frame.AttachType.None
                End If
                If CheckBox1Simple.Checked Then
                    If frame.model.Behaviour = _3DMCore.Model.BehaviourType.InPlane AndAlso CType(frame.Format, FrameTemplate).FrameType = FrameTemplate.FrameTypeEnum.Tie Then
                        frame.AttachTypeNode1 = _3DMCore.Frame.AttachType.InPlane
                    Else
                        frame.AttachTypeNode1 = _3DMCore.Frame.AttachType.Both
                    End If
                Else
                    frame.AttachTypeNode1 = _3DMCore.Frame.AttachType.None
                End If

                'Set dei carichi
                GFrameOperations.SetFrameLoad(frame)
            Next
            Me.Dispose()
        End If

    End Sub
    ''' <summary>
    ''' Writes the release codes as sums of the bit fields. Example: M2 and M3 ticked gives 2 + 4 =
    ''' 6. A cleared release box writes 0 whatever bits remain set.
    ''' </summary>
    Private Sub ReleaseNodeWB()
        If CurrentFrames Is Nothing Then
            If ReleaseNode0 Then
                CurrentFrame.ReleaseNode0 = M2_Node0 + M3_Node0 + N_Node0
            Else
                CurrentFrame.ReleaseNode0 = 0
            End If

            If ReleaseNode1 Then
                CurrentFrame.ReleaseNode1 = M2_Node1 + M3_Node1 + N_Node1
            Else
                CurrentFrame.ReleaseNode1 = 0
            End If

        Else
            ' In group mode every frame receives the same pair of codes, replacing whatever codes
            ' each had before.
            For Each frame As TDBGeometryFrame In CurrentFrames
                If ReleaseNode0 Then
                    frame.ReleaseNode0 = M2_Node0 + M3_Node0 + N_Node0
                Else
                    frame.ReleaseNode0 = 0
                End If

                If ReleaseNode1 Then
                    frame.ReleaseNode1 = M2_Node1 + M3_Node1 + N_Node1
                Else
                    frame.ReleaseNode1 = 0
                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' Applies the same simple-or-advanced decision as the 3D branch of Button1_Click to the frame
    ''' given, with no special case for in-plane ties, and then marks the frame format as modified.
    ''' </summary>
    Private Sub SetSingleFrame(f As TDBGeometryFrame)

        'Collegamento incastro asta semplice a singolo frame 3d
        f.AttachTypeNode0 = _3DMCore.Frame.AttachType.None
        f.AttachTypeNode1 = _3DMCore.Frame.AttachType.None
        If SplitContainer1.Panel2Collapsed Then
            ' Indeterminate is tested first because Checked would also be True for it.
            If CheckBox0Simple.CheckState = CheckState.Indeterminate Then
                If RadioP0Both.Checked Then
                    f.AttachTypeNode0 = _3DMCore.Frame.AttachType.Both
                ElseIf RadioP0InPlane.Checked Then
                    f.AttachTypeNode0 = _3DMCore.Frame.AttachType.InPlane
                ElseIf RadioP0OutPlane.Checked Then
                    f.AttachTypeNode0 = _3DMCore.Frame.AttachType.OutOfPlane
                End If
            ElseIf CheckBox0Simple.Checked Then
                f.AttachTypeNode0 = _3DMCore.Frame.AttachType.Both
            End If
            If CheckBox1Simple.CheckState = CheckState.Indeterminate Then
                If RadioP1Both.Checked Then
                    f.AttachTypeNode1 = _3DMCore.Frame.AttachType.Both
                ElseIf RadioP1InPlane.Checked Then
                    f.AttachTypeNode1 = _3DMCore.Frame.AttachType.InPlane
                ElseIf RadioP1OutPlane.Checked Then
                    f.AttachTypeNode1 = _3DMCore.Frame.AttachType.OutOfPlane
                End If
            ElseIf CheckBox1Simple.Checked Then
                f.AttachTypeNode1 = _3DMCore.Frame.AttachType.Both
            End If
        Else
            If RadioP0Both.Checked Then
                f.AttachTypeNode0 = _3DMCore.Frame.AttachType.Both
            ElseIf RadioP0InPlane.Checked Then
                f.AttachTypeNode0 = _3DMCore.Frame.AttachType.InPlane
            ElseIf RadioP0OutPlane.Checked Then
                f.AttachTypeNode0 = _3DMCore.Frame.AttachType.OutOfPlane
            End If
            If RadioP1Both.Checked Then
                f.AttachTypeNode1 = _3DMCore.Frame.AttachType.Both
            ElseIf RadioP1InPlane.Checked Then
                f.AttachTypeNode1 = _3DMCore.Frame.AttachType.InPlane
            ElseIf RadioP1OutPlane.Checked Then
                f.AttachTypeNode1 = _3DMCore.Frame.AttachType.OutOfPlane
            End If
        End If
        f.ModifiedState.SetModifiedFormat()
    End Sub

    ''' <summary>
    ''' Mirrors the advanced radios onto the simple boxes: Both becomes checked, None unchecked,
    ''' InPlane or OutOfPlane Indeterminate. It acts only while the advanced view is shown.
    ''' </summary>
    Private Sub AdvancedChanged()
        'Cambiando i radiobutton nel caso in cui mi rimetto l'altra facca a nessuno o a entrambi riattivo i radio button
        If suspendEvents Then Exit Sub
        ' The check-box changes made here raise SimpleChanged, which returns without acting
        ' because Panel1 is collapsed, so the two handlers cannot call each other in a loop.
        If SplitContainer1.Panel1Collapsed Then
            If RadioP0Both.Checked Then
                CheckBox0Simple.Checked = True
            ElseIf RadioP0None.Checked Then
                CheckBox0Simple.Checked = False
            Else
                CheckBox0Simple.CheckState = CheckState.Indeterminate
            End If

            If RadioP1Both.Checked Then
                CheckBox1Simple.Checked = True
            ElseIf RadioP1None.Checked Then
                CheckBox1Simple.Checked = False
            Else
                CheckBox1Simple.CheckState = CheckState.Indeterminate
            End If
        End If
    End Sub

    ''' <summary>
    ''' Mirrors the simple boxes onto the radios in single-frame mode while the simple view is
    ''' shown; group mode has no radio view to keep in step.
    ''' </summary>
    Private Sub SimpleChanged()
        'Cambiando i checkbox nel caso di frame singolo abbinati a Radio Button e sso mentre per il caso di frame multipli associati ai radio button non fa nulla
        If suspendEvents Then Exit Sub
        If CurrentFrames Is Nothing Then

            If Not SplitContainer1.Panel1Collapsed Then

                ' A checked box selects Both, or InPlane for an in-plane tie where Both is
                ' disabled. Indeterminate leaves the radios as they are, so the specific type set
                ' earlier survives.
                If CheckBox0Simple.CheckState = CheckState.Checked Then
                    If CurrentFrame.model.Behaviour = _3DMCore.Model.BehaviourType.InPlane AndAlso CType(CurrentFrame.Format, FrameTemplate).FrameType = FrameTemplate.FrameTypeEnum.Tie Then
                        RadioP0InPlane.Checked = True
                    Else
                        RadioP0Both.Checked = True
                    End If

                ElseIf CheckBox0Simple.CheckState = CheckState.Unchecked Then
                    RadioP0None.Checked = True
                End If

                If CheckBox1Simple.CheckState = CheckState.Checked Then
                    If CurrentFrame.model.Behaviour = _3DMCore.Model.BehaviourType.InPlane AndAlso CType(CurrentFrame.Format, FrameTemplate).FrameType = FrameTemplate.FrameTypeEnum.Tie Then
                        RadioP1InPlane.Checked = True
                    Else
                        RadioP1Both.Checked = True
                    End If

                ElseIf CheckBox1Simple.CheckState = CheckState.Unchecked Then
                    RadioP1None.Checked = True
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' CheckBox6 and CheckBox5 are the simple boxes of whichever nodes AssignControl bound, so both
    ''' go through the alias-based SimpleChanged.
    ''' </summary>
    Private Sub CheckBox6_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox6.CheckedChanged
        SimpleChanged()
    End Sub

    Private Sub CheckBox5_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox5.CheckedChanged
        SimpleChanged()
    End Sub

    ''' <summary>
    ''' Each radio handler acts only for the radio that became checked; the radio being unchecked
    ''' raises the same event, and without this test AdvancedChanged would run twice per click.
    ''' </summary>
    Private Sub RadioButton8_CheckedChanged(sender As Object, e As EventArgs) Handles RadioButton8.CheckedChanged
        If RadioButton8.Checked Then
            AdvancedChanged()
        End If
    End Sub

    Private Sub RadioButton1_CheckedChanged(sender As Object, e As EventArgs) Handles RadioButton1.CheckedChanged
        If RadioButton1.Checked Then
            AdvancedChanged()
        End If
    End Sub

    Private Sub RadioButton2_CheckedChanged(sender As Object, e As EventArgs) Handles RadioButton2.CheckedChanged
        If RadioButton2.Checked Then
            AdvancedChanged()
        End If
    End Sub

    Private Sub RadioButton3_CheckedChanged(sender As Object, e As EventArgs) Handles RadioButton3.CheckedChanged
        If RadioButton3.Checked Then
            AdvancedChanged()
        End If
    End Sub

    Private Sub RadioButton7_CheckedChanged(sender As Object, e As EventArgs) Handles RadioButton7.CheckedChanged
        If RadioButton7.Checked Then
            AdvancedChanged()
        End If
    End Sub

    Private Sub RadioButton4_CheckedChanged(sender As Object, e As EventArgs) Handles RadioButton4.CheckedChanged
        If RadioButton4.Checked Then
            AdvancedChanged()
        End If
    End Sub

    Private Sub RadioButton5_CheckedChanged(sender As Object, e As EventArgs) Handles RadioButton5.CheckedChanged
        If RadioButton5.Checked Then
            AdvancedChanged()
        End If
    End Sub

    Private Sub RadioButton6_CheckedChanged(sender As Object, e As EventArgs) Handles RadioButton6.CheckedChanged
        If RadioButton6.Checked Then
            AdvancedChanged()
        End If
    End Sub

    ''' <summary>
    ''' CheckBox2 and CheckBox4, 3 and 7 are bound to the same node in both AssignControl mappings,
    ''' so enabling them by designer name always matches the release box. This line runs even while
    ''' first is True.
    ''' </summary>
    Private Sub CheckBox2_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox2.CheckedChanged
        'Modifico lo stato di disponibilità dei bottoni a seconda dello stato di selezione del codice(rilascio)
        CheckBoxRelease_CheckedChanged()
        'Modifico lo stato di disponibilità dei bottoni a seconda che si sia o meno selezionato un tipo di rilascio
        CheckBox4.Enabled = CheckBox2.Checked
        CheckBox3.Enabled = CheckBox2.Checked
        CheckBox7.Enabled = CheckBox2.Checked
    End Sub

    ''' <summary>
    ''' CheckBox1 pairs with CheckBox10, 9 and 8 in both mappings, in the same way.
    ''' </summary>
    Private Sub CheckBox1_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox1.CheckedChanged
        'Modifico lo stato di disponibilità dei bottoni a seconda delllo stato di selezione del codice(rilascio)
        CheckBoxRelease_CheckedChanged()
        'Modifico lo stato di disponibilità dei bottoni a seconda che si sia o meno selezionato un tipo di rilascio

        CheckBox10.Enabled = CheckBox1.Checked
        CheckBox9.Enabled = CheckBox1.Checked
        CheckBox8.Enabled = CheckBox1.Checked
    End Sub

    ''' <summary>
    ''' Rebuilds both nodes' release switches from the alias boxes whenever either release box
    ''' changes, so it does not matter which box raised the event.
    ''' </summary>
    Private Sub CheckBoxRelease_CheckedChanged()
        If first Then Exit Sub
        'Modifico lo stato delle variabili di stato associate al CheckBOx() che seleziono se associo un qualunque rilascio all'asta
        If CheckBox0Release.Checked Then
            ReleaseNode0 = True
            CBox0ReleaseM2.Enabled = True
            CBox0ReleaseM3.Enabled = True
            CBox0ReleaseN.Enabled = True

        Else
            ReleaseNode0 = False
            CBox0ReleaseM2.Enabled = False
            CBox0ReleaseM3.Enabled = False
            CBox0ReleaseN.Enabled = False

        End If
        If CheckBox1Release.Checked Then
            ReleaseNode1 = True
            CBox1ReleaseM2.Enabled = True
            CBox1ReleaseM3.Enabled = True
            CBox1ReleaseN.Enabled = True

        Else
            ReleaseNode1 = False
            CBox1ReleaseM2.Enabled = False
            CBox1ReleaseM3.Enabled = False
            CBox1ReleaseN.Enabled = False

        End If

    End Sub

    ''' <summary>
    ''' All six kind boxes share two handlers that recompute every bit field, keeping the stored
    ''' sums in step with the boxes whichever one changed.
    ''' </summary>
    Private Sub CheckBox4_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox4.CheckedChanged, CheckBox7.CheckedChanged, CheckBox3.CheckedChanged
        CheckBoxReleaseType_CheckedChanged()
    End Sub

    Private Sub CheckBox10_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox10.CheckedChanged, CheckBox8.CheckedChanged, CheckBox9.CheckedChanged
        CheckBoxReleaseType_CheckedChanged()
    End Sub

    ''' <summary>
    ''' Example: node-0 boxes M2 off, M3 on and N on give M2_Node0 = 0, M3_Node0 = 4 and N_Node0 =
    ''' 8, which ReleaseNodeWB stores as 12 if the node's release box is ticked.
    ''' </summary>
    Private Sub CheckBoxReleaseType_CheckedChanged()
        If first Then Exit Sub

        If CBox0ReleaseM2.Checked Then
            M2CheckedNode0 = True
            M2_Node0 = 2
        Else
            M2CheckedNode0 = False
            M2_Node0 = 0
        End If

        If CBox0ReleaseM3.Checked Then
            M3CheckedNode0 = True
            M3_Node0 = 4
        Else
            M3CheckedNode0 = False
            M3_Node0 = 0
        End If

        If CBox0ReleaseN.Checked Then
            NCheckedNode0 = True
            N_Node0 = 8
        Else
            NCheckedNode0 = False
            N_Node0 = 0
        End If

        If CBox1ReleaseM2.Checked Then
            M2CheckedNode1 = True
            M2_Node1 = 2
        Else
            M2CheckedNode1 = False
            M2_Node1 = 0
        End If

        If CBox1ReleaseM3.Checked Then
            M3CheckedNode1 = True
            M3_Node1 = 4
        Else
            M3CheckedNode1 = False
            M3_Node1 = 0
        End If

        If CBox1ReleaseN.Checked Then
            NCheckedNode1 = True
            N_Node1 = 8
        Else
            NCheckedNode1 = False
            N_Node1 = 0
        End If
    End Sub


    ''' <summary>
    ''' Shows the advanced radios by collapsing the simple panel; it is disabled in group mode.
    ''' </summary>
    Private Sub Button5_Click(sender As Object, e As EventArgs) Handles Button5.Click
        SplitContainer1.Panel1Collapsed = True
    End Sub

    ''' <summary>
    ''' Shows the simple check boxes by collapsing the advanced panel.
    ''' </summary>
    Private Sub Button4_Click(sender As Object, e As EventArgs) Handles Button4.Click
        SplitContainer1.Panel2Collapsed = True
    End Sub
End Class
