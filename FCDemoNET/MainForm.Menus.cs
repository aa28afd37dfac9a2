/*
 * Menu, toolbar and diagram event handlers for the demo's main form, all working on the shared
 * _diagram, _diagramView, _ruler and _overview fields. Command handlers such as delete, group,
 * undo, clipboard and ruler units act on those fields directly. The popup handlers recompute
 * Enabled and Checked flags from the current diagram state each time a menu opens, so menu items
 * track selection, undo history and ruler settings. Picture mouse-down handlers start copy
 * drag-and-drop of image data with fixed sizes. The diagram event handlers branch on CurrentStep,
 * so one diagram behaves differently in each demo step: progress-style custom-drawn links,
 * prebuilt tables, hosted controls, tree relayout and deletion vetoes.
 */
#define FCDEMO
#define INTRODUCTION
#define HANDLES
#define OVERVIEW
#define CONTAINERS
#define GROUPS
#define TREES
#define DOCUMENTS
#define CAPTIONS
#define ADVANCED
#define STAMPS
#define LINKS
#define CALLOUTS
#define CHARTS
#define DERIVED
#define GRAPHS
#define GRAPHING
#define GRAPHINGFUNCTIONS
#define DUALLAYERS
#define LAYERS
#define OUTLINER
#define OUTLINEREVENTS
#define OUTLINERSNODE
#define OUTLINERSLINK
#define OUTLINERSGROUP
#define TABLES
#define SAVELOAD
#define SAVEIMAGES
#define UNDO
#define PRINT
#define PRINTPREVIEW
#define EXPORTPDF
#define VOBJECTIMPORT
#define VOBJECTEXPORT
#define LICENSIING
#define INTEROP
#define WPF
#define VB
#define JSCRIPT
#define DIALOGSBOUND
#define DIALOGSFREE
#define DIALOGSFREECPP
#define DIALOGSFREEVB
#define DIALOGSFREEJSCRIPT
#define DIALOGSBIND
#define DIALOGSPOPUP
#define DIALOGSWORD
#define SAVEASPNG

namespace FCDemoNET
{
	using System;
	using System.Drawing;
	using System.Drawing.Drawing2D;
	using System.Resources;
	using System.Media;
	using System.Windows.Forms;
	using System.Xml;

	using MindFusion.Diagramming;
	using MindFusion.Diagramming.WinForms;
	using MindFusion.Diagramming.Layout;
	using MindFusion.Diagramming.Commands;
	
	/// <summary>
	/// Main form with Flowchart Demo application.
	/// </summary>
	public partial class MainForm : System.Windows.Forms.Form
	{
		#region Eventhandlers

		private void OnPrint(object sender, System.EventArgs e)
		{
			_diagramView.Print();
		}

		private void OnExit(object sender, System.EventArgs e)
		{
			Close();
		}

		/// <summary>
		/// Removes every selected node and then every selected link.
		/// </summary>
		private void OnDelete(object sender, System.EventArgs e)
		{
			if(_diagram.Selection != null)
			{
				// Always reads index 0 instead of enumerating, because the loop only ends if each
				// removal also drops the item from Selection.Nodes.
				while(_diagram.Selection.Nodes.Count > 0)
					_diagram.Nodes.Remove(_diagram.Selection.Nodes[0]);

				while(_diagram.Selection.Links.Count > 0)
					_diagram.Links.Remove(_diagram.Selection.Links[0]);
			}
		}

		private void OnGroup(object sender, System.EventArgs e)
		{
			// Grouping needs an active item to act as the group's master; with none, nothing is
			// created.
			if(_diagram.ActiveItem == null)
				return;

			Group group = _diagram.Factory.CreateGroup(_diagram.ActiveItem);
			if( group == null )
				return;

			if(_diagram.ActiveItem is MindFusion.Diagramming.DiagramLink)
			{
				// attach the nodes to the group relatively the link points
				MindFusion.Diagramming.DiagramLink link = (MindFusion.Diagramming.DiagramLink)_diagram.ActiveItem;
				// A link with N segments has N+1 control points. For example, 2 segments give 3
				// points, so the selected nodes attach to points 0, 1, 2, 0, 1 and so on in turn.
				int pointCount = link.SegmentCount + 1;
				int pointIndex = 0;
				foreach(MindFusion.Diagramming.DiagramNode node in _diagram.Selection.Nodes)
				{
					// The master item is also in the selection, so it is skipped and never
					// attached to its own group.
					if(node != _diagram.ActiveItem)
					{
						group.AttachToLinkPoint(node, pointIndex++%pointCount);
					}
				}
			}
			else
			{
				// attach the nodes to the groups relatively the nodes' top left corners
				foreach(MindFusion.Diagramming.DiagramNode node in _diagram.Selection.Nodes)
				{
					if(node != _diagram.ActiveItem)
					{
						// Every other selected node is attached at corner index 0 of the master,
						// so it follows the master when it moves.
						group.AttachToCorner(node, 0);
					}
				}
			}
		}

		private void OnUngroup(object sender, System.EventArgs e)
		{
			// Ungroup removes the group whose master is the active item. OnObjectPopup enables
			// this command only when such a group exists.
			if(_diagram.ActiveItem.SubordinateGroup == null)
				return;

			_diagram.Groups.Remove(_diagram.ActiveItem.SubordinateGroup);
		}

		private void OnUnlock(object sender, System.EventArgs e)
		{
			// Clears the Locked flag on every item in the diagram, so all items become editable
			// again.
			foreach( DiagramItem item in _diagram.Items )
			{
				item.Locked = false;
			}
		}

		private void OnRouteAll(object sender, System.EventArgs e)
		{
			_diagram.RouteAllLinks();
		}

		private void OnAbout(object sender, System.EventArgs e)
		{
			AboutForm form = new AboutForm(_appPath);
			form.ShowDialog(this);
		}

		private void OnObjectPopup(object sender, System.EventArgs e)
		{
			// In the TablesPatient step all three object commands are disabled. This matches
			// diagram_NodeDeleting, which also vetoes shape node deletion in that step.
			if(CurrentStep == Step.TablesPatient)
			{
				_menuItemDelete.Enabled = false;
				_menuItemGroup.Enabled = false;
				_menuItemUngroup.Enabled = false;
				return;
			}
			// Delete needs at least one selected item. Group needs at least two: the master and
			// one node to attach.
			_menuItemDelete.Enabled = _diagram.Selection.Items.Count > 0;
			_menuItemGroup.Enabled = _diagram.Selection.Items.Count > 1;
			_menuItemUngroup.Enabled = false;
			if(_diagram.ActiveItem != null)
			{
				if(_diagram.ActiveItem.SubordinateGroup != null)
				{
					_menuItemUngroup.Enabled = true;
				}
			}
		}

		private void OnEditPopup(object sender, System.EventArgs e)
		{
			// Undo and Redo are enabled only while the history holds a next command in that
			// direction.
			_menuItemUndo.Enabled = _diagram.UndoManager.History.NextUndo != null;
			_menuItemRedo.Enabled = _diagram.UndoManager.History.NextRedo != null;
			// Cut and Copy depend on there being an active item, not on the size of the selection.
			_menuCut.Enabled = _diagram.ActiveItem != null;
			_menuCopy.Enabled = _diagram.ActiveItem != null;
		}

		private void OnUndo(object sender, System.EventArgs e)
		{
			_diagram.UndoManager.Undo();
		}

		private void OnRedo(object sender, System.EventArgs e)
		{
			_diagram.UndoManager.Redo();
		}

		private void OnCut(object sender, System.EventArgs e)
		{
			_diagramView.CutToClipboard(false);
		}

		private void OnCopy(object sender, System.EventArgs e)
		{
			_diagramView.CopyToClipboard(false);
		}

		private void OnPaste(object sender, System.EventArgs e)
		{
			_diagramView.PasteFromClipboard(10, 10);
		}

		private void OnLoad(object sender, System.EventArgs e)
		{
			// Undo is turned on when the form loads. History is then capped at 200 entries, so
			// OnEditPopup and OnUndo see recorded commands only from this point on.
			_diagram.UndoManager.UndoEnabled = true;
			_diagram.UndoManager.History.Capacity = 200;
		}

		private void OnOverview(object sender, System.EventArgs e)
		{
			_overview.Visible = !_overview.Visible;
		}

		private void OnRuler(object sender, System.EventArgs e)
		{
			// Both scales are toggled separately. OnViewPopup reads only the horizontal one, so
			// the check mark matches both only while they start out equal.
			_ruler.HorizontalScaleVisible = !_ruler.HorizontalScaleVisible;
			_ruler.VerticalScaleVisible = !_ruler.VerticalScaleVisible;
		}

		private void OnViewPopup(object sender, System.EventArgs e)
		{
			_menuItemOverview.Checked = _overview.Visible;
			_menuItemRuler.Checked = _ruler.HorizontalScaleVisible;
		}

		private void OnMillimeters(object sender, System.EventArgs e)
		{
			_ruler.Unit = RulerUnit.Millimeter;
		}

		private void OnPixels(object sender, System.EventArgs e)
		{
			_ruler.Unit = RulerUnit.Pixel;
		}

		private void OnInches(object sender, System.EventArgs e)
		{
			_ruler.Unit = RulerUnit.Inch;
		}

		private void OnPoints(object sender, System.EventArgs e)
		{
			_ruler.Unit = RulerUnit.Point;
		}

		private void OnPercents(object sender, System.EventArgs e)
		{
			_ruler.Unit = RulerUnit.Percent;
		}

		private void OnMenuRulerPopup(object sender, System.EventArgs e)
		{
			// Exactly one unit item ends up checked, since the ruler holds a single Unit value.
			_menuMillimeters.Checked = _ruler.Unit == RulerUnit.Millimeter;
			_menuPixels.Checked = _ruler.Unit == RulerUnit.Pixel;
			_menuInches.Checked = _ruler.Unit == RulerUnit.Inch;
			_menuPoints.Checked = _ruler.Unit == RulerUnit.Point;
			_menuPercents.Checked = _ruler.Unit == RulerUnit.Percent;
		}

		private void OnClick(object sender, System.EventArgs e)
		{
			// Click handler for the button hosted inside the nested DiagramView that
			// diagram_NodeCreated builds.
			MessageBox.Show("I am spooky...");
		}

		/// <summary>
		/// Each picture handler passes its image with a fixed SizeF: 10x25, 27x43, 22x22 or 12x9,
		/// depending on the picture.
		/// </summary>
		private void OnPicture1MouseDown(object sender, System.Windows.Forms.MouseEventArgs e)
		{
			// start drag & drop operation
			DoDragDrop(new ImageDragData(_picture1.Image, new SizeF(10,25)), DragDropEffects.Copy);
		}

		private void OnPicture2MouseDown(object sender, System.Windows.Forms.MouseEventArgs e)
		{
			// start drag & drop operation
			DoDragDrop(new ImageDragData(_picture2.Image, new SizeF(10,25)), DragDropEffects.Copy);
		}

		private void OnPicture3MouseDown(object sender, System.Windows.Forms.MouseEventArgs e)
		{
			// start drag & drop operation
			DoDragDrop(new ImageDragData(_picture3.Image, new SizeF(10,25)), DragDropEffects.Copy);
		}

		private void OnPicture4MouseDown(object sender, System.Windows.Forms.MouseEventArgs e)
		{
			// start drag & drop operation
			DoDragDrop(new ImageDragData(_picture4.Image, new SizeF(27,43)), DragDropEffects.Copy);
		}

		private void OnPicture5MouseDown(object sender, System.Windows.Forms.MouseEventArgs e)
		{
			// start drag & drop operation
			DoDragDrop(new ImageDragData(_picture5.Image, new SizeF(27,43)), DragDropEffects.Copy);
		}

		private void OnPicture6MouseDown(object sender, System.Windows.Forms.MouseEventArgs e)
		{
			// start drag & drop operation
			DoDragDrop(new ImageDragData(_picture6.Image, new SizeF(27,43)), DragDropEffects.Copy);
		}

		private void OnPicture7MouseDown(object sender, System.Windows.Forms.MouseEventArgs e)
		{
			// start drag & drop operation
			DoDragDrop(new ImageDragData(_picture7.Image, new SizeF(22,22)), DragDropEffects.Copy);
		}

		private void OnPicture8MouseDown(object sender, System.Windows.Forms.MouseEventArgs e)
		{
			// start drag & drop operation
			DoDragDrop(new ImageDragData(_picture8.Image, new SizeF(12,9)), DragDropEffects.Copy);
		}

		private void OnPicture9MouseDown(object sender, System.Windows.Forms.MouseEventArgs e)
		{
			// start drag & drop operation
			DoDragDrop(new ImageDragData(_picture9.Image, new SizeF(12,9)), DragDropEffects.Copy);
		}

		private void OnPicture10MouseDown(object sender, System.Windows.Forms.MouseEventArgs e)
		{
			// start drag & drop operation
			DoDragDrop(new ImageDragData(_picture10.Image, new SizeF(12,9)), DragDropEffects.Copy);
		}

		private void OnPicture11MouseDown(object sender, System.Windows.Forms.MouseEventArgs e)
		{
			// start drag & drop operation
			DoDragDrop(new ImageDragData(_picture11.Image, new SizeF(12,9)), DragDropEffects.Copy);
		}

		private void OnPicture12MouseDown(object sender, System.Windows.Forms.MouseEventArgs e)
		{
			// start drag & drop operation
			DoDragDrop(new ImageDragData(_picture12.Image, new SizeF(12,9)), DragDropEffects.Copy);
		}

		private void OnPicture13MouseDown(object sender, System.Windows.Forms.MouseEventArgs e)
		{
			// start drag & drop operation
			DoDragDrop(new ImageDragData(_picture13.Image, new SizeF(12,9)), DragDropEffects.Copy);
		}

		private void OnPicture15MouseDown(object sender, System.Windows.Forms.MouseEventArgs e)
		{
			// start drag & drop operation
			DoDragDrop(new ImageDragData(_picture14.Image, new SizeF(12,9)), DragDropEffects.Copy);
		}

		#endregion

		#region Diagram events


		/// <summary>
		/// In the LinksCustomDraw step, each link is drawn as a band along its path. The float Tag
		/// (0 to 100) sets what share of the band, measured from the origin, is filled with the
		/// origin's color.
		/// </summary>
		void diagram_DrawLink(object sender, DrawLinkEventArgs e)
		{
			if(CurrentStep == Step.LinksCustomDraw)
			{
				// The shadow pass is skipped, so the custom band is painted only once.
				if(e.Shadow)
					return;
				PointF start = e.Points[0];
				PointF end   = e.Points[e.Points.Count-1];
				// With equal end points the link has no direction, so no angle can be computed for
				// the band's sides.
				if(start.Equals(end))  //cannot draw the arrowhead
					return;

				// Links without a float Tag get no custom drawing at all.
				if(e.Link.Tag == null) return;
				if(!(e.Link.Tag is float)) return;

				// the fill color is the brush color of the link origin, or white if there is none
				Color fillColor = e.Link.Origin == null ? Color.White : BrushToColor(e.Link.Origin.Brush, Color.White);

				float theta = 0, radius = 0;
				PointF p1 = PointF.Empty, p2 = PointF.Empty;
				PointF p3 = PointF.Empty, p4 = PointF.Empty;
				// calculate the arrowhead's outline
				Convert.DekartToPolar(start, end, ref theta, ref radius);
				// p1 and p2 lie 1.2 units from the start point, at angles 105 either side of the
				// start-to-end direction. DekartToPolar also leaves the link's length in radius.
				Convert.PolarToDekart(start, theta + 105, 1.2f, ref p1);
				Convert.PolarToDekart(start, theta - 105, 1.2f, ref p2);
					
				// The forward angle and length are kept here because the next DekartToPolar call
				// overwrites theta and radius with the reverse direction.
				float linkLength = radius;
				float linkTheta  = theta;

				Convert.DekartToPolar(end, start, ref theta, ref radius);
				// Measured from the reversed direction, p3 falls on p2's side and p4 on p1's side.
				// The outline p1, p2, p3, p4 therefore closes a quadrilateral around the link.
				Convert.PolarToDekart(end, theta + 105, 1.2f, ref p3);
				Convert.PolarToDekart(end, theta - 105, 1.2f, ref p4);

				// ok, now draw the arrowhead by hand: fill the part near the base's origin
				// with the fill color, the rest with white, draw the base's outline and 
				// paint it with the fill color; then draw the arrowhead's outline 
				GraphicsPath path = new GraphicsPath(FillMode.Winding);
				PointF[] drawPoints = new PointF[]{ p1,p2,p3,p4,p1 };
				path.AddLines(drawPoints);
				
				float bases = (float)e.Link.Tag;
				float arrow = 100;
				// A Tag of 100 or more fills the whole band with the fill color. Any lower value
				// fills it with white, and the colored part is painted over it below.
				Brush fillBrush = new SolidBrush(bases >= arrow ? fillColor : Color.White);

				e.Graphics.FillPath(fillBrush, path);

				// draw the base's outline
				Pen linePen = new Pen(e.Link.Pen.Color, e.Link.Pen.Width);

				// For example, with Tag 40 and a link length of 50, chord is 40*50/100 = 20. The
				// colored part then ends 20 units from the start.
				float chord = bases*linkLength/arrow;
				PointF wheelL = PointF.Empty;
				PointF wheelR = PointF.Empty;
				PointF arrowBase = PointF.Empty;
				Convert.PolarToDekart(start, linkTheta, chord, ref arrowBase);
				// wheelL and wheelR cross the link at arrowBase. Together with p1 and p2 they
				// bound the colored part between the start and the chord point.
				Convert.PolarToDekart(arrowBase, linkTheta - 105, 1.2f, ref wheelL);
				Convert.PolarToDekart(arrowBase, linkTheta + 105, 1.2f, ref wheelR);
				GraphicsPath fillPathBase = new GraphicsPath();
				fillPathBase.AddLines(new PointF[]{wheelL,wheelR,p1,p2});
				Brush aiBackBrush = new SolidBrush(fillColor);
				e.Graphics.FillPath(aiBackBrush, fillPathBase);
				aiBackBrush.Dispose();	

				// Nodes created in this step get Tag = 0f in diagram_NodeCreated; an origin
				// without a float Tag gets no closing line.
				if(bases < arrow && e.Link.Origin != null && e.Link.Origin.Tag is float && (float)e.Link.Origin.Tag == 100)
				{
					// Drawn only when the band is partly filled and the origin node's float Tag is
					// exactly 100.
					e.Graphics.DrawLine(linePen, wheelL, wheelR); // closing line from the other side
				}
				
				fillPathBase.Dispose();
				// p1-p4 and p2-p3 are the band's two long sides, drawn after both fills so the
				// fills do not cover them.
				e.Graphics.DrawLine(linePen, p1, p4); // arrowhead closing line
				e.Graphics.DrawLine(linePen, p2, p3); // arrowhead closing line
				linePen.Dispose();
				fillBrush.Dispose();
				path.Dispose();
			}
		}

		void diagram_NodeCreated(object sender, NodeEventArgs e)
		{
			// In the LinksCustomDraw step, new shape nodes start with Tag 0f and are fully custom
			// drawn.
			if(e.Node is ShapeNode && CurrentStep == Step.LinksCustomDraw)
			{
				((ShapeNode)e.Node).Tag = 0f;
				((ShapeNode)e.Node).CustomDraw = CustomDraw.Full;
			}

			if(e.Node is TableNode)
			{
				if(CurrentStep == Step.TablesClass)
				{
					// create the class table `by hand'
					CompositeCmd cmd = _diagram.UndoManager.StartComposite("id");

					TableNode table = (TableNode)e.Node;
					table.OffsetHeaderRows = true;
					// Called with 2 and 2. The indexer's second argument is the row, as Rows[1]
					// shows, so cells [0,0] and [0,1] begin the two header rows.
					table.RedimTable(2, 2);

					// A ColumnSpan of 2 makes each header cell cover both columns.
					table[0, 0].ColumnSpan = 2;
					table[0, 0].Text = "<b>Methods</b>";
					table.Rows[0].Header = true;

					table[0, 1].ColumnSpan = 2;
					table[0, 1].Text = "<b>Properties</b>";
					table.Rows[1].Header = true;

					table.Caption = "<b>Class</b>";

					cmd.Execute();
				}

				if(CurrentStep == Step.TablesDatabase)
				{
					// set caption back brush
					CompositeCmd cmd = _diagram.UndoManager.StartComposite("id");

					TableNode table = (TableNode)e.Node;
					
					// New tables in the TablesDatabase step get a white-to-gray gradient caption
					// at angle 90, wrapped in its own undo composite.
					table.CaptionBackBrush = new MindFusion.Drawing.LinearGradientBrush(
						Color.White,
						Color.FromArgb(0xa9, 0xa9, 0xa9), 90);

					cmd.Execute();
				}
			}

			// go hang a Form by hand
			if(e.Node is ControlNode  
				&& CurrentStep == Step.ControlHostingFormDesigner)
			{
				// The exact runtime type is compared, so subclasses of these controls get none of
				// the setup below.
				Type t = ((ControlNode)e.Node).Control.GetType();
				
				if(t == typeof(Button))
				{
					Button button = (Button)((ControlNode)e.Node).Control;
					button.Text = "Button"; // just to make it visible...
				}
				if(t == typeof(TextBox))
				{
					TextBox edit = (TextBox)((ControlNode)e.Node).Control;
					edit.Text = "Sample text..."; // just to make it visible...
				}
				if(t == typeof(Label))
				{
					Label label = (Label)((ControlNode)e.Node).Control;
					label.Text = "Label"; // just to make it visible...
				}
				if (t == typeof(CheckBox))
				{
					CheckBox box = (CheckBox)((ControlNode)e.Node).Control;
					box.Text = "Check box"; // just to make it visible...
				}
				if (t == typeof(ListView))
				{
					ListView list = (ListView)((ControlNode)e.Node).Control;
					list.View = View.Details;
					ColumnHeader column;
					list.Columns.Add(column = new ColumnHeader());
					column.Text = "Column1";
					column.Width = 75;
					list.Columns.Add(column = new ColumnHeader());
					column.Text = "Column2";
					column.Width = 75;
					list.Items.Add(new ListViewItem(new string[]{ "item1", "subitem1" }));
					list.Items.Add(new ListViewItem(new string[]{ "item2", "subitem2" }));
					list.Items.Add(new ListViewItem(new string[]{ "item3", "subitem3" }));
				}
				else if(t == typeof(DiagramView))
				{
					DiagramView view = (DiagramView)((ControlNode)e.Node).Control;

					view.SmoothingMode = SmoothingMode.AntiAlias;

					// The nested view gets its own diagram, containing a gradient shape node and a
					// hosted button wired to OnClick.
					view.Diagram.ShapeBrush = new MindFusion.Drawing.LinearGradientBrush(Color.White, Color.SteelBlue, 75);
					view.Diagram.ShapePen.Width = 0.4f;

					view.Diagram.Factory.CreateShapeNode(2,2,20,12);
					ControlNode node = new ControlNode(view.Diagram);
					node.Bounds = new RectangleF(25,2,20,12);
					node.Control = new Button();
					view.Diagram.Nodes.Add(node);

					Button button = (Button)node.Control;
					button.Text = "Click me...";
					button.Click += new EventHandler(OnClick);
					
				}
				// If a group named "Form" exists, the new control node is attached to it at corner
				// 0, so it moves with the form.
				Group form = _diagram.FindGroup("Form");
				if(form != null)
					form.AttachToCorner(e.Node, 0);
			}
			
			if(e.Node is ContainerNode && CurrentStep == Step.TablesContainers)
			{
				ContainerNode contNode = (ContainerNode)e.Node;
				// Containers in this step shrink to their contents, are drawn in black at alpha 50
				// over what lies behind, and cast no visible shadow.
				contNode.AutoShrink = true;
				contNode.Brush = new MindFusion.Drawing.SolidBrush(Color.FromArgb(50, 0, 0, 0));
				contNode.ShadowColor = Color.Transparent;
			}
		}

		void diagram_LinkActivated(object sender, LinkEventArgs e)
		{
		}

		void diagram_LinkCreating(object sender, LinkValidationEventArgs e)
		{
			if(CurrentStep == Step.ControlHostingPhotoAlbum)
			{
				// Cancelling here stops the user from creating a link, so no link is added in the
				// photo album step.
				e.Cancel = true; //prohibit drawing links on the photo album
			}
		}

		void diagram_TreeCollapsed(object sender, NodeEventArgs e)
		{
			if(!(e.Node is ShapeNode)) return;
			// In the Xml step, the whole diagram is laid out again after a branch collapses.
			// diagram_TreeExpanded uses the same settings, so both actions give the same
			// arrangement.
			if(CurrentStep == Step.Xml)
			{
				TreeLayout lt = new TreeLayout(
					null,
					TreeLayoutType.Centered,
					false,
					TreeLayoutLinkType.Straight,
					TreeLayoutDirections.LeftToRight,
					-5,
					3,
					true,
					new SizeF(5,5),
					false );
				lt.Arrange(_diagram);
			}
		}

		void diagram_TreeExpanded(object sender, NodeEventArgs e)
		{
			if(!(e.Node is ShapeNode)) return;
			// Same layout as in diagram_TreeCollapsed, run again after a branch expands.
			if(CurrentStep == Step.Xml)
			{
				TreeLayout lt = new TreeLayout(
					null,
					TreeLayoutType.Centered,
					false,
					TreeLayoutLinkType.Straight,
					TreeLayoutDirections.LeftToRight,
					-5,
					3,
					true,
					new SizeF(5,5),
					false );
				lt.Arrange(_diagram);
			}			
		}

		void diagram_NodeDeleting(object sender, NodeValidationEventArgs e)
		{
			// Deletion is vetoed for shape nodes in TablesPatient and for tables in TablesErm,
			// which keeps those steps' prebuilt diagrams intact.
			if(e.Node is ShapeNode && CurrentStep == Step.TablesPatient)
			{
				e.Cancel = true;
			}
			if(e.Node is TableNode && CurrentStep == Step.TablesErm)
			{
				e.Cancel = true;
			}
		}

		private void diagram_NodeDeactivated(object sender, NodeEventArgs e)
		{
			if(e.Node is ShapeNode)
			{
				OnActiveChanged(sender, e);

				// In the TablesErm step, a shape node whose Tag is the int 2 is hidden as soon as
				// it loses activation.
				if(CurrentStep == Step.TablesErm && e.Node.Tag != null && e.Node.Tag is int && ((int)e.Node.Tag) == 2)
				{
					e.Node.Visible = false;
				}
			}
		}

		void diagram_SelectionChanged(object sender, EventArgs e)
		{
			// Selection changes and link deactivation both refresh the selected-object display
			// through UpdateSelectedObject.
			UpdateSelectedObject();
		}

		void diagram_LinkDeactivated(object sender, LinkEventArgs e)
		{
			UpdateSelectedObject();
		}

		#endregion

	}
}
