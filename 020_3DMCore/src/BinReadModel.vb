' Reads an element reference as a type byte followed by collection, group and element integers, in
' that fixed order, and resolves it through the model's finder.
Imports System.Math
Imports BaseLyr

Module BinReadModel
#Region " Serialize - Deserialize "
    Public Function PPDBGetElement(ByVal nfile As System.IO.FileStream, ByVal model As Model) As Element
        Dim ElementType As Byte = BinRead.GetByte(nfile)
        Dim collId As Integer = BinRead.GetInteger(nfile)
        Dim GroupId As Integer = BinRead.GetInteger(nfile)
        Dim id As Integer = BinRead.GetInteger(nfile)
        Return model.Finder.FindUBID(New UniversalBinaryID(ElementType, collId, GroupId, id))
    End Function
#End Region
End Module
