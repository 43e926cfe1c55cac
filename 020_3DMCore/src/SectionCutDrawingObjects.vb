''' <summary>
''' Builds one fixed set of fonts, brushes and pens for drawing section cuts, keyed by check state:
''' not checked, satisfied, not satisfied and ignored limit. Each state has two fill brushes and an
''' outline pen, plus a semi-transparent "archive" variant. A yellow selection pen and a dashed
''' void-frame pen are also built. Everything is created once by the constructor and then read
''' through public fields. Each pen has a matching RW field that holds its width as created. Adopt
''' derives a font rescaled to a drawing scale.
''' </summary>
Public Class SectionCutDrawingObjects
    Public stdFont As Font
    Public smallFont As Font

    Public brushNotChecked1, brushNotChecked2 As Brush
    Public brushSatisfied1, brushSatisfied2 As Brush
    Public brushNotSatisfied1, brushNotSatisfied2 As Brush
    Public brushIgnoredLimit1, brushIgnoredLimit2 As Brush

    Public textBrush As Brush

    Public penNotChecked As Pen
    Public penNotCheckedRW As Single

    Public penSatisfied As Pen
    Public penSatisfiedRW As Single

    Public penNotSatisfied As Pen
    Public penNotSatisfiedRW As Single

    Public penSelected As Pen
    Public penSelectedRW As Single

    Public penIgnoredLimit As Pen
    Public penIgnoredLimitRW As Single

    'transparent brushes
    Public brushArchiveSatisfied1, brushArchiveSatisfied2 As Brush
    Public penArchiveSatisfied As Pen
    Public penArchiveSatisfiedRW As Single

    Public brushArchiveNotSatisfied1, brushArchiveNotSatisfied2 As Brush
    Public penArchiveNotSatisfied As Pen
    Public penArchiveNotSatisfiedRW As Single

    Public brushArchiveNotChecked1, brushArchiveNotChecked2 As Brush
    Public penArchiveNotChecked As Pen
    Public penArchiveNotCheckedRW As Single

    Public brushArchiveIgnoredLimit1, brushArchiveIgnoredLimit2 As Brush
    Public penArchiveIgnoredLimit As Pen
    Public penArchiveIgnoredLimitRW As Single

    Public penVoidFrame As Pen
    Public penVoidFrameRW As Single

    Public Sub New()
        CreateDrawingObjects()
    End Sub

    Private Sub CreateDrawingObjects()

        ' Alpha 70 out of 255 makes every archive colour semi-transparent. The same alpha is also
        ' used for the gray second fill of the plain not-checked state.
        Dim archivetransparency As Integer = 70
        stdFont = New Font("Segoe UI", 14, FontStyle.Bold)
        smallFont = New Font("Segoe UI", 11)

        textBrush = Brushes.White

        brushSatisfied1 = Brushes.Green
        brushSatisfied2 = Brushes.LightGreen
        penSatisfied = New Pen(Brushes.Green, 1)
        ' Each RW field stores the pen width at creation time: 1 for the state pens and 4 for the
        ' selection pen. This value stays separate from the pen's own Width, which can be changed
        ' later.
        penSatisfiedRW = penSatisfied.Width

        brushNotSatisfied1 = Brushes.Red
        brushNotSatisfied2 = Brushes.Pink
        penNotSatisfied = New Pen(Brushes.Red, 1)
        penNotSatisfiedRW = penNotSatisfied.Width

        brushNotChecked1 = Brushes.Black
        brushNotChecked2 = New SolidBrush(Color.FromArgb(archivetransparency, Color.Gray))
        penNotChecked = New Pen(Brushes.Black, 1)
        penNotCheckedRW = penNotChecked.Width

        brushIgnoredLimit1 = Brushes.OrangeRed
        brushIgnoredLimit2 = Brushes.Orange
        penIgnoredLimit = New Pen(Brushes.OrangeRed, 1)
        penIgnoredLimitRW = penIgnoredLimit.Width

        ' Width 4 makes the selection outline stand out over the width-1 state outlines it is
        ' drawn with.
        penSelected = New Pen(Brushes.Yellow, 4)
        penSelectedRW = penSelected.Width

        'transparent brushes
        brushArchiveSatisfied1 = New SolidBrush(Color.FromArgb(archivetransparency, Color.DarkGreen))
        brushArchiveSatisfied2 = New SolidBrush(Color.FromArgb(archivetransparency, Color.LightGreen))
        ' The Pen(Color) constructor gives width 1, so the archive RW fields all start at 1.
        penArchiveSatisfied = New Pen(Color.FromArgb(archivetransparency, Color.Green))
        penArchiveSatisfiedRW = penArchiveSatisfied.Width

        brushArchiveNotSatisfied1 = New SolidBrush(Color.FromArgb(archivetransparency, Color.Red))
        brushArchiveNotSatisfied2 = New SolidBrush(Color.FromArgb(archivetransparency, Color.Pink))
        penArchiveNotSatisfied = New Pen(Color.FromArgb(archivetransparency, Color.Red))
        penArchiveNotSatisfiedRW = penArchiveNotSatisfied.Width

        brushArchiveNotChecked1 = New SolidBrush(Color.FromArgb(archivetransparency, Color.Black))
        brushArchiveNotChecked2 = New SolidBrush(Color.FromArgb(archivetransparency, Color.Gray))
        penArchiveNotChecked = New Pen(Color.FromArgb(archivetransparency, Color.Black))
        penArchiveNotCheckedRW = penArchiveNotChecked.Width

        brushArchiveIgnoredLimit1 = New SolidBrush(Color.FromArgb(archivetransparency, Color.OrangeRed))
        brushArchiveIgnoredLimit2 = New SolidBrush(Color.FromArgb(archivetransparency, Color.Orange))
        penArchiveIgnoredLimit = New Pen(Color.FromArgb(archivetransparency, Color.OrangeRed))
        penArchiveIgnoredLimitRW = penArchiveIgnoredLimit.Width

        penVoidFrame = New Pen(Color.FromArgb(archivetransparency, Color.Black))
        ' The dash pattern sets the void frame apart from the solid state outlines, which use the
        ' same translucent black.
        penVoidFrame.DashStyle = Drawing2D.DashStyle.Dash
        penVoidFrameRW = penVoidFrame.Width

    End Sub

    ''' <summary>
    ''' Builds a new font of the same family with its size divided by ScaleFactor, so 14 with a
    ''' factor of 2 gives 7. The style is not passed on, so the bold of stdFont is lost. When
    ''' fromFont is Nothing the return value is never assigned and Nothing is returned.
    ''' </summary>
    Public Function Adopt(ByVal fromFont As Font, ByVal ScaleFactor As Single) As Font
        If fromFont IsNot Nothing Then
            Adopt = New Font(fromFont.FontFamily, fromFont.Size / ScaleFactor)
        End If
    End Function
End Class
