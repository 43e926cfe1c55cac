' Holds, for each element kind, which results to record (displacements, forces, states), shows
' these choices in a list view and writes and reads them in a tagged binary format. A Recorder
' owns seven RecorderElement objects, one for each element kind or spring family, and each of them
' keeps the three flags. Serialize writes a name tag and then, for each element, its own tag
' followed by shared force and state tags. inSerialize relies on that order to route the shared
' tags to the right element. RecorderCollection is a typed list of recorders.
Option Strict On
Imports Sirio.Math.Algebra
Imports BaseLyr
Imports System.IO

Public Class Recorder
    Inherits ComplementaryElement

    ' Códigos de byte
    Private Const BFILE_NAME As Byte = 1
    ''' <summary>
    ''' Tags 2 to 8 each open one element's block and carry its displacement flag. 102 and 103 are
    ''' shared by all blocks and apply to whichever block tag came last.
    ''' </summary>
    Private Const BFILE_PANELS As Byte = 2
    Private Const BFILE_PANELSDIAGONALSPRINGS As Byte = 3
    Private Const BFILE_FRAMES As Byte = 4
    Private Const BFILE_INTERFACES As Byte = 5
    Private Const BFILE_INTERFACESTRANSVERSALSPRINGS As Byte = 6
    Private Const BFILE_INTERFACESSLIDINGSPRINGS As Byte = 7
    Private Const BFILE_CORNERS As Byte = 8
    Private Const BFILE_SAVEFORCE As Byte = 102
    Private Const BFILE_SAVESTATE As Byte = 103

    ' Codici ASCII
    Private Const TFILE_NAME As String = "NAME"
    Private Const TFILE_PANELS As String = "PANELS"
    Private Const TFILE_PANELSDIAGONALSPRINGS As String = "PANELS_DIAGONAL_SPRINGS"
    Private Const TFILE_FRAMES As String = "FRAMES"
    Private Const TFILE_INTERFACES As String = "INTERFACES"
    Private Const TFILE_INTERFACESTRANSVERSALSPRINGS As String = "INTERFACES_TRANSVERSAL_SPRINGS"
    Private Const TFILE_INTERFACESSLIDINGSPRINGS As String = "INTERFACES_SLIDING_SPRINGS"
    Private Const TFILE_CORNERS As String = "CORNERS"
    Private Const TFILE_SAVEDISP As String = "SAVE_DISP"
    Private Const TFILE_SAVEFORCE As String = "SAVE_FORCE"
    Private Const TFILE_SAVESTATE As String = "SAVE_STATE"

    Public Panels As RecorderElement
    Public PanelsDiagonalSprings As RecorderElement
    Public Frames As RecorderElement
    Public Interfaces As RecorderElement
    Public InterfacesTransversalSprings As RecorderElement
    Public InterfacesSlidingSprings As RecorderElement
    Public Corners As RecorderElement


    ''' <summary>
    ''' Panels and PanelsDiagonalSprings share element type 1, and the three interface entries share
    ''' type 5. They differ only by subtype, which decides the spring labels and whether states can
    ''' be recorded.
    ''' </summary>
    Sub New(ByVal n As String, ByVal idx As Integer, ByVal m As Model)
        Name = n
        ModelIndex = idx
        model = m
        Panels = New RecorderElement(1, RecorderElementSubType.Element, model)
        PanelsDiagonalSprings = New RecorderElement(1, RecorderElementSubType.SpringsDiagonal, model)
        Frames = New RecorderElement(6, RecorderElementSubType.Element, model)
        Interfaces = New RecorderElement(5, RecorderElementSubType.Element, model)
        InterfacesTransversalSprings = New RecorderElement(5, RecorderElementSubType.SpringsTransversal, model)
        InterfacesSlidingSprings = New RecorderElement(5, RecorderElementSubType.SpringsSliding, model)
        Corners = New RecorderElement(101, RecorderElementSubType.Element, model)
    End Sub
    ''' <summary>
    ''' Fills the list with one row per RecorderElement in a fixed order: column 0 holds the
    ''' localized element name, column 1 the spring kind or nothing, and column 2 the summary from
    ''' GetAsString. Tag keeps the RecorderElement itself, so code handling a selected row can edit
    ''' its flags directly.
    ''' </summary>
    Public Sub Show(ByVal lw As System.Windows.Forms.ListView)
        Dim dummy As System.Windows.Forms.ListViewItem
        ' Puliamo la lista
        lw.Items.Clear()

        '        al nome del box corrisponde il valore di tag = panel, PanelsDiagonalSprings, frames.... , strigna =""
        dummy = lw.Items.Add(lang3dm.Language.GetFromDictionary("Recorder", "Recorder_Msg005"), 0)
        dummy.SubItems.Add("")
        dummy.SubItems.Add(Panels.GetAsString())
        dummy.Tag = Panels

        dummy = lw.Items.Add(lang3dm.Language.GetFromDictionary("Recorder", "Recorder_Msg006"), 0)
        dummy.SubItems.Add(lang3dm.Language.GetFromDictionary("Recorder", "Recorder_Msg007"))
        dummy.SubItems.Add(PanelsDiagonalSprings.GetAsString())
        dummy.Tag = PanelsDiagonalSprings

        dummy = lw.Items.Add(lang3dm.Language.GetFromDictionary("Recorder", "Recorder_Msg008"), 10)
        dummy.SubItems.Add("")
        dummy.SubItems.Add(Frames.GetAsString())
        dummy.Tag = Frames

        dummy = lw.Items.Add(lang3dm.Language.GetFromDictionary("Recorder", "Recorder_Msg009"), 24)
        dummy.SubItems.Add("")
        dummy.SubItems.Add(Interfaces.GetAsString())
        dummy.Tag = Interfaces

        dummy = lw.Items.Add(lang3dm.Language.GetFromDictionary("Recorder", "Recorder_Msg010"), 24)
        dummy.SubItems.Add(lang3dm.Language.GetFromDictionary("Recorder", "Recorder_Msg011"))
        dummy.SubItems.Add(InterfacesTransversalSprings.GetAsString())
        dummy.Tag = InterfacesTransversalSprings

        dummy = lw.Items.Add(lang3dm.Language.GetFromDictionary("Recorder", "Recorder_Msg012"), 24)
        dummy.SubItems.Add(lang3dm.Language.GetFromDictionary("Recorder", "Recorder_Msg013"))
        dummy.SubItems.Add(InterfacesSlidingSprings.GetAsString())
        dummy.Tag = InterfacesSlidingSprings

        dummy = lw.Items.Add(lang3dm.Language.GetFromDictionary("Recorder", "Recorder_Msg014"), 0)
        dummy.SubItems.Add("")
        dummy.SubItems.Add(Corners.GetAsString())
        dummy.Tag = Corners

        ' A width of -2 asks WinForms to autosize the column to its header.
        lw.Columns(0).Width = -2
        lw.Columns(1).Width = -2
    End Sub

    ''' <summary>
    ''' Order matters: each element tag must come right before its force and state tags, because
    ''' inSerialize assigns those tags to the last element tag read. For example, tag 3 true, tag
    ''' 102 false, tag 103 true sets displacements and states on PanelsDiagonalSprings and clears
    ''' its forces.
    ''' </summary>
    Public Overrides Sub Serialize(nfile As FileStream)
        BDataFileBracketAdd(nfile)

        BinaryWrite(nfile, BFILE_NAME, Name)

        BinaryWrite(nfile, BFILE_PANELS, Panels.SaveDisplacements)
        BinaryWrite(nfile, BFILE_SAVEFORCE, Panels.SaveForces)
        BinaryWrite(nfile, BFILE_SAVESTATE, Panels.SaveStates)

        BinaryWrite(nfile, BFILE_PANELSDIAGONALSPRINGS, PanelsDiagonalSprings.SaveDisplacements)
        BinaryWrite(nfile, BFILE_SAVEFORCE, PanelsDiagonalSprings.SaveForces)
        BinaryWrite(nfile, BFILE_SAVESTATE, PanelsDiagonalSprings.SaveStates)

        BinaryWrite(nfile, BFILE_FRAMES, Frames.SaveDisplacements)
        BinaryWrite(nfile, BFILE_SAVEFORCE, Frames.SaveForces)
        BinaryWrite(nfile, BFILE_SAVESTATE, Frames.SaveStates)

        BinaryWrite(nfile, BFILE_INTERFACES, Interfaces.SaveDisplacements)
        BinaryWrite(nfile, BFILE_SAVEFORCE, Interfaces.SaveForces)
        BinaryWrite(nfile, BFILE_SAVESTATE, Interfaces.SaveStates)

        BinaryWrite(nfile, BFILE_INTERFACESTRANSVERSALSPRINGS, InterfacesTransversalSprings.SaveDisplacements)
        BinaryWrite(nfile, BFILE_SAVEFORCE, InterfacesTransversalSprings.SaveForces)
        BinaryWrite(nfile, BFILE_SAVESTATE, InterfacesTransversalSprings.SaveStates)

        BinaryWrite(nfile, BFILE_INTERFACESSLIDINGSPRINGS, InterfacesSlidingSprings.SaveDisplacements)
        BinaryWrite(nfile, BFILE_SAVEFORCE, InterfacesSlidingSprings.SaveForces)
        BinaryWrite(nfile, BFILE_SAVESTATE, InterfacesSlidingSprings.SaveStates)

        BinaryWrite(nfile, BFILE_CORNERS, Corners.SaveDisplacements)
        BinaryWrite(nfile, BFILE_SAVEFORCE, Corners.SaveForces)
        BinaryWrite(nfile, BFILE_SAVESTATE, Corners.SaveStates)

        BDataFileBracketClose(nfile)
    End Sub

    Public Sub inSerialize(nfile As FileStream)
        Dim ce As RecorderElement
        ' Called once before the tag loop; Serialize opens its block with BDataFileBracketAdd.
        BFileCheckAdd(nfile)
        ' Reads one tag per pass until the bracket-close code. Any tag not listed raises error
        ' 200, so a block holding other tags cannot be loaded.
        While True
            Dim cb As Byte = BinRead.GetCode(nfile)
            Select Case cb
                Case FileUtilities.BDATAFILE_BRACKET_CLOSE
                    Exit While
                Case BFILE_NAME
                    Name = BinRead.GetString(nfile, False)
                ' Each element tag makes that element current in ce, so the force and state tags
                ' after it update that element.
                Case BFILE_PANELS
                    ce = Panels
                    ce.SaveDisplacements = BinRead.GetBoolean(nfile)
                Case BFILE_PANELSDIAGONALSPRINGS
                    ce = PanelsDiagonalSprings
                    ce.SaveDisplacements = BinRead.GetBoolean(nfile)
                Case BFILE_FRAMES
                    ce = Frames
                    ce.SaveDisplacements = BinRead.GetBoolean(nfile)
                Case BFILE_INTERFACES
                    ce = Interfaces
                    ce.SaveDisplacements = BinRead.GetBoolean(nfile)
                Case BFILE_INTERFACESTRANSVERSALSPRINGS
                    ce = InterfacesTransversalSprings
                    ce.SaveDisplacements = BinRead.GetBoolean(nfile)
                Case BFILE_INTERFACESSLIDINGSPRINGS
                    ce = InterfacesSlidingSprings
                    ce.SaveDisplacements = BinRead.GetBoolean(nfile)
                Case BFILE_CORNERS
                    ce = Corners
                    ce.SaveDisplacements = BinRead.GetBoolean(nfile)
                ' A force or state tag must follow an element tag; before one, ce is Nothing and
                ' the assignment throws.
                Case BFILE_SAVEFORCE
                    ce.SaveForces = BinRead.GetBoolean(nfile)
                Case BFILE_SAVESTATE
                    ce.SaveStates = BinRead.GetBoolean(nfile)
                Case Else
                    Error 200
            End Select
        End While
        ' Reads and discards one more code after the close marker.
        BinRead.GetCode(nfile)
    End Sub

End Class
Public Class RecorderCollection
    Inherits ElementCollectionBase

    Public Sub Add(ByVal Recorder As Recorder)
        List.Add(Recorder)
    End Sub

    Public Sub Remove(ByVal index As Integer)
        ' As in the other collections, a bad index only shows a message and removes nothing.
        If index > Count - 1 Or index < 0 Then
            ThemeManagementUI.ShowMessage.MessageBox(lang3dm.Language.GetFromDictionary("RecorderCollection", "RecorderCollection_Msg001"), "3DMacro", System.Windows.Forms.MessageBoxButtons.OK) 'Indice non valido.
            Exit Sub
        End If
        List.RemoveAt(index)
    End Sub

    Default Public Property RecorderCollection(ByVal index As Integer) As Recorder
        Get
            Return CType(List.Item(index), Recorder)
        End Get
        Set(ByVal Value As Recorder)
            List.Item(index) = Value
        End Set
    End Property

End Class

#Region "Elementi del recorder"
''' <summary>
''' One recordable element kind: its type number, its subtype, and three flags saying whether
''' displacements, forces and states are recorded. SpringTypes lists the spring labels for the
''' subtype and is built once in the constructor.
''' </summary>
Public Class RecorderElement
    Public ElementType As Integer
    Public SubType As RecorderElementSubType
    Public model As Model
    Public SaveDisplacements As Boolean
    Public SaveForces As Boolean
    Public SaveStates As Boolean
    Private SpringTypes As StringCollection

    Sub New(etype As Integer, stype As RecorderElementSubType, m As Model)
        model = m
        ElementType = etype
        SubType = stype
        SaveDisplacements = False
        SaveForces = False
        SaveStates = False
        SpringTypes = New StringCollection
        GenerateSpringTypes()
    End Sub

    ''' <summary>
    ''' Joins the localized labels of the set flags with ", " in the order displacements, forces,
    ''' states. For example, forces and states alone give the force label, a comma, then the state
    ''' label. With no flag set it returns a separate localized text, so the column is never blank.
    ''' </summary>
    Public Function GetAsString() As String
        Dim result As String = ""
        If SaveDisplacements Then
            result += lang3dm.Language.GetFromDictionary("RecorderElement", "RecorderElement_Msg001")
        End If

        If SaveForces Then
            If result <> "" Then result += ", "
            result += lang3dm.Language.GetFromDictionary("RecorderElement", "RecorderElement_Msg002")
        End If

        If SaveStates Then
            If result <> "" Then result += ", "
            result += lang3dm.Language.GetFromDictionary("RecorderElement", "RecorderElement_Msg003")
        End If

        If result = "" Then result = lang3dm.Language.GetFromDictionary("RecorderElement", "RecorderElement_Msg004")
        Return result
    End Function

    Public Sub Show(cbU As System.Windows.Forms.CheckBox, cbF As System.Windows.Forms.CheckBox, cbS As System.Windows.Forms.CheckBox)
        cbU.Checked = SaveDisplacements
        cbF.Checked = SaveForces
        ' Plain elements have no states to record, matching GetStatesString, so the states box is
        ' cleared and disabled for them. This clears only the box, not the SaveStates field.
        If SubType <> RecorderElementSubType.Element Then
            cbS.Checked = SaveStates
            cbS.Enabled = True
        Else
            cbS.Checked = False
            cbS.Enabled = False
        End If

    End Sub

    Public Sub WriteToDataFile(nfile As Integer, Optional NoWall As Boolean = False)
    End Sub
    Private Function GetDisplacementsString() As String
        Dim result As String
        ' Spring subtypes always use "SpringU". Plain elements choose by ElementType, and a type
        ' other than panel, interface, frame or corner raises error 200.
        If SubType <> RecorderElementSubType.Element Then
            result = "SpringU"
        Else
            Select Case ElementType
                Case Model.elemPanel : result = "DispGdl"
                Case Model.elemInterface : result = "IntDispGdl"
                Case Model.elemFrame : result = lang3dm.Language.GetFromDictionary("RecorderElement", "RecorderElement_Msg005")
                Case Model.elemCorner : result = "CorDispGdl"
                Case Else : Error 200
            End Select
        End If
        GetDisplacementsString = result
    End Function
    Private Function GetForcesString() As String
        Dim result As String
        If SubType <> RecorderElementSubType.Element Then
            result = "SpringF"
        Else
            Select Case ElementType
                Case Model.elemPanel : result = "ForceGdl"
                Case Model.elemInterface : result = "IntForceGdl"
                ' Frames yield an empty string here, unlike the other element kinds.
                Case Model.elemFrame : result = ""
                Case Model.elemCorner : result = "CorForceGdl"
                Case Else : Error 200
            End Select
        End If
        GetForcesString = result
    End Function
    Private Function GetStatesString() As String
        Dim result As String
        ' Only spring subtypes have a states name; plain elements get an empty string.
        If SubType = RecorderElementSubType.Element Then
            result = ""
        Else
            result = "SpringState"
        End If
        GetStatesString = result
    End Function
    ''' <summary>
    ''' Appends source to dest with sep between them, skipping sep when dest is empty. Starting from
    ''' "", adding "A" and then "B" with "," gives "A" and then "A,B".
    ''' </summary>
    Private Sub AddToString(source As String, sep As String, ByRef dest As String)
        If dest = "" Then dest = source : Exit Sub
        dest += sep & source
    End Sub
    ''' <summary>
    ''' Plain elements get a single empty label and diagonal springs one localized label. Sliding
    ''' and transversal springs get two labels each, numbered 0 and 1.
    ''' </summary>
    Private Sub GenerateSpringTypes()
        SpringTypes.Clear()
        Select Case SubType
            Case RecorderElementSubType.Element : SpringTypes.Add("")
            Case RecorderElementSubType.SpringsDiagonal : SpringTypes.Add(lang3dm.Language.GetFromDictionary("RecorderElement", "RecorderElement_Msg006"))
            Case RecorderElementSubType.SpringsSliding : SpringTypes.Add("Sliding0") : SpringTypes.Add("Sliding1")
            Case RecorderElementSubType.SpringsTransversal : SpringTypes.Add("Transversal0") : SpringTypes.Add("Transversal1")
        End Select
    End Sub
End Class
#End Region
