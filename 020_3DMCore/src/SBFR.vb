' Models fibre-reinforced composite strips on a section. SBFR is one rectangular strip centred at
' (x, y): from a curvature and neutral-axis position, or from a uniform strain, it stores the
' strain, gets the stress from an SBFRMat capped at f_fd, reports rupture, and then yields its
' force and moments. SBFRGroup owns strips that share one material, drives them all with the same
' strain field, sums their contributions and draws them. SBFRMat is a tension-only linear material
' whose Sigma sets the Rupture flag the strips read right after. Each type has tagged binary
' serialization; a group writes its strips nested after their count and reads its material back by
' name from the section.
Imports System.Drawing.Drawing2D
Imports System.IO
Imports BaseLyr
Imports BaseLyr.FileUtilities
Imports lang3dm
Imports ThemeManagementUI

Public Class SBFR
    Const BFILE_X As Byte = 1
    Const BFILE_Y As Byte = 2
    Const BFILE_B As Byte = 3
    Const BFILE_H As Byte = 4
    Const BFILE_A As Byte = 5
    Const BFILE_ACTDEF As Byte = 6

    ''' <summary>
    ''' b and h are the drawn rectangle sizes, while A is the area used for forces and moments.
    ''' </summary>
    Public x As Single
    Public y As Single
    Public b As Single
    Public h As Single
    Public A As Single
    Public ActDef As Single     'Predeformazione del calcestruzzo rispetto al composito

    Public fiber As SBFRMat

    ''' <summary>
    ''' Results of the last SetEpsilon call; NormalForce and the moments read Sigma, so a strain
    ''' must be set first.
    ''' </summary>
    Public Epsilon As Single
    Public Sigma As Single
    Public f_fd As Single   'Max Frp tension resistance

    ''' <summary>
    ''' h is derived as A_/larg, so larg must be non-zero. Strips built this way use their own fiber
    ''' through the single-argument SetEpsilon.
    ''' </summary>
    Public Sub New(larg As Single, x_ As Single, y_ As Single, A_ As Single, fb As SBFRMat, f_fd_ As Single)
        x = x_
        y = y_
        fiber = fb
        A = A_
        b = larg
        h = A_ / larg
        f_fd = f_fd_
    End Sub
    Public Sub New()

    End Sub
    Public Sub New(b_ As Single, h_ As Single, x_ As Single, y_ As Single, ActDef_ As Single)
        x = x_
        y = y_
        b = b_
        h = h_
        A = b * h
        ActDef = ActDef_
        ' Single.MaxValue means the stress cap in SetEpsilon never bites for strips built this
        ' way.
        f_fd = Single.MaxValue
    End Sub
    Public Sub Draw(gr As Graphics, brush As Brush)
        Dim xd, yd As Single
        ' x and y are the strip centre, so the rectangle starts half a width left of it and half a
        ' height above it.
        xd = x - b / 2
        yd = y - h / 2
        gr.FillRectangle(brush, xd, yd, b, h)
    End Sub
    Public Function SetCurvatureX(ki As Single, yn As Single, Optional group As SBFRGroup = Nothing, Optional FrMAt As SBFRMat = Nothing) As Boolean
        'Multiplicity
        Dim Epsilon As Single
        ' Strain grows linearly with distance from the neutral axis; for example ki = 0.0001, y =
        ' 100 and yn = 40 give Epsilon = 0.006.
        Epsilon = ki * (y - yn)
        Return SetEpsilon(Epsilon, group, FrMAt)
    End Function
    Public Function SetCurvatureY(ki As Single, xn As Single, Optional group As SBFRGroup = Nothing, Optional FrMAt As SBFRMat = Nothing) As Boolean
        'Multiplicity
        Dim Epsilon As Single
        Epsilon = ki * (x - xn)
        Return SetEpsilon(Epsilon, group, FrMAt)
    End Function
    ''' <summary>
    ''' The stress comes from group.FRMat at Epsilon − ActDef, so ActDef shifts the strain at which
    ''' the composite starts to carry load. With group Nothing a new SBFRGroup is made whose FRMat
    ''' is set only from FrMAt, so FrMAt is then required.
    ''' </summary>
    Public Function SetEpsilon(eps As Single, group As SBFRGroup, Optional FrMAt As SBFRMat = Nothing) As Boolean
        'Multiplicity
        Epsilon = eps
        If group Is Nothing Then group = New SBFRGroup
        If FrMAt IsNot Nothing Then group.FRMat = FrMAt
        Sigma = group.FRMat.Sigma(Epsilon - ActDef)
        If Sigma > f_fd Then Sigma = f_fd
        ' The material's Rupture flag is read right after its Sigma call, which is what set it for
        ' this strain.
        Return (group.FRMat.Rupture)
    End Function
    ''' <summary>
    ''' Single-strip path: uses the fiber given at construction, with no ActDef offset.
    ''' </summary>
    Public Function SetEpsilon(eps As Single) As Boolean
        'Monofibre
        Epsilon = eps
        Sigma = fiber.Sigma(Epsilon)
        If Sigma > f_fd Then Sigma = f_fd
        Return fiber.Rupture
    End Function
    ''' <summary>
    ''' Force and moments use the last Sigma; MomentX takes y as lever arm and MomentY takes x.
    ''' </summary>
    Public Function NormalForce() As Single
        Return A * Sigma
    End Function
    Public Function MomentX() As Single
        Return A * Sigma * y
    End Function
    Public Function MomentY() As Single
        Return A * Sigma * x
    End Function
    'Serialization of a single FibreReinforcing Rebar
    Public Sub Serialize(nfile As FileStream)
        ' Stores geometry and ActDef only; the material link and f_fd are not part of the record.
        BDataFileBracketAdd(nfile)
        BinaryWrite(nfile, BFILE_X, x)
        BinaryWrite(nfile, BFILE_Y, y)
        BinaryWrite(nfile, BFILE_B, b)
        BinaryWrite(nfile, BFILE_H, h)
        BinaryWrite(nfile, BFILE_A, A)
        BinaryWrite(nfile, BFILE_ACTDEF, ActDef)
        BDataFileBracketClose(nfile)
    End Sub
    Public Sub inSerialize(nfile As FileStream, section As SBSection)
        Dim icode As Byte

        ' Same record loop as the other types: fields in any order until the closing bracket,
        ' error 200 on an unknown tag, then one more code read.
        BFileCheckAdd(nfile)
        Do
            icode = BinRead.GetCode(nfile)
            If icode = FileUtilities.BDATAFILE_BRACKET_CLOSE Then Exit Do
            Select Case icode
                Case BFILE_X
                    x = BinRead.GetSingle(nfile)
                Case BFILE_Y
                    y = BinRead.GetSingle(nfile)
                Case BFILE_B
                    b = BinRead.GetSingle(nfile)
                Case BFILE_H
                    h = BinRead.GetSingle(nfile)
                Case BFILE_A
                    A = BinRead.GetSingle(nfile)
                Case BFILE_ACTDEF
                    ActDef = BinRead.GetSingle(nfile)
                Case Else
                    Error 200
            End Select
        Loop
        icode = BinRead.GetCode(nfile)
    End Sub
End Class
Public Class SBFRCollection
    Inherits CollectionBase

    Public Sub Add(SBFR As SBFR)
        List.Add(SBFR)
    End Sub
    ''' <summary>
    ''' Reports an out-of-range index with a localized message box and leaves the list unchanged.
    ''' </summary>
    Public Sub Remove(index As Integer)
        If index > Count - 1 Or index < 0 Then
            ShowMessage.MessageBox(Language.GetFromDictionary("SBFRCollection", "SBFRCollection_Msg001"), "3DMacro", MessageBoxButtons.OK)
        Else
            List.RemoveAt(index)
        End If
    End Sub

    Default Public ReadOnly Property Item(index As Integer) As SBFR
        Get
            Return CType(List.Item(index), SBFR)
        End Get
    End Property
    Public Property SBFRCollection(index As Integer) As SBFR
        Get
            Return CType(List.Item(index), SBFR)
        End Get
        Set(Value As SBFR)
            List.Item(index) = Value
        End Set
    End Property

    ''' <summary>
    ''' Compares by reference and returns −1 when r is absent.
    ''' </summary>
    Public Overloads Function Find(r As SBFR) As Integer
        Dim i As Integer
        For i = 0 To List.Count - 1
            If List(i) Is r Then Return (i)
        Next
        Return (-1)
    End Function
End Class
Public Class SBFRGroup
    Const BFILE_NAME As Byte = 1
    Const BFILE_FRMAT As Byte = 2
    Const BFILE_FRS As Byte = 3

    Public Name As String
    Public FRs As SBFRCollection
    Public FRMat As SBFRMat

    Public x0 As Single
    Public y0 As Single
    Public x1 As Single
    Public y1 As Single
    Public tk As Single

    ''' <summary>
    ''' Both brushes are created once per group; Draw picks one on each call according to Selected.
    ''' </summary>
    Dim brushSelected As Brush
    Dim brushUnselected As Brush
    Dim brush As Brush

    Public Sub New(name_ As String, mat As SBFRMat)
        Name = name_
        FRMat = mat
        FRs = New SBFRCollection
        brushSelected = New SolidBrush(Color.BlueViolet)
        brushUnselected = New SolidBrush(Color.Black)
    End Sub
    Public Sub New(name_ As String, mat As SBFRMat, x0_ As Single, y0_ As Single, x1_ As Single, y1_ As Single, tk_ As Single)
        Name = name_
        FRMat = mat
        FRs = New SBFRCollection
        x0 = x0_
        y0 = y0_
        x1 = x1_
        y1 = y1_
        tk = tk_
        brushSelected = New SolidBrush(Color.BlueViolet)
        brushUnselected = New SolidBrush(Color.Black)
    End Sub
    Sub New()
        FRs = New SBFRCollection
        brushSelected = New SolidBrush(Color.BlueViolet)
        brushUnselected = New SolidBrush(Color.Black)
    End Sub
    Public Sub Draw(gr As Graphics, Selected As Boolean)
        If Selected Then brush = brushSelected Else brush = brushUnselected

        For Each fr As SBFR In FRs
            fr.Draw(gr, brush)
        Next
    End Sub
    ''' <summary>
    ''' Every strip is updated even after one ruptures, so all stresses match the same curvature;
    ''' the result is True if any strip ruptured. Passing Me makes each strip use this group's
    ''' FRMat.
    ''' </summary>
    Public Function SetCurvatureX(ki As Single, yn As Single) As Boolean
        Dim Rupture As Boolean

        Rupture = False
        For Each fr As SBFR In FRs
            If fr.SetCurvatureX(ki, yn, Me, Nothing) Then Rupture = True
        Next
        Return Rupture
    End Function
    Public Function SetCurvatureY(ki As Single, xn As Single) As Boolean
        Dim Rupture As Boolean

        Rupture = False
        For Each fr As SBFR In FRs
            If fr.SetCurvatureY(ki, xn, Me, Nothing) Then Rupture = True
        Next
        Return Rupture
    End Function
    ''' <summary>
    ''' Same as the curvature methods, but every strip receives the one strain eps.
    ''' </summary>
    Public Function SetUniform(eps As Single) As Boolean
        Dim Rupture As Boolean

        Rupture = False
        For Each fr As SBFR In FRs
            If fr.SetEpsilon(eps, Me, Nothing) Then Rupture = True
        Next
        Return Rupture
    End Function
    ''' <summary>
    ''' Sums A·Sigma over the strips as left by the last strain call; an empty group gives 0.
    ''' </summary>
    Public Function NormalForce() As Single
        Dim F As Single
        Dim R As SBFR
        F = 0
        For Each R In FRs
            F = F + R.NormalForce
        Next
        Return F
    End Function
    Public Function MomentX() As Single
        Dim F As Single
        Dim R As SBFR
        F = 0
        For Each R In FRs
            F = F + R.MomentX
        Next
        Return F
    End Function
    Public Function MomentY() As Single
        Dim F As Single
        Dim R As SBFR
        F = 0
        For Each R In FRs
            F = F + R.MomentY
        Next
        Return F
    End Function
    'Serialization of a group of FibreReinforcing Rebars
    Public Sub Serialize(nfile As FileStream)
        ' Writes the name, the material id and the strip count, then each strip as its own
        ' bracketed block, so inSerialize can read the count and then that many strips.
        BDataFileBracketAdd(nfile)
        BinaryWrite(nfile, BFILE_NAME, Name)
        BinaryWrite(nfile, BFILE_FRMAT, FRMat.id)
        BinaryWrite(nfile, BFILE_FRS, FRs.Count)

        For Each fr As SBFR In FRs
            fr.Serialize(nfile)
        Next
        BDataFileBracketClose(nfile)
    End Sub
    Public Sub inSerialize(nfile As FileStream, section As SBSection)
        Dim icode As Byte

        BFileCheckAdd(nfile)
        Do
            icode = BinRead.GetCode(nfile)
            If icode = FileUtilities.BDATAFILE_BRACKET_CLOSE Then Exit Do
            Select Case icode
                Case BFILE_NAME
                    Name = BinRead.GetString(nfile, False)
                Case BFILE_FRMAT
                    ' The material is looked up by id in section.FRMatTypes, so material types
                    ' must already be loaded; a missing one raises error 200.
                    FRMat = section.FRMatTypes.Find(BinRead.GetString(nfile, False))
                    If FRMat Is Nothing Then Error 200
                Case BFILE_FRS
                    Dim ncopy As SBFR
                    ' The count is read once, when the loop bound is evaluated; each new strip is
                    ' added to FRs before its own record is read.
                    For i As Integer = 0 To BinRead.GetInteger(nfile) - 1
                        ncopy = New SBFR
                        FRs.Add(ncopy)
                        ncopy.inSerialize(nfile, section)
                    Next
                    'Otherwise this Is an error
                Case Else
                    Error 200
            End Select
        Loop
        icode = BinRead.GetCode(nfile)
    End Sub
End Class
Public Class SBFRGroupCollection
    Inherits CollectionBase

    Public Sub Add(SBFRGroup As SBFRGroup)
        List.Add(SBFRGroup)
    End Sub
    Public Sub Remove(index As Integer)
        If index > Count - 1 Or index < 0 Then
            ShowMessage.MessageBox(Language.GetFromDictionary("SBFRGroupCollection", "SBFRGroupCollection_Msg001"), "3DMacro", MessageBoxButtons.OK)
        Else
            List.RemoveAt(index)
        End If
    End Sub

    Default Public ReadOnly Property Item(index As Integer) As SBFRGroup
        Get
            Return CType(List.Item(index), SBFRGroup)
        End Get
    End Property
    Public Property SBFRGroupCollection(index As Integer) As SBFRGroup
        Get
            Return CType(List.Item(index), SBFRGroup)
        End Get
        Set(Value As SBFRGroup)
            List.Item(index) = Value
        End Set
    End Property

    Public Overloads Function Find(r As SBFRGroup) As Integer
        Dim i As Integer
        For i = 0 To List.Count - 1
            If List(i) Is r Then Return (i)
        Next
        Return (-1)
    End Function
    ''' <summary>
    ''' Returns the first group whose Name equals n, or Nothing.
    ''' </summary>
    Public Overloads Function Find(n As String) As SBFRGroup
        For Each t As SBFRGroup In Me.List
            If t.Name = n Then
                Find = t : Exit Function
            End If
        Next
        Return Nothing
    End Function
End Class
''' <summary>
''' Tension-only linear material: Sigma is E·Epsilon for Epsilon ≥ 0 and 0 in compression, so E =
''' 200000 with Epsilon = 0.005 gives 1000.
''' </summary>
Public Class SBFRMat
    Inherits SBMaterial
    Const BFILE_ID As Byte = 1
    Const BFILE_E As Byte = 2

    Public fyk As Single
    Public gammaa As Single

    Public fyd As Single
    Public epss As Single
    Public epsyd As Single

    Public Sub New(sec As SBSection)
        Section = sec
        Rupture = False
    End Sub
    Public Sub New(name As String, E_ As Single, sec As SBSection)
        id = name
        E = E_
        Section = sec
        Rupture = False
        post_init_set()
    End Sub
    Private Sub post_init_set()
    End Sub
    Public Overrides Function Sigma(Epsilon As Single) As Single
        ' Rupture is reset on every call and raised when the strain exceeds epss in either
        ' direction.
        Rupture = False
        If Epsilon > epss Then Rupture = True
        If Epsilon < -epss Then Rupture = True

        If Epsilon < 0 Then Return 0
        Return E * Epsilon
    End Function

    Public Sub New(sec As SBSection, s As FiberMaterial)
        Section = sec
        Rupture = False
        id = s.Name
        E = s.E
        fyk = s.fy
        ' epss, the rupture strain that Sigma checks, is taken from epsu; epsyd = fyk/E.
        epss = s.epsu
        epsyd = fyk / E
    End Sub

    Public Sub Serialize(nfile As FileStream)
        BDataFileBracketAdd(nfile)
        ' Only id and E are stored.
        BinaryWrite(nfile, BFILE_ID, id)
        BinaryWrite(nfile, BFILE_E, E)
        BDataFileBracketClose(nfile)
    End Sub
    Public Sub inSerialize(nfile As FileStream)
        Dim icode As Byte

        BFileCheckAdd(nfile)
        Do
            icode = BinRead.GetCode(nfile)
            If icode = FileUtilities.BDATAFILE_BRACKET_CLOSE Then Exit Do
            Select Case icode
                Case BFILE_ID
                    id = BinRead.GetString(nfile, False)
                Case BFILE_E
                    E = BinRead.GetSingle(nfile)
                Case Else
                    Error 200
            End Select
        Loop
        icode = BinRead.GetCode(nfile)
        post_init_set()
    End Sub
End Class
