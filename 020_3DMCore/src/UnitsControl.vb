' A Windows Forms user control for entering one physical quantity, typed as a number or an
' arithmetic expression. The value is shown either in a unit set or in a named unit synonym, and
' it is stored and exchanged in base units. Callers pick a Prepare variant, which sets the
' dimensional figure, the validation rule and the icons, and fills the units drop-down. Assign and
' AssignCouple convert base values into display units and write the text, and GetValue converts
' the displayed value back. Every text change runs Validate, which evaluates the text through
' Algebra, checks it in base units, recolours the box and raises ValueChanged. Changing units
' keeps the base value and only rewrites the text, and the change can be pushed to sibling
' controls of the same figure.
Imports BaseLyr
Imports ThemeManagementUI
Public Class UnitsControl
    Private xcolor As Color
    ''' <summary>
    ''' Calculator button images for the normal state, then lightbulb images, hover variants and the
    ''' read-only image. Prepare fills them from the theme, from resources or from the caller's
    ''' image, and the Paint handlers draw them.
    ''' </summary>
    Private imgCalc As Bitmap
    Private imgSugg As Bitmap
    Private imgCalcOn As Bitmap
    Private imgSuggOn As Bitmap
    Private imgCalcReadOnly As Bitmap
    ''' <summary>
    ''' Hover flags set by the MouseEnter and MouseLeave handlers. The Paint handlers read them to
    ''' choose the highlighted image or text colour.
    ''' </summary>
    Private MouseOnCalc As Boolean = False
    Private MouseOnSugg As Boolean = False
    Private MouseOnUnits As Boolean = False
    ''' <summary>
    ''' IsValid stores here the text that last evaluated and passed its checks, and raises UseVText.
    ''' Prepare clears the flag.
    ''' </summary>
    Private vText As String
    Private UseVText As Boolean
    ''' <summary>
    ''' The single value in display units (the current unit set or synonym), not in base units.
    ''' GetValue converts it to base on demand. Assign and a successful IsValid overwrite it.
    ''' </summary>
    Private Value As Single
    ''' <summary>
    ''' Degrees, minutes and seconds parts computed by GetValueDMS, each truncated with Int.
    ''' </summary>
    Private ValueD, ValueM, ValueS As Single
    ''' <summary>
    ''' Set only by PrepareAngle. When it is set, Validate switches between the degree look and the
    ''' DMS look depending on the typed text.
    ''' </summary>
    Private IsAngle As Boolean
    ''' <summary>
    ''' Tracks whether the angle is currently shown as degrees-minutes-seconds. SetDMS, SetDeg and
    ''' Validate update it.
    ''' </summary>
    Private DMSMode As Boolean
    ''' <summary>
    ''' True after AssignCouple, false after Assign. While true, Value1, Value2 and Separator
    ''' describe the text, GetValue(1) and GetValue(2) read them, and Validate skips all checking.
    ''' </summary>
    Private DoubleValueMode As Boolean
    Private Value1, Value2 As Single
    Private Separator As String
    ''' <summary>
    ''' Set through SetReadOnly. It forces Assign to rewrite the text and selects the grey read-only
    ''' colours in the format routines.
    ''' </summary>
    Private IsReadOnly_ As Boolean
    ''' <summary>
    ''' Override flag set by SetNotValid and cleared by RemoveNotValid. While it is set, Validate
    ''' paints the box as invalid and returns False even when the expression passes.
    ''' </summary>
    Public NotValid As Boolean


#Region "Events"
    ''' <summary>
    ''' UnitsJustClick fires before a menu unit change and carries the previous unit set. UnitsClick
    ''' fires after the change and carries the new CurrentUnits.
    ''' </summary>
    Delegate Sub UnitsJustClickEventHandler(ByVal PrevUnits As UnitSet)
    Delegate Sub UnitsClickEventHandler(ByVal NewUnits As UnitSet)
    Public Event UnitsJustClick As UnitsJustClickEventHandler
    Public Event UnitsClick As UnitsClickEventHandler
    ''' <summary>
    ''' Raised by Validate after each check unless feedback is suppressed, for example during
    ''' SetUnits.
    ''' </summary>
    Delegate Sub ValueChangedEventHandler()
    Public Event ValueChanged As ValueChangedEventHandler
#End Region

#Region "Initialize"
    ''' <summary>
    ''' Handler delegates are created once and shared by every menu item that Prepare, the angle
    ''' menus and the suggestion list build.
    ''' </summary>
    Dim evtUnitClick As New EventHandler(AddressOf ClickOnUnit)
    Dim evtSuggestedValueClick As New EventHandler(AddressOf ClickOnSuggestedValue)
    Dim evtAllClick As New EventHandler(AddressOf ClickOnAll)
    Dim evtClickOnDeg As New EventHandler(AddressOf ClickOnDeg)
    Dim evtClickOnDMS As New EventHandler(AddressOf ClickOnDMS)
    ''' <summary>
    ''' model supplies the list of unit sets and the default CurrentUnits. At most one of
    ''' CurrentUnits and CurrentSynonym is kept set after a menu or SetUnits change, and the
    ''' conversions try CurrentUnits first, then the synonym.
    ''' </summary>
    Public model As Model
    Public CurrentUnits As UnitSet
    Public CurrentSynonym As UnitsSynonym
    Public Figure As DimensionalFigure
    ''' <summary>
    ''' Rules applied by IsValid to the value in base units. ValidationValue1 and ValidationValue2
    ''' are the fixed bounds. The "Other" variants compare against another UnitsControl's GetValue,
    ''' scaled by ValidationValue2 where multiplied. Members without a branch in IsValid accept any
    ''' value that evaluates without error.
    ''' </summary>
    Public Enum ValidationType
        None
        Positive
        PositiveOrZero
        Negative
        NegativeOrZero
        Interval
        Larger
        Less
        LargerOrEqual
        LessOrEqual
        OpenInterval
        IntervalOrZero
        ZeroToOther
        IntervalLOpen
        IntervalROpen
        LargerThanOther
        LargerOrEqualThanOther
        OtherToOther
        ZeroToValue1MinusOther
        ' Read by 001_3DMacroUI
        NoZero
    End Enum
    Public Validation As ValidationType
    ''' <summary>
    ''' Bound values in base units and the partner controls used by the "Other" rules. They are
    ''' stored once by Prepare.
    ''' </summary>
    Dim ValidationValue1, ValidationValue2 As Single
    Dim ValidationOther1 As UnitsControl
    Dim ValidationOther2 As UnitsControl
    ''' <summary>
    ''' Default icons for unit-set and synonym menu items. Prepare replaces them with theme icons
    ''' when a custom theme is active.
    ''' </summary>
    Dim sm_units As Image = My.Resources.Resources.sm_units
    Dim sm_unitssynonym As Image = My.Resources.Resources.sm_unitssynonym
    Public Description As String
    ''' <summary>
    ''' Base-unit values offered in the lightbulb drop-down. Prepare replaces the collection with an
    ''' empty one, so values must be added after Prepare.
    ''' </summary>
    Public SuggestedValues As SingleCollection
    ''' <summary>
    ''' Label shown in place of the units menu for dimensionless figures. PreparePure routes the
    ''' text "°" to angle handling.
    ''' </summary>
    Public PureText As String
    ''' <summary>
    ''' When true, a unit chosen from the menu is pushed to every other UnitsControl with the same
    ''' Figure on the parent form. The "apply to all" item is then shown checked and disabled.
    ''' </summary>
    Public AutoSetAll As Boolean
    ''' <summary>
    ''' A positive value is the number of significant digits for FormatStd. Zero or a negative value
    ''' means -n decimal places through FormatDecimal, so -2 gives two decimals.
    ''' </summary>
    Public nSignificative As Integer = 6
    ''' <summary>
    ''' Text colour for unit-set items and the units label. It defaults to brown and is replaced by
    ''' the theme's selected foreground under a custom theme.
    ''' </summary>
    Dim colorText As Color = Color.Brown

    ''' <summary>
    ''' The order of the steps matters. Theme colours and icons are set before the menu is built,
    ''' because the items copy colorText and the icons. Units chosen before Prepare are kept.
    ''' SetCurrentUnits runs before the menu is cleared and refilled. For a figure whose force,
    ''' length and time exponents are all zero, the units button is disabled and left without items.
    ''' </summary>
    Public Sub Prepare(ByVal m As Model, ByVal Fig As DimensionalFigure, Optional ByVal Validation_ As ValidationType = UnitsControl.ValidationType.None, Optional ByVal ValidationValue1_ As Single = 0.0, Optional ByVal ValidationValue2_ As Single = 1.0, Optional ByVal Description_ As String = "", Optional ByVal PureText_ As String = "", Optional ByVal Other1 As UnitsControl = Nothing, Optional ByVal image As Image = Nothing, Optional ByVal imageReadOnly As Image = Nothing, Optional ByVal Other2 As UnitsControl = Nothing, Optional ByVal HideCalc As Boolean = False)
        ' The custom renderer draws the strip, while the Paint handlers below draw the buttons
        ' themselves.
        ToolStrip1.Renderer = New UnitsControlToolStripRenderer
        IsAngle = False
        DMSMode = False
        DoubleValueMode = False
        AutoSetAll = False
        ToolStripButton1.ImageTransparentColor = Color.Magenta
        ToolStripButton1.ImageAlign = ContentAlignment.MiddleCenter
        ' A hidden calculator also gets zero width, so SetSize gives that space to the text box.
        If HideCalc Then
            ToolStripButton1.Visible = False
            ToolStripButton1.Width = 0
        End If

        Dim t As Theme
        t = ColorManagement.Theme

        ' Under a custom theme, the control takes its colours from the theme; otherwise it uses
        ' the system control colour.
        If ColorManagement.ApplyCustomTheme Then
            ColorManagement.ApplyThemeToControl(Me, False, False)
            Me.colorText = t.SelectedForeground()
            Me.BackColor = t.Background()
        Else
            Me.BackColor = SystemColors.Control
        End If

        ' When the caller supplies an image, the normal and hover images are the same, so hovering
        ' changes nothing. The read-only image comes only from the caller.
        If image Is Nothing Then
            If ColorManagement.ApplyCustomTheme Then
                imgCalc = t.CalculatorOFF
                imgCalcOn = t.CalculatorON
            Else
                imgCalc = My.Resources.sm_calc
                imgCalcOn = My.Resources.sm_calc_high
                ' Magenta marks transparent pixels in the resource bitmaps.
                imgCalc.MakeTransparent(Color.Magenta)
                imgCalcOn.MakeTransparent(Color.Magenta)
            End If
            imgCalcReadOnly = Nothing
        Else
            imgCalc = image
            imgCalcOn = image
            imgCalcReadOnly = imageReadOnly
        End If

        If ColorManagement.ApplyCustomTheme Then
            imgSugg = t.LightOFF
            imgSuggOn = t.LightON
            sm_units = t.UnitadiMis_Icon_16
            sm_unitssynonym = t.UnitadiMisCost_Icon_16
        Else
            imgSugg = My.Resources.sm_suggestion_inact
            imgSuggOn = My.Resources.sm_suggestion
        End If

        Me.model = m

        NotValid = False
        SuggestedValues = New SingleCollection
        DropDownSuggested.Visible = False
        UseVText = False
        Me.Figure = Fig
        Me.PureText = PureText_
        ' Units set by the caller before Prepare survive; otherwise the model's current unit set
        ' is used. A preset synonym leaves CurrentUnits as Nothing, and SetCurrentUnits then shows
        ' the synonym's name.
        If CurrentUnits Is Nothing And CurrentSynonym Is Nothing Then CurrentUnits = model.CurrentUnits
        Me.Validation = Validation_
        Me.ValidationValue1 = ValidationValue1_
        Me.ValidationValue2 = ValidationValue2_
        Me.ValidationOther1 = Other1
        Me.ValidationOther2 = Other2
        SetCurrentUnits(CurrentUnits)
        Me.ToolStripDropDownButton1.DropDownItems.Clear()
        Me.Description = Description_
        ' All three dimensional exponents are zero, so the quantity is dimensionless and there are
        ' no units to choose.
        If Figure.Force = 0 And Figure.Len = 0 And Figure.Time = 0 Then
            ToolStripDropDownButton1.Enabled = False
        Else
            Dim s As String
            ToolStripDropDownButton1.Enabled = True
            ' One item is added per distinct label. If two unit sets render the same text for this
            ' figure, only the first one's item is added and tagged, and GoTo Nxt skips the
            ' second.
            For Each u As UnitSet In model.UnitSets
                s = Fig.UnitText(u, False, False, False, 1)
                For Each t1 As ToolStripMenuItem In ToolStripDropDownButton1.DropDownItems
                    If t1.Text = s Then
                        GoTo Nxt
                    End If
                Next
                Dim t2 As ToolStripMenuItem
                t2 = ToolStripDropDownButton1.DropDownItems.Add(s, sm_units, evtUnitClick)
                t2.ImageTransparentColor = ToolStripDropDownButton1.ImageTransparentColor
                t2.ForeColor = colorText
                t2.ImageScaling = ToolStripDropDownButton1.ImageScaling
                ' The Tag holds the UnitSet, or below the UnitsSynonym, and ClickOnUnit tells the
                ' two apart by type.
                t2.Tag = u
Nxt:
            Next

            ' Only synonyms with UseFactor set are offered. They are coloured green to set them
            ' apart from unit sets.
            For Each us As UnitsSynonym In Fig.UnitsSynonyms
                If us.UseFactor = True Then
                    s = us.Name
                    Dim t2 As ToolStripMenuItem
                    t2 = ToolStripDropDownButton1.DropDownItems.Add(s, sm_unitssynonym, evtUnitClick)
                    t2.ImageTransparentColor = ToolStripDropDownButton1.ImageTransparentColor
                    t2.ForeColor = Color.Green
                    t2.ImageScaling = ToolStripDropDownButton1.ImageScaling
                    t2.Tag = us
                End If
            Next
        End If

        ' Overflow is set to Never so the text box and units button stay on the strip instead of
        ' moving to the overflow menu when space is short.
        Me.ToolStripTextBox1.Overflow = ToolStripItemOverflow.Never
        Me.ToolStripDropDownButton1.Overflow = ToolStripItemOverflow.Never
        ToolStripDropDownButton1.AutoSize = True
        Dim parent As Control
        parent = Me.Parent
        SetSize()
    End Sub

    ''' <summary>
    ''' The Paint handlers draw with Graphics.DrawImage, which does not apply ImageTransparentColor.
    ''' Each cached image is therefore passed through ImageSubsColor with magenta and the target
    ''' colour, and Nothing images are skipped.
    ''' </summary>
    Public Sub SetBackColor(ByVal c As Color)
        ToolStripButton1.ImageTransparentColor = Color.Magenta
        If imgCalc IsNot Nothing Then imgCalc = UtilDrawing.ImageSubsColor(imgCalc, Color.Magenta, c)
        If imgSugg IsNot Nothing Then imgSugg = UtilDrawing.ImageSubsColor(imgSugg, Color.Magenta, c)
        If imgCalcOn IsNot Nothing Then imgCalcOn = UtilDrawing.ImageSubsColor(imgCalcOn, Color.Magenta, c)
        If imgSuggOn IsNot Nothing Then imgSuggOn = UtilDrawing.ImageSubsColor(imgSuggOn, Color.Magenta, c)
        If imgCalcReadOnly IsNot Nothing Then imgCalcReadOnly = UtilDrawing.ImageSubsColor(imgCalcReadOnly, Color.Magenta, c)
    End Sub
    ''' <summary>
    ''' The new read-only image also goes through colour substitution, using the control's own
    ''' background.
    ''' </summary>
    Public Sub SetReadOnlyImage(ByVal im As Image)
        imgCalcReadOnly = im
        SetBackColor(Me.BackColor)
    End Sub
    Public Sub SetBackColor(ByVal frm As Form)
        SetBackColor(frm.BackColor)
    End Sub
    Public Sub SetBackColor(ByVal Control As Control)
        SetBackColor(Control.BackColor)
    End Sub

    ''' <summary>
    ''' Only the text box font changes. The family is taken from the control's Font.
    ''' </summary>
    Public Sub SetFont(ByVal size As Integer, ByVal style As FontStyle)
        Dim f As Font
        f = New Font(Font.FontFamily, size, style)
        ToolStripTextBox1.Font = f
    End Sub

    ' Inizializzazione ------------------------------------------------------------------------
    Public Sub PrepareForce(ByVal model As Model, Optional ByVal Validation_ As ValidationType = ValidationType.None, Optional ByVal ValidationValue1_ As Single = 0.0, Optional ByVal ValidationValue2_ As Single = 1.0, Optional ByVal Description_ As String = "", Optional ByVal Other1 As UnitsControl = Nothing, Optional ByVal Other2 As UnitsControl = Nothing)
        Prepare(model, DimensionalFiguresLibrary.dfForce, Validation_, ValidationValue1_, ValidationValue2_, Description_, "", Other1, Nothing, Nothing, Other2)
    End Sub

    Public Sub PrepareMass(ByVal model As Model, Optional ByVal Validation_ As ValidationType = ValidationType.None, Optional ByVal ValidationValue1_ As Single = 0.0, Optional ByVal ValidationValue2_ As Single = 1.0, Optional ByVal Description_ As String = "", Optional ByVal Other1 As UnitsControl = Nothing, Optional ByVal Other2 As UnitsControl = Nothing)
        Prepare(model, DimensionalFiguresLibrary.dfMass, Validation_, ValidationValue1_, ValidationValue2_, Description_, "", Other1, Nothing, Nothing, Other2)
    End Sub

    Public Sub PrepareDensity(ByVal model As Model, Optional ByVal Validation_ As ValidationType = ValidationType.None, Optional ByVal ValidationValue1_ As Single = 0.0, Optional ByVal ValidationValue2_ As Single = 1.0, Optional ByVal Description_ As String = "", Optional ByVal Other1 As UnitsControl = Nothing, Optional ByVal Other2 As UnitsControl = Nothing)
        Prepare(model, DimensionalFiguresLibrary.dfDensity, Validation_, ValidationValue1_, ValidationValue2_, Description_, "", Other1, Nothing, Nothing, Other2)
    End Sub

    Public Sub PrepareTime(ByVal model As Model, Optional ByVal Validation_ As ValidationType = ValidationType.None, Optional ByVal ValidationValue1_ As Single = 0.0, Optional ByVal ValidationValue2_ As Single = 1.0, Optional ByVal Description_ As String = "", Optional ByVal Other1 As UnitsControl = Nothing, Optional ByVal Other2 As UnitsControl = Nothing)
        Prepare(model, DimensionalFiguresLibrary.dfTime, Validation_, ValidationValue1_, ValidationValue2_, Description_, "", Other1, Nothing, Nothing, Other2)
    End Sub

    Public Sub PrepareAngularFrequency(ByVal model As Model, Optional ByVal Validation_ As ValidationType = ValidationType.None, Optional ByVal ValidationValue1_ As Single = 0.0, Optional ByVal ValidationValue2_ As Single = 1.0, Optional ByVal Description_ As String = "", Optional ByVal Other1 As UnitsControl = Nothing, Optional ByVal Other2 As UnitsControl = Nothing)
        Prepare(model, DimensionalFiguresLibrary.dfAngularFrequency, Validation_, ValidationValue1_, ValidationValue2_, Description_, "", Other1, Nothing, Nothing, Other2)
    End Sub

    Public Sub PrepareLen(ByVal model As Model, Optional ByVal Validation_ As ValidationType = ValidationType.None, Optional ByVal ValidationValue1_ As Single = 0.0, Optional ByVal ValidationValue2_ As Single = 1.0, Optional ByVal Description_ As String = "", Optional ByVal Other1 As UnitsControl = Nothing, Optional ByVal Other2 As UnitsControl = Nothing)
        Prepare(model, DimensionalFiguresLibrary.dfLen, Validation_, ValidationValue1_, ValidationValue2_, Description_, "", Other1, Nothing, Nothing, Other2)
    End Sub

    Public Sub PrepareVelocity(ByVal model As Model, Optional ByVal Validation_ As ValidationType = ValidationType.None, Optional ByVal ValidationValue1_ As Single = 0.0, Optional ByVal ValidationValue2_ As Single = 1.0, Optional ByVal Description_ As String = "", Optional ByVal Other1 As UnitsControl = Nothing, Optional ByVal Other2 As UnitsControl = Nothing)
        Prepare(model, DimensionalFiguresLibrary.dfVelocity, Validation_, ValidationValue1_, ValidationValue2_, Description_, "", Other1, Nothing, Nothing, Other2)
    End Sub

    Public Sub PrepareAcceleration(ByVal model As Model, Optional ByVal Validation_ As ValidationType = ValidationType.None, Optional ByVal ValidationValue1_ As Single = 0.0, Optional ByVal ValidationValue2_ As Single = 1.0, Optional ByVal Description_ As String = "", Optional ByVal Other1 As UnitsControl = Nothing, Optional ByVal Other2 As UnitsControl = Nothing)
        Prepare(model, DimensionalFiguresLibrary.dfAcceleration, Validation_, ValidationValue1_, ValidationValue2_, Description_, "", Other1, Nothing, Nothing, Other2)
    End Sub

    Public Sub PrepareArea(ByVal model As Model, Optional ByVal Validation_ As ValidationType = ValidationType.None, Optional ByVal ValidationValue1_ As Single = 0.0, Optional ByVal ValidationValue2_ As Single = 1.0, Optional ByVal Description_ As String = "", Optional ByVal Other1 As UnitsControl = Nothing, Optional ByVal Other2 As UnitsControl = Nothing)
        Prepare(model, DimensionalFiguresLibrary.dfArea, Validation_, ValidationValue1_, ValidationValue2_, Description_, "", Other1, Nothing, Nothing, Other2)
    End Sub

    Public Sub PrepareStiffness(ByVal model As Model, Optional ByVal Validation_ As ValidationType = ValidationType.None, Optional ByVal ValidationValue1_ As Single = 0.0, Optional ByVal ValidationValue2_ As Single = 1.0, Optional ByVal Description_ As String = "", Optional ByVal Other1 As UnitsControl = Nothing, Optional ByVal Other2 As UnitsControl = Nothing)
        Prepare(model, DimensionalFiguresLibrary.dfStiffness, Validation_, ValidationValue1_, ValidationValue2_, Description_, "", Other1, Nothing, Nothing, Other2)
    End Sub

    Public Sub PrepareRotationalStiffness(ByVal model As Model, Optional ByVal Validation_ As ValidationType = ValidationType.None, Optional ByVal ValidationValue1_ As Single = 0.0, Optional ByVal ValidationValue2_ As Single = 1.0, Optional ByVal Description_ As String = "", Optional ByVal Other1 As UnitsControl = Nothing, Optional ByVal Other2 As UnitsControl = Nothing)
        Prepare(model, DimensionalFiguresLibrary.dfRotationalStiffness, Validation_, ValidationValue1_, ValidationValue2_, Description_, "", Other1, Nothing, Nothing, Other2)
    End Sub

    Public Sub PrepareForcePerLen(ByVal model As Model, Optional ByVal Validation_ As ValidationType = ValidationType.None, Optional ByVal ValidationValue1_ As Single = 0.0, Optional ByVal ValidationValue2_ As Single = 1.0, Optional ByVal Description_ As String = "", Optional ByVal Other1 As UnitsControl = Nothing, Optional ByVal Other2 As UnitsControl = Nothing)
        Prepare(model, DimensionalFiguresLibrary.dfForcePerLen, Validation_, ValidationValue1_, ValidationValue2_, Description_, "", Other1, Nothing, Nothing, Other2)
    End Sub

    Public Sub PrepareForcePerSurface(ByVal model As Model, Optional ByVal Validation_ As ValidationType = ValidationType.None, Optional ByVal ValidationValue1_ As Single = 0.0, Optional ByVal ValidationValue2_ As Single = 1.0, Optional ByVal Description_ As String = "", Optional ByVal Other1 As UnitsControl = Nothing, Optional ByVal Other2 As UnitsControl = Nothing)
        Prepare(model, DimensionalFiguresLibrary.dfForcePerSurface, Validation_, ValidationValue1_, ValidationValue2_, Description_, "", Other1, Nothing, Nothing, Other2)
    End Sub

    Public Sub PrepareForcePerVolume(ByVal model As Model, Optional ByVal Validation_ As ValidationType = ValidationType.None, Optional ByVal ValidationValue1_ As Single = 0.0, Optional ByVal ValidationValue2_ As Single = 1.0, Optional ByVal Description_ As String = "", Optional ByVal Other1 As UnitsControl = Nothing, Optional ByVal Other2 As UnitsControl = Nothing)
        Prepare(model, DimensionalFiguresLibrary.dfForcePerVolume, Validation_, ValidationValue1_, ValidationValue2_, Description_, "", Other1, Nothing, Nothing, Other2)
    End Sub
    Public Sub PrepareMoment(ByVal model As Model, Optional ByVal Validation_ As ValidationType = ValidationType.None, Optional ByVal ValidationValue1_ As Single = 0.0, Optional ByVal ValidationValue2_ As Single = 1.0, Optional ByVal Description_ As String = "", Optional ByVal Other1 As UnitsControl = Nothing, Optional ByVal Other2 As UnitsControl = Nothing)
        Prepare(model, DimensionalFiguresLibrary.dfMoment, Validation_, ValidationValue1_, ValidationValue2_, Description_, "", Other1, Nothing, Nothing, Other2)
    End Sub

    Public Sub PrepareInertiaMoment(ByVal model As Model, Optional ByVal Validation_ As ValidationType = ValidationType.None, Optional ByVal ValidationValue1_ As Single = 0.0, Optional ByVal ValidationValue2_ As Single = 1.0, Optional ByVal Description_ As String = "", Optional ByVal Other1 As UnitsControl = Nothing, Optional ByVal Other2 As UnitsControl = Nothing)
        Prepare(model, DimensionalFiguresLibrary.dfInertiaMoment, Validation_, ValidationValue1_, ValidationValue2_, Description_, "", Other1, Nothing, Nothing, Other2)
    End Sub

    Public Sub PreparePure(ByVal model As Model, Optional ByVal Validation_ As ValidationType = ValidationType.None, Optional ByVal ValidationValue1_ As Single = 0.0, Optional ByVal ValidationValue2_ As Single = 1.0, Optional ByVal Description_ As String = "", Optional ByVal PureText As String = "", Optional ByVal image As Image = Nothing, Optional ByVal imageReadOnly As Image = Nothing, Optional ByVal Other1 As UnitsControl = Nothing, Optional ByVal Other2 As UnitsControl = Nothing, Optional ByVal HideCalc As Boolean = False)
        ' A degree sign as PureText routes the call to angle mode. HideCalc is not passed along on
        ' that path.
        If PureText = "°" Then
            PrepareAngle(model, Validation_, ValidationValue1_, ValidationValue2_, Description_, PureText, image, imageReadOnly, Other1, Other2)
        Else
            Prepare(model, DimensionalFiguresLibrary.dfPure, Validation_, ValidationValue1_, ValidationValue2_, Description_, PureText, Other1, image, imageReadOnly, Other2, HideCalc)
        End If
    End Sub

    Public Sub PrepareLinearDensity(ByVal model As Model, Optional ByVal Validation_ As ValidationType = ValidationType.None, Optional ByVal ValidationValue1_ As Single = 0.0, Optional ByVal ValidationValue2_ As Single = 1.0, Optional ByVal Description_ As String = "", Optional ByVal image As Image = Nothing, Optional ByVal imageReadOnly As Image = Nothing, Optional ByVal Other1 As UnitsControl = Nothing, Optional ByVal Other2 As UnitsControl = Nothing)
        ' Uses the one-over-length figure and, unlike the other wrappers, lets the caller supply
        ' the calculator images.
        Prepare(model, DimensionalFiguresLibrary.dfOneOverLen, Validation_, ValidationValue1_, ValidationValue2_, Description_, "", Other1, image, imageReadOnly, Other2, False)
    End Sub

    Public Sub PrepareAngle(ByVal model As Model, Optional ByVal Validation_ As ValidationType = ValidationType.None, Optional ByVal ValidationValue1_ As Single = 0.0, Optional ByVal ValidationValue2_ As Single = 1.0, Optional ByVal Description_ As String = "", Optional ByVal PureText As String = "", Optional ByVal image As Image = Nothing, Optional ByVal imageReadOnly As Image = Nothing, Optional ByVal Other1 As UnitsControl = Nothing, Optional ByVal Other2 As UnitsControl = Nothing)
        ' Prepares a dimensionless control first, then flags it as an angle. SetDeg then replaces
        ' the empty units menu with the degree and DMS choices and evaluates the current text.
        Prepare(model, DimensionalFiguresLibrary.dfPure, Validation_, ValidationValue1_, ValidationValue2_, Description_, PureText, Other1, image, imageReadOnly, Other2, False)
        IsAngle = True
        SetDeg()
    End Sub

    ''' <summary>
    ''' Uses the dfGrammar figure from DimensionalFiguresLibrary.
    ''' </summary>
    Public Sub PrepareGrammar(ByVal model As Model, Optional ByVal Validation_ As ValidationType = ValidationType.None, Optional ByVal ValidationValue1_ As Single = 0.0, Optional ByVal ValidationValue2_ As Single = 1.0, Optional ByVal Description_ As String = "", Optional ByVal Other1 As UnitsControl = Nothing, Optional ByVal Other2 As UnitsControl = Nothing)
        Prepare(model, DimensionalFiguresLibrary.dfGrammar, Validation_, ValidationValue1_, ValidationValue2_, Description_, "", Other1, Nothing, Nothing, Other2)
    End Sub


    ' Assegna e leggi valore -------------------------------------------------------------
    Public Sub Assign(ByVal NewValue As Single, Optional ByVal SetExpression As Boolean = True, Optional ByVal nSignificative_ As Integer = 6)
        ' Converts a base value into display units, stores it in Value and writes it formatted.
        ' Writing the text fires TextChanged, which leads to Validate and IsValid, and IsValid
        ' re-parses the text and overwrites Value with the parsed number. A read-only box always
        ' gets its text rewritten because the user cannot edit it.
        DoubleValueMode = False
        If IsReadOnly_ Then SetExpression = True
        Dim v1 As Single
        If CurrentUnits IsNot Nothing Then
            ' Precondition: a unit set or a synonym must be set, because the Else branch
            ' dereferences CurrentSynonym.
            v1 = CurrentUnits.ConvertFromBase(NewValue, Figure)
        Else
            v1 = CurrentSynonym.ConvertFromBase(NewValue, Figure)
        End If
        Value = v1
        UpdateValueTip()
        ' Stored before formatting so that FormatByDigits uses the requested precision. It also
        ' persists for later unit switches.
        Me.nSignificative = nSignificative_
        If SetExpression Then
            ' If formatting throws, the error is logged and the old text stays, while Value
            ' already holds the new number.
            Try
                ToolStripTextBox1.Text = FormatByDigits(v1)
            Catch ex As Exception
                Logger.Log(ex, "")
            End Try
        End If
    End Sub

    Public Sub AssignCouple(ByVal NewValue1 As Single, ByVal Separator_ As String, ByVal NewValue2 As Single, Optional ByVal nSignificative_ As Integer = 6)
        ' Pair mode: the text becomes "v1", then the Separator, then "v2", each converted from
        ' base and formatted. Validate returns True for this text without parsing it, so only
        ' Value1 and Value2 carry the numbers.
        DoubleValueMode = True
        Separator = Separator_
        Me.nSignificative = nSignificative_
        Dim v1, v2 As Single
        If CurrentUnits IsNot Nothing Then
            v1 = CurrentUnits.ConvertFromBase(NewValue1, Figure)
            v2 = CurrentUnits.ConvertFromBase(NewValue2, Figure)
        Else
            v1 = CurrentSynonym.ConvertFromBase(NewValue1, Figure)
            v2 = CurrentSynonym.ConvertFromBase(NewValue2, Figure)
        End If
        Value1 = v1
        Value2 = v2
        UpdateValueTip()
        ToolStripTextBox1.Text = FormatByDigits(v1) + Separator + FormatByDigits(v2)
    End Sub

    ''' <summary>
    ''' Index 1 or 2 reads the pair from AssignCouple; any other index reads the single Value. The
    ''' stored display-unit value is converted to base, and the text is not re-read. With neither
    ''' units nor a synonym set, it returns 0.
    ''' </summary>
    Public Function GetValue(Optional ByVal DoubleValueIndex As Integer = 0) As Single
        If CurrentUnits IsNot Nothing Then
            If DoubleValueIndex = 1 Then
                GetValue = CurrentUnits.ConvertToBase(Value1, Figure)
            ElseIf DoubleValueIndex = 2 Then
                GetValue = CurrentUnits.ConvertToBase(Value2, Figure)
            Else
                GetValue = CurrentUnits.ConvertToBase(Value, Figure)
            End If
        ElseIf CurrentSynonym IsNot Nothing Then
            If DoubleValueIndex = 1 Then
                GetValue = CurrentSynonym.ConvertToBase(Value1, Figure)
            ElseIf DoubleValueIndex = 2 Then
                GetValue = CurrentSynonym.ConvertToBase(Value2, Figure)
            Else
                GetValue = CurrentSynonym.ConvertToBase(Value, Figure)
            End If
        Else
            GetValue = 0
        End If
    End Function
#End Region

#Region "Units"

    ''' <summary>
    ''' Base values are read before the units are switched, so they are converted with the old
    ''' units. They are then re-expressed in the chosen ones. If the box shows 1.5 in a set whose
    ''' conversion to base multiplies by 1000, v1 is 1500, and a set with factor 1 then shows 1500.
    ''' </summary>
    Private Sub ClickOnUnit(ByVal sender As Object, ByVal e As EventArgs)
        RaiseEvent UnitsJustClick(CurrentUnits)
        Dim t0 As ToolStripMenuItem
        Dim v1, v2 As Single
        Dim x1, x2 As Single
        t0 = sender
        ' In pair mode both halves are captured separately, so both can be rewritten in the new
        ' units.
        If DoubleValueMode = False Then
            v1 = GetValue()
        Else
            v1 = GetValue(1)
            v2 = GetValue(2)
        End If
        If TypeOf (t0.Tag) Is UnitSet Then
            CurrentUnits = t0.Tag
            CurrentSynonym = Nothing
            ToolStripDropDownButton1.Text = Figure.UnitText(CurrentUnits, False, False, False, 1)
            ToolStripDropDownButton1.ForeColor = colorText
            ToolStripDropDownButton1.Image = sm_units
            If DoubleValueMode = True Then
                x1 = CurrentUnits.ConvertFromBase(v1, Figure)
                x2 = CurrentUnits.ConvertFromBase(v2, Figure)
                ToolStripTextBox1.Text = FormatByDigits(x1) + Separator + FormatByDigits(x2)
            Else
                x1 = CurrentUnits.ConvertFromBase(v1, Figure)
                ToolStripTextBox1.Text = FormatByDigits(x1)
            End If
        Else
            CurrentSynonym = t0.Tag
            CurrentUnits = Nothing
            ToolStripDropDownButton1.Text = CurrentSynonym.Name
            ToolStripDropDownButton1.ForeColor = Color.Green
            ToolStripDropDownButton1.Image = sm_unitssynonym
            If DoubleValueMode = True Then
                x1 = CurrentSynonym.ConvertFromBase(v1, Figure)
                x2 = CurrentSynonym.ConvertFromBase(v2, Figure)
                ' Synonym values are formatted with the FormatStd defaults rather than
                ' nSignificative.
                ToolStripTextBox1.Text = UtilBase.FormatStd(x1) + Separator + UtilBase.FormatStd(x2)
            Else
                x1 = CurrentSynonym.ConvertFromBase(v1, Figure)
                ToolStripTextBox1.Text = UtilBase.FormatStd(x1)
            End If
        End If
        ' Unlike SetUnits, this path leaves NoFeedBackFromUnitsChange False, so rewriting the text
        ' runs Validate with feedback and raises ValueChanged. UnitsClick then carries Nothing
        ' when a synonym was chosen.
        SetSize()
        RaiseEvent UnitsClick(CurrentUnits)
        If AutoSetAll = True Then
            SetInAllControls()
        End If
    End Sub

    ''' <summary>
    ''' Handler for the "apply to all" menu item added in DropDownOpening.
    ''' </summary>
    Private Sub ClickOnAll(ByVal sender As Object, ByVal e As EventArgs)
        SetInAllControls()
    End Sub

    ''' <summary>
    ''' Example: with nSignificative 6 the value goes to FormatStd with six significant digits; with
    ''' -3 it goes to FormatDecimal with three decimals.
    ''' </summary>
    Private Function FormatByDigits(ByVal x As Single) As String
        If Me.nSignificative > 0 Then
            Return UtilBase.FormatStd(x, Me.nSignificative, False, False)
        Else
            Return UtilBase.FormatDecimal(x, -Me.nSignificative, False)
        End If
    End Function

#End Region

    ''' <summary>
    ''' Walks the whole control tree of ParentForm, so the control must be hosted on a form. Only
    ''' unit sets are propagated; a current synonym propagates nothing.
    ''' </summary>
    Private Sub SetInAllControls()
        Dim frm As Form
        frm = Me.ParentForm
        For Each c As Control In frm.Controls
            process_control(c)
        Next
    End Sub

    ''' <summary>
    ''' Recurses into containers but not into other UnitsControls. Matching uses the reference
    ''' comparison Is, so only controls sharing the same Figure object are updated, through their
    ''' SetUnits.
    ''' </summary>
    Private Sub process_control(ByVal c As Control)
        If TypeOf (c) Is UnitsControl Then
            If Not c Is Me Then
                Dim UC As UnitsControl
                UC = c
                If UC.Figure Is Me.Figure AndAlso CurrentUnits IsNot Nothing Then
                    UC.SetUnits(CurrentUnits)
                End If
            End If
        Else
            For Each c1 As Control In c.Controls
                process_control(c1)
            Next
        End If
    End Sub

#Region "Validate"
    ''' <summary>
    ''' True when any other UnitsControl on the parent form shares this control's Figure object.
    ''' DropDownOpening uses it to decide whether to offer "apply to all".
    ''' </summary>
    Public Function OtherCompatible() As Boolean
        Dim frm As Form
        frm = Me.ParentForm
        For Each c As Control In frm.Controls
            If compatible_control(c) Then Return True
        Next
        Return False
    End Function

    Private Function compatible_control(ByVal c As Control) As Boolean
        If TypeOf (c) Is UnitsControl Then
            If Not c Is Me Then
                If DirectCast(c, UnitsControl).Figure Is Me.Figure Then
                    Return True
                End If
            End If
        Else
            For Each c1 As Control In c.Controls
                If compatible_control(c1) Then Return True
            Next
        End If
        Return False
    End Function

    ''' <summary>
    ''' Does nothing when the unit set is already current. It converts the shown value to the new
    ''' units while suppressing ValueChanged, because the base value does not change, and it still
    ''' raises UnitsClick.
    ''' </summary>
    Public Sub SetUnits(ByVal u As UnitSet)
        If CurrentUnits IsNot u Then
            NoFeedBackFromUnitsChange = True
            ' Conversione dati -------------------
            Dim v0, v1, v2 As Single
            If DoubleValueMode = False Then
                ' Validate returns early for a disabled control, so IsValid never refreshed Value
                ' from the text. The text is evaluated here so the conversion starts from what is
                ' displayed.
                If Me.Enabled = False Then
                    Me.Value = Algebra.Evaluate(ToolStripTextBox1.Text, Nothing)
                End If
                v0 = GetValue()
            Else
                v1 = GetValue(1)
                v2 = GetValue(2)
            End If
            CurrentUnits = u

            ' --------------------------------
            CurrentSynonym = Nothing
            ToolStripDropDownButton1.Text = Figure.UnitText(CurrentUnits, False, False, False, 1)
            If DoubleValueMode = False Then
                ' The rewritten text goes through Validate again. For an enabled control this
                ' stores the new display-unit number in Value.
                ToolStripTextBox1.Text = FormatByDigits(CurrentUnits.ConvertFromBase(v0, Figure))
            Else
                ToolStripTextBox1.Text = FormatByDigits(CurrentUnits.ConvertFromBase(v1, Figure)) & Separator & FormatByDigits(CurrentUnits.ConvertFromBase(v2, Figure))
            End If
            SetSize()
            ' Evento -----------------------------
            RaiseEvent UnitsClick(CurrentUnits)
            NoFeedBackFromUnitsChange = False
        End If
    End Sub

    ''' <summary>
    ''' True only while SetUnits rewrites the text. TextChanged passes it to Validate as NoFeedBack.
    ''' </summary>
    Private NoFeedBackFromUnitsChange As Boolean = False

    ''' <summary>
    ''' Each edit, whether typed or set from code, is validated immediately.
    ''' </summary>
    Private Sub ToolStripTextBox1_TextChanged(sender As Object, e As EventArgs) Handles ToolStripTextBox1.TextChanged
        Validate(NoFeedBackFromUnitsChange)
    End Sub

    ''' <summary>
    ''' Public entry that always raises ValueChanged and calls OnValueChanged.
    ''' </summary>
    Public Function CallValidate() As Boolean
        Return Validate(False)
    End Function

    ''' <summary>
    ''' A disabled control is only greyed, with no check and no events. Pair mode returns True at
    ''' once. Otherwise IsValid sets the colours and Value, and the NotValid override can still
    ''' force the invalid look. The result is True only when the text passes and no override is set.
    ''' </summary>
    Private Function Validate(Optional ByVal NoFeedBack As Boolean = False) As Boolean
        If Me.Enabled = False Then
            ToolStripTextBox1.BackColor = Color.LightGray
            Exit Function
        End If
        If DoubleValueMode = True Then
            Return True
        End If

        Dim ok As Boolean = IsValid()
        If ok Then
            If NotValid Then
                format_not_validated()
            Else
                format_validated()
                If IsAngle Then
                    ' InStr is 1-based, so "> 1" needs an apostrophe or a double quote after the
                    ' first character. A text like 30°15' switches to the DMS look, while one
                    ' starting with an apostrophe stays in degrees.
                    If InStr(ToolStripTextBox1.Text, "'") > 1 Or InStr(ToolStripTextBox1.Text, Chr(&H22)) > 1 Then
                        DMSMode = True
                        dms_appearance()
                    Else
                        DMSMode = False
                        deg_appearance()
                    End If
                End If
            End If
        Else
            format_not_validated()
        End If

        ' Listeners are notified even when the text is invalid, so they can react to the invalid
        ' state.
        If NoFeedBack = False Then

            RaiseEvent ValueChanged()

            ' Overridable hook for derived controls, called after the event.
            OnValueChanged()
        End If
        Return ok And Not NotValid

    End Function

    ''' <summary>
    ''' Evaluates the text, converts it to base units and applies the Validation rule. Colours are
    ''' set on the way, and on success the parsed display-unit number is stored in Value. Any
    ''' exception is logged and counted as invalid.
    ''' </summary>
    Public Function IsValid() As Boolean
        Dim e1 As Algebra.AlgebraError
        Try
            Dim v As Single
            v = Algebra.Evaluate(ToolStripTextBox1.Text, e1)
            ' Results whose magnitude is below 1e-15 snap to exactly zero, so residues from an
            ' expression behave as 0 in the sign and zero tests.
            If Math.Abs(v) < 0.000000000000001 Then v = 0

            ' With no units, no synonym or no figure there is nothing to convert against, so any
            ' text is accepted. Value is then not updated.
            If CurrentUnits Is Nothing And CurrentSynonym Is Nothing Then

                Return True
            End If
            If Figure Is Nothing Then
                Return True
            End If
            Dim vBase As Single
            If CurrentUnits IsNot Nothing Then
                Dim nz As Integer = UtilBase.NumberOfZeros(v, CurrentUnits, Figure)
                vBase = CurrentUnits.ConvertToBase(v, Figure)
                ' Unit-set values are rounded in base units to nz + 3 decimals, with nz taken from
                ' NumberOfZeros. If nz is 2, then 0.1000004 rounds to 0.1 and passes a LessOrEqual
                ' bound of 0.1. Math.Round rejects a digit count outside 0 to 15, and the Catch
                ' then returns False.
                vBase = Math.Round(vBase, nz + 3, MidpointRounding.AwayFromZero)
            Else
                vBase = CurrentSynonym.ConvertToBase(v, Figure)
            End If
            ' The evaluation error is checked only after conversion, so a failed parse still
            ' returns False before any rule is applied.
            If e1 <> Algebra.AlgebraError.None Then
                Return False
            End If

            vText = ToolStripTextBox1.Text
            UseVText = True

            ' Every bound is compared in base units. ZeroToOther with a partner value of 4 and
            ' ValidationValue2 0.5 accepts 0 to 2. ZeroToValue1MinusOther with ValidationValue1 10
            ' and a partner value of 3 accepts 0 to 7. Because ValidationValue2 defaults to 1, the
            ' "Other" rules compare against the partner's value directly unless a factor is given.
            Select Case Validation
                Case ValidationType.Positive
                    If vBase <= 0 Then
                        format_not_validated()
                        Return False
                    End If
                Case ValidationType.PositiveOrZero
                    If vBase < 0 Then
                        format_not_validated()
                        Return False
                    End If
                Case ValidationType.Negative
                    If vBase >= 0 Then
                        format_not_validated()
                        Return False
                    End If
                Case ValidationType.NegativeOrZero
                    If vBase > 0 Then
                        format_not_validated()
                        Return False
                    End If
                Case ValidationType.Interval
                    If vBase > ValidationValue2 Or vBase < ValidationValue1 Then
                        format_not_validated()
                        Return False
                    End If
                Case ValidationType.IntervalLOpen
                    If vBase > ValidationValue2 Or vBase <= ValidationValue1 Then
                        format_not_validated()
                        Return False
                    End If
                Case ValidationType.IntervalROpen
                    If vBase >= ValidationValue2 Or vBase < ValidationValue1 Then
                        format_not_validated()
                        Return False
                    End If
                Case ValidationType.IntervalOrZero
                    ' Zero is always accepted. With bounds 5 and 10, the values 0 and 7 pass and 3
                    ' fails.
                    If (vBase > ValidationValue2 Or vBase < ValidationValue1) And vBase <> 0 Then
                        format_not_validated()
                        Return False
                    End If
                Case ValidationType.OpenInterval
                    If vBase >= ValidationValue2 Or vBase <= ValidationValue1 Then
                        format_not_validated()
                        Return False
                    End If
                Case ValidationType.Larger
                    If vBase <= ValidationValue1 Then
                        format_not_validated()
                        Return False
                    End If
                Case ValidationType.Less
                    If vBase >= ValidationValue1 Then
                        format_not_validated()
                        Return False
                    End If
                Case ValidationType.LargerOrEqual
                    If vBase < ValidationValue1 Then
                        format_not_validated()
                        Return False
                    End If
                Case ValidationType.LessOrEqual
                    If vBase > ValidationValue1 Then
                        format_not_validated()
                        Return False
                    End If
                Case ValidationType.ZeroToOther
                    ' The partner is read through GetValue, so its stored value is used, not its
                    ' current text. A Nothing partner throws, which the Catch turns into False.
                    If vBase < 0 Or vBase > ValidationOther1.GetValue * ValidationValue2 Then
                        format_not_validated()
                        Return False
                    End If
                Case ValidationType.LargerThanOther
                    If vBase <= ValidationOther1.GetValue * ValidationValue2 Then
                        format_not_validated()
                        Return False
                    End If
                Case ValidationType.LargerOrEqualThanOther
                    If vBase < ValidationOther1.GetValue * ValidationValue2 Then
                        format_not_validated()
                        Return False
                    End If
                Case ValidationType.OtherToOther
                    If vBase < ValidationOther1.GetValue Or vBase > ValidationOther2.GetValue Then
                        format_not_validated()
                        Return False
                    End If
                Case ValidationType.ZeroToValue1MinusOther
                    If vBase < 0 Or vBase > ValidationValue1 - ValidationOther1.GetValue Then
                        format_not_validated()
                        Return False
                    End If
            End Select
            format_validated()
            ' Value keeps the number in display units (v), not vBase. GetValue converts it to base
            ' when asked.
            Me.Value = v
            UpdateValueTip()
            Return True
        Catch ex As Exception
            Logger.Log(ex, "")
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Read-only boxes show red text on the control background. Editable boxes turn pink. The
    ''' calculator button is disabled only in the read-only case.
    ''' </summary>
    Private Sub format_not_validated()
        If IsReadOnly_ Then
            ToolStripTextBox1.BackColor = System.Drawing.Color.FromKnownColor(System.Drawing.KnownColor.Control)
            ToolStripTextBox1.ForeColor = System.Drawing.Color.Red
            ToolStripTextBox1.BorderStyle = BorderStyle.None
            ToolStripButton1.Enabled = False
        Else
            ToolStripTextBox1.BackColor = System.Drawing.Color.Pink
            ToolStripTextBox1.ForeColor = System.Drawing.Color.Black
            ToolStripTextBox1.BorderStyle = BorderStyle.None
            ToolStripButton1.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Restores the normal look: control background when read-only, window background when
    ''' editable, black text either way.
    ''' </summary>
    Private Sub format_validated()
        If IsReadOnly_ Then
            ToolStripTextBox1.BackColor = System.Drawing.Color.FromKnownColor(System.Drawing.KnownColor.Control)
            ToolStripTextBox1.ForeColor = System.Drawing.Color.Black
            ToolStripTextBox1.BorderStyle = BorderStyle.None
            ToolStripButton1.Enabled = False
        Else
            ToolStripTextBox1.BackColor = System.Drawing.Color.FromKnownColor(System.Drawing.KnownColor.Window)
            ToolStripTextBox1.ForeColor = System.Drawing.Color.Black
            ToolStripTextBox1.BorderStyle = BorderStyle.None
            ToolStripButton1.Enabled = True
        End If
    End Sub

    ' Focus -----------------------------------------------------
    Public Sub SetFocus()
        ' The text box takes focus and all of its text is selected, so typing replaces the old
        ' value.
        Me.Focus()
        ToolStripTextBox1.Focus()
        ToolStripTextBox1.SelectAll()
    End Sub

    ' Clicks sul toolstrip -------------------------------------
    Private Sub ToolStripButton1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton1.Click
        ' The calculator button evaluates the expression and writes the result back.
        evaluate_expression()
    End Sub

    ''' <summary>
    ''' On success the text is replaced by the numeric result, which triggers Validate. On an
    ''' Algebra error a message box reports the error code and the text is kept.
    ''' </summary>
    Private Sub evaluate_expression()
        Dim ris As Single
        Dim myError As Algebra.AlgebraError
        ris = Algebra.Evaluate(ToolStripTextBox1.Text, myError)

        If myError <> Algebra.AlgebraError.None Then
            ShowMessage.CustomBoxMsgs("UnitsControl_err", MsgBoxStyle.Exclamation, "3DMacro", myError)
        Else
            ' Str always uses a period as the decimal separator and pads non-negative numbers with
            ' a leading space, which Trim removes.
            ToolStripTextBox1.Text = Trim(Str(ris))
        End If
    End Sub
#End Region

#Region "Dimensioni"
    ''' <summary>
    ''' Re-validating on an enable change switches between the grey disabled box and the validated
    ''' colours.
    ''' </summary>
    Private Sub UnitsControl_EnabledChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.EnabledChanged
        Validate()
    End Sub

    Private Sub UnitsControl_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        SetSize()
    End Sub

    ''' <summary>
    ''' The units button gets a fixed 50 px with AutoSize off, so the label length never shifts the
    ''' layout. The text box takes the rest minus 6 px. With a width of 200, a 24 px calculator and
    ''' a 20 px lightbulb, the box is 200 - 24 - 20 - 50 - 6 = 100 px.
    ''' </summary>
    Private Sub SetSize()
        ToolStripDropDownButton1.AutoSize = False
        ToolStripDropDownButton1.Width = 50
        ToolStripTextBox1.Width = Me.Width - ToolStripButton1.Width - DropDownSuggested.Width - ToolStripDropDownButton1.Width - 6
    End Sub

    ''' <summary>
    ''' Re-validates so the read-only or editable colours apply at once. NoFeedBack lets callers
    ''' switch modes without raising ValueChanged.
    ''' </summary>
    Public Sub SetReadOnly(Optional ByVal b As Boolean = True, Optional ByVal NoFeedBack As Boolean = False)
        Me.ToolStripTextBox1.ReadOnly = b
        IsReadOnly_ = b
        Validate(NoFeedBack)
    End Sub

    Public Function IsReadOnly() As Boolean
        Return IsReadOnly_
    End Function

    ''' <summary>
    ''' Falls back to the control's Name when no description was given to Prepare.
    ''' </summary>
    Public Function GetDescription() As String
        If Description = "" Then
            GetDescription = Me.Name
        Else
            GetDescription = Description
        End If
    End Function

    Public Function GetValidationCriterionString() As String
        ' Builds a localized description of the rule. Bounds are formatted with the current unit
        ' set, or with the synonym when no unit set is active. Interval and IntervalLOpen share
        ' one message. Rules not listed here leave the function returning Nothing.
        Select Case Validation
            Case ValidationType.None
                GetValidationCriterionString = lang3dm.Language.GetFromDictionary("UnitsControl", "UnitsControl_Msg003")
            Case ValidationType.Positive
                GetValidationCriterionString = lang3dm.Language.GetFromDictionary("UnitsControl", "UnitsControl_Msg004")
            Case ValidationType.PositiveOrZero
                GetValidationCriterionString = lang3dm.Language.GetFromDictionary("UnitsControl", "UnitsControl_Msg005")
            Case ValidationType.Negative
                GetValidationCriterionString = lang3dm.Language.GetFromDictionary("UnitsControl", "UnitsControl_Msg006")
            Case ValidationType.NegativeOrZero
                GetValidationCriterionString = lang3dm.Language.GetFromDictionary("UnitsControl", "UnitsControl_Msg007")
            Case ValidationType.Interval, ValidationType.IntervalLOpen
                If CurrentUnits IsNot Nothing Then
                    GetValidationCriterionString = lang3dm.Language.GetFromDictionary("UnitsControl", "UnitsControl_Msg008") & " " & UtilBase.FormatUnits(ValidationValue1, Figure, CurrentUnits) & lang3dm.Language.GetFromDictionary("UnitsControl", "UnitsControl_Msg009") & UtilBase.FormatUnits(ValidationValue2, Figure, CurrentUnits)
                Else
                    GetValidationCriterionString = lang3dm.Language.GetFromDictionary("UnitsControl", "UnitsControl_Msg010") & " " & UtilBase.FormatUnits(ValidationValue1, Figure, CurrentSynonym) & lang3dm.Language.GetFromDictionary("UnitsControl", "UnitsControl_Msg011") & UtilBase.FormatUnits(ValidationValue2, Figure, CurrentSynonym)
                End If
            Case ValidationType.IntervalOrZero
                If CurrentUnits IsNot Nothing Then
                    GetValidationCriterionString = lang3dm.Language.GetFromDictionary("UnitsControl", "UnitsControl_Msg012") & " " & UtilBase.FormatUnits(ValidationValue1, Figure, CurrentUnits) & lang3dm.Language.GetFromDictionary("UnitsControl", "UnitsControl_Msg013") & UtilBase.FormatUnits(ValidationValue2, Figure, CurrentUnits)
                Else
                    GetValidationCriterionString = lang3dm.Language.GetFromDictionary("UnitsControl", "UnitsControl_Msg014") & " " & UtilBase.FormatUnits(ValidationValue1, Figure, CurrentSynonym) & lang3dm.Language.GetFromDictionary("UnitsControl", "UnitsControl_Msg015") & UtilBase.FormatUnits(ValidationValue2, Figure, CurrentSynonym)
                End If
            Case ValidationType.Larger
                If CurrentUnits IsNot Nothing Then
                    GetValidationCriterionString = lang3dm.Language.GetFromDictionary("UnitsControl", "UnitsControl_Msg016") & " " & UtilBase.FormatUnits(ValidationValue1, Figure, CurrentUnits)
                Else
                    GetValidationCriterionString = lang3dm.Language.GetFromDictionary("UnitsControl", "UnitsControl_Msg017") & " " & UtilBase.FormatUnits(ValidationValue1, Figure, CurrentSynonym)
                End If
            Case ValidationType.LargerOrEqual
                If CurrentUnits IsNot Nothing Then
                    GetValidationCriterionString = lang3dm.Language.GetFromDictionary("UnitsControl", "UnitsControl_Msg018") & " " & UtilBase.FormatUnits(ValidationValue1, Figure, CurrentUnits)
                Else
                    GetValidationCriterionString = lang3dm.Language.GetFromDictionary("UnitsControl", "UnitsControl_Msg019") & " " & UtilBase.FormatUnits(ValidationValue1, Figure, CurrentSynonym)
                End If
            Case ValidationType.Less
                If CurrentUnits IsNot Nothing Then
                    GetValidationCriterionString = lang3dm.Language.GetFromDictionary("UnitsControl", "UnitsControl_Msg020") & " " & UtilBase.FormatUnits(ValidationValue1, Figure, CurrentUnits)
                Else
                    GetValidationCriterionString = lang3dm.Language.GetFromDictionary("UnitsControl", "UnitsControl_Msg021") & " " & UtilBase.FormatUnits(ValidationValue1, Figure, CurrentSynonym)
                End If
            Case ValidationType.LessOrEqual
                If CurrentUnits IsNot Nothing Then
                    GetValidationCriterionString = lang3dm.Language.GetFromDictionary("UnitsControl", "UnitsControl_Msg022") & " " & UtilBase.FormatUnits(ValidationValue1, Figure, CurrentUnits)
                Else
                    GetValidationCriterionString = lang3dm.Language.GetFromDictionary("UnitsControl", "UnitsControl_Msg023") & " " & UtilBase.FormatUnits(ValidationValue1, Figure, CurrentSynonym)
                End If
        End Select
    End Function

    Public Sub UpdateValueTip()
        ' The tooltip shows Value in display units, not the base value.
        ToolStripButton1.ToolTipText = lang3dm.Language.GetFromDictionary("UnitsControl", "UnitsControl_Msg024") + UtilBase.FormatStd(Me.Value)
    End Sub

#End Region

#Region "Menu, colori"
    ''' <summary>
    ''' Runs each time the menu opens. It removes the last item whose text starts with the Msg025
    ''' string, scanning backwards and stopping after one removal, then adds a fresh "apply to all"
    ''' item if another control shares the figure. This keeps the item's unit text current.
    ''' </summary>
    Private Sub ToolStripDropDownButton1_DropDownOpening(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolStripDropDownButton1.DropDownOpening
        Dim n As Integer
        n = lang3dm.Language.GetFromDictionary("UnitsControl", "UnitsControl_Msg025").Length
        For i As Integer = ToolStripDropDownButton1.DropDownItems.Count - 1 To 0 Step -1
            If Strings.Left(ToolStripDropDownButton1.DropDownItems(i).Text, n) = lang3dm.Language.GetFromDictionary("UnitsControl", "UnitsControl_Msg025") Then
                ToolStripDropDownButton1.DropDownItems.RemoveAt(i)
                Exit For
            End If
        Next

        Dim t2 As ToolStripMenuItem
        If OtherCompatible() Then
            t2 = ToolStripDropDownButton1.DropDownItems.Add(lang3dm.Language.GetFromDictionary("UnitsControl", "UnitsControl_Msg026") & " " & Figure.UnitText(CurrentUnits, False, False, False, 1) & " " & lang3dm.Language.GetFromDictionary("UnitsControl", "UnitsControl_Msg027"), Nothing, evtAllClick)
            ' With AutoSetAll on, propagation already happens on every change, so the item only
            ' shows that state.
            If AutoSetAll = True Then
                t2.Checked = True
                t2.Enabled = False
            End If
        End If
    End Sub

    ''' <summary>
    ''' Both the Tag and the flag record hover, and Invalidate forces the Paint handler to redraw
    ''' with the hover colour.
    ''' </summary>
    Private Sub ToolStripDropDownButton1_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolStripDropDownButton1.MouseEnter
        MouseOnUnits = True
        ToolStripDropDownButton1.Tag = True
        ToolStripDropDownButton1.Invalidate()
    End Sub

    Private Sub ToolStripDropDownButton1_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolStripDropDownButton1.MouseLeave
        MouseOnUnits = False
        ToolStripDropDownButton1.Tag = False
        ToolStripDropDownButton1.Invalidate()
    End Sub

    ''' <summary>
    ''' Same hover tracking for the calculator button, which switches between the two calculator
    ''' images.
    ''' </summary>
    Private Sub ToolStripButton1_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolStripButton1.MouseEnter
        ToolStripButton1.Tag = True
        MouseOnCalc = True
        ToolStripButton1.Invalidate()
    End Sub

    Private Sub ToolStripButton1_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolStripButton1.MouseLeave
        ToolStripButton1.Tag = False
        MouseOnCalc = False
        ToolStripButton1.Invalidate()
    End Sub
#End Region

#Region "NotValid"
    ''' <summary>
    ''' The override survives later edits, because Validate checks NotValid after IsValid, and it
    ''' lasts until RemoveNotValid is called.
    ''' </summary>
    Public Sub SetNotValid()
        NotValid = True
        format_not_validated()
    End Sub
    ''' <summary>
    ''' Clears the override and repaints as valid, without re-checking the text.
    ''' </summary>
    Public Sub RemoveNotValid()
        NotValid = False
        format_validated()
    End Sub
#End Region

#Region "Suggested"

    ''' <summary>
    ''' The lightbulb appears only once a suggestion exists. The value is in base units and goes to
    ''' SingleCollection.AddIfNotPresent with 0.1 as its second argument.
    ''' </summary>
    Public Sub AddSuggested(ByVal v As Single, Optional ByVal comment As String = "")
        Me.DropDownSuggested.Visible = True
        SuggestedValues.AddIfNotPresent(v, 0.1, comment)
    End Sub

    ''' <summary>
    ''' The list is rebuilt on each opening, so the labels use whatever units are current. Each
    ''' item's Tag keeps the base value for ClickOnSuggestedValue.
    ''' </summary>
    Private Sub DropDownSuggested_DropDownOpening(ByVal sender As Object, ByVal e As System.EventArgs) Handles DropDownSuggested.DropDownOpening
        DropDownSuggested.DropDown.BackColor = Color.DarkOrange
        Me.DropDownSuggested.DropDownItems.Clear()
        If SuggestedValues Is Nothing Then
            DropDownSuggested.DropDownItems.Add(lang3dm.Language.GetFromDictionary("UnitsControl", "UnitsControl_Msg028"))
            DropDownSuggested.DropDownItems.Item(0).Enabled = False
        ElseIf SuggestedValues.Count = 0 Then
            DropDownSuggested.DropDownItems.Add(lang3dm.Language.GetFromDictionary("UnitsControl", "UnitsControl_Msg029"))
            DropDownSuggested.DropDownItems.Item(0).Enabled = False
        Else
            For Each x As SinglePlus In SuggestedValues
                If x.Comment = "" Then
                    If CurrentUnits IsNot Nothing Then
                        DropDownSuggested.DropDownItems.Add(UtilBase.FormatUnits(x.Value, Figure, CurrentUnits), Nothing, evtSuggestedValueClick)
                    Else
                        DropDownSuggested.DropDownItems.Add(UtilBase.FormatUnits(x.Value, Figure, CurrentSynonym), Nothing, evtSuggestedValueClick)
                    End If
                Else
                    If CurrentUnits IsNot Nothing Then
                        DropDownSuggested.DropDownItems.Add(UtilBase.FormatUnits(x.Value, Figure, CurrentUnits) + " (" + x.Comment + ")", Nothing, evtSuggestedValueClick)
                    Else
                        DropDownSuggested.DropDownItems.Add(UtilBase.FormatUnits(x.Value, Figure, CurrentSynonym) + " (" + x.Comment + ")", Nothing, evtSuggestedValueClick)
                    End If
                End If
                ' Tags the item just added, which is always the last one in the collection.
                DropDownSuggested.DropDownItems(DropDownSuggested.DropDownItems.Count - 1).Tag = x.Value
            Next
        End If
    End Sub

    ''' <summary>
    ''' The Tag holds the base value, and Assign converts it to display units with the current
    ''' precision and writes the text.
    ''' </summary>
    Private Sub ClickOnSuggestedValue(ByVal sender As Object, ByVal e As EventArgs)
        Dim r As Single
        r = CType(sender, ToolStripItem).Tag
        Assign(r, True, Me.nSignificative)
    End Sub


#End Region

#Region "Interface"

    ''' <summary>
    ''' Empty hook for derived controls, called after ValueChanged.
    ''' </summary>
    Public Overridable Sub OnValueChanged()

    End Sub

    Private Sub UnitsControl_Load(sender As Object, e As EventArgs) Handles Me.Load

    End Sub

    ''' <summary>
    ''' Focus on the control is forwarded to the text box, with the text selected.
    ''' </summary>
    Public Overridable Sub UnitsControl_GotFocus(sender As Object, e As EventArgs) Handles Me.GotFocus
        Me.ToolStripTextBox1.Focus()
        Me.ToolStripTextBox1.SelectAll()
    End Sub

    ''' <summary>
    ''' Draws the unit label itself, vertically centred. Hover uses colorText, otherwise the
    ''' button's ForeColor (green for synonyms), and a disabled control uses dark grey.
    ''' </summary>
    Private Sub ToolStripDropDownButton1_Paint(sender As Object, e As PaintEventArgs) Handles ToolStripDropDownButton1.Paint
        e.Graphics.Clear(Me.BackColor)
        e.Graphics.MeasureString(ToolStripDropDownButton1.Text, ToolStripDropDownButton1.Font, 10000)
        If Me.Enabled Then
            If MouseOnUnits Then
                Using b As New System.Drawing.SolidBrush(colorText)
                    e.Graphics.DrawString(ToolStripDropDownButton1.Text, ToolStripDropDownButton1.Font, b, 0, ToolStripDropDownButton1.Height * 0.5, BaseMain.sfLeftCenter)
                End Using
            Else
                Using b As New System.Drawing.SolidBrush(ToolStripDropDownButton1.ForeColor)
                    e.Graphics.DrawString(ToolStripDropDownButton1.Text, ToolStripDropDownButton1.Font, b, 0, ToolStripDropDownButton1.Height * 0.5, BaseMain.sfLeftCenter)
                End Using
            End If
        Else
            Using b As New System.Drawing.SolidBrush(System.Drawing.Color.DarkGray)
                e.Graphics.DrawString(ToolStripDropDownButton1.Text, ToolStripDropDownButton1.Font, b, 0, ToolStripDropDownButton1.Height * 0.5, BaseMain.sfLeftCenter)
            End Using
        End If

    End Sub

    ''' <summary>
    ''' Draws only when the control is enabled and both calculator images exist. A read-only control
    ''' shows the read-only image or nothing at all. The vertical offset is computed from imgCalc's
    ''' height for all three images.
    ''' </summary>
    Private Sub ToolStripButton1_Paint(sender As Object, e As PaintEventArgs) Handles ToolStripButton1.Paint
        e.Graphics.Clear(Me.BackColor)
        If imgCalc IsNot Nothing AndAlso imgCalcOn IsNot Nothing AndAlso Me.Enabled Then
            If Me.IsReadOnly Then
                If imgCalcReadOnly IsNot Nothing Then
                    e.Graphics.DrawImage(imgCalcReadOnly, 0, CInt(e.ClipRectangle.Height * 0.5 - imgCalc.Height * 0.5), imgCalcOn.Width, imgCalcOn.Height)
                End If
            Else
                If MouseOnCalc Then
                    If imgCalcOn IsNot Nothing Then
                        e.Graphics.DrawImage(imgCalcOn, 0, CInt(e.ClipRectangle.Height * 0.5 - imgCalc.Height * 0.5), imgCalcOn.Width, imgCalcOn.Height)
                    End If
                Else
                    If imgCalc IsNot Nothing Then
                        e.Graphics.DrawImage(imgCalc, 0, CInt(e.ClipRectangle.Height * 0.5 - imgCalc.Height * 0.5), imgCalc.Width, imgCalc.Height)
                    End If
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' The lightbulb is drawn only when enabled and both images exist, and hover selects the lit
    ''' image.
    ''' </summary>
    Private Sub DropDownSuggested_Paint(sender As Object, e As PaintEventArgs) Handles DropDownSuggested.Paint
        e.Graphics.Clear(Me.BackColor)
        If imgSugg IsNot Nothing AndAlso imgSuggOn IsNot Nothing AndAlso Me.Enabled Then
            If MouseOnSugg Then
                e.Graphics.DrawImage(imgSuggOn, 0, CInt(DropDownSuggested.Height * 0.5 - imgSuggOn.Height * 0.5), imgSuggOn.Width, imgSuggOn.Height)
            Else
                e.Graphics.DrawImage(imgSugg, 0, CInt(DropDownSuggested.Height * 0.5 - imgSugg.Height * 0.5), imgSugg.Width, imgSugg.Height)
            End If
        End If
    End Sub

    Private Sub DropDownSuggested_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles DropDownSuggested.MouseEnter
        MouseOnSugg = True
        DropDownSuggested.Invalidate()
    End Sub

    Private Sub DropDownSuggested_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles DropDownSuggested.MouseLeave
        MouseOnSugg = False
        DropDownSuggested.Invalidate()
    End Sub


#End Region

#Region "UDL e Angoli"

    ''' <summary>
    ''' Updates only the units label, never the text or Value. Dimensionless figures show PureText
    ''' and drop the menu. Otherwise the label shows the unit text, the synonym name in green, or an
    ''' empty grey label when neither is set.
    ''' </summary>
    Public Sub SetCurrentUnits(ByVal u As UnitSet)
        CurrentUnits = u
        If Figure.Len = 0 And Figure.Time = 0 And Figure.Force = 0 Then
            Me.ToolStripDropDownButton1.Text = PureText
            Me.ToolStripDropDownButton1.DropDownItems.Clear()
        Else
            If CurrentUnits IsNot Nothing Then
                ToolStripDropDownButton1.Text = Figure.UnitText(CurrentUnits, False, False, False, 1)
                ToolStripDropDownButton1.ForeColor = colorText
            ElseIf CurrentSynonym IsNot Nothing Then
                ToolStripDropDownButton1.Text = CurrentSynonym.Name
                ToolStripDropDownButton1.ForeColor = Color.Green
            Else
                ToolStripDropDownButton1.Text = ""
                ToolStripDropDownButton1.ForeColor = Color.Gray
            End If
        End If
    End Sub

    ''' <summary>
    ''' Switches to degree display, rebuilds the menu with the degree entry checked, and
    ''' re-evaluates the text through evaluate_expression.
    ''' </summary>
    Public Sub SetDeg()
        DMSMode = False
        deg_appearance()
        Me.ToolStripDropDownButton1.DropDownItems.Clear()
        evaluate_expression()
    End Sub

    ''' <summary>
    ''' Splits GetValue into whole degrees, minutes and seconds and writes them as D, the Msg030
    ''' text, M' S". For 30.5125, D is 30, the minutes are Int(0.5125 × 60 = 30.75) = 30, and the
    ''' seconds are Int(0.75 × 60) = 45, subject to Single rounding.
    ''' </summary>
    Public Sub SetDMS()
        dms_appearance()
        ToolStripDropDownButton1.Enabled = True
        GetValueDMS()
        DMSMode = True
        ToolStripTextBox1.Text = Trim(Str(Int(ValueD))) + lang3dm.Language.GetFromDictionary("UnitsControl", "UnitsControl_Msg030") + Trim(Str(Int(ValueM))) + "' " + Trim(Str(Int(ValueS))) + """ "
    End Sub


    ''' <summary>
    ''' The label reads "dms". The degrees item switches back through ClickOnDeg, and the checked
    ''' DMS item has no handler.
    ''' </summary>
    Private Sub dms_appearance()
        ToolStripDropDownButton1.Text = "dms"
        ToolStripDropDownButton1.ForeColor = colorText
        ToolStripDropDownButton1.Enabled = True
        ToolStripDropDownButton1.DropDownItems.Clear()
        Dim u0, u1 As ToolStripMenuItem
        u0 = ToolStripDropDownButton1.DropDownItems.Add(lang3dm.Language.GetFromDictionary("UnitsControl", "UnitsControl_Msg031"), Nothing, evtClickOnDeg)
        u0.Checked = False
        u1 = ToolStripDropDownButton1.DropDownItems.Add(lang3dm.Language.GetFromDictionary("UnitsControl", "UnitsControl_Msg032"))
        u1.Checked = True
    End Sub

    ''' <summary>
    ''' Mirror of dms_appearance: the degree item is checked and has no handler, and the DMS item
    ''' calls ClickOnDMS.
    ''' </summary>
    Private Sub deg_appearance()
        ToolStripDropDownButton1.Text = lang3dm.Language.GetFromDictionary("UnitsControl", "UnitsControl_Msg033")
        ToolStripDropDownButton1.ForeColor = colorText
        ToolStripDropDownButton1.Enabled = True
        ToolStripDropDownButton1.DropDownItems.Clear()
        Dim u0, u1 As ToolStripMenuItem
        u0 = ToolStripDropDownButton1.DropDownItems.Add(lang3dm.Language.GetFromDictionary("UnitsControl", "UnitsControl_Msg034"))
        u0.Checked = True
        u1 = ToolStripDropDownButton1.DropDownItems.Add(lang3dm.Language.GetFromDictionary("UnitsControl", "UnitsControl_Msg035"), Nothing, evtClickOnDMS)
        u1.Checked = False
    End Sub

    Private Sub ClickOnDeg(ByVal sender As Object, ByVal e As EventArgs)
        SetDeg()
    End Sub

    Private Sub ClickOnDMS(ByVal sender As Object, ByVal e As EventArgs)
        SetDMS()
    End Sub

    ''' <summary>
    ''' Each part is truncated with Int, so fractions of a second are dropped.
    ''' </summary>
    Private Sub GetValueDMS()
        Dim v As Single
        v = GetValue()
        ValueD = Int(v)
        ValueM = Int((v - ValueD) * 60)
        ValueS = Int(((v - ValueD) * 60 - ValueM) * 60)
    End Sub
#End Region

    Public Sub New()
        InitializeComponent()
        ' Localized texts are set after InitializeComponent, which creates the strip items they
        ' apply to.
        InitDictionary()
    End Sub


    Private Sub InitDictionary()
        Me.DropDownSuggested.Text = lang3dm.Language.GetFromDictionary("UnitsControl", "DropDownSuggested", "Text", "Controls")
        Me.ToolStripButton1.Text = lang3dm.Language.GetFromDictionary("UnitsControl", "ToolStripButton1", "Text", "Controls")
    End Sub

    Public Sub SetTextBackColor(ByVal c As Color)
        ' Sets the colour directly. The next Validate or format call overwrites it.
        Me.ToolStripTextBox1.BackColor = c
    End Sub

End Class
