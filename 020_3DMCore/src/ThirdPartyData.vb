Imports System.IO
Imports BaseLyr
Imports lang3dm
Imports ThemeManagementUI

''' <summary>
''' Dato di terze parti associato ad un elemento o ad un topofilo
''' </summary>
''' <remarks></remarks>
Public Class ThirdPartyData

    ''' <summary>
    ''' Produttore del dato
    ''' </summary>
    ''' <remarks></remarks>
    Public tpModel As ThirdPartyModel

    ''' <summary>
    ''' Item di menu che lo ha generato
    ''' </summary>
    ''' <remarks></remarks>
    Public MenuItem As ThirdPartyMenuItem

    ''' <summary>
    ''' Producer and originating menu item are fixed at construction.
    ''' </summary>
    Sub New(ByVal tpm As ThirdPartyModel, ByVal menuitem_ As ThirdPartyMenuItem)
        tpModel = tpm
        MenuItem = menuitem_
    End Sub

    ''' <summary>
    ''' In una property box visualizza i dati
    ''' </summary>
    ''' <returns>Ritorna due proprietà sotto forma di vettore {nome,valore}</returns>
    ''' <remarks></remarks>
    Public Overridable Function GetPropertyBox() As String()
        ' Always a two-element array, name then value; the base value is empty.
        Return {Language.GetFromDictionary("ThirdPartyData", "ThirdPartyData_Msg001"), ""}
    End Function

    ''' <summary>
    ''' Serializza i dati per il salvataggio
    ''' </summary>
    ''' <param name="fs">Stream di scrittura</param>
    ''' <remarks></remarks>
    Public Overridable Sub Serialize(ByVal fs As FileStream)
    End Sub

    ''' <summary>
    ''' Overrides read their own fields after this base call, keeping the same order used by
    ''' Serialize.
    ''' </summary>
    Public Overridable Function inSerialize(ByVal fs As FileStream) As Byte
        ' The check call must run before the code byte is read; the byte is returned so overrides
        ' can branch on it.
        Call FileUtilities.BFileCheckAdd(fs) : Dim cod_ As Byte = BinRead.GetCode(fs)
        inSerialize = cod_
    End Function

End Class

''' <summary>
''' Collezione di dati di terze parti associati ad un elemento, topofilo, TDB o TDBObject
''' </summary>
''' <remarks></remarks>
Public Class ThirdPartyDataCollection
    Inherits CollectionBase

    Public Enum OwnerEnum As Integer
        Element = 0             ' Elemento di rilievo del TDB (dimensionale/contatto)
        Trace = 1               ' Cross section
        TDBObject = 2           ' Oggetti TDB (wall, cassa, LMA, point)
        TDB = 3                 ' Intero TDB
    End Enum

    ''' <summary>
    ''' Set only by the constructors; Add reads the field that matches Owner.
    ''' </summary>
    Public Owner As OwnerEnum
    Public Element As Element
    Public Trace As Trace
    Public TDBObject As TDBObject
    Public TDB As TDB

    Sub New(ByVal el As Element)
        Owner = OwnerEnum.Element
        Me.Element = el
        Me.Trace = Nothing
        Me.TDBObject = Nothing
    End Sub

    Sub New(ByVal tr As Trace)
        Owner = OwnerEnum.Trace
        Element = Nothing
        Me.Trace = tr
        Me.TDBObject = Nothing
    End Sub

    Sub New(ByVal tdbob As TDBObject)
        Owner = OwnerEnum.TDBObject
        Element = Nothing
        Trace = Nothing
        Me.TDBObject = tdbob
    End Sub

    Sub New(ByVal tdb_ As TDB)
        Owner = OwnerEnum.TDB
        Element = Nothing
        Trace = Nothing
        Me.TDBObject = Nothing
        Me.TDB = tdb_
    End Sub

    Sub New(ByVal tdb_ As TDBBase)
        ' A TDB instance becomes a TDB owner; any other TDBBase is marked with the TDBObject
        ' owner.
        If TypeOf tdb_ Is TDB Then
            Owner = OwnerEnum.TDB
            Element = Nothing
            Trace = Nothing
            Me.TDBObject = Nothing
            Me.TDB = CType(tdb_, TDB)
        Else
            Owner = OwnerEnum.TDBObject
            Element = Nothing
            Trace = Nothing
            Me.TDBObject = TryCast(tdb_, TDBObject)
        End If
    End Sub

    ''' <summary>
    ''' Aggiunge alla collezione il dato passato
    ''' </summary>
    ''' <param name="ThirdPartyData">il dato</param>
    ''' <remarks></remarks>
    Public Sub Add(ByVal ThirdPartyData As ThirdPartyData)
        ' The data is stored before its producer is notified, so the MineDataAdded callback
        ' already finds it in the collection.
        List.Add(ThirdPartyData)
        ' Owner picks which field is passed and, through that field's static type, which
        ' MineDataAdded overload runs.
        Select Case Owner
            Case OwnerEnum.Element
                ThirdPartyData.tpModel.MineDataAdded(ThirdPartyData, Element)
            Case OwnerEnum.TDBObject
                ThirdPartyData.tpModel.MineDataAdded(ThirdPartyData, TDBObject)
            Case OwnerEnum.TDB
                ThirdPartyData.tpModel.MineDataAdded(ThirdPartyData, TDB)
            Case OwnerEnum.Trace
                ThirdPartyData.tpModel.MineDataAdded(ThirdPartyData, Trace)
        End Select
    End Sub

    ''' <summary>
    ''' Rimuove il dato con indice assegnato
    ''' </summary>
    ''' <param name="index">Indice dell'oggetto</param>
    ''' <remarks></remarks>
    Public Sub Remove(ByVal index As Integer)
        ' An out-of-range index shows a message and removes nothing; no exception is thrown.
        If index > Count - 1 Or index < 0 Then
            ShowMessage.MessageBox(Language.GetFromDictionary("ThirdPartyDataCollection", "ThirdPartyDataCollection_Msg001"), "3DMacro", MessageBoxButtons.OK)
        Else
            List.RemoveAt(index)
        End If
    End Sub

    ''' <summary>
    ''' Ridefinizione della funzione item
    ''' </summary>
    ''' <param name="index">Indice dell'item</param>
    Default Public ReadOnly Property Item(ByVal index As Integer) As ThirdPartyData
        Get
            ' CollectionBase throws ArgumentOutOfRangeException for an invalid index; unlike
            ' Remove, no message is shown.
            Return CType(List(index), ThirdPartyData)
        End Get
    End Property

    Public Property ThirdPartyDataCollection(ByVal index As Integer) As ThirdPartyData
        Get
            Return CType(List(index), ThirdPartyData)
        End Get
        Set(ByVal Value As ThirdPartyData)
            ' Setting by index bypasses Add, so the producer receives no MineDataAdded
            ' notification.
            List(index) = Value
        End Set
    End Property

    ''' <summary>
    ''' Ritorna il dato di assegnato modello.
    ''' Ricordiamo che per ciascun modello esiste al più un elemento.
    ''' </summary>
    ''' <param name="tpModel">ThirdPartyModel</param>
    ''' <returns>il dato di assegnato modello. Nothing se il dato non è presente nella collezione</returns>
    ''' <remarks></remarks>
    Public Function Find(ByVal tpModel As ThirdPartyModel) As ThirdPartyData
        For Each d As ThirdPartyData In List
            ' Matching is by reference, and the first match wins.
            If d.tpModel Is tpModel Then
                Return d
            End If
        Next
        Return Nothing
    End Function

End Class

Public Class ThirdPartyFormatInfo

    ''' <summary>
    ''' Testo
    ''' </summary>
    ''' <remarks></remarks>
    Public Text As String

    ''' <summary>
    ''' Immagine
    ''' </summary>
    ''' <remarks></remarks>
    Public Image As Image

    Public tpModel As ThirdPartyModel

    Public LocalID As Integer

    ''' <summary>
    ''' LocalID is Integer, so the Single argument is rounded when stored; 2.5 becomes 2 under VB's
    ''' banker's rounding.
    ''' </summary>
    Sub New(ByVal text_ As String, ByVal image_ As Image, ByVal tpmodel_ As ThirdPartyModel, ByVal localId_ As Single)
        Text = text_
        Image = image_
        tpModel = tpmodel_
        LocalID = localId_
    End Sub

End Class

''' <summary>
''' Item di menu inserito nel FORM che visualizza il modello di terze parti (Es opzioni: butterà fuori un menu item con voce apri geofisica e dentro funzionerà così ecc)
''' </summary>
''' <remarks></remarks>
Public Class ThirdPartyMenuItem

    ''' <summary>
    ''' Il testo che segue la visualizzazione sotto forma di icona dell'item
    ''' </summary> 
    ''' <remarks></remarks>
    Public Text As String

    ''' <summary>
    ''' Icona dell'item
    ''' </summary>
    ''' <remarks></remarks>
    Public Image As Image

    ''' <summary>
    ''' Ereditato dall'Item originale
    ''' Modalità scalatura del'icona
    ''' </summary>
    ''' <remarks></remarks>
    Public ImageScaling As ToolStripItemImageScaling

    ''' <summary>
    ''' Ereditato dall'Item originale
    ''' Colore trasparente di maschera per la trasparenza dell'icona
    ''' </summary>
    ''' <remarks></remarks>
    Public ImageTransparentColor As Color

    ''' <summary>
    ''' Contesto in cui può essere inserito l'oggetto dell terze parti
    ''' Questo riferimento è fondamentale perchè assieme all'attributo ObjectStrategy definisce esattamente come il thirdPartyModel può 
    ''' dare riferimento alla classe del modello in 3DMacro per gestire le informazioni
    ''' </summary>
    ''' <remarks></remarks>
    Public Enum ContextEnum As Integer

        ''' <summary>
        ''' Il form principale
        ''' </summary>
        ''' <remarks></remarks>
        MainForm = 0

        ''' <summary>
        ''' La lista di oggetti Plan Builder
        ''' </summary>
        ''' <remarks></remarks>
        PlanBuilderContext = 1

        ''' <summary>
        ''' La toolbar associata al PB
        ''' </summary>
        ''' <remarks></remarks>
        PlanBuilderMainToolbar = 2

        ''' <summary>
        ''' Il menu associato al PB
        ''' </summary>
        ''' <remarks></remarks>
        PlanBuilderMainMenu = 3

        ''' <summary>
        ''' Contesto di WallBuilder
        ''' </summary>
        ''' <remarks></remarks>
        WallBuilderContext = 10

        ''' <summary>
        ''' Contesto della toolbar del WallBuilder
        ''' </summary>
        ''' <remarks></remarks>
        WallBuilderMainToolBar = 11
    End Enum

    Public Context As ContextEnum

    ''' <summary>
    ''' Strategia che indica come vengono considerati gli oggetti di riferimento
    ''' </summary>
    ''' <remarks></remarks>
    Public Enum ObjectStrategyEnum
        ''' <summary>
        ''' Non ci sono oggetti di riferimento per le terze parti.
        ''' In questo caso al thirdPartyModel viene passato in riferimento solo il model 3DMacro corrente
        ''' </summary>
        ''' <remarks></remarks>
        None = 0

        ''' <summary>
        ''' Le terze parti ragionano sul concetto di lato di un plan
        ''' In questo caso a thirdPartyModel viene passato il riferimento di tutti gli oggeti selezionati
        ''' o se non ci sono selezioni gli oggetti relativi a tutti i lati presenti, dello schema di plan che altrimenti sarebbero inaccessibili
        ''' (Ogni altro metodo per riferirsi a questi oggetti è rischioso in quanto l'oggetto plan potrebbe non ricominciare mai dal canto superiore sinistro)
        ''' </summary>
        ''' <remarks></remarks>
        PBPlanLine = 1

        ''' <summary>
        ''' Le terze parti ragionano sul concetto di intero plan
        ''' Il riferimento passato sarà quello del plan cui appartengono gli oggetti selezionati. Il plan è l'oggetto TDBPlan del PlanBuilder
        ''' o se non ci sono selezioni viene passato il riferimento di tutti i plan presenti
        ''' </summary>
        ''' <remarks></remarks>
        PBPlan = 2

        ''' <summary>
        ''' Le terze parti lavorano sulla selection Model.
        ''' Il riferimento passato sarà l'oggetto selezionato del modello.
        ''' </summary>
        ''' <remarks></remarks>
        ModelSelection = 3

    End Enum

    ''' <summary>
    ''' Strategia con cui vengono considerati gli oggetti in relazione a Context
    ''' </summary>
    ''' <remarks></remarks>
    Public ObjectStrategy As ObjectStrategyEnum


    ''' <summary>
    ''' Contiene un testo intero che dichiara il menu object in cui verrà inserito l'item
    ''' </summary>
    ''' <remarks></remarks>
    Public PutInMenu As String

    ''' <summary>
    ''' Contiene il testo che dichiara il menu object a cui questo deù sèguito
    ''' </summary>
    ''' <remarks></remarks>
    Public PutAfter As String

    ''' <summary>
    ''' Il modello di terze parti cui appartiene l'item
    ''' </summary>
    ''' <remarks></remarks>
    Public tpModel As ThirdPartyModel

    ''' <summary>
    ''' id
    ''' </summary>
    ''' <remarks></remarks>
    Public ID As Integer

    Sub New(ByVal tpm As ThirdPartyModel, ByVal id_ As Integer, ByVal txt As String, ByVal img As Image, ByVal imgScaling As ToolStripItemImageScaling, ByVal imgTransparentColor As Color, ByVal context_ As ContextEnum, ByVal objstrategy As ObjectStrategyEnum, ByVal put_in_menu As String, ByVal put_after As String)
        tpModel = tpm
        ID = id_
        Text = txt
        Image = img
        ImageScaling = imgScaling
        ImageTransparentColor = imgTransparentColor
        Context = context_
        ObjectStrategy = objstrategy
        ' Menu names are stored in upper case, so any comparison against PutInMenu or PutAfter
        ' must use upper-case text.
        PutInMenu = UCase(put_in_menu)
        PutAfter = UCase(put_after)
    End Sub

    ''' <summary>
    ''' Ricava gli Oggetti come indicato nella Strategy
    ''' </summary>
    ''' <param name="plan">Repository Plan utile in caso di strategy PB*</param>
    ''' <returns>TDBObject utili come riferimento</returns>
    ''' <remarks></remarks>
    Public Function GetObjects(ByVal plan As TDBPlan) As TDBBase()

        Select Case ObjectStrategy

            Case ThirdPartyMenuItem.ObjectStrategyEnum.PBPlan

                ' The plan is the only reference, wrapped in a one-element array.
                Return New TDB() {plan}


            Case ThirdPartyMenuItem.ObjectStrategyEnum.PBPlanLine

                Dim i As Integer = 0
                If plan.SelectedLines.Count > 0 Then
                    ' The array is sized from the count, so i runs from 0 to Count - 1; three
                    ' selected lines fill indices 0 to 2.
                    Dim objects(plan.SelectedLines.Count - 1) As TDBObject
                    For Each objx As TDBPlanLine In plan.SelectedLines
                        objects(i) = objx : i = i + 1
                    Next
                    ' A TDBObject array is returned as TDBBase() through array covariance.
                    Return objects
                Else
                    ' With no lines at all the bound is -1 and an empty array is returned, not
                    ' Nothing.
                    Dim objects(plan.Lines.Count - 1) As TDBObject
                    For Each objx As TDBPlanLine In plan.Lines
                        objects(i) = objx : i = i + 1
                    Next
                    Return objects
                End If

            ' None falls through to return Nothing without a message; ModelSelection and any other
            ' strategy show a message instead.
            Case ThirdPartyMenuItem.ObjectStrategyEnum.None

            Case Else
                ThemeManagementUI.ShowMessage.ShowMsg(Language.GetFromDictionary("ThirdPartyMenuItem", "ThirdPartyMenuItem_Msg001"), MsgBoxStyle.OkOnly, "3DMacro", False, False, -1)
        End Select
        Return Nothing
    End Function

    ''' <summary>
    ''' Ricava gli Oggetti come indicato nella Strategy
    ''' </summary>
    ''' <param name="model">Riferimento del modello</param>
    ''' <returns>TDBObject utili come riferimento</returns>
    ''' <remarks></remarks>
    Public Function GetObjects(ByVal model As Model) As Element()
        Select Case Me.ObjectStrategy
            Case ThirdPartyMenuItem.ObjectStrategyEnum.None
                Return Nothing

            Case ThirdPartyMenuItem.ObjectStrategyEnum.ModelSelection
                ' No selection yields Nothing rather than an empty array, so callers must test for
                ' Nothing.
                If model.Selector.Selection Is Nothing Then
                    Return Nothing
                Else
                    Return {model.Selector.Selection}
                End If

            ' The plan strategies have no meaning for a model; they show a message and return
            ' Nothing.
            Case Else
                ThemeManagementUI.ShowMessage.ShowMsg(Language.GetFromDictionary("ThirdPartyMenuItem", "ThirdPartyMenuItem_Msg002"), MsgBoxStyle.OkOnly, "3DMacro", False, False, -1)
        End Select
        Return Nothing
    End Function



End Class

Public Class ThirdPartyMenuItemCollection
    Inherits System.Collections.CollectionBase

    Public Sub Add(ByVal ThirdPartyMenuItem As ThirdPartyMenuItem)
        ' No duplicate check is made, so the same item or ID can be added twice; Find then returns
        ' the earlier one.
        List.Add(ThirdPartyMenuItem)
    End Sub

    Public Sub Remove(ByVal index As Integer)
        ' An out-of-range index shows a message and removes nothing.
        If index > Count - 1 Or index < 0 Then
            ShowMessage.MessageBox(Language.GetFromDictionary("ThirdPartyMenuItemCollection", "ThirdPartyMenuItemCollection_Msg001"), "3DMacro", MessageBoxButtons.OK)
        Else
            List.RemoveAt(index)
        End If
    End Sub

    Default Public ReadOnly Property Item(ByVal index As Integer) As ThirdPartyMenuItem
        Get
            Return CType(List(index), ThirdPartyMenuItem)
        End Get
    End Property

    Public Property ThirdPartyMenuItemCollection(ByVal index As Integer) As ThirdPartyMenuItem
        Get
            Return CType(List(index), ThirdPartyMenuItem)
        End Get
        Set(ByVal Value As ThirdPartyMenuItem)
            ' Replacing by index performs no ID check, so IDs may collide.
            List(index) = Value
        End Set
    End Property

    ''' <summary>
    ''' Ritorna l'oggetto MenuItem che ha l'id passato
    ''' </summary>
    ''' <param name="id">Id dell'oggetto</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function Find(ByVal id As Integer) As ThirdPartyMenuItem
        For Each mi As ThirdPartyMenuItem In List
            ' The first item with the given ID is returned, Nothing if none.
            If mi.ID = id Then Return mi
        Next
        Return Nothing
    End Function
End Class

''' <summary>
''' Modello di terze parti inserito in 3DMacro e collegato alla voce di menu nel FORM principale
''' </summary><remarks>
''' </remarks>
Public MustInherit Class ThirdPartyModel

    ''' <summary>
    ''' Riferimento al modello originale
    ''' </summary>
    ''' <remarks></remarks>
    Public model As Model

    ''' <summary>
    ''' Riferimento al modello reportMaker di base
    ''' </summary>
    ''' <remarks></remarks>
    Public ReportMaker As ReportMaker

    ''' <summary>
    ''' Cartella di generazione del report
    ''' </summary>
    ''' <remarks></remarks>
    Public ReportFolder As String

    ''' <summary>
    ''' File di generazione del report
    ''' </summary>
    ''' <remarks></remarks>
    Public ReportIndexFile As String


    ''' <summary>
    ''' Tutte le voci di menu generate in 3DMacro
    ''' </summary>
    ''' <remarks></remarks>
    Public MenuItems As ThirdPartyMenuItemCollection


    ''' <summary>
    ''' Ritorna l'ID del modello di terze parti
    ''' </summary>
    ''' <remarks></remarks>
    Public MustOverride Function GetID() As Model.ThirdPartyID

    ''' <summary>
    ''' Ritorna la descrizione del modello di terze parti
    ''' </summary>
    ''' <remarks></remarks>
    Public MustOverride Function GetDescription() As String

    ''' <param name="m">Modello di 3DMacro</param>
    ''' <remarks></remarks>
    Sub New(ByVal m As Model)
        model = m
        ' MenuItems is never Nothing after construction.
        MenuItems = New ThirdPartyMenuItemCollection
    End Sub

    ''' <summary>
    ''' Ritorna l'immagine associata al modello di terze parti
    ''' </summary>
    ''' <remarks></remarks>
    Public Overridable Function GetImage() As Image
        Return Nothing
    End Function

    ''' <summary>
    ''' Ritorna i dati testuali e iconici parametrizzati da visualizzare relativamente a questo modello
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overridable Function GetFormatInfo() As ThirdPartyFormatInfo()
        ' The base returns Nothing, not an empty array, so callers must test for Nothing.
        Return Nothing
    End Function

    ''' <summary>
    ''' Ritorna l'elemento di menu "..." delle opzioni.
    ''' Se stringa nulla l'item non deve essere inserito.
    ''' PRovvede al settaggio del Report ecc ecc
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overridable Function GetOptionsMenuText() As String
        Return ""
    End Function

    ''' <summary>
    ''' Informa 3DMacro del fatto che questo Model dia un report
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overridable Function HasReport() As Boolean
        Return False
    End Function

    ''' <summary>
    ''' Informa 3DMacro del fatto che il modello sarà oggetto di richieste di Settaggio dei parametri di input.
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks>I settaggi infatti dovrebbero essere settati in 3DMacro</remarks>
    Public Overridable Function HasInputTables() As Boolean
        Return False
    End Function


    ''' <summary>
    ''' Informa 3DMacro del fatto che il modello sarà in grado di disegnare 3D
    ''' </summary><remarks></remarks>
    Public Overridable Function GetDraw3D() As Boolean
        Return False
    End Function

    ''' <summary>
    ''' Informa 3DMacro del fatto che si vorrà disegnare 3D i dati che questo modello ha prodotto
    ''' </summary>
    ''' <param name="draw"></param>
    ''' <remarks></remarks>
    Public Overridable Sub AssignDraw3D(ByVal draw As Boolean)
    End Sub

    ''' <summary>
    ''' Serializza il modello
    ''' </summary>
    ''' <param name="fs">Stream di scrittura</param>
    ''' <remarks></remarks>
    Public Overridable Sub Serialize(ByVal fs As FileStream)
    End Sub

    Public Overridable Function inSerialize(ByVal fs As FileStream) As Byte
        Call FileUtilities.BFileCheckAdd(fs) : Dim cod_ As Byte = BinRead.GetCode(fs)
        inSerialize = cod_
    End Function

    ''' <summary>
    ''' In seguito alla creazione di un item di menu di terze parti sono richieste le coordinate iniziali definite del dato
    ''' </summary>
    ''' <param name="tpmi"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overridable Function CreateDefaultData(ByVal tpmi As ThirdPartyMenuItem) As ThirdPartyData
    End Function

    ''' <summary>
    ''' A function with no body returns Nothing in VB, so overrides must supply the data.
    ''' </summary>
    Public Overridable Function CreateVoidData(ByVal MenuItemID_ As Integer) As ThirdPartyData
    End Function

    ''' <summary>
    ''' 3DMacro informa la terza parte che il modello ha prodotto un dato per una certa riga PB
    ''' </summary>
    ''' <param name="data"></param>
    ''' <param name="owner"></param>
    ''' <remarks></remarks>
    Public Overridable Sub MineDataAdded(ByVal data As ThirdPartyData, ByVal owner As Element)
    End Sub
    Public Overridable Sub MineDataAdded(ByVal data As ThirdPartyData, ByVal owner As Trace)
    End Sub
    Public Overridable Sub MineDataAdded(ByVal data As ThirdPartyData, ByVal owner As TDBObject)
    End Sub
    ''' <summary>
    ''' The overload is chosen by the owner's static type in ThirdPartyDataCollection.Add; the base
    ''' versions ignore the notification.
    ''' </summary>
    Public Overridable Sub MineDataAdded(ByVal data As ThirdPartyData, ByVal owner As TDB)
    End Sub

    ''' <summary>
    ''' Ritorna il testo che descrive complessivamente tutte le opzioni di visualizzazione
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overridable Function GetVisualizationOptionsText() As String
        Return ""
    End Function

    ''' <summary>
    ''' Sono un set di sirio items che puntano alle singole toolstripItems del menu e che sanno quali Toolbars a ciascun set è necessaria
    ''' Il programma all'avvio genererà il menu e le toolbars e inserirà gli eventi come se arrivassero dal menu
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overridable Function GetQuickRunSets() As QuickRunSet()
        Return Nothing
    End Function

    ''' <summary>
    ''' 3DMacro informa il tool che una cross section è cambiata.
    ''' Il tool dovra molto probabilimente modificare i suoi custom planes
    ''' </summary>
    ''' <remarks></remarks>
    Public Overridable Sub UpdateCustomPlanes(ByVal trace As Trace)
    End Sub

    ''' <summary>
    ''' Seguono lavoro di re indicizzazione di TDB associato a tool
    ''' </summary>
    ''' <remarks></remarks>
    Public Overridable Sub ReindexObjects()
    End Sub


    ''' <summary>
    ''' DrawPoint richiede a terze parti il colore da utilizzare
    ''' </summary><remarks></remarks>
    Public Overridable Function GetColorCriterionBrush(ByVal obj As TDBObject, ByVal criterionId As Integer, ByVal altBrush As Boolean, ByVal purpose As Integer) As Brush
    End Function

    '' <summary>
    '' Il menu è stato aperto, la versione pro, o le lock , oppurein generale un ThirdPartyModel deve informare 3DMacro sull'aspetto di un accrocchio di menu attuale
    '' </summary>
    '' <remarks></remarks>
    Public Overridable Function MenuItemChecked(ByVal model As Model, ByVal tpModel As ThirdPartyModel, ByVal tpmi As ThirdPartyMenuItem, ByVal data() As ThirdPartyData, ByVal obj() As Object) As Boolean
    End Function

    ''' <summary>
    ''' Se un modello di terze parti utilizza una modalità di selezione in cui scompare il play() comune, al momento di una selezione di un oggetto
    ''' presente nella CritLayout (come è il caso di LMA)
    ''' </summary><remarks></remarks>
    Public Overridable Sub SetBlockNone()
    End Sub

End Class

''' <summary>
''' Collezione di modelli di terze parti.
''' Questa collezione sarà unica per piattaforma.
''' </summary>
''' <remarks></remarks>
Public Class ThirdPartyModelCollection
    Inherits System.Collections.CollectionBase

    Public Sub Add(ByVal ThirdPartyModel As ThirdPartyModel)
        ' No duplicate check is made; Find returns the first model with a given ID.
        List.Add(ThirdPartyModel)
    End Sub

    Public Sub Remove(ByVal index As Integer)
        ' An out-of-range index shows a message and removes nothing.
        If index > Count - 1 Or index < 0 Then
            ShowMessage.MessageBox(Language.GetFromDictionary("ThirdPartyModelCollection", "ThirdPartyModelCollection_Msg001"), "3DMacro", MessageBoxButtons.OK)
        Else
            List.RemoveAt(index)
        End If
    End Sub

    Default Public ReadOnly Property Item(ByVal index As Integer) As ThirdPartyModel
        Get
            Return CType(List(index), ThirdPartyModel)
        End Get
    End Property

    Public Property ThirdPartyModelCollection(ByVal index As Integer) As ThirdPartyModel
        Get
            Return CType(List(index), ThirdPartyModel)
        End Get
        Set(ByVal Value As ThirdPartyModel)
            ' Replacing by index performs no ID check.
            List(index) = Value
        End Set
    End Property

    ''' <summary>
    ''' Ritorna il modello cui ha associato l'id passato
    ''' </summary>
    ''' <param name="id">Id del modello</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function Find(ByVal id As Model.ThirdPartyID) As ThirdPartyModel
        For Each tpm As ThirdPartyModel In List
            ' GetID is called on each model in turn; the first match is returned, Nothing if none.
            If tpm.GetID = id Then Return tpm
        Next
        Return Nothing
    End Function
End Class

''' <summary>
''' La camera 3DMacro è una derivazione standard da camera
''' </summary>
''' <remarks></remarks>
Public Class Camera3DM
    Inherits dxi.Camera

    Public model As Model

    ''' <summary>
    ''' Riferimento ad una UI, utilizzata in NewProject per inizializzare le velocita di zoom/pan e le ampiezze/raggi clipping
    ''' </summary>
    ''' <remarks></remarks>
    Public UISettings As ModelUISettings

    Public Sub New(ByVal m As Model, ByVal context_ As Control, ByVal timer_ As System.Windows.Forms.Timer, ByVal ui_settings As ModelUISettings, Optional ByVal SpareCameras As Boolean = True)
        ' The base is told not to create spare cameras; this class creates them below, after
        ' UISettings and model are assigned, since the spares copy both.
        MyBase.New(context_, timer_, ui_settings.CameraSettings, False)
        UISettings = ui_settings
        model = m
        If SpareCameras Then CreateSpareCameras()
    End Sub

    Public Sub New(ByVal other As Camera3DM, Optional ByVal name As String = "", Optional ByVal descr As String = "")
        MyBase.New(other, name, descr)
        ' Only the model is copied here; the rest comes from the base copy constructor.
        model = other.model
    End Sub

    Public Overrides Sub CopyFrom(ByVal other As dxi.Camera)
        ' DirectCast throws InvalidCastException unless other is a Camera3DM; the model is taken
        ' before the base copy runs.
        model = DirectCast(other, Camera3DM).model
        MyBase.CopyFrom(other)
    End Sub

    Protected Overrides Sub CreateSpareCameras()
        ' The spare cameras are built with SpareCameras False; otherwise each would create its own
        ' pair and construction would recurse without end.
        StartingCamera = New Camera3DM(model, Context, CurrentTimer, UISettings, False)
        TargetCamera = New Camera3DM(model, Context, CurrentTimer, UISettings, False)
    End Sub

    ''' <summary>
    ''' Imposta la camera davanti ad un elemento
    ''' </summary>
    ''' <param name="element">elemento davanti cui impostare la camera</param>
    ''' <param name="NoMoving">Se True impedisce spostamenti della camera</param>
    ''' <remarks></remarks>
    Public Overloads Sub SetFrom(ByVal element As Element, Optional ByVal NoMoving As Boolean = False)
        If element IsNot Nothing Then
            ' While an animation runs, the request is redirected to the target camera so the
            ' animation ends facing the element; this camera is left as is and PreRender is
            ' skipped.
            If MovingCamera And Not NoMoving Then
                DirectCast(TargetCamera, Camera3DM).SetFrom(element, False)
                Exit Sub
            Else
                Position.Equal(element.CameraPosition)
                ' The view looks along the element's negative normal.
                ViewDir.Equal(element.NegNormal)
                RightVector.Equal(element.CameraRight)
                UpVector.Equal(element.CameraUp)
            End If
        End If
        ' Also reached with a Nothing element, which leaves the orientation unchanged and only
        ' re-renders.
        MyBase.PreRender(False)
    End Sub


    Public Overloads Sub PrepareToMoveG(ByVal parentcontrol As cGraph3D)
        ' Set before the snapshots so that SetFrom calls made from now on are redirected to the
        ' target camera.
        MovingCamera = True
        ' Start and target both snapshot the current state before the timer stops, so the
        ' animation starts from here and, until a new target is set, also ends here.
        StartingCamera.CopyFrom(Me)
        TargetCamera.CopyFrom(Me)
        CurrentTimer.Stop()
        ' The parent control records which camera is animating.
        parentcontrol.CameraWhichIsMoving = Me
    End Sub

    Public Overrides Sub zoom_all_nomoving()
        ' With no model the camera is left unchanged.
        If model IsNot Nothing Then
            Dim R As Single = model.Drawer.BoundingDiameter
            Dim s = Context.ClientSize
            ' Scales so the bounding diameter fills the shorter client side: an 800 by 600 client
            ' and a diameter of 40 give a factor of 600 / 40 = 15.
            MyBase.SetZoomFactor(UtilBase.Min(s.Width, s.Height) / R)
            ' Each axis is limited to -R..R, where R is the diameter, not the radius.
            MyBase.SetLimits(-R, R, -R, R, -R, R)
            MyBase.SetPosition(model.Drawer.BoundingBoxCenter)
        End If
    End Sub
End Class
