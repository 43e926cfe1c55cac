// The table sets a template asks for by section (<$Tables:SECTION$>, the section names of
// OnCondition), which no piece handed to ReportBase: OnTables joins each section to the piece that
// builds its tables, and the geometry section (levels, nodes, walls), which no piece built, is
// written here.
using System.Collections.Generic;
using _3DMCore;
using BaseLyr;
using lang3dm;
using ReportBase;

namespace ReportLibrary
{
    internal partial class Report3DMacro : ReportBase.ReportBase
    {
        protected override IEnumerable<Table> OnTables(string name)
        {
            switch (name)
            {
                case "GEOMETRIA": return GeometryTables();
                case "MATERIALI": return MasonryRows();
                case "TIPOLOGIE": return GetComputedTableSet;
                case "ELEMENTI": return Tables();
                case "ANALISI": return GetTables();
                case "MECCANISMIFP": return CutterPartElmReport();
                case "PANNELLI": return EnumMacroMurario;
                case "SETTI": return RCWallTablesCreator(null);
                case "SOLAI": return Read__DispAndForceDeformableFloor();
                case "ASTE": return Execute();
                case "VERIFICHE": return GetWallCheckTables();
                case "VERIFICHEFP": return AePreparaTabelle();
            }
            return null;
        }

        /// <summary>
        /// The selected geometry tables: the levels (height and comment), the nodes (coordinates)
        /// and the walls (id, name and number of traces; wall 0, which holds the free elements, is
        /// left out), each only when selected and, for nodes and walls, when the model has some.
        /// </summary>
        private IEnumerable<Table> GeometryTables()
        {
            int col = 0;
            string[] cells = null;
            string[] units = null;
            if (tableselected.Contains(ReportTableEnum.Level))
            {
                Table t = InitArray(ref units, ref cells, 3);
                AddMainColumn(ref t, ref cells, ref col, "n.");
                AddMainColumn(ref t, ref cells, ref col, "z");
                AddMainColumn(ref t, ref cells, ref col, Language.GetFromDictionary("frmTab", "ReportTab57"));
                AddColumn(ref t, ref cells, ref col, "", ref units);
                AddColumn(ref t, ref cells, ref col, "", ref units, DimensionalFiguresLibrary.dfLen, UnitsNcm);
                AddColumn(ref t, ref cells, ref col, "", ref units);
                for (int i = 0; i < _model.Levels.Count; i++)
                {
                    SetRow(ref t, ref cells, ref col, i);
                    SetRow(ref t, ref cells, ref col, _model.Levels[i].Level, 1, 1, 2);
                    SetRow(ref t, ref cells, ref col, string.IsNullOrEmpty(_model.Levels[i].Comment) ? "-" : _model.Levels[i].Comment);
                }
                t.text = Language.GetFromDictionary("frmTab", "frmTab_Msg2425");
                yield return t;
            }
            if (tableselected.Contains(ReportTableEnum.Node) && _model.Elements.Nodes.Count > 0)
            {
                Table t = InitArray(ref units, ref cells, 4);
                AddMainColumn(ref t, ref cells, ref col, "Id");
                AddMainColumn(ref t, ref cells, ref col, "x");
                AddMainColumn(ref t, ref cells, ref col, "y");
                AddMainColumn(ref t, ref cells, ref col, "z");
                AddColumn(ref t, ref cells, ref col, "", ref units);
                AddColumn(ref t, ref cells, ref col, "", ref units, DimensionalFiguresLibrary.dfLen, UnitsNcm);
                AddColumn(ref t, ref cells, ref col, "", ref units, DimensionalFiguresLibrary.dfLen, UnitsNcm);
                AddColumn(ref t, ref cells, ref col, "", ref units, DimensionalFiguresLibrary.dfLen, UnitsNcm);
                foreach (Node n in _model.Elements.Nodes)
                {
                    SetRow(ref t, ref cells, ref col, n.Id);
                    SetRow(ref t, ref cells, ref col, n.x, 1, 1, 2);
                    SetRow(ref t, ref cells, ref col, n.y, 1, 1, 2);
                    SetRow(ref t, ref cells, ref col, n.z, 1, 1, 2);
                }
                t.text = Language.GetFromDictionary("frmTab", "frmTab_Msg064");
                yield return t;
            }
            if (tableselected.Contains(ReportTableEnum.Walls) && _model.Elements.Walls.Count - 1 > 0)
            {
                Table t = InitArray(ref units, ref cells, 3);
                AddMainColumn(ref t, ref cells, ref col, "Id");
                AddMainColumn(ref t, ref cells, ref col, Language.GetFromDictionary("frmTab", "ReportTab56"));
                AddMainColumn(ref t, ref cells, ref col, "n.");
                AddColumn(ref t, ref cells, ref col, "", ref units);
                AddColumn(ref t, ref cells, ref col, "", ref units);
                AddColumn(ref t, ref cells, ref col, "", ref units);
                for (int i = 1; i < _model.Elements.Walls.Count; i++)
                {
                    Surface w = _model.Elements.Walls[i];
                    SetRow(ref t, ref cells, ref col, w.Id);
                    SetRow(ref t, ref cells, ref col, w.ElementName(false));
                    SetRow(ref t, ref cells, ref col, w.Traces.Count);
                }
                t.text = Language.GetFromDictionary("frmTab", "frmTab_Msg065");
                yield return t;
            }
        }
    }
}
