Imports BaseLyr
Imports BaseLyr.FileUtilities
Imports _3DMCore

''' <summary>
''' One load combination acting on a foundation, as ModelGeo.CreateCombination builds it from the
''' forces of an analysis: the foundation (Id and object), the combination name, the design
''' approach, drained (CD) or undrained, the forces N, Vb, Vl, Mb, Ml at step NStep, the water table
''' (falda, depth A) and the seismic data of the limit state (ralsalix, bearing theory, PGA, S). The
''' checks read it; ModelGeo keeps the combinations in Sollecitazioni and writes them to the model
''' file. The foundation object itself is not saved: a loaded combination keeps only its Id.
''' </summary>
Public Class Combinazione
    Inherits _3DMCore.PastableFormat

    ''' <summary>
    ''' Tags of the records that Serialize writes and inSerialize reads; the base class uses the
    ''' codes below 10.
    ''' </summary>
    Const BFILE_Id As Byte = 10
    Const BFILE_Approccio As Byte = 11
    Const BFILE_CD As Byte = 12
    Const BFILE_N As Byte = 13
    Const BFILE_Vb As Byte = 14
    Const BFILE_Vl As Byte = 15
    Const BFILE_Mb As Byte = 16
    Const BFILE_Ml As Byte = 17
    Const BFILE_NStep As Byte = 18
    Const BFILE_Falda As Byte = 19
    Const BFILE_Ralsalix As Byte = 20
    Const BFILE_A As Byte = 21
    Const BFILE_Teoria As Byte = 22
    Const BFILE_PGA As Byte = 23
    Const BFILE_S As Byte = 24

    ''' <summary>
    ''' Id of the line foundation.
    ''' </summary>
    Public Id As Integer
    Public Approccio As Integer
    Public Fondazione As Fondazione
    Public CD As Boolean
    Public N As Single
    Public Vb As Single
    Public Vl As Single
    Public Mb As Single
    Public Ml As Single
    Public NStep As Integer
    Public falda As Boolean
    Public ralsalix As Boolean
    ''' <summary>
    ''' Depth of the water table.
    ''' </summary>
    Public A As Single
    Public teoria As ModelGeo.CalcoloCapPortRalsalixEnum
    Public PGA As Single
    Public S As Single

    Public Sub New(ByVal m As Model)
        MyBase.New(m)
    End Sub

    Public Sub assegna(ByVal Id_ As Integer, ByVal Name_ As String, ByVal Approccio_ As Integer, ByVal Fondazione_ As Fondazione, ByVal CD_ As Boolean,
                       ByVal N_ As Single, ByVal Vb_ As Single, ByVal Vl_ As Single, ByVal Mb_ As Single, ByVal Ml_ As Single, ByVal NStep_ As Integer,
                       ByVal falda_ As Boolean, ByVal ralsalix_ As Boolean, ByVal A_ As Single, ByVal teoria_ As ModelGeo.CalcoloCapPortRalsalixEnum,
                       ByVal PGA_ As Single, ByVal S_ As Single)
        Id = Id_
        Name = Name_
        Approccio = Approccio_
        Fondazione = Fondazione_
        CD = CD_
        N = N_
        Vb = Vb_
        Vl = Vl_
        Mb = Mb_
        Ml = Ml_
        NStep = NStep_
        falda = falda_
        ralsalix = ralsalix_
        A = A_
        teoria = teoria_
        PGA = PGA_
        S = S_
    End Sub

    ''' <summary>
    ''' Only the foundation Id, the name and the forces: the form used by ModelGeo.AddSollecitazioni
    ''' for the list of combinations acting on the foundations.
    ''' </summary>
    Public Sub Assegna2(ByVal Id_ As Integer, ByVal Name_ As String, ByVal N_ As Single, ByVal Vb_ As Single, ByVal Vl_ As Single,
                        ByVal Mb_ As Single, ByVal Ml_ As Single)
        Id = Id_
        Name = Name_
        N = N_
        Vb = Vb_
        Vl = Vl_
        Mb = Mb_
        Ml = Ml_
    End Sub

    Public Overrides Sub Serialize(ByVal nfile As System.IO.FileStream)
        MyBase.Serialize(nfile)
        BinaryWrite(nfile, BFILE_Id, Id)
        BinaryWrite(nfile, BFILE_Approccio, Approccio)
        BinaryWrite(nfile, BFILE_CD, CD)
        BinaryWrite(nfile, BFILE_N, N)
        BinaryWrite(nfile, BFILE_Vb, Vb)
        BinaryWrite(nfile, BFILE_Vl, Vl)
        BinaryWrite(nfile, BFILE_Mb, Mb)
        BinaryWrite(nfile, BFILE_Ml, Ml)
        BinaryWrite(nfile, BFILE_NStep, NStep)
        BinaryWrite(nfile, BFILE_Falda, falda)
        BinaryWrite(nfile, BFILE_Ralsalix, ralsalix)
        BinaryWrite(nfile, BFILE_A, A)
        BinaryWrite(nfile, BFILE_Teoria, CInt(teoria))
        BinaryWrite(nfile, BFILE_PGA, PGA)
        BinaryWrite(nfile, BFILE_S, S)
        BDataFileBracketClose(nfile)
    End Sub

    ''' <summary>
    ''' Reads the records until code 253 closes the block; any other unknown code raises error 200.
    ''' </summary>
    Public Overrides Function inSerialize(ByVal nfile As System.IO.FileStream) As Byte
        Dim Mycod As Byte = MyBase.inSerialize(nfile)
        Do
            Select Case Mycod
                Case BFILE_Id
                    Id = BinRead.GetInteger(nfile)
                Case BFILE_Approccio
                    Approccio = BinRead.GetInteger(nfile)
                Case BFILE_CD
                    CD = BinRead.GetBoolean(nfile)
                Case BFILE_N
                    N = BinRead.GetSingle(nfile)
                Case BFILE_Vb
                    Vb = BinRead.GetSingle(nfile)
                Case BFILE_Vl
                    Vl = BinRead.GetSingle(nfile)
                Case BFILE_Mb
                    Mb = BinRead.GetSingle(nfile)
                Case BFILE_Ml
                    Ml = BinRead.GetSingle(nfile)
                Case BFILE_NStep
                    NStep = BinRead.GetInteger(nfile)
                Case BFILE_Falda
                    falda = BinRead.GetBoolean(nfile)
                Case BFILE_Ralsalix
                    ralsalix = BinRead.GetBoolean(nfile)
                Case BFILE_A
                    A = BinRead.GetSingle(nfile)
                Case BFILE_Teoria
                    teoria = CType(BinRead.GetInteger(nfile), ModelGeo.CalcoloCapPortRalsalixEnum)
                Case BFILE_PGA
                    PGA = BinRead.GetSingle(nfile)
                Case BFILE_S
                    S = BinRead.GetSingle(nfile)
                Case BDATAFILE_BRACKET_CLOSE
                    BinRead.GetCode(nfile)
                    Exit Do
                Case Else
                    Error 200
            End Select
            Mycod = BinRead.GetCode(nfile)
        Loop
    End Function

End Class

Public Class CombinazioneCollection
    Inherits _3DMCore.PastableFormatCollection

    Public Sub Add(ByVal Combinazione_ As Combinazione)
        List.Add(Combinazione_)
    End Sub
End Class
