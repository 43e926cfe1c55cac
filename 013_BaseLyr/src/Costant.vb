''' <summary>
''' Specifica se disegnare gli oggetti al piano di creazione in alto, in basso o non disegnarli
''' </summary>
Public Enum DrawLevelEnum
    ''' <summary>
    ''' Values are implicit: down is 0 and is the default, and none is 3.
    ''' </summary>
    down
    middle
    up
    none

End Enum

''' <summary>
''' Inserimento orizzontale, verticale, con due falde o con una falda
''' </summary>
Public Enum CoordinateModeEnum
    Polyline = 0
    Rectangle = 1
    SingleLineEdit = 2
    TympanumHorizontal = 3
    TympanumSinglePitch = 4
    TympanumDoublePitch = 5
End Enum

''' <summary>
''' Tool di editing presenti
''' </summary>
Public Enum EditingTools
    Stretch = 0
    Move = 1
    Trim = 2
    Disax = 3
    Rotate = 4
End Enum

''' <summary>
''' Eseguito l'editing, verifica quali parti sono state modificate
''' </summary>
Public Enum DetailedGeometricModificationsEnum
    ''' <summary>
    ''' None is 0, the default when nothing was modified.
    ''' </summary>
    None = 0
    SamePosition = 1
    Tympanum = 2
    SameWall = 3
    ChangedWall = 4
    ' The levels TDBPlanLine records, kept with UtilBase.Max, so a later member never gives way to
    ' an earlier one.
    NoModification = None
    OnlySnapShot = 5
    Slope = 6
    Geometry = 7
    Regen = 8
End Enum
