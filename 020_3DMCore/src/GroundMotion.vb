' Holds a ground-motion record (name, source file, time step DT, scale and value list) and saves
' it as tagged binary fields. Values move to and from a two-column grid of time and value. IsUsed
' checks whether any dynamic analysis of the model references this instance.
Option Strict Off
Option Explicit On

Imports BaseLyr
Public Class GroundMotion
  Inherits PastableFormat

  '   LETTURA
  Const BFILE_DT As Byte = 11
  Const BFILE_VALUES As Byte = 12
  Const BFILE_FILENAME As Byte = 13
  Const BFILE_SCALE As Byte = 14

  Public FileName As String
  Public DT As Single
  Public Scale As Single
  Public Values As NumericList

  Public Sub New(ByVal m As Model, ByVal id As String)
    MyBase.New(m)
    FormatType = formatType.GroundMotions
    Values = New NumericList(1, False)
    Sett(id, "", 0.1, 1)
  End Sub

  Public Sub New(ByVal m As Model, ByVal id As String, ByVal file As String, ByVal dt As Single, ByVal scale As Single)
    MyBase.New(m)
    Sett(id, file, dt, scale)
  End Sub

  Public Sub Sett(ByVal id_ As String, ByVal file As String, ByVal dt_ As Single, ByVal scale_ As Single)
    Name = id_
    FileName = file
    DT = dt_
    Scale = scale_
  End Sub

  '   Prende i valori da una griglia
  Public Sub SetDataFrom(ByVal dg As DataGridView)
    Values = New NumericList(dg.RowCount, False)
    ' Reads column 1 of every row except the last, so a grid of 4 rows gives 3 values; Val turns
    ' text without a leading number into 0.
    For i As Integer = 0 To dg.RowCount - 2
      Values.Add(Val(dg.Item(1, i).Value))
    Next i
  End Sub

  '    Visualizza i Valori
  Public Sub ShowDataIn(ByVal dg As DataGridView)
    dg.Rows.Clear()
    For i As Integer = 0 To Values.NextEntry - 1
      dg.Rows.Add()
      ' Time is DT times the row index, e.g. DT 0.01 at row 3 shows 0.03.
      dg.Item(0, i).Value = CSng(DT * i)
      dg.Item(1, i).Value = Trim(Str(Values.Data(i)))
      dg.Item(0, i).Style.BackColor = Color.LightGray
      dg.Item(0, i).ReadOnly = True
    Next i
  End Sub


  Public Overrides Sub Serialize(ByVal nfile As System.IO.FileStream)
    MyBase.Serialize(nfile)
    BinaryWrite(nfile, BFILE_DT, DT)
    BinaryWrite(nfile, BFILE_FILENAME, FileName)
    BinaryWrite(nfile, BFILE_SCALE, Scale)
    ' Values is optional in the stream; when the tag is absent, inSerialize leaves the current
    ' list in place.
    If Not (Values Is Nothing) Then BinaryWrite(nfile, BFILE_VALUES, Values)
    BDataFileBracketClose(nfile)
  End Sub

  Public Overrides Function inSerialize(ByVal nfile As System.IO.FileStream) As Byte
    Dim cd As Byte = MyBase.inSerialize(nfile)

    ' Fields may come in any order; the close bracket ends the loop after reading one more code,
    ' and an unknown code raises error 200.
    Do While True
      Select Case cd
        Case BFILE_DT : DT = GetSingle(nfile)
        Case BFILE_VALUES : Values = GetNumericList(nfile)
        Case BFILE_FILENAME : FileName = GetString(nfile, False)
        Case BFILE_SCALE : Scale = GetSingle(nfile)
        Case FileUtilities.BDATAFILE_BRACKET_CLOSE : GetCode(nfile) : GoTo out
        Case Else : Error 200
      End Select
      cd = GetCode(nfile)
    Loop
out:
  End Function

  Public Overrides Function IsUsed() As Boolean
    Dim an As DynamicAnalysis

    For Each analysis As Analysis In Me.Model.Elements.Analyses
      If analysis.type() = AnalysisType.Dynamic Then
        an = analysis
        For i As Integer = 0 To an.NAcc - 1
          ' Matches by object identity, so an equal copy held elsewhere does not count as a use.
          If Not (an.Acc(i) Is Nothing) AndAlso an.Acc(i).Acceleration Is Me Then Return True
        Next
      End If
    Next

    Return False
  End Function
End Class
