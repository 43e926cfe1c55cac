''' <summary>
''' The buttons are built in the designer half of this partial class. Each handler below is attached
''' through Handles on a WithEvents field declared there, so renaming a button field in the designer
''' also needs its Handles clause changed. The two header buttons, ToolStripButton26 and
''' ToolStripButton27, have no Click handler here.
''' </summary>
Public Class EditToolUserControl
#Region "Init"
    ''' <summary>
    ''' The controls already exist when this runs, because the constructor calls
    ''' InitializeComponent.
    ''' </summary>
    Public Sub Init()
    End Sub
#End Region
#Region "Modify Toolbar"
    ''' <summary>
    ''' Funzione di spostamento di una entità
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Private Sub MoveButton_Click(sender As System.Object, e As System.EventArgs) Handles MoveButton.Click

    End Sub
    ''' <summary>
    ''' Funzione di rotazione di una entità
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Private Sub RotateButton_Click(sender As System.Object, e As System.EventArgs) Handles RotateButton.Click

    End Sub
    ''' <summary>
    ''' Funzione di modifica delle coordinate di una entità
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Private Sub EditSingleLineButton_Click(sender As System.Object, e As System.EventArgs) Handles EditSingleLineButton.Click

    End Sub
    ''' <summary>
    ''' Funzione di modifica coordinate polilinea e poligono
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Private Sub EditPolylineButton_Click(sender As System.Object, e As System.EventArgs) Handles EditPolylineButton.Click

    End Sub
    ''' <summary>
    ''' Funzione di editing per il rettangolo
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Private Sub EditRectangleButton_Click(sender As System.Object, e As System.EventArgs) Handles EditRectangleButton.Click
    End Sub
    ''' <summary>
    ''' Funzione per la creazione del limite orizzontale
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Private Sub HorizonalLimitButton_Click(sender As System.Object, e As System.EventArgs) Handles HorizonalLimitButton.Click
    End Sub
    ''' <summary>
    ''' Funzione per la creazione del timpano
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Private Sub TympanumButton_Click(sender As System.Object, e As System.EventArgs) Handles TympanumButton.Click
    End Sub
    ''' <summary>
    ''' Funzione per la creazione del timpano a due falde
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Private Sub TwoTympanumButton_Click(sender As System.Object, e As System.EventArgs) Handles TwoTympanumButton.Click
    End Sub
#End Region
End Class
