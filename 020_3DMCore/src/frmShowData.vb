' A simple two-column name/value viewer for material and section data. Each Show method clears the
' list and sets a localized title, usually followed by the object's id. It then adds rows through
' AddData, where Single values are formatted with FormatStd. finish_and_show runs last to size
' both columns and open the form modelessly.
Imports BaseLyr
Imports lang3dm.Language

Public Class frmShowData

    ''' <summary>
    ''' InitializeComponent must run first, because the dictionary text and the theme are applied to
    ''' controls it creates.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
        InitDictionary()
        ThemeManagementUI.ColorManagement.ApplyThemeToControl(Me)
    End Sub

    Private Sub InitDictionary()
        ' This is only the default title, and each Show method replaces it through SetTitle.
        Text = GetFromDictionary("frmShowData", "Text", "Text", "Controls")
    End Sub

    Public Sub SetTitle(ByVal s As String)
        Text = s
    End Sub


    Public Sub AddData(ByVal s As String, ByVal v As Single)
        ListView1.Items.Add(s).SubItems.Add(UtilBase.FormatStd(v))
    End Sub
    Public Sub AddData(ByVal s As String, ByVal v As String)
        ListView1.Items.Add(s).SubItems.Add(v)

    End Sub
    ''' <summary>
    ''' Both columns must exist in the designer layout. Width -2 sizes them to their headers, and
    ''' Show opens the form without blocking the caller.
    ''' </summary>
    Private Sub finish_and_show()
        ListView1.Columns(0).Width = -2
        ListView1.Columns(1).Width = -2
        Show()
    End Sub

    Public Sub ShowConcrete(ByVal c As SBConcrete)
        SetTitle(GetFromDictionary("frmShowData", "frmShowData_Msg001") & c.id)
        ListView1.Items.Clear()
        ' An Rck of zero or less gets a localized text row instead of a number.
        If c.Rck > 0 Then
            AddData("Rck", c.Rck)
        Else
            AddData("Rck", GetFromDictionary("frmShowData", "frmShowData_Msg002"))
        End If
        AddData("E", c.E)
        AddData(GetFromDictionary("frmShowData", "frmShowData_Msg003"), c.fcd)
        AddData("Epsilon c0", c.ec0)
        AddData("Epsilon c1", c.ec1)
        AddData(GetFromDictionary("frmShowData", "frmShowData_Msg004"), c.Hom())
        finish_and_show()
    End Sub
    Public Sub ShowSteel(ByVal s As SBSteel)
        SetTitle(GetFromDictionary("frmShowData", "frmShowData_Msg005") & s.id)
        ListView1.Items.Clear()
        AddData("E", s.E)
        AddData("fyd", s.fyd)
        AddData(GetFromDictionary("frmShowData", "frmShowData_Msg006"), s.epsyd)
        AddData(GetFromDictionary("frmShowData", "frmShowData_Msg007"), s.epss)
        AddData(GetFromDictionary("frmShowData", "frmShowData_Msg008"), s.Hom())
        finish_and_show()
    End Sub
    Public Sub ShowFRMat(ByVal f As SBFRMat)
        SetTitle(GetFromDictionary("frmShowData", "frmShowData_Msg009") & f.id)
        ListView1.Items.Clear()
        AddData("E", f.E)
        AddData(GetFromDictionary("frmShowData", "frmShowData_Msg010"), f.Hom())
        finish_and_show()
    End Sub

    ''' <summary>
    ''' Positive-direction rows come first and negative-direction rows second, each with moment and
    ''' curvature values for the bilinear yield and ultimate points.
    ''' </summary>
    Public Sub ShowBilateralMCurvatureData(s As SBSection)
        SetTitle(GetFromDictionary("frmShowData", "frmShowData_Msg011"))
        ListView1.Items.Clear()

        AddData(GetFromDictionary("frmShowData", "frmShowData_Msg012"), s.XMBilYieldPos)
        AddData(GetFromDictionary("frmShowData", "frmShowData_Msg013"), s.XCBilYieldPos)
        AddData(GetFromDictionary("frmShowData", "frmShowData_Msg014"), s.XMBilYieldPos)
        AddData(GetFromDictionary("frmShowData", "frmShowData_Msg015"), s.XCBilUltPos)

        AddData(GetFromDictionary("frmShowData", "frmShowData_Msg016"), s.XMBilYieldNeg)
        AddData(GetFromDictionary("frmShowData", "frmShowData_Msg017"), s.XCBilYieldNeg)
        AddData(GetFromDictionary("frmShowData", "frmShowData_Msg018"), s.XMBilYieldNeg)
        AddData(GetFromDictionary("frmShowData", "frmShowData_Msg019"), s.XCBilUltNeg)
        ' When a rupture state is missing, a single placeholder row appears. When it exists, three
        ' rows show its concrete, steel and FR maxima.
        If s.StateRupturePos Is Nothing Then
            AddData(GetFromDictionary("frmShowData", "frmShowData_Msg020"), GetFromDictionary("frmShowData", "frmShowData_Msg021"))
        Else
            AddData(GetFromDictionary("frmShowData", "frmShowData_Msg022"), s.StateRupturePos.ConcreteMax)
            AddData(GetFromDictionary("frmShowData", "frmShowData_Msg023"), s.StateRupturePos.SteelMax)
            AddData(GetFromDictionary("frmShowData", "frmShowData_Msg024"), s.StateRupturePos.FRMax)

        End If
        If s.stateRuptureNeg Is Nothing Then
            AddData(GetFromDictionary("frmShowData", "frmShowData_Msg025"), GetFromDictionary("frmShowData", "frmShowData_Msg026"))
        Else
            AddData(GetFromDictionary("frmShowData", "frmShowData_Msg027"), s.stateRuptureNeg.ConcreteMax)
            AddData(GetFromDictionary("frmShowData", "frmShowData_Msg028"), s.stateRuptureNeg.SteelMax)
            AddData(GetFromDictionary("frmShowData", "frmShowData_Msg029"), s.stateRuptureNeg.FRMax)
        End If

        finish_and_show()
    End Sub

End Class
