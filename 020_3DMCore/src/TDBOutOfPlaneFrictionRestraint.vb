' Stores a friction restraint as a plan line, a level and a coefficient, and reads and writes the
' level and coefficient as tagged binary fields inside a bracket. The plan line is not written, so
' after inSerialize it keeps whatever reference the constructor received. Clone returns a new
' object that refers to the same plan line.
Imports BaseLyr.FileUtilities
Imports BaseLyr.BinRead
Public Class TDBOutOfPlaneFrictionRestraint
    Private Const BFILE_Level As Byte = 1
    Private Const BFILE_Coefficient As Byte = 2
    Public PlanLine As TDBPlanLine
    Public Level As Single
    Public Coefficient As Single

    Public Sub New(ByVal pl As TDBPlanLine, ByVal level_ As Single, ByVal coefficient_ As Single)
        PlanLine = pl
        Level = level_
        Coefficient = coefficient_
    End Sub

    Public Function Clone() As TDBOutOfPlaneFrictionRestraint
        Return New TDBOutOfPlaneFrictionRestraint(PlanLine, Level, Coefficient)
    End Function

    Public Sub Serialize(ByVal nfile As System.IO.FileStream)
        BDataFileBracketAdd(nfile)
        BinaryWrite(nfile, BFILE_Level, Level)
        BinaryWrite(nfile, BFILE_Coefficient, Coefficient)
        BDataFileBracketClose(nfile)
    End Sub

    Public Sub inSerialize(ByVal nfile As System.IO.FileStream)
        BFileCheckAdd(nfile)
        ' Codes are read until the closing bracket, so field order does not matter, a missing
        ' field keeps its current value, and an unknown code raises error 200.
        While True
            Dim c As Byte = GetCode(nfile)
            Select Case c
                Case BaseLyr.FileUtilities.BDATAFILE_BRACKET_CLOSE : Exit While
                Case BFILE_Level : Level = GetSingle(nfile)
                Case BFILE_Coefficient : Coefficient = GetSingle(nfile)
                Case Else : Error 200
            End Select
        End While
        ' One more code is read and discarded after the closing bracket.
        GetCode(nfile)
    End Sub

End Class

Public Class TDBOutOfPlaneFrictionRestraintCollection
    Inherits System.Collections.CollectionBase

    Public Sub New()
    End Sub
    Public Sub Add(ByVal TDBOutOfPlaneFrictionRestraint As TDBOutOfPlaneFrictionRestraint)
        List.Add(TDBOutOfPlaneFrictionRestraint)
    End Sub

    Public Default Property TDBOutOfPlaneFrictionRestraintCollection(ByVal index As Int32) As TDBOutOfPlaneFrictionRestraint
        Get
            Return CType(List.Item(index), TDBOutOfPlaneFrictionRestraint)
        End Get
        Set(ByVal Value As TDBOutOfPlaneFrictionRestraint)
            List.Item(index) = Value
        End Set
    End Property
End Class
