Imports Xunit
Imports DocumentFormat.OpenXml.Packaging
Imports W = DocumentFormat.OpenXml.Wordprocessing

Partial Public Class JobTests

    ''' <summary>
    ''' The text of a Word file, one line a paragraph or table row (its cells joined by "|"),
    ''' nothing when it was not written; the file is deleted.
    ''' </summary>
    Private Shared Function WordLines(ByVal file As String) As List(Of String)
        Dim lines As New List(Of String)
        If Not IO.File.Exists(file) Then Return lines
        Using doc As WordprocessingDocument = WordprocessingDocument.Open(file, False)
            For Each e As DocumentFormat.OpenXml.OpenXmlElement In doc.MainDocumentPart.Document.Body.Elements()
                If TypeOf e Is W.Table Then
                    lines.AddRange(e.Elements(Of W.TableRow)().Select(Function(r) String.Join("|", r.Elements(Of W.TableCell)().Select(Function(c) c.InnerText.Trim()))))
                Else
                    lines.Add(e.InnerText)
                End If
            Next
        End Using
        IO.File.Delete(file)
        Return lines
    End Function

    <Fact>
    Public Sub TheCalculationReportAndTheOutputTablesAreWritten()
        Dim f As Facts = Run("ReportExport")
        Dim report As List(Of String) = WordLines(f("report"))
        Dim tables As List(Of String) = WordLines(f("tables"))
        Delete(f)
        ' A section for each chapter ticked, in order.
        Dim titles As String() = {"Relazione generale"}.Concat(Enumerable.Range(1, 14).Select(Function(i) "CAP" & i.ToString("00"))).ToArray()
        Assert.Equal(titles, report.Where(Function(l) titles.Contains(l)).ToArray())
        Dim chapter As Func(Of String, List(Of String)) = Function(t) report.SkipWhile(Function(l) l <> t).Skip(1).TakeWhile(Function(l) Not titles.Contains(l)).ToList()
        Assert.Contains("Modello: " & IO.Path.GetFileNameWithoutExtension(f("file")), chapter("CAP01"))
        Assert.Contains("Numero di quote: 2", chapter("CAP01"))
        ' The plan in metres, to the centimetre the plan editor's clicks land on.
        Dim size As String() = chapter("CAP01").First(Function(l) l.StartsWith("Dimensioni in pianta (m): ")).Split(":"c)(1).Split(","c)
        Assert.Equal(7, Val(size(0)), 1)
        Assert.Equal(4.5, Val(size(1)), 1)
        Assert.Contains(chapter("CAP10"), Function(l) l.StartsWith("AUStatic_Msg035+X Massa|"))
        Assert.DoesNotContain(report, Function(l) l.Contains("<$"))
        ' The output tables of the vertical analysis' step.
        Assert.Equal("Tabulati di output", tables.FirstOrDefault(Function(l) l <> ""))
        Assert.Contains(tables, Function(l) l.Contains("""Vert"""))
    End Sub

    <Fact>
    Public Sub AnEnvelopeOfThePushoversLimitStatesIsExported()
        Dim f As Facts = Run("EnvelopeExport")
        Dim envelopes As List(Of String) = WordLines(f("envelopes"))
        Delete(f)
        Assert.Equal("Envelope_1", f("listed"))
        Assert.Equal("Inviluppi", envelopes.FirstOrDefault())
    End Sub

    <Fact>
    Public Sub AnEnvelopeOfStepsOfAPushoverIsThereWhenTheReportWindowIsOpenedAgain()
        Dim f As Facts = Run("EnvelopeOfStepsReopened")
        Delete(f)
        Assert.Equal(2, f("listed").Split(","c).Length)
        Assert.Equal(f("listed"), f("reopened"))
    End Sub

End Class
