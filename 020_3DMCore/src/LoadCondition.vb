' Holds one named load condition with its type code and combination flags, and a collection of
' such conditions. The constructor presets the flags from the type through IsVariable. Serialize
' writes each field as a tagged value inside a bracket pair, and inSerialize reads tags until the
' closing code, so the order of fields on disk does not matter. GetSLUCombinationString and
' TypeToString turn the flags and the type into localized text through Language. The collection
' lookups scan the list and return the first match or Nothing.
Imports lang3dm
Imports BaseLyr.FileUtilities
Imports BaseLyr.BinRead

''' <summary>Classe per la definizione della condizione di carico</summary>
Public Class LoadCondition

#Region "Properties"
    ''' <summary>
    ''' Tag bytes that mark each field in the stream; inSerialize maps them back, so their values
    ''' must stay stable, and a tag equal to the closing bracket code would be matched by the first
    ''' Case and end reading early.
    ''' </summary>
    Private Const BFILE_NAME As Byte = 1
    Private Const BFILE_TYPE As Byte = 2
    Private Const BFILE_ALTERNATEPRINCIPAL As Byte = 3
    Private Const BFILE_ISFAVOURABLE As Byte = 4
    Private Const BFILE_ISUNFAVOURABLE As Byte = 5
    Private Const BFILE_ISSEISMIC As Byte = 6


    Public model As Model
    Public Name As String

    ''' <summary>
    ''' Members take implicit values by position (UserVariable = 0, Gravity = 1, …) and are read
    ''' back as integers, so inserting or reordering members changes the meaning of saved files.
    ''' </summary>
    Enum TypeCodeEnum
        UserVariable
        Gravity
        StructuralPermanent
        Variable
        NonStructuralPermanent
        NonStructuralPermanentDefined
        Point
        WindPressure
        TerrainThrust
        Displacement
        UserDisplacement
    End Enum
    Public ConditionType As TypeCodeEnum


    Public Used As Boolean
    ''' <summary>
    ''' Key matched by LoadConditionCollection.FindIndex; it is separate from the condition's
    ''' position in the list.
    ''' </summary>
    Public Index As Integer

    Public AlternatePrincipalInCombinations As Boolean
    Public IsUnfavourable As Boolean
    Public IsFavourable As Boolean
    ''' <summary>
    ''' Starts True at field initialization and the constructor leaves it unchanged, so a new
    ''' condition stays seismic until a caller or a loaded stream sets it.
    ''' </summary>
    Public IsSeismic As Boolean = True
#End Region

#Region "Methods"
    ''' <summary>
    ''' Both branches make the condition unfavourable only; the type decides only
    ''' AlternatePrincipalInCombinations, e.g. WindPressure gives True, Gravity gives False.
    ''' </summary>
    Public Sub New(ByVal m As Model, ByVal n As String, ByVal TypeCode As TypeCodeEnum)
        Me.model = m
        Me.Name = n
        Me.ConditionType = TypeCode
        If Me.IsVariable Then
            AlternatePrincipalInCombinations = True
            IsUnfavourable = True
            IsFavourable = False
        Else
            AlternatePrincipalInCombinations = False
            IsUnfavourable = True
            IsFavourable = False
        End If
    End Sub
    Public Overrides Function ToString() As String
        Return Me.Name
    End Function
    ''' <summary>
    ''' Used, Index and model are not written; a reload keeps whatever values the object already had
    ''' for them.
    ''' </summary>
    Public Sub Serialize(ByVal nfile As System.IO.FileStream)
        BDataFileBracketAdd(nfile)
            BinaryWrite(nfile, BFILE_NAME, Me.Name)
            BinaryWrite(nfile, BFILE_TYPE, Me.ConditionType)
            BinaryWrite(nfile, BFILE_ALTERNATEPRINCIPAL, AlternatePrincipalInCombinations)
            BinaryWrite(nfile, BFILE_ISUNFAVOURABLE, IsUnfavourable)
            BinaryWrite(nfile, BFILE_ISFAVOURABLE, IsFavourable)
            BinaryWrite(nfile, BFILE_ISSEISMIC, IsSeismic)
        BDataFileBracketClose(nfile)
    End Sub
    ''' <summary>
    ''' Each field read overwrites its member, and a field absent from the stream keeps its current
    ''' value. An unrecognized tag raises runtime error 200 through the Error statement. After the
    ''' loop one more code is read and discarded. There is no Return, so the Byte result is its
    ''' default 0.
    ''' </summary>
    Public Function inSerialize(ByVal nfile As System.IO.FileStream) As Byte
        BFileCheckAdd(nfile)
        While True
            Select Case GetCode(nfile)
                Case BaseLyr.FileUtilities.BDATAFILE_BRACKET_CLOSE
                    Exit While
                Case BFILE_NAME
                    Name = GetString(nfile, False)
                Case BFILE_TYPE
                    ' CType accepts any integer without checking the range, and an out-of-range
                    ' type makes TypeToString return "" and IsVariable return False.
                    ConditionType = CType(GetInteger(nfile), TypeCodeEnum)
                Case BFILE_ALTERNATEPRINCIPAL
                    AlternatePrincipalInCombinations = GetBoolean(nfile)
                Case BFILE_ISUNFAVOURABLE
                    IsUnfavourable = GetBoolean(nfile)
                Case BFILE_ISFAVOURABLE
                    IsFavourable = GetBoolean(nfile)
                Case BFILE_ISSEISMIC
                    IsSeismic = GetBoolean(nfile)
                Case Else
                    Error 200
            End Select
        End While
        GetCode(nfile)
    End Function
    ''' <summary>
    ''' Both flags False gives the excluded text. Otherwise an "ALT." prefix is added only for a
    ''' variable type that alternates, then the favourable/unfavourable label. Example: Variable
    ''' with defaults gives "ALT. ; " &amp; "UN FA".
    ''' </summary>
    Public Function GetSLUCombinationString() As String
        If Me.IsUnfavourable = False And Me.IsFavourable = False Then
            Return Language.GetFromDictionary("LoadCondition", "LoadCondition_Msg001") ''"Esclusa"
        Else
            Dim s As String
            If Me.IsVariable And Me.AlternatePrincipalInCombinations Then
                s = Language.GetFromDictionary("LoadCondition", "LoadCondition_Msg002") ''"ALT. ; "
            Else
                s = ""
            End If
            If Me.IsFavourable And Me.IsUnfavourable Then
                s = s & Language.GetFromDictionary("LoadCondition", "LoadCondition_Msg003") ''"FA + UN FA"
            ElseIf Me.IsUnfavourable Then
                s = s & Language.GetFromDictionary("LoadCondition", "LoadCondition_Msg004") ''"UN FA"
            ElseIf Me.IsFavourable Then
                s = s & Language.GetFromDictionary("LoadCondition", "LoadCondition_Msg005") ''"FA"
            End If
            Return s
        End If
    End Function

    ''' <summary>
    ''' Only Variable, UserVariable and WindPressure count as variable; the displacement types do
    ''' not. The constructor and GetSLUCombinationString depend on this split.
    ''' </summary>
    Public Function IsVariable() As Boolean
        Select Case ConditionType
            Case TypeCodeEnum.Variable
                Return True
            Case TypeCodeEnum.UserVariable
                Return True
            Case TypeCodeEnum.WindPressure
                Return True
            Case Else
                Return False
        End Select
    End Function
    ''' <summary>
    ''' Labels come from three dictionary sections (TerrainThrust and the two displacement types use
    ''' other forms' keys); an unmatched value returns "".
    ''' </summary>
    Public Function TypeToString() As String
        Select Case Me.ConditionType
            Case TypeCodeEnum.Gravity
                Return Language.GetFromDictionary("LoadCondition", "LoadCondition_Msg006") ''"Peso proprio"
            Case TypeCodeEnum.NonStructuralPermanent
                Return Language.GetFromDictionary("LoadCondition", "LoadCondition_Msg007") ''"Permanente non strutturale"
            Case TypeCodeEnum.NonStructuralPermanentDefined
                Return Language.GetFromDictionary("LoadCondition", "LoadCondition_Msg008") ''"Dinamica non strutturale"
            Case TypeCodeEnum.StructuralPermanent
                Return Language.GetFromDictionary("LoadCondition", "LoadCondition_Msg009") ''"Permanente strutturale"
            Case TypeCodeEnum.UserVariable
                Return Language.GetFromDictionary("LoadCondition", "LoadCondition_Msg010") ''"Variabile definita"
            Case TypeCodeEnum.Variable
                Return Language.GetFromDictionary("LoadCondition", "LoadCondition_Msg011") ''"Variabile"
            Case TypeCodeEnum.Point
                Return Language.GetFromDictionary("LoadCondition", "LoadCondition_Msg012") ''"Non caricata"
            Case TypeCodeEnum.WindPressure
                Return Language.GetFromDictionary("LoadCondition", "LoadCondition_Msg013") ''"Vento"
            Case TypeCodeEnum.TerrainThrust
                Return Language.GetFromDictionary("Model", "Model_Msg030") ''"Spinta del terreno"
            Case TypeCodeEnum.Displacement
                Return Language.GetFromDictionary("frmLoadConditions", "frmLoadConditions_Msg010") ''Spostamento d'interpiano"
            Case TypeCodeEnum.UserDisplacement
                Return Language.GetFromDictionary("frmLoadConditions", "frmLoadConditions_Msg011") ''Spostamento d'interpiano definita"
            Case Else
                Return ""
        End Select
    End Function

#End Region

End Class

''' <summary>Collezione di condizioni di carico</summary>
Public Class LoadConditionCollection
    Inherits CollectionBase

#Region "Methods"
    Public Sub New()
        MyBase.New()
    End Sub
    ''' <summary>
    ''' No check for Nothing or duplicates; the same object can be added twice.
    ''' </summary>
    Public Sub Add(ByVal LoadCondition As LoadCondition)
        List.Add(LoadCondition)
    End Sub
    Default Public Property LoadConditionCollection(ByVal index As Integer) As LoadCondition
        Get
            Return (CType(Me.List(index), LoadCondition))
        End Get
        Set(ByVal Value As LoadCondition)
            Me.List(index) = Value
        End Set
    End Property
    ''' <summary>
    ''' An out-of-range index shows a message box instead of throwing. A valid removal shifts later
    ''' items down but leaves their Index fields as they are.
    ''' </summary>
    Public Sub Remove(ByVal index As Integer)
        If index > Count - 1 Or index < 0 Then
            Call ThemeManagementUI.ShowMessage.MessageBox(Language.GetFromDictionary("LoadConditionCollection", "LoadConditionCollection_Msg001"), "3DMacro", MessageBoxButtons.OK)
        Else
            List.RemoveAt(index)
        End If
    End Sub
    ''' <summary>
    ''' Matches only the exact Variable type, so UserVariable and WindPressure are never returned
    ''' even though IsVariable is True for them.
    ''' </summary>
    Public Function GetVariable() As LoadCondition
        Dim Condition As LoadCondition

        For Each Condition In List
            If Condition.ConditionType = LoadCondition.TypeCodeEnum.Variable Then
                Return Condition
            End If
        Next
        Return Nothing
    End Function
    ''' <summary>
    ''' No return type is declared, so the result is Object; the first condition whose name equals
    ''' the argument wins.
    ''' </summary>
    Public Function GetItem(ByVal Name As String)
        For Each Condition As LoadCondition In List
            If Condition.Name = Name Then
                Return Condition
            End If
        Next
        Return Nothing
    End Function
    ''' <summary>
    ''' Searches by the Index field, not by list position, so it is unaffected by removals that
    ''' shift positions.
    ''' </summary>
    Public Function FindIndex(ByVal index As Integer) As LoadCondition
        For Each Condition As LoadCondition In List
            If Condition.Index = index Then
                Return Condition
            End If
        Next
        Return Nothing
    End Function
#End Region

End Class
