Imports BaseLyr.FileUtilities
Imports LicenseUti
Imports lang3dm.Language
Imports BaseLyr
Imports ThemeManagementUI
Imports slvr

''' <summary>
''' Comparatore x ricerca marker su Listview
''' </summary>
''' <remarks></remarks>
Public Class EventsComparer
    Implements IComparer
    ''' <summary>
    ''' Orders items by the number at the start of their text. On equal numbers, an item whose
    ''' Tag is Nothing comes first, a LimitState tag comes after the other tagged items, and two
    ''' AnalysisLimitStateStep tags follow the order of their definitions in the current
    ''' regulation.
    ''' </summary>
    Public Overridable Function Compare(ByVal x As Object, _
      ByVal y As Object) As Integer Implements IComparer.Compare
        Dim xv As Integer
        Dim yv As Integer
        Dim lvx As ListViewItem
        Dim lvy As ListViewItem

        lvx = CType(x, ListViewItem)
        lvy = CType(y, ListViewItem)

        ' Val reads only the leading numeric part and gives 0 when there is none. CInt then
        ' rounds half to even, so "2.6" gives 3 and "2.5" gives 2.
        xv = CInt(Val(lvx.Text))
        yv = CInt(Val(lvy.Text))

        If xv > yv Then Return 1
        If xv < yv Then Return -1

        'Se è sati impostati i marcatori jolly per troncare l'analisi non si entra nella politica di ordinabilità, 
        'tornando che l'elemento con marcatore è il minore risulta che 
        If lvx.Tag Is Nothing Then
            If lvy.Tag Is Nothing Then Return 0
            Return -1
        ElseIf lvy.Tag Is Nothing Then
            Return 1
        Else
            If Not lvx.Tag Is Nothing AndAlso TypeOf lvx.Tag Is LimitState Then
                If TypeOf lvy.Tag Is LimitState Then Return 0
                Return 1
            End If
            If Not lvy.Tag Is Nothing AndAlso TypeOf lvy.Tag Is LimitState Then
                Return -1
            End If

            Dim lvs1 As AnalysisLimitStateStep = Nothing
            Dim lvs2 As AnalysisLimitStateStep = Nothing
            If Not lvx.Tag Is Nothing AndAlso TypeOf lvx.Tag Is AnalysisLimitStateStep Then lvs1 = lvx.Tag
            If Not lvy.Tag Is Nothing AndAlso TypeOf lvy.Tag Is AnalysisLimitStateStep Then lvs2 = lvy.Tag
            If lvs1 Is Nothing And Not lvs2 Is Nothing Then Return -1
            If lvs2 Is Nothing And Not lvs1 Is Nothing Then Return 1
            If lvs2 Is Nothing And lvs1 Is Nothing Then Return 0

            ' The first definition in the list that matches either step decides the order, and
            ' equal definitions give 0. If the model is Nothing or neither definition is
            ' found, the result is 0.
            Dim mM As Model = lvs1.LimitState.LSD.model
            If Not mM Is Nothing Then
                For i = 0 To mM.Regulations.RegulationCollection(mM.CurrentRegulation).LimitStateDefinitions.Count - 1
                    If mM.Regulations.RegulationCollection(mM.CurrentRegulation).LimitStateDefinitions.LimitStateDefinitionCollection(i) Is lvs1.LimitState.LSD Then
                        If lvs1.LimitState.LSD Is lvs2.LimitState.LSD Then Return 0
                        Return -1
                    ElseIf mM.Regulations.RegulationCollection(mM.CurrentRegulation).LimitStateDefinitions.LimitStateDefinitionCollection(i) Is lvs2.LimitState.LSD Then
                        Return 1
                    End If
                Next

            End If
            Return 0
        End If
    End Function
End Class
