''' <summary>
''' Builds, once per model, the GDI+ pens, brushes, font and string format used to draw model
''' elements, and hands them out by element type and selection state. The constructor reads the
''' model's ViewOptions.FacesOpacity to set the alpha of most fill colours, so every drawing object
''' is fixed when the instance is made. GetPen and GetBrush switch on Element.Type, pick the
''' selected or the normal variant from IsSelectedWall, and fall back to the generic pair for a
''' Nothing element or an unlisted type. Every call returns the same stored instances, so all
''' callers share them and must not dispose or alter them.
''' </summary>
Public Class CommonDrawings

    ''' <summary>
    ''' Source of ViewOptions.FacesOpacity. It is read only in the constructor, so later opacity
    ''' changes show up only in a new instance.
    ''' </summary>
    Private model As Model

    ''' <summary>
    ''' Normal (unselected) pen and brush for each element kind. Each pair is created once in New
    ''' and returned unchanged by GetPen or GetBrush.
    ''' </summary>
    Private PenWall As Pen
    ''' <summary>
    ''' Alpha is FacesOpacity / 3, while BrushSelWall uses FacesOpacity / 1.5. Both are rounded to
    ''' Integer: with opacity 200 they are 67 and 133, so walls stay fainter than faces, which use
    ''' the full value.
    ''' </summary>
    Private BrushWall As Brush
    ''' <summary>
    ''' Left as Nothing in the constructor, so GetPen returns Nothing for unselected nodes. Callers
    ''' must test for it, because the Graphics draw methods throw on a null pen.
    ''' </summary>
    Private PenNode As Pen
    Private BrushNode As Brush
    Private PenFace As Pen
    Private BrushFace As Brush
    ''' <summary>
    ''' The Face0 variants serve Panel, Body and Quad elements that have no wall or a WallIndex of 0
    ''' or less. The plain Face variants serve those with a wall and an index above 0.
    ''' </summary>
    Private PenFace0 As Pen
    Private BrushFace0 As Brush
    Private PenFrame As Pen
    Private BrushFrame As Brush
    Private PenCorner As Pen
    Private BrushCorner As Brush
    Private PenInterface As Pen
    Private BrushInterface As Brush
    ''' <summary>
    ''' PenRestraint and PenSelRestraint are both Nothing, so restraints, like nodes, get no outline
    ''' pen from GetPen.
    ''' </summary>
    Private PenRestraint As Pen
    Private BrushRestraint As Brush
    Private PenSpring As Pen
    ''' <summary>
    ''' Three-fifths of CornflowerBlue per channel, implicitly converted to Integer. From 100, 149,
    ''' 237 this gives 60, 89, 142, a darker line for the four "1" spring types.
    ''' </summary>
    Private PenSpring0 As Pen
    Private BrushSpring As Brush
    Private BrushSpring0 As Brush

    ''' <summary>
    ''' Selected counterparts of the normal set. Most fills are yellow at full FacesOpacity and most
    ''' outlines are red, so a selection stands out from the blue and grey defaults.
    ''' </summary>
    Private PenSelWall As Pen
    Private BrushSelWall As Brush
    Private PenSelNode As Pen
    Private BrushSelNode As Brush
    Private PenSelFace As Pen
    Private BrushSelFace As Brush
    Private PenSelFace0 As Pen
    Private BrushSelFace0 As Brush
    Private PenSelFrame As Pen
    Private BrushSelFrame As Brush
    Private PenSelCorner As Pen
    Private BrushSelCorner As Brush
    Private PenSelInterface As Pen
    Private BrushSelInterface As Brush
    Private PenSelRestraint As Pen
    Private BrushSelRestraint As Brush
    Private PenSelSpring As Pen
    Private BrushSelSpring As Brush
    Private PenSelSpring0 As Pen
    Private BrushSelSpring0 As Brush

    ''' <summary>
    ''' Generic pair returned for a Nothing element and for any element type not matched in GetPen
    ''' or GetBrush. The selected brush keeps the yellow tone, with a blue channel of 200.
    ''' </summary>
    Private PenGeneric As Pen
    Private BrushGeneric As Brush
    Private PenSelGeneric As Pen
    Private BrushSelGeneric As Brush

    ''' <summary>
    ''' Pen and brush for the void part of a colour scale, handed out only through their own
    ''' getters, not by element type.
    ''' </summary>
    Private PenColorScaleVoid As Pen
    Private BrushColorScaleVoid As Brush


    ''' <summary>
    ''' Axis pens, indexed 0, 1, 2 by GetAxisPen in X, Y, Z order.
    ''' </summary>
    Private PenXAxis As Pen
    Private PenYAxis As Pen
    Private PenZAxis As Pen

    ''' <summary>
    ''' Shared text settings returned by GetFont, GetTextBrush and GetStringFormat.
    ''' </summary>
    Private FontGeneric As Font
    Private TextBrush As Brush
    Private StringFormatGeneric As StringFormat

    ''' <summary>
    ''' m and m.ViewOptions must be set. Each FacesOpacity-derived alpha must fall in 0 to 255 after
    ''' division and rounding, or Color.FromArgb throws ArgumentException.
    ''' </summary>
    Sub New(ByVal m As Model)
        model = m


        '********************SELECTED********************
        '****************************
        'SELECTED BRUSH WALL
        '****************************
        BrushSelWall = New SolidBrush(Color.FromArgb(model.ViewOptions.FacesOpacity / 1.5, 255, 255, 0))
        '****************************
        'SELECTED PEN WALL
        '****************************
        PenSelWall = New Pen(Color.Red, 2)


        '****************************
        'SELECTED BRUSH NODE
        '****************************
        BrushSelNode = New SolidBrush(Color.Blue)
        '****************************
        'SELECTED PEN NODE
        '****************************
        PenSelNode = Nothing


        '****************************
        'SELECTED BRUSH FACE0
        '****************************
        BrushSelFace0 = New SolidBrush(Color.FromArgb(model.ViewOptions.FacesOpacity, 255, 255, 0))
        '****************************
        'SELECTED PEN FACE0
        '****************************
        PenSelFace0 = New Pen(Color.Red, 2)

        '****************************
        'SELECTED BRUSH FACE
        '****************************
        BrushSelFace = New SolidBrush(Color.FromArgb(model.ViewOptions.FacesOpacity, 255, 255, 0))
        '****************************
        'SELECTED PEN FACE
        '****************************
        PenSelFace = New Pen(Color.Red, 2)

        '****************************
        'SELECTED BRUSH FRAME
        '****************************
        BrushSelFrame = New SolidBrush(Color.FromArgb(model.ViewOptions.FacesOpacity, 255, 255, 0))
        '****************************
        'SELECTED PEN FRAME
        '****************************
        PenSelFrame = New Pen(Color.Red, 2)

        '****************************
        'SELECTED BRUSH CORNER
        '****************************
        BrushSelCorner = New SolidBrush(Color.FromArgb(model.ViewOptions.FacesOpacity, 255, 255, 0))
        '****************************
        'SELECTED PEN CORNER
        '****************************
        PenSelCorner = New Pen(Color.Red, 3.5)

        '****************************
        'SELECTED BRUSH INTERFACE
        '****************************
        BrushSelInterface = New SolidBrush(Color.FromArgb(model.ViewOptions.FacesOpacity, 255, 255, 0))
        '****************************
        'SELECTED PEN INTERFACE
        '****************************
        PenSelInterface = New Pen(Color.Red, 2)

        '****************************
        'SELECTED BRUSH RESTRAINT
        '****************************
        BrushSelRestraint = New SolidBrush(Color.FromArgb(model.ViewOptions.FacesOpacity, 255, 255, 0))
        '****************************
        'SELECTED PEN RESTRAINT
        '****************************
        PenSelRestraint = Nothing

        '****************************
        'SELECTED BRUSH SPRING
        '****************************
        BrushSelSpring = New SolidBrush(Color.FromArgb(model.ViewOptions.FacesOpacity, 255, 255, 0))
        '****************************
        'SELECTED PEN SPRING
        '****************************
        PenSelSpring = New Pen(Color.Red, 2)

        '****************************
        'SELECTED BRUSH SPRING0
        '****************************
        BrushSelSpring0 = New SolidBrush(Color.FromArgb(model.ViewOptions.FacesOpacity, 255, 255, 0))
        '****************************
        'SELECTED PEN SPRING0
        '****************************
        PenSelSpring0 = New Pen(Color.Red, 2)


        '****************************
        'SELECTED BRUSH GENERIC
        '****************************
        BrushSelGeneric = New SolidBrush(Color.FromArgb(model.ViewOptions.FacesOpacity, 255, 255, 200))
        '****************************
        'SELECTED PEN GENERIC
        '****************************
        PenSelGeneric = New Pen(Color.Red, 2)


        '********************NORMAL********************
        '****************************
        'BRUSH WALL
        '****************************
        BrushWall = New SolidBrush(Color.FromArgb(model.ViewOptions.FacesOpacity / 3, 150, 150, 255))
        '****************************
        'PEN WALL
        '****************************
        PenWall = New Pen(Color.Gray)


        '****************************
        'BRUSH NODE
        '****************************
        BrushNode = New SolidBrush(Color.Red)
        '****************************
        'PEN NODE
        '****************************
        PenNode = Nothing


        '****************************
        'BRUSH FACE0
        '****************************
        BrushFace0 = New SolidBrush(Color.FromArgb(model.ViewOptions.FacesOpacity, 150, 150, 255))
        '****************************
        'PEN FACE0
        '****************************
        PenFace0 = New Pen(Color.Black)

        '****************************
        'BRUSH FACE
        '****************************
        BrushFace = New SolidBrush(Color.FromArgb(model.ViewOptions.FacesOpacity, 0, 200, 255))
        '****************************
        'PEN FACE
        '****************************
        PenFace = New Pen(Color.Black)

        '****************************
        'BRUSH FRAME
        '****************************
        BrushFrame = New SolidBrush(Color.FromArgb(model.ViewOptions.FacesOpacity, 150, 150, 255))
        '****************************
        'PEN FRAME
        '****************************
        PenFrame = New Pen(Color.Blue, 1.5)

        '****************************
        'BRUSH CORNER
        '****************************
        BrushCorner = New SolidBrush(Color.FromArgb(model.ViewOptions.FacesOpacity, 150, 150, 255))
        '****************************
        'PEN CORNER
        '****************************
        PenCorner = New Pen(Color.Black, 2.5)

        '****************************
        'BRUSH INTERFACE
        '****************************
        BrushInterface = New SolidBrush(Color.FromArgb(model.ViewOptions.FacesOpacity, 200, 200, 250))
        '****************************
        'PEN INTERFACE
        '****************************
        PenInterface = New Pen(Color.Gray)

        '****************************
        'BRUSH RESTRAINT
        '****************************
        BrushRestraint = New SolidBrush(Color.FromArgb(model.ViewOptions.FacesOpacity, 200, 100, 100))
        '****************************
        'PEN RESTRAINT
        '****************************
        PenRestraint = Nothing

        '****************************
        'BRUSH SPRING
        '****************************
        BrushSpring = New SolidBrush(Color.FromArgb(model.ViewOptions.FacesOpacity, 150, 150, 255))
        '****************************
        'PEN SPRING
        '****************************
        PenSpring = New Pen(Color.CornflowerBlue)

        '****************************
        'BRUSH SPRING0
        '****************************
        BrushSpring0 = New SolidBrush(Color.FromArgb(model.ViewOptions.FacesOpacity, 90, 90, 153))
        '****************************
        'PEN SPRING0
        '****************************
        PenSpring0 = New Pen(Color.FromArgb(255, Color.CornflowerBlue.R * 0.6, Color.CornflowerBlue.G * 0.6, Color.CornflowerBlue.B * 0.6))


        '****************************
        'BRUSH GENERIC
        '****************************
        BrushGeneric = New SolidBrush(Color.FromArgb(model.ViewOptions.FacesOpacity, 200, 200, 150))
        '****************************
        'PEN GENERIC
        '****************************
        PenGeneric = New Pen(Color.Black)



        '****************************
        'PEN COLORSCALE VOID
        '****************************
        BrushColorScaleVoid = New SolidBrush(Color.FromArgb(model.ViewOptions.FacesOpacity, 200, 200, 200))
        ' A 2-pixel blue outline for the void colour-scale region. Its brush is a light grey at
        ' face opacity.
        PenColorScaleVoid = New Pen(Color.Blue, 2)

        '****************************
        'PEN AXIS
        '****************************
        PenXAxis = New Pen(Color.Red, 3)
        ' The Y and Z pens match the X pen's 3-pixel width and differ only in colour, so the axes
        ' are told apart by hue alone.
        PenYAxis = New Pen(Color.Blue, 3)
        PenZAxis = New Pen(Color.Green, 3)

        ' Size is given in pixels, not points, so text height does not follow the display DPI.
        FontGeneric = New Font("ms sans serif", 10, FontStyle.Regular, GraphicsUnit.Pixel)
        TextBrush = New System.Drawing.SolidBrush(Color.Black)
        ' Centred on both axes: DrawString with a rectangle centres the text in it, and with a
        ' point the text is centred on that point.
        StringFormatGeneric = New StringFormat
        StringFormatGeneric.LineAlignment = StringAlignment.Center
        StringFormatGeneric.Alignment = StringAlignment.Center
    End Sub

    ''' <summary>
    ''' Maps 0, 1, 2 to the X, Y, Z pens. Any other value matches no Case, so the function ends
    ''' without a Return and yields Nothing.
    ''' </summary>
    Public Function GetAxisPen(ByVal axis As Integer) As Pen
        Select Case axis
            Case 0
                Return PenXAxis
            Case 1
                Return PenYAxis
            Case 2
                Return PenZAxis
        End Select
    End Function

    ''' <summary>
    ''' Chooses the outline pen for an element. The element type picks the pair and IsSelectedWall
    ''' picks the selected or normal member. The result can be Nothing for nodes and restraints.
    ''' </summary>
    Public Function GetPen(ByVal element As Element) As Pen
        ' A missing element is drawn with the generic pen, never the selected one, because no
        ' selection state is available.
        If element Is Nothing Then
            Return PenGeneric
        Else
            Select Case element.Type
                Case ElementType.Wall
                    If element.IsSelectedWall = True Then
                        Return PenSelWall
                    Else
                        Return PenWall
                    End If
                Case ElementType.Node
                    ' Nodes use IsSelectedWall like every other type here. Both node pens are
                    ' Nothing, so the branch yields Nothing whatever the flag.
                    If element.IsSelectedWall = True Then
                        Return PenSelNode
                    Else
                        Return PenNode
                    End If
                Case ElementType.Panel, ElementType.Body, ElementType.Quad
                    ' AndAlso reads WallIndex only when the wall element has a Wall. For example,
                    ' a panel with a Wall and WallIndex 2 gets PenFace, while one with WallIndex 0
                    ' or no Wall gets the black Face0 pen.
                    If Not (element.GetAsWallElement().Wall Is Nothing) AndAlso (element.GetAsWallElement().WallIndex > 0) Then
                        If element.IsSelectedWall = True Then
                            Return PenSelFace
                        Else
                            Return PenFace
                        End If
                    Else
                        If element.IsSelectedWall = True Then
                            Return PenSelFace0
                        Else
                            Return PenFace0
                        End If
                    End If
                Case ElementType.Frame
                    If element.IsSelectedWall = True Then
                        Return PenSelFrame
                    Else
                        Return PenFrame
                    End If
                Case ElementType.Corner
                    If element.IsSelectedWall = True Then
                        Return PenSelCorner
                    Else
                        Return PenCorner
                    End If
                Case ElementType.Interface
                    If element.IsSelectedWall = True Then
                        Return PenSelInterface
                    Else
                        Return PenInterface
                    End If
                Case ElementType.Restraint
                    If element.IsSelectedWall = True Then
                        Return PenSelRestraint
                    Else
                        Return PenRestraint
                    End If
                Case ElementType.Spring
                    ' Only Transv1, Sliding1, SlidingOut1 and TransvOut1 take the darker Spring0
                    ' pens. Every other spring type uses the CornflowerBlue pen or its red
                    ' selected form.
                    Select Case element.GetAsSpring().SpringType
                        Case Model.SpringType.Transv1, Model.SpringType.Sliding1, Model.SpringType.SlidingOut1, Model.SpringType.TransvOut1
                            If element.IsSelectedWall = True Then
                                Return PenSelSpring0
                            Else
                                Return PenSpring0
                            End If
                        Case Else
                            If element.IsSelectedWall = True Then
                                Return PenSelSpring
                            Else
                                Return PenSpring
                            End If
                    End Select

                ' Types with no case of their own, such as any added later to ElementType, fall
                ' back to the generic pens rather than Nothing.
                Case Else
                    If element.IsSelectedWall = True Then
                        Return PenSelGeneric
                    Else
                        Return PenGeneric
                    End If
            End Select
        End If
    End Function

    ''' <summary>
    ''' Chooses the fill brush for an element with the same type and selection logic as GetPen.
    ''' Unlike GetPen, it has no face or spring sub-cases and never returns Nothing, except for the
    ''' face types below.
    ''' </summary>
    Public Function GetBrush(ByVal element As Element) As Brush
        If element Is Nothing Then
            Return BrushGeneric
        Else
            Select Case element.Type
                Case ElementType.Wall
                    If element.IsSelectedWall = True Then
                        Return BrushSelWall
                    Else
                        Return BrushWall
                    End If
                Case ElementType.Node
                    If element.IsSelectedWall = True Then
                        Return BrushSelNode
                    Else
                        Return BrushNode
                    End If
                Case ElementType.Panel, ElementType.Body, ElementType.Quad
                    ' Panel, Body and Quad elements have no brush here. Asking for one raises a
                    ' run-time error with this code, so callers must not request a brush for these
                    ' types.
                    Error 200
                Case ElementType.Frame
                    If element.IsSelectedWall = True Then
                        Return BrushSelFrame
                    Else
                        Return BrushFrame
                    End If
                Case ElementType.Corner
                    If element.IsSelectedWall = True Then
                        Return BrushSelCorner
                    Else
                        Return BrushCorner
                    End If
                Case ElementType.Interface
                    If element.IsSelectedWall = True Then
                        Return BrushSelInterface
                    Else
                        Return BrushInterface
                    End If
                Case ElementType.Restraint
                    If element.IsSelectedWall = True Then
                        Return BrushSelRestraint
                    Else
                        Return BrushRestraint
                    End If
                ' Springs get one brush pair whatever their SpringType, so the Transv1-style
                ' distinction made for pens does not carry over to fills.
                Case ElementType.Spring
                    If element.IsSelectedWall = True Then
                        Return BrushSelSpring
                    Else
                        Return BrushSpring
                    End If
                Case Else
                    If element.IsSelectedWall = True Then
                        Return BrushSelGeneric
                    Else
                        Return BrushGeneric
                    End If
            End Select
        End If
    End Function

    ''' <summary>
    ''' Declared without As, so this and GetBrushColorScaleVoid return Object. Callers get the
    ''' stored Pen or Brush but must convert it where typing is strict.
    ''' </summary>
    Public Function GetPenColorScaleVoid()
        Return PenColorScaleVoid
    End Function

    Public Function GetBrushColorScaleVoid()
        Return BrushColorScaleVoid
    End Function

    ''' <summary>
    ''' Returns the shared 10-pixel font. The same instance goes to every caller, so it must not be
    ''' disposed by them.
    ''' </summary>
    Public Function GetFont() As Font
        Return FontGeneric
    End Function

    Public Function GetTextBrush() As Brush
        Return TextBrush
    End Function

    ''' <summary>
    ''' Returns the shared centred StringFormat. Changing its alignment would change text placement
    ''' for every caller.
    ''' </summary>
    Public Function GetStringFormat() As StringFormat
        Return StringFormatGeneric
    End Function

End Class
