' Fills a combo box with steel grades and maps each grade to a yield value. The items are added in
' the same order as the SteelTypeEnum values, with the localized custom entry first, so a selected
' index equals the matching enum value. GetSteelTypeFy returns 0 for Customized, for Fe510, and
' for any value it does not list.
Imports lang3dm.Language
Public Class TieSteelTypes

    Public Sub SetSteelTypesTo(ByVal cb As System.Windows.Forms.ComboBox)
        ' The list is cleared first so repeated calls do not duplicate the entries.
        cb.Items.Clear()
        cb.Items.Add(GetFromDictionary("TieSteelTypes", "TieSteelTypes_Msg001"))
        cb.Items.Add("B450C")
        cb.Items.Add("B450A")
        cb.Items.Add("FeB44k")
        cb.Items.Add("FeB38k")
        cb.Items.Add("FeB32k")
        cb.Items.Add("FeB22k")
        cb.Items.Add("S440")
        cb.Items.Add("S355")
        cb.Items.Add("S275")
        cb.Items.Add("S238")
        cb.Items.Add("Fe510")
        cb.Items.Add("Fe430")
        cb.Items.Add("Fe360")
    End Sub

    Public Enum SteelTypeEnum
        Customized = 0
        B450C = 1
        B450A = 2
        FeB44k = 3
        FeB38k = 4
        FeB32k = 5
        FeB22k = 6
        S440 = 7
        S355 = 8
        S275 = 9
        S238 = 10
        Fe510 = 11
        Fe430 = 12
        Fe360 = 13
    End Enum

    ''' <summary>
    ''' The values use the same scale throughout, e.g. 45 for B450C and 23.5 for S238, and the
    ''' obsolete Fe360 and Fe430 reuse the S238 and S275 values.
    ''' </summary>
    Public Function GetSteelTypeFy(ByVal st As SteelTypeEnum) As Single
        Select Case st
            Case SteelTypeEnum.Customized : Return 0
                '**************************************************
                ' NORMA ITALIANA
                ' STEEL ARMORS
            Case SteelTypeEnum.B450C : Return 45
            Case SteelTypeEnum.B450A : Return 45
            Case SteelTypeEnum.FeB44k : Return 43
            Case SteelTypeEnum.FeB38k : Return 37.5
            Case SteelTypeEnum.FeB32k : Return 33.5
            Case SteelTypeEnum.FeB22k : Return 21.5
                '**************************************************
                'TIE STEEL 
            Case SteelTypeEnum.S238 : Return 23.5
            Case SteelTypeEnum.S275 : Return 27.5
            Case SteelTypeEnum.S355 : Return 35.5
            Case SteelTypeEnum.S440 : Return 44
                '**************************************************
                'TIE STEEL OBSOLETE OR OF UNKNOWN DATA
            Case SteelTypeEnum.Fe360 : Return 23.5 'ex S238
            Case SteelTypeEnum.Fe430 : Return 27.5 'ex S275
            Case SteelTypeEnum.Fe510 : Return 0 'unknown data
        End Select
    End Function

End Class
