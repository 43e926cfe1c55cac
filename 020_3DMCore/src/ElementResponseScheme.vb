' Fills combo boxes and menus with the names of an element's response parameters. The fill methods
' take their content from three overridable members. nBuiltInParameters sets how many top-level
' entries there are, GetSubParametersNo sets how many nested entries each one gets, and
' GetParameterName supplies the text with mode 1 for top-level names and 2 for sub-parameter
' names. The base versions return a single dictionary message, no sub-parameters and continuous
' continuity, so a subclass must override them to get real lists. A separate array of wizard
' graphs feeds its own menu.
Imports lang3dm
Public Class ElementResponseScheme
    Public model As Model
    Public nBuiltInParameters As Integer

    Public nWizardGraphs As Integer
    ''' <summary>
    ''' The array has 21 slots (indices 0 to 20). FillMenuWithWizardGraphs reads only the first
    ''' nWizardGraphs of them, so that count must stay between 0 and 21 and those slots must be
    ''' filled.
    ''' </summary>
    Public WizardGraphs(20) As WizardGraph

    ''' <summary>
    ''' The base version ignores every argument and returns the same dictionary text for any id,
    ''' subid or mode.
    ''' </summary>
    Public Overridable Function GetParameterName(ByVal id As Integer, ByVal subid As Integer, ByVal mode As Integer,
                                                 ByVal Customize As Element) As String
        Return Language.GetFromDictionary("ElementResponseScheme", "ElementResponseScheme_Msg001")
    End Function

    ''' <summary>
    ''' Returning 0 means no nested entries: the sub-parameter combo is disabled and menu items get
    ''' no submenus.
    ''' </summary>
    Public Overridable Function GetSubParametersNo(ByVal id As Integer, ByVal Customize As Element) As Integer
        GetSubParametersNo = 0
    End Function

    Public Overridable Function GetParameterContinuity(ByVal id As Integer, ByVal subid As Integer) As ParameterContinuityEnum
        GetParameterContinuity = ParameterContinuityEnum.Continuous
    End Function

    ''' <summary>
    ''' Customize is cast with DirectCast before each call, so it must be Nothing or an Element, or
    ''' the cast throws.
    ''' </summary>
    Public Overridable Sub FillComboWithParameters(ByVal cb As System.Windows.Forms.ComboBox, ByVal Customize As Object)
        Dim i As Integer

        cb.Items.Clear()

        For i = 0 To nBuiltInParameters - 1
            cb.Items.Add(GetParameterName(i, 0, 1, DirectCast(Customize, Element)))
        Next i
    End Sub

    Public Sub FillComboWithSubParameters(ByVal cb As System.Windows.Forms.ComboBox, ByVal id As Integer,
                                          ByVal Customize As Element)
        Dim i As Integer

        cb.Items.Clear()

        ' GetSubParametersNo is evaluated again just below, so an override must return the same
        ' count on both calls.
        For i = 0 To GetSubParametersNo(id, Customize) - 1
            cb.Items.Add(GetParameterName(id, i, 2, Customize))
        Next

        ' With a count of 3, items 0 to 2 are added and index 0 is selected. With a count of 0,
        ' the combo is left empty and disabled, and SelectedIndex is -1.
        If GetSubParametersNo(id, Customize) > 0 Then
            cb.Enabled = True
            cb.SelectedIndex = 0
        Else
            cb.Enabled = False
            cb.SelectedIndex = -1
        End If
    End Sub

    Public Sub FillMenuWithParameters(ByVal MenuItems As System.Windows.Forms.Menu.MenuItemCollection, ByVal Customize As Element,
                                      ByVal evt As System.EventHandler, ByVal subevt As System.EventHandler, Optional ByVal AddFirst As Boolean = False)
        Dim i, j As Integer

        MenuItems.Clear()

        ' The optional leading entry shares evt with the parameter items, so a handler that works
        ' from item position must allow for a shift of one when AddFirst is true.
        If AddFirst Then
            MenuItems.Add(Language.GetFromDictionary("ElementResponseScheme", "ElementResponseScheme_Msg002"), evt)
        End If

        For i = 0 To nBuiltInParameters - 1
            MenuItems.Add(GetParameterName(i, 0, 1, Customize), evt)

            ' Sub-items are attached to the last item in the collection, which is the parameter
            ' just added, so each one nests under its own parameter.
            For j = 0 To GetSubParametersNo(i, Customize) - 1
                MenuItems.Item(MenuItems.Count - 1).MenuItems.Add(GetParameterName(i, j, 2, Customize), subevt)
            Next
        Next
    End Sub

    ''' <summary>
    ''' This overload and the MenuItem overload below both forward to the collection version after
    ''' casting Customize to Element.
    ''' </summary>
    Public Sub FillMenuWithParameters(ByVal menu As System.Windows.Forms.ContextMenu, ByVal Customize As Object,
                                      ByVal evt As System.EventHandler, ByVal subevt As System.EventHandler, Optional ByVal AddFirst As Boolean = False)
        FillMenuWithParameters(menu.MenuItems, DirectCast(Customize, Element), evt, subevt, AddFirst)
    End Sub

    Public Sub FillMenuWithParameters(ByVal menu As System.Windows.Forms.MenuItem, ByVal Customize As Object,
                                      ByVal evt As System.EventHandler, ByVal subevt As System.EventHandler, Optional ByVal AddFirst As Boolean = False)
        FillMenuWithParameters(menu.MenuItems, DirectCast(Customize, Element), evt, subevt, AddFirst)
    End Sub

    Public Sub FillMenuWithSubParameters(ByVal menu As System.Windows.Forms.MenuItem, ByVal id As Integer,
                                         ByVal Customize As Element, ByVal evt As System.EventHandler)
        Dim i As Integer

        menu.MenuItems.Clear()

        For i = 0 To GetSubParametersNo(id, Customize) - 1
            menu.MenuItems.Add(GetParameterName(id, i, 2, Customize), evt)
        Next
    End Sub


    ''' <summary>
    ''' Adds one item per wizard graph, in array order, all wired to the same handler.
    ''' </summary>
    Public Sub FillMenuWithWizardGraphs(ByVal menu As System.Windows.Forms.MenuItem, ByVal evt As System.EventHandler)
        Dim i As Integer

        menu.MenuItems.Clear()
        For i = 0 To nWizardGraphs - 1
            menu.MenuItems.Add(Me.WizardGraphs(i).Name, evt)
        Next i


    End Sub
End Class
