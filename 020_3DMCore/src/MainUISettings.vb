' Holds the program's interface preferences and runtime suspend flags, saves part of them to
' My.Settings and loads them back, and builds the set of small vector drawings kept in
' ElementStatusVD. ReadSettings fills the preference fields and rebuilds RecentModels by passing
' each stored path through AddToRecentModels, so the five-entry limit and case-insensitive
' de-duplication also apply to lists read from settings. SaveSettings writes the same fields back,
' plus ground, sky, add-on and region values taken from the Model it is given. RecentModels stays
' Nothing until ReadSettings runs; AddToRecentModels tolerates that and RemoveFromRecentModels
' does not. CreateElementStatusVDLibrary clears and refills ElementStatusVD, and the order of its
' Add calls sets each drawing's position there.
Imports BaseLyr
Public Class MainUISettings
    'costanti per load names
    Public Const LblAnStepNoAnalysis As Integer = 1
    Public Const LblAnStepNotLoaded As Integer = 2
    ''' <summary>
    ''' These colors are shared and writable rather than constant, so a change made through the
    ''' class or any instance is seen everywhere at once. None of them is written to or read from
    ''' My.Settings.
    ''' </summary>
    Public Shared VDColorTraction As Color = Color.Red
    Public Shared VDColorCompression As Color = Color.Yellow
    Public Shared VDColorRupture As Color = Color.Blue
    Public Shared VDColorGeometricCrack As Color = Color.DarkGoldenrod
    Public Shared VDColorInactive As Color = Color.Gray
    'costanti per definizione carichi gravitazionali
    Public Const GravityLoadName As String = "Gravity"
    Public QuitNoAsk As Boolean         ' Se settata, non chiede la conferma di aver perso i dati se si chiude il programma
    Public ShowWizardAtStartup As Boolean ' Mostra il wizard all'avvio del programma
    Public CheckUpdatesAtStartup As Boolean ' Cerca disponibilita' update all'avvio
    Public ShowUpdateInfoAtStartup As Boolean 'Mostra informazioni generali sulle nuove versioni e gli update
    Public LastUpdateInfoShowed As Integer 'Task dell'ultimo update di cui sono state mostrate informazioni generali
    Public AutoBackup As Boolean        ' Il programma effettua automaticamente un backup del modello corrente a intervalli regolari
    Public AutoSave As Boolean          ' Il programma effettua automaticamente il salvataggio i un modello fisso
    Public AutoSaveInterval As Integer  ' Intervallo di tempo (in secondi) per il salvataggio o backup automatico
    Public ApplyCustomTheme As Boolean  ' Tema personalizzato usato per i controlli nella interfaccia utente
    Public ShowCheckScreenDpi As Boolean
    ''' <summary>
    ''' Nothing until ReadSettings assigns a new collection. Through AddToRecentModels it holds at
    ''' most five paths, the oldest at index 0 and the most recent at the end, and SaveSettings
    ''' writes them out in that same order.
    ''' </summary>
    Public RecentModels As StringCollection 'Elenco degli ultimi modelli recenti(NO!modelli aperti!!)
    Public IgnoreResults As Boolean     ' Setta se vengono cancellati o meno i load cases e le analisi dal modello,
    Public SuspendTreeView1AfterSelectEvent As Boolean 'in alcuni eventi serve a disattivare l'aggiornamento della "View" (in UIEntityDrawingSba)
    Public SuspendPropertyBoxUpdate As Boolean
    Public SuspendSelectionFeedbackToCombo1 As Boolean 'Serve a disabilitare la feedback event handler della combo1: end update(in UIEntityDrawingSba E MainUIElementEditor1)
    Public SuspendDrawing As Boolean  'Serve a disattivare tutto il diegno del modello
    ''' <summary>
    ''' Created empty with the object and filled only by CreateElementStatusVDLibrary, which clears
    ''' it first; each drawing's position here follows the order in which that method adds it.
    ''' </summary>
    Public ElementStatusVD As New VectorialDrawingCollection 'Contiene i diversi status degli elementi (attivo e inattivo ecc....), elementi carico di trazione ecc...
    Public ElementStatusVDDimension As Single 'dimensione desiderata di tutti gli elementi dello stato (espressa in dimensioni dell'oggetto-nessuna metrica di riferimento) 
    'questo numero è il rapporto tra dimensione dell'oggetto stato e il lato dell'entityicon.
    Public SaveFormatReport As Integer = 0 'Formato del report generato: 0=RichTextBox,1=HTML referenziato CSS,2=RTF ecc...
    ''' <summary>
    ''' Built once, in the constructor, from the timer, warning list view and warning limit the
    ''' caller passes in.
    ''' </summary>
    Public UIOrders As UIOrders
    Private UserInfo As New UserInfo
    ''' <summary>
    ''' Passes all three arguments straight to UIOrders and loads nothing else: the preference
    ''' fields keep their type defaults and RecentModels stays Nothing until ReadSettings is called.
    ''' </summary>
    Sub New(ByVal tmrOrders As Timer, ByVal warningList As ListView, ByVal maxWarning As Integer)
        MyBase.New()
        Me.UIOrders = New UIOrders(tmrOrders, warningList, maxWarning)
    End Sub
    ''' <summary>
    ''' Moves s to the most recent end of the list. A case-insensitive match already present is
    ''' removed first, then s is appended with the casing given now; if the list already holds five
    ''' entries, the oldest at index 0 is dropped before appending. With [a, b, c, d, e], adding "C"
    ''' gives [a, b, d, e, C], while adding "f" gives [b, c, d, e, f]. When RecentModels is Nothing
    ''' the call returns without doing anything.
    ''' </summary>
    Public Sub AddToRecentModels(ByVal s As String)
        Dim re As String
        If RecentModels IsNot Nothing Then
            Dim limit As Integer = 5
            ' Leaving the loop right after the removal matters: the collection has just changed
            ' under the For Each enumerator, and advancing it again could fail or skip entries.
            ' Since RemoveFromRecentModels drops only the first match, at most one old copy goes
            ' per call.
            For Each re In RecentModels
                If UCase(re) = UCase(s) Then
                    Me.RemoveFromRecentModels(s)
                    Exit For
                End If
            Next
            ' The count is taken after any duplicate was removed, so re-adding a path already in a
            ' full list of five brings it to four and nothing else is dropped. Both branches
            ' append s; they differ only in whether the oldest entry goes first.
            If RecentModels.Count >= limit Then
                RecentModels.RemoveAt(0)
                RecentModels.Add(s)
            Else
                RecentModels.Add(s)
            End If
        End If
    End Sub
    ''' <summary>
    ''' Removes the first entry equal to s ignoring case and leaves any later duplicates; a path not
    ''' in the list leaves it unchanged. Unlike AddToRecentModels it doesn't test RecentModels for
    ''' Nothing, so ReadSettings must have run first.
    ''' </summary>
    Public Sub RemoveFromRecentModels(ByVal s As String)
        For i As Integer = 0 To RecentModels.Count - 1
            If UCase(RecentModels.StringCollection(i)) = UCase(s) Then
                RecentModels.RemoveAt(i)
                ' Exit For is needed because the loop's upper bound was fixed when it began: after
                ' RemoveAt every later index shifts down by one, and carrying on would read past
                ' the new end of the collection.
                Exit For
            End If
        Next
    End Sub
    ''' <summary>
    ''' Rebuilds ElementStatusVD from hard-coded geometry: twelve drawings, each made of black
    ''' polylines for outlines and polygons filled with a DXMaterialColor. In every polygon the
    ''' vertex count is a multiple of three and each consecutive triple marks off one triangle of
    ''' the fill, which is why corners repeat; a rectangle, for example, is given as six vertices,
    ''' two triangles sharing a diagonal. Most shapes lie within -1 to 1 on both axes, while the
    ''' arrow-like outline used three times is entered on a -2..2 by -3..3 grid and then passed
    ''' through Normalize and Scale.
    ''' </summary>
    Public Sub CreateElementStatusVDLibrary()
        ' Clearing first lets the method be called again without the collection growing, and each
        ' drawing lands at the same position on every call.
        ElementStatusVD.Clear()
        Dim black As New dxi.RGBAColor(0, 0, 0, 1)
        Dim red As New dxi.RGBAColor(1, 0, 0, 1)
        'isosceli
        'dimensione
        Dim vd As New VectorialDrawing

        ' First drawing: a closed twelve-segment outline, ending on its starting vertex (0, 1),
        ' made of a central diamond with four slanted arms whose outer ends lie at y = 3 and y =
        ' -3.
        vd.AddPolyline(System.Drawing.Color.Black)
        vd.AddVertex(0, 1, 0)
        vd.AddVertex(1, 3, 0)
        vd.AddVertex(2, 3, 0)
        vd.AddVertex(1, 0, 0)
        vd.AddVertex(2, -3, 0)
        vd.AddVertex(1, -3, 0)
        vd.AddVertex(0, -1, 0)
        vd.AddVertex(-1, -3, 0)
        vd.AddVertex(-2, -3, 0)
        vd.AddVertex(-1, 0, 0)
        vd.AddVertex(-2, 3, 0)
        vd.AddVertex(-1, 3, 0)
        vd.AddVertex(0, 1, 0)

        ' Normalize and Scale(0.5) follow each primitive of this drawing, so the outline and both
        ' fills below go through the same pair of calls after being entered on the same raw grid.
        vd.Normalize(VectorialDrawing.NormalizationType.Max)

        vd.Scale(0.5)

        ' Six triangles give the traction fill to the upper-right arm (two), the lower-left arm
        ' (two) and the central diamond between (0, 1), (1, 0), (0, -1) and (-1, 0) (two).
        vd.AddPolygon(VectorialDrawing.DXMaterialColor.FillingTraction)
        vd.AddVertex(0, 1, 0)
        vd.AddVertex(1, 3, 0)
        vd.AddVertex(2, 3, 0)
        vd.AddVertex(2, 3, 0)
        vd.AddVertex(1, 0, 0)
        vd.AddVertex(0, 1, 0)
        vd.AddVertex(0, -1, 0)
        vd.AddVertex(-1, -3, 0)
        vd.AddVertex(-2, -3, 0)
        vd.AddVertex(-2, -3, 0)
        vd.AddVertex(-1, 0, 0)
        vd.AddVertex(0, -1, 0)
        vd.AddVertex(0, 1, 0)
        vd.AddVertex(1, 0, 0)
        vd.AddVertex(0, -1, 0)
        vd.AddVertex(0, -1, 0)
        vd.AddVertex(-1, 0, 0)
        vd.AddVertex(0, 1, 0)

        vd.Normalize(VectorialDrawing.NormalizationType.Max)

        vd.Scale(0.5)

        ' Four triangles give the compression fill to the two remaining arms, lower-right and
        ' upper-left, so the two fills together cover the whole outline without overlapping.
        vd.AddPolygon(VectorialDrawing.DXMaterialColor.FillingCompression)
        vd.AddVertex(1, 0, 0)
        vd.AddVertex(2, -3, 0)
        vd.AddVertex(1, -3, 0)
        vd.AddVertex(1, -3, 0)
        vd.AddVertex(0, -1, 0)
        vd.AddVertex(1, 0, 0)
        vd.AddVertex(-1, 0, 0)
        vd.AddVertex(-2, 3, 0)
        vd.AddVertex(-1, 3, 0)
        vd.AddVertex(-1, 0, 0)
        vd.AddVertex(-1, 3, 0)
        vd.AddVertex(0, 1, 0)

        vd.Normalize(VectorialDrawing.NormalizationType.Max)

        vd.Scale(0.5)

        Me.ElementStatusVD.Add(vd)

        '***********************************************
        vd = New VectorialDrawing

        ' Second drawing: it begins with two concentric square outlines, side 2 and side 1.6, each
        ' followed by Scale(0.5).
        vd.AddPolyline(System.Drawing.Color.Black)
        'parte quadra
        vd.AddVertex(-1, 1, 0)
        vd.AddVertex(1, 1, 0)
        vd.AddVertex(1, -1, 0)
        vd.AddVertex(-1, -1, 0)
        vd.AddVertex(-1, 1, 0)
        vd.Scale(0.5)

        vd.AddPolyline(System.Drawing.Color.Black)
        'parte quadra
        vd.AddVertex(-0.8, 0.8, 0)
        vd.AddVertex(0.8, 0.8, 0)
        vd.AddVertex(0.8, -0.8, 0)
        vd.AddVertex(-0.8, -0.8, 0)
        vd.AddVertex(-0.8, 0.8, 0)
        vd.Scale(0.5)

        ' The rupture fill covers only the band between the two squares, as four strips 0.2 wide
        ' (top, bottom, right, left) of two triangles each; the inside of the 1.6 square is left
        ' unfilled.
        vd.AddPolygon(VectorialDrawing.DXMaterialColor.FillingRupture)
        'prima bordo superiore
        vd.AddVertex(-1, 1, 0)
        vd.AddVertex(1, 1, 0)
        vd.AddVertex(1, 0.8, 0)
        vd.AddVertex(1, 0.8, 0)
        vd.AddVertex(-1, 0.8, 0)
        vd.AddVertex(-1, 1, 0)

        'seconda bordo inferiore
        vd.AddVertex(-1, -1, 0)
        vd.AddVertex(1, -1, 0)
        vd.AddVertex(1, -0.8, 0)
        vd.AddVertex(1, -0.8, 0)
        vd.AddVertex(-1, -0.8, 0)
        vd.AddVertex(-1, -1, 0)

        'terza bordo destro
        vd.AddVertex(1, 0.8, 0)
        vd.AddVertex(1, -0.8, 0)
        vd.AddVertex(0.8, -0.8, 0)
        vd.AddVertex(0.8, -0.8, 0)
        vd.AddVertex(0.8, 0.8, 0)
        vd.AddVertex(1, 0.8, 0)

        'quarta bordo sinistro
        vd.AddVertex(-1, 0.8, 0)
        vd.AddVertex(-1, -0.8, 0)
        vd.AddVertex(-0.8, -0.8, 0)
        vd.AddVertex(-0.8, -0.8, 0)
        vd.AddVertex(-0.8, 0.8, 0)
        vd.AddVertex(-1, 0.8, 0)
        vd.Scale(0.5)

        'adesso le tre frecce
        vd.AddPolyline(System.Drawing.Color.Black)
        'parte triangolare elemento standard
        vd.AddVertex(0, 1, 0)
        vd.AddVertex(1, 3, 0)
        vd.AddVertex(2, 3, 0)
        vd.AddVertex(1, 0, 0)
        vd.AddVertex(2, -3, 0)
        vd.AddVertex(1, -3, 0)
        vd.AddVertex(0, -1, 0)
        vd.AddVertex(-1, -3, 0)
        vd.AddVertex(-2, -3, 0)
        vd.AddVertex(-1, 0, 0)
        vd.AddVertex(-2, 3, 0)
        vd.AddVertex(-1, 3, 0)
        vd.AddVertex(0, 1, 0)
        vd.Normalize(VectorialDrawing.NormalizationType.Max)

        vd.Scale(0.5)

        ' The arrow-like outline and its traction and compression fills from the first drawing are
        ' repeated here with the same coordinates, combined with the square frame in one drawing.
        vd.AddPolygon(VectorialDrawing.DXMaterialColor.FillingTraction)
        vd.AddVertex(0, 1, 0)
        vd.AddVertex(1, 3, 0)
        vd.AddVertex(2, 3, 0)
        vd.AddVertex(2, 3, 0)
        vd.AddVertex(1, 0, 0)
        vd.AddVertex(0, 1, 0)
        vd.AddVertex(0, -1, 0)
        vd.AddVertex(-1, -3, 0)
        vd.AddVertex(-2, -3, 0)
        vd.AddVertex(-2, -3, 0)
        vd.AddVertex(-1, 0, 0)
        vd.AddVertex(0, -1, 0)
        vd.AddVertex(0, 1, 0)
        vd.AddVertex(1, 0, 0)
        vd.AddVertex(0, -1, 0)
        vd.AddVertex(0, -1, 0)
        vd.AddVertex(-1, 0, 0)
        vd.AddVertex(0, 1, 0)

        vd.Normalize(VectorialDrawing.NormalizationType.Max)

        vd.Scale(0.5)

        vd.AddPolygon(VectorialDrawing.DXMaterialColor.FillingCompression)
        vd.AddVertex(1, 0, 0)
        vd.AddVertex(2, -3, 0)
        vd.AddVertex(1, -3, 0)
        vd.AddVertex(1, -3, 0)
        vd.AddVertex(0, -1, 0)
        vd.AddVertex(1, 0, 0)
        vd.AddVertex(-1, 0, 0)
        vd.AddVertex(-2, 3, 0)
        vd.AddVertex(-1, 3, 0)
        vd.AddVertex(-1, 0, 0)
        vd.AddVertex(-1, 3, 0)
        vd.AddVertex(0, 1, 0)

        vd.Normalize(VectorialDrawing.NormalizationType.Max)

        vd.Scale(0.5)

        vd.Normalize(VectorialDrawing.NormalizationType.Max)

        vd.Scale(0.5)

        Me.ElementStatusVD.Add(vd)

        vd = New VectorialDrawing

        ' Third drawing: three thin horizontal bars from x = -1 to 1, each 0.025 high, with
        ' bottoms at y = 0.05, 0.1 and 0.15, so gaps of 0.025 separate them. Each bar is an
        ' outline followed by a two-triangle traction fill of the same rectangle.
        vd.AddPolyline(System.Drawing.Color.Black)
        'parte quadra
        vd.AddVertex(-1, 0.05, 0)
        vd.AddVertex(1, 0.05, 0)
        vd.AddVertex(1, 0.075, 0)
        vd.AddVertex(-1, 0.075, 0)
        vd.AddVertex(-1, 0.05, 0)

        vd.AddPolygon(VectorialDrawing.DXMaterialColor.FillingTraction)
        vd.AddVertex(-1, 0.05, 0)
        vd.AddVertex(1, 0.05, 0)
        vd.AddVertex(1, 0.075, 0)
        vd.AddVertex(1, 0.075, 0)
        vd.AddVertex(-1, 0.075, 0)
        vd.AddVertex(-1, 0.05, 0)

        vd.AddPolyline(System.Drawing.Color.Black)
        'parte quadra
        vd.AddVertex(-1, 0.1, 0)
        vd.AddVertex(1, 0.1, 0)
        vd.AddVertex(1, 0.125, 0)
        vd.AddVertex(-1, 0.125, 0)
        vd.AddVertex(-1, 0.1, 0)

        vd.AddPolygon(VectorialDrawing.DXMaterialColor.FillingTraction)
        vd.AddVertex(-1, 0.1, 0)
        vd.AddVertex(1, 0.1, 0)
        vd.AddVertex(1, 0.125, 0)
        vd.AddVertex(1, 0.125, 0)
        vd.AddVertex(-1, 0.125, 0)
        vd.AddVertex(-1, 0.1, 0)

        vd.AddPolyline(System.Drawing.Color.Black)
        'parte quadra
        vd.AddVertex(-1, 0.15, 0)
        vd.AddVertex(1, 0.15, 0)
        vd.AddVertex(1, 0.175, 0)
        vd.AddVertex(-1, 0.175, 0)
        vd.AddVertex(-1, 0.15, 0)

        vd.AddPolygon(VectorialDrawing.DXMaterialColor.FillingTraction)
        vd.AddVertex(-1, 0.15, 0)
        vd.AddVertex(1, 0.15, 0)
        vd.AddVertex(1, 0.175, 0)
        vd.AddVertex(1, 0.175, 0)
        vd.AddVertex(-1, 0.175, 0)
        vd.AddVertex(-1, 0.15, 0)

        Me.ElementStatusVD.Add(vd)
        '**************************************************
        vd = New VectorialDrawing
        ' The next four drawings, fourth to seventh, are identical: one black segment from (-1,
        ' -1) to (1, 1) with no fill. Each still takes its own position, so removing or reordering
        ' any of them moves every drawing added after it.
        vd.AddPolyline(System.Drawing.Color.Black)
        vd.AddVertex(-1, -1, 0)
        vd.AddVertex(1, 1, 0)
        Me.ElementStatusVD.Add(vd)
        '**************************************************
        vd = New VectorialDrawing
        vd.AddPolyline(System.Drawing.Color.Black)
        vd.AddVertex(-1, -1, 0)
        vd.AddVertex(1, 1, 0)
        Me.ElementStatusVD.Add(vd)
        '*************************
        vd = New VectorialDrawing
        vd.AddPolyline(System.Drawing.Color.Black)
        vd.AddVertex(-1, -1, 0)
        vd.AddVertex(1, 1, 0)
        Me.ElementStatusVD.Add(vd)
        '*************************
        vd = New VectorialDrawing
        vd.AddPolyline(System.Drawing.Color.Black)
        vd.AddVertex(-1, -1, 0)
        vd.AddVertex(1, 1, 0)
        Me.ElementStatusVD.Add(vd)
        '*************************
        vd = New VectorialDrawing
        ' Eighth drawing: a row of eleven small rectangles between y = 0.05 and 0.175, filled with
        ' the compression color. Full pieces are 0.1 wide and centred every 0.2 along x (0, ±0.2,
        ' ±0.4, ±0.6, ±0.8); the two end pieces run only from ±0.95 to ±1, half the usual width,
        ' so the row stops exactly at x = ±1.
        vd.AddPolyline(System.Drawing.Color.Black)

        'parte quadra
        vd.AddVertex(-0.05, 0.05, 0)
        vd.AddVertex(-0.05, 0.175, 0)
        vd.AddVertex(0.05, 0.175, 0)
        vd.AddVertex(0.05, 0.05, 0)
        vd.AddVertex(-0.05, 0.05, 0)

        vd.AddPolygon(VectorialDrawing.DXMaterialColor.FillingCompression)
        vd.AddVertex(-0.05, 0.05, 0)
        vd.AddVertex(-0.05, 0.175, 0)
        vd.AddVertex(0.05, 0.175, 0)
        vd.AddVertex(0.05, 0.175, 0)
        vd.AddVertex(0.05, 0.05, 0)
        vd.AddVertex(-0.05, 0.05, 0)

        vd.AddPolyline(System.Drawing.Color.Black)
        'parte quadra
        vd.AddVertex(0.15, 0.05, 0)
        vd.AddVertex(0.15, 0.175, 0)
        vd.AddVertex(0.25, 0.175, 0)
        vd.AddVertex(0.25, 0.05, 0)
        vd.AddVertex(0.15, 0.05, 0)

        vd.AddPolygon(VectorialDrawing.DXMaterialColor.FillingCompression)
        vd.AddVertex(0.15, 0.05, 0)
        vd.AddVertex(0.15, 0.175, 0)
        vd.AddVertex(0.25, 0.175, 0)
        vd.AddVertex(0.25, 0.175, 0)
        vd.AddVertex(0.25, 0.05, 0)
        vd.AddVertex(0.15, 0.05, 0)

        vd.AddPolyline(System.Drawing.Color.Black)
        'parte quadra
        vd.AddVertex(0.35, 0.05, 0)
        vd.AddVertex(0.35, 0.175, 0)
        vd.AddVertex(0.45, 0.175, 0)
        vd.AddVertex(0.45, 0.05, 0)
        vd.AddVertex(0.35, 0.05, 0)

        vd.AddPolygon(VectorialDrawing.DXMaterialColor.FillingCompression)
        vd.AddVertex(0.35, 0.05, 0)
        vd.AddVertex(0.35, 0.175, 0)
        vd.AddVertex(0.45, 0.175, 0)
        vd.AddVertex(0.45, 0.175, 0)
        vd.AddVertex(0.45, 0.05, 0)
        vd.AddVertex(0.35, 0.05, 0)

        vd.AddPolyline(System.Drawing.Color.Black)
        'parte quadra
        vd.AddVertex(0.55, 0.05, 0)
        vd.AddVertex(0.55, 0.175, 0)
        vd.AddVertex(0.65, 0.175, 0)
        vd.AddVertex(0.65, 0.05, 0)
        vd.AddVertex(0.55, 0.05, 0)

        vd.AddPolygon(VectorialDrawing.DXMaterialColor.FillingCompression)
        vd.AddVertex(0.55, 0.05, 0)
        vd.AddVertex(0.55, 0.175, 0)
        vd.AddVertex(0.65, 0.175, 0)
        vd.AddVertex(0.65, 0.175, 0)
        vd.AddVertex(0.65, 0.05, 0)
        vd.AddVertex(0.55, 0.05, 0)

        vd.AddPolyline(System.Drawing.Color.Black)
        'parte quadra
        vd.AddVertex(0.75, 0.05, 0)
        vd.AddVertex(0.75, 0.175, 0)
        vd.AddVertex(0.85, 0.175, 0)
        vd.AddVertex(0.85, 0.05, 0)
        vd.AddVertex(0.75, 0.05, 0)

        vd.AddPolygon(VectorialDrawing.DXMaterialColor.FillingCompression)
        vd.AddVertex(0.75, 0.05, 0)
        vd.AddVertex(0.75, 0.175, 0)
        vd.AddVertex(0.85, 0.175, 0)
        vd.AddVertex(0.85, 0.175, 0)
        vd.AddVertex(0.85, 0.05, 0)
        vd.AddVertex(0.75, 0.05, 0)

        vd.AddPolyline(System.Drawing.Color.Black)
        'parte quadra
        vd.AddVertex(0.95, 0.05, 0)
        vd.AddVertex(0.95, 0.175, 0)
        vd.AddVertex(1, 0.175, 0)
        vd.AddVertex(1, 0.05, 0)
        vd.AddVertex(0.95, 0.05, 0)

        vd.AddPolygon(VectorialDrawing.DXMaterialColor.FillingCompression)
        vd.AddVertex(0.95, 0.05, 0)
        vd.AddVertex(0.95, 0.175, 0)
        vd.AddVertex(1, 0.175, 0)
        vd.AddVertex(1, 0.175, 0)
        vd.AddVertex(1, 0.05, 0)
        vd.AddVertex(0.95, 0.05, 0)


        ' The left-hand pieces mirror the right-hand ones, with vertices listed from the inner
        ' edge outward (for example -0.15 then -0.25), so they go round their rectangle in the
        ' opposite direction to the right-hand pieces.
        vd.AddPolyline(System.Drawing.Color.Black)
        'parte quadra
        vd.AddVertex(-0.15, 0.05, 0)
        vd.AddVertex(-0.15, 0.175, 0)
        vd.AddVertex(-0.25, 0.175, 0)
        vd.AddVertex(-0.25, 0.05, 0)
        vd.AddVertex(-0.15, 0.05, 0)

        vd.AddPolygon(VectorialDrawing.DXMaterialColor.FillingCompression)
        vd.AddVertex(-0.15, 0.05, 0)
        vd.AddVertex(-0.15, 0.175, 0)
        vd.AddVertex(-0.25, 0.175, 0)
        vd.AddVertex(-0.25, 0.175, 0)
        vd.AddVertex(-0.25, 0.05, 0)
        vd.AddVertex(-0.15, 0.05, 0)

        vd.AddPolyline(System.Drawing.Color.Black)
        'parte quadra
        vd.AddVertex(-0.35, 0.05, 0)
        vd.AddVertex(-0.35, 0.175, 0)
        vd.AddVertex(-0.45, 0.175, 0)
        vd.AddVertex(-0.45, 0.05, 0)
        vd.AddVertex(-0.35, 0.05, 0)

        vd.AddPolygon(VectorialDrawing.DXMaterialColor.FillingCompression)
        vd.AddVertex(-0.35, 0.05, 0)
        vd.AddVertex(-0.35, 0.175, 0)
        vd.AddVertex(-0.45, 0.175, 0)
        vd.AddVertex(-0.45, 0.175, 0)
        vd.AddVertex(-0.45, 0.05, 0)
        vd.AddVertex(-0.35, 0.05, 0)

        vd.AddPolyline(System.Drawing.Color.Black)
        'parte quadra
        vd.AddVertex(-0.55, 0.05, 0)
        vd.AddVertex(-0.55, 0.175, 0)
        vd.AddVertex(-0.65, 0.175, 0)
        vd.AddVertex(-0.65, 0.05, 0)
        vd.AddVertex(-0.55, 0.05, 0)

        vd.AddPolygon(VectorialDrawing.DXMaterialColor.FillingCompression)
        vd.AddVertex(-0.55, 0.05, 0)
        vd.AddVertex(-0.55, 0.175, 0)
        vd.AddVertex(-0.65, 0.175, 0)
        vd.AddVertex(-0.65, 0.175, 0)
        vd.AddVertex(-0.65, 0.05, 0)
        vd.AddVertex(-0.55, 0.05, 0)

        vd.AddPolyline(System.Drawing.Color.Black)
        'parte quadra
        vd.AddVertex(-0.75, 0.05, 0)
        vd.AddVertex(-0.75, 0.175, 0)
        vd.AddVertex(-0.85, 0.175, 0)
        vd.AddVertex(-0.85, 0.05, 0)
        vd.AddVertex(-0.75, 0.05, 0)

        vd.AddPolygon(VectorialDrawing.DXMaterialColor.FillingCompression)
        vd.AddVertex(-0.75, 0.05, 0)
        vd.AddVertex(-0.75, 0.175, 0)
        vd.AddVertex(-0.85, 0.175, 0)
        vd.AddVertex(-0.85, 0.175, 0)
        vd.AddVertex(-0.85, 0.05, 0)
        vd.AddVertex(-0.75, 0.05, 0)

        vd.AddPolyline(System.Drawing.Color.Black)
        'parte quadra
        vd.AddVertex(-0.95, 0.05, 0)
        vd.AddVertex(-0.95, 0.175, 0)
        vd.AddVertex(-1, 0.175, 0)
        vd.AddVertex(-1, 0.05, 0)
        vd.AddVertex(-0.95, 0.05, 0)

        vd.AddPolygon(VectorialDrawing.DXMaterialColor.FillingCompression)
        vd.AddVertex(-0.95, 0.05, 0)
        vd.AddVertex(-0.95, 0.175, 0)
        vd.AddVertex(-1, 0.175, 0)
        vd.AddVertex(-1, 0.175, 0)
        vd.AddVertex(-1, 0.05, 0)
        vd.AddVertex(-0.95, 0.05, 0)
        Me.ElementStatusVD.Add(vd)
        '**************************************************'
        vd = New VectorialDrawing

        ' Ninth drawing: a jagged closed outline running from (-0.818, 0.818) down to (0.8171,
        ' -0.8171) along one edge and back up a nearby parallel edge, forming a thin band across
        ' the diagonal.
        vd.AddPolyline(System.Drawing.Color.Black)
        vd.AddVertex(-0.818, 0.818, 0)
        vd.AddVertex(-0.7364, 0.7794, 0)
        vd.AddVertex(-0.6089, 0.6884, 0)
        vd.AddVertex(-0.5506, 0.5974, 0)
        vd.AddVertex(-0.4741, 0.5282, 0)
        vd.AddVertex(-0.3757, 0.4117, 0)
        vd.AddVertex(-0.2482, 0.3135, 0)
        vd.AddVertex(-0.1535, 0.2006, 0)
        vd.AddVertex(-0.0624, 0.1424, 0)
        vd.AddVertex(0.0032, 0.0332, 0)
        vd.AddVertex(0.1234, -0.0542, 0)
        vd.AddVertex(0.2218, -0.1852, 0)
        vd.AddVertex(0.3602, -0.298, 0)
        vd.AddVertex(0.4076, -0.3708, 0)
        vd.AddVertex(0.5169, -0.4654, 0)
        vd.AddVertex(0.6116, -0.5746, 0)
        vd.AddVertex(0.7173, -0.6656, 0)
        vd.AddVertex(0.8171, -0.8171, 0)

        vd.AddVertex(0.6226, -0.6584, 0)
        vd.AddVertex(0.5388, -0.5637, 0)
        vd.AddVertex(0.4477, -0.4982, 0)
        vd.AddVertex(0.3712, -0.4036, 0)
        vd.AddVertex(0.2546, -0.3017, 0)
        vd.AddVertex(0.1453, -0.1706, 0)
        vd.AddVertex(0.0324, -0.0905, 0)
        vd.AddVertex(-0.1134, 0.0769, 0)
        vd.AddVertex(-0.2445, 0.1861, 0)
        vd.AddVertex(-0.3101, 0.288, 0)
        vd.AddVertex(-0.434, 0.3826, 0)
        vd.AddVertex(-0.5032, 0.4736, 0)
        vd.AddVertex(-0.6089, 0.5573, 0)
        vd.AddVertex(-0.6817, 0.6338, 0)
        vd.AddVertex(-0.818, 0.818, 0)

        ' Fills the band with the geometric-crack color as a strip of triangles, each pairing
        ' vertices of the two edges, working from the lower-right part toward the upper-left
        ' corner.
        vd.AddPolygon(VectorialDrawing.DXMaterialColor.FillingGeometricCrack)
        vd.AddVertex(0.5169, -0.4654, 0)
        vd.AddVertex(0.5388, -0.5637, 0)
        vd.AddVertex(0.6116, -0.5746, 0)
        vd.AddVertex(0.5169, -0.4654, 0)
        vd.AddVertex(0.4477, -0.4982, 0)
        vd.AddVertex(0.5388, -0.5637, 0)
        vd.AddVertex(0.4076, -0.3708, 0)
        vd.AddVertex(0.4477, -0.4982, 0)
        vd.AddVertex(0.5169, -0.4654, 0)
        vd.AddVertex(0.4076, -0.3708, 0)
        vd.AddVertex(0.3712, -0.4036, 0)
        vd.AddVertex(0.4477, -0.4982, 0)
        vd.AddVertex(0.3602, -0.298, 0)
        vd.AddVertex(0.3712, -0.4036, 0)
        vd.AddVertex(0.4076, -0.3708, 0)
        vd.AddVertex(0.3602, -0.298, 0)
        vd.AddVertex(0.2546, -0.3017, 0)
        vd.AddVertex(0.3712, -0.4036, 0)
        vd.AddVertex(0.2218, -0.1852, 0)
        vd.AddVertex(0.2546, -0.3017, 0)
        vd.AddVertex(0.3602, -0.298, 0)
        vd.AddVertex(0.2218, -0.1852, 0)
        vd.AddVertex(0.1453, -0.1706, 0)
        vd.AddVertex(0.2546, -0.3017, 0)
        vd.AddVertex(0.1234, -0.0542, 0)
        vd.AddVertex(0.1453, -0.1706, 0)
        vd.AddVertex(0.2218, -0.1852, 0)
        vd.AddVertex(0.1234, -0.0542, 0)
        vd.AddVertex(0.0324, -0.0905, 0)
        vd.AddVertex(0.1453, -0.1706, 0)
        vd.AddVertex(0.0032, 0.0332, 0)
        vd.AddVertex(0.0324, -0.0905, 0)
        vd.AddVertex(0.1234, -0.0542, 0)
        vd.AddVertex(0.0032, 0.0332, 0)
        vd.AddVertex(-0.1134, 0.0769, 0)
        vd.AddVertex(0.0324, -0.0905, 0)
        vd.AddVertex(-0.0624, 0.1424, 0)
        vd.AddVertex(-0.1134, 0.0769, 0)
        vd.AddVertex(0.0032, 0.0332, 0)
        vd.AddVertex(-0.1535, 0.2006, 0)
        vd.AddVertex(-0.0624, 0.1424, 0)
        vd.AddVertex(-0.1134, 0.0769, 0)
        vd.AddVertex(-0.1535, 0.2006, 0)
        vd.AddVertex(-0.2445, 0.1861, 0)
        vd.AddVertex(-0.1134, 0.0769, 0)
        vd.AddVertex(-0.2482, 0.3135, 0)
        vd.AddVertex(-0.2445, 0.1861, 0)
        vd.AddVertex(-0.1535, 0.2006, 0)
        vd.AddVertex(-0.2482, 0.3135, 0)
        vd.AddVertex(-0.3101, 0.288, 0)
        vd.AddVertex(-0.2445, 0.1861, 0)
        vd.AddVertex(-0.3757, 0.4117, 0)
        vd.AddVertex(-0.3101, 0.288, 0)
        vd.AddVertex(-0.2482, 0.3135, 0)
        vd.AddVertex(-0.3757, 0.4117, 0)
        vd.AddVertex(-0.434, 0.3826, 0)
        vd.AddVertex(-0.3101, 0.288, 0)
        vd.AddVertex(-0.3757, 0.4117, 0)
        vd.AddVertex(-0.5032, 0.4736, 0)
        vd.AddVertex(-0.434, 0.3826, 0)
        vd.AddVertex(-0.4741, 0.5282, 0)
        vd.AddVertex(-0.5032, 0.4736, 0)
        vd.AddVertex(-0.3757, 0.4117, 0)
        vd.AddVertex(-0.4741, 0.5282, 0)
        vd.AddVertex(-0.6089, 0.5573, 0)
        vd.AddVertex(-0.5032, 0.4736, 0)
        vd.AddVertex(-0.5506, 0.5974, 0)
        vd.AddVertex(-0.6089, 0.5573, 0)
        vd.AddVertex(-0.4741, 0.5282, 0)
        vd.AddVertex(-0.5506, 0.5974, 0)
        vd.AddVertex(-0.6817, 0.6338, 0)
        vd.AddVertex(-0.6089, 0.5573, 0)
        vd.AddVertex(-0.6089, 0.6884, 0)
        vd.AddVertex(-0.6817, 0.6338, 0)
        vd.AddVertex(-0.5506, 0.5974, 0)
        vd.AddVertex(-0.6817, 0.6338, 0)
        vd.AddVertex(-0.6817, 0.6338, 0)
        vd.AddVertex(-0.6089, 0.6884, 0)
        vd.AddVertex(-0.7364, 0.7794, 0)
        vd.AddVertex(-0.6089, 0.6884, 0)
        vd.AddVertex(-0.6817, 0.6338, 0)
        vd.AddVertex(-0.818, 0.818, 0)
        vd.AddVertex(-0.7364, 0.7794, 0)
        vd.AddVertex(-0.6817, 0.6338, 0)

        ' These last three triangles cover the lower-right tip, from (0.5388, -0.5637) out to
        ' (0.8171, -0.8171), which the strip above doesn't reach.
        vd.AddVertex(0.7173, -0.6656, 0)
        vd.AddVertex(0.6226, -0.6584, 0)
        vd.AddVertex(0.8171, -0.8171, 0)
        vd.AddVertex(0.6116, -0.5746, 0)
        vd.AddVertex(0.6226, -0.6584, 0)
        vd.AddVertex(0.7173, -0.6656, 0)
        vd.AddVertex(0.6116, -0.5746, 0)
        vd.AddVertex(0.5388, -0.5637, 0)
        vd.AddVertex(0.6226, -0.6584, 0)

        Me.ElementStatusVD.Add(vd)
        '******************************************''
        vd = New VectorialDrawing


        Dim i As Integer

        ' Tenth drawing: one small shape repeated 17 times (i from 0 to 16) at steps of 0.12 along
        ' x. Its outline runs from the top point at y = 0.175 down one side to y = 0, back to the
        ' top, then down the other side. For i = 0 the shape spans x from -0.9684 to -0.8626; for
        ' i = 16 the offset is 1.92, giving 0.9516 to 1.0574, slightly past x = 1.
        For i = 0 To 16
            'piano faccia 1
            vd.AddPolyline(System.Drawing.Color.Black)
            vd.AddVertex(-0.9272 + 0.12 * i, 0.175, 0)
            vd.AddVertex(-0.9025 + 0.12 * i, 0.0914, 0)
            vd.AddVertex(-0.8626 + 0.12 * i, 0, 0)
            vd.AddVertex(-0.9272 + 0.12 * i, 0.175, 0)
            vd.AddVertex(-0.9473 + 0.12 * i, 0.1134, 0)
            vd.AddVertex(-0.9425 + 0.12 * i, 0.0605, 0)
            vd.AddVertex(-0.9684 + 0.12 * i, 0, 0)
        Next

        ' A separate loop adds the four fill triangles of each copy, so all 17 outlines come
        ' before all 17 fills within the drawing; merging the two loops would change that order.
        For i = 0 To 16
            vd.AddPolygon(VectorialDrawing.DXMaterialColor.FillingGeometricCrack)
            vd.AddVertex(-0.8626 + 0.12 * i, 0, 0)
            vd.AddVertex(-0.9425 + 0.12 * i, 0.0605, 0)
            vd.AddVertex(-0.9684 + 0.12 * i, 0, 0)
            vd.AddVertex(-0.9025 + 0.12 * i, 0.0914, 0)
            vd.AddVertex(-0.9425 + 0.12 * i, 0.0605, 0)
            vd.AddVertex(-0.8626 + 0.12 * i, 0, 0)
            vd.AddVertex(-0.9025 + 0.12 * i, 0.0914, 0)
            vd.AddVertex(-0.9473 + 0.12 * i, 0.1134, 0)
            vd.AddVertex(-0.9425 + 0.12 * i, 0.0605, 0)
            vd.AddVertex(-0.9272 + 0.12 * i, 0.175, 0)
            vd.AddVertex(-0.9473 + 0.12 * i, 0.1134, 0)
            vd.AddVertex(-0.9025 + 0.12 * i, 0.0914, 0)
        Next

        Me.ElementStatusVD.Add(vd)
        '*******************************************
        vd = New VectorialDrawing
        ' Eleventh drawing: a wavy horizontal band roughly between y = 0.057 and 0.115 and from x
        ' = -0.9433 to 1.0567, filled with sixteen triangles. Unlike the other drawings, the fill
        ' is added before its outline.
        vd.AddPolygon(VectorialDrawing.DXMaterialColor.FillingGeometricCrack)
        'piano faccia 2
        vd.AddVertex(0.8912, 0.1151, 0)
        vd.AddVertex(0.8948, 0.0681, 0)
        vd.AddVertex(1.0567, 0.0875, 0)
        vd.AddVertex(0.7064, 0.1006, 0)
        vd.AddVertex(0.8948, 0.0681, 0)
        vd.AddVertex(0.8912, 0.1151, 0)
        vd.AddVertex(0.7064, 0.1006, 0)
        vd.AddVertex(0.6194, 0.0753, 0)
        vd.AddVertex(0.8948, 0.0681, 0)
        vd.AddVertex(0.4818, 0.1115, 0)
        vd.AddVertex(0.6194, 0.0753, 0)
        vd.AddVertex(0.7064, 0.1006, 0)
        vd.AddVertex(0.4818, 0.1115, 0)
        vd.AddVertex(0.4455, 0.0681, 0)
        vd.AddVertex(0.6194, 0.0753, 0)
        vd.AddVertex(0.4818, 0.1115, 0)
        vd.AddVertex(0.2607, 0.0717, 0)
        vd.AddVertex(0.4455, 0.0681, 0)
        vd.AddVertex(0.181, 0.097, 0)
        vd.AddVertex(0.2607, 0.0717, 0)
        vd.AddVertex(0.4818, 0.1115, 0)
        vd.AddVertex(0.181, 0.097, 0)
        vd.AddVertex(0.0578, 0.0608, 0)
        vd.AddVertex(0.2607, 0.0717, 0)
        vd.AddVertex(0.181, 0.097, 0)
        vd.AddVertex(-0.0581, 0.0717, 0)
        vd.AddVertex(0.0578, 0.0608, 0)
        vd.AddVertex(-0.0394, 0.1109, 0)
        vd.AddVertex(-0.0581, 0.0717, 0)
        vd.AddVertex(0.181, 0.097, 0)
        vd.AddVertex(-0.0394, 0.1109, 0)
        vd.AddVertex(-0.261, 0.0572, 0)
        vd.AddVertex(-0.0581, 0.0717, 0)
        vd.AddVertex(-0.3907, 0.1063, 0)
        vd.AddVertex(-0.261, 0.0572, 0)
        vd.AddVertex(-0.0394, 0.1109, 0)
        vd.AddVertex(-0.3907, 0.1063, 0)
        vd.AddVertex(-0.4422, 0.0681, 0)
        vd.AddVertex(-0.261, 0.0572, 0)
        vd.AddVertex(-0.3907, 0.1063, 0)
        vd.AddVertex(-0.6523, 0.0608, 0)
        vd.AddVertex(-0.4422, 0.0681, 0)
        vd.AddVertex(-0.6989, 0.1063, 0)
        vd.AddVertex(-0.6523, 0.0608, 0)
        vd.AddVertex(-0.3907, 0.1063, 0)
        vd.AddVertex(-0.9433, 0.0875, 0)
        vd.AddVertex(-0.6989, 0.1063, 0)
        vd.AddVertex(-0.6523, 0.0608, 0)

        ' The outline follows the top edge from left to right, turns at (1.0567, 0.0875) and
        ' returns along the bottom edge to where it began, with that last point repeated twice
        ' more.
        vd.AddPolyline(System.Drawing.Color.Black)
        vd.AddVertex(-0.9433, 0.0875, 0)
        vd.AddVertex(-0.6989, 0.1063, 0)
        vd.AddVertex(-0.3907, 0.1063, 0)
        vd.AddVertex(-0.0394, 0.1109, 0)
        vd.AddVertex(0.181, 0.097, 0)
        vd.AddVertex(0.4818, 0.1115, 0)
        vd.AddVertex(0.7064, 0.1006, 0)
        vd.AddVertex(0.8912, 0.1151, 0)
        vd.AddVertex(1.0567, 0.0875, 0)
        vd.AddVertex(0.8948, 0.0681, 0)
        vd.AddVertex(0.6194, 0.0753, 0)
        vd.AddVertex(0.4455, 0.0681, 0)
        vd.AddVertex(0.2607, 0.0717, 0)
        vd.AddVertex(0.0578, 0.0608, 0)
        vd.AddVertex(-0.0581, 0.0717, 0)
        vd.AddVertex(-0.261, 0.0572, 0)
        vd.AddVertex(-0.4422, 0.0681, 0)
        vd.AddVertex(-0.6523, 0.0608, 0)
        vd.AddVertex(-0.8008, 0.0717, 0)
        vd.AddVertex(-0.9433, 0.0875, 0)
        vd.AddVertex(-0.9433, 0.0875, 0)
        vd.AddVertex(-0.9433, 0.0875, 0)

        Me.ElementStatusVD.Add(vd)
        '**********************************************************
        vd = New VectorialDrawing
        'isosceli
        'dimensione
        vd.AddPolyline(System.Drawing.Color.Black)
        ' Twelfth drawing: the same outline and fill split as the first drawing, but both fills
        ' use FillingInactive, so the whole shape takes a single color.
        vd.AddVertex(0, 1, 0)
        vd.AddVertex(1, 3, 0)
        vd.AddVertex(2, 3, 0)
        vd.AddVertex(1, 0, 0)
        vd.AddVertex(2, -3, 0)
        vd.AddVertex(1, -3, 0)
        vd.AddVertex(0, -1, 0)
        vd.AddVertex(-1, -3, 0)
        vd.AddVertex(-2, -3, 0)
        vd.AddVertex(-1, 0, 0)
        vd.AddVertex(-2, 3, 0)
        vd.AddVertex(-1, 3, 0)
        vd.AddVertex(0, 1, 0)

        vd.Normalize(VectorialDrawing.NormalizationType.Max)

        vd.Scale(0.5)

        vd.AddPolygon(VectorialDrawing.DXMaterialColor.FillingInactive)
        vd.AddVertex(0, 1, 0)
        vd.AddVertex(1, 3, 0)
        vd.AddVertex(2, 3, 0)
        vd.AddVertex(2, 3, 0)
        vd.AddVertex(1, 0, 0)
        vd.AddVertex(0, 1, 0)
        vd.AddVertex(0, -1, 0)
        vd.AddVertex(-1, -3, 0)
        vd.AddVertex(-2, -3, 0)
        vd.AddVertex(-2, -3, 0)
        vd.AddVertex(-1, 0, 0)
        vd.AddVertex(0, -1, 0)
        vd.AddVertex(0, 1, 0)
        vd.AddVertex(1, 0, 0)
        vd.AddVertex(0, -1, 0)
        vd.AddVertex(0, -1, 0)
        vd.AddVertex(-1, 0, 0)
        vd.AddVertex(0, 1, 0)

        vd.Normalize(VectorialDrawing.NormalizationType.Max)

        vd.Scale(0.5)

        vd.AddPolygon(VectorialDrawing.DXMaterialColor.FillingInactive)
        vd.AddVertex(1, 0, 0)
        vd.AddVertex(2, -3, 0)
        vd.AddVertex(1, -3, 0)
        vd.AddVertex(1, -3, 0)
        vd.AddVertex(0, -1, 0)
        vd.AddVertex(1, 0, 0)
        vd.AddVertex(-1, 0, 0)
        vd.AddVertex(-2, 3, 0)
        vd.AddVertex(-1, 3, 0)
        vd.AddVertex(-1, 0, 0)
        vd.AddVertex(-1, 3, 0)
        vd.AddVertex(0, 1, 0)

        vd.Normalize(VectorialDrawing.NormalizationType.Max)

        vd.Scale(0.5)

        ' Twelfth and last Add, closing the library.
        Me.ElementStatusVD.Add(vd)


    End Sub
    ''' <summary>
    ''' Copies the preference fields and some view and region values from model into My.Settings,
    ''' then saves. PreferredLanguage comes from the name of Application.CurrentCulture, not from a
    ''' field of this class. Any exception, including one from a Nothing model or a Nothing
    ''' RecentModels, is logged and skips Save, so values assigned before it stay in memory only.
    ''' </summary>
    Public Sub SaveSettings(ByVal model As Model)
        Try
            'sistema language
            My.Settings.PreferredLanguage = System.Windows.Forms.Application.CurrentCulture.Name
            My.Settings.CheckUpdatesAtStartup = CheckUpdatesAtStartup
            My.Settings.ShowWizardAtStartup = ShowWizardAtStartup
            My.Settings.ShowUpdateInfoAtStartup = ShowUpdateInfoAtStartup
            My.Settings.LastUpdateInfoShowed = LastUpdateInfoShowed
            My.Settings.AutoBackup = AutoBackup
            My.Settings.AutoSave = AutoSave
            My.Settings.AutoSaveInterval = AutoSaveInterval
            ' Encodes the ground as 0 when hidden, 1 for a picture ground and 2 for any other
            ' type; a hidden ground is stored as 0 whatever its type.
            If Not model.ViewOptions.ShowGround Then
                My.Settings.GroundPlaneType = 0
            ElseIf model.ViewOptions.GroundType = ViewOptions.GroundTypeEnum.Picture Then
                My.Settings.GroundPlaneType = 1
            Else
                My.Settings.GroundPlaneType = 2
            End If
            ' The sky color is split into its red, green and blue bytes; alpha isn't stored.
            My.Settings.BackColorR = model.ViewOptions.SkyColor.R
            My.Settings.BackColorG = model.ViewOptions.SkyColor.G
            My.Settings.BackColorB = model.ViewOptions.SkyColor.B
            My.Settings.CurrentAddon = model.UserInfo.AddOnCode
            My.Settings.VersionCode = model.UserInfo.VersionCode
            ' A fresh collection replaces the stored list on every save, so entries removed from
            ' RecentModels disappear from settings too. Empty strings are skipped and the
            ' oldest-first order is kept, which lets ReadSettings rebuild the same order.
            My.Settings.RecentFiles = New System.Collections.Specialized.StringCollection
            Dim s As String
            For Each s In RecentModels
                If s <> "" Then
                    My.Settings.RecentFiles.Add(s)
                End If
            Next
            ' These region values, like the ground, sky, add-on and version values above, are only
            ' written here; ReadSettings doesn't read them back.
            My.Settings.ITA08RegionIndex = model.DefaultITA08RegionIndex
            My.Settings.ITA08RegionName = model.DefaultITA08RegionName
            My.Settings.ITA08Location = model.DefaultITA08Location
            My.Settings.ApplyCustomTheme = ApplyCustomTheme
            My.Settings.ApplyLanguageDict = lang3dm.Language.ApplyLanguageDict
            My.Settings.ShowCheckScreenDpi = ShowCheckScreenDpi
            My.Settings.SaveFormatReport = SaveFormatReport

            ' Reached only if every assignment above succeeded.
            My.Settings.Save()
        Catch ex As Exception
            Logger.Log(ex.ToString(), DebugLevel.Error, False)
        End Try

    End Sub
    ''' <summary>
    ''' Loads the preference fields from My.Settings and returns the stored preferred language name,
    ''' falling back to "it" when none is stored or when reading fails. The language is only
    ''' returned; this method doesn't apply it.
    ''' </summary>
    Public Function ReadSettings() As String
        Try
            Dim result As String
            result = My.Settings.PreferredLanguage

            ' Nothing and an empty string both give "it", the same value the Catch returns.
            If String.IsNullOrEmpty(result) Then result = "it"
            CheckUpdatesAtStartup = My.Settings.CheckUpdatesAtStartup
            ShowWizardAtStartup = My.Settings.ShowWizardAtStartup
            ShowUpdateInfoAtStartup = My.Settings.ShowUpdateInfoAtStartup
            LastUpdateInfoShowed = My.Settings.LastUpdateInfoShowed
            AutoBackup = My.Settings.AutoBackup
            AutoSave = My.Settings.AutoSave
            AutoSaveInterval = My.Settings.AutoSaveInterval
            ' A new collection is assigned before the loop so that AddToRecentModels, which does
            ' nothing while RecentModels is Nothing, actually stores the entries. Any list held
            ' before this call is discarded.
            RecentModels = New StringCollection
            If My.Settings.RecentFiles IsNot Nothing Then
                Dim s As String
                For Each s In My.Settings.RecentFiles
                    If s <> "" Then
                        ' Each stored path goes through the same rules as a newly opened model: a
                        ' stored list of seven keeps only the last five, and "a" followed by "A"
                        ' leaves a single "A" at the end.
                        AddToRecentModels(s)
                    End If
                Next
            End If
            ApplyCustomTheme = My.Settings.ApplyCustomTheme
            lang3dm.Language.ApplyLanguageDict = My.Settings.ApplyLanguageDict
            ShowCheckScreenDpi = My.Settings.ShowCheckScreenDpi
            SaveFormatReport = My.Settings.SaveFormatReport

            Return result
        Catch ex As Exception
            BaseLyr.Logger.Log(ex.ToString(), DebugLevel.Error, False)
            ' Fields assigned before the failure keep their new values and the rest keep their
            ' previous ones; RecentModels may then hold only part of the stored list.
            Return "it"
        End Try

    End Function
End Class
