/*
 * Builds the floor result tables of the report lazily. An iterator yields a deformable-floor table
 * when that table is selected and plate bodies exist, then a rigid-floor table under the same kind
 * of check. Each table is built in three steps: its header is declared with AddMainColumn and
 * AddColumn, cells are appended one at a time with SetRow in column order, and then its title and
 * legends are set from numbered messages. Both tables walk the compound bodies of the first wall
 * entry and filter them by their format's structural behaviour. The units, cells and idCol values
 * are shared by both tables and passed by reference into every helper.
 */
using System.Collections;
using System.Collections.Generic;
using System.Windows.Forms;
using _3DMCore;
using BaseLyr;
using ModelManagement;
using ReportBase;
using BelleLio;

namespace ReportLibrary;

internal partial class Report3DMacro : ReportBase.ReportBase
{
	/// <summary>
	/// Yields zero, one or two tables. Because this is an iterator, nothing is read from the model
	/// until the caller enumerates the result.
	/// </summary>
	private IEnumerable<Table> Read__DispAndForceDeformableFloor()
	{
		// Column position handed by reference to every AddMainColumn, AddColumn and SetRow call of
		// both tables.
		int idCol = 0;
		string[] units, cells;
		units = null;
		cells = null;
		// Needs both the selection and a positive plate-body count; otherwise no deformable table
		// is produced.
		if (tableselected.Contains(ReportTableEnum.DispAndForceDeformableFloor) && CBPlateCount > 0)
		{
			// The 9 matches the nine AddColumn calls below. The main-column spans 1+1+1+1+5 also
			// sum to 9, with the last main column grouping the node label, u, v, Fx and Fy.
			Table info = InitArray(ref units, ref cells, 9);
			// Header titles come from consecutive message numbers beginning at 1112. ww is passed
			// by reference so each call can continue the sequence.
			ww = 1112;
			AddMainColumn(ref info, ref cells, ref idCol, SetProgressiveMessagges(ref ww), 1, Alignment.Left);
			AddMainColumn(ref info, ref cells, ref idCol, "Id", 1, Alignment.Left);
			AddMainColumn(ref info, ref cells, ref idCol, SetProgressiveMessagges(ref ww), 1, Alignment.Left);
			AddMainColumn(ref info, ref cells, ref idCol, SetProgressiveMessagges(ref ww), 1, Alignment.Left);
			AddMainColumn(ref info, ref cells, ref idCol, SetProgressiveMessagges(ref ww), 5, Alignment.Left);
			// This first sub-column uses UnitsNm for length, while the result columns below use
			// UnitsNmm.
			AddColumn(ref info, ref cells, ref idCol, title: string.Empty, UnitsArray: ref units,
				df: DimensionalFiguresLibrary.dfLen, UnitsSystem: UnitsNm);
			AddColumn(ref info, ref cells, ref idCol, string.Empty, ref units);
			AddColumn(ref info, ref cells, ref idCol, string.Empty, ref units);
			AddColumn(ref info, ref cells, ref idCol, string.Empty, ref units);
			AddColumn(ref info, ref cells, ref idCol, SetProgressiveMessagges(ref ww), ref units);
			AddColumn(ref info, ref cells, ref idCol, title: "u", UnitsArray: ref units,
				df: DimensionalFiguresLibrary.dfLen, UnitsSystem: UnitsNmm);
			AddColumn(ref info, ref cells, ref idCol, title: "v", UnitsArray: ref units,
				df: DimensionalFiguresLibrary.dfLen, UnitsSystem: UnitsNmm);
			AddColumn(ref info, ref cells, ref idCol, title: "Fx", UnitsArray: ref units,
				df: DimensionalFiguresLibrary.dfForce, UnitsSystem: UnitsNmm);
			AddColumn(ref info, ref cells, ref idCol, title: "Fy", UnitsArray: ref units,
				df: DimensionalFiguresLibrary.dfForce, UnitsSystem: UnitsNmm);
			int lastNodeIndex = 0;
			int nextSlot = 0;
			// The size starts at 1, so nodeIds always has at least two slots even when no body
			// reports plate nodes.
			int slotCount = 1;
			// slotCount becomes the largest CountPlateNodes value among all compound bodies, plate
			// or not, so one array size serves every element.
			foreach (var cBody in _model.Elements.Walls[0].Elements.CBodies)
			{
				int plateNodes = ((CompoundBody)cBody).CountPlateNodes();
				if (plateNodes > slotCount)
				{
					slotCount = plateNodes;
				}
			}

			// Doubling leaves room for the segment rows. An element with n nodes reads indices up
			// to 2n-1, which stays inside the array as long as n is not above the largest count
			// found above.
			slotCount *= 2;
			foreach (CompoundBody cBody2 in _model.Elements.Walls[0].Elements.CBodies)
			{
				// Bodies with a null format or a non-plate behaviour are skipped.
				if (TeltaZo.ReflectUti.IsNull(cBody2.GetFormat()) ||
				    cBody2.GetFormat().StructuralBehaviour !=
				    FloorTemplate.StructuralType.Plate) continue;
				// Set once per body, so the floor level and body id are written with a span only
				// on the body's first row.
				bool firstBodyRow = true;
				foreach (SimpleBody simpleBody in cBody2.Elements)
				{
					// Each element's node ids fill a fresh array from slot 0, the slot its rows
					// read first; the empty slots after them close the element's segments.
					nextSlot = 0;
					int[] nodeIds = new int[slotCount];
					// lastNodeIndex starts at -1 so that after both loops it is the last index used for this
					// element's nodes.
					lastNodeIndex = -1;
					bool firstElementRow = true;
					foreach (Node node in ((WallElement)simpleBody).ComputationalNode)
					{
						lastNodeIndex++;
						nodeIds[nextSlot] = node.Id;
						nextSlot++;
					}

					// Edge mesh nodes follow the computational nodes, so a node's slot is also the
					// j row index that shows it below.
					foreach (SimpleBodyEdge sbe in simpleBody.Edge)
						foreach (Node node in sbe.ComputationalMeshNodes)
						{
							lastNodeIndex++;
							nodeIds[nextSlot] = node.Id;
							nextSlot++;
						}

					// Row -1 is the barycentre row, so an element writes lastNodeIndex*2+3 rows. For
					// example, lastNodeIndex = 3 gives j from -1 to 7, which is 9 rows. This matches the row
					// span passed to SetRow for the merged cells.
					for (int j = -1; j <= lastNodeIndex * 2 + 1; j++)
					{
						// Level and id span the row count of the body's first element. Every other
						// row of the body puts "@" in those two columns.
						if (firstBodyRow)
						{
							SetRow(ref info, ref cells, ref idCol, cBody2.FloorLevel.Level, lastNodeIndex * 2 + 3, 1, 2);
							SetRow(ref info, ref cells, ref idCol, cBody2.Id, lastNodeIndex * 2 + 3);
							firstBodyRow = false;
						}
						else
						{
							SetRow(ref info, ref cells, ref idCol, "@", 1, 1);
							SetRow(ref info, ref cells, ref idCol, "@", 1, 1);
						}

						// Element id and format name are written once per element with the
						// element's row span, then "@" in its remaining rows.
						if (firstElementRow)
						{
							SetRow(ref info, ref cells, ref idCol, simpleBody.Id, lastNodeIndex * 2 + 3);
							SetRow(ref info, ref cells, ref idCol, simpleBody.Format.Name, lastNodeIndex * 2 + 3);
							firstElementRow = false;
						}
						else
						{
							SetRow(ref info, ref cells, ref idCol, "@", 1, 1);
							SetRow(ref info, ref cells, ref idCol, "@", 1, 1);
						}

						// Rows 0 to lastNodeIndex show node ids. The slots after them still hold
						// 0, which sends the following rows to the segment branch.
						if (j == -1)
						{
							SetRow(ref info, ref cells, ref idCol, "Baric");
						}
						else if (nodeIds[j] != 0)
						{
							SetRow(ref info, ref cells, ref idCol, nodeIds[j]);
						}
						else
						{
							// Segment labels pair neighbouring slots. With nodes A, B, C, D
							// (lastNodeIndex = 3), j = 4, 5 and 6 give A - B, B - C and C - D. At
							// j = 7 slot 4 is still 0, so it is set to A and the label becomes D -
							// A, closing the loop.
							if (nodeIds[j - lastNodeIndex] == 0)
							{
								nodeIds[j - lastNodeIndex] = nodeIds[0];
							}

							SetRow(ref info, ref cells, ref idCol, nodeIds[j - lastNodeIndex - 1] + " - " + nodeIds[j - lastNodeIndex]);
						}

						// The same j, including -1 and the segment indices, is passed to
						// CurrentNodeDisplacementAll and CurrentNodeForceAll. The values line up
						// with the labels only if those methods index rows in the same order.
						SetRow(ref info, ref cells, ref idCol, simpleBody.CurrentNodeDisplacementAll(j).x,
							nd: 2);
						SetRow(ref info, ref cells, ref idCol, simpleBody.CurrentNodeDisplacementAll(j).y,
							nd: 2);
						SetRow(ref info, ref cells, ref idCol, simpleBody.CurrentNodeForceAll(j).x, nd: 2);
						SetRow(ref info, ref cells, ref idCol, simpleBody.CurrentNodeForceAll(j).y, nd: 2);
					}
				}
			}

			// Title and legends are set only when the table is non-null, but info is yielded
			// either way. The title uses message 1111 and the legends continue from 1101.
			if (info != null)
			{
				info.text = SetProgressiveMessagges(1111);
				ww = 1101;
				SetLegend(ref info, rient(2) + SetProgressiveMessagges(ref ww));
				SetLegend(ref info, rient(2) + SetProgressiveMessagges(ref ww));
				SetLegend(ref info, rient(2) + SetProgressiveMessagges(ref ww));
				SetLegend(ref info, rient(2) + SetProgressiveMessagges(ref ww));
				SetLegend(ref info, rient(2) + SetProgressiveMessagges(ref ww), null, hide: true);
				SetLegend(ref info, rient(4) + SetProgressiveMessagges(ref ww));
				SetLegend(ref info, rient(4) + SetProgressiveMessagges(ref ww));
				SetLegend(ref info, rient(4) + SetProgressiveMessagges(ref ww));
				SetLegend(ref info, rient(4) + SetProgressiveMessagges(ref ww));
				SetLegend(ref info, rient(4) + SetProgressiveMessagges(ref ww));
			}

			yield return info;
		}

		// Same gating as the deformable table, using the rigid-body count.
		if (tableselected.Contains(ReportTableEnum.DispAndForceRigidFloor) && CBRigidCount > 0)
		{
			// The 10 matches the ten AddColumn calls. The main spans 1+1+1+1+3+3 cover them,
			// grouping u, v, w and then Fx, Fy, Fz.
			Table info = InitArray(ref units, ref cells, 10);
			ww = 1132;
			AddMainColumn(ref info, ref cells, ref idCol, SetProgressiveMessagges(ref ww), 1, Alignment.Left);
			AddMainColumn(ref info, ref cells, ref idCol, "Id", 1, Alignment.Left);
			AddMainColumn(ref info, ref cells, ref idCol, SetProgressiveMessagges(ref ww), 1, Alignment.Left);
			AddMainColumn(ref info, ref cells, ref idCol, SetProgressiveMessagges(ref ww), 1, Alignment.Left);
			AddMainColumn(ref info, ref cells, ref idCol, SetProgressiveMessagges(ref ww), 3, Alignment.Left);
			AddMainColumn(ref info, ref cells, ref idCol, SetProgressiveMessagges(ref ww), 3, Alignment.Left);
			AddColumn(ref info, ref cells, ref idCol, title: string.Empty, UnitsArray: ref units,
				df: DimensionalFiguresLibrary.dfLen, UnitsSystem: UnitsNm);
			AddColumn(ref info, ref cells, ref idCol, string.Empty, ref units);
			AddColumn(ref info, ref cells, ref idCol, string.Empty, ref units);
			AddColumn(ref info, ref cells, ref idCol, string.Empty, ref units);
			AddColumn(ref info, ref cells, ref idCol, title: "u", UnitsArray: ref units,
				df: DimensionalFiguresLibrary.dfLen, UnitsSystem: UnitsNmm);
			AddColumn(ref info, ref cells, ref idCol, title: "v", UnitsArray: ref units,
				df: DimensionalFiguresLibrary.dfLen, UnitsSystem: UnitsNmm);
			AddColumn(ref info, ref cells, ref idCol, title: "w", UnitsArray: ref units,
				df: DimensionalFiguresLibrary.dfLen, UnitsSystem: UnitsNmm);
			AddColumn(ref info, ref cells, ref idCol, title: "Fx", UnitsArray: ref units,
				df: DimensionalFiguresLibrary.dfForce, UnitsSystem: UnitsNmm);
			AddColumn(ref info, ref cells, ref idCol, title: "Fy", UnitsArray: ref units,
				df: DimensionalFiguresLibrary.dfForce, UnitsSystem: UnitsNmm);
			AddColumn(ref info, ref cells, ref idCol, title: "Fz", UnitsArray: ref units,
				df: DimensionalFiguresLibrary.dfForce, UnitsSystem: UnitsNmm);
			// Rigid bodies get one row per element, but the displacement and force columns are
			// filled once per body.
			foreach (CompoundBody cBody in _model.Elements.Walls[0].Elements.CBodies)
			{
				bool firstBodyRow = true;
				if (!TeltaZo.ReflectUti.IsNull(cBody.GetFormat()) &&
				    cBody.GetFormat().StructuralBehaviour == FloorTemplate.StructuralType.Rigid)
				{
					foreach (SimpleBody simpleBody in cBody.Elements)
					{
						if (firstBodyRow)
						{
							// On the first element, the level, the body id and the six result
							// values at index -1 span Count rows, where Count is the body's
							// element total read through CollectionBase. For a body of 3 elements
							// they span 3 rows.
							SetRow(ref info, ref cells, ref idCol, cBody.FloorLevel.Level,
								((CollectionBase)cBody.Elements).Count, nd: 2);
							SetRow(ref info, ref cells, ref idCol, cBody.Id, ((CollectionBase)cBody.Elements).Count);
							SetRow(ref info, ref cells, ref idCol, simpleBody.Id);
							SetRow(ref info, ref cells, ref idCol, simpleBody.Format.Name);
							SetRow(ref info, ref cells, ref idCol, simpleBody.CurrentNodeDisplacement(-1).x,
								((CollectionBase)cBody.Elements).Count, nd: 2);
							SetRow(ref info, ref cells, ref idCol, simpleBody.CurrentNodeDisplacement(-1).y,
								((CollectionBase)cBody.Elements).Count, nd: 2);
							SetRow(ref info, ref cells, ref idCol, simpleBody.CurrentNodeDisplacement(-1).z,
								((CollectionBase)cBody.Elements).Count, nd: 2);
							SetRow(ref info, ref cells, ref idCol, simpleBody.CurrentNodeForce(-1).x,
								((CollectionBase)cBody.Elements).Count, nd: 2);
							SetRow(ref info, ref cells, ref idCol, simpleBody.CurrentNodeForce(-1).y,
								((CollectionBase)cBody.Elements).Count, nd: 2);
							SetRow(ref info, ref cells, ref idCol, simpleBody.CurrentNodeForce(-1).z,
								((CollectionBase)cBody.Elements).Count, nd: 2);
							firstBodyRow = false;
						}
						else
						{
							// Later elements still show their own id and format name, while the
							// eight spanned columns receive "@".
							SetRow(ref info, ref cells, ref idCol, "@", 1, 1);
							SetRow(ref info, ref cells, ref idCol, "@", 1, 1);
							SetRow(ref info, ref cells, ref idCol, simpleBody.Id);
							SetRow(ref info, ref cells, ref idCol, simpleBody.Format.Name);
							SetRow(ref info, ref cells, ref idCol, "@", 1, 1);
							SetRow(ref info, ref cells, ref idCol, "@", 1, 1);
							SetRow(ref info, ref cells, ref idCol, "@", 1, 1);
							SetRow(ref info, ref cells, ref idCol, "@", 1, 1);
							SetRow(ref info, ref cells, ref idCol, "@", 1, 1);
							SetRow(ref info, ref cells, ref idCol, "@", 1, 1);
						}
					}
				}
			}

			// The title uses message 1131 and the legends start at 1119. Two of the legend entries
			// are added with hide set.
			if (info != null)
			{
				info.text = SetProgressiveMessagges(1131);
				ww = 1119;
				SetLegend(ref info, rient(2) + SetProgressiveMessagges(ref ww));
				SetLegend(ref info, rient(2) + SetProgressiveMessagges(ref ww));
				SetLegend(ref info, rient(2) + SetProgressiveMessagges(ref ww));
				SetLegend(ref info, rient(2) + SetProgressiveMessagges(ref ww));
				SetLegend(ref info, rient(2) + SetProgressiveMessagges(ref ww), null, hide: true);
				SetLegend(ref info, rient(4) + SetProgressiveMessagges(ref ww));
				SetLegend(ref info, rient(4) + SetProgressiveMessagges(ref ww));
				SetLegend(ref info, rient(4) + SetProgressiveMessagges(ref ww));
				SetLegend(ref info, rient(2) + SetProgressiveMessagges(ref ww), null, hide: true);
				SetLegend(ref info, rient(4) + SetProgressiveMessagges(ref ww));
				SetLegend(ref info, rient(4) + SetProgressiveMessagges(ref ww));
				SetLegend(ref info, rient(4) + SetProgressiveMessagges(ref ww));
			}

			yield return info;
		}
	}
}
