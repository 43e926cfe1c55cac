' Keeps an ordered list of colors, filled by the constructor through SetDefault, and hands them
' out by an index that wraps around. GetColor walks the list, skipping positions that
' ColorAcceptable rejects for the chosen option, and ColorAcceptableCount sets the wrap length.
' Both helpers judge colors by list position, so adding, removing or replacing entries changes
' which colors each option gets.
Imports ThemeManagementUI
Imports lang3dm


''' <summary>
''' Hands out a cyclic sequence of distinguishable colors
''' </summary>
''' <remarks></remarks>
Public Class ColorDispenser
    Inherits CollectionBase

    ''' <summary>
    ''' Each option other than Default_ excludes some list positions from GetColor.
    ''' </summary>
    Public Enum DispenserOptions
        Default_ = 0
        Frame = 1
        Panel = 2
        RCWall = 3
    End Enum

    ''' <summary>
    ''' adds a Color at the end of the sequence used by GetColor
    ''' </summary>
    Public Sub Add(ByVal Color As System.Drawing.Color)
        List.Add(Color)
    End Sub

    ''' <summary>
    ''' An out-of-range index shows a localized message box and leaves the list unchanged instead of
    ''' throwing.
    ''' </summary>
    Public Sub Remove(ByVal index As Integer)
        If index > Count - 1 Or index < 0 Then
            ShowMessage.MessageBox(Language.GetFromDictionary("ColorDispenser", "ColorDispenser_Msg001"), "3DMacro", MessageBoxButtons.OK)
        Else
            List.RemoveAt(index)
        End If
    End Sub

    ''' <summary>
    ''' A Nothing entry comes back as the default Color value, Color.Empty.
    ''' </summary>
    Default Public ReadOnly Property Item(ByVal index As Integer) As System.Drawing.Color
        Get
            Dim retVal As Object = List.Item(index)
            If retVal Is Nothing Then Return Nothing
            Return DirectCast(retVal, Color)
        End Get
    End Property

    Sub New()
        SetDefault()
    End Sub

    ''' <summary>
    ''' The index is first reduced modulo the number of acceptable colors. Each step then moves the
    ''' cursor one position, wrapping at the list end, and on past rejected positions. With Default_
    ''' and index 0 the cursor goes from 0 to 1 and Red is returned, so position 0 is reached only
    ''' after wrapping. An empty list throws at the Mod.
    ''' </summary>
    Public Function GetColor(ByVal index As Integer, Optional ByVal dispenseropt As DispenserOptions = DispenserOptions.Default_) As Color
        index = index Mod ColorAcceptableCount(dispenseropt)

        Dim retcol As Integer = 0

        For i As Integer = 0 To index
            retcol += 1
            retcol = retcol Mod List.Count

            While Not ColorAcceptable(retcol, dispenseropt)
                retcol += 1
                retcol = retcol Mod List.Count
            End While

            ' This extra move means that, with no rejections, successive steps land two positions
            ' apart.
            If i < index Then retcol += 1

        Next

        Return Me(retcol)

    End Function

    Public Sub SetDefault()
        List.Clear()
        List.Add(Color.Blue)
        List.Add(Color.Red)
        List.Add(Color.Green)
        List.Add(Color.RosyBrown)
        List.Add(Color.Cyan)
        List.Add(Color.Orange)
        List.Add(Color.Yellow)
        List.Add(Color.Brown)
        List.Add(Color.DarkBlue)
        List.Add(Color.Khaki)
        List.Add(Color.DarkGreen)
        List.Add(Color.DarkMagenta)
        List.Add(Color.DarkCyan)
        List.Add(Color.MintCream)
        List.Add(Color.LightBlue)
        List.Add(Color.Purple)
        List.Add(Color.LightGreen)
        List.Add(Color.Salmon)
        List.Add(Color.Turquoise)
        List.Add(Color.OrangeRed)
        List.Add(Color.Orchid)
        List.Add(Color.BurlyWood)
        List.Add(Color.Goldenrod)
        List.Add(Color.IndianRed)
        List.Add(Color.Pink)
        List.Add(Color.LightCoral)
        List.Add(Color.LemonChiffon)
    End Sub

    ''' <summary>
    ''' Returns true if element of index i is suitable for the choosen setup option 
    ''' (for instance, some colors are skipped for frames because they could be misleading)
    ''' </summary>
    Private Function ColorAcceptable(ByVal i As Integer, ByVal opts As DispenserOptions) As Boolean

        Select Case opts
            Case DispenserOptions.Default_
                Return True
            Case DispenserOptions.Frame
                ' In the default list, positions 0, 8 and 14 hold Blue, DarkBlue and MintCream.
                If i = 0 Or i = 8 Or i = 14 Then Return False Else Return True
            Case DispenserOptions.Panel
                If i > 12 Then Return False Else Return True
            Case DispenserOptions.RCWall
                If i <= 12 Then Return False Else Return True
        End Select


    End Function

    ''' <summary>
    ''' These counts match the positions each option accepts in the 27-entry default list: 24 for
    ''' Frame, 13 for Panel and 14 for RCWall.
    ''' </summary>
    Private Function ColorAcceptableCount(ByVal opts As DispenserOptions) As Integer

        Select Case opts
            Case DispenserOptions.Default_
                Return List.Count
            Case DispenserOptions.Frame
                Return List.Count - 3
            Case DispenserOptions.Panel
                Return 13
            Case DispenserOptions.RCWall
                Return List.Count - 13
        End Select
    End Function

    Public Function ColorCount() As Integer
        Return List.Count
    End Function

    Public Property ColorDispenser(ByVal index As Integer) As Color
        Get
            Return Me(index)
        End Get
        Set(ByVal Value As Color)
            List.Item(index) = Value
        End Set
    End Property
End Class
