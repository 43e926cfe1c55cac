' Holds the 2018 Italian regulation's enumerations and its fundamental-period estimate, a load
' combination rule carrying four psi coefficients, and two masonry typology classes. The
' combination rule can be built from the ITA03, ITA05, ITA08 or EU rules by copying their four
' coefficients. SetCombination sets its values for each load item, and it is written and read as
' tagged single values followed by the base class data. Both typology classes store elastic,
' strength and weight ranges plus correction coefficients. Each coefficient given as zero or
' negative is replaced by 1.0 and flagged invalid, and GetCC and IsValidCC map a
' Regulation.CCIDEnum to the stored value and its flag.
Imports lang3dm
Imports Res3dm
Imports Microsoft.DirectX.Direct3D
Imports Microsoft.DirectX
Imports System.Math
Imports System.Drawing
Imports dxi3dm
Imports BaseLyr
Imports BaseLyr.UtilBase
Imports BaseLyr.FileUtilities
Imports BaseLyr.BinRead
Imports System.IO
Imports BelleLio
Imports System.Windows.Forms

Partial Public Class RegulationITA18
	Inherits Regulation

	Public Enum TopographicConditionType
		T1
		T2
		T3
		T4
	End Enum


	Public Enum ConstructionType
		OpereProvvisorie
		OpereOrdinarie
		GrandiOpere
	End Enum

	''' <summary>
	''' NCLASSES follows the last class, so its value 6 equals the number of mortar classes listed
	''' before it and can size arrays indexed by this enum.
	''' </summary>
	Public Enum MortarClassEnum
		M2_5
		M5
		M10
		M15
		M20
		Md
		NCLASSES
	End Enum
	''' <summary>
	''' NCLASSES equals 6, the count of compositions listed before it.
	''' </summary>
	Public Enum MortarCompositionEnum
		HydraulicM2_5
		PozzolanicM2_5
		BastardM2_5
		BastardM5
		CementM8
		CementM12
		NCLASSES
	End Enum

	''' <summary>
	''' Reinforcing steels start at 0 (RCBase) and structural steels at 100 (SWBase). nRC is 7 and
	''' nSW is 8, the size of each group including its User entry, so a code c lies in the
	''' structural group when c &gt;= SWBase, at position c - SWBase. RCBase shares its value with
	''' B450C and SWBase with S235.
	''' </summary>
	Public Enum SteelTypeEnum
		'calcestruzzo
		B450C
		B450A
		FeB44k
		FeB38k
		FeB32k
		FeB22k
		UserRC
		'carpenteria
		S235 = 100
		S275
		S355
		S450
		Fe360
		Fe430
		Fe510
		UserSW
		'--
		RCBase = 0
		SWBase = 100
		nRC = 7
		nSW = 8
	End Enum


	Public Enum SoilType
		A
		B
		C
		D
		E
	End Enum


	Public Enum UseClassType
		I
		II
		III
		IV
	End Enum

	Public Enum MasonryTypeNTC18Enum
		Ordinaria
		Armata
		Confinata
	End Enum


	''' <summary>
	''' Values run from C90_105 = 0 down the list to C8_10 = 15, with User last at 16, so a larger
	''' value means a grade further down the list.
	''' </summary>
	Public Enum ConcreteTypeEnum
		C90_105
		C80_95
		C70_85
		C60_75
		C55_67
		C50_60
		C45_55
		C40_50
		C35_45
		C32_40
		C28_35
		C25_30
		C20_25
		C16_20
		C12_15
		C8_10
		User
	End Enum

	''' <summary>
	''' Returns the assigned out-of-plane period when assignedT1 is True. Otherwise it estimates the
	''' period as ct1 times the building height divided by 100, raised to the power 3/4.
	''' </summary>
	Public Overrides Function ComputeT1(Optional ByVal assignedT1 As Boolean = False) As Single
		Dim cit As Single
		If assignedT1 Then
			cit = model.OutOfPlaneT1Assigned
		Else

			' 0.05 is also the value for any structure type not matched below, so only
			' ReinforcedConcrete changes it, to 0.075.
			Dim ct1 As Single = 0.05
			Select Case model.BuildingStructure
				Case Model.BuildingStructureType.Masonry
					ct1 = 0.05
				Case Model.BuildingStructureType.Mixed
					ct1 = 0.05
				Case Model.BuildingStructureType.ReinforcedConcrete
					ct1 = 0.075
			End Select

			' Worked example: a height of 1000 gives (1000/100)^0.75 ≈ 5.62, so T1 ≈ 0.281 for
			' masonry or mixed structures and ≈ 0.422 for reinforced concrete.
			Dim h As Single = model.GetBuildingHeight()

			'T1 ITA18
			cit = (ct1 * (h / 100) ^ (3.0F / 4.0F))

		End If

		Return cit
	End Function

End Class
' 3 - LOAD COMBINATIONS 

Public Class RegITA18_LoadCombinationRule
	Inherits LoadCombinationRule

    '\\ files
    Private Const BFILE_PSI0 As Byte = 10
    ''' <summary>
    ''' Tags 10 to 13 precede each coefficient in the file. They must stay different from 1, which
    ''' inSerialize treats as the end marker.
    ''' </summary>
    Private Const BFILE_PSI1 As Byte = 11
    Private Const BFILE_PSI2 As Byte = 12
    Private Const BFILE_PSI2SEISMIC As Byte = 13

    '\\ public variables
    Public Psi0, Psi1, Psi2, Psi2seismic As Single


    ''' <summary>
    ''' Sets the four coefficients directly, in the order psi0, psi1, psi2, psi2 seismic, the same
    ''' order SetCustom uses.
    ''' </summary>
    Sub New(ByVal psi0_ As Single,
            ByVal psi1_ As Single,
            ByVal psi2_ As Single,
            ByVal psi2seismic_ As Single)
        MyBase.New()

        Me.Psi0 = psi0_
        Me.Psi1 = psi1_
        Me.Psi2 = psi2_
        Me.Psi2seismic = psi2seismic_

    End Sub
    ''' <summary>
    ''' The conversion constructors copy the four coefficients field by field from another
    ''' regulation's rule. The base part is built fresh by MyBase.New rather than copied from the
    ''' source.
    ''' </summary>
    Public Sub New(other As RegITA05_LoadCombinationRule)
        MyBase.New()
        Me.Psi0 = other.Psi0
        Me.Psi1 = other.Psi1
        Me.Psi2 = other.Psi2
        Me.Psi2seismic = other.Psi2seismic
    End Sub
    Public Sub New(other As RegITA03_LoadCombinationRule)
        MyBase.New()
        Me.Psi0 = other.Psi0
        Me.Psi1 = other.Psi1
        Me.Psi2 = other.Psi2
        Me.Psi2seismic = other.Psi2seismic
    End Sub

    Public Sub New(other As RegITA08_LoadCombinationRule)
        MyBase.New()
        Me.Psi0 = other.Psi0
        Me.Psi1 = other.Psi1
        Me.Psi2 = other.Psi2
        Me.Psi2seismic = other.Psi2seismic
    End Sub

    Public Sub New(other As RegEU_LoadCombinationRule)
        MyBase.New()
        Me.Psi0 = other.Psi0
        Me.Psi1 = other.Psi1
        Me.Psi2 = other.Psi2
        Me.Psi2seismic = other.Psi2seismic
    End Sub

    ''' <summary>
    ''' Lists the four coefficients in declaration order, separated by semicolons, each formatted by
    ''' FormatStd, with Psi2seismic labelled Psi2s.
    ''' </summary>
    Public Overrides Function GetString() As String
        Return "Psi0=" + BaseLyr.UtilBase.FormatStd(Psi0) + "; Psi1=" + BaseLyr.UtilBase.FormatStd(Psi1) + "; Psi2=" + BaseLyr.UtilBase.FormatStd(Psi2) + "; Psi2s=" + BaseLyr.UtilBase.FormatStd(Psi2seismic)
    End Function
    ''' <summary>
    ''' Chooses coefficients from the type of the item's load condition. Gravity and structural
    ''' permanent loads get 1.0 for all four, and wind pressure gets 0.6, 0.2, 0, 0. Variable and
    ''' user-variable loads copy the rule of the item's destination when one exists. Every other
    ''' type, and an item with no condition, leaves the current values unchanged.
    ''' </summary>
    Public Overrides Sub SetCombination(it As LoadItemBase)
        If Not it.Condition Is Nothing Then
            Select Case it.Condition.ConditionType
                Case LoadCondition.TypeCodeEnum.Gravity
                    Me.Psi0 = 1.0F
                    Me.Psi1 = 1.0F
                    Me.Psi2 = 1.0F
                    Me.Psi2seismic = 1.0F
                Case LoadCondition.TypeCodeEnum.Point
                    Exit Sub
                Case LoadCondition.TypeCodeEnum.NonStructuralPermanent
                    Exit Sub
                Case LoadCondition.TypeCodeEnum.NonStructuralPermanentDefined
                    Exit Sub
                Case LoadCondition.TypeCodeEnum.StructuralPermanent
                    Me.Psi0 = 1.0F
                    Me.Psi1 = 1.0F
                    Me.Psi2 = 1.0F
                    Me.Psi2seismic = 1.0F
                ' The result comes from whatever rule the destination holds rather than from a
                ' fixed table. With no destination the coefficients stay as they were.
                Case LoadCondition.TypeCodeEnum.UserVariable, LoadCondition.TypeCodeEnum.Variable
                    If Not it.Destination Is Nothing Then
                        CopyFrom(it.Destination.Combination)
                    End If
                    Exit Sub

                Case LoadCondition.TypeCodeEnum.WindPressure
                    Me.Psi0 = 0.6F
                    Me.Psi1 = 0.2F
                    Me.Psi2 = 0.0F
                    Me.Psi2seismic = 0.0F
                Case Else
                    Exit Sub
            End Select
        End If
    End Sub
    ''' <summary>
    ''' Overwrites all four coefficients with no range check.
    ''' </summary>
    Public Sub SetCustom(psi0_ As Single, psi1_ As Single, psi2_ As Single, psi2seismic_ As Single)
        Me.Psi0 = psi0_
        Me.Psi1 = psi1_
        Me.Psi2 = psi2_
        Me.Psi2seismic = psi2seismic_
    End Sub

    ''' <summary>
    ''' other must be a RegITA18_LoadCombinationRule, since DirectCast throws InvalidCastException
    ''' for any other type. Only the four coefficients are copied, not base class state.
    ''' </summary>
    Public Overrides Sub CopyTo(other As LoadCombinationRule)
        DirectCast(other, RegITA18_LoadCombinationRule).Psi0 = Me.Psi0
        DirectCast(other, RegITA18_LoadCombinationRule).Psi1 = Me.Psi1
        DirectCast(other, RegITA18_LoadCombinationRule).Psi2 = Me.Psi2
        DirectCast(other, RegITA18_LoadCombinationRule).Psi2seismic = Me.Psi2seismic
    End Sub

    ''' <summary>
    ''' Writes each coefficient after its tag, then lets the base class append its own data.
    ''' inSerialize matches tags in a loop, so the four values are not tied to a fixed order.
    ''' </summary>
    Public Overrides Sub Serialize(nfile As System.IO.FileStream)

        BinaryWrite(nfile, BFILE_PSI0, Psi0)
        BinaryWrite(nfile, BFILE_PSI1, Psi1)
        BinaryWrite(nfile, BFILE_PSI2, Psi2)
        BinaryWrite(nfile, BFILE_PSI2SEISMIC, Psi2seismic)

        MyBase.Serialize(nfile)

    End Sub
    ''' <summary>
    ''' Reads tag codes until tag 1, and each psi tag loads the single value that follows it. A
    ''' coefficient whose tag never appears keeps the value it held before the call.
    ''' </summary>
    Public Overrides Sub inSerialize(ByVal nfile As FileStream)
        Dim l_file As Byte = GetCode(nfile)
        Do
            Select Case l_file
                '\\ file reading
                Case BFILE_PSI0 : Psi0 = (GetSingle(nfile))
                Case BFILE_PSI1 : Psi1 = (GetSingle(nfile))
                Case BFILE_PSI2 : Psi2 = (GetSingle(nfile))
                Case BFILE_PSI2SEISMIC : Psi2seismic = (GetSingle(nfile))
                ' Tag 1 is the only way out of the loop, and the integer after it is consumed
                ' before returning.
                Case 1 : GetInteger(nfile) : Exit Sub

            End Select
            l_file = GetCode(nfile)
        Loop
    End Sub
End Class

Public Class RegEU_MasonryTypology
	Inherits MasonryTypology

	''' <summary>
	''' Each CC field holds either the constructor's positive value or 1.0 when a zero or negative
	''' was given, and the matching Valid flag below tells the two cases apart.
	''' </summary>
	Public CCMaltaBuona As Single
	Public CCGiuntiSottili As Single
	Public CCRicorsiListature As Single
	Public CCConnessioniTrasversali As Single
	Public CCNucleoScadente As Single
	Public CCIniezioniDiMalta As Single
	Public CCIntonacoArmato As Single 'D.M. 2009 §4.6.5.5.2
	''' <summary>
	''' Unlike the other coefficients, this one has no Valid flag and is stored without the positive
	''' check.
	''' </summary>
	Public CCConnessioniTrasversali2 As Single 'D.M. 2009 §4.6.5.5.4
	Public TipoMuroDalteren As TipoMuroDalterenEnum

	Public ValidCCMaltaBuona As Boolean
	Public ValidCCGiuntiSottili As Boolean
	Public ValidCCRicorsiListature As Boolean
	Public ValidCCConnessioniTrasversali As Boolean
	Public ValidCCNucleoScadente As Boolean
	Public ValidCCIniezioniDiMalta As Boolean
	Public ValidCCIntonacoArmato As Boolean  'CCIntonacoArmato


	''' <summary>
	''' Copies the property ranges unchanged. Texture starts as Nothing, with only its width and
	''' height recorded.
	''' </summary>
	Public Sub New(ByVal description_ As String,
				   ByVal brief_ As String,
				   ByVal Image_ As Image,
				   ByVal TextureWidth As Single,
				   ByVal TextureHeight As Single,
				   ByVal device As Device,
				   ByVal Emin_ As Single,
				   ByVal Emax_ As Single,
				   ByVal Gmin_ As Single,
				   ByVal Gmax_ As Single,
				   ByVal fmmin_ As Single,
				   ByVal fmmax_ As Single,
				   ByVal tau0min_ As Single,
				   ByVal tau0max_ As Single,
				   ByVal w_ As Single,
				   CCMaltaBuona_ As Single,
				   CCGiuntiSottili_ As Single,
				   CCRicorsiListature_ As Single,
				   CCConnessioniTrasversali_ As Single,
				   CCNucleoScadente_ As Single,
				   CCIniezioniDiMalta_ As Single,
				   CCIntonacoArmato_ As Single,
				   Optional ByVal CCConnessioniTrasversali2_ As Single = 1.0F,
				   Optional ByVal TipoMuroDalteren_ As TipoMuroDalterenEnum = TipoMuroDalterenEnum.MultiStrato_PietraArrotondata_Sfalsato)
		MyBase.New()

		Me.Description = description_
		Me.Brief = brief_
		Me.Image = Image_
		Me.Texture = Nothing
		txWidth = TextureWidth
		txHeight = TextureHeight
		Me.Emin = Emin_
		Me.Emax = Emax_
		Me.Gmin = Gmin_
		Me.Gmax = Gmax_
		Me.fmmin = fmmin_
		Me.fmmax = fmmax_
		Me.tau0min = tau0min_
		Me.tau0max = tau0max_
		Me.w = w_


		' Example: CCMaltaBuona_ = 1.5 stores 1.5 with ValidCCMaltaBuona True, while 0 or -1
		' stores 1.0 with the flag False. As a result, none of these seven coefficients ever holds
		' zero or a negative.
		If CCMaltaBuona_ > 0 Then
			CCMaltaBuona = CCMaltaBuona_
			ValidCCMaltaBuona = True
		Else
			CCMaltaBuona = 1.0F
			ValidCCMaltaBuona = False
		End If
		If CCGiuntiSottili_ > 0 Then
			CCGiuntiSottili = CCGiuntiSottili_
			ValidCCGiuntiSottili = True
		Else
			CCGiuntiSottili = 1.0F
			ValidCCGiuntiSottili = False
		End If
		If CCRicorsiListature_ > 0 Then
			CCRicorsiListature = CCRicorsiListature_
			ValidCCRicorsiListature = True
		Else
			CCRicorsiListature = 1.0F
			ValidCCRicorsiListature = False
		End If
		If CCConnessioniTrasversali_ > 0 Then
			CCConnessioniTrasversali = CCConnessioniTrasversali_
			ValidCCConnessioniTrasversali = True
		Else
			CCConnessioniTrasversali = 1.0F
			ValidCCConnessioniTrasversali = False
		End If
		If CCNucleoScadente_ > 0 Then
			CCNucleoScadente = CCNucleoScadente_
			ValidCCNucleoScadente = True
		Else
			CCNucleoScadente = 1.0F
			ValidCCNucleoScadente = False
		End If
		If CCIniezioniDiMalta_ > 0 Then
			CCIniezioniDiMalta = CCIniezioniDiMalta_
			ValidCCIniezioniDiMalta = True
		Else
			CCIniezioniDiMalta = 1.0F
			ValidCCIniezioniDiMalta = False
		End If
		If CCIntonacoArmato_ > 0 Then
			CCIntonacoArmato = CCIntonacoArmato_
			ValidCCIntonacoArmato = True
		Else
			CCIntonacoArmato = 1.0F
			ValidCCIntonacoArmato = False
		End If

		' Stored as passed, so a zero or negative here reaches GetCC unchanged. When the argument
		' is omitted it is 1.0.
		Me.CCConnessioniTrasversali2 = CCConnessioniTrasversali2_
		TipoMuroDalteren = TipoMuroDalteren_

	End Sub
	Public Overrides Function ToString() As String
		Return Description
	End Function
	''' <summary>
	''' Maps an identifier to its coefficient, and any identifier this class has no field for yields
	''' 1.0.
	''' </summary>
	Public Overrides Function GetCC(id As Regulation.CCIDEnum) As Single
		Dim value As Single

		Select Case id
			Case Regulation.CCIDEnum.ConnessioniTrasversali
				value = CCConnessioniTrasversali
			Case Regulation.CCIDEnum.GiuntiSottili
				value = CCGiuntiSottili
			Case Regulation.CCIDEnum.IniezioniDiMalta
				value = CCIniezioniDiMalta
			Case Regulation.CCIDEnum.IntonacoArmato
				value = CCIntonacoArmato
			Case Regulation.CCIDEnum.MaltaBuona
				value = CCMaltaBuona
			Case Regulation.CCIDEnum.NucleoScadente
				value = CCNucleoScadente
			Case Regulation.CCIDEnum.RicorsiListature
				value = CCRicorsiListature
			' ConnessioniTrasversali2 is returned here, but IsValidCC reports it as False because
			' it has no flag.
			Case Regulation.CCIDEnum.ConnessioniTrasversali2
				value = CCConnessioniTrasversali2
			Case Else
				value = 1.0F
		End Select

		Return value
	End Function

	''' <summary>
	''' Reports whether the coefficient was given as positive at construction.
	''' ConnessioniTrasversali2 and any identifier not listed give False.
	''' </summary>
	Public Overrides Function IsValidCC(id As Regulation.CCIDEnum) As Boolean
		Dim value As Boolean
		Select Case id
			Case Regulation.CCIDEnum.ConnessioniTrasversali
				value = ValidCCConnessioniTrasversali
			Case Regulation.CCIDEnum.GiuntiSottili
				value = ValidCCGiuntiSottili
			Case Regulation.CCIDEnum.IniezioniDiMalta
				value = ValidCCIniezioniDiMalta
			Case Regulation.CCIDEnum.IntonacoArmato
				value = ValidCCIntonacoArmato
			Case Regulation.CCIDEnum.MaltaBuona
				value = ValidCCMaltaBuona
			Case Regulation.CCIDEnum.NucleoScadente
				value = ValidCCNucleoScadente
			Case Regulation.CCIDEnum.RicorsiListature
				value = ValidCCRicorsiListature
			Case Else
				value = False
		End Select

		Return value
	End Function
	Public Overrides Function GetTipoMuroDalteren() As TipoMuroDalterenEnum
		Return TipoMuroDalteren
	End Function
End Class

''' <summary>
''' Follows the same pattern as RegEU_MasonryTypology with six checked coefficients, and it has no
''' GiuntiSottili or NucleoScadente coefficient. It adds CCRistillaturaArmata, MaxCCComplessivo, fv0
''' bounds and a Regular flag.
''' </summary>
Public Class RegITA18_MasonryTypology
	Inherits MasonryTypology


	Public CCMaltaBuona As Single
	Public CCRicorsiListature As Single
	Public CCConnessioniTrasversali As Single
	Public CCIniezioniDiMalta As Single
	Public CCIntonacoArmato As Single
	Public CCConnessioniTrasversali2 As Single 'D.M. 2009 §4.6.5.5.4
	Public TipoMuroDalteren As TipoMuroDalterenEnum
	Public CCRistillaturaArmata As Single

    ''' <summary>
    ''' Stored as passed, with no positive check and no link to a Valid flag.
    ''' </summary>
    Public MaxCCComplessivo As Single
    ''' <summary>
    ''' fv0min and fv0max are 0 when the constructor is called without them.
    ''' </summary>
    Public fv0min As Single
    Public fv0max As Single
    Public Regular As Boolean

    Public ValidCCMaltaBuona As Boolean
    ''' <summary>
    ''' The constructor sets six of these flags, and ValidCCGiuntiSottili and ValidCCNucleoScadente
    ''' keep their default False.
    ''' </summary>
    Public ValidCCGiuntiSottili As Boolean
    Public ValidCCRicorsiListature As Boolean
    Public ValidCCConnessioniTrasversali As Boolean
    Public ValidCCNucleoScadente As Boolean
    Public ValidCCIniezioniDiMalta As Boolean
    Public ValidCCIntonacoArmato As Boolean 'CCIntonacoArmato
    Public ValidCCRistillaturaArmata As Boolean  'CCRistillaturaArmata


    ''' <summary>
    ''' Unlike the EU typology, CCConnessioniTrasversali2 and TipoMuroDalteren are required here,
    ''' while fv0min, fv0max and regular are optional.
    ''' </summary>
    Sub New(ByVal description_ As String,
            ByVal brief_ As String,
            ByVal Image_ As Image,
            ByVal TextureWidth As Single,
            ByVal TextureHeight As Single,
            ByVal device As Device,
            ByVal Emin_ As Single,
            ByVal Emax_ As Single,
            ByVal Gmin_ As Single,
            ByVal Gmax_ As Single,
            ByVal fmmin_ As Single,
            ByVal fmmax_ As Single,
            ByVal tau0min_ As Single,
            ByVal tau0max_ As Single,
            ByVal w_ As Single,
            CCMaltaBuona_ As Single,
            CCRicorsiListature_ As Single,
            CCConnessioniTrasversali_ As Single,
            CCIniezioniDiMalta_ As Single,
            CCIntonacoArmato_ As Single,
            CCRistillaturaArmata_ As Single,
            MaxCCComplessivo_ As Single,
            CCConnessioniTrasversali2_ As Single,
            TipoMuroDalteren_ As TipoMuroDalterenEnum,
            Optional ByVal fv0min_ As Single = 0.0F,
            Optional ByVal fv0max_ As Single = 0.0F,
            Optional ByVal regular_ As Boolean = False)
        MyBase.New()

        Me.Description = description_
        Me.Brief = brief_
        Me.Image = Image_
        Me.Texture = Nothing
        txWidth = TextureWidth
        txHeight = TextureHeight
        Me.Emin = Emin_
        Me.Emax = Emax_
        Me.Gmin = Gmin_
        Me.Gmax = Gmax_
        Me.fmmin = fmmin_
        Me.fmmax = fmmax_
        Me.tau0min = tau0min_
        Me.tau0max = tau0max_
        Me.w = w_
        Me.fv0min = fv0min_
        Me.fv0max = fv0max_
        Me.Regular = regular_

        If CCMaltaBuona_ > 0 Then
            CCMaltaBuona = CCMaltaBuona_
            ValidCCMaltaBuona = True
        Else
            CCMaltaBuona = 1.0F
            ValidCCMaltaBuona = False
        End If
        If CCRicorsiListature_ > 0 Then
            CCRicorsiListature = CCRicorsiListature_
            ValidCCRicorsiListature = True
        Else
            CCRicorsiListature = 1.0F
            ValidCCRicorsiListature = False
        End If
        If CCConnessioniTrasversali_ > 0 Then
            CCConnessioniTrasversali = CCConnessioniTrasversali_
            ValidCCConnessioniTrasversali = True
        Else
            CCConnessioniTrasversali = 1.0F
            ValidCCConnessioniTrasversali = False
        End If
        If CCIniezioniDiMalta_ > 0 Then
            CCIniezioniDiMalta = CCIniezioniDiMalta_
            ValidCCIniezioniDiMalta = True
        Else
            CCIniezioniDiMalta = 1.0F
            ValidCCIniezioniDiMalta = False
        End If
        If CCIntonacoArmato_ > 0 Then
            CCIntonacoArmato = CCIntonacoArmato_
            ValidCCIntonacoArmato = True
        Else
            CCIntonacoArmato = 1.0F
            ValidCCIntonacoArmato = False
        End If
        ' Example: CCRistillaturaArmata_ = 0 stores 1.0 with ValidCCRistillaturaArmata False, and
        ' 1.2 stores 1.2 with the flag True.
        If CCRistillaturaArmata_ > 0 Then
            CCRistillaturaArmata = CCRistillaturaArmata_
            ValidCCRistillaturaArmata = True
        Else
            CCRistillaturaArmata = 1.0F
            ValidCCRistillaturaArmata = False
        End If
        MaxCCComplessivo = MaxCCComplessivo_
        Me.CCConnessioniTrasversali2 = CCConnessioniTrasversali2_
        TipoMuroDalteren = TipoMuroDalteren_

    End Sub
    Public Overrides Function ToString() As String
        Return Description
    End Function
    ''' <summary>
    ''' GiuntiSottili and NucleoScadente fall to Case Else and return 1.0, since this typology keeps
    ''' no such coefficients.
    ''' </summary>
    Public Overrides Function GetCC(id As Regulation.CCIDEnum) As Single
        Dim value As Single

        Select Case id
            Case Regulation.CCIDEnum.ConnessioniTrasversali
                value = CCConnessioniTrasversali
            Case Regulation.CCIDEnum.IniezioniDiMalta
                value = CCIniezioniDiMalta
            Case Regulation.CCIDEnum.IntonacoArmato
                value = CCIntonacoArmato
            Case Regulation.CCIDEnum.MaltaBuona
                value = CCMaltaBuona
            Case Regulation.CCIDEnum.RicorsiListature
                value = CCRicorsiListature
            Case Regulation.CCIDEnum.ConnessioniTrasversali2
                value = CCConnessioniTrasversali2
            ' The enum member is spelled RistilaturaArmata, while the field it maps to is
            ' CCRistillaturaArmata.
            Case Regulation.CCIDEnum.RistilaturaArmata
                value = CCRistillaturaArmata
            Case Else
                value = 1.0F
        End Select

        Return value
    End Function

    ''' <summary>
    ''' Six identifiers have flags here. ConnessioniTrasversali2, GiuntiSottili, NucleoScadente and
    ''' any other identifier give False.
    ''' </summary>
    Public Overrides Function IsValidCC(id As Regulation.CCIDEnum) As Boolean
        Dim value As Boolean
        Select Case id
            Case Regulation.CCIDEnum.ConnessioniTrasversali
                value = ValidCCConnessioniTrasversali
            Case Regulation.CCIDEnum.IniezioniDiMalta
                value = ValidCCIniezioniDiMalta
            Case Regulation.CCIDEnum.IntonacoArmato
                value = ValidCCIntonacoArmato
            Case Regulation.CCIDEnum.MaltaBuona
                value = ValidCCMaltaBuona
            Case Regulation.CCIDEnum.RicorsiListature
                value = ValidCCRicorsiListature
            Case Regulation.CCIDEnum.RistilaturaArmata
                value = ValidCCRistillaturaArmata
            Case Else
                value = False
        End Select

        Return value
    End Function
    Public Overrides Function GetTipoMuroDalteren() As TipoMuroDalterenEnum
        Return TipoMuroDalteren
    End Function
End Class
