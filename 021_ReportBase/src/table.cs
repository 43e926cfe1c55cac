/*
 * Describes a report table (columns, rows, title, legend and layout options) and renders it into a
 * Word document through Xceed. Rows are added with AppendRow or AppendHeader. Insert then builds
 * the Xceed table after a given paragraph in one pass: title and legend, grid size, borders,
 * column widths from measured text, cell rendering and finally merges. A long table can be laid
 * out as several column groups side by side, separated by narrow spacer columns. Body rows flow
 * down the first group and then into the next.
 */
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Linq;
using TeltaZo;
using Xceed.Document.NET;
using Xceed.Words.NET;

namespace ReportBase
{   public class Table: IDisposable
    {   private readonly static Border solidBorder = new Border( BorderStyle.Tcbs_single, BorderSize.one, 0, Color.Black );
        /// <summary>
        /// Used to hide borders: those of the whole table when borders are off, and those of spacer
        /// and empty cells.
        /// </summary>
        private readonly static Border transparentBorder = new Border( BorderStyle.Tcbs_nil, BorderSize.one, 0, Color.Transparent );

        internal          ReportBase      report;
        internal          List<Column>    _columns;
        internal          List<Row>       _rows = new List<Row>();

        public            Legend          legend = new Legend();

        public string text {   get; set; }

        public double marginsH {   get; set; }
        public double marginsV {   get; set; }

        public string style
        {   get; set;
        }

        public string titleStyle
        {   get; set;
        }
        public bool border
        {   get; set;
        } = true;
        
        public int multiColumns
        {   get; set;
        } = 1;

        public Alignment alignment
        {   get; set;
        } = Alignment.Center;

        /// <summary>
        /// This font is used only for measuring text when sizing columns, not for rendering it.
        /// </summary>
        public string fontNameReference = "Arial Narrow";
        public float fontSizeReference = 6;

        public Table( ReportBase report, params Column[] columns )
        {   this.report = report;   
            _columns = new List<Column>( columns );
            // Exposes the columns read-only by index over the same list.
            this.columns = new Indexer<Column> { get = i => _columns[ i ] };
        }

        public void Dispose()
        {
        }

        public int rowCount => _rows.Count;
        public int columnCount => _columns.Count;
        
        public Row this[ int index ] => _rows[ index ];
        public Indexer<Column> columns
        {   get; private set;
        }

        public Row AppendRow( params object[] values )
        {   Row r = new Row( this ); 
            r.Set( values );
            _rows.Add( r );
            return r;
        }
        public Row AppendHeader( params object[] values )
        {   Row r = new Row( this ); 
            r.SetHeader( values );
            _rows.Add( r );
            return r;
        }

        public IEnumerable<Row> rows
        {   get { foreach ( Row r in _rows ) yield return r; }
        }

        internal Xceed.Document.NET.Paragraph Insert( Xceed.Words.NET.DocX document, Xceed.Document.NET.Paragraph p )
        {   if ( _rows.Count == 0 || _columns.Count == 0 ) return null;
            int headersCount = _rows.Where( r => r.header ).Count();
            int rowsCount = _rows.Count - headersCount;
            if ( rowsCount == 0 ) return null;

            bool renderLegend = legend != null && legend.hasRows;
            if ( !text.IsNull() )
            {   string textNL = text + "\n";
                // With no title style, the paragraph is handed to the report's own title handling;
                // otherwise the named style is applied to it.
                if ( titleStyle.IsNull() ) report.SetTitle( p.AppendLine( textNL ) );
                else p.AppendLine( textNL ).StyleId = Xceed.Document.NET.Document.GetParagraphStyleIdFromStyleName( document, titleStyle );
            }
            if ( renderLegend )
            {   Xceed.Document.NET.Paragraph pc = p.InsertParagraphAfterSelf( "" ).FontSize( 0.01d );
                legend.Render( report, p );
                p = pc;
            }

            // Sets the number of side-by-side groups: the requested count, capped so each group
            // gets at least five body rows, and never below 1. With 12 body rows and multiColumns
            // 3, this gives min(2, 3) = 2.
            int multi = Math.Max( 1, Math.Min( rowsCount / 5, multiColumns > 1 ? multiColumns : 1 ) );
            // Each group after the first adds one spacer column, so 3 columns in 2 groups give
            // 3*2+1 = 7 Xceed columns.
            int m = _columns.Count * multi + multi - 1;
            // Headers plus the body rows divided across groups, rounded up: 2 headers and 11 body
            // rows in 2 groups give 2+5+1 = 8 rows.
            int n = headersCount + ( rowsCount / multi ) + ( rowsCount % multi > 0 ? 1 : 0 );
            Xceed.Document.NET.Table table = document.AddTable( n, m );
            if ( !style.IsNull() )
            {   table.Design = TableDesign.Custom;
                table.CustomTableDesignName = style;
            }
            // Table-wide borders are cleared when borders are off, and also for Word2013 output,
            // where borders are set per cell further down instead.
            if ( !border || report.outputType == ReportBase.OutputType.Word2013 )
            {   table.SetBorder( TableBorderType.InsideH, transparentBorder );
                table.SetBorder( TableBorderType.InsideV, transparentBorder );
                table.SetBorder( TableBorderType.Left   , transparentBorder );
                table.SetBorder( TableBorderType.Right  , transparentBorder );
                table.SetBorder( TableBorderType.Top    , transparentBorder );
                table.SetBorder( TableBorderType.Bottom , transparentBorder );
            }
            float[] columnWidths = new float[columnCount];
            for ( int j = 0; j < columnCount; j++ ) columnWidths[ j ] = 0f;
            foreach ( Row row in rows )
            {   for ( int j = 0; j < columnCount; j++ )
                {   Cell c = row._cells[ j ];
                    // Spanning cells are left out because their text covers several columns.
                    if ( c == null || c.text.IsNull() || c.colspan > 1 ) continue;
                    // Each line is measured separately, with markup stripped, plus padding of
                    // twice the reference font size. The widest line sets the column width.
                    foreach ( string s in c.text.Replace( "<br/>", "\n" ).Split( '\n' ) )
                    {   float w = s.RemoveHtmlTags().Size( fontNameReference, fontSizeReference ).Width + 2 * fontSizeReference;
                        if ( columnWidths[ j ] < w ) columnWidths[ j ] = w;
                    }
                }
            }
            float tableWidth = 500, columnSpace = 5;
            tableWidth -= columnSpace * ( multi - 1 );
            // Widths are scaled against at least 400, so small content does not stretch to fill
            // the full width. With 3 columns summing 150 and 2 groups, 495 is available and the
            // reference is max(400, 300) = 400, so a 60-wide column becomes 495*60/400 = 74.25.
            float tableWidthRef = Math.Max( 400, columnWidths.Sum() * multi );
            for ( int j = 0; j < m; j++ )
            {   if ( ( j + 1 ) % ( _columns.Count + 1 ) != 0 )
                    table.SetColumnWidth( j, tableWidth * columnWidths[ j % ( columnCount + 1 ) ] / tableWidthRef, true );
                else
                    table.SetColumnWidth( j, columnSpace, true );
            }
            table.Alignment = alignment.ToXceed();
            int tableBodyCount = table.RowCount - headersCount;
            // HasCell and Hide decide which borders to make transparent, so that spacer columns
            // and the empty trailing cells of the last group look blank.
            bool HasCell( int iRow, int iColumn )
            {   if ( iRow < 0 ) return true;
                if ( iRow < 0 || iColumn < 0 || iColumn >= ( _columns.Count + 1 ) * multi - 1 ) return false;
                int ii = iColumn / ( _columns.Count + 1 );
                if ( iColumn % ( _columns.Count + 1 ) == 0 ) return false;
                int iRowM = iRow < headersCount ? iRow : iRow + ii * tableBodyCount;
                if ( _rows.Count < iRowM ) return false;
                return true;
            }
            void Hide( Xceed.Document.NET.Cell cell, int iRow, int iColumn )
            {   bool columnSeparator = iColumn % ( _columns.Count + 1 ) == 0;
                if ( columnSeparator || !HasCell( iRow - 1, iColumn ) ) cell.SetBorder( TableCellBorderType.Top, transparentBorder );
                if ( columnSeparator || !HasCell( iRow + 1, iColumn ) ) cell.SetBorder( TableCellBorderType.Bottom, transparentBorder );
                if ( !HasCell( iRow, iColumn - 1 ) ) cell.SetBorder( TableCellBorderType.Left, transparentBorder );
                if ( !HasCell( iRow, iColumn + 1 ) ) cell.SetBorder( TableCellBorderType.Right, transparentBorder );
                if ( columnSeparator ) cell.Width = 8;
                if ( columnSeparator || !HasCell( iRow, iColumn ) ) cell.FillColor = Color.Transparent;
            }
            // Word2013 output with borders gets solid borders on each cell, replacing the cleared
            // table borders.
            if ( border && report.outputType == ReportBase.OutputType.Word2013 ) 
            {   foreach ( Xceed.Document.NET.Row xr in table.Rows )
                    foreach ( Xceed.Document.NET.Cell c in xr.Cells )
                    {   c.SetBorder( TableCellBorderType.Top   , solidBorder );
                        c.SetBorder( TableCellBorderType.Right , solidBorder );
                        c.SetBorder( TableCellBorderType.Bottom, solidBorder );
                        c.SetBorder( TableCellBorderType.Left  , solidBorder );
                    }
            }
            for ( int j = 0; j < headersCount; j++ )
            {   Xceed.Document.NET.Row xr = table.Rows[ j ];
                for ( int i = 0; i < multi; i++ )
                {   Row r = _rows[ j ];
                    // Each header row is repeated at the top of every group. For later groups, the
                    // spacer cell just before the group is hidden.
                    if ( i > 0 ) Hide( xr.Cells[ i * ( _columns.Count + 1 ) - 1 ], j, i * ( _columns.Count + 1 ) );
                    if ( r == null ) continue;
                    r?.Render( table, j, i * ( _columns.Count + 1 ) );
                }
            }
            for ( int j = 0; j < tableBodyCount; j++ )
            {   Xceed.Document.NET.Row xr = table.Rows[ j + headersCount ];
                for ( int i = 0; i < multi; i++ )
                {   int ii = headersCount + j + ( i * tableBodyCount );
                    Row r = ii < _rows.Count ? _rows[ ii ] : null;
                    if ( i > 0 ) Hide( xr.Cells[ i * ( _columns.Count + 1 ) - 1 ], j + headersCount + ( i * tableBodyCount ), i * ( _columns.Count + 1 ) );
                    if ( r != null ) r?.Render( table, j + headersCount, i * ( _columns.Count + 1 ) );
                    else
                    {   for ( int xc = 0; xc < _columns.Count; xc++ ) Hide( xr.Cells[ i * ( _columns.Count + 1 ) + xc ], j + headersCount + ( i * tableBodyCount ), i * ( _columns.Count + 1 ) + xc + 1 );
                    }
                }
            }
            // Merges run after all cells are rendered, and each body row is mapped back to its
            // Xceed row and group offset. With 2 headers and 6 rows per group, _rows[9] merges in
            // Xceed row (7 % 6) + 2 = 3, at offset columns+1.
            for ( int j = _rows.Count - 1; j >= headersCount; j-- )
            {   _rows[ j ].Merge( table, ( j - headersCount ) % tableBodyCount + headersCount, ( ( j - headersCount ) / tableBodyCount ) * ( _columns.Count + 1 ) );
            }
            // Header rows are merged once per group, since each group repeats them.
            for ( int j = headersCount - 1; j >= 0; j-- )
            {   Row r = _rows[ j ];
                for ( int i = multi - 1; i >= 0; i-- )
                    r.Merge( table, j, i * ( _columns.Count + 1 ) );
            }
            p.InsertTableAfterSelf( table );
            // Returns a new empty paragraph after the table so that later content follows it.
            return table.InsertParagraphAfterSelf("");
        }
    }
}
