' Renders a marked-up string as a row of child labels in a user control, so that parts of it can
' be subscript, superscript, Greek (Symbol font) or enlarged. Setting RichText or loading the
' control calls Prepare. Prepare measures the base line height, throws away the previous labels
' and derived fonts, and builds fresh fonts from the control's Font. It then hands the raw text to
' Process, which cuts it into runs at marker characters. Each run goes through Add to AddNormal,
' AddSub or AddSup. Each of these places one label at Position, the running x coordinate, and
' moves Position right by that label's width.
Imports System.Windows.Forms
Imports System.ComponentModel
Imports System.Drawing
Partial Public Class RichLabel
    Inherits UserControl

    ''' <summary>
    ''' Raw text including its marker characters; Label1 only mirrors it.
    ''' </summary>
    Dim Testo As String = Me.Name

#Region "Stato attuale"

    ''' <summary>
    ''' X offset in pixels where the next run's label goes; Prepare resets it to 0 before each
    ''' rebuild.
    ''' </summary>
    Public Position As Integer
    ''' <summary>
    ''' Preferred height of a one-line label in the base font, measured on "M"; AddSub uses it to
    ''' place subscripts.
    ''' </summary>
    Public StandardHeight As Integer
    Public FontStandard As Font
    Public FontSub As Font
    Public FontGreek As Font
    Public FontSubGreek As Font
    Public FontBigStandard As Font
    Public FontBigSub As Font
    Public FontBigGreek As Font
    Public FontBigSubGreek As Font
    Public TextAlign As ContentAlignment

    Public Enum ModeEnum
        Normal
        Superscript
        Subscript
    End Enum
#End Region

#Region "Proprietà"

    <Category("Aspetto"), DefaultValue("RichText"), Description("Testo da visualizzare nel controllo.")> _
    Public Property RichText() As String
        Get
            Return Testo
        End Get
        Set(ByVal value As String)
            ' Each set rebuilds every child label from scratch, so changing the text is not
            ' incremental.
            Testo = value
            Label1.Text = Testo
            Prepare()
            Me.Refresh()
        End Set
    End Property

#End Region

#Region "Metodi"

    Public Sub Prepare()

        Me.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowOnly
        Me.AutoSize = True

        ' Label1 stays hidden; the visible text is made entirely of the labels built by Process.
        Label1.Visible = False

        Dim etichettaInformazioni As New Label

        etichettaInformazioni.Font = Me.Font

        'Parte ad ansi Me.ClientRectangle.Height determinata per tutti i CAPS
        etichettaInformazioni.Text = "M"

        etichettaInformazioni.AutoSize = True

        StandardHeight = etichettaInformazioni.PreferredHeight

        Me.FontStandard = Me.Font
        ' Controls are copied into an array first so the loop does not walk the Controls
        ' collection while disposals change it.
        Dim vecchieEtichette(Me.Controls.Count - 1) As Control
        Me.Controls.CopyTo(vecchieEtichette, 0)
        For Each vecchia As Control In vecchieEtichette
            If vecchia IsNot Label1 Then vecchia.Dispose()
        Next
        ' Derived fonts from the previous rebuild are disposed before being replaced; the
        ' control's own Font is skipped because FontStandard is that same object.
        For Each vecchioFont As Font In New Font() {Me.FontSub, Me.FontGreek, Me.FontSubGreek, Me.FontBigStandard, Me.FontBigSub, Me.FontBigGreek, Me.FontBigSubGreek}
            If vecchioFont IsNot Nothing AndAlso vecchioFont IsNot Me.Font Then vecchioFont.Dispose()
        Next
        ' Sizes scale from the base size: sub 0.8, Greek 1.2, sub Greek 0.96, and every "Big"
        ' variant adds another factor 1.2. With a 10 pt base this gives 8, 12, 9.6, 12, 9.6, 14.4
        ' and 11.52.
        Me.FontSub = New Font(FontStandard.FontFamily, CType(FontStandard.Size * 0.8, Single), FontStandard.Style, FontStandard.Unit)
        Me.FontGreek = New Font("Symbol", CType(FontStandard.Size * 1.2, Single), FontStandard.Style, FontStandard.Unit)
        Me.FontSubGreek = New Font("Symbol", CType(FontStandard.Size * 1.2 * 0.8, Single), FontStandard.Style, FontStandard.Unit)

        Me.FontBigStandard = New Font(FontStandard.FontFamily, CType(1.2 * FontStandard.Size, Single), FontStandard.Style, FontStandard.Unit)
        Me.FontBigSub = New Font(FontStandard.FontFamily, CType(1.2 * FontStandard.Size * 0.8, Single), FontStandard.Style, FontStandard.Unit)
        Me.FontBigGreek = New Font("Symbol", CType(1.2 * FontStandard.Size * 1.2, Single), FontStandard.Style, FontStandard.Unit)
        Me.FontBigSubGreek = New Font("Symbol", CType(1.2 * FontStandard.Size * 1.2 * 0.8, Single), FontStandard.Style, FontStandard.Unit)

        ' This also detaches Label1 from the control, though the field still refers to it.
        Me.Controls.Clear()

        Position = 0
        Process(Testo)

    End Sub

    ''' <summary>
    ''' Markers switch state and are never shown: § back to normal, ^ superscript, _ subscript, @
    ''' Greek on, ç Greek off, £ big on, $ big off. Position mode, Greek and big are independent, so
    ''' "£_x" gives a big subscript x. Each marker first flushes the pending run with the state in
    ''' force before it. For example, "f_ck" gives "f" normal, then "ck" subscript.
    ''' </summary>
    Public Sub Process(ByVal text As String)

        Dim etichettaAppoggio As New Label

        Dim PrecTextNormal As String = ""
        Dim lettera As String
        Dim modalita As ModeEnum = ModeEnum.Normal
        Dim greek As Boolean = False
        Dim big As Boolean = False

        For i = 1 To Len(text)

            lettera = Mid(text, i, 1)

            If lettera = "§" Then
                Me.Add(PrecTextNormal, modalita, greek, big)
                modalita = ModeEnum.Normal
                PrecTextNormal = ""
            ElseIf lettera = "^" Then
                Me.Add(PrecTextNormal, modalita, greek, big)
                modalita = ModeEnum.Superscript
                PrecTextNormal = ""
            ElseIf lettera = "_" Then
                Me.Add(PrecTextNormal, modalita, greek, big)
                modalita = ModeEnum.Subscript
                PrecTextNormal = ""
            ElseIf lettera = "@" Then
                Me.Add(PrecTextNormal, modalita, greek, big)
                greek = True
                PrecTextNormal = ""
            ElseIf lettera = "ç" Then
                Me.Add(PrecTextNormal, modalita, greek, big)
                greek = False
                PrecTextNormal = ""
            ElseIf lettera = "£" Then
                Me.Add(PrecTextNormal, modalita, greek, big)
                big = True
                PrecTextNormal = ""
            ElseIf lettera = "$" Then
                Me.Add(PrecTextNormal, modalita, greek, big)
                big = False
                PrecTextNormal = ""
            Else
                PrecTextNormal &= lettera
            End If

        Next

        ' Flushes whatever follows the last marker, or the whole text if it has none.
        Me.Add(PrecTextNormal, modalita, greek, big)

    End Sub

#End Region


#Region "Gestione testo"

    Private Sub Add(ByVal s As String, ByVal mode As ModeEnum, ByVal greek As Boolean, ByVal big As Boolean)

        ' Empty runs come from adjacent markers or a leading marker; they create no label.
        If s = "" Then
            Exit Sub
        End If

        Select Case mode
            Case ModeEnum.Normal
                Me.AddNormal(s, greek, big)
            Case ModeEnum.Subscript
                Me.AddSub(s, greek, big)
            Case ModeEnum.Superscript
                Me.AddSup(s, greek, big)
        End Select

    End Sub


    Private Sub AddSub(ByVal s As String, Optional ByVal Greek As Boolean = False, Optional ByVal big As Boolean = False)

        Dim etichettaInformazioni As New Label

        etichettaInformazioni.Text = s
        ' TextAlign equals Nothing only while the field still holds its default 0, which is not a
        ' ContentAlignment member, so that case means no alignment was chosen.
        If Me.TextAlign = Nothing Then
            etichettaInformazioni.TextAlign = ContentAlignment.BottomLeft
        Else
            etichettaInformazioni.TextAlign = Me.TextAlign
        End If
        etichettaInformazioni.Margin = New Padding(0)
        If Greek Then
            If big Then
                etichettaInformazioni.Font = Me.FontBigSubGreek
            Else
                etichettaInformazioni.Font = Me.FontSubGreek
            End If
        Else
            If big Then
                etichettaInformazioni.Font = Me.FontBigSub
            Else
                etichettaInformazioni.Font = Me.FontSub
            End If
        End If
        etichettaInformazioni.AutoSize = True

        ' The label's bottom edge sits at (client height + 1.2 × StandardHeight) / 2. Example:
        ' height 30, StandardHeight 20 and a label 16 high give (30 + 20 + 4) / 2 − 16 = 11.
        etichettaInformazioni.Location = New Point(Position, CType((Me.ClientRectangle.Height + Me.StandardHeight + (Me.StandardHeight * 0.2)) / 2 - etichettaInformazioni.PreferredHeight, Integer))

        Me.Controls.Add(etichettaInformazioni)

        Position += etichettaInformazioni.Width

    End Sub

    ''' <summary>
    ''' Superscripts use the same reduced fonts as subscripts and differ only in alignment and in
    ''' being pinned to the top edge.
    ''' </summary>
    Private Sub AddSup(ByVal s As String, Optional ByVal Greek As Boolean = False, Optional ByVal big As Boolean = False)

        Dim etichettaInformazioni As New Label

        etichettaInformazioni.Text = s
        If Me.TextAlign = Nothing Then
            etichettaInformazioni.TextAlign = ContentAlignment.TopLeft
        Else
            etichettaInformazioni.TextAlign = Me.TextAlign
        End If
        etichettaInformazioni.Margin = New Padding(0)
        If Greek Then
            If big Then
                etichettaInformazioni.Font = Me.FontBigSubGreek
            Else
                etichettaInformazioni.Font = Me.FontSubGreek
            End If
        Else
            If big Then
                etichettaInformazioni.Font = Me.FontBigSub
            Else
                etichettaInformazioni.Font = Me.FontSub
            End If
        End If
        etichettaInformazioni.AutoSize = True
        etichettaInformazioni.Location = New Point(Position, 0)
        Me.Controls.Add(etichettaInformazioni)
        Position += etichettaInformazioni.Width
    End Sub

    Private Sub AddNormal(ByVal s As String, Optional ByVal Greek As Boolean = False, Optional ByVal big As Boolean = False)

        Dim etichettaInformazioni As New Label

        etichettaInformazioni.Text = s
        If Me.TextAlign = Nothing Then
            etichettaInformazioni.TextAlign = ContentAlignment.TopLeft
        Else
            etichettaInformazioni.TextAlign = Me.TextAlign
        End If
        etichettaInformazioni.Margin = New Padding(0)
        If Greek Then
            If big Then
                etichettaInformazioni.Font = Me.FontBigGreek
            Else
                etichettaInformazioni.Font = Me.FontGreek
            End If
        Else
            If big Then
                etichettaInformazioni.Font = Me.FontBigStandard
            Else
                etichettaInformazioni.Font = Me.FontStandard
            End If
        End If
        etichettaInformazioni.AutoSize = True

        ' Normal runs are centred vertically in the client area.
        etichettaInformazioni.Location = New Point(Position, CType((Me.ClientRectangle.Height - etichettaInformazioni.PreferredHeight) / 2, Integer))

        Me.Controls.Add(etichettaInformazioni)

        ' This advances by PreferredWidth, while AddSub and AddSup advance by Width.
        Position += etichettaInformazioni.PreferredWidth

    End Sub

#End Region

    Private Sub RichLabel_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Prepare()
        ' The theme is applied after Prepare, so it also reaches the labels just created.
        If ThemeManagementUI.ColorManagement.ApplyCustomTheme Then ThemeManagementUI.ColorManagement.ApplyThemeToControl(Me, False, False)
    End Sub

End Class
