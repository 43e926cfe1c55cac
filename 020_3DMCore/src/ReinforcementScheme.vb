' ReinforcementScheme stores a frame's custom longitudinal and stirrup reinforcement as a named
' template, tied to a section and a reference length, so it can be copied onto other frames.
' Building one from a frame copies both collections into new ones owned by the scheme. ApplyTo
' requires the target to use the very same section object. It then copies the collections into the
' frame and rescales every segment by the ratio of frame length to reference length. Serialization
' stores the section as an index into the model's frame sections, so the model must be set before
' reading. ReinforcementSchemeCollection is a plain list of schemes.
Imports BaseLyr

Public Class ReinforcementScheme

#Region " Binary File Costants "

       ''' <summary>
       ''' Tag bytes used by Serialize and inSerialize. The longitudinal and stirrup blocks appear
       ''' only when their collection is present.
       ''' </summary>
       Const BFILE_NAME As Byte = 1
       Const BFILE_REFLEN As Byte = 2
       Const BFILE_REFSEC As Byte = 3
       Const BFILE_LONGITUDINAL As Byte = 4
       Const BFILE_STIRRUPS As Byte = 5

#End Region

#Region " Properties "

       Public model As Model
       Public Name As String
	Public ReferenceLength As Single
	Public ReferenceSection As Section
	''' <summary>
	''' A Nothing collection means the scheme carries no reinforcement of that kind. IsEmpty,
	''' ApplyTo and Serialize all rely on Nothing here, not on an empty collection.
	''' </summary>
	Public Longitudinal As LongitudinalCustomReinforcementCollection
	Public Stirrups As [_3DMCore].StirrupCustomReinforcementCollection

#End Region

#Region " Constructors "

	Public Sub New(ByVal m As [_3DMCore].Model)
           model = m
           Longitudinal = Nothing
           Stirrups = Nothing
	End Sub
	Public Sub New(ByVal m As [_3DMCore].Model, ByVal name_ As String, ByVal rLen As Single, ByVal rSec As [_3DMCore].Section)
           model = m
           Name = name_
           ReferenceLength = rLen
           ReferenceSection = rSec
           Longitudinal = Nothing
           Stirrups = Nothing
       End Sub
	''' <summary>
	''' Takes the reference length and section from the frame. Each of the frame's collections is
	''' copied into a new collection, or left as Nothing when the frame has none.
	''' </summary>
	Public Sub New(ByVal name_ As String, ByVal f As [_3DMCore].TDBGeometryFrame)
		model = f.model
		Me.Name = name_
		ReferenceLength = f.GetLength
		ReferenceSection = f.GetSection
		If Not f.LongitudinalCustomReinforcement Is Nothing Then
			Longitudinal = New LongitudinalCustomReinforcementCollection
			Longitudinal.CopyFrom(f.LongitudinalCustomReinforcement)
		Else
			Longitudinal = Nothing
		End If
		If Not f.StirrupCustomReinforcement Is Nothing Then
			Stirrups = New StirrupCustomReinforcementCollection
			Stirrups.CopyFrom(f.StirrupCustomReinforcement)
		Else
			Stirrups = Nothing
		End If
	End Sub

#End Region

#Region " Others "

	''' <summary>
	''' Returns True only when both collections are Nothing. A collection with zero items still
	''' counts as non-empty.
	''' </summary>
	Public Function IsEmpty() As Boolean
		If Not Longitudinal Is Nothing Then Return False
		If Not Stirrups Is Nothing Then Return False
		Return True
	End Function 'IsEmpty

	Public Function ApplyTo(ByVal f As [_3DMCore].TDBGeometryFrame) As Boolean
		' Sections are compared by reference. A distinct section object with the same values is
		' rejected with a warning, and the frame is left untouched.
		If f.GetSection IsNot ReferenceSection Then
			ThemeManagementUI.ShowMessage.ShowMsg(lang3dm.Language.GetFromDictionary("ReinforcementScheme", "ReinforcementScheme_Msg001"), MsgBoxStyle.Exclamation, "3DMacro")
			Return False
		End If
		Dim frameLen As Single = f.GetLength
		' Example: a reference length of 3 and a frame length of 4.5 give a factor of 1.5, so a
		' segment from 1 to 2 becomes 1.5 to 3. Positions are scaled only when the two lengths
		' differ.
		Dim factor As Single = frameLen / ReferenceLength
		If Not Longitudinal Is Nothing Then
			f.LongitudinalCustomReinforcement = New LongitudinalCustomReinforcementCollection
			f.LongitudinalCustomReinforcement.CopyFrom(Longitudinal)
			If frameLen <> ReferenceLength Then
				For Each longi As LongitudinalCustomReinforcement In f.LongitudinalCustomReinforcement
					longi.SegmentStart *= factor
					longi.SegmentEnd *= factor
				Next
			End If
		Else
			' When the scheme has no collection of a kind, the frame's own collection is cleared,
			' so applying always replaces the frame's custom reinforcement in full.
			f.LongitudinalCustomReinforcement = Nothing
		End If
		If Not Stirrups Is Nothing Then
			f.StirrupCustomReinforcement = New StirrupCustomReinforcementCollection
			f.StirrupCustomReinforcement.CopyFrom(Stirrups)
			If frameLen <> ReferenceLength Then
				factor = frameLen / ReferenceLength
				For Each st As StirrupCustomReinforcement In f.StirrupCustomReinforcement
					st.SegmentStart *= factor
					st.SegmentEnd *= factor
				Next
			End If
		Else
			f.StirrupCustomReinforcement = Nothing
		End If
		Return True
	End Function 'ApplyTo

#End Region

#Region " File "

	''' <summary>
	''' Each optional block holds a count followed by that many items, each serialized in order
	''' inside the same bracket.
	''' </summary>
	Public Sub Serialize(ByVal nfile As System.IO.FileStream)
		BaseLyr.FileUtilities.BDataFileBracketAdd(nfile)
		BaseLyr.FileUtilities.BinaryWrite(nfile, BFILE_NAME, Name)
		BaseLyr.FileUtilities.BinaryWrite(nfile, BFILE_REFLEN, ReferenceLength)
		BaseLyr.FileUtilities.BinaryWrite(nfile, BFILE_REFSEC, ReferenceSection.Index)
		If Not Longitudinal Is Nothing Then
			BaseLyr.FileUtilities.BinaryWrite(nfile, BFILE_LONGITUDINAL, Longitudinal.Count)
			For i As Integer = 0 To Longitudinal.Count - 1
				Longitudinal.LongitudinalCustomReinforcementCollection(i).Serialize(nfile)
			Next
		End If
		If Not Stirrups Is Nothing Then
			BaseLyr.FileUtilities.BinaryWrite(nfile, BFILE_STIRRUPS, Stirrups.Count)
			For i As Integer = 0 To Stirrups.Count - 1
				Stirrups.StirrupCustomReinforcementCollection(i).Serialize(nfile)
			Next
		End If
		BaseLyr.FileUtilities.BDataFileBracketClose(nfile)
	End Sub

	Public Sub inSerialize(ByVal nfile As System.IO.FileStream)
		BaseLyr.FileUtilities.BFileCheckAdd(nfile)
		Dim nCode As Byte
		Dim num As Integer

		Do
			nCode = BaseLyr.BinRead.GetCode(nfile)
			Select Case nCode
				Case FileUtilities.BDATAFILE_BRACKET_CLOSE
					GoTo Fine
				Case BFILE_NAME
					Name = BaseLyr.BinRead.GetString(nfile)
				Case BFILE_REFLEN
					ReferenceLength = BaseLyr.BinRead.GetSingle(nfile)
				Case BFILE_REFSEC
					' The saved index is resolved against the model's frame sections, which must
					' already be loaded for the right section to be found.
					ReferenceSection = model.Elements.FrameSections.PastableFormatCollection(BaseLyr.BinRead.GetInteger(nfile))
				Case BFILE_LONGITUDINAL
					num = BaseLyr.BinRead.GetInteger(nfile)
					' A new collection replaces any earlier one. Each item is added to it before
					' reading its own data from the stream.
					Longitudinal = New LongitudinalCustomReinforcementCollection
					For i As Integer = 1 To num
						Dim longi As New LongitudinalCustomReinforcement(model)
						Longitudinal.Add(longi)
						longi.inSerialize(nfile)
					Next
				Case BFILE_STIRRUPS
					num = BaseLyr.BinRead.GetInteger(nfile)
					Stirrups = New StirrupCustomReinforcementCollection
					For i As Integer = 1 To num
						Dim st As New StirrupCustomReinforcement(model)
						Stirrups.Add(st)
						st.inSerialize(nfile)
					Next
				Case Else
					Error 200
			End Select

		Loop
Fine:
		' After the close code, one more code is read and discarded before returning.
		BaseLyr.BinRead.GetCode(nfile)
	End Sub

#End Region

End Class 'ReinforcementScheme

Public Class ReinforcementSchemeCollection
	Inherits System.Collections.CollectionBase

#Region " Constructors "

	Public Sub New()
		MyBase.New()
	End Sub

#End Region

#Region " Methods "

	''' <summary>
	''' Returns the scheme it was given, so the caller can keep using it.
	''' </summary>
	Public Function Add(ByVal ReinforcementScheme As ReinforcementScheme) As ReinforcementScheme
		List.Add(ReinforcementScheme)
		Return ReinforcementScheme
	End Function
	Public Sub Remove(ByVal index As Integer)
		If index > Count - 1 Or index < 0 Then
			ThemeManagementUI.ShowMessage.MessageBox(lang3dm.Language.GetFromDictionary("ReinforcementSchemeCollection", "ReinforcementSchemeCollection_Msg001"), "3DMacro", System.Windows.Forms.MessageBoxButtons.OK)
			Return
		End If
		List.RemoveAt(index)
	End Sub
	Public Sub RemoveObject(ByVal e As Object)
		List.Remove(e)
	End Sub

#End Region

#Region " Properties "

	''' <summary>
	''' There is no range check here, so an invalid index raises from the underlying list.
	''' </summary>
	Default Public Property ReinforcementSchemeCollection(ByVal index As Integer) As ReinforcementScheme
		Get
			Return CType(List.Item(index), ReinforcementScheme)
		End Get
		Set(ByVal Value As ReinforcementScheme)
			List.Item(index) = Value
		End Set
	End Property
#End Region

End Class 'ReinforcementSchemeCollection
