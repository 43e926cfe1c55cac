' Describes one material type: a name, tag and type code plus a fixed number of properties, each
' with a name, tag, sub-index, default, acceptance rule and either a numeric or a combo form. The
' constructor sizes every per-property array to n and the shared combo string list to
' nComboStrings_. AddProp and AddPropCombo then fill property slots, and AddComboString fills
' string slots, in call order through two counters. Materials read names, defaults and combo
' ranges from it, find a property by tag and sub-index, and check a proposed value against its
' rule, which reports a failure in a message box.
Imports BaseLyr
Imports lang3dm
Imports ThemeManagementUI

Public Class SimpleMaterialType
    Public Enum AcceptanceCheck
        Whatever = 0
        Positive = 1
        Negative = 2
        NotZero = 3
        PositiveOrZero = 4
        NegativeOrZero = 5
    End Enum

    Public Enum MaterialTypeCode As Integer
        LinearElastic = 0
        ElastoPlastic
        Coulomb
    End Enum

    ' Identificatori per utilizzo file binari
    Private Const BFILE_NAME As Byte = 1
    Private Const BFILE_TAG As Byte = 2
    Private Const BFILE_NPROPS As Byte = 3
    Private Const BFILE_PROPSTART As Byte = 4
    Private Const BFILE_PROPNAME As Byte = 5
    Private Const BFILE_PROPTAG As Byte = 6
    Private Const BFILE_PROPINDEX As Byte = 7
    Private Const BFILE_PROPDEFAULT As Byte = 8
    Private Const BFILE_PROPCOMBO As Byte = 9
    Private Const BFILE_PROPCHECK As Byte = 10
    Private Const BFILE_PROPCOMBOSTRINGLIST As Byte = 11
    Private Const BFILE_PROPCOMBOTAGLIST As Byte = 12
    Private Const BFILE_PROPCOMBOSTART As Byte = 13
    Private Const BFILE_PROPCOMBOEND As Byte = 14
    Private Const BFILE_NCOMBOSTRINGS As Byte = 15
    Private Const BFILE_NPR As Byte = 16
    Private Const BFILE_NCB As Byte = 17

    ' Identificatori per utilizzo file di testo
    Private Const TFILE_NAME As String = "NAME"
    Private Const TFILE_TAG As String = "TAG"
    Private Const TFILE_NPROPS As String = "NPROPS"
    Private Const TFILE_PROPSTART As String = "PROPSTART"
    Private Const TFILE_PROPNAME As String = "PROPNAME"
    Private Const TFILE_PROPTAG As String = "PROPTAG"
    Private Const TFILE_PROPINDEX As String = "PROPINDEX"
    Private Const TFILE_PROPDEFAULT As String = "PROPDEFAULT"
    Private Const TFILE_PROPCOMBO As String = "PROPCOMBO"
    Private Const TFILE_PROPCHECK As String = "PROPCHECK"
    Private Const TFILE_PROPCOMBOSTRINGLIST As String = "PROPCOMBOSTRINGLIST"
    Private Const TFILE_PROPCOMBOTAGLIST As String = "PROPCOMBOTAGLIST"
    Private Const TFILE_PROPCOMBOSTART As String = "PROPCOMBOSTART"
    Private Const TFILE_PROPCOMBOEND As String = "PROPCOMBOEND"
    Private Const TFILE_NCOMBOSTRINGS As String = "NCOMBOSTRINGS"
    Private Const TFILE_NPR As String = "NPR"
    Private Const TFILE_NCB As String = "NCB"

    ' Caratteristiche generiche tipologie di materiali
    Private Const PropCombo As Boolean = True
    ''' <summary>
    ''' PropCombo and this constant are the two values stored in PropertyCombo: True marks a combo
    ''' property, False a plain numeric one.
    ''' </summary>
    Private Const PropValue As Boolean = False

    ' Caratteristiche specifiche di una tipologia di materiale
    Private TypeName As String
    Private TypeTag As String
    Private TypeCode As MaterialTypeCode
    Public ModelIndex As Integer
    Public NProps As Integer
    Private PropertyName() As String
    Private PropertyTag() As String
    ''' <summary>
    ''' Sub-index per property, -1 by default; SimpleMaterial.GetPropList starts a comma list at a
    ''' non-negative sub-index and continues through the following positive ones.
    ''' </summary>
    Private PropertyIndex() As Integer
    Public PropertyDefault() As Single
    Private PropertyCombo() As Boolean
    Private PropertyCheck() As AcceptanceCheck
    Private PropertyComboStringList() As String
    Private PropertyComboTagList() As String

    ' Gestione di proprietà chiuse tra TFILE_PROPCOMBOSTART e TFILE_PROPCOMBOEND
    Private PropertyComboStart() As Integer
    Private PropertyComboEnd() As Integer
    Private nComboStrings As Integer
    ' Variabili ausiliarie per lettura o scrittura file
    Private nPr As Integer
    ''' <summary>
    ''' Here they count filled property slots and combo-string slots, so each Add call writes at the
    ''' next position.
    ''' </summary>
    Private nCb As Integer

    ''' <summary>
    ''' n fixes the property count: n = 3 gives slots 0 to 2, and a fourth AddProp or AddPropCombo
    ''' call runs past the arrays. With nComboStrings_ = 0 the combo string arrays are not
    ''' allocated, so AddComboString needs a positive count.
    ''' </summary>
    Public Sub New(ByVal index As Integer, ByVal name As String, ByVal tcode As MaterialTypeCode, _
                  ByVal tag As String, ByVal n As Integer, Optional ByVal nComboStrings_ As Integer = 0)
        TypeName = name
        TypeTag = tag
        TypeCode = tcode
        ModelIndex = index
        ReDim PropertyName(n - 1), PropertyTag(n - 1), PropertyIndex(n - 1), PropertyDefault(n - 1), _
              PropertyCheck(n - 1), PropertyCombo(n - 1), PropertyComboStart(n - 1), PropertyComboEnd(n - 1)
        nComboStrings = nComboStrings_
        If nComboStrings > 0 Then
            ReDim PropertyComboStringList(nComboStrings - 1), PropertyComboTagList(nComboStrings - 1)
        End If
        NProps = n
        nPr = 0
        nCb = 0
    End Sub

    Public Sub AddProp(ByVal name As String, ByVal tag As String, ByVal def As Single, _
                       ByVal Check As AcceptanceCheck, Optional ByVal index As Integer = -1)
        PropertyName(nPr) = name
        PropertyTag(nPr) = tag
        PropertyIndex(nPr) = index
        PropertyDefault(nPr) = def
        PropertyCheck(nPr) = Check
        PropertyCombo(nPr) = PropValue
        nPr += 1
    End Sub

    ''' <summary>
    ''' StringIndex1 and StringIndex2 are inclusive positions in the shared combo string list; the
    ''' rule is set to Whatever, so DoAcceptanceCheck accepts any value for it.
    ''' </summary>
    Public Sub AddPropCombo(ByVal name As String, ByVal tag As String, ByVal def As Single, _
                           ByVal StringIndex1 As Integer, ByVal StringIndex2 As Integer, Optional ByVal index As Integer = -1)
        PropertyName(nPr) = name
        PropertyTag(nPr) = tag
        PropertyIndex(nPr) = index
        PropertyDefault(nPr) = def
        PropertyCombo(nPr) = PropCombo
        PropertyComboStart(nPr) = StringIndex1
        PropertyComboEnd(nPr) = StringIndex2
        PropertyCheck(nPr) = AcceptanceCheck.Whatever
        nPr += 1
    End Sub

    ''' <summary>
    ''' String and tag go to the same position, and that position is what combo ranges refer to, so
    ''' strings must be added in the order the ranges expect.
    ''' </summary>
    Public Sub AddComboString(ByVal Stringa As String, ByVal Tag As String)
        PropertyComboStringList(nCb) = Stringa
        PropertyComboTagList(nCb) = Tag
        nCb += 1
    End Sub

    Public Function GetNProps() As Integer
        Return NProps
    End Function

    Public Function GetPropName(ByVal i As Integer) As String
        Return PropertyName(i)
    End Function

    Public Function GetPropTag(ByVal i As Integer) As String
        Return PropertyTag(i)
    End Function

    Public Function GetPropIndex(ByVal i As Integer) As Integer
        Return PropertyIndex(i)
    End Function

    Public Function GetPropDefault(ByVal i As Integer) As Single
        Return PropertyDefault(i)
    End Function

    Public Function GetTypeName() As String
        Return TypeName
    End Function

    Public Function GetTypeTag() As String
        Return TypeTag
    End Function

    Public Function GetTypeCode() As MaterialTypeCode
        Return TypeCode
    End Function

    ''' <summary>
    ''' Zero and negative sub-indices, including the default -1, give True; a sub-index of 2 gives
    ''' False.
    ''' </summary>
    Public Function IsPropList(ByVal i As Integer) As Boolean
        If PropertyIndex(i) <= 0 Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' A linear scan returns the first position whose tag matches ignoring case and whose sub-index
    ''' equals index, or -1; tag "e" with index -1 finds a property added as "E" without a sub-index
    ''' but not one added with sub-index 1.
    ''' </summary>
    Public Function FindPropertyTag(ByVal tag As String, Optional ByVal index As Integer = -1) As Integer
        Dim trovato As Boolean = False
        Dim i As Integer = 0
        tag = UCase(tag)
        While Not trovato
            If i >= NProps Then
                Return -1
            End If
            If UCase(PropertyTag(i)) = tag And PropertyIndex(i) = index Then
                trovato = True
            Else
                i += 1
            End If
        End While
        Return i
    End Function

    Public Function GetModelIndex() As Integer
        Return ModelIndex
    End Function

    Public Function IsPropertyCombo(ByVal i As Integer) As Boolean
        Return PropertyCombo(i)
    End Function

    Public Function GetPropertyComboString(ByVal i As Integer) As String
        Return PropertyComboStringList(i)
    End Function

    ''' <summary>
    ''' Declared without a return type, so the position comes back as Object and callers convert it.
    ''' </summary>
    Public Function GetPropertyComboIndex1(ByVal i As Integer)
        Return PropertyComboStart(i)
    End Function

    Public Function GetPropertyComboIndex2(ByVal i As Integer)
        Return PropertyComboEnd(i)
    End Function

    ''' <summary>
    ''' Each rule returns True as soon as the value passes, so Positive rejects 0 while
    ''' PositiveOrZero accepts it; Whatever accepts everything.
    ''' </summary>
    Public Function DoAcceptanceCheck(ByVal PropertyIndex As Integer, ByVal ProposedValue As Single) As Boolean
        Dim errmsg As String
        Select Case PropertyCheck(PropertyIndex)
            Case AcceptanceCheck.Whatever
                Return True
            Case AcceptanceCheck.Positive
                If ProposedValue > 0 Then
                    Return True
                End If
                errmsg = Language.GetFromDictionary("SimpleMaterialType", "SimpleMaterialType_Msg002")
            Case AcceptanceCheck.Negative
                If ProposedValue < 0 Then
                    Return True
                End If
                errmsg = Language.GetFromDictionary("SimpleMaterialType", "SimpleMaterialType_Msg003")
            Case AcceptanceCheck.NotZero
                If ProposedValue <> 0 Then
                    Return True
                End If
                errmsg = "diversa da zero."
            Case AcceptanceCheck.PositiveOrZero
                If ProposedValue >= 0 Then
                    Return True
                End If
                errmsg = Language.GetFromDictionary("SimpleMaterialType", "SimpleMaterialType_Msg004")
            Case AcceptanceCheck.NegativeOrZero
                If ProposedValue <= 0 Then
                    Return True
                End If
                errmsg = Language.GetFromDictionary("SimpleMaterialType", "SimpleMaterialType_Msg005")
        End Select
        ' Reached only on failure: the message joins a prefix, the property name, a linking text
        ' and the rule text, is shown as a critical box, and False is returned.
        errmsg = Language.GetFromDictionary("SimpleMaterialType", "SimpleMaterialType_Msg006") & PropertyName(PropertyIndex) & Language.GetFromDictionary("SimpleMaterialType", "SimpleMaterialType_Msg007") & errmsg
        ShowMessage.ShowMsg(errmsg, MsgBoxStyle.Critical, Language.GetFromDictionary("SimpleMaterialType", "SimpleMaterialType_Msg008"), False, False, -1)
        Return False
    End Function

    ''' <summary>
    ''' The match is exact and case-sensitive, and the returned k is a position in the whole string
    ''' list, not relative to the range start: for range 4 to 6 with s in the second entry the
    ''' result is 5.
    ''' </summary>
    Public Function ComboStringIndex(ByVal i As Integer, ByVal s As String) As Integer
        ' Ritorna l'indice nella lista di stringhe corrispondenti alla proprietà i del valore stringa s,
        ' restituendo -1 in caso di errore
        Dim i1, i2, k As Integer
        Dim trovato, ritornato As Boolean
        i1 = PropertyComboStart(i)
        i2 = PropertyComboEnd(i)
        k = i1
        trovato = False
        ritornato = False
        While Not ritornato
            If PropertyComboStringList(k) = s Then
                trovato = True
            Else
                k += 1
            End If
            ' The start position is compared before the end test, so it is checked even when the
            ' start exceeds the end.
            If k > i2 Or trovato Then ritornato = True
        End While
        If trovato Then Return k
        Return -1
    End Function
End Class
