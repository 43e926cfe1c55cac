' Writes the dynamic-analysis, texture, floor-load, limit-state and element-group sections of the
' solver data file. Each section is a named block of bracketed records built with the shared
' DataFileStartBlock, DataFileBracketOpen, DataFileAssign and DataFileBracketClose helpers. Every
' block method appends to an already open StreamWriter, so the file follows the order in which the
' methods are called. The methods that take ExportWalls treat Nothing as the whole model and
' otherwise keep only items tied to those walls. FormsCheckers opens the out-of-plane check form
' for the current model and regulation in interactive, batch-run or image-capture mode.
Imports System.IO
Imports BaseLyr.FileUtilities
Imports BaseLyr.UtilBase
Imports BaseLyr.BaseMain
Imports lang3dm.Language
Imports ThemeManagementUI

Partial Public Module DataFile

    ''' <summary>
    ''' LimitStatesBlock uses these constants as indices into a limit state's criteria and argument
    ''' arrays, and FPROP_DAMPINGY (26) is the upper bound of its scan.
    ''' </summary>
    Public Const FPROP_MATERIALRY As Integer = 23
    Public Const FPROP_MATERIALRZ As Integer = 24
    Public Const FPROP_DAMPINGX As Integer = 25
    Public Const FPROP_DAMPINGY As Integer = 26


    ''' <summary>
    ''' Writes one "Add" record per dynamic analysis, then one "AddAcc" record per accelerogram and
    ''' a blank line. The accelerogram records come after the closing bracket, so they follow the
    ''' analysis they belong to.
    ''' </summary>
    Private Sub DynamicBlock(ByVal nfile As StreamWriter, ByVal model As Model)
        DataFileStartBlock(nfile, "Dynamic")

        For Each r As AUDynamic In model.Elements.AUDynamics

            DataFileBracketOpen(nfile, "Add")


            Call DataFileAssign(nfile, "ID", r.Name)


            ' "From" is 0 when there is no initial analysis. A static initial analysis is referred
            ' to by its displacement analysis if set, otherwise by its force analysis, which is
            ' read without a check and so must exist. Any other initial analysis is referred to by
            ' its own name.
            If r.Initial Is Nothing Then
                Call DataFileAssign(nfile, "From", 0.0F)
            ElseIf TypeOf r.Initial Is AUStatic Then
                If CType(r.Initial, AUStatic).DisplacementAnalysis IsNot Nothing Then
                    DataFileAssign(nfile, "From", CType(r.Initial, AUStatic).DisplacementAnalysis.Name)
                Else
                    DataFileAssign(nfile, "From", CType(r.Initial, AUStatic).ForceAnalysis.Name)
                End If
            Else
                DataFileAssign(nfile, "From", r.Initial.Name)
            End If

            ' Integer counts are converted to Single before writing, the same form used for the
            ' other numeric fields in this file.
            DataFileAssign(nfile, "Maxaccno", CSng(r.NumberAcc))
            ' Time is written as the two-value range "0,<TimeAnalysis>"; the same True argument is
            ' passed for the comma-separated direction triple below.
            DataFileAssign(nfile, "Time", "0," & ConvertToString(r.TimeAnalysis), True)
            DataFileAssign(nfile, "MaxSteps", CSng(r.AUD_max_steps))
            DataFileAssign(nfile, "NStepIteration", CSng(r.AUD_max_iter))
            DataFileAssign(nfile, "NStepIterationR", CSng(r.AUD_max_iter_r))
            DataFileAssign(nfile, "Tol", r.AUD_tolerance)
            If r.ToBeExecuted Then
                DataFileAssign(nfile, "Exec", "1")
            Else
                DataFileAssign(nfile, "Exec", "0")
            End If

            'SANDOKAN DOES NOT WORK WITH DAMPING UPDATE (Sandokan looks it dynamic 2D: global needs to be assembled one time
            'we remove the damping update to prevent crash
            DataFileAssign(nfile, "DampingUpdate", "No")


            ' The Z1 and Z2 keys take their values from Csi1 and Csi2.
            DataFileAssign(nfile, "T1", r.T1)
            DataFileAssign(nfile, "T2", r.T2)
            DataFileAssign(nfile, "Z1", r.Csi1)
            DataFileAssign(nfile, "Z2", r.Csi2)

            DataFileBracketClose(nfile)

            For Each a As Accelerogram In r.AccList
                DataFileBracketOpen(nfile, "AddAcc")
                DataFileAssign(nfile, "Acc", CSng(a.Id))
                DataFileAssign(nfile, "mult", a.Mult)
                ' The direction vector is written as its x, y and z components joined by commas in
                ' that order.
                DataFileAssign(nfile, "dir", FormatStd(a.Direction.x) & "," & FormatStd(a.Direction.y) & "," & FormatStd(a.Direction.z), True)
                DataFileBracketClose(nfile)
            Next

            PrintLine(nfile)

        Next


    End Sub


    ''' <summary>
    ''' Walks walls, then their bodies, then each body's elementary parts, and writes one record for
    ''' every part that has a texture. Body and Sub identify the part, TxType is the texture enum's
    ''' integer value, and CustomN is always 0.
    ''' </summary>
    Private Sub PPInfoTextureBlock(ByVal nfile As StreamWriter, ByVal model As Model, ByVal ExportWalls As WallCollection)
        Dim s As Surface

        Dim b As Body
        Dim be As BodyElementary
        Dim t As FloorTexture

        DataFileStartBlock(nfile, "PPINFO_TEXTURE")

        Dim WallCandidates As WallCollection
        ' When no wall subset is given, every wall of the model is scanned.
        If ExportWalls Is Nothing Then WallCandidates = model.Elements.Walls Else WallCandidates = ExportWalls
        For Each s In WallCandidates
            For Each b In s.Elements.Bodies
                For Each be In b.Elementary
                    If be.Texture IsNot Nothing Then
                        t = be.Texture
                        DataFileBracketOpen(nfile, "Add")
                        DataFileAssign(nfile, "Body", ConvertToString(b.Id))
                        DataFileAssign(nfile, "Sub", ConvertToString(be.eIndex))
                        DataFileAssign(nfile, "TxType", ConvertToString(CInt(t.Type)))


                        DataFileAssign(nfile, "CustomN", 0.0F)

                        If t.Type = FloorTexture.TextureTypes.Direction Then
                            ' The message is shown once for each Direction-type part found, inside
                            ' the loop, and the record is still written afterwards.
                            ShowMessage.ShowMsg(GetFromDictionary("DataFile", "DataFile_Msg226"), MsgBoxStyle.OkOnly, "3DMacro", False, False, -1)
                        End If

                        DataFileBracketClose(nfile)

                    End If
                Next
            Next
        Next

    End Sub


    ''' <summary>
    ''' For every load combination, writes its floor loads that pass the wall filter. Only loads
    ''' attached to a SimpleBody are written.
    ''' </summary>
    Private Sub PPInfoFloorLoadsBlock(ByVal nfile As StreamWriter, ByVal model As Model, ByVal ExportWalls As WallCollection)
        DataFileStartBlock(nfile, "PPINFO_FLOORLOADS")

        For Each l As LoadCombo In model.Elements.LoadCombos
            For Each f As FloorLoad In l.FloorLoads
                'filtro
                Dim bExport As Boolean = False
                ' A load without a SimpleBody is filtered through its element's wall but is then
                ' skipped by the second test. With ExportWalls Nothing, such a load gets bExport
                ' True and is still not written.
                If ExportWalls Is Nothing Then
                    bExport = True
                ElseIf f.SimpleBody Is Nothing Then
                    If ExportWalls.Contains(f.Element.Wall) Then bExport = True
                Else
                    If ExportWalls.Contains(f.SimpleBody.CBody.Wall) Then bExport = True
                End If
                If bExport AndAlso f.SimpleBody IsNot Nothing Then
                    'stream
                    DataFileBracketOpen(nfile, "Add")

                    DataFileAssign(nfile, "Combo", l.Name)
                    DataFileAssign(nfile, "Body", ConvertToString(f.SimpleBody.CBody.Id))
                    DataFileAssign(nfile, "SubElement", ConvertToString(f.SimpleBody.Id))
                    DataFileAssign(nfile, "Displacement", CSng(BoolToInt(f.Displacement)))
                    DataFileAssign(nfile, "X", f.X)
                    DataFileAssign(nfile, "y", f.Y)
                    DataFileAssign(nfile, "z", f.Z)

                    DataFileBracketClose(nfile)
                End If
            Next

        Next
    End Sub

    ''' <summary>
    ''' Writes one degree of freedom of a foundation restraint. Index 0 to 5 maps to X, Y, Z, RX,
    ''' RY, RZ, and the value comes from the foundation template's setting for that index.
    ''' </summary>
    Private Sub write_restraint_DOF(ByVal nfile As StreamWriter, ByVal i As Integer, ByRef F As FoundationTemplate, ByRef R As Restraint)
        Dim sDOF As String
        Select Case i
            Case 0
                sDOF = "X"
            Case 1
                sDOF = "Y"
            Case 2
                sDOF = "Z"
            Case 3
                sDOF = "RX"
            Case 4
                sDOF = "RY"
            Case 5
                sDOF = "RZ"
        End Select

        Dim TestImposed As Boolean
        TestImposed = False
        ' The restraint counts as carrying imposed loads when either of its first two point-load
        ' slots is set. Or evaluates both operands, so PointLoad needs at least two entries.
        If R.PointLoad(0) IsNot Nothing Or R.PointLoad(1) IsNot Nothing Then TestImposed = True

        ' For an imposed restraint, Fixed is softened to a 1E+20 stiffness on one or two DOFs: Z
        ' for a point restraint, Y and RZ otherwise. The other DOFs stay "Fix".
        Select Case F.Res(i).RestraintType
            Case RestraintDOF.RestraintTypeEnum.Fixed

                If TestImposed = False Then
                    DataFileAssign(nfile, sDOF, "Fix", False)

                Else

                    'this code is not fully explained: restraint is ON BODY BORDER
                    'are we sure that the restraint border corresponds to a foundation border??????
                    If R.RestraintType = Restraint.ResType.Point Then

                        If sDOF = "Z" Then
                            DataFileAssign(nfile, sDOF, "1E+20", False)
                        Else
                            DataFileAssign(nfile, sDOF, "Fix", False)
                        End If

                    Else  'direzione parallela alla parete
                        If sDOF = "Y" Or sDOF = "RZ" Then
                            DataFileAssign(nfile, sDOF, "1E+20", False)
                        Else
                            DataFileAssign(nfile, sDOF, "Fix", False)
                        End If
                    End If

                End If

            Case RestraintDOF.RestraintTypeEnum.Free
                DataFileAssign(nfile, sDOF, "Free", False)

            Case RestraintDOF.RestraintTypeEnum.Spring
                ' For a point foundation the spring stiffness is written unchanged. Otherwise it
                ' is scaled by a length: the distance between the restraint's two nodes when both
                ' exist, else the section's GetMaxH. For example, a stiffness of 1000 with nodes
                ' 2.5 apart writes 2500.
                If F.FoundationShape = FoundationTemplate.FoundationShapeEnum.Point Then
                    'direzione normale parete
                    DataFileAssign(nfile, sDOF, F.Res(i).Stiffness)
                Else
                    'poichè non vedo bene il significato di ruotare la molla nelle macro direi che
                    'posso tranquillamente anticipare il comportamento che avrebbe il programma nell'analisi nella versione per le macro
                    If R.Node(0) Is Nothing Or R.Node(1) Is Nothing Then

                        DataFileAssign(nfile, sDOF, F.Res(i).Stiffness * R.section.GetMaxH)
                    Else
                        DataFileAssign(nfile, sDOF, F.Res(i).Stiffness * UtilModel.DistanceBetween(R.Node(0), R.Node(1)))
                    End If
                End If

        End Select

    End Sub

    ''' <summary>
    ''' Writes one record per limit-state definition of the model's current regulation, numbered
    ''' from 1 in collection order.
    ''' </summary>
    Private Sub LimitStatesBlock(ByVal nfile As StreamWriter, ByVal model As Model)

        DataFileStartBlock(nfile, "LIMITSTATES")

        Dim id As Integer

        id = 1

        For Each ls As LimitStateDefinition In model.Regulations.RegulationCollection(model.CurrentRegulation).LimitStateDefinitions

            Dim limitgamma As Single
            Dim limitphi As Single
            Dim limitShear As Integer

            ' The defaults of -1 for gamma and phi and 0 for shear are written when the matching
            ' criterion is not enabled.
            limitgamma = -1
            limitphi = -1
            limitShear = 0

            ' Only indices 23, 24 and 25 affect the output. The gamma and phi arguments are
            ' divided by 100, so an argument of 0.4 is written as 0.004. Index 24 only sets the
            ' shear flag and reads no argument.
            For i As Integer = 1 To FPROP_DAMPINGY
                If ls.LimitDisplacementCriteria(i) = True Then
                    If i = FPROP_DAMPINGX Then
                        limitgamma = ls.LimitDisplacementArguments(FPROP_DAMPINGX) / 100.0F
                    End If
                    If i = FPROP_MATERIALRY Then
                        limitphi = ls.LimitDisplacementArguments(FPROP_MATERIALRY) / 100.0F
                    End If
                    If i = FPROP_MATERIALRZ Then
                        limitShear = 1
                    End If
                End If
            Next


            DataFileBracketOpen(nfile, "Add")
            DataFileAssign(nfile, "ID", CSng(id))
            DataFileAssign(nfile, "NAME", ls.Name)
            DataFileAssign(nfile, "gammalimit", limitgamma)
            DataFileAssign(nfile, "philimit", limitphi)
            DataFileAssign(nfile, "ShearStrength", CSng(limitShear))

            DataFileBracketClose(nfile)
            id = id + 1
        Next
    End Sub

    ''' <summary>
    ''' Writes each element group whose parent wall passes the filter. Each group gets an "Add"
    ''' record, then an optional "AddElement" record listing its panels and another listing its
    ''' bodies.
    ''' </summary>
    Private Sub GroupsBlock(ByVal nfile As StreamWriter, ByVal model As Model, ByVal ExportWalls As WallCollection)

        DataFileStartBlock(nfile, "GROUPS")

        Dim id As Integer

        ' IDs are counted only for groups that are written, so they stay consecutive (1, 2, 3…)
        ' even when groups are filtered out.
        id = 1

        For Each g As ElementGroup In model.Elements.ElementGroups
            Dim w As Wall
            w = g.GetWallParent

            If ExportWalls Is Nothing OrElse ExportWalls.Contains(w) Then

                'stream

                DataFileBracketOpen(nfile, "Add")
                DataFileAssign(nfile, "ID", CSng(id))

                DataFileAssign(nfile, "TYPE", g.TypeGroupFromEnumToString())

                ' The parent wall is dereferenced even when no filter is given, so every group
                ' must have one.
                DataFileAssign(nfile, "WALLID", w.Id.ToString())

                ' The level index is looked up with the model's OnlySeismicLevelToPiers flag, so
                ' the same level can give a different index depending on that setting.
                DataFileAssign(nfile, "LEVELINDEX", model.Levels.FindLevel(g.GetUpLevel().Level, model.OnlySeismicLevelToPiers).ToString)

                DataFileBracketClose(nfile)
                id = id + 1

                'i panels 'secondari' fanno parte di gruppi
                If g.Panels.Count > 0 Then
                    DataFileBracketOpen(nfile, "AddElement")
                    DataFileAssign(nfile, "TYPEELEM", "PANEL")
                    Dim sREf As String = ""
                    ' A comma follows every element except the last; three panels A, B and C give
                    ' "A,B,C".
                    For i As Integer = 0 To g.Panels.Count - 1 Step 1
                        If i < g.Panels.Count - 1 Then
                            sREf = sREf & g.Panels.PanelCollection(i).ElementIdString & ","
                        Else
                            sREf = sREf & g.Panels.PanelCollection(i).ElementIdString
                        End If
                    Next
                    DataFileAssign(nfile, "ELEMENTS", sREf, True)
                    DataFileBracketClose(nfile)
                End If

                'i bodies 'secondari' fanno parte di gruppi
                If g.Bodies.Count > 0 Then
                    DataFileBracketOpen(nfile, "AddElement")
                    DataFileAssign(nfile, "TYPEELEM", "BODY")
                    Dim sREf As String = ""
                    ' Bodies are joined the same way as panels above.
                    For i As Integer = 0 To g.Bodies.Count - 1 Step 1
                        If i < g.Bodies.Count - 1 Then
                            sREf = sREf & g.Bodies.BodyCollection(i).ElementIdString & ","
                        Else
                            sREf = sREf & g.Bodies.BodyCollection(i).ElementIdString
                        End If
                    Next
                    DataFileAssign(nfile, "ELEMENTS", sREf)
                    DataFileBracketClose(nfile)
                End If

            End If
        Next

    End Sub

End Module

''' <summary>
''' Holds the host form, model and format repositories. Each method creates a fresh
''' frmOutOfPlaneChecks, prepares it with three mode flags and disposes it before returning.
''' </summary>
Public Class FormsCheckers
    Public UIForm As System.Windows.Forms.Form
    Public model As Model
    Public FormatRepositories As FormatRepositories
    Public frmOutOfPlaneChecks As frmOutOfPlaneChecks
    Public OutOfPlaneHorizontalSplitter As Boolean = False

    Public Sub New(ByVal uiform_ As System.Windows.Forms.Form, ByVal model_ As Model, ByVal reps As FormatRepositories)
        Me.UIForm = uiform_
        Me.model = model_
        Me.FormatRepositories = reps
    End Sub

    ''' <summary>
    ''' The dialog is shown only if Prepare succeeds. While it is open, the global pre-filtering
    ''' context and form point at it, and both are set back to Undefined and the host form once it
    ''' closes. The form is disposed whether or not it was shown.
    ''' </summary>
    Public Sub ShowOutOfPlaneCheckers()
        Dim mochild As New frmOutOfPlaneChecks
        If mochild.Prepare(Me.model, Me.FormatRepositories, Me, Me.model.Regulations.RegulationCollection(model.CurrentRegulation), False, False, False) Then
            PreFilteringContext = PreFilterContextEnum.NOCHECK_FORM
            PreFilteringForm = mochild
            mochild.WindowState = FormWindowState.Maximized
            mochild.ShowDialog(Me.UIForm)
            PreFilteringContext = PreFilterContextEnum.Undefined
            PreFilteringForm = Me.UIForm
        End If
        mochild.Dispose()


    End Sub

    ''' <summary>
    ''' Under RegulationITA18, options A and B need a modal analysis that has been executed and has
    ''' at least one mode. Without one, the model's option is switched to C before the checks run,
    ''' and that change stays on the model.
    ''' </summary>
    Public Sub ProcessKinematicsCheckers()
        If TypeOf Me.model.Regulations.RegulationCollection(model.CurrentRegulation) Is RegulationITA18 Then
            Select Case Me.model.OutOfPlaneNTC18
                Case Model.OutOfPlaneNTC18Enum.A, Model.OutOfPlaneNTC18Enum.B
                    Dim mtest As Boolean = False
                    If Me.model.Elements.AUModal IsNot Nothing Then
                        If Me.model.Elements.AUModal.CurrentState = Analysis.anExec Then
                            mtest = Me.model.Elements.AUModal.GetNumModes() > 0
                        End If
                    End If
                    If Not mtest Then
                        Me.model.OutOfPlaneNTC18 = Model.OutOfPlaneNTC18Enum.C
                    End If
            End Select
        End If
        Dim mochild As New frmOutOfPlaneChecks
        ' The checks run only when Prepare succeeds. PlanControlKC1 is disposed before the form
        ' itself in every case.
        If mochild.Prepare(Me.model, Me.FormatRepositories, Me, Me.model.Regulations.RegulationCollection(model.CurrentRegulation), True, True, True) Then
            mochild.DoRunKinematicsChecks(True)
        End If
        mochild.PlanControlKC1.Dispose()
        mochild.Dispose()
    End Sub

    ''' <summary>
    ''' The result of Prepare is not checked here before the graph is captured.
    ''' </summary>
    Public Sub CaptureKinematicsChecksImages()
        Dim mochild As New frmOutOfPlaneChecks
        mochild.Prepare(Me.model, Me.FormatRepositories, Me, Me.model.Regulations.RegulationCollection(model.CurrentRegulation), True, False, False)
        mochild.CaptureGraph()
        ' Pending window messages are processed before the form is disposed, so the capture work
        ' started by CaptureGraph can finish.
        System.Windows.Forms.Application.DoEvents()
        mochild.Dispose()
    End Sub

End Class
