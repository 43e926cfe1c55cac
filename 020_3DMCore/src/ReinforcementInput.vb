' Edits a reinforcement description in a tool-strip text box and keeps a parsed copy of it. Key
' handlers limit typing to digits, a few letters, separators and navigation keys, and turn the
' letters F, O and D and the decimal marks into the Chr(216) symbol. Every text change reparses
' through ProcessRebarString, updates Area and ErrorState, colours the box, raises ValueChanged
' and calls OnValueChanged. SetIn copies the parsed groups into a SectionShapeRebarLine. Assign
' and SetString load text, which triggers the same parse.
Imports BaseLyr

Public Class ReinforcementInput

    Private s As String
    Private ct As Integer
    ''' <summary>
    ''' Parallel arrays of 21 entries filled by ProcessRebarString. ct holds how many entries are in
    ''' use.
    ''' </summary>
    Private n(20) As Integer
    Private fi(20) As Integer
    ''' <summary>
    ''' Area from RebarsArea for the last parse, or 0 when the parse failed.
    ''' </summary>
    Private Area As Single
    Private ErrorState_ As Boolean = False

    Public Event ValueChanged()
    Private valueIsChanged As Boolean = False
    Private rowIndexNum As Integer

    Private Sub ToolStripTextBox1_KeyDown(sender As Object, e As KeyEventArgs) Handles ToolStripTextBox1.KeyDown
        Select Case e.KeyCode
            ' Allowed keys fall through unchanged. Anything not listed is suppressed before
            ' KeyPress sees it.
            Case Keys.D0, Keys.D1, Keys.D2, Keys.D3, Keys.D4, Keys.D5, Keys.D6, Keys.D7, Keys.D8, Keys.D9
            Case Keys.NumPad0, Keys.NumPad1, Keys.NumPad2, Keys.NumPad3, Keys.NumPad4, Keys.NumPad5, Keys.NumPad6, Keys.NumPad7, Keys.NumPad8, Keys.NumPad9
            Case Keys.F, Keys.D, Keys.O, Keys.Decimal
            Case Keys.Add, Keys.Oemplus
            Case Keys.Subtract, Keys.OemMinus
            Case Keys.Space
            Case Keys.Back, Keys.Left, Keys.Right, Keys.Tab, Keys.Home, Keys.End, Keys.Cancel, Keys.Delete
            Case Else
                e.SuppressKeyPress = True
        End Select
    End Sub

    Private Sub ToolStripTextBox1_KeyPress(sender As Object, e As Windows.Forms.KeyPressEventArgs) Handles ToolStripTextBox1.KeyPress
        ' After KeyDown's filter, F, O, D, comma and period become the Chr(216) symbol, and minus
        ' and space become "+".
        Select Case UCase(e.KeyChar)
            Case "F", "O", "D", ",", "."
                e.KeyChar = Chr(216)
            Case "-", " "
                e.KeyChar = "+"
        End Select
    End Sub

    Private Sub ToolStripTextBox1_TextChanged(sender As Object, e As EventArgs) Handles ToolStripTextBox1.TextChanged

        s = ToolStripTextBox1.Text
        ' On success the box turns white and the area is recomputed. On failure it turns pink, the
        ' area drops to 0 and ErrorState is set.
        If ProcessRebarString(s, ct, n, fi, True) Then
            Area = RebarsArea(ct, n, fi)
            ToolStripTextBox1.BackColor = Color.White
            ErrorState_ = False
        Else
            Area = 0
            ToolStripTextBox1.BackColor = Color.Pink
            ErrorState_ = True
        End If

        ' Both notifications fire on every change, including one that leaves the text invalid.
        RaiseEvent ValueChanged()
        OnValueChanged()

    End Sub

    Public Sub SetIn(Rebar As SectionShapeRebarLine)
        If Me.ErrorState Then
            ' In error state, the count passed is 0 while the arrays keep their last values.
            Rebar.SetRebars(0, n, fi)
        Else
            Rebar.SetRebars(ct, n, fi)
        End If
    End Sub

    Public Sub Assign(Rebar As SectionShapeRebarLine)
        ' Setting Text runs ToolStripTextBox1_TextChanged, so assigning reparses and raises
        ' ValueChanged.
        Me.ToolStripTextBox1.Text = Rebar.ToString()
    End Sub

    Public Sub Assign(rebarString As String)
        Me.ToolStripTextBox1.Text = rebarString
    End Sub

    Private Sub ToolStripButton1_Click(sender As Object, e As EventArgs) Handles ToolStripButton1.Click

        Dim Pos As Integer = Me.ToolStripTextBox1.SelectionStart
        Dim Len As Integer = Me.ToolStripTextBox1.SelectionLength
        Dim Simb As String = Chr(216)

        If Len = 0 Then
            ' The symbol goes in at the caret: text "412" with the caret at 1 becomes "4", symbol,
            ' "12", with the caret moved to 2.
            Me.ToolStripTextBox1.Text = Strings.Left(Me.ToolStripTextBox1.Text, Pos) & Simb & Mid(Me.ToolStripTextBox1.Text, Pos + 1)
            Me.ToolStripTextBox1.SelectionStart = Pos + 1
            Me.ToolStripTextBox1.SelectionLength = 0
        Else
            ' With a selection, the selected characters are replaced by the symbol.
            Me.ToolStripTextBox1.Text = Strings.Left(Me.ToolStripTextBox1.Text, Pos) & Simb & Mid(Me.ToolStripTextBox1.Text, Pos + 1 + Len)
            Me.ToolStripTextBox1.SelectionStart = Pos + 1
            Me.ToolStripTextBox1.SelectionLength = 0
        End If

        Me.ToolStripTextBox1.Focus()

    End Sub

    Public Function GetString() As String
        Return Me.ToolStripTextBox1.Text
    End Function

    Public Sub SetString(ByVal s As String)
        Me.ToolStripTextBox1.Text = s
    End Sub

    Private Sub ReinforcementInput_GotFocus(sender As Object, e As EventArgs) Handles Me.GotFocus
        Me.ToolStripTextBox1.Focus()
    End Sub

    Private Sub ReinforcementInput_Resize(sender As Object, e As EventArgs) Handles Me.Resize
        ResizeMe()
    End Sub

    Private Sub ResizeMe()
        Me.ToolStripTextBox1.Width = Me.ToolStrip1.Width - Me.ToolStripButton1.Width - 4
        Me.ToolStripTextBox1.Height = Me.ToolStrip1.Height
    End Sub

    Public Shared Function FormatString(s As String) As String
        ' Replaces only F, unlike KeyPress, which also maps O, D, comma and period.
        Return UCase(s).Replace("F", Chr(216))
    End Function

    Public ReadOnly Property ErrorState() As Boolean
        Get
            Return Me.ErrorState_
        End Get
    End Property

    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Me.ToolStripTextBox1.Font = Me.Font
        ' Loads the localized initial text, which passes through the same parse as typed input.
        InitDictionary()
    End Sub

    Public Sub InitDictionary()

        Me.ToolStripTextBox1.Text = lang3dm.Language.GetFromDictionary("ReinforcementInput", "ToolStripTextBox1", "Text", "Controls")

    End Sub

    Public Description As String = ""

    ''' <summary>
    ''' Empty hook, called after ValueChanged, for subclasses to override.
    ''' </summary>
    Public Overridable Sub OnValueChanged()

    End Sub

End Class
