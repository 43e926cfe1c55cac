' Represents a named material of a model: a material type that fixes how many property values it
' holds, a comment, a generated flag and the values themselves. SetMatType sizes the value array
' to the type's property count, so it must run before any value is set or read; both constructors,
' CopyFrom and the file reader call it. Values are reached by position or by tag through the
' type's lookup, shown in the property editor as text or combo rows, and written to and read from
' a binary stream as coded fields inside a bracket.
Imports System.IO
Imports System.Math
Imports System.Globalization
Imports System.Windows.Forms
Imports BaseLyr
Imports ThemeManagementUI
Imports lang3dm

Public Class SimpleMaterial
    Inherits ComplementaryElement

    Public MatType As SimpleMaterialType
    Public Comment As String
    ''' <summary>
    ''' One value per property of MatType, sized only by SetMatType; combo properties keep their
    ''' selection as a number that ShowProps passes through CInt.
    ''' </summary>
    Private PropValue() As Single
    Public Generated As Boolean
    Public GeneratedBy As PastableFormat

    Public Enum PropertyBoxGroup
        Props = 1
        Parameters = 2

        MAXNUM = 2
    End Enum

    ''' <summary>
    ''' Fixed rows use ids from 100 because ShowProps gives property rows the ids 1 to NProps, which
    ''' stay apart from these while a type has fewer than 100 properties.
    ''' </summary>
    Public Enum PropertyBoxItem
        ' Elemento
        Id = 100
        Comment = 101
        Type = 102
    End Enum

    ' Caratteristiche generiche materiali
    Private Const BFILE_NAME As Byte = 1 'Nome materiale
    Private Const BFILE_MATTYPE As Byte = 2 ' Tipo
    Private Const BFILE_COMMENT As Byte = 3 ' Commento
    Private Const BFILE_PROPVALUE As Byte = 4 ' Proprietà
    Private Const BFILE_GENERATED As Byte = 5 ' Generato automaticamente

    ''' <summary>
    ''' SetMatType runs before the loop so PropValue has t.NProps slots, each starting at the type's
    ''' default; a type with three properties copies defaults 0 to 2.
    ''' </summary>
    Public Sub New(ByVal m As Model, _
                   ByVal midx As Integer, _
                   ByVal n As String, _
                   ByVal t As SimpleMaterialType, _
                   ByVal t_node As TreeNode)

        PropertyBoxPreferences = New PropBoxPreferences
        PropertyBoxPreferences.AddGroups(PropertyBoxGroup.MAXNUM)

        model = m
        ModelIndex = midx
        Name = n
        TreeNode = t_node
        SetMatType(t)
        Selected = False
        Comment = ""
        For i = 0 To t.NProps - 1
            PropValue(i) = t.PropertyDefault(i)
        Next
    End Sub

    ''' <summary>
    ''' The model comes from origin through CopyFrom; Generated is set to False and CopyFrom does
    ''' not touch it, so the copy is never flagged as generated.
    ''' </summary>
    Public Sub New(ByVal midx As Integer, ByVal n As String, ByVal t_node As TreeNode, ByVal origin As SimpleMaterial)
        PropertyBoxPreferences = New PropBoxPreferences
        PropertyBoxPreferences.AddGroups(PropertyBoxGroup.MAXNUM)

        ModelIndex = midx
        Name = n
        TreeNode = t_node
        Selected = False
        Generated = False
        CopyFrom(origin)
    End Sub

    Public Sub SetMatType(ByVal newtype As SimpleMaterialType)
        MatType = newtype
        ' ReDim without Preserve drops the previous values, so changing the type resets every
        ' property to zero.
        ReDim PropValue(MatType.GetNProps - 1)
    End Sub

    ''' <summary>
    ''' The type combo's selected value is MatType's ModelIndex, so it relies on that index being
    ''' the type's position in model.MaterialTypes, the order in which the combo list is filled.
    ''' </summary>
    Overrides Sub ShowProps(ByVal lst As EditableListView)

        lst.SetElement(Me)
        Call lst.BeginUpdate()

        MyBase.ShowProps(lst)

        Dim i, j As Integer
        With lst
            ' Generali
            Dim Grp As cEditableGroup
            Grp = .AddGroup(Language.GetFromDictionary("SimpleMaterial", "SimpleMaterial_Msg001"), PropertyBoxGroup.Props, PropertyBoxPreferences)
            .AddTextItem(PropertyBoxItem.Id, "ID", Name, PropertyUtilType.VNC)
            .AddTextItem(PropertyBoxItem.Comment, "Commento", Comment, PropertyUtilType.Letto)
            Dim tp As PropBoxItem
            tp = .AddComboItem(PropertyBoxItem.Type, Language.GetFromDictionary("SimpleMaterial", "SimpleMaterial_Msg002"), MatType.GetModelIndex, PropertyUtilType.Letto)
            For i = 0 To model.MaterialTypes.Count - 1
                tp.AddToComboList(model.MaterialTypes.MaterialTypeCollection(i).GetTypeName)
            Next
            If Me.Generated Then
                .AddShowItem(Language.GetFromDictionary("SimpleMaterial", "SimpleMaterial_Msg003"), Language.GetFromDictionary("SimpleMaterial", "SimpleMaterial_Msg004"), PropertyUtilType.VNC)
            End If
            Call Grp.RealisePref()
            ' Proprietà
            Grp = .AddGroup(Language.GetFromDictionary("SimpleMaterial", "SimpleMaterial_Msg005"), PropertyBoxGroup.Parameters, PropertyBoxPreferences)
            Dim Vl As String
            For i = 0 To MatType.GetNProps() - 1
                If MatType.IsPropertyCombo(i) Then
                    tp = .AddComboItem(i + 1, MatType.GetPropName(i), CInt(PropValue(i)), PropertyUtilType.Letto)
                    ' A combo property lists the shared combo strings from its start to its end
                    ' position inclusive; start 3 and end 5 give strings 3, 4 and 5.
                    For j = MatType.GetPropertyComboIndex1(i) To MatType.GetPropertyComboIndex2(i)
                        tp.AddToComboList(MatType.GetPropertyComboString(j))
                    Next
                Else
                    Vl = UtilBase.FormatStd(PropValue(i))
                    .AddTextItem(i + 1, MatType.GetPropName(i), Vl, PropertyUtilType.Letto)
                End If
            Next i
            Call Grp.RealisePref()
            Call .EndUpdate()
        End With
    End Sub

    Public Sub SetProp(ByVal i As Integer, ByVal v As Single)
        PropValue(i) = v
    End Sub

    Public Function GetProp(ByVal i As Integer) As Single
        Return PropValue(i)
    End Function

    ''' <summary>
    ''' The tag matches without regard to case and Index must match exactly, the default -1
    ''' selecting properties added without a sub-index; an unknown tag gives position -1, outside
    ''' the array.
    ''' </summary>
    Public Function GetProp(ByVal tag As String, Optional ByVal Index As Integer = -1) As Single
        Return PropValue(MatType.FindPropertyTag(tag, Index))
    End Function

    ''' <summary>
    ''' Unlike the positional overload, the value comes first and the tag second.
    ''' </summary>
    Public Sub SetProp(ByVal value As Single, ByVal tag As String, Optional ByVal Index As Integer = -1)
        SetProp(MatType.FindPropertyTag(tag, Index), value)
    End Sub

    ''' <summary>
    ''' A property with a negative sub-index returns just its value; otherwise the values of
    ''' following properties with a positive sub-index are appended with commas. With sub-indices 0,
    ''' 1, 2, -1 and values 1.5, 2, 3, 9, starting at 0 gives "1.5,2,3".
    ''' </summary>
    Public Function GetPropList(ByVal i As Integer) As String
        If MatType.GetPropIndex(i) < 0 Then
            ' Proprietà singola
            Return ConvertToString(PropValue(i))
        End If
        Dim res As String = ""
        Dim go_on As Boolean = True
        res = ConvertToString(PropValue(i))
        i += 1
        If i < MatType.GetNProps Then
            go_on = True
        Else
            go_on = False
        End If
        Do While go_on
            If MatType.GetPropIndex(i) > 0 Then
                res &= "," & ConvertToString(PropValue(i))
                i += 1
                If i < MatType.GetNProps Then
                    go_on = True
                Else
                    go_on = False
                End If
            Else
                go_on = False
            End If
        Loop
        Return res
    End Function

    ''' <summary>
    ''' Invariant culture keeps a period as decimal separator whatever the user's locale.
    ''' </summary>
    Public Function ConvertToString(ByVal d As Object) As String
        Return Trim$(CStr(Convert.ToString(d, CultureInfo.InvariantCulture)))
    End Function

    Overrides Function ElementIdString() As String
        Return Language.GetFromDictionary("SimpleMaterial", "SimpleMaterial_Msg006") & Trim(Name)
    End Function

    ''' <summary>
    ''' Values are copied one by one into the array SetMatType allocated, so the two materials do
    ''' not share storage; name, tree node and Generated are left as they are.
    ''' </summary>
    Public Sub CopyFrom(ByVal origin As SimpleMaterial)
        With origin
            model = .model
            Comment = .Comment
            SetMatType(.MatType)
            For i = 0 To MatType.GetNProps - 1
                SetProp(i, .PropValue(i))
            Next
        End With
    End Sub

    Overrides Sub Remove(Optional ByVal silent As Boolean = False)
        TreeNode.Remove()
    End Sub

    Public Overrides ReadOnly Property Type() As Integer
        Get
            Return Model.elemMaterial
        End Get
    End Property

    ''' <summary>
    ''' Property values follow their count as bare singles with no per-value code, so the reader
    ''' takes the count and then exactly that many values.
    ''' </summary>
    Overrides Sub Serialize(ByVal nfile As System.IO.FileStream)
        Call FileUtilities.BDataFileBracketAdd(nfile)

        Call FileUtilities.BinaryWrite(nfile, BFILE_NAME, Name)
        Call FileUtilities.BinaryWrite(nfile, BFILE_MATTYPE, MatType.ModelIndex)
        Call FileUtilities.BinaryWrite(nfile, BFILE_COMMENT, Comment)
        Call FileUtilities.BinaryWrite(nfile, BFILE_GENERATED, Generated)

        Call FileUtilities.BinaryWrite(nfile, BFILE_PROPVALUE, MatType.NProps)
        For i = 0 To MatType.NProps - 1
            BinWrite.Put(nfile, PropValue(i))
        Next i

        Call FileUtilities.BDataFileBracketClose(nfile)
    End Sub

    ''' <summary>
    ''' Fields are taken by code in any order until the bracket-close code; the type must be read
    ''' before the values because SetMatType reallocates PropValue, and Serialize writes it first.
    ''' </summary>
    Public Sub inSerialize(ByVal nfile As System.IO.FileStream)
        Dim IDcode As Byte
        Dim i As Integer
        Dim nval As Integer
        Dim leggi As Boolean = False

        Call FileUtilities.BFileCheckAdd(nfile)
        While Not leggi
            IDcode = BinRead.GetCode(nfile)
            Select Case IDcode

                Case FileUtilities.BDATAFILE_BRACKET_CLOSE
                    leggi = True
                Case BFILE_NAME
                    Name = BinRead.GetString(nfile, False)
                Case BFILE_MATTYPE
                    SetMatType(model.MaterialTypes.MaterialTypeCollection(BinRead.GetInteger(nfile)))
                Case BFILE_GENERATED
                    Generated = BinRead.GetBoolean(nfile)
                Case BFILE_COMMENT
                    Comment = BinRead.GetString(nfile, False)
                Case BFILE_PROPVALUE
                    nval = BinRead.GetInteger(nfile)
                    For i = 0 To nval - 1
                        PropValue(i) = BinRead.GetSingle(nfile)
                    Next
                Case Else
                    ' An unrecognised code raises run-time error 200 through the Error statement,
                    ' ending the read.
                    Error 200
            End Select
        End While
        BinRead.GetCode(nfile)
    End Sub

    Public Function NameAndType() As String
        Return Name & " (" & MatType.GetTypeName & ")"
    End Function

    Public Function GetAsLinearElastic() As SimpleMaterialLinearElastic
        Return Me
    End Function

    Public Function GetAsElastoPlastic() As SimpleMaterialElastoPlastic
        Return Me
    End Function

    Public Function GetAsCoulomb() As SimpleMaterialCoulomb
        Return Me
    End Function

    Public Function IsType(ByVal tcode As SimpleMaterialType.MaterialTypeCode) As Boolean
        If MatType.GetTypeCode = tcode Then
            Return True
        Else
            Return False
        End If
    End Function

    Public Function IsLinearElastic() As Boolean
        Return IsType(SimpleMaterialType.MaterialTypeCode.LinearElastic)
    End Function

    Public Function IsElastoPlastic() As Boolean
        Return IsType(SimpleMaterialType.MaterialTypeCode.ElastoPlastic)
    End Function

    Public Function IsCoulomb() As Boolean
        Return IsType(SimpleMaterialType.MaterialTypeCode.Coulomb)
    End Function
End Class
