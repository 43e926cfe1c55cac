' Two drawing tools, one for lines and one for rectangles, each with a band of width GetThickness
' placed around the traced line. Each reports that it uses plumbing. When it comes into use, it
' passes its two offsets to the parent's MouseLine. The offsets are pushed only in
' PlumbingChanged, so that method has to run again after Plumbing or DisAx change. The plumbing
' mode decides whether the band lies on one side, is centred, or lies on the other side. DisAx
' shifts both offsets.
Imports System.Windows.Forms

Public Class TDBDrawingToolLineWithPlumbing
    Inherits TDBDrawingToolLine

    ''' <summary>
    ''' Chooses where the thickness band sits relative to the traced line; read by GetOffset1 and
    ''' GetOffset2.
    ''' </summary>
    Public Plumbing As TDBDrawingTool.PlumbingType
    ''' <summary>
    ''' Extra shift added to both offsets, in the same units as GetThickness.
    ''' </summary>
    Public DisAx As Single

    Sub New(obj_ As TDB, button_ As ToolStripButton, menuitem_ As ToolStripMenuItem, term_ As ToolStripMenuItem, close_ As ToolStripMenuItem)
        MyBase.New(obj_, button_, menuitem_, term_, close_)
    End Sub

    Public Overrides Function UsePlumbing() As Boolean

        Return True
    End Function

    Public Overrides Sub InUse()

        MyBase.InUse()

        ' Runs after the base setup, so the mouse line gets offsets for the current Plumbing and
        ' DisAx.
        PlumbingChanged()

    End Sub

    Sub PlumbingChanged()

        Obj.MouseLine.Offset(GetOffset1(), GetOffset2())
    End Sub

    ''' <summary>
    ''' Fixed band width of 50, overridable so a subclass can supply its own thickness.
    ''' </summary>
    Public Overridable Function GetThickness() As Single
        Return 50

    End Function

    Public Overrides Function GetOffset1() As Single
        ' Restituisce lo spostamento della linea con badge

        Dim f As Single
        ' Example with thickness 50 and DisAx 0: LeftOrInternal gives offsets 0 and 50, Middle
        ' gives -25 and 25, RightOrExternal gives -50 and 0, so in each mode the two offsets
        ' differ by the thickness.
        Select Case Plumbing
            Case TDBDrawingTool.PlumbingType.LeftOrInternal
                f = DisAx
            Case TDBDrawingTool.PlumbingType.Middle
                f = -GetThickness() / 2 + DisAx
            Case TDBDrawingTool.PlumbingType.RightOrExternal
                f = -GetThickness() + DisAx
        End Select
        Return f

    End Function

    Public Overrides Function GetOffset2() As Single
        ' Restituisce lo spostamento della seconda linea parallela alla linea con badge

        Dim f As Single
        ' A Plumbing value outside the three cases leaves f at 0.
        Select Case Plumbing
            Case TDBDrawingTool.PlumbingType.LeftOrInternal
                f = GetThickness() + DisAx
            Case TDBDrawingTool.PlumbingType.Middle
                f = GetThickness() / 2 + DisAx
            Case TDBDrawingTool.PlumbingType.RightOrExternal
                f = DisAx
        End Select
        Return f

    End Function
End Class

''' <summary>
''' Same offset scheme as the line tool, applied to the rectangle tool.
''' </summary>
Public Class TDBDrawingToolRectangleWithPlumbing
    Inherits TDBDrawingToolRectangle

    Public Plumbing As TDBDrawingTool.PlumbingType
    Public DisAx As Single

    Sub New(obj_ As TDB, button_ As ToolStripButton, menuitem_ As ToolStripMenuItem, term_ As ToolStripMenuItem, close_ As ToolStripMenuItem)
        MyBase.New(obj_, button_, menuitem_, term_, close_)
    End Sub

    Public Overrides Function UsePlumbing() As Boolean

        Return True
    End Function

    Public Overrides Sub InUse()

        MyBase.InUse()

        PlumbingChanged()

    End Sub

    Sub PlumbingChanged()

        Obj.MouseLine.Offset(GetOffset1(), GetOffset2())
    End Sub


    Public Overridable Function GetThickness() As Single
        Return 50

    End Function

    Public Overrides Function GetOffset1() As Single
        ' Restituisce lo spostamento della linea con badge

        Dim f As Single
        Select Case Plumbing
            Case TDBDrawingTool.PlumbingType.LeftOrInternal
                f = DisAx
            Case TDBDrawingTool.PlumbingType.Middle
                f = -GetThickness() / 2 + DisAx
            Case TDBDrawingTool.PlumbingType.RightOrExternal
                f = -GetThickness() + DisAx
        End Select
        Return f

    End Function

    Public Overrides Function GetOffset2() As Single

        Dim f As Single
        Select Case Plumbing
            Case TDBDrawingTool.PlumbingType.LeftOrInternal
                f = GetThickness() + DisAx
            Case TDBDrawingTool.PlumbingType.Middle
                f = GetThickness() / 2 + DisAx
            Case TDBDrawingTool.PlumbingType.RightOrExternal
                f = DisAx
        End Select
        Return f

    End Function
End Class
