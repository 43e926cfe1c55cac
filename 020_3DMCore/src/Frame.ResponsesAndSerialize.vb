' Reads this frame's analysis results, projects them onto local or global directions, interpolates
' shear along the span, sets up the faces used to draw the element, and writes the frame to a
' binary file. Each result reader follows the same guard chain, from model.CurrentAn down to this
' frame's response entry (found through Wall.ModelIndex and WallIndex). It returns 0 or False at
' the first missing link. The projection helpers build a three-component vector from end values
' and dot it with a direction converted through MainReferenceSystem. InitPolygons hands its
' instance counters to a shared routine by reference. Serialize writes tagged fields between
' bracket markers and stores related objects by index.
Imports System.IO

Partial Public Class Frame
    Inherits WallElement
    ' The Analysis.CurrentState values read below (anNotExec, anIncomplete, anExec).
    Private Enum TDBState
        ''' <summary>
        ''' Each Select Case below compares CurrentState with these members; a state matching none
        ''' of them falls out of the Select, and the Function then returns its type's default, 0 or
        ''' False.
        ''' </summary>
        Undeformed = Analysis.anNotExec
        Deformed = Analysis.anIncomplete
        PostProcessing = Analysis.anExec
    End Enum

    '-----------Carichi---------15/09/2010-----------
    '-------------------------------------------------
    '---------------------9/05/2011-------------------
    '------------------Angolo mezzeria-------05/04/2012------------------------
    '-----------VOLUME-----10/03/2016-----------------------
    '--------------------------------------------------------
    '------------VOLUME------------------

    '##################################################
    'VARIABILI AGGIUNTE IN SEGUITO
    'per semplificare diagramma e cerniere
    Public Function CurrentMomentXTorsionalExternal(ByVal i As Integer) As Single
        ' Guards run from the outermost object inward, so each later line can dereference what the
        ' earlier ones proved non-null; any missing link yields 0 rather than an exception.
        If model.CurrentAn Is Nothing = True Then Return 0
        If model.CurrentAn.AnType = AnalysisType.None Then Return 0
        If model.CurrentAn.An Is Nothing = True Then Return 0
        If model.Response Is Nothing Then Return 0
        ' This null check is made on model.Response even when the value will come from
        ' model.GdlResponse, so a GDL result is only read once the ordinary response entry for i
        ' exists.
        If model.Response.WallResponses(Me.Wall.ModelIndex).FrameResponses(Me.WallIndex).ExternalForces(i) Is Nothing Then Return 0
        ' In GDL analyses the value is read from the separate GdlResponse tree regardless of
        ' CurrentState; Data(0) is its first stored component.
        If model.CurrentAn.AnType = AnalysisType.GDL Then
            Return model.GdlResponse.WallResponses(Me.Wall.ModelIndex).FrameResponses(Me.WallIndex).ExternalForces(i).xTorsional.Data(0)
        End If

        ' Outside GDL, an undeformed state reports 0, while the deformed and post-processing
        ' states both read the same torsional entry from model.Response.
        Select Case model.CurrentAn.An.CurrentState
            Case TDBState.Undeformed
                Return 0
            Case TDBState.Deformed
                If model.Response.WallResponses(Me.Wall.ModelIndex).FrameResponses(Me.WallIndex).ExternalForces(i) Is Nothing = False Then
                    Return model.Response.WallResponses(Me.Wall.ModelIndex).FrameResponses(Me.WallIndex).ExternalForces(i).xTorsional.Data(0)
                Else
                    Return 0
                End If
            Case TDBState.PostProcessing
                If model.Response.WallResponses(Me.Wall.ModelIndex).FrameResponses(Me.WallIndex).ExternalForces(i) Is Nothing = False Then
                    Return model.Response.WallResponses(Me.Wall.ModelIndex).FrameResponses(Me.WallIndex).ExternalForces(i).xTorsional.Data(0)
                Else
                    Return 0
                End If
        End Select
    End Function


    ''' <summary>
    ''' Same guard chain and GDL/state split as the torsional reader, but reading the yBending
    ''' component of ExternalForces(i); here the Response null check comes before the An check.
    ''' </summary>
    Public Function CurrentMomentYBendingExternal(ByVal i As Integer) As Single
        If model.CurrentAn Is Nothing = True Then Return 0
        If model.CurrentAn.AnType = AnalysisType.None Then Return 0
        If model.Response Is Nothing Then Return 0
        If model.CurrentAn.An Is Nothing = True Then Return 0
        If model.Response.WallResponses(Me.Wall.ModelIndex).FrameResponses(Me.WallIndex).ExternalForces(i) Is Nothing Then Return 0

        If model.CurrentAn.AnType = AnalysisType.GDL Then
            Return model.GdlResponse.WallResponses(Me.Wall.ModelIndex).FrameResponses(Me.WallIndex).ExternalForces(i).yBending.Data(0)
        End If

        ' The Deformed and PostProcessing branches read the identical entry, so only the
        ' undeformed state changes the result.
        Select Case model.CurrentAn.An.CurrentState
            Case TDBState.Undeformed
                Return 0
            Case TDBState.Deformed
                Return model.Response.WallResponses(Me.Wall.ModelIndex).FrameResponses(Me.WallIndex).ExternalForces(i).yBending.Data(0)
            Case TDBState.PostProcessing
                Return model.Response.WallResponses(Me.Wall.ModelIndex).FrameResponses(Me.WallIndex).ExternalForces(i).yBending.Data(0)
        End Select
    End Function

    ''' <summary>
    ''' Mirror of the Y-bending reader for the zBending component, with the same guard order as the
    ''' torsional reader.
    ''' </summary>
    Public Function CurrentMomentZBendingExternal(ByVal i As Integer) As Single
        If model.CurrentAn Is Nothing = True Then Return 0
        If model.CurrentAn.AnType = AnalysisType.None Then Return 0
        If model.CurrentAn.An Is Nothing = True Then Return 0
        If model.Response Is Nothing Then Return 0
        If model.Response.WallResponses(Me.Wall.ModelIndex).FrameResponses(Me.WallIndex).ExternalForces(i) Is Nothing Then Return 0

        If model.CurrentAn.AnType = AnalysisType.GDL Then
            Return model.GdlResponse.WallResponses(Me.Wall.ModelIndex).FrameResponses(Me.WallIndex).ExternalForces(i).zBending.Data(0)
        End If

        Select Case model.CurrentAn.An.CurrentState
            Case TDBState.Undeformed
                Return 0
            Case TDBState.Deformed
                Return model.Response.WallResponses(Me.Wall.ModelIndex).FrameResponses(Me.WallIndex).ExternalForces(i).zBending.Data(0)
            Case TDBState.PostProcessing
                Return model.Response.WallResponses(Me.Wall.ModelIndex).FrameResponses(Me.WallIndex).ExternalForces(i).zBending.Data(0)
        End Select
    End Function


    'PER DIAGRAMMA CARICHI


    Public Function CurrentYShear(ByVal i As Integer) As Single
        If model.CurrentAn Is Nothing = True Then Return 0
        If model.CurrentAn.AnType = AnalysisType.None Then Return 0
        If model.CurrentAn.AnType = AnalysisType.GDL Then Return 0

        If model.CurrentAn.An Is Nothing = True Then Return 0
        If model.Response Is Nothing Then Return 0
        ' Shear2 itself may be absent, so the array is checked before its element i is indexed.
        If model.Response.WallResponses(Me.Wall.ModelIndex).FrameResponses(Me.WallIndex).Shear2 Is Nothing Then Return 0

        If model.Response.WallResponses(Me.Wall.ModelIndex).FrameResponses(Me.WallIndex).Shear2(i) Is Nothing Then Return 0
        Select Case model.CurrentAn.An.CurrentState
            Case TDBState.Undeformed
                Return 0
            Case TDBState.Deformed
                Return model.Response.WallResponses(Me.Wall.ModelIndex).FrameResponses(Me.WallIndex).Shear2(i).Data(0)
            Case TDBState.PostProcessing
                Return model.Response.WallResponses(Me.Wall.ModelIndex).FrameResponses(Me.WallIndex).Shear2(i).Data(0)
        End Select
    End Function

    ''' <summary>
    ''' Reports whether internal result i exists for display. It is False for GDL, for missing
    ''' analysis or response, for the undeformed state, and for a null entry.
    ''' </summary>
    Public Function CurrentInternalDataGiven(ByVal i As Integer) As Boolean
        If model.CurrentAn Is Nothing = True Then Return False
        If model.CurrentAn.AnType = AnalysisType.None Then Return False
        If model.CurrentAn.AnType = AnalysisType.GDL Then Return False

        If model.CurrentAn.An Is Nothing = True Then Return False
        If model.Response Is Nothing Then Return False
        ' The bound check lets callers probe any i: an index at or beyond Internal.Length returns
        ' False instead of raising an index error.
        If i < model.Response.WallResponses(Me.Wall.ModelIndex).FrameResponses(Me.WallIndex).Internal.Length Then
            If model.Response.WallResponses(Me.Wall.ModelIndex).FrameResponses(Me.WallIndex).Internal(i) Is Nothing Then Return False
            Select Case model.CurrentAn.An.CurrentState
                Case TDBState.Undeformed
                    Return False
                Case TDBState.Deformed
                    If model.Response.WallResponses(Me.Wall.ModelIndex).FrameResponses(Me.WallIndex).Internal(i) Is Nothing Then Return False
                    Return True
                Case TDBState.PostProcessing
                    If model.Response.WallResponses(Me.Wall.ModelIndex).FrameResponses(Me.WallIndex).Internal(i) Is Nothing Then Return False
                    Return True
            End Select
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Reports whether external (end) result i is present in model.Response; unlike the internal
    ''' check, GDL analyses are not excluded here.
    ''' </summary>
    Public Function CurrentExternalDataGiven(ByVal i As Integer) As Boolean
        If model.CurrentAn Is Nothing = True Then Return False
        If model.CurrentAn.AnType = AnalysisType.None Then Return False
        If model.CurrentAn.An Is Nothing = True Then Return False
        If model.Response Is Nothing Then Return False
        If model.Response.WallResponses(Me.Wall.ModelIndex).FrameResponses(Me.WallIndex).External(i) Is Nothing Then Return False
        Select Case model.CurrentAn.An.CurrentState
            Case TDBState.Undeformed
                Return False
            Case TDBState.Deformed
                If model.Response.WallResponses(Me.Wall.ModelIndex).FrameResponses(Me.WallIndex).External(i) Is Nothing Then Return False
                Return True
            Case TDBState.PostProcessing
                If model.Response.WallResponses(Me.Wall.ModelIndex).FrameResponses(Me.WallIndex).External(i) Is Nothing Then Return False
                Return True
        End Select
    End Function

    ''' <summary>
    ''' Builds (axial, Y shear, Z shear) at end i in the frame's local axes and returns its scalar
    ''' product with localDir, i.e. the displacement component along that local direction.
    ''' </summary>
    Public Function CurrentLocalDisp(ByVal i As Integer, ByVal localDir As BaseLyr.Vector3F) As Single
        Return (New BaseLyr.Vector3F(Me.CurrentXAxialExternal(i), Me.CurrentYShearingExternal(i), Me.CurrentZShearingExternal(i))).ScalarProduct(localDir)
    End Function
    ''' <summary>
    ''' A global direction is first converted into the frame's local system by
    ''' MainReferenceSystem.ConvertDispFromGlobal, then handled by the local rotation projection.
    ''' </summary>
    Public Function CurrentGlobalRot(ByVal i As Integer, ByVal globalDir As BaseLyr.Vector3F) As Single
        Return Me.CurrentLocalRot(i, Me.MainReferenceSystem.ConvertDispFromGlobal(globalDir))
    End Function
    ''' <summary>
    ''' Same projection as CurrentLocalDisp, but on the (torsion, Y bending, Z bending) rotation
    ''' components.
    ''' </summary>
    Public Function CurrentLocalRot(ByVal i As Integer, ByVal localDir As BaseLyr.Vector3F) As Single
        Return (New BaseLyr.Vector3F(Me.CurrentXTorsionalExternal(i), Me.CurrentYBendingExternal(i), Me.CurrentZBendingExternal(i))).ScalarProduct(localDir)
    End Function
    Public Function CurrentGlobalDisp(ByVal i As Integer, ByVal globalDir As BaseLyr.Vector3F) As Single
        Return Me.CurrentLocalDisp(i, Me.MainReferenceSystem.ConvertDispFromGlobal(globalDir))
    End Function
    ''' <summary>
    ''' Each component is the local displacement projected on a global unit axis converted to local
    ''' axes, so the result is the end-i displacement expressed in global x, y, z.
    ''' </summary>
    Public Function CurrentGlobalDisp(ByVal i As Integer) As BaseLyr.Vector3F
        Return New BaseLyr.Vector3F With {
            .x = Me.CurrentLocalDisp(i, Me.MainReferenceSystem.ConvertDispFromGlobal(BaseLyr.Vector3F.e1)),
            .y = Me.CurrentLocalDisp(i, Me.MainReferenceSystem.ConvertDispFromGlobal(BaseLyr.Vector3F.e2)),
            .z = Me.CurrentLocalDisp(i, Me.MainReferenceSystem.ConvertDispFromGlobal(BaseLyr.Vector3F.e3))
        }
    End Function
    ''' <summary>
    ''' Force counterpart of CurrentLocalDisp, using the axial and the two shearing force readers at
    ''' end i.
    ''' </summary>
    Public Function CurrentLocalForce(ByVal i As Integer, ByVal localDir As BaseLyr.Vector3F) As Single
        Return (New BaseLyr.Vector3F(Me.CurrentForceXAxialExternal(i), Me.CurrentForceYShearingExternal(i), Me.CurrentForceZShearingExternal(i))).ScalarProduct(localDir)
    End Function
    Public Function CurrentGlobalForce(ByVal i As Integer, ByVal globalDir As BaseLyr.Vector3F) As Single
        Return Me.CurrentLocalForce(i, Me.MainReferenceSystem.ConvertDispFromGlobal(globalDir))
    End Function
    ''' <summary>
    ''' Uses the three moment readers above, so every guard and GDL rule of those readers also
    ''' applies to this projection.
    ''' </summary>
    Public Function CurrentLocalMoment(ByVal i As Integer, ByVal localDir As BaseLyr.Vector3F) As Single
        Return (New BaseLyr.Vector3F(Me.CurrentMomentXTorsionalExternal(i), Me.CurrentMomentYBendingExternal(i), Me.CurrentMomentZBendingExternal(i))).ScalarProduct(localDir)
    End Function
    Public Function CurrentGlobalMoment(ByVal i As Integer, ByVal globalDir As BaseLyr.Vector3F) As Single
        Return Me.CurrentLocalMoment(i, Me.MainReferenceSystem.ConvertDispFromGlobal(globalDir))
    End Function

    ''' <summary>
    ''' The instance counters are passed ByRef, so the shared routine overwrites nRegions,
    ''' nVertices, nInternalVertices, nFaces, NoThickShape and DefaultShape on this frame.
    ''' </summary>
    Public Overrides Sub InitPolygons()
        Dim currentSection As Section = GetSection()

        Call InitPolygons_shared(model, nRegions, nVertices, nInternalVertices, nFaces, NoThickShape, DefaultShape, currentSection, GetNSegmentForDrawing(), AttachedDrawings)
    End Sub

    ''' <summary>
    ''' Works out how many faces the element drawing needs and how many vertices each face has, then
    ''' hands them to AttachedDrawings or, when that is Nothing, to previewPolygons. Being Shared,
    ''' it touches no instance state beyond its arguments.
    ''' </summary>
    Private Shared Sub InitPolygons_shared(model As Model, ByRef nRegions As Integer, ByRef nVertices As Integer, ByRef nInternalVertices As Integer, ByRef nFaces As Integer, ByRef NoThickShape As Boolean, ByRef DefaultShape As Boolean, MySection As Section, nSegment As Integer, AttachedDrawings As ElementAttachedDrawings, Optional ByRef previewPolygons As Polygon() = Nothing)
        Dim DoubleProfile As Boolean
        DoubleProfile = False
        ' When thickness is hidden or the computational model is shown, the element is drawn as a
        ' line of 4 vertices; nRegions and DefaultShape keep the values passed in.
        If model.ViewOptions.ShowElementThickness = False OrElse model.ShowComputationalModel = True Then
            'change the shape -> draw as line
            nVertices = 4
            nInternalVertices = 0
            ' NoThickShape is set only for the plain no-thickness view, not when the computational
            ' model is displayed.
            NoThickShape = (model.ShowComputationalModel = False)
        Else
            NoThickShape = False
            'Draw the correct thickness of the element 

            If MySection Is Nothing OrElse MySection.Shape Is Nothing Then
                nRegions = 1
                nVertices = 4
                nInternalVertices = 0
                DefaultShape = True
            Else
                ' Section vertices are computed on demand; if they are still Nothing afterwards,
                ' the default shape is used.
                If MySection.Vertices Is Nothing Then
                    MySection.UpdateVertices()
                End If
                If MySection.Vertices Is Nothing Then
                    nRegions = 1
                    nVertices = 4
                    nInternalVertices = 0
                    DefaultShape = True
                End If
                ' Fewer than two section vertices cannot form an outline, so the default 4-vertex
                ' shape is used; otherwise the counts come from the section.
                If MySection.Vertices Is Nothing OrElse MySection.Vertices.Count < 2 Then
                    nRegions = 1
                    nVertices = 4
                    nInternalVertices = 0
                    DefaultShape = True
                Else
                    nRegions = MySection.Regions.Count
                    nVertices = MySection.Vertices.Count
                    If MySection.InternalVertices Is Nothing Then
                        nInternalVertices = 0
                    Else
                        nInternalVertices = MySection.InternalVertices.Count
                    End If
                    DefaultShape = False
                End If
                If nVertices = 0 Then
                    nRegions = 1
                    nVertices = 4
                    nInternalVertices = 0
                    DefaultShape = True
                End If
                ' A double profile doubles the face count and makes the fill loop below run twice.
                DoubleProfile = MySection.DoubleProfile
            End If
        End If
        ' Sides get two faces per vertex per segment, plus two faces per region. Example: 4
        ' vertices, 0 internal, 3 segments, 1 region gives 4*2*3+2 = 26 faces, or 52 for a double
        ' profile.
        nFaces = (nVertices + nInternalVertices) * 2 * nSegment + (nRegions * 2)
        If DoubleProfile Then
            nFaces *= 2
        End If
        Dim Argument(nFaces - 1) As Integer
        ' In the line or default case every face is a quadrilateral.
        If NoThickShape = True Or DefaultShape = True Then
            For k As Integer = 0 To nFaces - 1
                Argument(k) = 4
            Next
        Else
            Dim iface As Integer = 0
            Dim NumCycles As Integer = 0
            If DoubleProfile Then
                NumCycles = 1
            End If
            ' NumCycles is 0 or 1, so a double profile writes a second identical block of side and
            ' region faces.
            For SectionCycle As Integer = 0 To NumCycles
                ' Side faces are quadrilaterals, nVertices*2*nSegment of them per cycle.
                For L As Integer = 0 To nVertices * 2 * nSegment - 1
                    Argument(iface) = 4
                    iface += 1
                Next

                ' The two region loops give each region two faces, each with as many vertices as
                ' the region's point count.
                For R As Integer = 0 To nRegions - 1
                    Argument(iface) = MySection.Regions.SectionRegionCollection(R).Points.Count
                    iface += 1
                Next
                For R As Integer = 0 To nRegions - 1
                    Argument(iface) = MySection.Regions.SectionRegionCollection(R).Points.Count
                    iface += 1
                Next
            Next
        End If
        ' The face counts and the Argument sizes are handed to the attached drawing, with white
        ' and black colours.
        If Not AttachedDrawings Is Nothing Then
            'I faces che leggo, corispondono a tutti i lati di tutti gli elementi tranne le facce fra elementi e le prime facce che mi danno l'area delle sezioni (le sezioni rappresentano l'area occupata da tutti gli elementi)
            AttachedDrawings.InitFaces(nFaces, Polygon.WhatsInSourceElementType.ElementDrawing, Argument, System.Drawing.Color.White, System.Drawing.Color.Black, False)
        Else
            ' Without an attached drawing, one preview Polygon is made per face; with zero faces
            ' the array is not resized and the loop does not run.
            If nFaces > 0 Then ReDim previewPolygons(nFaces - 1)
            For k As Integer = 0 To nFaces - 1
                previewPolygons(k) = New Polygon(Polygon.PolygonType.Face, model, Nothing, Polygon.WhatsInSourceElementType.ElementDrawing, Argument(k), "", False, System.Drawing.Color.White, System.Drawing.Color.Black, False)
            Next k
        End If

    End Sub


    ''' <summary>
    ''' Maps abscissa x to a segment number and a local offset xp. Segment 0 is the first
    ''' half-length, Divide_eff/2; each later segment is Divide_eff long. Example: Divide_eff = 2
    ''' and x = 3.5 gives seg 2 (3.5 &gt;= 1 and &gt;= 3, but &lt; 5) and xp = 3.5 - 1 - 2 = 0.5.
    ''' </summary>
    Public Sub AbscissaInSegment(ByVal x As Single, ByRef seg As Integer, ByRef xp As Single)
        seg = 0
        If x < Divide_eff / 2 Then
            xp = x
            Exit Sub
        End If
        ' The loop stops at the first seg whose upper limit Divide_eff/2 + seg*Divide_eff exceeds
        ' x, so seg counts the segment boundaries passed.
        Do While x >= Divide_eff / 2 + seg * Divide_eff
            seg += 1
        Loop
        xp = x - Divide_eff / 2 - (seg - 1) * Divide_eff
    End Sub

#Region "sforzi interni da diagrammi" '30-06-2011 Funzioni che determinano il diagramma di taglio e momento lungo la trave
    ''' <summary>
    ''' Shear at abscissa x, blended from the shear and Z-moment values at both ends of the segment
    ''' that contains x.
    ''' </summary>
    Public Function CurrentYShearingAbscissa(ByVal x As Single) As Single

        Dim segment As Integer
        Dim xp As Single
        AbscissaInSegment(x, segment, xp)
        Dim V1, V2, M1, M2 As Single
        Dim eff_dist As Single = Divide_eff

        ' Interior segments start at internal point segment-1; the first segment starts at end 0
        ' and is only half as long, so eff_dist is halved.
        If segment > 0 Then
            V1 = CurrentYShearingInternal(segment - 1)
            M1 = CurrentZBendingInternal(segment - 1)
        Else
            V1 = CurrentYShearingExternal(0)
            M1 = CurrentZBendingExternal(0)
            eff_dist = Divide_eff / 2
        End If
        ' A segment beyond the last internal point ends at end 1, again over half length.
        If segment < Me.nSegment Then
            V2 = CurrentYShearingInternal(segment)
            M2 = CurrentZBendingInternal(segment)
        Else
            V2 = CurrentYShearingExternal(1)
            M2 = CurrentZBendingExternal(1)
            eff_dist = Divide_eff / 2
        End If

        ' xp/eff_dist runs from 0 at the segment start to 1 at its end. Hermite functions 0 and 2
        ' weight the two shears and 1 and 3 weight the two moments. Example: Divide_eff = 2, x =
        ' 3.5 in an interior segment gives 0.5/2 = 0.25.
        Dim V As Single = BaseLyr.UtilBase.Hermite(0, xp / eff_dist) * V1
        Dim V_2 As Single = BaseLyr.UtilBase.Hermite(2, xp / eff_dist) * V2
        Dim M As Single = BaseLyr.UtilBase.Hermite(1, xp / eff_dist) * M1
        Dim M_2 As Single = BaseLyr.UtilBase.Hermite(3, xp / eff_dist) * M2
        Return V + V_2 + M + M_2
    End Function

    '09-06-2011 Introduzione dei carichi:
    'la gestione dei carichi avviene in 4 passaggi
    '   Passaggio 1: comandi sulla trave (Frame)
    Public Overrides Sub RunCommand(ByVal ComID As Integer)
        ' The base class handles the command first; IDs 101 to 106 then match empty cases, so they
        ' add nothing here.
        MyBase.RunCommand(ComID)
        Select Case ComID
            Case 101
            Case 102
            Case 103
            Case 104
            Case 105
            Case 106
        End Select
    End Sub

    '##################################################
    'SERIALIZE
    '##################################################
    Public Overrides Sub Serialize(ByVal nfile As System.IO.FileStream)

        ' Fields are written as tagged records between an opening and closing bracket, and this
        ' order is the on-disk layout for a frame.
        BaseLyr.FileUtilities.BDataFileBracketAdd(nfile)

        BaseLyr.FileUtilities.BinaryWrite(nfile, BFILE_ID, Id)
        BaseLyr.FileUtilities.BinaryWrite(nfile, BFILE_NAME, Name)

        ' Node references are stored as an index array of length nNodes, followed by one
        ' user-control flag per node.
        BaseLyr.FileUtilities.BinaryWrite(nfile, BFILE_NODES, nNodes, GetNodeIndexArray)
        BaseLyr.FileUtilities.BinaryWrite(nfile, BFILE_USERCONTROLNODE, nNodes)
        For T = 0 To nNodes - 1
            BaseLyr.FileUtilities.BinaryWrite(nfile, UserControlNode(T))
        Next
        ' The wall, element and type arrays are aligned with the node array; the element index is
        ' local to its wall, so wall and element together locate it.
        BaseLyr.FileUtilities.BinaryWrite(nfile, BFILE_ELEMWALLS, nNodes, GetWallOfElemIndexArray)
        BaseLyr.FileUtilities.BinaryWrite(nfile, BFILE_ELEMS, nNodes, GetElemIndexArray)
        BaseLyr.FileUtilities.BinaryWrite(nfile, BFILE_ELEMTYPES, nNodes, GetTypeOfElemIndexArray)
        BaseLyr.FileUtilities.BinaryWrite(nfile, BFILE_SEARCHATTACHTYPE0, CInt(SearchAttachType(0)))
        BaseLyr.FileUtilities.BinaryWrite(nfile, BFILE_SEARCHATTACHTYPE1, CInt(SearchAttachType(1)))
        BaseLyr.FileUtilities.BinaryWrite(nfile, BFILE_RELEASES0, CInt(Releases(0)))
        BaseLyr.FileUtilities.BinaryWrite(nfile, BFILE_RELEASES1, CInt(Releases(1)))
        BaseLyr.FileUtilities.BinaryWrite(nfile, BFILE_FOUNDATIONBEAM, FoundationBeam)
        ' Optional references are written only when set, and by their Index, so a reader must
        ' accept missing tags and resolve the indices against the loaded collections.
        If Not Format Is Nothing Then
            BaseLyr.FileUtilities.BinaryWrite(nfile, BFILE_FORMAT, Format.Index)
        End If
        If Not FoundationFormat Is Nothing Then
            BaseLyr.FileUtilities.BinaryWrite(nfile, BFILE_FOUNDATIONFORMAT, FoundationFormat.Index)
        End If
        If Not Section Is Nothing Then
            ThemeManagementUI.ShowMessage.ShowMsg(lang3dm.Language.GetFromDictionary("Frame", "Frame_Msg130"), MsgBoxStyle.Information, "3DMacro", False, False, -1)
            BaseLyr.FileUtilities.BinaryWrite(nfile, BFILE_SECTION, Me.Section.Index)
        End If
        BaseLyr.FileUtilities.BinaryWrite(nfile, BFILE_DIVIDEMAX, Divide_max)
        BaseLyr.FileUtilities.BinaryWrite(nfile, BFILE_DIVIDEEFF, Divide_eff)
        BaseLyr.FileUtilities.BinaryWrite(nfile, BFILE_NSEGMENT, nSegment)
        If Not Load Is Nothing Then
            BaseLyr.FileUtilities.BinaryWrite(nfile, BFILE_LOAD, Load.Index)
        End If
        ' A point load at either end is written as a marker tag with value 1, followed by the
        ' load's own serialized data.
        If PointLoad(0) IsNot Nothing Then
            BaseLyr.FileUtilities.BinaryWrite(nfile, BFILE_POINTLOAD0, 1) '1=ho un carico puntuale a sx
            PointLoad(0).Serialize(nfile)
        End If
        If PointLoad(1) IsNot Nothing Then
            BaseLyr.FileUtilities.BinaryWrite(nfile, BFILE_POINTLOAD1, 1) '1=ho un carico puntuale a dx
            PointLoad(1).Serialize(nfile)
        End If
        BaseLyr.FileUtilities.BinaryWrite(nfile, BFILE_SECTIONORIENTATION, CInt(SectionOrientation))
        BaseLyr.FileUtilities.BinaryWrite(nfile, BFILE_BIAS, SectionBiasAngle)

        ' A trace is stored as its wall's ModelIndex plus the trace Index within that wall.
        If Not Trace Is Nothing Then
            BaseLyr.FileUtilities.BinaryWrite(nfile, BFILE_TRACEWALL, Me.Trace.wall.ModelIndex)
            BaseLyr.FileUtilities.BinaryWrite(nfile, BFILE_TRACE, Me.Trace.Index)
        End If
        BaseLyr.FileUtilities.BinaryWrite(nfile, BFILE_THY2POS, ThY2pos)
        BaseLyr.FileUtilities.BinaryWrite(nfile, BFILE_THY2NEG, ThY2neg)
        BaseLyr.FileUtilities.BinaryWrite(nfile, BFILE_THY3POS, ThY3pos)
        BaseLyr.FileUtilities.BinaryWrite(nfile, BFILE_THY3NEG, ThY3neg)
        If Not GeometryFrame Is Nothing Then
            BaseLyr.FileUtilities.BinaryWrite(nfile, BFILE_GEOMETRYFRAME, GeometryFrame.Index)
        End If
        BaseLyr.FileUtilities.BinaryWrite(nfile, BFILE_NODETOGEOMETRY, CInt(NodeToGeometry))       'attacco trave-piano-->modificato da 26 a 24
        BaseLyr.FileUtilities.BinaryWrite(nfile, BFILE_FRAMEFUNCTION, CInt(FrameFunction))
        '---------09-01-2012
        BaseLyr.FileUtilities.BinaryWrite(nfile, BFILE_COLUMN, Column)
        '---------22-10-2014     
        BaseLyr.FileUtilities.BinaryWrite(nfile, BFILE_NEWCOLUMN, NewColumn)
        BaseLyr.FileUtilities.BinaryWrite(nfile, BFILE_AUTOPOSITIONING, AutoPositioning)
        ' Both delta-column components are written only when DeltaColumn exists.
        If Not DeltaColumn Is Nothing Then
            BaseLyr.FileUtilities.BinaryWrite(nfile, BFILE_DELTACOLUMNX, DeltaColumn.x)
            BaseLyr.FileUtilities.BinaryWrite(nfile, BFILE_DELTACOLUMNY, DeltaColumn.y)
        End If
        '--------22-07-2011
        BaseLyr.FileUtilities.BinaryWrite(nfile, BFILE_PLUMBING, CInt(Plumbing))
        '-------------------------------------------------------------------------
        BaseLyr.FileUtilities.BinaryWrite(nfile, BFILE_TOTALSPRINGPARAMETERS, TotalSpringParameters)
        BaseLyr.FileUtilities.BinaryWrite(nfile, BFILE_TOTALSPRINGSCOUNT, TotalSpringCount)
        '--------------------------13-12-2012
        BaseLyr.FileUtilities.BinaryWrite(nfile, BFILE_AXIALPARAMETERS, AxialParameters)
        BaseLyr.FileUtilities.BinaryWrite(nfile, BFILE_FLEXPARAMETERS, FlexParameters)
        BaseLyr.FileUtilities.BinaryWrite(nfile, BFILE_INTERNALPARAMETERS, InternalParameters)
        BaseLyr.FileUtilities.BinaryWrite(nfile, BFILE_TOTALINTERNALPARAMETERS, TotalInternalParameters)
        BaseLyr.FileUtilities.BinaryWrite(nfile, BFILE_TOTALSHEARPARAMETERS, TotalShearParameters)
        BaseLyr.FileUtilities.BinaryWrite(nfile, BFILE_MODELER3D, Modeler3D)
        '--------------------------------
        If Not ComputationalNode3D Is Nothing AndAlso ComputationalNode3D.Count > 0 Then
            BaseLyr.FileUtilities.BinaryWrite(nfile, BFILE_COMPUTATIONALNODE3D, ComputationalNode3D.Count)
            For Each compNode As Node In ComputationalNode3D
                compNode.Serialize(nfile)
            Next
        End If
        ' Orientation data is written last, inside the bracket, just before it is closed.
        SerializeOrient(nfile)
        BaseLyr.FileUtilities.BDataFileBracketClose(nfile)
    End Sub

    ''' <summary>
    ''' One entry per node: the attached element's WallIndex, or -1 when no element is attached to
    ''' that node.
    ''' </summary>
    Public Function GetElemIndexArray() As Integer()
        Dim coord() As Integer
        ReDim coord(nNodes - 1)
        For T = 0 To nNodes - 1
            If Elem(T) Is Nothing Then
                coord(T) = -1
            Else
                coord(T) = Elem(T).WallIndex
            End If
        Next
        Return coord
    End Function

    ''' <summary>
    ''' Same layout as GetElemIndexArray, but holding the ModelIndex of the attached element's wall,
    ''' or -1.
    ''' </summary>
    Public Function GetWallOfElemIndexArray() As Integer()
        Dim coord() As Integer
        ReDim coord(nNodes - 1)
        For T = 0 To nNodes - 1
            If Elem(T) Is Nothing Then
                coord(T) = -1
            Else
                coord(T) = Elem(T).Wall.ModelIndex
            End If
        Next
        Return coord
    End Function

    ''' <summary>
    ''' Same layout, holding each attached element's Type as an integer, or -1.
    ''' </summary>
    Function GetTypeOfElemIndexArray() As Integer()
        Dim coord() As Integer
        ReDim coord(nNodes - 1)
        For T = 0 To nNodes - 1
            If Elem(T) Is Nothing Then
                coord(T) = -1
            Else
                coord(T) = Elem(T).Type
            End If
        Next
        Return coord
    End Function

#End Region

    '-------------------27-11-2024----------------

    Public Overrides Function GetVertexForSpring(i As Integer) As PointOfElement
        ' A negative i raises a runtime error through the Error statement; any upper bound is left
        ' to Node(i).
        If i < 0 Then
            Error 200
        End If
        ' The spring vertex pairs node i with this frame.
        Return New PointOfElement(Me.Node(i), Me)
    End Function
End Class
