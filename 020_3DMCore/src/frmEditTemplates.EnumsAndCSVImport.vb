' Imports a semicolon-separated CSV of rectangular composite sections into the model and creates
' or updates one frame template per data row; it also declares two enums for the form. ImportCSV
' reads the header row to map column positions to known field names. For each later row it finds
' or creates the section named in the Name column, then applies materials, dimensions, rebar
' groups, stirrups, confinement flags and comment in column order. It then refreshes the section
' geometry and passes the section to AddFrameTemplate with the frame type taken from the
' Comportamento column. AddFrameTemplate updates a template already bound to a section of that
' name, or else adds one under a name that is unique regardless of case. Any exception ends the
' import and is shown in a message box; rows already processed stay in the model.
Imports lang3dm
Imports ThemeManagementUI.ShowMessage
Imports System.IO

Partial Public Class frmEditTemplates
    Inherits ThemeManagementUI.FormBase

    ''' <summary>
    ''' Three fiber kinds, numbered implicitly from 0 in declaration order, so inserting a member
    ''' shifts the values of the ones after it.
    ''' </summary>
    Public Enum FiberTypeEnum
        FRP
        SteelMasonry
        Armox
    End Enum

    ''' <summary>
    ''' Values are fixed explicitly, so reordering members keeps their numbers; no member has the
    ''' value 3, and ThirdParty stands apart at 999.
    ''' </summary>
    Public Enum PurposeType
        Elements = 0
        MasonryMaterials = 1
        FrameMaterials = 2
        Sections = 4
        FULaws = 5
        Functions = 6
        CAM = 7
        FloorSections = 8
        Fiber = 9
        TerrainThrusts = 10
        ThirdParty = 999
    End Enum

    ''' <summary>
    ''' Column order matters because the section, b, h and c persist from field to field. Fields
    ''' before Name in a row act on the previous row's section, or are skipped if no section has
    ''' been read yet. A stirrup set takes its corners from b, h and c as they are when the first
    ''' stirrup column is met.
    ''' </summary>
    Private Sub ImportCSV()

        ' These hold the width, height and cover of the current section, used to place a newly
        ' created stirrup set.
        Dim b, h, c As Single
        ' This is declared outside the read loop, so a row whose Name cell is empty keeps editing
        ' the section from the row before.
        Dim s0 As Section

        Dim OpenFileLoadDialog As New OpenFileDialog
        OpenFileLoadDialog.Title = "Seleziona file CSV"
        ' The dialog opens in the model's source folder, and RestoreDirectory puts the process
        ' current directory back after the dialog closes.
        OpenFileLoadDialog.InitialDirectory = model.ModelSource.SourcePath
        OpenFileLoadDialog.Filter = "csv files (*.csv)|*.csv|All files (*.*)|*.*"
        OpenFileLoadDialog.FilterIndex = 1
        OpenFileLoadDialog.RestoreDirectory = True

        If OpenFileLoadDialog.ShowDialog() = DialogResult.OK Then

            Dim fileName As String = OpenFileLoadDialog.FileName

            Try

                ' The file is opened read-only with FileShare.Read, so other programs may still
                ' read it while the import runs.
                Using fs As FileStream = File.Open(fileName, FileMode.Open, FileAccess.Read, FileShare.Read)
                    Using bs As New BufferedStream(fs)
                        Using sr As New StreamReader(bs)
                            Dim line As String

                            Dim first As Boolean = True

                            ' Only header cells that exactly match one of these names, case
                            ' included, are mapped; any other column is ignored in every row.
                            Dim FieldNames() As String = {"Name", "Mat", "MatSteel", "b", "h", "c", "A_inf", "A_sup", "A_sx", "A_dx", "Diametro_staffe", "Numero_bracci_h", "Numero_bracci_v", "Passo", "Comportamento", "Confinamento", "Commento"}

                            ' Keyed by zero-based column index, so a repeated header name maps two
                            ' columns to the same field, and the later one overwrites the earlier
                            ' for that row.
                            Dim Fields As New SortedList(Of Integer, String)

                            Dim number As Integer = 0

                            line = sr.ReadLine
                            ' ReadLine returns Nothing only at end of stream, so blank lines are
                            ' still processed as rows with a single empty cell.
                            While Not line Is Nothing

                                ' Plain split on semicolons with no quoting, so a value cannot
                                ' contain a semicolon without shifting every later column.
                                Dim fields0() As String = line.Split(New Char() {";"c})

                                ' The first line is always treated as the header, whatever its
                                ' content.
                                If first Then
                                    first = False
                                    number = 0
                                    For Each f As String In fields0
                                        If FieldNames.Contains(f) Then
                                            Fields.Add(number, f)
                                        End If
                                        number += 1
                                    Next

                                Else

                                    ' The frame type resets to Beam2D for every row and changes
                                    ' only if a recognised Comportamento value appears.
                                    Dim ft As FrameTemplate.FrameTypeEnum = FrameTemplate.FrameTypeEnum.Beam2D
                                    number = 0
                                    For Each f As String In fields0
                                        ' An empty cell leaves the section's current value
                                        ' unchanged, but the index still advances so later cells
                                        ' stay aligned with their headers.
                                        If f = "" Then
                                            number += 1
                                            Continue For
                                        End If

                                        If Fields.ContainsKey(number) Then

                                            Dim cField0 As String = Fields(number)

                                            Select Case cField0
                                                Case "Name"
                                                    ' Reuses a section of the same name if one exists,
                                                    ' so re-importing a file updates sections rather
                                                    ' than duplicating them.
                                                    s0 = Formats.FindByName(f)
                                                    If s0 Is Nothing Then
                                                        s0 = New Section(f, model, "", "", False)
                                                        Formats.Add(s0)
                                                    End If
                                                    ' Any other shape is replaced with a rectangular
                                                    ' solid, and the section is always marked composite,
                                                    ' even if no MatSteel value follows.
                                                    If Not TypeOf s0.Shape Is SectionShapeRectangularSolid Then s0.SetShape(New SectionShapeRectangularSolid)
                                                    If s0.StirrupSets Is Nothing Then s0.StirrupSets = New SectionShapeStirrupSetCollection
                                                    s0.Composite = True
                                                    ' Seeds b, h and c from the section's stored
                                                    ' dimensions, so stirrups get sensible corners even
                                                    ' when the row gives no b, h or c before the stirrup
                                                    ' columns.
                                                    b = CSng(s0.Dimensions(0)) : h = CSng(s0.Dimensions(1)) : c = CSng(s0.Dimensions(2))
                                                Case "Mat"
                                                    If s0 IsNot Nothing Then
                                                        ' An unknown material name is silently ignored and
                                                        ' the section keeps its previous material.
                                                        Dim mateRein As SectionMaterial = model.Elements.ConcreteMaterials.FindByName(f)
                                                        If mateRein IsNot Nothing Then
                                                            s0.Material = mateRein
                                                        End If
                                                    End If
                                                Case "MatSteel"
                                                    If s0 IsNot Nothing Then
                                                        Dim mateTrave As SectionMaterial = model.Elements.SteelMaterials.FindByName(f)
                                                        If mateTrave IsNot Nothing Then
                                                            s0.MaterialReinforcement = mateTrave
                                                            s0.Composite = True
                                                        End If
                                                    End If
                                                Case "b"
                                                    If s0 IsNot Nothing Then
                                                        ' Convert.ToSingle parses with the current culture,
                                                        ' so the decimal separator in the file must match
                                                        ' the machine locale; text that cannot be parsed
                                                        ' throws and aborts the import.
                                                        b = Convert.ToSingle(f)
                                                        s0.Dimensions(0) = b
                                                    End If
                                                Case "h"
                                                    If s0 IsNot Nothing Then
                                                        h = Convert.ToSingle(f)
                                                        s0.Dimensions(1) = h
                                                    End If
                                                Case "c"
                                                    If s0 IsNot Nothing Then
                                                        c = Convert.ToSingle(f)
                                                        ' The single cover value is written to dimension
                                                        ' slots 2 through 5 alike.
                                                        For i As Integer = 2 To 5
                                                            s0.Dimensions(i) = c
                                                        Next
                                                    End If
                                                Case "A_inf"
                                                    If s0 IsNot Nothing Then
                                                        Dim nbars As New List(Of Integer)
                                                        Dim diams As New List(Of Integer)
                                                        ' Example: "2f16+1f14" splits into "2f16" and
                                                        ' "1f14", giving counts {2,1} and diameters {16,14},
                                                        ' then SetRebars(2, {2,1}, {16,14}); a token without
                                                        ' exactly one "f" is dropped, and a non-numeric part
                                                        ' makes CInt throw.
                                                        Dim vals() As String = f.Split(New Char() {"+"c})

                                                        For Each Val0 As String In vals
                                                            Dim ci() As String = Val0.Split(New Char() {"f"c})
                                                            If ci.Count = 2 Then
                                                                Dim n As Integer = CInt(ci(0))
                                                                Dim d As Integer = CInt(ci(1))
                                                                nbars.Add(n)
                                                                diams.Add(d)
                                                            End If
                                                        Next
                                                        ' A_inf, A_sup, A_sx and A_dx fill RebarSets 0, 1, 2
                                                        ' and 3 respectively, each parsed the same way.
                                                        s0.RebarSets(0).SetRebars(nbars.Count, nbars.ToArray, diams.ToArray)
                                                    End If
                                                Case "A_sup"
                                                    If s0 IsNot Nothing Then
                                                        Dim nbars As New List(Of Integer)
                                                        Dim diams As New List(Of Integer)
                                                        Dim vals() As String = f.Split(New Char() {"+"c})

                                                        For Each Val0 As String In vals
                                                            Dim ci() As String = Val0.Split(New Char() {"f"c})
                                                            If ci.Count = 2 Then
                                                                Dim n As Integer = CInt(ci(0))
                                                                Dim d As Integer = CInt(ci(1))
                                                                nbars.Add(n)
                                                                diams.Add(d)
                                                            End If
                                                        Next
                                                        s0.RebarSets(1).SetRebars(nbars.Count, nbars.ToArray, diams.ToArray)
                                                    End If
                                                Case "A_sx"
                                                    If s0 IsNot Nothing Then
                                                        Dim nbars As New List(Of Integer)
                                                        Dim diams As New List(Of Integer)
                                                        Dim vals() As String = f.Split(New Char() {"+"c})

                                                        For Each Val0 As String In vals
                                                            Dim ci() As String = Val0.Split(New Char() {"f"c})
                                                            If ci.Count = 2 Then
                                                                Dim n As Integer = CInt(ci(0))
                                                                Dim d As Integer = CInt(ci(1))
                                                                nbars.Add(n)
                                                                diams.Add(d)
                                                            End If
                                                        Next
                                                        s0.RebarSets(2).SetRebars(nbars.Count, nbars.ToArray, diams.ToArray)
                                                    End If
                                                Case "A_dx"
                                                    If s0 IsNot Nothing Then
                                                        Dim nbars As New List(Of Integer)
                                                        Dim diams As New List(Of Integer)
                                                        Dim vals() As String = f.Split(New Char() {"+"c})

                                                        For Each Val0 As String In vals
                                                            Dim ci() As String = Val0.Split(New Char() {"f"c})
                                                            If ci.Count = 2 Then
                                                                Dim n As Integer = CInt(ci(0))
                                                                Dim d As Integer = CInt(ci(1))
                                                                nbars.Add(n)
                                                                diams.Add(d)
                                                            End If
                                                        Next
                                                        s0.RebarSets(3).SetRebars(nbars.Count, nbars.ToArray, diams.ToArray)
                                                    End If
                                                ' Whichever of the four stirrup columns comes first
                                                ' creates the set; the later ones only edit set 0.
                                                Case "Diametro_staffe"
                                                    If s0 IsNot Nothing Then
                                                        If s0.StirrupSets.Count = 0 Then
                                                            ' Corners run from (-b/2+c, h/2-c) to (b/2-c,
                                                            ' -h/2+c); with b=30, h=50 and c=3 that gives (-12,
                                                            ' 22) to (12, -22). An existing set is not moved
                                                            ' when b, h or c change afterwards.
                                                            s0.StirrupSets.Add(New SectionShapeStirrupSet(Language.GetFromDictionary("SectionShapeRectangularSolid", "SectionShapeRectangularSolid_Msg012"), -b / 2 + c, h / 2 - c, b / 2 - c, -h / 2 + c, SectionShapeStirrupSet.SetTypeEnum.Line) With {.StirrupYes = True})
                                                        End If
                                                        ' Only the first diameter entry of the first stirrup
                                                        ' set is written.
                                                        s0.StirrupSets(0).Diameter(0) = Convert.ToInt32(f)
                                                    End If
                                                Case "Numero_bracci_h"
                                                    If s0 IsNot Nothing Then
                                                        If s0.StirrupSets.Count = 0 Then
                                                            s0.StirrupSets.Add(New SectionShapeStirrupSet(Language.GetFromDictionary("SectionShapeRectangularSolid", "SectionShapeRectangularSolid_Msg012"), -b / 2 + c, h / 2 - c, b / 2 - c, -h / 2 + c, SectionShapeStirrupSet.SetTypeEnum.Line) With {.StirrupYes = True})
                                                        End If
                                                        s0.StirrupSets(0).StirrupNrH = Convert.ToInt32(f)
                                                    End If
                                                Case "Numero_bracci_v"
                                                    If s0 IsNot Nothing Then
                                                        If s0.StirrupSets.Count = 0 Then
                                                            s0.StirrupSets.Add(New SectionShapeStirrupSet(Language.GetFromDictionary("SectionShapeRectangularSolid", "SectionShapeRectangularSolid_Msg012"), -b / 2 + c, h / 2 - c, b / 2 - c, -h / 2 + c, SectionShapeStirrupSet.SetTypeEnum.Line) With {.StirrupYes = True})
                                                        End If
                                                        s0.StirrupSets(0).StirrupNrV = Convert.ToInt32(f)
                                                    End If
                                                Case "Passo"
                                                    If s0 IsNot Nothing Then
                                                        If s0.StirrupSets.Count = 0 Then
                                                            s0.StirrupSets.Add(New SectionShapeStirrupSet(Language.GetFromDictionary("SectionShapeRectangularSolid", "SectionShapeRectangularSolid_Msg012"), -b / 2 + c, h / 2 - c, b / 2 - c, -h / 2 + c, SectionShapeStirrupSet.SetTypeEnum.Line) With {.StirrupYes = True})
                                                        End If
                                                        If s0 IsNot Nothing Then s0.StirrupSets(0).StirrupStep = Convert.ToInt32(f)
                                                        ' A Passo value also switches the stirrups on, even
                                                        ' on an existing set where they were off.
                                                        s0.StirrupSets(0).StirrupYes = True
                                                    End If
                                                Case "Comportamento"
                                                    ' Any value other than these four leaves the frame
                                                    ' type as it was for this row.
                                                    Select Case f
                                                        Case "1D"
                                                            ft = FrameTemplate.FrameTypeEnum.Tie
                                                        Case "2D"
                                                            ft = FrameTemplate.FrameTypeEnum.Beam2D
                                                        Case "3D"
                                                            ft = FrameTemplate.FrameTypeEnum.Beam3D
                                                        Case "PMM"
                                                            ft = FrameTemplate.FrameTypeEnum.Column
                                                    End Select
                                                Case "Confinamento"
                                                    If s0 IsNot Nothing Then
                                                    ' N clears confinement on the section's material; S,
                                                    ' F and C only set flags on the section, and any
                                                    ' other letter changes nothing.
                                                    Select Case f
                                                        Case "N"
                                                            s0.Material.Confined = SectionMaterial.ConfinedType.None
                                                        Case "S"
                                                            s0.CBX14IsChecked = True
                                                        Case "F"
                                                            s0.CBX15IsChecked = True
                                                        Case "C"
                                                            s0.CBX16IsChecked = True
                                                    End Select
                                                    End If

                                                Case "Commento"
                                                    If s0 IsNot Nothing Then s0.Text1 = f
                                            End Select

                                        End If
                                        number += 1
                                    Next
                                    ' Runs once per data row after all its cells are applied, so
                                    ' the derived geometry reflects the row's final values; a row
                                    ' reached before any Name value creates no template.
                                    If s0 IsNot Nothing Then
                                    s0.UpdateRegions()
                                    s0.UpdateVertices()
                                    s0.UpdateDimensionLines()
                                    s0.UpdateRebarsAfterDimension()
                                    s0.NeedUpdate = True
                                    AddFrameTemplate(s0, ft)
                                    End If
                                End If
                                line = sr.ReadLine
                            End While
                        End Using
                    End Using
                End Using
                ' The form is refreshed only after the whole file reads without error; on an
                ' exception the model may already hold sections added by earlier rows.
                UpdateForm()

            Catch Excm As Exception
                ' Only the exception text is shown, with no indication of the row or column that
                ' failed.
                Dim msg As String = Excm.Message
                Dim style As MsgBoxStyle = MsgBoxStyle.Critical
                Dim title As String = "3DMacro"
                Dim ShowAgain As Boolean = False
                ShowMsg(msg, style, title, ShowAgain, False, -1)
            End Try

        End If
    End Sub

    ''' <summary>
    ''' Matches by section name rather than by object and returns the first template found, or
    ''' Nothing when no template's section has that name.
    ''' </summary>
    Public Function GetFrameTemplate(s As Section) As FrameTemplate
        For Each ftemp As FrameTemplate In model.Elements.FrameTemplates
            If ftemp.Section.Name = s.Name Then Return ftemp
        Next
        Return Nothing
    End Function

    Public Sub AddFrameTemplate(s As Section, FrameType As FrameTemplate.FrameTypeEnum)
        ' The section is flagged as associated with a template whether an existing template is
        ' reused or a new one is created.
        s.AssociateTemplate = True
        For Each ftempExisting As FrameTemplate In model.Elements.FrameTemplates
            If ftempExisting.Section.Name = s.Name Then
                ' An existing template keeps its name and its section reference; only its frame
                ' type changes.
                ftempExisting.FrameType = FrameType
                Exit Sub
            End If
        Next
        Dim Names As String = s.Name
        Dim candidate As String
        Dim number As Integer = 0
        candidate = Names
        ' Each clash restarts the scan from the first template via the jump to l0, and the loop
        ' ends only after a full pass finds no clash, so the suffix keeps growing until the name
        ' is free.
        While True
            For Each ftemp0 As FrameTemplate In model.Elements.FrameTemplates
                If UCase(ftemp0.Name) = UCase(candidate) Then
                    number += 1
                    ' Str puts a leading space before positive numbers, hence the Trim. Example:
                    ' if "T1" and "t11" already exist, the candidates tried are "T1", then "T11",
                    ' then "T12".
                    candidate = Names & Trim(Str(number))
                    GoTo l0
                End If
            Next
            Exit While
l0:
        End While
        ' The template takes the unique name, while its section keeps its own name, so the two can
        ' differ.
        Dim ftemp As New FrameTemplate(candidate, model, "", "", False)
        ftemp.Section = s
        model.Elements.FrameTemplates.Add(ftemp)
        ' The frame type is set after the template is added to the collection.
        ftemp.FrameType = FrameType
    End Sub

End Class
