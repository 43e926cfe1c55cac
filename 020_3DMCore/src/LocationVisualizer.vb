' A user control that shows a location as a title label and a detail label, and lets the user edit
' it. Prepare stores the model, location and regulation and fills the labels. Clicking the picture
' or the button opens a modal editor with the same values, redraws the labels, then raises
' LocationModified.
Imports lang3dm

Public Class LocationVisualizer
    Public model As Model '//il modello 3dm
    Public LocationData As LocationData '//data con informazioni sulla location
    Public REG As Regulation '//regulation corrente
    ''' <summary>
    ''' Raised after every editor dialog closes, whether or not anything was changed, because the
    ''' dialog result is never checked.
    ''' </summary>
    Public Event LocationModified(ByVal sender As LocationVisualizer) '//provoca la ripubblicazione del report


    Public Overloads Sub Prepare(ByVal m As Model, ByVal location As LocationData, ByVal REG_ As Regulation) '//prepara un visualizzatore per il modello e per una data location
        model = m
        REG = REG_
        LocationData = location
        ShowLocation()
        ' Parent must already be set when Prepare is called, since its back color is copied here.
        BackColor = Parent.BackColor
    End Sub
    Public Sub ShowLocation() '//mostra le informazioni contenute nella location
        Select Case LocationData.Type

            Case LocationData.LocationType.Town
                Label1.Text = LocationData.Town
                Label2.Text = LocationData.RegionName & vbNewLine & LocationData.Coordinates.ToString

            Case LocationData.LocationType.Address
                Label1.Text = LocationData.Town
                ' A blank Zip leaves no leading space, so the second line starts directly with the
                ' address.
                If LocationData.Zip <> "" Then Label2.Text = LocationData.Zip & " " Else Label2.Text = ""
                Label2.Text = Label2.Text & LocationData.Address & vbNewLine & LocationData.Coordinates.ToString

            Case LocationData.LocationType.Coordinates
                Label1.Text = Language.GetFromDictionary("LocationVisualizer", "LocationVisualizer_Msg001")
                Label2.Text = LocationData.Coordinates.ToString

            Case LocationData.LocationType.MinorIslands
                ' MinorIslandIndex must be a valid index into MinorIslands, or this line throws.
                Label1.Text = LocationData.MinorIslands(LocationData.MinorIslandIndex)
                Label2.Text = ""

            Case LocationData.LocationType.OldTown
                Label1.Text = LocationData.Town
                Label2.Text = Language.GetFromDictionary("LocationVisualizer", "LocationVisualizer_Msg002") & vbNewLine & LocationData.Coordinates.ToString
        End Select

        Button1.Text = Language.GetFromDictionary("LocationVisualizer", "Button1", "Text", "Controls")
    End Sub

    Private Sub PictureBox1_Click(ByVal sender As Object, ByVal e As EventArgs) Handles PictureBox1.Click, Button1.Click

        OpenEditor()
        RaiseEvent LocationModified(Me)
    End Sub

    Public Sub OpenEditor()
        Dim editor As New frmEditLocation

        editor.Prepare(model, LocationData, REG)
        editor.ShowDialog()
        ' A form shown with ShowDialog is not disposed when it closes, so it is disposed here
        ' explicitly.
        editor.Dispose()

        ' Re-reads LocationData so that any edits made through the editor appear before the event
        ' is raised.
        ShowLocation()
    End Sub

    Private Sub Label2_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Label2.Click

    End Sub

    Private Sub LocationVisualizer_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load

    End Sub

    Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        InitDictionary()

    End Sub

    ''' <summary>
    ''' Sets the button text at construction, before Prepare runs; ShowLocation sets it again on
    ''' each refresh.
    ''' </summary>
    Private Sub InitDictionary()

        Button1.Text = Language.GetFromDictionary("LocationVisualizer", "Button1", "Text", "Controls")

    End Sub

End Class
