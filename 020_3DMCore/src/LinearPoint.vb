''' <summary>
''' A point on the line from Node(0) to Node(1), placed at the fraction Distance along it. With
''' Node(1) set to Nothing the point is Node(0) itself and Distance is ignored.
''' </summary>
Public Class LinearPoint

    Dim model As Model

    Dim Node(1) As Node
    Dim Distance As Single

#Region "Serialize"

    'Definizione dei numeri dei byte-files e dei text-files per una corretta serializzazione
    Private Const BFILE_NODE0 As Byte = 1
    Private Const BFILE_NODE1 As Byte = 2
    Private Const BFILE_DISTANCE As Byte = 3

    Private Const TFILE_NODE0 As String = "NODE0"
    Private Const TFILE_NODE1 As String = "NODE1"
    Private Const TFILE_DISTANCE As String = "DISTANCE"

#End Region

    ''' <summary>
    ''' Leaves both nodes unset; inSerialize fills them when the point is read back from a file.
    ''' </summary>
    Public Sub New(ByVal m As Model)
        model = m
    End Sub

    Public Sub New(ByVal n0 As Node, ByVal n1 As Node, ByVal d As Single)
        model = n0.model
        Sett(n0, n1, d)
    End Sub

    Public Sub New(ByVal n0 As Node)
        model = n0.model
        Sett(n0)
    End Sub

    ''' <summary>
    ''' Distance is a fraction of the segment, not a length: 0 is Node(0) and 1 is Node(1).
    ''' </summary>
    Public Sub Sett(ByVal n0 As Node, ByVal n1 As Node, ByVal d As Single)
        Node(0) = n0
        Node(1) = n1
        Distance = d
    End Sub

    Public Sub Sett(ByVal n0 As Node)
        Node(0) = n0
        Node(1) = Nothing
        Distance = 0
    End Sub

    Public Sub GetCoords(ByRef x As Single, ByRef y As Single, ByRef z As Single)

        If Node(1) Is Nothing Then
            x = Node(0).x
            y = Node(0).y
            z = Node(0).z
        Else
            ' Linear interpolation between the two nodes. For example, x0 = 0, x1 = 10 and
            ' Distance = 0.25 give x = 2.5.
            x = Node(0).x * (1 - Distance) + Node(1).x * Distance
            y = Node(0).y * (1 - Distance) + Node(1).y * Distance
            z = Node(0).z * (1 - Distance) + Node(1).z * Distance
        End If

    End Sub

    Public Function GetAsVector3F() As BaseLyr.Vector3F
        Dim x, y, z As Single
        GetCoords(x, y, z)
        GetAsVector3F = New BaseLyr.Vector3F(x, y, z)
    End Function

    Public Function ElementName() As String
        If Node(1) Is Nothing Then
            ElementName = Node(0).ElementName()
        Else
            ElementName = lang3dm.Language.GetFromDictionary("LinearPoint", "LinearPoint_Msg002") + Node(0).ElementName() + lang3dm.Language.GetFromDictionary("LinearPoint", "LinearPoint_Msg003") + Node(1).ElementName() + lang3dm.Language.GetFromDictionary("LinearPoint", "LinearPoint_Msg004") + BaseLyr.UtilBase.FormatStd(Distance) + lang3dm.Language.GetFromDictionary("LinearPoint", "LinearPoint_Msg005") + Node(0).ElementName()
        End If
    End Function

    'Determina il peso che il punto ha sul nodo n, dipendente dalla distanza lineare e dai due nodi della linea che lo generano
    Public Function GetCoefficient(ByVal n As Node) As Single
        ' The two weights always add up to 1. For example, Distance = 0.25 puts 0.75 on Node(0)
        ' and 0.25 on Node(1); any other node gets 0.
        If n Is Node(0) Then
            GetCoefficient = 1 - Distance
        ElseIf n Is Node(1) Then
            GetCoefficient = Distance
        Else
            GetCoefficient = 0
        End If
    End Function

    Public Function GetCoefficient(ByVal i As Integer) As Single
        GetCoefficient = GetCoefficient(Node(i))
    End Function

    Public Function GetNode(ByVal i As Integer) As Node
        GetNode = Node(i)
    End Function

    ''' <summary>
    ''' True only if the element holds Node(0) and also holds Node(1) when Node(1) is set.
    ''' </summary>
    Public Function IsInElement(ByVal el As WallElement) As Boolean
        If el.HasNode(Node(0)) Then
            If Node(1) Is Nothing Then
                Return True
            ElseIf el.HasNode(Node(1)) Then
                Return True
            End If
        End If
        Return False
    End Function

    'Determina se un punto lineare e' localizzato tra n0 e n1
    Public Function IsBetween(ByVal n0 As Node, ByVal n1 As Node) As Boolean
        Dim np As Node
        'Nel caso in cui il punto lineare sia in realta' riconducibile ad un nodo
        'non va fatto il segmento di collegamento
        If Node(0) Is Nothing Then
            If Node(1) Is n0 Then Return True
            If Node(1) Is n1 Then Return True
        End If
        If Node(1) Is Nothing Then
            If Node(0) Is n0 Then Return True
            If Node(0) Is n1 Then Return True
        End If
        'Controlla il caso in cui il punto lineare coincida con uno degli estremi:
        'Il punto lineare non deve essere un estremo!
        If Node(0) Is n0 And Node(1) Is n1 Then Return True
        If Node(0) Is n1 And Node(1) Is n0 Then Return True
        'Nel caso in cui il punto lineare sia riconducibile ad un nodo
        'il punto lineare si ricerca con il nodo n0
        If Distance = 0 Then np = Node(0)
        If Distance = 1 Then np = Node(1)
        If np Is n0 Then Return True
        If np Is n1 Then Return True

        'Caso generale (non riconducibile ad un nodo)
        'Il punto lineare puo' quindi apparire in altri elementi rispetto a
        'quello individuato come superficie
        Return False

    End Function

    ''' <summary>
    ''' Needs Node(0) to be set. Nodes are stored by ModelIndex, so the node collection must have
    ''' the same indices when the file is read back.
    ''' </summary>
    Public Sub Serialize(ByVal nfile As System.IO.FileStream)

        'Viene aperta una parentesi graffa nel file
        BaseLyr.FileUtilities.BDataFileBracketAdd(nfile)

        'Inserimento dei dati del nodo 0
        BaseLyr.FileUtilities.BinaryWrite(nfile, BFILE_NODE0, Node(0).ModelIndex)

        'Inserimento dei dati del nodo 1
        If Node(1) Is Nothing Then
            ' -1 marks a point made from a single node; inSerialize turns any negative index back
            ' into Nothing.
            BaseLyr.FileUtilities.BinaryWrite(nfile, BFILE_NODE1, -1)
        Else
            BaseLyr.FileUtilities.BinaryWrite(nfile, BFILE_NODE1, Node(1).ModelIndex)
        End If

        'Inserimento dei dati della distanza
        BaseLyr.FileUtilities.BinaryWrite(nfile, BFILE_DISTANCE, Distance)

        'Viene chiusa la parentesi graffa nel file
        BaseLyr.FileUtilities.BDataFileBracketClose(nfile)

    End Sub

    Public Sub inSerialize(ByVal nfile As System.IO.FileStream)

        Dim file_code As Byte
        Dim num As Integer

        'Controllo sull'apertura della parentesi graffa
        BaseLyr.FileUtilities.BFileCheckAdd(nfile)

        file_code = BaseLyr.BinRead.GetCode(nfile)
        ' Code 253 closes the bracket. Fields may arrive in any order, a field that is missing
        ' keeps its current value, and an unknown code raises error 200.
        While file_code <> BaseLyr.FileUtilities.BDATAFILE_BRACKET_CLOSE

            Select Case file_code

                Case BFILE_NODE0

                    num = BaseLyr.BinRead.GetInteger(nfile)
                    ' The index is the ModelIndex written by Serialize, so nodes must be loaded
                    ' before linear points.
                    Node(0) = model.Elements.Nodes.NodeCollection(num)

                Case BFILE_NODE1

                    num = BaseLyr.BinRead.GetInteger(nfile)
                    If num < 0 Then
                        Node(1) = Nothing
                    Else
                        Node(1) = model.Elements.Nodes.NodeCollection(num)
                    End If

                Case BFILE_DISTANCE

                    Distance = BaseLyr.BinRead.GetSingle(nfile)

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
    ''' Snaps to an end node when the fraction is within 0.2 of it. For example, 0.15 gives Node(0),
    ''' 0.9 gives Node(1) and 0.5 gives Nothing. A single-node point always returns Node(0).
    ''' </summary>
    Function IsCloseToNode() As Node
        Const toll As Single = 0.2
        If Node(1) Is Nothing Then Return Node(0)
        If Distance < toll Then Return Node(0)
        If Math.Abs(1 - Distance) < toll Then Return Node(1)
        IsCloseToNode = Nothing
    End Function

End Class
