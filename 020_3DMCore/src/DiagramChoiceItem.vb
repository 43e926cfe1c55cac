' Pairs a diagram kind with a direction and turns the pair into a localized label for display. The
' parameterless constructor leaves the item as None, and the two-argument one sets both fields.
' ToString reads both fields and fetches the label from the "DiagramChoiceItem" section of the
' language dictionary. Frame kinds need the direction to pick their label, while panel kinds use
' the kind alone.
Imports lang3dm

Public Class DiagramChoiceItem

#Region "Tipo dei diagrammi"
    ''' <summary>
    ''' None is pinned to -1, so the members after it count up from 0: FrameDisplacement is 0,
    ''' FrameMoment is 3 and PanelInterfaceForce is 7.
    ''' </summary>
    Enum DiagramTypeEnum
        None = -1

#Region "Frames"
        FrameDisplacement                   'Figure sotto carico: livello 0
        FrameRotation                       'Figure sotto carico: livello 0
        FrameForce                          'Figure sotto carico: livello 0
        FrameMoment                         'Figure sotto carico: livello 0
#End Region

#Region "Panels"
        PanelDiagonalDisplacement           'Figure di riferimento: livello 0
        PanelDiagonaleForce                 'Figure di riferimento: livello 0
        PanelInterfaceDisplacement          'Figure di riferimento: livello 0
        PanelInterfaceForce                 'Figure di riferimento: livello 0
#End Region

    End Enum
#End Region

#Region "Tipo di lettura"
    ''' <summary>
    ''' Chosen kind; ToString switches on it before looking at the direction.
    ''' </summary>
    Public DiagramType As DiagramTypeEnum

#Region "Direzione"
    ''' <summary>
    ''' X, Y and Z take 0, 1 and 2, while InPlane is fixed at 10, so the values are not contiguous.
    ''' </summary>
    Enum DiagramSubTypeEnum
        X
        Y
        Z
        InPlane = 10
    End Enum
    ''' <summary>
    ''' Direction; an unset field holds 0, which is X, and it is only read for the four frame kinds.
    ''' </summary>
    Public DiagramSubType As DiagramSubTypeEnum
#End Region

    ''' <summary>
    ''' Keys follow a fixed layout: Msg001 for None, then four keys per frame kind in the order X,
    ''' Y, Z, InPlane starting at Msg002, then Msg018 to Msg021 for the panel kinds. For example,
    ''' FrameForce with Y is the third frame kind and the second direction, so the key is Msg002
    ''' plus 8 plus 1, which is Msg011.
    ''' </summary>
    Public Overrides Function ToString() As String
        Dim ToStringStr As String

        Select Case DiagramType
            Case DiagramTypeEnum.None
                ToStringStr = Language.GetFromDictionary("DiagramChoiceItem", "DiagramChoiceItem_Msg001")

            Case DiagramTypeEnum.FrameDisplacement
                Select Case DiagramSubType
                    Case DiagramSubTypeEnum.X
                        ToStringStr = Language.GetFromDictionary("DiagramChoiceItem", "DiagramChoiceItem_Msg002")
                    Case DiagramSubTypeEnum.Y
                        ToStringStr = Language.GetFromDictionary("DiagramChoiceItem", "DiagramChoiceItem_Msg003")
                    Case DiagramSubTypeEnum.Z
                        ToStringStr = Language.GetFromDictionary("DiagramChoiceItem", "DiagramChoiceItem_Msg004")
                    Case DiagramSubTypeEnum.InPlane
                        ToStringStr = Language.GetFromDictionary("DiagramChoiceItem", "DiagramChoiceItem_Msg005")
                End Select
            Case DiagramTypeEnum.FrameRotation
                Select Case DiagramSubType
                    Case DiagramSubTypeEnum.X
                        ToStringStr = Language.GetFromDictionary("DiagramChoiceItem", "DiagramChoiceItem_Msg006")
                    Case DiagramSubTypeEnum.Y
                        ToStringStr = Language.GetFromDictionary("DiagramChoiceItem", "DiagramChoiceItem_Msg007")
                    Case DiagramSubTypeEnum.Z
                        ToStringStr = Language.GetFromDictionary("DiagramChoiceItem", "DiagramChoiceItem_Msg008")
                    Case DiagramSubTypeEnum.InPlane
                        ToStringStr = Language.GetFromDictionary("DiagramChoiceItem", "DiagramChoiceItem_Msg009")
                End Select
            Case DiagramTypeEnum.FrameForce
                Select Case DiagramSubType
                    Case DiagramSubTypeEnum.X
                        ToStringStr = Language.GetFromDictionary("DiagramChoiceItem", "DiagramChoiceItem_Msg010")
                    Case DiagramSubTypeEnum.Y
                        ToStringStr = Language.GetFromDictionary("DiagramChoiceItem", "DiagramChoiceItem_Msg011")
                    Case DiagramSubTypeEnum.Z
                        ToStringStr = Language.GetFromDictionary("DiagramChoiceItem", "DiagramChoiceItem_Msg012")
                    Case DiagramSubTypeEnum.InPlane
                        ToStringStr = Language.GetFromDictionary("DiagramChoiceItem", "DiagramChoiceItem_Msg013")
                End Select
            Case DiagramTypeEnum.FrameMoment
                Select Case DiagramSubType
                    Case DiagramSubTypeEnum.X
                        ToStringStr = Language.GetFromDictionary("DiagramChoiceItem", "DiagramChoiceItem_Msg014")
                    Case DiagramSubTypeEnum.Y
                        ToStringStr = Language.GetFromDictionary("DiagramChoiceItem", "DiagramChoiceItem_Msg015")
                    Case DiagramSubTypeEnum.Z
                        ToStringStr = Language.GetFromDictionary("DiagramChoiceItem", "DiagramChoiceItem_Msg016")
                    Case DiagramSubTypeEnum.InPlane
                        ToStringStr = Language.GetFromDictionary("DiagramChoiceItem", "DiagramChoiceItem_Msg017")
                End Select

            ' Each panel kind maps to a single key whatever DiagramSubType holds.
            Case DiagramTypeEnum.PanelDiagonalDisplacement
                ToStringStr = Language.GetFromDictionary("DiagramChoiceItem", "DiagramChoiceItem_Msg018")
            Case DiagramTypeEnum.PanelDiagonaleForce
                ToStringStr = Language.GetFromDictionary("DiagramChoiceItem", "DiagramChoiceItem_Msg019")
            Case DiagramTypeEnum.PanelInterfaceDisplacement
                ToStringStr = Language.GetFromDictionary("DiagramChoiceItem", "DiagramChoiceItem_Msg020")
            Case DiagramTypeEnum.PanelInterfaceForce
                ToStringStr = Language.GetFromDictionary("DiagramChoiceItem", "DiagramChoiceItem_Msg021")

        End Select

        Return ToStringStr
    End Function
#End Region

    ''' <summary>
    ''' DiagramSubType is left at X here, which ToString ignores for None.
    ''' </summary>
    Public Sub New()
        DiagramType = DiagramTypeEnum.None
    End Sub

    ''' <summary>
    ''' Stores the pair as given, with no check that a panel kind comes with any particular
    ''' direction.
    ''' </summary>
    Public Sub New(ByVal type As DiagramTypeEnum, ByVal subtype As DiagramSubTypeEnum)
        DiagramType = type
        DiagramSubType = subtype
    End Sub

End Class
