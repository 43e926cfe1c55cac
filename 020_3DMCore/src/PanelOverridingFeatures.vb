' Records which panel properties (material, thickness, CAM stripes, fibers) replace the panel's
' own values, each as a flag plus the replacing value. Override and DontOverride switch one
' feature at a time, GetOverrideBitCode packs the flags into FeatureBitCode values, and ToString
' and ShowIn present the active ones. Serialize writes one tagged record per active feature and an
' end tag. InSerialize reads that layout back, resolving stored indices against the model's
' collections, while InSerializeOld reads an untagged layout whose fields are announced by a
' separate bit code.
Imports lang3dm

Public Class PanelOverridingFeatures
	Const BFILE_OVRMATERIAL As Byte = 1
	Const BFILE_OVRTHICKNESS As Byte = 2
	Const BFILE_OVRCAM As Byte = 3
	''' <summary>
	''' Only read back, to skip old data; Serialize never writes it.
	''' </summary>
	Const BFILE_OVRREINFORCES As Byte = 4 ' deprecated
	Const BFILE_END As Byte = 5
	Const BFILE_OVRFIBERS As Byte = 6
	Dim model As Model
	Public OverrideMaterial As Boolean
	Public OverrideThickness As Boolean
	Public OverrideCAM As Boolean
	Public OverrideFibers As Boolean
	Public Material As MasonryMaterial
	Public Thickness As Single
	Public [CAM] As CAMStripesTemplate
	Public Fibers As FibersTemplate
	Public Reinforces As OverridingReinforceCollection
	Enum FeatureBitCode
		Material = 1
		Thickness = 2
		[CAM] = 4
		RegulationReinforce = 8
		Fibers = 16
	End Enum
	Sub New(ByVal m As Model)
		model = m
		SetZero()
	End Sub
	''' <summary>
	''' The model passed in replaces the one copied from oth.
	''' </summary>
	Sub New(ByVal m As Model, ByVal oth As PanelOverridingFeatures)
		CopyFrom(oth)
		model = m
	End Sub
	Sub New(ByVal other As PanelOverridingFeatures)
		CopyFrom(other)
	End Sub
	Sub Override(ByVal mat As MasonryMaterial)
		OverrideMaterial = True
		Material = mat
	End Sub
	Sub Override(ByVal th As Single)
		OverrideThickness = True
		Thickness = th
	End Sub
	Sub Override(ByVal cam_ As CAMStripesTemplate)
		OverrideCAM = True
		[CAM] = cam_
	End Sub
	Sub Override(ByVal fibers_ As FibersTemplate)
		OverrideFibers = True
		Fibers = fibers_
	End Sub
	Sub DontOverride(ByVal feature As FeatureBitCode)
		Select Case feature
			Case FeatureBitCode.Material
				OverrideMaterial = False
				Material = Nothing
			Case FeatureBitCode.Thickness
				OverrideThickness = False
			Case FeatureBitCode.CAM
				OverrideCAM = False
				[CAM] = Nothing
			Case FeatureBitCode.Fibers
				OverrideFibers = False
				Fibers = Nothing
			Case FeatureBitCode.Material Or FeatureBitCode.Thickness
		End Select
	End Sub
	''' <summary>
	''' Shares the referenced material, CAM and fibers templates rather than copying them; Nothing
	''' resets only the flags through SetZero.
	''' </summary>
	Sub CopyFrom(ByVal oth As PanelOverridingFeatures)
		If oth Is Nothing Then
			SetZero()
			Return
		End If
		model = oth.model
		OverrideMaterial = oth.OverrideMaterial
		OverrideThickness = oth.OverrideThickness
		OverrideCAM = oth.OverrideCAM
		OverrideFibers = oth.OverrideFibers
		Material = oth.Material
		Thickness = oth.Thickness
		[CAM] = oth.CAM
		Fibers = oth.Fibers
	End Sub
	Sub SetZero()
		OverrideMaterial = False
		OverrideThickness = False
		OverrideCAM = False
		OverrideFibers = False
	End Sub
	Function SomeOverride() As Boolean
		If OverrideMaterial Then Return True
		If OverrideThickness Then Return True
		If OverrideCAM Then Return True
		If OverrideFibers Then Return True
		Return False
	End Function
	''' <summary>
	''' Checks material and thickness only, so a CAM or fibers override alone returns False.
	''' </summary>
	Function SomeOverrideButCAM() As Boolean
		If OverrideMaterial Then Return True
		If OverrideThickness Then Return True
		Return False
	End Function

	''' <summary>
	''' Bits follow FeatureBitCode, so material plus CAM gives 1 + 4 = 5; bit 8 is never set here.
	''' </summary>
	Function GetOverrideBitCode() As Integer
		Dim retval As Integer = 0
		If OverrideMaterial Then retval += 1
		If OverrideThickness Then retval += 2
		If OverrideCAM Then retval += 4
		If OverrideFibers Then retval += 16
		Return retval
	End Function

	Overrides Function ToString() As String
		Dim ret As String = ""
		If OverrideMaterial Then ret &= Language.GetFromDictionary("PanelOverridingFeatures", "PanelOverridingFeatures_Msg001") & Material.Name & "; "
		' Thickness is labelled in cm.
		If OverrideThickness Then ret &= Language.GetFromDictionary("PanelOverridingFeatures", "PanelOverridingFeatures_Msg002") & BaseLyr.UtilBase.FormatStd(Thickness) & " cm; "
		If OverrideCAM Then ret &= "CAM = " & [CAM].Name & "; "
		If OverrideFibers Then ret &= "Fibre = " & Fibers.Name & "; "
		Return ret
	End Function
	''' <summary>
	''' Material, CAM and fibers are saved by their Index, so loading needs the model's collections
	''' in the same order.
	''' </summary>
	Sub Serialize(ByVal nfile As System.IO.FileStream)
		If OverrideMaterial Then BaseLyr.FileUtilities.BinaryWrite(nfile, BFILE_OVRMATERIAL, Material.Index)
		If OverrideThickness Then BaseLyr.FileUtilities.BinaryWrite(nfile, BFILE_OVRTHICKNESS, Thickness)
		If OverrideCAM Then BaseLyr.FileUtilities.BinaryWrite(nfile, BFILE_OVRCAM, [CAM].Index)
		If OverrideFibers Then BaseLyr.FileUtilities.BinaryWrite(nfile, BFILE_OVRFIBERS, Fibers.Index)
		' The end tag carries a value too, which InSerialize reads after leaving its loop.
		BaseLyr.FileUtilities.BinaryWrite(nfile, BFILE_END, 0)
	End Sub
	''' <summary>
	''' Fields carry no tags and are read in the fixed order material, thickness, CAM when bits 1, 2
	''' and 4 are set; fibers are not read.
	''' </summary>
	Sub InSerializeOld(ByVal nfile As System.IO.FileStream, ByVal model As Model, ByVal bitcode As Integer)
		If bitcode And 1 Then
			OverrideMaterial = True
			Dim i As Integer = BaseLyr.BinRead.GetInteger(nfile)
			Material = model.Elements.MasonryMaterials.PastableFormatCollection(i)
		End If
		If bitcode And 2 Then
			OverrideThickness = True
			Thickness = BaseLyr.BinRead.GetSingle(nfile)
		End If
		If bitcode And 4 Then
			OverrideCAM = True
			Dim i As Integer = BaseLyr.BinRead.GetInteger(nfile)
			[CAM] = model.Elements.CAMStripes.PastableFormatCollection(i)
		End If
	End Sub
	Sub InSerialize(ByVal nfile As System.IO.FileStream, ByVal model As Model, ByVal bitcode As Integer)
		Do
			Dim Code As Byte = BaseLyr.BinRead.GetCode(nfile)
			If Code = BFILE_END Then Exit Do
			Dim i As Integer
			Select Case Code
				Case BFILE_OVRMATERIAL
					i = BaseLyr.BinRead.GetInteger(nfile)
					OverrideMaterial = True
					' An index past the end is clamped to the last material.
					If i > model.Elements.MasonryMaterials.Count - 1 Then i = model.Elements.MasonryMaterials.Count - 1
					Material = model.Elements.MasonryMaterials.PastableFormatCollection(i)
				Case BFILE_OVRTHICKNESS
					OverrideThickness = True
					Thickness = BaseLyr.BinRead.GetSingle(nfile)
				Case BFILE_OVRCAM
					OverrideCAM = True
					i = BaseLyr.BinRead.GetInteger(nfile)
					[CAM] = model.Elements.CAMStripes.PastableFormatCollection(i)
				Case BFILE_OVRFIBERS
					OverrideFibers = True
					i = BaseLyr.BinRead.GetInteger(nfile)
					Fibers = model.Elements.Fibers.PastableFormatCollection(i)
				Case BFILE_OVRREINFORCES
					' Reads a count, then that many integers, and discards them.
					For n As Integer = 0 To BaseLyr.BinRead.GetInteger(nfile) - 1 ' Deprecated
						BaseLyr.BinRead.GetInteger(nfile)
					Next
			End Select
		Loop
		BaseLyr.BinRead.GetInteger(nfile)
	End Sub
	Sub ShowIn(ByVal lv As System.Windows.Forms.ListView)
		lv.Items.Clear()
		If OverrideMaterial Then TDBUtil.AddOverridingMaterialToListView(lv, Material)
		If OverrideThickness Then TDBUtil.AddOverridingThicknessToListView(lv, Thickness, model)
		If OverrideCAM Then TDBUtil.AddOverridingCAMToListView(lv, [CAM])
		' Fibers are listed only when the user info enables the CAM add-on.
		If model.UserInfo.CAMAddOn AndAlso OverrideFibers Then TDBUtil.AddOverridingFibersToListView(lv, Fibers)
		' With nothing to show, one placeholder item with image 4 and no Tag is added.
		If lv.Items.Count = 0 Then
			Dim lvi As New System.Windows.Forms.ListViewItem(Language.GetFromDictionary("PanelOverridingFeatures", "PanelOverridingFeatures_Msg005"), 4)
			lvi.Tag = Nothing
			lvi.ToolTipText = Language.GetFromDictionary("PanelOverridingFeatures", "PanelOverridingFeatures_Msg006")
			lv.Items.Add(lvi)
		End If
	End Sub
	''' <summary>
	''' Compares material, CAM and fibers by reference and thickness by value; the Override flags
	''' are not compared.
	''' </summary>
	Function IsEquals(ByVal OverF As PanelOverridingFeatures) As Boolean
		If OverF Is Nothing Then Return False
		If Material IsNot OverF.Material Then Return False
		If Thickness <> OverF.Thickness Then Return False
		If [CAM] IsNot OverF.CAM Then Return False
		If Fibers IsNot OverF.Fibers Then Return False
		Return True
	End Function
End Class
