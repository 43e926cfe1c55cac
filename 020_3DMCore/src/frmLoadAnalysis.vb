' Lists the analyses that can be loaded and then reads their results into the model. Prepare must
' run first: it stores the model and fills the image list, and AddAnalysisInfo picks icons from
' that list by position. The rows of a push analysis are built in a special way: its displacement
' analysis gets no row of its own and is folded into the row of its force analysis. StartReading
' disables the controls, gives the model a new response, runs several _3DOutFile passes in a fixed
' order, resets the current analysis and closes the form.
Imports System.ComponentModel
Imports System.Windows.Forms
Imports BaseLyr.BinRead
Imports BaseLyr.Form3D
Imports BaseLyr.GTypes
Imports BelleLio

Public Class frmLoadAnalysis
    Inherits ThemeManagementUI.FormBase

    Public Enum OutputFormatCode
        PPABIN
        OUT3D
        ' Read by 001_3DMacroUI
        DirectlyFromElements
    End Enum

    Private model As Model
    Public OutputFormat As OutputFormatCode

    Public Enum ProcessingResult
        Ok
        Abort
        Continue_
    End Enum

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call.

    End Sub

    Public Sub Prepare(ByVal m As Model)
        Me.model = m

        ' Order matters: AddAnalysisInfo uses index 0 by default, 1 for a non-seismic parent push
        ' and 2 for a push force analysis.
        ImageList1.Images.Add(My.Resources.an_initial)
        ImageList1.Images.Add(My.Resources.an_vert)
        ImageList1.Images.Add(My.Resources.an_push)
        ImageList1.Images.Add(My.Resources.an_pushd)

        ThemeManagementUI.ColorManagement.ApplyThemeToControl(Me, False, False)
    End Sub


    ' AddAnalysisInfo
    '
    ' Aggiunge un item alla listview delle informazioni relative alle analisi elaborabili
    Public Sub AddAnalysisInfo(ByVal An As Analysis, ByVal id As String, _
      ByVal type As String, ByVal state As Integer, ByVal nsteps As Integer, _
       ByVal format As String)

        Dim puid As String = id
        Dim ptype As String = type
        Dim iImage As Integer = 0

        ' Only static analyses with a ParentPush get special handling; every other analysis keeps
        ' the given id, type and image 0.
        If An.type = AnalysisType.StaticAnalysis Then
            ' Analisi statica associata
            If CType(An, StaticAnalysis).ParentPush IsNot Nothing Then
                If CType(An, StaticAnalysis).ParentPush.AUAnalysisType = Analysis.AUAnalysisTypeEnum.NotSeismic Then
                    puid = CType(An, StaticAnalysis).ParentPush.Name
                    ptype = lang3dm.Language.GetFromDictionary("frmLoadAnalysis", "frmLoadAnalysis_Msg001")
                    iImage = 1
                Else
                    puid = CType(An, StaticAnalysis).ParentPush.Name
                    ' The displacement analysis is linked to the force analysis, and its step
                    ' count is appended to the steps column of the force row, so "12" becomes "12
                    ' + 8". The force row's ListViewItem must already exist, so the force analysis
                    ' has to be added first.
                    If (An Is CType(An, StaticAnalysis).ParentPush.DisplacementAnalysis) Then
                        CType(An, StaticAnalysis).ParentPush.ForceAnalysis.CorrespondingDisplacementAnalysis = An
                        CType(An, StaticAnalysis).ParentPush.ForceAnalysis.ListViewItem.SubItems(2).Text = CType(An, StaticAnalysis).ParentPush.ForceAnalysis.ListViewItem.SubItems(2).Text + " + " + Trim(Str(nsteps))
                        ' A state of 0 also appends a message to the force row's status column,
                        ' then the method returns without adding a row.
                        If state = 0 Then
                            CType(An, StaticAnalysis).ParentPush.ForceAnalysis.ListViewItem.SubItems(3).Text = CType(An, StaticAnalysis).ParentPush.ForceAnalysis.ListViewItem.SubItems(3).Text + lang3dm.Language.GetFromDictionary("frmLoadAnalysis", "frmLoadAnalysis_Msg002")
                        End If
                        Exit Sub
                    Else
                        ptype = lang3dm.Language.GetFromDictionary("frmLoadAnalysis", "frmLoadAnalysis_Msg003")
                        iImage = 2
                    End If
                End If
            End If
        End If

        Dim ite As ListViewItem = ListView3.Items.Add(puid)
        ite.Tag = An
        An.ListViewItem = ite
        ' A row starts checked only when the analysis has at least one step; zero or negative
        ' counts leave it unchecked.
        If nsteps > 0 Then
            ite.Checked = True
        Else
            ite.Checked = False
        End If
        ite.SubItems.Add(ptype)
        ite.SubItems.Add(Trim(Str(nsteps)))
        ' State 0 and -1 each map to their own message, and any other value gets a third one.
        Select Case state
            Case 0
                ite.SubItems.Add(lang3dm.Language.GetFromDictionary("frmLoadAnalysis", "frmLoadAnalysis_Msg004"))
            Case -1
                ite.SubItems.Add(lang3dm.Language.GetFromDictionary("frmLoadAnalysis", "frmLoadAnalysis_Msg005"))
            Case Else
                ite.SubItems.Add(lang3dm.Language.GetFromDictionary("frmLoadAnalysis", "frmLoadAnalysis_Msg006"))
        End Select

        ite.ImageIndex = iImage

        ' A width of -2 auto-sizes each column. The code assumes there are four columns whenever
        ' any exist.
        If ListView3.Columns.Count > 0 Then
            ListView3.Columns(0).Width = CType(-2, Integer)
            ListView3.Columns(1).Width = CType(-2, Integer)
            ListView3.Columns(2).Width = CType(-2, Integer)
            ListView3.Columns(3).Width = CType(-2, Integer)
        End If

    End Sub

    '---------------
    'Button7_Click
    '---------------
    Private Sub Button7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button7.Click

        ' The button always reads with dialogs enabled.
        StartReading(model, False, True)

    End Sub

    Public Sub StartReading(ByVal m As Model, ByVal SilentMode As Boolean, Optional fromInSerialize As Boolean = True)

        ' The flag is shown once and then reset, so the message does not repeat on the next read.
        If ReadDoubleFile Then
            ThemeManagementUI.ShowMessage.ShowMsg(lang3dm.Language.GetFromDictionary("frmLoadAnalysis", "frmLoadAnalysis_Msg007"), _
              vbInformation, "3DMacro", False, False, -1)
            ReadDoubleFile = False
        End If

        ' The controls stay disabled because the form closes at the end of the read.
        Button7.Enabled = False
        Button6.Enabled = False
        ListView3.Enabled = False

        model = m

        ' The new response replaces any earlier one before the processing passes fill it.
        model.Response = New ModelResponse(model, model.IsSimpleMode)

        _3DOutFile.ProcessAllAnalyses(model, Me, SilentMode, 0)


        If model.Elements.AUStatics.Count > 0 Then

            ' In silent execution mode the default points are applied without asking; otherwise
            ' they are applied only if the user answers Yes.
            If BaseLyr.BaseMain.ExecutionMode = BaseLyr.BaseMain.ExecutionModeType.Silent Then
                For Each sta As AUStatic In model.Elements.AUStatics
                    sta.SetDefaultModelPoints(Analysis.SetIfEnum.Executed, True)
                Next
            Else
                If ThemeManagementUI.ShowMessage.ShowMsg(lang3dm.Language.GetFromDictionary("frmLoadAnalysis", "frmLoadAnalysis_Msg008"), _
                          vbQuestion + vbYesNo, "3DMacro", False, False, -1) = vbYes Then

                    For Each sta As AUStatic In model.Elements.AUStatics
                        sta.SetDefaultModelPoints(Analysis.SetIfEnum.Executed, True)
                    Next
                End If
            End If
        End If

        _3DOutFile.ProcessAllAnalyses3DJ(model, False, False)

        ' The log handler is attached only around the 3DE pass, so only that pass's messages reach
        ' the wait form.
        AddHandler _3DOutFile.ShowLog, AddressOf ShowLog_Handler
        EventOperations.SetEvents(model)

        _3DOutFile.ProcessAllAnalyses3DE(model, False, fromInSerialize)
        RemoveHandler _3DOutFile.ShowLog, AddressOf ShowLog_Handler

        'Set default load case
        model.CurrentAn.SetTo(Nothing, 0, 0, 0, Nothing)

        Me.Close()

    End Sub

    ''' <summary>
    ''' Forwards each log string to the wait window's text.
    ''' </summary>
    Private Sub ShowLog_Handler(ByVal sender As Object, ByVal e As String)
        FormWait.frmWait.SetString(e, 0, -1)
    End Sub

    '--------------
    'Button6_Click
    '--------------
    Private Sub Button6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button6.Click

        Dim it As ListViewItem

        'Ripristina
        For Each it In ListView3.Items
            ' Clears every check so that no analysis is left selected after cancelling.
            it.Checked = False
        Next

        Me.Close()

    End Sub

    '---------------------
    'CountAnalyses
    '---------------------
    Public Function CountAnalyses() As Integer
        ' Counts rows, not analyses: a push displacement analysis merged into its force row is not
        ' counted separately.
        Return ListView3.Items.Count()
    End Function

End Class
