// Stand-in for the diagramming library's view interaction: selecting, moving and resizing
// nodes by their handles, drawing nodes and links as Behavior allows, deleting with the Del
// key unless a Deleting handler refuses, in-place text editing and dropping shapes from a
// ShapeListBox.
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Linq;
using System.Windows.Forms;

namespace MindFusion.Diagramming.WinForms
{
	public partial class DiagramView
	{
		public bool AllowInplaceEdit { get; set; }

		/// <summary>The type of control that Behavior.DrawControls hosts in new nodes.</summary>
		public Type DefaultControlType { get; set; } = typeof(Button);
		public HandlesStyle ControlHandlesStyle { get; set; }
		public ControlMouseAction ControlMouseAction { get; set; }
		public DelKeyAction DelKeyAction { get; set; } = DelKeyAction.DeleteSelectedItems;
		public MouseButtonActions MiddleButtonActions { get; set; }
		public MouseButtonActions RightButtonActions { get; set; }

		/// <summary>Only selected items can be moved or resized.</summary>
		public ModificationStart ModificationStart { get; set; }

		private enum Drag { None, Create, Link, Modify }

		private const int HandleSize = 6;

		/// <summary>The handles in the order of AdjustmentHandles, as fractions of the bounds.</summary>
		private static readonly PointF[] Handles =
		{
			new PointF(0, 0), new PointF(0.5f, 0), new PointF(1, 0), new PointF(1, 0.5f),
			new PointF(1, 1), new PointF(0.5f, 1), new PointF(0, 1), new PointF(0, 0.5f)
		};

		private bool CreatesNodes
		{
			get { return Behavior != Behavior.DrawLinks; }
		}

		private bool DrawsLinks
		{
			get { return Behavior != Behavior.DrawControls; }
		}

		/// <summary>Where every drag from a node draws a link, a node is moved by the handle
		/// at its centre, elsewhere by its whole interior.</summary>
		private bool MovesByCenter
		{
			get { return Behavior == Behavior.LinkShapes || Behavior == Behavior.DrawLinks; }
		}

		/// <summary>The index in Handles of the enabled handle of a selected node under the
		/// pixel, 8 for the move handle, -1 for none.</summary>
		private int HandleAt(DiagramNode node, Point pixel)
		{
			if (node.Locked)
				return -1;
			Rectangle r = DocToClient(node.Bounds);
			for (int i = 0; i <= Handles.Length; i++)
			{
				PointF h = i < Handles.Length ? Handles[i] : new PointF(0.5f, 0.5f);
				Point p = new Point(r.X + (int)(r.Width * h.X), r.Y + (int)(r.Height * h.Y));
				if ((node.EnabledHandles & (AdjustmentHandles)(1 << i)) != 0 &&
					Math.Abs(pixel.X - p.X) <= HandleSize / 2 + 1 && Math.Abs(pixel.Y - p.Y) <= HandleSize / 2 + 1)
					return i;
			}
			Point turn = RotationHandle(node);
			if (turn != Point.Empty && Math.Abs(pixel.X - turn.X) <= HandleSize / 2 + 1 && Math.Abs(pixel.Y - turn.Y) <= HandleSize / 2 + 1)
				return RotateHandle;
			return !MovesByCenter && r.Contains(pixel) && (node.EnabledHandles & AdjustmentHandles.Move) != 0 ? 8 : -1;
		}

		private const int RotateHandle = 9;

		/// <summary>The pixel of the handle above a shape node that may be turned, else Point.Empty.</summary>
		private Point RotationHandle(DiagramNode node)
		{
			if (!(node is ShapeNode) || (node.EnabledHandles & AdjustmentHandles.Rotate) == 0)
				return Point.Empty;
			Rectangle r = DocToClient(node.Bounds);
			return new Point(r.X + r.Width / 2, r.Y - 3 * HandleSize);
		}

		private void DrawInteraction(Graphics g, float scale)
		{
			using (Pen pen = new Pen(Color.Black, 0))
			{
				float size = HandleSize / scale;
				foreach (DiagramItem item in diagram.Items)
				{
					DiagramNode node = item as DiagramNode;
					if (!item.Selected)
						continue;
					if (node == null)
					{
						foreach (PointF p in ((DiagramLink)item).ControlPoints)
							g.FillRectangle(Brushes.Black, p.X - size / 2, p.Y - size / 2, size, size);
						continue;
					}
					RectangleF r = node.Bounds;
					g.DrawRectangle(pen, r.X, r.Y, r.Width, r.Height);
					Point turn = RotationHandle(node);
					if (turn != Point.Empty)
					{
						PointF at = ClientToDoc(turn);
						g.DrawEllipse(pen, at.X - size / 2, at.Y - size / 2, size, size);
					}
					for (int i = 0; i <= Handles.Length; i++)
					{
						PointF p = i < Handles.Length ? Handles[i] : new PointF(0.5f, 0.5f);
						bool enabled = (node.EnabledHandles & (AdjustmentHandles)(1 << i)) != 0;
						if (i == Handles.Length && !(enabled && MovesByCenter) || !enabled && !diagram.ShowDisabledHandles)
							continue;
						RectangleF h = new RectangleF(r.X + r.Width * p.X - size / 2, r.Y + r.Height * p.Y - size / 2, size, size);
						using (Brush brush = new SolidBrush(enabled ? Color.Black : diagram.DisabledHandlesColor))
						{
							if (node.HandlesStyle == HandlesStyle.Round)
								g.FillEllipse(brush, h);
							else
								g.FillRectangle(brush, h);
						}
					}
				}
				pen.DashStyle = DashStyle.Dash;
				if (drag == Drag.Create)
				{
					RectangleF r = DragRect();
					g.DrawRectangle(pen, r.X, r.Y, r.Width, r.Height);
				}
				else if (drag == Drag.Link)
				{
					RectangleF o = dragNode.Bounds;
					g.DrawLine(pen, o.X + o.Width / 2, o.Y + o.Height / 2, dragPoint.X, dragPoint.Y);
				}
			}
		}

		private RectangleF DragRect()
		{
			return RectangleF.FromLTRB(Math.Min(dragStart.X, dragPoint.X), Math.Min(dragStart.Y, dragPoint.Y),
				Math.Max(dragStart.X, dragPoint.X), Math.Max(dragStart.Y, dragPoint.Y));
		}

		/// <summary>Left button: a selected node is moved or resized by its enabled handles;
		/// from another node a link is drawn to the node where the button is released, on
		/// empty space a shape node, as Behavior allows; a click selects. Right button
		/// selects when RightButtonActions says so.</summary>
		protected override void OnMouseDown(MouseEventArgs e)
		{
			base.OnMouseDown(e);
			Focus();
			if (diagram == null)
				return;
			PointF point = ClientToDoc(e.Location);
			if (e.Button == MouseButtons.Right && RightButtonActions == MouseButtonActions.SelectObject
				|| e.Button == MouseButtons.Middle && MiddleButtonActions == MouseButtonActions.SelectObject)
				diagram.Select(diagram.GetItemAt(point));
			if (e.Button != MouseButtons.Left)
			{
				DiagramNode clicked = diagram.GetNodeAt(point);
				if (clicked != null)
					diagram.RaiseNodeClicked(clicked, e.Button, point);
				else if (diagram.GetItemAt(point) == null)
					diagram.RaiseClicked(e.Button, point);
				return;
			}
			EndEdit(true);
			DiagramNode expandable = diagram.Nodes.LastOrDefault(n => diagram.Expander(n) != null && diagram.Expander(n).Value.Contains(point));
			if (expandable != null)
			{
				diagram.ToggleExpanded(expandable);
				return;
			}
			dragStart = dragPoint = point;
			dragPixel = e.Location;
			dragNode = diagram.GetNodeAt(point);
			// A locked node is ground to draw new items on; a click still reaches it.
			if (dragNode != null && dragNode.Locked && CreatesNodes)
				dragNode = null;
			DiagramNode selected = null;
			foreach (DiagramNode node in diagram.Nodes)
				if (node.Selected)
					selected = node;
			dragHandle = selected != null ? HandleAt(selected, e.Location) : -1;
			if (dragHandle >= 0)
			{
				dragNode = selected;
				drag = Drag.Modify;
			}
			else if (dragNode != null && (ModifierKeys & (Keys.Control | Keys.Shift)) != 0)
				drag = Drag.None;
			else if (dragNode != null && DrawsLinks)
				drag = Drag.Link;
			else if (dragNode != null)
			{
				// Where no links are drawn, pressing on a node selects it and starts moving it.
				diagram.Select(dragNode);
				dragHandle = HandleAt(dragNode, e.Location);
				drag = dragHandle >= 0 ? Drag.Modify : Drag.None;
			}
			else
				drag = Drag.Create;
			if (drag == Drag.Modify)
				boundsBefore = diagram.Nodes.ToDictionary(n => n, n => n.Bounds);
			else if (drag == Drag.None && dragNode != null)
				ClickItem(dragNode, e.Button);
		}

		/// <summary>Selects the item, or with Ctrl or Shift adds it to the selection or takes it
		/// out; a click on no item clears the selection and raises Clicked.</summary>
		private void ClickItem(DiagramItem item, MouseButtons button)
		{
			if (item != null && (ModifierKeys & (Keys.Control | Keys.Shift)) != 0)
				diagram.ToggleSelect(item);
			else
				diagram.Select(item);
			if (item is DiagramNode)
				diagram.RaiseNodeClicked((DiagramNode)item, button, dragPoint);
			else if (item == null)
				diagram.RaiseClicked(button, dragPoint);
		}

		/// <summary>Records the nodes the drag moved or resized, as one step to undo.</summary>
		private void RecordModify()
		{
			Dictionary<DiagramNode, RectangleF> before = new Dictionary<DiagramNode, RectangleF>(), after = new Dictionary<DiagramNode, RectangleF>();
			foreach (KeyValuePair<DiagramNode, RectangleF> pair in boundsBefore)
				if (pair.Key.Parent != null && pair.Key.Bounds != pair.Value)
				{
					before[pair.Key] = pair.Value;
					after[pair.Key] = pair.Key.Bounds;
				}
			if (before.Count > 0)
				diagram.UndoManager.Record(new Commands.ModifyCmd(before, after));
		}

		protected override void OnMouseMove(MouseEventArgs e)
		{
			base.OnMouseMove(e);
			if (ShowToolTips && diagram != null)
			{
				ShapeNode over = diagram.GetNodeAt(ClientToDoc(e.Location)) as ShapeNode;
				string tip = over != null ? over.ToolTip : "";
				if (toolTip.GetToolTip(this) != tip)
				{
					toolTip.Hide(this);
					toolTip.SetToolTip(this, tip);
				}
			}
			if (drag == Drag.None)
				return;
			PointF point = ClientToDoc(e.Location);
			if (drag == Drag.Modify && dragHandle == RotateHandle)
			{
				RectangleF b = dragNode.Bounds;
				((ShapeNode)dragNode).Rotate((float)(Math.Atan2(point.Y - b.Y - b.Height / 2, point.X - b.X - b.Width / 2) * 180 / Math.PI + 90));
			}
			else if (drag == Drag.Modify)
				dragNode.Bounds = Modify(dragNode, point.X - dragPoint.X, point.Y - dragPoint.Y);
			dragPoint = point;
			Invalidate();
		}

		/// <summary>The node's bounds moved by the offset, or resized by the dragged handle.</summary>
		private RectangleF Modify(DiagramNode node, float dx, float dy)
		{
			RectangleF r = node.Bounds;
			if (dragHandle == 8)
			{
				DirectionConstraint direction = node.Constraints.MoveDirection;
				r.Offset(direction == DirectionConstraint.Vertical ? 0 : dx, direction == DirectionConstraint.Horizontal ? 0 : dy);
				return r;
			}
			float left = r.Left, top = r.Top, right = r.Right, bottom = r.Bottom;
			PointF h = Handles[dragHandle];
			if (h.X == 0) left = Math.Min(left + dx, right - 1);
			if (h.X == 1) right = Math.Max(right + dx, left + 1);
			if (h.Y == 0) top = Math.Min(top + dy, bottom - 1);
			if (h.Y == 1) bottom = Math.Max(bottom + dy, top + 1);
			return RectangleF.FromLTRB(left, top, right, bottom);
		}

		protected override void OnMouseUp(MouseEventArgs e)
		{
			base.OnMouseUp(e);
			if (drag == Drag.None)
				return;
			Drag done = drag;
			drag = Drag.None;
			dragPoint = ClientToDoc(e.Location);
			bool moved = Math.Abs(e.X - dragPixel.X) + Math.Abs(e.Y - dragPixel.Y) > 4;
			if (done == Drag.Modify && moved)
			{
				RecordModify();
				Drop(dragNode);
				diagram.RaiseNodeModified(dragNode);
			}
			else if (done == Drag.Create && moved && CreatesNodes)
			{
				RectangleF r = DragRect();
				if (Behavior == Behavior.DrawControls)
					CreateNode(diagram.Factory.CreateControlNode(r, (Control)Activator.CreateInstance(DefaultControlType)));
				else if (Behavior == Behavior.DrawTables)
					CreateNode(diagram.Factory.CreateTableNode(r.X, r.Y, r.Width, r.Height));
				else if (Behavior == Behavior.DrawContainers)
					CreateNode(diagram.Factory.CreateContainerNode(r.X, r.Y, r.Width, r.Height));
				else
					CreateNode(diagram.Factory.CreateShapeNode(r.X, r.Y, r.Width, r.Height));
			}
			else if (done == Drag.Link && moved)
			{
				DiagramNode target = diagram.GetNodeAt(dragPoint);
				if (target != null && diagram.CanLink(dragNode, target))
					CreateLink(dragNode, target);
			}
			else if (!moved)
				ClickItem(diagram.GetItemAt(dragPoint), MouseButtons.Left);
			if (diagram.AutoResize != AutoResize.None)
				diagram.ResizeToFitItems(5, false);
			Invalidate();
		}

		/// <summary>Makes the link the user drew unless a LinkCreating handler refuses it; a
		/// link that starts or ends on a table row is that row's.</summary>
		private void CreateLink(DiagramNode origin, DiagramNode target)
		{
			DiagramLink link = null;
			diagram.UndoManager.Replay(() => link = diagram.Factory.CreateDiagramLink(origin, target));
			int row = 0, column = 0;
			if (origin is TableNode && ((TableNode)origin).CellFromPoint(dragStart, ref row, ref column))
				link.OriginIndex = row;
			if (target is TableNode && ((TableNode)target).CellFromPoint(dragPoint, ref row, ref column))
				link.DestinationIndex = row;
			if (!diagram.ConfirmLinkCreating(link))
			{
				diagram.UndoManager.Replay(() => diagram.Remove(link));
				return;
			}
			diagram.UndoManager.Record(new Commands.ItemCmd(diagram, link, false));
			if (diagram.SelectAfterCreate)
				diagram.Select(link);
			diagram.RaiseLinkCreated(link);
		}

		/// <summary>Selects a node the user created, if the diagram says so, and tells of it.</summary>
		private void CreateNode(DiagramNode node)
		{
			diagram.RaiseInitializeNode(node);
			diagram.RaiseNodeCreated(node);
			if (diagram.SelectAfterCreate)
				diagram.Select(node);
			Drop(node);
		}

		/// <summary>Tells the containers where the user placed the node.</summary>
		private void Drop(DiagramNode node)
		{
			foreach (ContainerNode container in diagram.Nodes.OfType<ContainerNode>().ToList())
				container.Drop(node);
		}

		/// <summary>Places the controls of the diagram's control nodes over their nodes, adding
		/// new ones to the view and taking away those of removed nodes.</summary>
		private void PlaceControls()
		{
			List<Control> current = new List<Control>();
			if (diagram != null)
				foreach (DiagramNode node in diagram.Nodes)
				{
					ControlNode controlNode = node as ControlNode;
					if (controlNode == null)
						continue;
					Control control = controlNode.Control;
					if (control == null)
						continue;
					current.Add(control);
					control.Bounds = DocToClient(node.Bounds);
					control.Visible = node.Visible;
					if (!hosted.Contains(control))
					{
						hosted.Add(control);
						control.MouseDown += OnControlMouseDown;
						control.MouseMove += OnControlMouseMove;
						control.MouseUp += OnControlMouseUp;
					}
					if (control.Parent != this)
						Controls.Add(control);
				}
			foreach (Control control in hosted.Except(current).ToList())
			{
				hosted.Remove(control);
				if (control.Parent == this)
					Controls.Remove(control);
				control.MouseDown -= OnControlMouseDown;
				control.MouseMove -= OnControlMouseMove;
				control.MouseUp -= OnControlMouseUp;
			}
		}

		/// <summary>With ControlMouseAction.SelectNode, the mouse on a hosted control acts
		/// as on its node in the view.</summary>
		private MouseEventArgs ToView(object control, MouseEventArgs e)
		{
			Point location = ((Control)control).Location;
			return new MouseEventArgs(e.Button, e.Clicks, e.X + location.X, e.Y + location.Y, e.Delta);
		}

		private void OnControlMouseDown(object sender, MouseEventArgs e)
		{
			if (ControlMouseAction == ControlMouseAction.SelectNode)
				OnMouseDown(ToView(sender, e));
			// The click selects the node; the keys still go to the control.
			((Control)sender).Focus();
		}

		private void OnControlMouseMove(object sender, MouseEventArgs e)
		{
			if (ControlMouseAction == ControlMouseAction.SelectNode)
				OnMouseMove(ToView(sender, e));
		}

		private void OnControlMouseUp(object sender, MouseEventArgs e)
		{
			if (ControlMouseAction == ControlMouseAction.SelectNode)
				OnMouseUp(ToView(sender, e));
		}

		protected override void OnMouseDoubleClick(MouseEventArgs e)
		{
			base.OnMouseDoubleClick(e);
			if (diagram == null)
				return;
			PointF point = ClientToDoc(e.Location);
			DiagramNode clicked = diagram.GetNodeAt(point);
			if (clicked != null)
				diagram.RaiseNodeDoubleClicked(clicked, e.Button, point);
			if (AllowInplaceEdit)
			{
				ShapeNode node = clicked as ShapeNode;
				TableNode table = clicked as TableNode;
				int row = 0, column = 0;
				if (node != null && !node.Locked)
					BeginEdit(node);
				else if (table != null && table.CellFromPoint(point, ref row, ref column) && diagram.ConfirmCellTextEditing(table, column, row))
					BeginEdit(table[column, row].Text, table.CellBounds(column, row), text => table[column, row].Text = text);
			}
		}

		protected override void OnKeyDown(KeyEventArgs e)
		{
			base.OnKeyDown(e);
			if (e.KeyCode == Keys.Delete && DelKeyAction == DelKeyAction.DeleteSelectedItems && diagram != null)
			{
				Commands.CompositeCmd delete = diagram.UndoManager.StartComposite("Delete");
				foreach (DiagramItem item in diagram.Items.ToArray())
					if (item.Selected && item.Parent != null && diagram.ConfirmDelete(item))
						diagram.Items.Remove(item);
				delete.Execute();
			}
		}

		/// <summary>Shows a text box over the node for editing its text; Enter or leaving the
		/// box keeps the text, Escape drops it.</summary>
		public void BeginEdit(ShapeNode node)
		{
			BeginEdit(node.Text, node.Bounds, text => node.Text = text);
		}

		/// <summary>Edits the text over the bounds; apply takes the accepted text.</summary>
		private void BeginEdit(string text, RectangleF bounds, Action<string> apply)
		{
			EndEdit(false);
			editApply = apply;
			editBox = new TextBox { Text = text, Bounds = DocToClient(bounds) };
			if (InplaceEditFont != null)
				editBox.Font = InplaceEditFont;
			editBox.KeyDown += (sender, e) =>
			{
				if (e.KeyCode == Keys.Enter || e.KeyCode == Keys.Escape)
				{
					EndEdit(e.KeyCode == Keys.Enter);
					e.Handled = true;
				}
			};
			editBox.LostFocus += (sender, e) => EndEdit(true);
			Controls.Add(editBox);
			editBox.Focus();
			editBox.SelectAll();
		}

		/// <summary>Ends the in-place edit, if any, setting the node's text when accept is set.</summary>
		public void EndEdit(bool accept)
		{
			TextBox box = editBox;
			if (box == null)
				return;
			editBox = null;
			if (accept)
				editApply(box.Text);
			Controls.Remove(box);
			box.Dispose();
			Focus();
		}

		protected override void OnDragOver(DragEventArgs e)
		{
			base.OnDragOver(e);
			if (e.Data.GetDataPresent(typeof(Shape)))
				e.Effect = DragDropEffects.Copy;
		}

		/// <summary>A shape dropped here becomes a node of that shape centred on the drop point.</summary>
		protected override void OnDragDrop(DragEventArgs e)
		{
			base.OnDragDrop(e);
			Shape shape = e.Data.GetData(typeof(Shape)) as Shape;
			if (shape == null || diagram == null)
				return;
			PointF point = ClientToDoc(PointToClient(new Point(e.X, e.Y)));
			RectangleF r = new RectangleF(point.X - DropSize / 2, point.Y - DropSize / 2, DropSize, DropSize);
			ShapeNode node = diagram.Factory.CreateShapeNode(r.X, r.Y, r.Width, r.Height);
			node.Shape = shape;
			CreateNode(node);
		}

		private const float DropSize = 24;

		private Drag drag;
		private PointF dragStart, dragPoint;
		private Point dragPixel;
		private DiagramNode dragNode;
		private int dragHandle;
		private Dictionary<DiagramNode, RectangleF> boundsBefore;
		private TextBox editBox;
		private Action<string> editApply;
		private List<Control> hosted = new List<Control>();
		private ToolTip toolTip = new ToolTip();
	}
}
