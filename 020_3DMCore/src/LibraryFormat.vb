''' <summary>
''' Describes a library layout: the ID stored in the file's FORMAT record, how many Single values
''' each item carries (nData), a label for each value and the file extension. LibraryFormatSection
''' fills these in for cross-section libraries with ID 1 and 25 values, and also keeps localized
''' names for its shape codes.
''' </summary>
Public Class LibraryFormat

    Public ID As Byte = 0
    Public nData As Integer = 0
    Public Labels() As String
    Public FileExtension As String = ""

End Class

Public Class LibraryFormatSection
    Inherits LibraryFormat

    Public Sub New()
        MyBase.New()
        ID = 1
        FileExtension = lang3dm.Language.GetFromDictionary("LibraryFormatSection", "LibraryFormatSection_Msg001")
        nData = 25
        ' ReDim to nData - 1 gives exactly nData labels, indexed in the same order as the values
        ' in each item's Data.
        ReDim Labels(nData - 1)
        Labels(0) = "A"
        Labels(1) = "Ix"
        Labels(2) = "Iy"
        Labels(3) = "Wx+"
        Labels(4) = "Wx-"
        Labels(5) = "Wy+"
        Labels(6) = "Wy-"
        Labels(7) = "Zx+"
        Labels(8) = "Zx-"
        Labels(9) = "Zy+"
        Labels(10) = "Zy-"

        Labels(11) = "h"
        Labels(12) = "b"
        Labels(13) = "tw"
        Labels(14) = "tf"
        Labels(15) = "It"
        Labels(16) = "dim 06"
        Labels(17) = "dim 07"
        Labels(18) = "dim 08"
        Labels(19) = "dim 09"
        Labels(20) = "dim 10"
        Labels(21) = "dim 11"
        Labels(22) = "dim 12"
        Labels(23) = "dim 13"
        Labels(24) = "dim 14"

        ' The array has four slots, indexed by the shape codes 0 to 3. The enum numbers
        ' CircularHollow as 1, C as 2 and RectangularHollow as 3, so the slots follow the codes,
        ' not their declaration order.
        ReDim LibraryShapesStrings(3)
        LibraryShapesStrings(LibraryFormatSection.LibraryShapesCodes.DoubleT) = lang3dm.Language.GetFromDictionary("LibraryFormatSection", "LibraryFormatSection_Msg012")
        LibraryShapesStrings(LibraryFormatSection.LibraryShapesCodes.RectangularHollow) = lang3dm.Language.GetFromDictionary("LibraryFormatSection", "LibraryFormatSection_Msg013")
        LibraryShapesStrings(LibraryFormatSection.LibraryShapesCodes.CircularHollow) = lang3dm.Language.GetFromDictionary("LibraryFormatSection", "LibraryFormatSection_Msg014")
        LibraryShapesStrings(LibraryFormatSection.LibraryShapesCodes.C) = lang3dm.Language.GetFromDictionary("LibraryFormatSection", "LibraryFormatSection_Msg015")
    End Sub

    ''' <summary>
    ''' NotInLibrary (-1) has no string slot, and nCodes equals the count of real codes, 0 to 3.
    ''' </summary>
    Public Enum LibraryShapesCodes
        NotInLibrary = -1
        DoubleT = 0
        CircularHollow = LibraryShapesCodes.DoubleT + 1
        RectangularHollow = 3
        C = 2
        nCodes = 4
    End Enum

    Public LibraryShapesStrings() As String

    ''' <summary>
    ''' Re-reads the same dictionary entries as the constructor. Labels are fixed strings and are
    ''' not touched.
    ''' </summary>
    Public Sub UpdateDictionary()
        FileExtension = lang3dm.Language.GetFromDictionary("LibraryFormatSection", "LibraryFormatSection_Msg001")
        LibraryShapesStrings(LibraryFormatSection.LibraryShapesCodes.DoubleT) = lang3dm.Language.GetFromDictionary("LibraryFormatSection", "LibraryFormatSection_Msg012")
        LibraryShapesStrings(LibraryFormatSection.LibraryShapesCodes.RectangularHollow) = lang3dm.Language.GetFromDictionary("LibraryFormatSection", "LibraryFormatSection_Msg013")
        LibraryShapesStrings(LibraryFormatSection.LibraryShapesCodes.CircularHollow) = lang3dm.Language.GetFromDictionary("LibraryFormatSection", "LibraryFormatSection_Msg014")
        LibraryShapesStrings(LibraryFormatSection.LibraryShapesCodes.C) = lang3dm.Language.GetFromDictionary("LibraryFormatSection", "LibraryFormatSection_Msg015")
    End Sub

End Class
