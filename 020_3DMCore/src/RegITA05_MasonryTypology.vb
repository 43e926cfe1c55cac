''' <summary>
''' Rappresenta una tipologia muraria della Normativa Italiana "Istruzioni per l'applicazione delle "Norme Tecniche per le costruzioni" di cui alla circolare n.617 del 2 febbraio 2009" - opdm3431-2005.pdf
''' </summary>
Public Class RegITA05_MasonryTypology
    Inherits MasonryTypology

    ''' <summary>
    ''' Each flag is True only when the constructor received a positive value for the matching
    ''' coefficient; IsValidCC reports these flags.
    ''' </summary>
    Public ValidCCMaltaBuona As Boolean
    Public ValidCCRicorsiListature As Boolean
    Public ValidCCConnessioniTrasversali As Boolean
    Public ValidCCIniezioniDiMalta As Boolean
    Public ValidCCIntonacoArmato As Boolean

    ''' <summary>
    ''' Correction coefficients looked up by GetCC. The constructor stores 1 wherever no positive
    ''' value was supplied, so a missing coefficient multiplies by one and changes nothing.
    ''' </summary>
    Public CCMaltaBuona As Single
    Public CCRicorsiListature As Single
    Public CCConnessioniTrasversali As Single
    Public CCIniezioniDiMalta As Single
    Public CCIntonacoArmato As Single

    ''' <summary>
    ''' Copies the masonry property ranges and weight as given and leaves Texture as Nothing. Each
    ''' of the five coefficients follows one rule: 1.5 is stored as 1.5 and marked valid, while 0 or
    ''' -1 is stored as 1 and marked invalid.
    ''' </summary>
    Sub New(description_ As String, brief_ As String, Image_ As System.Drawing.Image, TextureWidth As Single, TextureHeight As Single, device As Microsoft.DirectX.Direct3D.Device, Emin_ As Single, Emax_ As Single, Gmin_ As Single, Gmax_ As Single, fmmin_ As Single, fmmax_ As Single, tau0min_ As Single, tau0max_ As Single, w_ As Single, CCMaltaBuona_ As Single, CCRicorsiListature_ As Single, CCConnessioniTrasversali_ As Single, CCIniezioniDiMalta_ As Single, CCIntonacoArmato_ As Single)
        Description = description_
        Brief = brief_
        Image = Image_
        Texture = Nothing
        txWidth = TextureWidth
        txHeight = TextureHeight
        Emin = Emin_
        Emax = Emax_
        Gmin = Gmin_
        Gmax = Gmax_
        fmmin = fmmin_
        fmmax = fmmax_
        tau0min = tau0min_
        tau0max = tau0max_
        w = w_
        If CCMaltaBuona_ > 0 Then
            CCMaltaBuona = CCMaltaBuona_
            ValidCCMaltaBuona = True
        Else
            CCMaltaBuona = 1
            ValidCCMaltaBuona = False
        End If
        If CCRicorsiListature_ > 0 Then
            CCRicorsiListature = CCRicorsiListature_
            ValidCCRicorsiListature = True
        Else
            CCRicorsiListature = 1
            ValidCCRicorsiListature = False
        End If
        If CCConnessioniTrasversali_ > 0 Then
            CCConnessioniTrasversali = CCConnessioniTrasversali_
            ValidCCConnessioniTrasversali = True
        Else
            CCConnessioniTrasversali = 1
            ValidCCConnessioniTrasversali = False
        End If
        If CCIniezioniDiMalta_ > 0 Then
            CCIniezioniDiMalta = CCIniezioniDiMalta_
            ValidCCIniezioniDiMalta = True
        Else
            CCIniezioniDiMalta = 1
            ValidCCIniezioniDiMalta = False
        End If
        If CCIntonacoArmato_ > 0 Then
            CCIntonacoArmato = CCIntonacoArmato_
            ValidCCIntonacoArmato = True
        Else
            CCIntonacoArmato = 1
            ValidCCIntonacoArmato = False
        End If
    End Sub

    ''' <summary>
    ''' Lists and combo boxes that display this typology show its Description.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return Description
    End Function

    ''' <summary>
    ''' Restituisce il coefficiente correttivo della resistenza a taglio della muratura in accordo alla Normativa Italiana - STT-circ02022009.doc
    ''' </summary>
    Public Overrides Function GetCC(id As Regulation.CCIDEnum) As Single
        ' Any id outside the five listed coefficients returns 1, the neutral factor, so callers
        ' can multiply without first checking the id.
        Select Case id
            Case Regulation.CCIDEnum.ConnessioniTrasversali : Return CCConnessioniTrasversali
            Case Regulation.CCIDEnum.IniezioniDiMalta : Return CCIniezioniDiMalta
            Case Regulation.CCIDEnum.IntonacoArmato : Return CCIntonacoArmato
            Case Regulation.CCIDEnum.MaltaBuona : Return CCMaltaBuona
            Case Regulation.CCIDEnum.RicorsiListature : Return CCRicorsiListature
            Case Else : Return 1
        End Select
    End Function

    ''' <summary>
    ''' Restituisce un valore booleano true se il coefficiente correttivo della resistenza a taglio della muratura, in accordo alla Normativa Italiana - STT-circ02022009.doc, è stato inserito dal'utente; 
    ''' false in caso di coefficiente non inserito dall'utente o non correttamente.
    ''' </summary>
    Public Overrides Function IsValidCC(id As Regulation.CCIDEnum) As Boolean
        ' Any id outside the five listed coefficients returns False, matching the neutral 1 that
        ' GetCC returns for it.
        Select Case id
            Case Regulation.CCIDEnum.ConnessioniTrasversali : Return ValidCCConnessioniTrasversali
            Case Regulation.CCIDEnum.IniezioniDiMalta : Return ValidCCIniezioniDiMalta
            Case Regulation.CCIDEnum.IntonacoArmato : Return ValidCCIntonacoArmato
            Case Regulation.CCIDEnum.MaltaBuona : Return ValidCCMaltaBuona
            Case Regulation.CCIDEnum.RicorsiListature : Return ValidCCRicorsiListature
            Case Else : Return CBool(0)
        End Select
    End Function

End Class
