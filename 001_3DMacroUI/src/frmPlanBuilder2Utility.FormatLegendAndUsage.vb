' Fills the form's Legend with one subtitled section per element family (floors, masonry walls, RC
' walls, frames, columns, foundations), each listing the colour and name of the formats visible
' under the current filter. The filter is shared form state. PreFilterContext picks either a level
' view, matched against _level.Level, or a wall view, limited to WallSelected. Each section is
' gated by a Some…Used predicate, so a family with nothing in view gets no subtitle. The
' predicates and the section loops walk the same _frm.model walls, traces and regions.
Imports System.Windows.Forms
Imports BaseLyr.BaseMain
Imports _3DMCore
Imports BaseLyr
Imports lang3dm

Partial Public Class frmPlanBuilder2Utility

    ''' <summary>
    ''' Sections are appended in a fixed order, floors first and foundations last, and the legend
    ''' reads in that order. A format reaches AddIfNotPresent once for each trace, region, body or
    ''' frame that uses it. For example, a masonry template on three traces of the level is offered
    ''' three times. Level context needs _level to be set; wall context reads WallSelected.
    ''' </summary>
    Public Sub UpdateFormatLegend()


        ' Floors are listed only in level context, so the wall view has no floor section.
        ' SomeFloorUsed scans every wall, while the loop below reads only the compound bodies of
        ' WallCollection(0). Each simple body format goes in as an ImageItem rather than a
        ' texture.
        If SomeFloorUsed() AndAlso PreFilterContext = PreFilterContextEnum.Level Then
            Legend.AddSubTitle(Language.GetFromDictionary("TDBPlan", "TDBPlan_Msg120"))
            For Each w As CompoundBody In _frm.model.Elements.Walls.WallCollection(0).Elements.CBodies
                If w.FloorLevel.Level = _level.Level Then
                    For Each sb As SimpleBody In w.Elements
                        Legend.AddIfNotPresent(sb.Format.MyColor, sb.Format.Name, VLegendBaseItem.FormatTypeEnum.ImageItem)
                    Next
                End If
            Next
        End If

        If SomeMasonryUsed() Then
            Legend.AddSubTitle(Language.GetFromDictionary("TDBPlan", "TDBPlan_Msg121"))

            ' In level context, walls with Id 0 are skipped, and a trace counts when its UpLevel
            ' matches the current level and its own format is a MasonryWallTemplate. All of that
            ' trace's regions that have a format are then listed too, whatever their format type.
            If PreFilterContext = PreFilterContextEnum.Level Then
                For Each w As Wall In _frm.model.Elements.Walls
                    If w.Id <> 0 Then
                        For Each tr As Trace In w.Traces
                            If tr.UpLevel.Level = _level.Level Then
                                If TypeOf tr.Format Is MasonryWallTemplate Then
                                    Legend.AddIfNotPresent(tr.Format.MyColor, tr.Format.Name, VLegendBaseItem.FormatTypeEnum.TextureItem)
                                    For Each r As TDBWallRegion In tr.Regions
                                        If r.Format IsNot Nothing Then

                                            Legend.AddIfNotPresent(r.Format.MyColor, r.Format.Name, VLegendBaseItem.FormatTypeEnum.TextureItem)
                                        End If
                                    Next
                                End If
                            End If
                        Next
                    End If
                Next
            ElseIf PreFilterContext = PreFilterContextEnum.Wall AndAlso WallSelected IsNot Nothing Then
                ' Wall context has no level test, so traces on every level of the selected wall
                ' contribute.
                For Each tr As Trace In WallSelected.Traces
                    If TypeOf tr.Format Is MasonryWallTemplate Then
                        Legend.AddIfNotPresent(tr.Format.MyColor, tr.Format.Name, VLegendBaseItem.FormatTypeEnum.TextureItem)
                        For Each r As TDBWallRegion In tr.Regions
                            If r.Format IsNot Nothing Then

                                Legend.AddIfNotPresent(r.Format.MyColor, r.Format.Name, VLegendBaseItem.FormatTypeEnum.TextureItem)
                            End If
                        Next
                    End If
                Next
            End If

        End If

        If SomeRCWallUsed() Then
            Legend.AddSubTitle(Language.GetFromDictionary("TDBPlan", "TDBPlan_Msg122"))

            ' This is the same walk as the masonry section, keyed on RCWallTemplate. Regions are
            ' listed under the section chosen by their trace's format, not by their own.
            If PreFilterContext = PreFilterContextEnum.Level Then
                For Each w As Wall In _frm.model.Elements.Walls
                    If w.Id <> 0 Then
                        For Each tr As Trace In w.Traces
                            If tr.UpLevel.Level = _level.Level Then
                                If TypeOf tr.Format Is RCWallTemplate Then
                                    Legend.AddIfNotPresent(tr.Format.MyColor, tr.Format.Name, VLegendBaseItem.FormatTypeEnum.TextureItem)
                                    For Each r As TDBWallRegion In tr.Regions
                                        If r.Format IsNot Nothing Then

                                            Legend.AddIfNotPresent(r.Format.MyColor, r.Format.Name, VLegendBaseItem.FormatTypeEnum.TextureItem)
                                        End If
                                    Next
                                End If
                            End If
                        Next
                    End If
                Next
            ElseIf PreFilterContext = PreFilterContextEnum.Wall AndAlso WallSelected IsNot Nothing Then
                For Each tr As Trace In WallSelected.Traces
                    If TypeOf tr.Format Is RCWallTemplate Then
                        Legend.AddIfNotPresent(tr.Format.MyColor, tr.Format.Name, VLegendBaseItem.FormatTypeEnum.TextureItem)
                        For Each r As TDBWallRegion In tr.Regions
                            If r.Format IsNot Nothing Then

                                Legend.AddIfNotPresent(r.Format.MyColor, r.Format.Name, VLegendBaseItem.FormatTypeEnum.TextureItem)
                            End If
                        Next
                    End If
                Next
            End If


        End If


        ' Frames and columns share one GFrames list, read from the first trace of the first wall,
        ' and are split by the Column flag. Each section also needs its model switch, ShowTravi
        ' here and ShowPilastri below. With the switch off, the section is left out even when
        ' frames exist.
        If SomeFrameUsed() AndAlso _frm.model.ShowTravi Then
            Legend.AddSubTitle(Language.GetFromDictionary("TDBPlan", "TDBPlan_Msg123"))
            For Each f As TDBGeometryFrame In _frm.model.Elements.Walls.WallCollection(0).Traces.TraceCollection(0).GFrames
                If PreFilterContext = PreFilterContextEnum.Level Then
                    If f.Column = False AndAlso f.Level = _level.Level Then
                        Legend.AddIfNotPresent(f.Format.MyColor, f.Format.Name, VLegendBaseItem.FormatTypeEnum.TextureItem)
                    End If
                ElseIf PreFilterContext = PreFilterContextEnum.Wall AndAlso f.Column = False Then
                    ' In wall context a frame is listed when IsToDraw is set or the selected wall
                    ' is in its AfferenceWalls; no level test applies. For example, a non-column
                    ' frame with IsToDraw False whose AfferenceWalls holds WallSelected is listed,
                    ' while one holding only other walls is not.
                    If f.IsToDraw OrElse f.AfferenceWalls.Contains(WallSelected) Then
                        Legend.AddIfNotPresent(f.Format.MyColor, f.Format.Name, VLegendBaseItem.FormatTypeEnum.TextureItem)
                    End If
                End If
            Next
        End If


        If SomeColumnUsed() AndAlso _frm.model.ShowPilastri Then
            Legend.AddSubTitle(Language.GetFromDictionary("TDBPlan", "TDBPlan_Msg124"))
            For Each f As TDBGeometryFrame In _frm.model.Elements.Walls.WallCollection(0).Traces.TraceCollection(0).GFrames
                If PreFilterContext = PreFilterContextEnum.Level Then
                    If f.Column AndAlso f.Level = _level.Level Then
                        Legend.AddIfNotPresent(f.Format.MyColor, f.Format.Name, VLegendBaseItem.FormatTypeEnum.TextureItem)
                    End If
                ElseIf PreFilterContext = PreFilterContextEnum.Wall AndAlso f.Column Then
                    If f.IsToDraw OrElse f.AfferenceWalls.Contains(WallSelected) Then
                        Legend.AddIfNotPresent(f.Format.MyColor, f.Format.Name, VLegendBaseItem.FormatTypeEnum.TextureItem)
                    End If
                End If
            Next
        End If


        If SomeFoundationUsed() Then
            Legend.AddSubTitle(Language.GetFromDictionary("TDBPlan", "TDBPlan_Msg125"))
            ' Foundation formats come from each trace's Foundation. In level context, walls with
            ' Id 0 are included and traces without an UpLevel are passed over.
            If PreFilterContext = PreFilterContextEnum.Level Then
                For Each w As Wall In _frm.model.Elements.Walls
                    For Each tr As Trace In w.Traces
                        If tr.UpLevel IsNot Nothing AndAlso tr.UpLevel.Level = _level.Level Then
                            If tr.Foundation IsNot Nothing Then
                                Legend.AddIfNotPresent(tr.Foundation.Format.MyColor, tr.Foundation.Format.Name, VLegendBaseItem.FormatTypeEnum.TextureItem)
                            End If
                        End If

                    Next
                Next
            ElseIf PreFilterContext = PreFilterContextEnum.Wall Then
                For Each tr As Trace In WallSelected.Traces
                    If tr.Foundation IsNot Nothing Then
                        Legend.AddIfNotPresent(tr.Foundation.Format.MyColor, tr.Foundation.Format.Name, VLegendBaseItem.FormatTypeEnum.TextureItem)
                    End If
                Next
            End If
            
          
        End If
        Return

    End Sub

    ''' <summary>
    ''' Builds the same sections by running over the model's template collections and keeping those
    ''' that a usage predicate reports for the current filter. Each is added through Legend.Add with
    ''' a hatch style. Floor, frame, column and foundation entries use BackwardDiagonal with the
    ''' flag after 1.0 set True; masonry and RC wall entries use ForwardDiagonal with it False.
    ''' </summary>
    Public Sub UpdateFormatLegend_old()

        If SomeFloorUsed() AndAlso PreFilterContext = PreFilterContextEnum.Level Then
            Legend.AddSubTitle(Language.GetFromDictionary("TDBPlan", "TDBPlan_Msg120"))
            For Each f As FloorTemplate In _frm.model.Elements.FloorTemplates
                If FloorTemplateUsed(f) Then
                     Legend.Add(f.MyColor, f.Name, Nothing, VLegendBaseItem.LegendItemType.TextureItem, Nothing, _
                               1.0, True, System.Drawing.Drawing2D.HatchStyle.BackwardDiagonal)
                End If
            Next
        End If

        If SomeMasonryUsed() Then
            Legend.AddSubTitle(Language.GetFromDictionary("TDBPlan", "TDBPlan_Msg121"))
            ' PanelTemplates is enumerated with a MasonryWallTemplate loop variable, so each
            ' element is cast to that type as it is read.
            For Each w As MasonryWallTemplate In _frm.model.Elements.PanelTemplates
                If WallTemplateUsed(w) Then

                    Legend.Add(w.MyColor, w.Name, Nothing, VLegendBaseItem.LegendItemType.TextureItem, Nothing, _
                               1.0, False, System.Drawing.Drawing2D.HatchStyle.ForwardDiagonal)

                End If
            Next
        End If

        If SomeRCWallUsed() Then
            Legend.AddSubTitle(Language.GetFromDictionary("TDBPlan", "TDBPlan_Msg122"))
            For Each w As RCWallTemplate In _frm.model.Elements.RCWallTemplates
                If WallTemplateUsed(w) Then

                    Legend.Add(w.MyColor, w.Name, Nothing, VLegendBaseItem.LegendItemType.TextureItem, Nothing, _
                               1.0, False, System.Drawing.Drawing2D.HatchStyle.ForwardDiagonal)

                End If
            Next
        End If

        If SomeFrameUsed() Then
            Legend.AddSubTitle(Language.GetFromDictionary("TDBPlan", "TDBPlan_Msg123"))
            ' The same FrameTemplates collection feeds both the frame and column sections. Which
            ' templates each section shows is left to FrameUsed and ColumnUsed.
            For Each f As FrameTemplate In _frm.model.Elements.FrameTemplates
                If FrameUsed(f) Then
                    Legend.Add(f.MyColor, f.Name, Nothing, VLegendBaseItem.LegendItemType.TextureItem, Nothing, _
                              1.0, True, System.Drawing.Drawing2D.HatchStyle.BackwardDiagonal)

                End If
            Next
        End If

        If SomeColumnUsed() Then
            Legend.AddSubTitle(Language.GetFromDictionary("TDBPlan", "TDBPlan_Msg124"))
            For Each c As FrameTemplate In _frm.model.Elements.FrameTemplates
                If ColumnUsed(c) Then
                    Legend.Add(c.MyColor, c.Name, Nothing, VLegendBaseItem.LegendItemType.TextureItem, Nothing, _
                              1.0, True, System.Drawing.Drawing2D.HatchStyle.BackwardDiagonal)

                End If
            Next
        End If

        If SomeFoundationUsed() Then
            Legend.AddSubTitle(Language.GetFromDictionary("TDBPlan", "TDBPlan_Msg125"))
            For Each fo As FoundationTemplate In _frm.model.Elements.FoundationTemplates
                If FoundationUsed(fo) Then

                    Legend.Add(fo.MyColor, fo.Name, Nothing, VLegendBaseItem.LegendItemType.TextureItem, Nothing, _
                               1.0, True, System.Drawing.Drawing2D.HatchStyle.BackwardDiagonal)
                End If
            Next
        End If

      
    End Sub

    ''' <summary>
    ''' Reports whether format f is in use under the current filter, comparing by reference (Is),
    ''' not by name or value. A trace matches if f is its own format, or otherwise if f is the
    ''' format of any of its regions, and the first hit returns. Example: in level context with
    ''' _level.Level 2, f set only on a region of a level-2 trace gives True on a wall with Id 1.
    ''' The same trace on a wall with Id 0 is skipped and gives False. With no matching context, or
    ''' wall context with no WallSelected, the result is False.
    ''' </summary>
    Public Function WallTemplateUsed(f As PastableFormat) As Boolean
        If PreFilterContext = PreFilterContextEnum.Level Then
            For Each w As Wall In _frm.model.Elements.Walls
                If w.Id <> 0 Then
                    For Each tr As Trace In w.Traces
                        If tr.UpLevel.Level = _level.Level Then
                            If tr.Format Is f Then
                                Return True
                            Else
                                For Each r As TDBWallRegion In tr.Regions
                                    If r.Format Is f Then
                                        Return True
                                    End If
                                Next
                            End If

                        End If


                    Next
                End If
            Next
        ElseIf PreFilterContext = PreFilterContextEnum.Wall AndAlso WallSelected IsNot Nothing Then
            ' Wall context ignores levels and walks every trace of the selected wall.
            For Each tr As Trace In WallSelected.Traces
                If tr.Format Is f Then
                    Return True
                Else
                    For Each r As TDBWallRegion In tr.Regions
                        If r.Format Is f Then
                            Return True
                        End If
                    Next
                End If
            Next
        End If
        Return False
    End Function

    ''' <summary>
    ''' True when a masonry trace is in view. In level context only the trace's own format type is
    ''' tested; walls with Id 0 are included and traces without an UpLevel are passed over. In wall
    ''' context a trace also counts when any of its region formats has FormatType Muratura, even if
    ''' the trace format is not a MasonryWallTemplate.
    ''' </summary>
    Public Function SomeMasonryUsed() As Boolean
        If PreFilterContext = PreFilterContextEnum.Level Then
            For Each w As Wall In _frm.model.Elements.Walls
                For Each tr As Trace In w.Traces
                    If tr.UpLevel IsNot Nothing AndAlso tr.UpLevel.Level = _level.Level Then
                        If TypeOf tr.Format Is MasonryWallTemplate Then
                            Return True
                        End If
                    End If
                Next
            Next
        ElseIf PreFilterContext = PreFilterContextEnum.Wall AndAlso WallSelected IsNot Nothing Then
            For Each tr As Trace In WallSelected.Traces
                If TypeOf tr.Format Is MasonryWallTemplate Then
                    Return True
                Else
                    For Each r As TDBWallRegion In tr.Regions
                        If r.Format IsNot Nothing AndAlso r.Format.FormatType = formatType.Muratura Then
                            Return True
                        End If
                    Next
                End If
            Next
        End If
       
        Return False
    End Function

    ''' <summary>
    ''' Mirrors SomeMasonryUsed for RC walls. The trace format must be an RCWallTemplate, and in
    ''' wall context a region whose FormatType is MuraturaCA also counts. Both predicates can be
    ''' True at once for a wall with mixed trace formats.
    ''' </summary>
    Public Function SomeRCWallUsed() As Boolean
        If PreFilterContext = PreFilterContextEnum.Level Then
            For Each w As Wall In _frm.model.Elements.Walls
                For Each tr As Trace In w.Traces
                    If tr.UpLevel IsNot Nothing AndAlso tr.UpLevel.Level = _level.Level Then
                        If TypeOf tr.Format Is RCWallTemplate Then
                            Return True
                        End If
                    End If
                Next
            Next
        ElseIf PreFilterContext = PreFilterContextEnum.Wall AndAlso WallSelected IsNot Nothing Then
            For Each tr As Trace In WallSelected.Traces
                If TypeOf tr.Format Is RCWallTemplate Then
                    Return True
                Else
                    For Each r As TDBWallRegion In tr.Regions
                        If r.Format IsNot Nothing AndAlso r.Format.FormatType = formatType.MuraturaCA Then
                            Return True
                        End If
                    Next
                End If
            Next
        End If
        Return False
    End Function

    ''' <summary>
    ''' True when any wall holds a non-empty compound body on the current level. It ignores
    ''' PreFilterContext and WallSelected and reads _level directly, so UpdateFormatLegend limits it
    ''' to level context itself. Empty bodies are skipped; for example, a body on level 3 with no
    ''' elements does not count when _level.Level is 3.
    ''' </summary>
    Public Function SomeFloorUsed() As Boolean
        For Each w As Wall In _frm.model.Elements.Walls
            For Each cb As CompoundBody In w.Elements.CBodies
                If cb.Elements.Count > 0 AndAlso cb.FloorLevel.Level = _level.Level Then
                    Return True
                End If
            Next
        Next

        Return False
    End Function


End Class
