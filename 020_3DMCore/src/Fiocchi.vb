' Holds the parameters of one Fiocchi block and derives three results from them: Npo comes from
' L_ingh, Nsd from L_sfiocco, alpha_sfiocco and V_res, and Vfr from F_fu, V_fibre and phi_fiocco.
' Serialize writes every field, inputs and results alike, as a tagged Single between an opening
' and a closing bracket. inSerialize reads tags back in any order until it meets the close marker.
' The Compute_ methods are not called by serialization, so Serialize stores whatever Npo, Nsd and
' Vfr last held, and they should be run before saving if the inputs changed.
Imports System.IO
Imports BaseLyr
Public Class Fiocchi
    ''' <summary>
    ''' Tag bytes that identify each field in the stream; inSerialize matches on them, so they must
    ''' stay distinct and unchanged for stored files to load.
    ''' </summary>
    Private Const BFILE_phi_fiocco As Byte = 1
    Private Const BFILE_L_ingh As Byte = 2
    Private Const BFILE_L_sfiocco As Byte = 3
    Private Const BFILE_alpha_sfiocco As Byte = 4
    Private Const BFILE_phi_foro As Byte = 5
    Private Const BFILE_V_res As Byte = 6
    Private Const BFILE_F_fu As Byte = 7
    Private Const BFILE_V_fibre As Byte = 8
    Private Const BFILE_Npo As Byte = 9
    Private Const BFILE_Nsd As Byte = 10
    Private Const BFILE_Vfr As Byte = 11

    ''' <summary>
    ''' Defaults survive loading for any field whose tag is absent, because inSerialize only assigns
    ''' fields it finds.
    ''' </summary>
    Public phi_fiocco As Single = 1.5
    Public L_ingh As Single = 15
    Public L_sfiocco As Single = 10
    Public alpha_sfiocco As Single = 90
    Public phi_foro As Single = 19
    Public V_res As Single = 1.2
    Public F_fu As Single = 480
    Public V_fibre As Single = 67
    ''' <summary>
    ''' Npo and Nsd stay 0 until their Compute_ method runs or a file supplies them.
    ''' </summary>
    Public Npo As Single
    'pullout
    Public Nsd As Single
    Sub New()
    End Sub

    Sub Serialize(nfile As FileStream)
        BDataFileBracketAdd(nfile)
        BinaryWrite(nfile, BFILE_phi_fiocco, phi_fiocco)
        BinaryWrite(nfile, BFILE_L_ingh, L_ingh)
        BinaryWrite(nfile, BFILE_L_sfiocco, L_sfiocco)
        BinaryWrite(nfile, BFILE_alpha_sfiocco, alpha_sfiocco)
        BinaryWrite(nfile, BFILE_phi_foro, phi_foro)
        BinaryWrite(nfile, BFILE_V_res, V_res)
        BinaryWrite(nfile, BFILE_F_fu, F_fu)
        BinaryWrite(nfile, BFILE_V_fibre, V_fibre)
        BinaryWrite(nfile, BFILE_Npo, Npo)
        BinaryWrite(nfile, BFILE_Nsd, Nsd)
        BinaryWrite(nfile, BFILE_Vfr, Vfr)


        BDataFileBracketClose(nfile)
    End Sub
    ''' <summary>
    ''' Expects the opening bracket first; unknown tags raise error 200, so every code written by
    ''' Serialize must have a Case here.
    ''' </summary>
    Sub inSerialize(nfile As FileStream)
        'Inizio standard
        BFileCheckAdd(nfile)
        'Fine inizio
        Do
            Select Case BinRead.GetCode(nfile)
                Case FileUtilities.BDATAFILE_BRACKET_CLOSE 'Parentesi aperto solo all'INIZIO
                    Exit Do
                Case BFILE_phi_fiocco
                    phi_fiocco = BinRead.GetSingle(nfile)
                Case BFILE_L_ingh
                    L_ingh = BinRead.GetSingle(nfile)
                Case BFILE_L_sfiocco
                    L_sfiocco = BinRead.GetSingle(nfile)
                Case BFILE_alpha_sfiocco
                    alpha_sfiocco = BinRead.GetSingle(nfile)
                Case BFILE_phi_foro
                    phi_foro = BinRead.GetSingle(nfile)
                Case BFILE_V_res
                    V_res = BinRead.GetSingle(nfile)
                Case BFILE_F_fu
                    F_fu = BinRead.GetSingle(nfile)
                Case BFILE_V_fibre
                    V_fibre = BinRead.GetSingle(nfile)
                Case BFILE_Npo
                    Npo = BinRead.GetSingle(nfile)
                Case BFILE_Nsd
                    Nsd = BinRead.GetSingle(nfile)
                Case BFILE_Vfr
                    Vfr = BinRead.GetSingle(nfile)

                Case Else
                    Error 200
            End Select
        Loop
        ' Reads and discards one further code after the close marker so the caller's stream
        ' position lines up with what follows the block.
        BinRead.GetCode(nfile) 'Chiude parentesi solo all'INIZIO
    End Sub
    ''' <summary>
    ''' Clamped at zero, e.g. the default L_ingh 15 gives 0.7*150-18 = 87, while any L_ingh below
    ''' 18/7 gives 0.
    ''' </summary>
    Sub Compute_Npo()
        Npo = Math.Max(0.7 * L_ingh * 10 - 18, 0)
    End Sub

    Sub Compute_Nsd()
        ' Circular sector of radius L_sfiocco over alpha_sfiocco degrees, scaled by 100; with the
        ' defaults this is pi*100*90/360*100 ≈ 7854, so Nsd ≈ 0.35*12*7854 ≈ 32987.
        Dim a As Single = Math.PI * L_sfiocco ^ 2 * alpha_sfiocco / 360 * 100
        Nsd = 0.35 * V_res * 10 * a
    End Sub

    Public Vfr As Single

    Sub Compute_Vfr()
        ' With the defaults this is 0.06*4800*67*(pi*2.25/4)*100 ≈ 19296*176.7 ≈ 3.41e6.
        Vfr = 0.06 * F_fu * 10 * V_fibre * Math.PI * phi_fiocco ^ 2 / 4 * 100
    End Sub
End Class
