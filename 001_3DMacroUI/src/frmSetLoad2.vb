' Edits one load shared by a selection of floor bodies or geometry frames through an embedded
' format-input control. The caller first runs PrepareArea or PrepareLineFrame, which stores the
' selection and the mode. It then seeds the control with the load common to all items or, when
' they differ, with an empty "various" state. Any edit in the control enables confirmation and
' marks the form modified. Confirming writes the control's value to each selected item unless the
' control still shows "various"; cancelling asks before discarding edits, and both buttons dispose
' the form.
Imports _3DMCore
Imports ModelManagement

Public Class frmSetLoad2
    Inherits ThemeManagementUI.FormBase
    'Form per l'input dei carichi (link verso a FormatInput)
    '2 Modalità:
    '1) carico areale
    '2) carico lineare su frame

    Public Sub New()
        InitializeComponent()
        ' Must follow InitializeComponent, because it sets texts on the controls the designer
        ' creates.
        InitDictionary()
        ThemeManagementUI.ColorManagement.ApplyThemeToControl(Me, False, False)
    End Sub

    Private Sub InitDictionary()
        'Imposta il testo nella lingua selezionata
        Label2.Text = lang3dm.Language.GetFromDictionary("frmSetLoad", "Label2", "Text", "Controls")
        Label3.Text = lang3dm.Language.GetFromDictionary("frmSetLoad", "Label3", "Text", "Controls")
        ' This title is only a default, since PrepareArea and PrepareLineFrame overwrite Me.Text.
        Me.Text = lang3dm.Language.GetFromDictionary("frmSetLoad", "this", "Text", "Controls")
        ToolStripButton1.Text = lang3dm.Language.GetFromDictionary("frmSetLoad", "ToolStripButton1", "Text", "Controls")
        ToolStripButton2.Text = lang3dm.Language.GetFromDictionary("frmSetLoad", "ToolStripButton2", "Text", "Controls")
    End Sub

    Private Enum LoadTypeEnum
        Area = 0
        LineFrame = 1
    End Enum
    ''' <summary>
    ''' Set only by the Prepare methods; the confirm handler uses it to decide which stored list
    ''' receives the new load.
    ''' </summary>
    Private LoadType As LoadTypeEnum

    Private Floors As List(Of SimpleBody)
    ''' <summary>
    ''' Call before showing the form. With a Nothing or empty list, the mode and list are stored but
    ''' the control is not seeded and Modified is left untouched.
    ''' </summary>
    Public Sub PrepareArea(model_ As Model, floors_ As List(Of SimpleBody))
        Me.Text = lang3dm.Language.GetFromDictionary("frmSetLoad", "frmSetLoad_Msg001")
        Label1.Text = lang3dm.Language.GetFromDictionary("frmSetLoad", "frmSetLoad_Msg002")
        LoadType = LoadTypeEnum.Area
        Floors = floors_
        _model = model_
        'Se al volo un elemento prendi FIL quello
        If Floors IsNot Nothing AndAlso Floors.Count <> 0 Then
            ' Loads are compared by reference, so two floors holding separate but equal load
            ' objects take the EndFIL path and show "various".
            Dim FIL1 As FLArea = Floors(0).Load
            For Each flr In Floors
                If flr.Load IsNot FIL1 Then GoTo EndFIL
            Next
            TabPage1.Text = lang3dm.Language.GetFromDictionary("frmSetLoad", "frmSetLoad_Msg003")
            CFormatInput1.PrepareFIL(_model, formatType.FLArea, Floors(0).Load, lang3dm.Language.GetFromDictionary("frmSetLoad", "frmSetLoad_Msg004"))
            ' Allowing Nothing lets the user clear the load from every selected floor.
            CFormatInput1.SetAllowNothing(True)
            ToolStripButton2.Enabled = True
            Modified = False
            Return
EndFIL:
            CFormatInput1.PrepareFIL(_model, formatType.FLArea, Nothing, lang3dm.Language.GetFromDictionary("frmSetLoad", "frmSetLoad_Msg005"))
            CFormatInput1.SetAllowNothing(True)
            CFormatInput1.SetAllowVarious(True)
            ' With mixed loads, confirmation stays disabled until the user changes the value,
            ' which raises ValueChanged.
            CFormatInput1.SetVarious()
            TabPage1.Text = lang3dm.Language.GetFromDictionary("frmSetLoad", "frmSetLoad_Msg006")
            ToolStripButton2.Enabled = False
            Modified = False
        End If
    End Sub

    Private _GFrames As List(Of TDBGeometryFrame)
    Public Sub PrepareLineFrame(model As Model, GFrames As List(Of TDBGeometryFrame))
        'Ciclo su line frame
        Me.Text = lang3dm.Language.GetFromDictionary("frmSetLoad", "frmSetLoad_Msg007")
        Label1.Text = lang3dm.Language.GetFromDictionary("frmSetLoad", "frmSetLoad_Msg008")
        LoadType = LoadTypeEnum.LineFrame
        _GFrames = GFrames
        _model = model
        'Se al volo un elemento prendi FIL quello
        If Not _GFrames Is Nothing AndAlso Not _GFrames.Count = 0 Then
            ' Uses the same reference comparison as PrepareArea, applied to the frames' LoadSpan
            ' objects.
            Dim FIL1 As LoadSpan = _GFrames(0).Load
            For Each Fr In _GFrames
                If Fr.Load IsNot FIL1 Then GoTo EndFIL
            Next
            TabPage1.Text = lang3dm.Language.GetFromDictionary("frmSetLoad", "frmSetLoad_Msg009")
            CFormatInput1.PrepareFIL(_model, formatType.LoadSpan, _GFrames(0).Load, lang3dm.Language.GetFromDictionary("frmSetLoad", "frmSetLoad_Msg010"))
            CFormatInput1.SetAllowNothing(True)
            ToolStripButton2.Enabled = True
            Modified = False
            ' Jumps past the mixed-load branch so that both paths reach the single-frame check
            ' below.
            GoTo EndInternalVar
EndFIL:
            CFormatInput1.PrepareFIL(_model, formatType.LoadSpan, Nothing, lang3dm.Language.GetFromDictionary("frmSetLoad", "frmSetLoad_Msg011"))
            CFormatInput1.SetAllowNothing(True)
            ToolStripButton2.Enabled = False
            Modified = False
EndInternalVar:
            If _GFrames.Count = 1 Then
                SuspendCheckBox = True
                SuspendCheckBox = False
            End If
        End If
    End Sub

    'Variabili interne
    Private _model As Model
    Private Modified As Boolean

    Private SuspendCheckBox As Boolean

    Private Sub ToolStripButton2_Click(sender As Object, e As EventArgs) Handles ToolStripButton2.Click
        ' Still "various" means no common load was chosen, so the form closes and every item keeps
        ' its own load.
        If CFormatInput1.CurrentVarious Then
            Me.Dispose()
            Exit Sub
        End If
        Select Case LoadType
            Case LoadTypeEnum.Area
                For Each flr In Floors
                    ' Each floor receives the value returned by its own GetFormat call, and
                    ' IsToUpdate marks it for later processing.
                    flr.Load = CFormatInput1.GetFormat
                    flr.IsToUpdate = True
                Next
            Case LoadTypeEnum.LineFrame
                ' Frame Loads
                For Each Fr In _GFrames
                    Fr.Load = CFormatInput1.GetFormat
                    ' carica le Forze Nodali Equivalenti
                    GFrameOperations.SetFrameLoad(Fr)
                    Fr.IsToUpdate = True
                Next
        End Select
        Me.Dispose()
    End Sub

    Private Sub ToolStripButton1_Click(sender As Object, e As EventArgs) Handles ToolStripButton1.Click
        ' Modified becomes True only through ValueChanged, and both Prepare methods reset it, so
        ' an untouched form closes without asking.
        If Not Modified Then
            Me.Dispose()
            Exit Sub
        End If
        'Verifica se l'utente vuole uscire senza salvare
        Dim Ask As MsgBoxResult = ThemeManagementUI.ShowMessage.CustomBoxMsgs("frmSetLoad_nosave", MsgBoxStyle.YesNo + MsgBoxStyle.Question, "3DMacro")
        ' Any answer other than Yes keeps the form open with its edits intact.
        If Ask = MsgBoxResult.Yes Then
            Me.Dispose()
        Else
            Exit Sub
        End If
    End Sub

    Private Sub CFormatInput_ValueChanged() Handles CFormatInput1.ValueChanged
        ToolStripButton2.Enabled = True
        Modified = True
        Exit Sub
    End Sub
End Class
