' Defines a load that a LoadCombo applies either to a single SimpleBody or to one BodyElementary
' of a wall Body, together with the list of such loads that the combo keeps. A load stores global
' components X, Y and Z and a Displacement flag, and can express them in the local frame of
' whichever target it points to. On save, FloorLoadCollection.Serialize writes a bracketed count
' header and then asks each load to write its tagged target references and values. Loading mirrors
' that order: the collection reads the header and builds each load with the combo-and-model
' constructor. Each load then resolves its target from the model's wall collections; loads left
' without a target are dropped, and the rest get a tree node under the combo's floor node.
Imports BaseLyr
Imports BaseLyr.BinRead
Imports BaseLyr.BinWrite
Imports BaseLyr.FileUtilities
Imports BaseLyr.UtilBase
Imports ThemeManagementUI.ShowMessage
Imports lang3dm
Imports lang3dm.Language
Imports System.Windows.Forms

''' <summary>
''' È stato aggiunto per la possibilità di tracciare i carichi sulle singole
''' directrix elementary. 
''' </summary>
''' <remarks></remarks>
Public Class FloorLoad
    Inherits ComplementaryElement
    '#Region "Types"

    Enum PropertyBoxGroup
        ''' <summary>
        ''' Group ids that ShowProps passes to AddGroup for the three property sections.
        ''' </summary>
        Props = 1
        Application = 2
        Value = 3
        MAXNUM = 2
    End Enum

    Enum PropertyBoxItem
        Distribution = 1
        Type = 2
        X = 3
        Y = 4
        Z = 5
        Combo = 6
        Element = 7
        Node = 8
    End Enum

    '#End Region

    '#Region " Private Const "

    Const BFILE_ELEMIDX As Byte = 1
    ''' <summary>
    ''' Tag bytes that prefix each field of a saved load record; inSerialize dispatches on these
    ''' values, so changing one breaks reading of existing files.
    ''' </summary>
    Const BFILE_ELEMWALL As Byte = 2
    Const BFILE_ELEMTYPE As Byte = 3
    Const BFILE_DISPLACEMENT As Byte = 4
    Const BFILE_X As Byte = 5
    Const BFILE_Y As Byte = 6
    Const BFILE_Z As Byte = 7
    Const BFILE_ELEMENTARYINDEX As Byte = 8
    Const BFILE_ELEMCBODYIDX As Byte = 9
    '#End Region

    '#Region "Public Variable"
    Public Combo As LoadCombo
    ''' <summary>
    ''' Element and Elementary are filled together for a load on an elementary, while SimpleBody is
    ''' filled otherwise; GetLocal, ShowProps and the tree-node code treat SimpleBody Is Nothing as
    ''' meaning the Element/Elementary target.
    ''' </summary>
    Public Element As Body
    Public Elementary As BodyElementary
    Public SimpleBody As SimpleBody
    Public Displacement As Boolean
    Public X As Single
    Public Y As Single
    Public Z As Single
    '#End Region

    '#Region "New"
    Public Sub New(ByVal sb As SimpleBody, ByVal cb As LoadCombo)
        ' Builds a zero-valued load on a simple body; the model is taken from the combo, so cb
        ' must not be Nothing.
        MyBase.New()
        Me.model = cb.model
        Me.Combo = cb
        Me.SimpleBody = sb
        Me.Element = Nothing
        Me.Elementary = Nothing
        Me.Displacement = False
        Me.Selected = False
        X = 0 : Y = 0 : Z = 0
        AttachedDrawings = New ElementAttachedDrawings(Me.model, Me)
    End Sub

    Public Sub New(ByVal sb As SimpleBody, ByVal cb As LoadCombo, ByVal x1 As Single, ByVal y1 As Single, ByVal z1 As Single, ByVal disp As Boolean)
        MyBase.New()
        Me.model = cb.model
        Me.Combo = cb
        Me.SimpleBody = sb
        Me.Element = Nothing
        Me.Elementary = Nothing
        Me.Displacement = disp
        Me.Selected = False
        Me.X = x1 : Me.Y = y1 : Me.Z = z1
        AttachedDrawings = New ElementAttachedDrawings(Me.model, Me)
    End Sub

    ''' <summary>
    ''' Every call hits the assertion and raises error 200, so a load cannot target a whole Body
    ''' this way; the BodyElementary overload derives Element from be.Body instead.
    ''' </summary>
    Public Sub New(ByVal b As Body, ByVal cb As LoadCombo, ByVal x1 As Single, ByVal y1 As Single, ByVal z1 As Single, ByVal disp As Boolean)
        MyBase.New()
        Debug.Assert(False)
        Err.Raise(200)
    End Sub

    Public Sub New(ByVal be As BodyElementary, ByVal cb As LoadCombo, ByVal x1 As Single, ByVal y1 As Single, ByVal z1 As Single, ByVal disp As Boolean)
        MyBase.New()
        Me.model = cb.model
        Me.Combo = cb
        ' The owning Body is kept alongside the elementary because Serialize and GetLocal work
        ' through Element rather than the elementary.
        Me.Element = be.Body
        Me.Elementary = be
        Me.SimpleBody = Nothing
        Me.Displacement = disp
        Me.Selected = False
        Me.X = x1 : Me.Y = y1 : Me.Z = z1
        AttachedDrawings = New ElementAttachedDrawings(Me.model, Me)
    End Sub

    ''' <summary>
    ''' Builds a targetless load for FloorLoadCollection.inSerialize to fill; model ends up as m,
    ''' because m is assigned after cmb.model.
    ''' </summary>
    Public Sub New(ByVal cmb As LoadCombo, ByVal m As Model)
        MyBase.New()
        Me.model = cmb.model
        Me.Combo = cmb : Me.model = m
        Me.Selected = False
        Me.Element = Nothing
        Me.Elementary = Nothing
        Me.SimpleBody = Nothing
        Me.Displacement = False
        X = 0 : Y = 0 : Z = 0
        AttachedDrawings = New ElementAttachedDrawings(Me.model, Me)
    End Sub

    '#End Region

    '#Region "Get Property"

    Public Overrides ReadOnly Property Type() As Integer
        Get
            Type = Model.elemFloorLoad
        End Get
    End Property


    Public Function GetGlobal() As Vector3F
        GetGlobal = New Vector3F(X, Y, Z)
    End Function

    Public Function GetLocal() As Vector3F
        ' Picks the frame of the target: the Body's main reference system for elementary loads,
        ' the simple body's own system otherwise.
        If SimpleBody Is Nothing Then
            Return Element.MainReferenceSystem.ConvertDispFromGlobal(Me.GetGlobal)
        Else
            Return SimpleBody.GetReferenceSystem.ConvertDispFromGlobal(Me.GetGlobal)
        End If
    End Function

    Public Function GetLocalX() As Single
        ' Each accessor calls GetLocal again, so reading all three components performs three
        ' conversions.
        GetLocalX = GetLocal.x
    End Function

    Public Function GetLocalY() As Single
        GetLocalY = GetLocal.y
    End Function

    Public Function GetLocalZ() As Single
        GetLocalZ = GetLocal.z
    End Function

    '#End Region

    '#Region "Serialize"

    ''' <summary>
    ''' se sono nel modello normale su una piastra il File salva 1.riferimento a body
    ''' 2. Riferimento a indice wall 3 tipo di body
    ''' </summary>
    ''' <param name="nfile"></param>
    ''' <remarks></remarks>
    Public Overrides Sub Serialize(ByVal nfile As System.IO.FileStream)
        ' A load with no Element must have a SimpleBody; for a wall Body an Elementary is required
        ' too, and any other combination raises error 200 before anything of the value is written.
        If Element Is Nothing Then
            If SimpleBody Is Nothing Then
                Debug.Assert(False)        'errore sulle load o nella selezione di forze
                Err.Raise(200)
            End If
            'siamo qua nel caso in cui carichiamo su un singolo nodo
            BinaryWrite(nfile, BFILE_ELEMIDX, SimpleBody.Index)
            ' The compound body's wall index goes under the CBODYIDX tag, which inSerialize reads
            ' back as the compound index within the wall.
            BinaryWrite(nfile, BFILE_ELEMCBODYIDX, SimpleBody.CBody.WallIndex)
            BinaryWrite(nfile, BFILE_ELEMWALL, SimpleBody.Wall.ModelIndex)
            BinaryWrite(nfile, BFILE_ELEMTYPE, SimpleBody.Type)
        ElseIf Element.BelongsTo = _3DMCore.Element.BelongsToType.TheWall Then
            'qui salviamo il riferimento l'indice del Body nella struttura del modello, l'indice della wall e il type
            BinaryWrite(nfile, BFILE_ELEMIDX, Element.GetAsWallElement.WallIndex)
            'La BWall è un elemento in 2D e supponiamo una struttura 2d senza piastre
            'Quindi una parete
            BinaryWrite(nfile, BFILE_ELEMWALL, Element.GetAsWallElement.Wall.ModelIndex)
            BinaryWrite(nfile, BFILE_ELEMTYPE, Element.Type)
            ' The elementary index is what lets inSerialize reattach the load to the same
            ' elementary rather than to the whole Body.
            If Elementary IsNot Nothing Then
                BinaryWrite(nfile, BFILE_ELEMENTARYINDEX, Elementary.eIndex)
            Else
                Debug.Assert(False)
                Err.Raise(200)
            End If
        Else
            Debug.Assert(False)        'errore sulle load o nella selezione di forze
            Err.Raise(200)
        End If

        ' The displacement tag must come last, because inSerialize stops reading tags as soon as
        ' it meets it and then reads the boolean.
        BinaryWrite(nfile, BFILE_X, X)
        BinaryWrite(nfile, BFILE_Y, Y)
        BinaryWrite(nfile, BFILE_Z, Z)
        BinaryWrite(nfile, BFILE_DISPLACEMENT, Displacement)
    End Sub


    ''' <summary>
    ''' Viene realizzato questo metodo che permette di individuare ad ogni caricamento dell'elemento 
    ''' 3DMacro quel carico è agente su quella particolare dir
    ''' </summary>
    ''' <param name="nfile"></param>
    ''' <remarks></remarks>
    Public Sub inSerialize(ByVal nfile As System.IO.FileStream)
        'prima cosa chiamiamo il file e leggiamo la riga di intestazione Body
        Dim NWall As Integer, NBody As Integer, NWallType As Integer
        Dim NCodeType As Integer
        ' Stays -1 when the record has no elementary tag; with -1 the Body path leaves Elementary
        ' Nothing.
        Dim ELementaryIndex As Integer = -1
        'salviamo ad esempio su quale parete è applicabile etc
        Do
            ' Tags can arrive in any order; each case reads the value that follows its tag.
            Select Case GetCode(nfile)
                Case BFILE_DISPLACEMENT
                    Exit Do
                Case BFILE_ELEMIDX
                    NBody = GetInteger(nfile)
                Case BFILE_ELEMCBODYIDX
                    NCodeType = GetInteger(nfile)
                Case BFILE_ELEMWALL
                    NWall = GetInteger(nfile)
                Case BFILE_ELEMTYPE
                    NWallType = GetInteger(nfile)
                Case BFILE_ELEMENTARYINDEX
                    ELementaryIndex = GetInteger(nfile)
                Case BFILE_X
                    X = GetSingle(nfile)
                Case BFILE_Y
                    Y = GetSingle(nfile)
                Case BFILE_Z
                    Z = GetSingle(nfile)
            End Select
        Loop
        Displacement = GetBoolean(nfile)
        ' The type code 151 selects the SimpleBody path: the stored indexes pick a wall, a
        ' compound body inside it and a simple body inside that compound.
        If NWallType = 151 Then
            Element = Nothing
            Elementary = Nothing
            ' An out-of-range compound index shows a warning and leaves both targets Nothing,
            ' which makes FloorLoadCollection.inSerialize skip this load.
            If NCodeType >= model.Elements.Walls.WallCollection(NWall).Elements.CBodies.Count Then
                ShowMsg(Language.GetFromDictionary("FloorLoad", "FloorLoad_Msg003"), MsgBoxStyle.Exclamation, "3DMacro")
                SimpleBody = Nothing
                Exit Sub
            End If
            ' A negative body index is reported and replaced by 0, so the load is attached to the
            ' compound's first simple body.
            If NBody < 0 Then
                ShowMsg(Language.GetFromDictionary("FloorLoad", "FloorLoad_Msg001"), MsgBoxStyle.Exclamation, _
                        Language.GetFromDictionary("FloorLoad", "FloorLoad_Msg002") & Str(model.Elements.Walls.WallCollection(NWall).Elements.CBodies.CompoundBodyCollection(NCodeType).Id))
                NBody = 0
            End If
            ' A body index past the end of the compound is reported and the method returns with no
            ' target, so the load is skipped by the collection.
            If NBody >= model.Elements.Walls.WallCollection(NWall).Elements.CBodies.CompoundBodyCollection(NCodeType).Elements.Count Then
                ShowMsg(Language.GetFromDictionary("FloorLoad", "FloorLoad_Msg004"), MsgBoxStyle.Exclamation, _
                        Language.GetFromDictionary("FloorLoad", "FloorLoad_Msg005") & Str(model.Elements.Walls.WallCollection(NWall).Elements.CBodies.CompoundBodyCollection(NCodeType).Id))
                NBody = 0 : Exit Sub
            End If
            SimpleBody = model.Elements.Walls.WallCollection(NWall).Elements.CBodies.CompoundBodyCollection(NCodeType).Elements.SimpleBodyCollection(NBody)
            Exit Sub
        End If
        ' The type code 7 selects the Body path, resolving the Body by wall index and body index
        ' and then, when an index was stored, its elementary.
        If NWallType = 7 Then
            SimpleBody = Nothing
            'Setta Simple Body a Nothing e Element al riferimento dell'elem in esame del modello
            Element = model.Elements.Walls.WallCollection(NWall).Elements.Bodies.BodyCollection(NBody)
            'Settiamo Elementary to Nothing
            Elementary = Nothing
            'Ora se esiste reindexiamo Elementary
            If Not ELementaryIndex < 0 Then
                Elementary = Element.GetAsBody.Elementary.BodyElementaryCollection(ELementaryIndex)
            End If
        Else
            ' Any other type code raises error 200.
            Debug.Assert(False)        'unknown type
            Err.Raise(200)
        End If
    End Sub


    '#End Region

    '#Region " Elements Properties "
    Public Overrides Sub ShowProps(ByVal lst As EditableListView)
        ' Fills the property list in three groups: the base properties, the target and the X/Y/Z
        ' values, with updates batched between BeginUpdate and EndUpdate.
        lst.SetElement(Me)
        lst.BeginUpdate()
        MyBase.ShowProps(lst)
        Dim G As cEditableGroup
        G = lst.AddGroup(Language.GetFromDictionary("FloorLoad", "FloorLoad_Msg006"), PropertyBoxGroup.Props)
        lst.AddShowItem(Language.GetFromDictionary("FloorLoad", "FloorLoad_Msg007"), Language.GetFromDictionary("FloorLoad", "FloorLoad_Msg008"), 9)
        G.RealisePref()
        G = lst.AddGroup(Language.GetFromDictionary("FloorLoad", "FloorLoad_Msg009"), PropertyBoxGroup.Application)
        If Me.SimpleBody Is Nothing Then
            lst.AddElementLinkItem(Language.GetFromDictionary("FloorLoad", "FloorLoad_Msg010"), Me.Element)
            ' The elementary index is shown one-based, so an eIndex of 0 appears as "1".
            lst.AddShowItem(Language.GetFromDictionary("FloorLoad", "FloorLoad_Msg011"), Trim(Str(Me.Elementary.eIndex + 1)), model.InfoProvider.ElementTypeIcon(7))
        Else
            lst.AddElementLinkItem(Language.GetFromDictionary("FloorLoad", "FloorLoad_Msg012"), Me.SimpleBody)
        End If
        G.RealisePref()
        G = lst.AddGroup(Language.GetFromDictionary("FloorLoad", "FloorLoad_Msg013"), PropertyBoxGroup.Value)
        lst.AddShowItem("X", FormatStd(Me.X), 9)
        lst.AddShowItem("Y", FormatStd(Me.Y), 9)
        lst.AddShowItem("Z", FormatStd(Me.Z), 9)
        G.RealisePref()
        lst.EndUpdate()
    End Sub

    '#End Region

    '#Region "Operational"

    Public Overrides Sub Remove(Optional ByVal Silent As Boolean = False)
        ' Removal is delegated to the owning combo, which holds this load in its floor list.
        Combo.RemoveFloor(Me, Silent)
    End Sub

    '#End Region

End Class

''' <summary>
''' Typed list of FloorLoad items kept by a LoadCombo, with lookup by target and the bracketed save
''' format.
''' </summary>
Public Class FloorLoadCollection
    Inherits ElementCollectionBase

    '#Region "Private Const"

    Const BFILE_COUNT As Byte = 1
    Const BFILE_BEGIN As Byte = 2
    Const TFILE_COUNT As String = "COUNT"
    Const TFILE_BEGIN As String = "BEGIN"

    '#End Region

    '#Region "New"
    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub Add(ByVal load As FloorLoad)
        MyBase.List.Add(load)
    End Sub

    Public Sub Remove(ByVal load As FloorLoad)
        MyBase.List.Remove(load)
    End Sub

    Public Sub Remove(ByVal index As Integer)
        ' An out-of-range index only shows a message; with Count 3, index 3 removes nothing.
        If index > Me.Count - 1 Or index < 0 Then
            ThemeManagementUI.ShowMessage.MessageBox(Language.GetFromDictionary("FloorLoadCollection", "FloorLoadCollection_Msg001"), "3DMacro", MessageBoxButtons.OK)
        Else
            List.RemoveAt(index)
        End If
    End Sub

    Default Public ReadOnly Property Item(ByVal index As Integer) As FloorLoad
        Get
            ' The cast throws if the slot holds anything other than a FloorLoad.
            Item = CType(List(index), FloorLoad)
        End Get
    End Property

    Public Property FloorLoadCollection(ByVal index As Integer) As FloorLoad
        Get
            Return Item(index)
        End Get
        Set(ByVal Value As FloorLoad)
            List(index) = Value
        End Set
    End Property

    ''' <summary>
    ''' Matches only loads on the whole Body with no elementary and returns the first match, or
    ''' Nothing.
    ''' </summary>
    Public Function GetFloorLoad(ByVal b As Body) As FloorLoad
        For Each load As FloorLoad In List
            If load.Element Is b And load.Elementary Is Nothing Then
                Return load
            End If
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' Matches by elementary identity alone and returns the first match, or Nothing.
    ''' </summary>
    Public Function GetFloorLoad(ByVal be As BodyElementary) As FloorLoad
        For Each load As FloorLoad In List
            If load.Elementary Is be Then
                Return load
            End If
        Next
        Return Nothing
    End Function
    '#End Region

    '#Region "Serialize"

    Public Sub Serialize(ByVal nfile As System.IO.FileStream)

        ' Writes the record as a bracket holding the count, an optional BEGIN tag, then each
        ' load's own tagged fields.
        BDataFileBracketAdd(nfile)
        BinaryWrite(nfile, BFILE_COUNT, Count)
        ' BEGIN is written only when there are loads, so an empty list saves just the count;
        ' inSerialize stops on a zero count for that reason.
        If Count > 0 Then
            Put(nfile, BFILE_BEGIN)
        End If
        For Each item As FloorLoad In List
            item.Serialize(nfile)
        Next
        BDataFileBracketClose(nfile)

    End Sub

    Public Sub inSerialize(ByVal nfile As System.IO.FileStream, ByVal OwnerCombo As LoadCombo)

        Dim j As Integer, n As Integer
        Dim interrupt As Boolean = False

        BFileCheckAdd(nfile)
        ' Reads header tags until BEGIN, or until COUNT is 0; for an empty list n stays 0 and the
        ' loop below does nothing.
        While Not interrupt
            Select Case GetCode(nfile)
                Case BFILE_COUNT : n = GetInteger(nfile)
                    If n = 0 Then interrupt = True
                Case BFILE_BEGIN : interrupt = True
            End Select
        End While
        ' Existing loads are discarded, so the list reflects only what was read.
        Me.Clear()

        Dim load As FloorLoad
        For j = 0 To n - 1
            load = New FloorLoad(OwnerCombo, OwnerCombo.model)
            load.inSerialize(nfile)
            ' A load whose target could not be resolved is read past but not added, so the stream
            ' stays aligned for the next record.
            If load.SimpleBody Is Nothing AndAlso load.Element Is Nothing Then Continue For
            Me.Add(load)
            If load.SimpleBody Is Nothing Then
                load.TreeNode = OwnerCombo.TreeNodeFloor.Nodes.Add(load.Element.ElementName)
                load.TreeNode.Tag = New TreeNodeTag(load, load.Element.ElementName)
            Else
                load.TreeNode = OwnerCombo.TreeNodeFloor.Nodes.Add(load.SimpleBody.ElementName)
                load.TreeNode.Tag = New TreeNodeTag(load, load.SimpleBody.ElementName)
            End If
            ' Both the normal and the selected images use the load's icon, so the node looks the
            ' same when selected.
            load.TreeNode.ImageIndex = load.IconIndex
            load.TreeNode.SelectedImageIndex = load.IconIndex
        Next

        BFileCheckBrClose(nfile)

    End Sub

    '#End Region

End Class
