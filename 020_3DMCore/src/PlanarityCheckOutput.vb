' Gathers the results of a planarity check. It keeps the largest absolute error seen, the largest
' corrected error and the number of corrections. It also keeps a success flag, which turns false
' as soon as any error is entered uncorrected. Results from separate checks can be combined with
' Merge, and ShowDialog reports them in a localized three-line message.
Imports ThemeManagementUI
Imports BaseLyr.UtilBase
Public Class PlanarityCheckOutput
    Public Success As Boolean
    Public MaxErr As Single
    Public CorrectedErr As Single
    Public CorrectedCount As Integer

    Public Sub New()
        Success = True
        MaxErr = 0
        CorrectedErr = 0
        CorrectedCount = 0
    End Sub

    ''' <summary>
    ''' For example, entering -0.3 as corrected and then 0.5 as uncorrected gives MaxErr 0.5,
    ''' CorrectedErr 0.3, CorrectedCount 1 and Success False.
    ''' </summary>
    Public Sub EnterError(ByVal err As Single, ByVal corrected As Boolean)
        If Math.Abs(err) > MaxErr Then MaxErr = Math.Abs(err)
        If corrected Then
            If Math.Abs(err) > CorrectedErr Then CorrectedErr = Math.Abs(err)
            CorrectedCount += 1
        Else
            Success = False
        End If
    End Sub

    ''' <summary>
    ''' Counts are added, each maximum keeps the larger value, and Success stays true only if both
    ''' results succeeded.
    ''' </summary>
    Public Sub Merge(ByVal other As PlanarityCheckOutput)
        CorrectedCount += other.CorrectedCount
        If other.MaxErr > MaxErr Then MaxErr = other.MaxErr
        If other.CorrectedErr > CorrectedErr Then CorrectedErr = other.CorrectedErr
        If Not other.Success Then Success = False
    End Sub

    ''' <summary>
    ''' The message uses the information icon on success and the exclamation icon otherwise; MaxErr
    ''' is reported only on failure.
    ''' </summary>
    Public Sub ShowDialog()
        Dim firststring As String
        If Success Then
            firststring = lang3dm.Language.GetFromDictionary("PlanarityCheckOutput", "PlanarityCheckOutput_Msg001")
        Else
            firststring = lang3dm.Language.GetFromDictionary("PlanarityCheckOutput", "PlanarityCheckOutput_Msg002")
        End If
        Dim secondstring As String = " - " & Trim(Str(CorrectedCount)) & lang3dm.Language.GetFromDictionary("PlanarityCheckOutput", "PlanarityCheckOutput_Msg003") & FormatStd(CorrectedErr) & "). "
        Dim thirdstring As String
        If Success Then
            thirdstring = lang3dm.Language.GetFromDictionary("PlanarityCheckOutput", "PlanarityCheckOutput_Msg004")
        Else
            thirdstring = lang3dm.Language.GetFromDictionary("PlanarityCheckOutput", "PlanarityCheckOutput_Msg005") & FormatStd(MaxErr)
        End If
        If Success Then
            ShowMessage.ShowMsg(firststring & vbCr & secondstring & vbCr & thirdstring, MsgBoxStyle.Information, lang3dm.Language.GetFromDictionary("PlanarityCheckOutput", "PlanarityCheckOutput_Msg006"))
        Else
            ShowMessage.ShowMsg(firststring & vbCr & secondstring & vbCr & thirdstring, MsgBoxStyle.Exclamation, lang3dm.Language.GetFromDictionary("PlanarityCheckOutput", "PlanarityCheckOutput_Msg007"))
        End If
    End Sub
End Class
