' Defines the wall templates that the model keeps as pastable formats: a plain wall with only a
' thickness, and a reinforced-concrete wall that adds a concrete and a steel material, horizontal
' and vertical rebar lines with their spacings, and a preview drawing. Both save to a tagged
' binary stream in which each value follows a one-byte code. The base class writes its thickness
' first. On reading, it consumes thickness codes and hands the first code it does not know back to
' the derived class, which keeps reading until the bracket-close code ends the record.
Imports BaseLyr
Imports lang3dm
Imports ThemeManagementUI

#Region "Template muro RC"
''' <summary>
''' Reinforced-concrete wall template. Its constructor fills every field with a default, so a new
''' object is complete before any file data or copy overwrites it.
''' </summary>
Public Class RCWallTemplate
    Inherits WallTemplate

    ''' <summary>
    ''' Record codes for this class's own fields. They differ from the base thickness code 10, so
    ''' both sets of codes can share one record and still be told apart on reading.
    ''' </summary>
    Private Const BFILE_CONCRETEMATERIAL As Byte = 21
    Private Const BFILE_STEELMATERIAL As Byte = 22
    Private Const BFILE_HREBARS As Byte = 23
    Private Const BFILE_VREBARS As Byte = 24
    Private Const BFILE_HSTEP As Byte = 25
    Private Const BFILE_VSTEP As Byte = 26

#Region " Membri dell'oggetto "
    ''' <summary>
    ''' Saved only as its Index in the model's concrete material list and looked up again on load,
    ''' which falls back to the first entry if that index no longer exists.
    ''' </summary>
    Public ConcreteMaterial As ConcreteMaterial
    Public ReinforcementMaterial As SectionMaterial
    ''' <summary>
    ''' Saved through ToString and rebuilt on load by parsing that text into bar counts and
    ''' diameters, so the text form and the parser must stay in step.
    ''' </summary>
    Public HRebars As SectionShapeRebarLine
    Public VRebars As SectionShapeRebarLine
    ''' <summary>Passo dei ferri orizzontali</summary>
    Public HStep As Single
    ''' <summary>Passo dei ferri veritcali</summary>
    Public VStep As Single

    Public DataFileId As Integer
#End Region

#Region " Costruttori della classe "
    Public Sub New(ByVal name_ As String, ByVal m As Model, Optional ByVal txt1 As String = "", Optional ByVal txt2 As String = "")
        MyBase.New(name_, m, txt1, txt2)
        ' Only an empty description is replaced; a txt1 passed in, already set by the base
        ' constructor, is kept.
        If Me.Text1 = "" Then Me.Text1 = Language.GetFromDictionary("RCWallTemplate", "RCWallTemplate_Msg001")
        Me.FormatType = formatType.RCWall
        Me.Thickness = 30.0

        ' Each rebar line starts as one group holding one bar of diameter 10. With the steps of
        ' 100 below, the preview then shows one bar per line across its 100 unit side.
        HRebars = New SectionShapeRebarLine("", 0, 0, 1, 0, False, SectionShapeRebarLine.AnchorType.None)
        VRebars = New SectionShapeRebarLine("", 0, 0, 1, 0, False, SectionShapeRebarLine.AnchorType.None)
        HRebars.Number(0) = 1
        HRebars.Diameter(0) = 10
        HRebars.nGroups = 1
        VRebars.Number(0) = 1
        VRebars.Diameter(0) = 10
        VRebars.nGroups = 1

        Me.HStep = 100
        Me.VStep = 100

        ' Entry 0 of each model material list is read here, and the colour is then taken from the
        ' concrete material, so this relies on the model already holding at least one concrete and
        ' one steel material.
        Me.ConcreteMaterial = CType(Me.Model.Elements.ConcreteMaterials.PastableFormatCollection(0), ConcreteMaterial)
        Me.ReinforcementMaterial = CType(Me.Model.Elements.SteelMaterials.PastableFormatCollection(0), SectionMaterial)
        Me.my_color = Me.ConcreteMaterial.my_color
    End Sub
#End Region

#Region " Metodi dell'oggetto "

    Public Overrides Function GetSummary() As String
        ' Appends the thickness, formatted as a length in the model's current units, to the
        ' dictionary text.
        Return Language.GetFromDictionary("RCWallTemplate", "RCWallTemplate_Msg002") & UnitsCore.DimensionalValue(Thickness, DimensionalFiguresLibrary.dfLen, Me.Model.CurrentUnits)
    End Function
    ''' <summary>
    ''' The base record comes first. A material set to Nothing leaves its code out entirely, so
    ''' reading leaves that field as it was. The bracket-close code ends the record, and inSerialize
    ''' stops on it.
    ''' </summary>
    Public Overrides Sub Serialize(ByVal nfile As System.IO.FileStream)
        MyBase.Serialize(nfile)
        If Not Me.ConcreteMaterial Is Nothing Then FileUtilities.BinaryWrite(nfile, BFILE_CONCRETEMATERIAL, Me.ConcreteMaterial.Index)
        If Not Me.ReinforcementMaterial Is Nothing Then FileUtilities.BinaryWrite(nfile, BFILE_STEELMATERIAL, Me.ReinforcementMaterial.Index)
        FileUtilities.BinaryWrite(nfile, BFILE_HREBARS, Me.HRebars.ToString)
        FileUtilities.BinaryWrite(nfile, BFILE_VREBARS, Me.VRebars.ToString)
        FileUtilities.BinaryWrite(nfile, BFILE_HSTEP, Me.HStep)
        FileUtilities.BinaryWrite(nfile, BFILE_VSTEP, Me.VStep)
        FileUtilities.BDataFileBracketClose(nfile)
    End Sub
    Public Overloads Overrides Function inSerialize(ByVal nfile As System.IO.FileStream) As Byte
        ' The base consumes every thickness code and returns the first code it does not handle;
        ' this loop starts from that code.
        Dim code As Byte = MyBase.inSerialize(nfile)
        Dim i As Integer, str As String
        Dim nbar As Integer
        ' Scratch arrays for the rebar parser, with 21 slots each (0 to 20), shared by the
        ' horizontal and vertical cases.
        Dim bars(20) As Integer
        Dim diameters(20) As Integer
        While True
            Select Case code
                Case BFILE_CONCRETEMATERIAL
                    i = BinRead.GetInteger(nfile)
                    ' An index at or above the current count means the list no longer matches the
                    ' saved one, e.g. index 4 with 3 materials. The user is warned, and the first
                    ' material is used, or Nothing if the list is empty.
                    If Model.Elements.ConcreteMaterials.Count > i Then
                        Me.ConcreteMaterial = CType(Model.Elements.ConcreteMaterials.PastableFormatCollection(i), ConcreteMaterial)
                    Else
                        ShowMessage.CustomBoxMsgs("RCWallTemplate_norcmaterial", MsgBoxStyle.Exclamation, "3DMacro", Me.Name)
                        If Model.Elements.ConcreteMaterials.Count > 0 Then
                            Me.ConcreteMaterial = CType(Model.Elements.ConcreteMaterials.PastableFormatCollection(0), ConcreteMaterial)
                        Else
                            Me.ConcreteMaterial = Nothing
                        End If
                    End If

                Case BFILE_STEELMATERIAL
                    i = BinRead.GetInteger(nfile)
                    If Model.Elements.SteelMaterials.Count > i Then
                        Me.ReinforcementMaterial = CType(Model.Elements.SteelMaterials.PastableFormatCollection(i), SectionMaterial)
                    Else
                        ShowMessage.CustomBoxMsgs("RCWallTemplate_nosteelmaterial", MsgBoxStyle.Exclamation, "3DMacro", Me.Name)
                        If Model.Elements.SteelMaterials.Count > 0 Then
                            Me.ReinforcementMaterial = CType(Model.Elements.SteelMaterials.PastableFormatCollection(0), SectionMaterial)
                        Else
                            Me.ReinforcementMaterial = Nothing
                        End If
                    End If

                Case FileUtilities.BDATAFILE_BRACKET_CLOSE
                    ' Consumes one more code from the stream after the close marker before
                    ' leaving.
                    BinRead.GetCode(nfile)

                    ' A template whose name matches another template in the model, ignoring case,
                    ' gets that other name plus a suffix. For example, a loaded "WALL" beside an
                    ' existing "Wall" becomes "Wall_rinominato".
                    For Each RCWallTemplate As RCWallTemplate In Model.Elements.RCWallTemplates
                        If Not RCWallTemplate Is Me AndAlso UCase(RCWallTemplate.Name) = UCase(Me.Name) Then
                            ShowMessage.ShowMsg(Language.GetFromDictionary("RCWallTemplate", "RCWallTemplate_Msg003"), MsgBoxStyle.Exclamation Or MsgBoxStyle.OkOnly, "3DMacro", False, False, -1)
                            Me.Name = RCWallTemplate.Name & "_rinominato"
                        End If
                    Next
                    ' The function leaves the loop without an explicit Return, so its result is
                    ' the Byte default of 0.
                    Exit While

                Case BFILE_HREBARS
                    str = BinRead.GetString(nfile, False)
                    ' The parser fills nbar and the two arrays from the saved text. If parsing
                    ' fails, only a warning naming the string is shown.
                    If UtilBase.ProcessRebarString(str, nbar, bars, diameters, False) Then
                        Dim totalarea As Single = UtilBase.RebarsArea(nbar, bars, diameters)
                    Else
                        ShowMessage.CustomBoxMsgs("RCWallTemplate_invalidstringrebar", MsgBoxStyle.Exclamation, "3DMacro", str)
                    End If
                    Me.HRebars.SetRebars(nbar, bars, diameters)

                Case BFILE_VREBARS
                    str = BinRead.GetString(nfile, False)
                    If UtilBase.ProcessRebarString(str, nbar, bars, diameters, False) Then
                        Dim totalarea As Single = UtilBase.RebarsArea(nbar, bars, diameters)
                    Else
                        ShowMessage.CustomBoxMsgs("RCWallTemplate_invalidstringrebar", MsgBoxStyle.Exclamation, "3DMacro", str)
                    End If
                    Me.VRebars.SetRebars(nbar, bars, diameters)

                Case BFILE_HSTEP
                    Me.HStep = BinRead.GetSingle(nfile)
                Case BFILE_VSTEP
                    Me.VStep = BinRead.GetSingle(nfile)
                Case Else
                    ' Any code that neither this class nor its base recognises raises run-time
                    ' error 200 and ends the read.
                    Error 200
            End Select
            ' The next code picks the following branch. The loop ends only at the bracket-close
            ' code or on an error.
            code = BinRead.GetCode(nfile)
        End While
    End Function

    Public Overrides Sub CopyFrom(ByVal PF As PastableFormat)
        ' PF is cast to RCWallTemplate, so only that type is accepted. Materials are assigned by
        ' reference and shared with the source, while each rebar line is rebuilt through the
        ' SectionShapeRebarLine constructor that takes the source line.
        MyBase.CopyFrom(PF)
        Me.Thickness = CType(PF, RCWallTemplate).Thickness
        Me.ConcreteMaterial = CType(PF, RCWallTemplate).ConcreteMaterial
        Me.ReinforcementMaterial = CType(PF, RCWallTemplate).ReinforcementMaterial

        Me.HRebars = New SectionShapeRebarLine(CType(PF, RCWallTemplate).HRebars)
        Me.VRebars = New SectionShapeRebarLine(CType(PF, RCWallTemplate).VRebars)

        Me.HStep = CType(PF, RCWallTemplate).HStep
        Me.VStep = CType(PF, RCWallTemplate).VStep
    End Sub

    ''' <summary>Confronta con altri template gia presenti</summary>
    Public Overrides Function CompareWith(ByVal other As PastableFormat) As Boolean
        ' Acts as a strict less-than: thickness decides first, then the trimmed, upper-cased name.
        ' A 25 template precedes a 30 one. Between two 30 templates, "beta" against "Alpha"
        ' compares "BETA" < "ALPHA" and gives False. Equal thickness and equal name also give
        ' False.
        Dim Template As WallTemplate = CType(other, WallTemplate)
        If Me.Thickness < Template.Thickness Then
            Return True
        ElseIf Me.Thickness = Template.Thickness And UCase(Trim(Me.Name)) < UCase(Trim(other.Name)) Then
            Return True
        Else
            Return False
        End If
    End Function

#End Region

#Region " Disegna la tabella del template "
    ''' <summary>
    ''' Clears the surface and redraws, each time, an oblique view of a 100 by 100 unit panel with
    ''' bar stubs spaced by HStep and VStep, plus the two supplied dimension lines and "100 cm"
    ''' labels.
    ''' </summary>
    Public Sub draw(ByVal gr As System.Drawing.Graphics, ByVal pb As System.Windows.Forms.PictureBox, ByVal DimensionLineH As SectionShapeDimensionLine, ByVal DimensionLineV As SectionShapeDimensionLine)
        Dim nbarsh As Single, nbarsw As Single
        ' Bars per step. Each loop draws Int(total*100/step) bars, spaced step/total apart, with
        ' the first at half that spacing. For example, 1 bar with a step of 20 gives 5 bars, 20
        ' apart.
        nbarsh = Me.HRebars.GrandTotal
        nbarsw = Me.VRebars.GrandTotal
        'penne/carattere
        Dim PenGray As New Pen(Color.Black, 0.5)
        Dim PenWhite As New Pen(Color.Black, 1.0)
        Dim myfont As New Font("ms sans serif", 10, FontStyle.Regular, GraphicsUnit.Pixel)

        ' Depth offset for the oblique faces, applied up and to the right. A thickness of 30 gives
        ' about 10.61 units.
        Dim thk As Single = CSng(0.3535533905932738 * Me.Thickness)
        Dim pointsEx(3) As PointF
        ' Top face: the front top edge from (-50,-50) to (50,-50) together with the same edge
        ' pushed back by thk.
        pointsEx(0) = New PointF(-50, -50)
        pointsEx(1) = New PointF(-50 + thk, -50 - thk)
        pointsEx(2) = New PointF(50 + thk, -50 - thk)
        pointsEx(3) = New PointF(50, -50)

        Dim pointsIx(3) As PointF
        ' Right face: the front right edge together with the same edge pushed back by thk.
        pointsIx(0) = New PointF(50, 50)
        pointsIx(1) = New PointF(50, -50)
        pointsIx(2) = New PointF(50 + thk, -50 - thk)
        pointsIx(3) = New PointF(50 + thk, 50 - thk)

        Dim REBARSDISTLEFT As Single = 1.0606601F


        PenGray.DashStyle = Drawing2D.DashStyle.DashDot

        gr.Clear(Color.White)
        gr.ResetTransform()

        ' Centres the view, offset by thk so the pushed-back faces stay inside the box. The scale
        ' makes the 100 unit front face 55% of the box width.
        gr.TranslateTransform(CSng(pb.Width / 2 - (thk) + 15), CSng(pb.Height / 2 + (thk) - 10))
        gr.ScaleTransform(CSng((pb.Width / 100) * 0.55), CSng((pb.Width / 100) * 0.55))

        ' Back-layer horizontal stubs left of the panel, shifted by thk minus two bar offsets.
        ' With one bar, a step of 100 and a thickness of 30, the bar sits at y = -50 - 50 + 100 -
        ' 1.06 - 8.49 ≈ -9.55. These are drawn before the faces are filled, so any part inside the
        ' filled shapes is covered.
        For i As Integer = 1 To Int(nbarsh * 100 / HStep)
            Dim xb_ex = -65 + REBARSDISTLEFT + (thk - 2 * REBARSDISTLEFT)
            Dim yb_ex = -50 - Me.HStep / 2 / nbarsh + Me.HStep * i / nbarsh - REBARSDISTLEFT - (thk - 2 * REBARSDISTLEFT)
            Dim xe_ex = -50 + (thk - 2 * REBARSDISTLEFT)
            Dim ye_ex = -50 - Me.HStep / 2 / nbarsh + Me.HStep * i / nbarsh - REBARSDISTLEFT - (thk - 2 * REBARSDISTLEFT)
            gr.DrawLine(Pens.Black, xb_ex, yb_ex, xe_ex, ye_ex)
        Next i

        'ferri verticali interni
        For i As Integer = 1 To Int(nbarsw * 100 / VStep)
            ' Back-layer vertical stubs below the panel. The x spacing follows the same rule as
            ' the horizontal bars, using VStep.
            Dim xb_int = -50 - Me.VStep / 2 / nbarsw + Me.VStep * i / nbarsw + REBARSDISTLEFT + (thk - 2 * REBARSDISTLEFT)
            Dim yb_int = 50 - (thk - 2 * REBARSDISTLEFT)
            Dim xe_int = -50 - Me.VStep / 2 / nbarsw + Me.VStep * i / nbarsw + REBARSDISTLEFT + (thk - 2 * REBARSDISTLEFT)
            Dim ye_int = 65 - REBARSDISTLEFT - (thk - 2 * REBARSDISTLEFT)
            gr.DrawLine(Pens.Black, xb_int, yb_int, xe_int, ye_int)
        Next i

        gr.DrawLine(PenGray, -55 + thk, 50 - thk, 55 + thk, 50 - thk)
        gr.DrawLine(PenGray, -50 + thk, 55 - thk, -50 + thk, -55 - thk)
        ' The faces are painted after the back-layer bars and before the front bars, and that
        ' order sets which lines stay visible.
        gr.FillRectangle(Brushes.DarkGray, -50, -50, 100, 100)
        gr.FillPolygon(Brushes.Gray, pointsEx)
        gr.FillPolygon(Brushes.LightGray, pointsIx)
        gr.DrawLine(PenGray, -55, -50, 55, -50)
        gr.DrawLine(PenGray, -55, 50, 55, 50)
        gr.DrawLine(PenGray, -50, 55, -50, -55)
        gr.DrawLine(PenGray, 50, 55, 50, -55)

        gr.DrawLine(PenGray, -50, -50, -50 + thk, -50 - thk)
        gr.DrawLine(PenGray, -55 + thk, -50 - thk, 55 + thk, -50 - thk)
        gr.DrawLine(PenGray, 50, -50, 50 + thk, -50 - thk)

        gr.DrawLine(PenGray, 50 + thk, 55 - thk, 50 + thk, -55 - thk)
        gr.DrawLine(PenGray, 50, 50, 50 + thk, 50 - thk)
        'disegno i passi
        Call DimensionLineH.Draw(gr, PenWhite, 0, 0)
        Call DimensionLineV.Draw(gr, PenWhite, 0, 0)
        gr.DrawString("100 cm", myfont, Brushes.Black, 0, 85, BaseMain.sfCenterDown)
        ' Rotates only to write the vertical label, then rotates back so the bars that follow use
        ' the unrotated frame.
        gr.RotateTransform(-90!)
        gr.DrawString("100 cm", myfont, Brushes.Black, 0, -80, BaseMain.sfCenterDown)
        gr.RotateTransform(90!)

        'ferri orizzontali interni
        For i As Integer = 1 To Int(nbarsh * 100 / HStep)
            ' Front horizontal stubs on both sides of the face, plus back-layer stubs beside the
            ' right face, with the same y spacing as the first loop.
            Dim xb_int = 50 + REBARSDISTLEFT
            Dim yb_int = -50 - Me.HStep / 2 / nbarsh + Me.HStep * i / nbarsh - REBARSDISTLEFT
            Dim xe_int = 65 + REBARSDISTLEFT
            Dim ye_int = -50 - Me.HStep / 2 / nbarsh + Me.HStep * i / nbarsh - REBARSDISTLEFT
            gr.DrawLine(Pens.Black, xb_int, yb_int, xe_int, ye_int)
            Dim xb_int_1 = -65 + REBARSDISTLEFT
            Dim yb_int_1 = -50 - Me.HStep / 2 / nbarsh + Me.HStep * i / nbarsh - REBARSDISTLEFT
            Dim xe_int_1 As Single = -50
            Dim ye_int_1 = -50 - Me.HStep / 2 / nbarsh + Me.HStep * i / nbarsh - REBARSDISTLEFT
            gr.DrawLine(Pens.Black, xb_int_1, yb_int_1, xe_int_1, ye_int_1)

            Dim xb_ex = 50 + REBARSDISTLEFT + (thk - 2 * REBARSDISTLEFT)
            Dim yb_ex = -50 - Me.HStep / 2 / nbarsh + Me.HStep * i / nbarsh - REBARSDISTLEFT - (thk - 2 * REBARSDISTLEFT)
            Dim xe_ex = 65 + REBARSDISTLEFT + (thk - 2 * REBARSDISTLEFT)
            Dim ye_ex = -50 - Me.HStep / 2 / nbarsh + Me.HStep * i / nbarsh - REBARSDISTLEFT - (thk - 2 * REBARSDISTLEFT)
            gr.DrawLine(Pens.Black, xb_ex, yb_ex, xe_ex, ye_ex)
        Next i

        'ferri verticali interni
        For i As Integer = 1 To Int(nbarsw * 100 / VStep)

            ' Front vertical stubs above and below the face, plus back-layer stubs above the top
            ' face.
            Dim xb_int = -50 - Me.VStep / 2 / nbarsw + Me.VStep * i / nbarsw + REBARSDISTLEFT
            Dim yb_int = -65 - REBARSDISTLEFT
            Dim xe_int = -50 - Me.VStep / 2 / nbarsw + Me.VStep * i / nbarsw + REBARSDISTLEFT
            Dim ye_int = -50 - REBARSDISTLEFT
            gr.DrawLine(Pens.Black, xb_int, yb_int, xe_int, ye_int)

            Dim xb_int_1 = -50 - Me.VStep / 2 / nbarsw + Me.VStep * i / nbarsw + REBARSDISTLEFT
            Dim yb_int_1 As Single = 50
            Dim xe_int_1 = -50 - Me.VStep / 2 / nbarsw + Me.VStep * i / nbarsw + REBARSDISTLEFT
            Dim ye_int_1 = 65 - REBARSDISTLEFT
            gr.DrawLine(Pens.Black, xb_int_1, yb_int_1, xe_int_1, ye_int_1)

            Dim xb_ex = -50 - Me.VStep / 2 / nbarsw + Me.VStep * i / nbarsw + REBARSDISTLEFT + (thk - 2 * REBARSDISTLEFT)
            Dim yb_ex = -65 - REBARSDISTLEFT - (thk - 2 * REBARSDISTLEFT)
            Dim xe_ex = -50 - Me.VStep / 2 / nbarsw + Me.VStep * i / nbarsw + REBARSDISTLEFT + (thk - 2 * REBARSDISTLEFT)
            Dim ye_ex = -50 - REBARSDISTLEFT - (thk - 2 * REBARSDISTLEFT)
            gr.DrawLine(Pens.Black, xb_ex, yb_ex, xe_ex, ye_ex)

        Next i

        ' Only the pens and font created here are disposed; the stock Pens and Brushes are shared
        ' objects and are left alone.
        PenGray.Dispose()
        PenWhite.Dispose()
        myfont.Dispose()
    End Sub
#End Region

End Class
#End Region

#Region "Template muro in muratura o calcestruzzo semplice"
''' <summary>
''' Wall template described by its thickness alone. It is the base that RCWallTemplate extends.
''' </summary>
Public Class WallTemplate
    Inherits PastableFormat
    Private Const BFILE_THICKNESS As Byte = 10

#Region " Membri dell'oggetto "
    Public Thickness As Single
#End Region

#Region " Costruttori della classe "
    Public Sub New(ByVal name_ As String, ByVal m As Model, Optional ByVal txt1 As String = "", Optional ByVal txt2 As String = "")
        ' The base constructor takes only the model; name and both texts are set afterwards.
        MyBase.New(m)
        Me.Name = name_
        Me.Text1 = txt1
        Me.Text2 = txt2
    End Sub
#End Region

#Region "novità in comune"
    ''' <summary>
    ''' Writes the base record, then the thickness, with no bracket close; a derived class adds its
    ''' own fields and closes the record.
    ''' </summary>
    Public Overrides Sub Serialize(ByVal nfile As IO.FileStream)
        MyBase.Serialize(nfile)
        FileUtilities.BinaryWrite(nfile, BFILE_THICKNESS, Me.Thickness)
    End Sub
    Public Overloads Overrides Function inSerialize(ByVal nfile As IO.FileStream) As Byte
        ' Loops over thickness codes (a repeated one keeps the last value) and returns the first
        ' other code, so the caller's loop carries on from that code.
        Dim code As Byte = MyBase.inSerialize(nfile)
        While True
            Select Case code
                Case BFILE_THICKNESS
                    Me.Thickness = BinRead.GetSingle(nfile)
                Case Else
                    Return code
            End Select
            code = BinRead.GetCode(nfile)
        End While
    End Function

#End Region

End Class
#End Region
