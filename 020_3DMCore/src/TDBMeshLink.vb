' A mesh link is a segment between two points. It is drawn on the parent canvas, written to and
' read from a tagged binary stream, and used to find the mesh regions its endpoints fall in. Draw
' picks pen and brush from the parent according to state. Serialize writes one tagged value per
' field inside a bracket, and inSerialize reads tags until the closing bracket. FindLinkedPanels
' and FindGeometryRegion walk the parent's regions to relate the link to the geometry. A companion
' collection holds links, and its removal ignores items that are absent.
Imports System.Drawing
Imports System.IO
Imports Sirio.Geometry
Imports TDBCore
Imports BaseLyr
Imports ThemeManagementUI
Imports lang3dm
Imports Res3dm
Imports Sirio.Svg

Public Class TDBMeshLink
    Inherits TDBObjectLine

    ''' <summary>
    ''' Tag bytes that precede each field in the stream; Serialize and inSerialize must agree on
    ''' them.
    ''' </summary>
    Private Const BFILE_POINT0_X As Byte = &H1
    Private Const BFILE_POINT0_Y As Byte = &H2
    Private Const BFILE_POINT1_X As Byte = &H3
    Private Const BFILE_POINT1_Y As Byte = &H4
    Private Const BFILE_HIDDEN As Byte = &H5
    Private Const BFILE_ASSOCIATEDOBJECTID As Byte = &H6
    Private Const BFILE_ASSOCIATEDOBJECTS As Byte = &H7

    Public Hidden As Boolean
    'Usato nel mesh checking
    Public ErrorState As Boolean = False

    Sub New(ByVal parent_ As TDB, ByVal x0 As Single, ByVal y0 As Single, ByVal x1 As Single, ByVal y1 As Single)

        MyBase.New(parent_, x0, y0, x1, y1)
    End Sub

    Sub New(ByVal model_ As Model)

        MyBase.New(model_)
    End Sub

    Public Overrides Function Type() As TDBObject.TDBObjectType

        Return TDBObject.TDBObjectType.MeshLink
    End Function

    Sub Draw(ByVal gr As Graphics, Optional par As TDB = Nothing)
        ' Disegna la linea di mesh
        Dim d As Boolean
        d = True ' definire come opzione
        If model Is Nothing Then Exit Sub
        If Not par Is Nothing Then Parent = par
        Try
            ' Because d is fixed to True, hidden links are never drawn.
            If Hidden And d Then Exit Sub
            ' Endpoint marker diameter; a highlighted link first gets a larger underlay 1.5 times
            ' this (15), then the normal rendering is drawn on top.
            Const oo As Single = 10
            If Highlighted Then
                Adopt(Parent.MeshLinkHighlightedPen, Parent.MeshLinkHighlightedPenRW, False, -1.0F)
                Adopt(Parent.MeshLinkHighlightedBrush)
                gr.DrawLine(Pen, p0.x, p0.y, p1.x, p1.y)
                gr.FillEllipse(Brush, CSng(p0.x - oo / 2 * 1.5), CSng(p0.y - oo / 2 * 1.5), CSng(oo * 1.5), CSng(oo * 1.5))
                gr.FillEllipse(Brush, CSng(p1.x - oo / 2 * 1.5), CSng(p1.y - oo / 2 * 1.5), CSng(oo * 1.5), CSng(oo * 1.5))
            End If

            ' Selected state wins over error state, which wins over the normal look.
            If Selected Then
                Adopt(Parent.MeshLinkSelectedPen, Parent.MeshLinkSelectedPenRW, False, -1.0F)
                Adopt(Parent.MeshLinkSelectedBrush)
            ElseIf ErrorState Then
                Adopt(Parent.MeshLinkErrorPen, Parent.MeshLinkErrorPenRW, False, -1.0F)
                Adopt(Parent.MeshLinkErrorBrush)
            Else
                Adopt(Parent.MeshLinkNormalPen, Parent.MeshLinkNormalPenRW, False, -1.0F)
                Adopt(Parent.MeshLinkNormalBrush)
            End If
            gr.DrawLine(Pen, p0.x, p0.y, p1.x, p1.y)
            gr.FillEllipse(Brush, p0.x - oo / 2, p0.y - oo / 2, oo, oo)
            gr.FillEllipse(Brush, p1.x - oo / 2, p1.y - oo / 2, oo, oo)
        Catch ex As Exception
            ' Any drawing exception is logged here and never leaves Draw.
            Logger.Log(ex)
        End Try
    End Sub

#Region "Serialization"

    Public Sub Serialize(ByVal nfile As FileStream, binary As Boolean)

        Dim x0, x1 As Single
        Dim y0, y1 As Single

        ' The bracket opened here is closed at the end; inSerialize returns when it reads the
        ' close code.
        FileUtilities.BDataFileBracketAdd(nfile)
        x0 = p0.x
        FileUtilities.BinaryWrite(nfile, BFILE_POINT0_X, x0)
        y0 = p0.y
        FileUtilities.BinaryWrite(nfile, BFILE_POINT0_Y, y0)
        x1 = p1.x
        FileUtilities.BinaryWrite(nfile, BFILE_POINT1_X, x1)
        y1 = p1.y
        FileUtilities.BinaryWrite(nfile, BFILE_POINT1_Y, y1)

        FileUtilities.BinaryWrite(nfile, BFILE_HIDDEN, Hidden)

        Me.SerializeAssociatedReferences(nfile, BFILE_ASSOCIATEDOBJECTID, BFILE_ASSOCIATEDOBJECTS)

        FileUtilities.BDataFileBracketClose(nfile)
    End Sub

    Public Sub inSerialize(ByVal nfile As FileStream)

        FileUtilities.BFileCheckAdd(nfile)
        Dim code As Byte
        ' These locals shadow the p0 and p1 fields and hold the X value until the matching Y tag
        ' arrives, so X must come before Y in the stream, as Serialize writes it.
        Dim p0 As Single
        Dim p1 As Single
        Do
            code = BinRead.GetCode(nfile)

            Select Case code

                Case BFILE_POINT0_X
                    p0 = BinRead.GetSingle(nfile)
                Case BFILE_POINT0_Y
                    Dim pp1 As Single = BinRead.GetSingle(nfile)
                    Me.p0 = New TDBPoint(p0, pp1)
                Case BFILE_POINT1_X
                    p1 = BinRead.GetSingle(nfile)
                Case BFILE_POINT1_Y
                    Dim pp1 As Single = BinRead.GetSingle(nfile)
                    Me.p1 = New TDBPoint(p1, pp1)
                Case BFILE_HIDDEN
                    Hidden = BinRead.GetBoolean(nfile)


                Case FileUtilities.BDATAFILE_BRACKET_CLOSE
                    ' One more code is consumed after the close marker before returning.
                    BinRead.GetCode(nfile)
                    Exit Sub
                Case Else
                    ' Unknown tags are first offered to the associated-reference reader; a tag it
                    ' does not handle raises runtime error 200.
                    If Me.inSerializeAssociatedReferences(nfile, code, BFILE_ASSOCIATEDOBJECTID, BFILE_ASSOCIATEDOBJECTS) Then Continue Do

                    Error 200
            End Select
        Loop

    End Sub
#End Region

    ''' <summary>
    ''' Returns True once both endpoints are found inside meshes of one geometry region, with mesh1
    ''' for the first hit and mesh2 for the second; both can be the same mesh if it contains both
    ''' points.
    ''' </summary>
    Function FindLinkedPanels(ByRef mesh1 As TDBMeshRegion, ByRef mesh2 As TDBMeshRegion) As Boolean

        ' f0 and f1 persist across geometry regions, so endpoints lying in meshes of different
        ' regions end with a False result.
        Dim f0, f1 As Boolean
        With CObj(Parent)
            f0 = False
            f1 = False
            'Cerca i panel cui la mesh appartiene, trovando quali panel .ot. uguali a mesh
            If Parent Is Nothing Then Return False
            For Each r As TDBGeometryRegion In .Regions
                'Reset punterellos
                mesh1 = Nothing
                ' Cleared for each geometry region, so a pair is only reported from a single
                ' region's meshes.
                mesh2 = Nothing
                For Each m As TDBMeshRegion In r.Mesh
                    'f0, f1 per non ricercare dove già visto
                    If Not f0 AndAlso m.IsInterior(p0) Then
                        f0 = True
                        If mesh1 Is Nothing Then
                            mesh1 = m
                        ElseIf mesh2 Is Nothing Then
                            mesh2 = m
                            Return True 'Trovati!
                        End If
                    End If
                    If Not f1 AndAlso m.IsInterior(p1) Then
                        f1 = True
                        If mesh1 Is Nothing Then
                            mesh1 = m
                        ElseIf mesh2 Is Nothing Then
                            mesh2 = m
                            Return True 'Trovati!
                        End If
                    End If
                    If f0 And f1 Then Return False
                Next
            Next

        End With
        Return False
    End Function

    ''' <summary>
    ''' Returns the first region containing p0 only if it also contains p1; otherwise the search
    ''' stops with Nothing rather than trying later regions.
    ''' </summary>
    Function FindGeometryRegion() As TDBGeometryRegion

        With CObj(Parent)

            For Each r As TDBGeometryRegion In .Regions
                If r.IsInterior(p0) Then
                    If r.IsInterior(p1) Then
                        Return r
                    Else
                        Return Nothing
                    End If
                End If
            Next

        End With
        Return Nothing
    End Function


    Public Function GetUndoInfo(PreFilteringContext As BaseMain.PreFilterContextEnum) As String
        ' Returns the same label whatever the context.
        Return "Cerotto"
    End Function


End Class

Public Class TDBMeshLinkCollection
    Inherits TDBObjectLineCollection

    Public Sub Add(ByVal TDBMeshLink As TDBMeshLink)
        List.Add(TDBMeshLink)
    End Sub

    Default Public Property TDBMeshLinkCollection(ByVal index As Integer) As TDBMeshLink
        Get
            Return List.Item(index)
        End Get
        Set(ByVal Value As TDBMeshLink)
            List.Item(index) = Value
        End Set
    End Property

    Function Contains(ByRef e As Object) As Boolean

        Return List.Contains(e)
    End Function

    ''' <summary>
    ''' Removes only the first matching occurrence and does nothing when e is not in the list.
    ''' </summary>
    Sub RemoveObject(ByVal e As Object)
        ' Rimuove e dalla collezione

        If List.Contains(e) Then
            List.Remove(e)
        End If
    End Sub
End Class
