' Holds one event recorded during an analysis, namely the step, the event type, the element
' involved, a sub-element code and two optional strings. Display code reads it through a set of
' parallel Select Case tables keyed on EventType, which give a label, a colour, a group, a
' severity level and an image index. The Frame helpers at the end classify the attached element. A
' new EventTypeEnum member needs a case in every table, or it falls through to each table's
' default. The FASCE_ types already do this.
Imports lang3dm

Public Class EventRecord

    ''' <summary>
    ''' Step number passed in by the caller. Nothing in this class reads it.
    ''' </summary>
    Public Step_ As Integer
    ''' <summary>
    ''' Drives every Get* lookup below. Changing it after construction changes the label, colour,
    ''' group, level and image all at once.
    ''' </summary>
    Public EventType As EventTypeEnum
    ''' <summary>
    ''' May be Nothing for events that concern the whole model. GetMiniText, FreeFrame, Column and
    ''' Beam all test for Nothing before using it.
    ''' </summary>
    Public Element As Element
    '-----------SubElement 
    '--1=inf 2=sup(per frame a rotazione)
    '--1=nx 2=ny(per shell a rotazione)
    '--1=sx 2=dx  (per mur a rotazione e line di piu aste)
    Public SubElement As Integer
    ''' <summary>
    ''' The constructor sets this to an empty string unless the caller supplies a value.
    ''' </summary>
    Public ExtraString As String
    ''' <summary>
    ''' Defaults to an empty string in the same way as ExtraString.
    ''' </summary>
    Public AusName As String
    '-------Plot
    Public show As Boolean = True
    ''' <summary>
    ''' Only Idle and EOF map explicitly to None (-1). The PIERS_ types are counted under Panel.
    ''' </summary>
    Public Enum EventGroupEnum
        None = -1
        Panel = 0
        Frame = 1
        General = 2
    End Enum
    ''' <summary>
    ''' Values rise in steps of 10 with severity, so levels can be compared numerically. For
    ''' example, level &gt;= PreCritical selects both 20 and 30.
    ''' </summary>
    Public Enum EventLevelEnum
        None = 0
        Yielding = 10
        PreCritical = 20
        Critical = 30
    End Enum
    ''' <summary>
    ''' Values are explicit and not contiguous. PIERS_SHEAR_LIMIT_STRENGTH is 15 even though it is
    ''' declared after 16 and 17, so reordering the declarations does not change stored numbers.
    ''' Frame_Shear_Rupture (5) and Frame_ShearRupture (100) are separate members with separate
    ''' labels and images.
    ''' </summary>
    Public Enum EventTypeEnum
        EOF = -1
        '------ENERGETICI RILASSAMENTO (Riposo ma solo lato Utente)
        Idle = 0
        '------End Part verticali------------
        Frame_YieldRotation = 1
        Frame_UltimateRotation = 2
        Frame_075UltimateRotation = 3
        Frame_OutN = 4

        Frame_Shear_Rupture = 5
        '--------shells 
        Panel_Plastic_Diagonal = 10
        Panel_Rupture_Diagonal = 11
        Panel_Rotation = 12
        Panel_Plastic_Bending = 13

        PIERS_FLEXIONAL_LIMIT_ROTATION = 14
        PIERS_SHEAR_LIMIT_ROTATION = 16
        PIERS_SHEAR_AND_FLEXIONAL_LIMIT_ROTATION = 17
        PIERS_SHEAR_LIMIT_STRENGTH = 15

        FASCE_FLEXIONAL_LIMIT_ROTATION = 18
        FASCE_SHEAR_LIMIT_ROTATION = 19

        ''' <summary>
        ''' General_ events from 20 to 26 concern the analysis as a whole and are grouped under
        ''' EventGroupEnum.General.
        ''' </summary>
        General_Negative_Energy = 20
        General_Large_Displacement = 21
        General_BaseShear_Reduction = 22
        General_Lability = 23
        General_MaxSteps = 24
        General_MaxStepsRid = 25
        General_MaxIter = 26
        '----------------------------------------
        Frame_ShearRupture = 100
    End Enum


    ''' <summary>
    ''' The optional strings default to an empty string, and show keeps its initial True. No
    ''' argument is checked, so Element_ may be Nothing.
    ''' </summary>
    Public Sub New(ByVal Step__ As Integer, ByVal EventType_ As EventTypeEnum, ByVal Element_ As Element, ByVal SubElement_ As Integer, Optional ByVal ExtraString_ As String = "", Optional ByVal AusName_ As String = "")
        Step_ = Step__
        EventType = EventType_
        Element = Element_
        SubElement = SubElement_
        ExtraString = ExtraString_
        AusName = AusName_
    End Sub

    ''' <summary>
    ''' Idle and EOF return fixed tags. Most other types are looked up in the language dictionary
    ''' under the "EventRecord" section, with one key per type. The four PIERS_ types return fixed
    ''' Italian text with no lookup. Any type without a case, such as FASCE_FLEXIONAL_LIMIT_ROTATION
    ''' (18), gets the Case Else text.
    ''' </summary>
    Public Function GetTypeString() As String
        Select Case EventType
            Case EventTypeEnum.Idle
                GetTypeString = "#Idle"
            Case EventTypeEnum.EOF
                GetTypeString = "#Eof"
            Case EventTypeEnum.Frame_UltimateRotation
                GetTypeString = Language.GetFromDictionary("EventRecord", "EventRecord_Msg001") 'Rotazione di frattura
            Case EventTypeEnum.Frame_OutN
                GetTypeString = Language.GetFromDictionary("EventRecord", "EventRecord_Msg002") 'Sforzo assiale esterno al dominio concentrato
            Case EventTypeEnum.Frame_075UltimateRotation
                GetTypeString = Language.GetFromDictionary("EventRecord", "EventRecord_Msg003") 'Rotazione di ripetuta stabilizzazione struttura
            Case EventTypeEnum.Frame_YieldRotation
                GetTypeString = Language.GetFromDictionary("EventRecord", "EventRecord_Msg004") 'Rotazione oltre limite elastico
            Case EventTypeEnum.Panel_Plastic_Diagonal
                GetTypeString = Language.GetFromDictionary("EventRecord", "EventRecord_Msg005") 'Comportamento plastico a scorrimento
            Case EventTypeEnum.Panel_Rupture_Diagonal
                GetTypeString = Language.GetFromDictionary("EventRecord", "EventRecord_Msg006") 'Rottura pannello
            Case EventTypeEnum.Panel_Rotation
                GetTypeString = Language.GetFromDictionary("EventRecord", "EventRecord_Msg007") 'Rotazione limite raggiunta
            Case EventTypeEnum.General_BaseShear_Reduction
                GetTypeString = Language.GetFromDictionary("EventRecord", "EventRecord_Msg008") 'Taglio alla base -10%
            Case EventTypeEnum.General_Lability
                GetTypeString = Language.GetFromDictionary("EventRecord", "EventRecord_Msg009") 'Instabilità in dominio locale 
            Case EventTypeEnum.General_Large_Displacement
                GetTypeString = Language.GetFromDictionary("EventRecord", "EventRecord_Msg010") 'Soglia spostamento massimo
            Case EventTypeEnum.General_Negative_Energy
                GetTypeString = Language.GetFromDictionary("EventRecord", "EventRecord_Msg011") 'EnergiaNegativa
            Case EventTypeEnum.General_MaxIter
                GetTypeString = Language.GetFromDictionary("EventRecord", "EventRecord_Msg012") 'MaxIterazioni
            Case EventTypeEnum.General_MaxSteps
                GetTypeString = Language.GetFromDictionary("EventRecord", "EventRecord_Msg013") 'MaxStepsReached
            Case EventTypeEnum.General_MaxStepsRid
                GetTypeString = Language.GetFromDictionary("EventRecord", "EventRecord_Msg014") 'MaxStepsRidReached
            Case EventTypeEnum.Frame_ShearRupture
                GetTypeString = Language.GetFromDictionary("EventRecord", "EventRecord_Msg015") 'frame tett
            Case EventTypeEnum.Frame_Shear_Rupture
                GetTypeString = Language.GetFromDictionary("EventRecord", "EventRecord_Msg016") 'taglio esterno al dominio
            Case EventTypeEnum.Panel_Plastic_Bending
                GetTypeString = Language.GetFromDictionary("EventRecord", "EventRecord_Msg017") 'rott flessionale pann
            Case EventTypeEnum.PIERS_FLEXIONAL_LIMIT_ROTATION
                ' This text and the three below are literals, so they do not change with the
                ' selected language.
                GetTypeString = "Deformazione angolare limite a pressoflessione raggiunta in tutti i maschi"
            Case EventTypeEnum.PIERS_SHEAR_AND_FLEXIONAL_LIMIT_ROTATION
                GetTypeString = "Deformazione angolare limite a pressoflessione o a taglio raggiunta in tutti i maschi"
            Case EventTypeEnum.PIERS_SHEAR_LIMIT_ROTATION
                GetTypeString = "Deformazione angolare limite a taglio raggiunta in tutti i maschi"
            Case EventTypeEnum.PIERS_SHEAR_LIMIT_STRENGTH
                GetTypeString = "Resistenza massima a taglio raggiunta in tutti i maschi"

            Case Else
                GetTypeString = "Evento non ancora censito"
        End Select
    End Function

    ''' <summary>
    ''' Colour follows severity: GreenYellow for yield and axial-domain events, Orange for
    ''' intermediate ones, Red for ruptures and structural limits, Black for the step and iteration
    ''' caps, and Gray for Idle and EOF. There is no Case Else, so an unmatched type (the FASCE_
    ''' members) returns the default Color value, Color.Empty.
    ''' </summary>
    Public Function GetEventColor() As System.Drawing.Color
        Select Case EventType
            Case EventTypeEnum.Idle
                GetEventColor = Drawing.Color.Gray
            Case EventTypeEnum.EOF
                GetEventColor = Drawing.Color.Gray
            Case EventTypeEnum.Frame_UltimateRotation
                GetEventColor = Drawing.Color.Red
            Case EventTypeEnum.Frame_OutN
                ' Frame_OutN shares the yield colour even though GetEventLevel rates it Critical.
                GetEventColor = Drawing.Color.GreenYellow
            Case EventTypeEnum.Frame_075UltimateRotation
                GetEventColor = Drawing.Color.Orange
            Case EventTypeEnum.Frame_YieldRotation
                GetEventColor = Drawing.Color.GreenYellow
            Case EventTypeEnum.Panel_Plastic_Diagonal
                GetEventColor = Drawing.Color.Orange
            Case EventTypeEnum.Panel_Rupture_Diagonal
                GetEventColor = Drawing.Color.Red
            Case EventTypeEnum.Panel_Rotation
                GetEventColor = Drawing.Color.Red
            Case EventTypeEnum.General_BaseShear_Reduction
                GetEventColor = Drawing.Color.Red
            Case EventTypeEnum.General_Lability
                GetEventColor = Drawing.Color.Red
            Case EventTypeEnum.General_Large_Displacement
                GetEventColor = Drawing.Color.Red
            Case EventTypeEnum.General_Negative_Energy
                GetEventColor = Drawing.Color.Red
            Case EventTypeEnum.General_MaxIter
                GetEventColor = Drawing.Color.Black
            Case EventTypeEnum.General_MaxStepsRid
                GetEventColor = Drawing.Color.Black
            Case EventTypeEnum.General_MaxSteps
                GetEventColor = Drawing.Color.Black
            Case EventTypeEnum.Frame_ShearRupture
                GetEventColor = Drawing.Color.Red
            Case EventTypeEnum.Frame_Shear_Rupture
                GetEventColor = Drawing.Color.Red
            Case EventTypeEnum.Panel_Plastic_Bending
                GetEventColor = Drawing.Color.Orange
            Case EventTypeEnum.PIERS_FLEXIONAL_LIMIT_ROTATION
                GetEventColor = Drawing.Color.Red
            Case EventTypeEnum.PIERS_SHEAR_LIMIT_ROTATION
                GetEventColor = Drawing.Color.Red
            Case EventTypeEnum.PIERS_SHEAR_AND_FLEXIONAL_LIMIT_ROTATION
                GetEventColor = Drawing.Color.Red
            Case EventTypeEnum.PIERS_SHEAR_LIMIT_STRENGTH
                GetEventColor = Drawing.Color.Orange

        End Select
    End Function
    ''' <summary>
    ''' There is no Case Else and the result is never preset. An unmatched type therefore returns
    ''' the enum's default numeric value, 0, which is Panel rather than None.
    ''' FASCE_FLEXIONAL_LIMIT_ROTATION is one example.
    ''' </summary>
    Public Function GetEventGroup() As EventGroupEnum
        Select Case EventType
            Case EventTypeEnum.Idle
                GetEventGroup = EventGroupEnum.None
            Case EventTypeEnum.EOF
                GetEventGroup = EventGroupEnum.None
            Case EventTypeEnum.Frame_UltimateRotation
                GetEventGroup = EventGroupEnum.Frame
            Case EventTypeEnum.Frame_OutN
                GetEventGroup = EventGroupEnum.Frame
            Case EventTypeEnum.Frame_075UltimateRotation
                GetEventGroup = EventGroupEnum.Frame
            Case EventTypeEnum.Frame_YieldRotation
                GetEventGroup = EventGroupEnum.Frame
            Case EventTypeEnum.Panel_Plastic_Diagonal
                GetEventGroup = EventGroupEnum.Panel
            Case EventTypeEnum.Panel_Rupture_Diagonal
                GetEventGroup = EventGroupEnum.Panel
            Case EventTypeEnum.Panel_Rotation
                GetEventGroup = EventGroupEnum.Panel
            Case EventTypeEnum.General_BaseShear_Reduction
                GetEventGroup = EventGroupEnum.General
            Case EventTypeEnum.General_Lability
                GetEventGroup = EventGroupEnum.General
            Case EventTypeEnum.General_Large_Displacement
                GetEventGroup = EventGroupEnum.General
            Case EventTypeEnum.General_Negative_Energy
                GetEventGroup = EventGroupEnum.General
            Case EventTypeEnum.General_MaxIter
                GetEventGroup = EventGroupEnum.General
            Case EventTypeEnum.General_MaxStepsRid
                GetEventGroup = EventGroupEnum.General
            Case EventTypeEnum.General_MaxSteps
                GetEventGroup = EventGroupEnum.General
            ' Both frame shear rupture members, 100 and 5, fall in the Frame group.
            Case EventTypeEnum.Frame_ShearRupture
                GetEventGroup = EventGroupEnum.Frame
            Case EventTypeEnum.Frame_Shear_Rupture
                GetEventGroup = EventGroupEnum.Frame
            Case EventTypeEnum.Panel_Plastic_Bending
                GetEventGroup = EventGroupEnum.Panel
            ' The PIERS_ events are grouped with panels.
            Case EventTypeEnum.PIERS_FLEXIONAL_LIMIT_ROTATION
                GetEventGroup = EventGroupEnum.Panel
            Case EventTypeEnum.PIERS_SHEAR_LIMIT_ROTATION
                GetEventGroup = EventGroupEnum.Panel
            Case EventTypeEnum.PIERS_SHEAR_AND_FLEXIONAL_LIMIT_ROTATION
                GetEventGroup = EventGroupEnum.Panel
            Case EventTypeEnum.PIERS_SHEAR_LIMIT_STRENGTH
                GetEventGroup = EventGroupEnum.Panel
        End Select
    End Function
    ''' <summary>
    ''' The result is preset to None, so any type without a case (the FASCE_ members) reports no
    ''' severity instead of falling to an arbitrary value.
    ''' </summary>
    Public Function GetEventLevel() As EventLevelEnum
        GetEventLevel = EventLevelEnum.None
        Select Case EventType
            Case EventTypeEnum.Idle
                GetEventLevel = EventLevelEnum.None
            Case EventTypeEnum.EOF
                GetEventLevel = EventLevelEnum.None
            Case EventTypeEnum.Frame_UltimateRotation
                GetEventLevel = EventLevelEnum.Critical
            Case EventTypeEnum.Frame_OutN
                GetEventLevel = EventLevelEnum.Critical
            Case EventTypeEnum.Frame_075UltimateRotation
                ' Frame_075UltimateRotation is the only PreCritical type. Every other non-idle
                ' type is either Yielding or Critical.
                GetEventLevel = EventLevelEnum.PreCritical
            Case EventTypeEnum.Frame_YieldRotation
                GetEventLevel = EventLevelEnum.Yielding
            Case EventTypeEnum.Panel_Plastic_Diagonal
                GetEventLevel = EventLevelEnum.Yielding
            Case EventTypeEnum.Panel_Rupture_Diagonal
                GetEventLevel = EventLevelEnum.Critical
            Case EventTypeEnum.Panel_Rotation
                GetEventLevel = EventLevelEnum.Critical
            Case EventTypeEnum.General_BaseShear_Reduction
                GetEventLevel = EventLevelEnum.Critical
            Case EventTypeEnum.General_Lability
                GetEventLevel = EventLevelEnum.Critical
            Case EventTypeEnum.General_Large_Displacement
                GetEventLevel = EventLevelEnum.Critical
            Case EventTypeEnum.General_Negative_Energy
                GetEventLevel = EventLevelEnum.Critical
            Case EventTypeEnum.General_MaxIter
                GetEventLevel = EventLevelEnum.Critical
            Case EventTypeEnum.General_MaxStepsRid
                GetEventLevel = EventLevelEnum.Critical
            Case EventTypeEnum.General_MaxSteps
                GetEventLevel = EventLevelEnum.Critical
            Case EventTypeEnum.Frame_ShearRupture
                GetEventLevel = EventLevelEnum.Critical
            Case EventTypeEnum.Frame_Shear_Rupture
                GetEventLevel = EventLevelEnum.Critical
            Case EventTypeEnum.Panel_Plastic_Bending
                GetEventLevel = EventLevelEnum.Yielding
            Case EventTypeEnum.PIERS_FLEXIONAL_LIMIT_ROTATION
                GetEventLevel = EventLevelEnum.Critical
            Case EventTypeEnum.PIERS_SHEAR_LIMIT_ROTATION
                GetEventLevel = EventLevelEnum.Critical
            Case EventTypeEnum.PIERS_SHEAR_AND_FLEXIONAL_LIMIT_ROTATION
                GetEventLevel = EventLevelEnum.Critical
            ' Of the PIERS_ group, the strength limit is rated Yielding while the three rotation
            ' limits are Critical.
            Case EventTypeEnum.PIERS_SHEAR_LIMIT_STRENGTH
                GetEventLevel = EventLevelEnum.Yielding
        End Select
    End Function

    ''' <summary>
    ''' The result is preset to 0, the same index used for Idle and EOF, so unmatched types show
    ''' that image. Several types share an index: 3 for both ultimate rotation and
    ''' Frame_ShearRupture, 8 for lability and negative energy, 11 for the three iteration or step
    ''' caps, and 14 for Frame_Shear_Rupture and PIERS_SHEAR_LIMIT_ROTATION.
    ''' </summary>
    Public Function GetEventImageIndex() As Integer
        GetEventImageIndex = 0
        Select Case EventType
            Case EventTypeEnum.Idle
                GetEventImageIndex = 0
            Case EventTypeEnum.EOF
                GetEventImageIndex = 0
            Case EventTypeEnum.Frame_UltimateRotation
                GetEventImageIndex = 3
            Case EventTypeEnum.Frame_OutN
                GetEventImageIndex = 16
            Case EventTypeEnum.Frame_075UltimateRotation
                GetEventImageIndex = 2
            Case EventTypeEnum.Frame_YieldRotation
                GetEventImageIndex = 1
            Case EventTypeEnum.Panel_Plastic_Diagonal
                GetEventImageIndex = 5
            Case EventTypeEnum.Panel_Rupture_Diagonal
                GetEventImageIndex = 6
            Case EventTypeEnum.Panel_Rotation
                GetEventImageIndex = 7
            Case EventTypeEnum.General_BaseShear_Reduction
                GetEventImageIndex = 10
            Case EventTypeEnum.General_Lability
                GetEventImageIndex = 8
            Case EventTypeEnum.General_Large_Displacement
                GetEventImageIndex = 9
            Case EventTypeEnum.General_Negative_Energy
                GetEventImageIndex = 8
            Case EventTypeEnum.General_MaxIter
                GetEventImageIndex = 11
            Case EventTypeEnum.General_MaxSteps
                GetEventImageIndex = 11
            Case EventTypeEnum.General_MaxStepsRid
                GetEventImageIndex = 11
            Case EventTypeEnum.Frame_ShearRupture
                GetEventImageIndex = 3
            Case EventTypeEnum.Frame_Shear_Rupture
                GetEventImageIndex = 14
            Case EventTypeEnum.Panel_Plastic_Bending
                GetEventImageIndex = 15
            Case EventTypeEnum.PIERS_FLEXIONAL_LIMIT_ROTATION
                GetEventImageIndex = 7
            Case EventTypeEnum.PIERS_SHEAR_LIMIT_ROTATION
                GetEventImageIndex = 14
            Case EventTypeEnum.PIERS_SHEAR_AND_FLEXIONAL_LIMIT_ROTATION
                GetEventImageIndex = 7
            Case EventTypeEnum.PIERS_SHEAR_LIMIT_STRENGTH
                GetEventImageIndex = 5
        End Select
    End Function
    ''' <summary>
    ''' A short caption for the record. It prefers the element's name, passing False to ElementName.
    ''' General events with no element fall back to the type label from GetTypeString.
    ''' </summary>
    Public Function GetMiniText() As String
        If Element IsNot Nothing Then
            GetMiniText = Element.ElementName(False)
        Else
            GetMiniText = GetTypeString()
        End If
    End Function

    ''' <summary>
    ''' Returns True only when the element exists, is a Frame, and GetInteraction on it returns
    ''' False. Nothing, a non-frame element, or an interacting frame all give False.
    ''' </summary>
    Public Function FreeFrame() As Boolean
        FreeFrame = False
        If Element Is Nothing Then Exit Function
        ' This Type test guards the DirectCast below, which would throw InvalidCastException if
        ' the object were not a Frame.
        If Element.Type <> ElementType.Frame Then Exit Function
        If DirectCast(Element, Frame).GetInteraction Then Exit Function
        Return True
    End Function
    ''' <summary>
    ''' Returns True only for a Frame whose Format is set and whose FrameType is Column. A missing
    ''' element, a non-frame or a missing Format give False.
    ''' </summary>
    Public Function Column() As Boolean
        Column = False
        If Element Is Nothing Then Exit Function
        If Element.Type <> ElementType.Frame Then Exit Function
        ' Format can be Nothing, so it is checked before FrameType is read.
        If DirectCast(Element, Frame).Format Is Nothing Then Exit Function
        If DirectCast(Element, Frame).Format.FrameType = FrameTemplate.FrameTypeEnum.Column Then Return True
    End Function
    ''' <summary>
    ''' Returns True for a Frame flagged as FoundationBeam, or one whose Format is Beam2D or Beam3D.
    ''' Because the flag is tested first, a foundation frame counts as a beam even with no Format. A
    ''' foundation frame whose Format is Column makes both Beam and Column return True.
    ''' </summary>
    Public Function Beam() As Boolean
        Beam = False
        If Element Is Nothing Then Exit Function
        If Element.Type <> ElementType.Frame Then Exit Function
        ' This test comes before the Format Nothing check, so the foundation flag alone is enough.
        If DirectCast(Element, Frame).FoundationBeam = True Then Return True
        If DirectCast(Element, Frame).Format Is Nothing Then Exit Function
        ' Both Beam2D and Beam3D templates count as beams.
        If DirectCast(Element, Frame).Format.FrameType = FrameTemplate.FrameTypeEnum.Beam2D Then Return True
        If DirectCast(Element, Frame).Format.FrameType = FrameTemplate.FrameTypeEnum.Beam3D Then Return True
    End Function


End Class
