/*
 * Event handlers for the main form of a diagramming demo. Most layout buttons follow the same
 * sequence: read numeric settings from text boxes, falling back to fixed defaults when parsing
 * fails; configure a layout object; point its Progress at OnLayoutProgress; show _progress around
 * Arrange; then hide it and call ResizeToFitItems. Some handlers then recolour nodes or links by
 * position. Others build table-based entity nodes, move the controls of a designed form into a
 * real dialog and back, add photo-album record nodes, and pull sample source text out of an HTML
 * document by element id.
 */
using System;
using System.IO;
using System.Drawing;
using System.Collections;
using System.Text;
using System.Windows.Forms;
using System.Drawing.Drawing2D;

using MindFusion.Drawing;
using MindFusion.Diagramming;
using MindFusion.Diagramming.WinForms;
using MindFusion.Diagramming.Layout;

namespace FCDemoNET
{
	public partial class MainForm : Form
	{
		/// <summary>
		/// Spring layout driven by the iteration and node-distance boxes. Unparsable input falls
		/// back to 100 iterations and distance 15. After arranging, each node is tinted by its
		/// vertical position in the laid-out graph.
		/// </summary>
		private void OnLayout2Btn(object sender, EventArgs e)
		{
			int iters = 100;
			float nodeDistance = 15;

			try
			{
				iters = int.Parse(_iterationsEdit.Text);
			}
			catch(Exception)
			{
				iters = 100;
			}

			try
			{
				nodeDistance = float.Parse(_nodeDistanceEdit.Text);
			}
			catch(Exception)
			{
				nodeDistance = 15;
			}

			SpringLayout layout = new SpringLayout(iters, nodeDistance, true, true);
			layout.KeepGroupLayout = _keepGroupsCheck3.Checked;

			if (_minAreaCheck3.Checked)
				layout.MultipleGraphsPlacement = MultipleGraphsPlacement.MinimalArea;
			else
				layout.MultipleGraphsPlacement = MultipleGraphsPlacement.Vertical;

			// The delegate must be assigned before Arrange so the bar updates while the layout
			// runs.
			layout.Progress = new LayoutProgress(OnLayoutProgress);

			// Only an active ShapeNode becomes the root; any other active item leaves Root at its
			// default.
			if (_diagram.ActiveItem is ShapeNode)
				layout.Root = _diagram.ActiveItem as ShapeNode;

			// Value is reset before Show so the bar does not open with the previous run's state;
			// OnLayoutProgress supplies Maximum.
			_progress.Minimum = 0;
			_progress.Value = 0;
			_progress.Show();

			layout.Arrange(_diagram);

			_progress.Hide();
			_diagram.ResizeToFitItems(5, false);

			DiagramNodeCollection nodes = _diagram.Nodes;

			// The early return guards nodes[0] below when the diagram has no nodes.
			if (nodes.Count == 0)
				return;

			// The union starts from the first node rather than an empty rectangle, because
			// RectangleF.Union with an empty rectangle at (0,0) would stretch the limits to the
			// origin.
			RectangleF limits = nodes[0].Bounds;

			foreach (DiagramNode node in nodes)
				limits = RectangleF.Union(limits, node.Bounds);

			float stepH = limits.Height;
			int r, g;

			foreach (DiagramNode node in nodes)
			{
				// Colours follow vertical position: with limits.Top 0 and Height 200, a node at
				// top 100 gets g = 225, r = 127, b = 0, and a node at the top edge gets g = 200, r
				// = 0, b = 120.
				g = Math.Min(255, 200 + (int)((50 * (node.Bounds.Top - limits.Top))/stepH));
				r = Math.Min(255, (int)(255 * (node.Bounds.Top - limits.Top) / stepH));
				// Blue is 120 - r clamped at zero, so it disappears once r reaches 120. A node
				// with r = 200 gets blue 0.
				Color c = Color.FromArgb(r, g, Math.Max(0, 120 - r));

				node.Brush = new MindFusion.Drawing.SolidBrush(c);
			}
		}

		/// <summary>
		/// Rebuilds the diagram as a directory tree read from the C drive root, to the depth in the
		/// depth box (default 5), then arranges it as a radial tree.
		/// </summary>
		private void OnLayout3Btn(object sender, EventArgs e)
		{
			int depth = 5;

			try
			{
				depth = int.Parse(_depthEdit.Text);
			}
			catch(Exception)
			{
				depth = 5;
			}

			// ClearAll runs first so the directory tree replaces the current diagram instead of
			// being added to it.
			_diagram.ClearAll();

			// Enumeration errors are swallowed, so whatever nodes were created before a failure
			// are still laid out.
			try
			{
				EnumDirectoryInfo(new DirectoryInfo("c:\\"), null, depth);
			}
			catch(Exception)
			{
				// ignore
			}

			// The wait cursor is set on both the form and the view and restored at the end of the
			// method.
			this.Cursor = Cursors.WaitCursor;
			_diagramView.Cursor = Cursors.WaitCursor;

			// generate tree layout
			TreeLayout layout = new TreeLayout(null, TreeLayoutType.Radial, false, 
							TreeLayoutLinkType.Curved, TreeLayoutDirections.RightBottom, 10, 0, false,
							new SizeF(5, 5), true);
			layout.Progress = new LayoutProgress(OnLayoutProgress);

			_progress.Minimum = 0;
			_progress.Value = 0;
			_progress.Show();

			layout.Arrange(_diagram);
		
			_progress.Hide();
			_diagram.ResizeToFitItems(5, false);

			// BringIntoView needs an existing node, hence the count check; ZoomToFit then fits the
			// whole tree.
			if (_diagram.Nodes.Count > 0)
				_diagramView.BringIntoView(_diagram.Nodes[0]);

			_diagramView.ZoomToFit();
			_diagramView.Cursor = Cursors.Default;
			this.Cursor = Cursors.Default;
		}

		/// <summary>
		/// Progress callback shared by every layout handler. Maximum is set before Value, because a
		/// ProgressBar rejects a Value above its Maximum. Refresh repaints at once because Arrange
		/// runs on the UI thread and normal painting would wait until it returns.
		/// </summary>
		private void OnLayoutProgress(int current, int total)
		{
			_progress.Maximum = total;
			_progress.Value = current;
			_progress.Refresh();
		}

		/// <summary>
		/// Layered layout using the level and node spacing boxes (defaults 10 and 20). Afterwards
		/// each link is coloured by its horizontal position.
		/// </summary>
		private void OnLayout4Btn(object sender, EventArgs e)
		{
			LayeredLayout layout = new LayeredLayout();
			float levelSpacing = 10;
			float nodeSpacing = 20;

			try
			{
				levelSpacing = float.Parse(_levelSpacingEdit2.Text);
			}
			catch(Exception)
			{
				levelSpacing = 10;
			}

			try
			{
				nodeSpacing = float.Parse(_nodeSpacingEdit.Text);
			}
			catch(Exception)
			{
				nodeSpacing = 20;
			}

			layout.LayerDistance = levelSpacing;
			layout.NodeDistance = nodeSpacing;
			layout.Margins = new SizeF(5, 5);
			layout.SplitLayers = true;

			layout.Orientation = _verticalRadio.Checked ?
								 MindFusion.Diagramming.Layout.Orientation.Vertical : MindFusion.Diagramming.Layout.Orientation.Horizontal;

			// Checking the compact box sets LinksCompactFactor to 0.65 instead of 1.0.
			layout.LinksCompactFactor = _compactCheck.Checked ?
										0.65f : 1.0f;

			if (_cascadingLinksCheck.Checked)
				layout.LinkType = LayeredLayoutLinkType.Cascading;
			else
				layout.LinkType = LayeredLayoutLinkType.Regular;

			layout.TimeLimit = 10 * 1000;

			layout.Progress = new LayoutProgress(OnLayoutProgress);

			if (_diagram.ActiveItem is ShapeNode)
				layout.Root = _diagram.ActiveItem as ShapeNode;

			layout.KeepGroupLayout = _keepGroupsCheck4.Checked;

			if (_minAreaCheck4.Checked)
				layout.MultipleGraphsPlacement = MultipleGraphsPlacement.MinimalArea;
			else
				layout.MultipleGraphsPlacement = MultipleGraphsPlacement.Vertical;

			_progress.Minimum = 0;
			_progress.Value = 0;
			_progress.Show();

			layout.Arrange(_diagram);

			_progress.Hide();
			_diagram.ResizeToFitItems(5, false);
			_diagramView.ZoomToFit();

			// Maps each link to the mean X of its control points. A link with points at X 10 and
			// 30 maps to 20.
			Hashtable avgX = new Hashtable();

			foreach (DiagramLink link in _diagram.Links)
			{
				float x = 0;

				foreach (PointF p in link.ControlPoints)
					x += p.X;

				x /= link.ControlPoints.Count;
				avgX[link] = x;
			}

			// The extreme starting values mean the first average replaces both bounds.
			float minX = int.MaxValue;
			float maxX = int.MinValue;

			foreach (float x in avgX.Values)
			{
				minX = Math.Min(minX, x);
				maxX = Math.Max(maxX, x);
			}

			foreach (DiagramLink link in avgX.Keys)
			{
				float x = (float)avgX[link];
				// Red falls and blue rises across the X range. At minX the colour is r 70, b 75;
				// at maxX it is r 15, b 180. Halfway, r = 70 - 27 = 43 and b = 75 + 52 = 127,
				// after the int casts truncate 27.5 and 52.5.
				int r = 70 - (int)((x - minX) * 55 / (maxX - minX));
				int g = 0;
				int b = 75 + (int)((x - minX) * (180 - 75) / (maxX - minX));

				// Clamping keeps each channel within 0–255, the range Color.FromArgb accepts.
				r = Math.Max(0, Math.Min(r, 255));
				g = Math.Max(0, Math.Min(g, 255));
				b = Math.Max(0, Math.Min(b, 255));

				Color c = Color.FromArgb(r, g, b);

				// The head pen gets the same colour so arrowheads match their link lines.
				link.Pen.Color = c;
				link.HeadPen.Color = c;
			}

			// Invalidate repaints the diagram, since only pen colours changed after the layout.
			_diagram.Invalidate();
		}

		/// <summary>
		/// Grid layout using the grid size and iteration boxes, with defaults of 25 and 1000.
		/// </summary>
		private void OnLayout5Btn(object sender, EventArgs e)
		{
			// create and arrange grid layout, with a margin of 5
			GridLayout layout = new GridLayout();
			float gridSize = 25;
			int iterations = 1000;

			try
			{
				gridSize = float.Parse(_gridSizeEdit.Text);
			}
			catch(Exception)
			{
				gridSize = 25;
			}

			try
			{
				iterations = int.Parse(_iterationsEdit2.Text);
			}
			catch(Exception)
			{
				iterations = 1000;
			}

			layout.GridSize = gridSize;
			layout.Iterations = iterations;
			layout.Margins = new SizeF(5, 5);

			layout.Progress = new LayoutProgress(OnLayoutProgress);

			if (_diagram.ActiveItem is ShapeNode)
				layout.Root = _diagram.ActiveItem as ShapeNode;

			layout.KeepGroupLayout = _keepGroupsCheck5.Checked;

			if (_minAreaCheck5.Checked)
				layout.MultipleGraphsPlacement = MultipleGraphsPlacement.MinimalArea;
			else
				layout.MultipleGraphsPlacement = MultipleGraphsPlacement.Vertical;

			_progress.Minimum = 0;
			_progress.Value = 0;
			_progress.Show();

			layout.Arrange(_diagram);

			_progress.Hide();
			_diagram.ResizeToFitItems(5, false);
			_diagramView.ZoomToFit();
		}

		/// <summary>
		/// Spring layout with fixed settings: 500 iterations, distance 14, clustering on and
		/// repulsion factor 1. Nothing is read from the UI.
		/// </summary>
		private void OnLayout6Btn(object sender, EventArgs e)
		{
			SpringLayout layout = new SpringLayout(500, 14, true, true);
			layout.EnableClusters = true;
			layout.RepulsionFactor = 1;

			layout.Progress = new LayoutProgress(OnLayoutProgress);

			if (_diagram.ActiveItem is ShapeNode)
				layout.Root = _diagram.ActiveItem as ShapeNode;

			_progress.Minimum = 0;
			_progress.Value = 0;
			_progress.Show();

			layout.Arrange(_diagram);

			_progress.Hide();
			_diagram.ResizeToFitItems(5, false);
		}

		/// <summary>
		/// Loads a sample graph file from the application folder; UpdateToolbar then refreshes the
		/// toolbar for the loaded diagram.
		/// </summary>
		private void OnLoadGraphBtn1(object sender, EventArgs e)
		{
			_diagramView.LoadFromFile(_appPath + "15.fns");
			UpdateToolbar();
		}

		private void OnLoadGraphBtn2(object sender, EventArgs e)
		{
			_diagramView.LoadFromFile(_appPath + "25.fns");
			UpdateToolbar();
		}

		private void OnLoadGraphBtn3(object sender, EventArgs e)
		{
			_diagramView.LoadFromFile(_appPath + "27.fns");
			UpdateToolbar();
		}

		private void OnLoadGraphBtn4(object sender, EventArgs e)
		{
			_diagramView.LoadFromFile(_appPath + "28.fns");
			UpdateToolbar();
		}

		/// <summary>
		/// Simulated-annealing layout. GatherStatistics is required so that Statistics can be read
		/// after Arrange.
		/// </summary>
		private void OnLayoutBtn7(object sender, EventArgs e)
		{
			AnnealLayout layout = new AnnealLayout();

			layout.InitialTemperature = 200;
			layout.Stages = 30;
			layout.GatherStatistics = true;

			layout.Progress = new LayoutProgress(OnLayoutProgress);

			_progress.Minimum = 0;
			_progress.Value = 0;
			_progress.Show();

			layout.Arrange(_diagram);

			_progress.Hide();
			_diagram.ResizeToFitItems(5, false);

			// if we have crossings left, retry but without randomization
			if (layout.Statistics != null &&
				layout.Statistics.EdgeCrossingsFound > 0)
			{
				// The retry runs once with randomization off, and ResizeToFitItems is not called
				// again after it.
				layout.Randomize = false;
				layout.Arrange(_diagram);
			}
		}

		/// <summary>
		/// Orthogonal layout using the MultiStart base layout.
		/// </summary>
		private void _layoutBtn8_Click(object sender, System.EventArgs e)
		{
			OrthogonalLayout layout = new OrthogonalLayout();
			layout.Progress = new LayoutProgress(OnLayoutProgress);
			layout.BaseLayout = MindFusion.Layout.BaseLayout.MultiStart;

			_progress.Minimum = 0;
			_progress.Value = 0;
			_progress.Show();

			layout.Arrange(_diagram);

			_progress.Hide();
			_diagram.ResizeToFitItems(5, false);
		}

		/// <summary>
		/// Top-most curved tree layout with a 15-unit spacing argument.
		/// </summary>
		private void _layoutBtn9_Click(object sender, System.EventArgs e)
		{
			this.Cursor = Cursors.WaitCursor;
			_diagramView.Cursor = Cursors.WaitCursor;

			TreeLayout layout = new TreeLayout(null, TreeLayoutType.TopMost, false, 
				TreeLayoutLinkType.Curved, TreeLayoutDirections.RightBottom, 15, 0, false,
				new SizeF(5, 5), true);

			// The combo index is cast straight to TreeLayoutBalance, so the combo items must be
			// listed in the enum's order.
			layout.Balance = (TreeLayoutBalance)_balanceCombo.SelectedIndex;
			layout.Progress = new LayoutProgress(OnLayoutProgress);

			_progress.Minimum = 0;
			_progress.Value = 0;
			_progress.Show();

			layout.Arrange(_diagram);

			_progress.Hide();
			_diagram.ResizeToFitItems(5, false);

			_diagramView.Cursor = Cursors.Default;
			this.Cursor = Cursors.Default;
		}

		/// <summary>
		/// Builds an entity table from the dialog's name, description and per-row inputs and
		/// outputs. Nothing happens unless the dialog returns OK.
		/// </summary>
		private void OnCreateEntityBtn(object sender, EventArgs e)
		{
			AddEntityForm form = new AddEntityForm();

			if (form.ShowDialog(this) != DialogResult.OK)
				return;

			float rowH = _diagram.TableRowHeight;
			float capH = _diagram.TableCaptionHeight;
			// The height is the caption plus four row heights: three data rows and a bottom strip
			// that holds the icon nodes.
			float h = capH + 4 * rowH;

			// create a database-like entity shape
			TableNode entity = _diagram.Factory.CreateTableNode(5, 5, 30 + 2 * rowH, h);
			entity.Caption = form.EntityName;
			entity.Tag = form.EntityDescription;

			RectangleF b = entity.Bounds;

			// Three transparent, locked icon nodes sit in the bottom strip, attached so they move
			// with the table. Tags 1 to 3 tell them apart.
			ShapeNode sn = _diagram.Factory.CreateShapeNode(b.Left + 1.4f, b.Bottom - rowH, rowH, rowH);
			sn.Transparent = true;
			sn.Image = _generalImageList.Images[2];
			sn.ImageAlign = ImageAlign.Center;
			sn.AttachTo(entity, AttachToNode.BottomRight);
			sn.Locked = true;
			sn.Tag = 1;

			sn = _diagram.Factory.CreateShapeNode(b.Left + 2 + rowH, b.Bottom - rowH, rowH, rowH);
			sn.Transparent = true;
			sn.Image = _generalImageList.Images[3];
			sn.ImageAlign = ImageAlign.Center;
			sn.AttachTo(entity, AttachToNode.BottomRight);
			sn.Locked = true;
			sn.Tag = 2;

			sn = _diagram.Factory.CreateShapeNode(b.Right - 2 - rowH, b.Bottom - rowH, rowH, rowH);
			sn.Transparent = true;
			sn.Image = _generalImageList.Images[4];
			sn.ImageAlign = ImageAlign.Center;
			sn.AttachTo(entity, AttachToNode.BottomRight);
			sn.Locked = true;
			sn.Tag = 3;

			MindFusion.Drawing.LinearGradientBrush brush = new MindFusion.Drawing.LinearGradientBrush(Color.LightBlue, Color.LightBlue, 90);
			// Positions 1 and 2 are both capH / h, which makes a hard edge: the caption band
			// blends from light blue to black, and the body is plain light blue. With capH 5 and h
			// 29 the edge falls at about 0.17.
			ColorBlend blend = new ColorBlend(4);
			
			blend.Colors[0] = Color.LightBlue;
			blend.Colors[1] = Color.Black;
			blend.Colors[2] = Color.LightBlue;
			blend.Colors[3] = Color.LightBlue;

			blend.Positions[0] = 0;
			blend.Positions[1] = capH / h;
			blend.Positions[2] = capH / h;
			blend.Positions[3] = 1;

			brush.InterpolationColors = blend;
			entity.Brush = brush;

			// The column layout is: input icon, input text, output text, output icon.
			entity.RowCount = 3;
			entity.ColumnCount = 4;

			entity.Scrollable = false;
			entity.EnabledHandles = AdjustmentHandles.Expander;
			entity.CellFrameStyle = CellFrameStyle.Solid;
			entity.HandlesStyle = HandlesStyle.InvisibleMove;

			entity.Columns[0].Width = rowH;
			entity.Columns[3].Width = rowH;

			entity.Columns[1].Width = 15;
			entity.Columns[2].Width = 15;

			entity.Style = TableStyle.RoundedRectangle;
			entity.CaptionColor = Color.White;

			// add anchor points to allow easily linking between shapes
			AnchorPoint inputLocation = new AnchorPoint(50, 50, true, false, Color.Red, 0);
			// These two anchor templates are cloned for each row, so every row's pattern gets its
			// own AnchorPoint instances.
			AnchorPoint outputLocation = new AnchorPoint(50, 50, false, true, Color.Red, 3);
			ArrayList anchors = new ArrayList();

			// Each row rebuilds its anchor list. A row with an input gets an icon in column 0,
			// text in column 1 and an input anchor. A row with an output gets right-aligned text
			// in column 2, an icon in column 3 and an output anchor. A row with neither gets an
			// empty pattern.
			for (int i = 0; i < entity.RowCount; ++i)
			{
				anchors.Clear();

				if (form.GetInput(i) != null)
				{
					entity[0, i].ImageAlign = ImageAlign.Center;
					entity[0, i].Image = _generalImageList.Images[0];
					entity[1, i].Text = form.GetInput(i);
					anchors.Add(inputLocation.Clone());
				}

				if (form.GetOutput(i) != null)
				{
					entity[3, i].ImageAlign = ImageAlign.Center;
					entity[3, i].Image = _generalImageList.Images[1];
					entity[2, i].Text = form.GetOutput(i);
					entity[2, i].TextFormat.Alignment = StringAlignment.Far;
					anchors.Add(outputLocation.Clone());
				}

				entity.Rows[i].AnchorPattern = new AnchorPattern(
					(AnchorPoint[])anchors.ToArray(typeof(AnchorPoint)));
			}
		}

		/// <summary>
		/// Picks the control type used for new control nodes. An index outside 0–6, such as -1 when
		/// nothing is selected, leaves the type null.
		/// </summary>
		private void OnControlTypeChanged(object sender, EventArgs e)
		{
			Type controlType = null;

			switch (_controlTypeCombo.SelectedIndex)
			{
				case 0:
					controlType = typeof(Button);
					break;
				case 1:
					controlType = typeof(TextBox);
					break;
				case 2:
					controlType = typeof(Label);
					break;
				case 3:
					controlType = typeof(CheckBox);
					break;
				case 4:
					controlType = typeof(ListView);
					break;
				case 5:
					controlType = typeof(MonthCalendar);
					break;
				case 6:
					controlType = typeof(DiagramView);
					break;
			}

			_diagramView.DefaultControlType = controlType;
		}

		/// <summary>
		/// Turns the "Form" group into a real dialog sized from its main node's bounds in client
		/// coordinates. Each attached ControlNode's control moves into the dialog and is placed
		/// relative to the form's top-left corner. A node at client (120, 80) under a form at (100,
		/// 50) lands at (20, 30).
		/// </summary>
		private void OnFormTestBtn(object sender, EventArgs e)
		{
			Group g = _diagram.FindGroup("Form");

			if (g == null)
				return;

			ShapeNode form = (ShapeNode)g.MainItem;
			RectangleF bounds = form.Bounds;
			Point tl = _diagramView.DocToClient(new PointF(bounds.Left, bounds.Top));
			Point br = _diagramView.DocToClient(new PointF(bounds.Right, bounds.Bottom));
			Rectangle rect = new Rectangle(tl.X, tl.Y, br.X - tl.X, br.Y - tl.Y);
			Form form1 = new Form();

			form1.Bounds = rect;
			// CenterScreen takes effect when the dialog is shown, so in practice only the size
			// taken from rect applies.
			form1.StartPosition = FormStartPosition.CenterScreen;
			form1.FormBorderStyle = FormBorderStyle.FixedDialog;
			form1.Text = form.Text;

			Point formTopLeft = _diagramView.DocToClient(new PointF(
				form.Bounds.X, form.Bounds.Y));

			foreach (DiagramNode node in g.AttachedNodes)
			{
				if (node is ControlNode)
				{
					ControlNode cn = (ControlNode)node;
					Control ctrl = cn.Control;

					if (ctrl != null)
					{
						form1.Controls.Add(ctrl);
						// The Tag records the owning node so the control can be returned after the
						// dialog closes. Clearing cn.Control detaches the node from the control
						// meanwhile.
						ctrl.Tag = cn;
						cn.Control = null;

						Point tlc = _diagramView.DocToClient(new PointF(
							cn.Bounds.X, cn.Bounds.Y));

						ctrl.Location = new Point(
							tlc.X - formTopLeft.X,
							tlc.Y - formTopLeft.Y);
					}
				}
			}

			form1.ShowDialog();

			// Each pass takes the first remaining control and hands it back to the node stored in
			// its Tag.
			while (form1.Controls.Count > 0)
			{
				Control ctrl = form1.Controls[0];
				ControlNode cn = (ControlNode)ctrl.Tag;

				if (cn != null)
					cn.Control = ctrl;
			}
			form1.Dispose();
		}

		/// <summary>
		/// Returns the first "AlbumN" name, counting N from 0, that no ControlNode uses as its Tag.
		/// With Album0 and Album1 taken it returns Album2. Every node is rescanned for each
		/// candidate name.
		/// </summary>
		private string GenerateAlbumTag()
		{
			int i = 0;
			string s = "";
			bool isUsed = true;

			while (isUsed)
			{
				s = "Album" + (i++).ToString();
				isUsed = false;

				foreach (DiagramNode node in _diagram.Nodes)
				{
					ControlNode cn = node as ControlNode;

					if (cn != null && (string)cn.Tag == s)
					{
						isUsed = true;
						break;
					}
				}
			}

			return s;
		}

		/// <summary>
		/// Adds a record UI node and groups it with a hidden, locked photo-album node attached to
		/// corner 2. The two are then linked so the record knows its album and the node that hosts
		/// it.
		/// </summary>
		private void OnCreateRecordBtn(object sender, EventArgs e)
		{
			// create the UI
			PhotoAlbumRecord record = new PhotoAlbumRecord();

			// add the UI to the diagram as a node
			ControlNode form = new ControlNode(_diagram);
			form.Bounds = new RectangleF(5, 5, 32, 48);
			form.Control = record;
			form.Tag = "Main";
			_diagram.Nodes.Add(form);
			form.ZIndex = 0;

			// group the UI to allow easy manipulation
			Group g = _diagram.Factory.CreateGroup(form);
			// The group's Tag points back to the record node it was created from.
			g.Tag = form;

			// add a photo album to the diagram
			ControlNode album = new ControlNode(_diagram);
			album.Bounds = new RectangleF(37, 5, 72, 48);
			album.Control = new MindFusion.Controls.PhotoAlbum();
			album.Control.BackColor = BrushToColor(_diagram.BackBrush, Color.White);

			album.Locked = true;
			album.Visible = false;
			// GenerateAlbumTag gives each album node a Tag no other control node has.
			album.Tag = GenerateAlbumTag();
			_diagram.Nodes.Add(album);
			album.ZIndex = 0;

			// attach it to the UI
			g.AttachToCorner(album, 2);

			// connect the UI with the photo album
			record.PhotoAlbum = (MindFusion.Controls.PhotoAlbum)album.Control;
			record.Host = album;
		}

		private void OnLanguageChanged(object sender, EventArgs e)
		{
			UpdateSourceCode();
		}

		private void OnCopySourceBtn(object sender, EventArgs e)
		{
			string source = GetSampleCode();

			if (source.Length > 0)
				Clipboard.SetDataObject(source, true);
		}

		private void OnShowBtn(object sender, EventArgs e)
		{
			ShowSample();
		}

		/// <summary>
		/// Finds the element whose id is "&lt;CurrentStep&gt;.&lt;lang&gt;"; for example, step 3 in
		/// Visual Basic looks for "3.vb". It returns that element's text. A missing document, body
		/// or element returns an empty string, which OnCopySourceBtn treats as nothing to copy.
		/// </summary>
		private string GetSampleCode()
		{
			mshtml.HTMLDocument doc = _sourceCode.Document as mshtml.HTMLDocument;

			if (doc == null)
				return "";

			mshtml.HTMLBody body = doc.body as mshtml.HTMLBody;
			if (body == null)
				return "";

			// Any language other than the two listed keeps "cs".
			string lang = "cs";

			switch (CurrentLanguage)
			{
				case CodeLanguage.CSharp: lang = "cs"; break;
				case CodeLanguage.VisualBasic: lang = "vb"; break;
			}

			mshtml.IHTMLDOMNode node = FindTag(body as mshtml.IHTMLDOMNode,
				String.Format("{0}.{1}", CurrentStep, lang));

			if (node == null)
				return "";

			StringBuilder text = new StringBuilder();
			GetHtmlText(node, text);

			return text.ToString();
		}

		/// <summary>
		/// Depth-first, pre-order search that returns the first element in document order with a
		/// matching id. Non-element nodes, such as text, return null without visiting children.
		/// </summary>
		mshtml.IHTMLDOMNode FindTag(mshtml.IHTMLDOMNode node, string id)
		{
			if (!(node is mshtml.IHTMLElement))
				return null;

			if ((node as mshtml.IHTMLElement).id == id)
				return node;

			if (node.hasChildNodes())
			{
				mshtml.IHTMLDOMChildrenCollection iterator = 
					node.childNodes as mshtml.IHTMLDOMChildrenCollection;

				foreach (mshtml.IHTMLDOMNode child in iterator)
				{
					mshtml.IHTMLDOMNode tag = FindTag(child, id);

					if (tag != null)
						return tag;
				}
			}

			return null;
		}

		/// <summary>
		/// Appends every node's value in document order; element nodes add nothing because their
		/// value is null. Each br adds a CRLF, which restores the line breaks of the displayed
		/// code.
		/// </summary>
		void GetHtmlText(mshtml.IHTMLDOMNode node, StringBuilder text)
		{
			text.Append(node.nodeValue);

			if (node.nodeName.ToLower() == "br")
				text.Append("\r\n");

			if (node.hasChildNodes())
			{
				mshtml.IHTMLDOMChildrenCollection iterator = 
					node.childNodes as mshtml.IHTMLDOMChildrenCollection;

				foreach (mshtml.IHTMLDOMNode child in iterator)
					GetHtmlText(child, text);
			}
		}

		private void OnCopyToClipboard(object sender, EventArgs e)
		{
			// Copies the whole _sourceCode text, whereas OnCopySourceBtn extracts only the current
			// step's element.
			Clipboard.SetDataObject(_sourceCode.Text, true);
		}

		private void OnClear(object sender, EventArgs e)
		{
			_diagram.ClearAll();
		}

		private void OnOpen(object sender, EventArgs e)
		{
			// LoadDiagram runs only when the user confirms the dialog.
			if (_openFileDialog.ShowDialog(this) == DialogResult.OK)
				LoadDiagram(_openFileDialog.FileName);
		}

		private void OnSave(object sender, EventArgs e)
		{
			if (_saveFileDialog.ShowDialog(this) == DialogResult.OK)
				_diagramView.SaveToFile(_saveFileDialog.FileName, true);
		}

		private void OnPrintPreview(object sender, EventArgs e)
		{
			// The document name is set before the preview opens.
			_diagramView.PrintOptions.DocumentName = "FlowChart.NET Demo";
			_diagramView.PrintPreviewEx();
		}
	}
}
