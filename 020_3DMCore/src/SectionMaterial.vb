''' <summary>
''' SectionMaterial is the base section material: it holds an elastic modulus E, w and ni, with
''' fixed defaults set by the constructor. It writes and reads those three values as tagged records
''' after the base format data. Its overridable queries return neutral answers (no yielding, zero
''' limit, a very large ultimate strain, unsuitable for every use) that derived materials can
''' override.
''' </summary>
Public Class SectionMaterial
    Inherits _3DMCore.PastableFormat
    ''' <summary>
    ''' This base class reports base (-1).
    ''' </summary>
    Enum SectionMaterialType
        base = -1
        HLE
        Concrete
        Steel
    End Enum
    Enum ConfinedType
        None
        Stirrup
        FRP
        CAM
    End Enum
    Enum directionType
        Positive = 1
        Negative = -1
    End Enum
    Const BFILE_E As Byte = 11
    Const BFILE_W As Byte = 12
    Const BFILE_NI As Byte = 13
    Public E As Single
    Public w As Single
    Public ni As Single
    Public Confined As ConfinedType
    ''' <summary>
    ''' One slot per regulation in the model, each set to -1 by the constructor.
    ''' </summary>
    Public RegulationChanges() As Integer
    Public Sub New(ByVal name_ As String, ByVal m As Model, Optional ByVal txt1 As String = "", Optional ByVal txt2 As String = "")
        MyBase.New(m)
        ReDim RegulationChanges(Me.Model.Regulations.Count - 1)
        For idx As Integer = 0 To Me.Model.Regulations.Count - 1 : RegulationChanges(idx) = -1 : Next
        Name = name_
        Text1 = txt1
        Text2 = txt2
        E = 2000.0
        w = 0.000025
        ni = 0.2
    End Sub

    Public Overridable Function GetSectionMaterialType() As SectionMaterialType
        Return SectionMaterialType.base
    End Function
    ''' <summary>
    ''' No close bracket is written here, so the reader stops at the first code it does not
    ''' recognise.
    ''' </summary>
    Public Overrides Sub Serialize(ByVal nfile As System.IO.FileStream)
        MyBase.Serialize(nfile)
        BaseLyr.FileUtilities.BinaryWrite(nfile, BFILE_E, E)
        BaseLyr.FileUtilities.BinaryWrite(nfile, BFILE_W, w)
        BaseLyr.FileUtilities.BinaryWrite(nfile, BFILE_NI, ni)
    End Sub
    ''' <summary>
    ''' Reads E, W and NI tags in any order. The first other code ends the loop and is returned, so
    ''' a caller can keep parsing from that code.
    ''' </summary>
    Public Overrides Function inSerialize(ByVal nfile As System.IO.FileStream) As Byte
        Dim bb As Byte = MyBase.inSerialize(nfile)
        Dim brk As Boolean = False
        Do
            Select Case bb
                Case BFILE_E
                    E = BaseLyr.BinRead.GetSingle(nfile)
                Case BFILE_W
                    w = BaseLyr.BinRead.GetSingle(nfile)
                Case BFILE_NI
                    ni = BaseLyr.BinRead.GetSingle(nfile)
                Case Else
                    brk = True
            End Select
            If brk = True Then : Exit Do : End If
            bb = BaseLyr.BinRead.GetCode(nfile)
        Loop
        Return bb
    End Function
    Public Overridable Function HasYielding() As Boolean
        Return False
    End Function
    Public Overridable Function YieldingLimit(ByVal direction As directionType) As Single
        Return 0.0
    End Function
    Public Overridable Function UltimateStrain() As Single
        Return 10000000000.0
    End Function
    ''' <summary>
    ''' Only E, w and ni are copied here; Confined and RegulationChanges are left as they are.
    ''' </summary>
    Public Overrides Sub CopyFrom(ByVal PF As PastableFormat)
        MyBase.CopyFrom(PF)
        E = CType(PF, SectionMaterial).E
        w = CType(PF, SectionMaterial).w
        ni = CType(PF, SectionMaterial).ni

    End Sub

    Public Overridable Function SuitableForComposite() As Boolean
        Return False
    End Function

    Public Overridable Function SuitableForCompositeReinforcement() As Boolean
        Return False
    End Function

    Public Overridable Function SuitableForHomogeneous() As Boolean
        Return False
    End Function
End Class
