' Holds one axis-aligned rectangular block in x–z drawing coordinates, together with the loads and
' restraint attached to it, and paints it on a GDI+ Graphics surface. The constructor fixes the
' four corners, the size and the centroid once, and Draw places every shape and label from those
' cached values. Draw takes a DrawPhase, so a caller can paint blocks and restraints in one pass
' and forces in another, or collect force arrows into a VectorInfoCollection to draw later. Text
' goes through PutText, which mirrors it vertically so that it reads upright under a transform
' whose vertical axis points up. The Kinematics argument supplies the font, the unit system for
' labels and the Fx arrow direction.
Imports BaseLyr
Imports System.Drawing
Imports System.Windows.Forms

Public Class kBlock
    ''' <summary>
    ''' Corners are stored as (x, z) pairs built from the two x edges and the two z edges, so
    ''' UpperLeft and UpperRight share z1, which Draw uses as the top edge height.
    ''' </summary>
    Public LowerLeft As Vector2F
    Public LowerRight As Vector2F
    Public UpperLeft As Vector2F
    Public UpperRight As Vector2F

    ''' <summary>
    ''' Signed sizes x1 - x0 and z1 - z0, passed unchanged to FillRectangle and DrawRectangle
    ''' starting from LowerLeft.
    ''' </summary>
    Public Width As Single
    Public Height As Single
    ''' <summary>
    ''' Centroid, the midpoint of each pair of edges; x0 = 0 and x1 = 100 give xG = 50. Draw anchors
    ''' the P, Fz and Fx arrows and the fixed-column icon heights on it, and zG also picks the fill
    ''' colour.
    ''' </summary>
    Public xG As Single
    Public zG As Single
    ''' <summary>
    ''' Backing field of property P; the constructor parameter of the same name hides it there,
    ''' which is why the constructor assigns through Me.P.
    ''' </summary>
    Private P_ As Single
    Public N As Single
    Public e As Single
    Public H As Single
    Public D As Single
    Public HVerse As Boolean
    ''' <summary>
    ''' Point loads in x and z, each drawn only when nonzero and labelled Fx or Fz.
    ''' </summary>
    Public PointLoadX As Single
    Public PointLoadZ As Single
    ''' <summary>
    ''' Its sign selects the icon in Draw: below zero the restraint pictures, above zero the
    ''' friction pictures, zero none. RestraintSide chooses left, right or both.
    ''' </summary>
    Public Restraint As Single
    Public RestraintSide As TDBFloorOutOfPlaneItem.RestraintSideEnum
    ''' <summary>
    ''' The constructor does not set these, so they start at 0 and produce no R or Rb label until
    ''' assigned.
    ''' </summary>
    Public RestraintForce As Single
    Public BaseRestraintForce As Single
    Public mark As Boolean
    Public Collocation As BlockCollocationEnum
    Public Panel As FaceElement
    Public Volume As Single
    Public UpperRestraint As Integer

    ''' <summary>
    ''' Draws a label at (x, y) with the given format by moving the origin there and flipping the
    ''' vertical axis, then puts the caller's transform back so later drawing is unaffected.
    ''' </summary>
    Private Sub PutText(ByVal gr As Graphics, ByVal txt As String, ByVal font As Font _
                         , ByVal brush As Brush, ByVal x As Single, ByVal y As Single _
                         , ByVal sf As StringFormat)
        ' Graphics.Transform returns a copy, so m preserves the caller's matrix while the
        ' translate and scale below change it; the copy is reassigned afterwards and then
        ' disposed.
        Dim m As System.Drawing.Drawing2D.Matrix = gr.Transform
        gr.TranslateTransform(x, y)
        gr.ScaleTransform(1, -1) ' Vertical mirror
        ' Drawn at the new origin, so sf decides how the text aligns around the point (x, y).
        gr.DrawString(txt, font, brush, 0, 0, sf)

        gr.Transform = m
        m.Dispose()
    End Sub

    ' Generate block form
    Public Sub New(ByVal x0 As Single, ByVal x1 As Single, ByVal z0 As Single _
                   , ByVal z1 As Single, ByVal P_ As Single, ByVal N_ As Single _
                   , ByVal e_ As Single, ByVal H_ As Single, ByVal HVerse_ As Boolean _
                   , ByVal r As Single, ByVal resSide As TDBFloorOutOfPlaneItem.RestraintSideEnum _
                   , ByVal panel_ As FaceElement, ByVal V As Single _
                   , ByVal PointLoadX_ As Single, ByVal PointLoadZ_ As Single _
                   , ByVal D_ As Single)
        ' Nothing reorders the edges, so the Lower/Upper and Left/Right names match the corners
        ' only when x0 < x1 and z0 < z1.
        LowerLeft = New Vector2F(x0, z0)
        UpperLeft = New Vector2F(x0, z1)
        LowerRight = New Vector2F(x1, z0)
        UpperRight = New Vector2F(x1, z1)

        Width = x1 - x0
        Height = z1 - z0
        xG = 0.5 * (x0 + x1)
        zG = 0.5 * (z0 + z1)
        ' Goes through the P property, since the parameter P_ hides the field of that name in this
        ' scope.
        Me.P = P_
        N = N_
        e = e_
        H = H_
        HVerse = HVerse_
        PointLoadX = PointLoadX_
        PointLoadZ = PointLoadZ_
        Restraint = r
        RestraintSide = resSide
        ' Every new block starts as Ground; RestraintForce, BaseRestraintForce, mark and
        ' UpperRestraint keep their default values.
        Collocation = BlockCollocationEnum.Ground
        Panel = panel_
        Volume = V
        D = D_
    End Sub

    Public Enum BlockCollocationEnum
        Ground = 0
        Floor = 1
    End Enum

    ''' <summary>
    ''' DrawAll paints the block, the restraint and the forces; NoForces paints only the block and
    ''' the restraint; OnlyForces paints only the forces; GenerateForces builds force arrows into
    ''' the vInfo collection instead of drawing them.
    ''' </summary>
    Public Enum DrawPhase
        DrawAll = 0
        NoForces = 1
        OnlyForces = 2
        GenerateForces = 3
    End Enum

    ''' <summary>
    ''' Draw reads this value and shows the P label whenever it is nonzero.
    ''' </summary>
    Public Property P As Single
        Get
            Return P_
        End Get
        Set(ByVal Value As Single)
            If Single.IsNaN(Value) Then
            End If
            P_ = Value
        End Set
    End Property

    ''' <summary>
    ''' Paints in two stages chosen by Phase: first the rectangle and the restraint icons, then each
    ''' nonzero force in the order P, Fz, Fx, R, Rb, N, H. i numbers the labels, leveldn and levelup
    ''' set the highlighted band, and SheetWidth limits which side labels are drawn, with a negative
    ''' value lifting the limit. ShowForcePosition switches from icons in fixed columns to arrows
    ''' placed on the block itself.
    ''' </summary>
    Public Sub Draw(ByVal gr As Graphics, ByVal k As Kinematics, ByVal i As Integer, _
                    ByVal leveldn As Single, ByVal levelup As Single, _
                    ByVal SheetWidth As Single, _
                    Optional ByVal ShowForcePosition As Boolean = False, _
                    Optional ByVal Phase As DrawPhase = DrawPhase.DrawAll, _
                    Optional ByVal vInfo As VectorInfoCollection = Nothing, _
                    Optional ByVal ToolTipForm As Form = Nothing, Optional ByVal ToolTip As _
                     ToolTip = Nothing, Optional ByVal ToolTipPosition As Point = Nothing, _
                     Optional ByVal Scale As Single = 1)
        ' Reused for each force; in GenerateForces each new instance has already been added to
        ' vInfo, so reassigning it loses nothing.
        Dim vV As VectorInfo

        Dim pText As String
        ' Only the H label uses this.
        Dim maxW As Single
        If Phase = DrawPhase.DrawAll Or Phase = DrawPhase.NoForces Then
            ' The bounds are strict: with leveldn = 0 and levelup = 300, a centroid at 150 is
            ' filled brown and one at exactly 300 is filled gray.
            If zG > leveldn And zG < levelup Then
                gr.FillRectangle(Brushes.Brown, LowerLeft.x, LowerLeft.y, Width, Height)
                gr.DrawRectangle(Pens.White, LowerLeft.x, LowerLeft.y, Width, Height)
            Else
                gr.FillRectangle(Brushes.Gray, LowerLeft.x, LowerLeft.y, Width, Height)
                gr.DrawRectangle(Pens.White, LowerLeft.x, LowerLeft.y, Width, Height)
            End If
        End If

        ' Restraint
        If Phase = DrawPhase.DrawAll Or Phase = DrawPhase.NoForces Then
            ' A Restraint of zero draws neither icon.
            If Restraint < 0 Then
                If RestraintSide = TDBFloorOutOfPlaneItem.RestraintSideEnum.Both Or RestraintSide = TDBFloorOutOfPlaneItem.RestraintSideEnum.Left Then
                    Dim sx As Image = My.Resources.kin_restraint
                    ' The left icon ends at the left edge and is centred vertically on the top
                    ' edge.
                    gr.DrawImageUnscaled(sx, CInt(UpperLeft.x - sx.Width), _
                                         CInt(UpperLeft.y - sx.Height * 0.5F))
                End If
                If RestraintSide = TDBFloorOutOfPlaneItem.RestraintSideEnum.Both Or RestraintSide = TDBFloorOutOfPlaneItem.RestraintSideEnum.Right Then
                    Dim sx As Image = My.Resources.kin_restraint1
                    ' The right icon starts at the right edge, at the same top edge height as the
                    ' left one.
                    gr.DrawImageUnscaled(sx, CInt(UpperRight.x), _
                                         CInt(UpperLeft.y - sx.Height * 0.5F))
                End If
            ElseIf Restraint > 0 Then
                If RestraintSide = TDBFloorOutOfPlaneItem.RestraintSideEnum.Both Or RestraintSide = TDBFloorOutOfPlaneItem.RestraintSideEnum.Left Then
                    ' Same placement as above, using the friction pictures for a positive
                    ' Restraint.
                    Dim sx As Image = My.Resources.kin_friction
                    gr.DrawImageUnscaled(sx, CInt(UpperLeft.x - sx.Width), _
                                         CInt(UpperLeft.y - sx.Height * 0.5F))
                End If
                If RestraintSide = TDBFloorOutOfPlaneItem.RestraintSideEnum.Both Or RestraintSide = TDBFloorOutOfPlaneItem.RestraintSideEnum.Right Then
                    Dim sx As Image = My.Resources.kin_friction1
                    gr.DrawImageUnscaled(sx, CInt(UpperRight.x), _
                                         CInt(UpperLeft.y - sx.Height * 0.5F))
                End If
            End If
        End If

        ' GenerateForces enters here too, but only the ShowForcePosition branches feed vInfo; the
        ' fixed-column branches of Fx, R, Rb, N and H do not test Phase and still draw in that
        ' phase.
        If Phase = DrawPhase.DrawAll Or Phase = DrawPhase.OnlyForces Or _
        Phase = DrawPhase.GenerateForces Then
            'Axial force P
            Dim dxLabel As Single = 20
            ' A Single converts to True when it is nonzero, so a zero force draws nothing.
            If P Then
                '-------------------Vertical
                Dim P_text As String = P
                pText = "P" & Trim(Str(i)) & " = " & _
                    UtilBase.FormatUnits(P, DimensionalFiguresLibrary.dfForce, k.model.CurrentUnits)
                ' Fixed-column mode puts the icon at x = 150, level with the centroid, with the
                ' label just to its right.
                If Not ShowForcePosition And (Phase = DrawPhase.DrawAll Or Phase = DrawPhase.OnlyForces) Then

                    Dim vForce As Image = My.Resources.kin_vforce
                    gr.DrawImageUnscaled(vForce, 150, CInt(zG))

                    Dim maxWidth As Single = gr.MeasureString("P" & _
                                                           Trim(Str(i)) & " = " & _
                                                           UtilBase.FormatUnits(P, _
                                            DimensionalFiguresLibrary.dfForce, _
                                            k.model.CurrentUnits), _
                                            k.Font, 10000, sfLeftDown).Width
                    ' The label is drawn only if it ends within half the sheet: an icon 20 wide
                    ' and text 80 wide end at 250, so SheetWidth 600 shows it and 480 does not.
                    If SheetWidth < 0 Or SheetWidth / 2.0 > 150 + vForce.Width + maxWidth Then
                        PutText(gr, pText, k.Font, Brushes.Black, CInt(150 + vForce.Width), _
                                        zG, sfLeftDown)
                    End If
                ElseIf Phase = DrawPhase.DrawAll Or Phase = DrawPhase.OnlyForces Then
                    ' The first point sits dxLabel above the centroid and the second on it, which
                    ' gives a vertical arrow at xG.
                    vV = New VectorInfo(New Vector2F(xG, zG + dxLabel), New Vector2F(xG, zG) _
                      , 0.3, -0.3, -0.15, Brushes.Blue _
                      , Brushes.LightBlue, Pens.White, k.Font, P_text, pText _
                      , ToolTipForm, ToolTip)
                    vV.Draw(gr, ToolTipPosition, Scale)
                ElseIf Phase = DrawPhase.GenerateForces Then
                    ' Same arrow as above, kept in vInfo instead of drawn; with no vInfo it is
                    ' discarded.
                    vV = New VectorInfo(New Vector2F(xG, zG + dxLabel), New Vector2F(xG, zG) _
                                      , 0.3, -0.3, -0.15, Brushes.Blue _
                                      , Brushes.LightBlue, Pens.White, k.Font, P_text, pText _
                                      , ToolTipForm, ToolTip)
                    If Not vInfo Is Nothing Then
                        vInfo.Add(vV)
                    End If

                End If
            End If

            'Vertical load PointLoadZ
            If PointLoadZ Then
                '-------------------Vertical
                Dim P_text As String = PointLoadZ
                pText = "Fz" & Trim(Str(i)) & " = " & _
                    UtilBase.FormatUnits(PointLoadZ, DimensionalFiguresLibrary.dfForce, k.model.CurrentUnits)
                If Not ShowForcePosition And (Phase = DrawPhase.DrawAll Or Phase = DrawPhase.OnlyForces) Then

                    Dim vForce As Image = My.Resources.kin_vforce
                    ' Column x = 300 keeps this icon apart from P's icon at 150.
                    gr.DrawImageUnscaled(vForce, 300, CInt(zG))

                    Dim maxWidth As Single = gr.MeasureString(pText, k.Font, 10000, sfLeftDown).Width
                    If SheetWidth < 0 Or SheetWidth / 2.0 > 300 + vForce.Width + maxWidth Then
                        PutText(gr, pText, k.Font, Brushes.Black, CInt(300 + vForce.Width), _
                                        zG, sfLeftDown)
                    End If
                ElseIf Phase = DrawPhase.DrawAll Or Phase = DrawPhase.OnlyForces Then
                    ' Shifted 50 to the right of the centroid so it does not cover the P arrow at
                    ' xG.
                    vV = New VectorInfo(New Vector2F(xG + 50, zG + dxLabel), New Vector2F(xG + 50, zG) _
                      , 0.3, -0.3, -0.15, Brushes.Red _
                      , Brushes.Pink, Pens.White, k.Font, P_text, pText _
                      , ToolTipForm, ToolTip)
                    vV.Draw(gr, ToolTipPosition, Scale)
                ElseIf Phase = DrawPhase.GenerateForces Then
                    vV = New VectorInfo(New Vector2F(xG + 50, zG + dxLabel), New Vector2F(xG + 50, zG) _
                                      , 0.3, -0.3, -0.15, Brushes.Red _
                                      , Brushes.Pink, Pens.White, k.Font, P_text, pText _
                                      , ToolTipForm, ToolTip)
                    If Not vInfo Is Nothing Then
                        vInfo.Add(vV)
                    End If

                End If
            End If

            'Horizontal load PointLoadX
            If PointLoadX Then
                Dim P_text As String = PointLoadX
                pText = "Fx" & Trim(Str(i)) & " = " & _
                    UtilBase.FormatUnits(PointLoadX, DimensionalFiguresLibrary.dfForce, k.model.CurrentUnits)
                ' Column x = 400 is shared with R and Rb, which sit at the top and bottom edge
                ' heights instead of at zG.
                If Not ShowForcePosition Then

                    Dim vForce As Image = My.Resources.kin_hforce
                    gr.DrawImageUnscaled(vForce, 400, CInt(zG))

                    Dim maxWidth As Single = gr.MeasureString(pText, k.Font, 10000, sfLeftDown).Width
                    If SheetWidth < 0 Or SheetWidth / 2.0 > 400 + vForce.Width + maxWidth Then
                        PutText(gr, pText, k.Font, Brushes.Black, CInt(400 + vForce.Width), _
                                        zG, sfLeftDown)
                    End If
                Else
                    If Phase = DrawPhase.DrawAll Or Phase = DrawPhase.OnlyForces Then
                        Dim fxScale As Single = Scale
                        If Not Panel.TerrainThrustLoadSource Is Nothing Then
                            ' This reduction applies to the Fx arrow only. Net
                            ' factor with the 100 below: Scale 1 gives 100 without terrain
                            ' thrust and 2.5 with it.
                            fxScale *= 0.025
                        End If
                        ' k.Verse decides on which side of the arrow point the label point lies:
                        ' with xG = 50 and dxLabel 20, the first point is at x = 170 when Verse is
                        ' set and 130 otherwise, and the second at 150.
                        Dim sgn As Integer = -1
                        If k.Verse Then sgn = 1


                        vV = New VectorInfo(New Vector2F(xG + 100 + sgn * dxLabel, zG), New Vector2F(xG + 100, zG) _
                          , 0.3, -0.3, -0.15, Brushes.Red _
                          , Brushes.Pink, Pens.White, k.Font, P_text, pText _
                          , ToolTipForm, ToolTip)
                        vV.Draw(gr, ToolTipPosition, 100 * fxScale)
                    ElseIf Phase = DrawPhase.GenerateForces Then
                        ' Here the first point always lies on the +dxLabel side, whatever k.Verse
                        ' is.
                        vV = New VectorInfo(New Vector2F(xG + 100 + dxLabel, zG), New Vector2F(xG + 100, zG) _
                                          , 0.3, -0.3, -0.15, Brushes.Red _
                                          , Brushes.Pink, Pens.White, k.Font, P_text, pText _
                                          , ToolTipForm, ToolTip)
                        If Not vInfo Is Nothing Then
                            vInfo.Add(vV)
                        End If
                    End If
                End If
            End If

            'Restraint force
            If RestraintForce Then
                Dim P_text As String = RestraintForce
                pText = "R" & Trim(Str(i)) & " = " & _
                    UtilBase.FormatUnits(RestraintForce, DimensionalFiguresLibrary.dfForce, k.model.CurrentUnits)
                If Not ShowForcePosition Then

                    Dim vForce As Image = My.Resources.kin_hforce
                    ' Same x = 400 column as Fx, but level with the top edge.
                    gr.DrawImageUnscaled(vForce, 400, CInt(UpperLeft.y))

                    Dim maxWidth As Single = gr.MeasureString(pText, k.Font, 10000, sfLeftDown).Width
                    If SheetWidth < 0 Or SheetWidth / 2.0 > 400 + vForce.Width + maxWidth Then
                        PutText(gr, pText, k.Font, Brushes.Black, CInt(400 + vForce.Width), _
                                        UpperLeft.y, sfLeftDown)
                    End If
                ElseIf Phase = DrawPhase.DrawAll Or Phase = DrawPhase.OnlyForces Then
                    ' Placed 100 left of the centroid on the top edge, with the first point
                    ' dxLabel to the right of the second.
                    vV = New VectorInfo(New Vector2F(xG - 100 + dxLabel, UpperLeft.y), New Vector2F(xG - 100, UpperLeft.y) _
                      , 0.3, -0.3, -0.15, Brushes.Brown _
                      , Brushes.BurlyWood, Pens.White, k.Font, P_text, pText _
                      , ToolTipForm, ToolTip)
                    vV.Draw(gr, ToolTipPosition, Scale)
                ElseIf Phase = DrawPhase.GenerateForces Then
                    vV = New VectorInfo(New Vector2F(xG - 100 + dxLabel, UpperLeft.y), New Vector2F(xG - 100, UpperLeft.y) _
                                      , 0.3, -0.3, -0.15, Brushes.Brown _
                                      , Brushes.BurlyWood, Pens.White, k.Font, P_text, pText _
                                      , ToolTipForm, ToolTip)
                    If Not vInfo Is Nothing Then
                        vInfo.Add(vV)
                    End If

                End If
            End If

            'Base restraint force
            If BaseRestraintForce Then
                Dim P_text As String = BaseRestraintForce
                pText = "Rb" & Trim(Str(i)) & " = " & _
                    UtilBase.FormatUnits(BaseRestraintForce, DimensionalFiguresLibrary.dfForce, k.model.CurrentUnits)
                If Not ShowForcePosition Then

                    Dim vForce As Image = My.Resources.kin_hforce
                    ' Level with the bottom edge, so it does not overlap the R icon at the top.
                    gr.DrawImageUnscaled(vForce, 400, CInt(LowerLeft.y))

                    Dim maxWidth As Single = gr.MeasureString(pText, k.Font, 10000, sfLeftDown).Width
                    If SheetWidth < 0 Or SheetWidth / 2.0 > 400 + vForce.Width + maxWidth Then
                        PutText(gr, pText, k.Font, Brushes.Black, CInt(400 + vForce.Width), _
                                        LowerLeft.y, sfLeftDown)
                    End If
                ElseIf Phase = DrawPhase.DrawAll Or Phase = DrawPhase.OnlyForces Then
                    ' Same layout as R, but on the bottom edge.
                    vV = New VectorInfo(New Vector2F(xG - 100 + dxLabel, LowerLeft.y), New Vector2F(xG - 100, LowerLeft.y) _
                      , 0.3, -0.3, -0.15, Brushes.Brown _
                      , Brushes.BurlyWood, Pens.White, k.Font, P_text, pText _
                      , ToolTipForm, ToolTip)
                    vV.Draw(gr, ToolTipPosition, Scale)
                ElseIf Phase = DrawPhase.GenerateForces Then
                    vV = New VectorInfo(New Vector2F(xG - 100 + dxLabel, LowerLeft.y), New Vector2F(xG - 100, LowerLeft.y) _
                                      , 0.3, -0.3, -0.15, Brushes.Brown _
                                      , Brushes.BurlyWood, Pens.White, k.Font, P_text, pText _
                                      , ToolTipForm, ToolTip)
                    If Not vInfo Is Nothing Then
                        vInfo.Add(vV)
                    End If

                End If
            End If

            'Verticalload N e
            If N Then
                '----------------------Vertical
                Dim N_text As String = N
                ' The label combines the force with its eccentricity e, formatted as a length.
                pText = "N" & Trim(Str(i)) & " = " & _
                    UtilBase.FormatUnits(N, DimensionalFiguresLibrary.dfForce, k.model.CurrentUnits) & _
                    " e = " & UtilBase.FormatUnits(e, DimensionalFiguresLibrary.dfLen, k.model.CurrentUnits)
                If Not ShowForcePosition Then

                    Dim vForce As Image = My.Resources.kin_vforce
                    ' The icon goes 10 plus two icon widths left of the block and is drawn with
                    ' DrawImage, unlike the other icons, which use DrawImageUnscaled.
                    gr.DrawImage(vForce, UpperLeft.x - 10 - 2 * vForce.Width, _
                             UpperLeft.y)

                    ' Anchored 100 left of the block with sfRightCenter; no SheetWidth check
                    ' applies to this label.
                    PutText(gr, pText, k.Font, Brushes.Black, UpperLeft.x - 100, _
                                UpperLeft.y, sfRightCenter)

                ElseIf Phase = DrawPhase.DrawAll Or Phase = DrawPhase.OnlyForces Then
                    ' The arrow's x is the block's mid-width shifted by e: x0 = 0, Width 100 and e
                    ' = 10 put it at 60, standing on the top edge.
                    vV = New VectorInfo(New Vector2F(UpperLeft.x + Width * 0.5F + e, _
                                                          UpperLeft.y + dxLabel), _
                                             New Vector2F(UpperLeft.x + Width * 0.5F + e, _
                                                          UpperLeft.y), _
                                             0.3, -0.3, -0.15, Brushes.Green, _
                                             Brushes.LightGreen, Pens.White, k.Font, N_text, pText, _
                                             ToolTipForm, ToolTip)
                    vV.Draw(gr, ToolTipPosition, Scale)
                ElseIf Phase = DrawPhase.GenerateForces Then
                    vV = New VectorInfo(New Vector2F(UpperLeft.x + Width * 0.5F + e, _
                                                          UpperLeft.y + dxLabel), _
                                             New Vector2F(UpperLeft.x + Width * 0.5F + e, _
                                                          UpperLeft.y), _
                                             0.3, -0.3, -0.15, Brushes.Green, _
                                             Brushes.LightGreen, Pens.White, k.Font, N_text, pText, _
                                             ToolTipForm, ToolTip)
                    If Not vInfo Is Nothing Then vInfo.Add(vV)
                End If
            End If

            'Horizontal force H
            With UpperLeft
                If H Then
                    Dim H_text As String = H
                    pText = "H" & Trim(Str(i)) & " = " & _
                        UtilBase.FormatUnits(H, DimensionalFiguresLibrary.dfForce, k.model.CurrentUnits)
                    If Not ShowForcePosition Then

                        ' an horizontal force is associated with unrestrained or semi-restrained blocks,
                        ' therefore a single horizontal centered force is assumed acting on the block in the UpperLeft position
                        Dim vForce As Image
                        ' HVerse False uses kin_hforce1 and True uses kin_hforce.
                        If Not HVerse Then vForce = My.Resources.kin_hforce1 Else vForce = My.Resources.kin_hforce
                        gr.DrawImageUnscaled(vForce, CInt(.x - 10 - vForce.Width), _
                                 CInt(.y - vForce.Height * 0.5F))

                        maxW = gr.MeasureString(pText, k.Font, 10000, sfRightCenter).Width

                        ' The text is right-aligned to end at .x - 10 - icon width, so its
                        ' left end is that minus maxW. It is drawn only if half the sheet
                        ' reaches that far left. Example: .x = 0, icon 20, text 60 gives left
                        ' end -90, so SheetWidth must exceed 180. A negative SheetWidth skips
                        ' this test.
                        If SheetWidth < 0 Or SheetWidth / 2.0 > -(.x - 10 - vForce.Width - maxW) Then

                            PutText(gr, pText, k.Font, Brushes.Black, .x - 10 - _
                                    vForce.Width, .y, sfRightCenter)

                        End If
                    Else
                        If Phase = DrawPhase.DrawAll Or Phase = DrawPhase.OnlyForces Then
                            ' Horizontal arrow from the upper-left corner to a point dxLabel to
                            ' its right.
                            vV = New VectorInfo(New Vector2F(.x, .y), New Vector2F(.x + dxLabel, _
                                                                                   .y), _
                                                                                   0.3, -0.3, _
                                                                                   -0.15, _
                                                                                   Brushes.Black, Brushes.Gray, Pens.White, k.Font, H_text, pText, ToolTipForm, ToolTip)
                            vV.Draw(gr, ToolTipPosition, Scale)
                        ElseIf Phase = DrawPhase.GenerateForces Then
                            ' Same arrow as above, added to vInfo only when a collection was
                            ' passed.
                            vV = New VectorInfo(New Vector2F(.x, .y), New Vector2F(.x + dxLabel, _
                                                                                   .y), _
                                                                                   0.3, -0.3, _
                                                                                   -0.15, _
                                                                                   Brushes.Black, Brushes.Gray, Pens.White, k.Font, H_text, pText, ToolTipForm, ToolTip)
                            If Not vInfo Is Nothing Then
                                vInfo.Add(vV)
                            End If
                        End If
                    End If
                End If
            End With

        End If
    End Sub
End Class
