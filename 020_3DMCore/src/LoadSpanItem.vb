' Represents one named load value that belongs to a LoadSpan, is tied to a load condition, and may
' carry a regulation destination and a load combination rule. Serialize writes the item as tagged
' binary records: name, value and condition index, then the destination index and the combination
' only when they are set, then an end tag. inSerialize reads tag codes until it reaches the end
' tag and sets one field per tag. Both the destination and the combination type are resolved
' against the model's current regulation, so that regulation must be set before reading.
Imports System.IO

Public Class LoadSpanItem
    Inherits LoadItemBase

    Private Const BFILE_NAME As Byte = 1
    Private Const BFILE_VALUE As Byte = 4
    Private Const BFILE_COMBINATION As Byte = 5
    Private Const BFILE_CONDITION As Byte = 6
    Private Const BFILE_DESTINATION As Byte = 7 'indice destinazione
    Private Const BFILE_ITEMEND As Byte = 100
    Public Parent As LoadSpan

    Public Sub New(ByVal name_ As String, ByVal parent_ As LoadSpan, ByVal value_ As Single, ByVal condition_index As Integer)
        MyBase.New(parent_.model, name_, value_)
        Parent = parent_
        ' The condition is looked up by position, so condition_index must be a valid index into
        ' the model's load condition collection.
        Condition = model.Elements.LoadConditions.LoadConditionCollection(condition_index)
        ParentName = Parent.Name
    End Sub

    Public Sub New(ByVal parent_ As LoadSpan)
        MyBase.New(parent_.model)
        Parent = parent_
        ParentName = Parent.Name
    End Sub

    Public Sub Serialize(ByVal nfile As FileStream)
        BaseLyr.FileUtilities.BinaryWrite(nfile, BFILE_NAME, Name)
        BaseLyr.FileUtilities.BinaryWrite(nfile, BFILE_VALUE, Value)
        ' The condition is stored as its index in the model, and inSerialize resolves that same
        ' index back to an object when reading.
        BaseLyr.FileUtilities.BinaryWrite(nfile, BFILE_CONDITION, model.Finder.FindLoadConditionIndex(Condition))
        If Not Destination Is Nothing Then
            BaseLyr.FileUtilities.BinaryWrite(nfile, BFILE_DESTINATION, Destination.Index)
        End If
        If Not Combination Is Nothing Then
            ' The tag carries a dummy 0, which inSerialize reads and discards before the
            ' combination reads its own data.
            BaseLyr.FileUtilities.BinaryWrite(nfile, BFILE_COMBINATION, 0)
            Combination.Serialize(nfile)
        End If
        ' The end tag also carries a dummy 0, which the reader consumes before it stops.
        BaseLyr.FileUtilities.BinaryWrite(nfile, BFILE_ITEMEND, 0)
    End Sub

    Public Sub inSerialize(ByVal nfile As FileStream)
        Dim n As Byte
        Dim tmpInt As Integer
        ' The first code is read before the loop, and each pass reads the next code at its end, so
        ' tags can come in any order.
        n = BaseLyr.BinRead.GetCode(nfile)
        Do
            Select Case n
                Case BFILE_NAME
                    Name = BaseLyr.BinRead.GetString(nfile, False)
                Case BFILE_VALUE
                    Value = BaseLyr.BinRead.GetSingle(nfile)
                Case BFILE_CONDITION
                    Condition = model.Elements.LoadConditions.LoadConditionCollection(BaseLyr.BinRead.GetInteger(nfile))
                Case BFILE_COMBINATION
                    tmpInt = BaseLyr.BinRead.GetInteger(nfile)
                    ' The combination class follows the current regulation type. It is built with
                    ' zero placeholder arguments and then filled by its own inSerialize.
                    Select Case model.Regulations.RegulationCollection(model.CurrentRegulation).Type()
                        Case Regulation.RegulationType.ITA03
                            Combination = New RegITA03_LoadCombinationRule(0, 0, 0, 0, 0)
                        Case Regulation.RegulationType.ITA05
                            Combination = New RegITA05_LoadCombinationRule(0, 0, 0, 0)
                        Case Regulation.RegulationType.ITA08
                            Combination = New RegITA08_LoadCombinationRule(0, 0, 0, 0)
                        Case Regulation.RegulationType.EU
                            Combination = New RegEU_LoadCombinationRule(0, 0, 0, 0)
                        Case Regulation.RegulationType.ITA18
                            Combination = New RegITA18_LoadCombinationRule(0, 0, 0, 0)
                        Case Else

                    End Select
                    Combination.inSerialize(nfile)
                Case BFILE_DESTINATION
                    Destination = model.Regulations.RegulationCollection(model.CurrentRegulation).RegDestinations.RegDestinationCollection(BaseLyr.BinRead.GetInteger(nfile))
                Case BFILE_ITEMEND
                    tmpInt = BaseLyr.BinRead.GetInteger(nfile)
                    ' An item stored without a combination gets one derived from its destination,
                    ' and the user is told which item by its name.
                    If Combination Is Nothing Then
                        SetCombinationFromDestination()
                        ThemeManagementUI.ShowMessage.CustomBoxMsgs("LoadSpanItem_elementload", vbInformation, "3DMacro", Name)
                    End If
                    Exit Do
                Case Else
                    ' Any tag code not listed above raises run-time error 200 and ends the read.
                    Error 200
            End Select
            n = BaseLyr.BinRead.GetCode(nfile)
        Loop
    End Sub

    Public Sub New(ByVal PF As LoadSpanItem)
        MyBase.New(PF)
        CopyFrom(PF)
    End Sub

    ''' <summary>
    ''' The frame argument is ignored; the stored value is returned for every frame.
    ''' </summary>
    Public Function GetValue(Optional ByVal f As Frame = Nothing) As Object
        Return Value
    End Function

End Class
