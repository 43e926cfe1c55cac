''' <summary>
''' Represents a coordinate frame, given by an origin and three axis vectors expressed in its
''' Parent's frame (or in global space when Parent is Nothing), and converts points and
''' displacements between frames. Point conversions add or remove Origin, while the Disp conversions
''' use the axes alone. Going up, the ToGlobal methods recurse through Parent; going down, the
''' FromGlobal methods collect the chain to the root and apply each frame's FromParent step from the
''' root downward. MakeParent re-expresses the frame under a new parent without moving it in global
''' space. Serialize and inSerialize write and read the frame as tagged binary fields, storing the
''' parent only by its collection, spec and index identifiers.
''' </summary>
Public Class ReferenceSystem
    ''' <summary>
    ''' Tag codes written before each field in the binary stream, and inSerialize dispatches on
    ''' them, so a value must stay unchanged for existing files to keep loading. The GRID codes are
    ''' never written by Serialize and are only skipped when reading.
    ''' </summary>
    Private Const BFILE_ORIGIN As Byte = 1
    Private Const BFILE_DIRX As Byte = 2
    Private Const BFILE_DIRY As Byte = 3
    Private Const BFILE_DIRZ As Byte = 4
    Private Const BFILE_GRIDX As Byte = 5
    Private Const BFILE_GRIDY As Byte = 6
    Private Const BFILE_GRIDMAXX As Byte = 7
    Private Const BFILE_GRIDMINX As Byte = 8
    Private Const BFILE_GRIDMAXY As Byte = 9
    Private Const BFILE_GRIDMINY As Byte = 10
    Private Const BFILE_PARENT As Byte = 11
    Private Const BFILE_INDEX As Byte = 12
    Private Const BFILE_COLLECTION As Byte = 13
    Private Const BFILE_COLLECTIONSPEC As Byte = 14
    Private Const BFILE_NAME As Byte = 15

    Public Const AxesLen As Single = 100
    Public Const AxesRadius As Single = 5
    Public Const AxesHeight As Single = 20

    Public Name As String

    Public model As Model

    ''' <summary>
    ''' Collection, CollectionSpec and Index together identify this frame for SerializeId, and
    ''' inSerializeId resolves the same triple back to an instance through model.Finder.
    ''' </summary>
    Public Collection As Model.RSCollectionType
    Public CollectionSpec As Integer
    Public Index As Integer

    ''' <summary>
    ''' Nothing makes this a root frame whose Origin and axes are global. The Parent chain must end
    ''' in Nothing, since the global conversions walk or recurse up it until they reach that.
    ''' </summary>
    Public Parent As ReferenceSystem
    ''' <summary>
    ''' Origin and the three axes are expressed in Parent's coordinates, or in global coordinates
    ''' for a root; the defaults give a frame identical to its parent.
    ''' </summary>
    Public Origin As New BaseLyr.Vector3F(0, 0, 0)

    Public DirX As New BaseLyr.Vector3F(1, 0, 0)
    Public DirY As New BaseLyr.Vector3F(0, 1, 0)
    Public DirZ As New BaseLyr.Vector3F(0, 0, 1)

    ''' <summary>
    ''' Leaves Origin at zero and the axes at the unit vectors, so every conversion returns its
    ''' input until Sett or MakeParent changes them.
    ''' </summary>
    Sub New(ByVal n As String, ByVal m As Model,
            ByVal coll As Model.RSCollectionType, ByVal collSpec As Integer, ByVal idx As Integer,
            Optional ByVal par As ReferenceSystem = Nothing)
        Name = n
        model = m
        Collection = coll
        CollectionSpec = collSpec
        Index = idx
        Parent = par
    End Sub

    Sub New(ByVal n As String, ByVal m As Model,
            ByVal coll As Model.RSCollectionType, ByVal collSpec As Integer, ByVal idx As Integer,
            ByVal o As BaseLyr.Vector3F, ByVal x As BaseLyr.Vector3F, ByVal y As BaseLyr.Vector3F,
            Optional ByVal par As ReferenceSystem = Nothing)
        Name = n
        model = m
        Collection = coll
        CollectionSpec = collSpec
        Index = idx
        Parent = par
        ' Sett runs after Parent is assigned, and its par argument is left as Nothing, which Sett
        ' treats as keeping the current Parent.
        Sett(o, x, y)
    End Sub

    Sub Sett(ByVal o As BaseLyr.Vector3F, ByVal x As BaseLyr.Vector3F, ByVal y As BaseLyr.Vector3F,
             Optional ByVal par As ReferenceSystem = Nothing)
        ' Origin, DirX and DirY take the argument values through Equal rather than being replaced
        ' by the argument objects.
        Origin.Equal(o)

        DirX.Equal(x)
        DirY.Equal(y)
        ' Only the lengths are normalized here, and DirY is not made perpendicular to DirX. The
        ' axes can therefore be skewed, a case ConvertFromParent handles and ConvertInParent does
        ' not.
        DirX.Normalize()
        DirY.Normalize()
        DirZ = BaseLyr.UtilBase.RightHandTriad(DirX, DirY)

        ' A Nothing par keeps the existing Parent, so Sett cannot detach a frame; MakeParent does
        ' that.
        If Not par Is Nothing Then Parent = par
    End Sub

    ''' <summary>
    ''' Solves par − Origin = xx·DirX + yy·DirY + zz·DirZ by Cramer's rule, so it inverts
    ''' ConvertToParent even for skewed axes. Each denominator is the determinant of the three axes;
    ''' the yy one has the sign flipped in both numerator and denominator. Example: with Origin
    ''' (10,0,0), DirX (0,1,0), DirY (−1,0,0), DirZ (0,0,1), the point par (10,2,0) gives (2,0,0).
    ''' Coplanar axes make the determinant zero, and the Single division then yields infinities or
    ''' NaN.
    ''' </summary>
    Function ConvertFromParent(ByVal par As BaseLyr.Vector3F) As BaseLyr.Vector3F
        Dim xx As Single =
            (-DirY.z * DirZ.y * (par.x - Origin.x) + DirY.y * DirZ.z * (par.x - Origin.x) +
             DirY.z * DirZ.x * (par.y - Origin.y) - DirY.x * DirZ.z * (par.y - Origin.y) -
             DirY.y * DirZ.x * (par.z - Origin.z) + DirY.x * DirZ.y * (par.z - Origin.z)) /
            (-DirX.z * DirY.y * DirZ.x + DirX.y * DirY.z * DirZ.x +
             DirX.z * DirY.x * DirZ.y - DirX.x * DirY.z * DirZ.y -
             DirX.y * DirY.x * DirZ.z + DirX.x * DirY.y * DirZ.z)
        Dim yy As Single =
            (-DirX.z * DirZ.y * (par.x - Origin.x) + DirX.y * DirZ.z * (par.x - Origin.x) +
             DirX.z * DirZ.x * (par.y - Origin.y) - DirX.x * DirZ.z * (par.y - Origin.y) -
             DirX.y * DirZ.x * (par.z - Origin.z) + DirX.x * DirZ.y * (par.z - Origin.z)) /
            (DirX.z * DirY.y * DirZ.x - DirX.y * DirY.z * DirZ.x -
             DirX.z * DirY.x * DirZ.y + DirX.x * DirY.z * DirZ.y +
             DirX.y * DirY.x * DirZ.z - DirX.x * DirY.y * DirZ.z)
        Dim zz As Single =
            (-DirX.z * DirY.y * (par.x - Origin.x) + DirX.y * DirY.z * (par.x - Origin.x) +
             DirX.z * DirY.x * (par.y - Origin.y) - DirX.x * DirY.z * (par.y - Origin.y) -
             DirX.y * DirY.x * (par.z - Origin.z) + DirX.x * DirY.y * (par.z - Origin.z)) /
            (-DirX.z * DirY.y * DirZ.x + DirX.y * DirY.z * DirZ.x +
             DirX.z * DirY.x * DirZ.y - DirX.x * DirY.z * DirZ.y -
             DirX.y * DirY.x * DirZ.z + DirX.x * DirY.y * DirZ.z)
        'parent-local
        ConvertFromParent = New BaseLyr.Vector3F(xx, yy, zz)
    End Function

    ''' <summary>
    ''' Maps local coordinates to the parent frame as Origin + x·DirX + y·DirY + z·DirZ. With the
    ''' example frame of ConvertFromParent, (2,0,0) goes to (10,2,0).
    ''' </summary>
    Function ConvertToParent(ByVal local As BaseLyr.Vector3F) As BaseLyr.Vector3F

        Dim xx As Single = Origin.x + DirX.x * local.x + DirY.x * local.y + DirZ.x * local.z
        Dim yy As Single = Origin.y + DirX.y * local.x + DirY.y * local.y + DirZ.y * local.z
        Dim zz As Single = Origin.z + DirX.z * local.x + DirY.z * local.y + DirZ.z * local.z
        'parent+local
        ConvertToParent = New BaseLyr.Vector3F(xx, yy, zz)

    End Function

    ''' <summary>
    ''' Subtracts Origin and then projects onto each axis with dot products, which agrees with
    ''' ConvertFromParent only when the three axes are orthonormal. The Origin subtraction writes
    ''' into globali before the projections read it.
    ''' </summary>
    Function ConvertInParent(ByVal globali As BaseLyr.Vector3F) As BaseLyr.Vector3F
        Dim xx, yy, zz As Single
        globali.x -= Origin.x
        globali.y -= Origin.y
        globali.z -= Origin.z
        xx = DirX.x * globali.x + DirX.y * globali.y + DirX.z * globali.z
        yy = DirY.x * globali.x + DirY.y * globali.y + DirY.z * globali.z
        zz = DirZ.x * globali.x + DirZ.y * globali.y + DirZ.z * globali.z
        ConvertInParent = New BaseLyr.Vector3F(xx, yy, zz)
    End Function

    ''' <summary>
    ''' Gathers this frame and its ancestors into rss, leaving i at the index of the root, then
    ''' applies ConvertFromParent from the root down to this frame. For a chain C → B → A, rss is
    ''' [C, B, A] and i is 2, so A, B and C are applied in that order. Each step needs coordinates
    ''' already expressed in the frame just above it.
    ''' </summary>
    Function ConvertFromGlobal(ByVal [global] As BaseLyr.Vector3F) As BaseLyr.Vector3F
        If Not Parent Is Nothing Then
            Dim rss As New List(Of ReferenceSystem)
            Dim i As Integer = 0
            Dim s As Integer

            rss.Add(Me)
            While Not rss(i).Parent Is Nothing
                i += 1
                rss.Add(rss(i - 1).Parent)
            End While
            ' global1 carries the running result, and each step's output replaces it through
            ' Assign.
            Dim global1 As New BaseLyr.Vector3F([global])

            For s = i To 0 Step -1
                'global/local to convert from, parent/global
                global1.Assign(rss(s).ConvertFromParent(global1))
            Next s
            rss.Clear()
            Return global1
        Else
            ' A root frame's parent coordinates are global coordinates, so one step suffices.
            Return ConvertFromParent([global])
        End If
    End Function

    ''' <summary>
    ''' Recurses upward: each frame maps the point into its parent, and the root's output is global.
    ''' </summary>
    Function ConvertToGlobal(ByVal local As BaseLyr.Vector3F) As BaseLyr.Vector3F
        If Parent Is Nothing Then
            Return ConvertToParent(local)
        Else
            Return Parent.ConvertToGlobal(ConvertToParent(local))
        End If
    End Function

    ''' <summary>
    ''' Same Cramer's-rule solve as ConvertFromParent but without subtracting Origin, because
    ''' displacements and directions do not depend on where the frame is placed.
    ''' </summary>
    Function ConvertDispFromParent(ByVal par As BaseLyr.Vector3F) As BaseLyr.Vector3F
        Dim xx As Single =
            (-DirY.z * DirZ.y * par.x + DirY.y * DirZ.z * par.x +
             DirY.z * DirZ.x * par.y - DirY.x * DirZ.z * par.y -
             DirY.y * DirZ.x * par.z + DirY.x * DirZ.y * par.z) /
            (-DirX.z * DirY.y * DirZ.x + DirX.y * DirY.z * DirZ.x +
             DirX.z * DirY.x * DirZ.y - DirX.x * DirY.z * DirZ.y -
             DirX.y * DirY.x * DirZ.z + DirX.x * DirY.y * DirZ.z)
        Dim yy As Single =
            (-DirX.z * DirZ.y * par.x + DirX.y * DirZ.z * par.x +
             DirX.z * DirZ.x * par.y - DirX.x * DirZ.z * par.y -
             DirX.y * DirZ.x * par.z + DirX.x * DirZ.y * par.z) /
            (DirX.z * DirY.y * DirZ.x - DirX.y * DirY.z * DirZ.x -
             DirX.z * DirY.x * DirZ.y + DirX.x * DirY.z * DirZ.y +
             DirX.y * DirY.x * DirZ.z - DirX.x * DirY.y * DirZ.z)
        Dim zz As Single =
            (-DirX.z * DirY.y * par.x + DirX.y * DirY.z * par.x +
             DirX.z * DirY.x * par.y - DirX.x * DirY.z * par.y -
             DirX.y * DirY.x * par.z + DirX.x * DirY.y * par.z) /
            (-DirX.z * DirY.y * DirZ.x + DirX.y * DirY.z * DirZ.x +
             DirX.z * DirY.x * DirZ.y - DirX.x * DirY.z * DirZ.y -
             DirX.y * DirY.x * DirZ.z + DirX.x * DirY.y * DirZ.z)
        ConvertDispFromParent = New BaseLyr.Vector3F(xx, yy, zz)
    End Function

    ''' <summary>
    ''' Linear part of ConvertToParent: the combination of axes without adding Origin.
    ''' </summary>
    Function ConvertDispToParent(ByVal local As BaseLyr.Vector3F) As BaseLyr.Vector3F

        Dim xx As Single = DirX.x * local.x + DirY.x * local.y + DirZ.x * local.z
        Dim yy As Single = DirX.y * local.x + DirY.y * local.y + DirZ.y * local.z
        Dim zz As Single = DirX.z * local.x + DirY.z * local.y + DirZ.z * local.z
        ConvertDispToParent = New BaseLyr.Vector3F(xx, yy, zz)

    End Function

    Function ConvertDispToGlobal(ByVal local As BaseLyr.Vector3F) As BaseLyr.Vector3F
        If Parent Is Nothing Then
            Return ConvertDispToParent(local)
        Else
            Return Parent.ConvertDispToGlobal(ConvertDispToParent(local))
        End If
    End Function

    ''' <summary>
    ''' Mirror of ConvertFromGlobal for displacements, applying ConvertDispFromParent from the root
    ''' down to this frame.
    ''' </summary>
    Function ConvertDispFromGlobal(ByVal [global] As BaseLyr.Vector3F) As BaseLyr.Vector3F
        If Parent Is Nothing Then
            Return ConvertDispFromParent([global])
        Else
            Dim rss As New List(Of ReferenceSystem)
            Dim i As Integer = 0
            Dim s As Integer

            rss.Add(Me)
            While Not rss(i).Parent Is Nothing
                i += 1
                rss.Add(rss(i - 1).Parent)
            End While

            Dim global1 As New BaseLyr.Vector3F([global])

            For s = i To 0 Step -1
                'global/local to convert from, parent/global
                global1.Assign(rss(s).ConvertDispFromParent(global1))
            Next s
            rss.Clear()

            Return global1
        End If
    End Function

    ''' <summary>
    ''' Direction of this frame's local x axis in global coordinates, found through the displacement
    ''' chain so that no origin is added; GlobalY and GlobalZ do the same for the other axes.
    ''' </summary>
    Function GlobalX() As BaseLyr.Vector3F
        Return ConvertDispToGlobal(New BaseLyr.Vector3F(1, 0, 0))
    End Function

    Function GlobalY() As BaseLyr.Vector3F
        Return ConvertDispToGlobal(New BaseLyr.Vector3F(0, 1, 0))
    End Function

    Function GlobalZ() As BaseLyr.Vector3F
        Return ConvertDispToGlobal(New BaseLyr.Vector3F(0, 0, 1))
    End Function

    ''' <summary>
    ''' Global position of the local point (0,0,0), found by the point conversion so that every
    ''' ancestor's Origin is included.
    ''' </summary>
    Function GlobalOrigin() As BaseLyr.Vector3F
        Return ConvertToGlobal(New BaseLyr.Vector3F(0, 0, 0))
    End Function

    ''' <summary>
    ''' Both branches give DirX's components, because with a parent ConvertDispToParent evaluates
    ''' 1·DirX + 0·DirY + 0·DirZ. ParentY and ParentZ behave the same way.
    ''' </summary>
    Function ParentX() As BaseLyr.Vector3F
        If Parent Is Nothing Then Return New BaseLyr.Vector3F(DirX)
        Return ConvertDispToParent(New BaseLyr.Vector3F(1, 0, 0))
    End Function

    Function ParentY() As BaseLyr.Vector3F
        If Parent Is Nothing Then Return New BaseLyr.Vector3F(DirY)
        Return ConvertDispToParent(New BaseLyr.Vector3F(0, 1, 0))
    End Function

    Function ParentZ() As BaseLyr.Vector3F
        If Parent Is Nothing Then Return New BaseLyr.Vector3F(DirZ)
        Return ConvertDispToParent(New BaseLyr.Vector3F(0, 0, 1))
    End Function

    ''' <summary>
    ''' Moves the frame under p while keeping its global placement. Unless CurrentlyGlobal says the
    ''' fields already hold global values, Origin and the axes are first taken to global space
    ''' through the current Parent. They are then expressed in p's frame, or left global when p is
    ''' Nothing.
    ''' </summary>
    Sub MakeParent(ByVal p As ReferenceSystem, Optional ByVal CurrentlyGlobal As Boolean = False)
        If Not CurrentlyGlobal Then
            If Parent IsNot Nothing Then
                ' All four values are computed before any Assign. A root frame skips this step
                ' since its fields are already global.
                Dim NewOrigin As New BaseLyr.Vector3F(Parent.ConvertToGlobal(Origin))
                Dim NewDirX As New BaseLyr.Vector3F(Parent.ConvertDispToGlobal(DirX))
                Dim NewDirY As New BaseLyr.Vector3F(Parent.ConvertDispToGlobal(DirY))
                Dim NewDirZ As New BaseLyr.Vector3F(Parent.ConvertDispToGlobal(DirZ))
                Origin.Assign(NewOrigin)
                DirX.Assign(NewDirX)
                DirY.Assign(NewDirY)
                DirZ.Assign(NewDirZ)
            End If
        End If

        If p Is Nothing Then
            Parent = Nothing
        Else
            ' Origin uses the point conversion and the axes use the displacement conversion, so
            ' p's origin offsets are applied only to the position. DirZ is converted as stored
            ' rather than rebuilt from DirX and DirY as Sett does.
            Dim NewOrigin As New BaseLyr.Vector3F(p.ConvertFromGlobal(Origin))
            Dim NewDirX As New BaseLyr.Vector3F(p.ConvertDispFromGlobal(DirX))
            Dim NewDirY As New BaseLyr.Vector3F(p.ConvertDispFromGlobal(DirY))
            Dim NewDirZ As New BaseLyr.Vector3F(p.ConvertDispFromGlobal(DirZ))
            Origin.Assign(NewOrigin)
            DirX.Assign(NewDirX)
            DirY.Assign(NewDirY)
            DirZ.Assign(NewDirZ)
            Parent = p
        End If
    End Sub

    ''' <summary>
    ''' Writes a bracketed block of tagged fields: name, origin, the three axes and a parent flag.
    ''' The flag is −1 when there is no parent; otherwise it is 0, followed by a nested SerializeId
    ''' block. Only the parent's identifiers are stored, so reading it back depends on the model
    ''' being able to find that frame.
    ''' </summary>
    Sub Serialize(ByVal nfile As IO.FileStream)
        BaseLyr.FileUtilities.BDataFileBracketAdd(nfile)
        BaseLyr.FileUtilities.BinaryWrite(nfile, BFILE_NAME, Name)

        BaseLyr.FileUtilities.BinaryWrite(nfile, BFILE_ORIGIN, Origin)

        BaseLyr.FileUtilities.BinaryWrite(nfile, BFILE_DIRX, DirX)
        BaseLyr.FileUtilities.BinaryWrite(nfile, BFILE_DIRY, DirY)
        BaseLyr.FileUtilities.BinaryWrite(nfile, BFILE_DIRZ, DirZ)

        If Parent Is Nothing Then
            BaseLyr.FileUtilities.BinaryWrite(nfile, BFILE_PARENT, -1)
        Else
            BaseLyr.FileUtilities.BinaryWrite(nfile, BFILE_PARENT, 0)
            Parent.SerializeId(nfile)
        End If

        BaseLyr.FileUtilities.BDataFileBracketClose(nfile)
    End Sub

    ''' <summary>
    ''' Identifier block holding Collection (written as an Integer), CollectionSpec and Index, read
    ''' back by inSerializeId.
    ''' </summary>
    Sub SerializeId(ByVal nfile As IO.FileStream)
        BaseLyr.FileUtilities.BDataFileBracketAdd(nfile)
        BaseLyr.FileUtilities.BinaryWrite(nfile, BFILE_COLLECTION, CInt(Collection))
        BaseLyr.FileUtilities.BinaryWrite(nfile, BFILE_COLLECTIONSPEC, CollectionSpec)
        BaseLyr.FileUtilities.BinaryWrite(nfile, BFILE_INDEX, Index)
        BaseLyr.FileUtilities.BDataFileBracketClose(nfile)
    End Sub

    ''' <summary>
    ''' Reads tagged fields in any order until the bracket-close code, filling the fields in place,
    ''' and reads one more code after the close before returning. Grid tags have their Single value
    ''' read and dropped, and an unknown tag raises error 200.
    ''' </summary>
    Sub inSerialize(ByVal nfile As IO.FileStream)
        Dim s As Integer
        BaseLyr.FileUtilities.BFileCheckAdd(nfile)
next1:
        s = BaseLyr.BinRead.GetCode(nfile)
        Select Case s
            Case BFILE_NAME
                Name = BaseLyr.BinRead.GetString(nfile, False)
            Case BFILE_ORIGIN
                Origin.ReadFromFile(nfile)
            Case BFILE_DIRX
                DirX.ReadFromFile(nfile)
            Case BFILE_DIRY
                DirY.ReadFromFile(nfile)
            Case BFILE_DIRZ
                DirZ.ReadFromFile(nfile)
            Case BFILE_GRIDX
                BaseLyr.BinRead.GetSingle(nfile)
            Case BFILE_GRIDY
                BaseLyr.BinRead.GetSingle(nfile)
            Case BFILE_GRIDMAXX
                BaseLyr.BinRead.GetSingle(nfile)
            Case BFILE_GRIDMINX
                BaseLyr.BinRead.GetSingle(nfile)
            Case BFILE_GRIDMAXY
                BaseLyr.BinRead.GetSingle(nfile)
            Case BFILE_GRIDMINY
                BaseLyr.BinRead.GetSingle(nfile)
            Case BFILE_PARENT
                ' A negative flag means no parent. Any other value is followed by the nested
                ' identifier block that SerializeId wrote.
                If BaseLyr.BinRead.GetInteger(nfile) < 0 Then
                    Parent = Nothing
                Else
                    BaseLyr.FileUtilities.BFileCheckAdd(nfile)
                    Parent = inSerializeId(nfile)
                End If
            Case BaseLyr.FileUtilities.BDATAFILE_BRACKET_CLOSE
                BaseLyr.BinRead.GetCode(nfile)
                Exit Sub
            Case Else
                Error 200
        End Select
        GoTo next1
    End Sub

    ''' <summary>
    ''' Collects the identifier triple until the close code, then resolves it through model.Finder,
    ''' so model must be set and the referenced frame must already be findable there. A tag missing
    ''' from the block leaves its value at 0.
    ''' </summary>
    Function inSerializeId(ByVal nfile As IO.FileStream) As ReferenceSystem
        Dim s As Integer
        Dim coll As Model.RSCollectionType
        Dim collspec As Integer
        Dim idx As Integer
next1:
        s = BaseLyr.BinRead.GetCode(nfile)

        Select Case s
            Case BaseLyr.FileUtilities.BDATAFILE_BRACKET_CLOSE
                BaseLyr.BinRead.GetCode(nfile)
                inSerializeId = model.Finder.FindReferenceSystem(coll, collspec, idx)
                Exit Function
            Case BFILE_INDEX
                idx = BaseLyr.BinRead.GetInteger(nfile)
            Case BFILE_COLLECTION
                ' The Integer read is converted implicitly to the enumeration type.
                coll = BaseLyr.BinRead.GetInteger(nfile)
            Case BFILE_COLLECTIONSPEC
                collspec = BaseLyr.BinRead.GetInteger(nfile)
            Case Else
                Error 200
        End Select

        GoTo next1
    End Function
End Class
