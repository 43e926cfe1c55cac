' Holds application-wide state as public module fields: startup, update and auto-save options, a
' bounded list of recently opened model paths, flags for suspending parts of the UI, and the
' default colors for element-status symbols. ReadSettings loads the persisted options from
' My.Settings and creates RecentModels, refilling it through AddToRecentModels so that the
' five-entry limit and case-insensitive de-duplication also apply to stored data. SaveSettings
' writes the same fields back, together with the current culture name.
' CreateElementStatusVDLibrary fills ElementStatusVD with a fixed, ordered set of vector symbols,
' each made of outlines and triangle-filled polygons. RecentModels keeps its oldest entry at index
' 0 and its newest at the end.
Imports System.Drawing
Imports BaseLyr

Public Module ApplicationSettings

    Public Const LblAnStepNoAnalysis As Integer = 1
    Public Const LblAnStepNotLoaded As Integer = 2

    Public QuitNoAsk As Boolean

    'identificativo per accedere alla lista dei casi-carico all'interno di uno step di analisi
    Public Const GravityLoadName As String = "Gravity"

    Public ShowWizardAtStartup As Boolean
    Public CheckUpdatesAtStartup As Boolean
    Public ShowUpdateInfoAtStartup As Boolean
    Public LastUpdateInfoShowed As Integer
    Public AutoBackup As Boolean
    Public AutoSave As Boolean
    Public AutoSaveInterval As Integer
    ''' <summary>
    ''' Stays Nothing until ReadSettings creates it. While it is Nothing, AddToRecentModels returns
    ''' without doing anything, RemoveFromRecentModels cannot run, and SaveSettings ends up in its
    ''' Catch block. Entries are ordered oldest first and newest last.
    ''' </summary>
    Public RecentModels As StringCollection

    ''' <summary>
    ''' Rebuilt from scratch by CreateElementStatusVDLibrary, which clears it first and then adds
    ''' twelve drawings. Each drawing's position, 0 to 11, is fixed by the order of the Add calls in
    ''' that method, so inserting or moving one shifts every later entry.
    ''' </summary>
    Public ElementStatusVD As New VectorialDrawingCollection
    Private UserInfo As New UserInfo
    Public IgnoreResults As Boolean

    Public SuspendTreeView1AfterSelectEvent As Boolean
    Public SuspendPropertyBoxUpdate As Boolean
    Public SuspendSelectionFeedbackToCombo1 As Boolean
    Public SuspendDrawing As Boolean


    ''' <summary>
    ''' Each status category has a fixed default color here, and no code in this module reassigns
    ''' any of them.
    ''' </summary>
    Public VDColorTraction As System.Drawing.Color = Color.Red
    Public VDColorCompression As System.Drawing.Color = Color.Yellow
    Public VDColorRupture As System.Drawing.Color = Color.Blue
    Public VDColorGeometricCrack As System.Drawing.Color = Color.DarkGoldenrod
    Public VDColorInactive As System.Drawing.Color = Color.Gray

    Public ElementStatusVDDimension As Single

    Public UIOrders As UIOrders
    ''' <summary>
    ''' Appends a path as the newest entry. Any entry that matches it case-insensitively is removed
    ''' first, and the oldest entry is dropped when the list is full. A path that is already present
    ''' therefore moves to the end instead of appearing twice.
    ''' </summary>
    Public Sub AddToRecentModels(s As String)
        ' This is the maximum number of entries the list holds after any call. Entries can only
        ' exceed it if code outside this method adds to RecentModels directly.
        Const RecentModelsMax As Integer = 5
        ' Before ReadSettings has run, calls are silently ignored, so nothing is added.
        If RecentModels Is Nothing Then Exit Sub

        'se già presente, rimozione precedente voce, prima
        For Each item As String In RecentModels
            ' The comparison is case-insensitive, so "C:\Models\a.3dm" and "c:\models\A.3DM" count
            ' as the same model. The existing entry, in its old casing, is removed and the new
            ' spelling is appended.
            If UCase(item) = UCase(s) Then
                RemoveFromRecentModels(s)
                ' The loop stops right after the removal, so it does not keep enumerating a
                ' collection it has just changed.
                Exit For
            End If
        Next

        ' The count is checked after any duplicate has been removed. Re-adding a path already in a
        ' full list takes it from 5 to 4 entries and back to 5, and the oldest entry survives.
        ' With [a,b,c,d,e], adding f removes a and gives [b,c,d,e,f].
        If RecentModels.Count >= RecentModelsMax Then
            'rimuovo primo nella collection (il più vecchio)
            RecentModels.RemoveAt(0)
            'aggiungo l'ultimo (il più recente)
            RecentModels.Add(s)
            Exit Sub
        End If
        ' This is reached when the list has fewer than five entries, and it simply appends the new
        ' path at the end.
        RecentModels.Add(s)
    End Sub

    ''' <summary>
    ''' Removes the first entry equal to s, ignoring case, and keeps the order of the remaining
    ''' entries. RecentModels must already have been created, because this method does not check it
    ''' for Nothing. A path that is not in the list leaves it unchanged.
    ''' </summary>
    Public Sub RemoveFromRecentModels(s As String)
        For i As Integer = 0 To RecentModels.Count - 1
            If UCase(RecentModels.StringCollection(i)) = UCase(s) Then
                RecentModels.RemoveAt(i)
                ' Only one match is removed. Duplicates cannot build up as long as entries are
                ' added only through AddToRecentModels.
                Exit For
            End If
        Next
    End Sub

    ''' <summary>
    ''' Builds every status symbol in a local coordinate frame, with most coordinates between -1 and
    ''' 1. Each symbol is assembled from Black outline polylines and filled polygons whose vertices
    ''' follow in groups of three, each group being one triangle. A finished symbol is appended to
    ''' ElementStatusVD, and the order of the appends decides each symbol's position.
    ''' </summary>
    Public Sub CreateElementStatusVDLibrary()
        Dim VD As VectorialDrawing
        Dim i As Integer

        ' Clearing first means repeated calls rebuild the twelve entries instead of appending a
        ' second set after the first.
        ElementStatusVD.Clear()

        'fissure---------------------------------
        Dim Color1 As New dxi.RGBAColor(0.0, 0.0, 0.0, 1.0)
        Dim Color2 As New dxi.RGBAColor(1.0, 0.0, 0.0, 1.0)
        'TRAZIONE "Lightning bolt"-------------
        VD = New VectorialDrawing
        ' The lightning-bolt outline has 12 distinct corners and closes by repeating its starting
        ' vertex (0,1,0). It spans x from -2 to 2 and y from -3 to 3.
        VD.AddPolyline(Color.Black)
        VD.AddVertex(0, 1, 0)
        VD.AddVertex(1, 3, 0)
        VD.AddVertex(2, 3, 0)
        VD.AddVertex(1, 0, 0)
        VD.AddVertex(2, -3, 0)
        VD.AddVertex(1, -3, 0)
        VD.AddVertex(0, -1, 0)
        VD.AddVertex(-1, -3, 0)
        VD.AddVertex(-2, -3, 0)
        VD.AddVertex(-1, 0, 0)
        VD.AddVertex(-2, 3, 0)
        VD.AddVertex(-1, 3, 0)
        VD.AddVertex(0, 1, 0)
        VD.Normalize(VectorialDrawing.NormalizationType.Max)
        VD.Scale(0.5)

        ' Six triangles fill part of the bolt with the traction material: two for the upper-right
        ' arm, two for the lower-left arm and two for the central diamond
        ' (0,1),(1,0),(0,-1),(-1,0).
        VD.AddPolygon(VectorialDrawing.DXMaterialColor.FillingTraction)
        VD.AddVertex(0, 1, 0)
        VD.AddVertex(1, 3, 0)
        VD.AddVertex(2, 3, 0)

        VD.AddVertex(2, 3, 0)
        VD.AddVertex(1, 0, 0)
        VD.AddVertex(0, 1, 0)

        VD.AddVertex(0, -1, 0)
        VD.AddVertex(-1, -3, 0)
        VD.AddVertex(-2, -3, 0)

        VD.AddVertex(-2, -3, 0)
        VD.AddVertex(-1, 0, 0)
        VD.AddVertex(0, -1, 0)

        VD.AddVertex(0, 1, 0)
        VD.AddVertex(1, 0, 0)
        VD.AddVertex(0, -1, 0)

        VD.AddVertex(0, -1, 0)
        VD.AddVertex(-1, 0, 0)
        VD.AddVertex(0, 1, 0)
        VD.Normalize(VectorialDrawing.NormalizationType.Max)
        VD.Scale(0.5)

        ' Four triangles fill the two remaining arms with the compression material: the
        ' lower-right arm through (2,-3) and the upper-left arm through (-2,3). Together with the
        ' traction triangles they cover the whole bolt.
        VD.AddPolygon(VectorialDrawing.DXMaterialColor.FillingCompression)
        VD.AddVertex(1, 0, 0)
        VD.AddVertex(2, -3, 0)
        VD.AddVertex(1, -3, 0)

        VD.AddVertex(1, -3, 0)
        VD.AddVertex(0, -1, 0)
        VD.AddVertex(1, 0, 0)

        VD.AddVertex(-1, 0, 0)
        VD.AddVertex(-2, 3, 0)
        VD.AddVertex(-1, 3, 0)

        VD.AddVertex(-1, 0, 0)
        VD.AddVertex(-1, 3, 0)
        VD.AddVertex(0, 1, 0)
        VD.Normalize(VectorialDrawing.NormalizationType.Max)
        VD.Scale(0.5)

        ' This traction bolt becomes entry 0.
        ElementStatusVD.Add(VD)

        'ROTTURA "Big box"---------------------
        VD = New VectorialDrawing
        ' There are two concentric square outlines, the outer one with corners at ±1 and the inner
        ' one at ±0.8, and the frame is filled between them.
        VD.AddPolyline(Color.Black)
        VD.AddVertex(-1, 1, 0)
        VD.AddVertex(1, 1, 0)
        VD.AddVertex(1, -1, 0)
        VD.AddVertex(-1, -1, 0)
        VD.AddVertex(-1, 1, 0)
        VD.Scale(0.5)

        VD.AddPolyline(Color.Black)
        VD.AddVertex(-0.8, 0.8, 0)
        VD.AddVertex(0.8, 0.8, 0)
        VD.AddVertex(0.8, -0.8, 0)
        VD.AddVertex(-0.8, -0.8, 0)
        VD.AddVertex(-0.8, 0.8, 0)
        VD.Scale(0.5)

        ' Eight triangles fill only the band between the two squares. Two cover the top strip (y
        ' from 0.8 to 1), two the bottom strip, and two each cover the right and left strips
        ' between y = -0.8 and 0.8. The inner square is left empty so the bolt drawn next shows
        ' through.
        VD.AddPolygon(VectorialDrawing.DXMaterialColor.FillingRupture)
        VD.AddVertex(-1, 1, 0)
        VD.AddVertex(1, 1, 0)
        VD.AddVertex(1, 0.8, 0)

        VD.AddVertex(1, 0.8, 0)
        VD.AddVertex(-1, 0.8, 0)
        VD.AddVertex(-1, 1, 0)

        VD.AddVertex(-1, -1, 0)
        VD.AddVertex(1, -1, 0)
        VD.AddVertex(1, -0.8, 0)

        VD.AddVertex(1, -0.8, 0)
        VD.AddVertex(-1, -0.8, 0)
        VD.AddVertex(-1, -1, 0)

        VD.AddVertex(1, 0.8, 0)
        VD.AddVertex(1, -0.8, 0)
        VD.AddVertex(0.8, -0.8, 0)

        VD.AddVertex(0.8, -0.8, 0)
        VD.AddVertex(0.8, 0.8, 0)
        VD.AddVertex(1, 0.8, 0)

        VD.AddVertex(-1, 0.8, 0)
        VD.AddVertex(-1, -0.8, 0)
        VD.AddVertex(-0.8, -0.8, 0)

        VD.AddVertex(-0.8, -0.8, 0)
        VD.AddVertex(-0.8, 0.8, 0)
        VD.AddVertex(-1, 0.8, 0)
        VD.Scale(0.5)

        ' The same bolt outline and traction/compression fills as entry 0 are drawn again, this
        ' time inside the frame.
        VD.AddPolyline(Color.Black)
        VD.AddVertex(0, 1, 0)
        VD.AddVertex(1, 3, 0)
        VD.AddVertex(2, 3, 0)
        VD.AddVertex(1, 0, 0)
        VD.AddVertex(2, -3, 0)
        VD.AddVertex(1, -3, 0)
        VD.AddVertex(0, -1, 0)
        VD.AddVertex(-1, -3, 0)
        VD.AddVertex(-2, -3, 0)
        VD.AddVertex(-1, 0, 0)
        VD.AddVertex(-2, 3, 0)
        VD.AddVertex(-1, 3, 0)
        VD.AddVertex(0, 1, 0)
        VD.Normalize(VectorialDrawing.NormalizationType.Max)
        VD.Scale(0.5)

        VD.AddPolygon(VectorialDrawing.DXMaterialColor.FillingTraction)
        VD.AddVertex(0, 1, 0)
        VD.AddVertex(1, 3, 0)
        VD.AddVertex(2, 3, 0)

        VD.AddVertex(2, 3, 0)
        VD.AddVertex(1, 0, 0)
        VD.AddVertex(0, 1, 0)

        VD.AddVertex(0, -1, 0)
        VD.AddVertex(-1, -3, 0)
        VD.AddVertex(-2, -3, 0)

        VD.AddVertex(-2, -3, 0)
        VD.AddVertex(-1, 0, 0)
        VD.AddVertex(0, -1, 0)

        VD.AddVertex(0, 1, 0)
        VD.AddVertex(1, 0, 0)
        VD.AddVertex(0, -1, 0)

        VD.AddVertex(0, -1, 0)
        VD.AddVertex(-1, 0, 0)
        VD.AddVertex(0, 1, 0)
        VD.Normalize(VectorialDrawing.NormalizationType.Max)
        VD.Scale(0.5)

        VD.AddPolygon(VectorialDrawing.DXMaterialColor.FillingCompression)
        VD.AddVertex(1, 0, 0)
        VD.AddVertex(2, -3, 0)
        VD.AddVertex(1, -3, 0)

        VD.AddVertex(1, -3, 0)
        VD.AddVertex(0, -1, 0)
        VD.AddVertex(1, 0, 0)

        VD.AddVertex(-1, 0, 0)
        VD.AddVertex(-2, 3, 0)
        VD.AddVertex(-1, 3, 0)

        VD.AddVertex(-1, 0, 0)
        VD.AddVertex(-1, 3, 0)
        VD.AddVertex(0, 1, 0)
        VD.Normalize(VectorialDrawing.NormalizationType.Max)
        VD.Scale(0.5)

        VD.Normalize(VectorialDrawing.NormalizationType.Max)
        VD.Scale(0.5)
        ' The frame with its bolt becomes entry 1.
        ElementStatusVD.Add(VD)

        'Crack a V orizzontali------------------
        VD = New VectorialDrawing
        ' Three thin horizontal strips are drawn, each running the full width from x = -1 to 1 and
        ' each 0.025 high: y from 0.05 to 0.075, 0.10 to 0.125 and 0.15 to 0.175. Each strip gets
        ' an outline and two traction triangles.
        VD.AddPolyline(Color.Black)
        VD.AddVertex(-1, 5 * 0.01, 0)
        VD.AddVertex(1, 5 * 0.01, 0)
        VD.AddVertex(1, 7.5 * 0.01, 0)
        VD.AddVertex(-1, 7.5 * 0.01, 0)
        VD.AddVertex(-1, 5 * 0.01, 0)

        VD.AddPolygon(VectorialDrawing.DXMaterialColor.FillingTraction)
        VD.AddVertex(-1, 5 * 0.01, 0)
        VD.AddVertex(1, 5 * 0.01, 0)
        VD.AddVertex(1, 7.5 * 0.01, 0)

        VD.AddVertex(1, 7.5 * 0.01, 0)
        VD.AddVertex(-1, 7.5 * 0.01, 0)
        VD.AddVertex(-1, 5 * 0.01, 0)

        VD.AddPolyline(Color.Black)
        VD.AddVertex(-1, 10 * 0.01, 0)
        VD.AddVertex(1, 10 * 0.01, 0)
        VD.AddVertex(1, 12.5 * 0.01, 0)
        VD.AddVertex(-1, 12.5 * 0.01, 0)
        VD.AddVertex(-1, 10 * 0.01, 0)

        VD.AddPolygon(VectorialDrawing.DXMaterialColor.FillingTraction)
        VD.AddVertex(-1, 10 * 0.01, 0)
        VD.AddVertex(1, 10 * 0.01, 0)
        VD.AddVertex(1, 12.5 * 0.01, 0)

        VD.AddVertex(1, 12.5 * 0.01, 0)
        VD.AddVertex(-1, 12.5 * 0.01, 0)
        VD.AddVertex(-1, 10 * 0.01, 0)

        VD.AddPolyline(Color.Black)
        VD.AddVertex(-1, 15 * 0.01, 0)
        VD.AddVertex(1, 15 * 0.01, 0)
        VD.AddVertex(1, 17.5 * 0.01, 0)
        VD.AddVertex(-1, 17.5 * 0.01, 0)
        VD.AddVertex(-1, 15 * 0.01, 0)

        VD.AddPolygon(VectorialDrawing.DXMaterialColor.FillingTraction)
        VD.AddVertex(-1, 15 * 0.01, 0)
        VD.AddVertex(1, 15 * 0.01, 0)
        VD.AddVertex(1, 17.5 * 0.01, 0)

        VD.AddVertex(1, 17.5 * 0.01, 0)
        VD.AddVertex(-1, 17.5 * 0.01, 0)
        VD.AddVertex(-1, 15 * 0.01, 0)

        ' The three strips become entry 2.
        ElementStatusVD.Add(VD)

        'Crack a V obliquo (up)------------------
        VD = New VectorialDrawing
        ' Entries 3 to 6 each hold a single segment from (-1,-1) to (1,1), with no fill, so all
        ' four have the same geometry.
        VD.AddPolyline(Color.Black)
        VD.AddVertex(-1, -1, 0)
        VD.AddVertex(1, 1, 0)
        ElementStatusVD.Add(VD)

        'Crack a V obliquo (down)------------------
        VD = New VectorialDrawing
        VD.AddPolyline(Color.Black)
        VD.AddVertex(-1, -1, 0)
        VD.AddVertex(1, 1, 0)
        ElementStatusVD.Add(VD)

        'crack from inside
        VD = New VectorialDrawing
        VD.AddPolyline(Color.Black)
        VD.AddVertex(-1, -1, 0)
        VD.AddVertex(1, 1, 0)
        ElementStatusVD.Add(VD)

        'crak from edge
        VD = New VectorialDrawing
        VD.AddPolyline(Color.Black)
        VD.AddVertex(-1, -1, 0)
        VD.AddVertex(1, 1, 0)
        ElementStatusVD.Add(VD)

        'Crack a pettine
        VD = New VectorialDrawing
        ' The comb is a row of 11 vertical teeth between y = 0.05 and 0.175, each with an outline
        ' and two compression triangles. The centre tooth spans x from -0.05 to 0.05, and the
        ' others start every 0.2 from ±0.15.
        VD.AddPolyline(Color.Black)
        VD.AddVertex(-0.05, 5 * 0.01, 0)
        VD.AddVertex(-0.05, 17.5 * 0.01, 0)
        VD.AddVertex(0.05, 17.5 * 0.01, 0)
        VD.AddVertex(0.05, 5 * 0.01, 0)
        VD.AddVertex(-0.05, 5 * 0.01, 0)

        VD.AddPolygon(VectorialDrawing.DXMaterialColor.FillingCompression)
        VD.AddVertex(-0.05, 5 * 0.01, 0)
        VD.AddVertex(-0.05, 17.5 * 0.01, 0)
        VD.AddVertex(0.05, 17.5 * 0.01, 0)

        VD.AddVertex(0.05, 17.5 * 0.01, 0)
        VD.AddVertex(0.05, 5 * 0.01, 0)
        VD.AddVertex(-0.05, 5 * 0.01, 0)

        VD.AddPolyline(Color.Black)
        VD.AddVertex(15 * 0.01, 5 * 0.01, 0)
        VD.AddVertex(15 * 0.01, 17.5 * 0.01, 0)
        VD.AddVertex(25 * 0.01, 17.5 * 0.01, 0)
        VD.AddVertex(25 * 0.01, 5 * 0.01, 0)
        VD.AddVertex(15 * 0.01, 5 * 0.01, 0)

        VD.AddPolygon(VectorialDrawing.DXMaterialColor.FillingCompression)
        VD.AddVertex(15 * 0.01, 5 * 0.01, 0)
        VD.AddVertex(15 * 0.01, 17.5 * 0.01, 0)
        VD.AddVertex(25 * 0.01, 17.5 * 0.01, 0)

        VD.AddVertex(25 * 0.01, 17.5 * 0.01, 0)
        VD.AddVertex(25 * 0.01, 5 * 0.01, 0)
        VD.AddVertex(15 * 0.01, 5 * 0.01, 0)

        VD.AddPolyline(Color.Black)
        VD.AddVertex(35 * 0.01, 5 * 0.01, 0)
        VD.AddVertex(35 * 0.01, 17.5 * 0.01, 0)
        VD.AddVertex(45 * 0.01, 17.5 * 0.01, 0)
        VD.AddVertex(45 * 0.01, 5 * 0.01, 0)
        VD.AddVertex(35 * 0.01, 5 * 0.01, 0)

        VD.AddPolygon(VectorialDrawing.DXMaterialColor.FillingCompression)
        VD.AddVertex(35 * 0.01, 5 * 0.01, 0)
        VD.AddVertex(35 * 0.01, 17.5 * 0.01, 0)
        VD.AddVertex(45 * 0.01, 17.5 * 0.01, 0)

        VD.AddVertex(45 * 0.01, 17.5 * 0.01, 0)
        VD.AddVertex(45 * 0.01, 5 * 0.01, 0)
        VD.AddVertex(35 * 0.01, 5 * 0.01, 0)

        VD.AddPolyline(Color.Black)
        VD.AddVertex(55 * 0.01, 5 * 0.01, 0)
        VD.AddVertex(55 * 0.01, 17.5 * 0.01, 0)
        VD.AddVertex(65 * 0.01, 17.5 * 0.01, 0)
        VD.AddVertex(65 * 0.01, 5 * 0.01, 0)
        VD.AddVertex(55 * 0.01, 5 * 0.01, 0)

        VD.AddPolygon(VectorialDrawing.DXMaterialColor.FillingCompression)
        VD.AddVertex(55 * 0.01, 5 * 0.01, 0)
        VD.AddVertex(55 * 0.01, 17.5 * 0.01, 0)
        VD.AddVertex(65 * 0.01, 17.5 * 0.01, 0)

        VD.AddVertex(65 * 0.01, 17.5 * 0.01, 0)
        VD.AddVertex(65 * 0.01, 5 * 0.01, 0)
        VD.AddVertex(55 * 0.01, 5 * 0.01, 0)

        VD.AddPolyline(Color.Black)
        VD.AddVertex(75 * 0.01, 5 * 0.01, 0)
        VD.AddVertex(75 * 0.01, 17.5 * 0.01, 0)
        VD.AddVertex(85 * 0.01, 17.5 * 0.01, 0)
        VD.AddVertex(85 * 0.01, 5 * 0.01, 0)
        VD.AddVertex(75 * 0.01, 5 * 0.01, 0)

        VD.AddPolygon(VectorialDrawing.DXMaterialColor.FillingCompression)
        VD.AddVertex(75 * 0.01, 5 * 0.01, 0)
        VD.AddVertex(75 * 0.01, 17.5 * 0.01, 0)
        VD.AddVertex(85 * 0.01, 17.5 * 0.01, 0)

        VD.AddVertex(85 * 0.01, 17.5 * 0.01, 0)
        VD.AddVertex(85 * 0.01, 5 * 0.01, 0)
        VD.AddVertex(75 * 0.01, 5 * 0.01, 0)

        VD.AddPolyline(Color.Black)
        ' The outermost teeth, from 0.95 to 1.00 and from -0.95 to -1.00, are 0.05 wide instead of
        ' 0.1, so the comb stops exactly at x = ±1.
        VD.AddVertex(95 * 0.01, 5 * 0.01, 0)
        VD.AddVertex(95 * 0.01, 17.5 * 0.01, 0)
        VD.AddVertex(100 * 0.01, 17.5 * 0.01, 0)
        VD.AddVertex(100 * 0.01, 5 * 0.01, 0)
        VD.AddVertex(95 * 0.01, 5 * 0.01, 0)

        VD.AddPolygon(VectorialDrawing.DXMaterialColor.FillingCompression)
        VD.AddVertex(95 * 0.01, 5 * 0.01, 0)
        VD.AddVertex(95 * 0.01, 17.5 * 0.01, 0)
        VD.AddVertex(100 * 0.01, 17.5 * 0.01, 0)

        VD.AddVertex(100 * 0.01, 17.5 * 0.01, 0)
        VD.AddVertex(100 * 0.01, 5 * 0.01, 0)
        VD.AddVertex(95 * 0.01, 5 * 0.01, 0)

        VD.AddPolyline(Color.Black)
        VD.AddVertex(-15 * 0.01, 5 * 0.01, 0)
        VD.AddVertex(-15 * 0.01, 17.5 * 0.01, 0)
        VD.AddVertex(-25 * 0.01, 17.5 * 0.01, 0)
        VD.AddVertex(-25 * 0.01, 5 * 0.01, 0)
        VD.AddVertex(-15 * 0.01, 5 * 0.01, 0)

        VD.AddPolygon(VectorialDrawing.DXMaterialColor.FillingCompression)
        VD.AddVertex(-15 * 0.01, 5 * 0.01, 0)
        VD.AddVertex(-15 * 0.01, 17.5 * 0.01, 0)
        VD.AddVertex(-25 * 0.01, 17.5 * 0.01, 0)

        VD.AddVertex(-25 * 0.01, 17.5 * 0.01, 0)
        VD.AddVertex(-25 * 0.01, 5 * 0.01, 0)
        VD.AddVertex(-15 * 0.01, 5 * 0.01, 0)

        VD.AddPolyline(Color.Black)
        VD.AddVertex(-35 * 0.01, 5 * 0.01, 0)
        VD.AddVertex(-35 * 0.01, 17.5 * 0.01, 0)
        VD.AddVertex(-45 * 0.01, 17.5 * 0.01, 0)
        VD.AddVertex(-45 * 0.01, 5 * 0.01, 0)
        VD.AddVertex(-35 * 0.01, 5 * 0.01, 0)

        VD.AddPolygon(VectorialDrawing.DXMaterialColor.FillingCompression)
        VD.AddVertex(-35 * 0.01, 5 * 0.01, 0)
        VD.AddVertex(-35 * 0.01, 17.5 * 0.01, 0)
        VD.AddVertex(-45 * 0.01, 17.5 * 0.01, 0)

        VD.AddVertex(-45 * 0.01, 17.5 * 0.01, 0)
        VD.AddVertex(-45 * 0.01, 5 * 0.01, 0)
        VD.AddVertex(-35 * 0.01, 5 * 0.01, 0)

        VD.AddPolyline(Color.Black)
        VD.AddVertex(-55 * 0.01, 5 * 0.01, 0)
        VD.AddVertex(-55 * 0.01, 17.5 * 0.01, 0)
        VD.AddVertex(-65 * 0.01, 17.5 * 0.01, 0)
        VD.AddVertex(-65 * 0.01, 5 * 0.01, 0)
        VD.AddVertex(-55 * 0.01, 5 * 0.01, 0)

        VD.AddPolygon(VectorialDrawing.DXMaterialColor.FillingCompression)
        VD.AddVertex(-55 * 0.01, 5 * 0.01, 0)
        VD.AddVertex(-55 * 0.01, 17.5 * 0.01, 0)
        VD.AddVertex(-65 * 0.01, 17.5 * 0.01, 0)

        VD.AddVertex(-65 * 0.01, 17.5 * 0.01, 0)
        VD.AddVertex(-65 * 0.01, 5 * 0.01, 0)
        VD.AddVertex(-55 * 0.01, 5 * 0.01, 0)

        VD.AddPolyline(Color.Black)
        VD.AddVertex(-75 * 0.01, 5 * 0.01, 0)
        VD.AddVertex(-75 * 0.01, 17.5 * 0.01, 0)
        VD.AddVertex(-85 * 0.01, 17.5 * 0.01, 0)
        VD.AddVertex(-85 * 0.01, 5 * 0.01, 0)
        VD.AddVertex(-75 * 0.01, 5 * 0.01, 0)

        VD.AddPolygon(VectorialDrawing.DXMaterialColor.FillingCompression)
        VD.AddVertex(-75 * 0.01, 5 * 0.01, 0)
        VD.AddVertex(-75 * 0.01, 17.5 * 0.01, 0)
        VD.AddVertex(-85 * 0.01, 17.5 * 0.01, 0)

        VD.AddVertex(-85 * 0.01, 17.5 * 0.01, 0)
        VD.AddVertex(-85 * 0.01, 5 * 0.01, 0)
        VD.AddVertex(-75 * 0.01, 5 * 0.01, 0)

        VD.AddPolyline(Color.Black)
        VD.AddVertex(-95 * 0.01, 5 * 0.01, 0)
        VD.AddVertex(-95 * 0.01, 17.5 * 0.01, 0)
        VD.AddVertex(-100 * 0.01, 17.5 * 0.01, 0)
        VD.AddVertex(-100 * 0.01, 5 * 0.01, 0)
        VD.AddVertex(-95 * 0.01, 5 * 0.01, 0)

        VD.AddPolygon(VectorialDrawing.DXMaterialColor.FillingCompression)
        VD.AddVertex(-95 * 0.01, 5 * 0.01, 0)
        VD.AddVertex(-95 * 0.01, 17.5 * 0.01, 0)
        VD.AddVertex(-100 * 0.01, 17.5 * 0.01, 0)

        VD.AddVertex(-100 * 0.01, 17.5 * 0.01, 0)
        VD.AddVertex(-100 * 0.01, 5 * 0.01, 0)
        VD.AddVertex(-95 * 0.01, 5 * 0.01, 0)

        ' The comb becomes entry 7.
        ElementStatusVD.Add(VD)

        'crack inclinato

        VD = New VectorialDrawing
        VD.AddPolyline(Color.Black)
        ' The outline runs from (-0.818,0.818) down one jagged edge to (0.8171,-0.8171), then back
        ' up the other edge and closes on the starting vertex. This gives a thin diagonal sliver
        ' from the upper left to the lower right.
        VD.AddVertex(-0.818, 0.818, 0)
        VD.AddVertex(-0.7364, 0.7794, 0)
        VD.AddVertex(-0.6089, 0.6884, 0)
        VD.AddVertex(-0.5506, 0.5974, 0)
        VD.AddVertex(-0.4741, 0.5282, 0)
        VD.AddVertex(-0.3757, 0.4117, 0)
        VD.AddVertex(-0.2482, 0.3135, 0)
        VD.AddVertex(-0.1535, 0.2006, 0)
        VD.AddVertex(-0.0624, 0.1424, 0)
        VD.AddVertex(0.0032, 0.0332, 0)
        VD.AddVertex(0.1234, -0.0542, 0)
        VD.AddVertex(0.2218, -0.1852, 0)
        VD.AddVertex(0.3602, -0.298, 0)
        VD.AddVertex(0.4076, -0.3708, 0)
        VD.AddVertex(0.5169, -0.4654, 0)
        VD.AddVertex(0.6116, -0.5746, 0)
        VD.AddVertex(0.7173, -0.6656, 0)
        VD.AddVertex(0.8171, -0.8171, 0)
        VD.AddVertex(0.6226, -0.6584, 0)
        VD.AddVertex(0.5388, -0.5637, 0)
        VD.AddVertex(0.4477, -0.4982, 0)
        VD.AddVertex(0.3712, -0.4036, 0)
        VD.AddVertex(0.2546, -0.3017, 0)
        VD.AddVertex(0.1453, -0.1706, 0)
        VD.AddVertex(0.0324, -0.0905, 0)
        VD.AddVertex(-0.1134, 0.0769, 0)
        VD.AddVertex(-0.2445, 0.1861, 0)
        VD.AddVertex(-0.3101, 0.288, 0)
        VD.AddVertex(-0.434, 0.3826, 0)
        VD.AddVertex(-0.5032, 0.4736, 0)
        VD.AddVertex(-0.6089, 0.5573, 0)
        VD.AddVertex(-0.6817, 0.6338, 0)
        VD.AddVertex(-0.818, 0.818, 0)
        ' The triangles zig-zag between vertices of the two jagged edges and fill the sliver with
        ' the geometric-crack material. Each triangle uses only vertices that also appear in the
        ' outline.
        VD.AddPolygon(VectorialDrawing.DXMaterialColor.FillingGeometricCrack)
        VD.AddVertex(0.5169, -0.4654, 0) '10
        VD.AddVertex(0.5388, -0.5637, 0)
        VD.AddVertex(0.6116, -0.5746, 0)

        VD.AddVertex(0.5169, -0.4654, 0) '16
        VD.AddVertex(0.4477, -0.4982, 0)
        VD.AddVertex(0.5388, -0.5637, 0)

        VD.AddVertex(0.4076, -0.3708, 0) '14
        VD.AddVertex(0.4477, -0.4982, 0)
        VD.AddVertex(0.5169, -0.4654, 0)

        VD.AddVertex(0.4076, -0.3708, 0) '14
        VD.AddVertex(0.3712, -0.4036, 0)
        VD.AddVertex(0.4477, -0.4982, 0)

        VD.AddVertex(0.3602, -0.298, 0) '12
        VD.AddVertex(0.3712, -0.4036, 0)
        VD.AddVertex(0.4076, -0.3708, 0)

        VD.AddVertex(0.3602, -0.298, 0) '12
        VD.AddVertex(0.2546, -0.3017, 0)
        VD.AddVertex(0.3712, -0.4036, 0)

        VD.AddVertex(0.2218, -0.1852, 0) '11
        VD.AddVertex(0.2546, -0.3017, 0)
        VD.AddVertex(0.3602, -0.298, 0)

        VD.AddVertex(0.2218, -0.1852, 0) '11
        VD.AddVertex(0.1453, -0.1706, 0)
        VD.AddVertex(0.2546, -0.3017, 0)

        VD.AddVertex(0.1234, -0.0542, 0) '10
        VD.AddVertex(0.1453, -0.1706, 0)
        VD.AddVertex(0.2218, -0.1852, 0)

        VD.AddVertex(0.1234, -0.0542, 0) '10
        VD.AddVertex(0.0324, -0.0905, 0)
        VD.AddVertex(0.1453, -0.1706, 0)

        VD.AddVertex(0.0032, 0.0332, 0) '9
        VD.AddVertex(0.0324, -0.0905, 0)
        VD.AddVertex(0.1234, -0.0542, 0)

        VD.AddVertex(0.0032, 0.0332, 0) '9
        VD.AddVertex(-0.1134, 0.0769, 0)
        VD.AddVertex(0.0324, -0.0905, 0)

        VD.AddVertex(-0.0624, 0.1424, 0) '8
        VD.AddVertex(-0.1134, 0.0769, 0)
        VD.AddVertex(0.0032, 0.0332, 0)

        VD.AddVertex(-0.1535, 0.2006, 0) '7
        VD.AddVertex(-0.0624, 0.1424, 0)
        VD.AddVertex(-0.1134, 0.0769, 0)

        VD.AddVertex(-0.1535, 0.2006, 0) '7
        VD.AddVertex(-0.2445, 0.1861, 0)
        VD.AddVertex(-0.1134, 0.0769, 0)

        VD.AddVertex(-0.2482, 0.3135, 0) '6
        VD.AddVertex(-0.2445, 0.1861, 0)
        VD.AddVertex(-0.1535, 0.2006, 0)

        VD.AddVertex(-0.2482, 0.3135, 0) '6
        VD.AddVertex(-0.3101, 0.288, 0)
        VD.AddVertex(-0.2445, 0.1861, 0)

        VD.AddVertex(-0.3757, 0.4117, 0) '5
        VD.AddVertex(-0.3101, 0.288, 0)
        VD.AddVertex(-0.2482, 0.3135, 0)

        VD.AddVertex(-0.3757, 0.4117, 0) '5
        VD.AddVertex(-0.434, 0.3826, 0)
        VD.AddVertex(-0.3101, 0.288, 0)

        VD.AddVertex(-0.3757, 0.4117, 0) '5
        VD.AddVertex(-0.5032, 0.4736, 0)
        VD.AddVertex(-0.434, 0.3826, 0)

        VD.AddVertex(-0.4741, 0.5282, 0) '4
        VD.AddVertex(-0.5032, 0.4736, 0)
        VD.AddVertex(-0.3757, 0.4117, 0)

        VD.AddVertex(-0.4741, 0.5282, 0) '4
        VD.AddVertex(-0.6089, 0.5573, 0)
        VD.AddVertex(-0.5032, 0.4736, 0)

        VD.AddVertex(-0.5506, 0.5974, 0) '4
        VD.AddVertex(-0.6089, 0.5573, 0)
        VD.AddVertex(-0.4741, 0.5282, 0)

        VD.AddVertex(-0.5506, 0.5974, 0) '4
        VD.AddVertex(-0.6817, 0.6338, 0)
        VD.AddVertex(-0.6089, 0.5573, 0)

        VD.AddVertex(-0.6089, 0.6884, 0) '3
        VD.AddVertex(-0.6817, 0.6338, 0)
        VD.AddVertex(-0.5506, 0.5974, 0)

        VD.AddVertex(-0.6817, 0.6338, 0) '2
        VD.AddVertex(-0.6817, 0.6338, 0)
        VD.AddVertex(-0.6089, 0.6884, 0)

        VD.AddVertex(-0.7364, 0.7794, 0)
        VD.AddVertex(-0.6089, 0.6884, 0)
        VD.AddVertex(-0.6817, 0.6338, 0)

        VD.AddVertex(-0.818, 0.818, 0)
        VD.AddVertex(-0.7364, 0.7794, 0)
        VD.AddVertex(-0.6817, 0.6338, 0)

        VD.AddVertex(0.7173, -0.6656, 0)
        VD.AddVertex(0.6226, -0.6584, 0)
        VD.AddVertex(0.8171, -0.8171, 0)

        VD.AddVertex(0.6116, -0.5746, 0)
        VD.AddVertex(0.6226, -0.6584, 0)
        VD.AddVertex(0.7173, -0.6656, 0)

        VD.AddVertex(0.6116, -0.5746, 0)
        VD.AddVertex(0.5388, -0.5637, 0)
        VD.AddVertex(0.6226, -0.6584, 0)
        ' The inclined crack becomes entry 8.
        ElementStatusVD.Add(VD)

        '------------------------------------------------------------------------------------------------

        'crepe?
        VD = New VectorialDrawing
        'primo gradino
        For i = 0 To 16 Step 1
            VD.AddPolyline(Color.Black)
            VD.AddVertex(-0.9272 + 0.12 * i, 0.175, 0)
            VD.AddVertex(-0.9025 + 0.12 * i, 0.0914, 0)
            VD.AddVertex(-0.8626 + 0.12 * i, 0.0000, 0)
            VD.AddVertex(-0.9272 + 0.12 * i, 0.175, 0) '2
            VD.AddVertex(-0.9473 + 0.12 * i, 0.1134, 0)
            VD.AddVertex(-0.9425 + 0.12 * i, 0.0605, 0)
            VD.AddVertex(-0.9684 + 0.12 * i, 0.0000, 0)
        Next

        ' For each of the same 17 offsets, four triangles fill the shape drawn by the first loop.
        ' They use the same coordinate expressions, so the fill and the outline stay aligned
        ' whenever one of them is edited.
        For i = 0 To 16 Step 1
            VD.AddPolygon(VectorialDrawing.DXMaterialColor.FillingGeometricCrack)
            VD.AddVertex(-0.8626 + 0.12 * i, 0, 0)
            VD.AddVertex(-0.9425 + 0.12 * i, 0.0605, 0)
            VD.AddVertex(-0.9684 + 0.12 * i, 0, 0)

            VD.AddVertex(-0.9025 + 0.12 * i, 0.0914, 0) '2
            VD.AddVertex(-0.9425 + 0.12 * i, 0.0605, 0)
            VD.AddVertex(-0.8626 + 0.12 * i, 0, 0)

            VD.AddVertex(-0.9025 + 0.12 * i, 0.0914, 0) '2
            VD.AddVertex(-0.9473 + 0.12 * i, 0.1134, 0)
            VD.AddVertex(-0.9425 + 0.12 * i, 0.0605, 0)

            VD.AddVertex(-0.9272 + 0.12 * i, 0.175, 0) '2
            VD.AddVertex(-0.9473 + 0.12 * i, 0.1134, 0)
            VD.AddVertex(-0.9025 + 0.12 * i, 0.0914, 0)
        Next
        ' All 17 repetitions together become entry 9.
        ElementStatusVD.Add(VD)

        ' This is built as a separate drawing, with its fill triangles added before its outline.
        ' No Normalize or Scale is applied to it, so its x extent stays from -0.9433 to 1.0567.
        Dim VGSx1 As New VectorialDrawing
        VGSx1.AddPolygon(VectorialDrawing.DXMaterialColor.FillingGeometricCrack)
        VGSx1.AddVertex(+0.8912, +0.1151, +0)
        VGSx1.AddVertex(+0.8948, 0.0681, 0)
        VGSx1.AddVertex(1.0567, 0.0875, 0)

        VGSx1.AddVertex(+0.7064, +0.1006, +0)
        VGSx1.AddVertex(+0.8948, 0.0681, 0)
        VGSx1.AddVertex(+0.8912, +0.1151, +0)

        VGSx1.AddVertex(+0.7064, +0.1006, +0)
        VGSx1.AddVertex(0.6194, 0.0753, 0)
        VGSx1.AddVertex(+0.8948, 0.0681, 0)

        VGSx1.AddVertex(+0.4818, +0.1115, +0)
        VGSx1.AddVertex(0.6194, 0.0753, 0)
        VGSx1.AddVertex(+0.7064, +0.1006, +0)

        VGSx1.AddVertex(+0.4818, +0.1115, +0)
        VGSx1.AddVertex(0.4455, 0.0681, 0)
        VGSx1.AddVertex(0.6194, 0.0753, 0)

        VGSx1.AddVertex(+0.4818, +0.1115, +0)
        VGSx1.AddVertex(+0.2607, 0.0717, +0) '5
        VGSx1.AddVertex(0.4455, 0.0681, 0)

        VGSx1.AddVertex(+0.181, +0.097, +0)
        VGSx1.AddVertex(+0.2607, 0.0717, +0) '5
        VGSx1.AddVertex(+0.4818, +0.1115, +0)

        VGSx1.AddVertex(+0.181, +0.097, +0)
        VGSx1.AddVertex(+0.0578, 0.0608, +0)
        VGSx1.AddVertex(+0.2607, 0.0717, +0)

        VGSx1.AddVertex(+0.181, +0.097, +0)
        VGSx1.AddVertex(-0.0581, 0.0717, +0)
        VGSx1.AddVertex(+0.0578, 0.0608, +0)

        VGSx1.AddVertex(-0.0394, +0.1109, +0)
        VGSx1.AddVertex(-0.0581, 0.0717, +0)
        VGSx1.AddVertex(+0.181, +0.097, +0)

        VGSx1.AddVertex(-0.0394, +0.1109, +0)
        VGSx1.AddVertex(-0.261, 0.0572, +0)
        VGSx1.AddVertex(-0.0581, 0.0717, +0)

        VGSx1.AddVertex(-0.3907, +0.1063, +0) '3.1
        VGSx1.AddVertex(-0.261, 0.0572, +0)
        VGSx1.AddVertex(-0.0394, +0.1109, +0)

        VGSx1.AddVertex(-0.3907, +0.1063, +0) '3.1
        VGSx1.AddVertex(-0.4422, 0.0681, +0)
        VGSx1.AddVertex(-0.261, 0.0572, +0)

        VGSx1.AddVertex(-0.3907, +0.1063, +0) '3.1
        VGSx1.AddVertex(-0.6523, +0.0608, +0)
        VGSx1.AddVertex(-0.4422, 0.0681, +0)

        VGSx1.AddVertex(-0.6989, +0.1063, +0)
        VGSx1.AddVertex(-0.6523, +0.0608, +0)
        VGSx1.AddVertex(-0.3907, +0.1063, +0)

        VGSx1.AddVertex(-0.9433, 0.0875, +0)
        VGSx1.AddVertex(-0.6989, +0.1063, +0)
        VGSx1.AddVertex(-0.6523, +0.0608, +0)
        ' The outline follows the upper edge from left to right, turns at (1.0567,0.0875), and
        ' comes back along the lower edge to its start. The fill triangles above alternate between
        ' these two edges.
        VGSx1.AddPolyline(Color.Black)

        VGSx1.AddVertex(-0.9433, 0.0875, +0)
        VGSx1.AddVertex(-0.6989, +0.1063, +0)
        VGSx1.AddVertex(-0.3907, +0.1063, +0)
        VGSx1.AddVertex(-0.0394, +0.1109, +0)
        VGSx1.AddVertex(+0.181, +0.097, +0)
        VGSx1.AddVertex(+0.4818, +0.1115, +0)
        VGSx1.AddVertex(+0.7064, +0.1006, +0)
        VGSx1.AddVertex(+0.8912, +0.1151, +0)
        VGSx1.AddVertex(1.0567, 0.0875, 0)
        VGSx1.AddVertex(+0.8948, 0.0681, 0)
        VGSx1.AddVertex(0.6194, 0.0753, 0)
        VGSx1.AddVertex(0.4455, 0.0681, 0)
        VGSx1.AddVertex(+0.2607, 0.0717, +0) '5
        VGSx1.AddVertex(+0.0578, 0.0608, +0)
        VGSx1.AddVertex(-0.0581, 0.0717, +0)
        VGSx1.AddVertex(-0.261, 0.0572, +0)
        VGSx1.AddVertex(-0.4422, 0.0681, +0)
        VGSx1.AddVertex(-0.6523, +0.0608, +0)
        VGSx1.AddVertex(-0.8008, 0.0717, +0)
        VGSx1.AddVertex(-0.9433, 0.0875, +0)
        VGSx1.AddVertex(-0.9433, 0.0875, +0)
        VGSx1.AddVertex(-0.9433, 0.0875, +0)
        ' This band becomes entry 10.
        ElementStatusVD.Add(VGSx1)


        '-----------------------------------------------------------------------------------------------
        VD = New VectorialDrawing
        ' The geometry is the same as the traction bolt in entry 0, but both fills use the
        ' inactive material, so the symbol appears in a single fill color.
        VD.AddPolyline(Color.Black)
        VD.AddVertex(0, 1, 0)
        VD.AddVertex(1, 3, 0)
        VD.AddVertex(2, 3, 0)
        VD.AddVertex(1, 0, 0)
        VD.AddVertex(2, -3, 0)
        VD.AddVertex(1, -3, 0)
        VD.AddVertex(0, -1, 0)
        VD.AddVertex(-1, -3, 0)
        VD.AddVertex(-2, -3, 0)
        VD.AddVertex(-1, 0, 0)
        VD.AddVertex(-2, 3, 0)
        VD.AddVertex(-1, 3, 0)
        VD.AddVertex(0, 1, 0)
        VD.Normalize(VectorialDrawing.NormalizationType.Max)
        VD.Scale(0.5)

        VD.AddPolygon(VectorialDrawing.DXMaterialColor.FillingInactive)
        VD.AddVertex(0, 1, 0)
        VD.AddVertex(1, 3, 0)
        VD.AddVertex(2, 3, 0)

        VD.AddVertex(2, 3, 0)
        VD.AddVertex(1, 0, 0)
        VD.AddVertex(0, 1, 0)

        VD.AddVertex(0, -1, 0)
        VD.AddVertex(-1, -3, 0)
        VD.AddVertex(-2, -3, 0)

        VD.AddVertex(-2, -3, 0)
        VD.AddVertex(-1, 0, 0)
        VD.AddVertex(0, -1, 0)

        VD.AddVertex(0, 1, 0)
        VD.AddVertex(1, 0, 0)
        VD.AddVertex(0, -1, 0)

        VD.AddVertex(0, -1, 0)
        VD.AddVertex(-1, 0, 0)
        VD.AddVertex(0, 1, 0)
        VD.Normalize(VectorialDrawing.NormalizationType.Max)
        VD.Scale(0.5)

        VD.AddPolygon(VectorialDrawing.DXMaterialColor.FillingInactive)
        VD.AddVertex(1, 0, 0)
        VD.AddVertex(2, -3, 0)
        VD.AddVertex(1, -3, 0)

        VD.AddVertex(1, -3, 0)
        VD.AddVertex(0, -1, 0)
        VD.AddVertex(1, 0, 0)

        VD.AddVertex(-1, 0, 0)
        VD.AddVertex(-2, 3, 0)
        VD.AddVertex(-1, 3, 0)

        VD.AddVertex(-1, 0, 0)
        VD.AddVertex(-1, 3, 0)
        VD.AddVertex(0, 1, 0)
        VD.Normalize(VectorialDrawing.NormalizationType.Max)
        VD.Scale(0.5)

        ' The inactive bolt becomes entry 11, the last one.
        ElementStatusVD.Add(VD)

    End Sub

    ''' <summary>
    ''' Copies the module fields and the current culture name into My.Settings and persists them.
    ''' Any exception is logged at Criticals level and not rethrown, so callers are never told that
    ''' saving failed.
    ''' </summary>
    Public Sub SaveSettings()
        Try
            ' The culture name stored here is what ReadSettings later returns as the preferred
            ' language.
            My.Settings.PreferredLanguage = System.Windows.Forms.Application.CurrentCulture.Name
            My.Settings.CheckUpdatesAtStartup = CheckUpdatesAtStartup
            My.Settings.ShowWizardAtStartup = ShowWizardAtStartup
            My.Settings.ShowUpdateInfoAtStartup = ShowUpdateInfoAtStartup
            My.Settings.LastUpdateInfoShowed = LastUpdateInfoShowed
            My.Settings.AutoBackup = AutoBackup
            My.Settings.AutoSave = AutoSave
            My.Settings.AutoSaveInterval = AutoSaveInterval

            ' A fresh collection replaces the stored one, so entries removed from RecentModels
            ' disappear from the settings as well. Empty strings are skipped, so [ "a.3dm", "" ]
            ' is saved as [ "a.3dm" ]. The oldest-first order is kept.
            My.Settings.RecentFiles = New System.Collections.Specialized.StringCollection
            For Each recentFile As String In RecentModels
                If recentFile <> "" Then
                    My.Settings.RecentFiles.Add(recentFile)
                End If
            Next

            ' This is reached only if nothing above threw. If RecentModels is Nothing, the loop
            ' fails first and none of the assignments above are persisted.
            My.Settings.Save()
        Catch ex As Exception
            Logger.Log(ex.ToString, DebugLevel.Criticals, False)
        End Try
    End Sub

    ''' <summary>
    ''' Loads the options into the module fields, recreates RecentModels and returns the preferred
    ''' language name. It returns "it" when no language is stored or when loading throws. It has to
    ''' run before AddToRecentModels can have any effect.
    ''' </summary>
    Public Function ReadSettings() As String
        Dim strLanguage As String
        Try
            strLanguage = My.Settings.PreferredLanguage
            ' An empty or missing stored language falls back to "it".
            If String.IsNullOrEmpty(strLanguage) Then strLanguage = "it"

            CheckUpdatesAtStartup = My.Settings.CheckUpdatesAtStartup
            ShowWizardAtStartup = My.Settings.ShowWizardAtStartup
            ShowUpdateInfoAtStartup = My.Settings.ShowUpdateInfoAtStartup
            LastUpdateInfoShowed = My.Settings.LastUpdateInfoShowed
            AutoBackup = My.Settings.AutoBackup
            AutoSave = My.Settings.AutoSave
            AutoSaveInterval = My.Settings.AutoSaveInterval

            ' The list is rebuilt through AddToRecentModels, so stored data is limited to five
            ' entries and de-duplicated ignoring case. For example, seven stored paths leave only
            ' the last five, and stored "A" then "a" leave a single "a" at the later position.
            ' Empty entries are skipped.
            RecentModels = New StringCollection()
            If My.Settings.RecentFiles IsNot Nothing Then
                For Each recentFile As String In My.Settings.RecentFiles
                    If recentFile <> "" Then
                        AddToRecentModels(recentFile)
                    End If
                Next
            End If

            ' The culture name is returned, not applied, so the caller has to set the UI culture
            ' itself.
            Return strLanguage

        Catch ex As Exception
            ' After an exception, any fields assigned before the failure keep their new values,
            ' and RecentModels may be left partly filled. The error is logged and the default "it"
            ' is returned.
            Logger.Log(ex.ToString, DebugLevel.Criticals, False)
            Return "it"
        End Try
    End Function

End Module
