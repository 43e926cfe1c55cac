' Stores four combination coefficients (Psi0, Psi1, Psi2 and a seismic Psi2) for a load item.
' Values come from a constructor, SetCustom, SetCombination or inSerialize. SetCombination picks
' fixed values, copied values or no change depending on the item's load condition. CopyTo copies
' into another instance of this class, and Serialize and inSerialize store the fields as tagged
' Single values.
Imports BaseLyr.BinRead
Imports BaseLyr.FileUtilities
Imports BaseLyr.UtilBase
Imports dxi.DXDocument
Imports LicenseUti.GLOB

Partial Public Class RegITA08_LoadCombinationRule
    Inherits LoadCombinationRule

    ''' <summary>
    ''' Tags read back by inSerialize; changing a value breaks loading of files already written.
    ''' </summary>
    Const BFILE_PSI0 As Byte = 10
    Const BFILE_PSI1 As Byte = 11
    Const BFILE_PSI2 As Byte = 12
    Const BFILE_PSI2SEISMIC As Byte = 13

    Public Psi0 As Single
    Public Psi1 As Single
    Public Psi2 As Single
    Public Psi2seismic As Single

    Public Sub New(ByVal psi0_ As Single, ByVal psi1_ As Single, ByVal psi2_ As Single, ByVal psi2seismic_ As Single)
        Me.Psi0 = psi0_
        Me.Psi1 = psi1_
        Me.Psi2 = psi2_
        Me.Psi2seismic = psi2seismic_
    End Sub
    ''' <summary>
    ''' Both classes have the same four fields, so every value carries over unchanged.
    ''' </summary>
    Public Sub New(ByVal other As RegITA18_LoadCombinationRule)
        Me.Psi0 = other.Psi0
        Me.Psi1 = other.Psi1
        Me.Psi2 = other.Psi2
        Me.Psi2seismic = other.Psi2seismic
    End Sub
    Public Sub New(ByVal other As RegITA05_LoadCombinationRule)
        Me.Psi0 = other.Psi0
        Me.Psi1 = other.Psi1
        Me.Psi2 = other.Psi2
        Me.Psi2seismic = other.Psi2seismic
    End Sub
    Public Sub New(ByVal other As RegITA03_LoadCombinationRule)
        Me.Psi0 = other.Psi0
        Me.Psi1 = other.Psi1
        Me.Psi2 = other.Psi2
        Me.Psi2seismic = other.Psi2seismic
    End Sub
    Public Sub New(ByVal other As RegEU_LoadCombinationRule)
        Me.Psi0 = other.Psi0
        Me.Psi1 = other.Psi1
        Me.Psi2 = other.Psi2
        Me.Psi2seismic = other.Psi2seismic
    End Sub
    Public Overrides Function GetString() As String
        Return "Psi0=" & FormatStd(Psi0) & "; Psi1=" & FormatStd(Psi1) & "; Psi2=" & FormatStd(Psi2) & "; Psi2s=" & FormatStd(Psi2seismic)
    End Function
    ''' <summary>
    ''' Gravity and structural permanent items get 1.0 in all four fields. Variable and user
    ''' variable items copy the destination's combination when a destination exists. A null
    ''' condition or an unlisted type leaves the values unchanged.
    ''' </summary>
    Public Overrides Sub SetCombination(ByVal it As LoadItemBase)
        If Not it.Condition Is Nothing Then
            Select Case it.Condition.ConditionType
                Case LoadCondition.TypeCodeEnum.Gravity
                    Psi0 = 1.0
                    Psi1 = 1.0
                    Psi2 = 1.0
                    Psi2seismic = 1.0
                Case LoadCondition.TypeCodeEnum.StructuralPermanent
                    Psi0 = 1.0
                    Psi1 = 1.0
                    Psi2 = 1.0
                    Psi2seismic = 1.0
                Case LoadCondition.TypeCodeEnum.Variable, LoadCondition.TypeCodeEnum.UserVariable
                    If Not it.Destination Is Nothing Then
                        CopyFrom(it.Destination.Combination)
                    End If
                ' Unlike the other rule classes here, wind pressure gets fixed values instead of a
                ' copy, so the destination's combination plays no part for these items.
                Case LoadCondition.TypeCodeEnum.WindPressure
                    Psi0 = 0.6 : Psi1 = 0.2 : Psi2 = 0
                    Psi2seismic = 0
            End Select
        End If
    End Sub
    Public Sub SetCustom(ByVal psi0_ As Single, ByVal psi1_ As Single, ByVal psi2_ As Single, ByVal psi2seismic_ As Single)
        Me.Psi0 = psi0_ : Me.Psi1 = psi1_ : Me.Psi2 = psi2_
        Me.Psi2seismic = psi2seismic_
    End Sub
    ''' <summary>
    ''' Throws on the cast if other is not a RegITA08 rule.
    ''' </summary>
    Public Overrides Sub CopyTo(ByVal other As LoadCombinationRule)
        DirectCast(other, RegITA08_LoadCombinationRule).Psi0 = Me.Psi0
        DirectCast(other, RegITA08_LoadCombinationRule).Psi1 = Me.Psi1
        DirectCast(other, RegITA08_LoadCombinationRule).Psi2 = Me.Psi2
        DirectCast(other, RegITA08_LoadCombinationRule).Psi2seismic = Me.Psi2seismic
    End Sub
    ''' <summary>
    ''' Writes tag and Single for each field, then the base data.
    ''' </summary>
    Public Overrides Sub Serialize(ByVal nfile As System.IO.FileStream)
        BinaryWrite(nfile, BFILE_PSI0, Me.Psi0)
        BinaryWrite(nfile, BFILE_PSI1, Me.Psi1)
        BinaryWrite(nfile, BFILE_PSI2, Me.Psi2)
        BinaryWrite(nfile, BFILE_PSI2SEISMIC, Me.Psi2seismic)
        MyBase.Serialize(nfile)
    End Sub
    ''' <summary>
    ''' Reads tags one after another and assigns the following Single to the matching field. Missing
    ''' tags leave the fields unchanged. The loop exits only at code 1, after reading and discarding
    ''' one integer.
    ''' </summary>
    Public Overrides Sub inSerialize(ByVal nfile As System.IO.FileStream)
        Dim f_name As Byte = GetCode(nfile)
        Do While (True)
            Select Case f_name
                Case BFILE_PSI0
                    Psi0 = GetSingle(nfile)
                Case BFILE_PSI1
                    Psi1 = GetSingle(nfile)
                Case BFILE_PSI2
                    Psi2 = GetSingle(nfile)
                Case BFILE_PSI2SEISMIC
                    Psi2seismic = GetSingle(nfile)
                Case 1
                    GetInteger(nfile)
                    Return
            End Select
            f_name = BaseLyr.BinRead.GetCode(nfile)
        Loop
    End Sub
End Class
