Imports lang3dm.Language
Imports ThemeManagementUI
Imports BaseLyr
Imports BaseLyr.UtilBase
Imports ThemeManagementUI.ShowMessage
Public Class TDBFloorLevel
    'pavimento 3D. Servono al TDBModel per modellare gli edifici.
    Inherits Object
    Public model As Model
    Public Level As Single
    Public Comment As String
    Public Seismic As Boolean
    Public Body As Body
    Public CompoundBodies As _
           New CompoundBodyCollection
    Public WindPressure As Single

    '*** Reference System ************************************************
    Public ReferenceLines As New TDBReferenceLineCollection
    Public WarnedForNoControlPoint As Boolean = False
    'ControlPoint serve a ridefinire in modo semplice nel modellatore le altezze
    'delle linee di riferimento.

    'Indica il nome del file BitMap da utilizzare per la visualizzazione del disegno
    'del livello
    Public BitmapFile As String = ""
    Public BitmapLoadFile As String
    Public BitmapSize As Size
    Public BitmapLoadSize As Size
    Public BitmapScaleFactor As Single
    Public BitmapLoadScaleFactor As Single
    Public meshDivide As Boolean


    'OPERATION TO SHOW LEVELS IN OPENGL VIEW
    Public oldLevel As TDBFloorLevel
    ''' <summary>
    ''' Matches by reference (Is), not by value.
    ''' </summary>
    Public Overloads Function ModelIndex() As Integer
        'restituisce l'indice all'interno di model.Levels di questo oggetto. 
        'Restituisce -1 in caso di errore.
        Dim i As Integer
        For i = 0 To model.Levels.Count - 1 Step 1
            If model.Levels.TDBFloorLevelCollection(i) Is Me Then
                Return i
            End If
        Next
        Return -1
    End Function

    ''' <summary>
    ''' Counts the seismic floors stored before this one, zero-based. Floors [seismic, non-seismic,
    ''' this] give 1. Returns -1 when this floor is not seismic or is not in model.Levels.
    ''' </summary>
    Public Function GetSeismicIndex() As Integer
        'restituisce l'indice sismico all'interno di model.Levels di questo oggetto. 
        'Restituisce -1 in caso di errore o se non sismico.

        If Not Seismic Then
            Return -1
        End If

        Dim i As Integer
        Dim seismicIdx As Integer
        For i = 0 To model.Levels.Count - 1 Step 1
            If model.Levels.TDBFloorLevelCollection(i) Is Me Then
                Return seismicIdx
            Else
                If model.Levels.TDBFloorLevelCollection(i).Seismic Then
                    seismicIdx += 1
                End If
            End If
        Next
        Return -1
    End Function

    Public Function LevelDown() As TDBFloorLevel
        Dim index As Integer
        index = Me.ModelIndex()
        ' An index of 0 or -1 (not found) both return Nothing.
        If index > 0 Then
            'ci sono altri piani di sotto
            Return model.Levels.TDBFloorLevelCollection(index - 1)
        End If
        Return Nothing
    End Function

    Public Function LevelUp() As TDBFloorLevel
        Dim index As Integer
        index = Me.ModelIndex()
        If index >= 0 AndAlso index < (model.Levels.Count - 1) Then
            'c'è un livello di sopra
            Return model.Levels.TDBFloorLevelCollection(index + 1)
        End If
        Return Nothing
    End Function

    ''' <summary>
    ''' The lowest floor's bottom is model.BaseLevel, so storey heights are measured from the base.
    ''' </summary>
    Public Function GetLevelDown() As Single
        Dim z As Single = 0
        If Me.LevelDown Is Nothing Then
            z = model.BaseLevel
        Else
            z = Me.LevelDown.Level
        End If
        Return z
    End Function

    Public Overrides Function ToString() As String
        Return GetFromDictionary("TDBFloorLevel", "TDBFloorLevel_Msg001") + " " +
               FormatStd(Me.Level) + " cm"
    End Function

    Public ReadOnly Property ShortName As String
        Get
            Dim levelIndex As Integer = ModelIndex()
            If levelIndex <= 0 Then
                Return Me.model.BaseLevel.ToString + " - " +
                       FormatStd(Me.Level) + " cm"
            Else
                Return FormatStd(Me.LevelDown.Level) + " - " +
                   FormatStd(Me.Level) + " cm"
            End If
        End Get
    End Property

    Public Sub New(ByVal m As Model, ByVal level_ As Single,
                   Optional ByVal comment_ As String = "",
                   Optional ByVal seismic_ As Boolean = True,
                   Optional ByVal meshDivide_ As Boolean = False)
        model = m
        Level = level_
        ' Floors are seismic unless the caller says otherwise.
        Seismic = seismic_
        Comment = comment_
        meshDivide = meshDivide_
        Me.Body = Nothing
    End Sub

    Public Show As Boolean = True
End Class

Public Class TDBFloorLevelCollection
    'collezione di TDBFloorLevel.
    Inherits CollectionBase
    Public HiddenLevels As Boolean
    ''' <summary>
    ''' In the demo edition a third floor is refused with a message. Add returns nothing, so the
    ''' caller cannot tell the floor was dropped.
    ''' </summary>
    Public Sub Add(ByVal TDBFloorLevel As TDBFloorLevel)
        If BaseMain.Demo Then
            If List.Count >= 2 Then
                ShowMessage.CustomBoxMsgs("TDBFloorLevelCollection_max2level", MsgBoxStyle.Exclamation, "3DMacro")
                Exit Sub
            End If
        End If
        List.Add(TDBFloorLevel)
    End Sub

    Public Sub Remove(ByVal index As Integer)
        ' An index out of range shows a message instead of throwing.
        If index > Count - 1 Or index < 0 Then
            ShowMessage.MessageBox(GetFromDictionary("TDBFloorLevelCollection", "TDBFloorLevelCollection_Msg001"), "3DMacro", MessageBoxButtons.OK)
        Else
            List.RemoveAt(index)
        End If
    End Sub

    Default Public ReadOnly Property Item(ByVal index As Integer) As TDBFloorLevel
        Get
            ' An index out of range returns Nothing instead of throwing. The setter below goes
            ' straight to List and does throw.
            Try
                Return CType(List.Item(index), TDBFloorLevel)
            Catch
                Return Nothing
            End Try
        End Get
    End Property

    Public Property TDBFloorLevelCollection(ByVal index As Integer) As TDBFloorLevel
        Get
            Return Me(index)
        End Get
        Set(ByVal Value As TDBFloorLevel)
            List.Item(index) = Value
        End Set
    End Property

    ''' <summary>
    ''' Scans assume floors are stored bottom to top by Level. Returns the first floor whose Level
    ''' is within 0.01 of q or above it. With floors at 300 and 600, q=300.005 gives 0, q=450 gives
    ''' 1, and q=700 also gives 1 because the fallback is the last index. An empty collection gives
    ''' -1.
    ''' </summary>
    Public Function FindLevel(ByVal q As Single, Optional ByVal onlySesimic As Boolean = False) As Integer
        'restituisce l'indice del piano corrispondente alla quota z.
        'Se non trovato, restituisce l'indice dell'ultimo livello.
        'se onlySesimic=True, verranno considerati solo piani sismici.

        Dim i As Integer
        If onlySesimic Then
            Dim level As Integer
            level = 0 'NB.: l'indice TERRA non è =0 ma =1 quando onlySesimic=True
            For i = 0 To List.Count - 1 Step 1
                ' The 0.01 tolerance keeps a q a hair above a floor's Level, from float rounding,
                ' on that floor instead of the next one up.
                If CType(List.Item(i), TDBFloorLevel).Seismic Then
                    level += 1
                    If (Math.Abs(CType(List.Item(i), TDBFloorLevel).Level - q) < 0.01) OrElse (List.Item(i).Level > q) Then
                        Return level
                    End If
                End If
            Next
        Else
            For i = 0 To List.Count - 1 Step 1
                If (Math.Abs(CType(List.Item(i), TDBFloorLevel).Level - q) < 0.01) OrElse (List.Item(i).Level > q) Then
                    Return i
                End If
            Next
        End If
        Return List.Count - 1
    End Function

    Public Function FindLevel_old(ByVal q As Single, Optional ByVal onlySesimic As Boolean = False) As Integer
        'OBSOLETE: use FindLevel instead. (test sign left for general meaning)
        'restituisce l'indice del piano corrispondente alla quota z.
        'Se non trovato, restituisce l'indice dell'ultimo livello.
        'se onlySesimic=True, verranno considerati solo piani sismici.

        Dim i As Integer
        If onlySesimic Then
            Dim level As Integer
            level = 0 'NB.: l'indice TERRA non è =0 ma =1 quando onlySesimic=True
            For i = 0 To List.Count - 1 Step 1
                ' Unlike FindLevel there is no tolerance, so a q a hair above a floor moves on to
                ' the next floor.
                If CType(List.Item(i), TDBFloorLevel).Seismic Then
                    level += 1
                    If List.Item(i).Level >= q Then
                        Return level
                    End If
                End If
            Next
        Else
            For i = 0 To List.Count - 1 Step 1
                If List.Item(i).Level >= q Then
                    Return i
                End If
            Next
        End If
        Return List.Count - 1
    End Function

    ''' <summary>
    ''' i is zero-based among seismic floors only. Returns Nothing when there are fewer than i+1
    ''' seismic floors.
    ''' </summary>
    Public Function Seismic(ByVal i As Integer) As TDBFloorLevel
        'restituisce l'i-esimo piano sismico
        Dim q, k As Integer
        k = 0
        For q = 0 To List.Count - 1 Step 1
            If Me(q).Seismic Then
                If k = i Then
                    Return Me(q)
                Else
                    k += 1
                End If
            End If
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' Relies on FindLevel, so -1 only comes from an empty collection. A q at or above the last
    ''' floor gives Nothing.
    ''' </summary>
    Public Function GoUpFrom(ByVal q As Single) As TDBFloorLevel
        'restituisce il livello superiore a quello che comprende la quote q
        'restituisce nothing se q si trova sull'ultimo livello o sotto al primo
        Dim i As Integer = FindLevel(q)
        If i = -1 Then
            Return Nothing
        ElseIf i = List.Count - 1 Then
            Return Nothing
        Else
            Return CType(List.Item(i + 1), TDBFloorLevel)
        End If
    End Function

    ''' <summary>
    ''' Gives Nothing for an empty collection or when q is at or below the first floor's Level,
    ''' which maps to index 0.
    ''' </summary>
    Public Function GoDownFrom(ByVal q As Single) As TDBFloorLevel
        'restituisce il livello inferiore a quello che comprende la quote q
        'restituisce nothing se q si trova sull'ultimo livello o sopra al primo
        Dim i As Integer = FindLevel(q)
        If i = -1 Then
            Return Nothing
        ElseIf i = 0 Then
            Return Nothing
        Else
            Return CType(List.Item(i - 1), TDBFloorLevel)
        End If
    End Function

    Public Function InsertBeforeAll(ByVal TDBFloorLevel As TDBFloorLevel) As Boolean
        Return InsertBefore(0, TDBFloorLevel)
    End Function

    ''' <summary>
    ''' Same demo cap as Add, but this reports the refusal by returning False.
    ''' </summary>
    Public Function InsertBefore(ByVal i As Integer, ByVal TDBFloorLevel As TDBFloorLevel) As Boolean
        If BaseMain.Demo Then
            If List.Count >= 2 Then
                ShowMessage.CustomBoxMsgs("TDBFloorLevelCollection_max2level", MsgBoxStyle.Exclamation, "3DMacro")
                Return False
            End If
        End If

        List.Insert(i, TDBFloorLevel)
        Return True
    End Function

    ''' <summary>
    ''' Floor i spans from the previous Level (or BaseLevel for i=0) up to its own Level plus 5. The
    ''' lower bound is inclusive. With base 0 and floors 300 and 600, z=303 gives 0, z=306 gives 1
    ''' and z=700 gives 2, which is Count, one past the last index.
    ''' </summary>
    Public Function FindZ(ByVal model As Model, ByVal z As Single) As Integer
        'Restituisce l'indice del piano dato la coordinata z assoluta.
        'Se non trovato, restituisce -1. Il piano base ha indice -1.

        Dim i As Integer
        Dim z_level As Single 'quota inferiore del piano in esame
        z_level = model.BaseLevel
        If z < z_level Then
            Return -1
        End If
        For i = 0 To List.Count - 1 Step 1
            If z >= z_level And z <= Me(i).Level + 5 Then 'offset di 5 per gestire imprecisioni nella modellazione
                Return i
            End If
            z_level = Me(i).Level
        Next
        Return List.Count
    End Function

    ''' <summary>
    ''' Same bands as FindZ, but the lower bound is exclusive, so z exactly at BaseLevel gives 0.
    ''' With base 0 and floors 300 and 650, z=320 gives 650-300=350.
    ''' </summary>
    Public Function StoreyH(ByVal model As Model, ByVal z As Single) As Single
        'restituisce l'altezza del piano che contiene la coordinata z data
        Dim i As Integer
        Dim prevz, currentz As Single
        prevz = model.BaseLevel
        If z < prevz Then Return 0
        For i = 0 To List.Count - 1
            currentz = Me(i).Level
            If z > prevz And z <= currentz + 5 Then Return currentz - prevz
            prevz = currentz
        Next
        Return 0
    End Function

    Public Function StoreyH(ByVal e As StructuralElement) As Single
        'restituisce l'altezza del piano che contiene l'elemento dato.
        Return StoreyH(e.model, e.GetLevel)
    End Function

    Public Function ToBeShowed(ByVal e As StructuralElement) As Boolean
        If Not HiddenLevels Then
            Return True
        End If

        Dim z As Single
        z = e.GetLevel
        Dim dz As Single = 5
        Dim zbase As Single
        zbase = e.model.BaseLevel
        ' Elements within dz of the base take floor 0's Show flag. Elements above every floor plus
        ' dz fall through and are always shown.
        If z <= zbase + dz Then Return Me.Item(0).Show

        Dim i As Integer
        Dim prevz, currentz As Single
        prevz = zbase
        For i = 0 To List.Count - 1
            currentz = Me(i).Level
            If z > prevz And z <= currentz + dz Then
                Return Me(i).Show
            End If
            prevz = currentz
        Next
        Return True
    End Function

    ''' <summary>
    ''' The element is placed by the mid-height of ZInf and ZSup. There is no base check, so a
    ''' mid-height at or below BaseLevel matches no floor and is shown.
    ''' </summary>
    Public Function ToBeShowed(ByVal model As Model,
                               ByVal tce As TraceCapElement) As Boolean
        If Not HiddenLevels Then
            Return True
        End If

        Dim z As Single
        z = 0.5 * (tce.ZInf + tce.ZSup)
        Dim i As Integer
        Dim prevz, currentz As Single
        prevz = model.BaseLevel
        For i = 0 To List.Count - 1
            currentz = Me(i).Level
            If z > prevz And z <= currentz + 5 Then
                Return Me(i).Show
            End If
            prevz = currentz
        Next
        Return True
    End Function

    ''' <summary>
    ''' Returns baselevel when the collection is empty or every floor lies below it.
    ''' </summary>
    Public Function GetMaxLevel(ByVal baselevel As Single) As Single
        Dim max As Single = baselevel
        For Each l As TDBFloorLevel In List
            If l.Level > max Then max = l.Level
        Next
        Return max
    End Function

    Public Function Contains(ByVal level As TDBFloorLevel) As Boolean
        If List.Contains(level) Then Return True Else Return False
    End Function

    Public Function IndexOf(ByVal level As TDBFloorLevel) As Integer
        Return List.IndexOf(level)
    End Function

End Class
