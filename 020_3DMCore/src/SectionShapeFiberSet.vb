' Base for a set of reinforcement fibers in a section. It keeps parallel per-group arrays of
' counts, widths and areas, their total, and the FiberCollection, and it draws the fibers.
' SetFibers stores the groups and empties the collection. Subclasses override RefreshFibers to lay
' out the fibers and TransformPoints to fill the two TransformedPoints. CopyFrom builds its own
' arrays and fibers from the source.
Imports System.Drawing

Public Class SectionShapeFiberSet
    Public Description As String
    Public nGroups As Integer
    Public GrandTotal As Integer
    ''' <summary>
    ''' Number, Larg and A are parallel arrays indexed by group and sized to nGroups after SetFibers
    ''' or CopyFrom. GrandTotal is the sum of Number.
    ''' </summary>
    Public Number(0) As Integer
    ''' <summary>
    ''' Larg is Integer, so the Single widths given to SetFibers are rounded on assignment.
    ''' </summary>
    Public Larg(0) As Integer
    Public A(0) As Single
    Public Fibers As FiberCollection
    Public TransformedPoints(1) As PointF
    Public mark As Boolean
    Public index As Integer
    Public Enum SetTypeEnum
        base = -1
        Line = 0
        Circular = 1
    End Enum
    Public Open As Boolean                 '! se è a true l'area della barra è contenuta nell'area del materiale
    Public DataFiber(8) As Object  '! vettore di dati da tastiera inseriti dall'utente
    Public epsilon_fu As Single    '! deformazione ultima del ferro (senza fs>ft per Eurocodici)
    Public IsVertical As Boolean

    '''<summary>Costruttore</summary>
    Public Sub New(ByVal descr As String, Optional ByVal Isvert As Boolean = False)
        ' DataFiber entries other than 1, 2, 3 and 8 stay Nothing. Fibers stays Nothing until
        ' SetFibers, RefreshFibers or CopyFrom creates it.
        Description = descr
        nGroups = 0
        Open = True
        DataFiber(1) = 0
        DataFiber(2) = 1
        DataFiber(3) = 1
        DataFiber(8) = 10
        IsVertical = Isvert
    End Sub

    Public Sub New(ByVal PF As SectionShapeFiberSet)
        CopyFrom(PF)
    End Sub

    Public Overridable Sub SetFibers(ByVal ct As Integer, ByVal n() As Integer, ByVal Ls() As Single, ByVal Af() As Single)
        nGroups = ct
        GrandTotal = 0
        ' ReDim discards the previous group data. The new FiberCollection is left empty for a
        ' subclass's RefreshFibers to fill.
        ReDim Number(ct - 1)
        ReDim Larg(ct - 1)
        ReDim A(ct - 1)
        '! I) leggo numero, larghezze e aree
        For i As Integer = 0 To ct - 1
            Number(i) = n(i)
            Larg(i) = Ls(i)
            A(i) = Af(i)
            GrandTotal += n(i)
        Next
        '! II) genero le fibre
        Fibers = New FiberCollection
    End Sub

    Public Overridable Sub RefreshFibers()
        Fibers = New FiberCollection
    End Sub

    Public Sub RemoveRebars()
        nGroups = 0
        GrandTotal = 0
        ' The group arrays keep their old contents; only the counts and the fibers are reset.
        If Fibers IsNot Nothing Then Fibers.Clear()
    End Sub

    Public Sub Draw(ByVal gr As Graphics, ByVal brush As SolidBrush)
        Dim i As Integer
        If Fibers IsNot Nothing Then
            i = 0
            ' A copy of the brush is used, so the caller's brush is not recoloured. A black brush
            ' draws all fibers black; any other colour alternates Blue for odd-numbered fibers and
            ' DarkBlue for even ones.
            Dim brush1 As New SolidBrush(brush.Color)
            For Each ff As Fiber In Fibers
                i += 1
                If i Mod 2 <> 0 And brush1.Color <> Color.Black Then
                    brush1.Color = Color.Blue
                Else
                    If brush1.Color <> Color.Black Then brush1.Color = Color.DarkBlue
                End If
                If IsVertical = False Then
                    ff.DrawFiberOriz(gr, brush1)
                Else
                    ff.DrawFiberVert(gr, brush1)
                End If
            Next
            brush1.Dispose()
        End If
    End Sub

    Public Overridable Sub DrawLine(ByVal gr As Graphics, ByVal pen As Pen)

    End Sub

    '''<summary>Descrizione in linguaggio naturale</summary>
    Public Overrides Function ToString() As String

    End Function

    Public Function ToHTML(Optional ByVal rtf As Boolean = False) As String

    End Function

    '''<summary>Effettua la copia dei valori di un oggetto SectionShapeFiberSet in un altro (copia profonda)</summary>
    Public Sub CopyFrom(ByVal PF As SectionShapeFiberSet)
        Dim i As Integer

        Description = PF.Description
        Open = PF.Open
        nGroups = PF.nGroups   '! I) leggo numero, larghezze e aree
        GrandTotal = PF.GrandTotal
        ' Arrays are resized to the source's group count before copying, and each fiber is
        ' duplicated with New Fiber rather than shared.
        ReDim Number(nGroups - 1)
        ReDim Larg(nGroups - 1)
        ReDim A(nGroups - 1)
        For i = 0 To nGroups - 1
            Number(i) = PF.Number(i)
            Larg(i) = PF.Larg(i)
            A(i) = PF.A(i)
        Next
        Fibers = New FiberCollection   '! II) genero le fibre
        If PF.Fibers IsNot Nothing Then
            For Each Fi As Fiber In PF.Fibers
                Fibers.Add(New Fiber(Fi))
            Next
        End If

        ' Only DataFiber entries 0 to 6 are copied; entries 7 and 8 keep this object's values.
        For i = 0 To 6
            DataFiber(i) = PF.DataFiber(i)
        Next
        epsilon_fu = PF.epsilon_fu
        IsVertical = PF.IsVertical
    End Sub

    Public Function GetArea() As Single

    End Function

    Public Function GetMinDiameter() As Single

    End Function

    Public Function GetMaxDiameter() As Single

    End Function

    Public Overridable Function GetSetType() As SetTypeEnum
        Return SetTypeEnum.base
    End Function

    Public Overridable Sub TransformPoints(gr As Graphics)
        'set me in the children
    End Sub

    Public Overridable Function GetMeanPosition() As Single
        'set me in the children
        Return 0
    End Function

    Public Overridable Function GetMeanPositionDirX() As Single
        'set me in the children
        Return 0
    End Function

End Class
