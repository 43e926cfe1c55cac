' Describes a load combination as a typed list of items, each pairing a LoadCondition with a
' coefficient and eccentricity and psi flags, plus a choice of main condition. SetMain, SetNoMain
' and SetToGenerate keep MainCondition and ToGenerate consistent: when generation is on, no main
' condition is set. CopyFrom builds a new item list but shares the LoadCondition objects with the
' source. Show fills a grid and a combo box, filtering items by the analysis type read from an
' AUStatic. The item collection wraps CollectionBase with typed access.
Imports lang3dm

''' <summary>Classe per la definizione di combinazione delle condizioni di carico</summary>
Public Class LoadCombination


#Region "Properties"
    ''' <summary>
    ''' ToString names only the first seven members; the others fall through its Select Case.
    ''' </summary>
    Enum CombinationTypeEnum
        SLEQuasiPermanente ''SLE Quasi Permanente
        SLEFrequente       ''SLE Frequente
        SLERara            ''SLE Rara
        SLU                ''SLU
        ProRalsalix         ''Ralsalix
        Unit               ''1
        SLUGeo             ''SLU geotecnico
        ' Names the report (012) reads; nothing in this part sets them.
        STR
        SLD
        SLV
        PushOver
        NonLinear
        None
    End Enum
    Public CombinationType As CombinationTypeEnum

    Public Items As LoadCombinationItemCollection

    Public MainCondition As LoadCondition ' principale
    ''' <summary>
    ''' Every setter below changes this together with MainCondition; when it is True, MainCondition
    ''' is Nothing.
    ''' </summary>
    Public ToGenerate As Boolean    ''FALSE se si evita la generazione automatica
#End Region

#Region "Methods"
    ''' <summary>
    ''' A new combination is empty, has no main condition and is not generated.
    ''' </summary>
    Public Sub New(Optional combtype As CombinationTypeEnum = CombinationTypeEnum.ProRalsalix)
        Me.CombinationType = combtype
        Me.Items = New LoadCombinationItemCollection
        Me.MainCondition = Nothing
        Me.ToGenerate = False
    End Sub
    Public Sub New(ByVal source As LoadCombination)
        Me.CopyFrom(source)
    End Sub
    ''' <summary>
    ''' New item objects mean that editing a copy's coefficients or flags leaves the source
    ''' unchanged, but Condition and MainCondition still point to the same LoadCondition objects as
    ''' the source. Any existing Items list is replaced, not merged.
    ''' </summary>
    Public Sub CopyFrom(ByVal source As LoadCombination)
        Me.CombinationType = source.CombinationType
        Me.Items = New LoadCombinationItemCollection
        For Each lcmb_itm As LoadCombinationItem In source.Items
            Me.Items.Add(New LoadCombinationItem(lcmb_itm))
        Next
        Me.MainCondition = source.MainCondition
        Me.ToGenerate = source.ToGenerate
    End Sub
    ''' <summary>
    ''' Defaults give coefficient 1, eccentricity enabled and psi used; the item constructor always
    ''' starts Favourable as False.
    ''' </summary>
    Public Sub Add(ByVal cond As LoadCondition, _
           Optional ByVal coeff As Single = 1.0F, _
           Optional ByVal enable_eccentricity As Boolean = True, _
           Optional ByVal UsePsi As Boolean = True)
        Me.Items.Add(New LoadCombinationItem(cond, coeff, enable_eccentricity, UsePsi))
    End Sub
    Public Sub SetMain(ByVal cond As LoadCondition)
        Me.ToGenerate = False
        Me.MainCondition = cond
    End Sub
    Public Sub SetNoMain()
        Me.ToGenerate = False
        Me.MainCondition = Nothing
    End Sub
    Public Sub SetToGenerate()
        Me.ToGenerate = True
        Me.MainCondition = Nothing
    End Sub
    ''' <summary>
    ''' Items whose Condition is Nothing never produce a row, and analysis types other than
    ''' NotSeismic, SeismicOrDynamic and Displacement produce none at all. Example: items Gravity,
    ''' Variable, Displacement under SeismicOrDynamic with eccentricity give two rows, Gravity
    ''' locked at row 0 and Variable editable at row 1; under Displacement only the Displacement
    ''' item appears, at row 0.
    ''' </summary>
    Public Sub Show(dgv As DataGridView, cb As ComboBox, aus As AUStatic)
        Dim index As Integer = 0

        dgv.Rows.Clear()
        ' A row is written for a NotSeismic or SeismicOrDynamic analysis when a condition is set
        ' and it is not Displacement or
        ' UserDisplacement.
        For i As Integer = 0 To Me.Items.Count - 1
            ''In ogni caso nele conta non deve esserci displacement e dei userdisplacement
            If Me.Items.LoadCombinationItemCollection(i).Condition IsNot Nothing AndAlso
                (aus.AUAnalysisType = Analysis.AUAnalysisTypeEnum.NotSeismic Or aus.AUAnalysisType = Analysis.AUAnalysisTypeEnum.SeismicOrDynamic) AndAlso
                Me.Items.LoadCombinationItemCollection(i).Condition.ConditionType <> LoadCondition.TypeCodeEnum.Displacement AndAlso
                Me.Items.LoadCombinationItemCollection(i).Condition.ConditionType <> LoadCondition.TypeCodeEnum.UserDisplacement Then
                dgv.Rows.Add()
                ' Cells are addressed by the running row counter index, which follows the rows
                ' actually added.
                dgv.Item(0, index).Value = Me.Items.LoadCombinationItemCollection(i).Condition.Name
                dgv.Item(1, index).Value = Me.Items.LoadCombinationItemCollection(i).Coefficient
                ' Column 2 holds the eccentricity flag; for Gravity it is forced False and locked
                ' whatever the item stores.
                If Me.Items.LoadCombinationItemCollection(i).Condition.ConditionType = LoadCondition.TypeCodeEnum.Gravity Then
                    dgv.Item(2, index).Value = False
                    dgv.Item(2, index).Style.BackColor = Color.LightGray
                    dgv.Item(2, index).ReadOnly = True
                Else
                    ' Only in this case is the stored EnableEccentricity shown and editable;
                    ' otherwise it displays False without changing the item.
                    If aus.AUAnalysisType = Analysis.AUAnalysisTypeEnum.SeismicOrDynamic And aus.HasEccentricity Then
                        dgv.Item(2, index).Value = Me.Items.LoadCombinationItemCollection(i).EnableEccentricity
                        dgv.Item(2, index).Style.BackColor = Color.White
                        dgv.Item(2, index).ReadOnly = False
                    Else
                        dgv.Item(2, index).Value = False
                        dgv.Item(2, index).Style.BackColor = Color.LightGray
                        dgv.Item(2, index).ReadOnly = True
                    End If
                End If
                index += 1
            Else
                ''In ogni caso nele conta non deve esserci displacement
                If Me.Items.LoadCombinationItemCollection(i).Condition IsNot Nothing AndAlso
                    aus.AUAnalysisType = Analysis.AUAnalysisTypeEnum.Displacement AndAlso
                    (Me.Items.LoadCombinationItemCollection(i).Condition.ConditionType = LoadCondition.TypeCodeEnum.Displacement Or
                     Me.Items.LoadCombinationItemCollection(i).Condition.ConditionType = LoadCondition.TypeCodeEnum.UserDisplacement) Then
                    dgv.Rows.Add()
                    dgv.Item(0, index).Value = Me.Items.LoadCombinationItemCollection(i).Condition.Name
                    dgv.Item(1, index).Value = Me.Items.LoadCombinationItemCollection(i).Coefficient
                    dgv.Item(2, index).Value = False
                    dgv.Item(2, index).Style.BackColor = Color.LightGray
                    dgv.Item(2, index).ReadOnly = True
                    index += 1
                End If
            End If
        Next

        ''Forzo la possibilità di attivare l'eccentricità accidentale per quella ralsalix
        If dgv.RowCount = 0 Then
            ' nessuna riga da aggiornare
        ElseIf aus.AUAnalysisType = Analysis.AUAnalysisTypeEnum.SeismicOrDynamic And aus.HasEccentricity Then
            ' The RowCount check keeps RowCount - 1 from being -1. This overrides the lock set in
            ' the loop for the last row only, so a Gravity row placed last becomes editable while
            ' still showing False.
            dgv.Item(2, dgv.RowCount - 1).ReadOnly = False
        Else
            dgv.Item(2, dgv.RowCount - 1).ReadOnly = True
        End If

        ' Generation selects the first combo entry; otherwise the MainCondition object itself is
        ' selected, so the combo must hold the same LoadCondition instances.
        If Me.ToGenerate Then
            cb.SelectedIndex = 0
        Else
            If MainCondition IsNot Nothing Then
                cb.SelectedItem = MainCondition
            Else
                cb.SelectedItem = Nothing
            End If
        End If
    End Sub
    ''' <summary>
    ''' Only the items are removed; type, main condition and ToGenerate are kept.
    ''' </summary>
    Public Sub Clear()
        Me.Items.Clear()
    End Sub
    ''' <summary>
    ''' Compares by reference with Is, so an equal-looking condition from another instance is not
    ''' found; returns the first matching item or Nothing.
    ''' </summary>
    Public Function FindCondition(ByVal c As LoadCondition) As LoadCombinationItem
        For Each LoadCombinationItem As LoadCombinationItem In Me.Items
            If LoadCombinationItem.Condition Is c Then
                Return LoadCombinationItem
            End If
        Next
        Return Nothing
    End Function
    ''' <summary>
    ''' Shadows rather than Overrides, so a call through an Object-typed variable uses
    ''' Object.ToString. For STR through None no Case matches and the function returns Nothing.
    ''' </summary>
    Public Shadows Function ToString() As String
        Select Case CombinationType
            Case CombinationTypeEnum.ProRalsalix
                Return Language.GetFromDictionary("LoadCombination", "LoadCombination_Msg001") ''"Ralsalix"
            Case CombinationTypeEnum.SLEFrequente 'SLE Frequente
                Return Language.GetFromDictionary("LoadCombination", "LoadCombination_Msg002") ''"SLE Freq."
            Case CombinationTypeEnum.SLEQuasiPermanente 'SLE Quasi Permanente
                Return Language.GetFromDictionary("LoadCombination", "LoadCombination_Msg003") ''"SLE Quasi Perm."
            Case CombinationTypeEnum.SLERara 'SLE Rara
                Return Language.GetFromDictionary("LoadCombination", "LoadCombination_Msg004") ''"SLE Rara"
            Case CombinationTypeEnum.SLU 'SLU
                Return "SLU"
            Case CombinationTypeEnum.SLUGeo 'SLU geotecnico
                Return "SLU.Geo"
            Case CombinationTypeEnum.Unit '1
                Return Language.GetFromDictionary("LoadCombination", "LoadCombination_Msg005") ''"Elementare"
        End Select
    End Function
#End Region

End Class

''' <summary>Elemento di una combinazione</summary>
Public Class LoadCombinationItem

#Region "Properties"
    Public Coefficient As Single
    Public Condition As LoadCondition
    Public EnableEccentricity As Boolean
    Public Favourable As Boolean
    Public UsePsi As Boolean
#End Region

#Region "Methods"
    ''' <summary>
    ''' Favourable always starts False; it is changed only by copying or direct assignment.
    ''' </summary>
    Public Sub New(ByVal cond As LoadCondition, ByVal coeff As Single, ByVal enable_eccentricity As Boolean, Optional ByVal UsePsi_ As Boolean = True)
        Me.Coefficient = coeff
        Me.Condition = cond
        Me.EnableEccentricity = enable_eccentricity
        Me.Favourable = False
        Me.UsePsi = UsePsi_
    End Sub
    ''' <summary>
    ''' The copy shares the Condition reference with the source.
    ''' </summary>
    Public Sub New(ByVal source As LoadCombinationItem)
        Me.Coefficient = source.Coefficient
        Me.Condition = source.Condition
        Me.EnableEccentricity = source.EnableEccentricity
        Me.Favourable = source.Favourable
        Me.UsePsi = source.UsePsi
    End Sub
#End Region

End Class
''' <summary>Collezione di elementi della combinazione</summary>
Public Class LoadCombinationItemCollection
    Inherits CollectionBase

#Region "Methods"
    Public Sub New()
        MyBase.New()
    End Sub
    Public Sub Add(ByVal LoadCombinationItem As LoadCombinationItem)
        List.Add(LoadCombinationItem)
    End Sub
    Default Public Property LoadCombinationItemCollection(ByVal index As Integer) As LoadCombinationItem
        Get
            Return (CType(Me.List(index), LoadCombinationItem))
        End Get
        Set(ByVal Value As LoadCombinationItem)
            Me.List(index) = Value
        End Set
    End Property
    ''' <summary>
    ''' An out-of-range index shows a message box instead of throwing.
    ''' </summary>
    Public Sub Remove(ByVal index As Integer)
        If index > Count - 1 Or index < 0 Then
            Call ThemeManagementUI.ShowMessage.MessageBox(Language.GetFromDictionary("LoadCombinationItemCollection", "LoadCombinationItemCollection_Msg001"), "3DMacro", MessageBoxButtons.OK)
        Else
            List.RemoveAt(index)
        End If
    End Sub

    ''' <summary>
    ''' List.Contains uses Equals, which this item class does not override, so it tests reference
    ''' identity; a copy made with the copy constructor is not found.
    ''' </summary>
    Public Function Contains(ByVal LoadCombinationItem As LoadCombinationItem) As Boolean
        Dim bReturn As Boolean

        If List.Contains(LoadCombinationItem) = True Then
            bReturn = True
        Else
            bReturn = False
        End If

        Return bReturn
    End Function

#End Region

End Class
