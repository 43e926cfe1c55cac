' Queues user-interface requests as typed orders with arguments and blocks the caller until the
' queue changes. UIOrders owns a UIOrderCollection and a Windows Forms timer. AddOrder appends an
' order, starts the timer, then pumps messages until the order count differs from its value right
' after the add, or until mQuit becomes True. Warning orders are dropped once the warning list
' grows past MaxWarnings.
Imports BaseLyr.BaseMain
Imports ThemeManagementUI
Imports lang3dm

''' <summary>
''' One queued request: its kind plus whatever arguments its handler reads.
''' </summary>
Public Class UIOrder
    Public Type As UIOrders.UIOrdersEnum
    Public Arguments() As Object
    Public Sub New(ByVal type_ As UIOrders.UIOrdersEnum, ByVal ParamArray args As [Object]())
        Me.Type = type_
        Arguments = args
    End Sub
End Class

Public Class UIOrderCollection
    Inherits CollectionBase
    Public Sub Add(ByVal UIOrder As UIOrder)
        Me.List.Add(UIOrder)
    End Sub
    Public Sub Remove(ByVal UIOrder As UIOrder)
        Me.List.Remove(UIOrder)
    End Sub
    ''' <summary>
    ''' Out-of-range indexes show a localized message and leave the list unchanged instead of
    ''' throwing.
    ''' </summary>
    Public Sub Remove(ByVal index As Integer)
        If (index > Count - 1) Or (index < 0) Then
            ShowMessage.MessageBox(Language.GetFromDictionary("UIOrderCollection", "UIOrderCollection_Msg001"), "3DMacro", MessageBoxButtons.OK)

            Return
        End If
        Me.List.RemoveAt(index)
    End Sub
    Default Public Property UIOrderCollection(ByVal index As Integer) As UIOrder
        Get
            ' The indexer does no range check of its own, unlike Remove(index).
            Return CType(Me.List(index), UIOrder)
        End Get
        Set(ByVal Value As UIOrder)
            Me.List(index) = Value
        End Set
    End Property

End Class

Public Class UIOrders
    ''' <summary>
    ''' Values are grouped by hundreds per category, e.g. 100–104 for slider orders.
    ''' </summary>
    Enum UIOrdersEnum
        'Regen and Refresh orders 
        RegenAll = 0
        SetModel = 1
        'Slider Orders
        InitSlider = 100
        'Analysis Slider
        AddAnalysis = 101
        SetAnalysis = 102
        AnalysisSelected = 103
        CapturePushSet = 104
        'Graph Orders
        SetCurrentPointInGraph = 200
        'Warning Orders
        AddWarning = 300
        ClearWarnings = 301
        'Enable/Disable Orders
        BlockAll = 400
        BlockNone = 401
        BlockGeometry = 402
        'Scroll orders
        TrackStepScrolled = 500
        'Message/Control Orders
        UpdatePropertyBoxForTreeView = 502
        UpdateControlsForExecutionMode = 503
        UnitsModified = 504
        UpdatePropertyBox = 505
        'Show Props
        ShowProps = 600
        ShowSelectionProps = 601
        ShowContextMenu = 700

        'Model Changes By Active Interfaces
        UpdateModelByWallBuilder = 800
        RemoveLevelByPlanBuilder = 801

        ShowGBoxElement = 900
        ProcessThirdPartyMenuItem = 901

        'Pending Model Changes
        CreateGeoModel = 1000
        CreateModelPostProcessor = 1001
    End Enum
    Public Timer As System.Windows.Forms.Timer
    Public Orders As UIOrderCollection
    Public WarningList As System.Windows.Forms.ListView
    Public MaxWarnings As Integer
    Public Sub New(ByVal timer_ As System.Windows.Forms.Timer, ByVal WarningList_ As System.Windows.Forms.ListView, ByVal maxWarnings_ As Integer)
        Me.WarningList = WarningList_
        Me.MaxWarnings = maxWarnings_
        Me.Orders = New UIOrderCollection
        Me.Timer = timer_
        ' The timer begins stopped and is started only once an order is queued.
        Me.Timer.Stop()
    End Sub
    Public Sub AddOrder(ByVal type As UIOrdersEnum, ByVal ParamArray args As [Object]())
        ' With MaxWarnings 50, a warning is still queued when the list holds 50 items and dropped
        ' at 51; other orders are always queued.
        If type <> UIOrdersEnum.AddWarning OrElse WarningList.Items.Count <= MaxWarnings Then
            Orders.Add(New UIOrder(type, args))

            ' K is the count including the new order; the wait ends when the count moves away from
            ' K.
            Dim K As Integer = Orders.Count
            Me.Timer.Start()

            'SYNCHRONIZATION PROBLEM
            While Orders.Count = K And (mQuit = False)
                If mQuit Then
                    Orders.Clear()
                End If

                ' DoEvents lets timer ticks and other UI messages run on this thread while
                ' waiting.
                System.Windows.Forms.Application.DoEvents()

                ' Restarts a stopped timer while orders remain.
                If Orders.Count > 0 AndAlso Not Me.Timer.Enabled Then
                    Me.Timer.Start()
                End If
            End While
        End If
    End Sub

End Class
