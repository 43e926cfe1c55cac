' Describes a named, colored format that can be pasted, saved to a tagged binary stream and read
' back from it, and shown in lists. Setting MyColor rebuilds every pen and brush, so the
' constructor, inSerialize and the color dialog all go through it to keep drawing objects in step
' with the color. Serialize opens a bracket and writes the base tags. A derived reader can
' continue from the tag code that inSerialize returns. CopyFrom pairs two instances through their
' Copy fields, and FRPtextureProperty writes two extra tags and closes the bracket.
Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports System.IO
Imports ThemeManagementUI
Imports BaseLyr.FileUtilities
Imports BaseLyr.BinRead

Public Class PastableFormat
    Inherits PastableFormatBase
    ''' <summary>
    ''' Tag codes placed before each value in the binary stream; inSerialize dispatches on them, and
    ''' FRPtextureProperty uses 10 and 11, so new codes must not collide.
    ''' </summary>
    Protected Const BFILE_NAME As Byte = 1
    Protected Const BFILE_TEXT1 As Byte = 2
    Protected Const BFILE_TEXT2 As Byte = 3
    Protected Const BFILE_COLOR As Byte = 4
    Protected Const BFILE_DEFAULT As Byte = 5
    Protected Const BFILE_STAGE As Byte = 6

    Public FormatType As formatType
    Public Model As Model
    Public Index As Integer

    Public Name As String
    Public Text1 As String
    Public Text2 As String
    Public Icon As Integer

    Public ObjectPen As System.Drawing.Pen
    Public ObjectPenRW As Single
    Public ObjectBrush As System.Drawing.Brush
    Public ObjectBrushAlt As System.Drawing.Brush
    Public ObjectBrushAlt2 As System.Drawing.Brush
    Public ObjectBrushAlt3 As System.Drawing.Brush

    Public Copy As PastableFormat

    Public Processed As Boolean
    Public Sorted As Boolean
    Public Show As Boolean
    ''' <summary>
    ''' Persisted under BFILE_STAGE and carried over by CopyFromBase.
    ''' </summary>
    Public Stage As Integer = 1
    Public IsToUpdate As Boolean = False

    Public Sub New(ByVal m As Model)
        Me.Model = m
        Me.Copy = Nothing
        Me.Processed = False
        ' Going through the property rather than the field creates the pen and brushes at
        ' construction, so drawing code never finds them Nothing.
        Me.MyColor = Color.Pink
        Me.Show = True
    End Sub
    Public Property MyColor() As System.Drawing.Color
        Get
            MyColor = Me.my_color
        End Get
        Set(ByVal value As System.Drawing.Color)
            Me.my_color = value
            ' The hatch foreground is the same color at half intensity, with alpha kept; for
            ' example R=200, G=100, B=50 gives 100, 50, 25. VB's "/" yields a Double that is
            ' rounded to even when converted for FromArgb.
            Dim col As System.Drawing.Color = System.Drawing.Color.FromArgb(Me.my_color.A, _
                    ((Me.my_color.R) / 2), ((Me.my_color.G) / 2), ((Me.my_color.B) / 2))
            ' New drawing objects replace the old references on every set, so instances that
            ' shared them through CopyFromBase keep the old ones.
            Me.ObjectPen = New System.Drawing.Pen(Me.my_color, 10)
            Me.ObjectPenRW = Me.ObjectPen.Width
            Me.ObjectBrush = New System.Drawing.SolidBrush(Me.my_color)
            Me.ObjectBrushAlt = New System.Drawing.Drawing2D.HatchBrush( _
                    System.Drawing.Drawing2D.HatchStyle.ForwardDiagonal, _
                    col, Me.my_color)
            Me.ObjectBrushAlt2 = New System.Drawing.Drawing2D.HatchBrush( _
                    System.Drawing.Drawing2D.HatchStyle.DiagonalCross, _
                    col, Me.my_color)
            Me.ObjectBrushAlt3 = New System.Drawing.Drawing2D.HatchBrush( _
                    System.Drawing.Drawing2D.HatchStyle.DottedDiamond, _
                    col, Me.my_color)
        End Set
    End Property
    Public Overrides Function ToString() As String
        Return Me.Name
    End Function
    Public Overridable Function GetSummary() As String
        Return ""
    End Function
    Public Overridable Function GetImage() As Image
        Return Nothing
    End Function
    Public Overridable Function GetImageTransparentColor() As Color
        Return Color.Magenta
    End Function
    Public Overridable Sub Serialize(ByVal nfile As System.IO.FileStream)
        BDataFileBracketAdd(nfile)
        BinaryWrite(nfile, BFILE_NAME, Me.Name)
        ' VB treats Nothing and "" as equal here, so empty texts are also left out, and
        ' inSerialize then leaves the field unchanged.
        If Me.Text1 <> Nothing Then BinaryWrite(nfile, BFILE_TEXT1, Me.Text1)
        If Me.Text2 <> Nothing Then BinaryWrite(nfile, BFILE_TEXT2, Me.Text2)
        BinaryWrite(nfile, BFILE_COLOR, Me.my_color)
        BinaryWrite(nfile, BFILE_STAGE, Me.Stage)
    End Sub
    Public Overridable Function inSerialize(ByVal nfile As FileStream) As Byte
        BFileCheckAdd(nfile)
        Dim ris As Byte
        ' Reads tag/value pairs until it meets a code that is not a base tag. It returns that code
        ' so an overriding reader can handle its own tags from there.
        Do
            ris = GetCode(nfile)
            Select Case ris
                Case BFILE_NAME : Name = GetString(nfile, False)
                Case BFILE_TEXT1 : Text1 = GetString(nfile, False)
                Case BFILE_TEXT2 : Text2 = GetString(nfile, False)
                ' Assigned through MyColor so the pen and brushes match the loaded color.
                Case BFILE_COLOR : Me.MyColor = GetColor(nfile)
                Case BFILE_STAGE : Me.Stage = GetInteger(nfile)
                Case Else : Exit Do
            End Select
        Loop
        Return ris
    End Function

    Public Overridable Sub CopyFrom(ByVal PF As PastableFormat)
        ' Copies the fields first, then links both objects to each other through Copy.
        Me.CopyFromBase(PF)
        Me.Copy = PF
        PF.Copy = Me
    End Sub
    ''' <summary>
    ''' Copies only the shared state; Processed, Sorted and Show keep their own values. Pen and
    ''' brush references are shared, not cloned.
    ''' </summary>
    Public Overridable Sub CopyFromBase(ByVal PF As PastableFormat)
        Me.FormatType = PF.FormatType
        Me.Model = PF.Model
        Me.Index = PF.Index

        Me.Name = PF.Name
        Me.Text1 = PF.Text1
        Me.Text2 = PF.Text2
        Me.Icon = PF.Icon

        Me.my_color = PF.my_color
        Me.ObjectPen = PF.ObjectPen
        Me.ObjectPenRW = PF.ObjectPenRW
        Me.ObjectBrush = PF.ObjectBrush
        Me.ObjectBrushAlt = PF.ObjectBrushAlt
        Me.ObjectBrushAlt2 = PF.ObjectBrushAlt2
        Me.ObjectBrushAlt3 = PF.ObjectBrushAlt3
        Me.Stage = PF.Stage
        Me.IsToUpdate = PF.IsToUpdate
    End Sub
    Public Overridable Function CompareWith(ByVal other As PastableFormat) As Boolean
        ' Ordering ignores case and surrounding spaces. It returns True only when this name sorts
        ' strictly before the other, so equal names give False.
        If UCase(Trim(Me.Name)) < UCase(Trim(other.Name)) Then
            Return True
        Else
            Return False
        End If
    End Function
    Public Overridable Function IsUsed() As Boolean
        Return Me.Model.Keeper.IsUsedCopy(Me, False, False, "")
    End Function
    Public Function IsUsedNoCopy() As Boolean
        Return Me.Model.Keeper.IsUsedNoCopy(Me)
    End Function
    Public Enum FormatConditionEnum
        None = 0
        NotColumn = 1
        Column = 2
    End Enum
    Public Enum FilterOnEnum
        OnlyName
        OnlyDescription
        NameAndDescription
    End Enum
    Public Function SatisfyNameFilter(ByVal filter As String, ByVal filterOn As PastableFormat.FilterOnEnum) As Boolean
        ' An empty filter or "ç" matches everything.
        If filter = "ç" Then
            Return True
        ElseIf filter = "" Then
            Return True
        Else
            filter = UCase(filter)
            Dim lenfilter As Integer = Len(filter)
            If ((filterOn = PastableFormat.FilterOnEnum.NameAndDescription) Or (filterOn = PastableFormat.FilterOnEnum.OnlyName)) Then
                ' Case-insensitive substring match. When the filter is longer than the name, the
                ' search is skipped and the description check can still match.
                If lenfilter <= Len(Me.Name) AndAlso InStr(UCase(Me.Name), filter) > 0 Then Return True
            End If
            If ((filterOn = PastableFormat.FilterOnEnum.NameAndDescription) Or (filterOn = PastableFormat.FilterOnEnum.OnlyDescription)) Then
                Dim temp As String = Me.GetSummary
                ' The base GetSummary returns "", so a non-empty description filter only matches
                ' in subclasses that override it.
                If lenfilter > Len(temp) Then
                    Return False
                ElseIf InStr(UCase(temp), filter) > 0 Then
                    Return True
                End If
            End If
            Return False
        End If
    End Function
    Public Overridable Function SatisfyCondition(ByVal Condition As PastableFormat.FormatConditionEnum) As Boolean
        ' The base class accepts every condition; subclasses can narrow it.
        Return True
    End Function

End Class
Public Class FRPtextureProperty
    Private Const BFILE_NumStrati As Byte = 10
    Private Const BFILE_AngoloInclinazione As Byte = 11
    Public NumStrati As Integer
    Public AngoloInclinazione As Single
    ''' <summary>
    ''' Writes its two tags and closes the bracket that PastableFormat.Serialize opened, so it must
    ''' run after the owner's fields are written.
    ''' </summary>
    Public Sub Serialize(ByVal nfile As System.IO.FileStream)
        BinaryWrite(nfile, BFILE_NumStrati, Me.NumStrati)
        BinaryWrite(nfile, BFILE_AngoloInclinazione, Me.AngoloInclinazione)
        BDataFileBracketClose(nfile)
    End Sub
    ''' <summary>
    ''' Reads tags until the bracket-close code, reads one more code past it, and returns 0. Any
    ''' unknown code raises run-time error 200.
    ''' </summary>
    Public Function inSerialize(ByVal nfile As FileStream) As Byte
        Dim bb As Byte = GetCode(nfile)
        Do
            Select Case bb
                Case BFILE_NumStrati : Me.NumStrati = GetInteger(nfile)
                Case BFILE_AngoloInclinazione : Me.AngoloInclinazione = GetSingle(nfile)
                Case BaseLyr.FileUtilities.BDATAFILE_BRACKET_CLOSE : GetCode(nfile) : GoTo fine
                Case Else : GoTo errore
            End Select
            bb = GetCode(nfile)
        Loop
errore:
        Error 200
fine:
        Return 0
    End Function
    Public Sub New()
    End Sub
    Public Sub New(ByVal NumStrati As Integer, ByVal AngleInclinazione As Single)
        Me.NumStrati = NumStrati
        Me.AngoloInclinazione = AngleInclinazione
    End Sub
End Class
