/*
 * Builds three report tables from the model's analyses: a results summary with one row per user
 * push set, a list of non-seismic AUStatic analyses, and a list of seismic or dynamic AUStatic
 * analyses. Each builder first checks whether anything qualifies and returns null when nothing
 * does. It then calls InitArray with the column count, declares the header row with AddMainColumn
 * and a sub-header row with AddColumn (which also carries dimension and unit for numeric columns),
 * and emits cells with SetRow. The ref variables result, cells, units and col are threaded through
 * every helper call, so the number and order of AddColumn and SetRow calls must stay in step with
 * the count given to InitArray.
 */
using _3DMCore;
using BaseLyr;
using ReportBase;
using System;
using lang3dm;
using System.Linq;
using Table = ReportBase.Table;

namespace ReportLibrary
{
	internal partial class Report3DMacro : ReportBase.ReportBase
	{
		/// <summary>
		/// Returns null when there are no user push sets; otherwise one row per push set with seven
		/// cells: a name, the Vb value at index MaxCb, the weight from GetWeight(), their ratio,
		/// the largest absolute final displacement over all tracks, the largest MaxRelDispl entry,
		/// and the last limit state's displacement string.
		/// </summary>
		private Table Table17Risultatianalisisismiche()
		{
			// col, cells and units are passed by ref to every helper call below, so each call
			// works on the state left by the previous one.
			int col = 0;
			string[] cells = null;
			string[] units = null;
			// 2 + Count == 2 holds exactly when Count is zero, so an empty push-set list produces
			// no table at all rather than a header-only one.
			if (2 + this.mp.UserPushSets.Count == 2)
			{
				return null;
			}
			// Seven columns: each AddMainColumn below spans one, and the seven AddColumn calls
			// fill the sub-header row one-for-one beneath them.
			Table result = this.InitArray(ref units, ref cells, 7);
			this.AddMainColumn(ref result, ref cells, ref col, Language.GetFromDictionary("ModelPostProcessor", "ModelPostProcessor_Msg012"), 1, Alignment.Default, VerticalAlignment.Middle);
			this.AddMainColumn(ref result, ref cells, ref col, Language.GetFromDictionary("ModelPostProcessor", "ModelPostProcessor_Msg013"), 1, Alignment.Default, VerticalAlignment.Middle);
			this.AddMainColumn(ref result, ref cells, ref col, "W", 1, Alignment.Default, VerticalAlignment.Middle);
			this.AddMainColumn(ref result, ref cells, ref col, Language.GetFromDictionary("ModelPostProcessor", "ModelPostProcessor_Msg014"), 1, Alignment.Default, VerticalAlignment.Middle);
			this.AddMainColumn(ref result, ref cells, ref col, Language.GetFromDictionary("ModelPostProcessor", "ModelPostProcessor_Msg015"), 1, Alignment.Default, VerticalAlignment.Middle);
			this.AddMainColumn(ref result, ref cells, ref col, "δ" + Language.GetFromDictionary("ModelPostProcessor", "ModelPostProcessor_Msg016"), 1, Alignment.Default, VerticalAlignment.Middle);
			this.AddMainColumn(ref result, ref cells, ref col, Language.GetFromDictionary("ModelPostProcessor", "ModelPostProcessor_Msg062"), 1, Alignment.Default, VerticalAlignment.Middle);
			// Sub-header captions are empty; only dimension and unit matter here. The name and
			// limit-state columns carry none, the two force columns use UnitsKNm, the displacement
			// column UnitsNcm and the percent column UnitsNm.
			this.AddColumn(ref result, ref cells, ref col, "", ref units, null, null, null, Alignment.Default, VerticalAlignment.Middle);
			this.AddColumn(ref result, ref cells, ref col, "", ref units, DimensionalFiguresLibrary.dfForce, this.UnitsKNm, null, Alignment.Default, VerticalAlignment.Middle);
			this.AddColumn(ref result, ref cells, ref col, "", ref units, DimensionalFiguresLibrary.dfForce, this.UnitsKNm, null, Alignment.Default, VerticalAlignment.Middle);
			this.AddColumn(ref result, ref cells, ref col, "", ref units, null, null, null, Alignment.Default, VerticalAlignment.Middle);
			this.AddColumn(ref result, ref cells, ref col, "", ref units, DimensionalFiguresLibrary.dfLen, this.UnitsNcm, null, Alignment.Default, VerticalAlignment.Middle);
			this.AddColumn(ref result, ref cells, ref col, "", ref units, DimensionalFiguresLibrary.dfPercent, this.UnitsNm, null, Alignment.Default, VerticalAlignment.Middle);
			this.AddColumn(ref result, ref cells, ref col, "", ref units, null, null, null, Alignment.Default, VerticalAlignment.Middle);
			float topDisplacement = 0f;
			float b = 0f;
			foreach (PushSet pushSet in this.mp.UserPushSets)
			{
				// The linked AUStatic's name is preferred; a push set without one falls back to
				// its own Name.
				if (pushSet.AUStatic != null)
				{
					this.SetRow(ref result, ref cells, ref col, pushSet.AUStatic.Name, 1, 1, Alignment.Default, VerticalAlignment.Middle);
				}
				else
				{
					this.SetRow(ref result, ref cells, ref col, pushSet.Name, 1, 1, Alignment.Default, VerticalAlignment.Middle);
				}
				// MaxCb selects the point of the Vb series that is reported; the ratio two cells
				// later divides this same value by the weight.
				this.SetRow(ref result, ref cells, ref col, pushSet.Vb.Data[pushSet.MaxCb], 1, 1, 2, "", Alignment.Default, VerticalAlignment.Middle);
				this.SetRow(ref result, ref cells, ref col, pushSet.GetWeight(), 1, 1, 2, "", Alignment.Default, VerticalAlignment.Middle);
				// Float division, so a zero weight prints Infinity or NaN instead of throwing.
				this.SetRow(ref result, ref cells, ref col, pushSet.Vb.Data[pushSet.MaxCb] / pushSet.GetWeight(), 1, 1, 2, "", Alignment.Default, VerticalAlignment.Middle);
				// Reset for each push set so the maximum from the previous row does not carry
				// over.
				topDisplacement = 0f;
				// For each track, reads the value at its last valid index and keeps the largest
				// magnitude; for example final values -3.2 and 2.5 give 3.2. With nTracks at zero
				// the cell shows 0.
				for (int i = 0; i < pushSet.nTracks; i++)
				{
					if (topDisplacement < Math.Abs(pushSet.Displ[i].Data[pushSet.Displ[i].GetLastValid()]))
					{
						topDisplacement = Math.Abs(pushSet.Displ[i].Data[pushSet.Displ[i].GetLastValid()]);
					}
				}
				this.SetRow(ref result, ref cells, ref col, topDisplacement, 1, 1, 2, "", Alignment.Default, VerticalAlignment.Middle);
				if (pushSet.MaxRelDispl != null)
				{
					// LINQ Max over a float sequence throws InvalidOperationException when the
					// array is empty.
					b = pushSet.MaxRelDispl.Max<float>();
				}
				this.SetRow(ref result, ref cells, ref col, b, 1, 1, 2, "", Alignment.Default, VerticalAlignment.Middle);
				// Text cells use the SetRow overload without the two extra arguments, 2 and an
				// empty string, that the numeric cells above pass.
				this.SetRow(ref result, ref cells, ref col, pushSet.GetLastLimitState().LimitDisplacementString(1), 1, 1, Alignment.Default, VerticalAlignment.Middle);
			}
			if (result != null)
			{
				// The caption is applied only after all rows have been added.
				result.text = Language.GetFromDictionary("frmTab", "ReportTab94");
			}
			return result;
		}

		/// <summary>
		/// Lists each non-seismic AUStatic for which HasGenerated(false) is false, one row of eight
		/// cells: name, initial analysis, combination type, ForceTargetQuota, three control cells
		/// and an execution-state letter. Returns null when no analysis qualifies.
		/// </summary>
		private Table Table18Analisinonsismiche()
		{
			int col = 0;
			string[] cells = null;
			string[] units = null;
			// Counting starts at 3 and is compared with 3 after the loop, so only whether any
			// analysis matched matters; the count is not used afterwards.
			int qualifyingCount = 3;
			foreach (AUStatic analysis in this._model.Elements.AUStatics)
			{
				// This filter must match the one in the row loop below, otherwise the null check
				// and the emitted rows would disagree.
				if (analysis.AUAnalysisType == Analysis.AUAnalysisTypeEnum.NotSeismic && !analysis.HasGenerated(false))
				{
					qualifyingCount++;
				}
			}
			if (qualifyingCount == 3)
			{
				return null;
			}
			// Eight columns: four headers of width one, the fifth spanning three and the sixth of
			// width one give 1+1+1+1+3+1 = 8, matched by eight AddColumn sub-headers.
			Table result = this.InitArray(ref units, ref cells, 8);
			this.AddMainColumn(ref result, ref cells, ref col, Language.GetFromDictionary("frmTab", "ReportTab95"), 1, Alignment.Default, VerticalAlignment.Middle);
			this.AddMainColumn(ref result, ref cells, ref col, Language.GetFromDictionary("frmTab", "ReportTab96"), 1, Alignment.Default, VerticalAlignment.Middle);
			this.AddMainColumn(ref result, ref cells, ref col, Language.GetFromDictionary("frmTab", "ReportTab97"), 1, Alignment.Default, VerticalAlignment.Middle);
			this.AddMainColumn(ref result, ref cells, ref col, Language.GetFromDictionary("frmTab", "ReportTab98"), 1, Alignment.Default, VerticalAlignment.Middle);
			this.AddMainColumn(ref result, ref cells, ref col, Language.GetFromDictionary("frmTab", "ReportTab99"), 3, Alignment.Default, VerticalAlignment.Middle);
			this.AddMainColumn(ref result, ref cells, ref col, Language.GetFromDictionary("frmTab", "ReportTab100"), 1, Alignment.Default, VerticalAlignment.Middle);
			this.AddColumn(ref result, ref cells, ref col, "", ref units, null, null, null, Alignment.Default, VerticalAlignment.Middle);
			this.AddColumn(ref result, ref cells, ref col, "", ref units, null, null, null, Alignment.Default, VerticalAlignment.Middle);
			this.AddColumn(ref result, ref cells, ref col, "", ref units, null, null, null, Alignment.Default, VerticalAlignment.Middle);
			this.AddColumn(ref result, ref cells, ref col, "", ref units, DimensionalFiguresLibrary.dfPercent, this.UnitsNmm, null, Alignment.Default, VerticalAlignment.Middle);
			// The three sub-headers under the three-wide header get their own captions; the middle
			// one is a length in UnitsNmm and the last a percent.
			this.AddColumn(ref result, ref cells, ref col, Language.GetFromDictionary("frmTab", "ReportTab101"), ref units, null, null, null, Alignment.Default, VerticalAlignment.Middle);
			this.AddColumn(ref result, ref cells, ref col, Language.GetFromDictionary("frmTab", "ReportTab102"), ref units, DimensionalFiguresLibrary.dfLen, this.UnitsNmm, null, Alignment.Default, VerticalAlignment.Middle);
			this.AddColumn(ref result, ref cells, ref col, Language.GetFromDictionary("frmTab", "ReportTab103"), ref units, DimensionalFiguresLibrary.dfPercent, this.UnitsNmm, null, Alignment.Default, VerticalAlignment.Middle);
			this.AddColumn(ref result, ref cells, ref col, "", ref units, null, null, null, Alignment.Default, VerticalAlignment.Middle);
			// Second pass over the same collection with the same filter; rows appear in collection
			// order.
			foreach (AUStatic analysis2 in this._model.Elements.AUStatics)
			{
				if (analysis2.AUAnalysisType == Analysis.AUAnalysisTypeEnum.NotSeismic && !analysis2.HasGenerated(false))
				{
					this.SetRow(ref result, ref cells, ref col, analysis2.Name, 1, 1, Alignment.Default, VerticalAlignment.Middle);
					// An analysis without an Initial analysis shows a fixed dictionary caption
					// instead of a name.
					if (analysis2.Initial != null)
					{
						this.SetRow(ref result, ref cells, ref col, analysis2.Initial.Name, 1, 1, Alignment.Default, VerticalAlignment.Middle);
					}
					else
					{
						this.SetRow(ref result, ref cells, ref col, Language.GetFromDictionary("frmTab", "ReportTab104"), 1, 1, Alignment.Default, VerticalAlignment.Middle);
					}
					// Each listed CombinationType maps to its own caption; any other value writes
					// "--" so the row still gets exactly one cell here.
					switch (analysis2.LoadCombination.CombinationType)
					{
					case LoadCombination.CombinationTypeEnum.SLU:
						this.SetRow(ref result, ref cells, ref col, Language.GetFromDictionary("frmTab", "ReportTab105"), 1, 1, Alignment.Default, VerticalAlignment.Middle);
						break;
					case LoadCombination.CombinationTypeEnum.SLERara:
						this.SetRow(ref result, ref cells, ref col, Language.GetFromDictionary("frmTab", "ReportTab106"), 1, 1, Alignment.Default, VerticalAlignment.Middle);
						break;
					case LoadCombination.CombinationTypeEnum.SLD:
						this.SetRow(ref result, ref cells, ref col, Language.GetFromDictionary("frmTab", "ReportTab107"), 1, 1, Alignment.Default, VerticalAlignment.Middle);
						break;
					case LoadCombination.CombinationTypeEnum.SLV:
						this.SetRow(ref result, ref cells, ref col, Language.GetFromDictionary("frmTab", "ReportTab108"), 1, 1, Alignment.Default, VerticalAlignment.Middle);
						break;
					case LoadCombination.CombinationTypeEnum.PushOver:
						this.SetRow(ref result, ref cells, ref col, Language.GetFromDictionary("frmTab", "ReportTab109"), 1, 1, Alignment.Default, VerticalAlignment.Middle);
						break;
					case LoadCombination.CombinationTypeEnum.NonLinear:
						this.SetRow(ref result, ref cells, ref col, Language.GetFromDictionary("frmTab", "ReportTab110"), 1, 1, Alignment.Default, VerticalAlignment.Middle);
						break;
					case LoadCombination.CombinationTypeEnum.None:
						this.SetRow(ref result, ref cells, ref col, Language.GetFromDictionary("frmTab", "ReportTab111"), 1, 1, Alignment.Default, VerticalAlignment.Middle);
						break;
					default:
						this.SetRow(ref result, ref cells, ref col, "--", 1, 1, Alignment.Default, VerticalAlignment.Middle);
						break;
					}
					this.SetRow(ref result, ref cells, ref col, analysis2.ForceTargetQuota, 1, 1, 2, "", Alignment.Default, VerticalAlignment.Middle);
					// Only force-controlled analyses fill the three control cells; any other
					// Control writes three "-" cells, keeping the row at eight cells.
					if (analysis2.Control == AUStatic.ControlType.Force)
					{
						// The master-joint cell has three outcomes: a caption when ForceAnalysis
						// is missing, the joint ID looked up in ModelPoints when that collection
						// exists, or another caption when ModelPoints is null.
						if (analysis2.ForceAnalysis == null)
						{
							this.SetRow(ref result, ref cells, ref col, Language.GetFromDictionary("frmTab", "ReportTab112"), 1, 1, Alignment.Default, VerticalAlignment.Middle);
						}
						else if (analysis2.ModelPoints != null)
						{
							this.SetRow(ref result, ref cells, ref col, analysis2.ModelPoints.get_FLNamedCollection(analysis2.ForceAnalysis.MasterJoint).ID, 1, 1, Alignment.Default, VerticalAlignment.Middle);
						}
						else
						{
							this.SetRow(ref result, ref cells, ref col, Language.GetFromDictionary("frmTab", "ReportTab113"), 1, 1, Alignment.Default, VerticalAlignment.Middle);
						}
						// Divided by 100 before display, so a stored 250 shows as 2.5; the seismic
						// table prints the same property undivided.
						this.SetRow(ref result, ref cells, ref col, analysis2.DisplacementTargetDisplacement / 100f, 1, 1, 2, "", Alignment.Default, VerticalAlignment.Middle);
						this.SetRow(ref result, ref cells, ref col, "--", 1, 1, Alignment.Default, VerticalAlignment.Middle);
					}
					else
					{
						this.SetRow(ref result, ref cells, ref col, "-", 1, 1, Alignment.Default, VerticalAlignment.Middle);
						this.SetRow(ref result, ref cells, ref col, "-", 1, 1, Alignment.Default, VerticalAlignment.Middle);
						this.SetRow(ref result, ref cells, ref col, "-", 1, 1, Alignment.Default, VerticalAlignment.Middle);
					}
					switch (analysis2.CurrentState)
					{
					case Analysis.anExec:
						this.SetRow(ref result, ref cells, ref col, "E", 1, 1, Alignment.Default, VerticalAlignment.Middle);
						break;
					case Analysis.anNotExec:
						if (analysis2.HasGenerated(false))
						{
							this.SetRow(ref result, ref cells, ref col, "-", 1, 1, Alignment.Default, VerticalAlignment.Middle);
						}
						else
						{
							this.SetRow(ref result, ref cells, ref col, "N", 1, 1, Alignment.Default, VerticalAlignment.Middle);
						}
						break;
					case Analysis.anIncomplete:
						this.SetRow(ref result, ref cells, ref col, "I", 1, 1, Alignment.Default, VerticalAlignment.Middle);
						break;
					case Analysis.anFileNotFound:
						this.SetRow(ref result, ref cells, ref col, "I", 1, 1, Alignment.Default, VerticalAlignment.Middle);
						break;
					}
				}
			}
			// The caption is set after the rows, as in the other two tables.
			if (result != null)
			{
				result.text = Language.GetFromDictionary("frmTab", "ReportTab114");
			}
			return result;
		}

		/// <summary>
		/// Lists every AUStatic of type SeismicOrDynamic, with no HasGenerated filter, in rows of
		/// ten cells: name, initial analysis, direction, load shape, a fixed "--",
		/// ForceTargetQuota, master joint, DisplacementTargetDisplacement, another "--" and a state
		/// letter. Returns null when none qualifies.
		/// </summary>
		private Table Table20Analisisismiche()
		{
			int col = 0;
			string[] cells = null;
			string[] units = null;
			// Same start-at-3 test as the non-seismic table: the value only tells whether any
			// seismic or dynamic analysis exists.
			int qualifyingCount = 3;
			foreach (AUStatic analysis in this._model.Elements.AUStatics)
			{
				if (analysis.AUAnalysisType == Analysis.AUAnalysisTypeEnum.SeismicOrDynamic)
				{
					qualifyingCount++;
				}
			}
			if (qualifyingCount == 3)
			{
				return null;
			}
			// Ten columns: seven headers of width one plus one of width three give 6+3+1 = 10,
			// matched by ten AddColumn sub-headers.
			Table result = this.InitArray(ref units, ref cells, 10);
			this.AddMainColumn(ref result, ref cells, ref col, Language.GetFromDictionary("frmTab", "ReportTab115"), 1, Alignment.Default, VerticalAlignment.Middle);
			this.AddMainColumn(ref result, ref cells, ref col, Language.GetFromDictionary("frmTab", "ReportTab116"), 1, Alignment.Default, VerticalAlignment.Middle);
			this.AddMainColumn(ref result, ref cells, ref col, Language.GetFromDictionary("frmTab", "ReportTab117"), 1, Alignment.Default, VerticalAlignment.Middle);
			this.AddMainColumn(ref result, ref cells, ref col, Language.GetFromDictionary("frmTab", "ReportTab118"), 1, Alignment.Default, VerticalAlignment.Middle);
			this.AddMainColumn(ref result, ref cells, ref col, Language.GetFromDictionary("frmTab", "ReportTab119"), 1, Alignment.Default, VerticalAlignment.Middle);
			this.AddMainColumn(ref result, ref cells, ref col, Language.GetFromDictionary("frmTab", "ReportTab120"), 1, Alignment.Default, VerticalAlignment.Middle);
			this.AddMainColumn(ref result, ref cells, ref col, Language.GetFromDictionary("frmTab", "ReportTab121"), 3, Alignment.Default, VerticalAlignment.Middle);
			this.AddMainColumn(ref result, ref cells, ref col, Language.GetFromDictionary("frmTab", "ReportTab122"), 1, Alignment.Default, VerticalAlignment.Middle);
			// The first five sub-headers are blank with no unit; the sixth is a percent column in
			// UnitsNmm.
			this.AddColumn(ref result, ref cells, ref col, "", ref units, null, null, null, Alignment.Default, VerticalAlignment.Middle);
			this.AddColumn(ref result, ref cells, ref col, "", ref units, null, null, null, Alignment.Default, VerticalAlignment.Middle);
			this.AddColumn(ref result, ref cells, ref col, "", ref units, null, null, null, Alignment.Default, VerticalAlignment.Middle);
			this.AddColumn(ref result, ref cells, ref col, "", ref units, null, null, null, Alignment.Default, VerticalAlignment.Middle);
			this.AddColumn(ref result, ref cells, ref col, "", ref units, null, null, null, Alignment.Default, VerticalAlignment.Middle);
			this.AddColumn(ref result, ref cells, ref col, "", ref units, DimensionalFiguresLibrary.dfPercent, this.UnitsNmm, null, Alignment.Default, VerticalAlignment.Middle);
			// The three captioned sub-headers sit under the three-wide header; the middle one is a
			// length in UnitsNmm and the last a percent.
			this.AddColumn(ref result, ref cells, ref col, Language.GetFromDictionary("frmTab", "ReportTab123"), ref units, null, null, null, Alignment.Default, VerticalAlignment.Middle);
			this.AddColumn(ref result, ref cells, ref col, Language.GetFromDictionary("frmTab", "ReportTab124"), ref units, DimensionalFiguresLibrary.dfLen, this.UnitsNmm, null, Alignment.Default, VerticalAlignment.Middle);
			this.AddColumn(ref result, ref cells, ref col, Language.GetFromDictionary("frmTab", "ReportTab125"), ref units, DimensionalFiguresLibrary.dfPercent, this.UnitsNmm, null, Alignment.Default, VerticalAlignment.Middle);
			this.AddColumn(ref result, ref cells, ref col, "", ref units, null, null, null, Alignment.Default, VerticalAlignment.Middle);
			// Rows are emitted with the same type test as the count above, in collection order.
			foreach (AUStatic analysis2 in this._model.Elements.AUStatics)
			{
				if (analysis2.AUAnalysisType == Analysis.AUAnalysisTypeEnum.SeismicOrDynamic)
				{
					this.SetRow(ref result, ref cells, ref col, analysis2.Name, 1, 1, Alignment.Default, VerticalAlignment.Middle);
					// Without an Initial analysis a fixed caption replaces the name.
					if (analysis2.Initial != null)
					{
						this.SetRow(ref result, ref cells, ref col, analysis2.Initial.Name, 1, 1, Alignment.Default, VerticalAlignment.Middle);
					}
					else
					{
						this.SetRow(ref result, ref cells, ref col, Language.GetFromDictionary("frmTab", "ReportTab126"), 1, 1, Alignment.Default, VerticalAlignment.Middle);
					}
					this.SetRow(ref result, ref cells, ref col, analysis2.DirectionName, 1, 1, Alignment.Default, VerticalAlignment.Middle);
					// User and UserDefined are separate enum members, and each maps to its own caption.
					// An unknown shape writes an empty cell so the row keeps its cell count.
					switch (analysis2.Shape)
					{
					case AUStatic.ShapeType.Modal:
						this.SetRow(ref result, ref cells, ref col, Language.GetFromDictionary("frmTab", "ReportTab127"), 1, 1, Alignment.Default, VerticalAlignment.Middle);
						break;
					case AUStatic.ShapeType.Uniform:
						this.SetRow(ref result, ref cells, ref col, Language.GetFromDictionary("frmTab", "ReportTab128"), 1, 1, Alignment.Default, VerticalAlignment.Middle);
						break;
					case AUStatic.ShapeType.Parabolic:
						this.SetRow(ref result, ref cells, ref col, Language.GetFromDictionary("frmTab", "ReportTab129"), 1, 1, Alignment.Default, VerticalAlignment.Middle);
						break;
					case AUStatic.ShapeType.Triangular_3DMacro:
						this.SetRow(ref result, ref cells, ref col, Language.GetFromDictionary("frmTab", "ReportTab130"), 1, 1, Alignment.Default, VerticalAlignment.Middle);
						break;
					case AUStatic.ShapeType.User:
						this.SetRow(ref result, ref cells, ref col, Language.GetFromDictionary("frmTab", "ReportTab131"), 1, 1, Alignment.Default, VerticalAlignment.Middle);
						break;
					case AUStatic.ShapeType.UserDefined:
						this.SetRow(ref result, ref cells, ref col, Language.GetFromDictionary("frmTab", "ReportTab132"), 1, 1, Alignment.Default, VerticalAlignment.Middle);
						break;
					default:
						this.SetRow(ref result, ref cells, ref col, "", 1, 1, Alignment.Default, VerticalAlignment.Middle);
						break;
					}
					// A fixed placeholder fills the fifth column on every row.
					this.SetRow(ref result, ref cells, ref col, "--", 1, 1, Alignment.Default, VerticalAlignment.Middle);
					this.SetRow(ref result, ref cells, ref col, analysis2.ForceTargetQuota, 1, 1, 2, "", Alignment.Default, VerticalAlignment.Middle);
					// This branch tests ModelPoints.Count rather than null: an empty collection
					// shows a caption, a non-empty one the master joint's ID.
					if (analysis2.ForceAnalysis == null)
					{
						this.SetRow(ref result, ref cells, ref col, Language.GetFromDictionary("frmTab", "ReportTab133"), 1, 1, Alignment.Default, VerticalAlignment.Middle);
					}
					else if (analysis2.ModelPoints.Count == 0)
					{
						this.SetRow(ref result, ref cells, ref col, Language.GetFromDictionary("frmTab", "ReportTab134"), 1, 1, Alignment.Default, VerticalAlignment.Middle);
					}
					else
					{
						this.SetRow(ref result, ref cells, ref col, analysis2.ModelPoints.get_FLNamedCollection(analysis2.ForceAnalysis.MasterJoint).ID, 1, 1, Alignment.Default, VerticalAlignment.Middle);
					}
					// Printed as stored, without the division by 100 used in the non-seismic
					// table.
					this.SetRow(ref result, ref cells, ref col, analysis2.DisplacementTargetDisplacement, 1, 1, 2, "", Alignment.Default, VerticalAlignment.Middle);
					this.SetRow(ref result, ref cells, ref col, "--", 1, 1, Alignment.Default, VerticalAlignment.Middle);
					// State letters differ from the non-seismic table: anNotExec is always N here,
					// and anFileNotFound prints "-" rather than I.
					switch (analysis2.CurrentState)
					{
					case Analysis.anExec:
						this.SetRow(ref result, ref cells, ref col, "E", 1, 1, Alignment.Default, VerticalAlignment.Middle);
						break;
					case Analysis.anNotExec:
						this.SetRow(ref result, ref cells, ref col, "N", 1, 1, Alignment.Default, VerticalAlignment.Middle);
						break;
					case Analysis.anIncomplete:
						this.SetRow(ref result, ref cells, ref col, "I", 1, 1, Alignment.Default, VerticalAlignment.Middle);
						break;
					case Analysis.anFileNotFound:
						this.SetRow(ref result, ref cells, ref col, "-", 1, 1, Alignment.Default, VerticalAlignment.Middle);
						break;
					}
				}
			}
			if (result != null)
			{
				result.text = Language.GetFromDictionary("frmTab", "ReportTab135");
			}
			return result;
		}
	}
}
