' Holds one set of load-combination coefficients (Psi0, Psi1, Psi2, a seismic Psi2 and Phi) and
' moves them between the other rule classes, a text summary and a binary stream. Values arrive
' through a constructor, SetCustom, SetCombination (chosen by the item's load condition) or
' inSerialize. CopyTo pushes them into another instance of this class. Serialize writes one tagged
' Single per field and then the base data, and inSerialize reads tags back until it meets code 1.
Imports BaseLyr.BinRead
Imports BaseLyr.FileUtilities
Imports BaseLyr.UtilBase

Partial Public Class RegEU_LoadCombinationRule
    Inherits LoadCombinationRule

    ''' <summary>
    ''' Tags written ahead of each value and matched by inSerialize; renumbering one makes existing
    ''' files load into the wrong field or not at all. The other rule classes here use the same
    ''' numbers 10 to 13.
    ''' </summary>
    Const BFILE_PSI0 As Byte = 10
    Const BFILE_PSI1 As Byte = 11
    Const BFILE_PSI2 As Byte = 12
    Const BFILE_PSI2SEISMIC As Byte = 13
    Const BFILE_Phi As Byte = 14
    Public Psi0 As Single
    Public Psi1 As Single
    Public Psi2 As Single
    Public Psi2seismic As Single
    Public Phi As Single

    ''' <summary>
    ''' Psi2seismic is derived rather than passed: psi2_ 0.3 with phi_ 0.8 gives 0.24.
    ''' </summary>
    Public Sub New(ByVal psi0_ As Single, ByVal psi1_ As Single, ByVal psi2_ As Single, ByVal phi_ As Single)
        Me.Psi0 = psi0_
        Me.Psi1 = psi1_
        Me.Psi2 = psi2_
        Me.Psi2seismic = psi2_ * phi_
        Me.Phi = phi_
    End Sub

    ''' <summary>
    ''' Copies only the four Psi values. Phi keeps the Single default of 0, so GetString shows φ=0
    ''' until SetCustom, SetCombination or inSerialize sets it. The copy constructors below behave
    ''' the same way.
    ''' </summary>
    Public Sub New(ByVal other As RegITA18_LoadCombinationRule)
        Me.Psi0 = other.Psi0
        Me.Psi1 = other.Psi1
        Me.Psi2 = other.Psi2
        Me.Psi2seismic = other.Psi2seismic
    End Sub


    Public Sub New(ByVal other As RegITA08_LoadCombinationRule)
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
    Public Overrides Function GetString() As String
        Return "ψ0=" & FormatStd(Psi0) & "; ψ1=" & FormatStd(Psi1) & "; ψ2=" & FormatStd(Psi2) & "; ψE=" & FormatStd(Psi2seismic) & "; φ=" & FormatStd(Phi)
    End Function
    ''' <summary>
    ''' Gravity and structural permanent conditions get 1.0 in all five fields. Variable, user
    ''' variable and wind pressure items copy the destination's combination, but only when a
    ''' destination exists. A null condition or any other condition type leaves the current values
    ''' unchanged.
    ''' </summary>
    Public Overrides Sub SetCombination(ByVal it As LoadItemBase)
        If Not it.Condition Is Nothing Then
            Select Case it.Condition.ConditionType
                Case LoadCondition.TypeCodeEnum.Gravity
                    Psi0 = 1.0
                    Psi1 = 1.0
                    Psi2 = 1.0
                    Psi2seismic = 1.0
                    Phi = 1.0
                Case LoadCondition.TypeCodeEnum.StructuralPermanent
                    Psi0 = 1.0
                    Psi1 = 1.0
                    Psi2 = 1.0
                    Psi2seismic = 1.0
                    Phi = 1.0
                Case LoadCondition.TypeCodeEnum.Variable, LoadCondition.TypeCodeEnum.UserVariable, LoadCondition.TypeCodeEnum.WindPressure
                    If Not it.Destination Is Nothing Then
                        CopyFrom(it.Destination.Combination)
                    End If
            End Select
        End If
    End Sub
    Public Sub SetCustom(ByVal psi0_ As Single, ByVal psi1_ As Single, ByVal psi2_ As Single, ByVal psi2seismic_ As Single, ByVal phi_ As Single)
        Me.Psi0 = psi0_
        Me.Psi1 = psi1_
        Me.Psi2 = psi2_
        Me.Psi2seismic = psi2seismic_
        Me.Phi = phi_
    End Sub
    ''' <summary>
    ''' DirectCast throws if other is a different rule class, so both sides must be RegEU rules.
    ''' </summary>
    Public Overrides Sub CopyTo(ByVal other As LoadCombinationRule)
        DirectCast(other, RegEU_LoadCombinationRule).Psi0 = Me.Psi0
        DirectCast(other, RegEU_LoadCombinationRule).Psi1 = Me.Psi1
        DirectCast(other, RegEU_LoadCombinationRule).Psi2 = Me.Psi2
        DirectCast(other, RegEU_LoadCombinationRule).Psi2seismic = Me.Psi2seismic
        DirectCast(other, RegEU_LoadCombinationRule).Phi = Me.Phi
    End Sub
    Public Overrides Sub Serialize(ByVal nfile As System.IO.FileStream)
        BinaryWrite(nfile, BFILE_PSI0, Me.Psi0)
        BinaryWrite(nfile, BFILE_PSI1, Me.Psi1)
        BinaryWrite(nfile, BFILE_PSI2, Me.Psi2)
        BinaryWrite(nfile, BFILE_PSI2SEISMIC, Me.Psi2seismic)
        BinaryWrite(nfile, BFILE_Phi, Me.Phi)
        MyBase.Serialize(nfile)
    End Sub
    ''' <summary>
    ''' Reads a tag, stores the following Single in the matching field, then reads the next tag. Any
    ''' field whose tag is absent keeps its earlier value. Only tag 1 ends the loop, after consuming
    ''' one integer that Serialize does not write itself.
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
                Case BFILE_Phi
                    Phi = GetSingle(nfile)
                Case 1
                    GetInteger(nfile)
                    Return
            End Select
            f_name = BaseLyr.BinRead.GetCode(nfile)
        Loop
    End Sub
End Class
