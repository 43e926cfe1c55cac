// Part of the Xceed stand-in: DocX.ConvertToPdf's work. Lays out the document body (paragraphs with their bold,
// italic, size, sub/superscript and alignment; line and page breaks; inline pictures; tables with spans, header
// rows, borders and shading) through iTextSharp.LGPLv2.Core. Headers, footers and fields' codes are not drawn.
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using DocumentFormat.OpenXml;
using DocumentFormat.OpenXml.Packaging;
using iT = iTextSharp.text;
using iP = iTextSharp.text.pdf;
using W = DocumentFormat.OpenXml.Wordprocessing;

namespace Xceed.Document.NET
{
    internal class PdfRenderer
    {
        private readonly Document document;
        private readonly iT.Document pdf;
        private readonly iP.BaseFont font;
        private const float defaultSize = 11f;

        private PdfRenderer(Document document, iT.Document pdf)
        {
            this.document = document;
            this.pdf = pdf;
            font = LoadFont();
        }

        /// <summary>A TrueType font that covers Greek and symbols where one is installed, else Helvetica.</summary>
        private static iP.BaseFont LoadFont()
        {
            string windows = Environment.GetFolderPath(Environment.SpecialFolder.Fonts);
            var candidates = new List<string>();
            if (!string.IsNullOrEmpty(windows)) candidates.Add(Path.Combine(windows, "arial.ttf"));
            candidates.Add("/usr/share/fonts/truetype/dejavu/DejaVuSans.ttf");
            candidates.Add("/usr/share/fonts/truetype/liberation/LiberationSans-Regular.ttf");
            foreach (var f in candidates)
                if (File.Exists(f))
                    try { return iP.BaseFont.CreateFont(f, iP.BaseFont.IDENTITY_H, iP.BaseFont.EMBEDDED); }
                    catch (Exception) { }
            return iP.BaseFont.CreateFont(iP.BaseFont.HELVETICA, iP.BaseFont.CP1252, iP.BaseFont.NOT_EMBEDDED);
        }

        internal static void Render(Document document, string filename)
        {
            var pdf = new iT.Document(iT.PageSize.A4, 57f, 57f, 57f, 57f);
            using (var fs = new FileStream(filename, FileMode.Create, FileAccess.Write))
            {
                iP.PdfWriter.GetInstance(pdf, fs);
                pdf.Open();
                var r = new PdfRenderer(document, pdf);
                bool any = false;
                foreach (var e in r.Blocks(document.body)) { pdf.Add(e); any = true; }
                // A PDF needs one page with something on it.
                if (!any) pdf.Add(new iT.Paragraph(" "));
                pdf.Close();
            }
        }

        /// <summary>The body's elements in order; a page break gives a NEWPAGE marker.</summary>
        private IEnumerable<iT.IElement> Blocks(OpenXmlElement container)
        {
            foreach (var e in container.ChildElements)
            {
                if (e is W.Paragraph p)
                    foreach (var b in Paragraph(p)) yield return b;
                else if (e is W.Table t)
                    yield return Table(t);
                else if (e is W.SdtBlock sdt && sdt.SdtContentBlock != null)
                    foreach (var b in Blocks(sdt.SdtContentBlock)) yield return b;
            }
        }

        private IEnumerable<iT.IElement> Paragraph(W.Paragraph p)
        {
            var para = NewParagraph(p);
            foreach (var run in p.Descendants<W.Run>().Where(r => r.Ancestors<W.Paragraph>().First() == p))
            {
                var rPr = run.RunProperties;
                float size = Size(rPr?.FontSize?.Val?.Value) ?? Size(p.ParagraphProperties?.ParagraphMarkRunProperties?.GetFirstChild<W.FontSize>()?.Val?.Value) ?? defaultSize;
                int style = iT.Font.NORMAL;
                if (On(rPr?.Bold)) style |= iT.Font.BOLD;
                if (On(rPr?.Italic)) style |= iT.Font.ITALIC;
                var vert = rPr?.VerticalTextAlignment?.Val;
                float rise = 0;
                if (vert != null && vert.Value == W.VerticalPositionValues.Superscript) { rise = size * 0.33f; size *= 0.66f; }
                if (vert != null && vert.Value == W.VerticalPositionValues.Subscript) { rise = -size * 0.2f; size *= 0.66f; }
                var f = new iT.Font(font, size, style, Color(rPr?.Color?.Val?.Value));
                foreach (var c in run.ChildElements)
                {
                    if (c is W.Text text)
                    {
                        var chunk = new iT.Chunk(text.Text, f);
                        if (rise != 0) chunk.SetTextRise(rise);
                        para.Add(chunk);
                    }
                    else if (c is W.TabChar) para.Add(new iT.Chunk("    ", f));
                    else if (c is W.Break br && br.Type != null && br.Type.Value == W.BreakValues.Page)
                    {
                        yield return para;
                        yield return iT.Chunk.Nextpage;
                        para = NewParagraph(p);
                    }
                    else if (c is W.Break || c is W.CarriageReturn) para.Add(iT.Chunk.Newline);
                    else if (c is W.Drawing d)
                    {
                        var img = Picture(d);
                        if (img != null) para.Add(new iT.Chunk(img, 0, 0, true));
                    }
                }
            }
            if (para.Count == 0) para.Add(new iT.Chunk(" ", new iT.Font(font, Size(p.ParagraphProperties?.ParagraphMarkRunProperties?.GetFirstChild<W.FontSize>()?.Val?.Value) ?? defaultSize)));
            yield return para;
        }

        private static iT.Paragraph NewParagraph(W.Paragraph p)
        {
            var para = new iT.Paragraph { SpacingAfter = 4f };
            para.SetLeading(0f, 1.2f);
            var jc = p.ParagraphProperties?.Justification?.Val;
            if (jc != null)
            {
                if (jc.Value == W.JustificationValues.Center) para.Alignment = iT.Element.ALIGN_CENTER;
                else if (jc.Value == W.JustificationValues.Right || jc.Value == W.JustificationValues.End) para.Alignment = iT.Element.ALIGN_RIGHT;
                else if (jc.Value == W.JustificationValues.Both) para.Alignment = iT.Element.ALIGN_JUSTIFIED;
            }
            return para;
        }

        private static float? Size(string halfPoints)
        {
            if (halfPoints != null && float.TryParse(halfPoints, System.Globalization.NumberStyles.Float, System.Globalization.CultureInfo.InvariantCulture, out float v))
                return Math.Max(0.5f, v / 2f);
            return null;
        }

        private static bool On(W.OnOffType flag)
        {
            return flag != null && (flag.Val == null || flag.Val.Value);
        }

        private static iT.BaseColor Color(string hex)
        {
            if (string.IsNullOrEmpty(hex) || hex == "auto" || hex.Length != 6) return iT.BaseColor.Black;
            int v = Convert.ToInt32(hex, 16);
            return new iT.BaseColor((v >> 16) & 255, (v >> 8) & 255, v & 255);
        }

        private iT.Image Picture(W.Drawing d)
        {
            var blip = d.Descendants<DocumentFormat.OpenXml.Drawing.Blip>().FirstOrDefault();
            var extent = d.Descendants<DocumentFormat.OpenXml.Drawing.Wordprocessing.Extent>().FirstOrDefault();
            if (blip?.Embed?.Value == null) return null;
            var part = document.main.GetPartById(blip.Embed.Value) as ImagePart;
            if (part == null) return null;
            byte[] bytes;
            using (var s = part.GetStream())
            using (var ms = new MemoryStream()) { s.CopyTo(ms); bytes = ms.ToArray(); }
            var img = iT.Image.GetInstance(bytes);
            if (extent != null)
                img.ScaleAbsolute(extent.Cx.Value / 12700f, extent.Cy.Value / 12700f);
            float maxW = pdf.PageSize.Width - pdf.LeftMargin - pdf.RightMargin;
            if (img.ScaledWidth > maxW) img.ScalePercent(100f * maxW / img.Width);
            return img;
        }

        private iT.IElement Table(W.Table t)
        {
            var widths = t.GetFirstChild<W.TableGrid>()?.Elements<W.GridColumn>()
                .Select(g => float.TryParse(g.Width?.Value, out float w) ? Math.Max(w, 1f) : 1f).ToArray();
            var rows = t.Elements<W.TableRow>().ToList();
            int columns = widths?.Length ?? 0;
            if (columns == 0) columns = rows.Select(r => r.Elements<W.TableCell>().Sum(c => c.TableCellProperties?.GridSpan?.Val ?? 1)).DefaultIfEmpty(1).Max();
            if (widths == null || widths.Length != columns) widths = Enumerable.Repeat(1f, columns).ToArray();
            var table = new iP.PdfPTable(columns);
            float maxW = pdf.PageSize.Width - pdf.LeftMargin - pdf.RightMargin;
            float total = widths.Sum() / 20f;
            table.SetWidths(widths);
            table.TotalWidth = Math.Min(total, maxW);
            table.LockedWidth = true;
            var jc = t.GetFirstChild<W.TableProperties>()?.TableJustification?.Val;
            table.HorizontalAlignment = jc != null && jc.Value == W.TableRowAlignmentValues.Center ? iT.Element.ALIGN_CENTER
                : jc != null && jc.Value == W.TableRowAlignmentValues.Right ? iT.Element.ALIGN_RIGHT : iT.Element.ALIGN_LEFT;
            table.SpacingAfter = 4f;
            var tableBorders = t.GetFirstChild<W.TableProperties>()?.TableBorders;
            table.HeaderRows = rows.TakeWhile(r => r.TableRowProperties?.GetFirstChild<W.TableHeader>() != null).Count();
            for (int i = 0; i < rows.Count; i++)
            {
                int g = 0;
                foreach (var c in rows[i].Elements<W.TableCell>())
                {
                    var tcPr = c.TableCellProperties;
                    int span = tcPr?.GridSpan?.Val ?? 1;
                    var vMerge = tcPr?.VerticalMerge;
                    if (vMerge != null && (vMerge.Val == null || vMerge.Val.Value == W.MergedCellValues.Continue)) { g += span; continue; }
                    var cell = new iP.PdfPCell { Colspan = span, Padding = 2f, UseAscender = true };
                    if (vMerge != null)
                        cell.Rowspan = 1 + rows.Skip(i + 1).TakeWhile(r =>
                        {
                            var below = Row.CellAtGrid(r, g)?.TableCellProperties?.VerticalMerge;
                            return below != null && (below.Val == null || below.Val.Value == W.MergedCellValues.Continue);
                        }).Count();
                    string fill = tcPr?.Shading?.Fill?.Value;
                    if (!string.IsNullOrEmpty(fill) && fill != "auto") cell.BackgroundColor = Color(fill);
                    var b = tcPr?.TableCellBorders;
                    cell.BorderWidthTop = BorderWidth(b?.TopBorder, i == 0 ? tableBorders?.TopBorder : (W.BorderType)tableBorders?.InsideHorizontalBorder);
                    cell.BorderWidthBottom = BorderWidth(b?.BottomBorder, i == rows.Count - 1 ? tableBorders?.BottomBorder : (W.BorderType)tableBorders?.InsideHorizontalBorder);
                    cell.BorderWidthLeft = BorderWidth(b?.LeftBorder, g == 0 ? tableBorders?.LeftBorder : (W.BorderType)tableBorders?.InsideVerticalBorder);
                    cell.BorderWidthRight = BorderWidth(b?.RightBorder, g + span >= columns ? tableBorders?.RightBorder : (W.BorderType)tableBorders?.InsideVerticalBorder);
                    foreach (var e in Blocks(c)) cell.AddElement(e);
                    table.AddCell(cell);
                    g += span;
                }
                // Short rows are filled so the next row starts on its own line.
                for (; g < columns; g++) table.AddCell(new iP.PdfPCell { Border = iT.Rectangle.NO_BORDER });
            }
            return table;
        }

        /// <summary>The cell's own border, else the table's; nil and none draw nothing.</summary>
        private static float BorderWidth(W.BorderType own, W.BorderType table)
        {
            var b = own ?? table;
            if (b?.Val == null || b.Val.Value == W.BorderValues.Nil || b.Val.Value == W.BorderValues.None) return 0f;
            return Math.Max(0.25f, (b.Size?.Value ?? 4) / 8f);
        }
    }
}
