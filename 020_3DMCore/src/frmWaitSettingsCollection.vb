' Two unrelated helpers live here: a typed list of frmWaitSettings built on CollectionBase, and
' ContextUI, which holds toolbar controls handed in by a caller and owns one modeller window. The
' list's Remove checks the index itself and shows a localized message instead of failing, while
' its indexer leaves range checks to the underlying list. ContextUI keeps its single frmModeller
' in a field and creates and prepares it only when none exists or the old one was disposed, so
' repeated shows reuse the same window, and hiding keeps it for the next show.
Option Strict On
Imports lang3dm

''' <summary>
''' Items sit in CollectionBase's inner List in insertion order, and every member here works through
''' that list.
''' </summary>
Public Class frmWaitSettingsCollection
    Inherits CollectionBase

    ''' <summary>
    ''' Appends at the end with no duplicate check, so the same instance can appear more than once.
    ''' </summary>
    Public Sub Add(ByVal frmWaitSettings As frmWaitSettings)
        List.Add(frmWaitSettings)
    End Sub

    ''' <summary>
    ''' Valid indexes run from 0 to Count - 1; with Count 3, index 3 fails the first test and -1 the
    ''' second, so a message box shows, nothing is removed, and the caller gets no result telling it
    ''' so.
    ''' </summary>
    Public Sub Remove(ByVal index As Integer)
        ' Check to see if there is an item at the supplied index.
        If index > Count - 1 Or index < 0 Then
            ' The text comes from the language dictionary under this collection's name and message
            ' key, shown with the "3DMacro" caption and an OK button only.
            ThemeManagementUI.ShowMessage.MessageBox(Language.GetFromDictionary(
                                                         "frmWaitSettingsCollection",
                                                         "frmWaitSettingsCollection_Msg001"
                                                     ), "3DMacro", MessageBoxButtons.OK)
        Else
            ' Later items shift down one place, so any index a caller kept for an item after this
            ' one now points one item further along.
            List.RemoveAt(index)
        End If
    End Sub

    ''' <summary>
    ''' Unlike Remove, this has no range check of its own, so a bad index fails in the underlying
    ''' list rather than showing a message; the getter casts the stored object back to
    ''' frmWaitSettings.
    ''' </summary>
    Default Public Property frmWaitSettingsCollection(ByVal index As Integer) As frmWaitSettings
        Get
            Return CType(List(index), frmWaitSettings)
        End Get
        Set(ByVal Value As frmWaitSettings)
            ' Replaces the item in place, so Count does not change.
            List(index) = Value
        End Set
    End Property

End Class

''' <summary>
''' Does not create any of these controls: it only keeps references to ones passed in, so their
''' owner still handles layout and disposal.
''' </summary>
Public Class ContextUI
    Public ToolStripLabel3 As ToolStripLabel
    Public ToolStrip13 As ToolStrip
    Public ToolStripButton17 As ToolStripButton
    Public ToolStripButton39 As ToolStripButton
    Public ToolStripButton40 As ToolStripButton
    Public ToolStripButton18 As ToolStripButton
    Public ToolStripButton19 As ToolStripButton
    Public ToolStripButton20 As ToolStripButton
    Public ToolStripButton21 As ToolStripButton
    Public ToolStripButton22 As ToolStripButton
    Public ToolStripButton23 As ToolStripButton
    Public ToolStripButton24 As ToolStripButton
    Public ToolStripButton37 As ToolStripButton
    Public ToolStripButton38 As ToolStripButton
    Public ToolStripButton69 As ToolStripButton
    Public ToolStripButton25 As ToolStripButton
    Public ToolStripButton4 As ToolStripButton
    Public ToolStripButton26 As ToolStripButton
    Public ToolStripButton27 As ToolStripButton
    Public ToolStripButton44 As ToolStripButton
    Public ToolStripButton45 As ToolStripButton
    Public ToolStripButton5 As ToolStripButton
    Public ToolStripButton36 As ToolStripButton
    Public ToolStripButton42 As ToolStripButton
    Public ToolStripButton43 As ToolStripButton
    Public ToolStripButton41 As ToolStripButton
    Public ToolStripSeparator29 As ToolStripSeparator
    Public ToolStripButton7 As ToolStripDropDownButton
    Public ToolStripSeparator18 As ToolStripSeparator
    Public ToolStripSeparator21 As ToolStripSeparator
    Public ToolStripSeparator25 As ToolStripSeparator
    Public ToolStripButton28 As ToolStripButton
    Public ToolStripButton29 As ToolStripButton
    Public ToolStripButton30 As ToolStripButton
    Public ToolStripButton35 As ToolStripDropDownButton
    Public ToolStripButton31 As ToolStripButton
    Public ToolStripButton32 As ToolStripButton
    Public ToolStripButton33 As ToolStripButton
    Public ToolStripButton34 As ToolStripButton
    Public ToolStripSeparator23 As ToolStripSeparator
    Public ToolStripSeparator24 As ToolStripSeparator

    ''' <summary>
    ''' Arguments are positional and many share a type, so order matters; ToolStripButton69_ is the
    ''' last parameter even though its field sits among the others, and no argument is checked for
    ''' Nothing.
    ''' </summary>
    Public Sub New(
            ToolStripLabel3_ As ToolStripLabel,
            ToolStrip13_ As ToolStrip,
            ToolStripButton17_ As ToolStripButton,
            ToolStripButton39_ As ToolStripButton,
            ToolStripButton40_ As ToolStripButton,
            ToolStripButton18_ As ToolStripButton,
            ToolStripButton19_ As ToolStripButton,
            ToolStripButton20_ As ToolStripButton,
            ToolStripButton21_ As ToolStripButton,
            ToolStripButton22_ As ToolStripButton,
            ToolStripButton23_ As ToolStripButton,
            ToolStripButton24_ As ToolStripButton,
            ToolStripButton37_ As ToolStripButton,
            ToolStripButton38_ As ToolStripButton,
            ToolStripButton25_ As ToolStripButton,
            ToolStripButton4_ As ToolStripButton,
            ToolStripButton26_ As ToolStripButton,
            ToolStripButton27_ As ToolStripButton,
            ToolStripButton44_ As ToolStripButton,
            ToolStripButton45_ As ToolStripButton,
            ToolStripButton5_ As ToolStripButton,
            ToolStripButton36_ As ToolStripButton,
            ToolStripButton42_ As ToolStripButton,
            ToolStripButton43_ As ToolStripButton,
            ToolStripButton41_ As ToolStripButton,
            ToolStripSeparator29_ As ToolStripSeparator,
            ToolStripButton7_ As ToolStripDropDownButton,
            ToolStripSeparator18_ As ToolStripSeparator,
            ToolStripSeparator21_ As ToolStripSeparator,
            ToolStripSeparator25_ As ToolStripSeparator,
            ToolStripButton28_ As ToolStripButton,
            ToolStripButton29_ As ToolStripButton,
            ToolStripButton30_ As ToolStripButton,
            ToolStripButton35_ As ToolStripDropDownButton,
            ToolStripButton31_ As ToolStripButton,
            ToolStripButton32_ As ToolStripButton,
            ToolStripButton33_ As ToolStripButton,
            ToolStripButton34_ As ToolStripButton,
            ToolStripSeparator23_ As ToolStripSeparator,
            ToolStripSeparator24_ As ToolStripSeparator,
            ToolStripButton69_ As ToolStripButton)
        ToolStripLabel3 = ToolStripLabel3_
        ToolStrip13 = ToolStrip13_
        ToolStripButton17 = ToolStripButton17_
        ToolStripButton39 = ToolStripButton39_
        ToolStripButton40 = ToolStripButton40_
        ToolStripButton18 = ToolStripButton18_
        ToolStripButton19 = ToolStripButton19_
        ToolStripButton20 = ToolStripButton20_
        ToolStripButton21 = ToolStripButton21_
        ToolStripButton22 = ToolStripButton22_
        ToolStripButton23 = ToolStripButton23_
        ToolStripButton24 = ToolStripButton24_
        ToolStripButton37 = ToolStripButton37_
        ToolStripButton38 = ToolStripButton38_
        ToolStripButton69 = ToolStripButton69_
        ToolStripButton25 = ToolStripButton25_
        ToolStripButton4 = ToolStripButton4_
        ToolStripButton26 = ToolStripButton26_
        ToolStripButton27 = ToolStripButton27_
        ToolStripButton44 = ToolStripButton44_
        ToolStripButton45 = ToolStripButton45_
        ToolStripButton5 = ToolStripButton5_
        ToolStripButton36 = ToolStripButton36_
        ToolStripButton42 = ToolStripButton42_
        ToolStripButton43 = ToolStripButton43_
        ToolStripButton41 = ToolStripButton41_
        ToolStripSeparator29 = ToolStripSeparator29_
        ToolStripButton7 = ToolStripButton7_
        ToolStripSeparator18 = ToolStripSeparator18_
        ToolStripSeparator21 = ToolStripSeparator21_
        ToolStripSeparator25 = ToolStripSeparator25_
        ToolStripButton28 = ToolStripButton28_
        ToolStripButton29 = ToolStripButton29_
        ToolStripButton30 = ToolStripButton30_
        ToolStripButton35 = ToolStripButton35_
        ToolStripButton31 = ToolStripButton31_
        ToolStripButton32 = ToolStripButton32_
        ToolStripButton33 = ToolStripButton33_
        ToolStripButton34 = ToolStripButton34_
        ToolStripSeparator23 = ToolStripSeparator23_
        ToolStripSeparator24 = ToolStripSeparator24_
    End Sub

    ''' <summary>
    ''' Stays Nothing until the first ShowModellerForm call, and it is public, so other code can
    ''' read or replace the window this class reuses.
    ''' </summary>
    Public modellerForm As dxi.frmModeller = Nothing

    ''' <summary>
    ''' If the window is missing or disposed, for example after the user closed it, a new one is
    ''' made and prepared with the given modeller. Otherwise the existing window is shown again and
    ''' the argument is ignored, so a call with modeller A followed by one with B while A's window
    ''' is still alive shows A's window.
    ''' </summary>
    Public Sub ShowModellerForm(modeller As dxi.Modeller)
        If modellerForm Is Nothing OrElse modellerForm.IsDisposed Then
            modellerForm = New dxi.frmModeller
            modellerForm.Prepare(modeller)
        End If
        modellerForm.Show()
        ' Set after Show on every call, so the window is brought back in front even when it was
        ' reused.
        modellerForm.TopMost = True
    End Sub

    ''' <summary>
    ''' Hides without disposing, so the next ShowModellerForm reuses this window and keeps its
    ''' state; the disposed check keeps Hide from being called on a closed window.
    ''' </summary>
    Public Sub HideModellerForm()
        If modellerForm IsNot Nothing AndAlso modellerForm.IsDisposed = False Then
            modellerForm.Hide()
        End If
    End Sub
End Class
