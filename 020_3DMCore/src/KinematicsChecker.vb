Imports BaseLyr
Imports BaseLyr.FileUtilities

''' <summary>
''' The outcome of an out-of-plane check of one trace of a wall: the kins found on its left and
''' right sides (frmPlanLineOutOfPlaneInfo adds one per check to Surface.KinematicsCheckers,
''' UtilModel reads the minimum performance ratios from them). Saved with the model.
''' </summary>
Public Class KinematicsChecker

    ''' <summary>
    ''' Tag bytes written before each field; 253 ends the record and may be no tag.
    ''' </summary>
    Private Const BFILE_TRACE As Byte = 1
    Private Const BFILE_LEFT As Byte = 2
    Private Const BFILE_RIGHT As Byte = 3

    Public Wall As Surface
    Public Trace As Trace
    Public KinematicsLeft As KinCollection
    Public KinematicsRight As KinCollection

    ''' <summary>
    ''' An empty checker of wall, filled by inSerialize.
    ''' </summary>
    Public Sub New(ByVal wall_ As Surface)
        Wall = wall_
    End Sub

    Public Sub New(ByVal trace_ As Trace, ByVal left As KinCollection, ByVal right As KinCollection)
        Trace = trace_
        If Trace IsNot Nothing Then Wall = Trace.wall
        KinematicsLeft = left
        KinematicsRight = right
    End Sub

    Public Sub Serialize(ByVal nfile As System.IO.FileStream)
        BDataFileBracketAdd(nfile)
        If Trace IsNot Nothing AndAlso Wall IsNot Nothing AndAlso Wall.Traces IsNot Nothing Then BinaryWrite(nfile, BFILE_TRACE, Wall.Traces.Find(Trace))
        If KinematicsLeft IsNot Nothing Then WriteKins(nfile, BFILE_LEFT, KinematicsLeft)
        If KinematicsRight IsNot Nothing Then WriteKins(nfile, BFILE_RIGHT, KinematicsRight)
        BDataFileBracketClose(nfile)
    End Sub

    Public Sub inSerialize(ByVal nfile As System.IO.FileStream)
        BFileCheckAdd(nfile)
        Do
            Select Case BinRead.GetCode(nfile)
                Case FileUtilities.BDATAFILE_BRACKET_CLOSE
                    BinRead.GetCode(nfile)
                    Exit Do
                Case BFILE_TRACE
                    Dim i As Integer = BinRead.GetInteger(nfile)
                    If Wall IsNot Nothing AndAlso Wall.Traces IsNot Nothing AndAlso i >= 0 AndAlso i < Wall.Traces.Count Then Trace = Wall.Traces(i)
                Case BFILE_LEFT
                    KinematicsLeft = ReadKins(nfile)
                Case BFILE_RIGHT
                    KinematicsRight = ReadKins(nfile)
                Case Else
                    Error 200
            End Select
        Loop
    End Sub

    ''' <summary>
    ''' The count, the two minimum indexes, then every kin's data in a fixed order.
    ''' </summary>
    Private Sub WriteKins(ByVal nfile As System.IO.FileStream, ByVal code As Byte, ByVal kc As KinCollection)
        BinaryWrite(nfile, code, kc.Count)
        BinaryWrite(nfile, kc.MinRSLD)
        BinaryWrite(nfile, kc.MinRSLV)
        BinaryWrite(nfile, CInt(kc.LastSort))
        For Each k As Kin In kc
            BinaryWrite(nfile, k.kNode1)
            BinaryWrite(nfile, k.kNode2)
            BinaryWrite(nfile, k.kNode3)
            BinaryWrite(nfile, CInt(k.KinType))
            BinaryWrite(nfile, CInt(k.Collocation))
            BinaryWrite(nfile, k.Assessment)
            For Each v As Single In New Single() {k.Alpha, k.Displacement, k.Mass, k.EffectiveMass, k.hg, k.Gamma, k.Gamma1, k.Gamma2,
                                                  k.a0Star, k.d0Star, k.dUltimate, k.aSecant, k.dSecant, k.Ts, k.T1,
                                                  k.aCapacitySLD, k.aDemandSLD(0), k.aDemandSLD(1), k.aCapacitySLU, k.aDemandSLU(0), k.aDemandSLU(1),
                                                  k.dCapacitySLU, k.dDemandSLU(0), k.dDemandSLU(1), k.RSLD, k.RSLVlinear, k.RSLVnonlinear}
                BinaryWrite(nfile, v)
            Next
        Next
    End Sub

    Private Function ReadKins(ByVal nfile As System.IO.FileStream) As KinCollection
        Dim kc As New KinCollection
        Dim n As Integer = BinRead.GetInteger(nfile)
        kc.MinRSLD = BinRead.GetInteger(nfile)
        kc.MinRSLV = BinRead.GetInteger(nfile)
        kc.LastSort = CType(BinRead.GetInteger(nfile), KinCollection.SortingCriteria)
        For i As Integer = 1 To n
            Dim k As New Kin(BinRead.GetInteger(nfile), BinRead.GetInteger(nfile), BinRead.GetInteger(nfile), 0, 0, 0, 0, 0, 0, 0, Nothing)
            k.KinType = CType(BinRead.GetInteger(nfile), Kin.KinTypeEnum)
            k.Collocation = CType(BinRead.GetInteger(nfile), kBlock.BlockCollocationEnum)
            k.Assessment = BinRead.GetBoolean(nfile)
            Dim v(26) As Single
            For j As Integer = 0 To 26
                v(j) = BinRead.GetSingle(nfile)
            Next
            k.Alpha = v(0) : k.Displacement = v(1) : k.Mass = v(2) : k.EffectiveMass = v(3) : k.hg = v(4)
            k.Gamma = v(5) : k.Gamma1 = v(6) : k.Gamma2 = v(7)
            k.a0Star = v(8) : k.d0Star = v(9) : k.dUltimate = v(10) : k.aSecant = v(11) : k.dSecant = v(12) : k.Ts = v(13) : k.T1 = v(14)
            k.aCapacitySLD = v(15) : k.aDemandSLD(0) = v(16) : k.aDemandSLD(1) = v(17)
            k.aCapacitySLU = v(18) : k.aDemandSLU(0) = v(19) : k.aDemandSLU(1) = v(20)
            k.dCapacitySLU = v(21) : k.dDemandSLU(0) = v(22) : k.dDemandSLU(1) = v(23)
            k.RSLD = v(24) : k.RSLVlinear = v(25) : k.RSLVnonlinear = v(26)
            kc.Add(k)
        Next
        Return kc
    End Function

End Class

Public Class KinematicsCheckerCollection
    Inherits CollectionBase

    Public Sub Add(ByVal kc As KinematicsChecker)
        List.Add(kc)
    End Sub

    Default Public Property KinematicsCheckerCollection(ByVal index As Integer) As KinematicsChecker
        Get
            Return CType(List(index), KinematicsChecker)
        End Get
        Set(ByVal Value As KinematicsChecker)
            List(index) = Value
        End Set
    End Property

End Class
