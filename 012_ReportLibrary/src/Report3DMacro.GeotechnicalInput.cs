/*
 * Builds, as a lazy iterator, up to three report tables that list the geotechnical input of the
 * model: soil types, stratigraphies, and line foundations with their geotechnical data. A table is
 * built only when its ReportTableEnum entry is in tableselected and its source has items, and it
 * is built only when the consumer advances the enumeration. Every table follows the same sequence:
 * InitArray sizes the buffers, AddMainColumn lays out the top header groups, AddColumn adds one
 * sub-column each with its unit, and SetRow pushes cells row by row in column order. A title and
 * legend lines are then attached before the table is yielded. The cell, unit and column-cursor
 * locals are passed by ref to every helper, so the three tables reuse one set of buffers in turn,
 * and "ND" fills positions whose value does not apply.
 */
using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.Linq;
using Microsoft.VisualBasic.CompilerServices;

namespace ReportLibrary
{
	internal partial class Report3DMacro : ReportBase.ReportBase
	{

		/// <summary>
		/// Yields the tables in a fixed order: soil types, stratigraphies, then line foundations.
		/// Because this is an iterator, no code runs until the first MoveNext. _ModelGeo, _model
		/// and tableselected are read while the caller enumerates, not when the method is called.
		/// Stopping the enumeration early skips the tables that have not been built yet.
		/// </summary>
		private IEnumerable<ReportBase.Table> TablesInputGeo()
		{
			// Running column cursor that is passed by ref to every AddMainColumn, AddColumn and
			// SetRow call. This method never resets it, and InitArray does not receive it.
			int col = 0;
			// Cell buffer. It starts as null and is replaced through ref by each InitArray call,
			// so each table starts with a fresh buffer sized to its own column count.
			string[] cells = null;
			// Unit buffer. Like cells, it is reassigned by InitArray and filled by the AddColumn
			// calls that follow.
			string[] units = null;
			// Both conditions must hold. A selected table with no soils is skipped entirely rather
			// than emitted empty.
			if (this.tableselected.Contains(ReportTableEnum.Litotipi) && this._ModelGeo.Terreni.Count > 0)
			{
				// The size 18 equals the sum of the header spans below: eight single-span columns
				// plus 2+1+3+4 for the four limit-state groups. It also matches the 18 AddColumn
				// calls and the 18 cells each soil row writes, so adding or removing a column
				// means changing all four places together.
				ReportBase.Table table = this.InitArray(ref units, ref cells, 18);
				// Id through G each span one sub-column, so their sub-column entries further down
				// carry an empty header and only supply the unit.
				this.AddMainColumn(ref table, ref cells, ref col, "Id", 1, ReportBase.Alignment.Default, ReportBase.VerticalAlignment.Default);
				this.AddMainColumn(ref table, ref cells, ref col, "γ", 1, ReportBase.Alignment.Default, ReportBase.VerticalAlignment.Default);
				this.AddMainColumn(ref table, ref cells, ref col, "γ" + this.Sub("eff"), 1, ReportBase.Alignment.Default, ReportBase.VerticalAlignment.Default);
				this.AddMainColumn(ref table, ref cells, ref col, "γ" + this.Sub("sat"), 1, ReportBase.Alignment.Default, ReportBase.VerticalAlignment.Default);
				this.AddMainColumn(ref table, ref cells, ref col, "ρ", 1, ReportBase.Alignment.Default, ReportBase.VerticalAlignment.Default);
				this.AddMainColumn(ref table, ref cells, ref col, "V" + this.Sub("p"), 1, ReportBase.Alignment.Default, ReportBase.VerticalAlignment.Default);
				this.AddMainColumn(ref table, ref cells, ref col, "V" + this.Sub("s"), 1, ReportBase.Alignment.Default, ReportBase.VerticalAlignment.Default);
				this.AddMainColumn(ref table, ref cells, ref col, "G", 1, ReportBase.Alignment.Default, ReportBase.VerticalAlignment.Default);
				// The spans 2, 1, 3 and 4 group the sub-columns in the order they are added below:
				// c'k and φK, then cu,k, then Ed, Nspt and BBc, then Eed, Eu and the two w ratios.
				this.AddMainColumn(ref table, ref cells, ref col, "SLU CD", 2, ReportBase.Alignment.Default, ReportBase.VerticalAlignment.Default);
				this.AddMainColumn(ref table, ref cells, ref col, "SLU CND", 1, ReportBase.Alignment.Default, ReportBase.VerticalAlignment.Default);
				this.AddMainColumn(ref table, ref cells, ref col, "SLE CD", 3, ReportBase.Alignment.Default, ReportBase.VerticalAlignment.Default);
				this.AddMainColumn(ref table, ref cells, ref col, "SLE CND", 4, ReportBase.Alignment.Default, ReportBase.VerticalAlignment.Default);
				// The Id column gets null for dimension and unit system, as do φK, Nspt, BBc and
				// both ratios, so these columns carry no unit.
				this.AddColumn(ref table, ref cells, ref col, "", ref units, null, null, null, ReportBase.Alignment.Default, ReportBase.VerticalAlignment.Default);
				// The three unit weights γ, γeff and γsat are force-per-volume values in the
				// UnitsKNm system.
				this.AddColumn(ref table, ref cells, ref col, "", ref units, BaseLyr.DimensionalFiguresLibrary.dfForcePerVolume, this.UnitsKNm, null, ReportBase.Alignment.Default, ReportBase.VerticalAlignment.Default);
				this.AddColumn(ref table, ref cells, ref col, "", ref units, BaseLyr.DimensionalFiguresLibrary.dfForcePerVolume, this.UnitsKNm, null, ReportBase.Alignment.Default, ReportBase.VerticalAlignment.Default);
				this.AddColumn(ref table, ref cells, ref col, "", ref units, BaseLyr.DimensionalFiguresLibrary.dfForcePerVolume, this.UnitsKNm, null, ReportBase.Alignment.Default, ReportBase.VerticalAlignment.Default);
				// Density and the two wave velocities also use UnitsKNm, while G and the E moduli
				// use UnitsNmm and the cohesions use UnitsKgcm, so the unit system is chosen per
				// column rather than per table.
				this.AddColumn(ref table, ref cells, ref col, "", ref units, BaseLyr.DimensionalFiguresLibrary.dfDensity, this.UnitsKNm, null, ReportBase.Alignment.Default, ReportBase.VerticalAlignment.Default);
				this.AddColumn(ref table, ref cells, ref col, "", ref units, BaseLyr.DimensionalFiguresLibrary.dfVelocity, this.UnitsKNm, null, ReportBase.Alignment.Default, ReportBase.VerticalAlignment.Default);
				this.AddColumn(ref table, ref cells, ref col, "", ref units, BaseLyr.DimensionalFiguresLibrary.dfVelocity, this.UnitsKNm, null, ReportBase.Alignment.Default, ReportBase.VerticalAlignment.Default);
				this.AddColumn(ref table, ref cells, ref col, "", ref units, BaseLyr.DimensionalFiguresLibrary.dfForcePerSurface, this.UnitsNmm, null, ReportBase.Alignment.Default, ReportBase.VerticalAlignment.Default);
				// From here the sub-columns carry their own symbol as header text, because they
				// sit under the multi-span group headings.
				this.AddColumn(ref table, ref cells, ref col, "c'" + this.Sub("k"), ref units, BaseLyr.DimensionalFiguresLibrary.dfForcePerSurface, this.UnitsKgcm, null, ReportBase.Alignment.Default, ReportBase.VerticalAlignment.Default);
				this.AddColumn(ref table, ref cells, ref col, "φ" + this.Sub("K"), ref units, null, null, null, ReportBase.Alignment.Default, ReportBase.VerticalAlignment.Default);
				this.AddColumn(ref table, ref cells, ref col, "c" + this.Sub("u,k"), ref units, BaseLyr.DimensionalFiguresLibrary.dfForcePerSurface, this.UnitsKgcm, null, ReportBase.Alignment.Default, ReportBase.VerticalAlignment.Default);
				this.AddColumn(ref table, ref cells, ref col, "E" + this.Sub("d"), ref units, BaseLyr.DimensionalFiguresLibrary.dfForcePerSurface, this.UnitsNmm, null, ReportBase.Alignment.Default, ReportBase.VerticalAlignment.Default);
				this.AddColumn(ref table, ref cells, ref col, "N" + this.Sub("spt"), ref units, null, null, null, ReportBase.Alignment.Default, ReportBase.VerticalAlignment.Default);
				this.AddColumn(ref table, ref cells, ref col, "BB" + this.Sub("c"), ref units, null, null, null, ReportBase.Alignment.Default, ReportBase.VerticalAlignment.Default);
				this.AddColumn(ref table, ref cells, ref col, "E" + this.Sub("ed"), ref units, BaseLyr.DimensionalFiguresLibrary.dfForcePerSurface, this.UnitsNmm, null, ReportBase.Alignment.Default, ReportBase.VerticalAlignment.Default);
				this.AddColumn(ref table, ref cells, ref col, "E" + this.Sub("u"), ref units, BaseLyr.DimensionalFiguresLibrary.dfForcePerSurface, this.UnitsNmm, null, ReportBase.Alignment.Default, ReportBase.VerticalAlignment.Default);
				this.AddColumn(ref table, ref cells, ref col, "w" + this.Sub("0") + "/w" + this.Sub("ed"), ref units, null, null, null, ReportBase.Alignment.Default, ReportBase.VerticalAlignment.Default);
				this.AddColumn(ref table, ref cells, ref col, "w" + this.Sub("c") + "/w" + this.Sub("ed"), ref units, null, null, null, ReportBase.Alignment.Default, ReportBase.VerticalAlignment.Default);
				// Each Terreno produces one row. Every if/else block below writes the same number
				// of cells as the header group it fills, so the following group starts in the
				// right column.
				foreach (_3DMGeoCore.Terreno terreno in this._ModelGeo.Terreni)
				{
					// Text cells use the overload without the extra 2 and empty-string arguments
					// that numeric cells pass.
					this.SetRow(ref table, ref cells, ref col, terreno.Name, 1, 1, ReportBase.Alignment.Default, ReportBase.VerticalAlignment.Default);
					this.SetRow(ref table, ref cells, ref col, terreno.Gamma, 1, 1, 2, "", ReportBase.Alignment.Default, ReportBase.VerticalAlignment.Default);
					this.SetRow(ref table, ref cells, ref col, terreno.Gammaeff, 1, 1, 2, "", ReportBase.Alignment.Default, ReportBase.VerticalAlignment.Default);
					this.SetRow(ref table, ref cells, ref col, terreno.Gammasat, 1, 1, 2, "", ReportBase.Alignment.Default, ReportBase.VerticalAlignment.Default);
					this.SetRow(ref table, ref cells, ref col, terreno.Ro, 1, 1, 2, "", ReportBase.Alignment.Default, ReportBase.VerticalAlignment.Default);
					// In C#, & binds tighter than |, so Vp is shown when (CalcolaE_by_OCR and
					// CalcolaE) is true or CalcolaEed is true. For example, CalcolaE_by_OCR=true,
					// CalcolaE=false and CalcolaEed=true still shows Vp. The non-short-circuit
					// operators evaluate all three flags.
					if (terreno.CalcolaE_by_OCR & terreno.CalcolaE | terreno.CalcolaEed)
					{
						this.SetRow(ref table, ref cells, ref col, terreno.Vp, 1, 1, 2, "", ReportBase.Alignment.Default, ReportBase.VerticalAlignment.Default);
					}
					else
					{
						// Writing "ND" keeps the Vp position occupied, so Vs and G still land in
						// their own columns.
						this.SetRow(ref table, ref cells, ref col, "ND", 1, 1, ReportBase.Alignment.Default, ReportBase.VerticalAlignment.Default);
					}
					this.SetRow(ref table, ref cells, ref col, terreno.Vs, 1, 1, 2, "", ReportBase.Alignment.Default, ReportBase.VerticalAlignment.Default);
					this.SetRow(ref table, ref cells, ref col, terreno.G, 1, 1, 2, "", ReportBase.Alignment.Default, ReportBase.VerticalAlignment.Default);
					// The drained ultimate-state group needs exactly two cells, c and φ, or two
					// "ND" placeholders.
					if (terreno.CD_SLU)
					{
						this.SetRow(ref table, ref cells, ref col, terreno.C, 1, 1, 2, "", ReportBase.Alignment.Default, ReportBase.VerticalAlignment.Default);
						this.SetRow(ref table, ref cells, ref col, terreno.Phi, 1, 1, 2, "", ReportBase.Alignment.Default, ReportBase.VerticalAlignment.Default);
					}
					else
					{
						this.SetRow(ref table, ref cells, ref col, "ND", 1, 1, ReportBase.Alignment.Default, ReportBase.VerticalAlignment.Default);
						this.SetRow(ref table, ref cells, ref col, "ND", 1, 1, ReportBase.Alignment.Default, ReportBase.VerticalAlignment.Default);
					}
					// The undrained ultimate-state group has a single cell, cu,k.
					if (terreno.CND_SLU)
					{
						this.SetRow(ref table, ref cells, ref col, terreno.Cu, 1, 1, 2, "", ReportBase.Alignment.Default, ReportBase.VerticalAlignment.Default);
					}
					else
					{
						this.SetRow(ref table, ref cells, ref col, "ND", 1, 1, ReportBase.Alignment.Default, ReportBase.VerticalAlignment.Default);
					}
					// The drained service-state group has three cells: Ed, Nspt and BBc. The
					// model-wide CalcoloCedCD setting, not a per-soil value, decides which of them
					// are filled.
					if (terreno.CD_SLE)
					{
						switch (this._ModelGeo.CalcoloCedCD)
						{
						// With Schmertmann, only the modulus E goes in the Ed column, and Nspt and
						// BBc are "ND".
						case _3DMGeoCore.ModelGeo.CalcoloCedCDEnum.Schmertmann:
							this.SetRow(ref table, ref cells, ref col, terreno.E, 1, 1, 2, "", ReportBase.Alignment.Default, ReportBase.VerticalAlignment.Default);
							this.SetRow(ref table, ref cells, ref col, "ND", 1, 1, ReportBase.Alignment.Default, ReportBase.VerticalAlignment.Default);
							this.SetRow(ref table, ref cells, ref col, "ND", 1, 1, ReportBase.Alignment.Default, ReportBase.VerticalAlignment.Default);
							break;
						// With BurlandBurbidge, Ed is "ND", Nspt is printed and BBc is written as
						// a numeric code.
						case _3DMGeoCore.ModelGeo.CalcoloCedCDEnum.BurlandBurbidge:
							this.SetRow(ref table, ref cells, ref col, "ND", 1, 1, ReportBase.Alignment.Default, ReportBase.VerticalAlignment.Default);
							this.SetRow(ref table, ref cells, ref col, terreno.Nspt, 1, 1, 2, "", ReportBase.Alignment.Default, ReportBase.VerticalAlignment.Default);
							// BB_Sabbia is tested first, so a soil with both BB_Sabbia and
							// BB_Ghiaia set is written as "1". A soil with neither flag is written
							// as "0".
							if (terreno.BB_Sabbia)
							{
								this.SetRow(ref table, ref cells, ref col, "1", 1, 1, ReportBase.Alignment.Default, ReportBase.VerticalAlignment.Default);
							}
							else
							{
								if (terreno.BB_Ghiaia)
								{
									this.SetRow(ref table, ref cells, ref col, "2", 1, 1, ReportBase.Alignment.Default, ReportBase.VerticalAlignment.Default);
								}
								else
								{
									this.SetRow(ref table, ref cells, ref col, "0", 1, 1, ReportBase.Alignment.Default, ReportBase.VerticalAlignment.Default);
								}
							}
							break;
						}
					}
					else
					{
						// Three "ND" cells match the three-column span of the drained
						// service-state group.
						this.SetRow(ref table, ref cells, ref col, "ND", 1, 1, ReportBase.Alignment.Default, ReportBase.VerticalAlignment.Default);
						this.SetRow(ref table, ref cells, ref col, "ND", 1, 1, ReportBase.Alignment.Default, ReportBase.VerticalAlignment.Default);
						this.SetRow(ref table, ref cells, ref col, "ND", 1, 1, ReportBase.Alignment.Default, ReportBase.VerticalAlignment.Default);
					}
					// The undrained service-state group has four cells in the order Eed, Eu,
					// w0/wed, wc/wed.
					if (terreno.CND_SLE)
					{
						// Eed is written for every method. Eu is written only with SkemptonBjerrum,
						// and the two Padfield-Sharrock ratios only with PadfieldSharrock.
						switch (this._ModelGeo.CalcoloCedCND)
						{
						// With Edometrico, only Eed has a value and the other three cells are
						// "ND".
						case _3DMGeoCore.ModelGeo.CalcoloCedCNDEnum.Edometrico:
							this.SetRow(ref table, ref cells, ref col, terreno.Eed, 1, 1, 2, "", ReportBase.Alignment.Default, ReportBase.VerticalAlignment.Default);
							this.SetRow(ref table, ref cells, ref col, "ND", 1, 1, ReportBase.Alignment.Default, ReportBase.VerticalAlignment.Default);
							this.SetRow(ref table, ref cells, ref col, "ND", 1, 1, ReportBase.Alignment.Default, ReportBase.VerticalAlignment.Default);
							this.SetRow(ref table, ref cells, ref col, "ND", 1, 1, ReportBase.Alignment.Default, ReportBase.VerticalAlignment.Default);
							// Inside a foreach, continue in a switch case jumps to the next soil.
							// Since the switch is the last statement of the loop body, this
							// behaves like break here.
							continue;
						case _3DMGeoCore.ModelGeo.CalcoloCedCNDEnum.SkemptonBjerrum:
							this.SetRow(ref table, ref cells, ref col, terreno.Eed, 1, 1, 2, "", ReportBase.Alignment.Default, ReportBase.VerticalAlignment.Default);
							this.SetRow(ref table, ref cells, ref col, terreno.Eu, 1, 1, 2, "", ReportBase.Alignment.Default, ReportBase.VerticalAlignment.Default);
							this.SetRow(ref table, ref cells, ref col, "ND", 1, 1, ReportBase.Alignment.Default, ReportBase.VerticalAlignment.Default);
							this.SetRow(ref table, ref cells, ref col, "ND", 1, 1, ReportBase.Alignment.Default, ReportBase.VerticalAlignment.Default);
							continue;
						// With PadfieldSharrock, Eu is "ND". PSCedIniziale goes in the w0/wed
						// column and PSCedConsolidamento goes in the wc/wed column.
						case _3DMGeoCore.ModelGeo.CalcoloCedCNDEnum.PadfieldSharrock:
							this.SetRow(ref table, ref cells, ref col, terreno.Eed, 1, 1, 2, "", ReportBase.Alignment.Default, ReportBase.VerticalAlignment.Default);
							this.SetRow(ref table, ref cells, ref col, "ND", 1, 1, ReportBase.Alignment.Default, ReportBase.VerticalAlignment.Default);
							this.SetRow(ref table, ref cells, ref col, terreno.PSCedIniziale, 1, 1, 2, "", ReportBase.Alignment.Default, ReportBase.VerticalAlignment.Default);
							this.SetRow(ref table, ref cells, ref col, terreno.PSCedConsolidamento, 1, 1, 2, "", ReportBase.Alignment.Default, ReportBase.VerticalAlignment.Default);
							continue;
						default:
							continue;
						}
					}
					else
					{
						// Four "ND" cells match the four-column span of the undrained
						// service-state group.
						this.SetRow(ref table, ref cells, ref col, "ND", 1, 1, ReportBase.Alignment.Default, ReportBase.VerticalAlignment.Default);
						this.SetRow(ref table, ref cells, ref col, "ND", 1, 1, ReportBase.Alignment.Default, ReportBase.VerticalAlignment.Default);
						this.SetRow(ref table, ref cells, ref col, "ND", 1, 1, ReportBase.Alignment.Default, ReportBase.VerticalAlignment.Default);
						this.SetRow(ref table, ref cells, ref col, "ND", 1, 1, ReportBase.Alignment.Default, ReportBase.VerticalAlignment.Default);
					}
				}
				// The table is passed by ref to every helper, so it is checked again before use.
				// The title and legend are set only on a non-null reference, but the yield below
				// runs either way.
				if (table != null)
				{
					// The title joins two dictionary entries with " - ".
					table.text = lang3dm.Language.GetFromDictionary("ModelGeo", "ModelGeo_Msg178") + " - " + lang3dm.Language.GetFromDictionary("ModelGeo", "ModelGeo_Msg115");
					// The legend entries follow the column order. Most open with rient(2), and the
					// entries under a group open with rient(4).
					this.SetLegend(ref table, this.rient(2) + lang3dm.Language.GetFromDictionary("ModelGeo", "ModelGeo_Msg117"), null, false);
					this.SetLegend(ref table, this.rient(2) + "γ" + lang3dm.Language.GetFromDictionary("ModelGeo", "ModelGeo_Msg118"), null, false);
					this.SetLegend(ref table, this.rient(2) + "γ" + this.Sub("eff") + lang3dm.Language.GetFromDictionary("ModelGeo", "ModelGeo_Msg119"), null, false);
					this.SetLegend(ref table, this.rient(2) + "γ" + this.Sub("sat") + lang3dm.Language.GetFromDictionary("ModelGeo", "ModelGeo_Msg120"), null, false);
					this.SetLegend(ref table, this.rient(2) + "ρ" + lang3dm.Language.GetFromDictionary("ModelGeo", "ModelGeo_Msg121"), null, false);
					this.SetLegend(ref table, this.rient(2) + "V" + this.Sub("p") + lang3dm.Language.GetFromDictionary("ModelGeo", "ModelGeo_Msg122"), null, false);
					this.SetLegend(ref table, this.rient(2) + "V" + this.Sub("s") + lang3dm.Language.GetFromDictionary("ModelGeo", "ModelGeo_Msg123"), null, false);
					this.SetLegend(ref table, this.rient(2) + lang3dm.Language.GetFromDictionary("ModelGeo", "ModelGeo_Msg124"), null, false);
					// The four entries passed true (Msg125, Msg128, Msg130 and Msg139) are the
					// ones followed by deeper rient(4) entries. They introduce the four
					// limit-state groups in the same order as their header columns.
					this.SetLegend(ref table, this.rient(2) + lang3dm.Language.GetFromDictionary("ModelGeo", "ModelGeo_Msg125"), null, true);
					this.SetLegend(ref table, this.rient(4) + "c'" + this.Sub("k") + lang3dm.Language.GetFromDictionary("ModelGeo", "ModelGeo_Msg126"), null, false);
					this.SetLegend(ref table, this.rient(4) + "φ" + this.Sub("K") + lang3dm.Language.GetFromDictionary("ModelGeo", "ModelGeo_Msg127"), null, false);
					this.SetLegend(ref table, this.rient(2) + lang3dm.Language.GetFromDictionary("ModelGeo", "ModelGeo_Msg128"), null, true);
					this.SetLegend(ref table, this.rient(4) + "c" + this.Sub("u,k") + lang3dm.Language.GetFromDictionary("ModelGeo", "ModelGeo_Msg129"), null, false);
					this.SetLegend(ref table, this.rient(2) + lang3dm.Language.GetFromDictionary("ModelGeo", "ModelGeo_Msg130"), null, true);
					// Only the legend line for the drained settlement method currently selected is
					// added, using the same CalcoloCedCD value that chose the row cells. Any other
					// value adds no method line.
					if (this._ModelGeo.CalcoloCedCD == _3DMGeoCore.ModelGeo.CalcoloCedCDEnum.Schmertmann)
					{
						this.SetLegend(ref table, this.rient(4) + lang3dm.Language.GetFromDictionary("ModelGeo", "ModelGeo_Msg131"), null, false);
					}
					else
					{
						if (this._ModelGeo.CalcoloCedCD == _3DMGeoCore.ModelGeo.CalcoloCedCDEnum.BurlandBurbidge)
						{
							this.SetLegend(ref table, this.rient(4) + lang3dm.Language.GetFromDictionary("ModelGeo", "ModelGeo_Msg132"), null, false);
						}
					}
					// The Ed, Nspt and BBc symbol lines are added whatever method is selected,
					// even though some of those columns then hold only "ND".
					this.SetLegend(ref table, this.rient(4) + "E" + this.Sub("d") + lang3dm.Language.GetFromDictionary("ModelGeo", "ModelGeo_Msg133"), null, false);
					this.SetLegend(ref table, this.rient(4) + "N" + this.Sub("spt") + lang3dm.Language.GetFromDictionary("ModelGeo", "ModelGeo_Msg134"), null, false);
					this.SetLegend(ref table, this.rient(4) + "BB" + this.Sub("c") + lang3dm.Language.GetFromDictionary("ModelGeo", "ModelGeo_Msg135"), null, false);
					// These three rient(6) lines sit one level deeper than the BBc entry that
					// precedes them.
					this.SetLegend(ref table, this.rient(6) + lang3dm.Language.GetFromDictionary("ModelGeo", "ModelGeo_Msg136"), null, false);
					this.SetLegend(ref table, this.rient(6) + lang3dm.Language.GetFromDictionary("ModelGeo", "ModelGeo_Msg137"), null, false);
					this.SetLegend(ref table, this.rient(6) + lang3dm.Language.GetFromDictionary("ModelGeo", "ModelGeo_Msg138"), null, false);
					// Msg139 is passed true and opens the last group, which is followed by the
					// method line and the four undrained settlement symbols.
					this.SetLegend(ref table, this.rient(2) + lang3dm.Language.GetFromDictionary("ModelGeo", "ModelGeo_Msg139"), null, true);
					// The same applies to the CND method: one legend line is added for Edometrico,
					// SkemptonBjerrum or PadfieldSharrock.
					if (this._ModelGeo.CalcoloCedCND == _3DMGeoCore.ModelGeo.CalcoloCedCNDEnum.Edometrico)
					{
						this.SetLegend(ref table, this.rient(4) + lang3dm.Language.GetFromDictionary("ModelGeo", "ModelGeo_Msg140"), null, false);
					}
					else
					{
						if (this._ModelGeo.CalcoloCedCND == _3DMGeoCore.ModelGeo.CalcoloCedCNDEnum.SkemptonBjerrum)
						{
							this.SetLegend(ref table, this.rient(4) + lang3dm.Language.GetFromDictionary("ModelGeo", "ModelGeo_Msg141"), null, false);
						}
						else
						{
							if (this._ModelGeo.CalcoloCedCND == _3DMGeoCore.ModelGeo.CalcoloCedCNDEnum.PadfieldSharrock)
							{
								this.SetLegend(ref table, this.rient(4) + lang3dm.Language.GetFromDictionary("ModelGeo", "ModelGeo_Msg142"), null, false);
							}
						}
					}
					// The Eed, Eu and ratio legend lines are always added, independent of
					// CalcoloCedCD.
					this.SetLegend(ref table, this.rient(4) + "E" + this.Sub("ed") + lang3dm.Language.GetFromDictionary("ModelGeo", "ModelGeo_Msg143"), null, false);
					this.SetLegend(ref table, this.rient(4) + "E" + this.Sub("u") + lang3dm.Language.GetFromDictionary("ModelGeo", "ModelGeo_Msg144"), null, false);
					this.SetLegend(ref table, this.rient(4) + "w" + this.Sub("0") + "/w" + this.Sub("ed") + lang3dm.Language.GetFromDictionary("ModelGeo", "ModelGeo_Msg145"), null, false);
					this.SetLegend(ref table, this.rient(4) + "w" + this.Sub("c") + "/w" + this.Sub("ed") + lang3dm.Language.GetFromDictionary("ModelGeo", "ModelGeo_Msg146"), null, false);
				}
				// The consumer receives the soil table before the stratigraphy table is started.
				// The next InitArray call then replaces the shared cells and units buffers.
				yield return table;
			}
			// The stratigraphy table needs both the selection flag and at least one Stratigrafia.
			if (this.tableselected.Contains(ReportTableEnum.Stratigrafie) && this._ModelGeo.Stratigrafie.Count > 0)
			{
				// There are nine columns, each with a span of 1 in its header, so there is one
				// AddColumn per header and nine cells per layer row.
				ReportBase.Table table2 = this.InitArray(ref units, ref cells, 9);
				this.AddMainColumn(ref table2, ref cells, ref col, "Id", 1, ReportBase.Alignment.Default, ReportBase.VerticalAlignment.Default);
				this.AddMainColumn(ref table2, ref cells, ref col, lang3dm.Language.GetFromDictionary("ModelGeo", "ModelGeo_Msg220"), 1, ReportBase.Alignment.Default, ReportBase.VerticalAlignment.Default);
				this.AddMainColumn(ref table2, ref cells, ref col, "Δh", 1, ReportBase.Alignment.Default, ReportBase.VerticalAlignment.Default);
				this.AddMainColumn(ref table2, ref cells, ref col, lang3dm.Language.GetFromDictionary("ModelGeo", "ModelGeo_Msg221"), 1, ReportBase.Alignment.Default, ReportBase.VerticalAlignment.Default);
				// The two water-table headers reuse the same "Falda" dictionary entry with a " CD"
				// or " CND" suffix.
				this.AddMainColumn(ref table2, ref cells, ref col, lang3dm.Language.GetFromDictionary("ModelGeo", "Falda") + " CD", 1, ReportBase.Alignment.Default, ReportBase.VerticalAlignment.Default);
				this.AddMainColumn(ref table2, ref cells, ref col, "Δz CD", 1, ReportBase.Alignment.Default, ReportBase.VerticalAlignment.Default);
				this.AddMainColumn(ref table2, ref cells, ref col, lang3dm.Language.GetFromDictionary("ModelGeo", "Falda") + " CND", 1, ReportBase.Alignment.Default, ReportBase.VerticalAlignment.Default);
				this.AddMainColumn(ref table2, ref cells, ref col, "Δz CND", 1, ReportBase.Alignment.Default, ReportBase.VerticalAlignment.Default);
				this.AddMainColumn(ref table2, ref cells, ref col, "W" + this.Sub("amm"), 1, ReportBase.Alignment.Default, ReportBase.VerticalAlignment.Default);
				// The only sub-columns with units are Δh, Δz CD and Δz CND, as lengths in
				// UnitsKNm, and Wamm, as a length in UnitsKNcm.
				this.AddColumn(ref table2, ref cells, ref col, "", ref units, null, null, null, ReportBase.Alignment.Default, ReportBase.VerticalAlignment.Default);
				this.AddColumn(ref table2, ref cells, ref col, "", ref units, null, null, null, ReportBase.Alignment.Default, ReportBase.VerticalAlignment.Default);
				this.AddColumn(ref table2, ref cells, ref col, "", ref units, BaseLyr.DimensionalFiguresLibrary.dfLen, this.UnitsKNm, null, ReportBase.Alignment.Default, ReportBase.VerticalAlignment.Default);
				this.AddColumn(ref table2, ref cells, ref col, "", ref units, null, null, null, ReportBase.Alignment.Default, ReportBase.VerticalAlignment.Default);
				this.AddColumn(ref table2, ref cells, ref col, "", ref units, null, null, null, ReportBase.Alignment.Default, ReportBase.VerticalAlignment.Default);
				this.AddColumn(ref table2, ref cells, ref col, "", ref units, BaseLyr.DimensionalFiguresLibrary.dfLen, this.UnitsKNm, null, ReportBase.Alignment.Default, ReportBase.VerticalAlignment.Default);
				this.AddColumn(ref table2, ref cells, ref col, "", ref units, null, null, null, ReportBase.Alignment.Default, ReportBase.VerticalAlignment.Default);
				this.AddColumn(ref table2, ref cells, ref col, "", ref units, BaseLyr.DimensionalFiguresLibrary.dfLen, this.UnitsKNm, null, ReportBase.Alignment.Default, ReportBase.VerticalAlignment.Default);
				this.AddColumn(ref table2, ref cells, ref col, "", ref units, BaseLyr.DimensionalFiguresLibrary.dfLen, this.UnitsKNcm, null, ReportBase.Alignment.Default, ReportBase.VerticalAlignment.Default);
				// One row is written per layer (Strato), not per stratigraphy. A stratigraphy with
				// an empty Strati list contributes no rows.
				foreach (_3DMGeoCore.Stratigrafia stratigrafia in this._ModelGeo.Stratigrafie)
				{
					// This flag is reset for each stratigraphy, so the per-stratigraphy columns
					// are written once per group, on its first layer.
					bool firstLayer = true;
					foreach (_3DMGeoCore.Strato strato in stratigrafia.Strati)
					{
						// Strati.Count is the same on every pass, so layerCount holds one value
						// throughout a stratigraphy.
						int layerCount = stratigrafia.Strati.Count;
						if (firstLayer)
						{
							// layerCount is passed here where the other cells pass 1, and each
							// later layer of the same stratigraphy writes "@" in these columns.
							// For example, with three layers the first row carries the name with
							// 3, and rows two and three carry "@".
							this.SetRow(ref table2, ref cells, ref col, stratigrafia.Name, layerCount, 1, ReportBase.Alignment.Default, ReportBase.VerticalAlignment.Default);
							this.SetRow(ref table2, ref cells, ref col, stratigrafia.Sondaggio, layerCount, 1, ReportBase.Alignment.Default, ReportBase.VerticalAlignment.Default);
							// The layer thickness is Hinf minus Hsup. For example, Hsup 1.0 and
							// Hinf 3.5 give 2.5. The layer-specific columns always pass 1, since
							// they change on every row.
							this.SetRow(ref table2, ref cells, ref col, strato.Hinf - strato.Hsup, 1, 1, 2, "", ReportBase.Alignment.Default, ReportBase.VerticalAlignment.Default);
							this.SetRow(ref table2, ref cells, ref col, strato.Terreno.Name, 1, 1, ReportBase.Alignment.Default, ReportBase.VerticalAlignment.Default);
							// If a drained water table is present, the row shows the label Msg225
							// and the depth ProfonditaFaldaCD. Otherwise it shows the label Msg226
							// and "-". Both cells use layerCount, like the other per-stratigraphy
							// cells.
							if (stratigrafia.FaldaCD)
							{
								this.SetRow(ref table2, ref cells, ref col, lang3dm.Language.GetFromDictionary("ModelGeo", "ModelGeo_Msg225"), layerCount, 1, ReportBase.Alignment.Default, ReportBase.VerticalAlignment.Default);
								this.SetRow(ref table2, ref cells, ref col, stratigrafia.ProfonditaFaldaCD, layerCount, 1, 2, "", ReportBase.Alignment.Default, ReportBase.VerticalAlignment.Default);
							}
							else
							{
								this.SetRow(ref table2, ref cells, ref col, lang3dm.Language.GetFromDictionary("ModelGeo", "ModelGeo_Msg226"), layerCount, 1, ReportBase.Alignment.Default, ReportBase.VerticalAlignment.Default);
								this.SetRow(ref table2, ref cells, ref col, "-", layerCount, 1, ReportBase.Alignment.Default, ReportBase.VerticalAlignment.Default);
							}
							// The undrained water table follows the same pattern with Msg227 or
							// Msg228 and ProfonditaFaldaCND.
							if (stratigrafia.FaldaCND)
							{
								this.SetRow(ref table2, ref cells, ref col, lang3dm.Language.GetFromDictionary("ModelGeo", "ModelGeo_Msg227"), layerCount, 1, ReportBase.Alignment.Default, ReportBase.VerticalAlignment.Default);
								this.SetRow(ref table2, ref cells, ref col, stratigrafia.ProfonditaFaldaCND, layerCount, 1, 2, "", ReportBase.Alignment.Default, ReportBase.VerticalAlignment.Default);
							}
							else
							{
								this.SetRow(ref table2, ref cells, ref col, lang3dm.Language.GetFromDictionary("ModelGeo", "ModelGeo_Msg228"), layerCount, 1, ReportBase.Alignment.Default, ReportBase.VerticalAlignment.Default);
								this.SetRow(ref table2, ref cells, ref col, "-", layerCount, 1, ReportBase.Alignment.Default, ReportBase.VerticalAlignment.Default);
							}
							// CedAmm is the last of the nine cells and is also written with
							// layerCount. After it, the flag switches to the placeholder branch
							// for the remaining layers.
							this.SetRow(ref table2, ref cells, ref col, stratigrafia.CedAmm, layerCount, 1, 2, "", ReportBase.Alignment.Default, ReportBase.VerticalAlignment.Default);
							firstLayer = false;
						}
						else
						{
							// The nine cells keep column order: "@" for Id and the survey column,
							// the real thickness and soil name, then five "@" for Falda CD, Δz CD,
							// Falda CND, Δz CND and Wamm.
							this.SetRow(ref table2, ref cells, ref col, "@", 1, 1, ReportBase.Alignment.Default, ReportBase.VerticalAlignment.Default);
							this.SetRow(ref table2, ref cells, ref col, "@", 1, 1, ReportBase.Alignment.Default, ReportBase.VerticalAlignment.Default);
							this.SetRow(ref table2, ref cells, ref col, strato.Hinf - strato.Hsup, 1, 1, 2, "", ReportBase.Alignment.Default, ReportBase.VerticalAlignment.Default);
							this.SetRow(ref table2, ref cells, ref col, strato.Terreno.Name, 1, 1, ReportBase.Alignment.Default, ReportBase.VerticalAlignment.Default);
							this.SetRow(ref table2, ref cells, ref col, "@", 1, 1, ReportBase.Alignment.Default, ReportBase.VerticalAlignment.Default);
							this.SetRow(ref table2, ref cells, ref col, "@", 1, 1, ReportBase.Alignment.Default, ReportBase.VerticalAlignment.Default);
							this.SetRow(ref table2, ref cells, ref col, "@", 1, 1, ReportBase.Alignment.Default, ReportBase.VerticalAlignment.Default);
							this.SetRow(ref table2, ref cells, ref col, "@", 1, 1, ReportBase.Alignment.Default, ReportBase.VerticalAlignment.Default);
							this.SetRow(ref table2, ref cells, ref col, "@", 1, 1, ReportBase.Alignment.Default, ReportBase.VerticalAlignment.Default);
						}
					}
				}
				// The same null check as for the soil table applies, and the legend lists the nine
				// columns in order, all at rient(2).
				if (table2 != null)
				{
					table2.text = lang3dm.Language.GetFromDictionary("ModelGeo", "ModelGeo_Msg200");
					this.SetLegend(ref table2, this.rient(2) + lang3dm.Language.GetFromDictionary("ModelGeo", "ModelGeo_Msg202"), null, false);
					this.SetLegend(ref table2, this.rient(2) + lang3dm.Language.GetFromDictionary("ModelGeo", "ModelGeo_Msg203"), null, false);
					// "Δ" is prefixed to the entries for Msg204, Msg207 and Msg209, matching the
					// Δh, Δz CD and Δz CND headers.
					this.SetLegend(ref table2, this.rient(2) + "Δ" + lang3dm.Language.GetFromDictionary("ModelGeo", "ModelGeo_Msg204"), null, false);
					this.SetLegend(ref table2, this.rient(2) + lang3dm.Language.GetFromDictionary("ModelGeo", "ModelGeo_Msg205"), null, false);
					this.SetLegend(ref table2, this.rient(2) + lang3dm.Language.GetFromDictionary("ModelGeo", "ModelGeo_Msg206"), null, false);
					this.SetLegend(ref table2, this.rient(2) + "Δ" + lang3dm.Language.GetFromDictionary("ModelGeo", "ModelGeo_Msg207"), null, false);
					this.SetLegend(ref table2, this.rient(2) + lang3dm.Language.GetFromDictionary("ModelGeo", "ModelGeo_Msg208"), null, false);
					this.SetLegend(ref table2, this.rient(2) + "Δ" + lang3dm.Language.GetFromDictionary("ModelGeo", "ModelGeo_Msg209"), null, false);
					this.SetLegend(ref table2, this.rient(2) + "W" + this.Sub("amm") + lang3dm.Language.GetFromDictionary("ModelGeo", "ModelGeo_Msg210"), null, false);
				}
				// Yielded after the legend is attached, or as it stands if the reference is null.
				yield return table2;
			}
			// The gate uses LineFoundationCount, while the rows themselves come from walking every
			// wall's LineFoundations collection.
			if (this.tableselected.Contains(ReportTableEnum.FondazioniGeo) && this.LineFoundationCount > 0)
			{
				// The size 14 is 1 for Id, plus 3 each for V1 and V2, plus 7 single-span columns
				// from L to the type column.
				ReportBase.Table table3 = this.InitArray(ref units, ref cells, 14);
				this.AddMainColumn(ref table3, ref cells, ref col, "Id", 1, ReportBase.Alignment.Default, ReportBase.VerticalAlignment.Default);
				// V1 and V2 each span three sub-columns, X, Y and Z, for one endpoint each.
				this.AddMainColumn(ref table3, ref cells, ref col, "V" + this.Sub("1"), 3, ReportBase.Alignment.Default, ReportBase.VerticalAlignment.Default);
				this.AddMainColumn(ref table3, ref cells, ref col, "V" + this.Sub("2"), 3, ReportBase.Alignment.Default, ReportBase.VerticalAlignment.Default);
				this.AddMainColumn(ref table3, ref cells, ref col, "L", 1, ReportBase.Alignment.Default, ReportBase.VerticalAlignment.Default);
				this.AddMainColumn(ref table3, ref cells, ref col, "B", 1, ReportBase.Alignment.Default, ReportBase.VerticalAlignment.Default);
				this.AddMainColumn(ref table3, ref cells, ref col, "D", 1, ReportBase.Alignment.Default, ReportBase.VerticalAlignment.Default);
				this.AddMainColumn(ref table3, ref cells, ref col, "Str", 1, ReportBase.Alignment.Default, ReportBase.VerticalAlignment.Default);
				this.AddMainColumn(ref table3, ref cells, ref col, "α", 1, ReportBase.Alignment.Default, ReportBase.VerticalAlignment.Default);
				this.AddMainColumn(ref table3, ref cells, ref col, "β", 1, ReportBase.Alignment.Default, ReportBase.VerticalAlignment.Default);
				this.AddMainColumn(ref table3, ref cells, ref col, lang3dm.Language.GetFromDictionary("ModelGeo", "ModelGeo_Msg261"), 1, ReportBase.Alignment.Default, ReportBase.VerticalAlignment.Default);
				// Coordinates, length, B and D are lengths in UnitsNm. α and β are pure numbers
				// with the header "deg". Id, Str and the type column have no unit.
				this.AddColumn(ref table3, ref cells, ref col, "", ref units, null, null, null, ReportBase.Alignment.Default, ReportBase.VerticalAlignment.Default);
				this.AddColumn(ref table3, ref cells, ref col, "X", ref units, BaseLyr.DimensionalFiguresLibrary.dfLen, this.UnitsNm, null, ReportBase.Alignment.Default, ReportBase.VerticalAlignment.Default);
				this.AddColumn(ref table3, ref cells, ref col, "Y", ref units, BaseLyr.DimensionalFiguresLibrary.dfLen, this.UnitsNm, null, ReportBase.Alignment.Default, ReportBase.VerticalAlignment.Default);
				this.AddColumn(ref table3, ref cells, ref col, "Z", ref units, BaseLyr.DimensionalFiguresLibrary.dfLen, this.UnitsNm, null, ReportBase.Alignment.Default, ReportBase.VerticalAlignment.Default);
				this.AddColumn(ref table3, ref cells, ref col, "X", ref units, BaseLyr.DimensionalFiguresLibrary.dfLen, this.UnitsNm, null, ReportBase.Alignment.Default, ReportBase.VerticalAlignment.Default);
				this.AddColumn(ref table3, ref cells, ref col, "Y", ref units, BaseLyr.DimensionalFiguresLibrary.dfLen, this.UnitsNm, null, ReportBase.Alignment.Default, ReportBase.VerticalAlignment.Default);
				this.AddColumn(ref table3, ref cells, ref col, "Z", ref units, BaseLyr.DimensionalFiguresLibrary.dfLen, this.UnitsNm, null, ReportBase.Alignment.Default, ReportBase.VerticalAlignment.Default);
				this.AddColumn(ref table3, ref cells, ref col, "", ref units, BaseLyr.DimensionalFiguresLibrary.dfLen, this.UnitsNm, null, ReportBase.Alignment.Default, ReportBase.VerticalAlignment.Default);
				this.AddColumn(ref table3, ref cells, ref col, "", ref units, BaseLyr.DimensionalFiguresLibrary.dfLen, this.UnitsNm, null, ReportBase.Alignment.Default, ReportBase.VerticalAlignment.Default);
				this.AddColumn(ref table3, ref cells, ref col, "", ref units, BaseLyr.DimensionalFiguresLibrary.dfLen, this.UnitsNm, null, ReportBase.Alignment.Default, ReportBase.VerticalAlignment.Default);
				this.AddColumn(ref table3, ref cells, ref col, "", ref units, null, null, null, ReportBase.Alignment.Default, ReportBase.VerticalAlignment.Default);
				this.AddColumn(ref table3, ref cells, ref col, "deg", ref units, BaseLyr.DimensionalFiguresLibrary.dfPure, this.UnitsNm, null, ReportBase.Alignment.Default, ReportBase.VerticalAlignment.Default);
				this.AddColumn(ref table3, ref cells, ref col, "deg", ref units, BaseLyr.DimensionalFiguresLibrary.dfPure, this.UnitsNm, null, ReportBase.Alignment.Default, ReportBase.VerticalAlignment.Default);
				this.AddColumn(ref table3, ref cells, ref col, "", ref units, null, null, null, ReportBase.Alignment.Default, ReportBase.VerticalAlignment.Default);
				// Walls are enumerated as object and cast to Wall, so an element of any other type
				// would throw InvalidCastException. The Wall is then used through the Surface type
				// to reach its elements.
				foreach (object obj in this._model.Elements.Walls)
				{
					_3DMCore.Surface surface = (_3DMCore.Wall)obj;
					// Each line foundation of each wall becomes one row of 14 cells.
					foreach (_3DMCore.LineFoundation lineFoundation in surface.Elements.LineFoundations)
					{
						this.SetRow(ref table3, ref cells, ref col, lineFoundation.Id, 1, 1, ReportBase.Alignment.Default, ReportBase.VerticalAlignment.Default);
						// ComputationalNode[0] fills the V1 X/Y/Z columns and ComputationalNode[1]
						// fills V2.
						this.SetRow(ref table3, ref cells, ref col, lineFoundation.ComputationalNode[0].x, 1, 1, 2, "", ReportBase.Alignment.Default, ReportBase.VerticalAlignment.Default);
						this.SetRow(ref table3, ref cells, ref col, lineFoundation.ComputationalNode[0].y, 1, 1, 2, "", ReportBase.Alignment.Default, ReportBase.VerticalAlignment.Default);
						this.SetRow(ref table3, ref cells, ref col, lineFoundation.ComputationalNode[0].z, 1, 1, 2, "", ReportBase.Alignment.Default, ReportBase.VerticalAlignment.Default);
						this.SetRow(ref table3, ref cells, ref col, lineFoundation.ComputationalNode[1].x, 1, 1, 2, "", ReportBase.Alignment.Default, ReportBase.VerticalAlignment.Default);
						this.SetRow(ref table3, ref cells, ref col, lineFoundation.ComputationalNode[1].y, 1, 1, 2, "", ReportBase.Alignment.Default, ReportBase.VerticalAlignment.Default);
						this.SetRow(ref table3, ref cells, ref col, lineFoundation.ComputationalNode[1].z, 1, 1, 2, "", ReportBase.Alignment.Default, ReportBase.VerticalAlignment.Default);
						// Length and B come from the foundation object itself, so they are printed
						// even when no geotechnical data is attached.
						this.SetRow(ref table3, ref cells, ref col, lineFoundation.GetLen(), 1, 1, 2, "", ReportBase.Alignment.Default, ReportBase.VerticalAlignment.Default);
						this.SetRow(ref table3, ref cells, ref col, lineFoundation.GetGeoBContactMaster(), 1, 1, 2, "", ReportBase.Alignment.Default, ReportBase.VerticalAlignment.Default);
						// The geotechnical data is looked up in the trace's ThirdPartyData, using
						// the current _ModelGeo as the key.
						_3DMCore.ThirdPartyData thirdPartyData = null;
						// The && short-circuits, so Find is not called when ThirdPartyData is
						// null. When data exists, Find runs once for this test and once more for
						// the assignment.
						if (lineFoundation.Trace.ThirdPartyData != null && lineFoundation.Trace.ThirdPartyData.Find(this._ModelGeo) != null)
						{
							thirdPartyData = lineFoundation.Trace.ThirdPartyData.Find(this._ModelGeo);
						}
						// Without data for this model, the five remaining cells (D, Str, α, β and
						// type) are all "ND".
						if (thirdPartyData == null)
						{
							this.SetRow(ref table3, ref cells, ref col, "ND", 1, 1, ReportBase.Alignment.Default, ReportBase.VerticalAlignment.Default);
							this.SetRow(ref table3, ref cells, ref col, "ND", 1, 1, ReportBase.Alignment.Default, ReportBase.VerticalAlignment.Default);
							this.SetRow(ref table3, ref cells, ref col, "ND", 1, 1, ReportBase.Alignment.Default, ReportBase.VerticalAlignment.Default);
							this.SetRow(ref table3, ref cells, ref col, "ND", 1, 1, ReportBase.Alignment.Default, ReportBase.VerticalAlignment.Default);
							this.SetRow(ref table3, ref cells, ref col, "ND", 1, 1, ReportBase.Alignment.Default, ReportBase.VerticalAlignment.Default);
						}
						else
						{
							// The found entry is cast to DatiFondazione, which throws
							// InvalidCastException if the entry stored for this model is of
							// another type.
							_3DMGeoCore.DatiFondazione datiFondazione = (_3DMGeoCore.DatiFondazione)thirdPartyData;
							// All five geotechnical cells require an assigned stratigraphy.
							// Without one, D, α and β are also replaced by "ND", even though the
							// data object exists.
							if (datiFondazione.Stratigrafia != null)
							{
								this.SetRow(ref table3, ref cells, ref col, datiFondazione.D, 1, 1, 2, "", ReportBase.Alignment.Default, ReportBase.VerticalAlignment.Default);
								this.SetRow(ref table3, ref cells, ref col, datiFondazione.Stratigrafia.Name, 1, 1, ReportBase.Alignment.Default, ReportBase.VerticalAlignment.Default);
								this.SetRow(ref table3, ref cells, ref col, datiFondazione.alpha, 1, 1, 2, "", ReportBase.Alignment.Default, ReportBase.VerticalAlignment.Default);
								this.SetRow(ref table3, ref cells, ref col, datiFondazione.beta, 1, 1, 2, "", ReportBase.Alignment.Default, ReportBase.VerticalAlignment.Default);
								// Only TypeFoundationEnum.Rigido is written as "FR". Every other
								// value of TypeFoundation is written as "FD".
								if (datiFondazione.TypeFoundation == _3DMGeoCore.ModelGeo.TypeFoundationEnum.Rigido)
								{
									this.SetRow(ref table3, ref cells, ref col, "FR", 1, 1, ReportBase.Alignment.Default, ReportBase.VerticalAlignment.Default);
								}
								else
								{
									this.SetRow(ref table3, ref cells, ref col, "FD", 1, 1, ReportBase.Alignment.Default, ReportBase.VerticalAlignment.Default);
								}
							}
							else
							{
								this.SetRow(ref table3, ref cells, ref col, "ND", 1, 1, ReportBase.Alignment.Default, ReportBase.VerticalAlignment.Default);
								this.SetRow(ref table3, ref cells, ref col, "ND", 1, 1, ReportBase.Alignment.Default, ReportBase.VerticalAlignment.Default);
								this.SetRow(ref table3, ref cells, ref col, "ND", 1, 1, ReportBase.Alignment.Default, ReportBase.VerticalAlignment.Default);
								this.SetRow(ref table3, ref cells, ref col, "ND", 1, 1, ReportBase.Alignment.Default, ReportBase.VerticalAlignment.Default);
								this.SetRow(ref table3, ref cells, ref col, "ND", 1, 1, ReportBase.Alignment.Default, ReportBase.VerticalAlignment.Default);
							}
						}
					}
				}
				// The legend follows the ten header columns in order. The last three entries,
				// Msg242, Msg243 and Msg256, sit one level deeper, at rient(4), after the Msg241
				// entry.
				if (table3 != null)
				{
					// The foundation table's title comes from a single dictionary entry, with no
					// suffix.
					table3.text = lang3dm.Language.GetFromDictionary("ModelGeo", "ModelGeo_Msg230");
					this.SetLegend(ref table3, this.rient(2) + lang3dm.Language.GetFromDictionary("ModelGeo", "ModelGeo_Msg232"), null, false);
					this.SetLegend(ref table3, this.rient(2) + "V" + this.Sub("1") + lang3dm.Language.GetFromDictionary("ModelGeo", "ModelGeo_Msg233"), null, false);
					this.SetLegend(ref table3, this.rient(2) + "V" + this.Sub("2") + lang3dm.Language.GetFromDictionary("ModelGeo", "ModelGeo_Msg234"), null, false);
					this.SetLegend(ref table3, this.rient(2) + lang3dm.Language.GetFromDictionary("ModelGeo", "ModelGeo_Msg235"), null, false);
					this.SetLegend(ref table3, this.rient(2) + lang3dm.Language.GetFromDictionary("ModelGeo", "ModelGeo_Msg236"), null, false);
					this.SetLegend(ref table3, this.rient(2) + lang3dm.Language.GetFromDictionary("ModelGeo", "ModelGeo_Msg237"), null, false);
					this.SetLegend(ref table3, this.rient(2) + lang3dm.Language.GetFromDictionary("ModelGeo", "ModelGeo_Msg238"), null, false);
					this.SetLegend(ref table3, this.rient(2) + "α" + lang3dm.Language.GetFromDictionary("ModelGeo", "ModelGeo_Msg239"), null, false);
					this.SetLegend(ref table3, this.rient(2) + "β" + lang3dm.Language.GetFromDictionary("ModelGeo", "ModelGeo_Msg240"), null, false);
					this.SetLegend(ref table3, this.rient(2) + lang3dm.Language.GetFromDictionary("ModelGeo", "ModelGeo_Msg241"), null, false);
					this.SetLegend(ref table3, this.rient(4) + lang3dm.Language.GetFromDictionary("ModelGeo", "ModelGeo_Msg242"), null, false);
					this.SetLegend(ref table3, this.rient(4) + lang3dm.Language.GetFromDictionary("ModelGeo", "ModelGeo_Msg243"), null, false);
					this.SetLegend(ref table3, this.rient(4) + lang3dm.Language.GetFromDictionary("ModelGeo", "ModelGeo_Msg256"), null, false);
				}
				// This is the last table, and the enumeration ends after it is consumed.
				yield return table3;
			}
		}

	}
}
