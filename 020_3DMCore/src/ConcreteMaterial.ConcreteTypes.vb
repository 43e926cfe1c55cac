Partial Public Class ConcreteMaterial

    ''' <summary>
    ''' Concrete class codes RegulationITA03.ChangeTo converts between. The _ita08 classes hold
    ''' the 2003 codes the material carries (RegulationITA03.ConcreteTypeEnum, Rck40 = 0 to
    ''' Rck5 = 7, User = 8); the _EC02 classes are the codes of the same strengths in the later
    ''' regulations' tables (Rck45 = C35/45 = 8 to Rck10 = C8/10 = 15). CustomRck is the user
    ''' class of the 2008 and 2018 tables.
    ''' </summary>
    Public Enum ConcreteTypeEnum
        Rck40_ita08 = 0
        Rck35_ita08 = 1
        Rck30_ita08 = 2
        Rck25_ita08 = 3
        Rck20_ita08 = 4
        Rck15_ita08 = 5
        Rck10_ita08 = 6
        Rck5_ita08 = 7
        Rck45_ita08 = 9
        Rck45_EC02 = 8
        Rck40_EC02 = 9
        Rck35_EC02 = 10
        Rck30_EC02 = 11
        Rck25_EC02 = 12
        Rck20_EC02 = 13
        Rck15_EC02 = 14
        Rck10_EC02 = 15
        CustomRck = 16
    End Enum

    ''' <summary>
    ''' Concrete class codes RegulationITA18.ChangeTo converts between: the 2018 codes
    ''' (RegITA18's ConcreteTypeEnum, custom = User), C30/37 of the EU table, and the entries of
    ''' the older tables (other, MoRe and the FeB names).
    ''' </summary>
    Public Enum ConcreteTypes
        C80_95 = 1
        C70_85 = 2
        C60_75 = 3
        C55_67 = 4
        C50_60 = 5
        C45_55 = 6
        C40_50 = 7
        C35_45 = 8
        C32_40 = 9
        C30_37 = 9
        C28_35 = 10
        C25_30 = 11
        custom = 16
        other = 17
        MoRe = 18
        FeB22k = 19
        FeB32k = 20
        FeB38k = 21
        FeB44k = 22
    End Enum

End Class
