' Reads binary result files for one wall and loads a single step into the wall's response objects
' under An.model.Response.WallResponses(Wall.ModelIndex). The files cover quads, quad diagonal
' springs, vertices, nonlinear links, bodies and compound bodies. Each GetSL* reader follows the
' same path: build the file name with GetFileName from a tag and SegmentStart, return quietly if
' there are no elements or no file, rewind every element's response with 0, seek past OnlyStep
' whole steps, then read one step's 4-byte values in element-collection order and hand them to the
' matching Add* method. The files carry no element delimiters, so records must follow the exact
' order of the Wall.Elements collections. GetBodyHistory differs: it reads every step of
' consecutive IntS files into per-body histories for panel interface springs.
Imports BaseLyr
Imports ThemeManagementUI

Partial Public Module _3DOutFile

    ''' <summary>
    ''' Loads quad forces for one step from the QuaF file. Each quad owns 7 Singles per step, so a
    ''' step is Quads.Count * 7 * 4 bytes; with 10 quads and OnlyStep 3 the seek skips 3*10*7*4 =
    ''' 840 bytes. An OnlyStep of zero or less reads the first step.
    ''' </summary>
    Private Sub GetSLQuaF(ByVal An As Analysis, ByVal Wall As Surface, ByVal SegmentStart As Integer, ByVal OnlyStep As Integer, ByVal AfterExecution As Boolean)

        Dim NFile As String, ForceField() As Single, i As Integer, f As Integer, Nfields As Integer
        Dim resultStream As System.IO.FileStream, Quad As Quad, r As QuadResponse
        Dim s As Single

        Nfields = 7
        ReDim ForceField(Nfields - 1)
        ' A negative SegmentStart raises VB runtime error 200 before any file work, so callers
        ' must pass a non-negative segment start to every reader here.
        If SegmentStart < 0 Then
            Error 200
        End If
        ' Each result kind lives in its own file, named from the wall, the tag and SegmentStart.
        NFile = GetFileName(An, Wall, "QuaF", SegmentStart)

        'Rewind
        If Wall.Elements.Quads.Count = 0 Then Exit Sub
        ' A wall without quads has already returned above; here a missing file returns before any
        ' response is rewound, so nothing in the responses changes.
        Try
            If (SegmentStart < 0) Then
            ElseIf Not (UtilBase.FileExists(NFile)) Then
                Exit Sub
            End If

            For i = 0 To Wall.Elements.Quads.Count - 1
                r = An.model.Response.WallResponses(Wall.ModelIndex).QuadResponses(i)
                For f = 0 To 1
                    r.RewindForceParameters(0)
                Next
            Next

            resultStream = New System.IO.FileStream(NFile, IO.FileMode.Open, IO.FileAccess.Read)
            If OnlyStep > 0 Then
                xSeek(resultStream, OnlyStep * Wall.Elements.Quads.Count * Nfields * Len(s))
            End If

            'Read the dynamic file
            For i = 0 To Wall.Elements.Quads.Count - 1
                Quad = Wall.Elements.Quads(i)
                r = An.model.Response.WallResponses(Wall.ModelIndex).QuadResponses(i)
                For f = 0 To Nfields - 1
                    ' Values are taken in file order, so ForceField(f) is the f-th Single of this
                    ' quad's record.
                    ForceField(f) = BinRead.GetSingle(resultStream)
                Next
                r.AddForceParameters(Quad, ForceField)
            Next i

            resultStream.Close()
        Catch e As Exception
            ' Any failure in the Try (open, seek, short read) ends here: the stream is closed, the
            ' exception is logged and a message naming NFile is shown, and the caller gets no
            ' exception.
            If resultStream IsNot Nothing Then resultStream.Close()
            Logger.Log(e, "", DebugLevel.Error, False)
            ShowMessage.CustomBoxMsgs("3DOutFile_readfileerr", MsgBoxStyle.Exclamation, "3DMacro", NFile)
        End Try

    End Sub
    ''' <summary>
    ''' Loads the diagonal spring (type Diagonal, index 0) of every quad from the QuadS file. Each
    ''' record holds a displacement, a force, then GetNParam extra Singles, so records vary in
    ''' length and quads must be walked in order. There is no Try block, so I/O errors reach the
    ''' caller.
    ''' </summary>
    Private Sub GetSLQuaS(ByVal An As Analysis, ByVal Wall As Surface, ByVal SegmentStart As Integer, ByVal OnlyStep As Integer, ByVal AfterExecution As Boolean)
        ' DisplField has 11 slots (0 to 10), which bounds how many extra parameters a diagonal
        ' spring can have in this file.
        Dim NFile As String, DisplField(10) As Single, i As Integer, f As Integer, Nfields As Integer
        Dim resultStream As System.IO.FileStream
        Dim Quad As Quad, Spring As Spring, sr As SpringResponse, r As QuadResponse
        Dim d As Single, s As Single, j As Integer

        If SegmentStart < 0 Then
            Error 200
        End If
        NFile = GetFileName(An, Wall, "QuadS", SegmentStart)

        If Wall.Elements.Quads.Count = 0 Then Exit Sub
        ' When the file is missing for a valid segment, the method returns before any diagonal
        ' spring is rewound.
        If (SegmentStart >= 0) AndAlso Not (UtilBase.FileExists(NFile)) Then
            Exit Sub
        End If
        For i = 0 To Wall.Elements.Quads.Count - 1
            sr = An.model.Response.WallResponses(Wall.ModelIndex).QuadResponses(i).GetSpringResponse(Model.SpringType.Diagonal, 0)
            sr.Rewind(0)
        Next
        If SegmentStart >= 0 Then
            resultStream = New System.IO.FileStream(NFile, IO.FileMode.Open, IO.FileAccess.Read)
            If OnlyStep > 0 Then
                ' The step size in Singles is the sum of 2 + GetNParam over all quads; 4 quads
                ' whose springs have 3 parameters give 20 Singles, so OnlyStep 2 skips 2*20*4 =
                ' 160 bytes.
                Nfields = 0
                For i = 0 To Wall.Elements.Quads.Count - 1
                    Spring = Wall.Elements.Quads(i).GetSpring(Model.SpringType.Diagonal, 0)
                    Nfields = Nfields + 2 + Spring.GetNParam
                Next i
                xSeek(resultStream, OnlyStep * Nfields * Len(s))
            End If

            For i = 0 To Wall.Elements.Quads.Count - 1
                Quad = Wall.Elements.Quads(i)
                r = An.model.Response.WallResponses(Wall.ModelIndex).QuadResponses(i)
                Spring = Quad.GetSpring(Model.SpringType.Diagonal, 0)
                sr = r.GetSpringResponse(Model.SpringType.Diagonal, 0)

                d = BinRead.GetSingle(resultStream)
                s = BinRead.GetSingle(resultStream)
                ' The extra parameters must be read so the stream stays aligned with the next
                ' quad's record, even though only d and s are passed to the spring response below.
                For j = 0 To Spring.GetNParam - 1
                    DisplField(j) = BinRead.GetSingle(resultStream)
                Next

                sr.AddDisplacementParameters(Spring, d)
                sr.AddForceParameters(Spring, s)
            Next i

            resultStream.Close()
        End If

    End Sub
    ''' <summary>
    ''' Loads one Integer state code per quad diagonal spring from the QuaSt file. A step is
    ''' Quads.Count * 4 bytes, so 10 quads and OnlyStep 3 skip 120 bytes. Errors are not caught
    ''' here.
    ''' </summary>
    Private Sub GetSLQuaSt(ByVal An As Analysis, ByVal Wall As Surface, ByVal SegmentStart As Integer, ByVal OnlyStep As Integer, ByVal AfterExecution As Boolean)
        Dim NFile As String
        Dim i As Integer, f As Integer, Nfields As Integer, Status As Integer
        Dim resultStream As System.IO.FileStream
        Dim Quad As Quad, Spring As Spring, sr As SpringResponse, r As QuadResponse

        If SegmentStart < 0 Then
            Error 200
        End If
        NFile = GetFileName(An, Wall, "QuaSt", SegmentStart)

        If Wall.Elements.Quads.Count = 0 Then Exit Sub
        If (SegmentStart >= 0) AndAlso Not (UtilBase.FileExists(NFile)) Then
            Exit Sub
        End If

        For i = 0 To Wall.Elements.Quads.Count - 1
            sr = An.model.Response.WallResponses(Wall.ModelIndex).QuadResponses(i).GetSpringResponse(Model.SpringType.Diagonal, 0)
            sr.RewindStateParameters(0)
        Next
        resultStream = New System.IO.FileStream(NFile, IO.FileMode.Open, IO.FileAccess.Read)
        If OnlyStep > 0 Then
            ' Len(Nfields) serves only for its size: Nfields is an Integer, 4 bytes, matching the
            ' single Integer stored per quad.
            xSeek(resultStream, OnlyStep * Wall.Elements.Quads.Count * Len(Nfields))
        End If

        For i = 0 To Wall.Elements.Quads.Count - 1
            Quad = Wall.Elements.Quads(i)
            r = An.model.Response.WallResponses(Wall.ModelIndex).QuadResponses(i)
            Spring = Quad.GetSpring(Model.SpringType.Diagonal, 0)
            sr = r.GetSpringResponse(Model.SpringType.Diagonal, 0)

            Status = BinRead.GetInteger(resultStream)

            sr.AddStateParameters(Spring, Status)
        Next i
        resultStream.Close()

    End Sub
    ''' <summary>
    ''' Loads six displacement Singles per vertex from the VerD file into VertexResponses, in
    ''' Vertexes order. A step is Vertexes.Count * 6 * 4 bytes, so 8 vertices give 192 bytes per
    ''' step. Errors are not caught here.
    ''' </summary>
    Private Sub GetSLVerD(ByVal An As Analysis, ByVal Wall As Surface, ByVal SegmentStart As Integer, ByVal OnlyStep As Integer, ByVal AfterExecution As Boolean)
        Dim NFile As String, DisplField() As Single, i As Integer, f As Integer, Nfields As Integer
        Dim resultStream As System.IO.FileStream
        Dim Ver As Vertex, v As VertexResponse
        Dim s As Single

        Nfields = 6
        ReDim DisplField(Nfields - 1)
        If SegmentStart < 0 Then
            Error 200
        End If
        NFile = GetFileName(An, Wall, "VerD", SegmentStart)

        If Wall.Elements.Vertexes.Count = 0 Then Exit Sub

        If (SegmentStart >= 0) AndAlso Not (UtilBase.FileExists(NFile)) Then
            Exit Sub
        End If
        'Rewind
        For i = 0 To Wall.Elements.Vertexes.Count - 1
            v = An.model.Response.WallResponses(Wall.ModelIndex).VertexResponses(i)
            v.RewindDisplacementParameters(0)
        Next i

        resultStream = New System.IO.FileStream(NFile, IO.FileMode.Open, IO.FileAccess.Read)
        If OnlyStep > 0 Then
            xSeek(resultStream, OnlyStep * Wall.Elements.Vertexes.Count * Nfields * Len(s))

        End If

        'Read the dynamic file
        For i = 0 To Wall.Elements.Vertexes.Count - 1
            Ver = Wall.Elements.Vertexes(i)
            v = An.model.Response.WallResponses(Wall.ModelIndex).VertexResponses(i)

            For f = 0 To Nfields - 1
                DisplField(f) = BinRead.GetSingle(resultStream)
            Next
            v.AddDisplacementParameters(Ver, DisplField)
        Next i

        resultStream.Close()
    End Sub
    ''' <summary>
    ''' Uses the same layout as GetSLVerD, six Singles per vertex, but reads forces from the VerF
    ''' file. It wraps the read in the same log-and-message error handling as GetSLQuaF.
    ''' </summary>
    Private Sub GetSLVerF(ByVal An As Analysis, ByVal Wall As Surface, ByVal SegmentStart As Integer, ByVal OnlyStep As Integer, ByVal AfterExecution As Boolean)
        Dim NFile As String, ForceField() As Single, i As Integer, f As Integer, Nfields As Integer
        Dim resultStream As System.IO.FileStream
        Dim Ver As Vertex, v As VertexResponse
        Dim s As Single

        Nfields = 6
        ReDim ForceField(Nfields - 1)
        If SegmentStart < 0 Then
            Error 200
        End If
        NFile = GetFileName(An, Wall, "VerF", SegmentStart)

        If Wall.Elements.Vertexes.Count = 0 Then Exit Sub

        'Rewind
        Try
            If (SegmentStart < 0) Then
            ElseIf Not (UtilBase.FileExists(NFile)) Then
                Exit Sub

            End If

            For i = 0 To Wall.Elements.Vertexes.Count - 1
                v = An.model.Response.WallResponses(Wall.ModelIndex).VertexResponses(i)
                For f = 0 To 1
                    v.RewindForceParameters(0)
                Next
            Next

            resultStream = New System.IO.FileStream(NFile, IO.FileMode.Open, IO.FileAccess.Read)
            If OnlyStep > 0 Then
                xSeek(resultStream, OnlyStep * Wall.Elements.Vertexes.Count * Nfields * Len(s))

            End If

            'Read the dynamic file
            For i = 0 To Wall.Elements.Vertexes.Count - 1
                Ver = Wall.Elements.Vertexes(i)
                v = An.model.Response.WallResponses(Wall.ModelIndex).VertexResponses(i)

                For f = 0 To Nfields - 1
                    ForceField(f) = BinRead.GetSingle(resultStream)
                Next
                v.AddForceParameters(Ver, ForceField)
            Next i

            resultStream.Close()
        Catch e As Exception
            If resultStream IsNot Nothing Then resultStream.Close()
            Logger.Log(e, "", DebugLevel.Error, False)
            ShowMessage.CustomBoxMsgs("3DOutFile_readfileerr", MsgBoxStyle.Exclamation, "3DMacro", NFile)
        End Try

    End Sub
    ''' <summary>
    ''' Loads nonlinear link displacements from the NliD file. Each link contributes its own NParam
    ''' Singles, so the per-step size is the sum of NParam over NLinks. The method does nothing
    ''' while the model's response is in simple mode.
    ''' </summary>
    Private Sub GetSLNliD(ByVal An As Analysis, ByVal Wall As Surface, ByVal SegmentStart As Integer, ByVal OnlyStep As Integer, ByVal AfterExecution As Boolean)

        Dim NFile As String, StepField As Single, DisplField() As Single, i As Integer, f As Integer, NParam As Integer
        Dim resultStream As System.IO.FileStream, Link As NLink, Status As Integer, r As NLinkResponse

        If Wall.model.Response.IsSimpleMode(False) Then Exit Sub

        ' The buffer holds 12 values (0 to 11), which bounds NParam per link. It is reused across
        ' links, so slots beyond a link's NParam keep values from an earlier link.
        ReDim DisplField(11)
        If SegmentStart < 0 Then
            Error 200
        End If
        NFile = GetFileName(An, Wall, "NliD", SegmentStart)

        'Open and rewind
        Try
            If (SegmentStart < 0) Then
            ElseIf Not (UtilBase.FileExists(NFile)) Then
                Exit Sub
            End If
            ' Rewinding happens only once the file is known to exist. With no NLinks, the file is
            ' still opened and closed without any read.
            For i = 0 To Wall.Elements.NLinks.Count - 1
                r = An.model.Response.WallResponses(Wall.ModelIndex).NLinkResponses(i)
                r.RewindDisplacementParameters(0)
            Next i

            If SegmentStart < 0 Then Exit Sub

            resultStream = New System.IO.FileStream(NFile, IO.FileMode.Open, IO.FileAccess.Read)
            If OnlyStep > 0 Then
                ' Links with NParam 6, 6 and 12 give 24 Singles per step, so OnlyStep 4 skips
                ' 4*24*4 = 384 bytes.
                NParam = 0
                For i = 0 To Wall.Elements.NLinks.Count - 1
                    NParam = NParam + Wall.Elements.NLinks(i).NParam
                Next i

                xSeek(resultStream, OnlyStep * NParam * Len(StepField))
            End If

            'Read the dynamic file
            For i = 0 To Wall.Elements.NLinks.Count - 1
                Link = Wall.Elements.NLinks(i)
                r = An.model.Response.WallResponses(Wall.ModelIndex).NLinkResponses(i)

                For f = 0 To Link.NParam - 1
                    DisplField(f) = BinRead.GetSingle(resultStream)
                Next

                r.AddDisplacementParameters(Link, DisplField, Nothing)
            Next i

            resultStream.Close()
        Catch e As Exception
            If resultStream IsNot Nothing Then resultStream.Close()
            Logger.Log(e, "", DebugLevel.Error, False)
            ShowMessage.CustomBoxMsgs("3DOutFile_readfileerr", MsgBoxStyle.Exclamation, "3DMacro", NFile)
        End Try

    End Sub
    ''' <summary>
    ''' This is the force counterpart of GetSLNliD. It reads the NliF file with the same per-link
    ''' NParam layout and step size, and it too does nothing in simple mode.
    ''' </summary>
    Private Sub GetSLNliF(ByVal An As Analysis, ByVal Wall As Surface, ByVal SegmentStart As Integer, ByVal OnlyStep As Integer, ByVal AfterExecution As Boolean)

        Dim NFile As String, StepField As Single, ForceField() As Single, i As Integer, f As Integer, NParam As Integer
        Dim resultStream As System.IO.FileStream, Link As NLink, r As NLinkResponse

        If Wall.model.Response.IsSimpleMode(False) Then Exit Sub

        ReDim ForceField(11)

        If SegmentStart < 0 Then
            Error 200
        End If
        NFile = GetFileName(An, Wall, "NliF", SegmentStart)

        'Rewind
        Try
            If (SegmentStart < 0) Then
            ElseIf Not (UtilBase.FileExists(NFile)) Then
                Exit Sub
            End If

            For i = 0 To Wall.Elements.NLinks.Count - 1
                r = An.model.Response.WallResponses(Wall.ModelIndex).NLinkResponses(i)
                r.RewindForceParameters(0)
            Next i

            resultStream = New System.IO.FileStream(NFile, IO.FileMode.Open, IO.FileAccess.Read)
            If OnlyStep > 0 Then
                NParam = 0
                For i = 0 To Wall.Elements.NLinks.Count - 1
                    NParam = NParam + Wall.Elements.NLinks(i).NParam
                Next i
                xSeek(resultStream, OnlyStep * NParam * Len(StepField))
            End If

            'Read the dynamic file
            For i = 0 To Wall.Elements.NLinks.Count - 1
                Link = Wall.Elements.NLinks(i)
                r = An.model.Response.WallResponses(Wall.ModelIndex).NLinkResponses(i)

                For f = 0 To Link.NParam - 1
                    ForceField(f) = BinRead.GetSingle(resultStream)
                Next
                r.AddForceParameters(Link, ForceField)
            Next i

            resultStream.Close()
        Catch e As Exception
            If resultStream IsNot Nothing Then resultStream.Close()
            Logger.Log(e, "", DebugLevel.Error, False)
            ShowMessage.CustomBoxMsgs("3DOutFile_readfileerr", MsgBoxStyle.Exclamation, "3DMacro", NFile)
        End Try
    End Sub
    ''' <summary>
    ''' Fills per-body time histories of panel interface springs from one or more consecutive IntS
    ''' files of AllWall; the GetSL* readers, by contrast, load a single step. Each file is read
    ''' whole and parsed as back-to-back step records. Each value is stored at step index Batt + cnt
    ''' + StartingStep, where Batt counts the steps in earlier files and cnt the steps so far in the
    ''' current file.
    ''' </summary>
    Public Sub GetBodyHistory(
            ByVal An As Analysis, ByVal SegmentStart As Integer,
            ByVal Interfaces As PanelInterfaceInfoCollection,
            Optional ByVal TotalStepsForAllocation As Integer = 0,
            Optional ByVal StartingStep As Integer = 0,
            Optional ByVal AllWall As Surface = Nothing,
            Optional ByVal frmElementResponse As frmElementResponse = Nothing,
            Optional ByVal WhatToRead As Byte = 255,
            Optional ByVal DisplacementPhase As Boolean = False,
            Optional ByVal SingleSegment As Boolean = False)

        Dim NFile As String, i As Integer, j As Integer, k As Integer, f As Integer, PanelInterfaceInfoIndex As Integer
        Dim Batt As Integer = 0, si As Integer, NParam As Integer, Record As Integer
        Dim Bod As Body, Ip As _Interface
        Dim IntIndex As Integer
        Dim _Springs As SpringCollection
        Dim d As Single, s As Single
        Dim DisplField() As Single = New Single(10) {}

        PanelInterfaceInfoIndex = 0
        Dim Bytes() As Byte
        Dim sb As Integer = 0
        Dim itot As Integer
        Dim cnt As Integer = 0
        Dim whasbeenread As WhatToReadEnum
        Dim SegmentIndex As Integer = 0
        ' SegmentIndex selects which segment's read flags are set below; it stays 0 unless
        ' SingleSegment is set.
        If SingleSegment Then SegmentIndex = UtilBase.SegmentIndex(SegmentStart, An.NStepsInSegment)

        If SegmentStart < 0 Then Error 200
        With AllWall
            ' Bodies whose history is not yet allocated (ForceTransversal still Nothing) get
            ' storage sized by TotalStepsForAllocation; bodies that already have it keep theirs.
            For Each Bod In .Elements.Bodies
                If Bod.erb.ForceTransversal Is Nothing Then
                    Bod.erb.InitBodyHistory(TotalStepsForAllocation)
                End If
            Next

            Dim allreadinterf As Boolean = True
            For i = 0 To .Elements.Bodies.Count - 1
                Bod = .Elements.Bodies(i)
                If Bod.erb.HasBodyHistory Then
                    If DisplacementPhase Then
                        whasbeenread = Bod.erb.WhatHasBeenReadDispl(SegmentIndex)
                    Else
                        whasbeenread = Bod.erb.WhatHasBeenReadForce(SegmentIndex)
                    End If
                    If (whasbeenread And WhatToReadEnum.PanelInterfaceSprings) = 0 Then allreadinterf = True
                End If
            Next

            ' Bit &H40 of WhatToRead selects interface springs, and the default of 255 includes
            ' it.
            If ((WhatToRead And &H40) <> 0) And allreadinterf Then
                NFile = GetFileName(An, AllWall, "IntS", SegmentStart)
                Batt = 0
                ' Each pass loads a whole file into memory. Parsing assumes the file holds only
                ' complete step records, since a truncated tail makes BitConverter.ToSingle throw
                ' and nothing here catches it.
                Do While UtilBase.FileExists(NFile)
                    Bytes = My.Computer.FileSystem.ReadAllBytes(NFile)
                    si = 0
                    itot = Bytes.GetUpperBound(0) + 1
                    cnt = 0

                    ' One iteration consumes one step: for each interface, for spring types 1 to
                    ' 13, and for each spring, it reads d, s and then GetNParam Singles, 4 bytes
                    ' each.
                    Do While si < itot
                        Dim bodycollection As New BodyCollection
                        For i = 0 To .Elements.Interfaces.Count - 1
                            Ip = .Elements.Interfaces.InterfaceCollection(i)
                            bodycollection.Clear()
                            ' The bodies that reference this interface are gathered again for each
                            ' interface of each step. The interface's position in each body's
                            ' PanelInterfaceInfo is kept in Bod.InterfaceIndex for SetHistory.
                            For Each Bod In AllWall.Elements.Bodies
                                PanelInterfaceInfoIndex = Bod.erb.PanelInterfaceInfo.FindInterface(Ip)
                                If PanelInterfaceInfoIndex > -1 Then
                                    Bod.InterfaceIndex = PanelInterfaceInfoIndex
                                    bodycollection.Add(Bod)
                                End If
                            Next

                            For j = 1 To 13
                                _Springs = Ip.GetSpringsOfType(DirectCast(j, Model.SpringType))
                                If _Springs IsNot Nothing Then
                                    For k = 0 To _Springs.Count - 1
                                        ' For Transv1, TransvOut1, Sliding1 and SlidingOut1 the
                                        ' file lists springs in reverse collection order, so
                                        ' record k maps to index Count-1-k; with 5 springs the
                                        ' first record goes to spring 4. Other types map k to k.
                                        If j = Model.SpringType.Transv1 Or j = Model.SpringType.TransvOut1 Or j = Model.SpringType.Sliding1 Or j = Model.SpringType.SlidingOut1 Then
                                            Record = _Springs.Count - 1 - k
                                        Else
                                            Record = k
                                        End If

                                        Dim spring As Spring = _Springs.SpringCollection(Record)

                                        d = BitConverter.ToSingle(Bytes, si)
                                        si = si + 4
                                        s = BitConverter.ToSingle(Bytes, si)
                                        si = si + 4

                                        For f = 0 To spring.GetNParam - 1
                                            DisplField(f) = BitConverter.ToSingle(Bytes, si)
                                            si = si + 4
                                        Next

                                        ' The same values are stored for every body that shares
                                        ' the interface, each under its own interface index. Each
                                        ' body is then flagged as having read interface springs
                                        ' for this phase and segment.
                                        For Each bod In bodycollection
                                            IntIndex = bod.InterfaceIndex
                                            bod.erb.SetHistory(j, Record, d, s, DisplField, Batt + cnt + StartingStep, IntIndex)
                                            bod.erb.HasBeenRead(WhatToReadEnum.PanelInterfaceSprings, DisplacementPhase, SegmentIndex)
                                        Next
                                    Next
                                End If
                            Next
                        Next 'Interfaces
                        cnt = cnt + 1

                        If frmElementResponse IsNot Nothing Then frmElementResponse.IncrementProgressBar()
                    Loop
                    ' After a file, Batt advances by the steps it held, and the next file name is
                    ' built from that running count; a first file of 50 steps makes Batt 50, so
                    ' the next lookup uses 50.
                    Batt = Batt + cnt
                    ' With SingleSegment set, only the first file is read.
                    If SingleSegment Then Exit Do
                    NFile = GetFileName(An, AllWall, "IntS", Batt)
                    ' sb holds the previous Batt. A file that yields no steps leaves Batt
                    ' unchanged, which ends the loop instead of reopening the same name.
                    If Batt = sb Then Exit Do
                    sb = Batt
                Loop

            End If
        End With
    End Sub
    ''' <summary>
    ''' Loads body displacements from the BodD file. When ModelIndex is above 0, it reads six
    ''' Singles per plain body. Otherwise it reads compound bodies, where each structural, non-empty
    ''' one contributes GetNParamD Singles. If the file is missing, nothing is rewound or read.
    ''' </summary>
    Private Sub GetSLBodD(ByVal An As Analysis, ByVal Wall As Surface, ByVal SegmentStart As Integer, ByVal OnlyStep As Integer, ByVal AfterExecution As Boolean)

        Dim NFile As String, NParam As Integer, DisplField() As Single, i As Integer, j As Integer
        Dim resultStream As System.IO.FileStream
        Dim Body As Body, r As BodyResponse
        Dim cr As CompoundBodyResponse
        Dim z As Integer, g As Integer
        Dim s As Single

        If SegmentStart < 0 Then
            Error 200
        End If
        NFile = GetFileName(An, Wall, "BodD", SegmentStart)

        If Wall.ModelIndex > 0 Then
            ReDim DisplField(5)
            If Wall.Elements.Bodies.Count = 0 Then Exit Sub
            NParam = 6

            If (SegmentStart < 0) OrElse UtilBase.FileExists(NFile) Then
                For i = 0 To Wall.Elements.Bodies.Count - 1
                    r = An.model.Response.WallResponses(Wall.ModelIndex).BodyResponses(i)
                    r.RewindDisplacementParameters(0)
                Next i

                If SegmentStart < 0 Then
                    Exit Sub
                End If
                resultStream = New System.IO.FileStream(NFile, IO.FileMode.Open, IO.FileAccess.Read)
                If OnlyStep > 0 Then
                    ' Adding NParam for each body gives 6 * Bodies.Count Singles per step; 5
                    ' bodies and OnlyStep 2 skip 2*30*4 = 240 bytes.
                    j = 0
                    For i = 0 To Wall.Elements.Bodies.Count - 1
                        j = j + NParam
                    Next i
                    xSeek(resultStream, OnlyStep * j * Len(s))
                End If
                For i = 0 To Wall.Elements.Bodies.Count - 1
                    Body = Wall.Elements.Bodies(i)
                    r = An.model.Response.WallResponses(Wall.ModelIndex).BodyResponses(i)
                    For j = 0 To NParam - 1
                        DisplField(j) = BinRead.GetSingle(resultStream)
                    Next

                    r.AddDisplacementParameters(Body, DisplField)
                Next i

                resultStream.Close()

            End If
        Else
            If Wall.Elements.CBodies.Count = 0 Then Exit Sub

            If (SegmentStart < 0) OrElse UtilBase.FileExists(NFile) Then
                ' Every non-empty compound body is rewound, but only structural ones are read
                ' below.
                For i = 0 To Wall.Elements.CBodies.Count - 1
                    If Wall.Elements.CBodies.CompoundBodyCollection(i).Elements.Count > 0 Then
                        cr = An.model.Response.WallResponses(Wall.ModelIndex).CBodyResponses(i)
                        cr.RewindDisplacementParameters(0)
                    End If
                Next i

                If SegmentStart < 0 Then
                    Exit Sub
                End If
                resultStream = New System.IO.FileStream(NFile, IO.FileMode.Open, IO.FileAccess.Read)
                If OnlyStep > 0 Then
                    ' The step size counts only structural, non-empty compound bodies, which
                    ' matches the records read below. GetNParamD values of 6 and 12 give 18
                    ' Singles, so OnlyStep 3 skips 3*18*4 = 216 bytes.
                    z = 0
                    For i = 0 To Wall.Elements.CBodies.Count - 1
                        If Wall.Elements.CBodies.CompoundBodyCollection(i).IsStructuralBody Then
                            If Wall.Elements.CBodies.CompoundBodyCollection(i).Elements.Count > 0 Then
                                z = z + Wall.Elements.CBodies.CompoundBodyCollection(i).GetNParamD
                            End If
                        End If
                    Next i
                    xSeek(resultStream, OnlyStep * z * Len(s))
                End If
                For i = 0 To Wall.Elements.CBodies.Count - 1
                    If Wall.Elements.CBodies.CompoundBodyCollection(i).IsStructuralBody Then
                        If Wall.Elements.CBodies.CompoundBodyCollection(i).Elements.Count > 0 Then
                            NParam = Wall.Elements.CBodies.CompoundBodyCollection(i).GetNParamD
                            ' The buffer is resized for each body to exactly GetNParamD values.
                            ReDim DisplField(NParam - 1)
                            cr = An.model.Response.WallResponses(Wall.ModelIndex).CBodyResponses(i)

                            For j = 0 To NParam - 1
                                DisplField(j) = BinRead.GetSingle(resultStream)
                            Next

                            cr.AddDisplacementParameters(DisplField)
                        End If
                    End If
                Next i
                resultStream.Close()
            End If
        End If


    End Sub
    ''' <summary>
    ''' Loads compound-body forces from the BodF file, reading GetNParamF values for each
    ''' structural, non-empty compound body. It acts only when the response is not in simple mode
    ''' and ModelIndex is 0 or less, so walls with a positive ModelIndex get no body forces from
    ''' here.
    ''' </summary>
    Private Sub GetSLBodF(ByVal An As Analysis, ByVal Wall As Surface, ByVal SegmentStart As Integer, ByVal OnlyStep As Integer, ByVal AfterExecution As Boolean)

        Dim NFile As String, NParam As Integer, ForceField() As Single, i As Integer, j As Integer
        Dim resultStream As System.IO.FileStream
        Dim r As CompoundBodyResponse
        Dim s As Single, g As Integer


        If Wall.model.Response.IsSimpleMode(False) = False Then


            If SegmentStart < 0 Then
                Error 200
            End If
            NFile = GetFileName(An, Wall, "BodF", SegmentStart)

            If Wall.ModelIndex <= 0 Then
                If Wall.Elements.CBodies.Count = 0 Then Exit Sub

                If (SegmentStart < 0) OrElse UtilBase.FileExists(NFile) Then
                    For i = 0 To Wall.Elements.CBodies.Count - 1
                        If Wall.Elements.CBodies.CompoundBodyCollection(i).Elements.Count > 0 Then
                            r = An.model.Response.WallResponses(Wall.ModelIndex).CBodyResponses(i)
                            r.RewindForceParameters(0)
                        End If
                    Next i

                    If SegmentStart < 0 Then
                        Exit Sub
                    End If
                    resultStream = New System.IO.FileStream(NFile, IO.FileMode.Open, IO.FileAccess.Read)
                    If OnlyStep > 0 Then
                        ' Uses the same step-size rule as the compound branch of GetSLBodD, but
                        ' with GetNParamF.
                        g = 0
                        For i = 0 To Wall.Elements.CBodies.Count - 1
                            If Wall.Elements.CBodies.CompoundBodyCollection(i).IsStructuralBody Then
                                If Wall.Elements.CBodies.CompoundBodyCollection(i).Elements.Count > 0 Then
                                    g = g + Wall.Elements.CBodies.CompoundBodyCollection(i).GetNParamF
                                End If
                            End If
                        Next i
                        xSeek(resultStream, OnlyStep * g * Len(s))
                    End If
                    For i = 0 To Wall.Elements.CBodies.Count - 1
                        If Wall.Elements.CBodies.CompoundBodyCollection(i).IsStructuralBody Then
                            If Wall.Elements.CBodies.CompoundBodyCollection(i).Elements.Count > 0 Then
                                NParam = Wall.Elements.CBodies.CompoundBodyCollection(i).GetNParamF
                                ReDim ForceField(NParam - 1)
                                r = An.model.Response.WallResponses(Wall.ModelIndex).CBodyResponses(i)

                                For j = 0 To NParam - 1
                                    ForceField(j) = BinRead.GetSingle(resultStream)
                                Next
                                r.AddForceParameters(ForceField)
                            End If
                        End If
                    Next i
                    resultStream.Close()
                End If

            End If
        End If
    End Sub


End Module
