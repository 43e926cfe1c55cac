' A dialog lists the Bradetix typologies of the model's current regulation as picture choices and
' records which one the user picks. A leading entry, built from two dictionary texts with no
' image, comes before the typologies. The other classes are plain data holders for typologies and
' their element typologies, each with a typed CollectionBase list whose Add stamps the item's
' Index with its list position.
Imports lang3dm
Imports ThemeManagementUI

Public Class frmBradetix
    ''' <summary>
    ''' Stays 0 until a selection event arrives. After that it holds the chosen position plus one,
    ''' so the leading entry gives 1 and the first typology gives 2.
    ''' </summary>
    Public CurrentSelectedIndex As Integer = 0

    ''' <summary>
    ''' Sets the title and size, binds the tooltip, then adds the leading entry followed by one
    ''' entry per typology, in the regulation's own order.
    ''' </summary>
    Public Sub Prepare(ByVal model As Model)
        Me.Text = Language.GetFromDictionary("frmBradetix", "frmBradetix_Msg001")
        Me.Size = New System.Drawing.Size(815, 594)

        CPictureChoiceContainer1.Prepare(ToolTip1)
        ' The current regulation is found by using model.CurrentRegulation as the key into the
        ' regulation collection.
        Dim Ratt As Regulation = model.Regulations.RegulationCollection(model.CurrentRegulation)
        CPictureChoiceContainer1.Add(Language.GetFromDictionary("frmBradetix", "frmBradetix_Msg002"), Language.GetFromDictionary("frmBradetix", "frmBradetix_Msg003"), Nothing, 1, 1)

        For Each t As BradetixTypology In Ratt.BradetixTypologies
            CPictureChoiceContainer1.Add(t.Brief, t.Description, t.Image, t.txWidth, t.txHeight)
        Next t

        ' The theme is applied after all entries exist, so they are themed too.
        Call ColorManagement.ApplyThemeToControl(Me, False, False)
    End Sub

    Private Sub CPictureChoiceContainer1_SelectedItemChanged(ByVal index As Integer) Handles CPictureChoiceContainer1.SelectedItemChanged
        CurrentSelectedIndex = index + 1
    End Sub

    Private Sub CPictureChoiceContainer1_UserClose() Handles CPictureChoiceContainer1.UserClose
        ' Closing from the container disposes the form itself; CurrentSelectedIndex keeps whatever
        ' the last selection set.
        Call Me.Dispose()
    End Sub

    Private Sub CPictureChoiceContainer1_UserOk() Handles CPictureChoiceContainer1.UserOk

    End Sub
End Class

''' <summary>Classe elenco degli spessori gia utilizzati. le caratteristiche comuni sono gli spessori e il formato</summary>
Public Class BradetixElementTypology
    Public Description As String
    Public Brief As String
    ''' <summary>
    ''' Starts at 0 and the constructor raises it to 1 for each new instance. Adding the item to a
    ''' BradetixElementTypologyCollection overwrites it with the list position.
    ''' </summary>
    Public Index As Integer = 0
    ''' <summary>Rappresenta il valore in verticale che di solito sono 50 mm</summary>
    Public Thickness As Single
    ''' <summary>Rappresenta il valore dell'immagine da prendere in orizzontale che di solito sono 30 mm</summary>
    Public ThicknessHorto As Single
    Public Image As System.Drawing.Image
    Public txWidth As Single
    Public txHeight As Single
    Public Sub New(ByVal Description_ As String, ByVal Brief_ As String, ByVal Image_ As System.Drawing.Image, ByVal txWidth_ As Single, ByVal txHeight_ As Single, ByVal Thickness_ As Single, ByVal ThicknessHorto_ As Single)
        Description = Description_
        Brief = Brief_
        Image = Image_
        txWidth = txWidth_
        txHeight = txHeight_
        Thickness = Thickness_
        ThicknessHorto = ThicknessHorto_
        Index += 1
    End Sub
    ''' <summary>
    ''' Returns Description, so controls that display the object show that text.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return Description
    End Function
End Class
Public Class BradetixElementTypologyCollection
    Inherits CollectionBase

    Public Sub New()

    End Sub

    ''' <summary>
    ''' Index becomes the new last position; for example, the third item added gets 2. Index is set
    ''' only here, not by Remove or the indexed setter.
    ''' </summary>
    Public Sub Add(ByVal BradetixElementTypology As BradetixElementTypology)
        List.Add(BradetixElementTypology)
        BradetixElementTypology.Index = List.Count - 1 'aggiornamento indice
    End Sub
    Public Sub Remove(ByVal index As Integer)
        ' An index outside 0 to Count-1 shows a message instead of throwing; a valid index removes
        ' the item.
        If index > Count - 1 Or index < 0 Then
            ShowMessage.MessageBox(Language.GetFromDictionary("BradetixElementTypologyCollection", "BradetixElementTypologyCollection_Msg001"), "3DMacro", MessageBoxButtons.OK)
        Else
            List.RemoveAt(index)
        End If
    End Sub
    Default Public ReadOnly Property Item(ByVal index As Integer) As BradetixElementTypology
        Get
            ' DirectCast returns the stored object as the item type.
            Return DirectCast(List.Item(index), BradetixElementTypology)
        End Get
    End Property
    'in produzione lo chiamo la prima volta
    Public Property BradetixTypologyElementCollection(ByVal index As Integer) As BradetixElementTypology
        Get
            Return Item(index)
        End Get
        Set(ByVal Value As BradetixElementTypology)
            ' Replaces the slot directly without updating the new item's Index.
            List.Item(index) = Value
        End Set
    End Property
End Class
Public Class BradetixTypology

#Region " Membri della classe "
    Public Description As String
    Public Brief As String
    ''' <summary>
    ''' Raised to 1 by the constructor and overwritten with the list position when added to a
    ''' BradetixTypologyCollection.
    ''' </summary>
    Public Index As Integer = 0
    Public Image As System.Drawing.Image
    Public txWidth As Single
    Public txHeight As Single
    ''' <summary>Indica se uuno spessore Bradetix® può essere definito come spessore originale in 3DMacro</summary>
    Public BradetixMaterial As Boolean = True
    ''' <summary>
    ''' Created empty by the constructor, so each typology starts with no elements.
    ''' </summary>
    Public Elements As BradetixElementTypologyCollection
#End Region

#Region " Costruttori della classe "
    Public Sub New(ByVal Description_ As String, ByVal Brief_ As String, ByVal Image_ As System.Drawing.Image, ByVal txWidth_ As Single, ByVal txHeight_ As Single)
        Description = Description_
        Brief = Brief_
        Image = Image_
        txWidth = txWidth_
        txHeight = txHeight_
        Index += 1
        Elements = New BradetixElementTypologyCollection
    End Sub
#End Region

End Class

Public Class BradetixTypologyCollection
    Inherits CollectionBase

    Public Sub New()

    End Sub

    Public Sub Add(ByVal BradetixTypology As BradetixTypology)
        List.Add(BradetixTypology)
        ' Index becomes the new last position; for example, the first typology added gets 0.
        BradetixTypology.Index = List.Count - 1 'aggiornamento indice
    End Sub
    Public Sub Remove(ByVal index As Integer)
        ' An index outside 0 to Count-1 shows a message instead of throwing; a valid index removes
        ' the item.
        If index > Count - 1 Or index < 0 Then
            ShowMessage.MessageBox(Language.GetFromDictionary("BradetixTypologyCollection", "BradetixTypologyCollection_Msg001"), "3DMacro", MessageBoxButtons.OK)
        Else
            List.RemoveAt(index)
        End If
    End Sub
    Default Public ReadOnly Property Item(ByVal index As Integer) As BradetixTypology
        Get
            Return DirectCast(List.Item(index), BradetixTypology)
        End Get
    End Property
    'in produzione lo chiamo la prima volta
    Public Property BradetixTypologyCollection(ByVal index As Integer) As BradetixTypology
        Get
            Return Item(index)
        End Get
        Set(ByVal Value As BradetixTypology)
            ' Replaces the slot directly without updating the new item's Index.
            List.Item(index) = Value
        End Set
    End Property
End Class
