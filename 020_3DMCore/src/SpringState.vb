''' <summary>
''' State of a spring at a step, as the solver writes it in the "IntSt" and spring state files
''' (one Integer per spring per step). 0 is the unloaded, intact spring. Traction and
''' compression springs go elastic, plastic, rupture or slip in their verse; the diagonal
''' (Coulomb) springs and the PMM (frame hinge) springs have their own states.
''' </summary>
Public Enum SpringState As Integer
    Unloaded = 0

    ElasticTraction = 1
    PlasticTraction = 2
    RuptureTraction = 3
    SlipTraction = 4

    ElasticCompression = 5
    PlasticCompression = 6
    RuptureCompression = 7
    SlipCompression = 8

    RuptureShear = 9

    CoulombElastic = 10
    CoulombPlastic1 = 11
    CoulombPlastic = CoulombPlastic1
    CoulombPlastic2 = 12
    CoulombSlip = 13
    CoulombSoft = 14
    CoulombRupture = 15
    CoulombElasticReturn = 16

    PMMElastic = 20
    PMMPlastic = 21
    PMMRupture = 22
    PMMOutN = 23
    PMMOutP = 24

    ' Names the report of the diagonal springs (3DMacroUI's Excel output) reads the states under.
    SPRING_UNDEFINED = Unloaded
    SPRING_EMPTY = Unloaded
    SPRING_ELASTIC = CoulombElastic
    SPRING_ELASTIC_MAXFORCE = CoulombElasticReturn
    SPRING_ELASTIC_SHEAR_CRACKING = CoulombPlastic1
    SPRING_ELASTIC_ROCKING_MAXFORCE = CoulombPlastic2
    SPRING_ELASTOPLASTIC_MAXFORCE = CoulombSlip
    SPRING_ELASTOPLASTIC_PLASTIC_SLIPPING = CoulombSoft
    SPRING_ELASTOPLASTIC_ROCKING_MAXFORCE = CoulombPlastic2
    SPRING_ELASTOPLASTIC_FAILURE_SHEAR_CRACKING = CoulombPlastic1
End Enum

''' <summary>
''' A spring state folded to what a drawing of spring groups shows. Unassigned marks a group
''' that has no spring yet.
''' </summary>
Public Enum SpringStateSimple As Integer
    Unassigned = -1
    Elastic = 0
    PlasticTraction = 1
    RuptureTraction = 2
    PlasticCompression = 3
    RuptureCompression = 4
End Enum

''' <summary>
''' The verse a state is tested in (UtilModel.IsYielded, IsRupture).
''' </summary>
Public Enum SpringStateVerse As Integer
    Both = 0
    Traction = 1
    Compression = 2
End Enum
