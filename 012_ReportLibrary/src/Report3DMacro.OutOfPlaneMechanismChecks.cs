/*
 * Builds the report tables for the out-of-plane mechanism checks of walls, one for the SLD check
 * and one for the SLV check, and hands them out lazily through an iterator. Each table is sized by
 * InitArray and gets a header row of symbols joined to consecutive localized messages read through
 * the shared ww counter, then a unit row of dimension kinds. For every wall with a valid checker
 * it writes the wall name and then, per checker, a row for the left and a row for the right
 * mechanism list when each has entries, taken from the entry at the list's minimum-R index.
 * Header, unit and data rows and the legend lines must all follow the same column order, because
 * cells are placed by the shared col counter.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.Linq;
using System.Runtime.CompilerServices;

using _l = BaseLyr;

using ReportBase;
using _3DMCore;
using BaseLyr;
using ModelManagement;
using System.Runtime.InteropServices.ComTypes;

namespace ReportLibrary
{
    /// <summary>
    /// Report3DMacro class
    /// </summary>
    internal partial class Report3DMacro: ReportBase.ReportBase
    {
		/// <summary>
		/// Iterator: no table is built until the caller enumerates, and the SLV table is only built
		/// when a second item is requested. It yields at most two tables, SLD first and then SLV,
		/// each only when its option is in tableselected and KinematicsCount is above zero, and it
		/// yields nothing when neither holds.
		/// </summary>
		public IEnumerable<Table> AePreparaTabelle()
		{
			// Assigned by InitArray for each table, so the same variable carries the SLD table and
			// later the SLV table.
			Table ts;
			// The counter col is shared through AddMainColumn, AddColumn and SetRow by reference.
			// Every cell call moves it on, so headers and values must be written in exactly the
			// same order.
			int col = 0;
			// cells and units both start null and are handed by ref to InitArray, together with
			// the column count, before any column call uses them.
			string[] cells = null;
			string[] units = null;
			// hFound, hCritical and hg are handed by ref to GetHinges for each row, and gr and gbo
			// to GetT1Interval; all five are zeroed before each table's wall loop.
			float hFound, hCritical, hg, gr, gbo;
			// SLD table: 16 columns, so the InitArray count, the header calls, the unit calls, the
			// cells of each data row and the legend lines all come to 16.
			if (tableselected.Contains(ReportTableEnum.SLDChecks))
			{
				if (KinematicsCount > 0)
				{
					// The 16 must equal the cells written per data row: id, side, three heights,
					// alpha, distance, two masses, capacity, d*, first demand value, hg, period,
					// second demand value and R.
					ts = InitArray(ref units, ref cells, 16);
					// ww is a class member, not a local. SetProgressiveMessagges takes it by ref
					// so that each header call can move it on to the next message, which makes
					// every header's text depend on the calls made before it, starting from 1511.
					ww = 1511; //'controlli delle cinematismi - n. inizio dei messaggi
					AddMainColumn(ref ts, ref cells, ref col, SetProgressiveMessagges(ref ww), 1, Alignment.Left); // "Identificativo della cinematica";
					AddMainColumn(ref ts, ref cells, ref col, SetProgressiveMessagges(ref ww), 1, Alignment.Left); // "Vincoli attivi al sisma SLD"
					AddMainColumn(ref ts, ref cells, ref col, "h" + SetProgressiveMessagges(ref ww), 1, Alignment.Left); // "Quota superiore dell'elemento da monte della cerniera";
					AddMainColumn(ref ts, ref cells, ref col, "h" + SetProgressiveMessagges(ref ww), 1, Alignment.Left); // "Quota inferiore dell'elemento da monte della cerniera";
					AddMainColumn(ref ts, ref cells, ref col, "h" + SetProgressiveMessagges(ref ww), 1, Alignment.Left); // "Quota dell'elemento da valle della cerniera";
					// Fixed symbols such as this one read no message and leave ww untouched;
					// giving one of them a message would shift the text of every later header.
					AddMainColumn(ref ts, ref cells, ref col, "\u03B1", 1, Alignment.Left); // "Angolo della cerniera";
					AddMainColumn(ref ts, ref cells, ref col, "d" + SetProgressiveMessagges(ref ww), 1, Alignment.Left); // "Centro di massa: minima distanza dalla cerniera e dal piano di campagna";
					AddMainColumn(ref ts, ref cells, ref col, "M", 1, Alignment.Left);  // "Centro di massa: massa del corpo del cinematismo";
					AddMainColumn(ref ts, ref cells, ref col, "M*", 1, Alignment.Left);  // "Centro di massa: massa partecipante";
					AddMainColumn(ref ts, ref cells, ref col, "a" + SetProgressiveMessagges(ref ww), 1, Alignment.Left); // "Accelerazione che innesca il cinematismo";
					AddMainColumn(ref ts, ref cells, ref col, "d*", 1, Alignment.Left); // "Semiasse della curva interpolante gli ostacoli"
					AddMainColumn(ref ts, ref cells, ref col, "S" + SetProgressiveMessagges(ref ww) + "(T=0)", 1, Alignment.Left); // "Capacità spostamento per T=0 secondi";
					AddMainColumn(ref ts, ref cells, ref col, "h" + SetProgressiveMessagges(ref ww), 1, Alignment.Left); // "Distanza tra il punto di applicazione della risultante dell'accelerazione ed il centro di rotazione della cerniera (o altezza equivalente";
					AddMainColumn(ref ts, ref cells, ref col, "T" + SetProgressiveMessagges(ref ww), 1, Alignment.Left);// "Periodo proprio del cinematismo";
					AddMainColumn(ref ts, ref cells, ref col, "S" + SetProgressiveMessagges(ref ww), 1, Alignment.Left); // "Spostamento al tempo t ";
					AddMainColumn(ref ts, ref cells, ref col, "R", 1, Alignment.Left); //  "Risultato del Controllo = S/a risulta < 1.0";
					// Unit row: one AddColumn per header, in the same order. Columns with a null
					// dimension kind carry no unit, and the others pair a dimension kind with the
					// UnitsNcm unit set.
					AddColumn(ref ts, ref cells, ref col, "", ref units, null, null, null, Alignment.Left);
					AddColumn(ref ts, ref cells, ref col, "", ref units, null, null, null, Alignment.Left);
					AddColumn(ref ts, ref cells, ref col, "", ref units, _l.DimensionalFiguresLibrary.dfLen, UnitsNcm, null, Alignment.Left);
					AddColumn(ref ts, ref cells, ref col, "", ref units, _l.DimensionalFiguresLibrary.dfLen, UnitsNcm, null, Alignment.Left);
					AddColumn(ref ts, ref cells, ref col, "", ref units, _l.DimensionalFiguresLibrary.dfLen, UnitsNcm, null, Alignment.Left);
					// The alpha column has no dimension kind, so no unit is shown for it.
					AddColumn(ref ts, ref cells, ref col, "", ref units, null, null, null, Alignment.Left);
					AddColumn(ref ts, ref cells, ref col, "", ref units, _l.DimensionalFiguresLibrary.dfLen, UnitsNcm, null, Alignment.Left);
					AddColumn(ref ts, ref cells, ref col, "", ref units, _l.DimensionalFiguresLibrary.dfMass, UnitsNcm, null, Alignment.Left);
					AddColumn(ref ts, ref cells, ref col, "", ref units, _l.DimensionalFiguresLibrary.dfMass, UnitsNcm, null, Alignment.Left);
					AddColumn(ref ts, ref cells, ref col, "", ref units, _l.DimensionalFiguresLibrary.dfAcceleration, UnitsNcm, null, Alignment.Left);
					AddColumn(ref ts, ref cells, ref col, "", ref units, _l.DimensionalFiguresLibrary.dfLen, UnitsNcm, null, Alignment.Left);
					AddColumn(ref ts, ref cells, ref col, "", ref units, _l.DimensionalFiguresLibrary.dfAcceleration, UnitsNcm, null, Alignment.Left);
					AddColumn(ref ts, ref cells, ref col, "", ref units, _l.DimensionalFiguresLibrary.dfLen, UnitsNcm, null, Alignment.Left);
					AddColumn(ref ts, ref cells, ref col, "", ref units, _l.DimensionalFiguresLibrary.dfTime, UnitsNcm, null, Alignment.Left);
					AddColumn(ref ts, ref cells, ref col, "", ref units, _l.DimensionalFiguresLibrary.dfAcceleration, UnitsNcm, null, Alignment.Left);
					// The last column, R, is tagged as a percentage.
					AddColumn(ref ts, ref cells, ref col, "", ref units, _l.DimensionalFiguresLibrary.dfPercent, UnitsNcm, null, Alignment.Left);

					// Reset once per table, not per row. When GetHinges reports fewer than two
					// hinges, hCritical and hg are replaced by dashes, so values left over from an
					// earlier row are never printed.
					hFound = 0.0F;
					hCritical = 0.0F;
					hg = 0.0F;
					gr = 0.0F;
					gbo = 0.0F;
					// Only walls are scanned. A wall qualifies when its checker list is non-null,
					// non-empty and holds a valid entry; it then gets a name row followed by its
					// checkers' rows.
					foreach (Surface item in _model.Elements.Walls)
					{
						if (item.KinematicsCheckers != null && item.KinematicsCheckers.Count > 0 && item.KinematicsCheckers.ContainsValid() &&
							item.KinematicsCheckers.ContainsValid())
						{
							// Puts the wall's name into the table ahead of its checker rows, so
							// each group of rows is headed by its wall.
							WriteFill(ref ts, item.ElementName());
							// A checker can add up to two rows, the left list and then the right
							// list. A checker whose lists are both null or empty adds nothing
							// under the wall name.
							foreach (KinematicsChecker checker in item.KinematicsCheckers)
							{
								// The guard also keeps the MinRSLD lookup off an empty list.
								if (checker.KinematicsLeft != null &&
									checker.KinematicsLeft.Count > 0)
								{
									// The row describes the single entry at index MinRSLD. The
									// same index is passed to GetHinges, which takes the three
									// heights by ref and returns a hinge count that decides
									// whether the second and third heights are printed.
									int NoKin = checker.KinematicsLeft[checker.KinematicsLeft.MinRSLD].Kinematics.
										GetHinges(checker.KinematicsLeft.MinRSLD, ref hFound, ref hCritical, ref hg);
									// Column 1 is the user ID of the checker's strip; column 2 is
									// the side label, read from a fixed message number.
									SetRow(ref ts, ref cells, ref col, checker.Trace.Strip.UserID, 1, 1);
									SetRow(ref ts, ref cells, ref col, SetProgressiveMessagges(1524), 1, 1); //"a monte"
									SetRow(ref ts, ref cells, ref col, hFound, 1, 1, 2);
									// With two or more hinges, hCritical and hg are written. With
									// one or zero, two dashes keep the row at full width, so the
									// later values stay under their own headers.
									if (NoKin > 1)
									{
										SetRow(ref ts, ref cells, ref col, hCritical, 1, 1, 2);
										SetRow(ref ts, ref cells, ref col, hg, 1, 1, 2);
									}
									else
									{
										SetRow(ref ts, ref cells, ref col, "-", 1, 1);
										SetRow(ref ts, ref cells, ref col, "-", 1, 1);
									}
									// Alpha and the following properties come from the same
									// MinRSLD entry, while the three heights above came from
									// GetHinges.
									SetRow(ref ts, ref cells, ref col, checker.KinematicsLeft[checker.KinematicsLeft.MinRSLD].Alpha, 1, 1, 2);
									SetRow(ref ts, ref cells, ref col, checker.KinematicsLeft[checker.KinematicsLeft.MinRSLD].Displacement, 1, 1, 2);
									SetRow(ref ts, ref cells, ref col, checker.KinematicsLeft[checker.KinematicsLeft.MinRSLD].Mass, 1, 1, 2);
									SetRow(ref ts, ref cells, ref col, checker.KinematicsLeft[checker.KinematicsLeft.MinRSLD].EffectiveMass, 1, 1, 2);
									SetRow(ref ts, ref cells, ref col, checker.KinematicsLeft[checker.KinematicsLeft.MinRSLD].aCapacitySLD, 1, 1, 2);
									SetRow(ref ts, ref cells, ref col, checker.KinematicsLeft[checker.KinematicsLeft.MinRSLD].d0Star, 1, 1, 2);
									// Called again for every row although it takes no per-row
									// input; gr and gbo are printed in the period column further
									// on.
									_model.GetT1Interval(ref gr, ref gbo);
									// Index 0 of the demand array goes under the (T=0) header;
									// index 1 goes after the period.
									SetRow(ref ts, ref cells, ref col, checker.KinematicsLeft[checker.KinematicsLeft.MinRSLD].aDemandSLD[0], 1, 1, 2);
									// This hg is the entry's own property, not the local hg from
									// GetHinges that is printed in column 5.
									SetRow(ref ts, ref cells, ref col, checker.KinematicsLeft[checker.KinematicsLeft.MinRSLD].hg, 1, 1, 2);
									// Exact float equality. When both ends match, one period is
									// shown; for example, gr = gbo = 0.35 gives a single value,
									// while 0.35 and 0.5 give both values, each formatted by
									// UtilBase.Format with 4, 0 and false.
									if (gr == gbo)
									{
										SetRow(ref ts, ref cells, ref col, _l.UtilBase.Format(gr, 4, 0, false), 1, 1);
									}
									else
									{
										// The separator between the two periods is itself a
										// localized message, so the cell reads gr, then the
										// separator, then gbo.
										SetRow(ref ts, ref cells, ref col, _l.UtilBase.Format(gr, 4, 0, false) + SetProgressiveMessagges(1525) + _l.UtilBase.Format(gbo, 4, 0, false), 1, 1); //"-"
									}
									SetRow(ref ts, ref cells, ref col, checker.KinematicsLeft[checker.KinematicsLeft.MinRSLD].aDemandSLD[1], 1, 1, 2);
									// Last column: the entry's RSLD, tagged as a percentage in the
									// unit row.
									SetRow(ref ts, ref cells, ref col, checker.KinematicsLeft[checker.KinematicsLeft.MinRSLD].RSLD, 1, 1, 2);

								}
								// The right list mirrors the left block row for row, using its own
								// MinRSLD index and a different side label message. A column
								// change must be made in both blocks and in the SLV table.
								if (checker.KinematicsRight != null &&
										checker.KinematicsRight.Count > 0)
								{
									int NoKin = checker.KinematicsRight[checker.KinematicsRight.MinRSLD].Kinematics.
										GetHinges(checker.KinematicsRight.MinRSLD, ref hFound, ref hCritical, ref hg);
									SetRow(ref ts, ref cells, ref col, checker.Trace.Strip.UserID, 1, 1);
									// Side label for the right list, from another fixed message.
									SetRow(ref ts, ref cells, ref col, SetProgressiveMessagges(1526), 1, 1); //"a valle"
									SetRow(ref ts, ref cells, ref col, hFound, 1, 1, 2);
									if (NoKin > 1)
									{
										SetRow(ref ts, ref cells, ref col, hCritical, 1, 1, 2);
										SetRow(ref ts, ref cells, ref col, hg, 1, 1, 2);
									}
									else
									{
										SetRow(ref ts, ref cells, ref col, "-", 1, 1);
										SetRow(ref ts, ref cells, ref col, "-", 1, 1);
									}
									SetRow(ref ts, ref cells, ref col, checker.KinematicsRight[checker.KinematicsRight.MinRSLD].Alpha, 1, 1, 2);
									SetRow(ref ts, ref cells, ref col, checker.KinematicsRight[checker.KinematicsRight.MinRSLD].Displacement, 1, 1, 2);
									SetRow(ref ts, ref cells, ref col, checker.KinematicsRight[checker.KinematicsRight.MinRSLD].Mass, 1, 1, 2);
									SetRow(ref ts, ref cells, ref col, checker.KinematicsRight[checker.KinematicsRight.MinRSLD].EffectiveMass, 1, 1, 2);
									SetRow(ref ts, ref cells, ref col, checker.KinematicsRight[checker.KinematicsRight.MinRSLD].aCapacitySLD, 1, 1, 2);
									SetRow(ref ts, ref cells, ref col, checker.KinematicsRight[checker.KinematicsRight.MinRSLD].d0Star, 1, 1, 2);
									_model.GetT1Interval(ref gr, ref gbo);
									SetRow(ref ts, ref cells, ref col, checker.KinematicsRight[checker.KinematicsRight.MinRSLD].aDemandSLD[0], 1, 1, 2);
									SetRow(ref ts, ref cells, ref col, checker.KinematicsRight[checker.KinematicsRight.MinRSLD].hg, 1, 1, 2);
									if (gr == gbo)
									{
										SetRow(ref ts, ref cells, ref col, _l.UtilBase.Format(gr, 4, 0, false), 1, 1);
									}
									else
									{
										// Same range layout as the left block, with its own
										// separator message.
										SetRow(ref ts, ref cells, ref col, _l.UtilBase.Format(gr, 4, 0, false) + SetProgressiveMessagges(1527) + _l.UtilBase.Format(gbo, 4, 0, false), 1, 1); //"-"
									}
									SetRow(ref ts, ref cells, ref col, checker.KinematicsRight[checker.KinematicsRight.MinRSLD].aDemandSLD[1], 1, 1, 2);
									SetRow(ref ts, ref cells, ref col, checker.KinematicsRight[checker.KinematicsRight.MinRSLD].RSLD, 1, 1, 2);
								}
							}
						}
					}
					// Title and legend are set only when a table exists. There is one legend line
					// per column, 16 here: fifteen read from a second message run through ww
					// starting at 1471, and the last read from a fixed message.
					if (ts != null)
					{
						ts.text = SetProgressiveMessagges(1510); // "Controllo dei cinematismi";
						ww = 1471; //"Identificativo della cinematica:";
						SetLegend(ref ts, rient(2) + SetProgressiveMessagges(ref ww), null);
						SetLegend(ref ts, rient(2) + SetProgressiveMessagges(ref ww), null);
						// Lines with a symbol prefix read two consecutive messages and the others
						// read one, so each line's text depends on how many messages the lines
						// before it consumed.
						SetLegend(ref ts, rient(2) + "h" + SetProgressiveMessagges(ref ww) + SetProgressiveMessagges(ref ww), null);
						SetLegend(ref ts, rient(2) + "h" + SetProgressiveMessagges(ref ww) + SetProgressiveMessagges(ref ww), null);
						SetLegend(ref ts, rient(2) + "h" + SetProgressiveMessagges(ref ww) + SetProgressiveMessagges(ref ww), null);
						SetLegend(ref ts, rient(2) + "\u03B1" + SetProgressiveMessagges(ref ww), null);
						SetLegend(ref ts, rient(2) + "d" + SetProgressiveMessagges(ref ww) + SetProgressiveMessagges(ref ww), null);
						SetLegend(ref ts, rient(2) + SetProgressiveMessagges(ref ww), null);
						SetLegend(ref ts, rient(2) + SetProgressiveMessagges(ref ww), null);
						SetLegend(ref ts, rient(2) + "a" + SetProgressiveMessagges(ref ww) + SetProgressiveMessagges(ref ww), null);
						SetLegend(ref ts, rient(2) + SetProgressiveMessagges(ref ww), null);
						SetLegend(ref ts, rient(2) + "S" + SetProgressiveMessagges(ref ww) + SetProgressiveMessagges(ref ww), null);
						SetLegend(ref ts, rient(2) + "h" + SetProgressiveMessagges(ref ww) + SetProgressiveMessagges(ref ww), null);
						SetLegend(ref ts, rient(2) + "T" + SetProgressiveMessagges(ref ww) + SetProgressiveMessagges(ref ww), null);
						SetLegend(ref ts, rient(2) + "S" + SetProgressiveMessagges(ref ww) + SetProgressiveMessagges(ref ww), null);
						// Closing legend line, for the R column, read from a fixed message outside
						// the ww run.
						SetLegend(ref ts, rient(2) + SetProgressiveMessagges(1509), null);
					}

					// Yielded only after all rows, the title and the legend are in place, so the
					// caller receives a finished SLD table before any SLV work starts.
					yield return ts;
				}
			}
			// SLV table: the same layout as the SLD one plus a q column before the second demand
			// value, so 17 columns. Capacities and demands come from the SLU fields, and the entry
			// is picked by MinRSLV.
			if (tableselected.Contains(ReportTableEnum.SLVChecks))
			{
				if (KinematicsCount > 0)
				{
					// The 17 matches the header calls, the unit calls, the cells per data row and
					// the legend lines of this table.
					ts = InitArray(ref units, ref cells, 17);
					// The header message run starts at 1571. The extra q header is a fixed symbol,
					// so it reads no message.
					ww = 1571; //'controlli delle cinematismi - n. inizio dei messaggi
					AddMainColumn(ref ts, ref cells, ref col, SetProgressiveMessagges(ref ww), 1, Alignment.Left); // "Identificativo della cinematica";
					AddMainColumn(ref ts, ref cells, ref col, SetProgressiveMessagges(ref ww), 1, Alignment.Left);
					AddMainColumn(ref ts, ref cells, ref col, "h" + SetProgressiveMessagges(ref ww), 1, Alignment.Left); // "Quota superiore dell'elemento da monte della cerniera";
					AddMainColumn(ref ts, ref cells, ref col, "h" + SetProgressiveMessagges(ref ww), 1, Alignment.Left); // "Quota inferiore dell'elemento da monte della cerniera";
					AddMainColumn(ref ts, ref cells, ref col, "h" + SetProgressiveMessagges(ref ww), 1, Alignment.Left); // "Quota dell'elemento da valle della cerniera";
					AddMainColumn(ref ts, ref cells, ref col, "\u03B1", 1, Alignment.Left); // "Angolo della cerniera";
					AddMainColumn(ref ts, ref cells, ref col, "d" + SetProgressiveMessagges(ref ww), 1, Alignment.Left); // "Centro di massa: minima distanza dalla cerniera e dal piano di campagna";
					AddMainColumn(ref ts, ref cells, ref col, "M", 1, Alignment.Left);  // "Centro di massa: massa del corpo del cinematismo";
					AddMainColumn(ref ts, ref cells, ref col, "M*", 1, Alignment.Left);  // "Centro di massa: massa partecipante";
					// This header gets a trailing asterisk, unlike its SLD counterpart.
					AddMainColumn(ref ts, ref cells, ref col, "a" + SetProgressiveMessagges(ref ww) + "*", 1, Alignment.Left); // "Accelerazione che innesca il cinematismo";
					AddMainColumn(ref ts, ref cells, ref col, "d*", 1, Alignment.Left); // "Semiasse della curva interpolante gli ostacoli"
					AddMainColumn(ref ts, ref cells, ref col, "S" + SetProgressiveMessagges(ref ww) + "(T=0)", 1, Alignment.Left); // "Capacità spostamento per T=0 secondi";
					AddMainColumn(ref ts, ref cells, ref col, "h" + SetProgressiveMessagges(ref ww), 1, Alignment.Left); // "Distanza tra il punto di applicazione della risultante dell'accelerazione ed il centro di rotazione della cerniera (o altezza equivalente";
					AddMainColumn(ref ts, ref cells, ref col, "T" + SetProgressiveMessagges(ref ww), 1, Alignment.Left);// "Periodo proprio del cinematismo";
					AddMainColumn(ref ts, ref cells, ref col, "q", 1, Alignment.Left);
					AddMainColumn(ref ts, ref cells, ref col, "S" + SetProgressiveMessagges(ref ww) + "/q", 1, Alignment.Left); // "Spostamento al tempo t ";
					AddMainColumn(ref ts, ref cells, ref col, "R", 1, Alignment.Left); //  "Risultato del Controllo = S/a risulta < 1.0";
					// Shorter AddColumn overload, without the trailing nulls and the alignment
					// passed in the SLD table.
					AddColumn(ref ts, ref cells, ref col, "", ref units);
					AddColumn(ref ts, ref cells, ref col, "", ref units);
					AddColumn(ref ts, ref cells, ref col, "", ref units, _l.DimensionalFiguresLibrary.dfLen, UnitsNcm);
					AddColumn(ref ts, ref cells, ref col, "", ref units, _l.DimensionalFiguresLibrary.dfLen, UnitsNcm);
					AddColumn(ref ts, ref cells, ref col, "", ref units, _l.DimensionalFiguresLibrary.dfLen, UnitsNcm);
					AddColumn(ref ts, ref cells, ref col, "", ref units);
					AddColumn(ref ts, ref cells, ref col, "", ref units, _l.DimensionalFiguresLibrary.dfLen, UnitsNcm);
					AddColumn(ref ts, ref cells, ref col, "", ref units, _l.DimensionalFiguresLibrary.dfMass, UnitsNcm);
					AddColumn(ref ts, ref cells, ref col, "", ref units, _l.DimensionalFiguresLibrary.dfMass, UnitsNcm);
					AddColumn(ref ts, ref cells, ref col, "", ref units, _l.DimensionalFiguresLibrary.dfAcceleration, UnitsNcm);
					AddColumn(ref ts, ref cells, ref col, "", ref units, _l.DimensionalFiguresLibrary.dfLen, UnitsNcm);
					AddColumn(ref ts, ref cells, ref col, "", ref units, _l.DimensionalFiguresLibrary.dfAcceleration, UnitsNcm);
					AddColumn(ref ts, ref cells, ref col, "", ref units, _l.DimensionalFiguresLibrary.dfLen, UnitsNcm);
					AddColumn(ref ts, ref cells, ref col, "", ref units, _l.DimensionalFiguresLibrary.dfTime, UnitsNcm);
					// The q column has no dimension kind, so it shows no unit.
					AddColumn(ref ts, ref cells, ref col, "", ref units, null, null);
					AddColumn(ref ts, ref cells, ref col, "", ref units, _l.DimensionalFiguresLibrary.dfAcceleration, UnitsNcm);
					AddColumn(ref ts, ref cells, ref col, "", ref units, _l.DimensionalFiguresLibrary.dfPercent, UnitsNcm);

					// Reset per table, as for SLD; the dash rule keeps any leftover hCritical and
					// hg values out of single-hinge rows.
					hFound = 0.0F;
					hCritical = 0.0F;
					hg = 0.0F;
					gr = 0.0F;
					gbo = 0.0F;
					foreach (Surface item in _model.Elements.Walls)
					{
						// This filter has no Count check and relies on the null check and
						// ContainsValid alone.
						if (item.KinematicsCheckers != null && item.KinematicsCheckers.ContainsValid())
						{
							WriteFill(ref ts, item.ElementName());
							foreach (KinematicsChecker checker in item.KinematicsCheckers)
							{
								if (checker.KinematicsLeft != null &&
									checker.KinematicsLeft.Count > 0)
								{
									// The entry is picked by MinRSLV, independently of the SLD
									// table's pick for the same checker, and that index also goes
									// to GetHinges.
									int NoKin = checker.KinematicsLeft[checker.KinematicsLeft.MinRSLV].Kinematics.
										GetHinges(checker.KinematicsLeft.MinRSLV, ref hFound, ref hCritical, ref hg);
									SetRow(ref ts, ref cells, ref col, checker.Trace.Strip.UserID, 1, 1);
									SetRow(ref ts, ref cells, ref col, SetProgressiveMessagges(1585), 1, 1); //"a monte"
									SetRow(ref ts, ref cells, ref col, hFound, 1, 1, 2);
									if (NoKin > 1)
									{
										SetRow(ref ts, ref cells, ref col, hCritical, 1, 1, 2);
										SetRow(ref ts, ref cells, ref col, hg, 1, 1, 2);
									}
									else
									{
										SetRow(ref ts, ref cells, ref col, "-", 1, 1);
										SetRow(ref ts, ref cells, ref col, "-", 1, 1);
									}
									SetRow(ref ts, ref cells, ref col, checker.KinematicsLeft[checker.KinematicsLeft.MinRSLV].Alpha, 1, 1, 2);
									SetRow(ref ts, ref cells, ref col, checker.KinematicsLeft[checker.KinematicsLeft.MinRSLV].Displacement, 1, 1, 2);
									SetRow(ref ts, ref cells, ref col, checker.KinematicsLeft[checker.KinematicsLeft.MinRSLV].Mass, 1, 1, 2);
									SetRow(ref ts, ref cells, ref col, checker.KinematicsLeft[checker.KinematicsLeft.MinRSLV].EffectiveMass, 1, 1, 2);
									// This table uses the SLU capacity and demand fields in place
									// of the SLD ones.
									SetRow(ref ts, ref cells, ref col, checker.KinematicsLeft[checker.KinematicsLeft.MinRSLV].aCapacitySLU, 1, 1, 2);
									SetRow(ref ts, ref cells, ref col, checker.KinematicsLeft[checker.KinematicsLeft.MinRSLV].d0Star, 1, 1, 2);
									_model.GetT1Interval(ref gr, ref gbo);
									SetRow(ref ts, ref cells, ref col, checker.KinematicsLeft[checker.KinematicsLeft.MinRSLV].aDemandSLU[0], 1, 1, 2);
									SetRow(ref ts, ref cells, ref col, checker.KinematicsLeft[checker.KinematicsLeft.MinRSLV].hg, 1, 1, 2);
									if (gr == gbo)
									{
										SetRow(ref ts, ref cells, ref col, _l.UtilBase.Format(gr, 4, 0, false), 1, 1);
									}
									else
									{
										SetRow(ref ts, ref cells, ref col, _l.UtilBase.Format(gr, 4, 0, false) + SetProgressiveMessagges(1586) + _l.UtilBase.Format(gbo, 4, 0, false), 1, 1); //"-"
									}
									// q comes from the model, not from the entry, so every row
									// shows the same value between the period and the second
									// demand value.
									SetRow(ref ts, ref cells, ref col, _model.OutOfPlaneQFactor, 1, 1, 2);
									SetRow(ref ts, ref cells, ref col, checker.KinematicsLeft[checker.KinematicsLeft.MinRSLV].aDemandSLU[1], 1, 1, 2);
									// R follows the model's SLV strategy: Linear prints
									// RSLVlinear, and any other value prints RSLVnonlinear. The
									// title below follows the same switch.
									if (_model.OutOfPlaneSLVStrategy == Model.OutOfPlaneSLVStrategyEnum.Linear)
									{
										SetRow(ref ts, ref cells, ref col, checker.KinematicsLeft[checker.KinematicsLeft.MinRSLV].RSLVlinear, 1, 1, 2);
									}
									else
									{
										SetRow(ref ts, ref cells, ref col, checker.KinematicsLeft[checker.KinematicsLeft.MinRSLV].RSLVnonlinear, 1, 1, 2);
									}
								}
								// The right list mirrors the left block, with its own MinRSLV
								// index and side label message.
								if (checker.KinematicsRight != null &&
										checker.KinematicsRight.Count > 0)
								{
									int NoKin = checker.KinematicsRight[checker.KinematicsRight.MinRSLV].Kinematics.
										GetHinges(checker.KinematicsRight.MinRSLV, ref hFound, ref hCritical, ref hg);
									SetRow(ref ts, ref cells, ref col, checker.Trace.Strip.UserID, 1, 1);
									SetRow(ref ts, ref cells, ref col, SetProgressiveMessagges(1587), 1, 1); //"a valle"
									SetRow(ref ts, ref cells, ref col, hFound, 1, 1, 2);
									if (NoKin > 1)
									{
										SetRow(ref ts, ref cells, ref col, hCritical, 1, 1, 2);
										SetRow(ref ts, ref cells, ref col, hg, 1, 1, 2);
									}
									else
									{
										SetRow(ref ts, ref cells, ref col, "-", 1, 1);
										SetRow(ref ts, ref cells, ref col, "-", 1, 1);
									}
									SetRow(ref ts, ref cells, ref col, checker.KinematicsRight[checker.KinematicsRight.MinRSLV].Alpha, 1, 1, 2);
									SetRow(ref ts, ref cells, ref col, checker.KinematicsRight[checker.KinematicsRight.MinRSLV].Displacement, 1, 1, 2);
									SetRow(ref ts, ref cells, ref col, checker.KinematicsRight[checker.KinematicsRight.MinRSLV].Mass, 1, 1, 2);
									SetRow(ref ts, ref cells, ref col, checker.KinematicsRight[checker.KinematicsRight.MinRSLV].EffectiveMass, 1, 1, 2);
									SetRow(ref ts, ref cells, ref col, checker.KinematicsRight[checker.KinematicsRight.MinRSLV].aCapacitySLU, 1, 1, 2);
									SetRow(ref ts, ref cells, ref col, checker.KinematicsRight[checker.KinematicsRight.MinRSLV].d0Star, 1, 1, 2);
									_model.GetT1Interval(ref gr, ref gbo);
									SetRow(ref ts, ref cells, ref col, checker.KinematicsRight[checker.KinematicsRight.MinRSLV].aDemandSLU[0], 1, 1, 2);
									SetRow(ref ts, ref cells, ref col, checker.KinematicsRight[checker.KinematicsRight.MinRSLV].hg, 1, 1, 2);
									if (gr == gbo)
									{
										SetRow(ref ts, ref cells, ref col, _l.UtilBase.Format(gr, 4, 0, false), 1, 1);
									}
									else
									{
										SetRow(ref ts, ref cells, ref col, _l.UtilBase.Format(gr, 4, 0, false) + SetProgressiveMessagges(1588) + _l.UtilBase.Format(gbo, 4, 0, false), 1, 1); //"-"
									}
									SetRow(ref ts, ref cells, ref col, _model.OutOfPlaneQFactor, 1, 1, 2);
									SetRow(ref ts, ref cells, ref col, checker.KinematicsRight[checker.KinematicsRight.MinRSLV].aDemandSLU[1], 1, 1, 2);
									if (_model.OutOfPlaneSLVStrategy == Model.OutOfPlaneSLVStrategyEnum.Linear)
									{
										SetRow(ref ts, ref cells, ref col, checker.KinematicsRight[checker.KinematicsRight.MinRSLV].RSLVlinear, 1, 1, 2);
									}
									else
									{
										SetRow(ref ts, ref cells, ref col, checker.KinematicsRight[checker.KinematicsRight.MinRSLV].RSLVnonlinear, 1, 1, 2);
									}
								}
							}
						}
					}
					if (ts != null)
					{
						// Title message 7 for the linear strategy and 8 otherwise, matching the R
						// value chosen in each row.
						if (_model.OutOfPlaneSLVStrategy == Model.OutOfPlaneSLVStrategyEnum.Linear)
						{
							ts.text = SetProgressiveMessagges(7); // "Controllo dei cinematismi";
						}
						else
						{
							ts.text = SetProgressiveMessagges(8); // "Controllo dei cinematismi";
						}
						// The legend run starts at 1529 and, with the fixed closing line, gives 17
						// lines, one per column.
						ww = 1529; //"Identificativo della cinematica:";
						SetLegend(ref ts, rient(2) + SetProgressiveMessagges(ref ww), null);
						SetLegend(ref ts, rient(2) + SetProgressiveMessagges(ref ww), null);
						SetLegend(ref ts, rient(2) + "h" + SetProgressiveMessagges(ref ww) + SetProgressiveMessagges(ref ww), null);
						SetLegend(ref ts, rient(2) + "h" + SetProgressiveMessagges(ref ww) + SetProgressiveMessagges(ref ww), null);
						SetLegend(ref ts, rient(2) + "h" + SetProgressiveMessagges(ref ww) + SetProgressiveMessagges(ref ww), null);
						SetLegend(ref ts, rient(2) + "\u03B1" + SetProgressiveMessagges(ref ww), null);
						SetLegend(ref ts, rient(2) + "d" + SetProgressiveMessagges(ref ww) + SetProgressiveMessagges(ref ww), null);
						SetLegend(ref ts, rient(2) + SetProgressiveMessagges(ref ww), null);
						SetLegend(ref ts, rient(2) + SetProgressiveMessagges(ref ww), null);
						SetLegend(ref ts, rient(2) + "a" + SetProgressiveMessagges(ref ww) + SetProgressiveMessagges(ref ww), null);
						SetLegend(ref ts, rient(2) + SetProgressiveMessagges(ref ww), null);
						SetLegend(ref ts, rient(2) + "S" + SetProgressiveMessagges(ref ww) + SetProgressiveMessagges(ref ww), null);
						SetLegend(ref ts, rient(2) + "h" + SetProgressiveMessagges(ref ww) + SetProgressiveMessagges(ref ww), null);
						SetLegend(ref ts, rient(2) + "T" + SetProgressiveMessagges(ref ww) + SetProgressiveMessagges(ref ww), null);
						// Legend line for the q column: one message and no symbol prefix.
						SetLegend(ref ts, rient(2) + SetProgressiveMessagges(ref ww), null);
						SetLegend(ref ts, rient(2) + "S" + SetProgressiveMessagges(ref ww) + SetProgressiveMessagges(ref ww), null);
						// Last line, for R, read from a fixed message outside the ww run.
						SetLegend(ref ts, rient(2) + SetProgressiveMessagges(1570), null);
					}

					// Second and last item of the sequence; enumeration ends after it.
					yield return ts;
				}
			}
		}

       
    }
}
