' Stores the soil parameters of a terrain thrust format and derives active pressures from them. It
' computes Ka from Phi, an effective height that turns surcharge q into extra soil height,
' resultant soil and water thrusts, and a piecewise linear pressure diagram over height z. Values
' are written as tagged Singles and read back in any order until the closing bracket. The pressure
' helpers recompute Ka and EffectiveH on every call.
Imports BaseLyr
Imports BaseLyr.UtilBase
Imports lang3dm.Language

Public Class TerrainThrustTemplate

    Inherits PastableFormat

    Private Const BFILE_PHI As Byte = 11
    Private Const BFILE_GAMMA As Byte = 12
    Private Const BFILE_H As Byte = 13
    Private Const BFILE_HW As Byte = 14
    Private Const BFILE_H0 As Byte = 15
    Private Const BFILE_Q As Byte = 16
    ''' <summary>
    ''' Water unit weight, in the same units as the default Gamma of 17 × 10^-6.
    ''' </summary>
    Private Const GammaW As Single = 0.000010F

    Public Phi As Single
    Public Gamma As Single
    Public h As Single
    Public h0 As Single
    Public hw As Single
    Public q As Single

    Public Sub New(ByVal name_ As String, ByVal m As Model, Optional ByVal txt1 As String = "", Optional ByVal txt2 As String = "")
        MyBase.New(m)

        Me.Name = name_
        Me.Text1 = txt1
        Me.Text2 = txt2

        If Me.Text1 = "" Then Me.Text1 = GetFromDictionary("TerrainThrustTemplate", "TerrainThrustTemplate_Msg001")

        Me.FormatType = Me.formatType.TerrainThrust

        Phi = 20
        Gamma = 17 * 10 ^ -6
        h = 200
        h0 = 0
        hw = 100
        q = 0
    End Sub

    Public Overrides Function GetSummary() As String
        Return "Phi: " & FormatStd(Me.Phi) & "° " & "Gamma: " & FormatUnits(Me.Gamma, DimensionalFiguresLibrary.dfForcePerVolume, Me.Model.CurrentUnits)
    End Function

#Region "Serialize"

    Public Overrides Sub Serialize(ByVal nfile As System.IO.FileStream)
        MyBase.Serialize(nfile)
        FileUtilities.BinaryWrite(nfile, BFILE_PHI, Me.Phi)
        FileUtilities.BinaryWrite(nfile, BFILE_GAMMA, Me.Gamma)
        FileUtilities.BinaryWrite(nfile, BFILE_H, Me.h)
        FileUtilities.BinaryWrite(nfile, BFILE_H0, Me.h0)
        FileUtilities.BinaryWrite(nfile, BFILE_HW, Me.hw)
        FileUtilities.BinaryWrite(nfile, BFILE_Q, Me.q)
        FileUtilities.BDataFileBracketClose(nfile)
    End Sub

    Public Overrides Function inSerialize(ByVal nfile As System.IO.FileStream) As Byte

        Dim b As Byte

        b = MyBase.inSerialize(nfile)

        ' MyBase.inSerialize returns the first tag after the base fields, and each known tag is
        ' followed by one Single. The closing bracket code is consumed before leaving. Any other
        ' tag raises error 200. Because reading is driven by tags, writing H0 before HW does no
        ' harm.
        Do
            Select Case b

                Case BFILE_PHI
                    Me.Phi = BinRead.GetSingle(nfile)

                Case BFILE_GAMMA
                    Me.Gamma = BinRead.GetSingle(nfile)

                Case BFILE_H
                    Me.h = BinRead.GetSingle(nfile)

                Case BFILE_H0
                    Me.h0 = BinRead.GetSingle(nfile)

                Case BFILE_HW
                    Me.hw = BinRead.GetSingle(nfile)

                Case BFILE_Q
                    Me.q = BinRead.GetSingle(nfile)

                Case FileUtilities.BDATAFILE_BRACKET_CLOSE
                    BinRead.GetCode(nfile)
                    Exit Do

                Case Else
                    Error 200

            End Select
            b = BinRead.GetCode(nfile)
        Loop

    End Function
#End Region

    ''' <summary>
    ''' PF must be a TerrainThrustTemplate, otherwise the casts throw InvalidCastException.
    ''' </summary>
    Public Overrides Sub CopyFrom(ByVal PF As PastableFormat)
        MyBase.CopyFrom(PF)
        Phi = CType(PF, TerrainThrustTemplate).Phi
        Gamma = CType(PF, TerrainThrustTemplate).Gamma
        h = CType(PF, TerrainThrustTemplate).h
        h0 = CType(PF, TerrainThrustTemplate).h0
        hw = CType(PF, TerrainThrustTemplate).hw
        q = CType(PF, TerrainThrustTemplate).q
    End Sub

    'coefficiente di spinta attiva
    Public Function Ka() As Single
        ' Example: Phi = 20 gives sin ≈ 0.342 and Ka ≈ 0.658 / 1.342 ≈ 0.490; Phi = 30 gives 1/3.
        Return (1 - System.Math.Sin(Me.Phi * System.Math.PI / 180)) / (1 + System.Math.Sin(Me.Phi * System.Math.PI / 180))
    End Function

    Public Function EffectiveH() As Single
        ' The surcharge q becomes an equivalent extra soil height q / Gamma. With the default q =
        ' 0 this is just h.
        Return h + q / Me.Gamma
    End Function

    'spinta terreno
    Public Function S1() As Single
        Return 0.5 * Me.Gamma * Me.Ka * EffectiveH() ^ 2
    End Function

    'spinta acqua
    Public Function Sw() As Single
        Return 0.5 * GammaW * Me.hw ^ 2
    End Function

    'spinta totale
    Public Function Stot() As Single
        Return S1() + Sw()
    End Function

    Public Function Hterrapieno() As Single
        Return h - h0
    End Function

    Public Function pressureBottom() As Single
        ' Adds two terms over the depth hw − h0 to the water-level pressure: the buoyant soil term
        ' Ka·(Gamma − GammaW) and the hydrostatic term GammaW. The defaults give about 0.000833 +
        ' 0.000343 + 0.001 ≈ 0.00218.
        Return pressureWater() + Ka() * (Me.Gamma - GammaW) * (Me.hw - Me.h0) + GammaW * (Me.hw - Me.h0)
    End Function

    Public Function pressureWater() As Single
        ' Soil pressure at the water level z = hw; the defaults give 0.490 · 17 × 10^-6 · 100 ≈
        ' 0.000833.
        Return Ka() * Me.Gamma * (EffectiveH() - Me.hw)
    End Function

    Public Function pressureTop() As Single
        Dim eH As Single = EffectiveH()
        ' Scales the water-level pressure linearly up to z = h. It is 0 when q = 0, since eH then
        ' equals h.
        Return pressureWater() * (eH - h) / (eH - Me.hw)
    End Function

    Public Function Pressure(z As Single) As Single
        Dim p As Single

        If z < Me.h0 Then
            p = 0
        ElseIf z > Me.h Then
            p = 0
        ElseIf z = 0 AndAlso Me.hw = 0 Then
            p = LinearY(EffectiveH(), 0, Me.hw, pressureWater(), z)
        ElseIf z <= Me.hw Then
            p = LinearY(Me.hw, pressureWater(), Me.h0, pressureBottom(), z)
        Else
            p = LinearY(EffectiveH(), 0, Me.hw, pressureWater(), z)
        End If
        Return p
    End Function

End Class
