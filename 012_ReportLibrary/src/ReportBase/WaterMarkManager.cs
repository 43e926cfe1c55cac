/*
 * Stamps a text watermark onto every page of a PDF and writes the result to a new file. The public
 * fields set size, colour, opacity and angle, and must be set before Run is called. Run measures
 * page 1 only, then draws three translucent, rotated copies of the text on each page: one large
 * copy centred, and two smaller copies at 30% and 70% down the diagonal.
 */
using System.IO;
using System.Security.Cryptography;
using iTextSharp.text.pdf;
using iTextSharp.text;

namespace ReportBase {
    public class WaterMarkManager {        
        /// <summary>
        /// Font size as a fraction of page width: a 595-point-wide page gives about 41.7-point
        /// text, and the small copies are 60% of that.
        /// </summary>
        public double size = 0.07;
        public System.Drawing.Color color = System.Drawing.Color.Black;
        public double opacity = 0.2;
        public double angleDegree= 60;
        public WaterMarkManager()
        {
            
        }

        public void Run(string text ,string pdfInput, string pdfOutput)
        {
            using (PdfReader pdfReader = new PdfReader(pdfInput))
            {
                // Every page reuses these page-1 positions, even if its own size differs.
                var psize = pdfReader.GetPageSizeWithRotation(1);
                Font textFont = new Font(Font.HELVETICA, (float)(psize.Width * size));
                Font textFont2 = new Font(Font.HELVETICA, (float)(psize.Width * size *0.6));
                textFont.Color = new BaseColor(color);
                textFont2.Color = new BaseColor(color);

                Phrase phrase = new Phrase(text, textFont);
                Phrase smallPhrase = new Phrase(text, textFont2);


                var x = (psize.Left + psize.Right) / 2;
                var y = (psize.Top+psize.Bottom) / 2;
                // Measured from the top-left corner: 30% across and 30% down.
                var x1 = (psize.Left + psize.Width * 0.3f);
                var y1 = (psize.Top - psize.Height * 0.3f);
                var x2 = (psize.Left + psize.Width * 0.7f);
                var y2 = (psize.Top - psize.Height * 0.7f);



                PdfGState gState = new PdfGState();
                gState.FillOpacity = (float)opacity;

                // FileMode.Create overwrites any existing output file.
                using (PdfStamper stamper = new PdfStamper(pdfReader, new FileStream(pdfOutput, FileMode.Create)))
                {
                    for (int pageIndex = 0; pageIndex < pdfReader.NumberOfPages; pageIndex++)
                    {
                        // Stamper pages are numbered from 1, so the 0-based loop index is shifted.
                        PdfContentByte overContent = stamper.GetOverContent(pageIndex + 1);
                        // Saving and restoring keeps the reduced opacity from affecting any later
                        // content on the page.
                        overContent.SaveState();
                        overContent.SetGState(gState);


                        ColumnText.ShowTextAligned(overContent, Element.ALIGN_CENTER, phrase, x, y, (float)angleDegree);
                        ColumnText.ShowTextAligned(overContent, Element.ALIGN_CENTER, smallPhrase, x1, y1, (float)angleDegree);
                        ColumnText.ShowTextAligned(overContent, Element.ALIGN_CENTER, smallPhrase, x2, y2,(float) angleDegree);

                        

                        overContent.RestoreState();
                    }
                }
            }
         
        }
    }
}
