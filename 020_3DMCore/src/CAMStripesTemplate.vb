' Holds one strip template: spacing, tension, material and layout settings for strips in the
' horizontal, vertical and diagonal directions, plus two textures for the 3D view. The constructor
' sets defaults and derives the diagonal and equivalent spacings. Serialize writes each field as a
' tagged record and ends with a closing bracket. inSerialize reads the records in any order until
' that bracket, then rebuilds the textures from the loaded values. CopyFrom and CompareWith serve
' the shared PastableFormat handling, and draw paints a 2D preview on a PictureBox from the same
' fields.
Imports BaseLyr
Imports Microsoft.DirectX
Imports System.IO
Imports SectionShapeLib
Imports FormatTemplate
Imports dxi
Imports lang3dm

Public Class CAMStripesTemplate
    Inherits PastableFormat


    ''' <summary>
    ''' Collocation is written and read as an integer, so the order of these members fixes what a
    ''' saved value means. Rectangular is the constructor default, and draw adds the extra diagonals
    ''' and the centre and corner markers only for it.
    ''' </summary>
    Public Enum CAMCollocationEnum
        Quinconce
        Rectangular
        ' Names the report (012) reads; nothing in this part sets them.
        NastroImpregnatoSuSislanato
    End Enum

    ''' <summary>
    ''' Each constant tags one field on disk. Values must stay unique and differ from
    ''' BDATAFILE_BRACKET_CLOSE (253). Changing one makes existing files load that value into another field or hit
    ''' the unknown-tag error.
    ''' </summary>
    Private Const BFILE_HSTEP As Byte = 10
    Private Const BFILE_VSTEP As Byte = 11
    Private Const BFILE_DSTEP As Byte = 12
    Private Const BFILE_HTENSION As Byte = 13
    Private Const BFILE_VTENSION As Byte = 14
    Private Const BFILE_DTENSION As Byte = 15
    Private Const BFILE_FY As Byte = 16
    Private Const BFILE_AN As Byte = 17
    Private Const BFILE_E As Byte = 18
    Private Const BFILE_HCHECK As Byte = 19
    Private Const BFILE_VCHECK As Byte = 20
    Private Const BFILE_DCHECK As Byte = 21
    Private Const BFILE_HENVELOP As Byte = 22
    Private Const BFILE_VENVELOP As Byte = 23
    Private Const BFILE_DENVELOP As Byte = 24
    Private Const BFILE_STRIPTYPE As Byte = 25
    Private Const BFILE_COLLOCATION As Byte = 26
    Private Const BFILE_DUCTILITY As Byte = 27
    Private Const BFILE_PROCEDURE As Byte = 28

    Private Const BFILE_HSTEPEQ As Byte = 29
    Private Const BFILE_VSTEPEQ As Byte = 30
    Private Const BFILE_DSTEPEQ As Byte = 31

    Public Collocation As CAMCollocationEnum
    Public HStep As Single
    Public VStep As Single
    Public DStep As Single

    Public HTension As Single
    Public VTension As Single
    Public DTension As Single

    Public Fy As Single
    Public An As Single
    Public E As Single

    ''' <summary>
    ''' Each flag switches one direction on in the preview: draw shows that direction's strip lines
    ''' and its dimension only when the flag is True.
    ''' </summary>
    Public HCheck As Boolean
    Public VCheck As Boolean
    Public DCheck As Boolean

    Public HEnvelop As Integer
    Public VEnvelop As Integer
    Public DEnvelop As Integer
    Public StripType As Integer
    ''' <summary>
    ''' InoxCheck has no file tag, so Serialize does not write it and inSerialize leaves it at
    ''' whatever value the object already held; CopyFrom does copy it.
    ''' </summary>
    Public InoxCheck As Boolean

    Public Ductility As Single
    Public Procedure As String


    ''' <summary>
    ''' Equivalent spacings are derived once in the constructor, and nothing in this class
    ''' recomputes them when HStep or VStep change. They are kept only by being saved, loaded and
    ''' copied.
    ''' </summary>
    Public HStep_eq As Single
    Public VStep_eq As Single
    Public DStep_eq As Single

    Public DataFileId As Integer


    Public TextureMask As TextureWithScale 'mask
    Public TextureCAM As TextureWithScale 'actual CAM Image

    ''' <summary>
    ''' Releases whichever of the two textures is set. Either may be Nothing, for example when the
    ''' template was built with NoTextures.
    ''' </summary>
    Public Sub Dispose()
        If TextureMask IsNot Nothing Then TextureMask.Dispose()
        If TextureCAM IsNot Nothing Then TextureCAM.Dispose()
    End Sub

    ''' <summary>
    ''' Fills defaults; Text1 falls back to a localized label when the caller passes an empty one.
    ''' </summary>
    Public Sub New(ByVal name_ As String, ByVal m As Model, Optional ByVal txt1 As String = "", Optional ByVal txt2 As String = "", Optional ByVal NoTextures As Boolean = False)
        MyBase.New(m)
        Name = name_
        Text1 = txt1
        Text2 = txt2
        If Text1 = "" Then Text1 = Language.GetFromDictionary("CAMStripesTemplate", "CAMStripesTemplate_Msg001")

        FormatType = formatType.CAMStripes

        Collocation = CAMCollocationEnum.Rectangular
        HStep = 100
        VStep = 100
        ' With the default 100 by 100 spacing, the diagonal is sqrt(100² + 100²) ≈ 141.42.
        DStep = Math.Sqrt((HStep ^ 2) + (VStep ^ 2))

        ' HStep_eq and VStep_eq become half that diagonal, ≈ 70.71, and DStep_eq is 141.42 /
        ' sqrt(2) = 100. The Double results are narrowed into Single fields.
        HStep_eq = (Math.Sqrt((HStep ^ 2) + (VStep ^ 2))) / 2
        VStep_eq = HStep_eq
        DStep_eq = DStep / Math.Sqrt(2)

        HTension = 1
        VTension = 1
        DTension = 1

        Fy = 25
        An = 0.171 'B450C - equivalent steel area
        E = 20000

        HEnvelop = 1
        VEnvelop = 1
        DEnvelop = 1
        StripType = 0

        Ductility = 1 'Ductility factor
        Procedure = "A"


        my_color = Color.Blue

        ' With NoTextures = True the view is not called here, so construction does not touch
        ' Model.UI.
        If NoTextures = False Then Model.UI.DXView.CreateCAMTextures(Me)

    End Sub

    ''' <summary>
    ''' Builds the list text from a localized prefix and the two spacings, so the defaults show the
    ''' prefix followed by the formatted 100 x 100.
    ''' </summary>
    Public Overrides Function GetSummary() As String
        Return Language.GetFromDictionary("CAMStripesTemplate", "CAMStripesTemplate_Msg002") & FormatStd(HStep) & " x " & FormatStd(VStep)
    End Function

    ''' <summary>
    ''' The base record comes first, then every tagged field, then the closing bracket that
    ''' inSerialize uses to stop. A new field needs a new unique tag here and a matching Case in
    ''' inSerialize.
    ''' </summary>
    Public Overrides Sub Serialize(ByVal nfile As System.IO.FileStream)
        MyBase.Serialize(nfile)

        BaseLyr.FileUtilities.BinaryWrite(nfile, BFILE_COLLOCATION, Collocation)
        BaseLyr.FileUtilities.BinaryWrite(nfile, BFILE_HSTEP, HStep)
        BaseLyr.FileUtilities.BinaryWrite(nfile, BFILE_VSTEP, VStep)
        BaseLyr.FileUtilities.BinaryWrite(nfile, BFILE_DSTEP, DStep)
        BaseLyr.FileUtilities.BinaryWrite(nfile, BFILE_HSTEPEQ, HStep_eq)
        BaseLyr.FileUtilities.BinaryWrite(nfile, BFILE_VSTEPEQ, VStep_eq)
        BaseLyr.FileUtilities.BinaryWrite(nfile, BFILE_DSTEPEQ, DStep_eq)
        BaseLyr.FileUtilities.BinaryWrite(nfile, BFILE_HTENSION, HTension)
        BaseLyr.FileUtilities.BinaryWrite(nfile, BFILE_VTENSION, VTension)
        BaseLyr.FileUtilities.BinaryWrite(nfile, BFILE_DTENSION, DTension)
        BaseLyr.FileUtilities.BinaryWrite(nfile, BFILE_FY, Fy)
        BaseLyr.FileUtilities.BinaryWrite(nfile, BFILE_AN, An)
        BaseLyr.FileUtilities.BinaryWrite(nfile, BFILE_E, E)
        BaseLyr.FileUtilities.BinaryWrite(nfile, BFILE_HCHECK, HCheck)
        BaseLyr.FileUtilities.BinaryWrite(nfile, BFILE_VCHECK, VCheck)
        BaseLyr.FileUtilities.BinaryWrite(nfile, BFILE_DCHECK, DCheck)
        BaseLyr.FileUtilities.BinaryWrite(nfile, BFILE_HENVELOP, HEnvelop)
        BaseLyr.FileUtilities.BinaryWrite(nfile, BFILE_VENVELOP, VEnvelop)
        BaseLyr.FileUtilities.BinaryWrite(nfile, BFILE_DENVELOP, DEnvelop)
        BaseLyr.FileUtilities.BinaryWrite(nfile, BFILE_STRIPTYPE, StripType)
        BaseLyr.FileUtilities.BinaryWrite(nfile, BFILE_DUCTILITY, Ductility)
        BaseLyr.FileUtilities.BinaryWrite(nfile, BFILE_PROCEDURE, Procedure)

        BaseLyr.FileUtilities.BDataFileBracketClose(nfile)
    End Sub

    ''' <summary>
    ''' Starts from the first tag the base reader did not consume and dispatches on each tag until
    ''' the closing bracket. Records may therefore arrive in any order, and a field absent from the
    ''' file keeps its current value.
    ''' </summary>
    Public Overrides Function inSerialize(ByVal nfile As System.IO.FileStream) As Byte
        Dim Code As Byte = MyBase.inSerialize(nfile)


        Do While True
            Select Case Code
                Case BFILE_COLLOCATION
                    Collocation = BinRead.GetInteger(nfile)
                Case BFILE_HSTEP
                    HStep = BinRead.GetSingle(nfile)
                Case BFILE_VSTEP
                    VStep = BinRead.GetSingle(nfile)
                Case BFILE_DSTEP
                    DStep = BinRead.GetSingle(nfile)
                Case BFILE_HSTEPEQ
                    HStep_eq = BinRead.GetSingle(nfile)
                Case BFILE_VSTEPEQ
                    VStep_eq = BinRead.GetSingle(nfile)
                Case BFILE_DSTEPEQ
                    DStep_eq = BinRead.GetSingle(nfile)
                Case BFILE_HTENSION
                    HTension = BinRead.GetSingle(nfile)
                Case BFILE_VTENSION
                    VTension = BinRead.GetSingle(nfile)
                Case BFILE_DTENSION
                    DTension = BinRead.GetSingle(nfile)
                Case BFILE_FY
                    Fy = BinRead.GetSingle(nfile)
                Case BFILE_AN
                    An = BinRead.GetSingle(nfile)
                Case BFILE_E
                    E = BinRead.GetSingle(nfile)
                Case BFILE_HCHECK
                    HCheck = BinRead.GetBoolean(nfile)
                Case BFILE_VCHECK
                    VCheck = BinRead.GetBoolean(nfile)
                Case BFILE_DCHECK
                    DCheck = BinRead.GetBoolean(nfile)
                Case BFILE_HENVELOP
                    HEnvelop = BinRead.GetInteger(nfile)
                Case BFILE_VENVELOP
                    VEnvelop = BinRead.GetInteger(nfile)
                Case BFILE_DENVELOP
                    DEnvelop = BinRead.GetInteger(nfile)
                Case BFILE_STRIPTYPE
                    StripType = BinRead.GetInteger(nfile)
                Case BFILE_DUCTILITY
                    Ductility = BinRead.GetSingle(nfile)
                Case BFILE_PROCEDURE
                    Procedure = BinRead.GetString(nfile)
                Case BaseLyr.FileUtilities.BDATAFILE_BRACKET_CLOSE
                    ' Consumes the code after the bracket, then builds the textures only now, when
                    ' every field holds its loaded value.
                    Dim idc As Integer = BinRead.GetCode(nfile)
                    Model.UI.DXView.CreateCAMTextures(Me)
                    Exit Do
                Case Else
                    ' An unknown tag stops debug builds and raises runtime error 200, since there
                    ' is no way here to skip its value.
                    Debug.Assert(False)
                    Error 200
            End Select
            Code = BinRead.GetCode(nfile)
        Loop

    End Function

    ''' <summary>
    ''' Copies every setting from another template; DirectCast makes a PF of any other type throw
    ''' InvalidCastException. The textures and DataFileId are not copied.
    ''' </summary>
    Public Overrides Sub CopyFrom(ByVal PF As PastableFormat)
        MyBase.CopyFrom(PF)
        HStep = (DirectCast(PF, CAMStripesTemplate)).HStep
        VStep = (DirectCast(PF, CAMStripesTemplate)).VStep
        DStep = (DirectCast(PF, CAMStripesTemplate)).DStep

        ' The equivalent spacings are copied, not recomputed, so they stay as the source had them.
        HStep_eq = (DirectCast(PF, CAMStripesTemplate)).HStep_eq
        VStep_eq = (DirectCast(PF, CAMStripesTemplate)).VStep_eq
        DStep_eq = (DirectCast(PF, CAMStripesTemplate)).DStep_eq

        HTension = (DirectCast(PF, CAMStripesTemplate)).HTension
        VTension = (DirectCast(PF, CAMStripesTemplate)).VTension
        DTension = (DirectCast(PF, CAMStripesTemplate)).DTension

        Fy = (DirectCast(PF, CAMStripesTemplate)).Fy
        An = (DirectCast(PF, CAMStripesTemplate)).An
        E = (DirectCast(PF, CAMStripesTemplate)).E

        HCheck = (DirectCast(PF, CAMStripesTemplate)).HCheck
        VCheck = (DirectCast(PF, CAMStripesTemplate)).VCheck
        DCheck = (DirectCast(PF, CAMStripesTemplate)).DCheck

        HEnvelop = (DirectCast(PF, CAMStripesTemplate)).HEnvelop
        VEnvelop = (DirectCast(PF, CAMStripesTemplate)).VEnvelop
        DEnvelop = (DirectCast(PF, CAMStripesTemplate)).DEnvelop

        StripType = (DirectCast(PF, CAMStripesTemplate)).StripType

        InoxCheck = (DirectCast(PF, CAMStripesTemplate)).InoxCheck

        Collocation = (DirectCast(PF, CAMStripesTemplate)).Collocation

        Ductility = (DirectCast(PF, CAMStripesTemplate)).Ductility
        Procedure = (DirectCast(PF, CAMStripesTemplate)).Procedure

    End Sub

    ''' <summary>
    ''' Returns True only when this template's name sorts before the other's, after both are trimmed
    ''' and upper-cased. Equal names, including names that differ only in case or outer spaces, give
    ''' False.
    ''' </summary>
    Public Overrides Function CompareWith(ByVal other As PastableFormat) As Boolean
        Dim cso As CAMStripesTemplate
        cso = other
        If UCase(Trim(Name)) < UCase(Trim(other.Name)) Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Paints the preview in a fixed order: hatched panel, the strip lines enabled by the flags,
    ''' white masking around the panel, dimensions with spacing labels, then connector markers.
    ''' </summary>
    Public Sub draw(ByVal gr As System.Drawing.Graphics, ByVal pb As PictureBox, ByVal CAMDimensionLineV As SectionShapeDimensionLine, ByVal CAMDimensionLineH As SectionShapeDimensionLine, ByVal CAMDimensionLineD As SectionShapeDimensionLine)
        Dim ypp As Single
        Dim xpp As Single
        Dim wpp As Single
        Dim hpp As Single

        ' The panel is centred on the origin. For a 200 × 120 box, xpp = -20, ypp = -10, wpp = 40
        ' and hpp = 20, so it spans x -20..20 and y -10..10 in drawing units.
        xpp = -pb.Width / 10
        ypp = -pb.Height / 12
        wpp = pb.Width / 5
        hpp = pb.Height / 6

        Dim penCAMLines As New Pen(Color.Blue, 0.5)
        Dim penCAMLines2 As New Pen(Color.Blue, 1)

        Dim penCAMDimension As Pen
        penCAMDimension = Pens.Gray

        Dim fCAMDimensionFontLib As New Font("Segoe UI", 4, FontStyle.Regular, GraphicsUnit.Pixel)
        Dim CAM_HATCH_BRUSH As New Drawing2D.HatchBrush(Drawing2D.HatchStyle.HorizontalBrick, Color.Black, Color.DarkOrange)

        gr.Clear(Color.White)

        gr.ResetTransform()
        ' The origin sits 25 pixels right of and 30 pixels above the box centre. One unit becomes
        ' 0.9% of the box size, for example 1.8 pixels across a 200-pixel-wide box.
        gr.TranslateTransform(CSng(pb.Width / 2 + 25), CSng(pb.Height / 2 - 30))
        gr.ScaleTransform(CSng(pb.Width / 100 * 0.9), CSng(pb.Height / 100 * 0.9))

        gr.FillRectangle(CAM_HATCH_BRUSH, xpp, ypp, wpp, hpp)

        If HCheck Then
            ' Three horizontal strips run across the panel width at y = 0 and ±hpp/3, which is
            ' ±6.67 in the 200 × 120 example.
            gr.DrawLine(penCAMLines, xpp, 0, -xpp, 0)
            gr.DrawLine(penCAMLines, xpp, -hpp / 3, -xpp, -hpp / 3)
            gr.DrawLine(penCAMLines, xpp, hpp / 3, -xpp, hpp / 3)
        End If

        If VCheck Then
            ' Vertical strips use the thicker pen and sit at x = 0 and ±wpp/3.
            gr.DrawLine(penCAMLines2, 0, ypp, 0, -ypp)
            gr.DrawLine(penCAMLines2, -wpp / 3, ypp, -wpp / 3, -ypp)
            gr.DrawLine(penCAMLines2, wpp / 3, ypp, wpp / 3, -ypp)
        End If

        If DCheck Then
            ' Four short diagonals cut the panel corners. Each joins a point hpp/6 from mid-height
            ' on the left or right edge to a point wpp/6 from the centre on the top or bottom
            ' edge.
            gr.DrawLine(penCAMLines, xpp, -hpp / 6, wpp / 6, -ypp)
            gr.DrawLine(penCAMLines, xpp, hpp / 6, wpp / 6, ypp)
            gr.DrawLine(penCAMLines, -xpp, -hpp / 6, -wpp / 6, -ypp)
            gr.DrawLine(penCAMLines, -xpp, hpp / 6, -wpp / 6, ypp)
            If Collocation = CAMCollocationEnum.Rectangular Then
                Dim m2 As Single
                ' For a box of W × H the slope works out to 5·H / (6·W). It is 0.5 only when H/W =
                ' 0.6, as for 200 × 120.
                m2 = (-ypp + hpp / 6) / (wpp / 6 - xpp) 'm = 0.5
                ' Each parallel diagonal starts 100 units to one side of its base point and m2·100
                ' higher along the same slope, so it crosses the whole panel. The overshoot is
                ' painted out by the white fills below.
                gr.DrawLine(penCAMLines, xpp - wpp / 3 - 100, -hpp / 6 - m2 * 100, wpp / 6 - wpp / 3, -ypp)
                gr.DrawLine(penCAMLines, xpp + wpp / 3 - 100, -hpp / 6 - m2 * 100, wpp / 6 + wpp / 3, -ypp)
                gr.DrawLine(penCAMLines, xpp + 3 * wpp / 3 - 100, -hpp / 6 - m2 * 100, wpp / 6 + 3 * wpp / 3, -ypp)
                gr.DrawLine(penCAMLines, -xpp - 3 * wpp / 3 + 100, -hpp / 6 - m2 * 100, -wpp / 6 - 3 * wpp / 3, -ypp)
                gr.DrawLine(penCAMLines, -xpp - wpp / 3 + 100, -hpp / 6 - m2 * 100, -wpp / 6 - wpp / 3, -ypp)
                gr.DrawLine(penCAMLines, -xpp + wpp / 3 + 100, -hpp / 6 - m2 * 100, -wpp / 6 + wpp / 3, -ypp)
            End If
        End If

        'Ripulitura coda della linea
        gr.FillRectangle(Brushes.White, -100, -100, xpp + 100, ypp + hpp + 200)
        ' Together with the fill above, these four white bands cover the areas left of, right of,
        ' below and above the panel, trimming the strips to it. They must run before the
        ' dimensions and markers, or those would be erased too.
        gr.FillRectangle(Brushes.White, wpp + xpp, -100, 100, ypp + hpp + 200)
        gr.FillRectangle(Brushes.White, xpp, ypp + hpp, wpp, 100)
        gr.FillRectangle(Brushes.White, xpp, ypp - 100, wpp, 100)

        If HCheck Then
            CAMDimensionLineH.Draw(gr, penCAMDimension, 0, 0)
            gr.DrawString(FormatStd(HStep, 2, , False) & " cm", fCAMDimensionFontLib, Brushes.Black, xpp - 5, -hpp / 6, sfRightCenter)
        End If
        If VCheck Then
            CAMDimensionLineV.Draw(gr, penCAMDimension, 0, 0)
            gr.DrawString(FormatStd(VStep, 2, , False) & " cm", fCAMDimensionFontLib, Brushes.Black, wpp / 6, -ypp + 6, sfCenterDown)
        End If
        If DCheck Then
            CAMDimensionLineD.Draw(gr, penCAMDimension, 0, 0)
            ' The diagonal label is drawn in a frame moved to the panel's bottom-left corner and
            ' rotated by atan(hpp/wpp), 26.57° in the 200 × 120 example, so the text follows the
            ' panel diagonal.
            gr.TranslateTransform(xpp, -ypp)
            gr.RotateTransform(CSng(Math.Atan(hpp / wpp) * (180 / Math.PI)))
            gr.DrawString(FormatStd(DStep, 2, , False) & " cm", fCAMDimensionFontLib, Brushes.Black, -wpp / 20, hpp / 20, sfCenterUp)
            ' Rebuilds the base transform exactly as at the start, so the markers below land in
            ' the same frame as the strips.
            gr.ResetTransform()
            gr.TranslateTransform(CSng(pb.Width / 2 + 25), CSng(pb.Height / 2 - 30))
            gr.ScaleTransform(CSng(pb.Width / 100 * 0.9), CSng(pb.Height / 100 * 0.9))
        End If

        ' Each marker is a 5-unit blue square with a 3-unit white dot, both centred on the point
        ' by subtracting half their size. These four sit at the mid-side strip crossings and
        ' appear for every collocation.
        gr.FillRectangle(Brushes.Blue, -5.0! / 2.0!, -hpp / 3 - 5.0! / 2.0!, 5, 5)
        gr.FillRectangle(Brushes.Blue, -5.0! / 2.0!, hpp / 3 - 5.0! / 2.0!, 5, 5)
        gr.FillRectangle(Brushes.Blue, -wpp / 3 - 5.0! / 2.0!, -2.5!, 5, 5)
        gr.FillRectangle(Brushes.Blue, wpp / 3 - 5.0! / 2.0!, -2.5!, 5, 5)
        gr.FillEllipse(Brushes.White, -3.0! / 2.0!, -hpp / 3 - 3.0! / 2.0!, 3, 3)
        gr.FillEllipse(Brushes.White, -3.0! / 2.0!, hpp / 3 - 3.0! / 2.0!, 3, 3)
        gr.FillEllipse(Brushes.White, -wpp / 3 - 3.0! / 2.0!, -3.0! / 2.0!, 3, 3)
        gr.FillEllipse(Brushes.White, wpp / 3 - 3.0! / 2.0!, -3.0! / 2.0!, 3, 3)

        ' Rectangular adds the centre and the four corner crossings (±wpp/3, ±hpp/3), giving a
        ' full 3 × 3 grid; Quinconce keeps only the four staggered points.
        If Collocation = CAMCollocationEnum.Rectangular Then
            gr.FillRectangle(Brushes.Blue, -5.0! / 2.0!, -5.0! / 2.0!, 5, 5)
            gr.FillRectangle(Brushes.Blue, -wpp / 3 - 5.0! / 2.0!, -hpp / 3 - 5.0! / 2.0!, 5, 5)
            gr.FillRectangle(Brushes.Blue, wpp / 3 - 5.0! / 2.0!, -hpp / 3 - 5.0! / 2.0!, 5, 5)
            gr.FillRectangle(Brushes.Blue, -wpp / 3 - 5.0! / 2.0!, hpp / 3 - 5.0! / 2.0!, 5, 5)
            gr.FillRectangle(Brushes.Blue, wpp / 3 - 5.0! / 2.0!, hpp / 3 - 5.0! / 2.0!, 5, 5)
            gr.FillEllipse(Brushes.White, -3.0! / 2.0!, -3.0! / 2.0!, 3, 3)
            gr.FillEllipse(Brushes.White, -wpp / 3 - 3.0! / 2.0!, -hpp / 3 - 3.0! / 2.0!, 3, 3)
            gr.FillEllipse(Brushes.White, wpp / 3 - 3.0! / 2.0!, -hpp / 3 - 3.0! / 2.0!, 3, 3)
            gr.FillEllipse(Brushes.White, -wpp / 3 - 3.0! / 2.0!, hpp / 3 - 3.0! / 2.0!, 3, 3)
            gr.FillEllipse(Brushes.White, wpp / 3 - 3.0! / 2.0!, hpp / 3 - 3.0! / 2.0!, 3, 3)
        End If

        ' Only the objects created in this method are disposed; Pens.Gray and the Brushes members
        ' are shared system instances.
        penCAMLines.Dispose()
        penCAMLines2.Dispose()
        fCAMDimensionFontLib.Dispose()
        CAM_HATCH_BRUSH.Dispose()



    End Sub

End Class
