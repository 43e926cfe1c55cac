' Stores custom longitudinal rebar runs along a frame and draws them. Each item holds a segment
' from SegmentStart to SegmentEnd and an index into the section's rebar sets. It also holds a
' rebar string parsed into Number/Diameter groups and optional end anchors taken from the
' section's line set. Sett is where the string is parsed and totals and anchors are derived; the
' constructors and inSerialize all end in it. DrawOnFrame draws one line per bar at heights from
' the section's line set, while DrawExploded stacks the item inside a LongitudinalPositionRegion
' band. The collection's GetMinAbscissa walks all endpoints in ascending order across calls, and
' Reset starts a new walk.
Imports lang3dm.Language
Imports BaseLyr.FileUtilities
Imports BaseLyr.BinRead
Imports ThemeManagementUI.ShowMessage

Public Class LongitudinalCustomReinforcement
    ''' <summary>
    ''' Tag bytes naming each field in the binary stream; Serialize writes them and inSerialize
    ''' dispatches on them, so changing a value stops existing files from reading back.
    ''' </summary>
    Const BFILE_SEGMENTSTART As Byte = 1
    Const BFILE_SEGMENTEND As Byte = 2
    Const BFILE_REBARPOSITION As Byte = 3
    Const BFILE_REBARSTRING As Byte = 4
    Const BFILE_SECTION As Byte = 5

    Public model As Model
    Public Section As Section
    Public SegmentStart As Single
    Public SegmentEnd As Single
    Public StartMarked As Boolean
    Public EndMarked As Boolean
    ''' <summary>
    ''' Set by DrawExploded in pixels, as the normalized y times the picture height.
    ''' </summary>
    Public yExploded As Single
    Public RebarPosition As Integer
    Public RebarString As String
    Public nGroups As Integer
    Public GrandTotal As Integer
    ''' <summary>
    ''' Arrays of 21 entries (0 to 20) filled by ProcessRebarString; only the first nGroups entries
    ''' are meaningful.
    ''' </summary>
    Public Number(20) As Integer
    Public Diameter(20) As Integer
    Public Highlighted As Boolean
    ''' <summary>
    ''' Either anchor may stay Nothing, and DrawAnchor then draws nothing for that end.
    ''' </summary>
    Public AnchorStart, AnchorEnd As Anchor


    Sub New(ByVal m As Model, ByVal sec As Section, ByVal str As String, ByVal start_ As Single, ByVal end_ As Single, ByVal pos As Integer)
        model = m
        Me.Sett(sec, str, start_, end_, pos)
    End Sub
    ''' <summary>
    ''' Default item: no section, segment 0 to 100 and nGroups 0, so Serialize writes only the
    ''' brackets and GrandTotal 0 makes both draw methods exit at once.
    ''' </summary>
    Sub New(ByVal m As Model)
        model = m
        Section = Nothing
        SegmentStart = 0
        SegmentEnd = 100
        RebarString = ""
        RebarPosition = 0
        Highlighted = False
        nGroups = 0
    End Sub
    ''' <summary>
    ''' Re-runs Sett on the source's values, so Number and Diameter are parsed again into this
    ''' instance's arrays and the anchors are rebuilt from the section.
    ''' </summary>
    Sub New(ByVal source As LongitudinalCustomReinforcement)
        Me.model = source.model
        Me.Sett(source.Section, source.RebarString, source.SegmentStart, source.SegmentEnd, source.RebarPosition)
    End Sub
    Sub Sett(ByVal sec As Section, ByVal str As String, ByVal start_ As Single, ByVal end_ As Single, ByVal pos As Integer)
        Section = sec
        SegmentStart = start_
        SegmentEnd = end_
        RebarString = str
        RebarPosition = pos
        Highlighted = False

        ' On success GrandTotal is the sum of the group counts; for example, groups with Number 3
        ' and 2 give GrandTotal 5, and drawing then places 5 bars.
        If BaseLyr.UtilBase.ProcessRebarString(str, nGroups, Number, Diameter) Then
            GrandTotal = 0
            For i As Integer = 0 To nGroups - 1
                Me.GrandTotal += Number(i)
            Next
        Else
            ' Fallback when parsing fails: one bar with diameter 20. nGroups is then above 0, so
            ' Serialize still writes the fields.
            nGroups = 1
            GrandTotal = 1
            Number(0) = 1
            Diameter(0) = 20
        End If
        ' Anchors are only assigned for a composite section whose set at pos exists and is
        ' a line. Otherwise any anchors from an earlier Sett are kept.
        If Section Is Nothing Then
        Else
            If Section.Composite Then
                If Section.RebarSets.Count > pos Then
                    Select Case Section.RebarSets.SectionShapeRebarSetCollection(pos).GetSetType
                        Case SectionShapeRebarSet.SetTypeEnum.Line
                            ' Each end gets its own new Anchor built from the same line anchor, so
                            ' the two ends start identical.
                            AnchorStart = New Anchor(CType(Section.RebarSets.SectionShapeRebarSetCollection(pos), SectionShapeRebarLine).Anchor)
                            AnchorEnd = New Anchor(CType(Section.RebarSets.SectionShapeRebarSetCollection(pos), SectionShapeRebarLine).Anchor)
                    End Select
                End If
            End If
        End If

    End Sub
    ''' <summary>
    ''' The set at RebarPosition must be a SectionShapeRebarLine or the CType casts throw. The
    ''' Section parameter, not the field, supplies the geometry. For each of GrandTotal bars,
    ''' GetRebarPosition(j, GrandTotal) gives the height, and a line plus both anchors are drawn
    ''' from SegmentStart to SegmentEnd.
    ''' </summary>
    Sub DrawOnFrame(ByVal e As Graphics, ByVal frm As frmEditFrame, ByVal pen As Pen, ByVal penHighlighted As Pen, ByVal Section As Section)
        Dim y0 As Single
        Dim y1 As Single
        Dim y As Single
        Dim yOffset As Single
        Dim LocalSectionPen As Pen
        If GrandTotal = 0 Then Exit Sub
        y0 = CType(Section.RebarSets.SectionShapeRebarSetCollection(Me.RebarPosition), SectionShapeRebarLine).y0
        y1 = CType(Section.RebarSets.SectionShapeRebarSetCollection(Me.RebarPosition), SectionShapeRebarLine).y1
        ' Shifts heights so the section's lowest point maps to 0; for example, GetMinY -30 gives
        ' offset 30, so a bar at y -25 is drawn at 5.
        yOffset = -Section.GetMinY()
        If Highlighted Then LocalSectionPen = penHighlighted Else LocalSectionPen = pen
        For j As Integer = 0 To GrandTotal - 1
            y = CType(Section.RebarSets.SectionShapeRebarSetCollection(Me.RebarPosition), SectionShapeRebarLine).GetRebarPosition(j, GrandTotal).y
            e.DrawLine(LocalSectionPen, frm.transformX(Me.SegmentStart), frm.transformY(yOffset + y), frm.transformX(Me.SegmentEnd), frm.transformY(yOffset + y))
            DrawAnchor(Me.AnchorStart, e, frm, frm.transformX(Me.SegmentStart), frm.transformY(yOffset + y), LocalSectionPen, False, True)
            DrawAnchor(Me.AnchorEnd, e, frm, frm.transformX(Me.SegmentEnd), frm.transformY(yOffset + y), LocalSectionPen, False, False)
        Next
    End Sub
    ''' <summary>
    ''' Places this item in one of five slots inside the region band. Example: reg.y0 0.2, y1 0.7
    ''' and yFactor 1 give frameOffset 0.05 and deltaY (0.5-0.1)/5 = 0.08. Counter 2 then gives y
    ''' 0.41 for a Down anchor, counted from y0, or 0.49 otherwise, counted from y1. Counters 0 to 4
    ''' stay inside the band; larger ones fall outside it.
    ''' </summary>
    Public Sub DrawExploded(ByVal e As Graphics, ByVal frm As frmEditFrame, ByVal pen As Pen, ByVal penHighlight As Pen, ByVal penHighlight2 As Pen, ByVal Section As Section, ByVal reg As LongitudinalPositionRegion, ByVal yFactor As Single, ByVal counter As Integer, ByVal anchor As SectionShapeRebarLine.AnchorType)
        Dim y As Single
        Dim y0 As Single
        Dim y1 As Single
        Dim m As System.Drawing.Drawing2D.Matrix
        If GrandTotal = 0 Then Exit Sub

        y0 = reg.y0 * yFactor
        y1 = reg.y1 * yFactor
        Dim npos As Integer = 5
        Dim frameOffset As Single = (y1 - y0) / 10
        Dim deltaY As Single = (y1 - y0 - 2 * frameOffset) / npos

        If anchor = SectionShapeRebarLine.AnchorType.Down Then
            y = y0 + frameOffset + counter * deltaY
        Else
            y = y1 - frameOffset - counter * deltaY
        End If
        Me.yExploded = y * frm.PictureBox1.ClientSize.Height
        Dim brushHeight As Single = deltaY / 2
        Dim pictureHeight As Single = frm.PictureBox1.ClientSize.Height
        Dim localHeight As Single

        Dim clr As Pen
        ' A highlighted item is drawn twice: first with penHighlight as an underlay, then with
        ' penHighlight2 on top.
        If Highlighted Then
            If Not penHighlight Is Nothing Then
                e.DrawLine(penHighlight, frm.transformX(Me.SegmentStart), y, frm.transformX(Me.SegmentEnd), y)
                clr = penHighlight2
            Else
                Exit Sub 'when moving, don't implement highlight on the other sections
            End If
        Else
            clr = pen
        End If

        e.DrawLine(clr, frm.transformX(Me.SegmentStart), y, frm.transformX(Me.SegmentEnd), y)
        Me.DrawAnchor(AnchorStart, e, frm, frm.transformX(Me.SegmentStart), y, clr, False, True)
        Me.DrawAnchor(AnchorEnd, e, frm, frm.transformX(Me.SegmentEnd), y, clr, False, False)

        m = e.Transform
        e.TranslateTransform(CSng(0.5 * (frm.transformX(Me.SegmentStart) + frm.transformX(Me.SegmentEnd))), y)
        e.ScaleTransform(CSng(1 / frm.PictureBox1.ClientSize.Width), CSng(1 / frm.PictureBox1.ClientSize.Height))
        ' The length label starts rebarWidth to the right of the centre, beside the rebar string.
        Dim rebarWidth As Single = e.MeasureString(Me.RebarString, frm.GreekFont, 1000).Width
        If Me.Highlighted Then
            e.DrawString(Me.RebarString, frm.Font, Brushes.Red, 0, 0, BaseLyr.BaseMain.sfCenterDown)
            ' The label is the whole part of the absolute length; for example, start 12.5 and end
            ' 340.8 give 328.3, shown as "L=328". Trim removes the leading space that Str puts
            ' before a positive number.
            e.DrawString("L=" & Trim(Str(Int(Math.Abs(Me.SegmentEnd - Me.SegmentStart)))), frm.Font, Brushes.Red, rebarWidth, 0, BaseLyr.BaseMain.sfLeftDown)
        Else
            e.DrawString(Me.RebarString, frm.Font, Brushes.Black, 0, 0, BaseLyr.BaseMain.sfCenterDown)
            e.DrawString("L=" & Trim(Str(Int(Math.Abs(Me.SegmentEnd - Me.SegmentStart)))), frm.Font, Brushes.Gray, rebarWidth, 0, BaseLyr.BaseMain.sfLeftDown)
        End If
        e.Transform = m

    End Sub



    ''' <summary>
    ''' Draws one end hook at (x, y) in normalized drawing units. Up and Down draw a vertical stroke
    ''' of length Dimension2, toward negative or positive y. Straight uses Dimension1, and its sign
    ''' depends on FirstEnd: negative at the first end, positive at the other. Nothing is drawn for
    ''' a Nothing anchor or any other style.
    ''' </summary>
    Sub DrawAnchor(ByVal Anchor As Anchor, ByVal e As Graphics, ByVal frm As frmEditFrame, ByVal x As Single, ByVal y As Single, ByVal p As Pen, ByVal ShowDimension As Boolean, ByVal FirstEnd As Boolean)
        Dim swidth As Single
        Dim pos As Single
        Dim m As System.Drawing.Drawing2D.Matrix
        If Anchor Is Nothing Then Exit Sub

        Select Case Anchor.Style
            Case SectionShapeRebarLine.AnchorType.Up
                ' Converts the model length to normalized units through transformY, then to pixels
                ' by the client height. For example, if 0 maps to 0.8 and 40 to 0.7, swidth is
                ' 0.1, which gives 50 px on a 500 px picture.
                swidth = Math.Abs(frm.transformY(Anchor.Dimension2) - frm.transformY(0S))
                pos = swidth * frm.PictureBox1.ClientSize.Height
                m = e.Transform
                e.TranslateTransform(x, y)
                e.ScaleTransform(CSng(1 / frm.PictureBox1.ClientSize.Width), CSng(1 / frm.PictureBox1.ClientSize.Height))
                e.DrawLine(p, 0S, 0S, 0S, -pos)
                If ShowDimension Then
                    e.DrawString(Trim(Str(Int(Math.Abs(Anchor.Dimension2)))), frm.Font, Brushes.Gray, 0S, -pos / 2S, BaseLyr.BaseMain.sfRightCenter)
                End If
                e.Transform = m
            Case SectionShapeRebarLine.AnchorType.Down
                swidth = Math.Abs(frm.transformY(Anchor.Dimension2) - frm.transformY(0S))
                pos = swidth * frm.PictureBox1.ClientSize.Height
                m = e.Transform
                e.TranslateTransform(x, y)
                e.ScaleTransform(CSng(1 / frm.PictureBox1.ClientSize.Width), CSng(1 / frm.PictureBox1.ClientSize.Height))
                e.DrawLine(p, 0S, 0S, 0S, pos)
                If ShowDimension Then
                    e.DrawString(Trim(Str(Int(Math.Abs(Anchor.Dimension2)))), frm.Font, Brushes.Gray, 0S, pos / 2S, BaseLyr.BaseMain.sfRightCenter)
                End If
                e.Transform = m
            Case SectionShapeRebarLine.AnchorType.Straight

                swidth = Math.Abs(frm.transformY(Anchor.Dimension1) - frm.transformY(0S))
                pos = swidth * frm.PictureBox1.ClientSize.Height
                m = e.Transform
                e.TranslateTransform(x, y)
                e.ScaleTransform(CSng(1 / frm.PictureBox1.ClientSize.Width), CSng(1 / frm.PictureBox1.ClientSize.Height))
                If FirstEnd Then
                    e.DrawLine(p, 0S, 0S, 0S, -pos)
                    If ShowDimension Then
                        e.DrawString(Trim(Str(Int(Math.Abs(Anchor.Dimension1)))), frm.Font, Brushes.Gray, -pos / 2S, 0, BaseLyr.BaseMain.sfCenterDown)
                    End If
                Else
                    e.DrawLine(p, 0S, 0S, 0S, pos)
                    If ShowDimension Then
                        e.DrawString(Trim(Str(Int(Math.Abs(Anchor.Dimension1)))), frm.Font, Brushes.Gray, pos / 2S, 0, BaseLyr.BaseMain.sfCenterDown)
                    End If
                End If
                e.Transform = m
        End Select

    End Sub
    ''' <summary>
    ''' The bracket is always opened and closed. The fields are written only when nGroups is above
    ''' 0, so a default item writes an empty bracket. The section is stored as its Index and only
    ''' when one is set.
    ''' </summary>
    Sub Serialize(ByVal nfile As IO.FileStream)
        BDataFileBracketAdd(nfile)
        If Me.nGroups > 0 Then
            BinaryWrite(nfile, BFILE_SEGMENTSTART, Me.SegmentStart)
            BinaryWrite(nfile, BFILE_SEGMENTEND, Me.SegmentEnd)
            BinaryWrite(nfile, BFILE_REBARPOSITION, Me.RebarPosition)
            BinaryWrite(nfile, BFILE_REBARSTRING, Me.RebarString)
            If Not Me.Section Is Nothing Then BinaryWrite(nfile, BFILE_SECTION, Me.Section.Index)
        End If
        BDataFileBracketClose(nfile)
    End Sub
    ''' <summary>
    ''' Reads tagged fields in any order until the close-bracket code. A missing tag leaves its
    ''' local at 0 or Nothing, and an unknown tag raises error 200. Sett runs only after every field
    ''' is read, so groups and anchors come from the final values.
    ''' </summary>
    Sub inSerialize(ByVal nfile As IO.FileStream)
        Dim start_ As Single
        Dim endl As Single
        Dim pos As Integer
        Dim s As String
        Dim sec As Section = Nothing
        BFileCheckAdd(nfile)

Start: Select Case BaseLyr.BinRead.GetCode(nfile)
            Case BaseLyr.FileUtilities.BDATAFILE_BRACKET_CLOSE
                GoTo EndReading
            Case BFILE_SEGMENTSTART
                start_ = BaseLyr.BinRead.GetSingle(nfile)
            Case BFILE_SEGMENTEND
                endl = BaseLyr.BinRead.GetSingle(nfile)
            Case BFILE_REBARPOSITION
                pos = BaseLyr.BinRead.GetInteger(nfile)
            Case BFILE_REBARSTRING
                s = BaseLyr.BinRead.GetString(nfile)
            Case BFILE_SECTION
                ' The section is looked up by its stored index in the model's frame sections; both
                ' branches then resume reading at Start.
                sec = DirectCast(Me.model.Elements.FrameSections.PastableFormatCollection(BaseLyr.BinRead.GetInteger(nfile)), Section)
                If sec Is Nothing Then
                Else
                    GoTo Start
                End If
            Case Else
                Error 200
        End Select
        GoTo Start

' One further code is read after the close bracket before the item is rebuilt.
EndReading: BaseLyr.BinRead.GetCode(nfile)

        Me.Sett(sec, s, start_, endl, pos)

    End Sub
    ''' <summary>
    ''' Both ends are inclusive, so x equal to SegmentStart or SegmentEnd returns True; if
    ''' SegmentStart is greater than SegmentEnd, every x returns False.
    ''' </summary>
    Public Function ContainsAbscissa(ByVal x As Single) As Boolean
        If Me.SegmentStart <= x And Me.SegmentEnd >= x Then
            Return True
        Else
            Return False
        End If

    End Function

End Class

''' <summary>
''' Typed list of LongitudinalCustomReinforcement items over CollectionBase, with an ordered
''' endpoint walk used together with StartMarked and EndMarked.
''' </summary>
Public Class LongitudinalCustomReinforcementCollection
    Inherits CollectionBase

    Sub Add(ByVal LongitudinalCustomReinforcement As LongitudinalCustomReinforcement)
        List.Add(LongitudinalCustomReinforcement)
    End Sub
    ''' <summary>
    ''' An out-of-range index shows a localized message box instead of throwing, and the list is
    ''' left unchanged.
    ''' </summary>
    Sub Remove(ByVal index As Integer)
        ' Check to see if there is a LongitudinalCustomReinforcement at the supplied index.
        If index > Count - 1 Or index < 0 Then
            ThemeManagementUI.ShowMessage.MessageBox(lang3dm.Language.GetFromDictionary("LongitudinalCustomReinforcementCollection", "LongitudinalCustomReinforcementCollection_Msg001"), "3DMacro", System.Windows.Forms.MessageBoxButtons.OK)
        Else
            List.RemoveAt(index)
        End If
    End Sub
    ''' <summary>
    ''' The getter returns Nothing for an index past the end, but a negative index still reaches
    ''' List.Item and throws; the setter does no range check.
    ''' </summary>
    Default Public Property LongitudinalCustomReinforcementCollection(ByVal index As Integer) As LongitudinalCustomReinforcement
        Get
            If index > List.Count - 1 Then
                Return Nothing
            Else
                Return List.Item(index)
            End If
        End Get
        Set(ByVal Value As LongitudinalCustomReinforcement)

            List.Item(index) = Value
        End Set
    End Property
    ''' <summary>
    ''' Appends a copy of each source item built with the copy constructor; items already in this
    ''' collection are kept.
    ''' </summary>
    Public Sub CopyFrom(ByVal source As LongitudinalCustomReinforcementCollection)
        Dim sourceItem As LongitudinalCustomReinforcement
        For Each sourceItem In source
            List.Add(New LongitudinalCustomReinforcement(sourceItem))
        Next
    End Sub
    ''' <summary>
    ''' Each call returns the smallest endpoint not yet marked and marks it. An item's end is
    ''' considered only after its start is marked, and on a tie the earlier item wins. For example,
    ''' items [10,50] and [20,30] return 10, 20, 30 and 50 over four calls. A fifth call finds
    ''' nothing and raises error 200, so call Reset before a new walk.
    ''' </summary>
    Function GetMinAbscissa() As Single
        Dim minAbscissa As Single
        Dim init As Boolean = True
        Dim p As LongitudinalCustomReinforcement
        Dim pMin As LongitudinalCustomReinforcement
        Dim MinisStart As Boolean
        For i As Integer = 0 To List.Count - 1
            p = CType(List.Item(i), LongitudinalCustomReinforcement)

            If Not p.StartMarked Then
                If init Then
                    minAbscissa = p.SegmentStart
                    pMin = p
                    MinisStart = True
                    init = False
                Else
                    If p.SegmentStart < minAbscissa Then
                        minAbscissa = p.SegmentStart
                        pMin = p
                        MinisStart = True
                    End If
                End If
            ElseIf Not p.EndMarked Then
                If init Then
                    minAbscissa = p.SegmentEnd
                    pMin = p
                    MinisStart = False
                    init = False
                Else
                    If p.SegmentEnd < minAbscissa Then
                        minAbscissa = p.SegmentEnd
                        pMin = p
                        MinisStart = False
                    End If
                End If
            End If
        Next
        ' An empty list, or one whose endpoints are all marked, raises error 200.
        If pMin Is Nothing Then Error 200
        If MinisStart Then pMin.StartMarked = True Else pMin.EndMarked = True
        Return minAbscissa

    End Function
    ''' <summary>
    ''' Clears both marks on every item so that GetMinAbscissa starts again from the lowest
    ''' endpoint.
    ''' </summary>
    Function Reset()
        For Each p As LongitudinalCustomReinforcement In List
            p.StartMarked = False
            p.EndMarked = False
        Next
    End Function


End Class
