/*
 * Holds one table row as a list of cells and writes it into an Xceed table. When created, the row
 * has one cell per table column. Table calls Render for every row first and Merge afterwards. Each
 * call takes a column offset that places the row in one of the side-by-side column groups.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using TeltaZo;
using Xceed.Document.NET;
using Xceed.Words.NET;

namespace ReportBase
{   public class Row
    {   internal  Table          table;
        internal  bool           header;
        [ DeepCopy ]
        internal  List<Cell>     _cells = new List<Cell>();

        private Row()
        {
        }

        internal Row( Table table )
        {   this.table = table;
            for ( int j = 0; j < table.columnCount; j++ )
            {   Cell c = new Cell( this );
                _cells.Add( c );
            }
        }

        public void Set( params object[] values )
        {
            // Values fill cells by position. Extra values are ignored, and cells past the last
            // value keep their current value.
            for ( int j = 0; j < _cells.Count; j++ )
            {   Cell c = _cells[j]; 
                if ( values.Length > j )
                {   c.value = values[j];
                }
            }
        }
        public void SetHeader( params object[] values )
        {   header = true;
            Set( values );
        }

        public int count => _cells.Count;

        public Cell this[ int index ] => _cells[ index ];

        public IEnumerable<Cell> cells
        {   get { foreach ( Cell c in _cells ) yield return c; }
        }

        internal void Render( Xceed.Document.NET.Table table, int index, int offset )
        {   Xceed.Document.NET.Row row = table.Rows[ index ];
            // Header rows are flagged so Word repeats them as table headers.
            row.TableHeader = header;
            for ( int j = 0; j < _cells.Count; j++ )
            {   Cell c = _cells[ j ]; c.row = this;
                // Cells flagged skip get nothing written into their Xceed cell.
                if ( c.skip ) continue;
                Xceed.Document.NET.Cell xceedCell = row.Cells[ j + offset ];
                c.Render( xceedCell );
            }
            if ( header )
            {   row.BreakAcrossPages = false;
                foreach ( Xceed.Document.NET.Cell xceedCell in row.Cells )
                    xceedCell.Paragraphs[ 0 ].KeepWithNextParagraph( true );
            }
        }
        internal void Merge( Xceed.Document.NET.Table table, int index, int offset )
        {   Xceed.Document.NET.Row row = table.Rows[ index ];
            // Goes right to left, so merging a span does not shift the Xceed cells of columns
            // still to be handled.
            for ( int j = _cells.Count - 1; j >= 0; j-- )
            {   Cell c = _cells[ j ]; 
                if ( c.skip ) continue;
                Xceed.Document.NET.Cell xceedCell = row.Cells[ j ];
                if ( c.rowspan > 1 )
                {   table.MergeCellsInColumn( j + offset, index, Math.Min( table.RowCount - 1, index + c.rowspan - 1 ) );
                }
                if ( c.colspan > 1 )
                {   row.MergeCells( j + offset, j + offset + c.colspan - 1 );
                }
            }
        }
    }
}
