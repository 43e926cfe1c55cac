' Defines a line load that belongs to a load combination, and the typed list that holds a
' combination's line loads. A LineLoad keeps two end points, the surface it acts on, either direct
' X/Y/Z components or a LoadSpan format, a displacement flag and its download elements, and it
' fills the property list in ShowProps. Both classes save themselves as tagged binary records.
' LineLoadCollection.Serialize writes a count and then each load's record. inSerialize reads them
' back, builds each load with the combo-and-model constructor, and adds a tree node labelled with
' the two end points under the combo's line-load node.
Imports System.Math
Imports System.Drawing
Imports System.Collections.Generic
Imports BaseLyr
Imports BaseLyr.UtilBase
Imports BaseLyr.MathBase
Imports BaseLyr.FileUtilities
Imports ThemeManagementUI
Imports lang3dm


'LineLoad: caricamenti lineari

Public Class LineLoad
    Inherits ComplementaryElement

    ''' <summary>
    ''' Tag bytes that come before each field in a load's binary record. The display-flag tag is
    ''' only read and skipped; Serialize never writes it.
    ''' </summary>
    Private Const BFILE_P0 As Byte = 1
    Private Const BFILE_P1 As Byte = 2
    Private Const BFILE_DISPLACEMENT As Byte = 3
    Private Const BFILE_X As Byte = 4
    Private Const BFILE_Y As Byte = 5
    Private Const BFILE_Z As Byte = 6
    Private Const BFILE_FORMAT As Byte = 7
    Private Const BFILE_WALL As Byte = 8
    Private Const BFILE_MUSTSHOWME As Byte = 9

    ''' <summary>
    ''' Owning combination. Index searches its LineLoads list, and Remove passes the removal to it.
    ''' </summary>
    Public Combo As LoadCombo
    Public p0 As Vector3F
    Public p1 As Vector3F
    Public Displacement As Boolean 'carico imposto dove ci sono spostamenti impediti
    Public X As Single
    Public Y As Single
    Public Z As Single
    ''' <summary>
    ''' When this is set, GetValue raises error 200 instead of returning X, Y, Z. Serialize writes
    ''' its Index only in this case.
    ''' </summary>
    Public Format As LoadSpan
    ''' <summary>
    ''' Saved as its ModelIndex and restored by indexing the model's WallCollection, so walls must
    ''' be loaded before line loads are read.
    ''' </summary>
    Public Wall As Surface
    ''' <summary>
    ''' ShowProps shows each entry's Coefficient as a percentage.
    ''' </summary>
    Public DownloadElements As DownloadElementCollection

    ''' <summary>
    ''' Identifiers for the property box. ShowProps passes the group values to AddGroup, and MAXNUM
    ''' shares the value 4 with Download.
    ''' </summary>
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
    Enum PropertyBoxGroup
        Props = 1
        Application = 2
        Value = 3
        Download = 4
        MAXNUM = 4
    End Enum
    ''' <summary>
    ''' Creates a load between two points on a surface with zero components, no format and the
    ''' displacement flag off.
    ''' </summary>
    Public Sub New(ByVal cb As LoadCombo, ByVal w As Surface, ByVal p0_ As Vector3F, ByVal p1_ As Vector3F)
        MyBase.New()
        model = cb.model
        Combo = cb
        Wall = w
        p0 = New Vector3F(p0_)
        p1 = New Vector3F(p1_)
        Displacement = False
        Selected = False
        Format = Nothing
        X = 0
        Y = 0
        Z = 0
        DownloadElements = New DownloadElementCollection

        ' AttachedDrawings has to exist before InitPolygons, which sets up its faces. Every
        ' constructor keeps this order.
        AttachedDrawings = New ElementAttachedDrawings(model, Me)
        InitPolygons()
    End Sub
    ''' <summary>
    ''' Same as the first constructor, but with explicit components and displacement flag.
    ''' </summary>
    Public Sub New(ByVal cb As LoadCombo, ByVal w As Surface, ByVal p0_ As Vector3F, ByVal p1_ As Vector3F, ByVal x_ As Single, ByVal y_ As Single, ByVal z_ As Single, ByVal disp As Boolean)
        MyBase.New()
        model = cb.model
        Combo = cb
        Wall = w
        p0 = New Vector3F(p0_)
        p1 = New Vector3F(p1_)
        Displacement = disp
        Selected = False
        Format = Nothing
        X = x_
        Y = y_
        Z = z_
        DownloadElements = New DownloadElementCollection

        AttachedDrawings = New ElementAttachedDrawings(model, Me)
        InitPolygons()
    End Sub
    ''' <summary>
    ''' Format-driven load. X, Y, Z and Displacement keep their field defaults, zero and False.
    ''' </summary>
    Public Sub New(ByVal cb As LoadCombo, ByVal w As Surface, ByVal p0_ As Vector3F, ByVal p1_ As Vector3F, ByVal format_ As LoadSpan)
        MyBase.New()
        model = cb.model
        Combo = cb
        Wall = w
        p0 = New Vector3F(p0_)
        p1 = New Vector3F(p1_)
        Format = format_
        DownloadElements = New DownloadElementCollection

        AttachedDrawings = New ElementAttachedDrawings(model, Me)
        InitPolygons()
    End Sub
    ''' <summary>
    ''' Empty load for reading from a file. Points and wall stay Nothing until inSerialize fills
    ''' them, and the model kept is m, because it is assigned after the combo's model.
    ''' </summary>
    Public Sub New(ByVal cmb As LoadCombo, ByVal m As Model)
        MyBase.New()
        Me.model = cmb.model
        Combo = cmb
        Me.model = m
        Selected = False
        Wall = Nothing
        p0 = Nothing
        p1 = Nothing
        Displacement = False
        Format = Nothing
        X = 0
        Y = 0
        Z = 0
        DownloadElements = New DownloadElementCollection

        AttachedDrawings = New ElementAttachedDrawings(Me.model, Me)
        InitPolygons()

    End Sub
    Public Overrides Sub InitPolygons()
        AttachedDrawings.InitFaces(6, Polygon.WhatsInSourceElementType.ElementDrawing, 4, Color.Yellow, Color.Black, False)
    End Sub
    Public Overrides ReadOnly Property Type() As Integer
        Get
            Return Model.elemLineLoad
        End Get
    End Property
    ''' <summary>
    ''' Returns the raw components even when a Format is set, unlike GetValue.
    ''' </summary>
    Public Function GetGlobal() As Vector3F
        Return New Vector3F(X, Y, Z)
    End Function
    ''' <summary>
    ''' Displacement must stay last, because inSerialize stops at its tag and reads its value after
    ''' the loop.
    ''' </summary>
    Public Overrides Sub Serialize(ByVal nfile As System.IO.FileStream)
        BinaryWrite(nfile, BFILE_P0, p0)
        BinaryWrite(nfile, BFILE_P1, p1)

        ' Wall must be set here, since its ModelIndex is read.
        BinaryWrite(nfile, BFILE_WALL, Wall.ModelIndex)
        If Format Is Nothing = False Then BinaryWrite(nfile, BFILE_FORMAT, Format.Index)
        BinaryWrite(nfile, BFILE_X, X)
        BinaryWrite(nfile, BFILE_Y, Y)
        BinaryWrite(nfile, BFILE_Z, Z)
        BinaryWrite(nfile, BFILE_DISPLACEMENT, Displacement)
    End Sub
    ''' <summary>
    ''' Reads tagged fields in any order until the displacement tag. Format is cleared first, so a
    ''' record with no format tag restores a directly valued load.
    ''' </summary>
    Public Sub inSerialize(ByVal nfile As System.IO.FileStream)
        Dim code As Byte
        Format = Nothing

        Do
            code = BinRead.GetCode(nfile)
            Select Case code
                Case BFILE_P0
                    p0 = BinRead.GetVector3F(nfile)
                Case BFILE_P1
                    p1 = BinRead.GetVector3F(nfile)
                Case BFILE_WALL
                    Wall = model.Elements.Walls.WallCollection(BinRead.GetInteger(nfile))
                Case BFILE_FORMAT
                    Format = model.Elements.LoadSpans.LoadSpanCollection(BinRead.GetInteger(nfile))
                Case BFILE_MUSTSHOWME
                    ' The value is read only to move past it.
                    BinRead.GetBoolean(nfile)
                Case BFILE_X
                    X = BinRead.GetSingle(nfile)
                Case BFILE_Y
                    Y = BinRead.GetSingle(nfile)
                Case BFILE_Z
                    Z = BinRead.GetSingle(nfile)
            End Select
        Loop Until (code = BFILE_DISPLACEMENT)
        ' The value of the terminating tag is read here, outside the loop.
        Displacement = BinRead.GetBoolean(nfile)

    End Sub
    ''' <summary>
    ''' Fills four groups: format, application points, value components and download elements. Each
    ''' group is closed with RealisePref before the next one is added, all inside one
    ''' BeginUpdate/EndUpdate pair.
    ''' </summary>
    Public Overrides Sub ShowProps(ByVal lst As EditableListView)
        Dim g As cEditableGroup
        lst.SetElement(Me)
        lst.BeginUpdate()
        MyBase.ShowProps(lst)

        g = lst.AddGroup(Language.GetFromDictionary("LineLoad", "LineLoad_Msg001"), PropertyBoxGroup.Props)

        If Format Is Nothing Then
            lst.AddShowItem(Language.GetFromDictionary("BaseMain", "BaseMain_Formato"), Language.GetFromDictionary("LineLoad", "LineLoad_Msg002"), 9)
        Else
            lst.AddShowItem(Language.GetFromDictionary("BaseMain", "BaseMain_Formato"), Format.Name, 9)
        End If
        lst.AddShowItem(Language.GetFromDictionary("LineLoad", "LineLoad_Msg003"), Language.GetFromDictionary("LineLoad", "LineLoad_Msg004"), 9)
        g.RealisePref()

        g = lst.AddGroup(Language.GetFromDictionary("LineLoad", "LineLoad_Msg005"), PropertyBoxGroup.Application)
        ' Only p0 is tested. A load built for file loading shows placeholder texts until its
        ' points are read.
        If p0 Is Nothing Then
            lst.AddShowItem(Language.GetFromDictionary("LineLoad", "LineLoad_Msg006"), Language.GetFromDictionary("LineLoad", "LineLoad_Msg007"), 9)
            lst.AddShowItem(Language.GetFromDictionary("LineLoad", "LineLoad_Msg008"), Language.GetFromDictionary("LineLoad", "LineLoad_Msg009"), 9)
        Else
            lst.AddShowItem(Language.GetFromDictionary("LineLoad", "LineLoad_Msg010"), p0.GetString(), 9)
            lst.AddShowItem(Language.GetFromDictionary("LineLoad", "LineLoad_Msg011"), p1.GetString(), 9)
        End If
        g.RealisePref()

        Dim v As Vector3F

        g = lst.AddGroup(Language.GetFromDictionary("LineLoad", "LineLoad_Msg012"), PropertyBoxGroup.Value)
        ' GetValue returns X, Y, Z only when Format is Nothing.
        v = GetValue()
        lst.AddShowItem("X", FormatStd(v.x), 9)
        lst.AddShowItem("Y", FormatStd(v.y), 9)
        lst.AddShowItem("Z", FormatStd(v.z), 9)
        g.RealisePref()

        g = lst.AddGroup(Language.GetFromDictionary("LineLoad", "LineLoad_Msg013"), PropertyBoxGroup.Download)
        If DownloadElements.Count = 0 Then
            lst.AddShowItem(Language.GetFromDictionary("LineLoad", "LineLoad_Msg014"), Language.GetFromDictionary("LineLoad", "LineLoad_Msg015"), 9)
        Else
            For Each de As DownloadElement In DownloadElements
                ' Coefficient is a fraction: 0.25 becomes 25 before formatting, and a % sign is
                ' added.
                lst.AddShowItem(de.Element.ElementName(), FormatStd(de.Coefficient * 100.0F) & "%", de.Element.IconIndex())
            Next
        End If
        lst.EndUpdate()
    End Sub
    Public Overrides Function ElementName(Optional ByVal EN As Boolean = False) As String
        Return Name
    End Function

    ''' <summary>
    ''' A load with a Format has no direct vector here, so the call raises error 200.
    ''' </summary>
    Public Function GetValue() As Vector3F
        Dim r As Vector3F

        If Format Is Nothing Then
            r = New Vector3F(X, Y, Z)
        Else
            Err.Raise(200)
        End If
        Return r
    End Function
    ''' <summary>
    ''' Finds this load in the owner's list by reference identity. For example, it returns 2 for the
    ''' third entry, or -1 when the load is not in the list.
    ''' </summary>
    Public Function Index() As Integer
        Dim i As Integer

        For i = 0 To Combo.LineLoads.Count - 1
            If Combo.LineLoads(i) Is Me Then
                Return i
            End If
        Next
        Return -1
    End Function
    ''' <summary>
    ''' Same "p0-p1" text as the tree node label set when loading.
    ''' </summary>
    Public Function GetDescription() As String
        Return p0.GetString & "-" & p1.GetString
    End Function
    Public Overrides Sub Remove(Optional ByVal Silent As Boolean = False)
        Combo.RemoveLine(Me, Silent)
    End Sub
End Class
Public Class LineLoadCollection
    Inherits ElementCollectionBase

    ''' <summary>
    ''' Codes for the load count and for the start of the load records.
    ''' </summary>
    Private Const BFILE_COUNT As Byte = 1
    Private Const BFILE_BEGIN As Byte = 2
    Private Const TFILE_COUNT As String = "COUNT"
    Private Const TFILE_BEGIN As String = "BEGIN"


    Public Sub Add(ByVal load As LineLoad)
        MyBase.List.Add(load)
    End Sub
    Public Sub Remove(ByVal load As LineLoad)
        MyBase.List.Remove(load)
    End Sub
    Public Sub Remove(ByVal index As Integer)
        ' An out-of-range index shows a message and leaves the list unchanged. For example, index
        ' 3 in a list of three items.
        If index > Count - 1 Or index < 0 Then
            ShowMessage.MessageBox(Language.GetFromDictionary("LineLoadCollection", "LineLoadCollection_Msg001"), "3DMacro", MessageBoxButtons.OK)
            Exit Sub
        End If
        List.RemoveAt(index)
    End Sub

    Default Public Property LineLoadCollection(ByVal index As Integer) As LineLoad
        Get
            Return CType(MyBase.List(index), LineLoad)
        End Get
        Set(ByVal Value As LineLoad)
            MyBase.List(index) = Value
        End Set
    End Property
    ''' <summary>
    ''' Layout inside a bracket: the count, then BEGIN only if there are loads, then each load's
    ''' record. Leaving out BEGIN when the list is empty matches inSerialize, which stops on a zero
    ''' count.
    ''' </summary>
    Public Sub Serialize(ByVal nfile As System.IO.FileStream)
        Dim t As LineLoad

        BDataFileBracketAdd(nfile)

        BinaryWrite(nfile, BFILE_COUNT, Me.Count)
        If Count > 0 Then BinWrite.Put(nfile, BFILE_BEGIN)
        For Each t In Me.List
            t.Serialize(nfile)
        Next

        BDataFileBracketClose(nfile)
    End Sub
    ''' <summary>
    ''' Reads codes until a zero count or the BEGIN tag, then reads that many loads. Each load is
    ''' created for OwnerCombo, appended in file order and given a tree node, so
    ''' OwnerCombo.TreeNodeLine must already exist.
    ''' </summary>
    Public Sub inSerialize(ByVal nfile As System.IO.FileStream, ByVal OwnerCombo As LoadCombo)
        Dim val, i As Integer
        Dim cont As Boolean = False

        BFileCheckAdd(nfile)

        Do Until cont
            Select Case BinRead.GetCode(nfile)
                Case BFILE_COUNT
                    val = BinRead.GetInteger(nfile)
                    If val = 0 Then cont = True
                Case BFILE_BEGIN
                    cont = True
            End Select
        Loop

        Dim loadline As LineLoad
        ' Existing loads are discarded, so a count of 0 leaves the list empty.
        Clear()
        For i = 0 To val - 1
            loadline = New LineLoad(OwnerCombo, OwnerCombo.model)
            loadline.inSerialize(nfile)
            Add(loadline)
            ' Each node shows its icon for both the normal and selected states, and its tag points
            ' back to the load.
            loadline.TreeNode = OwnerCombo.TreeNodeLine.Nodes.Add(loadline.p0.GetString & "-" & loadline.p1.GetString)
            loadline.TreeNode.ImageIndex = loadline.IconIndex()
            loadline.TreeNode.SelectedImageIndex = loadline.IconIndex()
            loadline.TreeNode.Tag = New TreeNodeTag(loadline, loadline.p0.GetString & "-" & loadline.p1.GetString)
        Next

        BFileCheckBrClose(nfile)
    End Sub
End Class
