' A single reinforcing bar at (x, y) with diameter phi and area A, tied to one steel type. Setting
' a strain, directly or from a curvature about a neutral line, stores Epsilon and the steel's
' stress in Sigma. NormalForce, MomentX and MomentY read those stored values, so a strain must be
' set first. Serialize and inSerialize write and read a tagged record between bracket markers.
Imports System.Drawing
Imports System.Math
Imports BaseLyr
Imports BaseLyr.UtilBase

Public Class SBRebar

    Private Const BFILE_X As Byte = 1
    Private Const BFILE_Y As Byte = 2
    Private Const BFILE_PHI As Byte = 3
    Private Const BFILE_A As Byte = 4
    Private Const BFILE_STEEL As Byte = 5

    Public x As Single
    Public y As Single
    Public phi As Single
    Public A As Single
    Public Steel As SBSteel

    Public Epsilon As Single
    Public Sigma As Single

    Private penSelected As Pen
    Private brushSelected As Brush
    Private penUnselected As Pen
    Private brushUnselected As Brush
    Private pen As Pen
    Private brush As Brush
    Private brusht As Brush
    Private font As Font

    Public Sub New(ByVal dia As Single, ByVal x_ As Single, ByVal y_ As Single, ByVal st As SBSteel)
        x = x_
        y = y_
        SetPhi(dia)
        Steel = st

        brushSelected = New SolidBrush(Color.Yellow)
        penSelected = New Pen(Color.Red)

        brushUnselected = New SolidBrush(Color.CadetBlue)
        penUnselected = New Pen(Color.Black)

        brusht = New SolidBrush(Color.Black)

        font = New Font("Arial", 10)
    End Sub

    ''' <summary>
    ''' Keeps A in step with phi as the area of a circle: a diameter of 16 gives 16^2/4*π ≈ 201.06.
    ''' </summary>
    Public Sub SetPhi(ByVal dia As Single)
        phi = dia
        A = phi ^ 2 / 4 * PI
    End Sub

    ''' <summary>
    ''' Draws a circle of diameter phi centred on (x, y), yellow with a red outline when selected,
    ''' and puts the Name label at the centre.
    ''' </summary>
    Public Sub Draw(ByVal gr As Graphics, ByVal Selected As Boolean)

        If Selected Then
            brush = brushSelected
            pen = penSelected
        Else
            brush = brushUnselected
            pen = penUnselected
        End If

        gr.FillEllipse(brush, CType(x - phi / 2, Single), CType(y - phi / 2, Single), phi, phi)
        gr.DrawEllipse(pen, CType(x - phi / 2, Single), CType(y - phi / 2, Single), phi, phi)

        Dim s As String = Name()
        gr.DrawString(s, font, brusht, x, y)

    End Sub

    ''' <summary>
    ''' Strain grows linearly with distance from the neutral line y = yn: ki 0.0001, y 30 and yn 10
    ''' give eps 0.002.
    ''' </summary>
    Public Function SetCurvatureX(ByVal ki As Single, ByVal yn As Single) As Boolean
        Dim eps As Single = ki * (y - yn)
        Return SetEpsilon(eps)
    End Function

    Public Function SetCurvatureY(ByVal ki As Single, ByVal xn As Single) As Boolean
        Dim eps As Single = ki * (x - xn)
        Return SetEpsilon(eps)
    End Function

    Public Function SetEpsilon(ByVal eps As Single) As Boolean
        Epsilon = eps
        Sigma = Steel.Sigma(Epsilon)
        Return Steel.Rupture
    End Function

    Public Function NormalForce() As Single
        Return A * Sigma
    End Function

    ''' <summary>
    ''' The lever arms are the raw coordinates, so moments are taken about the origin axes, not the
    ''' section centroid.
    ''' </summary>
    Public Function MomentX() As Single
        Return A * Sigma * y
    End Function

    Public Function MomentY() As Single
        Return A * Sigma * x
    End Function

    ''' <summary>
    ''' Both phi and A are written, and inSerialize restores both as stored without calling SetPhi.
    ''' </summary>
    Public Sub Serialize(ByVal nfile As IO.FileStream)

        FileUtilities.BDataFileBracketAdd(nfile)
        FileUtilities.BinaryWrite(nfile, BFILE_X, x)
        FileUtilities.BinaryWrite(nfile, BFILE_Y, y)
        FileUtilities.BinaryWrite(nfile, BFILE_PHI, phi)
        FileUtilities.BinaryWrite(nfile, BFILE_A, A)
        FileUtilities.BinaryWrite(nfile, BFILE_STEEL, Steel.id)
        FileUtilities.BDataFileBracketClose(nfile)

    End Sub

    Public Sub inSerialize(ByVal nfile As IO.FileStream, ByVal section As SBSection)
        Dim code As Byte

        ' Fields may arrive in any order. Reading stops at the closing bracket, after which one
        ' more code is consumed.
        FileUtilities.BFileCheckAdd(nfile)
        Do
            code = BinRead.GetCode(nfile)
            Select Case code
                Case FileUtilities.BDATAFILE_BRACKET_CLOSE
                    BinRead.GetCode(nfile)
                    Exit Sub
                Case BFILE_X
                    x = BinRead.GetSingle(nfile)
                Case BFILE_Y
                    y = BinRead.GetSingle(nfile)
                Case BFILE_PHI
                    phi = BinRead.GetSingle(nfile)
                Case BFILE_A
                    A = BinRead.GetSingle(nfile)
                Case BFILE_STEEL
                    ' The steel is resolved by id against the section's SteelTypes, so those must
                    ' be loaded first; an unknown id or an unknown tag raises error 200.
                    Steel = section.SteelTypes.Find(BinRead.GetString(nfile, False))
                    If Steel Is Nothing Then Error 200
                Case Else
                    Error 200
            End Select
        Loop

    End Sub

    ''' <summary>
    ''' Str puts a leading space before positive numbers and Trim removes it, so phi 16 yields a
    ''' name starting "D16 @ (".
    ''' </summary>
    Public Function Name() As String
        Return "D" & Trim(Str(phi)) & " @ (" & FormatStd(x) & "," & FormatStd(y) & ")"
    End Function

End Class
