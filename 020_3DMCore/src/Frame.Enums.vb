' Declares the enumerations a frame element uses for section orientation, end releases,
' property-box rows and groups, end faces, attachment, ultimate rotation direction and frame
' function. It also adds two helpers: one interpolates axial force along the frame from stored end
' history, and the other tests the section type.
Imports Microsoft.DirectX

Partial Public Class Frame
   Inherits WallElement

	Public Enum SectionOrientationEnum
		Axis2 = 0
		Axis3 = 1
		Biased = 2
	End Enum
	''' <summary>
	''' The non-zero values are distinct powers of two, so they can be combined with Or and tested
	''' with And.
	''' </summary>
	Public Enum ReleaseType
		None = 0
		M2 = 2
		M3 = 4
		N = 8
	End Enum
	Public Enum PropertyBoxItem
		Wall = 90
		Id = 91
		Bias = 200
		Section = 201
		Interact = 202
		Behaviour = 203
		DivideMax = 204
	End Enum
	Public Enum PropertyBoxGroup
		FrameData = 1
		Segments = 2
		ModifyConstraints = 3
		Nodes = 4
		RefNode = 5
		Orient = 6
		Release1 = 7
		Release2 = 8
		Trace = 9
		Column = 10
		Section = 11
      PlasticRotation = 12
      ''' <summary>
      ''' MAXNUM reuses 12, the value of the last group, instead of taking a new one.
      ''' </summary>
      MAXNUM = 12
	End Enum
	Public Enum ElementFace
		Zmin = 0 'End I
		Zmax = 1 'End J
	End Enum

	Public Enum AttachType
		None = 0
		InPlane = 1
		OutOfPlane = 2
		Both = 3
	End Enum

	Public Enum UltimateRotationChoice
		Pos3 = 0
		Neg3 = 1
		Pos2 = 2
		Neg2 = 3
	End Enum

	Public Enum FrameFunctionEnum
		Standard = 0
		Architrave = 1
		SurroundSide = 2
		SurroundDown = 3
		SurroundUp = 4
	End Enum


   Public Function ForceXAxial(ByVal stp As Integer, ByVal x As Single) As Single
      ' Linear interpolation between entry 0 (x = 0) and entry 1 (x = 1) at step stp. For example,
      ' end values 10 and 30 with x = 0.25 give (30 − 10) × 0.25 + 10 = 15.
      Return (erf.FrameHistory.ForceXAxial(1).Data(stp) - erf.FrameHistory.ForceXAxial(0).Data(stp)) * x + erf.FrameHistory.ForceXAxial(0).Data(stp)
   End Function

	Public Function IsRectangularSectionRC() As Boolean
		Dim sec As Section = GetSection()
		' GetType Is compares exact types, so a shape class derived from
		' SectionShapeRectangularSolid does not match.
		If sec.Material.FormatType = formatType.ConcreteMaterial AndAlso sec.Composite AndAlso sec.Shape.GetType() Is GetType(SectionShapeRectangularSolid) Then
			Return True
		Else
			Return False
		End If
	End Function
End Class
