Imports System.IO
Imports BaseLyr

'---------------------------------------------------------------------------------------
' Class ModelPoint
'
'
' This class is a component of the macromodelling process.
'
' ModelPoint's are the Condensation point in the macromodelling process
' ModelPoint can optionally be associated to a 3DM Node, or in a more general way to
' an Element, in this case the point is not marked as Virtual. A Virtual point
' can be found also in a list that collects all the different model points.
'
' The basic concept is that also the ModelPoint is an abstraction of the model
' reduction procedure, and like other basic 3DM entities such as nodes it has no
' automatic intrinsic relation to the "Physical" objects like for example Elements
' (in the case of a ModelPoint associated to a selected node). So if a node is moved
' to a new location, the ModelPoint does not follow, like nothing happens to the
' ModelPoint if a Property is changed in an Element, ....
'
'
' ModelPoint vs Node
' ModelPoint is similar in concept to a Node, it has been considered an entity for not
' confusing the output of the reduction process with the input of the problem (the ensemble
' model). Moreover the ModelPoint is completely a 3DMacro entity, no support from the low level
' model is considered, for a Node you can change from 3DMacro even the coordinates and all the
' basic information. You can assign loads... in 3DMacro for a ModelPoint there is no
' UI in 3DMacro.
'---------------------------------------------------------------------------------------
Public Class ModelPoint

   ' Serialization code:
   ' BFILE_NAME = 1
   ' BFILE_MASS = 2
   ' BFILE_H = 3

   Private Const BFILE_NAME = CByte(1)
   Private Const BFILE_MASS = CByte(2)
   Private Const BFILE_H = CByte(3)
   Private Const BFILE_ADDEDMASS = CByte(4)
   Private Const BFILE_USERPHI = CByte(5)

   Public Name As String = "cp" ' Name/Label/Code for identification
   ' If associated with a Node specify it:
   Public Virtual As Boolean = False ' A physical point or a virtual point
   Public Node As Node ' Nothing if is not a Node point or a virtual point
   ' If not a Node but an Element:
   Public Element As WallElement ' Nothing if it is a point on a Wall
   ' Aggregate information:
   Public CBAggregate As CBAggregate ' Nothing if the point is not an aggregate point
   ' Data
   Public H As Single ' Level
   Public Phi As Single ' Modal displacement phase
   Public UserPhi As Single ' New value set by the user
   Public Mass As Single
   Public AddedMass As Single ' The codensated added mass (it does not derive from self-contained elements)
   ' Utility:
   Public Marked As Boolean
   Public Index As Integer
   ' Reference to original model
   Public MJ As AnalysisModelJoint
   Public MassCoefficient As Single ' Coefficient for cofficient support in force combination

    Public LevelForceParameter As GroupParamTag

   ''' <summary>
   ''' When n is Nothing, el must not be Nothing, because the name and the level H are then taken
   ''' from the element.
   ''' </summary>
   Sub New(ByVal n As Node, ByVal el As Element, ByVal m As Single, ByVal levelforceparam As GroupParamTag)

      ' Log:
      ' 2.4.0(b5), 16 Dec 08
      ' New modality for seismic analysis, n can be nothing now (if the ModelPoint is a virtual
      ' point in a line modality analysis you can find also the floor level parameter)
      ' The default name is set a "cp", floor level parameter...
      ' if n Is nothing we know that the level can derive also by a floor element

      Node = n
        Element = CType(el, WallElement)
      Mass = m
      LevelForceParameter = levelforceparam

      If Node Is Nothing Then
         Name = CType(lang3dm.Language.GetFromDictionary("ModelPoint", "ModelPoint_Msg001"), String) & Element.ElementName(False)
         ' A compound body gives its floor level. Any other element gives the z of its first node.
         If el.Type = ElementType.CompoundBody Then
            H = el.GetAsCompoundBody.FloorLevel.Level
         Else
            H = el.GetAsWallElement.Node(0).z
         End If
      Else
         Name = Node.ElementName(False)
         H = Node.z
      End If

      Phi = 0 : MJ = Nothing

   End Sub

   ''' <summary>
   ''' This constructor and the next two leave Node, Element and MJ as Nothing, and they set no
   ''' level force parameter.
   ''' </summary>
   Sub New(ByVal name_ As String, ByVal H_ As Single, ByVal m As Single)
      Name = name_
        Virtual = False
      Mass = m
      H = H_ : Phi = 0 : MJ = Nothing
   End Sub

   Sub New(ByVal H_ As Single, ByVal m As Single)
      Name = "cp"
      Virtual = False
      Mass = m
      H = H_ : Phi = 0 : MJ = Nothing
   End Sub

   ''' <summary>
   ''' The defaults Mass = 1 and H = 1 keep the point non-zero, so ModelPointCollection.Add accepts
   ''' it.
   ''' </summary>
   Sub New()
      Name = "cp"
      Virtual = False
      Mass = 1 : H = 1 : Phi = 0 : MJ = Nothing
   End Sub

   Sub New(ByVal mj_ As AnalysisModelJoint)

      ' Takes the property of the dynamic link

      ' Log:
      ' 2.4.2(b2), 19 Feb 09
      ' New modality for seismic analysis, extracts the information also from a Floor level
      ' that is in one of the elements connected to the joint

      MJ = mj_ : Name = "cp"

      ' For a virtual joint the level comes from the first compound body of its aggregate. Without
      ' an aggregate it comes from the first entry of its virtual list. The collection used must
      ' not be empty.
      If MJ.Virtual Then
         Virtual = True : CBAggregate = MJ.CBAggregate
         Node = Nothing : Element = Nothing : Name = MJ.ToString

         If CBAggregate IsNot Nothing Then
            H = MJ.CBAggregate.CBodies.CompoundBodyCollection(0).FloorLevel.Level
         Else
            Dim pel As AnalysisModelJoint = MJ.VirtualList.FLNamedCollection(0)
            Select Case pel.Element.Type
               Case ElementType.CompoundBody ' We have found a floor level element
                  Element = pel.Element
                  H = Element.GetAsCompoundBody.FloorLevel.Level
               Case Else
                  Element = pel.Element
                     Node = Element.Node(pel.NodeIndex)
                     H = Node.z
            End Select
         End If
         Mass = MJ.Mass
      Else
         Virtual = False
         Select Case MJ.Element.Type
            Case ElementType.CompoundBody ' We have found a floor level element
               Node = Nothing : Element = MJ.Element : Name = MJ.ToString
               H = Element.GetAsCompoundBody.FloorLevel.Level
               Mass = MJ.Mass
            Case Else
               Element = MJ.Element
                  Node = Element.Node(MJ.NodeIndex) : Name = MJ.ToString : H = Node.z : Mass = MJ.Mass
         End Select
      End If

        LevelForceParameter = Nothing
      ' MassCoefficient is set to 1 only in this constructor. The other constructors leave it at
      ' 0.
      Phi = 0 : MassCoefficient = 1

   End Sub

   Public Overrides Function ToString() As String

      If MJ IsNot Nothing Then
         ToString = MJ.ToString
      Else
         ' Str always uses "." as the decimal separator and puts a leading space before positive
         ' numbers, which Trim removes. For example, H = 3.5 gives "H = 3.5".
         ToString = "H = " & Trim(Str(H)) & lang3dm.Language.GetFromDictionary("ModelPoint", "ModelPoint_Msg002") & Trim(Str(Mass)) & " kNs2/cm" ' returns a Label
      End If

   End Function

   ''' <summary>
   ''' Returns Nothing for virtual points, for points without an element, and for points whose
   ''' element does not belong to a wall.
   ''' </summary>
   Public Function GetWall() As Surface
      ' Return the Wall
      If Virtual Then Return Nothing
      If Element Is Nothing Then
         Return Nothing
      ElseIf Element.BelongsTo <> _3DMCore.Element.BelongsToType.TheWall Then
         Return Nothing
      Else
         Return Element.GetAsWallElement.Wall
      End If
   End Function

   ''' <summary>
   ''' Each field is written as a code followed by its value. The write order can change because
   ''' inSerialize dispatches on the code, but every code must also be handled there.
   ''' </summary>
   Sub Serialize(ByVal nfile As FileStream)

      FileUtilities.BDataFileBracketAdd(nfile)
      FileUtilities.BinaryWrite(nfile, BFILE_NAME, Name)
        FileUtilities.BinaryWrite(nfile, BFILE_MASS, Mass)
        FileUtilities.BinaryWrite(nfile, BFILE_ADDEDMASS, AddedMass)
      FileUtilities.BinaryWrite(nfile, BFILE_H, H)
      FileUtilities.BinaryWrite(nfile, BFILE_USERPHI, UserPhi)

      FileUtilities.BDataFileBracketClose(nfile)

   End Sub

   ''' <summary>
   ''' Reads coded fields until code 253. Any code not listed raises error 200, so a field added to
   ''' Serialize must also be added here. Phi, Node, Element and MJ are not read back.
   ''' </summary>
   Sub inSerialize(ByVal nfile As FileStream)

      Dim k As Byte

      While True
         k = BinRead.GetCode(nfile)
         Select Case k
            Case FileUtilities.BDATAFILE_BRACKET_CLOSE : Exit While
            Case BFILE_NAME
               Name = BinRead.GetString(nfile, False)
            Case BFILE_MASS
               Mass = BinRead.GetSingle(nfile)
            Case BFILE_ADDEDMASS
               AddedMass = BinRead.GetSingle(nfile)
            Case BFILE_H
               H = BinRead.GetSingle(nfile)
            Case BFILE_USERPHI
               UserPhi = BinRead.GetSingle(nfile)
            Case Else
               Error 200
         End Select
      End While

      ' One more code is read after the loop ends.
      k = BinRead.GetCode(nfile)

   End Sub

   ''' <summary>
   ''' The total mass includes the condensed added mass. For example, Mass 2.5 and AddedMass 0.5
   ''' give 3.0.
   ''' </summary>
   Function GetMass()
        Return Mass + AddedMass
   End Function

End Class
