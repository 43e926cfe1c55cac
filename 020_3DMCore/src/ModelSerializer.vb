' Defines how a model is written to a binary file stream. A table of Byte tag constants, numbered
' upward from 1, names the model settings that get saved. SerializeGroups writes every element
' group into the stream as one counted block. The two constructors only pass a Model or a
' ModelElementManager to the base type, so any state the groups routine reads comes through that
' base. A ShowLog event lets callers receive log messages.
Imports BaseLyr.FileUtilities
Imports System.IO

Partial Public Class ModelSerializer
    Inherits ModelElementSpec

#Region "Chiusure delle variabili"

    'Variabili della Classe Model1

    'Numeri delle variabili da salvare
    Private Const BFILE_NAME As Byte = 1
    ''' <summary>
    ''' Tags are declared as Byte, so every value must fit in 0 to 255. The file is at 125 so far,
    ''' which leaves room for 130 more before the type has to change.
    ''' </summary>
    Private Const BFILE_FILEFORMAT As Byte = 2
    Private Const BFILE_PROGRAMVERSION As Byte = 3
    Private Const BFILE_PROGRAMSTEP As Byte = 4
    Private Const BFILE_AUTHOR As Byte = 5
    Private Const BFILE_COMPANY As Byte = 6
    Private Const BFILE_COMMENT As Byte = 7
    Private Const BFILE_BEHAVIOUR As Byte = 8
    Private Const BFILE_MASSPROPDAMPING As Byte = 9
    Private Const BFILE_STIFFPROPDAMPING As Byte = 10
    Private Const BFILE_DAMPT1 As Byte = 11
    Private Const BFILE_DAMPZ1 As Byte = 12
    Private Const BFILE_DAMPT2 As Byte = 13
    Private Const BFILE_DAMPZ2 As Byte = 14
    Private Const BFILE_DAMPVALID As Byte = 15

    ''' <summary>
    ''' These six tags hold the minimum and maximum extent on each of the X, Y and Z axes, in
    ''' consecutive order from 16 to 21.
    ''' </summary>
    Private Const BFILE_XMIN As Byte = 16
    Private Const BFILE_XMAX As Byte = 17
    Private Const BFILE_YMIN As Byte = 18
    Private Const BFILE_YMAX As Byte = 19
    Private Const BFILE_ZMIN As Byte = 20
    Private Const BFILE_ZMAX As Byte = 21

    Private Const BFILE_BLOCKLEVEL As Byte = 22

    ''' <summary>
    ''' NGDL sits next to the flag for taking frame data into interacting springs; the names are
    ''' used as they stand.
    ''' </summary>
    Private Const BFILE_NGDL As Byte = 23
    Private Const BFILE_USEFRAMEDATAFORINTERACTINGSPRINGS As Byte = 24

    Private Const BFILE_VERTICALDIRECTION As Byte = 25

    ''' <summary>
    ''' These four tags cover the level table: an IMAX value, how many levels there are, the levels
    ''' themselves and the level cutters.
    ''' </summary>
    Private Const BFILE_IMAX As Byte = 26
    Private Const BFILE_NLEVELS As Byte = 27
    Private Const BFILE_LEVELS As Byte = 28
    Private Const BFILE_LEVELCUTTERS As Byte = 29

    Private Const BFILE_BASELEVEL As Byte = 30

    Private Const BFILE_INCLUDEGRAVITYINPUSH As Byte = 31

    ''' <summary>
    ''' The weight settings take three consecutive tags: the mode, an assigned value and an analysis
    ''' value.
    ''' </summary>
    Private Const BFILE_WEIGHTMODE As Byte = 32
    Private Const BFILE_WEIGHTASSIGNED As Byte = 33
    Private Const BFILE_WEIGHTANALYSIS As Byte = 34

    Private Const BFILE_REGULATION As Byte = 35

    Private Const BFILE_IMAX2 As Byte = 36

    Private Const BFILE_VULN_DEFAULT_CONTROLPOINT As Byte = 36
    Private Const BFILE_VULN_DEFAULT_PHISHAPE As Byte = 37
    Private Const BFILE_VULN_DEFAULT_BILINEARTANGENT As Byte = 38
    Private Const BFILE_VULN_DEFAULT_ESTIMATIONMETHOD As Byte = 39

    ''' <summary>
    ''' The load display settings keep paired user and automatic scale values for force,
    ''' displacement, line and area loads, then maximum loads per element, line and area.
    ''' </summary>
    Private Const BFILE_SHOWLOAD_AREA As Byte = 40
    Private Const BFILE_SHOWLOAD_LINE As Byte = 41
    Private Const BFILE_LOADSCALEFORCE_USER As Byte = 42
    Private Const BFILE_LOADSCALEDISP_USER As Byte = 43
    Private Const BFILE_LOADSCALELINE_USER As Byte = 44
    Private Const BFILE_LOADSCALEAREA_USER As Byte = 45
    Private Const BFILE_LOADSCALEFORCE_AUTO As Byte = 46
    Private Const BFILE_LOADSCALEDISP_AUTO As Byte = 47
    Private Const BFILE_LOADSCALELINE_AUTO As Byte = 48
    Private Const BFILE_LOADSCALEAREA_AUTO As Byte = 49
    Private Const BFILE_LOADMAX_ELEM As Byte = 50
    Private Const BFILE_LOADMAX_LINE As Byte = 51
    Private Const BFILE_LOADMAX_AREA As Byte = 52
    Private Const BFILE_IMAX_AUTO As Byte = 53

    ''' <summary>
    ''' Each mesh limit comes as a pair: a check flag followed by the maximum it checks against,
    ''' once for aspect ratio and once for length.
    ''' </summary>
    Private Const BFILE_MESHARATIOCHECK As Byte = 54
    Private Const BFILE_MAXMESHARATIO As Byte = 55
    Private Const BFILE_MESHLENCHECK As Byte = 56
    Private Const BFILE_MAXMESHLEN As Byte = 57

    Private Const BFILE_LEVELCOMMENTS As Byte = 58

    Private Const BFILE_LOCATION As Byte = 59
    Private Const BFILE_ADDRESS As Byte = 60

    Private Const BFILE_AUTOMANAGECOLORS As Byte = 61

    Private Const BFILE_LEVELSEISMIC As Byte = 62

    Private Const BFILE_MESHBREAKATFLOORS As Byte = 63

    Private Const BFILE_BUILDINGEXISTING As Byte = 64
    Private Const BFILE_DEFAULTKNOWLEDGELEVEL As Byte = 65

    Private Const BFILE_BUILDINGSTRUCTURE As Byte = 66
    Private Const BFILE_BUILDINGPOSITIONING As Byte = 67

    Private Const BFILE_LEVELREFERENCELINES As Byte = 68

    ''' <summary>
    ''' Tags starting with TDB are grouped by name; this run holds an offset and several show or
    ''' lock flags for guide lines, reference lines and floor points.
    ''' </summary>
    Private Const BFILE_TDB_LASTOFFSET As Byte = 69
    Private Const BFILE_TDB_SHOWGUIDELINES As Byte = 70
    Private Const BFILE_TDB_SHOWREFLINES As Byte = 71
    Private Const BFILE_TDB_LOCKREFLINES As Byte = 72
    Private Const BFILE_TDB_SHOWFLOORUSERPOINTS As Byte = 73
    Private Const BFILE_TDB_SHOWLINESINWALLEDITINGWARNINGS As Byte = 74

    Private Const BFILE_TDB_ADDGUIDELINESOPENINGS As Byte = 75
    Private Const BFILE_SOLVERDETAILEDOUTPUT As Byte = 76

    Private Const BFILE_TRIMCURVES As Byte = 77
    Private Const BFILE_TRIMVALUE As Byte = 78

    'Dato aggiunto
    Private Const BFILE_GENERATETHICKFRAMESALWAYS As Byte = 79

    'Dato aggiunto, lomitstatedbuilder11.mcbool con true se gli stati limite sono bloccati
    Private Const BFILE_LIMITSTATESLOCKED As Byte = 80

    Private Const BFILE_SAVEWALLSHEAR As Byte = 81

    'Dato aggiunto
    Private Const BFILE_TDB_SHOWCORRESPONDINGLINESEDITINGWARNINGS As Byte = 82

    ''' <summary>
    ''' The out-of-plane settings are split across several runs of tags further down, including T1
    ''' with its assigned flag and a solver strategy.
    ''' </summary>
    Private Const BFILE_OUTOFPLANEBLOCKDIM As Byte = 83
    Private Const BFILE_OUTOFPLANEQFACTOR As Byte = 84
    Private Const BFILE_REPORTIMAGESRESOLUTION As Byte = 85

    Private Const BFILE_OUTOFPLANET1 As Byte = 88
    Private Const BFILE_OUTOFPLANET1ASSIGNED As Byte = 89
    Private Const BFILE_OUTOFPLANESLVSTATEGY As Byte = 90

    'Dato aggiunto
    Private Const BFILE_LOADSDEFAULTUNITS As Byte = 91

    'Dato aggiunto
    Private Const BFILE_SOLVERSEARCHLABILITY As Byte = 92

    Private Const BFILE_SERVICE_PUSHSET As Byte = 93

    Private Const BFILE_TDB_REFLINESONTOP As Byte = 94

    Private Const BFILE_LOCATIONDATA As Byte = 95
    Private Const BFILE_AMMORSSTRATEGY As Byte = 96
    Private Const BFILE_ONSHEARRUPTURE As Byte = 97
    Private Const BFILE_ONFLEXURALRUPTURE As Byte = 98

    Private Const BFILE_TDBTOLERANCE As Byte = 99
    Private Const BFILE_TOLERANCECS As Byte = 100
    Private Const BFILE_MAXSECTIONCUTDISTANCE As Byte = 101

    'Dato aggiunto il 18/09/2008
    Private Const BFILE_OFFSETMODELLINE As Byte = 102

    Private Const BFILE_CURRENTVERSION As Byte = 103

    'Dato aggiunto il 24/04/2009
    Private Const BFILE_CHECKFRAMEDIVISION As Byte = 104
    Private Const BFILE_MAXFRAMEDIVISION As Byte = 105

    'Dato aggiunto
    Private Const BFILE_AUTOCORNEREFFECTIVE As Byte = 106
    Private Const BFILE_PHITYPEDEFAULT As Byte = 107

    Private Const BFILE_AUTOMATICGROUPS As Byte = 108

    'Parametri Ver. 7.3.0 
    Private Const BFILE_OutOfPlaneBeta As Byte = 109
    Private Const BFILE_OutOfPlaneNumModi As Byte = 110
    Private Const BFILE_OutOfPlaneNTC18 As Byte = 111
    Private Const BFILE_SolverEsclusivo As Byte = 112
    Private Const BFILE_IsParallel As Byte = 113
    Private Const BFILE_MinNumItemsParallel As Byte = 114
    Private Const BFILE_IsSimpleMode As Byte = 115
    Private Const BFILE_IgnorePGALimit As Byte = 116
    Private Const BFILE_SolverType As Byte = 117
    Private Const BFILE_AutoCuttingElement As Byte = 118
    Private Const BFILE_ONLYSEISMICLEVELTOPIERS As Byte = 119
    Private Const BFILE_tolPivot As Byte = 120
    Private Const BFILE_tolPivotSym As Byte = 121
    Private Const BFILE_GlobalNodeCheckWay As Byte = 122
    Private Const BFILE_CheckCompressionNodeCheck As Byte = 123
    Private Const BFILE_Assigned_T1 As Byte = 124

    'Dato aggiunto il 27/08/2019
    Private Const BFILE_NumOfWorkPath As Byte = 125

#End Region ' Chiusure delle variabili

    ''' <summary>
    ''' Each instance starts this flag as False. In VB the field initializer runs right after the
    ''' MyBase.New call inside either constructor below.
    ''' </summary>
    Private UnlockModel As Boolean = False

    ''' <summary>
    ''' Only forwards the model to the base type; this class sets up nothing else apart from the
    ''' field initializer.
    ''' </summary>
    Public Sub New(m As Model)
        MyBase.New(m)
    End Sub

    ''' <summary>
    ''' This overload takes an element manager in place of a Model and also forwards it straight to
    ''' the base type.
    ''' </summary>
    Public Sub New(elmgr As ModelElementManager)
        MyBase.New(elmgr)
    End Sub

    ''' <summary>
    ''' Writes the groups to the stream at its current position, so the caller controls where in the
    ''' file this block lands.
    ''' </summary>
    Public Sub SerializeGroups(nfile As FileStream)
        'BINARIO
        'Gruppi
        BDataFileStartBlock(nfile, 18, Elements.ElementGroups.Count)
        ' The count in the header above comes from the same collection that is walked here, so the
        ' number of entries written matches it. The collection must not change between the two
        ' reads, or the header would disagree with the body.
        For Each oGroup As ElementGroup In Elements.ElementGroups
            oGroup.Serialize(nfile)
        Next
        ' A second block header goes out here with no count, after the last group has written
        ' itself.
        BDataFileStartBlock(nfile, 12)

    End Sub

    ''' <summary>
    ''' A RaiseEvent on ShowLog with no handler attached does nothing in VB, so log output is
    ''' optional for callers.
    ''' </summary>
    Public Event ShowLog As ShowLogEventHandler

End Class
