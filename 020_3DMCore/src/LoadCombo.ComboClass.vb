' A load combination groups three kinds of load (element loads, floor loads and line loads), each
' kept in its own collection and mirrored by a child node under one of three tree-view branches.
' SetTreeNode creates those branches. The floor and line add methods and the first element
' overload write to them without checking, so SetTreeNode must run first. Each add method builds
' the load, appends it, attaches a tree node and stores that node back on the load so the remove
' methods can detach it. Serialize writes one bracketed block of coded records, and inSerialize
' reads records by code until the closing bracket, so both sides must share the same codes.
Imports System.IO
Imports ThemeManagementUI

Public Class LoadCombo
    Inherits ComplementaryElement

#Region "Properties"

    ''' <summary>
    ''' Selects which caption pair and icon (11 or 9) ShowProps uses for the combination's kind, and
    ''' is persisted under BFILE_GRAVITY.
    ''' </summary>
    Public GravityLoad As Boolean 'vero se è un carico gravitazionale
    Public Loads As LoadElementCollection
    Public FloorLoads As FloorLoadCollection 'carichi da solaio
    Public LineLoads As LineLoadCollection 'carichi lineari
    ''' <summary>
    ''' Child branches created by SetTreeNode. Only the second element Add overload checks
    ''' TreeNodeElem for Nothing; the other add methods use their branch directly.
    ''' </summary>
    Public TreeNodeElem, TreeNodeFloor, TreeNodeLine As Windows.Forms.TreeNode

    ''' <summary>
    ''' All three flags start False in the constructor and are persisted under codes 7, 8 and 9.
    ''' </summary>
    Public ShowFloorLoads As Boolean 'mostra i carichi da solaio in macro
    Public ShowLineLoads As Boolean 'mostra i carichi lineari in macro
    Public ShowElementLoads As Boolean 'mostra i carichi elemento in macro

#End Region


#Region "Serialize"

    ''' <summary>
    ''' inSerialize dispatches on these same values, so changing a code breaks reading files written
    ''' with the old one. Any code not listed raises error 200 on reading. BFILE_LOADSVERT is
    ''' written only by the combination the model holds as LoadsVert.
    ''' </summary>
    Private Const BFILE_NAME As Byte = 1
    Private Const BFILE_GRAVITY As Byte = 2
    Private Const BFILE_LOADS As Byte = 3
    Private Const BFILE_FLOORLOADS As Byte = 4
    Private Const BFILE_LOADSVERT As Byte = 5
    Private Const BFILE_LINELOADS As Byte = 6
    Private Const BFILE_SHOWELEMENTS As Byte = 7
    Private Const BFILE_SHOWLINES As Byte = 8
    Private Const BFILE_SHOWAREAS As Byte = 9


#End Region

    ''' <summary>
    ''' A new combination starts with three empty collections, unselected, with all show flags off.
    ''' Name, model and ModelIndex are inherited members set here.
    ''' </summary>
    Public Sub New(ByVal s As String, ByVal idx As Integer, ByVal m As Model, Optional ByVal gravity As Boolean = False)
        Name = s
        model = m
        ModelIndex = idx
        Loads = New LoadElementCollection
        FloorLoads = New FloorLoadCollection
        LineLoads = New LineLoadCollection
        Selected = False
        GravityLoad = gravity
        ShowFloorLoads = False
        ShowLineLoads = False
        ShowElementLoads = False
    End Sub

    ''' <summary>
    ''' Stores t as the combination's own node and adds three localized child branches in a fixed
    ''' order: element loads, line loads, floor loads. Each branch tag carries the dictionary
    ''' section and key used for its caption.
    ''' </summary>
    Public Sub SetTreeNode(ByVal t As TreeNode)
        TreeNode = t
        TreeNodeElem = TreeNode.Nodes.Add(lang3dm.Language.GetFromDictionary("LoadCombo", "LoadCombo_Msg001"))
        TreeNodeElem.Tag = New TreeNodeTag("LoadCombo", "LoadCombo_Msg001")
        TreeNodeLine = TreeNode.Nodes.Add(lang3dm.Language.GetFromDictionary("LoadCombo", "LoadCombo_Msg002"))
        TreeNodeLine.Tag = New TreeNodeTag("LoadCombo", "LoadCombo_Msg002")
        TreeNodeFloor = TreeNode.Nodes.Add(lang3dm.Language.GetFromDictionary("LoadCombo", "LoadCombo_Msg003"))
        TreeNodeFloor.Tag = New TreeNodeTag("LoadCombo", "LoadCombo_Msg003")
    End Sub

    ''' <summary>
    ''' Overload taking local coordinates: it passes condition info -1, always adds a tree node, and
    ''' does neither the Joint-without-node check nor SetSource that the other overload does.
    ''' </summary>
    Public Function Add(ByVal Element As StructuralElement, ByVal Distribution As Model.LoadDistributionType, ByVal Node As Node, ByVal Displacement As Boolean, ByVal LoadType As LoadElement.LoadTypeEnum, ByVal X As Single, ByVal Y As Single, ByVal Z As Single, ByVal Xloc As Single, ByVal Yloc As Single, ByVal Zloc As Single, Optional ByVal enable_eccentricity As Boolean = True) As LoadElement

        Dim nl As LoadElement
        Dim t2 As Windows.Forms.TreeNode

            nl = New LoadElement(Me, Element, Distribution, Node, Displacement, X, Y, Z, Xloc, Yloc, Zloc, model, LoadType, enable_eccentricity, -1)
            Loads.Add(nl)
                t2 = TreeNodeElem.Nodes.Add(Element.ElementName)
                t2.ImageIndex = Element.IconIndex
                t2.SelectedImageIndex = Element.IconIndex
            t2.Tag = New TreeNodeTag(Element, Element.ElementName)
            nl.TreeNode = t2
            Add = nl

    End Function

    ''' <summary>
    ''' Overload with an optional source element. It returns Nothing when the Joint check below
    ''' rejects the load, and the new load otherwise.
    ''' </summary>
    Public Function Add(ByVal Element As StructuralElement, ByVal Distribution As Model.LoadDistributionType, ByVal Node As Node, ByVal Displacement As Boolean, ByVal LoadType As LoadElement.LoadTypeEnum, ByVal X As Single, ByVal Y As Single, ByVal Z As Single, Optional ByVal BodySource As Element = Nothing, Optional ByVal enable_eccentricity As Boolean = True, Optional ByVal condition_info As Integer = -1) As LoadElement

        Dim nl As LoadElement
        Dim t2 As TreeNode

        Dim ret_msg As String
        Dim ret_val As MsgBoxStyle
        Dim ret_title As String
        Dim sio_bool As Boolean

        ' A Joint load needs a node unless the element is a body, a restraint or a compound body.
        ' Otherwise the user is warned, nothing is added and Nothing is returned, so callers must
        ' check the result.
        If Distribution = Model.LoadDistributionType.Joint And Node Is Nothing AndAlso (Element.Type <> ElementType.Body And Element.Type <> ElementType.Restraint And Element.Type <> ElementType.CompoundBody) Then
            ret_msg = lang3dm.Language.GetFromDictionary("LoadCombo", "LoadCombo_Msg004")
            ret_val = MsgBoxStyle.Exclamation
            ret_title = "3DMacro"
            sio_bool = False
            ShowMessage.ShowMsg(ret_msg, ret_val, ret_title, sio_bool, False, -1)
            Return Nothing
        Else
            nl = New LoadElement(Me, Element, Distribution, Node, Displacement, X, Y, Z, model, LoadType, enable_eccentricity, condition_info)
            nl.SetSource(BodySource)
            ' EnableBoth is True only when eccentricity is enabled and the source is a SimpleBody
            ' whose Format exists and has Plate behaviour. For example, a SimpleBody source with
            ' no Format gives False. AndAlso stops evaluation early, so the CType casts run only
            ' after the type test passes.
            If enable_eccentricity AndAlso BodySource IsNot Nothing AndAlso BodySource.Type = ElementType.SimpleBody AndAlso CType(BodySource, SimpleBody).Format IsNot Nothing AndAlso CType(BodySource, SimpleBody).Format.StructuralBehaviour = FloorTemplate.StructuralType.Plate Then
                nl.EnableBoth = True
            Else
                nl.EnableBoth = False
            End If
            Loads.Add(nl)
            ' Without SetTreeNode the load is still stored and returned, but its TreeNode is left
            ' unset.
            If Not TreeNodeElem Is Nothing Then
                t2 = TreeNodeElem.Nodes.Add(Element.ElementName)
                t2.ImageIndex = Element.IconIndex
                t2.SelectedImageIndex = Element.IconIndex
                t2.Tag = New TreeNodeTag(Element, Element.ElementName)
                nl.TreeNode = t2
            End If
            Return nl
        End If


    End Function

    ''' <summary>
    ''' Returns the new load by reading back the last item of the collection, which relies on Add
    ''' appending at the end. The tree node is labelled with the body's name and takes the load's
    ''' icon.
    ''' </summary>
    Public Function AddFloorLoad(ByVal sb As SimpleBody, ByVal Displacement As Boolean, ByVal X As Single, ByVal Y As Single, ByVal Z As Single) As FloorLoad

        Dim t As Windows.Forms.TreeNode

        FloorLoads.Add(New FloorLoad(sb, Me, X, Y, Z, Displacement))
        AddFloorLoad = FloorLoads.FloorLoadCollection(FloorLoads.Count - 1)

        t = TreeNodeFloor.Nodes.Add(sb.ElementName())
        t.ImageIndex = AddFloorLoad.IconIndex
        t.SelectedImageIndex = AddFloorLoad.IconIndex
        t.Tag = New TreeNodeTag(sb, sb.ElementName())
        AddFloorLoad.TreeNode = t

    End Function

    ''' <summary>
    ''' The label joins the two end points' strings with a hyphen. The tag holds the load itself
    ''' rather than the surface.
    ''' </summary>
    Public Function AddLineLoad(ByVal w As Surface, ByVal p0 As BaseLyr.Vector3F, ByVal p1 As BaseLyr.Vector3F, ByVal Displacement As Boolean, ByVal X As Single, ByVal Y As Single, ByVal Z As Single) As LineLoad

        Dim t As Windows.Forms.TreeNode

        LineLoads.Add(New LineLoad(Me, w, p0, p1, X, Y, Z, Displacement))
        AddLineLoad = LineLoads.LineLoadCollection(LineLoads.Count - 1)

        t = TreeNodeLine.Nodes.Add(p0.GetString() + "-" + p1.GetString())
        t.ImageIndex = AddLineLoad.IconIndex
        t.SelectedImageIndex = AddLineLoad.IconIndex
        t.Tag = New TreeNodeTag(AddLineLoad, p0.GetString() + "-" + p1.GetString())
        AddLineLoad.TreeNode = t

    End Function

    ''' <summary>
    ''' Same steps as the overload above, but the load is built from a LoadSpan instead of three
    ''' components and a displacement flag.
    ''' </summary>
    Public Function AddLineLoad(ByVal w As Surface, ByVal p0 As BaseLyr.Vector3F, ByVal p1 As BaseLyr.Vector3F, ByVal format_ As LoadSpan) As LineLoad

        Dim t As Windows.Forms.TreeNode

        LineLoads.Add(New LineLoad(Me, w, p0, p1, format_))
        AddLineLoad = LineLoads.LineLoadCollection(LineLoads.Count - 1)

        t = TreeNodeLine.Nodes.Add(p0.GetString() + "-" + p1.GetString())
        t.ImageIndex = AddLineLoad.IconIndex
        t.SelectedImageIndex = AddLineLoad.IconIndex
        t.Tag = New TreeNodeTag(AddLineLoad, p0.GetString() + "-" + p1.GetString())
        AddLineLoad.TreeNode = t

    End Function

    ''' <summary>
    ''' The tree node is detached before the load leaves the collection. DoNotRegen lets a caller
    ''' batch several removals and regenerate the model once at the end.
    ''' </summary>
    Public Sub RemoveElement(ByVal load As LoadElement, Optional ByVal DoNotRegen As Boolean = False)
        load.TreeNode.Remove()
        Loads.Remove(load)
        If Not DoNotRegen Then model.RigeneraTutto()
    End Sub

    Public Sub RemoveLine(ByVal load As LineLoad, Optional ByVal DoNotRegen As Boolean = False)
        load.TreeNode.Remove()
        LineLoads.Remove(load)
        If Not DoNotRegen Then model.RigeneraTutto()
    End Sub

    Public Sub RemoveFloor(ByVal load As FloorLoad, Optional ByVal DoNotRegen As Boolean = False)
        load.TreeNode.Remove()
        FloorLoads.Remove(load)
        If Not DoNotRegen Then model.RigeneraTutto()
    End Sub

    ''' <summary>
    ''' Adds a progress line to Display and selects it. DoEvents lets the list repaint. The same
    ''' last line is then overwritten with a summary. cont totals the items visited across the three
    ''' collections: for example, 3 element loads, 2 line loads and 0 floor loads give 5.
    ''' Regeneration runs once at the end.
    ''' </summary>
    Public Sub RemoveAll(Optional ByVal Display As ListBox = Nothing)

        Dim i As Integer
        Dim cont As Integer

        If Display IsNot Nothing Then
            Display.Items.Add(lang3dm.Language.GetFromDictionary("LoadCombo", "LoadCombo_Msg005") + Name)
            Display.SelectedIndex = Display.Items.Count - 1
            Windows.Forms.Application.DoEvents()
        End If

        cont = 0
        ' Indices run from the last item down, so if an item's Remove takes it out of the
        ' collection, the items still to visit keep their indices.
        For i = Loads.Count - 1 To 0 Step -1
            Loads.LoadElementCollection(i).Remove(True)
            cont += 1
        Next
        For i = LineLoads.Count - 1 To 0 Step -1
            LineLoads.LineLoadCollection(i).Remove(True)
            cont += 1
        Next
        For i = FloorLoads.Count - 1 To 0 Step -1
            FloorLoads.FloorLoadCollection(i).Remove(True)
            cont += 1
        Next
        If Display IsNot Nothing Then
            Display.Items(Display.Items.Count - 1) = lang3dm.Language.GetFromDictionary("LoadCombo", "LoadCombo_Msg006") + Name + ":  " + Trim$(Str$(cont) + lang3dm.Language.GetFromDictionary("LoadCombo", "LoadCombo_Msg007"))
        End If
        model.RigeneraTutto()

    End Sub

    ''' <summary>
    ''' Drops only the line loads whose Wall is w, detaching each tree node and removing by index
    ''' from the end backwards. No model regeneration happens here.
    ''' </summary>
    Public Sub RemoveAllLines(ByVal w As Surface)
        Dim i As Integer

        For i = LineLoads.Count - 1 To 0 Step -1
            If LineLoads.LineLoadCollection(i).Wall Is w Then
                LineLoads.LineLoadCollection(i).TreeNode.Remove()
                LineLoads.RemoveAt(i)
            End If
        Next

    End Sub


    ''' <summary>
    ''' Removes only element loads that have a source body, source simple body or source line load.
    ''' Loads with all three sources unset are kept. The model is regenerated afterwards.
    ''' </summary>
    Public Sub RemoveDownload(Optional ByVal Display As ListBox = Nothing)

        Dim i As Integer
        Dim cont As Integer

        If Display IsNot Nothing Then
            Display.Items.Add(lang3dm.Language.GetFromDictionary("LoadCombo", "LoadCombo_Msg008") + Name)
            Display.SelectedIndex = Display.Items.Count - 1
            Windows.Forms.Application.DoEvents()
        End If

        cont = 0
        For i = Loads.Count - 1 To 0 Step -1

            ' Or evaluates all three tests every time. A load is removed if any one of its sources
            ' is set.
            If (Not Loads.LoadElementCollection(i).SourceBody Is Nothing) Or (Not Loads.LoadElementCollection(i).SourceSimpleBody Is Nothing) Or (Not Loads.LoadElementCollection(i).SourceLineLoad Is Nothing) Then
                Loads.LoadElementCollection(i).Remove(True)
                cont += 1
            End If

        Next
        model.RigeneraTutto()

    End Sub

    ''' <summary>
    ''' Lists two command items, then a group holding the name, the gravity kind and the counts of
    ''' element, floor and line loads. BeginUpdate and EndUpdate wrap the additions into one redraw.
    ''' </summary>
    Public Overrides Sub ShowProps(ByVal lst As EditableListView)

        lst.BeginUpdate()

        MyBase.ShowProps(lst)

        lst.AddCommandItem(212, "Elimina_elementi")
        lst.AddCommandItem(202, lang3dm.Language.GetFromDictionary("LoadCombo", "LoadCombo_Msg009"))
        lst.AddGroup(lang3dm.Language.GetFromDictionary("LoadCombo", "LoadCombo_Msg010"), 0, Nothing)
        lst.AddShowItem(lang3dm.Language.GetFromDictionary("LoadCombo", "LoadCombo_Msg011"), Name, model.InfoProvider.ElementTypeIcon(ElementType.LoadCombo))
        If GravityLoad Then
            lst.AddShowItem(lang3dm.Language.GetFromDictionary("LoadCombo", "LoadCombo_Msg012"), lang3dm.Language.GetFromDictionary("LoadCombo", "LoadCombo_Msg013"), 11)
        Else
            lst.AddShowItem(lang3dm.Language.GetFromDictionary("LoadCombo", "LoadCombo_Msg014"), lang3dm.Language.GetFromDictionary("LoadCombo", "LoadCombo_Msg015"), 9)
        End If
        lst.AddShowItem(lang3dm.Language.GetFromDictionary("LoadCombo", "LoadCombo_Msg016"), CStr(Loads.Count), 9)
        lst.AddShowItem(lang3dm.Language.GetFromDictionary("LoadCombo", "LoadCombo_Msg017"), CStr(FloorLoads.Count), 9)
        lst.AddShowItem(lang3dm.Language.GetFromDictionary("LoadCombo", "LoadCombo_Msg018"), CStr(LineLoads.Count), 9)
        lst.EndUpdate()

    End Sub

    ''' <summary>
    ''' Sets the Drawed flag on the attached drawings of every load of all three kinds.
    ''' </summary>
    Public Sub SetDrawed(ByVal dr As Boolean)
        Dim x As LoadElement
        Dim y As FloorLoad
        Dim z As LineLoad

        For Each x In Loads
            x.AttachedDrawings.Drawed = dr
        Next
        For Each y In FloorLoads
            y.AttachedDrawings.Drawed = dr
        Next
        For Each z In LineLoads
            z.AttachedDrawings.Drawed = dr
        Next
    End Sub


    ''' <summary>
    ''' Draws element loads, then floor loads, then line loads, passing each the same fixed extra
    ''' arguments.
    ''' </summary>
    Public Sub Draw(ByVal DXView As DXModelView, ByVal dm As MainModelDrawer.DrawingModeType)
        Dim x As LoadElement
        Dim y As FloorLoad
        Dim z As LineLoad

        For Each x In Loads
            x.AttachedDrawings.Draw(DXView, dm, False, 0, -1)
        Next
        For Each y In FloorLoads
            y.AttachedDrawings.Draw(DXView, dm, False, 0, -1)
        Next
        For Each z In LineLoads
            z.AttachedDrawings.Draw(DXView, dm, False, 0, -1)
        Next

    End Sub

    Public Overrides ReadOnly Property Type() As Integer
        Get
            Return ElementType.LoadCombo
        End Get
    End Property

    ''' <summary>
    ''' Writes the show flags before the three collections. Each collection is preceded by its code
    ''' and an integer 0, which inSerialize reads and discards before calling the collection's own
    ''' reader. The write order is floor, line, element; reading does not depend on it because
    ''' records are dispatched by code.
    ''' </summary>
    Public Overrides Sub Serialize(ByVal nfile As System.IO.FileStream)

        'Viene aperta una parentesi graffa nel file
        BaseLyr.FileUtilities.BDataFileBracketAdd(nfile)

        'Inserimento dei dati del nome dell'elemento
        BaseLyr.FileUtilities.BinaryWrite(nfile, BFILE_NAME, Name)

        'Inserimento dei dati per sapere se e' o meno un carico gravitazionale
        BaseLyr.FileUtilities.BinaryWrite(nfile, BFILE_GRAVITY, GravityLoad)

        'Inserimento dei dati per sapere se e' o meno il carico verticale das nella simulazione D.M.
        If model.Elements.LoadsVert Is Me Then BaseLyr.FileUtilities.BinaryWrite(nfile, BFILE_LOADSVERT, True)
        'True = vert; False = orizz

        'Inserimento dei dati per cui uso l'elemento come carico per la macro
        BaseLyr.FileUtilities.BinaryWrite(nfile, BFILE_SHOWELEMENTS, ShowElementLoads)
        BaseLyr.FileUtilities.BinaryWrite(nfile, BFILE_SHOWLINES, ShowLineLoads)
        BaseLyr.FileUtilities.BinaryWrite(nfile, BFILE_SHOWAREAS, ShowFloorLoads)

        'Inserimento dei dati dei carichi sull'area
        BaseLyr.FileUtilities.BinaryWrite(nfile, BFILE_FLOORLOADS, CType(0, Integer))
        FloorLoads.Serialize(nfile)

        'Inserimento dei dati dei carichi lineari
        BaseLyr.FileUtilities.BinaryWrite(nfile, BFILE_LINELOADS, CType(0, Integer))
        LineLoads.Serialize(nfile)

        'Inserimento dei dati dei carichi sull'elemento
        BaseLyr.FileUtilities.BinaryWrite(nfile, BFILE_LOADS, CType(0, Integer))
        Loads.Serialize(nfile)

        'Viene chiusa la parentesi graffa nel file
        BaseLyr.FileUtilities.BDataFileBracketClose(nfile)

    End Sub

    ''' <summary>
    ''' Reads coded records until the closing-bracket code, then consumes one more code after the
    ''' loop. Records may come in any order. Missing records leave the constructor's values in
    ''' place.
    ''' </summary>
    Public Sub inSerialize(ByVal nfile As System.IO.FileStream)

        Dim file_code As Byte

        'Controllo sull'apertura della parentesi graffa
        BaseLyr.FileUtilities.BFileCheckAdd(nfile)

        file_code = BaseLyr.BinRead.GetCode(nfile)
        While file_code <> BaseLyr.FileUtilities.BDATAFILE_BRACKET_CLOSE

            Select Case file_code

                Case BFILE_NAME

                    ' Spaces in the stored name come back as underscores.
                    Name = BaseLyr.UtilBase.SubSpacesWithUnderscore(BaseLyr.BinRead.GetString(nfile))

                Case BFILE_GRAVITY

                    GravityLoad = BaseLyr.BinRead.GetBoolean(nfile)

                Case BFILE_LOADSVERT

                    ' Only a True value assigns this combination as the model's LoadsVert. False
                    ' leaves the model unchanged.
                    If BaseLyr.BinRead.GetBoolean(nfile) Then
                        model.Elements.LoadsVert = Me
                    End If

                Case BFILE_SHOWELEMENTS

                    ShowElementLoads = BaseLyr.BinRead.GetBoolean(nfile)

                Case BFILE_SHOWLINES

                    ShowLineLoads = BaseLyr.BinRead.GetBoolean(nfile)

                Case BFILE_SHOWAREAS

                    ShowFloorLoads = BaseLyr.BinRead.GetBoolean(nfile)

                Case BFILE_LOADS

                    ' This integer is the 0 written before each collection; its value is ignored.
                    BaseLyr.BinRead.GetInteger(nfile)
                    Loads.inSerialize(nfile, Me)

                Case BFILE_FLOORLOADS

                    BaseLyr.BinRead.GetInteger(nfile)
                    FloorLoads.inSerialize(nfile, Me)

                Case BFILE_LINELOADS

                    BaseLyr.BinRead.GetInteger(nfile)
                    LineLoads.inSerialize(nfile, Me)

                Case Else

                    Error 200

            End Select

            'Legge il codice del file successivo
            file_code = BaseLyr.BinRead.GetCode(nfile)

        End While

        'Controllo sulla chiusura della parentesi graffa
        BaseLyr.BinRead.GetCode(nfile)

    End Sub

    ''' <summary>
    ''' Builds a new collection of the floor loads whose Element is b, compared by reference. It is
    ''' empty when none match.
    ''' </summary>
    Public Function GetFloorLoads(ByVal b As Body) As FloorLoadCollection
        Dim fl As FloorLoad
        GetFloorLoads = New FloorLoadCollection
        For Each fl In FloorLoads
            If fl.Element Is b Then GetFloorLoads.Add(fl)
        Next
    End Function

    ''' <summary>
    ''' Same filter as above, but it matches the load's SimpleBody property instead of its Element.
    ''' </summary>
    Public Function GetFloorLoads(ByVal sb As SimpleBody) As FloorLoadCollection
        Dim fl As FloorLoad
        GetFloorLoads = New FloorLoadCollection
        For Each fl In FloorLoads
            If fl.SimpleBody Is sb Then GetFloorLoads.Add(fl)
        Next
    End Function

    ''' <summary>
    ''' Looks only at floor loads and returns True at the first one whose Element is b.
    ''' </summary>
    Public Function IsLoaded(ByVal b As Body) As Boolean
        Dim fl As FloorLoad
        For Each fl In FloorLoads
            If fl.Element Is b Then Return True
        Next
        IsLoaded = False
    End Function

    ''' <summary>
    ''' Silent skips the confirmation. Otherwise any answer other than No removes the combination
    ''' through the model's RemoveLoadCombo.
    ''' </summary>
    Public Overrides Sub Remove(Optional ByVal Silent As Boolean = False)
        If Silent OrElse (ShowMessage.CustomBoxMsgs("LoadCombo_erasecombinationload", MsgBoxStyle.YesNo Or MsgBoxStyle.Question, "3DMacro", New Object() {Name}) <> MsgBoxResult.No) Then
            model.Elements.RemoveLoadCombo(Me)
        End If
    End Sub

    ''' <summary>
    ''' Updates element loads and line loads only. Floor loads are not touched here.
    ''' </summary>
    Public Overrides Sub UpdatePolygons(Optional ByVal Undeformed As Boolean = False)

        For Each x As LoadElement In Loads
            x.UpdatePolygons()
        Next

        For Each x As LineLoad In LineLoads
            x.UpdatePolygons()
        Next

    End Sub

    ''' <summary>
    ''' Returns Name, so lists that display the object show the combination's name.
    ''' </summary>
    Public Overrides Function ToString() As String
        ToString = Name
    End Function

End Class
