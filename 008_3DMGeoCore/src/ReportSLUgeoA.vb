' Holds one foundation's analysis results as public fields, and writes them to and reads them back
' from a tagged binary stream. Serialize writes the base-class data first, then each value
' preceded by a one-byte BFILE tag, and ends the block with a bracket-close marker. inSerialize
' starts from the code the base reader returns and loops, sending each tag to the field it fills
' until that marker appears. Reading goes by tag, so the write order need not follow tag order,
' but both methods must agree on every tag. Aq, Ag and Ac multiply the seven factors of each
' group, and InitializeEC8 sets all of those factors to 1.
Imports System
Imports System.Math
Imports System.IO
Imports System.Windows.Forms
Imports BaseLyr
Imports lang3dm
Imports _3DMCore
Imports ThemeManagementUI

''' <summary>
''' This class contains the analysis results for one Foundation
''' </summary>
''' <remarks></remarks>
Public Class ReportSLUgeoA
    Inherits _3DMCore.PastableFormat

    ''' <summary>
    ''' Tag bytes that Serialize writes before each value and inSerialize matches to choose the
    ''' target field. They run from 10 to 95 with no gaps or repeats. Saved files carry these
    ''' numbers, so changing an existing one sends older data into the wrong field or into the
    ''' unknown-tag error.
    ''' </summary>
    Private Const BFILE_NomeFondazione As Byte = 10
    Private Const BFILE_IdFondazione As Byte = 11
    Private Const BFILE_IdCombinazione As Byte = 12
    Private Const BFILE_CoeffSic As Byte = 13
    Private Const BFILE_Condizione As Byte = 14
    Private Const BFILE_Nsd As Byte = 15
    Private Const BFILE_Nrd As Byte = 16
    Private Const BFILE_NrdTensione As Byte = 17
    Private Const BFILE_TipoRottura As Byte = 18
    Private Const BFILE_FsGauge As Byte = 19
    Private Const BFILE_Verifica As Byte = 20
    Private Const BFILE_Vb As Byte = 21
    Private Const BFILE_Vl As Byte = 22
    Private Const BFILE_Vsd As Byte = 23
    Private Const BFILE_Mb As Byte = 24
    Private Const BFILE_Ml As Byte = 25
    Private Const BFILE_eccB As Byte = 26
    Private Const BFILE_eccL As Byte = 27
    Private Const BFILE_Theta0 As Byte = 28
    Private Const BFILE_Theta As Byte = 29
    Private Const BFILE_B As Byte = 30
    Private Const BFILE_L As Byte = 31
    Private Const BFILE_B1 As Byte = 32
    Private Const BFILE_L1 As Byte = 33
    Private Const BFILE_Beta As Byte = 34
    Private Const BFILE_Alpha As Byte = 35
    Private Const BFILE_Gamma As Byte = 36
    Private Const BFILE_Gammaeff As Byte = 37
    Private Const BFILE_c As Byte = 38
    Private Const BFILE_Phi As Byte = 39
    Private Const BFILE_Ng As Byte = 40
    Private Const BFILE_Nc As Byte = 41
    Private Const BFILE_Nq As Byte = 42
    Private Const BFILE_G As Byte = 43
    Private Const BFILE_Ir As Byte = 44
    Private Const BFILE_IrCritico As Byte = 45
    Private Const BFILE_Pg As Byte = 46
    Private Const BFILE_Pc As Byte = 47
    Private Const BFILE_Pq As Byte = 48
    Private Const BFILE_Sg As Byte = 49
    Private Const BFILE_Sc As Byte = 50
    Private Const BFILE_Sq As Byte = 51
    Private Const BFILE_Dg As Byte = 52
    Private Const BFILE_Dc As Byte = 53
    Private Const BFILE_Dq As Byte = 54
    Private Const BFILE_Ig As Byte = 55
    Private Const BFILE_Ic As Byte = 56
    Private Const BFILE_Iq As Byte = 57
    Private Const BFILE_Gg As Byte = 58
    Private Const BFILE_Gc As Byte = 59
    Private Const BFILE_Gq As Byte = 60
    Private Const BFILE_Bg As Byte = 61
    Private Const BFILE_Bc As Byte = 62
    Private Const BFILE_Bq As Byte = 63
    Private Const BFILE_Zg As Byte = 64
    Private Const BFILE_Zc As Byte = 65
    Private Const BFILE_Zq As Byte = 66
    Private Const BFILE_D As Byte = 67
    Private Const BFILE_FALDA As Byte = 68
    Private Const BFILE_PROFONDITAFALDA As Byte = 69
    Private Const BFILE_CD As Byte = 70
    Private Const BFILE_Q As Byte = 71
    Private Const BFILE_QLIM As Byte = 72
    Private Const BFILE_FORMULA As Byte = 73
    Private Const BFILE_AMAX As Byte = 74
    Private Const BFILE_BETAS As Byte = 75
    Private Const BFILE_KHK As Byte = 76
    Private Const BFILE_KHI As Byte = 77
    Private Const BFILE_IS_NOT_ERROR As Byte = 78
    Private Const BFILE_Fs As Byte = 79
    ''' <summary>
    ''' No field matches this tag. Serialize never writes it, but inSerialize still reads and
    ''' discards a Boolean under it, so the stream stays aligned when that tag is present.
    ''' </summary>
    Private Const BFILE_SollIsValid As Byte = 80
    Private Const BFILE_Omogeneizzato As Byte = 81
    Private Const BFILE_CodeError As Byte = 82
    ''' <summary>
    ''' This is the only tag that Serialize writes conditionally, and only when AUStatic is set.
    ''' </summary>
    Private Const BFILE_AUSTATIC As Byte = 83
    Private Const BFILE_NSTEP As Byte = 84
    Private Const BFILE_EC8_F1 As Byte = 85
    Private Const BFILE_EC8_N As Byte = 86
    Private Const BFILE_EC8_V As Byte = 87
    Private Const BFILE_EC8_M As Byte = 88
    Private Const BFILE_EC8_Ro As Byte = 89
    Private Const BFILE_EC8_Grd As Byte = 90
    Private Const BFILE_EC8_Ag As Byte = 91
    Private Const BFILE_EC8_Av As Byte = 92
    Private Const BFILE_EC8_F As Byte = 93
    Private Const BFILE_EC8_Nmax As Byte = 94
    Private Const BFILE_EC8_N_ValueMax As Byte = 95

    ''**************************************************
    ''* Class fields
    ''**************************************************

    ' Reference Geometry (i.e. the foundation used for the analysis)
    Public foundation As LineFoundation 'File Generator variable
    ''' <summary>
    ''' The string fields are read back with BinRead.GetString(nfile, False) and the Single fields
    ''' with BinRead.GetSingle, mirroring the BinaryWrite overload used for each type.
    ''' </summary>
    Public NomeFondazione As String
    Public IdFondazione As Integer
    Public IdCombinazione As String
    Public CoeffSic As String
    Public Condizione As String
    Public Nsd As Single
    Public Nrd As Single
    Public NrdTensione As Single
    Public Vb As Single
    Public Vl As Single
    Public Vsd As Single
    Public Mb As Single
    Public Ml As Single

    Public eccL As Single 'm lato lungo 
    Public eccB As Single 'm lato corto 
    Public Theta0 As Single 'deg failure angle
    Public Theta As Single 'deg inclination 
    Public B As Single 'm depth 
    Public L As Single 'm depth 
    Public D As Single 'm depth 
    Public B1 As Single 'm depth 
    Public L1 As Single 'm depth 
    Public beta As Single 'deg depth pendenza campagna 
    Public alpha As Single 'deg depth pendenza base fondazione
    Public gamma As Single 'kN/m3 suolo
    Public gammaeff As Single 'kN/m3 suolo sommerso
    Public c As Single 'kN/m3 coesione
    Public phi As Single 'deg angolo attrito
    Public Ng As Single 'parametro capacita portante coefficiente vedi formula
    Public Nc As Single 'parametro capacita portante
    Public Nq As Single 'parametro capacita portante
    ''' <summary>
    ''' Stored as a Boolean under its own tag and read back with GetBoolean, like IsNotError and
    ''' Omogeneizzato.
    ''' </summary>
    Public CD As Boolean

    Public G As Single 'parametro proprieta motore
    Public Ir As Single 'parametro proprieta motore
    Public IrCritico As Single 'parametro proprieta motore
    Public TipoRottura As String

    'parametri capacita portante
    Public Pq As Single
    ''' <summary>
    ''' The P, S, D, I, G, B and Z fields form three groups by suffix g, c and q, seven factors
    ''' each. Ag, Ac and Aq multiply the factors of a group, so any factor left at 0 makes that
    ''' product 0.
    ''' </summary>
    Public Pg As Single
    Public Pc As Single

    Public Sg As Single
    Public Sq As Single
    Public Sc As Single

    Public Dq As Single
    Public Dc As Single
    Public Dg As Single

    Public Iq As Single
    Public Ic As Single
    Public Ig As Single

    Public Gq As Single
    Public Gc As Single
    Public Gg As Single

    Public Bq As Single
    Public Bc As Single
    Public Bg As Single

    Public Zq As Single
    Public Zg As Single
    Public Zc As Single

    Public Amax As Single
    Public betaS As Single
    Public Khk As Single
    Public Khi As Single

    Public q As Single
    Public qlim As Single
    Public Falda As String
    Public ProfonditaFalda As Single
    Public FsGauge As Single 'capacita con gauge application
    Public Fs As Single
    Public Verifica As String

    ''' <summary>
    ''' Written and read as an Integer; InitializeEC8 sets it to 9.
    ''' </summary>
    Public formula As Integer
    Public IsNotError As Boolean

    'Proprieta Omogeneizzazione
    Public Omogeneizzato As Boolean

    'General Variable
    Public CodeError As CodeErrorEnum

    ''' <summary>
    ''' Saved only as its Index and restored by indexing Model.Elements.AUStatics, so it refers to
    ''' an element owned by the model rather than a copy. It stays Nothing when the stream has no
    ''' AUSTATIC tag.
    ''' </summary>
    Public AUStatic As AUStatic
    ''' <summary>
    ''' Written every time, even when AUStatic is Nothing.
    ''' </summary>
    Public NStep As Integer

    'EC8 Model
    Public EC8_F1 As Single
    Public EC8_N As Single 'Numero Valore
    Public EC8_V As Single
    Public EC8_M As Single
    Public EC8_Ro As Single
    Public EC8_Grd As Single
    Public EC8_Ag As Single
    Public EC8_Av As Single
    Public EC8_F As Single
    Public EC8_Nmax As Single
    Public EC8_N_ValueMax As Single

    ''**************************************************
    ''* Enum and Constructor Method
    ''**************************************************

    ' Initialize the resultset structure
    Sub New(name_ As String, m As Model)
        ' The model goes to the base constructor first, then the name and the QFSLUGeoA format
        ' type are set on every instance built this way.
        MyBase.New(m)
        Me.Name = name_
        Me.FormatType = _3DMCore.formatType.QFSLUGeoA
    End Sub

    ''' <summary>
    ''' Saved through CInt and restored through CType with no range check, so the numbers here are
    ''' part of the file format. An integer with no named member loads as an unnamed enum value
    ''' instead of failing.
    ''' </summary>
    Public Enum CodeErrorEnum
        none = 0
        UndefinedStratigrafia = 1
        UndefinedParameters = 10
        UndefinedSollecitaction = 11
        InvalidFormulation = 12
        ' Codes the geotechnics forms (002) colour and flag rows by; no check in this part sets them.
        WarningMissingInfluenceDistance = 20
        WarningMissingStaticSurfacDistance = 21
        ErrorResults = 30
        ErrorNoStabilita = 31
        FsCrashVerifyed = 32
        FsCrashVerifyedAndError = 33
    End Enum

    Public Overrides Sub Serialize(nfile As FileStream)

        ' The base data comes first in the block; inSerialize mirrors this by calling the base
        ' reader before its own loop.
        MyBase.Serialize(nfile)

        FileUtilities.BinaryWrite(nfile, BFILE_NomeFondazione, NomeFondazione)
        FileUtilities.BinaryWrite(nfile, BFILE_IdFondazione, Me.IdFondazione)
        FileUtilities.BinaryWrite(nfile, BFILE_IdCombinazione, Me.IdCombinazione)
        FileUtilities.BinaryWrite(nfile, BFILE_CoeffSic, Me.CoeffSic)
        FileUtilities.BinaryWrite(nfile, BFILE_Condizione, Me.Condizione)
        FileUtilities.BinaryWrite(nfile, BFILE_Nsd, Me.Nsd)
        FileUtilities.BinaryWrite(nfile, BFILE_Nrd, Me.Nrd)
        FileUtilities.BinaryWrite(nfile, BFILE_NrdTensione, Me.NrdTensione)
        FileUtilities.BinaryWrite(nfile, BFILE_TipoRottura, Me.TipoRottura)
        FileUtilities.BinaryWrite(nfile, BFILE_FsGauge, Me.FsGauge)
        ' Fs is written here, out of tag order; this works because the reader matches by tag, not
        ' by position.
        FileUtilities.BinaryWrite(nfile, BFILE_Fs, Me.Fs)
        FileUtilities.BinaryWrite(nfile, BFILE_Verifica, Me.Verifica)
        FileUtilities.BinaryWrite(nfile, BFILE_Vb, Me.Vb)
        FileUtilities.BinaryWrite(nfile, BFILE_Vl, Me.Vl)
        FileUtilities.BinaryWrite(nfile, BFILE_Vsd, Me.Vsd)
        FileUtilities.BinaryWrite(nfile, BFILE_Mb, Me.Mb)
        FileUtilities.BinaryWrite(nfile, BFILE_Ml, Me.Ml)
        FileUtilities.BinaryWrite(nfile, BFILE_eccB, Me.eccB)
        FileUtilities.BinaryWrite(nfile, BFILE_eccL, Me.eccL)
        FileUtilities.BinaryWrite(nfile, BFILE_Theta0, Me.Theta0)
        FileUtilities.BinaryWrite(nfile, BFILE_Theta, Me.Theta)
        FileUtilities.BinaryWrite(nfile, BFILE_B, Me.B)
        FileUtilities.BinaryWrite(nfile, BFILE_L, Me.L)
        FileUtilities.BinaryWrite(nfile, BFILE_B1, Me.B1)
        FileUtilities.BinaryWrite(nfile, BFILE_L1, Me.L1)
        FileUtilities.BinaryWrite(nfile, BFILE_Beta, Me.beta)
        FileUtilities.BinaryWrite(nfile, BFILE_Alpha, Me.alpha)
        FileUtilities.BinaryWrite(nfile, BFILE_Gamma, Me.gamma)
        FileUtilities.BinaryWrite(nfile, BFILE_Gammaeff, Me.gammaeff)
        FileUtilities.BinaryWrite(nfile, BFILE_c, Me.c)
        FileUtilities.BinaryWrite(nfile, BFILE_Phi, Me.phi)
        FileUtilities.BinaryWrite(nfile, BFILE_Ng, Me.Ng)
        FileUtilities.BinaryWrite(nfile, BFILE_Nc, Me.Nc)
        FileUtilities.BinaryWrite(nfile, BFILE_Nq, Me.Nq)
        FileUtilities.BinaryWrite(nfile, BFILE_G, Me.G)
        FileUtilities.BinaryWrite(nfile, BFILE_Ir, Me.Ir)
        FileUtilities.BinaryWrite(nfile, BFILE_IrCritico, Me.IrCritico)
        FileUtilities.BinaryWrite(nfile, BFILE_Pg, Me.Pg)
        FileUtilities.BinaryWrite(nfile, BFILE_Pc, Me.Pc)
        FileUtilities.BinaryWrite(nfile, BFILE_Pq, Me.Pq)
        FileUtilities.BinaryWrite(nfile, BFILE_Sg, Me.Sg)
        FileUtilities.BinaryWrite(nfile, BFILE_Sc, Me.Sc)
        FileUtilities.BinaryWrite(nfile, BFILE_Sq, Me.Sq)
        FileUtilities.BinaryWrite(nfile, BFILE_Dg, Me.Dg)
        FileUtilities.BinaryWrite(nfile, BFILE_Dc, Me.Dc)
        FileUtilities.BinaryWrite(nfile, BFILE_Dq, Me.Dq)
        FileUtilities.BinaryWrite(nfile, BFILE_Ig, Me.Ig)
        FileUtilities.BinaryWrite(nfile, BFILE_Ic, Me.Ic)
        FileUtilities.BinaryWrite(nfile, BFILE_Iq, Me.Iq)
        FileUtilities.BinaryWrite(nfile, BFILE_Gg, Me.Gg)
        FileUtilities.BinaryWrite(nfile, BFILE_Gc, Me.Gc)
        FileUtilities.BinaryWrite(nfile, BFILE_Gq, Me.Gq)
        FileUtilities.BinaryWrite(nfile, BFILE_Bg, Me.Bg)
        FileUtilities.BinaryWrite(nfile, BFILE_Bc, Me.Bc)
        FileUtilities.BinaryWrite(nfile, BFILE_Bq, Me.Bq)
        FileUtilities.BinaryWrite(nfile, BFILE_Zg, Me.Zg)
        FileUtilities.BinaryWrite(nfile, BFILE_Zc, Me.Zc)
        FileUtilities.BinaryWrite(nfile, BFILE_Zq, Me.Zq)
        FileUtilities.BinaryWrite(nfile, BFILE_D, Me.D)
        FileUtilities.BinaryWrite(nfile, BFILE_FALDA, Me.Falda)
        FileUtilities.BinaryWrite(nfile, BFILE_PROFONDITAFALDA, Me.ProfonditaFalda)
        FileUtilities.BinaryWrite(nfile, BFILE_CD, Me.CD)
        FileUtilities.BinaryWrite(nfile, BFILE_Q, Me.q)
        FileUtilities.BinaryWrite(nfile, BFILE_QLIM, Me.qlim)
        FileUtilities.BinaryWrite(nfile, BFILE_FORMULA, Me.formula)
        FileUtilities.BinaryWrite(nfile, BFILE_AMAX, Me.Amax)
        FileUtilities.BinaryWrite(nfile, BFILE_BETAS, Me.betaS)
        FileUtilities.BinaryWrite(nfile, BFILE_KHK, Me.Khk)
        FileUtilities.BinaryWrite(nfile, BFILE_KHI, Me.Khi)
        FileUtilities.BinaryWrite(nfile, BFILE_IS_NOT_ERROR, Me.IsNotError)
        FileUtilities.BinaryWrite(nfile, BFILE_Omogeneizzato, Me.Omogeneizzato)
        ' The enum goes out as its Integer value to match the GetInteger and CType pair in
        ' inSerialize.
        FileUtilities.BinaryWrite(nfile, BFILE_CodeError, CInt(Me.CodeError))

        ' The EC8 values are written in an order unrelated to their tag numbers; any order is
        ' accepted on reading.
        FileUtilities.BinaryWrite(nfile, BFILE_EC8_F1, Me.EC8_F1)
        FileUtilities.BinaryWrite(nfile, BFILE_EC8_Ag, Me.EC8_Ag)
        FileUtilities.BinaryWrite(nfile, BFILE_EC8_Av, Me.EC8_Av)
        FileUtilities.BinaryWrite(nfile, BFILE_EC8_F, Me.EC8_F)
        FileUtilities.BinaryWrite(nfile, BFILE_EC8_Grd, Me.EC8_Grd)
        FileUtilities.BinaryWrite(nfile, BFILE_EC8_M, Me.EC8_M)
        FileUtilities.BinaryWrite(nfile, BFILE_EC8_N, Me.EC8_N)
        FileUtilities.BinaryWrite(nfile, BFILE_EC8_N_ValueMax, Me.EC8_N_ValueMax)
        FileUtilities.BinaryWrite(nfile, BFILE_EC8_Nmax, Me.EC8_Nmax)
        FileUtilities.BinaryWrite(nfile, BFILE_EC8_Ro, Me.EC8_Ro)
        FileUtilities.BinaryWrite(nfile, BFILE_EC8_V, Me.EC8_V)

        ' Only the element's Index is written, not the element itself, so loading depends on the
        ' model's AUStatics list holding the same element at that position.
        If Not AUStatic Is Nothing Then
            FileUtilities.BinaryWrite(nfile, BFILE_AUSTATIC, AUStatic.Index)
        End If
        FileUtilities.BinaryWrite(nfile, BFILE_NSTEP, NStep)

        ' This must be the last write of the record: inSerialize leaves its loop on this marker,
        ' so any tag written after it would not be handled by that loop.
        FileUtilities.BDataFileBracketClose(nfile)

    End Sub

    ''' <summary>
    ''' Restores the fields written by Serialize. Tags absent from the stream leave their fields at
    ''' the values they already had, which for a new instance are the type defaults (0, False,
    ''' Nothing).
    ''' </summary>
    Public Overrides Function inSerialize(nfile As FileStream) As Byte

        Dim i As Integer
        ' The byte returned by the base reader is treated as the first tag of this class's part of
        ' the block.
        Dim bcode_ As Byte = MyBase.inSerialize(nfile)

        While True
            Select Case bcode_
                Case BFILE_NomeFondazione
                    Me.NomeFondazione = BinRead.GetString(nfile, False)
                Case BFILE_IdFondazione
                    Me.IdFondazione = BinRead.GetInteger(nfile)
                Case BFILE_IdCombinazione
                    Me.IdCombinazione = BinRead.GetString(nfile, False)
                Case BFILE_CoeffSic
                    Me.CoeffSic = BinRead.GetString(nfile, False)
                Case BFILE_Condizione
                    Me.Condizione = BinRead.GetString(nfile, False)
                Case BFILE_Nsd
                    Me.Nsd = BinRead.GetSingle(nfile)
                Case BFILE_Nrd
                    Me.Nrd = BinRead.GetSingle(nfile)
                Case BFILE_NrdTensione
                    Me.NrdTensione = BinRead.GetSingle(nfile)
                Case BFILE_TipoRottura
                    Me.TipoRottura = BinRead.GetString(nfile, False)
                Case BFILE_FsGauge
                    Me.FsGauge = BinRead.GetSingle(nfile)
                Case BFILE_Fs
                    Me.Fs = BinRead.GetSingle(nfile)
                Case BFILE_Verifica
                    Me.Verifica = BinRead.GetString(nfile, False)
                Case BFILE_Vb
                    Me.Vb = BinRead.GetSingle(nfile)
                Case BFILE_Vl
                    Me.Vl = BinRead.GetSingle(nfile)
                Case BFILE_Vsd
                    Me.Vsd = BinRead.GetSingle(nfile)
                Case BFILE_Mb
                    Me.Mb = BinRead.GetSingle(nfile)
                Case BFILE_Ml
                    Me.Ml = BinRead.GetSingle(nfile)
                Case BFILE_eccB
                    Me.eccB = BinRead.GetSingle(nfile)
                Case BFILE_eccL
                    Me.eccL = BinRead.GetSingle(nfile)
                Case BFILE_Theta0
                    Me.Theta0 = BinRead.GetSingle(nfile)
                Case BFILE_Theta
                    Me.Theta = BinRead.GetSingle(nfile)
                Case BFILE_B
                    Me.B = BinRead.GetSingle(nfile)
                Case BFILE_L
                    Me.L = BinRead.GetSingle(nfile)
                Case BFILE_D
                    Me.D = BinRead.GetSingle(nfile)
                Case BFILE_FALDA
                    Me.Falda = BinRead.GetString(nfile, False)
                Case BFILE_PROFONDITAFALDA
                    Me.ProfonditaFalda = BinRead.GetSingle(nfile)
                Case BFILE_B1
                    Me.B1 = BinRead.GetSingle(nfile)
                Case BFILE_L1
                    Me.L1 = BinRead.GetSingle(nfile)
                Case BFILE_Beta
                    Me.beta = BinRead.GetSingle(nfile)
                Case BFILE_Alpha
                    Me.alpha = BinRead.GetSingle(nfile)
                Case BFILE_Gamma
                    Me.gamma = BinRead.GetSingle(nfile)
                Case BFILE_Gammaeff
                    Me.gammaeff = BinRead.GetSingle(nfile)
                Case BFILE_c
                    Me.c = BinRead.GetSingle(nfile)
                Case BFILE_Phi
                    Me.phi = BinRead.GetSingle(nfile)
                Case BFILE_Ng
                    Me.Ng = BinRead.GetSingle(nfile)
                Case BFILE_Nc
                    Me.Nc = BinRead.GetSingle(nfile)
                Case BFILE_Nq
                    Me.Nq = BinRead.GetSingle(nfile)
                Case BFILE_G
                    Me.G = BinRead.GetSingle(nfile)
                Case BFILE_Ir
                    Me.Ir = BinRead.GetSingle(nfile)
                Case BFILE_IrCritico
                    Me.IrCritico = BinRead.GetSingle(nfile)

                Case BFILE_Pg
                    Me.Pg = BinRead.GetSingle(nfile)
                Case BFILE_Pc
                    Me.Pc = BinRead.GetSingle(nfile)
                Case BFILE_Pq
                    Me.Pq = BinRead.GetSingle(nfile)
                Case BFILE_Sg
                    Me.Sg = BinRead.GetSingle(nfile)
                Case BFILE_Sc
                    Me.Sc = BinRead.GetSingle(nfile)
                Case BFILE_Sq
                    Me.Sq = BinRead.GetSingle(nfile)
                Case BFILE_Dg
                    Me.Dg = BinRead.GetSingle(nfile)
                Case BFILE_Dc
                    Me.Dc = BinRead.GetSingle(nfile)
                Case BFILE_Dq
                    Me.Dq = BinRead.GetSingle(nfile)
                Case BFILE_Ig
                    Me.Ig = BinRead.GetSingle(nfile)
                Case BFILE_Ic
                    Me.Ic = BinRead.GetSingle(nfile)
                Case BFILE_Iq
                    Me.Iq = BinRead.GetSingle(nfile)
                Case BFILE_Gg
                    Me.Gg = BinRead.GetSingle(nfile)
                Case BFILE_Gc
                    Me.Gc = BinRead.GetSingle(nfile)
                Case BFILE_Gq
                    Me.Gq = BinRead.GetSingle(nfile)
                Case BFILE_Bg
                    Me.Bg = BinRead.GetSingle(nfile)
                Case BFILE_Bc
                    Me.Bc = BinRead.GetSingle(nfile)
                Case BFILE_Bq
                    Me.Bq = BinRead.GetSingle(nfile)
                Case BFILE_Zg
                    Me.Zg = BinRead.GetSingle(nfile)
                Case BFILE_Zc
                    Me.Zc = BinRead.GetSingle(nfile)
                Case BFILE_Zq
                    Me.Zq = BinRead.GetSingle(nfile)
                Case BFILE_CD
                    Me.CD = BinRead.GetBoolean(nfile)

                Case BFILE_Q
                    Me.q = BinRead.GetSingle(nfile)
                Case BFILE_QLIM
                    Me.qlim = BinRead.GetSingle(nfile)
                Case BFILE_FORMULA
                    Me.formula = BinRead.GetInteger(nfile)

                Case BFILE_AMAX
                    Me.Amax = BinRead.GetSingle(nfile)
                Case BFILE_BETAS
                    Me.betaS = BinRead.GetSingle(nfile)
                Case BFILE_KHK
                    Me.Khk = BinRead.GetSingle(nfile)
                Case BFILE_KHI
                    Me.Khi = BinRead.GetSingle(nfile)
                Case BFILE_IS_NOT_ERROR
                    Me.IsNotError = BinRead.GetBoolean(nfile)
                Case BFILE_SollIsValid
                    ' The Boolean is consumed only to keep the stream positioned; its value is
                    ' dropped.
                    BinRead.GetBoolean(nfile)
                Case BFILE_Omogeneizzato
                    Me.Omogeneizzato = BinRead.GetBoolean(nfile)
                Case BFILE_CodeError
                    ' No range check: for example, a stored 40 becomes CodeErrorEnum value 40 with
                    ' no name.
                    Me.CodeError = CType(BinRead.GetInteger(nfile), CodeErrorEnum)
                Case BFILE_AUSTATIC

                    ' i must be a valid position in Model.Elements.AUStatics at load time, which
                    ' needs the model's AUStatics to be in place before this record is read.
                    i = BinRead.GetInteger(nfile)
                    Me.AUStatic = Model.Elements.AUStatics(i)
                Case BFILE_NSTEP
                    Me.NStep = BinRead.GetInteger(nfile)

                Case BFILE_EC8_F1
                    Me.EC8_F1 = BinRead.GetSingle(nfile)
                Case BFILE_EC8_Ag
                    Me.EC8_Ag = BinRead.GetSingle(nfile)
                Case BFILE_EC8_Av
                    Me.EC8_Av = BinRead.GetSingle(nfile)
                Case BFILE_EC8_F
                    Me.EC8_F = BinRead.GetSingle(nfile)
                Case BFILE_EC8_Grd
                    Me.EC8_Grd = BinRead.GetSingle(nfile)
                Case BFILE_EC8_M
                    Me.EC8_M = BinRead.GetSingle(nfile)
                Case BFILE_EC8_N
                    Me.EC8_N = BinRead.GetSingle(nfile)
                Case BFILE_EC8_N_ValueMax
                    Me.EC8_N_ValueMax = BinRead.GetSingle(nfile)
                Case BFILE_EC8_Nmax
                    Me.EC8_Nmax = BinRead.GetSingle(nfile)
                Case BFILE_EC8_Ro
                    Me.EC8_Ro = BinRead.GetSingle(nfile)
                Case BFILE_EC8_V
                    Me.EC8_V = BinRead.GetSingle(nfile)

                Case BDATAFILE_BRACKET_CLOSE
                    ' On the close marker, one further code is read before leaving, so the stream
                    ' ends up past that code when control returns.
                    BinRead.GetCode(nfile)
                    Exit While
                Case Else
                    ' Raises a runtime error that stops the load for any tag not listed here, so a
                    ' tag added to Serialize also needs a Case in this loop.
                    Error 200
            End Select
            ' Each Case must consume exactly its own value so that this read lands on the next
            ' tag; reading too much or too little shifts every later field.
            bcode_ = BinRead.GetCode(nfile)
        End While

    End Function

#Region " Method "

    ''' <summary>
    ''' Multiplies the seven q-group factors. For example, Pq = 1.2, Sq = 1.1 and the rest at 1 give
    ''' 1.2 × 1.1 = 1.32, while any factor at 0 gives 0.
    ''' </summary>
    Public Function Aq() As Single
        Return Me.Pq * Me.Sq * Me.Dq * Me.Iq * Me.Gq * Me.Bq * Me.Zq
    End Function

    ''' <summary>
    ''' Same product as Aq for the g-group factors Pg to Zg.
    ''' </summary>
    Public Function Ag() As Single
        Return Me.Pg * Me.Sg * Me.Dg * Me.Ig * Me.Gg * Me.Bg * Me.Zg
    End Function

    ''' <summary>
    ''' Same product as Aq for the c-group factors Pc to Zc.
    ''' </summary>
    Public Function Ac() As Single
        Return Me.Pc * Me.Sc * Me.Dc * Me.Ic * Me.Gc * Me.Bc * Me.Zc
    End Function

    ''' <summary>
    ''' Prepares the record for the formula-9 case. It sets the failure-type text from the language
    ''' dictionary and sets all 21 group factors to 1; all other fields keep their values.
    ''' </summary>
    Public Sub InitializeEC8()
        formula = 9                                      ' 9-> Analisi Ralsalix Metodo EC8 Povero
        TipoRottura = Language.GetFromDictionary("ModelGeo", "ModelGeo_Msg041")

        ' With every factor at 1, Ac = 1 × 1 × 1 × 1 × 1 × 1 × 1 = 1, and the same holds for Ag
        ' and Aq after the two blocks below.
        Pc = 1
        Sc = 1
        Dc = 1
        Ic = 1
        Gc = 1
        Bc = 1
        Zc = 1

        Pg = 1
        Sg = 1
        Dg = 1
        Ig = 1
        Gg = 1
        Bg = 1
        Zg = 1

        Pq = 1
        Sq = 1
        Dq = 1
        Iq = 1
        Gq = 1
        Bq = 1
        Zq = 1
    End Sub

#End Region

End Class
