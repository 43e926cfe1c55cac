/*
 * Builds the seismic-parameter tables of the report for the Italian regulations from the shared
 * reg and _model fields. Table05 to Table08 read reg through a direct cast to RegulationITA05,
 * while Table09 to Table12 test whether reg is RegulationITA08 or RegulationITA18 and read the
 * matching fields. Every method follows the same sequence: InitArray with a column count, header
 * cells through AddMainColumn and AddColumn, then one SetRow per value, all advancing the shared
 * col position. Each then sets the caption from the "frmTab" dictionary if the table is not null,
 * and returns it.
 */
using System;
using System.Windows;
using _3DMCore;
using BaseLyr;
using lang3dm;
using ReportBase;

namespace ReportLibrary
{
    internal partial class Report3DMacro : ReportBase.ReportBase
    {
        #region Generation Methods

        /// <summary>
        /// Produces a three-column table with one value row: the town, the seismic zone label and
        /// the PGA of the ITA05 regulation. The explicit cast further down throws
        /// InvalidCastException unless reg is a RegulationITA05, so this method may only be called
        /// for that regulation.
        /// </summary>
        private Table Table05Zonaralsalix()
        {
            // col is the running cell position shared by every AddMainColumn, AddColumn and SetRow
            // call. Cells are filled strictly in call order, so the order of these calls must
            // match the column order.
            var col = 0;
            string[] cells = null;
            string[] units = null;
            // The count 3 matches the three AddMainColumn calls below and the three cells written
            // afterwards.
            var novoTable = InitArray(ref units, ref cells, 3);

            AddMainColumn(ref novoTable, ref cells, ref col, Language.GetFromDictionary("frmTab", "ReportTab14"), 1, Alignment.Default, VerticalAlignment.Default);
            AddMainColumn(ref novoTable, ref cells, ref col, Language.GetFromDictionary("frmTab", "ReportTab15"), 1, Alignment.Default, VerticalAlignment.Default);
            AddMainColumn(ref novoTable, ref cells, ref col, Language.GetFromDictionary("frmTab", "ReportTab16"), 1, Alignment.Default, VerticalAlignment.Default);

            // The first value cell is the town name from the model's location data, placed under
            // the first header.
            SetRow(ref novoTable, ref cells, ref col, _model.LocationData.Town, 1, 1, Alignment.Default, VerticalAlignment.Default);

            var r5 = (RegulationITA05)reg;
            switch (r5.Zone)
            {
                case RegulationITA05.ZoneType.I:
                {
                    SetRow(ref novoTable, ref cells, ref col, "I", 1, 1, Alignment.Default, VerticalAlignment.Default);
                    break;
                }
                case RegulationITA05.ZoneType.II:
                {
                    SetRow(ref novoTable, ref cells, ref col, Language.GetFromDictionary("frmTab", "ReportTab17"), 1, 1, Alignment.Default, VerticalAlignment.Default);
                    break;
                }
                case RegulationITA05.ZoneType.III:
                {
                    SetRow(ref novoTable, ref cells, ref col, Language.GetFromDictionary("frmTab", "ReportTab18"), 1, 1, Alignment.Default, VerticalAlignment.Default);
                    break;
                }
                case RegulationITA05.ZoneType.IV:
                {
                    SetRow(ref novoTable, ref cells, ref col, Language.GetFromDictionary("frmTab", "ReportTab19"), 1, 1, Alignment.Default, VerticalAlignment.Default);
                    break;
                }
            }

            // PGA is numeric and goes through the SetRow overload with the extra 2 and ""
            // arguments, unlike the text cells above.
            SetRow(ref novoTable, ref cells, ref col, r5.PGA, 1, 1, 2, "", Alignment.Default, VerticalAlignment.Default);

            // InitArray may return null. This check guards only the caption assignment; the SetRow
            // calls above already received the same reference.
            if (novoTable != null)
                novoTable.text = Language.GetFromDictionary("frmTab", "ReportTab20");

            return novoTable;
        }

        /// <summary>
        /// Produces a two-column table: the construction class text and r5.Vn. Like Table05, it
        /// requires reg to be a RegulationITA05, or the cast throws.
        /// </summary>
        private Table Table06Tipologiastruttura()
        {
            var col = 0;
            string[] cells = null;
            string[] units = null;
            var novoTable = InitArray(ref units, ref cells, 2);

            AddMainColumn(ref novoTable, ref cells, ref col, Language.GetFromDictionary("frmTab", "ReportTab21"), 1, Alignment.Default, VerticalAlignment.Default);
            AddMainColumn(ref novoTable, ref cells, ref col, Language.GetFromDictionary("frmTab", "ReportTab22"), 1, Alignment.Default, VerticalAlignment.Default);

            var r5 = (RegulationITA05)reg;
            // Each of the four construction types maps to its own dictionary entry. Exactly one of
            // them is written, which keeps Vn in the second cell.
            switch (r5.Construction)
            {
                case RegulationITA05.ConstructionType.Classe1:
                {
                    SetRow(ref novoTable, ref cells, ref col, Language.GetFromDictionary("frmTab", "ReportTab23"), 1, 1, Alignment.Default, VerticalAlignment.Default);
                    break;
                }
                case RegulationITA05.ConstructionType.Classe2:
                {
                    SetRow(ref novoTable, ref cells, ref col, Language.GetFromDictionary("frmTab", "ReportTab24"), 1, 1, Alignment.Default, VerticalAlignment.Default);
                    break;
                }
                case RegulationITA05.ConstructionType.importantBuilding:
                {
                    SetRow(ref novoTable, ref cells, ref col, Language.GetFromDictionary("frmTab", "ReportTab25"), 1, 1, Alignment.Default, VerticalAlignment.Default);
                    break;
                }
                case RegulationITA05.ConstructionType.StruttureProvvisorie:
                {
                    SetRow(ref novoTable, ref cells, ref col, Language.GetFromDictionary("frmTab", "ReportTab26"), 1, 1, Alignment.Default, VerticalAlignment.Default);
                    break;
                }
            }

            // Vn uses the shorter SetRow overload, without the 2 and "" arguments passed for PGA,
            // csi and eta.
            SetRow(ref novoTable, ref cells, ref col, r5.Vn, 1, 1, Alignment.Default, VerticalAlignment.Default);

            if (novoTable != null)
                novoTable.text = Language.GetFromDictionary("frmTab", "ReportTab27");

            return novoTable;
        }

        /// <summary>
        /// Produces a single-cell table holding the ITA05 soil category.
        /// </summary>
        private Table Table07Caratterizzazionesuolo()
        {
            var col = 0;
            string[] cells = null;
            string[] units = null;
            var novoTable = InitArray(ref units, ref cells, 1);

            // Here the cast runs before any header is added, so a reg of another type throws
            // before the table gets any column.
            var r5 = (RegulationITA05)reg;
            AddMainColumn(ref novoTable, ref cells, ref col, Language.GetFromDictionary("frmTab", "ReportTab28"), 1, Alignment.Default, VerticalAlignment.Default);

            // Soil categories A to E are written as literal letters rather than dictionary
            // lookups, so they read the same in every language.
            switch (r5.Soil)
            {
                case RegulationITA05.SoilType.A:
                {
                    SetRow(ref novoTable, ref cells, ref col, "A", 1, 1, Alignment.Default, VerticalAlignment.Default);
                    break;
                }
                case RegulationITA05.SoilType.B:
                {
                    SetRow(ref novoTable, ref cells, ref col, "B", 1, 1, Alignment.Default, VerticalAlignment.Default);
                    break;
                }
                case RegulationITA05.SoilType.C:
                {
                    SetRow(ref novoTable, ref cells, ref col, "C", 1, 1, Alignment.Default, VerticalAlignment.Default);
                    break;
                }
                case RegulationITA05.SoilType.D:
                {
                    SetRow(ref novoTable, ref cells, ref col, "D", 1, 1, Alignment.Default, VerticalAlignment.Default);
                    break;
                }
                case RegulationITA05.SoilType.E:
                {
                    SetRow(ref novoTable, ref cells, ref col, "E", 1, 1, Alignment.Default, VerticalAlignment.Default);
                    break;
                }
            }

            if (novoTable != null)
                novoTable.text = Language.GetFromDictionary("frmTab", "ReportTab29");

            return novoTable;
        }

        /// <summary>
        /// Produces a two-column table of csi and eta for ITA05, with the Greek letters written
        /// directly as headers. It requires reg to be a RegulationITA05.
        /// </summary>
        private Table Table08Smorzamento()
        {
            var col = 0;
            string[] cells = null;
            string[] units = null;
            var novoTable = InitArray(ref units, ref cells, 2);

            AddMainColumn(ref novoTable, ref cells, ref col, "ξ", 1, Alignment.Default, VerticalAlignment.Default);
            AddMainColumn(ref novoTable, ref cells, ref col, "η", 1, Alignment.Default, VerticalAlignment.Default);

            // Only the first sub-column carries the dfPercent figure with UnitsNm; the second has
            // none. Their order matches csi, then eta, in the rows below.
            AddColumn(ref novoTable, ref cells, ref col, "", ref units, DimensionalFiguresLibrary.dfPercent, UnitsNm, null, Alignment.Default, VerticalAlignment.Default);
            AddColumn(ref novoTable, ref cells, ref col, "", ref units, null, null, null, Alignment.Default, VerticalAlignment.Default);

            var r5 = (RegulationITA05)reg;
            // csi is divided by 100f before it is written. With the float literal, csi = 5 is
            // passed as 0.05 instead of being cut to 0 by integer division.
            SetRow(ref novoTable, ref cells, ref col, r5.csi / 100f, 1, 1, 2, "", Alignment.Default, VerticalAlignment.Default);
            SetRow(ref novoTable, ref cells, ref col, r5.eta, 1, 1, 2, "", Alignment.Default, VerticalAlignment.Default);

            if (novoTable != null)
                novoTable.text = Language.GetFromDictionary("frmTab", "ReportTab30");

            return novoTable;
        }

        /// <summary>
        /// Produces the location table for ITA08 or ITA18: region, town, latitude and longitude,
        /// followed by ag_475.
        /// </summary>
        private Table Table09Zonaralsalix()
        {
            var col = 0;
            string[] cells = null;
            string[] units = null;

            // Four location cells plus one ag_475 cell. The numeric arguments of the AddMainColumn
            // calls add up to the same count (1 + 1 + 2 + 1 = 5), and five AddColumn calls follow
            // them.
            var novoTable = InitArray(ref units, ref cells, 4 + 1);
            // An exception while building the headers is shown in a message box and then
            // swallowed. Row filling still runs from whatever position col had reached.
            try
            {
                AddMainColumn(ref novoTable, ref cells, ref col, Language.GetFromDictionary("frmTab", "ReportTab31"), 1, Alignment.Default, VerticalAlignment.Default);
                AddMainColumn(ref novoTable, ref cells, ref col, Language.GetFromDictionary("frmTab", "ReportTab32"), 1, Alignment.Default, VerticalAlignment.Default);
                AddMainColumn(ref novoTable, ref cells, ref col, Language.GetFromDictionary("frmTab", "ReportTab33"), 2, Alignment.Default, VerticalAlignment.Default);

                AddMainColumn(ref novoTable, ref cells, ref col, Language.GetFromDictionary("frmTab", "ReportTab34"), 1, Alignment.Default, VerticalAlignment.Default);
                AddColumn(ref novoTable, ref cells, ref col, "", ref units, null, null, null, Alignment.Default, VerticalAlignment.Default);
                AddColumn(ref novoTable, ref cells, ref col, "", ref units, null, null, null, Alignment.Default, VerticalAlignment.Default);

                AddColumn(ref novoTable, ref cells, ref col, Language.GetFromDictionary("frmTab", "ReportTab35"), ref units, null, null, null, Alignment.Default, VerticalAlignment.Default);

                AddColumn(ref novoTable, ref cells, ref col, Language.GetFromDictionary("frmTab", "ReportTab36"), ref units, null, null, null, Alignment.Default, VerticalAlignment.Default);
                AddColumn(ref novoTable, ref cells, ref col, "", ref units, null, null, null, Alignment.Default, VerticalAlignment.Default);
            }
            catch (Exception ex)
            {
                System.Windows.Forms.MessageBox.Show(ex.Message);
            }

            // Every case writes four cells, so ag_475 always follows as the fifth. Address, Town
            // and OldTown share one branch and show region, town and both coordinates.
            switch (_model.LocationData.Type)
            {
                case LocationData.LocationType.Address:
                case LocationData.LocationType.Town:
                case LocationData.LocationType.OldTown:
                {
                    SetRow(ref novoTable, ref cells, ref col, _model.LocationData.RegionName, 1, 1, Alignment.Default, VerticalAlignment.Default);
                    SetRow(ref novoTable, ref cells, ref col, _model.LocationData.Town, 1, 1, Alignment.Default, VerticalAlignment.Default);
                    SetRow(ref novoTable, ref cells, ref col, UtilBase.FormatLatitude(_model.LocationData.Coordinates.latitude, true), 1, 1, Alignment.Default, VerticalAlignment.Default);
                    SetRow(ref novoTable, ref cells, ref col, UtilBase.FormatLongitude(_model.LocationData.Coordinates.longitude, true), 1, 1, Alignment.Default, VerticalAlignment.Default);
                    break;
                }
                // A location given only by coordinates has no region or town, so "-" fills those
                // two cells to keep the latitude and longitude in place.
                case LocationData.LocationType.Coordinates:
                {
                    SetRow(ref novoTable, ref cells, ref col, "-", 1, 1, Alignment.Default, VerticalAlignment.Default);
                    SetRow(ref novoTable, ref cells, ref col, "-", 1, 1, Alignment.Default, VerticalAlignment.Default);
                    SetRow(ref novoTable, ref cells, ref col, UtilBase.FormatLatitude(_model.LocationData.Coordinates.latitude, true), 1, 1, Alignment.Default, VerticalAlignment.Default);
                    SetRow(ref novoTable, ref cells, ref col, UtilBase.FormatLongitude(_model.LocationData.Coordinates.longitude, true), 1, 1, Alignment.Default, VerticalAlignment.Default);
                    break;
                }
                // For minor islands, a dictionary label stands in the region cell and the island
                // name comes from LocationData.MinorIslands by MinorIslandIndex. The index must
                // select an existing entry, or the lookup throws. Both coordinate cells show "-".
                case LocationData.LocationType.MinorIslands:
                {
                    SetRow(ref novoTable, ref cells, ref col, Language.GetFromDictionary("frmTab", "ReportTab37"), 1, 1, Alignment.Default, VerticalAlignment.Default);
                    SetRow(ref novoTable, ref cells, ref col, LocationData.MinorIslands[_model.LocationData.MinorIslandIndex], 1, 1, Alignment.Default, VerticalAlignment.Default);
                    SetRow(ref novoTable, ref cells, ref col, "-", 1, 1, Alignment.Default, VerticalAlignment.Default);
                    SetRow(ref novoTable, ref cells, ref col, "-", 1, 1, Alignment.Default, VerticalAlignment.Default);
                    break;
                }
            }

            // ag_475 is read separately from each regulation type. The is tests mean another type
            // causes no cast exception, but it also writes no fifth cell.
            var r = reg;
            if (r is RegulationITA08)
                SetRow(ref novoTable, ref cells, ref col, ((RegulationITA08)r).ag_475, 1, 1, 2, "", Alignment.Default, VerticalAlignment.Default);
            else if (r is RegulationITA18)
                SetRow(ref novoTable, ref cells, ref col, ((RegulationITA18)r).ag_475, 1, 1, 2, "", Alignment.Default, VerticalAlignment.Default);

            if (novoTable != null)
                novoTable.text = Language.GetFromDictionary("frmTab", "ReportTab38");

            return novoTable;
        }

        /// <summary>
        /// Produces the structure table for ITA08 or ITA18: the construction string, the use-class
        /// string, Vn, Cu and Vr. It uses five headers, each with one sub-column, for a column
        /// count of 5.
        /// </summary>
        private Table Table10Tipologiastruttura()
        {
            var col = 0;
            string[] cells = null;
            string[] units = null;

            var novoTable = InitArray(ref units, ref cells, 4 + 1);

            AddMainColumn(ref novoTable, ref cells, ref col, Language.GetFromDictionary("frmTab", "ReportTab39"), 1, Alignment.Default, VerticalAlignment.Default);
            AddMainColumn(ref novoTable, ref cells, ref col, Language.GetFromDictionary("frmTab", "ReportTab40"), 1, Alignment.Default, VerticalAlignment.Default);
            AddMainColumn(ref novoTable, ref cells, ref col, Language.GetFromDictionary("frmTab", "ReportTab41"), 1, Alignment.Default, VerticalAlignment.Default);
            AddMainColumn(ref novoTable, ref cells, ref col, Language.GetFromDictionary("frmTab", "ReportTab42"), 1, Alignment.Default, VerticalAlignment.Default);
            AddMainColumn(ref novoTable, ref cells, ref col, Language.GetFromDictionary("frmTab", "ReportTab43"), 1, Alignment.Default, VerticalAlignment.Default);

            AddColumn(ref novoTable, ref cells, ref col, "", ref units, null, null, null, Alignment.Default, VerticalAlignment.Default);
            AddColumn(ref novoTable, ref cells, ref col, "", ref units, null, null, null, Alignment.Default, VerticalAlignment.Default);

            // The third and fifth sub-columns pass dictionary text as their last argument; the
            // others pass null. Given the running col position, these line up with Vn and Vr in
            // the row below.
            AddColumn(ref novoTable, ref cells, ref col, "", ref units, null, null, Language.GetFromDictionary("frmTab", "ReportTab44"), Alignment.Default, VerticalAlignment.Default);
            AddColumn(ref novoTable, ref cells, ref col, "", ref units, null, null, null, Alignment.Default, VerticalAlignment.Default);
            AddColumn(ref novoTable, ref cells, ref col, "", ref units, null, null, Language.GetFromDictionary("frmTab", "ReportTab45"), Alignment.Default, VerticalAlignment.Default);

            var r = reg;
            // The ITA08 and ITA18 branches differ only in the cast, so a change to one must be
            // mirrored in the other. For any other regulation type, only the headers are produced.
            if (r is RegulationITA08)
            {
                var r8 = (RegulationITA08)r;
                SetRow(ref novoTable, ref cells, ref col, r8.GetConstructionString(), 1, 1, Alignment.Default, VerticalAlignment.Default);
                SetRow(ref novoTable, ref cells, ref col, r8.GetUseClassString(), 1, 1, Alignment.Default, VerticalAlignment.Default);
                // Vn uses the short SetRow overload, while Cu and Vr use the overload with the 2
                // and "" arguments.
                SetRow(ref novoTable, ref cells, ref col, r8.Vn, 1, 1, Alignment.Default, VerticalAlignment.Default);
                SetRow(ref novoTable, ref cells, ref col, r8.Cu, 1, 1, 2, "", Alignment.Default, VerticalAlignment.Default);
                SetRow(ref novoTable, ref cells, ref col, r8.Vr, 1, 1, 2, "", Alignment.Default, VerticalAlignment.Default);
            }
            else if (r is RegulationITA18)
            {
                var r8 = (RegulationITA18)r;
                SetRow(ref novoTable, ref cells, ref col, r8.GetConstructionString(), 1, 1, Alignment.Default, VerticalAlignment.Default);
                SetRow(ref novoTable, ref cells, ref col, r8.GetUseClassString(), 1, 1, Alignment.Default, VerticalAlignment.Default);
                SetRow(ref novoTable, ref cells, ref col, r8.Vn, 1, 1, Alignment.Default, VerticalAlignment.Default);
                SetRow(ref novoTable, ref cells, ref col, r8.Cu, 1, 1, 2, "", Alignment.Default, VerticalAlignment.Default);
                SetRow(ref novoTable, ref cells, ref col, r8.Vr, 1, 1, 2, "", Alignment.Default, VerticalAlignment.Default);
            }

            if (novoTable != null)
                novoTable.text = Language.GetFromDictionary("frmTab", "ReportTab46");

            return novoTable;
        }

        /// <summary>
        /// Produces the soil and topography table for ITA08 or ITA18: the soil string, the
        /// topographic string, H, H_opera and St. Its two headers carry the numeric arguments 1 and
        /// 4, adding up to the five sub-columns added below.
        /// </summary>
        private Table Table11Caratterizzazionesuolo()
        {
            var col = 0;
            string[] cells = null;
            string[] units = null;

            var novoTable = InitArray(ref units, ref cells, 4 + 1);

            AddMainColumn(ref novoTable, ref cells, ref col, Language.GetFromDictionary("frmTab", "ReportTab47"), 1, Alignment.Default, VerticalAlignment.Default);
            AddMainColumn(ref novoTable, ref cells, ref col, Language.GetFromDictionary("frmTab", "ReportTab48"), 4, Alignment.Default, VerticalAlignment.Default);

            AddColumn(ref novoTable, ref cells, ref col, "", ref units, null, null, null, Alignment.Default, VerticalAlignment.Default);
            AddColumn(ref novoTable, ref cells, ref col, Language.GetFromDictionary("frmTab", "ReportTab49"), ref units, null, null, null, Alignment.Default, VerticalAlignment.Default);
            // Both height sub-columns carry the dfLen figure and UnitsNm. Each header is "H"
            // followed by the Sub(...) result of its dictionary text.
            AddColumn(ref novoTable, ref cells, ref col, "H" + Sub(Language.GetFromDictionary("frmTab", "ReportTab50")), ref units, DimensionalFiguresLibrary.dfLen, UnitsNm, null, Alignment.Default, VerticalAlignment.Default);
            AddColumn(ref novoTable, ref cells, ref col, "H" + Sub(Language.GetFromDictionary("frmTab", "ReportTab51")), ref units, DimensionalFiguresLibrary.dfLen, UnitsNm, null, Alignment.Default, VerticalAlignment.Default);
            AddColumn(ref novoTable, ref cells, ref col, Language.GetFromDictionary("frmTab", "ReportTab52"), ref units, null, null, null, Alignment.Default, VerticalAlignment.Default);

            var r = reg;
            if (r is RegulationITA08)
            {
                var r8 = (RegulationITA08)r;
                SetRow(ref novoTable, ref cells, ref col, r8.GetSoilString(), 1, 1, Alignment.Default, VerticalAlignment.Default);
                SetRow(ref novoTable, ref cells, ref col, r8.GetTopographicString(), 1, 1, Alignment.Default, VerticalAlignment.Default);
                // Condition T1 writes "-" for both heights, and any other condition writes H and
                // H_opera. Both paths write two cells, so St always lands in the fifth cell.
                if (r8.TopographicCondition == RegulationITA08.TopographicConditionType.T1)
                {
                    SetRow(ref novoTable, ref cells, ref col, "-", 1, 1, Alignment.Default, VerticalAlignment.Default);
                    SetRow(ref novoTable, ref cells, ref col, "-", 1, 1, Alignment.Default, VerticalAlignment.Default);
                }
                else
                {
                    SetRow(ref novoTable, ref cells, ref col, r8.H, 1, 1, 2, "", Alignment.Default, VerticalAlignment.Default);
                    SetRow(ref novoTable, ref cells, ref col, r8.H_opera, 1, 1, 2, "", Alignment.Default, VerticalAlignment.Default);
                }

                SetRow(ref novoTable, ref cells, ref col, r8.St, 1, 1, 2, "", Alignment.Default, VerticalAlignment.Default);
            }
            else if (r is RegulationITA18)
            {
                var r8 = (RegulationITA18)r;
                SetRow(ref novoTable, ref cells, ref col, r8.GetSoilString(), 1, 1, Alignment.Default, VerticalAlignment.Default);
                SetRow(ref novoTable, ref cells, ref col, r8.GetTopographicString(), 1, 1, Alignment.Default, VerticalAlignment.Default);
                // This mirrors the ITA08 branch above using the RegulationITA18 enum; a change in
                // either branch must be made in both.
                if (r8.TopographicCondition == RegulationITA18.TopographicConditionType.T1)
                {
                    SetRow(ref novoTable, ref cells, ref col, "-", 1, 1, Alignment.Default, VerticalAlignment.Default);
                    SetRow(ref novoTable, ref cells, ref col, "-", 1, 1, Alignment.Default, VerticalAlignment.Default);
                }
                else
                {
                    SetRow(ref novoTable, ref cells, ref col, r8.H, 1, 1, 2, "", Alignment.Default, VerticalAlignment.Default);
                    SetRow(ref novoTable, ref cells, ref col, r8.H_opera, 1, 1, 2, "", Alignment.Default, VerticalAlignment.Default);
                }

                SetRow(ref novoTable, ref cells, ref col, r8.St, 1, 1, 2, "", Alignment.Default, VerticalAlignment.Default);
            }

            if (novoTable != null)
                novoTable.text = Language.GetFromDictionary("frmTab", "ReportTab53");

            return novoTable;
        }

        /// <summary>
        /// Produces the same csi and eta table as Table08, but for ITA08 or ITA18 through type
        /// tests instead of a direct cast. Any other regulation type leaves only the headers.
        /// </summary>
        private Table Table12Smorzamento()
        {
            var col = 0;
            string[] cells = null;
            string[] units = null;

            var novoTable = InitArray(ref units, ref cells, 2);

            AddMainColumn(ref novoTable, ref cells, ref col, "ξ", 1, Alignment.Default, VerticalAlignment.Default);
            AddMainColumn(ref novoTable, ref cells, ref col, "η", 1, Alignment.Default, VerticalAlignment.Default);

            AddColumn(ref novoTable, ref cells, ref col, "", ref units, DimensionalFiguresLibrary.dfPercent, UnitsNm, null, Alignment.Default, VerticalAlignment.Default);
            AddColumn(ref novoTable, ref cells, ref col, "", ref units, null, null, null, Alignment.Default, VerticalAlignment.Default);

            var r = reg;
            if (r is RegulationITA08)
            {
                var r8 = (RegulationITA08)r;
                // As in Table08, csi is divided by 100f, so csi = 5 is written as 0.05 into the
                // dfPercent column.
                SetRow(ref novoTable, ref cells, ref col, r8.csi / 100f, 1, 1, 2, "", Alignment.Default, VerticalAlignment.Default);
                SetRow(ref novoTable, ref cells, ref col, r8.eta, 1, 1, 2, "", Alignment.Default, VerticalAlignment.Default);
            }
            else if (r is RegulationITA18)
            {
                var r8 = (RegulationITA18)r;
                SetRow(ref novoTable, ref cells, ref col, r8.csi / 100f, 1, 1, 2, "", Alignment.Default, VerticalAlignment.Default);
                SetRow(ref novoTable, ref cells, ref col, r8.eta, 1, 1, 2, "", Alignment.Default, VerticalAlignment.Default);
            }

            if (novoTable != null)
                novoTable.text = Language.GetFromDictionary("frmTab", "ReportTab54");

            return novoTable;
        }

        #endregion
    }
}
