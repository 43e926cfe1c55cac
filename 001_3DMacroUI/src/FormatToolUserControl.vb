' A user control that holds one or two format pickers for a model object. Init decides which
' format category applies, from the given format types in CAD mode or from the object's kind
' otherwise, and passes it to SetFormatFromFilter. That method fills a picker, sizes the control
' for one picker (standard height) or two (double height), and returns the picker's current
' format. A toolbar button collapses or restores the parent container.
Imports _3DMCore
Imports BaseLyr
Imports lang3dm

Public Class FormatToolUserControl
    Dim FormatFrameStandardHeight = 120
    Dim FormatFrameDoubleHeight = 200

    Public Sub New()

        InitializeComponent()
        InitDictionary()
    End Sub

#Region "Dictionary"

    ''' <summary>
    ''' Fills captions from the "CoordinateContainerControl" section of the language dictionary,
    ''' keyed by control name; skipped while DesignMode is true.
    ''' </summary>
    Private Sub InitDictionary()

        If Not Me.DesignMode Then
            Label2.Text = Language.GetFromDictionary("CoordinateContainerControl", "Label2", "Text", "Controls")
            Label3.Text = Language.GetFromDictionary("CoordinateContainerControl", "Label3", "Text", "Controls")
            ToolStripButton5.Text = Language.GetFromDictionary("CoordinateContainerControl", "ToolStripButton5", "Text", "Controls")
            ToolStripLabel2.Text = Language.GetFromDictionary("CoordinateContainerControl", "ToolStripLabel2", "Text", "Controls")
        End If

    End Sub

#End Region

    ''' <summary>
    ''' Shows the pickers for the given purpose and object. In CAD mode, ft and ft2 choose the
    ''' categories for the first and second pickers. Otherwise only the first picker is used, and
    ''' its category comes from obj's type.
    ''' </summary>
    Public Sub Init(Purpose As PurposeType, modeOfUseCurrent As ModeOfUseEnum, Model As Model, obj As Object, ft As formatType, ft2 As formatType, _format As PastableFormat, _format2 As PastableFormat)

        If Purpose = PurposeType.CAD Then

            ' In VB, comparing an enum to Nothing compares it with zero, so a formatType whose
            ' value is 0 counts as absent here.
            If ft <> Nothing Then

                SetFormatFromFilter(Purpose, modeOfUseCurrent, Model, ft, _format, obj Is Nothing, False, False)
                CFormatInput1.Enabled = True
            Else

                EditFormato.Visible = False


            End If

            ' This runs after the first picker is set up, so the second call leaves the control at
            ' double height. It also makes EditFormato visible again, even if it was hidden above
            ' because ft was absent.
            If ft2 <> Nothing Then

                SetFormatFromFilter(Purpose, modeOfUseCurrent, Model, ft2, _format2, obj Is Nothing, False, True)
                Label3.Visible = True
            Else
                Label3.Visible = False
                CFormatInput2.Visible = False
            End If
        Else

            CFormatInput1.Enabled = True

            ' The type tests run in order and the first match wins. An object that matches none of
            ' them leaves the pickers unprepared, with only CFormatInput1 enabled.
            If TypeOf obj Is SimpleBody Then

                SetFormatFromFilter(Purpose, modeOfUseCurrent, Model, formatType.formatBody, DirectCast(obj, SimpleBody).Format, False, False)

            ElseIf TypeOf obj Is TDBGeometryFrame Then

                Dim cf = DirectCast(obj, TDBGeometryFrame)

                If cf.Column Then

                    SetFormatFromFilter(Purpose, modeOfUseCurrent, Model, 101, cf.Format, False, False)

                Else

                    SetFormatFromFilter(Purpose, modeOfUseCurrent, Model, 102, cf.Format, False, False)

                End If

            ElseIf TypeOf obj Is TDBObject Then


                Dim tdb = DirectCast(obj, TDBObject)

                Select Case tdb.Type

                    Case TDBObject.TDBObjectType.RegionGeometry, TDBObject.TDBObjectType.BaseClass

                        ' An opening region gets no format editor; any other region or base object
                        ' uses the surface category.
                        If tdb.Type = TDBObject.TDBObjectType.RegionGeometry AndAlso CType(tdb, TDBGeometryRegion).IsOpening Then

                            EditFormato.Visible = False

                        Else

                            SetFormatFromFilter(Purpose, modeOfUseCurrent, Model, formatType.formatSurface, tdb.Format, False, False)

                        End If

                    Case TDBObject.TDBObjectType.PlanLine, TDBObject.TDBObjectType.ObjectLine, TDBObject.TDBObjectType.MeshLine

                        SetFormatFromFilter(Purpose, modeOfUseCurrent, Model, formatType.formatLine, tdb.Format, False, False)

                    Case TDBObject.TDBObjectType.Floor

                        SetFormatFromFilter(Purpose, modeOfUseCurrent, Model, formatType.formatBody, tdb.Format, False, False)

                    Case TDBObject.TDBObjectType.FrameGeometry

                        SetFormatFromFilter(Purpose, modeOfUseCurrent, Model, 101, tdb.Format, False, False)

                    Case TDBObject.TDBObjectType.PushSet

                        SetFormatFromFilter(Purpose, modeOfUseCurrent, Model, formatType.formatPoint, tdb.Format, False, False)

                    Case TDBObject.TDBObjectType.TDBText

                        SetFormatFromFilter(Purpose, modeOfUseCurrent, Model, formatType.formatText, tdb.Format, False, False)

                    Case TDBObject.TDBObjectType.TDBAnnotation

                        SetFormatFromFilter(Purpose, modeOfUseCurrent, Model, formatType.formatDimension, tdb.Format, False, False)

                End Select


            End If

        End If

    End Sub

    ''' <summary>
    ''' Fills the first picker, or the second when SecondFormat is set, and returns that picker's
    ''' Current value. SetAllowNothing is applied on every call. AllowDefault can only switch the
    ''' default option on, and only for the first picker.
    ''' </summary>
    Public Function SetFormatFromFilter(purpose_ As PurposeType, _modeOfUseCurrent As ModeOfUseEnum, Model As Model, ff As formatType, format As PastableFormat, SetFirst As Boolean, AllowDefault As Boolean, Optional SecondFormat As Boolean = False, Optional AllowNothing As Boolean = False) As PastableFormat

        If Not SecondFormat Then

            Me.Height = FormatFrameStandardHeight

            CFormatInput1.PrepareFIL(Model, ff, format, "")

            If AllowDefault Then CFormatInput1.SetAllowDefault(True)

            CFormatInput1.SetAllowNothing(AllowNothing)

            ' With no incoming format, the picker is moved to its first valid entry before Current
            ' is read.
            If format Is Nothing Then CFormatInput1.SetFirstValid()

            EditFormato.Visible = True
            CFormatInput2.Visible = False
            Label3.Visible = False
            SetStandardView(purpose_, _modeOfUseCurrent)

            Return CFormatInput1.Current

        Else

            Me.Height = FormatFrameDoubleHeight

            CFormatInput2.PrepareFIL(Model, ff, format, "")

            CFormatInput2.SetAllowNothing(AllowNothing)

            If format Is Nothing Then CFormatInput2.SetFirstValid()

            EditFormato.Visible = True
            CFormatInput2.Visible = True
            Label3.Visible = True
            SetStandardView(purpose_, _modeOfUseCurrent)

            Return CFormatInput2.Current

        End If


    End Function

    ''' <summary>
    ''' EditFormato gets double height only for CAD purpose in UniFilar mode; every other
    ''' combination uses standard height.
    ''' </summary>
    Private Sub SetStandardView(purpose_ As PurposeType, _modeOfUseCurrent As ModeOfUseEnum)

        EditFormato.Visible = True

        If purpose_ = PurposeType.CAD AndAlso _modeOfUseCurrent = ModeOfUseEnum.UniFilar Then

            EditFormato.Height = FormatFrameDoubleHeight

        Else

            EditFormato.Height = FormatFrameStandardHeight

        End If

    End Sub

    ''' <summary>
    ''' Toggles the parent between collapsed (toolbar height only) and expanded (this control's
    ''' height). For example, with a control height of 120 and a toolbar height of 25: parent 120
    ''' &gt; 25 shrinks to 25, and the next click finds 25 not &gt; 25 and grows it back to 120.
    ''' </summary>
    Private Sub ToolStripButton5_Click(sender As Object, e As EventArgs) Handles ToolStripButton5.Click

        If Me.Parent.Height > ToolStrip3.Height Then

            Me.Parent.Height = ToolStrip3.Height


        Else

            Me.Parent.Height = Me.Height


        End If

    End Sub

End Class
