''' <summary>
''' Describes one masonry typology: range values copied into inherited fields, and one corrective
''' coefficient per improvement, looked up by coefficient ID through GetCC and IsValidCC. The
''' constructor keeps each of seven coefficients only when it is positive and marks it valid. A zero
''' or negative input is replaced by 1 and flagged invalid. GetCC therefore returns a number for
''' every ID, while IsValidCC tells callers whether that number was actually defined for this
''' typology. An eighth coefficient and a TipoMuroDalteren value are stored as given.
''' </summary>
Public Class RegITA08_MasonryTypology : Inherits MasonryTypology
   Public CCMaltaBuona As Single
   Public CCGiuntiSottili As Single
   Public CCRicorsiListature As Single
   Public CCConnessioniTrasversali As Single
   Public CCNucleoScadente As Single
   Public CCIniezioniDiMalta As Single
   Public CCIntonacoArmato As Single
   Public CCConnessioniTrasversali2 As Single
   Public TipoMuroDalteren As BaseLyr.TipoMuroDalterenEnum

   Public ValidCCMaltaBuona As Boolean
   Public ValidCCGiuntiSottili As Boolean
   Public ValidCCRicorsiListature As Boolean
   Public ValidCCConnessioniTrasversali As Boolean
   Public ValidCCNucleoScadente As Boolean
   Public ValidCCIniezioniDiMalta As Boolean
   Public ValidCCIntonacoArmato As Boolean


   Public Sub New(ByVal description_ As String, ByVal brief_ As String,
                     ByVal Image_ As System.Drawing.Image,
                     ByVal TextureWidth As Single, ByVal TextureHeight As Single, ByVal device As Microsoft.DirectX.Direct3D.Device,
                     ByVal Emin_ As Single, ByVal Emax_ As Single,
                     ByVal Gmin_ As Single, ByVal Gmax_ As Single,
                     ByVal fmmin_ As Single, ByVal fmmax_ As Single,
                     ByVal tau0min_ As Single, ByVal tau0max_ As Single, ByVal w_ As Single,
                     ByVal CCMaltaBuona_ As Single,
                     ByVal CCGiuntiSottili_ As Single,
                     ByVal CCRicorsiListature_ As Single,
                     ByVal CCConnessioniTrasversali_ As Single,
                     ByVal CCNucleoScadente_ As Single,
                     ByVal CCIniezioniDiMalta_ As Single,
                     ByVal CCIntonacoArmato_ As Single,
                     Optional ByVal CCConnessioniTrasversali2_ As Single = 1.0F,
                     Optional ByVal TipoMuroDalteren_ As BaseLyr.TipoMuroDalterenEnum = BaseLyr.TipoMuroDalterenEnum.NONDEFINITO)
      Description = description_
      Brief = brief_
      Image = Image_
      ' The texture starts empty; only its width and height are kept here.
      Texture = Nothing
      Me.txWidth = TextureWidth
      Me.txHeight = TextureHeight
      Me.Emin = Emin_
      Me.Emax = Emax_
      Me.Gmin = Gmin_
      Me.Gmax = Gmax_
      Me.fmmin = fmmin_
      Me.fmmax = fmmax_
      Me.tau0min = tau0min_
      Me.tau0max = tau0max_
      Me.w = w_
      ' For example, CCMaltaBuona_ = 1.5 stores 1.5 and sets ValidCCMaltaBuona, while 0 or -2
      ' stores 1 and clears the flag. The six blocks below follow the same rule.
      If CCMaltaBuona_ > 0 Then
         CCMaltaBuona = CCMaltaBuona_
         ValidCCMaltaBuona = True
      Else
         CCMaltaBuona = 1
         ValidCCMaltaBuona = False
      End If

      If CCGiuntiSottili_ > 0 Then
         CCGiuntiSottili = CCGiuntiSottili_
         ValidCCGiuntiSottili = True
      Else
         CCGiuntiSottili = 1
         ValidCCGiuntiSottili = False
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
      If CCNucleoScadente_ > 0 Then
         CCNucleoScadente = CCNucleoScadente_
         ValidCCNucleoScadente = True
      Else
         CCNucleoScadente = 1
         ValidCCNucleoScadente = False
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

      ' The second cross-connection coefficient has no positivity check and no validity flag, so a
      ' 0 passed here is kept as 0. It defaults to 1 when omitted.
      Me.CCConnessioniTrasversali2 = CCConnessioniTrasversali2_
      Me.TipoMuroDalteren = TipoMuroDalteren_
   End Sub

   ''' <summary>
   ''' Returns Description, so the object shows as its description wherever it is converted to text.
   ''' </summary>
   Public Overrides Function ToString() As String
      Return Description
   End Function

   'Restituisce il valore per il coefficiente correttivo legato alla regola implicita
   Public Overrides Function GetCC(ByVal id As Regulation.CCIDEnum) As Single
      ' Each of the eight named IDs returns its stored field. An undefined coefficient was already
      ' replaced by 1 in the constructor, so only the flag in IsValidCC distinguishes it.
      Select Case id
         Case Regulation.CCIDEnum.ConnessioniTrasversali
            Return CCConnessioniTrasversali

         Case Regulation.CCIDEnum.GiuntiSottili
            Return CCGiuntiSottili

         Case Regulation.CCIDEnum.IniezioniDiMalta
            Return CCIniezioniDiMalta

         Case Regulation.CCIDEnum.IntonacoArmato
            Return CCIntonacoArmato

         Case Regulation.CCIDEnum.MaltaBuona
            Return CCMaltaBuona

         Case Regulation.CCIDEnum.NucleoScadente
            Return CCNucleoScadente

         Case Regulation.CCIDEnum.RicorsiListature
            Return CCRicorsiListature

         ' Served by GetCC only: IsValidCC has no case for this ID, so it reports False even
         ' though a value is returned here.
         Case Regulation.CCIDEnum.ConnessioniTrasversali2  'RINFORZO STRESCIA  
            Return CCConnessioniTrasversali2

         Case Else
            ' An ID with no coefficient on this typology gets 1, the same value stored for an
            ' undefined coefficient.
            Return 1
      End Select
   End Function

   'Restituisce se per il coefficiente correttivo è definito la regola implicita
   Public Overrides Function IsValidCC(ByVal id As Regulation.CCIDEnum) As Boolean
      ' Each case returns the flag set in the constructor, which is True only when a positive
      ' value was supplied for that coefficient.
      Select Case id
         Case Regulation.CCIDEnum.ConnessioniTrasversali
            Return ValidCCConnessioniTrasversali

         Case Regulation.CCIDEnum.GiuntiSottili
            Return ValidCCGiuntiSottili

         Case Regulation.CCIDEnum.IniezioniDiMalta
            Return ValidCCIniezioniDiMalta

         Case Regulation.CCIDEnum.IntonacoArmato
            Return ValidCCIntonacoArmato

         Case Regulation.CCIDEnum.MaltaBuona
            Return ValidCCMaltaBuona

         Case Regulation.CCIDEnum.NucleoScadente
            Return ValidCCNucleoScadente

         Case Regulation.CCIDEnum.RicorsiListature
            Return ValidCCRicorsiListature

         Case Else
            Return False
      End Select

   End Function

   Public Overrides Function GetTipoMuroDalteren() As BaseLyr.TipoMuroDalterenEnum
      ' Returns the value passed to the constructor, or NONDEFINITO when it was omitted.
      Return TipoMuroDalteren
   End Function

End Class
