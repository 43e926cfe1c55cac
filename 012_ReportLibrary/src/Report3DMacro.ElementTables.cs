/*
 * Builds the report's element tables from the loaded model and hands them out one at a time
 * through a C# iterator, so each table is built only when the caller asks for the next item. Each
 * section checks that its table kind is in tableselected and that the model has matching elements
 * or a matching flag. It then creates the table with InitArray, defines the header with
 * AddMainColumn and AddColumn, and fills it with SetRow while walking walls, panels, bodies,
 * frames, foundations, floors, nodes or element groups. Finally it adds a title and legend lines
 * and yields the table. All sections share the cells, columnFormats and cellIndex locals and the
 * ww field. Entries that take several rows use row spans, with "@" in the cells those spans cover.
 */
using lang3dm;
using ReportBase;
using System;
using System.Collections;
using System.Collections.Generic;
using System.Drawing;
using System.Linq;
using System.Windows.Forms;
namespace ReportLibrary
{
	internal partial class Report3DMacro : ReportBase.ReportBase
	{
		/// <summary>
		/// Returns the selected tables in a fixed order: panels, reinforced panel settings, bodies,
		/// point loads on panels, frames, line foundations, floors, nodes to check (optionally
		/// followed by an FRP table), then element groups. A section runs only when its
		/// ReportTableEnum value is in tableselected and its count or flag test passes, so a model
		/// with nothing selected yields an empty sequence. The code after each yield return runs
		/// only when the caller moves to the next item.
		/// </summary>
		public IEnumerable<Table> Tables()
		{
			// cellIndex, cells and columnFormats are shared by every section and passed by
			// reference to the table helpers. InitArray receives cells and columnFormats but not
			// cellIndex. The first AddMainColumn call of each section therefore gets whatever
			// value cellIndex was left with by the previous section.
			int cellIndex = 0;
			string[] cells = null;
			string[] columnFormats = null;
			// nTested and tTesteNodi are used only by the node-check section. nTested decides
			// whether the FRP table follows the node table.
			bool nTested = false;
			Table tTesteNodi = null;

			// Panels table: one row per panel, grouped under each wall that has panels.
			if (this.tableselected.Contains(ReportTableEnum.Panels) && this.PanelCount > 0)
			{
				// The count passed to InitArray equals the number of AddColumn calls that follow
				// and also the sum of the AddMainColumn spans (1+1+1+4+1+1+1 = 10). Every other
				// section keeps these three numbers equal as well, so a column added in one place
				// must be added in the other two.
				Table tpanels = this.InitArray(ref columnFormats, ref cells, 10);
				// ww is passed by reference to each SetProgressiveMessagges call in this header,
				// so any change a call makes to it carries into the next call. This assignment
				// fixes its value before the first of those calls. Each section that uses ww sets
				// it again rather than relying on the value a previous section left behind.
				this.ww = 619;
				this.AddMainColumn(ref tpanels, ref cells, ref cellIndex, "Id", 1, Alignment.Default, VerticalAlignment.Top);
				this.AddMainColumn(ref tpanels, ref cells, ref cellIndex, SetProgressiveMessagges(ref ww), 1, Alignment.Default, VerticalAlignment.Top);
				this.AddMainColumn(ref tpanels, ref cells, ref cellIndex, SetProgressiveMessagges(ref ww), 1, Alignment.Default, VerticalAlignment.Top);
				// This main header spans four sub-columns. The four "n"-prefixed AddColumn entries
				// below sit under it and receive the four computational node ids of each panel.
				this.AddMainColumn(ref tpanels, ref cells, ref cellIndex, SetProgressiveMessagges(ref ww), 4, Alignment.Default, VerticalAlignment.Top);
				this.AddMainColumn(ref tpanels, ref cells, ref cellIndex, "H", 1, Alignment.Default, VerticalAlignment.Top);
				this.AddMainColumn(ref tpanels, ref cells, ref cellIndex, "B", 1, Alignment.Default, VerticalAlignment.Top);
				this.AddMainColumn(ref tpanels, ref cells, ref cellIndex, SetProgressiveMessagges(ref ww), 1, Alignment.Default, VerticalAlignment.Top);
				this.AddColumn(ref tpanels, ref cells, ref cellIndex, "", ref columnFormats);
				this.AddColumn(ref tpanels, ref cells, ref cellIndex, "", ref columnFormats);
				this.AddColumn(ref tpanels, ref cells, ref cellIndex, "", ref columnFormats);
				this.AddColumn(ref tpanels, ref cells, ref cellIndex, "n" + SetProgressiveMessagges(ref ww), ref columnFormats);
				this.AddColumn(ref tpanels, ref cells, ref cellIndex, "n" + SetProgressiveMessagges(ref ww), ref columnFormats);
				this.AddColumn(ref tpanels, ref cells, ref cellIndex, "n" + SetProgressiveMessagges(ref ww), ref columnFormats);
				this.AddColumn(ref tpanels, ref cells, ref cellIndex, "n" + SetProgressiveMessagges(ref ww), ref columnFormats);
				// The H and B columns carry the length figure in UnitsNcm and receive the GetH and
				// GetB values written in each row.
				this.AddColumn(ref tpanels, ref cells, ref cellIndex, "", ref columnFormats, BaseLyr.DimensionalFiguresLibrary.dfLen, this.UnitsNcm);
				this.AddColumn(ref tpanels, ref cells, ref cellIndex, "", ref columnFormats, BaseLyr.DimensionalFiguresLibrary.dfLen, this.UnitsNcm);
				this.AddColumn(ref tpanels, ref cells, ref cellIndex, "", ref columnFormats);
				// Each wall item is cast to _3DMCore.Surface, and the rows below come from its
				// Elements.Panels collection.
				IEnumerator enumerator = this._model.Elements.Walls.GetEnumerator();

				while (enumerator.MoveNext())
				{
					_3DMCore.Surface surface = (_3DMCore.Surface)enumerator.Current;

					// WriteFill receives the wall name only for walls that have panels, and it
					// does so just before that wall's panel rows. Walls without panels add nothing
					// to the table.
					if (surface.Elements.Panels.Count() > 0)
					{
						this.WriteFill(ref tpanels, surface.ElementName(false));

						IEnumerator enumerator2 = surface.Elements.Panels.GetEnumerator();

						while (enumerator2.MoveNext())
						{
							_3DMCore.Panel panel = (_3DMCore.Panel)enumerator2.Current;

							// Cells are written left to right in header order: id, type text,
							// format name, four node ids, H, B and reinforcement text.
							this.SetRow(ref tpanels, ref cells, ref cellIndex, panel.Id);

							// The type cell uses message 627 for panel formats and message 628 for
							// material formats. No type cell is written for a format of any other
							// type.
							if (panel.Format.FormatType == _3DMCore.formatType.panel)
							{
								this.SetRow(ref tpanels, ref cells, ref cellIndex, SetProgressiveMessagges(627));
							}
							else if (panel.Format.FormatType == _3DMCore.formatType.Materiale)
							{
								this.SetRow(ref tpanels, ref cells, ref cellIndex, SetProgressiveMessagges(628));
							}

							this.SetRow(ref tpanels, ref cells, ref cellIndex, panel.Format.Name);
							// ComputationalNode is read at indices 0 to 3, so each panel listed
							// here needs at least four computational nodes.
							this.SetRow(ref tpanels, ref cells, ref cellIndex, panel.ComputationalNode[0].Id);
							this.SetRow(ref tpanels, ref cells, ref cellIndex, panel.ComputationalNode[1].Id);
							this.SetRow(ref tpanels, ref cells, ref cellIndex, panel.ComputationalNode[2].Id);
							this.SetRow(ref tpanels, ref cells, ref cellIndex, panel.ComputationalNode[3].Id);
							this.SetRow(ref tpanels, ref cells, ref cellIndex, panel.GetH(), 1, 1, 2);
							this.SetRow(ref tpanels, ref cells, ref cellIndex, panel.GetB(), 1, 1, 2);
							this.SetRow(ref tpanels, ref cells, ref cellIndex, ModelManagement.PanelOperations.ReinforcementString(panel));
						}
					}
				}

				if (tpanels != null)
				{
					// The title and legend are set only after all rows exist. The legend texts
					// come from SetProgressiveMessagges with ww reset first, one call per legend
					// line, in the order the lines are added.
					tpanels.text = SetProgressiveMessagges(618);
					this.ww = 607;
					this.SetLegend(ref tpanels, this.rient(2) + SetProgressiveMessagges(ref ww), null, false);
					this.SetLegend(ref tpanels, this.rient(2) + SetProgressiveMessagges(ref ww), null, false);
					this.SetLegend(ref tpanels, this.rient(2) + SetProgressiveMessagges(ref ww), null, false);
					this.SetLegend(ref tpanels, this.rient(2) + SetProgressiveMessagges(ref ww), null, true);
					this.SetLegend(ref tpanels, this.rient(4) + SetProgressiveMessagges(ref ww), null, false);
					this.SetLegend(ref tpanels, this.rient(4) + SetProgressiveMessagges(ref ww), null, false);
					this.SetLegend(ref tpanels, this.rient(4) + SetProgressiveMessagges(ref ww), null, false);
					this.SetLegend(ref tpanels, this.rient(4) + SetProgressiveMessagges(ref ww), null, false);
					this.SetLegend(ref tpanels, this.rient(2) + SetProgressiveMessagges(ref ww), null, false);
					this.SetLegend(ref tpanels, this.rient(2) + SetProgressiveMessagges(ref ww), null, false);
					this.SetLegend(ref tpanels, this.rient(2) + SetProgressiveMessagges(ref ww), null, false);
				}

				// The table is yielded whenever the gate above passed, even if no wall contributed
				// a row.
				yield return tpanels;
			}

			// Reinforced masonry table: one row per masonry panel whose overriding features
			// replace fibers with one of three reinforcement types. The whole section is skipped
			// unless MasonryReinforceUsed is set.
			if (this.tableselected.Contains(ReportTableEnum.ReinforcedPanelsSettings) && this.MasonryReinforceUsed)
			{
				// There are 13 columns: id, material, reinforcement text, then ten material
				// values. Headers and legends here come from the language dictionary instead of
				// SetProgressiveMessagges, so ww is neither passed nor changed in this section.
				Table murfo = this.InitArray(ref columnFormats, ref cells, 13);
				this.AddMainColumn(ref murfo, ref cells, ref cellIndex, Language.GetFromDictionary("frmTab", "InputTab214"), 1, Alignment.Default, VerticalAlignment.Top);
				this.AddMainColumn(ref murfo, ref cells, ref cellIndex, Language.GetFromDictionary("frmTab", "InputTab215"), 1, Alignment.Default, VerticalAlignment.Top);
				this.AddMainColumn(ref murfo, ref cells, ref cellIndex, Language.GetFromDictionary("frmTab", "InputTab216"), 1, Alignment.Default, VerticalAlignment.Top);
				this.AddMainColumn(ref murfo, ref cells, ref cellIndex, Language.GetFromDictionary("frmTab", "InputTab217"), 6, Alignment.Default, VerticalAlignment.Top);
				this.AddMainColumn(ref murfo, ref cells, ref cellIndex, Language.GetFromDictionary("frmTab", "InputTab218"), 4, Alignment.Default, VerticalAlignment.Top);
				this.AddColumn(ref murfo, ref cells, ref cellIndex, "", ref columnFormats);
				this.AddColumn(ref murfo, ref cells, ref cellIndex, "", ref columnFormats);
				this.AddColumn(ref murfo, ref cells, ref cellIndex, "", ref columnFormats);
				// E, f_m, the f column with a dictionary subscript, G and τo are stresses in
				// UnitsNmm. The two ε columns are per mille, W is force per volume in UnitsKNm, μ
				// is a pure number and γu is a percentage.
				this.AddColumn(ref murfo, ref cells, ref cellIndex, "E", ref columnFormats, BaseLyr.DimensionalFiguresLibrary.dfTension, this.UnitsNmm);
				this.AddColumn(ref murfo, ref cells, ref cellIndex, "f" + Sub("m"), ref columnFormats, BaseLyr.DimensionalFiguresLibrary.dfTension, this.UnitsNmm);
				this.AddColumn(ref murfo, ref cells, ref cellIndex, "f" + Sub(Language.GetFromDictionary("frmTab", "InputTab219")), ref columnFormats, BaseLyr.DimensionalFiguresLibrary.dfTension, this.UnitsNmm);
				this.AddColumn(ref murfo, ref cells, ref cellIndex, "ε" + Sub("c"), ref columnFormats, BaseLyr.DimensionalFiguresLibrary.dfPermill, this.UnitsNmm);
				this.AddColumn(ref murfo, ref cells, ref cellIndex, "ε" + Sub("t"), ref columnFormats, BaseLyr.DimensionalFiguresLibrary.dfPermill, this.UnitsNmm);
				this.AddColumn(ref murfo, ref cells, ref cellIndex, "W", ref columnFormats, BaseLyr.DimensionalFiguresLibrary.dfForcePerVolume, this.UnitsKNm);
				this.AddColumn(ref murfo, ref cells, ref cellIndex, "G", ref columnFormats, BaseLyr.DimensionalFiguresLibrary.dfTension, this.UnitsNmm);
				this.AddColumn(ref murfo, ref cells, ref cellIndex, "τ" + Sub("o"), ref columnFormats, BaseLyr.DimensionalFiguresLibrary.dfTension, this.UnitsNmm);
				this.AddColumn(ref murfo, ref cells, ref cellIndex, "μ", ref columnFormats, BaseLyr.DimensionalFiguresLibrary.dfPure, this.UnitsNmm);
				this.AddColumn(ref murfo, ref cells, ref cellIndex, "γ" + Sub("u"), ref columnFormats, BaseLyr.DimensionalFiguresLibrary.dfPercent, this.UnitsNmm);
				// Unlike the panels table, no WriteFill call is made per wall here.
				IEnumerator enumerator3 = this._model.Elements.Walls.GetEnumerator();

				while (enumerator3.MoveNext())
				{
					_3DMCore.Surface surface2 = (_3DMCore.Surface)enumerator3.Current;

					if (surface2.Elements.Panels.Count() > 0)
					{
						IEnumerator enumerator4 = surface2.Elements.Panels.GetEnumerator();

						while (enumerator4.MoveNext())
						{
							_3DMCore.Panel panel2 = (_3DMCore.Panel)enumerator4.Current;

							// Panels whose format is not a MasonryWallTemplate are skipped
							// entirely.
							if (panel2.Format is _3DMCore.MasonryWallTemplate)
							{
								_3DMCore.PanelOverridingFeatures panelOverridingFeatures;

								// Overriding features from the mesh conditioner take precedence.
								// The region's features are used when the panel has no mesh
								// conditioner or the conditioner has none of its own. The result
								// can still be null, which the next test handles.
								if (panel2.MeshConditioner != null && panel2.MeshConditioner.OverridingFeatures != null)
								{
									panelOverridingFeatures = panel2.MeshConditioner.OverridingFeatures;
								}
								else
								{
									panelOverridingFeatures = panel2.Region.OverridingFeatures;
								}

								// A row is written only when OverrideFibers is set and the
								// reinforcement type is DalterenIntonacoArmato, MuraturaArmata or
								// Armox. Every other type adds nothing to the table.
								if (panelOverridingFeatures != null && panelOverridingFeatures.OverrideFibers && (panelOverridingFeatures.Fibers.ReinforceType == _3DMCore.FibersTemplate.ReinforceTypeEnum.DalterenIntonacoArmato || panelOverridingFeatures.Fibers.ReinforceType == _3DMCore.FibersTemplate.ReinforceTypeEnum.MuraturaArmata || panelOverridingFeatures.Fibers.ReinforceType == _3DMCore.FibersTemplate.ReinforceTypeEnum.Armox))
								{
									// The generate_material call matching the reinforcement type
									// runs before any SpecificMaterialCC field is read below, so
									// those reads must stay after it. Armox is called with false
									// as its second argument.
									if (panelOverridingFeatures.Fibers.ReinforceType == _3DMCore.FibersTemplate.ReinforceTypeEnum.DalterenIntonacoArmato)
									{
										_3DMCore.ModelElementManager.generate_material_DalterenIntonacoArmato(panel2);
									}

									if (panelOverridingFeatures.Fibers.ReinforceType == _3DMCore.FibersTemplate.ReinforceTypeEnum.MuraturaArmata)
									{
										_3DMCore.ModelElementManager.generate_material_MuraturaArmata(panel2);
									}

									if (panelOverridingFeatures.Fibers.ReinforceType == _3DMCore.FibersTemplate.ReinforceTypeEnum.Armox)
									{
										_3DMCore.ModelElementManager.generate_material_Armox(panel2, false);
									}

									// Each row has thirteen cells in header order. The two ε cells
									// fall back to "-" so that the count never drops.
									this.SetRow(ref murfo, ref cells, ref cellIndex, panel2.Id);
									this.SetRow(ref murfo, ref cells, ref cellIndex, panel2.GetMasonryMaterial().Name);
									this.SetRow(ref murfo, ref cells, ref cellIndex, ModelManagement.PanelOperations.ReinforcementString(panel2));
									this.SetRow(ref murfo, ref cells, ref cellIndex, panel2.SpecificMaterialCC._Eor, 1, 1, 2);
									this.SetRow(ref murfo, ref cells, ref cellIndex, panel2.SpecificMaterialCC._fmOr, 1, 1, 2);
									this.SetRow(ref murfo, ref cells, ref cellIndex, panel2.SpecificMaterialCC._fmtOr, 1, 1, 2);

									// εc is written only when the masonry material has
									// InterfaceRuptureCompression set and a nonzero
									// InterfaceDuctilityCompression, and the panel's own
									// OverridingFeatures fibers have a positive
									// FBNET_DuctilityCompression; otherwise the cell shows "-".
									// The εt cell below follows the same rule with the traction
									// values.
									if (panel2.GetMasonryMaterial().InterfaceRuptureCompression && panel2.GetMasonryMaterial().InterfaceDuctilityCompression != 0f && panel2.OverridingFeatures.Fibers.FBNET_DuctilityCompression > 0f)
									{
										this.SetRow(ref murfo, ref cells, ref cellIndex, panel2.SpecificMaterialCC.EpsilonR_Compression(), 1, 1, 2);
									}
									else
									{
										this.SetRow(ref murfo, ref cells, ref cellIndex, "-");
									}

									if (panel2.GetMasonryMaterial().InterfaceRuptureTraction && panel2.GetMasonryMaterial().InterfaceDuctilityTraction != 0f && panel2.OverridingFeatures.Fibers.FBNET_DuctilityTraction > 0f)
									{
										this.SetRow(ref murfo, ref cells, ref cellIndex, panel2.SpecificMaterialCC.EpsilonR_Traction(), 1, 1, 2);
									}
									else
									{
										this.SetRow(ref murfo, ref cells, ref cellIndex, "-");
									}

									this.SetRow(ref murfo, ref cells, ref cellIndex, panel2.SpecificMaterialCC.w, 1, 1, 2);
									this.SetRow(ref murfo, ref cells, ref cellIndex, panel2.SpecificMaterialCC.G, 1, 1, 2);
									this.SetRow(ref murfo, ref cells, ref cellIndex, panel2.SpecificMaterialCC.tau0, 1, 1, 2);
									this.SetRow(ref murfo, ref cells, ref cellIndex, panel2.SpecificMaterialCC.mu, 1, 1, 2);
									this.SetRow(ref murfo, ref cells, ref cellIndex, panel2.SpecificMaterialCC.gamma_u, 1, 1, 2);
								}
							}
						}
					}
				}

				if (murfo != null)
				{
					// Each legend line is a rient prefix followed by dictionary text. Some lines
					// put a symbol such as -ε, -τ, -μ or -γ between the prefix and the text.
					murfo.text = Language.GetFromDictionary("frmTab", "InputTab220");
					this.SetLegend(ref murfo, this.rient(2) + Language.GetFromDictionary("frmTab", "InputTab221"), null, false);
					this.SetLegend(ref murfo, this.rient(2) + Language.GetFromDictionary("frmTab", "InputTab222"), null, false);
					this.SetLegend(ref murfo, this.rient(2) + Language.GetFromDictionary("frmTab", "InputTab223"), null, false);
					this.SetLegend(ref murfo, this.rient(2) + Language.GetFromDictionary("frmTab", "InputTab224"), null, true);
					this.SetLegend(ref murfo, this.rient(4) + Language.GetFromDictionary("frmTab", "InputTab225"), null, false);
					this.SetLegend(ref murfo, this.rient(4) + Language.GetFromDictionary("frmTab", "InputTab226"), null, false);
					this.SetLegend(ref murfo, this.rient(4) + Language.GetFromDictionary("frmTab", "InputTab227"), null, false);
					this.SetLegend(ref murfo, this.rient(4) + "-ε" + Language.GetFromDictionary("frmTab", "InputTab228"), null, false);
					this.SetLegend(ref murfo, this.rient(4) + "-ε" + Language.GetFromDictionary("frmTab", "InputTab229"), null, false);
					this.SetLegend(ref murfo, this.rient(4) + Language.GetFromDictionary("frmTab", "InputTab230"), null, false);
					this.SetLegend(ref murfo, this.rient(2) + Language.GetFromDictionary("frmTab", "InputTab231"), null, true);
					this.SetLegend(ref murfo, this.rient(4) + Language.GetFromDictionary("frmTab", "InputTab232"), null, false);
					this.SetLegend(ref murfo, this.rient(4) + "-τ" + Language.GetFromDictionary("frmTab", "InputTab233"), null, false);
					this.SetLegend(ref murfo, this.rient(4) + "-μ" + Language.GetFromDictionary("frmTab", "InputTab234"), null, false);
					this.SetLegend(ref murfo, this.rient(4) + "-γ" + Language.GetFromDictionary("frmTab", "InputTab235"), null, false);
					this.SetLegend(ref murfo, this.rient(2) + Language.GetFromDictionary("frmTab", "InputTab236"), null, true);
				}

				yield return murfo;
			}

			// Bodies table: one row per body, grouped under each wall that has bodies.
			if (this.tableselected.Contains(ReportTableEnum.Bodies) && this.BodyCount > 0)
			{
				// There are five columns: id, type text, format name, node id list and
				// reinforcement text. As in the panels table, the type cell is written only for
				// panel and material formats.
				Table tbodies = this.InitArray(ref columnFormats, ref cells, 5);
				this.ww = 619;
				this.AddMainColumn(ref tbodies, ref cells, ref cellIndex, "Id", 1, Alignment.Default, VerticalAlignment.Top);
				this.AddMainColumn(ref tbodies, ref cells, ref cellIndex, SetProgressiveMessagges(ref ww), 1, Alignment.Default, VerticalAlignment.Top);
				this.AddMainColumn(ref tbodies, ref cells, ref cellIndex, SetProgressiveMessagges(ref ww), 1, Alignment.Default, VerticalAlignment.Top);
				this.AddMainColumn(ref tbodies, ref cells, ref cellIndex, SetProgressiveMessagges(ref ww), 1, Alignment.Default, VerticalAlignment.Top);
				this.AddMainColumn(ref tbodies, ref cells, ref cellIndex, SetProgressiveMessagges(ref ww), 1, Alignment.Default, VerticalAlignment.Top);
				this.AddColumn(ref tbodies, ref cells, ref cellIndex, "", ref columnFormats);
				this.AddColumn(ref tbodies, ref cells, ref cellIndex, "", ref columnFormats);
				this.AddColumn(ref tbodies, ref cells, ref cellIndex, "", ref columnFormats);
				this.AddColumn(ref tbodies, ref cells, ref cellIndex, "", ref columnFormats);
				this.AddColumn(ref tbodies, ref cells, ref cellIndex, "", ref columnFormats);
				IEnumerator enumerator5 = this._model.Elements.Walls.GetEnumerator();

				while (enumerator5.MoveNext())
				{
					_3DMCore.Surface surface3 = (_3DMCore.Surface)enumerator5.Current;

					// Bodies is cast to CollectionBase to read its Count before WriteFill receives
					// the wall name.
					if (((CollectionBase)surface3.Elements.Bodies).Count > 0)
					{
						this.WriteFill(ref tbodies, surface3.ElementName(false));

						IEnumerator enumerator6 = surface3.Elements.Bodies.GetEnumerator();

						while (enumerator6.MoveNext())
						{
							_3DMCore.Body body = (_3DMCore.Body)enumerator6.Current;

							this.SetRow(ref tbodies, ref cells, ref cellIndex, body.Id);

							if (body.Format.FormatType == _3DMCore.formatType.panel)
							{
								this.SetRow(ref tbodies, ref cells, ref cellIndex, SetProgressiveMessagges(627));
							}
							else if (body.Format.FormatType == _3DMCore.formatType.Materiale)
							{
								this.SetRow(ref tbodies, ref cells, ref cellIndex, SetProgressiveMessagges(628));
							}

							this.SetRow(ref tbodies, ref cells, ref cellIndex, body.Format.Name);
							// All computational node ids are joined with "; ", so nodes 3, 5 and 9
							// give "3; 5; 9". Index 0 is read before the loop, so each body needs
							// at least one computational node.
							int id = body.ComputationalNode[0].Id;
							string st = id.ToString();

							for (int n = 1; n < body.ComputationalNode.Count(); n++)
							{
								st = st + "; " + body.ComputationalNode[n].Id.ToString();
							}

							this.SetRow(ref tbodies, ref cells, ref cellIndex, st);
							this.SetRow(ref tbodies, ref cells, ref cellIndex, ModelManagement.PanelOperations.ReinforcementString(body));
						}
					}
				}

				if (tbodies != null)
				{
					tbodies.text = SetProgressiveMessagges(605) + " rigidi";
					this.ww = 607;
					this.SetLegend(ref tbodies, this.rient(2) + SetProgressiveMessagges(ref ww), null, false);
					this.SetLegend(ref tbodies, this.rient(2) + SetProgressiveMessagges(ref ww), null, false);
					this.SetLegend(ref tbodies, this.rient(2) + SetProgressiveMessagges(ref ww), null, false);
					this.SetLegend(ref tbodies, this.rient(2) + SetProgressiveMessagges(ref ww) + Language.GetFromDictionary("frmTab", "InputTab237"), null, false);
					this.ww += 6;
					this.SetLegend(ref tbodies, this.rient(2) + SetProgressiveMessagges(ref ww), null, false);
				}

				yield return tbodies;
			}

			// Point-load table for panels: every panel whose AppliedDisps holds a non-null entry
			// gets three rows, one each for the X, Y and Z components. The rows show either
			// displacement-flagged entries or force entries.
			if (this.tableselected.Contains(ReportTableEnum.LoadPanels) && this.PointForceDispOnPanelCount > 0)
			{
				// There are 14 columns: id, one single column, then two groups of six, each made
				// of a text column, a Dir column and four values. The first group holds
				// displacement entries as UnitsNcm lengths and the second holds force entries, so
				// each row fills one group and leaves the other as "-".
				Table tLoadOnP = this.InitArray(ref columnFormats, ref cells, 14);
				this.ww = 648;
				this.AddMainColumn(ref tLoadOnP, ref cells, ref cellIndex, "Id", 1, Alignment.Default, VerticalAlignment.Top);
				this.AddMainColumn(ref tLoadOnP, ref cells, ref cellIndex, SetProgressiveMessagges(ref ww), 1, Alignment.Default, VerticalAlignment.Top);
				// Each of these headers joins two texts with an HTML line break. The two calls
				// each receive ww, in the order written.
				this.AddMainColumn(ref tLoadOnP, ref cells, ref cellIndex, SetProgressiveMessagges(ref ww) + "<br>" + SetProgressiveMessagges(ref ww), 6, Alignment.Default, VerticalAlignment.Top);
				this.AddMainColumn(ref tLoadOnP, ref cells, ref cellIndex, SetProgressiveMessagges(ref ww) + "<br>" + SetProgressiveMessagges(ref ww), 6, Alignment.Default, VerticalAlignment.Top);
				this.AddColumn(ref tLoadOnP, ref cells, ref cellIndex, "", ref columnFormats);
				this.AddColumn(ref tLoadOnP, ref cells, ref cellIndex, "", ref columnFormats);
				this.AddColumn(ref tLoadOnP, ref cells, ref cellIndex, SetProgressiveMessagges(ref ww), ref columnFormats);
				this.AddColumn(ref tLoadOnP, ref cells, ref cellIndex, "Dir", ref columnFormats);
				this.AddColumn(ref tLoadOnP, ref cells, ref cellIndex, "n" + SetProgressiveMessagges(ref ww), ref columnFormats, BaseLyr.DimensionalFiguresLibrary.dfLen, this.UnitsNcm);
				this.AddColumn(ref tLoadOnP, ref cells, ref cellIndex, "n" + SetProgressiveMessagges(ref ww), ref columnFormats, BaseLyr.DimensionalFiguresLibrary.dfLen, this.UnitsNcm);
				this.AddColumn(ref tLoadOnP, ref cells, ref cellIndex, "n" + SetProgressiveMessagges(ref ww), ref columnFormats, BaseLyr.DimensionalFiguresLibrary.dfLen, this.UnitsNcm);
				this.AddColumn(ref tLoadOnP, ref cells, ref cellIndex, "n" + SetProgressiveMessagges(ref ww), ref columnFormats, BaseLyr.DimensionalFiguresLibrary.dfLen, this.UnitsNcm);
				this.AddColumn(ref tLoadOnP, ref cells, ref cellIndex, SetProgressiveMessagges(ref ww), ref columnFormats);
				this.AddColumn(ref tLoadOnP, ref cells, ref cellIndex, "Dir", ref columnFormats);
				this.AddColumn(ref tLoadOnP, ref cells, ref cellIndex, "n" + SetProgressiveMessagges(ref ww), ref columnFormats, BaseLyr.DimensionalFiguresLibrary.dfForce, this.UnitsNcm);
				this.AddColumn(ref tLoadOnP, ref cells, ref cellIndex, "n" + SetProgressiveMessagges(ref ww), ref columnFormats, BaseLyr.DimensionalFiguresLibrary.dfForce, this.UnitsNcm);
				this.AddColumn(ref tLoadOnP, ref cells, ref cellIndex, "n" + SetProgressiveMessagges(ref ww), ref columnFormats, BaseLyr.DimensionalFiguresLibrary.dfForce, this.UnitsNcm);
				this.AddColumn(ref tLoadOnP, ref cells, ref cellIndex, "n" + SetProgressiveMessagges(ref ww), ref columnFormats, BaseLyr.DimensionalFiguresLibrary.dfForce, this.UnitsNcm);
				IEnumerator enumerator7 = this._model.Elements.Walls.GetEnumerator();

				while (enumerator7.MoveNext())
				{
					_3DMCore.Surface surface4 = (_3DMCore.Surface)enumerator7.Current;

					if (surface4.Elements.Panels.Count() > 0)
					{
						// g makes sure WriteFill gets the wall name only once, just before the
						// first loaded panel of that wall. Walls that have panels but no loads are
						// not named.
						bool g = false;
						IEnumerator enumerator8 = surface4.Elements.Panels.GetEnumerator();

						while (enumerator8.MoveNext())
						{
							_3DMCore.Panel panel3 = (_3DMCore.Panel)enumerator8.Current;
							int typePD = 0;
							_3DMCore.LoadCondition loadCondition = null;

							// The first non-null entry of AppliedDisps decides the layout: typePD
							// becomes 1 when that entry is flagged Displacement, 2 otherwise, and
							// stays 0 when every entry is null. For entries [null, force,
							// displacement, null], typePD is 2. loadCondition is taken from that
							// same entry.
							IEnumerator enumerator9 = panel3.AppliedDisps.GetEnumerator();

							while (enumerator9.MoveNext())
							{
								_3DMCore.PointLoad pointLoad = (_3DMCore.PointLoad)enumerator9.Current;

								if (pointLoad != null && pointLoad.Displacement)
								{
									typePD = 1;
									loadCondition = pointLoad.LoadCondition;

									break;
								}

								if (pointLoad != null)
								{
									typePD = 2;
									loadCondition = pointLoad.LoadCondition;

									break;
								}
							}

							// Only panels with typePD 1 or 2 get rows. Panels whose entries are
							// all null are left out of the table.
							if (typePD != 0)
							{
								if (!g)
								{
									this.WriteFill(ref tLoadOnP, surface4.ElementName(false));

									g = true;
								}

								// The id and the "-" second cell span three rows, one for each
								// component row written below.
								this.SetRow(ref tLoadOnP, ref cells, ref cellIndex, panel3.Id, 3);
								this.SetRow(ref tLoadOnP, ref cells, ref cellIndex, "-", 3);

								switch (typePD)
								{
									case 0:
										this.SetRow(ref tLoadOnP, ref cells, ref cellIndex, "-", 3);
										this.SetRow(ref tLoadOnP, ref cells, ref cellIndex, "-", 3);
										this.SetRow(ref tLoadOnP, ref cells, ref cellIndex, "-", 3);
										this.SetRow(ref tLoadOnP, ref cells, ref cellIndex, "-", 3);
										this.SetRow(ref tLoadOnP, ref cells, ref cellIndex, "-", 3);
										this.SetRow(ref tLoadOnP, ref cells, ref cellIndex, "-", 3);
										this.SetRow(ref tLoadOnP, ref cells, ref cellIndex, "-", 3);
										this.SetRow(ref tLoadOnP, ref cells, ref cellIndex, "-", 3);
										this.SetRow(ref tLoadOnP, ref cells, ref cellIndex, "-", 3);
										this.SetRow(ref tLoadOnP, ref cells, ref cellIndex, "-", 3);
										this.SetRow(ref tLoadOnP, ref cells, ref cellIndex, "-", 3);
										this.SetRow(ref tLoadOnP, ref cells, ref cellIndex, "-", 3);

										break;

									case 1:
										// Displacement row: the load condition name spans three
										// rows, message 664 goes in the Dir column, and then one
										// cell follows per AppliedDisps entry, with "-" filling
										// the force group. With four entries, the X values fill
										// the four length columns.
										this.SetRow(ref tLoadOnP, ref cells, ref cellIndex, loadCondition.Name, 3);
										this.SetRow(ref tLoadOnP, ref cells, ref cellIndex, SetProgressiveMessagges(664));

										// Entries are walked in slot order and null entries print
										// "-", so each value stays under its own column.
										IEnumerator enumerator10 = panel3.AppliedDisps.GetEnumerator();

										while (enumerator10.MoveNext())
										{
											_3DMCore.PointLoad pointLoad2 = (_3DMCore.PointLoad)enumerator10.Current;

											if (pointLoad2 != null)
											{
												this.SetRow(ref tLoadOnP, ref cells, ref cellIndex, pointLoad2.XValue, 1, 1, 2);
											}
											else
											{
												this.SetRow(ref tLoadOnP, ref cells, ref cellIndex, "-");
											}
										}

										this.SetRow(ref tLoadOnP, ref cells, ref cellIndex, "-", 3);
										this.SetRow(ref tLoadOnP, ref cells, ref cellIndex, "-");
										this.SetRow(ref tLoadOnP, ref cells, ref cellIndex, "-");
										this.SetRow(ref tLoadOnP, ref cells, ref cellIndex, "-");
										this.SetRow(ref tLoadOnP, ref cells, ref cellIndex, "-");
										this.SetRow(ref tLoadOnP, ref cells, ref cellIndex, "-");

										break;

									case 2:
										// Force row: the displacement group is "-", with its first
										// cell spanning three rows. Then come the load condition
										// name spanning three rows, the "Fx =" label and the X
										// value of each entry.
										this.SetRow(ref tLoadOnP, ref cells, ref cellIndex, "-", 3);
										this.SetRow(ref tLoadOnP, ref cells, ref cellIndex, "-");
										this.SetRow(ref tLoadOnP, ref cells, ref cellIndex, "-");
										this.SetRow(ref tLoadOnP, ref cells, ref cellIndex, "-");
										this.SetRow(ref tLoadOnP, ref cells, ref cellIndex, "-");
										this.SetRow(ref tLoadOnP, ref cells, ref cellIndex, "-");
										this.SetRow(ref tLoadOnP, ref cells, ref cellIndex, loadCondition.Name, 3);
										this.SetRow(ref tLoadOnP, ref cells, ref cellIndex, "Fx =");

										IEnumerator enumerator11 = panel3.AppliedDisps.GetEnumerator();

										while (enumerator11.MoveNext())
										{
											_3DMCore.PointLoad pointLoad3 = (_3DMCore.PointLoad)enumerator11.Current;

											if (pointLoad3 != null)
											{
												this.SetRow(ref tLoadOnP, ref cells, ref cellIndex, pointLoad3.XValue, 1, 1, 2);
											}
											else
											{
												this.SetRow(ref tLoadOnP, ref cells, ref cellIndex, "-");
											}
										}

										break;
								}

								// Writes the second row (i = 0, Y component) and the third row (i
								// = 1, Z component) of the panel.
								int i;

								for (i = 0; i <= 1; i++)
								{
									// These two "@" cells sit under the id and the second cell,
									// which span three rows from the first row.
									this.SetRow(ref tLoadOnP, ref cells, ref cellIndex, "@");
									this.SetRow(ref tLoadOnP, ref cells, ref cellIndex, "@");
									// typePD is found again from the first non-null entry with the
									// same test as above, so it matches the first row's choice.
									// loadCondition is not needed here because the name cell
									// already spans these rows.
									typePD = 0;

									IEnumerator enumerator12 = panel3.AppliedDisps.GetEnumerator();

									while (enumerator12.MoveNext())
									{
										_3DMCore.PointLoad pointLoad4 = (_3DMCore.PointLoad)enumerator12.Current;

										if (pointLoad4 != null && pointLoad4.Displacement)
										{
											typePD = 1;

											break;
										}

										if (pointLoad4 != null)
										{
											typePD = 2;

											break;
										}
									}

									switch (typePD)
									{
										case 0:
											this.SetRow(ref tLoadOnP, ref cells, ref cellIndex, "@");
											this.SetRow(ref tLoadOnP, ref cells, ref cellIndex, "@");
											this.SetRow(ref tLoadOnP, ref cells, ref cellIndex, "@");
											this.SetRow(ref tLoadOnP, ref cells, ref cellIndex, "@");
											this.SetRow(ref tLoadOnP, ref cells, ref cellIndex, "@");
											this.SetRow(ref tLoadOnP, ref cells, ref cellIndex, "@");
											this.SetRow(ref tLoadOnP, ref cells, ref cellIndex, "@");
											this.SetRow(ref tLoadOnP, ref cells, ref cellIndex, "@");
											this.SetRow(ref tLoadOnP, ref cells, ref cellIndex, "@");
											this.SetRow(ref tLoadOnP, ref cells, ref cellIndex, "@");
											this.SetRow(ref tLoadOnP, ref cells, ref cellIndex, "@");
											this.SetRow(ref tLoadOnP, ref cells, ref cellIndex, "@");

											break;

										case 1:
											// For displacement rows, i = 0 prints "Sy =" with Y
											// values and i = 1 prints "Sz =" with Z values. The
											// leading "@" fills the name cell covered by the first
											// row's span.
											if (i == 0)
											{
												this.SetRow(ref tLoadOnP, ref cells, ref cellIndex, "@");
												this.SetRow(ref tLoadOnP, ref cells, ref cellIndex, "Sy =");

												IEnumerator enumerator13 = panel3.AppliedDisps.GetEnumerator();

												while (enumerator13.MoveNext())
												{
													_3DMCore.PointLoad pointLoad5 = (_3DMCore.PointLoad)enumerator13.Current;

													if (pointLoad5 != null)
													{
														this.SetRow(ref tLoadOnP, ref cells, ref cellIndex, pointLoad5.YValue, 1, 1, 2);
													}
													else
													{
														this.SetRow(ref tLoadOnP, ref cells, ref cellIndex, "-");
													}
												}
											}
											else
											{
												this.SetRow(ref tLoadOnP, ref cells, ref cellIndex, "@");
												this.SetRow(ref tLoadOnP, ref cells, ref cellIndex, "Sz =");

												IEnumerator enumerator14 = panel3.AppliedDisps.GetEnumerator();

												while (enumerator14.MoveNext())
												{
													_3DMCore.PointLoad pointLoad6 = (_3DMCore.PointLoad)enumerator14.Current;

													if (pointLoad6 != null)
													{
														this.SetRow(ref tLoadOnP, ref cells, ref cellIndex, pointLoad6.ZValue, 1, 1, 2);
													}
													else
													{
														this.SetRow(ref tLoadOnP, ref cells, ref cellIndex, "-");
													}
												}
											}

											// Next come "@" under the spanning "-" of the force
											// group and "-" for its other five cells. With four
											// entries this keeps 14 cells per row: 2 + 2 + 4
											// values + 6.
											this.SetRow(ref tLoadOnP, ref cells, ref cellIndex, "@");
											this.SetRow(ref tLoadOnP, ref cells, ref cellIndex, "-");
											this.SetRow(ref tLoadOnP, ref cells, ref cellIndex, "-");
											this.SetRow(ref tLoadOnP, ref cells, ref cellIndex, "-");
											this.SetRow(ref tLoadOnP, ref cells, ref cellIndex, "-");
											this.SetRow(ref tLoadOnP, ref cells, ref cellIndex, "-");

											break;

										case 2:
											// Force rows mirror this layout. They write "@" plus
											// five "-" for the displacement group, then "@" under
											// the spanning name cell, the "Fy =" or "Fz =" label,
											// and the Y or Z values.
											this.SetRow(ref tLoadOnP, ref cells, ref cellIndex, "@");
											this.SetRow(ref tLoadOnP, ref cells, ref cellIndex, "-");
											this.SetRow(ref tLoadOnP, ref cells, ref cellIndex, "-");
											this.SetRow(ref tLoadOnP, ref cells, ref cellIndex, "-");
											this.SetRow(ref tLoadOnP, ref cells, ref cellIndex, "-");
											this.SetRow(ref tLoadOnP, ref cells, ref cellIndex, "-");

											if (i == 0)
											{
												this.SetRow(ref tLoadOnP, ref cells, ref cellIndex, "@");
												this.SetRow(ref tLoadOnP, ref cells, ref cellIndex, "Fy =");

												IEnumerator enumerator15 = panel3.AppliedDisps.GetEnumerator();

												while (enumerator15.MoveNext())
												{
													_3DMCore.PointLoad pointLoad7 = (_3DMCore.PointLoad)enumerator15.Current;

													if (pointLoad7 != null)
													{
														this.SetRow(ref tLoadOnP, ref cells, ref cellIndex, pointLoad7.YValue, 1, 1, 2);
													}
													else
													{
														this.SetRow(ref tLoadOnP, ref cells, ref cellIndex, "-");
													}
												}
											}
											else
											{
												this.SetRow(ref tLoadOnP, ref cells, ref cellIndex, "@");
												this.SetRow(ref tLoadOnP, ref cells, ref cellIndex, "Fz =");

												IEnumerator enumerator16 = panel3.AppliedDisps.GetEnumerator();

												while (enumerator16.MoveNext())
												{
													_3DMCore.PointLoad pointLoad8 = (_3DMCore.PointLoad)enumerator16.Current;

													if (pointLoad8 != null)
													{
														this.SetRow(ref tLoadOnP, ref cells, ref cellIndex, pointLoad8.ZValue, 1, 1, 2);
													}
													else
													{
														this.SetRow(ref tLoadOnP, ref cells, ref cellIndex, "-");
													}
												}
											}

											break;
									}
								}
							}
						}
					}
				}

				if (tLoadOnP != null)
				{
					// Sets the title and sixteen legend lines, with ww reset first so that the
					// legend texts start from the value assigned here.
					tLoadOnP.text = SetProgressiveMessagges(647);
					this.ww = 631;
					this.SetLegend(ref tLoadOnP, this.rient(2) + SetProgressiveMessagges(ref ww), null, false);
					this.SetLegend(ref tLoadOnP, this.rient(2) + SetProgressiveMessagges(ref ww), null, false);
					this.SetLegend(ref tLoadOnP, this.rient(2) + SetProgressiveMessagges(ref ww), null, true);
					this.SetLegend(ref tLoadOnP, this.rient(4) + SetProgressiveMessagges(ref ww), null, false);
					this.SetLegend(ref tLoadOnP, this.rient(4) + SetProgressiveMessagges(ref ww), null, false);
					this.SetLegend(ref tLoadOnP, this.rient(4) + SetProgressiveMessagges(ref ww), null, false);
					this.SetLegend(ref tLoadOnP, this.rient(4) + SetProgressiveMessagges(ref ww), null, false);
					this.SetLegend(ref tLoadOnP, this.rient(4) + SetProgressiveMessagges(ref ww), null, false);
					this.SetLegend(ref tLoadOnP, this.rient(4) + SetProgressiveMessagges(ref ww), null, false);
					this.SetLegend(ref tLoadOnP, this.rient(2) + SetProgressiveMessagges(ref ww), null, true);
					this.SetLegend(ref tLoadOnP, this.rient(4) + SetProgressiveMessagges(ref ww), null, false);
					this.SetLegend(ref tLoadOnP, this.rient(4) + SetProgressiveMessagges(ref ww), null, false);
					this.SetLegend(ref tLoadOnP, this.rient(4) + SetProgressiveMessagges(ref ww), null, false);
					this.SetLegend(ref tLoadOnP, this.rient(4) + SetProgressiveMessagges(ref ww), null, false);
					this.SetLegend(ref tLoadOnP, this.rient(4) + SetProgressiveMessagges(ref ww), null, false);
					this.SetLegend(ref tLoadOnP, this.rient(4) + SetProgressiveMessagges(ref ww), null, false);
				}

				yield return tLoadOnP;
			}

			// Frames table: an unloaded frame gets one row, and a frame with end point loads gets
			// three rows, one each for the X, Y and Z force components.
			if (this.tableselected.Contains(ReportTableEnum.Frames) && this.FrameCount > 0)
			{
				// There are nine columns: id, format name, two node ids, load name, then a
				// four-column group holding the unit cell, the Dir label and two values in percent
				// with UnitsNm.
				Table tframe = this.InitArray(ref columnFormats, ref cells, 9);
				this.ww = 684;
				this.AddMainColumn(ref tframe, ref cells, ref cellIndex, "Id", 1, Alignment.Default, VerticalAlignment.Top);
				this.AddMainColumn(ref tframe, ref cells, ref cellIndex, SetProgressiveMessagges(ref ww), 1, Alignment.Default, VerticalAlignment.Top);
				this.AddMainColumn(ref tframe, ref cells, ref cellIndex, SetProgressiveMessagges(ref ww), 2, Alignment.Default, VerticalAlignment.Top);
				this.AddMainColumn(ref tframe, ref cells, ref cellIndex, SetProgressiveMessagges(ref ww), 1, Alignment.Default, VerticalAlignment.Top);
				this.ww += 2;
				this.AddMainColumn(ref tframe, ref cells, ref cellIndex, SetProgressiveMessagges(ref ww) + "<br>" + SetProgressiveMessagges(ref ww), 4, Alignment.Default, VerticalAlignment.Top);
				this.AddColumn(ref tframe, ref cells, ref cellIndex, "", ref columnFormats);
				this.AddColumn(ref tframe, ref cells, ref cellIndex, "", ref columnFormats);
				this.AddColumn(ref tframe, ref cells, ref cellIndex, "n" + SetProgressiveMessagges(ref ww), ref columnFormats);
				this.AddColumn(ref tframe, ref cells, ref cellIndex, "n" + SetProgressiveMessagges(ref ww), ref columnFormats);
				// ww is assigned and adjusted between these header calls. The column that uses
				// message 696 asks for it by number and does not receive ww.
				this.ww = 693;
				this.AddColumn(ref tframe, ref cells, ref cellIndex, "", ref columnFormats);
				this.ww += 3;
				this.AddColumn(ref tframe, ref cells, ref cellIndex, SetProgressiveMessagges(696), ref columnFormats);
				this.AddColumn(ref tframe, ref cells, ref cellIndex, "Dir", ref columnFormats);
				this.ww = 697;
				this.AddColumn(ref tframe, ref cells, ref cellIndex, "n" + SetProgressiveMessagges(ref ww), ref columnFormats, BaseLyr.DimensionalFiguresLibrary.dfPercent, this.UnitsNm);
				this.AddColumn(ref tframe, ref cells, ref cellIndex, "n" + SetProgressiveMessagges(ref ww), ref columnFormats, BaseLyr.DimensionalFiguresLibrary.dfPercent, this.UnitsNm);
				// Only frames of Walls[0] are listed, and that wall is cast to Surface.
				IEnumerator enumerator17 = ((_3DMCore.Surface)this._model.Elements.Walls[0]).Elements.Frames.GetEnumerator();

				while (enumerator17.MoveNext())
				{
					_3DMCore.Frame frame = (_3DMCore.Frame)enumerator17.Current;

					// A frame counts as loaded only when its PointLoad collection has more than
					// one slot and slot 0 or slot 1 is non-null. Only slots 0 and 1 are read.
					if (frame.PointLoad.Count() > 1 && (frame.PointLoad[0] != null || frame.PointLoad[1] != null))
					{
						// The five leading cells span three rows. They are matched by the five "@"
						// cells written for the Y and Z rows.
						this.SetRow(ref tframe, ref cells, ref cellIndex, frame.Id, 3);

						if (frame.Format != null)
						{
							this.SetRow(ref tframe, ref cells, ref cellIndex, frame.Format.Name, 3);
						}
						else
						{
							this.SetRow(ref tframe, ref cells, ref cellIndex, SetProgressiveMessagges(700), 3);
						}

						this.SetRow(ref tframe, ref cells, ref cellIndex, frame.ComputationalNode[0].Id, 3);
						this.SetRow(ref tframe, ref cells, ref cellIndex, frame.ComputationalNode[1].Id, 3);

						if (frame.Load != null)
						{
							this.SetRow(ref tframe, ref cells, ref cellIndex, frame.Load.Name, 3);
						}
						else
						{
							this.SetRow(ref tframe, ref cells, ref cellIndex, "-", 3);
						}

						// These are per-frame working values. disp marks which end slots carry a
						// load. Unita holds the cell shown before the label: the load's format
						// name on the X row and "@" afterwards. F1 and F2 hold the component for
						// slot 0 and slot 1, scarico fills an empty slot, and lvl is its row span.
						int[] disp = new int[2];
						string[] Unita = new string[2];
						string Forza = null;
						float F1 = 0f;
						float F2 = 0f;
						string scarico = null;
						int lvl = 0;
						int i;

						// disp is 2 for a loaded slot and 0 for an empty one.
						for (i = 0; i <= 1; i++)
						{
							if (frame.PointLoad[i] != null)
							{
								disp[i] = 2;
							}
							else
							{
								disp[i] = 0;
							}
						}

						// One pass is made per component. i = 0 writes X with lvl 3, so the unit
						// and filler cells span all three rows. i = 1 and i = 2 write Y and Z with
						// "@" in those covered cells and a span of 1.
						for (i = 0; i <= 2; i++)
						{
							switch (i)
							{
								case 0:
									SetProgressiveMessagges(701);

									Forza = "Fx =";

									if (frame.PointLoad[0] != null)
									{
										F1 = frame.PointLoad[0].XValue;
										Unita[0] = frame.PointLoad[0].Format.Name;
									}

									if (frame.PointLoad[1] != null)
									{
										F2 = frame.PointLoad[1].XValue;
										Unita[1] = frame.PointLoad[1].Format.Name;
									}

									scarico = "-";
									lvl = 3;

									break;

								case 1:
									Forza = "Fy =";

									if (frame.PointLoad[0] != null)
									{
										F1 = frame.PointLoad[0].YValue;
									}

									if (frame.PointLoad[1] != null)
									{
										F2 = frame.PointLoad[1].YValue;
									}

									Unita[0] = "@";
									Unita[1] = "@";
									scarico = "@";
									lvl = 1;

									break;

								case 2:
									Forza = "Fz =";

									if (frame.PointLoad[0] != null)
									{
										F1 = frame.PointLoad[0].ZValue;
									}

									if (frame.PointLoad[1] != null)
									{
										F2 = frame.PointLoad[1].ZValue;
									}

									Unita[0] = "@";
									Unita[1] = "@";
									scarico = "@";
									lvl = 1;

									break;
							}

							// From the second row on, "@" fills the five cells covered by the
							// spans written with the frame's first row.
							if (i != 0)
							{
								this.SetRow(ref tframe, ref cells, ref cellIndex, "@");
								this.SetRow(ref tframe, ref cells, ref cellIndex, "@");
								this.SetRow(ref tframe, ref cells, ref cellIndex, "@");
								this.SetRow(ref tframe, ref cells, ref cellIndex, "@");
								this.SetRow(ref tframe, ref cells, ref cellIndex, "@");
							}

							// The pair of disp values sets the layout of the last four cells. A
							// load only on slot 0 gives unit, label, F1, filler. A load only on
							// slot 1 gives unit, label, filler, F2. Loads on both slots give slot
							// 0's unit, label, F1 and F2; for example, X values 2 and 5 produce
							// "name, Fx =, 2, 5".
							switch (disp[0])
							{
								case 0:
								{
									if (disp[1] == 0)
									{
										this.SetRow(ref tframe, ref cells, ref cellIndex, scarico, lvl);
										this.SetRow(ref tframe, ref cells, ref cellIndex, scarico, lvl);
										this.SetRow(ref tframe, ref cells, ref cellIndex, scarico, lvl);
										this.SetRow(ref tframe, ref cells, ref cellIndex, scarico, lvl);
									}
									else if (disp[1] == 1)
									{
										// continue here moves the enclosing for loop on to the
										// next component. A C# switch section must end in a jump
										// and cannot fall through into the next section.
										continue;
									}

									if (disp[1] != 2)
									{
										continue;
									}

									this.SetRow(ref tframe, ref cells, ref cellIndex, Unita[1], lvl);
									this.SetRow(ref tframe, ref cells, ref cellIndex, Forza);
									this.SetRow(ref tframe, ref cells, ref cellIndex, scarico, lvl);
									this.SetRow(ref tframe, ref cells, ref cellIndex, F2, 1, 1, 2);

									continue;
								}
								case 1:
								{
									if (disp[1] == 0)
									{
										this.SetRow(ref tframe, ref cells, ref cellIndex, scarico, lvl);
										this.SetRow(ref tframe, ref cells, ref cellIndex, scarico, lvl);
										this.SetRow(ref tframe, ref cells, ref cellIndex, scarico, lvl);
										this.SetRow(ref tframe, ref cells, ref cellIndex, scarico, lvl);
									}
									else if (disp[1] == 1)
									{
										continue;
									}

									if (disp[1] != 2)
									{
										continue;
									}

									this.SetRow(ref tframe, ref cells, ref cellIndex, Unita[1], lvl);
									this.SetRow(ref tframe, ref cells, ref cellIndex, Forza);
									this.SetRow(ref tframe, ref cells, ref cellIndex, scarico, lvl);
									this.SetRow(ref tframe, ref cells, ref cellIndex, F2, 1, 1, 2);

									continue;
								}
								case 2:
								{
									if (disp[1] == 0)
									{
										this.SetRow(ref tframe, ref cells, ref cellIndex, Unita[0], lvl);
										this.SetRow(ref tframe, ref cells, ref cellIndex, Forza);
										this.SetRow(ref tframe, ref cells, ref cellIndex, F1, 1, 1, 2);
										this.SetRow(ref tframe, ref cells, ref cellIndex, scarico, lvl);
									}
									else if (disp[1] == 1)
									{
										continue;
									}

									if (disp[1] != 2)
									{
										continue;
									}

									this.SetRow(ref tframe, ref cells, ref cellIndex, Unita[0], lvl);
									this.SetRow(ref tframe, ref cells, ref cellIndex, Forza);
									this.SetRow(ref tframe, ref cells, ref cellIndex, F1, 1, 1, 2);
									this.SetRow(ref tframe, ref cells, ref cellIndex, F2, 1, 1, 2);

									continue;
								}
							}
						}
					}
					else
					{
						// Unloaded frames get one row of nine cells: the five frame cells without
						// spans, followed by "-" in the four load columns.
						this.SetRow(ref tframe, ref cells, ref cellIndex, frame.Id);

						if (frame.Format != null)
						{
							this.SetRow(ref tframe, ref cells, ref cellIndex, frame.Format.Name);
						}
						else
						{
							this.SetRow(ref tframe, ref cells, ref cellIndex, SetProgressiveMessagges(700));
						}

						this.SetRow(ref tframe, ref cells, ref cellIndex, frame.ComputationalNode[0].Id);
						this.SetRow(ref tframe, ref cells, ref cellIndex, frame.ComputationalNode[1].Id);

						if (frame.Load != null)
						{
							this.SetRow(ref tframe, ref cells, ref cellIndex, frame.Load.Name);
						}
						else
						{
							this.SetRow(ref tframe, ref cells, ref cellIndex, "-");
						}

						this.SetRow(ref tframe, ref cells, ref cellIndex, "-");
						this.SetRow(ref tframe, ref cells, ref cellIndex, "-");
						this.SetRow(ref tframe, ref cells, ref cellIndex, "-");
						this.SetRow(ref tframe, ref cells, ref cellIndex, "-");
					}
				}

				if (tframe != null)
				{
					tframe.text = SetProgressiveMessagges(683);
					this.ww = 667;
					this.SetLegend(ref tframe, this.rient(2) + SetProgressiveMessagges(ref ww), null, false);
					this.SetLegend(ref tframe, this.rient(2) + SetProgressiveMessagges(ref ww), null, false);
					this.SetLegend(ref tframe, this.rient(2) + SetProgressiveMessagges(ref ww).Trim(), null, true);
					this.SetLegend(ref tframe, this.rient(4) + SetProgressiveMessagges(ref ww), null, false);
					this.SetLegend(ref tframe, this.rient(4) + SetProgressiveMessagges(ref ww), null, false);
					this.SetLegend(ref tframe, this.rient(2) + SetProgressiveMessagges(ref ww), null, false);
					this.ww += 5;
					this.SetLegend(ref tframe, this.rient(2) + SetProgressiveMessagges(ref ww).Trim(), null, true);
					this.SetLegend(ref tframe, this.rient(4) + SetProgressiveMessagges(ref ww), null, false);
					this.SetLegend(ref tframe, this.rient(4) + SetProgressiveMessagges(ref ww), null, false);
					this.SetLegend(ref tframe, this.rient(4) + SetProgressiveMessagges(ref ww), null, false);
					this.SetLegend(ref tframe, this.rient(4) + SetProgressiveMessagges(ref ww), null, false);
				}

				yield return tframe;
			}

			// Line foundations table: one row per foundation, or one row per non-null point-load
			// slot when the foundation has more than one slot.
			if (this.tableselected.Contains(ReportTableEnum.Foundations) && this.LineFoundationCount > 0)
			{
				// There are nine columns: id, format name, two node ids, L, B, then a three-column
				// load group holding the load name and two further values.
				Table tfoundation = this.InitArray(ref columnFormats, ref cells, 9);
				this.ww = 716;
				this.AddMainColumn(ref tfoundation, ref cells, ref cellIndex, "Id", 1, Alignment.Default, VerticalAlignment.Top);
				this.AddMainColumn(ref tfoundation, ref cells, ref cellIndex, SetProgressiveMessagges(ref ww), 1, Alignment.Default, VerticalAlignment.Top);
				this.AddMainColumn(ref tfoundation, ref cells, ref cellIndex, SetProgressiveMessagges(ref ww), 2, Alignment.Default, VerticalAlignment.Top);
				this.AddMainColumn(ref tfoundation, ref cells, ref cellIndex, "L", 1, Alignment.Default, VerticalAlignment.Top);
				this.AddMainColumn(ref tfoundation, ref cells, ref cellIndex, "B", 1, Alignment.Default, VerticalAlignment.Top);
				this.AddMainColumn(ref tfoundation, ref cells, ref cellIndex, SetProgressiveMessagges(ref ww), 3, Alignment.Default, VerticalAlignment.Top);
				this.AddColumn(ref tfoundation, ref cells, ref cellIndex, "", ref columnFormats);
				this.AddColumn(ref tfoundation, ref cells, ref cellIndex, "", ref columnFormats);
				this.AddColumn(ref tfoundation, ref cells, ref cellIndex, "n" + SetProgressiveMessagges(ref ww), ref columnFormats);
				this.AddColumn(ref tfoundation, ref cells, ref cellIndex, "n" + SetProgressiveMessagges(ref ww), ref columnFormats);
				this.AddColumn(ref tfoundation, ref cells, ref cellIndex, "", ref columnFormats, BaseLyr.DimensionalFiguresLibrary.dfLen, this.UnitsNcm);
				this.AddColumn(ref tfoundation, ref cells, ref cellIndex, "", ref columnFormats, BaseLyr.DimensionalFiguresLibrary.dfLen, this.UnitsNcm);
				this.ww = 721;
				this.AddColumn(ref tfoundation, ref cells, ref cellIndex, SetProgressiveMessagges(ref ww), ref columnFormats);
				this.AddColumn(ref tfoundation, ref cells, ref cellIndex, SetProgressiveMessagges(ref ww), ref columnFormats, BaseLyr.DimensionalFiguresLibrary.dfLen, this.UnitsNcm);
				this.AddColumn(ref tfoundation, ref cells, ref cellIndex, SetProgressiveMessagges(ref ww), ref columnFormats, BaseLyr.DimensionalFiguresLibrary.dfLen, this.UnitsNcm);
				IEnumerator enumerator18 = this._model.Elements.Walls.GetEnumerator();

				while (enumerator18.MoveNext())
				{
					_3DMCore.Surface surface5 = (_3DMCore.Surface)enumerator18.Current;

					// WriteFill gets the wall name only when the wall has foundations. The
					// enumeration that follows runs either way and yields nothing for a wall
					// without foundations.
					if (((CollectionBase)surface5.Elements.LineFoundations).Count > 0)
					{
						this.WriteFill(ref tfoundation, surface5.ElementName(false));
					}

					IEnumerator enumerator19 = surface5.Elements.LineFoundations.GetEnumerator();

					while (enumerator19.MoveNext())
					{
						_3DMCore.LineFoundation found = (_3DMCore.LineFoundation)enumerator19.Current;
						// loadV is the load condition of the first non-null slot, and it is shown
						// for the foundation's whole block of rows.
						_3DMCore.LoadCondition loadV = null;
						IEnumerator enumerator20 = found.PointLoad.GetEnumerator();

						while (enumerator20.MoveNext())
						{
							_3DMCore.PointLoad p = (_3DMCore.PointLoad)enumerator20.Current;

							if (p != null)
							{
								loadV = p.LoadCondition;

								break;
							}
						}

						// With more than one slot, the rows are driven by the non-null slots. With
						// zero or one slot, the else branch writes a single row without load
						// values.
						if (found.PointLoad.Count() > 1)
						{
							int iPrs;
							int loadCount = found.PointLoad.Count();
							int firstLoad = -1;
							int loadRows = 0;

							// The first pass counts the non-null slots (loadRows) and remembers
							// the first one. Slots [null, P, null, Q] give firstLoad 1 and
							// loadRows 2. If every slot is null, this foundation gets no row at
							// all.
							for (iPrs = 0; iPrs < loadCount; iPrs++)
							{
								if (found.PointLoad[iPrs] != null)
								{
									if (firstLoad < 0)
									{
										firstLoad = iPrs;
									}

									loadRows++;
								}
							}

							for (iPrs = 0; iPrs < loadCount; iPrs++)
							{
								if (found.PointLoad[iPrs] != null)
								{
									// When IsRelative is set, Position is multiplied by the
									// foundation length, so a position of 0.25 on a length of 400
									// gives 100. Otherwise Position is printed unchanged.
									float k = 1f;

									if (found.IsRelative)
									{
										k = found.GetLen();
									}

									if (iPrs == firstLoad)
									{
										// The shared columns of the first written row span one
										// row per non-null slot. Later rows put "@" in the seven
										// columns covered by these spans.
										this.SetRow(ref tfoundation, ref cells, ref cellIndex, found.Id, loadRows);

										if (found.Format != null)
										{
											this.SetRow(ref tfoundation, ref cells, ref cellIndex, found.Format.Name, loadRows);
										}
										else
										{
											this.SetRow(ref tfoundation, ref cells, ref cellIndex, SetProgressiveMessagges(725), loadRows);
										}

										this.SetRow(ref tfoundation, ref cells, ref cellIndex, found.ComputationalNode[0].Id, loadRows);
										this.SetRow(ref tfoundation, ref cells, ref cellIndex, found.ComputationalNode[1].Id, loadRows);
										this.SetRow(ref tfoundation, ref cells, ref cellIndex, found.GetLen(), loadRows, 1, 2);

										int l;
										// lastDimension is -1 when Format is null, so the search
										// loop does not run and Format is not dereferenced.
										// Otherwise l stops at the first shape dimension whose
										// Description equals message 726, and it ends one past the
										// last index if none matches.
										int lastDimension = (found.Format != null) ? ((CollectionBase)found.Format.Section.Shape.Dimensions).Count - 1 : -1;

										for (l = 0; l <= lastDimension; l++)
										{
											if (found.Format.Section.Shape.Dimensions[l].Description == SetProgressiveMessagges(726))
											{
												break;
											}
										}

										if (found.Format != null)
										{
											this.SetRow(ref tfoundation, ref cells, ref cellIndex, found.Format.Section.Dimensions[l], loadRows, 1, 2);
										}
										else
										{
											this.SetRow(ref tfoundation, ref cells, ref cellIndex, "-", loadRows);
										}

										// The load name spans all of the foundation's rows. This
										// slot's scaled position and ZValue fill the last two
										// cells of the first row.
										if (loadV == null)
										{
											this.SetRow(ref tfoundation, ref cells, ref cellIndex, "-", loadRows);
											this.SetRow(ref tfoundation, ref cells, ref cellIndex, "-", loadRows);
											this.SetRow(ref tfoundation, ref cells, ref cellIndex, "-", loadRows);
										}
										else
										{
											this.SetRow(ref tfoundation, ref cells, ref cellIndex, loadV.Name, loadRows);
											this.SetRow(ref tfoundation, ref cells, ref cellIndex, found.PointLoad[iPrs].Position * k, 1, 1, 2);
											this.SetRow(ref tfoundation, ref cells, ref cellIndex, found.PointLoad[iPrs].ZValue, 1, 1, 2);
										}
									}
									else
									{
										this.SetRow(ref tfoundation, ref cells, ref cellIndex, "@");
										this.SetRow(ref tfoundation, ref cells, ref cellIndex, "@");
										this.SetRow(ref tfoundation, ref cells, ref cellIndex, "@");
										this.SetRow(ref tfoundation, ref cells, ref cellIndex, "@");
										this.SetRow(ref tfoundation, ref cells, ref cellIndex, "@");
										this.SetRow(ref tfoundation, ref cells, ref cellIndex, "@");
										this.SetRow(ref tfoundation, ref cells, ref cellIndex, "@");

										if (loadV == null)
										{
											this.SetRow(ref tfoundation, ref cells, ref cellIndex, "@");
											this.SetRow(ref tfoundation, ref cells, ref cellIndex, "@");
										}
										else
										{
											this.SetRow(ref tfoundation, ref cells, ref cellIndex, found.PointLoad[iPrs].Position * k, 1, 1, 2);
											this.SetRow(ref tfoundation, ref cells, ref cellIndex, found.PointLoad[iPrs].ZValue, 1, 1, 2);
										}
									}
								}
							}
						}
						else
						{
							// Single-row case: the same six foundation cells are written without
							// spans, using message 727 when Format is null, followed by "-" in the
							// three load columns.
							this.SetRow(ref tfoundation, ref cells, ref cellIndex, found.Id);

							if (found.Format != null)
							{
								this.SetRow(ref tfoundation, ref cells, ref cellIndex, found.Format.Name);
							}
							else
							{
								this.SetRow(ref tfoundation, ref cells, ref cellIndex, SetProgressiveMessagges(727));
							}

							this.SetRow(ref tfoundation, ref cells, ref cellIndex, found.ComputationalNode[0].Id);
							this.SetRow(ref tfoundation, ref cells, ref cellIndex, found.ComputationalNode[1].Id);
							this.SetRow(ref tfoundation, ref cells, ref cellIndex, found.GetLen(), 1, 1, 2);

							int kPrs;
							// This is the same dimension search as above, matched against message
							// 728. lastDim is -1 when Format is null, so the loop is skipped in
							// that case.
							int lastDim = (found.Format != null) ? ((CollectionBase)found.Format.Section.Shape.Dimensions).Count - 1 : -1;

							for (kPrs = 0; kPrs <= lastDim; kPrs++)
							{
								if (found.Format.Section.Shape.Dimensions[kPrs].Description == SetProgressiveMessagges(728))
								{
									break;
								}
							}

							if (found.Format != null)
							{
								this.SetRow(ref tfoundation, ref cells, ref cellIndex, found.Format.Section.Dimensions[kPrs], 1, 1, 2);
							}
							else
							{
								this.SetRow(ref tfoundation, ref cells, ref cellIndex, "-");
							}

							this.SetRow(ref tfoundation, ref cells, ref cellIndex, "-");
							this.SetRow(ref tfoundation, ref cells, ref cellIndex, "-");
							this.SetRow(ref tfoundation, ref cells, ref cellIndex, "-");
						}
					}
				}

				if (tfoundation != null)
				{
					tfoundation.text = SetProgressiveMessagges(715);
					this.ww = 704;
					this.SetLegend(ref tfoundation, this.rient(2) + SetProgressiveMessagges(ref ww), null, false);
					this.SetLegend(ref tfoundation, this.rient(2) + SetProgressiveMessagges(ref ww), null, false);
					this.SetLegend(ref tfoundation, this.rient(2) + SetProgressiveMessagges(ref ww).Trim(), null, true);
					this.SetLegend(ref tfoundation, this.rient(4) + SetProgressiveMessagges(ref ww), null, false);
					this.SetLegend(ref tfoundation, this.rient(4) + SetProgressiveMessagges(ref ww), null, false);
					this.SetLegend(ref tfoundation, this.rient(2) + SetProgressiveMessagges(ref ww), null, false);
					this.SetLegend(ref tfoundation, this.rient(2) + SetProgressiveMessagges(ref ww), null, false);
					this.SetLegend(ref tfoundation, this.rient(2) + SetProgressiveMessagges(ref ww).Trim(), null, true);
					this.SetLegend(ref tfoundation, this.rient(4) + SetProgressiveMessagges(ref ww), null, false);
					this.SetLegend(ref tfoundation, this.rient(4) + SetProgressiveMessagges(ref ww), null, false);
					this.SetLegend(ref tfoundation, this.rient(4) + SetProgressiveMessagges(ref ww), null, false);
				}

				yield return tfoundation;
			}

			// Floors table: the compound bodies of Walls[0], one row per simple body, with the
			// compound body's id and floor level spanning its rows.
			if (this.tableselected.Contains(ReportTableEnum.Floors) && ((_3DMCore.Surface)this._model.Elements.Walls[0]).Elements.CBodies.Count() > 0)
			{
				// There are nine columns: compound id, level (a length in UnitsNm), simple body
				// id, format name, texture type text, texture angle, load name, node ids and edge
				// mesh node ids.
				Table tfloor = this.InitArray(ref columnFormats, ref cells, 9);
				this.ww = 745;
				this.AddMainColumn(ref tfloor, ref cells, ref cellIndex, "Id", 1, Alignment.Default, VerticalAlignment.Top);
				this.AddMainColumn(ref tfloor, ref cells, ref cellIndex, SetProgressiveMessagges(ref ww), 1, Alignment.Default, VerticalAlignment.Top);
				this.AddMainColumn(ref tfloor, ref cells, ref cellIndex, SetProgressiveMessagges(ref ww), 1, Alignment.Default, VerticalAlignment.Top);
				this.AddMainColumn(ref tfloor, ref cells, ref cellIndex, SetProgressiveMessagges(ref ww), 1, Alignment.Default, VerticalAlignment.Top);
				this.AddMainColumn(ref tfloor, ref cells, ref cellIndex, SetProgressiveMessagges(ref ww), 2, Alignment.Default, VerticalAlignment.Top);
				this.AddMainColumn(ref tfloor, ref cells, ref cellIndex, SetProgressiveMessagges(ref ww), 1, Alignment.Default, VerticalAlignment.Top);
				this.AddMainColumn(ref tfloor, ref cells, ref cellIndex, SetProgressiveMessagges(ref ww), 1, Alignment.Default, VerticalAlignment.Top);
				this.AddMainColumn(ref tfloor, ref cells, ref cellIndex, SetProgressiveMessagges(ref ww), 1, Alignment.Default, VerticalAlignment.Top);
				this.AddColumn(ref tfloor, ref cells, ref cellIndex, "", ref columnFormats);
				this.AddColumn(ref tfloor, ref cells, ref cellIndex, "", ref columnFormats, BaseLyr.DimensionalFiguresLibrary.dfLen, this.UnitsNm);
				this.AddColumn(ref tfloor, ref cells, ref cellIndex, "", ref columnFormats);
				this.AddColumn(ref tfloor, ref cells, ref cellIndex, "", ref columnFormats);
				this.AddColumn(ref tfloor, ref cells, ref cellIndex, SetProgressiveMessagges(ref ww), ref columnFormats);
				this.AddColumn(ref tfloor, ref cells, ref cellIndex, SetProgressiveMessagges(ref ww), ref columnFormats);
				this.AddColumn(ref tfloor, ref cells, ref cellIndex, "", ref columnFormats);
				this.AddColumn(ref tfloor, ref cells, ref cellIndex, "", ref columnFormats);
				this.AddColumn(ref tfloor, ref cells, ref cellIndex, "", ref columnFormats);
				IEnumerator enumerator21 = ((_3DMCore.Surface)this._model.Elements.Walls[0]).Elements.CBodies.GetEnumerator();

				while (enumerator21.MoveNext())
				{
					_3DMCore.CompoundBody cbody = (_3DMCore.CompoundBody)enumerator21.Current;
					// qt marks the first simple body of each compound body, whose row carries the
					// spanning id and level.
					bool qt = true;

					IEnumerator enumerator22 = cbody.Elements.GetEnumerator();

					while (enumerator22.MoveNext())
					{
						_3DMCore.SimpleBody sbody = (_3DMCore.SimpleBody)enumerator22.Current;

						if (qt)
						{
							// Both cells span as many rows as the compound body has elements, so
							// the later rows put "@" in these two columns.
							this.SetRow(ref tfloor, ref cells, ref cellIndex, cbody.Id, ((CollectionBase)cbody.Elements).Count);
							this.SetRow(ref tfloor, ref cells, ref cellIndex, cbody.FloorLevel.Level, ((CollectionBase)cbody.Elements).Count, 1, 2);
							qt = false;
						}
						else
						{
							this.SetRow(ref tfloor, ref cells, ref cellIndex, "@");
							this.SetRow(ref tfloor, ref cells, ref cellIndex, "@");
						}

						this.SetRow(ref tfloor, ref cells, ref cellIndex, sbody.Id);
						this.SetRow(ref tfloor, ref cells, ref cellIndex, sbody.Format.Name);

						// With no texture, message 754 fills the type cell, and the angle cell
						// further down is "-".
						if (sbody.Texture == null)
						{
							this.SetRow(ref tfloor, ref cells, ref cellIndex, SetProgressiveMessagges(754));
						}
						else
						{
							// Concr and ConcrAlveol share message 756, and Iron and GenericCr
							// share message 757. Any texture type not listed here writes "?".
							switch (sbody.Texture.Type)
							{
								case _3DMCore.FloorTexture.TextureTypes.Beton:
									this.SetRow(ref tfloor, ref cells, ref cellIndex, SetProgressiveMessagges(755));

									break;

								case _3DMCore.FloorTexture.TextureTypes.Concr:
								case _3DMCore.FloorTexture.TextureTypes.ConcrAlveol:
									this.SetRow(ref tfloor, ref cells, ref cellIndex, SetProgressiveMessagges(756));

									break;

								case _3DMCore.FloorTexture.TextureTypes.Iron:
								case _3DMCore.FloorTexture.TextureTypes.GenericCr:
									this.SetRow(ref tfloor, ref cells, ref cellIndex, SetProgressiveMessagges(757));

									break;

								case _3DMCore.FloorTexture.TextureTypes.WoodSq:
									this.SetRow(ref tfloor, ref cells, ref cellIndex, SetProgressiveMessagges(758));

									break;

								default:
									this.SetRow(ref tfloor, ref cells, ref cellIndex, "?");

									break;
							}
						}

						if (sbody.Texture != null)
						{
							// The angle between the texture direction and the X axis is scaled by
							// 180/π. If Angle returns 1.5708, ang is about 90.
							// TeltaZo.MathUti.ToInteger produces the integer shown before the
							// degree sign.
							double ang = sbody.Texture.Direction.Angle(new BaseLyr.Vector3F(1f, 0f, 0f)) * 180f / Math.PI;

							// WoodSq textures show "-" instead of an angle. The angle is still
							// computed before this test.
							if (sbody.Texture.Type == _3DMCore.FloorTexture.TextureTypes.WoodSq)
							{
								this.SetRow(ref tfloor, ref cells, ref cellIndex, "-");
							}
							else
							{
								this.SetRow(ref tfloor, ref cells, ref cellIndex, TeltaZo.MathUti.ToInteger(ang).ToString() + "°");
							}
						}
						else
						{
							this.SetRow(ref tfloor, ref cells, ref cellIndex, "-");
						}

						if (sbody.Load != null)
						{
							this.SetRow(ref tfloor, ref cells, ref cellIndex, sbody.Load.Name);
						}
						else
						{
							this.SetRow(ref tfloor, ref cells, ref cellIndex, "-");
						}

						// nd lists the simple body's computational node ids separated by ", ", for
						// example "12, 13, 17".
						string nd = "";
						string ball = "";
						IEnumerator enumerator23 = sbody.ComputationalNode.GetEnumerator();

						while (enumerator23.MoveNext())
						{
							_3DMCore.Node node = (_3DMCore.Node)enumerator23.Current;

							if (string.IsNullOrEmpty(nd))
							{
								nd = node.Id.ToString() ?? "";
							}
							else
							{
								nd = nd + ", " + node.Id.ToString();
							}
						}

						this.SetRow(ref tfloor, ref cells, ref cellIndex, nd);

						// ball collects the mesh node ids of every edge that has
						// ComputationalMeshNodes, in edge order and separated by ", ". Edges with
						// a null list are skipped, and "-" is shown when nothing was collected.
						IEnumerator enumerator24 = sbody.Edge.GetEnumerator();

						while (enumerator24.MoveNext())
						{
							_3DMCore.SimpleBodyEdge sides = (_3DMCore.SimpleBodyEdge)enumerator24.Current;

							if (sides.ComputationalMeshNodes != null)
							{
								IEnumerator enumerator25 = sides.ComputationalMeshNodes.GetEnumerator();

								while (enumerator25.MoveNext())
								{
									_3DMCore.Node nbord = (_3DMCore.Node)enumerator25.Current;

									if (string.IsNullOrEmpty(ball))
									{
										ball = nbord.Id.ToString();
									}
									else
									{
										ball = ball + ", " + nbord.Id.ToString();
									}
								}
							}
						}

						if (string.IsNullOrEmpty(ball))
						{
							ball = "-";
						}

						this.SetRow(ref tfloor, ref cells, ref cellIndex, ball);
					}
				}

				if (tfloor != null)
				{
					tfloor.text = SetProgressiveMessagges(744);
					this.ww = 731;
					this.SetLegend(ref tfloor, this.rient(2) + SetProgressiveMessagges(ref ww), null, false);
					this.SetLegend(ref tfloor, this.rient(2) + SetProgressiveMessagges(ref ww), null, false);
					this.SetLegend(ref tfloor, this.rient(2) + SetProgressiveMessagges(ref ww), null, false);
					this.SetLegend(ref tfloor, this.rient(2) + SetProgressiveMessagges(ref ww), null, false);
					this.SetLegend(ref tfloor, this.rient(2) + SetProgressiveMessagges(ref ww).Trim(), null, true);
					this.SetLegend(ref tfloor, this.rient(4) + SetProgressiveMessagges(ref ww), null, false);
					this.SetLegend(ref tfloor, this.rient(6) + SetProgressiveMessagges(ref ww), null, false);
					this.SetLegend(ref tfloor, this.rient(6) + SetProgressiveMessagges(ref ww), null, false);
					this.SetLegend(ref tfloor, this.rient(6) + SetProgressiveMessagges(ref ww), null, false);
					this.SetLegend(ref tfloor, this.rient(6) + SetProgressiveMessagges(ref ww), null, false);
					// Message 1860 is requested by number and does not receive ww, so the next
					// call gets ww as the previous call left it.
					this.SetLegend(ref tfloor, this.rient(4) + SetProgressiveMessagges(1860), null, false);
					this.SetLegend(ref tfloor, this.rient(2) + SetProgressiveMessagges(ref ww), null, false);
					this.SetLegend(ref tfloor, this.rient(2) + SetProgressiveMessagges(ref ww), null, false);
					this.SetLegend(ref tfloor, this.rient(2) + SetProgressiveMessagges(ref ww), null, false);
				}

				yield return tfloor;
			}

			// Node check table: one row per entry of listaDir for each computational node flagged
			// IsNodeToCheck.
			if (this.tableselected.Contains(ReportTableEnum.NodeToCheck) && this.HasNodeToCheck)
			{
				// nTested is reset here and becomes true as soon as any listed direction has FRP
				// applied on the interacting node.
				nTested = false;
				tTesteNodi = this.InitArray(ref columnFormats, ref cells, 9);
				this.AddMainColumn(ref tTesteNodi, ref cells, ref cellIndex, Language.GetFromDictionary("frmTab", "InputTab238"), 1, Alignment.Default, VerticalAlignment.Top);
				this.AddMainColumn(ref tTesteNodi, ref cells, ref cellIndex, Language.GetFromDictionary("frmTab", "InputTab239"), 1, Alignment.Default, VerticalAlignment.Top);
				this.AddMainColumn(ref tTesteNodi, ref cells, ref cellIndex, Language.GetFromDictionary("frmTab", "InputTab240"), 1, Alignment.Default, VerticalAlignment.Top);
				this.AddMainColumn(ref tTesteNodi, ref cells, ref cellIndex, Language.GetFromDictionary("frmTab", "InputTab241"), 1, Alignment.Default, VerticalAlignment.Top);
				this.AddMainColumn(ref tTesteNodi, ref cells, ref cellIndex, Language.GetFromDictionary("frmTab", "InputTab242"), 2, Alignment.Default, VerticalAlignment.Top);
				this.AddMainColumn(ref tTesteNodi, ref cells, ref cellIndex, Language.GetFromDictionary("frmTab", "InputTab243"), 1, Alignment.Default, VerticalAlignment.Top);
				this.AddMainColumn(ref tTesteNodi, ref cells, ref cellIndex, Language.GetFromDictionary("frmTab", "InputTab244"), 1, Alignment.Default, VerticalAlignment.Top);
				this.AddMainColumn(ref tTesteNodi, ref cells, ref cellIndex, Language.GetFromDictionary("frmTab", "InputTab245"), 1, Alignment.Default, VerticalAlignment.Top);
				this.AddColumn(ref tTesteNodi, ref cells, ref cellIndex, "", ref columnFormats);
				this.AddColumn(ref tTesteNodi, ref cells, ref cellIndex, "", ref columnFormats);
				this.AddColumn(ref tTesteNodi, ref cells, ref cellIndex, "", ref columnFormats);
				this.AddColumn(ref tTesteNodi, ref cells, ref cellIndex, "", ref columnFormats);
				this.AddColumn(ref tTesteNodi, ref cells, ref cellIndex, Language.GetFromDictionary("frmTab", "InputTab246"), ref columnFormats);
				this.AddColumn(ref tTesteNodi, ref cells, ref cellIndex, Language.GetFromDictionary("frmTab", "InputTab247"), ref columnFormats);
				this.AddColumn(ref tTesteNodi, ref cells, ref cellIndex, "", ref columnFormats);
				this.AddColumn(ref tTesteNodi, ref cells, ref cellIndex, "", ref columnFormats);
				this.AddColumn(ref tTesteNodi, ref cells, ref cellIndex, "", ref columnFormats);
				// All computational nodes of the model are scanned, not just the nodes of a single
				// wall.
				IEnumerator enumerator26 = this._model.Elements.ComputationalNodes.GetEnumerator();

				while (enumerator26.MoveNext())
				{
					_3DMCore.Node node2 = (_3DMCore.Node)enumerator26.Current;

					if (node2.IsNodeToCheck)
					{
						int j;
						// A node with an empty listaDir gives lastDir -1 and produces no rows.
						int lastDir = node2.listaDir.Count - 1;

						for (j = 0; j <= lastDir; j++)
						{
							// On j = 0 the name and coordinate span listaDir.Count rows. Later
							// directions write "@" in those cells with a span of one.
							this.SetRow(ref tTesteNodi, ref cells, ref cellIndex, (j == 0) ? _3DMCore.Node.GetCompleteName(node2) : "@", (j == 0) ? node2.listaDir.Count : 1);

							this.SetRow(ref tTesteNodi, ref cells, ref cellIndex, (j == 0) ? node2.Coordinate() : "@", (j == 0) ? node2.listaDir.Count : 1);
							this.SetRow(ref tTesteNodi, ref cells, ref cellIndex, node2.FrameIdToString(j));
							this.SetRow(ref tTesteNodi, ref cells, ref cellIndex, node2.listaDir[j].GetDirection(1E-04f));
							// ✘ marks a candidate confined node and a confined node in these two
							// cells, and an empty string is written otherwise. Neither test
							// depends on j, so the same marks repeat on every direction row of the
							// node.
							this.SetRow(ref tTesteNodi, ref cells, ref cellIndex, (node2.IsCandidateConfinedNode()) ? "✘" : "");
							this.SetRow(ref tTesteNodi, ref cells, ref cellIndex, node2.Confined ? "✘" : "");
							this.SetRow(ref tTesteNodi, ref cells, ref cellIndex, node2.InternalNode[j] ? "I" : "E");
							this.SetRow(ref tTesteNodi, ref cells, ref cellIndex, node2.InteractingNode[j] ? node2.AppliedFRPOnNodeInteracting(j) ? "A" : "NA" : "-");
							// A ReinforcementType of 0 shows "None"; any other value shows the
							// reinforcement's name.
							this.SetRow(ref tTesteNodi, ref cells, ref cellIndex, (node2.ReinforcementNodeLista[j].ReinforcementType != 0) ? node2.ReinforcementNodeLista[j].Name : "None");

							nTested |= node2.AppliedFRPOnNodeInteracting(j);
						}
					}
				}

				if (tTesteNodi != null)
				{
					tTesteNodi.text = Language.GetFromDictionary("frmTab", "InputTab248");
					this.SetLegend(ref tTesteNodi, this.rient(2) + Language.GetFromDictionary("frmTab", "InputTab249"), null, false);
					this.SetLegend(ref tTesteNodi, this.rient(2) + Language.GetFromDictionary("frmTab", "InputTab250"), null, false);
					this.SetLegend(ref tTesteNodi, this.rient(2) + Language.GetFromDictionary("frmTab", "InputTab251"), null, false);
					this.SetLegend(ref tTesteNodi, this.rient(2) + Language.GetFromDictionary("frmTab", "InputTab252"), null, false);
					this.SetLegend(ref tTesteNodi, this.rient(2) + Language.GetFromDictionary("frmTab", "InputTab253"), null, true);
					this.SetLegend(ref tTesteNodi, this.rient(4) + Language.GetFromDictionary("frmTab", "InputTab254"), null, false);
					this.SetLegend(ref tTesteNodi, this.rient(4) + Language.GetFromDictionary("frmTab", "InputTab255"), null, false);
					this.SetLegend(ref tTesteNodi, this.rient(2) + Language.GetFromDictionary("frmTab", "InputTab256"), null, false);
					this.SetLegend(ref tTesteNodi, this.rient(2) + Language.GetFromDictionary("frmTab", "InputTab257"), null, false);
				}

				// The node table is yielded before the FRP table is built. nTested was already set
				// by the loop above, and the FRP table is built only when the caller asks for the
				// next item.
				yield return tTesteNodi;

				if (nTested)
				{
					// There are 21 columns: node name, direction, three FRP columns (f, t_f and
					// γ), then two groups of eight, each holding f_k, a second f, L, H, t, Ec, Em
					// and Ic.
					Table tFrpNodes = this.InitArray(ref columnFormats, ref cells, 21);
					this.AddMainColumn(ref tFrpNodes, ref cells, ref cellIndex, Language.GetFromDictionary("frmTab", "InputTab258"), 1, Alignment.Default, VerticalAlignment.Top);
					this.AddMainColumn(ref tFrpNodes, ref cells, ref cellIndex, Language.GetFromDictionary("frmTab", "InputTab259"), 1, Alignment.Default, VerticalAlignment.Top);
					this.AddMainColumn(ref tFrpNodes, ref cells, ref cellIndex, Language.GetFromDictionary("frmTab", "InputTab260"), 3, Alignment.Default, VerticalAlignment.Top);
					this.AddMainColumn(ref tFrpNodes, ref cells, ref cellIndex, Language.GetFromDictionary("frmTab", "InputTab261"), 8, Alignment.Default, VerticalAlignment.Top);
					this.AddMainColumn(ref tFrpNodes, ref cells, ref cellIndex, Language.GetFromDictionary("frmTab", "InputTab262"), 8, Alignment.Default, VerticalAlignment.Top);
					this.AddColumn(ref tFrpNodes, ref cells, ref cellIndex, "", ref columnFormats);
					this.AddColumn(ref tFrpNodes, ref cells, ref cellIndex, "", ref columnFormats);
					this.AddColumn(ref tFrpNodes, ref cells, ref cellIndex, "f" + Sub(Language.GetFromDictionary("frmTab", "InputTab263")), ref columnFormats, BaseLyr.DimensionalFiguresLibrary.dfForcePerSurface, this.UnitsNmm);
					this.AddColumn(ref tFrpNodes, ref cells, ref cellIndex, "t" + Sub("f"), ref columnFormats, BaseLyr.DimensionalFiguresLibrary.dfLen, this.UnitsNmm);
					// γ has no dimensional figure or unit system; a literal degree sign is passed
					// as its unit instead.
					this.AddColumn(ref tFrpNodes, ref cells, ref cellIndex, "γ", ref columnFormats, null, null, "°");
					this.AddColumn(ref tFrpNodes, ref cells, ref cellIndex, "f" + Sub("k"), ref columnFormats, BaseLyr.DimensionalFiguresLibrary.dfForcePerSurface, this.UnitsNmm);
					this.AddColumn(ref tFrpNodes, ref cells, ref cellIndex, "f" + Sub(Language.GetFromDictionary("frmTab", "InputTab264")), ref columnFormats, BaseLyr.DimensionalFiguresLibrary.dfForcePerSurface, this.UnitsNmm);
					this.AddColumn(ref tFrpNodes, ref cells, ref cellIndex, "L", ref columnFormats, BaseLyr.DimensionalFiguresLibrary.dfLen, this.UnitsNcm);
					this.AddColumn(ref tFrpNodes, ref cells, ref cellIndex, "H", ref columnFormats, BaseLyr.DimensionalFiguresLibrary.dfLen, this.UnitsNcm);
					this.AddColumn(ref tFrpNodes, ref cells, ref cellIndex, "t", ref columnFormats, BaseLyr.DimensionalFiguresLibrary.dfLen, this.UnitsNcm);
					this.AddColumn(ref tFrpNodes, ref cells, ref cellIndex, "E" + Sub("c"), ref columnFormats, BaseLyr.DimensionalFiguresLibrary.dfForcePerSurface, this.UnitsNmm);
					this.AddColumn(ref tFrpNodes, ref cells, ref cellIndex, "E" + Sub("m"), ref columnFormats, BaseLyr.DimensionalFiguresLibrary.dfForcePerSurface, this.UnitsNmm);
					this.AddColumn(ref tFrpNodes, ref cells, ref cellIndex, "I" + Sub("c"), ref columnFormats, BaseLyr.DimensionalFiguresLibrary.dfInertiaMoment, this.UnitsNcm);
					this.AddColumn(ref tFrpNodes, ref cells, ref cellIndex, "f" + Sub("k"), ref columnFormats, BaseLyr.DimensionalFiguresLibrary.dfForcePerSurface, this.UnitsNmm);
					this.AddColumn(ref tFrpNodes, ref cells, ref cellIndex, "f" + Sub(Language.GetFromDictionary("frmTab", "InputTab265")), ref columnFormats, BaseLyr.DimensionalFiguresLibrary.dfForcePerSurface, this.UnitsNmm);
					this.AddColumn(ref tFrpNodes, ref cells, ref cellIndex, "L", ref columnFormats, BaseLyr.DimensionalFiguresLibrary.dfLen, this.UnitsNcm);
					this.AddColumn(ref tFrpNodes, ref cells, ref cellIndex, "H", ref columnFormats, BaseLyr.DimensionalFiguresLibrary.dfLen, this.UnitsNcm);
					this.AddColumn(ref tFrpNodes, ref cells, ref cellIndex, "t", ref columnFormats, BaseLyr.DimensionalFiguresLibrary.dfLen, this.UnitsNcm);
					this.AddColumn(ref tFrpNodes, ref cells, ref cellIndex, "E" + Sub("c"), ref columnFormats, BaseLyr.DimensionalFiguresLibrary.dfForcePerSurface, this.UnitsNmm);
					this.AddColumn(ref tFrpNodes, ref cells, ref cellIndex, "E" + Sub("m"), ref columnFormats, BaseLyr.DimensionalFiguresLibrary.dfForcePerSurface, this.UnitsNmm);
					this.AddColumn(ref tFrpNodes, ref cells, ref cellIndex, "I" + Sub("c"), ref columnFormats, BaseLyr.DimensionalFiguresLibrary.dfInertiaMoment, this.UnitsNcm);
					IEnumerator enumerator30 = this._model.Elements.ComputationalNodes.GetEnumerator();

					while (enumerator30.MoveNext())
					{
						_3DMCore.Node node3 = (_3DMCore.Node)enumerator30.Current;

						if (node3.IsNodeToCheck)
						{
							// One row is written per direction that has FRP applied, so the rows
							// correspond to the directions that set nTested.
							for (int j = 0; j < node3.listaDir.Count; j++)
							{
								if (node3.AppliedFRPOnNodeInteracting(j))
								{
									this.SetRow(ref tFrpNodes, ref cells, ref cellIndex, _3DMCore.Node.GetCompleteName(node3));
									this.SetRow(ref tFrpNodes, ref cells, ref cellIndex, node3.listaDir[j].GetDirection(1E-04f));
									// The first group reads index 0 of the arrays fk, fvk0, L, t
									// and Em. H, Ec and Ic are single values that repeat in both
									// groups.
									this.SetRow(ref tFrpNodes, ref cells, ref cellIndex, node3.listaInteractingFRPData[j].f_fd, 1, 1, 2);
									this.SetRow(ref tFrpNodes, ref cells, ref cellIndex, node3.listaInteractingFRPData[j].tf, 1, 1, 2);
									this.SetRow(ref tFrpNodes, ref cells, ref cellIndex, node3.listaInteractingFRPData[j].gamma, 1, 1, 2);
									this.SetRow(ref tFrpNodes, ref cells, ref cellIndex, node3.listaInteractingFRPData[j].fk[0], 1, 1, 2);
									this.SetRow(ref tFrpNodes, ref cells, ref cellIndex, node3.listaInteractingFRPData[j].fvk0[0], 1, 1, 2);
									this.SetRow(ref tFrpNodes, ref cells, ref cellIndex, node3.listaInteractingFRPData[j].L[0], 1, 1, 2);
									this.SetRow(ref tFrpNodes, ref cells, ref cellIndex, node3.listaInteractingFRPData[j].H, 1, 1, 2);
									this.SetRow(ref tFrpNodes, ref cells, ref cellIndex, node3.listaInteractingFRPData[j].t[0], 1, 1, 2);
									this.SetRow(ref tFrpNodes, ref cells, ref cellIndex, node3.listaInteractingFRPData[j].Ec, 1, 1, 2);
									this.SetRow(ref tFrpNodes, ref cells, ref cellIndex, node3.listaInteractingFRPData[j].Em[0], 1, 1, 2);
									this.SetRow(ref tFrpNodes, ref cells, ref cellIndex, node3.listaInteractingFRPData[j].Ic, 1, 1, 2);

									// The second group is filled from index 1 only when more than
									// one panel lies in this direction. Otherwise eight "-" cells
									// keep each row at 21 cells.
									if (node3.listaPanelsInDir[j].Count > 1)
									{
										this.SetRow(ref tFrpNodes, ref cells, ref cellIndex, node3.listaInteractingFRPData[j].fk[1], 1, 1, 2);
										this.SetRow(ref tFrpNodes, ref cells, ref cellIndex, node3.listaInteractingFRPData[j].fvk0[1], 1, 1, 2);
										this.SetRow(ref tFrpNodes, ref cells, ref cellIndex, node3.listaInteractingFRPData[j].L[1], 1, 1, 2);
										this.SetRow(ref tFrpNodes, ref cells, ref cellIndex, node3.listaInteractingFRPData[j].H, 1, 1, 2);
										this.SetRow(ref tFrpNodes, ref cells, ref cellIndex, node3.listaInteractingFRPData[j].t[1], 1, 1, 2);
										this.SetRow(ref tFrpNodes, ref cells, ref cellIndex, node3.listaInteractingFRPData[j].Ec, 1, 1, 2);
										this.SetRow(ref tFrpNodes, ref cells, ref cellIndex, node3.listaInteractingFRPData[j].Em[1], 1, 1, 2);
										this.SetRow(ref tFrpNodes, ref cells, ref cellIndex, node3.listaInteractingFRPData[j].Ic, 1, 1, 2);
									}
									else
									{
										this.SetRow(ref tFrpNodes, ref cells, ref cellIndex, "-");
										this.SetRow(ref tFrpNodes, ref cells, ref cellIndex, "-");
										this.SetRow(ref tFrpNodes, ref cells, ref cellIndex, "-");
										this.SetRow(ref tFrpNodes, ref cells, ref cellIndex, "-");
										this.SetRow(ref tFrpNodes, ref cells, ref cellIndex, "-");
										this.SetRow(ref tFrpNodes, ref cells, ref cellIndex, "-");
										this.SetRow(ref tFrpNodes, ref cells, ref cellIndex, "-");
										this.SetRow(ref tFrpNodes, ref cells, ref cellIndex, "-");
									}
								}
							}
						}
					}

					if (tFrpNodes != null)
					{
						tFrpNodes.text = Language.GetFromDictionary("frmTab", "InputTab266");
						this.SetLegend(ref tFrpNodes, this.rient(2) + Language.GetFromDictionary("frmTab", "InputTab267"), null, false);
						this.SetLegend(ref tFrpNodes, this.rient(2) + Language.GetFromDictionary("frmTab", "InputTab268"), null, false);
						this.SetLegend(ref tFrpNodes, this.rient(2) + Language.GetFromDictionary("frmTab", "InputTab269"), null, true);
						// The f legend line is assembled from several dictionary texts, with η_a,
						// a dictionary subscript and /γ_f placed between them, and closed by ");".
						this.SetLegend(ref tFrpNodes, this.rient(4) + "f" + Sub(Language.GetFromDictionary("frmTab", "InputTab270")) + Language.GetFromDictionary("frmTab", "InputTab271") + "η" + Sub("a") + Language.GetFromDictionary("frmTab", "InputTab272") + Sub(Language.GetFromDictionary("frmTab", "InputTab273")) + "/γ" + Sub("f") + ");", null, false);
						this.SetLegend(ref tFrpNodes, this.rient(4) + "t" + Sub("f") + Language.GetFromDictionary("frmTab", "InputTab274"), null, false);
						this.SetLegend(ref tFrpNodes, this.rient(4) + "γ" + Language.GetFromDictionary("frmTab", "InputTab275"), null, false);
						this.SetLegend(ref tFrpNodes, this.rient(2) + Language.GetFromDictionary("frmTab", "InputTab276"), null, true);
						this.SetLegend(ref tFrpNodes, this.rient(4) + "f" + Sub("k") + Language.GetFromDictionary("frmTab", "InputTab277"), null, false);
						this.SetLegend(ref tFrpNodes, this.rient(4) + "f" + Sub(Language.GetFromDictionary("frmTab", "InputTab278")) + Language.GetFromDictionary("frmTab", "InputTab279"), null, false);
						this.SetLegend(ref tFrpNodes, this.rient(4) + Language.GetFromDictionary("frmTab", "InputTab280"), null, false);
						this.SetLegend(ref tFrpNodes, this.rient(4) + Language.GetFromDictionary("frmTab", "InputTab281"), null, false);
						this.SetLegend(ref tFrpNodes, this.rient(4) + Language.GetFromDictionary("frmTab", "InputTab282"), null, false);
						this.SetLegend(ref tFrpNodes, this.rient(4) + "E" + Sub("c") + Language.GetFromDictionary("frmTab", "InputTab283"), null, false);
						this.SetLegend(ref tFrpNodes, this.rient(4) + "E" + Sub("m") + Language.GetFromDictionary("frmTab", "InputTab284") + Sub("k") + ");", null, false);
						this.SetLegend(ref tFrpNodes, this.rient(4) + "I" + Sub("c") + Language.GetFromDictionary("frmTab", "InputTab285"), null, false);
					}

					yield return tFrpNodes;
				}

				tTesteNodi = null;
			}

			// Element groups table: for each wall with a nonzero Id, the groups that BelongsToWall
			// reports for it, with six cells per row.
			if (this.tableselected.Contains(ReportTableEnum.ElementGroups) && ((CollectionBase)this._model.Elements.ElementGroups).Count > 0)
			{
				Table tElementGroup = this.InitArray(ref columnFormats, ref cells, 6);
				this.AddMainColumn(ref tElementGroup, ref cells, ref cellIndex, Language.GetFromDictionary("frmTab", "InputTab286"), 1, Alignment.Default, VerticalAlignment.Top);
				this.AddMainColumn(ref tElementGroup, ref cells, ref cellIndex, Language.GetFromDictionary("frmTab", "InputTab287"), 1, Alignment.Default, VerticalAlignment.Top);
				this.AddMainColumn(ref tElementGroup, ref cells, ref cellIndex, Language.GetFromDictionary("frmTab", "InputTab288"), 1, Alignment.Default, VerticalAlignment.Top);
				this.AddMainColumn(ref tElementGroup, ref cells, ref cellIndex, "B", 1, Alignment.Default, VerticalAlignment.Top);
				this.AddMainColumn(ref tElementGroup, ref cells, ref cellIndex, "H", 1, Alignment.Default, VerticalAlignment.Top);
				this.AddMainColumn(ref tElementGroup, ref cells, ref cellIndex, Language.GetFromDictionary("frmTab", "InputTab289"), 1, Alignment.Default, VerticalAlignment.Top);
				this.AddColumn(ref tElementGroup, ref cells, ref cellIndex, "", ref columnFormats);
				this.AddColumn(ref tElementGroup, ref cells, ref cellIndex, "", ref columnFormats);
				this.AddColumn(ref tElementGroup, ref cells, ref cellIndex, "", ref columnFormats, BaseLyr.DimensionalFiguresLibrary.dfLen, this.UnitsNcm);
				this.AddColumn(ref tElementGroup, ref cells, ref cellIndex, "", ref columnFormats, BaseLyr.DimensionalFiguresLibrary.dfLen, this.UnitsNcm);
				this.AddColumn(ref tElementGroup, ref cells, ref cellIndex, "", ref columnFormats, BaseLyr.DimensionalFiguresLibrary.dfLen, this.UnitsNcm);
				this.AddColumn(ref tElementGroup, ref cells, ref cellIndex, "", ref columnFormats);
				IEnumerator enumerator27 = this._model.Elements.Walls.GetEnumerator();

				while (enumerator27.MoveNext())
				{
					// Walls are cast to _3DMCore.Wall here rather than to Surface.
					_3DMCore.Wall wall = (_3DMCore.Wall)enumerator27.Current;

					// Walls with Id 0 are skipped, so their groups are not listed.
					if (wall.Id != 0)
					{
						// The first pass only checks whether any group belongs to the wall. As a
						// result, WriteFill gets the wall name once, and only for walls that have
						// groups.
						IEnumerator enumerator28 = this._model.Elements.ElementGroups.GetEnumerator();

						while (enumerator28.MoveNext())
						{
							object egroup = enumerator28.Current;

							if (((_3DMCore.ElementGroup)egroup).BelongsToWall(wall))
							{
								this.WriteFill(ref tElementGroup, wall.ElementName(false));

								break;
							}
						}

						// The second pass writes one row per group of the wall, in ElementGroups
						// order. A group that belongs to several walls appears under each of them.
						IEnumerator enumerator29 = this._model.Elements.ElementGroups.GetEnumerator();

						while (enumerator29.MoveNext())
						{
							_3DMCore.ElementGroup egroup2 = (_3DMCore.ElementGroup)enumerator29.Current;

							if (egroup2.BelongsToWall(wall))
							{
								// Only limit points 0, 1 and 2 are read. B is the absolute X
								// distance from point 0 to point 1, and H is the absolute Y
								// distance from point 1 to point 2. Points (0,0), (300,0) and
								// (300,250) give B = 300 and H = 250.
								PointF[] limit = egroup2.GetLimitPoint();
								this.SetRow(ref tElementGroup, ref cells, ref cellIndex, egroup2.ShortName());
								this.SetRow(ref tElementGroup, ref cells, ref cellIndex, _3DMCore.ElementGroup.TypeGroupString(egroup2.TypeGroup));

								if (egroup2.Panels != null && egroup2.Panels.Count() > 0)
								{
									// The level cell comes only from the first panel's
									// Trace.UpLevel.
									this.SetRow(ref tElementGroup, ref cells, ref cellIndex, egroup2.Panels[0].Trace.UpLevel.ShortName);
									this.SetRow(ref tElementGroup, ref cells, ref cellIndex, Math.Abs(limit[1].X - limit[0].X), 1, 1, 2);
									this.SetRow(ref tElementGroup, ref cells, ref cellIndex, Math.Abs(limit[2].Y - limit[1].Y), 1, 1, 2);
									string idpncf = "";
									int iPrs;
									int lastPanel = egroup2.Panels.Count() - 1;

									// Panel ids are joined with " - " after each id, and the
									// trailing separator is then removed: ids 4 and 7 build "4 - 7
									// - ", which becomes "4 - 7". The Count() > 0 test above
									// ensures at least one id is present before the last three
									// characters are removed.
									for (iPrs = 0; iPrs <= lastPanel; iPrs++)
									{
										idpncf = idpncf + egroup2.Panels[iPrs].Id.ToString() + " - ";
									}

									idpncf = idpncf.Remove(idpncf.Length - 3, 3);
									this.SetRow(ref tElementGroup, ref cells, ref cellIndex, idpncf);
								}
								else
								{
									// Groups without panels get "-" in the level, B, H and panel
									// columns, which keeps six cells per row.
									this.SetRow(ref tElementGroup, ref cells, ref cellIndex, "-");
									this.SetRow(ref tElementGroup, ref cells, ref cellIndex, "-");
									this.SetRow(ref tElementGroup, ref cells, ref cellIndex, "-");
									this.SetRow(ref tElementGroup, ref cells, ref cellIndex, "-");
								}
							}
						}
					}
				}

				if (tElementGroup != null)
				{
					tElementGroup.text = Language.GetFromDictionary("frmTab", "InputTab290");
					this.SetLegend(ref tElementGroup, this.rient(2) + Language.GetFromDictionary("frmTab", "InputTab291"), null, false);
					this.SetLegend(ref tElementGroup, this.rient(2) + Language.GetFromDictionary("frmTab", "InputTab292"), null, false);
					this.SetLegend(ref tElementGroup, this.rient(2) + Language.GetFromDictionary("frmTab", "InputTab293"), null, false);
					this.SetLegend(ref tElementGroup, this.rient(2) + Language.GetFromDictionary("frmTab", "InputTab294"), null, false);
					this.SetLegend(ref tElementGroup, this.rient(2) + Language.GetFromDictionary("frmTab", "InputTab295"), null, false);
					this.SetLegend(ref tElementGroup, this.rient(2) + Language.GetFromDictionary("frmTab", "InputTab296"), null, false);
				}

				yield return tElementGroup;
			}

			// Ends the sequence after the last selected section.
			yield break;
		}
	}
}
