' Holds a point load as a direction vector plus a link to a load format, writes it to and reads it
' back from a tagged binary stream, and turns it into a factored load for a given combination. The
' TDBPointLoad constructor fills the vector from a direction and, when a load condition exists,
' scales it by the coefficient and the load value; the other constructors copy, zero or set the
' fields directly. Serialize and inSerialize use the same byte tags between bracket markers and
' store the load condition and the format as indices into the model's collections, so the model
' must be set before reading. GetCondition sums the values of the format's items for one condition
' index, each weighted by a coefficient chosen from the combination type and the current
' regulation's combination rule, and GetLoadValue scales the normalized vector by that sum.
Imports BaseLyr
Imports Res3dm
Imports lang3dm
Imports ThemeManagementUI

Public Class PointLoad
    ''' <summary>
    ''' Tags that prefix each record in the binary stream. Serialize and inSerialize must use the
    ''' same value for the same field; changing one leaves streams written with the old value
    ''' unmapped for that field.
    ''' </summary>
    Private Const BFILE_XVALUE As Byte = 1
    Private Const BFILE_YVALUE As Byte = 2
    Private Const BFILE_ZVALUE As Byte = 3
    Private Const BFILE_DISPL As Byte = 4
    Private Const BFILE_LOADCONDITION As Byte = 5
    Private Const BFILE_FORMAT As Byte = 6
    Private Const BFILE_FORMATCOEFFICIENT As Byte = 7
    Private Const BFILE_POSITION As Byte = 8
    ''' <summary>
    ''' Owning model, used to resolve load condition and format indices on write and read.
    ''' GetCondition replaces it with the frame's model each time it runs.
    ''' </summary>
    Public model As Model
    ''' <summary>
    ''' Load vector components. GetLoadValue uses only their direction because it normalizes them
    ''' before scaling, while SetValueForDisp and the copy constructor change their length.
    ''' </summary>
    Public XValue As Single
    Public YValue As Single
    Public ZValue As Single
    ''' <summary>
    ''' Set only by inSerialize and written by Serialize; no constructor assigns it, so it is 0
    ''' until read.
    ''' </summary>
    Public Position As Single
    ''' <summary>
    ''' The TDBPointLoad constructor sets it to whether a load condition exists; otherwise it comes
    ''' from the caller, the source load or the stream.
    ''' </summary>
    Public Displacement As Boolean
    Public LoadCondition As LoadCondition
    ''' <summary>
    ''' Load format whose Items carry the per-condition values summed by GetCondition. When Nothing,
    ''' GetCondition gives 0 and Serialize writes no format record.
    ''' </summary>
    Public Format As LoadPoint
    ''' <summary>
    ''' Factor applied together with the load value in SetValueForDisp; only the TDBPointLoad and
    ''' copy constructors and inSerialize set it, so it is 0 otherwise.
    ''' </summary>
    Public FormatCoefficient As Single
    ''' <summary>
    ''' Copied only by the TDBPointLoad constructor and not written to the stream.
    ''' </summary>
    Public GLobalPoint As Vector3F
    ''' <summary>
    ''' Fields are set in this order because SetValueForDisp multiplies the already assigned
    ''' components by FormatCoefficient. Example: direction (0, 0, -1), coeff 2 and
    ''' TDBPointLoad.Value 5 with a load condition give (0, 0, -10); with no load condition the
    ''' components stay (0, 0, -1) and Displacement is False. Position stays 0.
    ''' </summary>
    Public Sub New(TDBPointLoad As TDBPointLoad, Optional coeff As Single = 1, Optional dir As Vector3F = Nothing)
        Format = TDBPointLoad.Format
        FormatCoefficient = coeff
        If dir Is Nothing Then
            XValue = TDBPointLoad.GlobalDir.x
            YValue = TDBPointLoad.GlobalDir.y
            ZValue = TDBPointLoad.GlobalDir.z
        Else
            XValue = dir.x
            YValue = dir.y
            ZValue = dir.z
        End If
        LoadCondition = TDBPointLoad.LoadCondition
        Displacement = LoadCondition IsNot Nothing
        SetValueForDisp(LoadCondition IsNot Nothing, TDBPointLoad.Value)
        model = TDBPointLoad.model
        GLobalPoint = TDBPointLoad.GlobalPoint
    End Sub
    ''' <summary>
    ''' Scales the components in place only when IsDisp is True, by FormatCoefficient times value,
    ''' so calling it twice scales twice.
    ''' </summary>
    Private Sub SetValueForDisp(IsDisp As Boolean, value As Single)
        If IsDisp Then
            XValue *= FormatCoefficient * value
            YValue *= FormatCoefficient * value
            ZValue *= FormatCoefficient * value
        End If
    End Sub
    ''' <summary>
    ''' Copies the source load with each axis scaled by its own factor, e.g. (1, 2, 3) with coeffX 2
    ''' gives (2, 2, 3). Position and GLobalPoint are not copied, and LoadCondition and Format refer
    ''' to the same objects as the source.
    ''' </summary>
    Public Sub New(PointLoad_ As PointLoad, Optional coeffX As Single = 1, Optional coeffY As Single = 1, Optional coeffZ As Single = 1)
        model = PointLoad_.model
        XValue = PointLoad_.XValue * coeffX
        YValue = PointLoad_.YValue * coeffY
        ZValue = PointLoad_.ZValue * coeffZ
        Displacement = PointLoad_.Displacement
        LoadCondition = PointLoad_.LoadCondition
        Format = PointLoad_.Format
        FormatCoefficient = PointLoad_.FormatCoefficient
    End Sub
    ''' <summary>
    ''' Format stays Nothing and FormatCoefficient 0, so GetCondition returns 0 for a load built
    ''' here until a format is assigned or read.
    ''' </summary>
    Public Sub New(m As Model, condition As LoadCondition, x As Single, y As Single, z As Single, Optional displ As Boolean = False)
        model = m
        XValue = x
        YValue = y
        ZValue = z
        Displacement = displ
        LoadCondition = condition
    End Sub
    ''' <summary>
    ''' Zero vector with no condition; Format stays Nothing, so GetCondition returns 0.
    ''' </summary>
    Public Sub New(m As Model)
        model = m
        XValue = 0
        YValue = 0
        ZValue = 0
        Displacement = False
        LoadCondition = Nothing
    End Sub
    ''' <summary>
    ''' Sets only the components and leaves model Nothing, so model must be assigned before
    ''' inSerialize reads a load condition or format record.
    ''' </summary>
    Public Sub New(_XValue As Single, _YValue As Single, _ZValue As Single)
        XValue = _XValue
        YValue = _YValue
        ZValue = _ZValue
    End Sub
    ''' <summary>
    ''' The vector is passed unnormalized, so its length as well as its direction reaches
    ''' ConvertDispToLocal.
    ''' </summary>
    Public Function GetLocal(w As Surface) As Vector3F
        Return w.ConvertDispToLocal(New Vector3F(XValue, YValue, ZValue))
    End Function
    ''' <summary>
    ''' Writes an opening bracket, tagged records, then a closing bracket that inSerialize uses to
    ''' stop reading. model and GLobalPoint are not written.
    ''' </summary>
    Public Sub Serialize(ByVal nfile As System.IO.FileStream)
        BDataFileBracketAdd(nfile)
        BinaryWrite(nfile, BFILE_DISPL, Displacement)
        BinaryWrite(nfile, BFILE_XVALUE, XValue)
        BinaryWrite(nfile, BFILE_YVALUE, YValue)
        BinaryWrite(nfile, BFILE_ZVALUE, ZValue)
        BinaryWrite(nfile, BFILE_POSITION, Position)
        ' A missing condition, or one for which the finder returns a negative index, is written as
        ' index 1, so on reading such a load gets the condition at index 1 of the collection.
        Dim LoadConditionIndex = -1
        If LoadCondition IsNot Nothing Then
            LoadConditionIndex = model.Finder.FindLoadConditionIndex(LoadCondition)
        End If
        If LoadConditionIndex < 0 Then
            LoadConditionIndex = 1
        End If
        BinaryWrite(nfile, BFILE_LOADCONDITION, LoadConditionIndex)
        ' The format record is optional; when it is absent, inSerialize leaves Format unchanged.
        If Format IsNot Nothing Then
            BinaryWrite(nfile, BFILE_FORMAT, Format.Index)
        End If
        BinaryWrite(nfile, BFILE_FORMATCOEFFICIENT, FormatCoefficient)
        BDataFileBracketClose(nfile)
    End Sub
    ''' <summary>
    ''' Reads tagged records until the closing bracket, so records may come in any order and fields
    ''' with no record keep their current values. An unknown tag raises error 200 and stops reading.
    ''' model must be set before the call, because Serialize always writes a load condition record
    ''' and reading it looks up model's collection.
    ''' </summary>
    Public Sub inSerialize(ByVal nfile As System.IO.FileStream)
        While True
            Dim code As Byte = BinRead.GetCode(nfile)
            Select Case code
                Case FileUtilities.BDATAFILE_BRACKET_CLOSE
                    Exit While
                Case BFILE_XVALUE
                    XValue = BinRead.GetSingle(nfile)
                Case BFILE_YVALUE
                    YValue = BinRead.GetSingle(nfile)
                Case BFILE_ZVALUE
                    ZValue = BinRead.GetSingle(nfile)
                Case BFILE_POSITION
                    Position = BinRead.GetSingle(nfile)
                Case BFILE_DISPL
                    Displacement = BinRead.GetBoolean(nfile)
                Case BFILE_LOADCONDITION
                    Dim LoadConditionIndex As Integer = BinRead.GetInteger(nfile)
                    ' A negative index shows a warning and falls back to 1, the same fallback
                    ' Serialize uses when writing.
                    If LoadConditionIndex < 0 Then
                        ShowMessage.ShowMsg(Language.GetFromDictionary("PointLoad", "PointLoad_Msg003"), MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation, "3DMacro", False, False, -1)
                        LoadConditionIndex = 1
                    End If
                    LoadCondition = model.Elements.LoadConditions.LoadConditionCollection(LoadConditionIndex)
                Case BFILE_FORMAT
                    Dim nCode As Integer = BinRead.GetInteger(nfile)
                    ' Serialize wrote Format.Index, so the format is looked up by that value in
                    ' LoadPointCollection.
                    Format = model.Elements.LoadPoints.LoadPointCollection(nCode)
                Case BFILE_FORMATCOEFFICIENT
                    FormatCoefficient = BinRead.GetSingle(nfile)
                Case Else
                    Error 200
            End Select
        End While
        ' Reads and discards one more code after the closing bracket, leaving the stream past it
        ' for the caller.
        BinRead.GetCode(nfile)
    End Sub
    ''' <summary>
    ''' Direction comes from the components and magnitude from GetCondition: components (0, 0, -5)
    ''' with a GetCondition result of 3 give (0, 0, -3). The call also replaces model with fr.model
    ''' through GetCondition.
    ''' </summary>
    Public Function GetLoadValue(fr As Frame, cidx As Integer, CombType As LoadCombination.CombinationTypeEnum, MainCondition As LoadCondition, Favourable As Boolean, Optional UsePsi As Boolean = True) As Vector3F
        Dim res As New Vector3F(XValue, YValue, ZValue)
        Dim value_ As Single = GetCondition(fr, cidx, CombType, MainCondition, Favourable, UsePsi)
        res.Normalize()
        res.Multiply(value_)
        Return res
    End Function
    ''' <summary>
    ''' Sums over every format item whose Condition is the same object as the load condition at cidx
    ''' in the model's collection, so items for other conditions add nothing and several matching
    ''' items add up. Each item adds item.Value times a coefficient picked by CombType, or
    ''' item.Value alone when UsePsi is False. MainCondition is also compared by reference, to treat
    ''' that one condition apart from the other variable loads.
    ''' </summary>
    Public Function GetCondition(fr As Frame, cidx As Integer, CombType As LoadCombination.CombinationTypeEnum, MainCondition As LoadCondition, Favourable As Boolean, Optional UsePsi As Boolean = True) As Single
        Dim condLoad As Single
        Dim coeff As Single
        Dim res As Single = 0
        ' Any exception is logged as critical and then raised again, so a failure is never returned
        ' as a smaller value. This covers a failed cast and error 200. A Format of Nothing has no
        ' items and gives 0.
        If Format Is Nothing Then Return 0
        Try
            ' Replaces the stored model with the frame's, so the condition collection and
            ' regulation used below are those of fr.model, and the field keeps that model after
            ' return.
            model = fr.model
            For Each item As LoadPointItem In Format.Items
                If item.Condition Is model.Elements.LoadConditions.LoadConditionCollection(cidx) Then
                    ' Gravity items show a warning built from dictionary text, cidx and the item
                    ' name, once per matching item, and then take item.Value like any other type.
                    If item.Condition.ConditionType = LoadCondition.TypeCodeEnum.Gravity Then
                        ShowMessage.ShowMsg(Language.GetFromDictionary("LoadSpan", "LoadSpan_Msg002") & Trim(Str(cidx)) & Language.GetFromDictionary("LoadSpan", "LoadSpan_Msg003") & item.Name & Language.GetFromDictionary("LoadSpan", "LoadSpan_Msg004"), MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation, "3DMacro", False, False, -1)
                        condLoad = item.Value
                    Else
                        condLoad = item.Value
                    End If
                    ' Permanent types (Gravity, StructuralPermanent, NonStructuralPermanent,
                    ' NonStructuralPermanentDefined) get 1 in the SLE and ProRalsalix cases and
                    ' GetLoadGamma in the SLU cases. Variable types take Psi factors from
                    ' item.Combination cast to the rule class of the current regulation type.
                    Select Case CombType
                        Case LoadCombination.CombinationTypeEnum.Unit
                            coeff = 1
                        ' Variable loads: MainCondition takes 1, every other one takes Psi0.
                        Case LoadCombination.CombinationTypeEnum.SLERara
                            If item.Condition.ConditionType = LoadCondition.TypeCodeEnum.Gravity Or item.Condition.ConditionType = LoadCondition.TypeCodeEnum.StructuralPermanent Or item.Condition.ConditionType = LoadCondition.TypeCodeEnum.NonStructuralPermanent Or item.Condition.ConditionType = LoadCondition.TypeCodeEnum.NonStructuralPermanentDefined Then
                                coeff = 1
                            Else
                                If item.Condition Is MainCondition Then
                                    coeff = 1
                                Else
                                    Select Case model.Regulations.RegulationCollection(model.CurrentRegulation).Type
                                        Case Regulation.RegulationType.ITA03
                                            coeff = CType(item.Combination, RegITA03_LoadCombinationRule).Psi0
                                        Case Regulation.RegulationType.ITA05
                                            coeff = CType(item.Combination, RegITA05_LoadCombinationRule).Psi0
                                        Case Regulation.RegulationType.ITA08
                                            coeff = CType(item.Combination, RegITA08_LoadCombinationRule).Psi0
                                        Case Regulation.RegulationType.EU
                                            coeff = CType(item.Combination, RegEU_LoadCombinationRule).Psi0
                                        Case Regulation.RegulationType.ITA18
                                            coeff = CType(item.Combination, RegITA18_LoadCombinationRule).Psi0
                                    End Select
                                End If
                            End If
                        ' Variable loads: MainCondition takes Psi1, every other one takes Psi2.
                        Case LoadCombination.CombinationTypeEnum.SLEFrequente
                            If item.Condition.ConditionType = LoadCondition.TypeCodeEnum.Gravity Or item.Condition.ConditionType = LoadCondition.TypeCodeEnum.StructuralPermanent Or item.Condition.ConditionType = LoadCondition.TypeCodeEnum.NonStructuralPermanent Or item.Condition.ConditionType = LoadCondition.TypeCodeEnum.NonStructuralPermanentDefined Then
                                coeff = 1
                            Else
                                If item.Condition Is MainCondition Then
                                    Select Case model.Regulations.RegulationCollection(model.CurrentRegulation).Type
                                        Case Regulation.RegulationType.ITA03
                                            coeff = CType(item.Combination, RegITA03_LoadCombinationRule).Psi1
                                        Case Regulation.RegulationType.ITA05
                                            coeff = CType(item.Combination, RegITA05_LoadCombinationRule).Psi1
                                        Case Regulation.RegulationType.ITA08
                                            coeff = CType(item.Combination, RegITA08_LoadCombinationRule).Psi1
                                        Case Regulation.RegulationType.EU
                                            coeff = CType(item.Combination, RegEU_LoadCombinationRule).Psi1
                                        Case Regulation.RegulationType.ITA18
                                            coeff = CType(item.Combination, RegITA18_LoadCombinationRule).Psi1
                                    End Select
                                Else
                                    Select Case model.Regulations.RegulationCollection(model.CurrentRegulation).Type
                                        Case Regulation.RegulationType.ITA03
                                            coeff = CType(item.Combination, RegITA03_LoadCombinationRule).Psi2
                                        Case Regulation.RegulationType.ITA05
                                            coeff = CType(item.Combination, RegITA05_LoadCombinationRule).Psi2
                                        Case Regulation.RegulationType.ITA08
                                            coeff = CType(item.Combination, RegITA08_LoadCombinationRule).Psi2
                                        Case Regulation.RegulationType.EU
                                            coeff = CType(item.Combination, RegEU_LoadCombinationRule).Psi2
                                        Case Regulation.RegulationType.ITA18
                                            coeff = CType(item.Combination, RegITA18_LoadCombinationRule).Psi2
                                    End Select
                                End If
                            End If
                        ' Every variable load takes Psi2; MainCondition is not singled out in this
                        ' case.
                        Case LoadCombination.CombinationTypeEnum.SLEQuasiPermanente
                            If item.Condition.ConditionType = LoadCondition.TypeCodeEnum.Gravity Or item.Condition.ConditionType = LoadCondition.TypeCodeEnum.StructuralPermanent Or item.Condition.ConditionType = LoadCondition.TypeCodeEnum.NonStructuralPermanent Or item.Condition.ConditionType = LoadCondition.TypeCodeEnum.NonStructuralPermanentDefined Then
                                coeff = 1
                            Else
                                Select Case model.Regulations.RegulationCollection(model.CurrentRegulation).Type
                                    Case Regulation.RegulationType.ITA03
                                        coeff = CType(item.Combination, RegITA03_LoadCombinationRule).Psi2
                                    Case Regulation.RegulationType.ITA05
                                        coeff = CType(item.Combination, RegITA05_LoadCombinationRule).Psi2
                                    Case Regulation.RegulationType.ITA08
                                        coeff = CType(item.Combination, RegITA08_LoadCombinationRule).Psi2
                                    Case Regulation.RegulationType.EU
                                        coeff = CType(item.Combination, RegEU_LoadCombinationRule).Psi2
                                    Case Regulation.RegulationType.ITA18
                                        coeff = CType(item.Combination, RegITA18_LoadCombinationRule).Psi2
                                End Select
                            End If
                        ' GetLoadGamma receives Favourable and the structural check type. A
                        ' non-main variable load multiplies its Psi0 by the gamma: with Psi0 0.7,
                        ' gamma 1.5 and item.Value 2 it adds 0.7 × 1.5 × 2 = 2.1.
                        Case LoadCombination.CombinationTypeEnum.SLU
                            If item.Condition.ConditionType = LoadCondition.TypeCodeEnum.Gravity Or item.Condition.ConditionType = LoadCondition.TypeCodeEnum.StructuralPermanent Or item.Condition.ConditionType = LoadCondition.TypeCodeEnum.NonStructuralPermanent Or item.Condition.ConditionType = LoadCondition.TypeCodeEnum.NonStructuralPermanentDefined Then
                                coeff = model.Regulations.RegulationCollection(model.CurrentRegulation).GetLoadGamma(item, Favourable, Regulation.CheckTypeEnum.SLU_Str)
                            Else
                                If item.Condition Is MainCondition Then
                                    coeff = model.Regulations.RegulationCollection(model.CurrentRegulation).GetLoadGamma(item, Favourable, Regulation.CheckTypeEnum.SLU_Str)
                                Else
                                    Select Case model.Regulations.RegulationCollection(model.CurrentRegulation).Type
                                        Case Regulation.RegulationType.ITA03
                                            coeff = CType(item.Combination, RegITA03_LoadCombinationRule).Psi0 * model.Regulations.RegulationCollection(model.CurrentRegulation).GetLoadGamma(item, Favourable, Regulation.CheckTypeEnum.SLU_Str)
                                        Case Regulation.RegulationType.ITA05
                                            coeff = CType(item.Combination, RegITA05_LoadCombinationRule).Psi0 * model.Regulations.RegulationCollection(model.CurrentRegulation).GetLoadGamma(item, Favourable, Regulation.CheckTypeEnum.SLU_Str)
                                        Case Regulation.RegulationType.ITA08
                                            coeff = CType(item.Combination, RegITA08_LoadCombinationRule).Psi0 * model.Regulations.RegulationCollection(model.CurrentRegulation).GetLoadGamma(item, Favourable, Regulation.CheckTypeEnum.SLU_Str)
                                        Case Regulation.RegulationType.EU
                                            coeff = CType(item.Combination, RegEU_LoadCombinationRule).Psi0 * model.Regulations.RegulationCollection(model.CurrentRegulation).GetLoadGamma(item, Favourable, Regulation.CheckTypeEnum.SLU_Str)
                                        Case Regulation.RegulationType.ITA18
                                            coeff = CType(item.Combination, RegITA18_LoadCombinationRule).Psi0 * model.Regulations.RegulationCollection(model.CurrentRegulation).GetLoadGamma(item, Favourable, Regulation.CheckTypeEnum.SLU_Str)
                                    End Select
                                End If
                            End If
                        ' Same rule as SLU, but with the SLU_Geo check type passed to
                        ' GetLoadGamma.
                        Case LoadCombination.CombinationTypeEnum.SLUGeo
                            If item.Condition.ConditionType = LoadCondition.TypeCodeEnum.Gravity Or item.Condition.ConditionType = LoadCondition.TypeCodeEnum.StructuralPermanent Or item.Condition.ConditionType = LoadCondition.TypeCodeEnum.NonStructuralPermanent Or item.Condition.ConditionType = LoadCondition.TypeCodeEnum.NonStructuralPermanentDefined Then
                                coeff = model.Regulations.RegulationCollection(model.CurrentRegulation).GetLoadGamma(item, Favourable, Regulation.CheckTypeEnum.SLU_Geo)
                            Else
                                If item.Condition Is MainCondition Then
                                    coeff = model.Regulations.RegulationCollection(model.CurrentRegulation).GetLoadGamma(item, Favourable, Regulation.CheckTypeEnum.SLU_Geo)
                                Else
                                    Select Case model.Regulations.RegulationCollection(model.CurrentRegulation).Type
                                        Case Regulation.RegulationType.ITA03
                                            coeff = CType(item.Combination, RegITA03_LoadCombinationRule).Psi0 * model.Regulations.RegulationCollection(model.CurrentRegulation).GetLoadGamma(item, Favourable, Regulation.CheckTypeEnum.SLU_Geo)
                                        Case Regulation.RegulationType.ITA05
                                            coeff = CType(item.Combination, RegITA05_LoadCombinationRule).Psi0 * model.Regulations.RegulationCollection(model.CurrentRegulation).GetLoadGamma(item, Favourable, Regulation.CheckTypeEnum.SLU_Geo)
                                        Case Regulation.RegulationType.ITA08
                                            coeff = CType(item.Combination, RegITA08_LoadCombinationRule).Psi0 * model.Regulations.RegulationCollection(model.CurrentRegulation).GetLoadGamma(item, Favourable, Regulation.CheckTypeEnum.SLU_Geo)
                                        Case Regulation.RegulationType.EU
                                            coeff = CType(item.Combination, RegEU_LoadCombinationRule).Psi0 * model.Regulations.RegulationCollection(model.CurrentRegulation).GetLoadGamma(item, Favourable, Regulation.CheckTypeEnum.SLU_Geo)
                                        Case Regulation.RegulationType.ITA18
                                            coeff = CType(item.Combination, RegITA18_LoadCombinationRule).Psi0 * model.Regulations.RegulationCollection(model.CurrentRegulation).GetLoadGamma(item, Favourable, Regulation.CheckTypeEnum.SLU_Geo)
                                    End Select
                                End If
                            End If
                        ' Variable loads take Psi2seismic whatever MainCondition is.
                        Case LoadCombination.CombinationTypeEnum.ProRalsalix
                            If item.Condition.ConditionType = LoadCondition.TypeCodeEnum.Gravity Or item.Condition.ConditionType = LoadCondition.TypeCodeEnum.StructuralPermanent Or item.Condition.ConditionType = LoadCondition.TypeCodeEnum.NonStructuralPermanent Or item.Condition.ConditionType = LoadCondition.TypeCodeEnum.NonStructuralPermanentDefined Then
                                coeff = 1
                            Else
                                Select Case model.Regulations.RegulationCollection(model.CurrentRegulation).Type
                                    Case Regulation.RegulationType.ITA03
                                        coeff = CType(item.Combination, RegITA03_LoadCombinationRule).Psi2seismic
                                    Case Regulation.RegulationType.ITA05
                                        coeff = CType(item.Combination, RegITA05_LoadCombinationRule).Psi2seismic
                                    Case Regulation.RegulationType.ITA08
                                        coeff = CType(item.Combination, RegITA08_LoadCombinationRule).Psi2seismic
                                    Case Regulation.RegulationType.EU
                                        coeff = CType(item.Combination, RegEU_LoadCombinationRule).Psi2seismic
                                    Case Regulation.RegulationType.ITA18
                                        coeff = CType(item.Combination, RegITA18_LoadCombinationRule).Psi2seismic
                                End Select
                            End If
                        Case Else
                            ' An unhandled combination type raises error 200, which the Catch
                            ' logs and raises again.
                            Error 200
                    End Select
                    ' With UsePsi False the coefficient chosen above is ignored, yet the selection
                    ' still runs, so an unhandled combination type or a failed cast still raises.
                    ' Example, Unit type with two matching items of value 2 and 3: res becomes 5.
                    If UsePsi Then
                        res += (coeff * condLoad)
                    Else
                        res += condLoad
                    End If
                End If
            Next
        Catch ex As Exception
            Logger.Log(ex, "", DebugLevel.Critical, True)
            Throw
        End Try
        Return res
    End Function
End Class
