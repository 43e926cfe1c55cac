''' <summary>
''' The tables of the group-response Excel export: the values are the tags of the table tree of
''' ElementGroupResponseForm (Input and Output are its two branch nodes, which export no table of
''' their own), read back by ExcelOutputManager.CreateExcelFile.
''' </summary>
Public Enum TableEnum
    Input = 10
    Output = 100
    SollecitazioniLati = 110
    SollecitazioniTaglio = 120
    Travi = 140
    TraviHinge = 141
    Displacements = 150
    MaschiFasce = 160
    Drift = 170
End Enum
