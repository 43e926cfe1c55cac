' Pilaster groups frames at one plan position into a single model element, and PilasterCollection
' keeps such elements in a list. The element holds its frames by reference. On save it writes only
' each frame's WallIndex. On load it looks those indices up again among the frames of the model's
' first wall, so that wall's frames must already be loaded. GetLowerFrame finds the frame that
' reaches lowest, and ShowProps shows the frame names in a property list.
Imports BaseLyr
Public Class Pilaster
    Inherits Element

#Region " Binary File Constants "

    ''' <summary>
    ''' Tag bytes written before each value in the bracketed record. inSerialize switches on these
    ''' same values, so changing one breaks reading of files already saved.
    ''' </summary>
    Private Const BFILE_POSITIONX As Byte = 1
    Private Const BFILE_POSITIONY As Byte = 2
    Private Const BFILE_FRAMES As Byte = 3

#End Region

#Region " Properties "

    Public Position As Vector2F
    Public Frames As FrameCollection
    Public TreeNode As System.Windows.Forms.TreeNode

#End Region

#Region " Constructors "

    ''' <summary>
    ''' Each constructor first shows a localized message, then stores the model and creates an empty
    ''' frame list. This one copies the given point into a new vector.
    ''' </summary>
    Public Sub New(ByVal m As Model, ByVal p As Vector2F)
        ThemeManagementUI.ShowMessage.ShowMsg(lang3dm.Language.GetFromDictionary("Pilaster", "Pilaster_Msg001"), , "3DMacro")
		Me.model = m
		Position = New Vector2F(p)
		Me.Frames = New FrameCollection()
    End Sub

    Public Sub New(ByVal m As Model)
        ThemeManagementUI.ShowMessage.ShowMsg(lang3dm.Language.GetFromDictionary("Pilaster", "Pilaster_Msg002"), , "3DMacro")
		Me.model = m
		Position = New Vector2F()
        Me.Frames = New FrameCollection()
    End Sub

	''' <summary>
	''' The plan position comes from the column's first node, taking its x and y with z set to 0.
	''' The frame list starts with that column.
	''' </summary>
	Public Sub New(ByVal m As Model, ByVal column As Frame)
        ThemeManagementUI.ShowMessage.ShowMsg(lang3dm.Language.GetFromDictionary("Pilaster", "Pilaster_Msg003"), , "3DMacro")
		Me.model = m
		Position = New Vector2F(column.Node(0).x, column.Node(0).y, 0, Nothing)
		Me.Frames = New FrameCollection()
		Frames.Add(column)
    End Sub

#End Region

#Region " Properties "

    Public Overrides ReadOnly Property Type() As Integer
        Get
            Return Model.elemPilaster
        End Get
    End Property

#End Region

#Region " File"

    ''' <summary>
    ''' Writes, inside a bracket, the x and y position, then the frame count, then one WallIndex per
    ''' frame. The frames themselves are not written, so inSerialize depends on that index to find
    ''' them again.
    ''' </summary>
    Public Shadows Sub Serialize(ByVal nfile As System.IO.FileStream)
		FileUtilities.BDataFileBracketAdd(nfile)
		FileUtilities.BinaryWrite(nfile, BFILE_POSITIONX, Position.x)
		FileUtilities.BinaryWrite(nfile, BFILE_POSITIONY, Position.y)
		FileUtilities.BinaryWrite(nfile, BFILE_FRAMES, Frames.Count)
		For Each fr As Frame In Frames
			FileUtilities.BinaryWrite(nfile, fr.WallIndex)
		Next fr
		FileUtilities.BDataFileBracketClose(nfile)
    End Sub

    ''' <summary>
    ''' Reads tagged values until the close-bracket code, so tags may come in any order. An unknown
    ''' tag raises runtime error 200. Loaded frames are added to the current list and do not replace
    ''' it.
    ''' </summary>
    Public Sub inSerialize(ByVal nfile As System.IO.FileStream)
		FileUtilities.BFileCheckAdd(nfile)
		Dim nCode As Byte
		Dim num As Integer
		Dim i As Integer
		Dim frameIndex As Integer
		Dim nFrame As Frame
		Do
			nCode = BinRead.GetCode(nfile)
			Select Case nCode
				Case FileUtilities.BDATAFILE_BRACKET_CLOSE
					GoTo Fine
				Case BFILE_POSITIONX
					Position.x = BinRead.GetSingle(nfile)
				Case BFILE_POSITIONY
					Position.y = BinRead.GetSingle(nfile)
				Case BFILE_FRAMES
					num = BinRead.GetInteger(nfile)
					For i = 1 To num
						frameIndex = BinRead.GetInteger(nfile)
						' Indices are looked up only in the first wall's frame list. An index at
						' or past its count is skipped with a warning, so the pilaster can end up
						' with fewer frames than were saved.
						If frameIndex < model.Elements.Walls(0).Elements.Frames.Count Then
							nFrame = model.Elements.Walls(0).Elements.Frames(frameIndex)
							Frames.Add(nFrame)
						Else
							ThemeManagementUI.ShowMessage.ShowMsg(lang3dm.Language.GetFromDictionary("Pilaster", "Pilaster_Msg004"), MsgBoxStyle.Exclamation, "3DMacro")
						End If
					Next
				Case Else
					Error 200
			End Select
		Loop
' After the close code, one more code is read and discarded before returning.
Fine:	nCode = BinRead.GetCode(nfile)
	End Sub

#End Region

#Region " Geometry "

    ''' <summary>
    ''' Checks the z of both end nodes of every frame and returns the frame with the lowest one.
    ''' Example: frames with node z values (3, 6) and (0, 3) give the second frame. Comparisons are
    ''' strict, so on a tie the earlier frame wins. A missing or empty list returns Nothing.
    ''' </summary>
    Public Function GetLowerFrame() As Frame

        If Frames Is Nothing OrElse Frames.Count = 0 Then
            Return Nothing
        End If

        Dim l As Single
        Dim lFrame As Frame
        Dim first As Boolean = True

        For Each fr As Frame In Frames
            If first Or fr.Node(0).z < l Then
                l = fr.Node(0).z
                lFrame = fr
                first = False
            End If
            If fr.Node(1).z < l Then
                l = fr.Node(1).z
                lFrame = fr
            End If
        Next fr
        Return lFrame
    End Function

#End Region

#Region " Edit "

    Public Enum PropertyBoxGroup
        Props = 1
    End Enum

    ''' <summary>
    ''' Fills the list between BeginUpdate and EndUpdate. The base properties come first, then a
    ''' group with a fixed ID, the frame count, and one row per frame name, numbered from 1.
    ''' </summary>
    Public Overrides Sub ShowProps(ByVal lst As EditableListView)
        lst.SetElement(Me)
        lst.BeginUpdate()
        MyBase.ShowProps(lst)
        lst.AddGroup(lang3dm.Language.GetFromDictionary("Pilaster", "Pilaster_Msg005"), PropertyBoxGroup.Props, PropertyBoxPreferences)
        lst.AddShowItem("ID", "1", cEditableItem.DataItemIntegerNumberType.Unspecified)
        lst.AddShowItem(lang3dm.Language.GetFromDictionary("Pilaster", "Pilaster_Msg006"), Me.Frames.Count, cEditableItem.DataItemIntegerNumberType.Unspecified)
        Dim num As String
        For i As Integer = 0 To Me.Frames.Count - 1
            num = Trim(Str(i + 1))
            lst.AddShowItem(lang3dm.Language.GetFromDictionary("Pilaster", "Pilaster_Msg007") & num, Me.Frames(i).ElementName(), cEditableItem.DataItemIntegerNumberType.Unspecified)
        Next
        lst.EndUpdate()
    End Sub

#End Region

End Class

Public Class PilasterCollection
    Inherits CollectionBase

#Region " Constructors "

    Public Sub New()
        MyBase.New()
    End Sub

#End Region

#Region " Methods "

    Public Sub Add(ByVal Pilaster As Pilaster)
        List.Add(Pilaster)
    End Sub

    Public Sub Remove(ByVal index As Integer)
        ' An out-of-range index shows a message and leaves the list unchanged instead of raising.
        If index > Count - 1 Or index < 0 Then
            ThemeManagementUI.ShowMessage.MessageBox(lang3dm.Language.GetFromDictionary("PilasterCollection", "PilasterCollection_Msg001"), "3DMacro", System.Windows.Forms.MessageBoxButtons.OK)
            Exit Sub
        End If
        List.RemoveAt(index)
    End Sub

#End Region

#Region " Properties "

    ''' <summary>
    ''' An index past the last item returns Nothing instead of raising. The setter has no such
    ''' check.
    ''' </summary>
    Default Public Property PilasterCollection(ByVal index As Integer) As Pilaster
        Get
            If index > List.Count - 1 Then
                Return Nothing
            Else
                Return CType(List.Item(index), Pilaster)
            End If
        End Get
        Set(ByVal Value As Pilaster)
            List.Item(index) = Value
        End Set
    End Property

#End Region

End Class 'PilasterCollection
