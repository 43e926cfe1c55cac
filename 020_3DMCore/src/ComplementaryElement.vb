Imports System.IO
Imports BaseLyr

''' <summary>
''' Name need not be unique, so ElementIdString, which returns the trimmed name, cannot tell two
''' such elements apart.
''' </summary>
Public MustInherit Class ComplementaryElement
    Inherits Element

    Public Name As String   'non necessariamente univoco
    Public ModelIndex As Integer

    Public Overrides Function ElementIdString() As String
        Return Trim(Name)
    End Function

    Public Function GetName() As String
        Return Name
    End Function

    ''' <summary>
    ''' The tree label shows the name as given, while ElementIdString and the saved file use it
    ''' trimmed.
    ''' </summary>
    Public Function SetName(ByVal n As String)
        Name = n
        If TreeNode IsNot Nothing Then
            TreeNode.Text = Name
        End If
    End Function

    Public Overrides ReadOnly Property BelongsTo() As Element.BelongsToType
        Get
            Return Element.BelongsToType.Complementary
        End Get
    End Property

    Public Overrides Sub SaveElementToFile(ByVal nfile As StreamWriter)
        FileUtilities.PrintLine(nfile, "*Element.Name")
        FileUtilities.PrintLine(nfile, Trim(Name))
    End Sub

End Class

Public Class ControlPoint
    'val
    Private Const BFILE_MODELPOINT1 As Byte = 1
    ''' <summary>
    ''' Tag bytes identify each field on file, so changing a value stops files already written from
    ''' reading back. SettingMode and Level have no tag and are not saved.
    ''' </summary>
    Private Const BFILE_COEFFICIENT1 As Byte = 2
    Private Const BFILE_MODELPOINT2 As Byte = 3
    Private Const BFILE_COEFFICIENT2 As Byte = 4
    Private Const BFILE_LEVELINDEX As Byte = 5
    Private Const BFILE_POINTINDEX As Byte = 6

    Public ModelPoint1_ As Integer  ' indice dei punto del modello
    Public Coefficient1 As Single   ' coeff. di combinazione
    Public ModelPoint2_ As Integer  ' come sopra
    Public Coefficient2 As Single   ' come sopra

    Public SettingMode As Integer   'simbolo quando si appende: 0=nessuno, 1=negativo, 2=positivo
    Public Level As Single          'valore a cui si attesta la mesola sul punto
    Public LevelIndex As Integer    'numero del LevelList cui è associato
    Public PointIndex As Integer    'indice nella lista dei punti di controllo della mesola del punto associato (-1 se è quello di default)

    Public Sub New(ByVal c1 As Single, ByVal mp1 As Integer, ByVal c2 As Single, ByVal mp2 As Integer)
        ' An index of -1 marks a missing point. It is replaced by index 0 with coefficient 0 so
        ' that Combine ignores it. On a single-line If every statement after Then is conditional,
        ' so with both points missing all four values become 0 and Combine returns 0.
        If mp1 = -1 And mp2 = -1 Then mp1 = 0 : mp2 = 0 : c1 = 0 : c2 = 0   'dirty fix 
        If mp1 = -1 Then        'se non c'è il primo punto azzera tutto il primo punto
            mp1 = 0 : c1 = 0
        ElseIf mp2 = -1 Then    'se non c'è il secondo punto azzera il secondo punto
            mp2 = 0 : c2 = 0
        End If
        ModelPoint1 = mp1
        Coefficient1 = c1
        ModelPoint2 = mp2
        Coefficient2 = c2

        LevelIndex = 0       'default, non utilizzato dalla sezione trapezia
        PointIndex = -1      'default, so che è quello di default
    End Sub

    ''' <summary>
    ''' With Coefficient1 0.25 and Coefficient2 0.75, values 10 and 20 give 2.5 + 15 = 17.5.
    ''' </summary>
    Public Function Combine(ByVal d1 As Single, ByVal d2 As Single) As Single
        Return d1 * Coefficient1 + d2 * Coefficient2
    End Function

    Public Property ModelPoint1() As Integer
        Get
            Return ModelPoint1_
        End Get
        Set(ByVal value As Integer)
            ModelPoint1_ = value
        End Set
    End Property

    Public Property ModelPoint2() As Integer
        Get
            Return ModelPoint2_
        End Get
        Set(ByVal value As Integer)
            ModelPoint2_ = value
        End Set
    End Property


    Public Sub Serialize(ByVal nfile As FileStream)
        FileUtilities.BDataFileBracketAdd(nfile)

        FileUtilities.BinaryWrite(nfile, BFILE_MODELPOINT1, ModelPoint1)
        FileUtilities.BinaryWrite(nfile, BFILE_COEFFICIENT1, Coefficient1)
        FileUtilities.BinaryWrite(nfile, BFILE_MODELPOINT2, ModelPoint2)
        FileUtilities.BinaryWrite(nfile, BFILE_COEFFICIENT2, Coefficient2)
        FileUtilities.BinaryWrite(nfile, BFILE_LEVELINDEX, LevelIndex)
        FileUtilities.BinaryWrite(nfile, BFILE_POINTINDEX, PointIndex)

        FileUtilities.BDataFileBracketClose(nfile)
    End Sub

    Public Sub inSerialize(ByVal nfile As FileStream)
        ' Fields are read by tag in any order until code 253. A field absent from the file keeps
        ' its current value, and an unknown tag raises error 200.
        While True
            Select Case BinRead.GetCode(nfile)
                Case FileUtilities.BDATAFILE_BRACKET_CLOSE
                    Exit While
                Case BFILE_MODELPOINT1
                    ModelPoint1 = BinRead.GetInteger(nfile)
                Case BFILE_COEFFICIENT1
                    Coefficient1 = BinRead.GetSingle(nfile)
                Case BFILE_MODELPOINT2
                    ModelPoint2 = BinRead.GetInteger(nfile)
                Case BFILE_COEFFICIENT2
                    Coefficient2 = BinRead.GetSingle(nfile)
                Case BFILE_LEVELINDEX
                    LevelIndex = BinRead.GetInteger(nfile)
                Case BFILE_POINTINDEX
                    PointIndex = BinRead.GetInteger(nfile)
                Case Else
                    Error 200
            End Select
        End While
        ' One further code is read and discarded after 253.
        BinRead.GetCode(nfile)
    End Sub
End Class
