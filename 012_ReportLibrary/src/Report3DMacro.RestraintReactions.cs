/*
 * Builds the restraint-reaction section of the report. For each qualifying wall it resolves line
 * restraints through the wall's interface responses and restrained column ends through their end
 * forces. It emits one row per reaction and a wall subtotal, then closes with a model-wide total
 * taken about the model force centre. Rows go either to the report table or, when a DataTable is
 * supplied, to its envelope columns by consecutive row index. The tabChecked flag on frames
 * carries state from one wall to the next, so a column shared by several walls is counted once in
 * the model total. A helper counts stress checkers, a property exposes the output type, and an
 * iterator yields two sample tables.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using _3DMCore;
using BaseLyr;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;
using ThemeManagementUI;

namespace ReportLibrary
{
	internal partial class Report3DMacro : ReportBase.ReportBase
	{
		/// <summary>
		/// Walks every wall, accumulates its reactions about a wall reference point, writes
		/// per-reaction and subtotal rows, and finally writes the model total about the model force
		/// centre. When OutTable is non-null, every numeric row goes to OutTable instead of _t, but
		/// the wall headers from WriteFill are still written to _t.
		/// </summary>
		private void TabRestraints(ref ReportBase.Table _t, ref string[] cells, ref int col, ref DataTable OutTable)
		{
			// Chosen once; every output step below branches on it, so the table and OutTable
			// receive the same sequence of rows.
			bool hasOutTable = OutTable != null;
			// Next OutTable row; it advances after each reaction, subtotal and total written
			// there, so OutTable rows follow the same order as the report rows.
			int outRow = 0;
			// Unit global axes onto which the moment vector and column end forces are projected to
			// get their X, Y and Z components.
			Vector3F axisX = new Vector3F(1f, 0f, 0f);
			Vector3F axisY = new Vector3F(0f, 1f, 0f);
			Vector3F axisZ = new Vector3F(0f, 0f, 1f);
			// Per-restraint accumulators that persist across the interface-edge loop; they hold
			// running sums, not per-edge values.
			float tangentialForce = 0f;
			float normalForce = 0f;
			float bendingMoment = 0f;
			float zComponent = 0f;
			Vector3F momentVector = new Vector3F();
			float forceX = 0f;
			float forceY = 0f;
			float forceZ = 0f;
			float momentX = 0f;
			float momentY = 0f;
			float momentZ = 0f;
			// Counts edges (or column ends) that fed the current restraint; for line restraints a
			// count above 1 raises a warning.
			int contributions = 0;
			Vector3F localForce = new Vector3F();
			Vector3F globalForce = new Vector3F();
			// Stays 0 throughout and is only passed through to GetNM.
			int formatIndex = 0;
			InterfaceResponse interfaceResponse;
			int face = 0;
			float edgeMoment = 0f;
			Vector3F midPoint = new Vector3F();
			// Must run before ForceCentre is read, since the centre's x and y are copied into
			// locals right after.
			this._model.ComputeForceCentre();
			float centreX = this._model.ForceCentre.x;
			float centreY = this._model.ForceCentre.y;
			// Model-wide totals taken about the model force centre; they receive each wall's
			// subtotal after it is shifted to that point.
			float totalFx = 0f;
			float totalFy = 0f;
			float totalFz = 0f;
			float totalMx = 0f;
			float totalMy = 0f;
			float totalMz = 0f;
			// Passed by reference to every ShowMsg call in this method, so all messages share one
			// flag.
			bool suppressMessage = false;
			// Clears the shared-column marker before any wall is visited; the column loop relies
			// on it being false the first time a column is met.
			foreach (object frameItem in ((Surface)this._model.Elements.Walls[0]).Elements.Frames)
			{
				((Frame)frameItem).tabChecked = false;
			}
			// Set as soon as one frame of the first wall has no afference walls; the scan stops at
			// the first such frame.
			bool hasFreeColumns = false;
			foreach (object frameItem in ((Surface)this._model.Elements.Walls[0]).Elements.Frames)
			{
				Frame frame = (Frame)frameItem;
				if (frame.GeometryFrame.AfferenceWalls == null || frame.GeometryFrame.AfferenceWalls.Count == 0)
				{
					hasFreeColumns = true;
					break;
				}
			}
			foreach (object wallItem in this._model.Elements.Walls)
			{
				Wall wall = (Wall)wallItem;
				// Walls with ModelIndex 0 are handled only when free columns exist; every other
				// wall is always considered.
				if (hasFreeColumns || wall.ModelIndex > 0)
				{
					// Sums of column reactions already counted under an earlier wall; they are
					// removed again when the model totals are built.
					float sharedFx = 0f;
					float sharedFy = 0f;
					float sharedFz = 0f;
					float sharedMx = 0f;
					float sharedMy = 0f;
					float sharedMz = 0f;
					// A wall with neither restraints nor columns gets no header, no rows and no
					// share of the totals.
					if (((Surface)wall).Elements.Restraints.Count > 0 || ((Surface)wall).HasSomeColumn())
					{
						float x;
						float y;
						// Reference point for this wall's subtotal: its own force centre, or the
						// origin for the ModelIndex 0 wall.
						if (wall.ModelIndex > 0)
						{
							x = ((Surface)wall).ForceCentre.x;
							y = ((Surface)wall).ForceCentre.y;
						}
						else
						{
							x = 0f;
							y = 0f;
						}
						float wallFx = 0f;
						float wallFy = 0f;
						float wallFz = 0f;
						float wallMx = 0f;
						float wallMy = 0f;
						float wallMz = 0f;
						// Section header: a fixed message for the ModelIndex 0 wall, the wall's
						// element name otherwise.
						if (wall.ModelIndex == 0)
						{
							this.WriteFill(ref _t, this.SetProgressiveMessagges(1806));
						}
						else
						{
							this.WriteFill(ref _t, wall.ElementName(false));
						}
						if (wall.ModelIndex > 0)
						{
							foreach (object restraintItem in ((Surface)wall).Elements.Restraints)
							{
								Restraint restraint = (Restraint)restraintItem;
								// Reset per restraint, so a restraint whose edges all fail or do
								// not match reports zeros.
								forceX = 0f;
								forceY = 0f;
								forceZ = 0f;
								momentX = 0f;
								momentY = 0f;
								momentZ = 0f;
								if (restraint.RestraintType == Restraint.ResType.Line)
								{
									// Edge midpoint of the restraint's two nodes; it is the point
									// the interface moment refers to and the lever arm origin for
									// the transport below.
									UtilModel.AssignVectorToMidPoint(midPoint, restraint.Node[0], restraint.Node[1], 0.5f);
									tangentialForce = 0f;
									normalForce = 0f;
									bendingMoment = 0f;
									zComponent = 0f;
									contributions = 0;
									foreach (object edgeItem in restraint.Interfaces)
									{
										InterfaceEdge interfaceEdge = (InterfaceEdge)edgeItem;
										try
										{
											// Only interface edges lying on the restraint's edge
											// contribute; others are skipped without a warning.
											if (interfaceEdge.IsIncludedInEdge((Node)restraint.Node[0], (Node)restraint.Node[1]))
											{
												interfaceResponse = this._model.Response.WallResponses[wall.ModelIndex].InterfaceResponses[interfaceEdge.Interf.WallIndex];
												// Picks which side of the interface the restraint is
												// on, 0 or 1, so the response is read for that face;
												// a restraint on neither side triggers a warning.
												if (interfaceEdge.Interf.Element[0] == restraint)
												{
													face = 0;
												}
												else if (interfaceEdge.Interf.Element[1] == restraint)
												{
													face = 1;
												}
												else
												{
													ShowMessage.ShowMsg("Attenzione l'elemento non appartiene all'interfaccia selezionata.", MsgBoxStyle.OkOnly, "3DMacro", ref suppressMessage, false, -1);
												}
												// T, N and M are summed across matching edges, so
												// after each edge they hold the cumulative values so
												// far.
												tangentialForce += interfaceResponse.GetTRestraint(restraint, interfaceEdge, face);
												Vector3F momentAxis = null;
												normalForce += interfaceResponse.GetNM(restraint, formatIndex, midPoint, ref edgeMoment, face, ref momentAxis);
												bendingMoment += edgeMoment;
												// The moment vector is the axis from GetNM scaled by
												// the cumulative bending moment, not just this
												// edge's share.
												momentVector.Assign(momentAxis);
												momentVector.Multiply(bendingMoment);
												localForce.Assign(tangentialForce, normalForce, zComponent);
												// Local (T, N, 0) is turned into global components
												// through the interface's reference system.
												globalForce.Assign(interfaceEdge.Interf.GetReferenceSystem().ConvertDispToGlobal(localForce));
												// The running values already added for this restraint
												// are taken out before the updated ones are added.
												wallFx -= forceX;
												wallFy -= forceY;
												wallFz -= forceZ;
												wallMx -= momentX + forceZ * (y - midPoint.y);
												wallMy -= momentY - forceZ * (x - midPoint.x);
												wallMz -= momentZ;
												forceX = globalForce.x;
												forceY = globalForce.y;
												forceZ = globalForce.z;
												momentX = momentVector.ScalarProduct(axisX);
												momentY = momentVector.ScalarProduct(axisY);
												momentZ = momentVector.ScalarProduct(axisZ);
												float ycn = midPoint.y;
												float xcn = midPoint.x;
												// Because forceX..momentZ held the previous
												// cumulative values and were just subtracted, the
												// wall sums end up holding only the final cumulative
												// value. Example: first edge gives Fz = 4, the
												// second raises the cumulative Fz to 10; wallFz goes
												// +4, −4, +10 and ends at 10.
												wallFx += forceX;
												wallFy += forceY;
												wallFz += forceZ;
												// Transports the vertical force from the edge
												// midpoint to the wall reference point. Example: Fz
												// = 10, reference y = 2, midpoint y = 5 adds 10 × (2
												// − 5) = −30 to wallMx.
												wallMx += momentX + forceZ * (y - ycn);
												wallMy += momentY - forceZ * (x - xcn);
												wallMz += momentZ;
												contributions++;
											}
										}
										catch (Exception ex)
										{
											ProjectData.SetProjectError(ex);
											ProjectData.ClearProjectError();
										}
									}
									// More than one matching edge for a single restraint raises a
									// warning, but the cumulative values are still reported.
									if (contributions > 1)
									{
										ShowMessage.ShowMsg(this.SetProgressiveMessagges(1809), MsgBoxStyle.OkOnly, "3DMacro", ref suppressMessage, false, -1);
									}
								}
								else
								{
									// Only line (edge) restraints are resolved here. Any other type
									// raises a warning that names the wall id.
									ShowMessage.ShowMsg(this.SetProgressiveMessagges(1810) + Strings.Trim(Conversion.Str(((StructuralElement)wall).Id)) + ".", MsgBoxStyle.Exclamation, "3DMacro", ref suppressMessage, false, -1);
								}
								// One report row per restraint: a label cell, then N, T, M, then
								// the three global forces and three global moments.
								if (!hasOutTable)
								{
									if (restraint.RestraintType == Restraint.ResType.Line)
									{
										// The label depends on the element found next to the
										// restraint: a fixed text when none is found, otherwise a
										// panel or non-panel prefix followed by its id.
										WallElement wallElement = restraint.FindElement(true);
										if (wallElement == null)
										{
											this.SetRow(ref _t, ref cells, ref col, this.SetProgressiveMessagges(1811), 1, 1, ReportBase.Alignment.Left, ReportBase.VerticalAlignment.Middle);
										}
										else if (((Element)wallElement).Type == Model.elemPanel)
										{
											this.SetRow(ref _t, ref cells, ref col, this.SetProgressiveMessagges(1812) + ((StructuralElement)wallElement).Id.ToString(), 1, 1, ReportBase.Alignment.Left, ReportBase.VerticalAlignment.Middle);
										}
										else
										{
											this.SetRow(ref _t, ref cells, ref col, this.SetProgressiveMessagges(1813) + ((StructuralElement)wallElement).Id.ToString(), 1, 1, ReportBase.Alignment.Left, ReportBase.VerticalAlignment.Middle);
										}
										this.SetRow(ref _t, ref cells, ref col, normalForce, 1, 1, 2, "", ReportBase.Alignment.Left, ReportBase.VerticalAlignment.Middle);
										this.SetRow(ref _t, ref cells, ref col, tangentialForce, 1, 1, 2, "", ReportBase.Alignment.Left, ReportBase.VerticalAlignment.Middle);
										this.SetRow(ref _t, ref cells, ref col, bendingMoment, 1, 1, 2, "", ReportBase.Alignment.Left, ReportBase.VerticalAlignment.Middle);
										this.SetRow(ref _t, ref cells, ref col, forceX, 1, 1, 2, "", ReportBase.Alignment.Left, ReportBase.VerticalAlignment.Middle);
										this.SetRow(ref _t, ref cells, ref col, forceY, 1, 1, 2, "", ReportBase.Alignment.Left, ReportBase.VerticalAlignment.Middle);
										this.SetRow(ref _t, ref cells, ref col, forceZ, 1, 1, 2, "", ReportBase.Alignment.Left, ReportBase.VerticalAlignment.Middle);
										this.SetRow(ref _t, ref cells, ref col, momentX, 1, 1, 2, "", ReportBase.Alignment.Left, ReportBase.VerticalAlignment.Middle);
										this.SetRow(ref _t, ref cells, ref col, momentY, 1, 1, 2, "", ReportBase.Alignment.Left, ReportBase.VerticalAlignment.Middle);
										this.SetRow(ref _t, ref cells, ref col, momentZ, 1, 1, 2, "", ReportBase.Alignment.Left, ReportBase.VerticalAlignment.Middle);
									}
									else
									{
										// Non-line restraints are labelled by the frame found at
										// their first node; N, T and M become dashes.
										Frame restrainedFrame = this._model.Finder.FindFrame((Node)restraint.Node[0], true);
										if (restrainedFrame == null)
										{
											this.SetRow(ref _t, ref cells, ref col, this.SetProgressiveMessagges(1814), 1, 1, ReportBase.Alignment.Left, ReportBase.VerticalAlignment.Middle);
										}
										else
										{
											this.SetRow(ref _t, ref cells, ref col, this.SetProgressiveMessagges(1815) + ((StructuralElement)restrainedFrame).Id.ToString(), 1, 1, ReportBase.Alignment.Left, ReportBase.VerticalAlignment.Middle);
										}
										this.SetRow(ref _t, ref cells, ref col, "-", 1, 1, ReportBase.Alignment.Left, ReportBase.VerticalAlignment.Middle);
										this.SetRow(ref _t, ref cells, ref col, "-", 1, 1, ReportBase.Alignment.Left, ReportBase.VerticalAlignment.Middle);
										this.SetRow(ref _t, ref cells, ref col, "-", 1, 1, ReportBase.Alignment.Left, ReportBase.VerticalAlignment.Middle);
										this.SetRow(ref _t, ref cells, ref col, forceX, 1, 1, 2, "", ReportBase.Alignment.Left, ReportBase.VerticalAlignment.Middle);
										this.SetRow(ref _t, ref cells, ref col, forceY, 1, 1, 2, "", ReportBase.Alignment.Left, ReportBase.VerticalAlignment.Middle);
										this.SetRow(ref _t, ref cells, ref col, forceZ, 1, 1, 2, "", ReportBase.Alignment.Left, ReportBase.VerticalAlignment.Middle);
										this.SetRow(ref _t, ref cells, ref col, momentX, 1, 1, 2, "", ReportBase.Alignment.Left, ReportBase.VerticalAlignment.Middle);
										this.SetRow(ref _t, ref cells, ref col, momentY, 1, 1, 2, "", ReportBase.Alignment.Left, ReportBase.VerticalAlignment.Middle);
										this.SetRow(ref _t, ref cells, ref col, momentZ, 1, 1, 2, "", ReportBase.Alignment.Left, ReportBase.VerticalAlignment.Middle);
									}
								}
								else
								{
									// OutTable columns 0–2 hold N, T and M, and columns 3–8 hold
									// the global components.
									if (restraint.RestraintType == Restraint.ResType.Line)
									{
										OutTable.set_EnvelopeValue(outRow, 0, normalForce);
										OutTable.set_EnvelopeValue(outRow, 1, tangentialForce);
										OutTable.set_EnvelopeValue(outRow, 2, bendingMoment);
										OutTable.set_EnvelopeValue(outRow, 3, forceX);
										OutTable.set_EnvelopeValue(outRow, 4, forceY);
										OutTable.set_EnvelopeValue(outRow, 5, forceZ);
										OutTable.set_EnvelopeValue(outRow, 6, momentX);
										OutTable.set_EnvelopeValue(outRow, 7, momentY);
										OutTable.set_EnvelopeValue(outRow, 8, momentZ);
									}
									else
									{
										// For non-line restraints only columns 3–8 are written;
										// columns 0–2 of the row are left as they were.
										OutTable.set_EnvelopeValue(outRow, 3, forceX);
										OutTable.set_EnvelopeValue(outRow, 4, forceY);
										OutTable.set_EnvelopeValue(outRow, 5, forceZ);
										OutTable.set_EnvelopeValue(outRow, 6, momentX);
										OutTable.set_EnvelopeValue(outRow, 7, momentY);
										OutTable.set_EnvelopeValue(outRow, 8, momentZ);
									}
									outRow++;
								}
							}
							// Columns are taken from the first wall's frame list; only vertical
							// ones (tolerance 0.01) that list this wall among their afference
							// walls are used.
							foreach (object frameItem in ((Surface)this._model.Elements.Walls[0]).Elements.Frames)
							{
								Frame column = (Frame)frameItem;
								if (column.GeometryFrame != null && column.GeometryFrame.IsVertical(0.01f) && column.GeometryFrame.AfferenceWalls != null && column.GeometryFrame.AfferenceWalls.Contains(wall))
								{
									bool restrained = false;
									// End 0 is checked first; if both ends are restrained, only
									// end 0 is reported.
									if (column.NodeRestrained[0])
									{
										restrained = true;
										// Reactions are the negated global end forces and moments
										// of the column at the restrained end.
										forceX = -column.CurrentGlobalForce(0, axisX);
										forceY = -column.CurrentGlobalForce(0, axisY);
										forceZ = -column.CurrentGlobalForce(0, axisZ);
										momentX = -column.CurrentGlobalMoment(0, axisX);
										momentY = -column.CurrentGlobalMoment(0, axisY);
										momentZ = -column.CurrentGlobalMoment(0, axisZ);
										// The column was already counted under an earlier wall, so
										// its reaction is also placed in the shared sums, which
										// take it out of the model total later.
										if (column.tabChecked)
										{
											sharedFx += forceX;
											sharedFy += forceY;
											sharedFz += forceZ;
											sharedMx += momentX + forceZ * (y - ((WallElement)column).ComputationalNode[0].y);
											sharedMy += momentY - forceZ * (x - ((WallElement)column).ComputationalNode[0].x);
											sharedMz += momentZ;
										}
										// Still added to this wall's subtotal, so a shared column
										// appears in every wall it belongs to.
										wallFx += forceX;
										wallFy += forceY;
										wallFz += forceZ;
										wallMx += momentX + forceZ * (y - ((WallElement)column).ComputationalNode[1].y);
										wallMy += momentY - forceZ * (x - ((WallElement)column).ComputationalNode[1].x);
										wallMz += momentZ;
										contributions++;
										// Marks the column so any later wall that lists it treats
										// it as shared.
										column.tabChecked = true;
									}
									else if (column.NodeRestrained[1])
									{
										restrained = true;
										forceX = -column.CurrentGlobalForce(1, axisX);
										forceY = -column.CurrentGlobalForce(1, axisY);
										forceZ = -column.CurrentGlobalForce(1, axisZ);
										momentX = -column.CurrentGlobalMoment(1, axisX);
										momentY = -column.CurrentGlobalMoment(1, axisY);
										momentZ = -column.CurrentGlobalMoment(1, axisZ);
										if (column.tabChecked)
										{
											sharedFx += forceX;
											sharedFy += forceY;
											sharedFz += forceZ;
											sharedMx += momentX + forceZ * (y - ((WallElement)column).ComputationalNode[0].y);
											sharedMy += momentY - forceZ * (x - ((WallElement)column).ComputationalNode[0].x);
											sharedMz += momentZ;
										}
										wallFx += forceX;
										wallFy += forceY;
										wallFz += forceZ;
										wallMx += momentX + forceZ * (y - ((WallElement)column).ComputationalNode[1].y);
										wallMy += momentY - forceZ * (x - ((WallElement)column).ComputationalNode[1].x);
										wallMz += momentZ;
										contributions++;
										column.tabChecked = true;
									}
									tangentialForce = 0f;
									normalForce = 0f;
									zComponent = 0f;
									bendingMoment = 0f;
									// Columns with neither end restrained produce no row and do
									// not advance outRow.
									if (restrained)
									{
										if (!hasOutTable)
										{
											this.SetRow(ref _t, ref cells, ref col, this.SetProgressiveMessagges(1816) + column.Id.ToString(), 1, 1, ReportBase.Alignment.Left, ReportBase.VerticalAlignment.Middle);
											this.SetRow(ref _t, ref cells, ref col, "-", 1, 1, ReportBase.Alignment.Left, ReportBase.VerticalAlignment.Middle);
											this.SetRow(ref _t, ref cells, ref col, "-", 1, 1, ReportBase.Alignment.Left, ReportBase.VerticalAlignment.Middle);
											this.SetRow(ref _t, ref cells, ref col, "-", 1, 1, ReportBase.Alignment.Left, ReportBase.VerticalAlignment.Middle);
											this.SetRow(ref _t, ref cells, ref col, forceX, 1, 1, 2, "", ReportBase.Alignment.Left, ReportBase.VerticalAlignment.Middle);
											this.SetRow(ref _t, ref cells, ref col, forceY, 1, 1, 2, "", ReportBase.Alignment.Left, ReportBase.VerticalAlignment.Middle);
											this.SetRow(ref _t, ref cells, ref col, forceZ, 1, 1, 2, "", ReportBase.Alignment.Left, ReportBase.VerticalAlignment.Middle);
											this.SetRow(ref _t, ref cells, ref col, momentX, 1, 1, 2, "", ReportBase.Alignment.Left, ReportBase.VerticalAlignment.Middle);
											this.SetRow(ref _t, ref cells, ref col, momentY, 1, 1, 2, "", ReportBase.Alignment.Left, ReportBase.VerticalAlignment.Middle);
											this.SetRow(ref _t, ref cells, ref col, momentZ, 1, 1, 2, "", ReportBase.Alignment.Left, ReportBase.VerticalAlignment.Middle);
										}
										else
										{
											OutTable.set_EnvelopeValue(outRow, 3, forceX);
											OutTable.set_EnvelopeValue(outRow, 4, forceY);
											OutTable.set_EnvelopeValue(outRow, 5, forceZ);
											OutTable.set_EnvelopeValue(outRow, 6, momentX);
											OutTable.set_EnvelopeValue(outRow, 7, momentY);
											OutTable.set_EnvelopeValue(outRow, 8, momentZ);
											outRow++;
										}
									}
								}
							}
						}
						else
						{
							// ModelIndex 0 branch: each restraint of the first wall is matched
							// against free columns, meaning columns with no afference walls.
							foreach (object restraintItem in ((Surface)this._model.Elements.Walls[0]).Elements.Restraints)
							{
								Restraint groundRestraint = (Restraint)restraintItem;
								forceX = 0f;
								forceY = 0f;
								forceZ = 0f;
								contributions = 0;
								foreach (object frameItem in ((Surface)this._model.Elements.Walls[0]).Elements.Frames)
								{
									Frame freeColumn = (Frame)frameItem;
									bool restrained = false;
									if (freeColumn.Column && (freeColumn.GeometryFrame.AfferenceWalls == null || freeColumn.GeometryFrame.AfferenceWalls.Count == 0))
									{
										// A column end counts only if it is restrained and its
										// computational node is the restraint's first node,
										// compared with ==.
										if (freeColumn.NodeRestrained[0] && freeColumn.ComputationalNode[0] == groundRestraint.Node[0])
										{
											restrained = true;
											forceX = -freeColumn.CurrentGlobalForce(0, axisX);
											forceY = -freeColumn.CurrentGlobalForce(0, axisY);
											forceZ = -freeColumn.CurrentGlobalForce(0, axisZ);
											momentX = -freeColumn.CurrentGlobalMoment(0, axisX);
											momentY = -freeColumn.CurrentGlobalMoment(0, axisY);
											momentZ = -freeColumn.CurrentGlobalMoment(0, axisZ);
											// Wall sums keep accumulating across all restraints
											// here, since only the per-restraint force values are
											// reset at the top of this loop.
											wallFx += forceX;
											wallFy += forceY;
											wallFz += forceZ;
											// The vertical force is transported from the column
											// node to this collection's reference point, the origin.
											wallMx += momentX + forceZ * (y - ((WallElement)freeColumn).ComputationalNode[0].y);
											wallMy += momentY - forceZ * (x - ((WallElement)freeColumn).ComputationalNode[0].x);
											wallMz += momentZ;
											contributions++;
										}
										else if (freeColumn.NodeRestrained[1] && freeColumn.ComputationalNode[1] == groundRestraint.Node[0])
										{
											restrained = true;
											forceX = -freeColumn.CurrentGlobalForce(1, axisX);
											forceY = -freeColumn.CurrentGlobalForce(1, axisY);
											forceZ = -freeColumn.CurrentGlobalForce(1, axisZ);
											momentX = -freeColumn.CurrentGlobalMoment(1, axisX);
											momentY = -freeColumn.CurrentGlobalMoment(1, axisY);
											momentZ = -freeColumn.CurrentGlobalMoment(1, axisZ);
											wallFx += forceX;
											wallFy += forceY;
											wallFz += forceZ;
											wallMx += momentX + forceZ * (y - ((WallElement)freeColumn).ComputationalNode[1].y);
											wallMy += momentY - forceZ * (x - ((WallElement)freeColumn).ComputationalNode[1].x);
											wallMz += momentZ;
											contributions++;
										}
										tangentialForce = 0f;
										normalForce = 0f;
										zComponent = 0f;
										bendingMoment = 0f;
										// Only a matching column end produces a row; restraints
										// with no matching free column write nothing.
										if (restrained)
										{
											if (!hasOutTable)
											{
												this.SetRow(ref _t, ref cells, ref col, this.SetProgressiveMessagges(1817) + freeColumn.Id.ToString(), 1, 1, ReportBase.Alignment.Left, ReportBase.VerticalAlignment.Middle);
												this.SetRow(ref _t, ref cells, ref col, "-", 1, 1, ReportBase.Alignment.Left, ReportBase.VerticalAlignment.Middle);
												this.SetRow(ref _t, ref cells, ref col, "-", 1, 1, ReportBase.Alignment.Left, ReportBase.VerticalAlignment.Middle);
												this.SetRow(ref _t, ref cells, ref col, "-", 1, 1, ReportBase.Alignment.Left, ReportBase.VerticalAlignment.Middle);
												this.SetRow(ref _t, ref cells, ref col, forceX, 1, 1, 2, "", ReportBase.Alignment.Left, ReportBase.VerticalAlignment.Middle);
												this.SetRow(ref _t, ref cells, ref col, forceY, 1, 1, 2, "", ReportBase.Alignment.Left, ReportBase.VerticalAlignment.Middle);
												this.SetRow(ref _t, ref cells, ref col, forceZ, 1, 1, 2, "", ReportBase.Alignment.Left, ReportBase.VerticalAlignment.Middle);
												this.SetRow(ref _t, ref cells, ref col, momentX, 1, 1, 2, "", ReportBase.Alignment.Left, ReportBase.VerticalAlignment.Middle);
												this.SetRow(ref _t, ref cells, ref col, momentY, 1, 1, 2, "", ReportBase.Alignment.Left, ReportBase.VerticalAlignment.Middle);
												this.SetRow(ref _t, ref cells, ref col, momentZ, 1, 1, 2, "", ReportBase.Alignment.Left, ReportBase.VerticalAlignment.Middle);
											}
											else
											{
												OutTable.set_EnvelopeValue(outRow, 3, forceX);
												OutTable.set_EnvelopeValue(outRow, 4, forceY);
												OutTable.set_EnvelopeValue(outRow, 5, forceZ);
												OutTable.set_EnvelopeValue(outRow, 6, momentX);
												OutTable.set_EnvelopeValue(outRow, 7, momentY);
												OutTable.set_EnvelopeValue(outRow, 8, momentZ);
												outRow++;
											}
										}
									}
								}
							}
						}
						// Wall subtotal row: a label spanning the first cells, three '@' cells,
						// then the six summed components.
						if (!hasOutTable)
						{
							if (wall.ModelIndex > 0)
							{
								// The label carries the wall id and its force centre, the point
								// the subtotal moments are taken about.
								this.SetRow(ref _t, ref cells, ref col, this.SetProgressiveMessagges(1818) + wall.Id.ToString().Trim() + ", Gw = " + wall.ForceCentre.GetAsString(), 1, 4, ReportBase.Alignment.Left, ReportBase.VerticalAlignment.Middle);
							}
							else
							{
								this.SetRow(ref _t, ref cells, ref col, this.SetProgressiveMessagges(1819), 1, 4, ReportBase.Alignment.Left, ReportBase.VerticalAlignment.Middle);
							}
							this.SetRow(ref _t, ref cells, ref col, "@", 1, 1, ReportBase.Alignment.Left, ReportBase.VerticalAlignment.Middle);
							this.SetRow(ref _t, ref cells, ref col, "@", 1, 1, ReportBase.Alignment.Left, ReportBase.VerticalAlignment.Middle);
							this.SetRow(ref _t, ref cells, ref col, "@", 1, 1, ReportBase.Alignment.Left, ReportBase.VerticalAlignment.Middle);
							this.SetRow(ref _t, ref cells, ref col, wallFx, 1, 1, 2, "", ReportBase.Alignment.Left, ReportBase.VerticalAlignment.Middle);
							this.SetRow(ref _t, ref cells, ref col, wallFy, 1, 1, 2, "", ReportBase.Alignment.Left, ReportBase.VerticalAlignment.Middle);
							this.SetRow(ref _t, ref cells, ref col, wallFz, 1, 1, 2, "", ReportBase.Alignment.Left, ReportBase.VerticalAlignment.Middle);
							this.SetRow(ref _t, ref cells, ref col, wallMx, 1, 1, 2, "", ReportBase.Alignment.Left, ReportBase.VerticalAlignment.Middle);
							this.SetRow(ref _t, ref cells, ref col, wallMy, 1, 1, 2, "", ReportBase.Alignment.Left, ReportBase.VerticalAlignment.Middle);
							this.SetRow(ref _t, ref cells, ref col, wallMz, 1, 1, 2, "", ReportBase.Alignment.Left, ReportBase.VerticalAlignment.Middle);
						}
						else
						{
							// With OutTable, the subtotal takes its own row, using columns 3–8.
							OutTable.set_EnvelopeValue(outRow, 3, wallFx);
							OutTable.set_EnvelopeValue(outRow, 4, wallFy);
							OutTable.set_EnvelopeValue(outRow, 5, wallFz);
							OutTable.set_EnvelopeValue(outRow, 6, wallMx);
							OutTable.set_EnvelopeValue(outRow, 7, wallMy);
							OutTable.set_EnvelopeValue(outRow, 8, wallMz);
							outRow++;
						}
						// Shared column reactions are removed so each column enters the model
						// total once.
						totalFx += wallFx - sharedFx;
						totalFy += wallFy - sharedFy;
						totalFz += wallFz - sharedFz;
						// The net vertical force is moved from the wall reference point to the
						// model force centre. Example: net Fz = 100, centreY = 4, wall y = 1 adds
						// 100 × 3 = 300 to totalMx; in the totalMy line, centreX = 6 and wall x =
						// 2 subtract 400.
						totalMx += wallMx + (wallFz - sharedFz) * (centreY - y) - sharedMx;
						totalMy += wallMy - (wallFz - sharedFz) * (centreX - x) - sharedMy;
						totalMz += wallMz - sharedMz;
					}
				}
			}
			// Closing section: a header and one row with the model force centre and the six
			// totals.
			if (!hasOutTable)
			{
				this.WriteFill(ref _t, this.SetProgressiveMessagges(1820));
				this.SetRow(ref _t, ref cells, ref col, this.SetProgressiveMessagges(1821) + this._model.ForceCentre.GetAsString(), 1, 4, ReportBase.Alignment.Left, ReportBase.VerticalAlignment.Middle);
				this.SetRow(ref _t, ref cells, ref col, "@", 1, 1, ReportBase.Alignment.Left, ReportBase.VerticalAlignment.Middle);
				this.SetRow(ref _t, ref cells, ref col, "@", 1, 1, ReportBase.Alignment.Left, ReportBase.VerticalAlignment.Middle);
				this.SetRow(ref _t, ref cells, ref col, "@", 1, 1, ReportBase.Alignment.Left, ReportBase.VerticalAlignment.Middle);
				this.SetRow(ref _t, ref cells, ref col, totalFx, 1, 1, 2, "", ReportBase.Alignment.Left, ReportBase.VerticalAlignment.Middle);
				this.SetRow(ref _t, ref cells, ref col, totalFy, 1, 1, 2, "", ReportBase.Alignment.Left, ReportBase.VerticalAlignment.Middle);
				this.SetRow(ref _t, ref cells, ref col, totalFz, 1, 1, 2, "", ReportBase.Alignment.Left, ReportBase.VerticalAlignment.Middle);
				this.SetRow(ref _t, ref cells, ref col, totalMx, 1, 1, 2, "", ReportBase.Alignment.Left, ReportBase.VerticalAlignment.Middle);
				this.SetRow(ref _t, ref cells, ref col, totalMy, 1, 1, 2, "", ReportBase.Alignment.Left, ReportBase.VerticalAlignment.Middle);
				this.SetRow(ref _t, ref cells, ref col, totalMz, 1, 1, 2, "", ReportBase.Alignment.Left, ReportBase.VerticalAlignment.Middle);
			}
			else
			{
				// With OutTable, the totals fill the row after the last wall row.
				OutTable.set_EnvelopeValue(outRow, 3, totalFx);
				OutTable.set_EnvelopeValue(outRow, 4, totalFy);
				OutTable.set_EnvelopeValue(outRow, 5, totalFz);
				OutTable.set_EnvelopeValue(outRow, 6, totalMx);
				OutTable.set_EnvelopeValue(outRow, 7, totalMy);
				OutTable.set_EnvelopeValue(outRow, 8, totalMz);
				outRow++;
			}
		}

		/// <summary>
		/// Counts the checkers in set ii of sSet whose aus field equals the given value; it returns
		/// 0 when none match or the set is empty.
		/// </summary>
		private int CheckCount(OOPStressCheckerSet sSet, int ii, AUStatic AUStatic)
		{
			int count = 0;
			foreach (object item in sSet.StressCheckers[ii])
			{
				if (((OOPStressChecker)item).aus == AUStatic)
				{
					count++;
				}
			}
			return count;
		}

		/// <summary>
		/// Read-only access to the stored output type; nothing in this file assigns it.
		/// </summary>
		public override ReportBase.ReportBase.OutputType outputType
		{
			get
			{
				return this._OutputType;
			}
		}

		/// <summary>
		/// Lazy iterator: nothing is built until it is enumerated, and then it yields two tables in
		/// sequence, first 14 columns, then 15.
		/// </summary>
		private IEnumerable<ReportBase.Table> TestTable()
		{
			int col = 0;
			string[] cells = null;
			string[] units = null;
			// Each table gets a main header row of "1" cells, a blank column row and one data row
			// of dashes.
			ReportBase.Table table = this.InitArray(ref units, ref cells, 14);
			for (int i = 0; i < 14; i++)
			{
				this.AddMainColumn(ref table, ref cells, ref col, "1", 1, ReportBase.Alignment.Left, ReportBase.VerticalAlignment.Middle);
			}
			for (int i = 0; i < 14; i++)
			{
				this.AddColumn(ref table, ref cells, ref col, "", ref units, null, null, null, ReportBase.Alignment.Left, ReportBase.VerticalAlignment.Middle);
			}
			for (int i = 0; i < 14; i++)
			{
				this.SetRow(ref table, ref cells, ref col, "-", 1, 1, ReportBase.Alignment.Left, ReportBase.VerticalAlignment.Middle);
			}
			if (table != null)
			{
				// The caption is set only when InitArray returned a table.
				table.text = "Tabella da 14 colonne";
			}
			yield return table;
			table = this.InitArray(ref units, ref cells, 15);
			// The loop runs from 0 through 14, which is 15 iterations, matching the 15 columns
			// requested.
			for (int i = 0; i <= 14; i++)
			{
				this.AddMainColumn(ref table, ref cells, ref col, "1", 1, ReportBase.Alignment.Left, ReportBase.VerticalAlignment.Middle);
			}
			for (int i = 0; i <= 14; i++)
			{
				this.AddColumn(ref table, ref cells, ref col, "", ref units, null, null, null, ReportBase.Alignment.Left, ReportBase.VerticalAlignment.Middle);
			}
			for (int i = 0; i <= 14; i++)
			{
				this.SetRow(ref table, ref cells, ref col, "-", 1, 1, ReportBase.Alignment.Left, ReportBase.VerticalAlignment.Middle);
			}
			if (table != null)
			{
				table.text = "Tabella da 15 colonne";
			}
			yield return table;
		}
	}
}
