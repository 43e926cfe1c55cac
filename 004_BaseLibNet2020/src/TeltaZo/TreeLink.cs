/*
 * Extends the DevExpress TreeList with a way to build nested nodes, hover highlighting,
 * custom-painted cells and check boxes, lookup by node Tag, and propagation of check states.
 * AddNode appends under the node on top of parentNodes, and Pop moves back up one level. Mouse
 * movement sets a hot node that the cell painter shades. The onDraw event lets subscribers make a
 * node's text bold, or show a dashed placeholder instead of its check box. Checking a node
 * cascades to its children and recomputes its parent's state from the siblings, guarded by a flag
 * shared by all instances.
 */
namespace TeltaZo {
	using System;
	using System.Collections;
	using System.Collections.Generic;
	using System.Globalization;
	using System.Windows.Forms;
	using DevExpress.XtraTreeList;
	using DevExpress.XtraTreeList.Nodes;
	using DevExpress.XtraEditors.Repository;
	using System.Drawing;
	using DevExpress.XtraTreeList.Columns;

	public class TreeLink : TreeList {
		/// <summary>
		/// Stack of parents for AddNode, where null means append at root level. Pop sets it back to
		/// null once it is empty, so any code pushing onto it must create the stack first.
		/// </summary>
		internal Stack<TreeListNode> parentNodes;
		RepositoryItem itemCheckRef;
		Pen disabledCheckPen;
		TreeListNode hotNode;
		Rectangle hotBounds;
		/// <summary>
		/// Static, so every TreeLink shares it. It is true while InternalNodeChanged cascades a
		/// check change, so nested changes skip the parent recount and a deliberate Indeterminate
		/// state is not reset.
		/// </summary>
		static bool changeInProgress;
		OnDrawHandler onDrawEvent;

		#region onDraw
		public delegate void OnDrawHandler(object sender, OnDrawArgs e);
		public class OnDrawArgs : EventArgs {
			public TreeListNode node;
			public bool bold;
			public bool check;
		}
		/// <summary>
		/// Handlers are combined into onDrawEvent, which both paint overrides call once per node
		/// before drawing.
		/// </summary>
		public event OnDrawHandler onDraw {
			add { onDrawEvent = (OnDrawHandler)Delegate.Combine(onDrawEvent, value); }
			remove { onDrawEvent = (OnDrawHandler)Delegate.Remove(onDrawEvent, value); }
		}
		#endregion
		public TreeLink() {
			itemCheckRef = new RepositoryItem();
			// In design mode only the view options are fixed, and the method returns before the
			// runtime setup below.
			if (this.IsDesignMode()) {
				this.OptionsBehavior.EnableFiltering = false;
				this.OptionsView.ShowCaption = false;
				this.OptionsView.ShowHorzLines = false;
				this.OptionsView.ShowIndicator = false;
				this.OptionsView.ShowVertLines = false;
				this.OptionsCustomization.AllowColumnDragging = false;
				this.OptionsCustomization.AllowQuickHideColumns = false;
				this.OptionsCustomization.AllowColumnMoving = false;
				return;
			}
			this.EmbeddedToolBarInit();
			this.RepositoryItems.Add(itemCheckRef);
		}
		protected override void OnLoaded() {
			base.OnLoaded();
			if (this.IsDesignMode()) return;
			// Without any column the single title value passed by AddNode would have nothing to
			// display in, so one column is added at the control's full width.
			if (this.Columns.Count == 0) {
				var cs = this.Columns;
				var cols = new TreeListColumn[1];
				var column = new TreeListColumn();
				column.Visible = true;
				column.Width = this.Width;
				column.VisibleIndex = 0;
				cols[0] = column;
				cs.AddRange(cols);
			}
		}
		public TreeListNode selected {
			// Null when no node is selected and also when several are.
			get { return this.Selection.Count == 1 ? this.Selection[0] : null; }
		}
		public TreeListNode AddNode(string title, object userData = null, int imageIndex = -1) {
			// Parent id -1 appends at root level; otherwise the node goes under the current top of
			// parentNodes.
			var node = this.AppendNode(new object[] { title }, this.parentNodes == null ? -1 : this.parentNodes.Peek().Id);
			node.Tag = userData;
			node.ImageIndex = imageIndex;
			return node;
		}
		#region checkedItems
		public void UnCheckAll() {
			// Each assignment goes through InternalNodeChanged, so children and parents are
			// updated while the loop runs.
			foreach(var node in this.nodes) {
				node.Checked = false;
			}
		}
		public void CheckAll() {
			foreach(var node in this.nodes) {
				node.Checked = true;
			}
		}
		#endregion
		protected override void OnLeave(EventArgs e) {
			base.OnLeave(e);
		}
		protected override void OnMouseMove(MouseEventArgs e) {
			base.OnMouseMove(e);
			var hit = this.CalcHitInfo(new Point(e.X, e.Y));
			// Only hits on a node's cell or its images count as hovering a node; anything else
			// clears the hot node and bounds.
			if(hit.HitInfoType == HitInfoType.Cell ||
				hit.HitInfoType == HitInfoType.SelectImage ||
				hit.HitInfoType == HitInfoType.StateImage ||
				hit.HitInfoType == HitInfoType.NodeCheckBox) {
				if(hit.HitInfoType == HitInfoType.Cell) {
					this.hotBounds = hit.Bounds;
				}
				this.Cursor = Cursors.Hand;
				mcHighlightedNode = hit.Node;
				return;
			}
			this.Cursor = Cursors.Default;
			mcHighlightedNode = null;
			this.hotBounds = Rectangle.Empty;
		}
		protected override void RaiseCustomDrawNodeCheckBox(CustomDrawNodeCheckBoxEventArgs e) {
			if(!this.OptionsView.ShowCheckBoxes) {
				base.RaiseCustomDrawNodeCheckBox(e);
				return;
			}
			var bold = false;
			// Starts from whether check boxes are shown; a subscriber may clear check to hide a
			// single node's box.
			var check = this.OptionsView.ShowCheckBoxes;
			if(onDrawEvent != null) {
				var a = new OnDrawArgs();
				a.node = e.Node;
				a.bold = bold;
				a.check = check;
				onDrawEvent(this, a);
				bold = a.bold;
				check = a.check;
			}
			// Instead of a box, a grey 2-on-2-off dashed line is drawn at mid-height. For 16x16
			// bounds at (0,0) it runs from (2,8) to (12,8), since 3*16/4 = 12.
			if(!check) {
				if(disabledCheckPen == null) {
					disabledCheckPen = new Pen(Color.Gray, 1f);
					var pattern = new float[2];
					pattern[0] = 2f;
					pattern[1] = 2f;
					disabledCheckPen.DashPattern = pattern;
				}
				var start = e.Bounds.Location;
				start.Offset(2, e.Bounds.Height / 2);
				var end = e.Bounds.Location;
				var endX = 3 * e.Bounds.Width / 4;
				end.Offset(endX, e.Bounds.Height / 2);
				e.Graphics.DrawLine(disabledCheckPen, start, end);
				e.Handled = true;
				return;
			}
			base.RaiseCustomDrawNodeCheckBox(e);
		}
		protected override void RaiseCustomDrawNodeCell(CustomDrawNodeCellEventArgs e) {
			var bold = false;
			var check = this.OptionsView.ShowCheckBoxes;
			if(onDrawEvent != null) {
				var a = new OnDrawArgs();
				a.node = e.Node;
				a.bold = bold;
				a.check = check;
				onDrawEvent(this, a);
				bold = a.bold;
				check = a.check;
			}
			var tree = this;
			Color color;
			Color bgColor;
			// The focused cell gets highlight colours, the hovered node control colours, and
			// everything else window colours, all taken from the default skin.
			if(e.Node == tree.FocusedNode && e.Column == tree.FocusedColumn) {
				var skin = DevExpress.Skins.CommonSkins.GetSkin(DevExpress.LookAndFeel.UserLookAndFeel.Default);
				bgColor = skin.GetSystemColor(SystemColors.Highlight);
				color = skin.GetSystemColor(SystemColors.HighlightText);
			} else
			if(e.Node == mcHighlightedNode) {
				var skin = DevExpress.Skins.CommonSkins.GetSkin(DevExpress.LookAndFeel.UserLookAndFeel.Default);
				bgColor = skin.GetSystemColor(SystemColors.Control);
				color = skin.GetSystemColor(SystemColors.ControlText);
			} else {
				var skin = DevExpress.Skins.CommonSkins.GetSkin(DevExpress.LookAndFeel.UserLookAndFeel.Default);
				bgColor = skin.GetSystemColor(SystemColors.Window);
				color = skin.GetSystemColor(SystemColors.WindowText);
			}
			// The cell is painted fully here and Handled stops the default cell drawing.
			e.Cache.Paint.FillRectangle(e.Graphics, new SolidBrush(bgColor), e.Bounds);
			e.Appearance.ForeColor = color;
			if(bold) e.Appearance.Font = new Font(e.Appearance.Font, FontStyle.Bold);
			e.Appearance.DrawString(e.Cache, e.CellText, e.Bounds);
			e.Handled = true;
		}
		#region property
		TreeListNode mcHighlightedNode {
			get { return hotNode; }
			set {
				// Only a real change triggers a repaint; both the old and the new node are
				// refreshed, so the old one loses its shading.
				if(hotNode != value) {
					var prev = hotNode;
					hotNode = value;
					if(this.ViewInfo != null) {
						this.Invalidate();
					}
					this.RefreshNode(prev);
					this.RefreshNode(hotNode);
				}
			}
		}
		#endregion
		#region popup
		/// <summary>
		/// returns to the previous parent level
		/// </summary>
		public void Pop() {
			this.parentNodes.Pop();
			// Resetting to null makes the next AddNode append at root level again.
			if(this.parentNodes.Count == 0) parentNodes = null;
		}
		#endregion
		#region iterate all nodes
		/// <summary>
		/// iterates a node and all its descendants
		/// </summary>
		/// <param name="node"></param>
		/// <returns></returns>
		IEnumerable<TreeListNode> EnumerateNode(TreeListNode node) {
			// Depth-first pre-order: for root A with children B and C, where B has child D, the
			// order is A, B, D, C.
			yield return node;
			foreach(TreeListNode subNode in node.Nodes) {
				foreach(var child in this.EnumerateNode(subNode)) {
					yield return child;
				}
			}
		}
		/// <summary>
		/// iterates all nodes
		/// </summary>
		public IEnumerable<TreeListNode> nodes {
			get {
				foreach(TreeListNode subNode in this.Nodes) {
					foreach(var node in this.EnumerateNode(subNode)) yield return node;
				}
				yield break;
			}
		}
		/// <summary>
		/// iterates checked nodes
		/// </summary>
		public IEnumerable<object> checkedList {
			get {
				foreach(var node in this.nodes) {
					if(!node.Checked) continue;
					var tag = node.Tag;
					if(tag == null) continue;
					// Nodes with a null Tag are skipped even when checked, so the result holds
					// only non-null tags.
					yield return node.Tag;
				}
				yield break;
			}
		}
		#endregion
		#region array reference
		/// <summary>
		/// gets node reference by id
		/// </summary>
		/// <param name="id"></param>
		/// <returns></returns>
		public TreeListNode this[object id] {
			get { return this.Find(id); }
		}
		/// <summary>
		/// Find node by id
		/// </summary>
		/// <param name="id"></param>
		/// <returns></returns>
		public TreeListNode Find(object id) {
			// Linear scan in pre-order; the first node whose Tag equals id wins, or null when none
			// does.
			foreach(var node in this.nodes) {
				// Compares with Equals, so a boxed value type matches an equal value of the same
				// type.
				if(object.Equals(node.Tag, id)) return node;
			}
			return null;
		}
		/// <summary>
		/// Find node by idString
		/// </summary>
		/// <param name="idString"></param>
		/// <returns></returns>
		public TreeListNode FindByString(string idString) {
			foreach(var node in this.nodes) {
				if(node.Tag != null) {
					// Value-type tags are formatted with the invariant culture, so a double tag
					// 1.5 matches "1.5" regardless of the current culture.
					if(node.Tag.GetType().IsValueType) {
						if(Convert.ToString(node.Tag, CultureInfo.InvariantCulture) == idString) {
							return node;
						}
					} else
					if(node.Tag.ToString() == idString) {
						return node;
					}
				}
			}
			return null;
		}
		#endregion
		#region mouse
		protected override void OnMouseClick(MouseEventArgs e) {
			base.OnMouseClick(e);
			var hit = this.CalcHitInfo(new Point(e.X, e.Y));
			if(this.OptionsView.ShowCheckBoxes) {
				if(hit.Node != null) {
					// Clicking the state image toggles the check, which then cascades through
					// InternalNodeChanged.
					if(hit.HitInfoType == HitInfoType.StateImage) {
						hit.Node.Checked = !hit.Node.Checked;
					}
				}
			}
		}
		#endregion

		protected override void InternalNodeChanged(TreeListNode node, TreeListNodes nodes, NodeChangeTypeEnum changeType) {
			if(changeType == NodeChangeTypeEnum.CheckedState) {
				// A definite state is copied to every child, and the nested changes this raises
				// see changeInProgress set.
				if(node.CheckState != CheckState.Indeterminate) {
					var prev = changeInProgress;
					changeInProgress = true;
					try {
						foreach(TreeListNode child in node.Nodes) {
							child.Checked = node.Checked;
						}
						// Only the outermost change recounts the parent's children. For example,
						// with siblings checked, unchecked and checked, the parent becomes
						// Indeterminate. The recount reaches one level up only, because any change
						// raised for the parent runs with the flag still set.
						if(!prev) {
							if(node.ParentNode != null) {
								var hasChecked = false;
								var hasUnchecked = false;
								foreach(TreeListNode child in node.ParentNode.Nodes) {
									if(child.Checked) {
										hasChecked = true;
									} else {
										hasUnchecked = true;
									}
								}
								if(hasChecked && hasUnchecked) {
									node.ParentNode.CheckState = CheckState.Indeterminate;
								} else
								if(hasChecked) {
									node.ParentNode.CheckState = CheckState.Checked;
								} else
								if(hasUnchecked) {
									node.ParentNode.CheckState = CheckState.Unchecked;
								}
							}
						}
					} finally { changeInProgress = prev; }
				} else
				if(!changeInProgress) {
					// An Indeterminate state set from outside a cascade is turned into Unchecked;
					// only the parent recount above can leave a node Indeterminate.
					node.CheckState = CheckState.Unchecked;
				}
			}
			base.InternalNodeChanged(node, nodes, changeType);
		}
	}
}
