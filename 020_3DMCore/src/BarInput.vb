Imports BaseLyr
Imports lang3dm

Public Class BarInput
    Public Event ValueChanged()

    Public Mode As BarSection.BarSectionTypeEnum
    Private AssociatedBarSection As BarSection      'Se è necessario automaticamente aggiornare una sezione è qui
    Private Processing As Boolean                       'Se è in esecuzione una processValues()
    Private Processing2 As Boolean                      'Setting forzato iniziale


    Public Sub New()

        ' La chiamata è richiesta dalla finestra di progettazione.
        InitializeComponent()
        InitDictionary()

    End Sub

    Private Sub InitDictionary()
        AreaToolStripMenuItem.Text = Language.GetFromDictionary("BarInput", "AreaToolStripMenuItem", "Text", "Controls")
        BarraRettangolareToolStripMenuItem.Text = Language.GetFromDictionary("BarInput", "BarraRettangolareToolStripMenuItem", "Text", "Controls")
        TondinoToolStripMenuItem.Text = Language.GetFromDictionary("BarInput", "TondinoToolStripMenuItem", "Text", "Controls")
        ToolStripLabel1.Text = Language.GetFromDictionary("BarInput", "ToolStripLabel1", "Text", "Controls")
        ToolStripLabel2.Text = Language.GetFromDictionary("BarInput", "ToolStripLabel2", "Text", "Controls")
        ToolStripLabel3.Text = Language.GetFromDictionary("BarInput", "ToolStripLabel3", "Text", "Controls")
        ToolStripTextBox1.Text = Language.GetFromDictionary("BarInput", "ToolStripTextBox1", "Text", "Controls")
        ToolStripTextBox2.Text = Language.GetFromDictionary("BarInput", "ToolStripTextBox2", "Text", "Controls")
        ToolStripTextBox3.Text = Language.GetFromDictionary("BarInput", "ToolStripTextBox3", "Text", "Controls")
    End Sub


    Public Sub Prepare(Optional StartUpMode As BarSection.BarSectionTypeEnum = BarSection.BarSectionTypeEnum.Area)
        Processing = False
        Processing2 = False
        AssociatedBarSection = Nothing
        SwitchToMode(StartUpMode)        'Setting forzato iniziale
    End Sub


    Public Sub SwitchToMode(ByVal mode_ As BarSection.BarSectionTypeEnum)
        Mode = mode_

        Select Case Mode
            Case BarSection.BarSectionTypeEnum.Area
                ToolStripDropDownButton1.Image = My.Resources.Resources.sm_bar_area
                ToolStripLabel2.Visible = False
                ToolStripLabel3.Visible = False
                ToolStripTextBox2.Visible = False
                ToolStripTextBox3.Visible = False
                ' Only Area mode lets the user type the area. The other modes compute it.
                ToolStripTextBox1.Enabled = True
                ToolStripTextBox1.Focus()
            Case BarSection.BarSectionTypeEnum.Phi
                ToolStripLabel2.Visible = True
                ToolStripLabel3.Visible = False
                ToolStripDropDownButton1.Image = My.Resources.Resources.sm_phi
                ToolStripTextBox2.Visible = True
                ToolStripTextBox3.Visible = False
                ToolStripTextBox1.Enabled = False
                ToolStripTextBox2.Focus()
            Case BarSection.BarSectionTypeEnum.Rectangle
                ToolStripLabel2.Visible = True
                ToolStripLabel3.Visible = True
                ToolStripDropDownButton1.Image = My.Resources.Resources.sm_rect_bar
                ToolStripTextBox2.Visible = True
                ToolStripTextBox3.Visible = True
                ToolStripTextBox1.Enabled = False
                ToolStripTextBox2.Focus()
        End Select

        ProcessValues()
    End Sub

    Private Sub TondinoToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles TondinoToolStripMenuItem.Click
        SwitchToMode(BarSection.BarSectionTypeEnum.Phi)
    End Sub

    Private Sub BarraRettangolareToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles BarraRettangolareToolStripMenuItem.Click
        SwitchToMode(BarSection.BarSectionTypeEnum.Rectangle)
    End Sub

    Private Sub AreaToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles AreaToolStripMenuItem.Click
        SwitchToMode(BarSection.BarSectionTypeEnum.Area)
    End Sub

    Private Sub ToolStripTextBox2_TextChanged(sender As Object, e As EventArgs) Handles ToolStripTextBox2.TextChanged
        ProcessValues()
    End Sub

    Private Sub ToolStripTextBox3_TextChanged(sender As Object, e As EventArgs) Handles ToolStripTextBox3.TextChanged
        ProcessValues()
    End Sub

    Private Sub ProcessValues()
        If Processing Or Processing2 Then Exit Sub
        Processing = True
        ' Boxes hold mm and are converted to cm. Val turns non-numeric text into 0 and reads only
        ' a '.' decimal point. Phi 20 mm gives pi*2^2/4 = 3.1416 cmq. Rectangle 20 x 10 mm gives
        ' 2*1 = 2 cmq. Area mode leaves the typed area as it is.
        Dim e0 As Single = Val(ToolStripTextBox2.Text) / 10.0
        Dim e1 As Single = Val(ToolStripTextBox3.Text) / 10.0
        Dim res As Single
        Select Case Mode
            Case BarSection.BarSectionTypeEnum.Phi
                res = Math.PI * e0 ^ 2 / 4.0
                ToolStripTextBox1.Text = UtilBase.FormatStd(res)
            Case BarSection.BarSectionTypeEnum.Rectangle
                res = e0 * e1
                ToolStripTextBox1.Text = UtilBase.FormatStd(res)
        End Select
        If AssociatedBarSection IsNot Nothing Then
            ' Runs after the area box is written, so it replaces the zero dimensions the area
            ' box's TextChanged handler has just stored in the linked section. The dimensions go
            ' back to mm, and the area is never negative, so Sett keeps it.
            AssociatedBarSection.Sett(Mode, e0 * 10.0F, e1 * 10.0F, Val(ToolStripTextBox1.Text))
        End If
        Processing = False
    End Sub

    Public Function GetArea() As Single
        Return Val(ToolStripTextBox1.Text)
    End Function

    Public Sub SetToBarSection(ByRef bs As BarSection)
        ' Dimensions go in as typed, in mm, matching the units BarSection uses.
        bs.Sett(Mode, Val(ToolStripTextBox2.Text), Val(ToolStripTextBox3.Text), Val(ToolStripTextBox1.Text))
    End Sub

    Public Sub SetFromBarSection(bs As BarSection)      'Attenzione che innesca ProcessValues()
        ' Stops ProcessValues from recomputing the area from half-loaded boxes. This includes the
        ' call at the end of SwitchToMode, so the stored area is shown unchanged.
        Processing2 = True
        SwitchToMode(bs.BarSectionType)
        ToolStripTextBox2.Text = UtilBase.FormatStd(bs.Dimension0)
        ToolStripTextBox3.Text = UtilBase.FormatStd(bs.Dimension1)
        ToolStripTextBox1.Text = UtilBase.FormatStd(bs.Area)
        Processing2 = False
    End Sub


    Public Sub AssociateBarSection(ByRef bs As BarSection)
        If bs IsNot AssociatedBarSection Then
            ' Unlink first, or each text change made by SetFromBarSection would be written into
            ' the previous section through the area box's TextChanged handler.
            AssociatedBarSection = Nothing
            SetFromBarSection(bs)
            AssociatedBarSection = bs
        End If
    End Sub

    Private Sub ToolStripTextBox1_TextChanged(sender As Object, e As EventArgs) Handles ToolStripTextBox1.TextChanged
        If AssociatedBarSection IsNot Nothing Then
            ' Fires on every write to the area box, including writes from ProcessValues.
            ' Dimensions are zeroed because a typed area has none.
            AssociatedBarSection.Sett(Mode, 0, 0, Val(ToolStripTextBox1.Text))
        End If
        RaiseEvent ValueChanged()
    End Sub
End Class

Public Class BarSection
    Public BarSectionType As BarSectionTypeEnum
    Public Dimension0 As Single
    Public Dimension1 As Single
    Public Area As Single

    ''' <summary>
    ''' Saved as an integer, so reordering the members changes how existing project files load.
    ''' </summary>
    Public Enum BarSectionTypeEnum
        Area
        Phi
        Rectangle
        ' Read by 001_3DMacroUI (frmSetFastReinforcement)
        Generic
    End Enum

    Public Sub New(ByVal type As BarSectionTypeEnum, ByVal dim0 As Single, ByVal dim1 As Single, ByVal area_ As Single)
        Sett(type, dim0, dim1, area_)
    End Sub

    Public Sub New()
        ' A 20 mm round bar with area -1, so the area is computed as 3.1416 cmq.
        Sett(BarSectionTypeEnum.Phi, 20, 20, -1)
    End Sub

    Public Sub New(other As BarSection)
        Sett(other.BarSectionType, other.Dimension0, other.Dimension1, other.Area)
    End Sub

    Public Sub Sett(ByVal type As BarSectionTypeEnum, ByVal dim0 As Single, ByVal dim1 As Single, ByVal area_ As Single)
        BarSectionType = type
        Dimension0 = dim0
        Dimension1 = dim1
        ' A negative area means "derive it from the dimensions". In Area mode ComputeArea leaves
        ' Area unchanged.
        If area_ < 0 Then
            ComputeArea()
        Else
            Area = area_
        End If
    End Sub

    Public Sub ComputeArea()
        If BarSectionType = BarSectionTypeEnum.Phi Then
            Area = Math.PI * (Dimension0 / 10.0F) ^ 2 / 4.0
        ElseIf BarSectionType = BarSectionTypeEnum.Rectangle Then
            ' Dimensions are in mm, so 20 x 20 mm gives 400/100 = 4 cmq.
            Area = Dimension0 * Dimension1 / 100.0F
        End If
    End Sub

    Private Const BFILE_TYPE As Byte = 1
    Private Const BFILE_DIM0 As Byte = 2
    Private Const BFILE_DIM1 As Byte = 3
    Private Const BFILE_AREA As Byte = 4
    Public Sub Serialize(ByVal nfile As IO.FileStream)
        FileUtilities.BDataFileBracketAdd(nfile)
        FileUtilities.BinaryWrite(nfile, BFILE_TYPE, CInt(BarSectionType))
        FileUtilities.BinaryWrite(nfile, BFILE_DIM0, Dimension0)
        FileUtilities.BinaryWrite(nfile, BFILE_DIM1, Dimension1)
        FileUtilities.BinaryWrite(nfile, BFILE_AREA, Area)

        FileUtilities.BDataFileBracketClose(nfile)
    End Sub

    Public Sub inSerialize(ByVal nfile As IO.FileStream)
        FileUtilities.BFileCheckAdd(nfile)
        Dim bkey As Byte = Nothing
        Do

            bkey = BinRead.GetCode(nfile)
            Select Case bkey

                ' 253 ends the field list. Fields may come in any order, and a missing field keeps
                ' its current value.
                Case Is = FileUtilities.BDATAFILE_BRACKET_CLOSE
                    Exit Do
                Case Is = BFILE_TYPE
                    BarSectionType = BinRead.GetInteger(nfile)

                Case Is = BFILE_DIM0
                    Dimension0 = BinRead.GetSingle(nfile)

                Case Is = BFILE_DIM1
                    Dimension1 = BinRead.GetSingle(nfile)

                Case Is = BFILE_AREA
                    Area = BinRead.GetSingle(nfile)

                Case Else
                    ' An unknown tag stops the load, so the tags must match those written by
                    ' Serialize.
                    Error 200
            End Select
        Loop
        BinRead.GetCode(nfile)     'Attende BEND
    End Sub

    Public Function GetRadius() As Single
        Select Case BarSectionType
            Case BarSectionTypeEnum.Phi
                GetRadius = Dimension0 / 2.0F / 10.0F
            Case BarSectionTypeEnum.Rectangle
                ' Radius in cm of the circle with the same area. For 20 x 20 mm this is
                ' sqrt(400/pi)/10 = 1.128.
                GetRadius = Math.Sqrt(Dimension0 * Dimension1 / Math.PI) / 10.0
            Case BarSectionTypeEnum.Area
                GetRadius = Math.Sqrt(Area / Math.PI)
        End Select
    End Function

End Class
