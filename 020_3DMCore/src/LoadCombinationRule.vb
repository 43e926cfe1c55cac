' Base class for regulation-specific load combination rules. Its overridable members do nothing,
' except GetString, which returns a localized text, and Serialize, which writes only an end tag.
Imports BaseLyr.FileUtilities
Imports lang3dm
Public Class LoadCombinationRule
    Protected Const BFILE_COMBINATIONEND As Byte = 1
    
    Public Overridable Function GetString() As String
        Return Language.GetFromDictionary("LoadCombinationRule", "LoadCombinationRule_Msg001")
    End Function
    Public Overridable Sub CopyTo(ByVal other As LoadCombinationRule)

    End Sub

    ''' <summary>
    ''' Delegates to other.CopyTo(Me), so copying works only through an override of CopyTo.
    ''' </summary>
    Public Sub CopyFrom(ByVal other As LoadCombinationRule)
        other.CopyTo(Me)
    End Sub

    Public Overridable Sub Serialize(ByVal nfile As System.IO.FileStream)
        BinaryWrite(nfile, BFILE_COMBINATIONEND, 0) ' CODE COMBINATION END (EMPTY)
    End Sub

    Public Overridable Sub inSerialize(ByVal nfile As System.IO.FileStream)

    End Sub

    Public Overridable Sub SetCombination(ByVal it As LoadItemBase)

    End Sub
End Class
