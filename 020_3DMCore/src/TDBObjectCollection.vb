' Tracks the edit state of model objects and holds typed lists of objects, states and shaded
' regions. TDBModifiedState keeps one level from its enum and moves it through the Set methods:
' format and geometry changes combine into ModifiedAll, and New_ is kept. Geometry changes and
' resets to not-modified are reported back to the owning TDBObject. The collection classes wrap
' CollectionBase with typed indexers and an index-checked Remove that shows a localized message
' and returns. TDBShadedRegion is a rectangle in abscissa/z coordinates that is filled with its
' parent's brush, and its collection can skip near-duplicates.
Imports System.Windows.Forms
Imports ThemeManagementUI
Imports lang3dm.Language

Public Class TDBModifiedState

    ''' <summary>
    ''' ModifiedAll stands for format plus geometry, so IsModifiedFormat and IsModifiedGeometry both
    ''' return true for it; New_ and Removed are reported only by IsNew and IsRemoved.
    ''' </summary>
    Public Enum ModifiedLevelType
        NotModified = 0
        ModifiedFormat = 1
        ModifiedGeometry = 2
        ModifiedAll = 3
        New_ = 4
        Removed = 5
    End Enum

    ''' <summary>
    ''' Receives the PostModifiedGeometry and PostNotModified callbacks; it is set only by the first
    ''' constructor or by CopyFrom.
    ''' </summary>
    Private ParentObject As TDBObject  'the parent object
    Private ModifiedLevel As ModifiedLevelType
    Public OriginaryWall As Surface  'Serve per identificare il muro generatore dell'oggetto
    Public OriginaryTrace As Trace  'Serve per identificare il tracciato del muro originario nel caso di sovrapposizione di tracciati
    Public ModelUpdated As Boolean  'Flag che indica che l'oggetto è stato "aggiornato" a partire dalla versione dello modello

    Public Sub New(ByVal parent_object As TDBObject)
        ParentObject = parent_object
        ModifiedLevel = ModifiedLevelType.NotModified
        OriginaryWall = Nothing
        OriginaryTrace = Nothing
        ModelUpdated = False
    End Sub
    ''' <summary>
    ''' Takes all five fields from other through CopyFrom, including its parent, so the copy reports
    ''' to the same owner.
    ''' </summary>
    Public Sub New(ByVal other As TDBModifiedState)
        CopyFrom(other)
    End Sub



    Public Function IsModifiedFormat() As Boolean
        If ModifiedLevel = ModifiedLevelType.ModifiedFormat Or ModifiedLevel = ModifiedLevelType.ModifiedAll Then Return True
        Return False
    End Function
    Public Function IsModifiedGeometry() As Boolean
        If ModifiedLevel = ModifiedLevelType.ModifiedGeometry Or ModifiedLevel = ModifiedLevelType.ModifiedAll Then Return True
        Return False
    End Function
    Public Function IsNew() As Boolean
        If ModifiedLevel = ModifiedLevelType.New_ Then Return True
        Return False
    End Function
    Public Function IsRemoved() As Boolean
        If ModifiedLevel = ModifiedLevelType.Removed Then Return True
        Return False
    End Function
    ''' <summary>
    ''' True for NotModified, ModifiedFormat and Removed. For example, an object whose format was
    ''' just changed still returns true, because its geometry has not been touched yet.
    ''' </summary>
    Public Function NeedToAskBeforeEditGeometry() As Boolean
        If ModifiedLevel = ModifiedLevelType.ModifiedAll Or _
           ModifiedLevel = ModifiedLevelType.ModifiedGeometry Or ModifiedLevel = ModifiedLevelType.New_ Then
            Return False
        Else
            Return True
        End If
    End Function
    ''' <summary>
    ''' NotModified becomes ModifiedFormat and ModifiedGeometry becomes ModifiedAll; New_,
    ''' ModifiedFormat, ModifiedAll and Removed stay as they are. Unlike the geometry setters, the
    ''' parent is not notified.
    ''' </summary>
    Public Sub SetModifiedFormat()
        Select Case ModifiedLevel
            Case ModifiedLevelType.New_
                'resta new
            Case ModifiedLevelType.NotModified
                ModifiedLevel = ModifiedLevelType.ModifiedFormat
            Case ModifiedLevelType.ModifiedGeometry
                ModifiedLevel = ModifiedLevelType.ModifiedAll
            Case Else
                'tutto il resto
        End Select
    End Sub
    ''' <summary>
    ''' Uses the same combining rule for geometry. The parent is notified with meshShift whatever
    ''' the outcome, even when the level stays New_ or Removed.
    ''' </summary>
    Public Sub SetModifiedGeometry(Optional ByVal meshShift As Single = 0)
        Select Case ModifiedLevel
            Case ModifiedLevelType.New_
                'resta new
            Case ModifiedLevelType.NotModified
                ModifiedLevel = ModifiedLevelType.ModifiedGeometry
            Case ModifiedLevelType.ModifiedFormat
                ModifiedLevel = ModifiedLevelType.ModifiedAll
            Case Else
                'tutto il resto
        End Select
        ParentObject.PostModifiedGeometry(meshShift)
    End Sub
    ''' <summary>
    ''' Every level except New_ becomes ModifiedAll, Removed included; the parent is then notified
    ''' with the default meshShift.
    ''' </summary>
    Public Sub SetModified()
        Select Case ModifiedLevel
            Case ModifiedLevelType.New_
                'resta new
            Case Else
                'tutto il resto
                ModifiedLevel = ModifiedLevelType.ModifiedAll
        End Select
        ParentObject.PostModifiedGeometry()
    End Sub
    ''' <summary>
    ''' The Case Else branch makes this unconditional, so any level, Removed included, becomes New_.
    ''' </summary>
    Public Sub SetNew()
        Select Case ModifiedLevel
            Case Else
                ModifiedLevel = ModifiedLevelType.New_
        End Select
    End Sub
    ''' <summary>
    ''' Resets from any level, Removed included, records w as the originating wall, leaves
    ''' OriginaryTrace unchanged, then notifies the parent.
    ''' </summary>
    Public Sub SetNotModified(ByVal w As Surface)
        Select Case ModifiedLevel
            Case Else
                ModifiedLevel = ModifiedLevelType.NotModified
                OriginaryWall = w
        End Select
        ParentObject.PostNotModified()
    End Sub
    ''' <summary>
    ''' Changes only the level: OriginaryWall and OriginaryTrace stay as they are and the parent
    ''' gets no callback.
    ''' </summary>
    Public Sub SetNotModified0()
        ModifiedLevel = ModifiedLevelType.NotModified
    End Sub
    ''' <summary>
    ''' Raises runtime error 200 before any field changes, so a removed object keeps its state and
    ''' its old wall and trace.
    ''' </summary>
    Public Sub SetNotModified(ByVal w As Surface, ByVal tr As Trace)
        'Asserisce che il frame non è modificato a partire dal muro w ed dal tracciato tr
        'Non può essere usata a  meno che il frame sia di tipo Wall
        If ModifiedLevel = ModifiedLevelType.Removed Then Error 200
        ModifiedLevel = ModifiedLevelType.NotModified
        OriginaryWall = w
        OriginaryTrace = tr
        ParentObject.PostNotModified()
    End Sub
    ''' <summary>
    ''' The parent is not notified. Only SetModified, SetNew or the one-argument SetNotModified can
    ''' move the state out of Removed.
    ''' </summary>
    Public Sub SetRemoved()
        'Porta l'oggetto in uno stato che assume la rimozione dell'oggetto stesso.
        ModifiedLevel = ModifiedLevelType.Removed
    End Sub

    ''' <summary>
    ''' Maps each level to a localized dictionary text. Removed has no entry and raises runtime
    ''' error 200, so do not call this on removed objects.
    ''' </summary>
    Public Function GetString() As String
        Select Case ModifiedLevel
            Case ModifiedLevelType.NotModified
                GetString = GetFromDictionary("TDBModifiedState", "TDBModifiedState_Msg001")
            Case ModifiedLevelType.ModifiedAll
                GetString = GetFromDictionary("TDBModifiedState", "TDBModifiedState_Msg002")
            Case ModifiedLevelType.ModifiedFormat
                GetString = GetFromDictionary("TDBModifiedState", "TDBModifiedState_Msg003")
            Case ModifiedLevelType.ModifiedGeometry
                GetString = GetFromDictionary("TDBModifiedState", "TDBModifiedState_Msg004")
            Case ModifiedLevelType.New_
                GetString = GetFromDictionary("TDBModifiedState", "TDBModifiedState_Msg005")
            Case Else
                Error 200
        End Select
    End Function
    ''' <summary>
    ''' Assigns each of the five fields from other by plain assignment; nothing else is reset.
    ''' </summary>
    Public Sub CopyFrom(ByVal other As TDBModifiedState)
        ParentObject = other.ParentObject
        ModifiedLevel = other.ModifiedLevel
        OriginaryWall = other.OriginaryWall
        OriginaryTrace = other.OriginaryTrace
        ModelUpdated = other.ModelUpdated
    End Sub
End Class
Public Class TDBModifiedStateCollection : Inherits CollectionBase
    Public Sub Add(ByVal TDBModifiedState As TDBModifiedState)
        List.Add(TDBModifiedState)
    End Sub
    Public Sub Remove(ByVal index As Integer)
        If index > Count - 1 Or index < 0 Then
            ' For example, with Count 3 an index of 3 or -1 shows the message and nothing is
            ' removed.
            ShowMessage.MessageBox(GetFromDictionary("TDBModifiedStateCollection", "TDBModifiedStateCollection_Msg001"), "3DMacro", MessageBoxButtons.OK) '"Index non valido in rimozione"
            Exit Sub
        End If
        List.RemoveAt(index)
    End Sub
    ''' <summary>
    ''' Unlike Remove, this has no range guard, so a bad index fails inside CollectionBase's list.
    ''' </summary>
    Default Public Property PlanInModelCollection(ByVal index As Integer) As TDBModifiedState
        Get
            Return CType(List.Item(index), TDBModifiedState)
        End Get
        Set(ByVal Value As TDBModifiedState)
            List.Item(index) = Value
        End Set
    End Property
End Class
Public Class TDBObjectCollection : Inherits CollectionBase

    Public Sub New()
        'Nulla
    End Sub
    ''' <summary>
    ''' Fills the new collection with the frames of fc, in their order, through SetFrom.
    ''' </summary>
    Public Sub New(ByVal fc As TDBFrameCollection)  'Costruttore con TDBFrameCollection
        SetFrom(fc)
    End Sub
    Public Sub New(ByVal lc As TDBPlanLineCollection)  'Costruttore con TDBPlanLineCollection
        SetFrom(lc)
    End Sub

    Public Sub Add(ByVal TDBObject As TDBObject)
        List.Add(TDBObject)
    End Sub
    Public Sub Remove(ByVal index As Integer)
        If index > Count - 1 Or index < 0 Then
            ShowMessage.MessageBox(GetFromDictionary("TDBObjectCollection", "TDBObjectCollection_Msg001"), "3DMacro", MessageBoxButtons.OK) '"Index non valido in rimozione"
            Exit Sub
        End If
        List.RemoveAt(index)
    End Sub
    ''' <summary>
    ''' Takes a TDBIntersectionInfo rather than a TDBObject. If the item is not in the list, nothing
    ''' happens.
    ''' </summary>
    Public Sub Remove(ByVal item As TDBIntersectionInfo)
        If Me.List.Contains(item) = True Then
            Me.List.Remove(item)
        End If
    End Sub

    Default Public Property TDBObjectCollection(ByVal index As Integer) As TDBObject
        Get
            Return CType(List.Item(index), TDBObject)
        End Get
        Set(ByVal Value As TDBObject)
            List.Item(index) = Value
        End Set
    End Property

    Public Sub SetFrom(ByVal fc As TDBFrameCollection)
        ' Clearing first makes the collection a copy of fc's membership rather than an append.
        List.Clear()
        For Each el As TDBFrame In fc
            List.Add(el)
        Next
    End Sub
    Public Sub SetFrom(ByVal lc As TDBPlanLineCollection)
        List.Clear()
        For Each el As TDBPlanLine In lc
            List.Add(el)
        Next
    End Sub
    ''' <summary>
    ''' Only objects of type PlanLine are passed to the line collection; other types are ignored.
    ''' Closedness is decided entirely by TDBObjectLineCollection.IsClosed.
    ''' </summary>
    Public Function IsClosedPlanLine() As Boolean
        Dim lc As New TDBObjectLineCollection
        For Each obj As TDBObject In List
            If obj.Type = TDBObject.TDBObjectType.PlanLine Then
                lc.Add(obj)
            End If
        Next
        Return lc.IsClosed()
    End Function
    ''' <summary>
    ''' Matches by reference identity, not by equality, and returns the first matching index;
    ''' returns -1 when the object is absent or the list is empty.
    ''' </summary>
    Public Function Find(ByVal obj As TDBObject) As Integer
        For i As Integer = 0 To List.Count - 1
            If List.Item(i) Is obj Then Return i
        Next
        Return -1
    End Function

    Protected Overrides Sub OnClear()
        MyBase.OnClear()
    End Sub

End Class
Public Class TDBShadedRegion
    ''' <summary>
    ''' Typed as Object, so Draw's access to ShadedRegionBrush is late bound and fails at run time
    ''' if the parent has no such member.
    ''' </summary>
    Public Parent As Object
    Public AbscissaMin As Single
    Public AbscissaMax As Single
    Public Zmin As Single
    Public Zmax As Single
    Public Sub New(ByVal parent_ As Object, ByVal d1 As Single, ByVal d2 As Single, ByVal zmin_ As Single, ByVal zmax_ As Single)
        Parent = parent_
        AbscissaMin = d1
        AbscissaMax = d2
        Zmin = zmin_
        Zmax = zmax_
    End Sub

    ''' <summary>
    ''' Fills the corners in the order (min,zmin), (min,zmax), (max,zmax), (max,zmin), using the
    ''' values directly as drawing coordinates. For example, 0, 2, 1, 3 gives (0,1), (0,3), (2,3),
    ''' (2,1).
    ''' </summary>
    Public Sub Draw(ByVal gr As System.Drawing.Graphics)
        Dim bx(3) As System.Drawing.PointF
        bx(0) = New PointF(AbscissaMin, Zmin)
        bx(1) = New PointF(AbscissaMin, Zmax)
        bx(2) = New PointF(AbscissaMax, Zmax)
        bx(3) = New PointF(AbscissaMax, Zmin)
        gr.FillPolygon(Parent.ShadedRegionBrush, bx)
    End Sub
End Class
Public Class TDBShadedRegionCollection : Inherits CollectionBase
    Public Sub New()
        'Nulla
    End Sub
    Public Sub Add(ByVal gl As TDBShadedRegion)
        List.Add(gl)
    End Sub

    ''' <summary>
    ''' A region is treated as already present when all four bounds are within 0.1 of an existing
    ''' one; Parent is not compared. For example, (0.05, 2, 1, 3.1) is skipped if (0, 2, 1, 3) is
    ''' already stored.
    ''' </summary>
    Public Sub AddIfNotPresent(ByVal gl As TDBShadedRegion)
        Dim tol As Single = 0.1
        For i As Integer = 0 To List.Count - 1
            If Math.Abs(Me(i).AbscissaMin - gl.AbscissaMin) <= tol AndAlso Math.Abs(Me(i).AbscissaMax - gl.AbscissaMax) <= tol AndAlso _
               Math.Abs(Me(i).Zmin - gl.Zmin) <= tol AndAlso Math.Abs(Me(i).Zmax - gl.Zmax) <= tol Then Exit Sub
        Next
        Add(gl)
    End Sub

    Public Sub Remove(ByVal index As Integer)
        ' Uses the same guard as the other collections: an out-of-range index shows a localized
        ' message and nothing is removed.
        If index > Count - 1 Or index < 0 Then
            ShowMessage.MessageBox(GetFromDictionary("TDBShadedRegionCollection", "TDBShadedRegionCollection_Msg001"), "3DMacro", MessageBoxButtons.OK) '"Index non valido in rimozione"
            Exit Sub
        End If
        List.RemoveAt(index)
    End Sub
    Default Public Property TDBShadedRegionCollection(ByVal index As Integer) As TDBShadedRegion
        Get
            Return CType(List.Item(index), TDBShadedRegion)
        End Get
        Set(ByVal Value As TDBShadedRegion)
            List.Item(index) = Value
        End Set
    End Property
End Class
