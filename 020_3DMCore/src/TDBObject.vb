Imports lang3dm

''' <summary>
''' Base for drawable model objects. Descendants override Type, Name, IsRegion and the format,
''' geometry and reset hooks. Pens and brushes are shared references taken from TDB.
''' </summary>
Public Class TDBObject
    Inherits TDBBase

    Public Enum TDBDrawingPhaseEnum
        Fillings = 0
        Lines = 1
    End Enum

    Public Enum TDBObjectType
        None = -1
        BaseClass = 0
        ObjectLine = 1
        PlanLine = 2
        Frame = 3
        FrameGeometry = 4
        FrameMesh = 5
        MeshLine = 6
        RegionGeometry = 7
        RegionMesh = 8
        Restraint = 9
        NLink = 10
        LineLoad = 11
        MeshDivider = 12
        MeshRay = 13
        MAFloorContact = 14
        Floor = 15
        Column = 16
        TympanumLine = 17
        RefLine = 18
        MeshLink = 19
        Vault = 20
        ' Read by 001_3DMacroUI (FormatToolUserControl)
        PushSet = 21
        TDBAnnotation = 22
        TDBText = 23
    End Enum

    Public Parent As TDB
    Public model As Model
    Public Property Highlighted As Boolean
    Public Property Selected As Boolean

    Public Visible As Boolean

    Public Pen As System.Drawing.Pen 'this pen is adopted from generic pens of the drawing class TDB
    Public Brush As System.Drawing.Brush 'this brush is adopted from generic brushes of the drawing class TDB, in the form of pointer
    Public Brush2 As System.Drawing.Brush 'this brush is adopted from generic brushes of the drawing class TDB, in the form of pointer

    Public Format As PastableFormat 'formattazione adottata, vale solo per frame. usare e controllare in mappa colori

    Public ModifiedState As TDBModifiedState

    Public MarkedAsInvalid As Boolean 'used during deserialize

    Public updToBeRemoved As Boolean

    Public AssociatedObjects As TDBObjectCollection

    Public AssociatedObjectId As Integer 'this is just a integer number used to identify an object 
    'in the collection AssociatedObjects of pointers to other objects
    'it is not forced or enforced to be unique. It is only added by user. in ModelH, newid is used on the contrary
    'in other words, this variable can take any value and 2 or more elements can have the very same value

    Public inSerializedAssociatedObjects() As Integer

    ''' <summary>
    ''' An object built this way has no Parent. MustApplyFormatColor and
    ''' MustApplyReinforcementsColor read Parent, so they need an object with a parent.
    ''' </summary>
    Sub New(ByVal model_ As Model)
        model = model_
        Parent = Nothing
        Format = Nothing
        Visible = True
        ModifiedState = New TDBModifiedState(Me)
        ' -1 means "no associated id yet". Serialization writes the id only when it is above -1,
        ' and AssignAssociatedID fills only -1 ids.
        AssociatedObjectId = -1
    End Sub

    Sub New(ByVal parent_ As TDB)
        Parent = parent_
        ' With a Nothing parent, model stays Nothing.
        If Parent IsNot Nothing Then model = Parent.model
        Format = Nothing
        Visible = True
        ModifiedState = New TDBModifiedState(Me)
        AssociatedObjectId = -1
    End Sub

    Public Overridable Function Type() As TDBObjectType
        Return TDBObjectType.BaseClass
    End Function

    Public Overridable Function IsRegion() As Boolean
        Return False
    End Function

    ''' <summary>
    ''' The width is set on the shared pen itself, so it applies to every object holding that pen.
    ''' Order of choice: referenceWidth as-is when UseRW is set, then AssignedScaleFactor when
    ''' positive, then the picture box scale. Example: width 2 at ScaleFactor 4 gives 0.5 model
    ''' units, which is 2 pixels.
    ''' </summary>
    Public Sub Adopt(ByVal fromPen As System.Drawing.Pen, ByVal referenceWidth As Single, Optional ByVal UseRW As Boolean = False, Optional ByVal AssignedScaleFactor As Single = -1)
        If fromPen IsNot Nothing Then
            Pen = fromPen
            If UseRW = True Then
                Pen.Width = referenceWidth
            Else
                If AssignedScaleFactor > 0 Then
                    Pen.Width = referenceWidth / AssignedScaleFactor
                Else
                    If Parent IsNot Nothing AndAlso Parent.PictureBox IsNot Nothing Then
                        Pen.Width = referenceWidth / Parent.PictureBox.View.ScaleFactor
                    Else
                        Pen.Width = referenceWidth 'this should not happen
                    End If
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' A Nothing brush leaves the current brush in place, and the same holds in Adopt2.
    ''' </summary>
    Public Sub Adopt(ByVal fromBrush As System.Drawing.Brush)
        If fromBrush IsNot Nothing Then Brush = fromBrush
    End Sub

    Public Sub Adopt2(ByVal fromBrush As System.Drawing.Brush)
        If fromBrush IsNot Nothing Then Brush2 = fromBrush
    End Sub

    Public Overridable Sub PasteFormat(ByVal format_ As PastableFormat)
        Format = format_
        If ModifiedState IsNot Nothing Then ModifiedState.SetModifiedFormat()
    End Sub

    Public Overridable Sub PostModifiedGeometry(Optional ByVal meshShift As Single = 0)

    End Sub

    Public Overridable Sub PostNotModified()

    End Sub

    ''' <summary>
    ''' True only under the Format colour criterion and only when a format has been assigned.
    ''' </summary>
    Public Overridable Function MustApplyFormatColor() As Boolean
        If Parent.ColorCriterion = TDB.ColorCriteria.Format Then
            If Format Is Nothing Then
                Return False
            Else
                Return True
            End If
        Else
            Return False
        End If
    End Function

    Public Overridable Function MustApplyReinforcementsColor() As Boolean
        If Parent.ColorCriterion = TDB.ColorCriteria.CAM Then
            Return True
        Else
            Return False
        End If
    End Function

    Public Overridable Function MustApplyLoadColor() As Boolean 'parent to be overridden in descendants
        Return False
    End Function

    Public Overridable Sub CopyPointsTo(ByVal pc As TDBPointCollection)

    End Sub

    Public Overridable Sub SetFrom(ByVal pc As BaseLyr.Vector2FCollection)

    End Sub

    ''' <summary>
    ''' Base Name is always "", so objects that do not override it get the dictionary default.
    ''' </summary>
    Public Function GetName() As String
        If Name = "" Then
            Return Language.GetFromDictionary("TDBObject", "TDBObject_Msg001")
        Else
            Return Name
        End If
    End Function

    Public Function GetNameQ() As String
        If Name = "" Then
            Return Language.GetFromDictionary("TDBObject", "TDBObject_Msg002")
        Else
            Return """" & Name & """"
        End If
    End Function

    Public Overrides Function ToString() As String 'called from drawing PictureBox to detect mouse over
        Return GetName()
    End Function


    ''' <summary>
    ''' Types not listed, including BaseClass and None, give "?". NLink is returned unlocalised.
    ''' </summary>
    Public Function GetTypeString() As String
        Select Case Type()
            Case TDBObjectType.Frame
                Return Language.GetFromDictionary("TDBObject", "TDBObject_Msg003")
            Case TDBObjectType.FrameGeometry
                Return Language.GetFromDictionary("TDBObject", "TDBObject_Msg004")
            Case TDBObjectType.FrameMesh
                Return Language.GetFromDictionary("TDBObject", "TDBObject_Msg005")
            Case TDBObjectType.LineLoad
                Return Language.GetFromDictionary("TDBObject", "TDBObject_Msg006")
            Case TDBObjectType.NLink
                Return "NLink"
            Case TDBObjectType.PlanLine
                Return Language.GetFromDictionary("TDBObject", "TDBObject_Msg007")
            Case TDBObjectType.RegionGeometry
                Return Language.GetFromDictionary("TDBObject", "TDBObject_Msg008")
            Case TDBObjectType.RegionMesh
                Return Language.GetFromDictionary("TDBObject", "TDBObject_Msg009")
            Case TDBObjectType.Restraint
                Return Language.GetFromDictionary("TDBObject", "TDBObject_Msg010")
            Case Else
                Return "?"
        End Select
    End Function


    Public Overridable Sub AddTempGuidelines()
        'temporany guidelines are removed and added to temp.model during Invalidations
    End Sub

    Public Overridable Function HasValidShape() As Boolean
        Return True 'most other objects (points, lines, frames etc) always have valid shape
    End Function

    ''' <summary>
    ''' The base only shows a message. Types that support resetting override this.
    ''' </summary>
    Public Overridable Sub Reset() 'reset everything does not modify its geometric shape
        ThemeManagementUI.ShowMessage.CustomBoxMsgs("TDBObject_nodisp", MsgBoxStyle.Exclamation, "3DMacro")
    End Sub

    Public Overridable Function GetFormatForEdit() As PastableFormat
        Return Format
    End Function

    ''' <summary>
    ''' Unlike PasteFormat, this does not mark ModifiedState.
    ''' </summary>
    Public Overridable Sub SetFormatFromEdit(ByVal f As PastableFormat)
        Format = f
    End Sub

    Public Overridable Function GetPlumbingText() As String ': object of derivate classes can fill the data of their plumbing png files/attachments.
        'the function is called when hovering those objects
        Return ""
    End Function

    Public Function GetAssociatedObjectsString() As String
        If AssociatedObjects Is Nothing OrElse AssociatedObjects.Count = 0 Then
            Return Language.GetFromDictionary("TDBObject", "TDBObject_Msg011") ' "nessuna)"
        Else
            If AssociatedObjects.Count = 1 Then
                Return Language.GetFromDictionary("TDBObject", "TDBObject_Msg012") 'oggetto"
            Else
                ' Str puts a leading space before a positive number and Trim removes it. Example:
                ' 3 objects gives "3" followed by the dictionary text.
                Return Trim(Str(AssociatedObjects.Count)) & Language.GetFromDictionary("TDBObject", "TDBObject_Msg013") 'oggetti
            End If
        End If
    End Function

    Public Overridable Property Name As String
        Get
            Return "" 'to be overridden in each descendants
        End Get
        Set(value As String)
            'to be overridden in each descendants
        End Set
    End Property

    ''' <summary>
    ''' Layout: an optional id record, then a count record followed by that many integers, each an
    ''' associated object's AssociatedObjectId. Ids must be assigned beforehand, or -1 is written.
    ''' An empty collection writes nothing.
    ''' </summary>
    Public Sub SerializeAssociatedReferences(ByVal nfile As System.IO.FileStream, ByVal BFILE_ASSOCIATEDOBJECTID As Byte, ByVal BFILE_ASSOCIATEDOBJECTS As Byte)
        If AssociatedObjectId > -1 Then
            BaseLyr.FileUtilities.BinaryWrite(nfile, BFILE_ASSOCIATEDOBJECTID, AssociatedObjectId)
        End If
        If AssociatedObjects IsNot Nothing Then
            If AssociatedObjects.Count > 0 Then
                BaseLyr.FileUtilities.BinaryWrite(nfile, BFILE_ASSOCIATEDOBJECTS, AssociatedObjects.Count)
                For Each ao As TDBObject In AssociatedObjects
                    BaseLyr.FileUtilities.BinaryWrite(nfile, ao.AssociatedObjectId)
                Next
            End If
        End If
    End Sub

    ''' <summary>
    ''' Returns True when the code was consumed here, and False so the caller can try other
    ''' handlers.
    ''' </summary>
    Public Function inSerializeAssociatedReferences(ByVal nfile As System.IO.FileStream, ByVal code As Byte, ByVal BFILE_ASSOCIATEDOBJECTID As Byte, ByVal BFILE_ASSOCIATEDOBJECTS As Byte) As Boolean
        Select Case code
            Case BFILE_ASSOCIATEDOBJECTID
                AssociatedObjectId = BaseLyr.BinRead.GetInteger(nfile)
                Return True
            Case BFILE_ASSOCIATEDOBJECTS
                Dim cnt As Integer = BaseLyr.BinRead.GetInteger(nfile)
                ' Rejects a count larger than the bytes left before allocating the array.
                If cnt > nfile.Length - nfile.Position Then Throw New System.IO.EndOfStreamException()
                ' A count of zero or below reads nothing and leaves the array as it was. Only ids
                ' are stored here. ProcessInSerializedAssociatedObjects turns them into objects
                ' through model.Finder.
                If cnt > 0 Then ReDim inSerializedAssociatedObjects(cnt - 1)
                For i As Integer = 0 To cnt - 1
                    inSerializedAssociatedObjects(i) = BaseLyr.BinRead.GetInteger(nfile)
                Next
                Return True
            Case Else
                Return False
        End Select
    End Function

    Public Sub ResetAssociatedID()
        AssociatedObjectId = -1
    End Sub

    ''' <summary>
    ''' The counter is ByRef and advances once per newly numbered object. Objects that already have
    ''' an id keep it, so an object shared by several owners gets one id. Example: counter 5 with
    ''' three associates, one already numbered, gives 5 and 6 and leaves the counter at 7.
    ''' </summary>
    Public Sub AssignAssociatedID(ByRef NextAssociatedID As Integer)
        If AssociatedObjects IsNot Nothing Then
            For Each ao As TDBObject In AssociatedObjects
                If ao.AssociatedObjectId = -1 Then
                    ao.AssociatedObjectId = NextAssociatedID
                    NextAssociatedID += 1
                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' Ids with no matching object are dropped without an error.
    ''' </summary>
    Public Sub ProcessInSerializedAssociatedObjects()
        If inSerializedAssociatedObjects IsNot Nothing Then
            If AssociatedObjects Is Nothing Then AssociatedObjects = New TDBObjectCollection
            For Each id As Integer In inSerializedAssociatedObjects
                Dim ao As TDBObject = model.Finder.FindAssociatedTDBObject(id)
                If ao IsNot Nothing Then
                    AssociatedObjects.Add(ao)
                    ' The format correction runs only when model.BlockLevel is 0.
                    If model.BlockLevel = Model.BlockLevels.None Then CheckFinishmentFormat(ao) 'as soon as associations are defined, corrects any changes of format done in minor revisions
                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' Applies only to a geometry region that has a Finishment and is associated with a geometry
    ''' frame. The finishment then takes the frame's current format reference.
    ''' </summary>
    Private Sub CheckFinishmentFormat(ByVal ao As TDBObject)
        If TypeOf Me Is TDBGeometryRegion Then
            If CType(Me, TDBGeometryRegion).Finishment IsNot Nothing Then
                If TypeOf ao Is TDBGeometryFrame Then
                    If CType(Me, TDBGeometryRegion).Finishment.FrameFormat IsNot ao.Format Then
                        'in this specific case when minor revisions have changed format, it is necessary
                        'that the frame contour of the region f adottes the same format
                        CType(Me, TDBGeometryRegion).Finishment.FrameFormat = ao.Format
                    End If
                End If
            End If
        End If
    End Sub

    Public Sub RecursivelySetToBeRemoved()
        updToBeRemoved = True
        If AssociatedObjects IsNot Nothing Then
            For Each ao As TDBObject In AssociatedObjects
                ' Objects already marked are not revisited, which stops the recursion on cycles
                ' among associated objects.
                If ao.updToBeRemoved = False Then
                    ao.RecursivelySetToBeRemoved()
                End If
            Next
        End If
    End Sub

End Class
