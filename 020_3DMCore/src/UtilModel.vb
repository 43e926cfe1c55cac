' Shared helpers for the model layer, in four groups. It adapts model objects (Node, TDBPoint,
' TDBObjectLine, TDBPlanLine) to Vector3F/Vector2F so geometry can be passed to BaseLyr.UtilBase.
' It turns spring states, solver end codes and status codes into dictionary text, display indices
' and materials. It builds the list of analysis model points and picks a control point for an
' analysis. It also supports WinForms tasks: finding ListView items, filtering tree nodes, setting
' link labels and collecting validation errors from nested controls. Most members read only their
' arguments. SetDefaultModelPoints fills the caller's ModelPoints and ControlPointIndex by
' reference, and ProcessKinematics writes its out-of-plane results straight into fields of the
' Model it receives.
Imports System.Drawing
Imports System.Windows.Forms
Imports System.Collections.Generic
Imports BaseLyr
Imports BaseLyr.UtilBase
Imports lang3dm
Imports ThemeManagementUI.ShowMessage

Public Module UtilModel

    ''' <summary>
    ''' Compares each item's Tag by reference (Is), so only the very same Element object matches,
    ''' not an equal copy. Returns the first match in item order, or Nothing when the list is empty
    ''' or holds no such tag.
    ''' </summary>
    Public Function FindElementInListView(ByVal lw As ListView, ByVal element As Element) As ListViewItem
        Dim el As ListViewItem
        For Each el In lw.Items
            If el.Tag Is element Then
                Return el
            End If
        Next
        Return Nothing
    End Function
    ''' <summary>
    ''' Relies on FindElementInListView. This code sets Selected on the found item only and touches
    ''' no other item. The Boolean result tells the caller whether the element was present at all.
    ''' </summary>
    Public Function SelectElementInListView(ByVal lw As ListView, ByVal element As Element) As Boolean
        Dim it As ListViewItem
        it = FindElementInListView(lw, element)
        If it Is Nothing Then
            Return False
        Else
            it.Selected = True
            Return True
        End If
    End Function
#Region "Fucntion to calculate the distance and so on"
    ''' <summary>
    ''' Converts both nodes to Vector3F and hands them to the Vector3F overload of
    ''' UtilBase.DistanceBetween2D, so the result is whatever that overload computes for the two
    ''' positions.
    ''' </summary>
    Public Function DistanceBetween2D(ByVal n1 As Node, ByVal n2 As Node) As Single
        DistanceBetween2D = BaseLyr.UtilBase.DistanceBetween2D(n1.GetAsVector3F, n2.GetAsVector3F)
    End Function

    ''' <summary>
    ''' Passes the six raw coordinates to UtilBase. NodeReorder relies on this Node overload to
    ''' compare the sums of node distances.
    ''' </summary>
    Public Function DistanceBetween(ByVal n1 As Node, ByVal n2 As Node) As Single
        DistanceBetween = BaseLyr.UtilBase.DistanceBetween(n1.x, n1.y, n1.z, n2.x, n2.y, n2.z)
    End Function

#End Region

#Region "UtilBase overloads"
    ' Inside _3DMCore an unqualified name found in this module hides the imported UtilBase
    ' overloads of the same name, so those are handed on from here.
    Public Function DistanceBetween(ByVal x1 As Single, ByVal y1 As Single, ByVal z1 As Single, ByVal x2 As Single, ByVal y2 As Single, ByVal z2 As Single) As Single
        Return BaseLyr.UtilBase.DistanceBetween(x1, y1, z1, x2, y2, z2)
    End Function
    Public Function DistanceBetween(ByVal p1 As Vector3F, ByVal p2 As Vector3F) As Single
        Return BaseLyr.UtilBase.DistanceBetween(p1, p2)
    End Function
    Public Function DistanceBetween(ByVal p1 As Vector2F, ByVal p2 As Vector2F) As Single
        Return BaseLyr.UtilBase.DistanceBetween(p1, p2)
    End Function
    Public Function DistanceBetween(ByVal p1 As PointF, ByVal p2 As PointF) As Single
        Return BaseLyr.UtilBase.DistanceBetween(p1, p2)
    End Function
    Public Function DistanceBetween2D(ByVal x1 As Single, ByVal y1 As Single, ByVal x2 As Single, ByVal y2 As Single) As Single
        Return BaseLyr.UtilBase.DistanceBetween2D(x1, y1, x2, y2)
    End Function
    Public Function DistanceBetween2D(ByVal p1 As Vector3F, ByVal p2 As Vector3F) As Single
        Return BaseLyr.UtilBase.DistanceBetween2D(p1, p2)
    End Function
    ''' <summary>
    ''' The Abscissa wrappers pass through unchanged; the TDBObjectLine overloads further down first
    ''' build a normalised direction and then call UtilBase.Abscissa with it.
    ''' </summary>
    Public Function Abscissa(ByVal Origin As Vector3F, ByVal Dir As Vector3F, ByVal Point As Vector3F) As Single
        Return BaseLyr.UtilBase.Abscissa(Origin, Dir, Point)
    End Function
    Public Function Abscissa(ByVal Origin As Vector2F, ByVal Dir As Vector2F, ByVal Point As Vector2F) As Single
        Return BaseLyr.UtilBase.Abscissa(Origin, Dir, Point)
    End Function
    Public Function AlignError(ByVal p As Vector3F, ByVal p1 As Vector3F, ByVal p2 As Vector3F) As Integer
        Return BaseLyr.UtilBase.AlignError(p, p1, p2)
    End Function
    Public Function FormatUnits(ByVal value As Single, ByVal figure As DimensionalFigure, ByVal Units As UnitSet) As String
        Return BaseLyr.UtilBase.FormatUnits(value, figure, Units)
    End Function
    Public Function FormatUnits(ByVal value As Single, ByVal figure As DimensionalFigure, ByVal Units As UnitSet, ByVal ns As Integer) As String
        Return BaseLyr.UtilBase.FormatUnits(value, figure, Units, ns)
    End Function
    Public Function FormatUnits(ByVal value As Single, ByVal figure As DimensionalFigure, ByVal Syn As UnitsSynonym) As String
        Return BaseLyr.UtilBase.FormatUnits(value, figure, Syn)
    End Function
    Public Function IntersectionEx(ByVal p1_ As Vector2F, ByVal p2_ As Vector2F, ByVal s1_ As Vector2F, ByVal s2_ As Vector2F) As Vector2F
        Return BaseLyr.UtilBase.IntersectionEx(p1_, p2_, s1_, s2_)
    End Function
    ''' <summary>
    ''' The alignment wrappers, both plain and Ex, default tol to 1, the same as the Node overloads
    ''' lower down. Callers that need a tighter test must pass tol explicitly.
    ''' </summary>
    Public Function IsAlignedWith(ByVal p As Vector3F, ByVal p1 As Vector3F, ByVal p2 As Vector3F, Optional ByVal tol As Single = 1) As Integer
        Return BaseLyr.UtilBase.IsAlignedWith(p, p1, p2, tol)
    End Function
    Public Function IsAlignedWith(ByVal p As Vector2F, ByVal p1 As Vector2F, ByVal p2 As Vector2F, Optional ByVal tol As Single = 1) As Integer
        Return BaseLyr.UtilBase.IsAlignedWith(p, p1, p2, tol)
    End Function
    Public Function IsAlignedWithEx(ByVal p As Vector2F, ByVal p1 As Vector2F, ByVal p2 As Vector2F, Optional ByVal tol As Single = 1) As Integer
        Return BaseLyr.UtilBase.IsAlignedWithEx(p, p1, p2, tol)
    End Function
    Public Function IsAlignedWithEx(ByVal p As Vector3F, ByVal p1 As Vector3F, ByVal p2 As Vector3F, Optional ByVal tol As Single = 1) As Integer
        Return BaseLyr.UtilBase.IsAlignedWithEx(p, p1, p2, tol)
    End Function
    ''' <summary>
    ''' This wrapper defaults tol to 0, unlike the alignment and superposition wrappers, which
    ''' default to 1.
    ''' </summary>
    Public Function IsRectangle(ByVal Points As Vector2FCollection, Optional ByVal tol As Single = 0) As Boolean
        Return BaseLyr.UtilBase.IsRectangle(Points, tol)
    End Function
    Public Function LinesSuperposition(ByVal lp0 As Vector2F, ByVal lp1 As Vector2F, ByVal p0 As Vector2F, ByVal p1 As Vector2F, Optional ByVal tol As Single = 1) As LinesSuperpositionCode
        Return BaseLyr.UtilBase.LinesSuperposition(lp0, lp1, p0, p1, tol)
    End Function
    Public Function LinesSuperposition(ByVal q0 As Vector3F, ByVal q1 As Vector3F, ByVal p0 As Vector3F, ByVal p1 As Vector3F, Optional ByVal tol As Single = 1) As LinesSuperpositionCode
        Return BaseLyr.UtilBase.LinesSuperposition(q0, q1, p0, p1, tol)
    End Function
    ''' <summary>
    ''' The Integer and Single swaps are forwarded to UtilBase. The Node swap further down is
    ''' written out locally.
    ''' </summary>
    Public Sub Swap(ByRef a As Integer, ByRef b As Integer)
        BaseLyr.UtilBase.Swap(a, b)
    End Sub
    Public Sub Swap(ByRef a As Single, ByRef b As Single)
        BaseLyr.UtilBase.Swap(a, b)
    End Sub
#End Region

    ''' <summary>
    ''' Same as the UnitSet overload, except that the units come from model.CurrentUnits, so the
    ''' text follows the model's current unit choice. model must not be Nothing.
    ''' </summary>
    Public Function FormatUnits(ByVal value As Single, ByVal figure As BaseLyr.DimensionalFigure, ByVal model As Model) As String
        FormatUnits = BaseLyr.UtilBase.FormatUnits(value, figure, model.CurrentUnits)
    End Function

    ''' <summary>
    ''' With brief=True it returns a short fixed code (for example "ET" for ElasticTraction).
    ''' Otherwise it returns dictionary text from section "UtilModel". Any state without a case,
    ''' PMMRupture among them, gets "?" in brief mode. In full mode it gets the fallback text
    ''' followed by the numeric value.
    ''' </summary>
    Public Function SpringStateString(ByVal st As SpringState, Optional ByVal brief As Boolean = False) As String
        ' The brief branch always returns from inside its Select, so the full-text Select below
        ' only runs when brief is False.
        If brief Then
            Select Case st
                Case SpringState.CoulombElasticReturn
                    Return "NR"
                Case SpringState.CoulombRupture
                    Return "R"
                Case SpringState.CoulombSlip
                    Return "SL"
                Case SpringState.CoulombSoft
                    Return "SF"
                Case SpringState.PMMOutN
                    Return "ON"
                Case SpringState.Unloaded
                    Return "0"
                Case SpringState.ElasticTraction
                    Return "ET"
                Case SpringState.PlasticTraction
                    Return "YT"
                Case SpringState.RuptureTraction
                    Return "RT"
                Case SpringState.SlipTraction
                    Return "ST"
                Case SpringState.ElasticCompression
                    Return "EC"
                Case SpringState.PlasticCompression
                    Return "YC"
                Case SpringState.RuptureCompression
                    Return "RC"
                Case SpringState.SlipCompression
                    Return "SC"
                Case SpringState.CoulombElastic
                    Return "N"
                Case SpringState.CoulombPlastic1
                    Return "P1"
                Case SpringState.CoulombPlastic2
                    Return "P2"
                Case SpringState.PMMElastic
                    Return "EL"
                Case SpringState.PMMPlastic
                    Return "PL"
                Case Else
                    Return "?"
            End Select
        End If

        Select Case st
            Case SpringState.CoulombElasticReturn
                Return Language.GetFromDictionary("UtilModel", "UtilModel_Msg012") 'la molla è nella fase di scarico ed è integra
            Case SpringState.CoulombRupture
                Return Language.GetFromDictionary("UtilModel", "UtilModel_Msg015") 'la molla è tesa ed è soggetta alla fase plastica mantenendo un valore di resistenza costante
            Case SpringState.CoulombSlip
                Return Language.GetFromDictionary("UtilModel", "UtilModel_Msg016") 'la molla à compressa ed è soggetta alla fase plastica mantenendo un valore di resistenza costante negativo
            Case SpringState.CoulombSoft
                Return Language.GetFromDictionary("UtilModel", "UtilModel_Msg017") ' In questa fase la molla presenta un valore di resistenza nullo qualsiasi sia il valore di spostamento.
            Case SpringState.PMMOutN
                Return Language.GetFromDictionary("UtilModel", "UtilModel_Msg020") 'la molla è nella fase di scarico dopo aver raggiunto il dominio SY+
            Case SpringState.Unloaded
                Return Language.GetFromDictionary("UtilModel", "UtilModel_Msg002") 'la molla è scarica e integra
            Case SpringState.ElasticTraction
                Return Language.GetFromDictionary("UtilModel", "UtilModel_Msg003") 'la molla è tesa ed è nella fase elastica
            Case SpringState.PlasticTraction
                Return Language.GetFromDictionary("UtilModel", "UtilModel_Msg004") 'la molla è tesa ed è soggetta alla fase plastica con incrudimento
            Case SpringState.RuptureTraction
                Return Language.GetFromDictionary("UtilModel", "UtilModel_Msg005") 'la molla è tesa ed è soggetta alla fase "plastica" mantenendo un valore di resistenza costante
            Case SpringState.SlipTraction
                Return Language.GetFromDictionary("UtilModel", "UtilModel_Msg006") 'la molla è tesa ed in precedenza era soggetta alla fase "plastica" senza incrudimento
            Case SpringState.ElasticCompression
                Return Language.GetFromDictionary("UtilModel", "UtilModel_Msg007") 'la molla és compressa ed è nella fase elastica
            Case SpringState.PlasticCompression
                Return Language.GetFromDictionary("UtilModel", "UtilModel_Msg008") 'la molla è compressa ed è soggetta alla fase plastica con incrudimento
            Case SpringState.RuptureCompression
                Return Language.GetFromDictionary("UtilModel", "UtilModel_Msg009") 'la molla é compressa ed è soggetta alla fase "plastica" mantenendo un valore di resistenza costante
            Case SpringState.SlipCompression
                Return Language.GetFromDictionary("UtilModel", "UtilModel_Msg010") 'la molla è compressa ed in precedenza era soggetta alla fase "plastica" senza incrudimento
            Case SpringState.CoulombElastic
                Return Language.GetFromDictionary("UtilModel", "UtilModel_Msg011") 'la molla è nella fase elastica
            Case SpringState.CoulombPlastic1
                Return Language.GetFromDictionary("UtilModel", "UtilModel_Msg013") 'la molla è nella fase plastica a trazione
            Case SpringState.CoulombPlastic2
                Return Language.GetFromDictionary("UtilModel", "UtilModel_Msg014") 'la molla è nella fase plastica a compressione
            Case SpringState.PMMElastic
                Return Language.GetFromDictionary("UtilModel", "UtilModel_Msg018") 'la molla è nella fase elastica
            Case SpringState.PMMPlastic
                Return Language.GetFromDictionary("UtilModel", "UtilModel_Msg019") 'la molla è nella fase plastica
            Case Else
                ' Str puts a leading space before a non-negative number, and Trim removes it. A
                ' state whose value is 25 would therefore append "25)" to the fallback text.
                Return Language.GetFromDictionary("UtilModel", "UtilModel_Msg021") & Trim(Str(st)) & ")"
        End Select
    End Function

    ''' <summary>
    ''' Maps a spring state to the integer that the spring surface display uses to choose which
    ''' spring to show. Elastic and unloaded states give -1. Plastic, rupture and slip states in
    ''' traction or compression give fixed codes that do not depend on Computational. For three of
    ''' the four Coulomb states in the list, Computational switches between their own code and 8.
    ''' States not listed here (CoulombSlip, CoulombSoft and the PMM states) fall to Case Else and
    ''' give 0.
    ''' </summary>
    Public Function SpringStateIndex(ByVal st As SpringState, Optional ByVal Computational As Boolean = True) As Integer
        'Funzione che converte il codice nodale nel codice usato dalla superficie a molle del portale per decidere se mostrare quella molla o no
        'Se vale 1 allora la molla viene rappresentata per uno stato coerente con la direzione, se vale 0 no
        'Il significato delle posizioni cambia a seconda del tipo: per trazione non ci sono distinzioni, per compressione lo stato 3 ha valore in tutte le posizioni (6)
        'per il Coulomb lo stato 3 vale solo in plastico3
        Select Case st
            Case SpringState.CoulombElasticReturn
                ' CoulombElasticReturn gives 11 when Computational and 8 otherwise.
                ' CoulombRupture, handled next, gives 1 or 8 in the same way.
                If Computational Then SpringStateIndex = 11 Else SpringStateIndex = 8
            Case SpringState.CoulombRupture
                If Computational Then SpringStateIndex = 1 Else SpringStateIndex = 8
            Case SpringState.CoulombPlastic2
                If Computational Then SpringStateIndex = 0 Else SpringStateIndex = 8
            Case SpringState.CoulombElastic
                SpringStateIndex = -1
            Case SpringState.CoulombPlastic1
                If Computational Then SpringStateIndex = 0 Else SpringStateIndex = 8
            Case SpringState.ElasticTraction
                SpringStateIndex = -1
            Case SpringState.PlasticTraction
                SpringStateIndex = 2
            Case SpringState.RuptureTraction
                SpringStateIndex = 3
            Case SpringState.SlipTraction
                ' SlipTraction and SlipCompression share code 6, so a caller cannot tell their
                ' direction apart from the index alone.
                SpringStateIndex = 6
            Case SpringState.ElasticCompression
                SpringStateIndex = -1
            Case SpringState.PlasticCompression
                SpringStateIndex = 4
            Case SpringState.RuptureCompression
                SpringStateIndex = 5
            Case SpringState.SlipCompression
                SpringStateIndex = 6
            Case SpringState.Unloaded
                SpringStateIndex = -1
            Case Else
                SpringStateIndex = 0
        End Select
    End Function

    ''' <summary>
    ''' Does two things in one call. It sets Rotate by reference from the edge orientation, whatever
    ''' the state, and it returns a display code for the simplified state. When Edge is none of the
    ''' four listed orientations, Rotate keeps the value the caller passed in.
    ''' </summary>
    Public Function SpringStateSimpleIndexCode(ByVal st_code As SpringStateSimple, ByVal Edge As EdgeMappingOrientation, ByRef Rotate As MappingRotation, Optional ByVal Computational As Boolean = True) As Integer
        'Funzione che converte il codice nodale nel codice usato dalla superficie a molle del portale per decidere se mostrare quella molla o no
        'Se vale 1 allora la molla viene rappresentata per uno stato coerente con la direzione, se vale 0 no
        'Il significato delle posizioni cambia a seconda del tipo: per trazione non ci sono distinzioni, per compressione lo stato 3 ha valore in tutte le posizioni (6)

        Select Case Edge
            ' NegativeY is the unrotated reference edge. The other three edges map to a quarter
            ' turn either way or to a half turn.
            Case EdgeMappingOrientation.NegativeY : Rotate = MappingRotation.None
            Case EdgeMappingOrientation.PositiveX : Rotate = MappingRotation.CounterClockWise
            Case EdgeMappingOrientation.PositiveY : Rotate = MappingRotation.OneEighty
            Case EdgeMappingOrientation.NegativeX : Rotate = MappingRotation.ClockWise
        End Select

        ' Plastic and rupture share a code within each direction: traction gives 2 (10 when not
        ' Computational) and compression gives 7 (9 when not Computational). Every other
        ' simplified state returns -1.
        Select Case st_code
            Case SpringStateSimple.PlasticTraction
                If Computational Then SpringStateSimpleIndexCode = 2 Else SpringStateSimpleIndexCode = 10 'il computational è per stampare le molle nel piano che sono le 0
            Case SpringStateSimple.RuptureTraction
                If Computational Then SpringStateSimpleIndexCode = 2 Else SpringStateSimpleIndexCode = 10
            Case SpringStateSimple.PlasticCompression
                If Computational Then SpringStateSimpleIndexCode = 7 Else SpringStateSimpleIndexCode = 9 'per le rotazioni il caso computazionale mappa il 4 su 7 per il 5 tocca fare rotazioni e non tabelle
            Case SpringStateSimple.RuptureCompression
                If Computational Then SpringStateSimpleIndexCode = 7 Else SpringStateSimpleIndexCode = 9
            Case Else
                SpringStateSimpleIndexCode = -1
        End Select
    End Function

    ''' <summary>
    ''' Groups spring states into four display materials: plastic (including slip and Coulomb soft),
    ''' unloaded, elastic (including CoulombElasticReturn) and rupture (including PMMOutN). A state
    ''' in none of the lists leaves the function without a Return, so it yields the default value of
    ''' MaterialEnum.
    ''' </summary>
    Public Function SpringStateMaterial(ByVal state As SpringState) As dxi.DXiView.MaterialEnum

        Select Case state
            Case SpringState.SlipCompression, SpringState.PlasticCompression, SpringState.SlipTraction, _
                 SpringState.PlasticTraction, SpringState.CoulombPlastic1, SpringState.PMMPlastic, SpringState.CoulombSlip, _
                 SpringState.CoulombPlastic2, SpringState.CoulombSoft
                Return dxi.DXiView.MaterialEnum.SpringStatePlastic
            Case SpringState.Unloaded
                Return dxi.DXiView.MaterialEnum.SpringStateUnloaded
            Case SpringState.ElasticCompression, SpringState.ElasticTraction, _
                 SpringState.PMMElastic, SpringState.CoulombElastic, SpringState.CoulombElasticReturn
                Return dxi.DXiView.MaterialEnum.SpringStateElastic
            Case SpringState.RuptureCompression, SpringState.RuptureTraction, SpringState.PMMRupture, SpringState.PMMOutN, SpringState.CoulombRupture
                Return dxi.DXiView.MaterialEnum.SpringStateRupture
        End Select
    End Function

    ''' <summary>
    ''' Only CoulombElastic, ElasticCompression, ElasticTraction and Unloaded count as elastic here.
    ''' PMMElastic and CoulombElasticReturn, which SpringStateMaterial draws as elastic, return
    ''' False from this test.
    ''' </summary>
    Public Function IsElastic(ByVal ss As SpringState) As Boolean
        If ss = SpringState.CoulombElastic Or ss = SpringState.ElasticCompression Or ss = SpringState.ElasticTraction Or ss = SpringState.Unloaded Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' verse filters only the traction and compression states. CoulombPlastic1 and CoulombPlastic2
    ''' count as yielded for any verse. Example: PlasticTraction with verse Compression gives False,
    ''' while CoulombPlastic2 with the same verse gives True. PMMPlastic is not among the tested
    ''' states.
    ''' </summary>
    Public Function IsYielded(ByVal ss As SpringState, Optional ByVal verse As SpringStateVerse = SpringStateVerse.Both) As Boolean
        If ((verse = SpringStateVerse.Both Or verse = SpringStateVerse.Compression) And _
            (ss = SpringState.PlasticCompression Or ss = SpringState.SlipCompression)) _
            Or ((verse = SpringStateVerse.Both Or verse = SpringStateVerse.Traction) And _
            (ss = SpringState.PlasticTraction Or ss = SpringState.SlipTraction)) _
            Or (ss = SpringState.CoulombPlastic1 Or ss = SpringState.CoulombPlastic2) Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' As in IsYielded, verse filters only the directional states. CoulombRupture counts as rupture
    ''' for any verse. Example: RuptureCompression with verse Traction gives False.
    ''' </summary>
    Public Function IsRupture(ByVal ss As SpringState, Optional ByVal verse As SpringStateVerse = SpringStateVerse.Both) As Boolean
        If ss = SpringState.CoulombRupture Or ((verse = SpringStateVerse.Both Or verse = SpringStateVerse.Compression) And _
           ss = SpringState.RuptureCompression) Or ((verse = SpringStateVerse.Both Or verse = SpringStateVerse.Traction) And _
           ss = SpringState.RuptureTraction) Then
            Return True
        Else
            Return False
        End If
    End Function

#Region "NodesFunctions"

    ''' <summary>
    ''' Takes the four corners of a quadrilateral and swaps node2 and node3 when pairing node1-node3
    ''' with node2-node4 gives a smaller total length than pairing node1-node2 with node3-node4.
    ''' Only node2 and node3 are ByRef, so only those can change. Example in plan: node1 (0,0),
    ''' node2 (10,10), node3 (10,0), node4 (0,10) gives dist1 about 28.28 and dist2 20, so node2 and
    ''' node3 are swapped. Equal sums leave the order as it was.
    ''' </summary>
    Public Sub NodeReorder(ByVal node1 As Node, ByRef node2 As Node, ByRef node3 As Node, ByVal node4 As Node)
        Dim dist1, dist2 As Single
        'riordina i nodi 2 e 3
        dist1 = DistanceBetween(node1, node2) + DistanceBetween(node3, node4)
        dist2 = DistanceBetween(node1, node3) + DistanceBetween(node2, node4)

        'Confronto tra le due diagonali
        If dist2 < dist1 Then
            Dim tempNode0 As Node
            tempNode0 = node2
            node2 = node3
            node3 = tempNode0
        End If

    End Sub
#End Region

    ''' <summary>
    ''' Finds the overlap of two segments p1-p2 and q1-q2 that are tested for being collinear. It
    ''' returns an Intersection built with Nothing, -1 and the two end points of the overlap, or
    ''' Nothing when there is none. The alignment codes of q1 and q2 against p drive the decision.
    ''' Shared end points are handled first, then the case where both codes are 2, then the cases
    ''' where at least one q end gives code 1. The order of the returned points follows the branch
    ''' taken, so callers should not assume they run in the direction of p.
    ''' </summary>
    Public Function FindIntersection(ByVal p1 As _
                                    Vector3F, ByVal p2 As Vector3F, _
                                    ByVal q1 As Vector3F, ByVal q2 As Vector3F) As Intersection

        ' This tolerance is used only for the IsEqual end-point tests. The IsAlignedWith calls
        ' pass no tolerance, so they use the default of UtilBase.IsAlignedWith and not this value.
        Dim tol As Single = 0.000001F
        Dim iAlign1 As Integer = UtilBase.IsAlignedWith(q1, p1, p2)
        Dim iAlign2 As Integer = UtilBase.IsAlignedWith(q2, p1, p2)

        ' A code of 0 for either end of q ends the search at once, before any end-point test.
        If iAlign1 = 0 Then Return Nothing 'not intersected
        If iAlign2 = 0 Then Return Nothing 'not intersected

        ' Identical segments give the whole of p oriented from p1 to p2, whether q runs the same
        ' way or the reverse way.
        If p1.IsEqual(q1, tol) And p2.IsEqual(q2, tol) Then
            Return New Intersection(Nothing, -1, p1, p2)
        End If

        If p1.IsEqual(q2, tol) And p2.IsEqual(q1, tol) Then
            Return New Intersection(Nothing, -1, p1, p2)
        End If

        ' When p1 and q1 coincide, the overlap starts there. It first tests whether p2 gives code
        ' 1 against p1-q2, which means returning all of p. If not, it tests q2 against p. Example:
        ' p from x 0 to 10 and q from 0 to 4 fails the first test, passes the second and returns 0
        ' to 4.
        If p1.IsEqual(q1, tol) Then
            If UtilBase.IsAlignedWith(p2, p1, q2) = 1 Then
                Return New Intersection(Nothing, -1, p1, p2)
            ElseIf UtilBase.IsAlignedWith(q2, p1, p2) = 1 Then
                Return New Intersection(Nothing, -1, p1, q2)
            Else
                Return Nothing
            End If
        End If

        ' Same as the previous block, with p1 shared with q2, so q1 is the far end of q that gets
        ' tested.
        If p1.IsEqual(q2, tol) Then
            If UtilBase.IsAlignedWith(p2, p1, q1) = 1 Then
                Return New Intersection(Nothing, -1, p1, p2)
            ElseIf UtilBase.IsAlignedWith(q1, p1, p2) = 1 Then
                Return New Intersection(Nothing, -1, p1, q1)
            Else
                Return Nothing
            End If
        End If

        ' When p2 is the shared point, the result starts at p2 and runs to p1 or to the other end
        ' of q, so its order is reversed compared with the p1 blocks.
        If p2.IsEqual(q1, tol) Then
            If UtilBase.IsAlignedWith(p1, p2, q2) = 1 Then
                Return New Intersection(Nothing, -1, p2, p1)
            ElseIf UtilBase.IsAlignedWith(q2, p2, p1) = 1 Then
                Return New Intersection(Nothing, -1, p2, q2)
            Else
                Return Nothing
            End If
        End If

        If p2.IsEqual(q2, tol) Then
            If UtilBase.IsAlignedWith(p1, p2, q1) = 1 Then
                Return New Intersection(Nothing, -1, p2, p1)
            ElseIf UtilBase.IsAlignedWith(q1, p2, p1) = 1 Then
                Return New Intersection(Nothing, -1, p2, q1)
            Else
                Return Nothing
            End If
        End If

        ' When both q ends give code 2, the overlap is all of p, but only if both p ends give code
        ' 1 against q. Otherwise there is none.
        If iAlign1 = 2 And iAlign2 = 2 Then
            If UtilBase.IsAlignedWith(p1, q1, q2) = 1 And UtilBase.IsAlignedWith(p2, q1, q2) = 1 Then
                Return New Intersection(Nothing, -1, p1, p2)
            Else
                Return Nothing
            End If
        End If
        ' Both q ends giving code 1 returns q unchanged. With only q1 at code 1, the overlap runs
        ' from q1 to the end of p that q reaches after q1. Example: p from x 0 to 10 and q from 5
        ' to 15 point the same way and give 5 to 10. q from 5 to -5 points the other way and gives
        ' 5 to 0.
        If iAlign1 = 1 Then
            If iAlign2 = 1 Then
                Return New Intersection(Nothing, -1, q1, q2)
            Else
                If UtilBase.SameVerse(p1, p2, q1, q2) Then
                    Return New Intersection(Nothing, -1, q1, p2)
                Else
                    Return New Intersection(Nothing, -1, q1, p1)
                End If
            End If
        Else
            ' Here q1 gave a code other than 1, so the overlap starts at q2 and runs back toward
            ' the end of p that q passes before q2: p1 when both segments point the same way, p2
            ' otherwise. For p from x 0 to 10 and q from -5 to 5, the result runs from 5 to 0.
            If UtilBase.SameVerse(p1, p2, q1, q2) Then
                Return New Intersection(Nothing, -1, q2, p1)
            Else
                Return New Intersection(Nothing, -1, q2, p2)
            End If
        End If

    End Function

    ''' <summary>
    ''' Converts the four nodes with GetAsVector3F and uses the vector overload above, so nodes at
    ''' the same position are treated as the same point.
    ''' </summary>
    Public Function FindIntersection(ByVal n1 As Node, ByVal n2 As Node, _
                                    ByVal m1 As Node, ByVal m2 As Node) As Intersection
        Return FindIntersection(n1.GetAsVector3F, n2.GetAsVector3F, m1.GetAsVector3F, m2.GetAsVector3F)
    End Function

    Public Function AlignError(ByVal n As Node, ByVal n1 As Node, ByVal n2 As Node) As Single

        Return UtilBase.AlignError(n.GetAsVector3F, n1.GetAsVector3F, n2.GetAsVector3F)

    End Function

    ''' <summary>
    ''' Tests object identity before any geometry: n being the same object as n1 returns 3, and the
    ''' same object as n2 returns 4. A different Node at the same coordinates does not take these
    ''' shortcuts. It then delegates to plain UtilBase.IsAlignedWith with the given tol.
    ''' </summary>
    Public Function IsAlignedWithEx(ByVal n As Node, ByVal n1 As Node, ByVal n2 As Node, Optional ByVal tol As Single = 1.0F) As Integer
        If n Is n1 Then Return 3
        If n Is n2 Then Return 4

        Return UtilBase.IsAlignedWith(n.GetAsVector3F, n1.GetAsVector3F, n2.GetAsVector3F, tol)

    End Function

    Public Function IsAlignedWith(ByVal n As Node, ByVal n1 As Node, ByVal n2 As Node, Optional ByVal tol As Single = 1.0F) As Integer

        Return UtilBase.IsAlignedWith(n.GetAsVector3F, n1.GetAsVector3F, n2.GetAsVector3F, tol)

    End Function


#Region "Superposition Functions"

    ''' <summary>
    ''' Compares the line l against the segment p0-p1 using the Point of each TDBPoint. The result
    ''' is a UtilBase.LinesSuperpositionCode.
    ''' </summary>
    Public Function LineSegmentSuperposition(ByVal l As TDBObjectLine, ByVal p0 As TDBPoint, ByVal p1 As TDBPoint, Optional ByVal tol As Single = 1.0F) As UtilBase.LinesSuperpositionCode

        Return UtilBase.LinesSuperposition(l.p0.Point, l.p1.Point, p0.Point, p1.Point, tol)
    End Function

    ''' <summary>
    ''' l1 is the reference line and l2 provides the tested segment, so swapping the arguments can
    ''' change the code returned.
    ''' </summary>
    Public Function LinesSuperposition(ByVal l1 As TDBObjectLine, ByVal l2 As TDBObjectLine, Optional ByVal tol As Single = 1.0F) As UtilBase.LinesSuperpositionCode

        Return LineSegmentSuperposition(l1, l2.p0, l2.p1, tol)

    End Function

    ''' <summary>
    ''' Each node goes through GetAsVector3F and then GetAsVector2F, so this Node overload uses the
    ''' Vector2F overload of UtilBase.LinesSuperposition and not the Vector3F one.
    ''' </summary>
    Public Function LinesSuperposition(ByVal q0 As Node, ByVal q1 As Node, ByVal p0 As Node, ByVal p1 As Node, Optional ByVal tol As Single = 1.0F) As UtilBase.LinesSuperpositionCode

        Return UtilBase.LinesSuperposition(q0.GetAsVector3F.GetAsVector2F, q1.GetAsVector3F.GetAsVector2F, p0.GetAsVector3F.GetAsVector2F, p1.GetAsVector3F.GetAsVector2F, tol)
    End Function
#End Region

    ''' <summary>
    ''' ModelPlane selects the ModelPlanePoint0/1 ends of each line instead of p0/p1. SafeTDBPoint
    ''' turns a Nothing from UtilBase.IntersectionEx into a Nothing result instead of a TDBPoint.
    ''' </summary>
    Public Function IntersectionEx(ByVal line1 As TDBPlanLine, ByVal line2 As TDBPlanLine, Optional ByVal ModelPlane As Boolean = False) As TDBPoint
        If ModelPlane Then

            Return SafeTDBPoint(UtilBase.IntersectionEx(line1.ModelPlanePoint0.Point, line1.ModelPlanePoint1.Point, line2.ModelPlanePoint0.Point, line2.ModelPlanePoint1.Point))
        Else
            Return SafeTDBPoint(UtilBase.IntersectionEx(line1.p0.Point, line1.p1.Point, line2.p0.Point, line2.p1.Point))
        End If
    End Function

    Public Function MultipleIntersectionEx(ByVal lines As TDBPlanLineCollection, ByVal tol As Single, Optional ByVal ModelPlane As Boolean = False) As TDBPoint
        Dim i As Integer
        Dim p As TDBPoint
        Dim xmin, xmax, ymin, ymax As Single 'Coordinate della minim aggregate per fermare l'uscita se necessario

        If lines.Count < 2 Then Return Nothing

        If lines.Count = 2 Then
            Return IntersectionEx(lines(0), lines(1), ModelPlane)
        Else
            For i = 1 To lines.Count - 1

                p = IntersectionEx(lines(0), lines(i), ModelPlane)
                If p Is Nothing Then Return Nothing
                ' The first point only sets up the box, so the tol checks start from the second
                ' intersection.
                If i = 1 Then
                    xmin = p.x : xmax = p.x : ymin = p.y : ymax = p.y
                Else
                    If p.x < xmin Then xmin = p.x
                    If p.x > xmax Then xmax = p.x
                    If p.y < ymin Then ymin = p.y
                    If p.y > ymax Then ymax = p.y
                    If xmax - xmin > tol Then Return Nothing
                    If ymax - ymin > tol Then Return Nothing
                End If
            Next i
            ' Returns the last intersection computed, not the centre of the box.
            Return p
        End If
    End Function

    ''' <summary>
    ''' Checks right angles at n1 and n3 only. AssignVector(v, a, b) stores a minus b, so l1 and a1
    ''' are the edges from n2 and n4 towards n1, and l2 and a2 are those from n2 and n4 towards n3.
    ''' The 0.0001 tolerance applies to the raw dot product, which grows with edge length: two
    ''' perpendicular 10-unit edges give 0, while the same small skew on 1000-unit edges gives a
    ''' much larger value.
    ''' </summary>
    Public Function IsRectangle(ByVal n1 As Node, ByVal n2 As Node, _
                                ByVal n3 As Node, ByVal n4 As Node) As Boolean

        ' Each vector must exist before AssignVector runs, because AssignVector writes into the
        ' object it receives instead of creating one.
        Dim l1 As Vector3F = New Vector3F(0, 0, 0)
        Dim a1 As Vector3F = New Vector3F(0, 0, 0)
        Dim l2 As Vector3F = New Vector3F(0, 0, 0)
        Dim a2 As Vector3F = New Vector3F(0, 0, 0)
        Dim dist1 As Single
        Dim dist2 As Single

        AssignVector(l1, n1, n2)
        AssignVector(a1, n1, n4)
        AssignVector(l2, n3, n2)
        AssignVector(a2, n3, n4)

        dist1 = l1.ScalarProduct(a1)
        If Math.Abs(dist1) > 0.0001F Then Return False
        dist2 = l2.ScalarProduct(a2)
        If Math.Abs(dist2) > 0.0001F Then Return False
        Return True

    End Function

    ''' <summary>
    ''' Copies the collection into a zero-based array of Node and calls the array overload. Corner
    ''' indices therefore refer to positions in the collection's order.
    ''' </summary>
    Public Sub FindCornerNodes(ByVal Node As NodeCollection, ByRef nCornerNodes As Integer, ByRef CornerIndex() As Integer, Optional ByVal WarnIfIncrease As BodyElementary = Nothing)
        Dim nodearray(Node.Count - 1) As Node
        Dim i As Integer
        For i = 0 To Node.Count - 1
            nodearray(i) = Node(i)
        Next i

        FindCornerNodes(Node.Count, nodearray, nCornerNodes, CornerIndex, WarnIfIncrease)
    End Sub

    Public Sub FindCornerNodes(ByVal nNodes As Integer, ByVal Node() As Node, ByRef nCornerNodes As Integer, ByRef CornerIndex() As Integer, Optional ByVal WarnIfIncrease As BodyElementary = Nothing)
        'Pre-condition: Node ..(nNodes-1) contains in sequence the nodes of a polygon (so order do matter)
        'Task: set nCornerNodes to the number of corner nodes of the polygon and CornerIndex to 
        'their position in sequence (in an array from 0 to nNodes-1), so that they are 
        'Node(CornerIndex(i)) (0<=i<nNode)
        'Post-condition: nCornerNodes and CornerIndex have been set; if the corner nodes exceed the
        'initial capacity the user is warned and CornerIndex is enlarged to 100

        Dim nMaxCorner As Integer
        ' The incoming nCornerNodes is read as the capacity of CornerIndex, so callers must set it
        ' to the array's usable size before the call.
        nMaxCorner = nCornerNodes

        ' A triangle returns straight away with indices 0, 1 and 2 and no IsCornerNode test, so
        ' CornerIndex needs room for three entries.
        If nNodes = 3 Then 'special case of three nodes polygon, all three are corner nodes
            nCornerNodes = 3
            CornerIndex(0) = 0
            CornerIndex(1) = 1
            CornerIndex(2) = 2
            Exit Sub
        End If

        ' Each pass recounts from zero. When a corner would go past the capacity, CornerIndex is
        ' re-dimensioned to 101 slots (0 to 100) without Preserve, which drops the earlier
        ' entries. The scan then restarts from the first node so that all indices are written
        ' again.
        Do While True

            nCornerNodes = 0

            Dim i1 As Integer
            Dim x0, y0, z0 As Single 'Nodo Precedente
            Dim x, y, z As Single 'Nodo Attuale
            Dim x1, y1, z1 As Single 'Nodo Successivo

            ' The polygon is closed. For node 0 the previous node is the last one, and for the
            ' last node the next one is node 0. Example with 4 nodes: node 3 is tested against
            ' nodes 2 and 0.
            For i1 = 0 To nNodes - 1
                x = Node(i1).x
                y = Node(i1).y
                z = Node(i1).z
                If i1 > 0 Then
                    x0 = Node(i1 - 1).x
                    y0 = Node(i1 - 1).y
                    z0 = Node(i1 - 1).z

                Else
                    x0 = Node(nNodes - 1).x
                    y0 = Node(nNodes - 1).y
                    z0 = Node(nNodes - 1).z
                End If

                If i1 < nNodes - 1 Then
                    x1 = Node(i1 + 1).x
                    y1 = Node(i1 + 1).y
                    z1 = Node(i1 + 1).z
                Else
                    x1 = Node(0).x
                    y1 = Node(0).y
                    z1 = Node(0).z
                End If

                ' Whether a node is a corner is decided only by UtilBase.IsCornerNode from the
                ' previous, current and next positions.
                If UtilBase.IsCornerNode(x, y, z, x0, y0, z0, x1, y1, z1) Then
                    If nCornerNodes = nMaxCorner Then
                        If Not WarnIfIncrease Is Nothing Then
                            ' The warning is shown only when a BodyElementary is passed. It names
                            ' the body and shows the element index as one-based (eIndex + 1).
                            ShowMsg(Language.GetFromDictionary("UtilModel", "UtilModel_Msg022") & WarnIfIncrease.Body.ElementName(False) & Language.GetFromDictionary("UtilModel", "UtilModel_Msg023") & Trim(Str(WarnIfIncrease.eIndex + 1)) & ".")
                        End If
                        ReDim CornerIndex(100)
                        nMaxCorner = 100
                        Continue Do
                    Else
                        CornerIndex(nCornerNodes) = i1
                        nCornerNodes = nCornerNodes + 1
                    End If
                End If
            Next i1
            Exit Do
        Loop

    End Sub

    ''' <summary>
    ''' Parses the text with UtilBase.GetNodeID and looks the resulting id up through the model's
    ''' Finder, so the result is whatever FindNode returns for that id.
    ''' </summary>
    Public Function GetNode(ByVal s As String, ByVal m As Model) As Node
        Dim id As Integer
        id = UtilBase.GetNodeID(s)
        Return m.Finder.FindNode(id)
    End Function

#Region "Abscissa"
    ''' <summary>
    ''' Builds a direction from the two ends of the line and normalises it before calling
    ''' UtilBase.Abscissa with p0 as origin, so the value is measured in model lengths along the
    ''' line starting at p0.
    ''' </summary>
    Public Function Abscissa(ByVal line As TDBObjectLine, ByVal Point As TDBPoint) As Single

        Dim dir As TDBPoint = New TDBPoint(line.p1, line.p0)

        dir.Point.Normalize()
        Return UtilBase.Abscissa(line.p0.Point, dir.Point, Point.Point)
    End Function

    ''' <summary>
    ''' Any origin value other than 0 measures from p1 with the reversed direction. By the
    ''' projection described in the Vector2F overload below, a point 3 along a 10-long line from p0
    ''' gives 3 with origin 0 and 7 with origin 1.
    ''' </summary>
    Public Function Abscissa(ByVal line As TDBObjectLine, ByVal Point As TDBPoint, ByVal origin As Integer) As Single
        'origin=0 -> line.p0 (usually is the left trace)
        'origin=1 -> line.p1 (usually is the right trace)

        Dim dir As TDBPoint = New TDBPoint(line.p1, line.p0)

        dir.Point.Normalize()

        If origin = 0 Then
            Return UtilBase.Abscissa(line.p0.Point, dir.Point, Point.Point)
        End If
        Return UtilBase.Abscissa(line.p1.Point, dir.MultipliedBy(-1).Point, Point.Point)

    End Function

    Public Function Abscissa(ByVal line As TDBObjectLine, ByVal Point As Vector2F) As Single
        'Extends the central axis with a point p. This function has the purpose of having a negative abscissa (therefore it is possible to extends on the left side); in the other case the minimum abscissa is 0. An abscissa of 0 
        'corresponds to the starting point of the drawing element. The abscissas increase proceeding from the start point to the end point. If the point p is not located on the axis but on a line separated by the axis, the line formed by p and the line perpendicular to the central axis it is considered.     


        Dim dir As Vector2F = New Vector2F(line.p1.Point, line.p0.Point)

        dir.Normalize()
        Return UtilBase.Abscissa(line.p0.Point, dir, Point)

    End Function

    ''' <summary>
    ''' Same as the TDBPoint origin overload, but the point is a Vector2F and the direction is built
    ''' directly as a Vector2F from the two end points.
    ''' </summary>
    Public Function Abscissa(ByVal line As TDBObjectLine, ByVal Point As Vector2F, ByVal origin As Integer) As Single
        'origin=0 -> line.p0 (usually is the left trace)
        'origin=1 -> line.p1 (usually is the right trace)

        Dim dir As Vector2F = New Vector2F(line.p1.Point, line.p0.Point)

        dir.Normalize()
        If origin = 0 Then
            Return UtilBase.Abscissa(line.p0.Point, dir, Point)
        End If
        Return UtilBase.Abscissa(line.p1.Point, dir.MultipliedBy(-1), Point)

    End Function

#End Region

    ''' <summary>
    ''' Projects p onto the direction DirPos, measured from the origin of the wall's reference
    ''' system in plan (its z is set to 0). The result is the dot product of p minus that origin
    ''' with DirPos after normalisation. Example: origin (2,0), p (5,4), DirPos (3,0) gives the
    ''' difference (3,4), the unit direction (1,0) and the result 3.
    ''' </summary>
    Public Function FromPBToTrace(ByVal p As TDBPoint, ByVal w As Surface, ByVal DirPos As TDBPoint) As Single
        Dim corOrigin As TDBPoint = New TDBPoint(w.GetReferenceSystem.Origin.x, w.GetReferenceSystem.Origin.y, 0, False)
        Dim CPDirStart As TDBPoint = New TDBPoint(0, 0, 0, False)
        Dim corDirStart As TDBPoint = New TDBPoint(w.GetReferenceSystem.DirZ.x, w.GetReferenceSystem.DirZ.y, 0, False)
        Dim ris As Single

        CPDirStart.Point.SetDifference(p.Point, corOrigin.Point)

        CPDirStart.Point.Dot(corDirStart.Point)
        DirPos.Point.Normalize()
        ris = CPDirStart.Point.Dot(DirPos.Point)


        FromPBToTrace = ris
    End Function

    ''' <summary>
    ''' nodea gets the lowest z and nodeb the lowest z among the other three nodes. The comparisons
    ''' are strict, so on a tie the earlier node wins. Example z values 5, 2, 2, 7: nodea is node2,
    ''' because node3 is not strictly lower, and nodeb moves from node1 to node3.
    ''' </summary>
    Public Sub FindMinZNodes(ByVal node1 As Node, ByVal node2 As Node, ByVal node3 As Node, ByVal node4 As Node, ByRef nodea As Node, ByRef nodeb As Node)

        nodea = node1
        If node2.z < nodea.z Then nodea = node2
        If node3.z < nodea.z Then nodea = node3
        If node4.z < nodea.z Then nodea = node4

        ' nodeb starts from a node that is not nodea, so the following scan can never return the
        ' same node twice.
        If nodea Is node1 Then
            nodeb = node2
        Else
            nodeb = node1
        End If
        If Not (nodea Is node1) And node1.z < nodeb.z Then nodeb = node1
        If Not (nodea Is node2) And node2.z < nodeb.z Then nodeb = node2
        If Not (nodea Is node3) And node3.z < nodeb.z Then nodeb = node3
        If Not (nodea Is node4) And node4.z < nodeb.z Then nodeb = node4

    End Sub

    ''' <summary>
    ''' Mirror of FindMinZNodes using the highest z. Ties again keep the earlier node, and nodeb is
    ''' chosen only among nodes that are not nodea.
    ''' </summary>
    Public Sub FindmaxZNodes(ByVal node1 As Node, ByVal node2 As Node, ByVal node3 As Node, ByVal node4 As Node, ByRef nodea As Node, ByRef nodeb As Node)

        nodea = node1
        If node2.z > nodea.z Then nodea = node2
        If node3.z > nodea.z Then nodea = node3
        If node4.z > nodea.z Then nodea = node4

        If nodea Is node1 Then
            nodeb = node2
        Else
            nodeb = node1
        End If
        If Not (nodea Is node1) And node1.z > nodeb.z Then nodeb = node1
        If Not (nodea Is node2) And node2.z > nodeb.z Then nodeb = node2
        If Not (nodea Is node3) And node3.z > nodeb.z Then nodeb = node3
        If Not (nodea Is node4) And node4.z > nodeb.z Then nodeb = node4

    End Sub

    ''' <summary>
    ''' Marks one link in text with a pair of angle brackets. The brackets are removed and LinkArea
    ''' covers the text between them. Example: "Open &lt;settings&gt; now" gives posL 6 and posR 15.
    ''' The label shows "Open settings now" and the link starts at zero-based 5 with length 8. Text
    ''' without brackets is shown as it is, with an empty link area.
    ''' </summary>
    Public Sub SetLinkLabel(ByVal text As String, ByVal linklabel As LinkLabel)

        Dim posL As Integer
        Dim posR As Integer

        posL = InStr(text, "<")
        posR = InStr(text, ">")

        If (posL = 0 And posR = 0) Then
            linklabel.Text = text
            linklabel.LinkArea = New LinkArea(0, 0)
            Exit Sub
        End If
        ' Exactly one bracket raises run-time error 200, so callers must supply the brackets as a
        ' pair.
        If (posR = 0 Or posL = 0) Then
            Error 200
        End If

        linklabel.Text = Left(text, posL - 1) & Mid(text, posL + 1, posR - posL - 1) & Mid(text, posR + 1)
        linklabel.LinkArea = New LinkArea(posL - 1, posR - posL - 1)

    End Sub

    ''' <summary>
    ''' Returns Masculine for a region that is a mesh conditioner and Feminine for every other
    ''' region.
    ''' </summary>
    Public Function RegionTypeGender(ByVal reg As TDBGeometryRegion) As UtilBase.GenderEnum
        If reg.IsMeshConditioner() Then
            Return UtilBase.GenderEnum.Masculine
        Else
            Return UtilBase.GenderEnum.Feminine
        End If
    End Function

    ''' <summary>
    ''' Reads shape_details as a value of the detail enum for the group of the shape. The three
    ''' Group2 shapes use ShapeDetailsGroup2, and all other shapes use ShapeDetailsGroup1. Details
    ''' with no case give an empty string. The Mass case returns a fixed literal instead of
    ''' dictionary text.
    ''' </summary>
    Public Function GetAUStaticShapeDetailsMenuText(ByVal shape As AUStatic.ShapeType, ByVal shape_details As Integer) As String
        'attenzione questa funzione viene utilizzata in ImportPerShapeFromDC.vb in ImportPerShapeFromDCMenu.vb (per i label del menù)
        If shape = AUStatic.ShapeType.Group2 Or shape = AUStatic.ShapeType.Group2PositiveE Or shape = AUStatic.ShapeType.Group2NegativeE Then
            Select Case CType(shape_details, AUStatic.ShapeDetailsGroup2)
                Case AUStatic.ShapeDetailsGroup2.Mass : Return "Massa"
                Case AUStatic.ShapeDetailsGroup2.Adaptive : Return Language.GetFromDictionary("UtilModel", "UtilModel_Msg024")
            End Select
        Else
            Select Case CType(shape_details, AUStatic.ShapeDetailsGroup1)
                Case AUStatic.ShapeDetailsGroup1.LinearDynamic : Return Language.GetFromDictionary("UtilModel", "UtilModel_Msg025")
                Case AUStatic.ShapeDetailsGroup1.Modal : Return Language.GetFromDictionary("UtilModel", "UtilModel_Msg026")
                Case AUStatic.ShapeDetailsGroup1.Triangular : Return Language.GetFromDictionary("UtilModel", "UtilModel_Msg027")
            End Select
        End If


        Return ""

    End Function

    ''' <summary>
    ''' Shapes not listed leave the function without a Return, so the caller receives Nothing
    ''' instead of text.
    ''' </summary>
    Public Function GetAUStaticShapeMenuText(ByVal shape As AUStatic.ShapeType) As String
        Select Case shape
            Case AUStatic.ShapeType.Group2 : Return Language.GetFromDictionary("UtilModel", "UtilModel_Msg028")
            Case AUStatic.ShapeType.Group1 : Return Language.GetFromDictionary("UtilModel", "UtilModel_Msg029")
            Case AUStatic.ShapeType.Group2PositiveE : Return Language.GetFromDictionary("UtilModel", "UtilModel_Msg030")
            Case AUStatic.ShapeType.Group2NegativeE : Return Language.GetFromDictionary("UtilModel", "UtilModel_Msg031")
            Case AUStatic.ShapeType.Group1PositiveE : Return Language.GetFromDictionary("UtilModel", "UtilModel_Msg032")
            Case AUStatic.ShapeType.Group1NegativeE : Return Language.GetFromDictionary("UtilModel", "UtilModel_Msg033")
        End Select
    End Function

    ''' <summary>
    ''' Each branch sets Suggestion by reference and returns the message, so callers get both from
    ''' one call. DisplacementAnalysis matters only for Lability, where it selects one of two texts.
    ''' NOTSTARTED returns a fixed literal instead of a dictionary entry. An unknown code gives the
    ''' fallback text followed by its trimmed numeric value.
    ''' </summary>
    Public Function EndCodeMessage(ByVal endcode As Analysis.SolverEndCodeEnum, ByVal DisplacementAnalysis As Boolean, ByRef Suggestion As Analysis.SolverEndCodeSuggestionEnum) As String
        Select Case endcode
            Case Analysis.SolverEndCodeEnum.Completed
                Suggestion = Analysis.SolverEndCodeSuggestionEnum.NoSuggestion
                Return Language.GetFromDictionary("UtilModel", "UtilModel_Msg034")
            Case Analysis.SolverEndCodeEnum.InitialLability
                Suggestion = Analysis.SolverEndCodeSuggestionEnum.CheckTheModel
                Return Language.GetFromDictionary("UtilModel", "UtilModel_Msg035")
            Case Analysis.SolverEndCodeEnum.NOTSTARTED
                Suggestion = Analysis.SolverEndCodeSuggestionEnum.CheckTheModel
                Return "Analisi non iniziata"
            Case Analysis.SolverEndCodeEnum.Lability
                Suggestion = Analysis.SolverEndCodeSuggestionEnum.NoSuggestion
                If DisplacementAnalysis = False Then
                    Return Language.GetFromDictionary("UtilModel", "UtilModel_Msg036")
                Else
                    Return Language.GetFromDictionary("UtilModel", "UtilModel_Msg037")
                End If
            Case Analysis.SolverEndCodeEnum.MaxDisplacement
                Suggestion = Analysis.SolverEndCodeSuggestionEnum.CheckElementDisp
                Return Language.GetFromDictionary("UtilModel", "UtilModel_Msg038")
            Case Analysis.SolverEndCodeEnum.MaxStep
                Suggestion = Analysis.SolverEndCodeSuggestionEnum.ModifyAnalysisOptions
                Return Language.GetFromDictionary("UtilModel", "UtilModel_Msg039")
            Case Analysis.SolverEndCodeEnum.MaxStepRd
                Suggestion = Analysis.SolverEndCodeSuggestionEnum.ModifyAnalysisOptions
                Return Language.GetFromDictionary("UtilModel", "UtilModel_Msg040")
            Case Analysis.SolverEndCodeEnum.MaxSubStep
                Suggestion = Analysis.SolverEndCodeSuggestionEnum.ModifyAnalysisOptions
                Return Language.GetFromDictionary("UtilModel", "UtilModel_Msg041")
            Case Analysis.SolverEndCodeEnum.ResV
                Suggestion = Analysis.SolverEndCodeSuggestionEnum.ModifyUltimateLimitState
                Return Language.GetFromDictionary("UtilModel", "UtilModel_Msg042")
            Case Analysis.SolverEndCodeEnum.FrameRotation
                Suggestion = Analysis.SolverEndCodeSuggestionEnum.ModifyUltimateLimitState
                Return Language.GetFromDictionary("UtilModel", "UtilModel_Msg043")
            Case Analysis.SolverEndCodeEnum.FrameRupture
                Suggestion = Analysis.SolverEndCodeSuggestionEnum.ModifyUltimateLimitState
                Return Language.GetFromDictionary("UtilModel", "UtilModel_Msg061")
            Case Analysis.SolverEndCodeEnum.PanelRotation
                Suggestion = Analysis.SolverEndCodeSuggestionEnum.ModifyUltimateLimitState
                Return Language.GetFromDictionary("UtilModel", "UtilModel_Msg044")
            Case Analysis.SolverEndCodeEnum.LostAccuracy
                Suggestion = Analysis.SolverEndCodeSuggestionEnum.NoSuggestion
                Return Language.GetFromDictionary("UtilModel", "UtilModel_Msg045")
            Case Analysis.SolverEndCodeEnum.PanelYielding
                Suggestion = Analysis.SolverEndCodeSuggestionEnum.ModifyUltimateLimitState
                Return Language.GetFromDictionary("UtilModel", "UtilModel_Msg062")
            Case Analysis.SolverEndCodeEnum.PANELRUPTURE
                Suggestion = Analysis.SolverEndCodeSuggestionEnum.ModifyUltimateLimitState
                Return Language.GetFromDictionary("UtilModel", "UtilModel_Msg063")
            Case Analysis.SolverEndCodeEnum.PIERS_FLEX_ROTATION
                Suggestion = Analysis.SolverEndCodeSuggestionEnum.ModifyUltimateLimitState
                Return Language.GetFromDictionary("UtilModel", "UtilModel_Msg064")
            Case Analysis.SolverEndCodeEnum.PIERS_SHEAR_ROTATION
                Suggestion = Analysis.SolverEndCodeSuggestionEnum.ModifyUltimateLimitState
                Return Language.GetFromDictionary("UtilModel", "UtilModel_Msg065")
            Case Analysis.SolverEndCodeEnum.PIERS_FLEX_AND_SHEAR_ROTATION
                Suggestion = Analysis.SolverEndCodeSuggestionEnum.ModifyUltimateLimitState
                Return Language.GetFromDictionary("UtilModel", "UtilModel_Msg066")
            Case Analysis.SolverEndCodeEnum.NoLoadIncrement
                Suggestion = Analysis.SolverEndCodeSuggestionEnum.NoSuggestion
                Return Language.GetFromDictionary("UtilModel", "UtilModel_Msg067")
            Case Else
                Suggestion = Analysis.SolverEndCodeSuggestionEnum.NoSuggestion
                Return Language.GetFromDictionary("UtilModel", "UtilModel_Msg046") & Trim(Str(endcode))
        End Select

    End Function

    ''' <summary>
    ''' Returns the offset of the plumbing point from the centre of the column. Left is negative x
    ''' by bLeft, right is positive x by bRight, up is positive y by hUp and down is negative y by
    ''' hDown. Example: DownRight with bRight 30 and hDown 50 gives (30, -50, 0). A type with no
    ''' case keeps dx and dy at 0, the same as ColCentre.
    ''' </summary>
    Public Function GetColumnDeltaPlumbing(ByVal Plumbing As TDBDrawingTool.PlumbingType, ByVal bLeft As Single, ByVal bRight As Single, ByVal hUp As Single, ByVal hDown As Single) As TDBPoint
        Dim dx, dy As Single
        Select Case Plumbing
            Case TDBDrawingTool.PlumbingType.DownLeft
                dx = -bLeft : dy = -hDown
            Case TDBDrawingTool.PlumbingType.DownRight
                dx = bRight : dy = -hDown
            Case TDBDrawingTool.PlumbingType.UpLeft
                dx = -bLeft : dy = hUp
            Case TDBDrawingTool.PlumbingType.UpRight
                dx = bRight : dy = hUp
            Case TDBDrawingTool.PlumbingType.ColCentre
                dx = 0 : dy = 0
            Case TDBDrawingTool.PlumbingType.DownMid
                dx = 0 : dy = -hDown
            Case TDBDrawingTool.PlumbingType.UpMid
                dx = 0 : dy = hUp
            Case TDBDrawingTool.PlumbingType.LeftOrInternal, TDBDrawingTool.PlumbingType.MidLeft
                dx = -bLeft : dy = 0
            Case TDBDrawingTool.PlumbingType.RightOrExternal, TDBDrawingTool.PlumbingType.MidRight
                dx = bRight : dy = 0
        End Select

        Return New TDBPoint(dx, dy, 0, False)

    End Function

#Region "Control Method"

    ''' <summary>
    ''' Builds the model points for an analysis into ModelPoints and sets ControlPointIndex to the
    ''' control point's position among them. The ModelDefOnly path keeps only the user's control
    ''' point. The other path scans seismic levels for default joints, adds every node the user has
    ''' marked, chooses a control joint when Control is ForceAndDisplacement, removes repeated
    ''' objects, sorts, and copies into ModelPoints while merging joints that IsEqualTo reports as
    ''' equal.
    ''' </summary>
    Public Sub SetDefaultModelPoints(ByVal SetIf As Analysis.SetIfEnum, ByVal model As Model, ByVal Name As String, ByVal AUAnalysisType As Analysis.AUAnalysisTypeEnum, ByVal DirectionVector As Vector3F, ByVal ToBeExecuted As Boolean, ByVal CurrentState As Integer, ByVal ForceAnalysis As Analysis, ByVal DisplacementAnalysis As Analysis, ByVal AutoControlPoint As Boolean, ByVal Control As AUStatic.ControlType, ByRef ControlPoint As ChosenPoint, ByRef ControlPointIndex As Integer, ByRef ModelPoints As AnalysisModelJointCollection, Optional ByVal ShowMsg As Boolean = True)

        ' The points count as needed when this analysis or either related force or displacement
        ' analysis is marked ToBeExecuted. This decides the early exit below and the
        ' no-control-point warning.
        Dim Executed As Boolean = ToBeExecuted
        If Executed = False Then
            If Not ForceAnalysis Is Nothing Then
                If ForceAnalysis.ToBeExecuted Then Executed = True
            End If
            If Not DisplacementAnalysis Is Nothing Then
                If DisplacementAnalysis.ToBeExecuted Then Executed = True
            End If
        End If

        ' A SetIf of 0 builds points only when some analysis is to be executed. SetIfEnum.Executed
        ' requires CurrentState to be anExec or anIncomplete. Any other value always goes on to
        ' build.
        If SetIf = 0 Then
            If Not Executed Then Exit Sub
        ElseIf SetIf = Analysis.SetIfEnum.Executed Then
            If Not (CurrentState = Analysis.anExec Or CurrentState = Analysis.anIncomplete) Then Exit Sub
        End If

        Dim DirectionVectorLoc As Vector3F
        If AUAnalysisType = 0 Then 'AUStatic.AUAnalysisTypeEnum.ModelDefOnly2 (da calcolo con portale = ModelDefOnly)
            DirectionVectorLoc = New Vector3F(0, 0, 1)
        Else
            DirectionVectorLoc = DirectionVector
        End If

        ' A missing DirectionVector falls back to the x axis, so the direction tests below never
        ' run on Nothing.
        If DirectionVectorLoc Is Nothing Then
            DirectionVectorLoc = New Vector3F(1, 0, 0)
        End If

        Dim mj As AnalysisModelJoint
        ' index numbers the joints in the order they are created, starting at 1. Every branch that
        ' adds a joint increments it.
        Dim index As Integer = 1
        Dim mjs As New AnalysisModelJointCollection

        ' This path clears ModelPoints and adds at most one joint, for a user control point that
        ' has an Element. ControlPointIndex is left as the caller passed it.
        If AUAnalysisType = 0 Then 'AUStatic.AUAnalysisTypeEnum.ModelDefOnly2
            ModelPoints.Clear()

            If Not ControlPoint Is Nothing Then
                If Not ControlPoint.Element Is Nothing Then
                    DirectionVectorLoc = DirectionVector
                    mj = New AnalysisModelJoint(index, ControlPoint, DirectionVectorLoc.x, DirectionVectorLoc.y, DirectionVectorLoc.z)
                    ModelPoints.Add(mj)
                    index = index + 1
                End If
            End If
        Else
            Dim controlrigid As Boolean = False
            Dim controlframe As Boolean = False
            Dim controlsurface As Integer
            Dim nodeindex As Integer

            Dim i As Integer
            ' Only Seismic levels produce default joints. On each level a rigid or plate compound
            ' body replaces the wall and frame defaults.
            For i = 0 To model.Levels.Count - 1

                If model.Levels(i).Seismic Then
                    'cerco prima i corpi rigidi e i plate del CompoundBody
                    controlrigid = False
                    controlsurface = 0
                    ' Rigid and Plate compound bodies each add one joint for the whole body, with
                    ' node index -1. A Plate adds it only when it has at least one element.
                    For Each cbody As CompoundBody In model.Levels(i).CompoundBodies
                        Select Case cbody.GetCBType()
                            Case FloorTemplate.StructuralType.Rigid
                                mj = New AnalysisModelJoint(model, index, cbody.Id, 152, -1, DirectionVectorLoc.x, DirectionVectorLoc.y, DirectionVectorLoc.z)
                                mjs.Add(mj)
                                index = index + 1

                                controlrigid = True

                            Case FloorTemplate.StructuralType.Plate
                                If cbody.Elements.Count > 0 Then
                                    Dim sb As SimpleBody = cbody.Elements(0)
                                    mj = New AnalysisModelJoint(model, index, cbody.Id, 152, -1, DirectionVectorLoc.x, DirectionVectorLoc.y, DirectionVectorLoc.z)
                                    mjs.Add(mj)
                                    index = index + 1

                                    Dim AnalTyp As Integer = 3
                                    If AnalTyp = 1 Then
                                        For k As Integer = 0 To sb.GetFullListNodeCount - 1
                                            mj = New AnalysisModelJoint(model, index, cbody.Id, 152, k, DirectionVectorLoc.x, DirectionVectorLoc.y, DirectionVectorLoc.z)
                                            mjs.Add(mj)
                                            index = index + 1
                                        Next k
                                    ElseIf AnalTyp = 2 Then
                                        For k As Integer = 0 To sb.nNodes - 1
                                            mj = New AnalysisModelJoint(model, index, cbody.Id, 152, sb.FindFullListNode(sb.Node(k)), DirectionVectorLoc.x, DirectionVectorLoc.y, DirectionVectorLoc.z)
                                            mjs.Add(mj)
                                            index = index + 1
                                        Next k
                                    End If
                                    controlrigid = True
                                End If
                        End Select
                    Next

                    ' Walls qualify when their ModelIndex is positive or the model is Quad3D. In
                    ' addition, either the wall's x axis must have a plan dot product above 0.1
                    ' with the direction, or the model must be Quad3D or Rect3D. Example:
                    ' direction (1,0,0) and a wall with DirX (0,1,0) give 0, so that wall is
                    ' skipped in other behaviours.
                    If Not controlrigid Then
                        For Each wall As Surface In model.Elements.Walls
                            If (wall.ModelIndex > 0 Or model.Behaviour = _3DMCore.Model.BehaviourType.Quad3D) AndAlso (Math.Abs(DirectionVectorLoc.ScalarProduct2D(wall.GetReferenceSystem.DirX)) > 0.1 Or model.Behaviour = _3DMCore.Model.BehaviourType.Quad3D Or model.Behaviour = _3DMCore.Model.BehaviourType.Rect3D) Then
                                ' AddDefaultMJs returns how many joints it added, and
                                ' controlsurface adds these up for the level. A non-zero total
                                ' means walls supplied points and prevents the warning below.
                                controlsurface = controlsurface + wall.AddDefaultMJs(mjs, model.Levels(i).Level, index, DirectionVectorLoc)
                                index = index + controlsurface
                            End If
                        Next

                        ' Frames are read from Walls(0) only, so at least one wall must exist. A
                        ' frame qualifies when it is a column or has no afference walls, its upper
                        ' node lies on this level, and that node is not restrained.
                        For Each fr As Frame In model.Elements.Walls(0).Elements.Frames
                            If Not fr.Format Is Nothing Then
                                If fr.Format.FrameType = FrameTemplate.FrameTypeEnum.Column OrElse fr.GeometryFrame.AfferenceWalls.Count = 0 Then
                                    nodeindex = fr.GetUpperNodeIndex
                                    '(The control points on the frames is possible when the frame is on the level in question and the DoF of translation of the node 1 or 2 is free )
                                    If model.Levels.FindLevel(fr.GetUpperNode.z, False) = i AndAlso fr.NodeRestrained(nodeindex) = False Then
                                        ' Columns and Beam3D frames pass for any direction. Other
                                        ' frames need their x axis to have a plan dot product
                                        ' above 0.1 with the analysis direction.
                                        If (fr.Format.FrameType = FrameTemplate.FrameTypeEnum.Column Or fr.Format.FrameType = FrameTemplate.FrameTypeEnum.Beam3D) OrElse Math.Abs(DirectionVectorLoc.ScalarProduct2D(fr.GetReferenceSystem.DirX)) > 0.1 Then
                                            mjs.Add(New AnalysisModelJoint(model, index, fr.Id, 6, nodeindex, DirectionVectorLoc.x, DirectionVectorLoc.y, DirectionVectorLoc.z))
                                            index = index + 1
                                            controlframe = True
                                        End If
                                    End If

                                End If
                            End If
                        Next

                    End If
                    ' The warning is given once per level. WarnedForNoControlPoint is set only
                    ' when the message is actually shown, so a silent call (ShowMsg False) leaves
                    ' the level unflagged.
                    If Executed AndAlso (Not controlrigid And controlsurface = 0 And Not controlframe) AndAlso Not model.Levels(i).WarnedForNoControlPoint Then
                        If (ShowMsg) Then
                            CustomBoxMsgs("AUStatic_nomodelpoint", MsgBoxStyle.Exclamation, "3DMacro " & Name, New Object() {BaseLyr.UtilBase.FormatStd(model.Levels(i).Level)})
                            model.Levels(i).WarnedForNoControlPoint = True
                        End If
                    End If
                End If
            Next

            ' Adds a joint for every node the user has marked on every element of every wall,
            ' whatever the level. Each element kind passes its own numeric code to
            ' AnalysisModelJoint, and frames use 6, the same code as the default frame joints
            ' above.
            For Each figure As Surface In model.Elements.Walls
                For Each pnl As Panel In figure.Elements.Panels
                    For nodeindex = 0 To pnl.nNodes - 1
                        If Not pnl.UserControlNode Is Nothing Then
                            If pnl.UserControlNode(nodeindex) Then
                                mj = New AnalysisModelJoint(model, index, pnl.Id, 1, nodeindex, DirectionVectorLoc.x, DirectionVectorLoc.y, DirectionVectorLoc.z)
                                mjs.Add(mj)
                                index = index + 1
                            End If
                        End If
                    Next
                Next
                For Each bd As Body In figure.Elements.Bodies
                    For nodeindex = 0 To bd.nNodes - 1
                        If Not bd.UserControlNode Is Nothing Then
                            If bd.UserControlNode(nodeindex) Then
                                mj = New AnalysisModelJoint(model, index, bd.Id, 7, nodeindex, DirectionVectorLoc.x, DirectionVectorLoc.y, DirectionVectorLoc.z)
                                mjs.Add(mj)
                                index = index + 1
                            End If
                        End If
                    Next
                Next
                For Each qd As Quad In figure.Elements.Quads 'added for 3D
                    For nodeindex = 0 To qd.nNodes - 1
                        If Not qd.UserControlNode Is Nothing Then
                            If qd.UserControlNode(nodeindex) Then
                                mj = New AnalysisModelJoint(model, index, qd.Id, 102, nodeindex, DirectionVectorLoc.x, DirectionVectorLoc.y, DirectionVectorLoc.z)
                                mjs.Add(mj)
                                index = index + 1
                            End If
                        End If
                    Next
                Next 'added for 3D
                For Each vx As Vertex In figure.Elements.Vertexes 'added for 3D
                    For nodeindex = 0 To vx.nNodes - 1
                        If Not vx.UserControlNode Is Nothing Then
                            If vx.UserControlNode(nodeindex) Then
                                mj = New AnalysisModelJoint(model, index, vx.Id, 103, nodeindex, DirectionVectorLoc.x, DirectionVectorLoc.y, DirectionVectorLoc.z)
                                mjs.Add(mj)
                                index = index + 1
                            End If
                        End If
                    Next
                Next 'added for 3D
                ' Frames are checked only at node indices 0 and 1. The While loop walks those two
                ' values.
                For Each fr As Frame In figure.Elements.Frames
                    nodeindex = 0
                    While nodeindex <= 1
                        If Not fr.UserControlNode Is Nothing Then
                            If fr.UserControlNode(nodeindex) Then
                                mj = New AnalysisModelJoint(model, index, fr.Id, 6, nodeindex, DirectionVectorLoc.x, DirectionVectorLoc.y, DirectionVectorLoc.z)
                                mjs.Add(mj)
                                index = index + 1
                            End If
                        End If
                        nodeindex = nodeindex + 1
                    End While
                Next
                For Each compbody As CompoundBody In figure.Elements.CBodies
                    For Each sbody As SimpleBody In compbody.Elements
                        For nodeindex = 0 To sbody.nNodes - 1
                            If Not sbody.UserControlNode Is Nothing Then
                                If Not sbody.UserControlNode Is Nothing Then
                                    If sbody.UserControlNode(nodeindex) Then
                                        mj = New AnalysisModelJoint(model, index, sbody.Id, 151, nodeindex, DirectionVectorLoc.x, DirectionVectorLoc.y, DirectionVectorLoc.z)
                                        mjs.Add(mj)
                                        index = index + 1
                                    End If
                                End If
                            End If
                        Next
                    Next
                Next
            Next

            'Punti Control+Master (non li aveva)
            If Control = AUStatic.ControlType.ForceAndDisplacement Then
                ' The Do loop lets the user-defined branch fall back to automatic search. When the
                ' user's point is no longer valid, AutoControlPoint is set and the loop runs again
                ' through the automatic branch.
                Do 'da corpo rigido a pareti a pilastri
                    If AutoControlPoint Then
                        Dim mjst As New AnalysisModelJointCollection
                        ' Automatic search goes from the top seismic level downward and keeps the
                        ' first candidate found. On each level it tries, in order, a structural
                        ' compound body, then the first qualifying wall that adds a default joint,
                        ' then a column whose upper node on that level is free. GoTo continue_exit
                        ' skips the "no automatic point" warning.
                        For i = model.Levels.Count - 1 To 0 Step -1
                            If model.Levels(i).Seismic Then
                                For Each compbody As CompoundBody In model.Levels(i).CompoundBodies
                                    If Not compbody.IsNotStructural Then
                                        mj = New AnalysisModelJoint(model, index, compbody.Id, 152, -1, DirectionVectorLoc.x, DirectionVectorLoc.y, DirectionVectorLoc.z)
                                        mj.Control = True
                                        ' ControlPoint.Assign is called on the argument, so in
                                        ' automatic mode the caller must pass a ControlPoint
                                        ' object, not Nothing.
                                        ControlPoint.Assign(mj)
                                        mjs.Add(mj)
                                        index += 1
                                        GoTo continue_exit
                                    End If
                                Next

                                ' mjst is cleared for each level and serves only as scratch space.
                                ' Only its first joint is taken as the control joint.
                                mjst.Clear()
                                For Each wall As Surface In model.Elements.Walls
                                    If (wall.ModelIndex > 0 Or model.Behaviour = _3DMCore.Model.BehaviourType.Quad3D) AndAlso (Math.Abs(DirectionVectorLoc.ScalarProduct2D(wall.GetReferenceSystem.DirX)) > 0.1 Or model.Behaviour = _3DMCore.Model.BehaviourType.Quad3D Or model.Behaviour = _3DMCore.Model.BehaviourType.Rect3D) AndAlso wall.AddDefaultMJs(mjst, model.Levels(i).Level, index, DirectionVectorLoc) > 0 Then
                                        mj = mjst.FLNamedCollection(0)
                                        mj.Control = True
                                        ControlPoint.Assign(mj)

                                        mjs.Add(mj)
                                        index += 1
                                        GoTo continue_exit
                                    End If
                                Next

                                For Each fr As Frame In model.Elements.Walls(0).Elements.Frames
                                    If Not fr.Format Is Nothing Then
                                        If (fr.Format.FrameType = FrameTemplate.FrameTypeEnum.Column) Then
                                            nodeindex = fr.GetUpperNodeIndex
                                            If model.Levels.FindLevel(fr.GetUpperNode.z, False) = i AndAlso fr.NodeRestrained(nodeindex) = False Then
                                                mj = New AnalysisModelJoint(model, 0, fr.Id, 6, nodeindex, DirectionVectorLoc.x, DirectionVectorLoc.y, DirectionVectorLoc.z)
                                                mj.Control = True
                                                ControlPoint.Assign(mj)

                                                mjs.Add(mj)
                                                index += 1
                                                GoTo continue_exit
                                            End If
                                        End If
                                    End If
                                Next
                            End If
                        Next
                        ' Reached only when no seismic level gave a candidate. This warning checks
                        ' the ToBeExecuted argument, not the combined Executed flag.
                        If ToBeExecuted AndAlso ShowMsg Then
                            CustomBoxMsgs("AUStatic_noautocheckpoint", MsgBoxStyle.Exclamation, "3DMacro", New Object() {Name})
                        End If

                        Exit Do

                    Else
                        ' With no user ControlPoint, no control joint is added, so
                        ' ControlPointIndex ends as -1 and the check after the merge handles it.
                        If ControlPoint Is Nothing Then
                            Exit Do
                        Else
                            If ControlPoint.IsValid() Then
                                mj = New AnalysisModelJoint(index, ControlPoint, DirectionVectorLoc.x, DirectionVectorLoc.y, DirectionVectorLoc.z)
                                mj.Control = True
                                mj.IsUserDefined = True
                                mjs.Add(mj)
                                index += 1
                                Exit Do
                            Else 'the user defined point actually now is invalid
                                CustomBoxMsgs("AUStatic_autocheckpoint", MsgBoxStyle.Exclamation, "3DMacro", New Object() {Name})
                                AutoControlPoint = True
                            End If
                        End If
                    End If

                Loop
            Else
                ' Without ForceAndDisplacement there is no control joint. ControlPointIndex is set
                ' to -1 here and again before the merge.
                ControlPointIndex = -1
            End If
continue_exit:

            'Elimino eventuali punti di controllo duplicati
            For k As Integer = mjs.Count - 1 To 0 Step -1 'nodo successivo ciclato
                For j As Integer = k - 1 To 0 Step -1 'nodi precedenti ciclati
                    If mjs.FLNamedCollection(k) Is mjs.FLNamedCollection(j) Then
                        mjs.Remove(k)
                        Exit For 'su nodo precedente
                    End If
                Next
            Next
            'E le riordino scrivendole in ModelPoints
            mjs.Sort()

            ControlPointIndex = -1
            ModelPoints.Clear()
            mjs.Reset()
            For i = 0 To mjs.Count - 1
                mj = mjs.FLNamedCollection(i)
                ' A Nothing entry shows a critical message and then raises run-time error 200, so
                ' no partial list reaches the caller without that message.
                If mj Is Nothing Then
                    CustomBoxMsgs("AUStatic_err2", MsgBoxStyle.Critical, "3DMacro")
                    Error 200
                End If
                If ModelPoints.Count = 0 Then
                    ModelPoints.Add(mj)
                    If mj.Control Then ControlPointIndex = ModelPoints.Count - 1
                Else
                    ' A joint that IsEqualTo matches an entry already copied is not added again.
                    ' If the new joint is the control joint, the existing entry takes over Control
                    ' (and IsUserDefined when set), and ControlPointIndex points to it. Example: a
                    ' default wall joint at position 2 equal to the user's control point leaves
                    ' position 2 flagged and ControlPointIndex 2.
                    For j As Integer = ModelPoints.Count - 1 To 0 Step -1 'per ogni elemento che scrivo in mps lo ciclo per vedere se c'è giá
                        If mj.IsEqualTo(ModelPoints.FLNamedCollection(j)) Then 'se il nuovo elemento è giá in modelpoints non lo scrivo
                            If Not mj.Control Then GoTo continue_mj
                            ModelPoints.FLNamedCollection(j).Control = True
                            ControlPointIndex = j
                            If Not mj.IsUserDefined Then GoTo continue_mj
                            ModelPoints.FLNamedCollection(j).IsUserDefined = True
                            GoTo continue_mj
                        End If
                    Next
                    ModelPoints.Add(mj) 'Scrivo il nuovo elmento quando esce senza condizioni
                    If mj.Control Then ControlPointIndex = ModelPoints.Count - 1
                End If
continue_mj:
            Next

            ' No control joint survived the merge. When the analysis was to run and ShowMsg is
            ' set, the user is warned and ControlPointIndex becomes 0. Otherwise it stays -1.
            If Control = AUStatic.ControlType.ForceAndDisplacement AndAlso ControlPointIndex < 0 Then
                If ToBeExecuted Then
                    If ShowMsg Then
                        CustomBoxMsgs("AUStatic_nomasterpoint", MsgBoxStyle.Exclamation, "3DMacro", New Object() {Name})
                        ToBeExecuted = False
                        ControlPointIndex = 0
                    End If
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' Repeats the default-point scan of SetDefaultModelPoints only to find out whether any joint
    ''' would be produced. It uses the fixed direction (1,1,1), no direction filter on walls, and
    ''' columns only, without the restraint check. The joints are built only to be counted. Walls(0)
    ''' is read, so the model must have a wall.
    ''' </summary>
    Public Function HasOneModelPointDefault(ByVal Model As Model) As Boolean
        Dim index As Integer = 1
        Dim mjs As New AnalysisModelJointCollection
        Dim DirectionVectorReal As New Vector3F(1, 1, 1)
        Dim mj As AnalysisModelJoint

        Dim controlrigid As Boolean = False
        Dim controlsurface As Integer
        Dim nodeindex As Integer

        For i As Integer = 0 To Model.Levels.Count - 1

            If Model.Levels(i).Seismic Then
                controlrigid = False
                controlsurface = 0

                For Each cbody As CompoundBody In Model.Levels(i).CompoundBodies
                    Select Case cbody.GetCBType()
                        Case FloorTemplate.StructuralType.Rigid
                            mj = New AnalysisModelJoint(Model, index, cbody.Id, 152, -1, DirectionVectorReal.x, DirectionVectorReal.y, DirectionVectorReal.z)
                            mjs.Add(mj)
                            index = index + 1
                            controlrigid = True

                        Case FloorTemplate.StructuralType.Plate
                            If cbody.Elements.Count > 0 Then
                                Dim sb As SimpleBody = cbody.Elements(0)
                                mj = New AnalysisModelJoint(Model, index, cbody.Id, 152, -1, DirectionVectorReal.x, DirectionVectorReal.y, DirectionVectorReal.z)
                                mjs.Add(mj)
                                index = index + 1

                                Dim AnalTyp As Integer = 3
                                If AnalTyp = 1 Then
                                    For k As Integer = 0 To sb.GetFullListNodeCount - 1
                                        mj = New AnalysisModelJoint(Model, index, cbody.Id, 152, k, DirectionVectorReal.x, DirectionVectorReal.y, DirectionVectorReal.z)
                                        mjs.Add(mj)
                                        index = index + 1
                                    Next k
                                ElseIf AnalTyp = 2 Then
                                    For k As Integer = 0 To sb.nNodes - 1
                                        mj = New AnalysisModelJoint(Model, index, cbody.Id, 152, sb.FindFullListNode(sb.Node(k)), DirectionVectorReal.x, DirectionVectorReal.y, DirectionVectorReal.z)
                                        mjs.Add(mj)
                                        index = index + 1
                                    Next k
                                End If
                                controlrigid = True
                            End If
                    End Select
                Next

                If Not controlrigid Then
                    For Each wall As Surface In Model.Elements.Walls
                        If wall.ModelIndex > 0 Or (Model.Behaviour = _3DMCore.Model.BehaviourType.Quad3D) Then
                            controlsurface = controlsurface + wall.AddDefaultMJs(mjs, Model.Levels(i).Level, index, DirectionVectorReal)
                            index = index + controlsurface
                        End If
                    Next

                    For Each fr As Frame In Model.Elements.Walls(0).Elements.Frames
                        If Not fr.Format Is Nothing Then
                            If (fr.Format.FrameType = FrameTemplate.FrameTypeEnum.Column) Then
                                nodeindex = fr.GetUpperNodeIndex
                                If Model.Levels.FindLevel(fr.GetUpperNode.z, False) = i Then
                                    mjs.Add(New AnalysisModelJoint(Model, index, fr.Id, 6, nodeindex, DirectionVectorReal.x, DirectionVectorReal.y, DirectionVectorReal.z))
                                    index = index + 1
                                End If
                            End If
                        End If
                    Next

                End If
            End If
        Next

        If mjs.Count = 0 Then
            Return False
        Else
            Return True
        End If

    End Function

#End Region

#Region "String for status"
    ''' <summary>
    ''' Looks state up in one of three tables chosen by type. States -1 and 0 share the same text in
    ''' every table. Validity state 2 gives an empty string. Any state or type outside the tables
    ''' gives the literal "ERRORE".
    ''' </summary>
    Public Function StatusString(ByVal state As Integer, ByVal type As UtilBase.AnalysisStatusStringType) As String
        Select Case type
            Case UtilBase.AnalysisStatusStringType.Validity
                Select Case state
                    Case -1, 0
                        Return Language.GetFromDictionary("UtilModel", "UtilModel_Msg047") 'Non valida
                    Case 1
                        Return Language.GetFromDictionary("UtilModel", "UtilModel_Msg048") 'Valida
                    Case 2
                        Return ""
                End Select
            Case UtilBase.AnalysisStatusStringType.Execution
                Select Case state
                    Case -1, 0
                        Return Language.GetFromDictionary("UtilModel", "UtilModel_Msg049") 'Non eseguita
                    Case 1
                        Return Language.GetFromDictionary("UtilModel", "UtilModel_Msg050") 'Da eseguire
                    Case 2
                        Return Language.GetFromDictionary("UtilModel", "UtilModel_Msg051") 'Eseguita
                End Select
            Case UtilBase.AnalysisStatusStringType.Result
                Select Case state
                    Case -1, 0
                        Return Language.GetFromDictionary("UtilModel", "UtilModel_Msg052") 'Non disponibili
                    Case 1
                        Return Language.GetFromDictionary("UtilModel", "UtilModel_Msg053") 'Disponibili
                    Case 2
                        Return Language.GetFromDictionary("UtilModel", "UtilModel_Msg054") 'Chiusa
                End Select
        End Select
        Return "ERRORE"

    End Function
#End Region


#Region "Function to study a filter string"
    ''' <summary>
    ''' Matches the node's text first. When FilterInKeys is set, n.Tag is treated as an object whose
    ''' own Tag member, read late-bound, holds the Element, and the Element's search keys are tested
    ''' as well. A missing Element or empty keys give False.
    ''' </summary>
    Public Function SatisfyFilter(ByVal n As System.Windows.Forms.TreeNode, ByVal filter As String, ByVal FilterInKeys As Boolean) As Boolean
        If SatisfyFilter(n.Text, filter) Then Return True
        If FilterInKeys Then
            Dim o As Object = n.Tag
            If Not o Is Nothing Then
                If TypeOf o.Tag Is Element Then
                    Dim e As Element = o.Tag
                    Dim s As String = e.GetSearchKeys()
                    If s <> "" Then
                        Return SatisfyFilter(s, filter)
                    End If
                End If
            End If
        End If
        Return False
    End Function

    ''' <summary>
    ''' Matches case-insensitively by substring. An empty filter matches everything, and a filter
    ''' longer than the text is rejected before the search. Example: "wall" matches "Main WALL 3".
    ''' </summary>
    Public Function SatisfyFilter(ByVal text As String, ByVal filter As String) As Boolean

        If filter = "" Then Return True
        filter = UCase(filter)
        text = UCase(text)
        If Len(filter) > Len(text) Then Return False
        If InStr(UCase(text), filter) > 0 Then Return True
        Return False

    End Function
#End Region

#Region "Swap Function"
    ''' <summary>
    ''' Swaps the two Node references themselves; neither node object is changed.
    ''' </summary>
    Public Sub Swap(ByRef a As Node, ByRef b As Node)
        Dim t As Node
        t = a
        a = b
        b = t
    End Sub

#End Region

    ''' <summary>
    ''' Walks the control tree recursively and only through controls that are Visible and Enabled,
    ''' so a hidden or disabled container skips its whole subtree. Each invalid UnitsControl or
    ''' ReinforcementInput in error adds 1 to ct and a line to s, with lines joined by vbCrLf. A
    ''' DataGridView in edit mode has its edit committed. Start with ct 0 and s empty, then pass
    ''' both to ShowValidationMessage.
    ''' </summary>
    Public Sub validate_control(ByVal c As Control, ByRef ct As Integer, ByRef s As String)
        If c.Visible And c.Enabled Then
            If TypeOf c Is UnitsControl Then
                Dim uc As UnitsControl = c
                ' NotValid is tested before IsValid, so a control that fails both is counted once
                ' and reported with the dictionary text instead of its validation criterion.
                If uc.Enabled And uc.NotValid Then
                    ct += 1
                    If s = "" Then
                        s = " - " & uc.GetDescription() & Language.GetFromDictionary("UtilModel", "UtilModel_Msg057")
                    Else
                        s = s & vbCrLf & " - " & uc.GetDescription() & Language.GetFromDictionary("UtilModel", "UtilModel_Msg058")
                    End If
                ElseIf uc.Enabled And Not uc.IsValid() Then
                    ct += 1
                    If s = "" Then
                        s = " - " & uc.GetDescription() & ": " & uc.GetValidationCriterionString()
                    Else
                        s = s & vbCrLf & " - " & uc.GetDescription() & ": " & uc.GetValidationCriterionString()
                    End If
                End If
            ElseIf TypeOf c Is DataGridView Then
                Dim dgv As DataGridView = c
                If dgv.IsCurrentCellInEditMode Then dgv.EndEdit()
            ElseIf TypeOf c Is ReinforcementInput Then
                Dim ri As ReinforcementInput = c

                If ri.ErrorState = True Then ' il controllo è fatto dentro ReinforcementInput, che restituisce un valore booleano
                    ct += 1

                    If s = "" Then
                        s = "- " & ri.Description & Language.GetFromDictionary("UtilModel", "UtilModel_Msg059")
                    Else
                        s = s & vbCrLf & " - " & ri.Description & Language.GetFromDictionary("UtilModel", "UtilModel_Msg060")
                    End If

                End If
            End If
            For Each x As Control In c.Controls
                validate_control(x, ct, s)
            Next
        End If
    End Sub

    ''' <summary>
    ''' A count of 0 shows nothing. A count of 1 shows the single-value message with s, and higher
    ''' counts show the plural message with both the count and s.
    ''' </summary>
    Public Sub ShowValidationMessage(ByVal ct As Integer, ByVal s As String)
        If ct = 0 Then Return
        If ct = 1 Then
            CustomBoxMsgs("Util_invalidvalue", MsgBoxStyle.Exclamation, "3DMacro", New Object() {s})
        Else
            CustomBoxMsgs("Util_invalidvalues", MsgBoxStyle.Exclamation, "3DMacro", New Object() {ct, s})
        End If
    End Sub

#Region "Vector"
    ''' <summary>
    ''' Creates a Vector3F and fills it through AssignVector with the node's position.
    ''' </summary>
    Public Function NewVector(ByVal n As Node) As Vector3F
        Return AssignVector(New Vector3F, n)
    End Function

    ''' <summary>
    ''' Writes into the vector passed in and returns that same object, so calls can be chained or
    ''' used inline.
    ''' </summary>
    Public Function AssignVector(ByVal v As Vector3F, ByVal n As Node) As Vector3F
        v.x = n.x
        v.y = n.y
        v.z = n.z
        Return v
    End Function

    ''' <summary>
    ''' Stores n2 minus n1, which means the first node argument is the head of the vector. Example:
    ''' n2 (3,4,0) and n1 (1,1,0) give (2,3,0).
    ''' </summary>
    Public Function AssignVector(ByVal v As Vector3F, ByVal n2 As Node, ByVal n1 As Node) As Vector3F
        v.x = n2.x - n1.x
        v.y = n2.y - n1.y
        v.z = n2.z - n1.z
        Return v
    End Function

    ''' <summary>
    ''' Fills v from the two node positions through AssignToMidPoint. With the default bias of 0.5
    ''' the result is the midpoint.
    ''' </summary>
    Public Function AssignVectorToMidPoint(ByVal v As Vector3F, ByVal n1 As Node, ByVal n2 As Node, Optional ByVal bias As Single = 0.5) As Vector3F
        v.AssignToMidPoint(n1.GetAsVector3F, n2.GetAsVector3F, bias)
        Return v
    End Function

    ''' <summary>
    ''' ConvertDispToGlobal returns its result through three output values. Locals are used so that
    ''' the input components of v are read before v is overwritten with the global values.
    ''' </summary>
    Public Function ConvertVectorDispToGlobal(ByVal v As Vector3F, ByVal e As WallElement) As Vector3F
        Dim x, y, z As Single
        e.ConvertDispToGlobal(v.x, v.y, v.z, x, y, z)
        v.x = x
        v.y = y
        v.z = z
        Return v
    End Function

    ''' <summary>
    ''' Turns a missing intersection (Nothing) into a Nothing result instead of building a TDBPoint,
    ''' which lets IntersectionEx pass a failure on to its caller.
    ''' </summary>
    Public Function SafeTDBPoint(ByVal v As Vector2F) As TDBPoint
        If v Is Nothing Then Return Nothing
        Return New TDBPoint(v)
    End Function
#End Region

#Region "Name"

    ''' <summary>
    ''' Compares names case-insensitively, so "Wall" and "WALL" count as the same name.
    ''' </summary>
    Public Function IsNameUsed(ByVal s As String, ByVal collection As PastableFormatCollection) As Boolean
        Dim f As PastableFormat
        Dim s1 As String
        s1 = UCase(s)
        For Each f In collection
            If UCase(f.Name) = s1 Then Return True
        Next
        Return False
    End Function

    ''' <summary>
    ''' When s0 is taken, suffixes start at _2 and go up until a free name is found. Example: with
    ''' "Wall" and "Wall_2" taken, the result is "Wall_3". A free s0 is returned unchanged.
    ''' </summary>
    Public Function GetUniqueName(ByVal s0 As String, ByVal collection As PastableFormatCollection) As String
        Dim i As Integer = 1
        Dim s As String
        s = s0
        If IsNameUsed(s, collection) Then
            Do
                i = i + 1
                s = s0 & "_" & Trim(Str(i))
            Loop While IsNameUsed(s, collection)
            Return s
        End If
        Return s
    End Function

#End Region

    ''' <summary>
    ''' Uses only the plan coordinates of the nodes and asks UtilBase.CircularPointsPerm for a
    ''' reordering. When that returns Nothing, the original collection instance is returned.
    ''' Otherwise a new collection is built in the permuted order, and AddIfNotPresent keeps a node
    ''' from being added twice.
    ''' </summary>
    Public Function CircularNodes(ByVal nodes As NodeCollection) As NodeCollection
        Dim v As New Vector2FCollection
        For Each n As Node In nodes
            v.Add(New Vector2F(n.x, n.y, 0, False))
        Next
        Dim p As permutation_series = UtilBase.CircularPointsPerm(v)
        If p Is Nothing Then Return nodes

        Dim cn As New NodeCollection
        For i As Integer = 0 To nodes.Count - 1
            cn.AddIfNotPresent(nodes(p(i)), 1, False)
        Next
        Return cn
    End Function

    ''' <summary>
    ''' Goes over the left and right kinematics lists of every kinematics checker on every wall.
    ''' Each non-empty list adds 1 to ctOutOfPlane. The model keeps the SLD and SLV results of the
    ''' list entry with the smallest RSLD and the smallest RSLV found over all lists. Reset marks
    ''' the first non-empty list, which sets all four results. SLD and SLV are tracked separately,
    ''' so they can come from different walls. When no list has entries, only ctOutOfPlane is
    ''' changed, to 0.
    ''' </summary>
    Public Sub ProcessKinematics(ByVal model As Model)
        'qui aggiorno il dominio di annullamento del RSLD e il dominio di incipiente collasso
        Dim Reset As Boolean = True
        model.ctOutOfPlane = 0
        Dim rsld, rslv As Single
        For Each wall As Surface In model.Elements.Walls
            If (Not wall.KinematicsCheckers Is Nothing) AndAlso (wall.KinematicsCheckers.Count > 0) Then
                For Each kc As KinematicsChecker In wall.KinematicsCheckers
                    If Not kc.KinematicsLeft Is Nothing Then
                        If kc.KinematicsLeft.Count > 0 Then
                            model.ctOutOfPlane += 1
                            If (Reset = True) Then
                                ' MinRSLD and MinRSLV are indices into the list, so the entry at
                                ' MinRSLD provides RSLD and the SLD capacity, and the entry at
                                ' MinRSLV provides RSLV and the SLV capacity.
                                rsld = kc.KinematicsLeft(kc.KinematicsLeft.MinRSLD).RSLD
                                rslv = kc.KinematicsLeft(kc.KinematicsLeft.MinRSLV).GetRSLV(model)

                                model.agOutOfPlaneSLD = kc.KinematicsLeft(kc.KinematicsLeft.MinRSLD).aCapacitySLD / 980.7F
                                model.agOutOfPlaneSLV = kc.KinematicsLeft(kc.KinematicsLeft.MinRSLV).aCapacitySLU / 980.7F
                                ' The SLD demand is the capacity divided by RSLD. Example:
                                ' aCapacitySLD 196.14 gives 0.2 after dividing by 980.7, and an
                                ' RSLD of 0.8 then gives a demand of 0.25.
                                model.agOutOfPlaneSLD_demand = model.agOutOfPlaneSLD / kc.KinematicsLeft(kc.KinematicsLeft.MinRSLD).RSLD
                                model.agOutOfPlaneSLV_demand = agOutOfPlaneSLU_demand(model, kc, False)

                                Reset = False
                            Else
                                ' The comparisons are strict, so on equal values the list met
                                ' first keeps the result. RSLD and RSLV are compared independently
                                ' of each other.
                                If kc.KinematicsLeft(kc.KinematicsLeft.MinRSLD).RSLD < rsld Then
                                    rsld = kc.KinematicsLeft(kc.KinematicsLeft.MinRSLD).RSLD
                                    model.agOutOfPlaneSLD = kc.KinematicsLeft(kc.KinematicsLeft.MinRSLD).aCapacitySLD / 980.7F
                                    model.agOutOfPlaneSLD_demand = model.agOutOfPlaneSLD / kc.KinematicsLeft(kc.KinematicsLeft.MinRSLD).RSLD
                                End If
                                If kc.KinematicsLeft(kc.KinematicsLeft.MinRSLV).GetRSLV(model) < rslv Then
                                    rslv = kc.KinematicsLeft(kc.KinematicsLeft.MinRSLV).GetRSLV(model)
                                    model.agOutOfPlaneSLV = kc.KinematicsLeft(kc.KinematicsLeft.MinRSLV).aCapacitySLU / 980.7F
                                    model.agOutOfPlaneSLV_demand = agOutOfPlaneSLU_demand(model, kc, False)
                                End If
                            End If
                        End If
                    End If
                    If Not kc.KinematicsRight Is Nothing Then
                        If kc.KinematicsRight.Count > 0 Then
                            model.ctOutOfPlane += 1

                            If (Reset = True) Then
                                rsld = kc.KinematicsRight(kc.KinematicsRight.MinRSLD).RSLD
                                rslv = kc.KinematicsRight(kc.KinematicsRight.MinRSLV).GetRSLV(model)

                                model.agOutOfPlaneSLD = kc.KinematicsRight(kc.KinematicsRight.MinRSLD).aCapacitySLD / 980.7F
                                model.agOutOfPlaneSLV = kc.KinematicsRight(kc.KinematicsRight.MinRSLV).aCapacitySLU / 980.7F
                                model.agOutOfPlaneSLD_demand = model.agOutOfPlaneSLD / kc.KinematicsRight(kc.KinematicsRight.MinRSLD).RSLD
                                model.agOutOfPlaneSLV_demand = agOutOfPlaneSLU_demand(model, kc, True)

                                Reset = False
                            Else
                                If kc.KinematicsRight(kc.KinematicsRight.MinRSLD).RSLD < rsld Then
                                    rsld = kc.KinematicsRight(kc.KinematicsRight.MinRSLD).RSLD
                                    model.agOutOfPlaneSLD = kc.KinematicsRight(kc.KinematicsRight.MinRSLD).aCapacitySLD / 980.7F
                                    model.agOutOfPlaneSLD_demand = model.agOutOfPlaneSLD / kc.KinematicsRight(kc.KinematicsRight.MinRSLD).RSLD
                                End If
                                If kc.KinematicsRight(kc.KinematicsRight.MinRSLV).GetRSLV(model) < rslv Then
                                    rslv = kc.KinematicsRight(kc.KinematicsRight.MinRSLV).GetRSLV(model)
                                    model.agOutOfPlaneSLV = kc.KinematicsRight(kc.KinematicsRight.MinRSLV).aCapacitySLU / 980.7F
                                    model.agOutOfPlaneSLV_demand = agOutOfPlaneSLU_demand(model, kc, True)
                                End If
                            End If
                        End If
                    End If
                Next
            End If
        Next
    End Sub

    ''' <summary>
    ''' Returns the SLV demand of the entry at MinRSLV in the chosen list, divided by 980.7. A block
    ''' at Ground always uses aDemandSLU(0). Under the Linear strategy any other block uses the
    ''' larger of aDemandSLU(0) and (1). Under the other strategy it uses the aDemandSLU entry at
    ''' the position of the larger of dDemandSLU(0) and (1).
    ''' </summary>
    Private Function agOutOfPlaneSLU_demand(ByVal model As Model, ByVal kc As KinematicsChecker, ByVal right As Boolean) As Single
        Dim aget As Single = model.agOutOfPlaneSLV_demand

        Dim kinematic As Kin
        If right Then
            kinematic = kc.KinematicsRight(kc.KinematicsRight.MinRSLV)
        Else
            kinematic = kc.KinematicsLeft(kc.KinematicsLeft.MinRSLV)
        End If

        If (model.OutOfPlaneSLVStrategy = Model.OutOfPlaneSLVStrategyEnum.Linear) Then
            If kinematic.Collocation = kBlock.BlockCollocationEnum.Ground Then
                aget = kinematic.aDemandSLU(0) / 980.7F
            Else
                aget = UtilBase.Max(kinematic.aDemandSLU(0), kinematic.aDemandSLU(1)) / 980.7F
            End If

        Else 'qui utilizziamo il valore di rcc massimo
            If kinematic.Collocation = kBlock.BlockCollocationEnum.Ground Then
                aget = kinematic.aDemandSLU(0) / 980.7F
            Else
                ' IndexOf returns the first position holding the larger value. Example: dDemandSLU
                ' {1.2, 3.4} gives 1, so aDemandSLU(1) is used. Equal values give 0. A result
                ' below 0 is reset to 0.
                Dim i As Integer = System.Linq.Enumerable.ToList(kinematic.dDemandSLU).IndexOf(UtilBase.Max(kinematic.dDemandSLU(0), kinematic.dDemandSLU(1)))
                If i < 0 Then
                    i = 0
                End If
                aget = kinematic.aDemandSLU(i) / 980.7F
            End If
        End If

        Return aget
    End Function


End Module
