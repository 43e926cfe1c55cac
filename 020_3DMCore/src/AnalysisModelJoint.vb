Option Strict Off
Option Explicit On 
Imports BaseLyr, System.Math

''' <summary>
''' Classe che rappresenta un joint del modello analitico.
''' </summary>
''' <remarks></remarks>
Public Class AnalysisModelJoint
    ''' <summary>
    ''' Identificativo dell'elemento
    ''' </summary>
    ''' <remarks></remarks>
    Public ID As Integer
    ''' <summary>
    ''' Indice della vista
    ''' </summary>
    ''' <remarks></remarks>
    Public Index As Integer
    ''' <summary>
    ''' Indica se il joint è virtuale
    ''' </summary>
    ''' <remarks></remarks>
    Public [Virtual] As Boolean
    ''' <summary>
    ''' Elemento su cui si trova il joint
    ''' </summary>
    ''' <remarks></remarks>
    Public Element As WallElement
    ''' <summary>
    ''' Indice del nodo computazionale su cui si trova il joint
    ''' </summary>
    ''' <remarks></remarks>
    Public NodeIndex As Integer
    Public BelongsTo As AnalysisModelJoint
    ''' <summary>
    ''' Aggregato di elementi di tipo CompoundBody su cui si trova il JOINT virtuale
    ''' </summary>
    ''' <remarks></remarks>
    Public CBAggregate As CBAggregate
    ''' <summary>
    ''' Muro su cui si trova il JOINT virtuale
    ''' </summary>
    ''' <remarks></remarks>
    Public WallGroup As Surface
    ''' <summary>
    ''' Lista di joint virtuali corrispondenti 
    ''' </summary>
    ''' <remarks></remarks>
    Public VirtualList As AnalysisModelJointCollection
    ''' <summary>
    ''' Vettore direzione dell'asse della molla associata al joint. (Asse globale di default - vedi appunti nell'AnalysisModelSpringElement.)
    ''' </summary>
    ''' <remarks></remarks>
    Public Direction As BaseLyr.Vector3F

    ''' <summary>
    ''' Massa associata al joint. 
    ''' In modo particolare essa è la somma delle masse dei joint virtuali associati al joint reale o della massa associata alla maglia dell'elemento, se il joint corrisponde ad un nodo dell'elemento.
    ''' </summary>
    ''' <remarks></remarks>
    Public Mass As Single
    ''' <summary>
    ''' Attributo ausiliario nella fase di creazione del modello (esclusione di joint replicati)
    ''' </summary>
    ''' <remarks></remarks>
    Public Excluded As Boolean
    ''' <summary>
    ''' Assume il valore TRUE se il joint è di controllo.
    ''' </summary>
    ''' <remarks></remarks>
    Public Control As Boolean
    Public Enabled As Boolean
    ''' <summary>
    ''' Identifica i joint imposti dall'utente da interfaccia grafica.
    ''' </summary>
    ''' <remarks></remarks>
    Public IsUserDefined As Boolean = False
    ''' <summary>
    ''' Costruttore di default del joint.
    ''' </summary>
    ''' <param name="model"></param>
    ''' <param name="id_"></param>
    ''' <param name="elemid"></param>
    ''' <param name="elemtype"></param>
    ''' <param name="elemnodeindex"></param>
    ''' <param name="dirx"></param>
    ''' <param name="diry"></param>
    ''' <param name="dirz"></param>
    ''' <remarks></remarks>
    Public Sub New(ByVal model As Model, ByVal id_ As Integer, ByVal elemid As Integer, ByVal elemtype As Integer, ByVal elemnodeindex As Integer, ByVal dirx As Single, ByVal diry As Single, ByVal dirz As Single)
        ID = id_
        Enabled = True
        [Virtual] = False
        BelongsTo = Nothing
        ' The element-type codes only choose which Finder lookup fills Element. Any other code
        ' raises run-time error 200 before NodeIndex and Direction are set.
        Select Case elemtype
            Case 1 : Element = model.Finder.FindPanel(elemid)
            Case 6 : Element = model.Finder.FindFrame(elemid)
            Case 102 : Element = model.Finder.FindQuad(elemid)
            Case 103 : Element = model.Finder.FindVertex(elemid)
            Case 7 : Element = model.Finder.FindBody(elemid)
            Case 151 : Element = model.Finder.FindSimpleBody(elemid)
            Case 152 : Element = model.Finder.FindCBody(elemid)
            Case Else : Error 200
        End Select
        NodeIndex = elemnodeindex
        Direction = New BaseLyr.Vector3F(dirx, diry, dirz)
        Control = False
        Mass = 0
    End Sub

    ''' <summary>
    ''' Costruttore per il joint reale a partire dal punto scelto da interfaccia grafica.
    ''' </summary>
    ''' <param name="id_"></param>
    ''' <param name="chp"></param>
    ''' <param name="dirx"></param>
    ''' <param name="diry"></param>
    ''' <param name="dirz"></param>
    ''' <remarks></remarks>
    Public Sub New(ByVal id_ As Integer, ByVal chp As ChosenPoint, ByVal dirx As Single, ByVal diry As Single, ByVal dirz As Single)
        ID = id_
        Enabled = True
        BelongsTo = Nothing
        [Virtual] = False
        ' A Floor point always uses node 0 of the floor, and a None point raises run-time error
        ' 200. Any other type leaves Element Nothing and NodeIndex 0, which GetX, GetY and GetZ
        ' read as coordinate 0.
        Select Case chp.Type
            Case ChosenPoint.ChosenPointType.Element
                Element = chp.Element
                NodeIndex = chp.ElementNodeIndex
            Case ChosenPoint.ChosenPointType.Floor
                Element = chp.Floor
                NodeIndex = 0
            Case ChosenPoint.ChosenPointType.None
                Error 200
        End Select
        Direction = New BaseLyr.Vector3F(dirx, diry, dirz)
        Control = False
        Mass = 0
    End Sub

    ''' <summary>
    ''' Costruttore per un joint virtuale a partire dai dati relativi al CBAggregate
    ''' </summary>
    ''' <param name="model"></param>
    ''' <param name="id_"></param>
    ''' <param name="cbaggr"></param>
    ''' <param name="dirx"></param>
    ''' <param name="diry"></param>
    ''' <param name="dirz"></param>
    ''' <param name="VirList">Lista di joint virtuali</param>
    ''' <remarks></remarks>
    Public Sub New(ByVal model As Model, ByVal id_ As Integer, ByVal cbaggr As CBAggregate, ByVal dirx As Single, ByVal diry As Single, ByVal dirz As Single, ByVal VirList As AnalysisModelJointCollection)
        ID = id_
        Enabled = True
        ' With CBAggregate set, GetX, GetY and GetZ return the aggregate centre, so VirtualList is
        ' not used for position here.
        [Virtual] = True
        VirtualList = VirList
        BelongsTo = Nothing
        Element = Nothing
        WallGroup = Nothing
        Me.CBAggregate = cbaggr
        Direction = New BaseLyr.Vector3F(dirx, diry, dirz)
        Control = False
        Mass = 0
    End Sub

    ''' <summary>
    ''' Costruttore per joint virtuali appartenenti a muri
    ''' </summary>
    ''' <param name="model"></param>
    ''' <param name="id_"></param>
    ''' <param name="wall"></param>
    ''' <param name="dirx"></param>
    ''' <param name="diry"></param>
    ''' <param name="dirz"></param>
    ''' <param name="VirList">Lista di joint virtuali necessaria per la ricerca di elementi</param>
    ''' <remarks></remarks>
    Public Sub New(ByVal model As Model, ByVal id_ As Integer, ByVal wall As Surface, ByVal dirx As Single, ByVal diry As Single, ByVal dirz As Single, ByVal VirList As AnalysisModelJointCollection)
        ID = id_
        Enabled = True
        ' Element and CBAggregate stay Nothing, so the position is the average over VirtualList.
        ' It must hold at least one joint before coordinates or the description are read.
        [Virtual] = True
        VirtualList = VirList
        BelongsTo = Nothing
        Element = Nothing
        CBAggregate = Nothing
        WallGroup = wall
        Direction = New BaseLyr.Vector3F(dirx, diry, dirz)
        Control = False
        Mass = 0
    End Sub

    ''' <summary>
    ''' Costruttore per la copia del joint.
    ''' </summary>
    ''' <param name="other"></param>
    ''' <remarks></remarks>
    Public Sub New(ByVal other As AnalysisModelJoint)
        ' Enabled is always reset to True. BelongsTo, Excluded and IsUserDefined are not carried
        ' over and keep their defaults.
        ID = other.ID
        Enabled = True
        [Virtual] = other.[Virtual]
        Element = other.Element
        NodeIndex = other.NodeIndex
        CBAggregate = other.CBAggregate
        VirtualList = other.VirtualList
        WallGroup = other.WallGroup
        ' This is a new Vector3F instance, so the copy does not hold the same Direction object as
        ' the original.
        Direction = New BaseLyr.Vector3F(other.Direction)
        Control = other.Control
        Mass = other.Mass
    End Sub
    ''' <summary>
    ''' Costruttore di default.
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub New()
        ' Direction, Element and VirtualList stay Nothing and Enabled stays False until the caller
        ' sets them. IsEqualTo and IsNot2DFrame read Direction.
        Control = False
    End Sub
    ''' <summary>
    ''' Attribuisce valore al campo mass per i joint virtuali.
    ''' Il valore viene calcolato in base alla massa di tutti i joint dei quali è immagine.
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub SetVirtualMass()
        ' A Nothing VirtualList throws here, and an empty one gives mass 0.
        If (Me.VirtualList.Count = 0) Then
            Me.Mass = 0
        Else
            Mass = 0

            Dim AnMod As AnalysisModelJoint

            ' The mass is the plain sum of the listed joints, e.g. 2.5 and 1.5 give 4. Those
            ' masses must be set before this runs.
            For Each AnMod In VirtualList
                Me.Mass = Me.Mass + AnMod.Mass
            Next
        End If
    End Sub

    ''' <summary>
    ''' Restituisce la coordinata X del Joint
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetX() As Single
        If [Virtual] Then
            If Me.CBAggregate IsNot Nothing Then
                Return Me.CBAggregate.GetGCentre.x
            Else
                Dim sum As Single = 0
                Dim AnMod As AnalysisModelJoint

                ' Listed joints may themselves be virtual, so the average recurses; X values of
                ' 100 and 300 give 200. An empty list gives 0/0, which is NaN for Single.
                For Each AnMod In VirtualList
                    sum += AnMod.GetX
                Next

                Return sum / VirtualList.Count
            End If

        Else
            If Element IsNot Nothing Then
                If Element.Type = ElementType.CompoundBody Then
                    ' On a CompoundBody, NodeIndex -1 stands for its centre G. Any other index
                    ' addresses AllComputationalNodes of the first SimpleBody in the compound.
                    If NodeIndex = -1 Then
                        ' On this path CompoundValues is run before G is read.
                        CType(Element, CompoundBody).CompoundValues()
                        Return CType(Element, CompoundBody).G.x
                    Else
                        Return CType(Element, CompoundBody).Elements.SimpleBodyCollection(0).AllComputationalNodes(NodeIndex).x
                    End If
                Else
                    Return Element.Node(NodeIndex).x
                End If
            Else
                Return 0
            End If
        End If
    End Function

    ''' <summary>
    ''' Restituisce la coordinata Y del Joint
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetY() As Single
        If [Virtual] Then
            If Me.CBAggregate IsNot Nothing Then
                Return Me.CBAggregate.GetGCentre.y
            Else
                Dim sum As Single = 0
                Dim AnMod As AnalysisModelJoint

                For Each AnMod In Me.VirtualList
                    sum += AnMod.GetY
                Next

                Return sum / VirtualList.Count
            End If

        Else
            If Element IsNot Nothing Then
                If Element.Type = ElementType.CompoundBody Then
                    If NodeIndex = -1 Then
                        Return CType(Element, CompoundBody).G.y
                    Else
                        Return CType(Element, CompoundBody).Elements.SimpleBodyCollection(0).AllComputationalNodes(NodeIndex).y
                    End If
                Else
                    Return Element.Node(NodeIndex).y
                End If
            Else
                Return 0
            End If
        End If
    End Function

    ''' <summary>
    ''' Restituisce la coordinata Z del Joint
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetZ() As Single
        If [Virtual] Then
            If CBAggregate IsNot Nothing Then
                Return Me.CBAggregate.GetGCentre.z
            Else
                Dim sum As Single = 0
                Dim AnMod As AnalysisModelJoint

                For Each AnMod In Me.VirtualList
                    sum += AnMod.GetZ
                Next

                Return sum / VirtualList.Count
            End If

        Else
            If Element IsNot Nothing Then
                If Element.Type = ElementType.CompoundBody Then
                    ' For a CompoundBody, Z is G.z for every NodeIndex, including indices for
                    ' which X and Y read a single node.
                    Return CType(Element, CompoundBody).G.z
                Else
                    Return Element.Node(NodeIndex).z
                End If
            Else
                Return 0
            End If
        End If
    End Function

    ''' <summary>
    ''' Confronta due joint.
    ''' Restituisce TRUE se coincidenti.
    ''' </summary>
    ''' <param name="mj"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function IsEqualTo(ByVal mj As AnalysisModelJoint) As Boolean
        ' Element is compared by reference. Position, mass, Virtual and CBAggregate play no part,
        ' and Direction must match within the 0.01 tolerance passed to IsEqual.
        If Element IsNot mj.Element Then
            Return False
        ElseIf NodeIndex <> mj.NodeIndex Then
            Return False
        ElseIf Not Direction.IsEqual(mj.Direction, 0.01F) Then
            Return False
        Else
            Return True
        End If
    End Function

    ''' <summary>
    ''' Descrizione della tipologia del joint (es. "Joint reale", "Joint virtuale")
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetDescription(Optional ByVal SetShort As Boolean = False) As String
        ' The full and short forms differ only in the units for the wall height and in the
        ' CompoundBody centre. The full form uses current units, the short form the geometry unit
        ' set and the bare element name.
        If Not SetShort Then
            If [Virtual] Then
                'gestione ID joint virtuale '
                If CBAggregate IsNot Nothing Then
                    ' An aggregate with no CompoundBodies has no floor level to show. Otherwise
                    ' the level of its first body is appended in cm.
                    If CBAggregate.CBodies.Count = 0 Then
                        Return "Gruppo Solai " & Trim(Str(CBAggregate.ID)) & lang3dm.Language.GetFromDictionary("AnalysisModelJoint.vb", "AnalysisModelJoint_Msg002")
                    Else
                        Return "Gruppo Solai " & Trim(Str(CBAggregate.ID)) & lang3dm.Language.GetFromDictionary("AnalysisModelJoint.vb", "AnalysisModelJoint_Msg004") & BaseLyr.UtilBase.FormatStd(CBAggregate.CBodies.CompoundBodyCollection(0).FloorLevel.Level) & " cm"
                    End If
                Else
                    ' Wall joints need WallGroup set. The height shown is GetZ, the average over
                    ' VirtualList.
                    Return Me.WallGroup.ElementName & lang3dm.Language.GetFromDictionary("AnalysisModelJoint.vb", "AnalysisModelJoint_Msg005") & " " & BaseLyr.UtilBase.FormatUnits(GetZ(), BaseLyr.DimensionalFiguresLibrary.dfLen, WallGroup.model.CurrentUnits)
                End If
            ElseIf Element Is Nothing Then
                Return lang3dm.Language.GetFromDictionary("AnalysisModelJoint.vb", "AnalysisModelJoint_Msg011")
            Else
                Select Case Element.Type
                    Case ElementType.CompoundBody
                        If NodeIndex = -1 Then
                            Return lang3dm.Language.GetFromDictionary("AnalysisModelJoint.vb", "AnalysisModelJoint_Msg006") & " " & Element.ElementName
                        Else
                            ' If the node index is not found in the compound's full node list, the
                            ' text falls back to a message without a node ID.
                            Dim n As Node = CType(Element, CompoundBody).FindFullListComputationalNode(NodeIndex)

                            If n Is Nothing Then
                                Return lang3dm.Language.GetFromDictionary("AnalysisModelJoint.vb", "AnalysisModelJoint_Msg007") & " " & Element.ElementName
                            Else
                                Return lang3dm.Language.GetFromDictionary("AnalysisModelJoint.vb", "AnalysisModelJoint_Msg008") & " " & Trim(Str(n.Id)) & " " & lang3dm.Language.GetFromDictionary("AnalysisModelJoint.vb", "AnalysisModelJoint_Msg010") & " " & Element.ElementName
                            End If
                        End If
                    Case Else
                        Return lang3dm.Language.GetFromDictionary("AnalysisModelJoint.vb", "AnalysisModelJoint_Msg009") & Trim(Str(Element.ComputationalNode(NodeIndex).Id)) & " " & lang3dm.Language.GetFromDictionary("AnalysisModelJoint.vb", "AnalysisModelJoint_Msg010") & " " & Element.ElementName
                End Select
            End If
        Else
            If [Virtual] Then
                'gestione ID joint virtuale '
                If CBAggregate IsNot Nothing Then
                    If CBAggregate.CBodies.Count = 0 Then
                        Return "Gruppo Solai " & Trim(Str(CBAggregate.ID)) & lang3dm.Language.GetFromDictionary("AnalysisModelJoint.vb", "AnalysisModelJoint_Msg002")
                    Else
                        Return "Gruppo Solai " & Trim(Str(CBAggregate.ID)) & lang3dm.Language.GetFromDictionary("AnalysisModelJoint.vb", "AnalysisModelJoint_Msg004") & BaseLyr.UtilBase.FormatStd(CBAggregate.CBodies.CompoundBodyCollection(0).FloorLevel.Level) & " cm"
                    End If
                Else
                    Return Me.WallGroup.ElementName & lang3dm.Language.GetFromDictionary("AnalysisModelJoint.vb", "AnalysisModelJoint_Msg005") & " " & BaseLyr.UtilBase.FormatUnits(GetZ(), BaseLyr.DimensionalFiguresLibrary.dfLen, WallGroup.model.CurrentUnits)
                End If
            ElseIf Element Is Nothing Then
                Return lang3dm.Language.GetFromDictionary("AnalysisModelJoint.vb", "AnalysisModelJoint_Msg011")
            Else
                Select Case Element.Type
                    Case ElementType.CompoundBody
                        If NodeIndex = -1 Then
                            Return Element.ElementName
                        Else
                            Dim n As Node = CType(Element, CompoundBody).FindFullListComputationalNode(NodeIndex)

                            If n Is Nothing Then
                                Return lang3dm.Language.GetFromDictionary("AnalysisModelJoint.vb", "AnalysisModelJoint_Msg007") & " " & Element.ElementName
                            Else
                                Return lang3dm.Language.GetFromDictionary("AnalysisModelJoint.vb", "AnalysisModelJoint_Msg008") & " " & Trim(Str(n.Id)) & " " & lang3dm.Language.GetFromDictionary("AnalysisModelJoint.vb", "AnalysisModelJoint_Msg010") & " " & Element.ElementName
                            End If
                        End If
                    Case Else
                        Return lang3dm.Language.GetFromDictionary("AnalysisModelJoint.vb", "AnalysisModelJoint_Msg009") & Trim(Str(Element.ComputationalNode(NodeIndex).Id)) & " " & lang3dm.Language.GetFromDictionary("AnalysisModelJoint.vb", "AnalysisModelJoint_Msg010") & " " & Element.ElementName
                End Select
            End If
        End If
    End Function

    ''' <summary>
    ''' Override della funzione ToString
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overrides Function ToString() As String
        ' ToString always gives the full, not the short, description.
        Return GetDescription(False)
    End Function
    ''' <summary>
    ''' Funzione di verifica di appartenenza ad una SpringSet.
    ''' </summary>
    ''' <param name="ps"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function IsInPushSet(ByVal ps As PushSetBase) As Boolean
        Return ps.ContainsMJ(Me)
    End Function

    ''' <summary>
    ''' Restituisce il coefficiente di massa della molla
    ''' </summary>
    ''' <param name="ps"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function xMassCoefficient(ByVal ps As PushSetBase) As Single
        Return ps.MassCoefficient(Me)
    End Function
    Public Function GetWall() As Surface
        If [Virtual] Then
            ' For a CBAggregate joint WallGroup is Nothing, so no wall is returned.
            Return Me.WallGroup
        Else
            ' molla su componente strutturale '
            If Element Is Nothing Then
                Return Nothing
            Else
                ' Only elements that belong to a wall give one; elements belonging elsewhere
                ' return Nothing.
                If Element.BelongsTo <> Global._3DMCore.Element.BelongsToType.TheWall Then Return Nothing
                Return Element.Wall
            End If
        End If
    End Function
End Class



''' <summary>
''' Collezione di joint del modello analitico.
''' </summary>
''' <remarks></remarks>
Public Class AnalysisModelJointCollection
    Inherits System.Collections.CollectionBase
    ''' <summary>
    ''' Costruttore della collezione.
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub New()

    End Sub
    ''' <summary>
    ''' Aggiunge un joint alla collezione.
    ''' </summary>
    ''' <param name="AnalysisModelJoint"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function Add(ByVal AnalysisModelJoint As AnalysisModelJoint) As AnalysisModelJoint
        ' Joints rejected by IsNot2DFrame are dropped without notice but still returned, so the
        ' return value does not show whether the joint was stored.
        If IsNot2DFrame(AnalysisModelJoint) Then List.Add(AnalysisModelJoint)
        Return AnalysisModelJoint
    End Function

    Public Function AddIfNotPresent(ByVal model As Model, ByVal AnalysisModelJoint As AnalysisModelJoint) As AnalysisModelJoint
        Dim IsPresent As Boolean = False

        ' Presence is judged by position, not identity. A joint whose difference from a stored
        ' joint has Abs below 2.0 counts as present: 1.99 matches, 2.0 does not.
        Dim V3FNew As New BaseLyr.Vector3F(AnalysisModelJoint.GetX, AnalysisModelJoint.GetY, AnalysisModelJoint.GetZ)
        Dim V3FLast As New BaseLyr.Vector3F

        For Each el As AnalysisModelJoint In List
            V3FLast.x = el.GetX
            V3FLast.y = el.GetY
            V3FLast.z = el.GetZ

            If V3FNew.Subtracted(V3FLast).Abs < 2.0 Then IsPresent = True
        Next

        ' The IsNot2DFrame filter of Add is not applied here, and the argument is returned whether
        ' or not it was stored.
        If Not IsPresent Then List.Add(AnalysisModelJoint)
        Return AnalysisModelJoint
    End Function

    ''' <summary>
    ''' Restituisce il joint di indice 'index'.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Default Public ReadOnly Property Item(ByVal index As Integer) As AnalysisModelJoint
        Get
            Return CType(List.Item(index), AnalysisModelJoint)
        End Get
    End Property

    Public Property FLNamedCollection(ByVal index As Integer) As AnalysisModelJoint
        Get
            Return Item(index)
        End Get
        Set(ByVal Value As AnalysisModelJoint)
            ' The setter replaces in place without going through the IsNot2DFrame filter.
            List.Item(index) = Value
        End Set
    End Property

    Public Sub Remove(ByVal index As Integer)
        ' An out-of-range index shows a message box and returns without raising an exception.
        If index > Count - 1 Or index < 0 Then
            ThemeManagementUI.ShowMessage.MessageBox(lang3dm.Language.GetFromDictionary("AnalysisModelJointCollection", "AnalysisModelJointCollection_Msg001"), "3DMacro", MessageBoxButtons.OK)
            Exit Sub
        End If
        List.RemoveAt(index)
    End Sub

    Public Function Contains(ByVal index As Integer) As Boolean
        ' This only checks that index lies within 0 to Count-1; it does not search for a joint.
        If index > Count - 1 Or index < 0 Then
            Return False
        Else
            Return True
        End If
    End Function

    Public Sub Sort()
        ' ToList builds the ordered copy before Clear empties List; a deferred query would be read
        ' after clearing and yield nothing. The order is ascending GetZ, and OrderBy keeps list
        ' order for equal Z.
        Dim ret = (From x In List Select x = CType(x, AnalysisModelJoint) Order By x.GetZ).ToList

        Clear()
        For Each md As AnalysisModelJoint In ret
            ' Joints with an Element go through Add's filter again; joints with no Element, which
            ' includes virtual joints built from a CBAggregate or a wall, are stored as they are.
            If md.Element IsNot Nothing Then
                Add(md)
            Else
                List.Add(md)
            End If
        Next
    End Sub

    Public Sub Reset()
        ' Clears the marks left by GetLowest so a new lowest-first pass can start.
        For Each mj As AnalysisModelJoint In List
            mj.Excluded = False
        Next
    End Sub

    ''' <summary>
    ''' Restituisce il joint più basso appartenente alla collezione
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetLowest() As AnalysisModelJoint
        ' Each call returns the lowest joint not yet Excluded and marks it, so repeated calls give
        ' joints in rising Z and Nothing once all are marked. On equal Z the earlier joint in the
        ' list wins.
        If List.Count = 0 Then
            Return Nothing
        Else
            Dim first As Boolean = True
            Dim topmingap As Single
            Dim Iobj As AnalysisModelJoint = Nothing

            For Each mj As AnalysisModelJoint In List
                If Not mj.Excluded Then
                    If first Then
                        Iobj = mj
                        topmingap = mj.GetZ
                        first = False
                    Else
                        If mj.GetZ < topmingap Then
                            Iobj = mj
                            topmingap = mj.GetZ
                        End If
                    End If
                End If
            Next

            If first Then
                Return Nothing
            Else
                Iobj.Excluded = True
                Return Iobj
            End If
        End If
    End Function

    ''' <summary>
    ''' Verifica se il joint analizzato è relativo ad un elemento di un telaio piano contenuto in un piano coordinate perpendicolare al piano del modello.
    ''' </summary>
    ''' <param name="mj">Joint da analizzare.</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function IsNot2DFrame(ByVal mj As AnalysisModelJoint) As Boolean
        ' For a virtual joint the test uses the first VirtualList entry, which must exist and have
        ' an Element.
        If mj.Virtual AndAlso mj.VirtualList(0).Element.Type = ElementType.Frame Then
            'Il primo elemento della lista a cui è associato il virtualJoint è un elemento Frame
            If mj.VirtualList(0).Element.model.Behaviour = Model.BehaviourType.Rect3D AndAlso mj.Direction.IsParallel(mj.VirtualList(0).Element.Wall.Normal) AndAlso CType(mj.VirtualList(0).Element, Frame).Beh <> FrameTemplate.BehaviourType.F3D Then
                Return False
            End If
        Else
            If mj.Element IsNot Nothing AndAlso mj.Element.Type = ElementType.Frame Then
                'L'elemento con cui è associato il joint è un Frame
                If mj.Element.model.Behaviour = Model.BehaviourType.Rect3D AndAlso mj.Direction.IsParallel(mj.Element.Wall.Normal) AndAlso CType(mj.Element, Frame).Beh <> FrameTemplate.BehaviourType.F3D Then
                    Return False
                End If
            End If
        End If
        Return True
    End Function

End Class
