/*
 * Button, timer and mouse handlers for the demo form, all working on the shared _diagram. The
 * cycle handlers reset every link's pens and brush, ask a PathFinder for one or all cycles, and
 * recolor the links it returns. Three timer handlers animate step by step through state kept
 * between ticks: link and node Tag values for the vessel fill, _tracePath with _tracePathStep for
 * the path trace, and _animSteps for the fade. Each of these handlers stops its own timer when
 * done. The genealogy handlers act on the first selected ShapeNode, while AddPatientBtn and
 * OnLayoutBtn build or arrange nodes from dialog and control values.
 */
using System.Drawing;
using System.Drawing.Printing;
using System.Windows.Forms;
using System.Xml.Serialization;
using System.IO;
using System;

using MindFusion.Common;
using MindFusion.Diagramming;
using MindFusion.Diagramming.Layout;
using MindFusion.Drawing;

using Brush = MindFusion.Drawing.Brush;
using SolidBrush = MindFusion.Drawing.SolidBrush;
using Pen = MindFusion.Drawing.Pen;
using Path = MindFusion.Diagramming.Path;


namespace FCDemoNET
{
	public partial class MainForm : System.Windows.Forms.Form
	{

		private void OnFindCycleBtn(object sender, System.EventArgs e)
		{
			// Only ShapeNode items from the selection count, so a selected table or other node
			// type does not satisfy the exactly-one check.
			DiagramNodeCollection nodes = new DiagramNodeCollection();
			foreach (DiagramNode node in _diagram.Selection.Nodes)
				if (node is ShapeNode)
					nodes.Add(node);
			if (nodes.Count != 1)
			{
				MessageBox.Show(this, "Select exactly one node!");
				return;
			}

			// restore links color
			foreach (DiagramLink link in _diagram.Links)
			{
				// Resetting every link first clears the marks left by an earlier search, so only
				// the newly found cycle stays highlighted.
				link.Pen.Color = Color.Black;
				link.Pen.Width = 0;
				link.HeadPen.Color = Color.Black;
				link.HeadPen.Width = 0;
				link.Brush = new SolidBrush(Color.BlanchedAlmond);
			}

			// find cycle that contains the node
			PathFinder finder = new PathFinder(_diagram);
			Path cycle = finder.FindCycle(nodes[0]);
			if (cycle != null)
			{
				foreach (DiagramLink link in cycle.Links)
				{
					link.Pen.Color = Color.Red;
					link.Pen.Width = 0.5f;
					link.HeadPen.Color = Color.Red;
					link.HeadPen.Width = 0.5f;
				}
			}
			else
			{
				MessageBox.Show("Cycle not found!");
			}
		}

		private void OnFindAllCyclesBtn(object sender, System.EventArgs e)
		{
			foreach (DiagramLink link in _diagram.Links)
			{
				link.Pen.Color = Color.Black;
				link.Pen.Width = 0;
				link.HeadPen.Color = Color.Black;
				link.HeadPen.Width = 0;
				link.Brush = new SolidBrush(Color.BlanchedAlmond);
			}

			// find all cycles
			PathFinder finder = new PathFinder(_diagram);
			PathCollection cycles = finder.FindAllCycles();
			if (cycles.Count > 0)
			{
				MessageBox.Show("Found a total of " + cycles.Count + 
					" different cycles.");
				foreach (Path path in cycles)
				{
					// Next(250) yields 0..249 for red and Next(150) yields 0..149 for green and
					// blue, so colors lean red. A link shared by several cycles ends with the
					// color of the last cycle that contains it.
					Color color = Color.FromArgb(_random.Next(250), _random.Next(150), _random.Next(150));
					foreach (DiagramLink link in path.Links)
					{
						link.Pen.Color = color;
						link.Pen.Width = 0.5f;
						link.HeadPen.Color = color;
						link.HeadPen.Width = 0.5f;
					}
				}
				_diagram.Invalidate();
			}
			else
			{
				MessageBox.Show("No cycle found within the graph!");
			}
		}

		private void OnDetectCycleBtn(object sender, System.EventArgs e)
		{
			// restore links color
			foreach (DiagramLink link in _diagram.Links)
			{
				link.Pen.Color = Color.Black;
				link.Pen.Width = 0;
				link.HeadPen.Color = Color.Black;
				link.HeadPen.Width = 0;
				link.Brush = new SolidBrush(Color.BlanchedAlmond);
			}

			// find cycle
			PathFinder finder = new PathFinder(_diagram);
			// Unlike OnFindCycleBtn, this call takes no start node, so no selection is required.
			Path cycle = finder.FindCycle();
			if (cycle != null)
			{
				foreach (DiagramLink link in cycle.Links)
				{
					link.Pen.Color = Color.Red;
					link.Pen.Width = 0.5f;
					link.HeadPen.Color = Color.Red;
					link.HeadPen.Width = 0.5f;
				}
			}
			else
			{
				MessageBox.Show("No cycle found within the graph!");
			}
		}

		private void OnPurchaseBtn(object sender, System.EventArgs e)
		{
			// _appPath is joined without a separator, so it must already end in one. Process.Start
			// hands the file to the shell, which opens it with the application registered for its
			// type.
			System.Diagnostics.Process.Start(_appPath + "Purchase.htm");
		}

		private void OnAnimateBtn(object sender, System.EventArgs e)
		{
			_vesselsTimer.Start();
		}

		/// <summary>
		/// Reduces any brush to one representative color: a solid brush's color, the rounded
		/// average of a linear gradient's first two colors, a path gradient's center color, or a
		/// hatch brush's background. Null or any other brush type gives defaultColor.
		/// </summary>
		private Color BrushToColor(Brush brush, Color defaultColor)
		{
			if (brush != null)
			{
				SolidBrush sb = brush as SolidBrush;
				if (sb != null)
				{
					return sb.Color;
				}

				LinearGradientBrush lb = brush as LinearGradientBrush;
				if (lb != null)
				{
					return ApproxColors(lb.LinearColors[0], 
										lb.LinearColors[1]);
				}

				PathGradientBrush pb = brush as PathGradientBrush;
				if (pb != null)
				{
					return pb.CenterColor;
				}

				HatchBrush hb = brush as HatchBrush;
				if (hb != null)
				{
					return hb.BackgroundColor;
				}
			}

			return defaultColor;
		}

		public static Color ApproxColors( Color cr1, Color cr2 )
		{
			// Each channel is averaged and rounded; for example, R values of 10 and 21 give 15.5,
			// which Math.Round's default to-even rounding makes 16. The three-argument FromArgb
			// ignores both inputs' alpha and returns an opaque color.
			return Color.FromArgb(
				(int)Math.Round((cr1.R + cr2.R) / 2f), 
				(int)Math.Round((cr1.G + cr2.G) / 2f), 
				(int)Math.Round((cr1.B + cr2.B) / 2f));
		}

		private void OnVesselsTimer(object sender, System.EventArgs e)
		{
			// check if the current demo is selected
			if (CurrentStep != Step.LinksCustomDraw)
				return;

			// vessels wetness
			bool ended = false;
			// Each link's Tag and its origin node's Tag must hold boxed floats; unboxing throws on
			// null or any other type. Wetness runs from 0 to 100.
			foreach (DiagramLink link in _diagram.Links)
			{
				float wetness = (float)link.Tag;
				float originWetness = (float)link.Origin.Tag;
				float maxWetness = 100;
				// && binds tighter than ||, so a link grows either while partly filled (between 0
				// and 100), or while still empty if its origin node's Tag is exactly 100. An empty
				// link behind an origin below 100 waits.
				if (wetness < maxWetness && wetness > 0.0f || 
					(wetness == 0.0f && originWetness == 100.0f))
				{
					// ended is set whenever anything changed this tick. It stays false only when
					// nothing moved, which stops the timer below.
					ended = true;
					// Adds a random step in [0, 1), so links fill at uneven rates, taking about
					// 200 ticks on average to reach 100.
					wetness += (float)_random.NextDouble();
				}

				// Clamping to exactly 100 lets the later wetness >= 100 test and the origin == 100
				// test match reliably.
				if (wetness > maxWetness)
					wetness = maxWetness;

				link.Tag = wetness;
			}

			// nodes brightness
			foreach (DiagramNode node in _diagram.Nodes)
			{
				ShapeNode shape = node as ShapeNode;
				if (shape != null)
				{
					// The node's Tag holds its brightness, a boxed float also running up to 100 in
					// steps of 0.5. It is the value that outgoing links compare as their origin's
					// Tag.
					float brightness = (float)shape.Tag;
					if (brightness < 100.0f)
					{
						foreach (DiagramLink link in shape.IncomingLinks)
						{
							float wetness = (float)link.Tag;
							if (wetness >= 100.0f && brightness < 100.0f)
							{
								ended = true;
								Color origin = BrushToColor(link.Origin.Brush, Color.White);
								Color curr = BrushToColor(shape.Brush, Color.White);
								float approxinate = 0.5f;
								int red, green, blue;
								// Blends toward the origin's color, with weights brightness for
								// the current color and 0.5 for the origin. At brightness 0 the
								// shape takes the origin color outright; at 1 it keeps 2/3 of its
								// own and takes 1/3 of the origin's; at 99.5 the origin adds only
								// 0.5%.
								red  = (int)((curr.R) * brightness/(brightness + approxinate) + (origin.R) * approxinate/(brightness + approxinate));
								green = (int)((curr.G) * brightness/(brightness + approxinate) + (origin.G) * approxinate/(brightness + approxinate));
								blue  = (int)((curr.B) * brightness/(brightness + approxinate) + (origin.B) * approxinate/(brightness + approxinate));
								shape.Brush = new SolidBrush(Color.FromArgb(red, green, blue));
								// Each full incoming link adds 0.5 per tick, so nodes with several
								// full parents brighten faster. From a start that is a multiple of
								// 0.5, brightness lands exactly on 100, which ends the loop.
								brightness += approxinate;
								if (brightness == 100.0f)
									break;
							}
						}
					}
					// The value is written back even when unchanged, keeping the Tag a boxed float
					// for the next tick.
					shape.Tag = brightness;
				}
			}

			if (!ended)
			{
				// Stopping before the modal message box keeps further ticks from running while it
				// is open.
				_vesselsTimer.Stop();
				MessageBox.Show("Boom!");
			}

			_diagram.Invalidate();
		}

		/// <summary>
		/// Each tick advances a highlight along _tracePath: the link at _tracePathStep turns bright
		/// red, the three before it fade, and the fourth back returns to black. This makes a short
		/// trail run along the path.
		/// </summary>
		private void OnTracePath(object sender, System.EventArgs e)
		{
			if (_tracePath == null)
				return;

			DiagramLink link;
			if (_tracePathStep >= 0 && 
				_tracePathStep < _tracePath.Count)
			{
				link = _tracePath[_tracePathStep];
				link.Pen.Color = Color.FromArgb(0xff, 0, 0);
				link.Pen.Width = 0.4f;
			}
			
			int t;
			// For each distance d = _tracePathStep - i from 1 to 3, red is 255*(4-d)/4 in integer
			// math, giving 191, 127 and 63. Width is 1.5-0.3d, giving 1.2, 0.9 and 0.6. The bounds
			// check skips indexes before the start or past the end.
			for (int i = _tracePathStep - 1; i >= _tracePathStep - 3; i--)
			{
				if (i >= 0 && i < _tracePath.Count)
				{
					link = _tracePath[i];
					t = 0xff * (3 - (_tracePathStep  - i) + 1) / 4;
					link.Pen.Color = Color.FromArgb(t, 0, 0);
					link.Pen.Width = Math.Max(0, 1.5f - 0.3f * (_tracePathStep  - i));
				}
			}

			// The link four steps back drops out of the trail and gets a black pen of width 0.
			int index = _tracePathStep - 3 - 1;
			if (index >= 0 && index < _tracePath.Count)
			{
				link = _tracePath[index];
				link.Pen.Color = Color.Black;
				link.Pen.Width = 0;
			}

			_diagram.Invalidate();

			// Ticks continue three steps past the last link so the trail runs off the end. At step
			// Count+3 the code above resets link Count-1, and then the timer stops; the step still
			// increments once more.
			if (_tracePathStep >= _tracePath.Count + 3)
				_tracePathTimer.Stop();

			_tracePathStep ++;
		}

		private void OnERMTimer(object sender, System.EventArgs e)
		{
			// The as-cast gives null for a node that is not a ShapeNode; in that case only the
			// counter advances.
			ShapeNode node = _diagram.FindNode(2) as ShapeNode;

			if (node != null)
			{
				// Alpha scales with _animSteps: 25 per step for the pen and text, 12 for the
				// brush, reaching 225 and 108 at step 9. FromArgb(alpha, color) keeps only the
				// base color's RGB, so the brush uses the pen's hue at a lower alpha.
				node.Pen.Color = Color.FromArgb(25 * _animSteps, SystemColors.Highlight);
				node.Brush = new SolidBrush(Color.FromArgb(12 * _animSteps, 
					node.Pen.Color));
				node.TextColor = Color.FromArgb(25 * _animSteps, 
					SystemColors.HighlightText);
			}

			_animSteps++;
			// When the counter reaches 10 the fade ends, so the last painted step is 9. The node
			// is then selected and the timer stopped.
			if (_animSteps == 10)
			{
				if (node != null)
					node.Selected = true;
				_ermTimer.Stop();
			}
		}


		private void TakeATourBtn(object sender, System.EventArgs e)
		{
			TourForm form = new TourForm();
			form.TheChart = _diagram;
			form.ShowDialog(this);
		}


		private void OnListMouseDown(object sender, System.Windows.Forms.MouseEventArgs e)
		{
			// A SelectedIndex of -1 means nothing is selected, so no drag starts. Otherwise the
			// item object itself is the drag data, offered as a copy.
			if (_dragList.SelectedIndex != -1)
				this.DoDragDrop(_dragList.Items[_dragList.SelectedIndex], DragDropEffects.Copy);
		}

		private void OnPictureMouseDown(object sender, System.Windows.Forms.MouseEventArgs e)
		{
			DoDragDrop(_dragPicture.Image, DragDropEffects.Copy);
		}

		private void OnGenderChanged(object sender, System.EventArgs e)
		{
			DiagramNodeCollection nodes = new DiagramNodeCollection();
			foreach (DiagramNode node in _diagram.Selection.Nodes)
				if (node is ShapeNode)
					nodes.Add(node);
			if (nodes.Count == 0)
				return;

			ShapeNode shape = nodes[0] as ShapeNode;
			
			// Index 0 clears the first selected shape's Tag, and 1 and 2 store a text marker. Any
			// other index leaves the Tag as it was.
			switch (_genderCombo.SelectedIndex)
			{
				case 0: shape.Tag = null; break;
				case 1: shape.Tag = "male"; break;
				case 2: shape.Tag = "female"; break;
			}
		}

		private void AddPersonBtn(object sender, System.EventArgs e)
		{
			AddPersonForm form = new AddPersonForm();
			if(form.ShowDialog(this) == DialogResult.OK)
			{
				// Both nodes get fixed coordinates, so every added person starts at the same spot.
				ShapeNode shape = _diagram.Factory.CreateShapeNode(10, 10, 20, 25);
				ShapeNode datesshape = _diagram.Factory.CreateShapeNode(30, 10, 40, 25);
				// Attaching at the top-right keeps the text node next to the picture node when
				// that node moves. The text node is locked, and the picture node allows only
				// moving.
				datesshape.AttachTo(shape, AttachToNode.TopRight);
				
				shape.EnabledHandles = AdjustmentHandles.Move;
				shape.Image = form.PersonImage;
				shape.ImageAlign = ImageAlign.Fit;
				datesshape.Locked = true;
				datesshape.Image = _backgroundImageList.Images[0];
				datesshape.ImageAlign = ImageAlign.Stretch;
				datesshape.Text = form.PersonName + "\n" + form.PersonDates;
			}
		}

		private void OutgoingBtn(object sender, System.EventArgs e)
		{
			// Each of these selection handlers goes on only when CheckAndClear returns true.
			if (!CheckAndClear())
				return;

			DiagramNodeCollection nodes = new DiagramNodeCollection();
			foreach (DiagramNode node in _diagram.Selection.Nodes)
				if (node is ShapeNode)
					nodes.Add(node);

			// nodes[0] needs at least one ShapeNode in the selection.
			ShapeNode shape = nodes[0] as ShapeNode;
			
			foreach (DiagramLink link in shape.OutgoingLinks)
			{
				Pen pen = new Pen(Color.Blue, 1);
				// As with GDI+ compound pens, the array lists start and end fractions of the pen
				// width for each strip. {0, 0.3, 0.7, 1} draws two parallel lines with a gap
				// between them.
				pen.CompoundArray = new float[]{0, 0.3f, 0.7f, 1};
				link.Pen = pen;
			}
			
			_diagram.Invalidate();
		}

		private void ChildrenBtn(object sender, System.EventArgs e)
		{
			if (!CheckAndClear())
				return;

			DiagramNodeCollection nodes = 
				new DiagramNodeCollection();
			foreach (DiagramNode node in 
				_diagram.Selection.Nodes)
				if (node is ShapeNode)
					nodes.Add(node);

			ShapeNode shape = nodes[0] as ShapeNode;
			
			foreach (DiagramLink link in shape.OutgoingLinks)
			{
				// The cast throws if a destination is not a ShapeNode. This six-value array draws
				// three strips in the node's outline.
				ShapeNode shapeto = (ShapeNode)link.Destination;
				Pen pen = new Pen(Color.Blue, 2);
				pen.CompoundArray = new float[]{0, 0.2f, 0.4f, 0.6f, 0.8f, 1};
				shapeto.Pen = pen;
			}
			
			_diagram.Invalidate();
		}

		private void ParentsBtn(object sender, System.EventArgs e)
		{
			if (!CheckAndClear())
				return;

			DiagramNodeCollection nodes = new DiagramNodeCollection();
			foreach (DiagramNode node in _diagram.Selection.Nodes)
				if (node is ShapeNode)
					nodes.Add(node);

			ShapeNode shape = nodes[0] as ShapeNode;
			
			foreach (DiagramLink link in shape.IncomingLinks)
			{
				// The cast throws if an origin is not a ShapeNode.
				ShapeNode shapefrom = (ShapeNode)link.Origin;
				Pen pen = new Pen(Color.Blue, 2);
				pen.CompoundArray = new float[]{0, 0.2f, 0.4f, 0.6f, 0.8f, 1};
				shapefrom.Pen = pen;
			}
			
			_diagram.Invalidate();
		}

		private void IncomingBtn(object sender, System.EventArgs e)
		{
			if (!CheckAndClear())
				return;

			DiagramNodeCollection nodes = new DiagramNodeCollection();
			foreach (DiagramNode node in _diagram.Selection.Nodes)
				if (node is ShapeNode)
					nodes.Add(node);

			ShapeNode shape = nodes[0] as ShapeNode;
			
			foreach (DiagramLink link in shape.IncomingLinks)
			{
				Pen pen = new Pen(Color.Blue, 1);
				pen.CompoundArray = new float[]{0, 0.3f, 0.7f, 1};
				link.Pen = pen;
			}
			
			_diagram.Invalidate();
		}

		private void SuccessorsBtn(object sender, System.EventArgs e)
		{
			if (!CheckAndClear())
				return;

			DiagramNodeCollection nodes = new DiagramNodeCollection();
			foreach (DiagramNode node in _diagram.Selection.Nodes)
				if (node is ShapeNode)
					nodes.Add(node);

			ShapeNode shape = nodes[0] as ShapeNode;
			
			DiagramNodeCollection visited = new DiagramNodeCollection();
			// Each click passes a new, empty visited collection to VisitSuccessors.
			VisitSuccessors(shape, visited);
		}

		private void PredecessorsBtn(object sender, System.EventArgs e)
		{
			if (!CheckAndClear())
				return;

			DiagramNodeCollection nodes = new DiagramNodeCollection();
			foreach (DiagramNode node in _diagram.Selection.Nodes)
				if (node is ShapeNode)
					nodes.Add(node);

			ShapeNode shape = nodes[0] as ShapeNode;
			
			DiagramNodeCollection visited = new DiagramNodeCollection();
			VisitPredecessors(shape, visited);
		}

		private void AddPatientBtn(object sender, System.EventArgs e)
		{
			AddPatientForm form = new AddPatientForm();
			if(form.ShowDialog(this) == DialogResult.OK)
			{
				TableNode patients = null;
				// The caption "Patients" picks out the list table. Without such a table, the
				// dialog's input is discarded.
				foreach (DiagramNode node in _diagram.Nodes)
				{
					TableNode table = node as TableNode;
					if (table != null && table.Caption == "Patients")
					{
						patients = table;
						break;
					}
				}
				
				if (patients != null)
				{
					// AddRow returns the new row's index, and the name goes into column 0 of that
					// row.
					int r = patients.AddRow();
					patients[0, r].Text = form.PatientName;

					int x, y;
					// The array is passed unchanged to the Shape constructor for the card's
					// outline.
					byte[] shapeLine = { 5,0, 50,0, 55,10, 95,10, 100,20, 
										 100,90, 95,100, 5,100, 0,90, 0,10 };

					DiagramNodeCollection nTables = new DiagramNodeCollection();
					foreach (DiagramNode node in _diagram.Nodes)
						if (node is TableNode)
							nTables.Add(node);
					x = 50;
					// The table count includes the Patients table and the tables of earlier cards,
					// so each new card starts 4 units lower. With only the Patients table y is 10,
					// and the next card gets 14.
					y = 6 + 4 * nTables.Count;

					ShapeNode shape = _diagram.Factory.CreateShapeNode(x, y, 100, 50);
					shape.Shape = new Shape(shapeLine);
					shape.Image = _backgroundImageList2.Images[0];
					shape.ImageAlign = ImageAlign.Stretch;
					shape.EnabledHandles = AdjustmentHandles.Move;

					// Every part is placed by offsets from (x, y) inside the 100 by 50 card.
					ShapeNode name = _diagram.Factory.CreateShapeNode(x + 2, y + 1, 40, 5);
					name.Text = form.PatientName;
					name.Transparent = true;
					Font font = _diagram.Font;
					name.Font = new Font(font.FontFamily, 3.8f, FontStyle.Bold, GraphicsUnit.World);
					name.Locked = true;

					TableNode table = _diagram.Factory.CreateTableNode(x + 60, y + 12, 38, 32);
					table.Locked = true;
					table.Caption = "";
					table.Scrollable = false;
					table.Brush = new SolidBrush(Color.GhostWhite);
					table.CaptionHeight = 0;
					table.CellFrameStyle = CellFrameStyle.Simple;
					table.RowHeight = 4;

					ShapeNode date = _diagram.Factory.CreateShapeNode(x + 32, y + 10, 26, 10);
					date.Text = form.PatientDate;
					date.Transparent = true;
					date.Locked = true;

					ShapeNode address = _diagram.Factory.CreateShapeNode(x + 32, y + 22, 26, 20);
					address.Text = form.PatientAddress;
					address.Transparent = true;
					address.Locked = true;

					ShapeNode image = _diagram.Factory.CreateShapeNode(x + 2, y + 10, 28, 36);
					image.Image = form.PatientImage;
					image.ImageAlign = ImageAlign.Fit;
					image.Transparent = true;
					image.Locked = true;

					// The node starts at 1 by 1 and is then sized to its image by
					// ResizeToFitImage.
					ShapeNode tabledecoration = _diagram.Factory.CreateShapeNode(x + 60, y + 6, 1, 1);
					tabledecoration.Image = _frameImageList.Images[8];
					tabledecoration.Transparent = true;
					tabledecoration.Brush = new SolidBrush(Color.FromArgb(254, 253, 252));
					tabledecoration.ResizeToFitImage();
					tabledecoration.Locked = true;

					// The card shape is the group's main node, and each locked part is attached
					// with AttachToCorner at 0, so the parts follow the card when it moves.
					Group group = _diagram.Factory.CreateGroup(shape);
					group.AttachToCorner(name, 0);
					group.AttachToCorner(table, 0);
					group.AttachToCorner(date, 0);
					group.AttachToCorner(address, 0);
					group.AttachToCorner(image, 0);
					group.AttachToCorner(tabledecoration, 0);
					group.Visible = false;
				}
			}
		}

		private void OnLayoutBtn(object sender, System.EventArgs e)
		{
			DiagramNode root = null;

			DiagramNodeCollection nodes = new DiagramNodeCollection();
			foreach (DiagramNode node in 
				_diagram.Selection.Nodes)
				if (node is ShapeNode)
					nodes.Add(node);

			// Only the first selected ShapeNode becomes the root. With none selected, root stays
			// null, and the root != null argument is then false.
			if (nodes.Count > 0)
				root = nodes[0];

			double levelSpacing  = 10;
			double itemSpacing = 10;

			try
			{
				// Any parse failure, such as empty or non-numeric text, falls back to 10. Parsing
				// uses the current culture's decimal separator.
				levelSpacing = double.Parse(_levelSpacingEdit.Text);
			}
			catch
			{
				levelSpacing = 10;
			}

			try
			{
				itemSpacing = double.Parse(_itemSpacingEdit.Text);
			}
			catch
			{
				itemSpacing = 10;
			}

			// Combo indexes are cast straight to enums, so item order must match the enum values.
			// Direction index i becomes flag 2^i; for example, index 2 gives 4.
			TreeLayout layout = new TreeLayout(root, 
				(TreeLayoutType)(_typeCombo.SelectedIndex),
				false,
				(TreeLayoutLinkType)(_arrowsCombo.SelectedIndex), 
				(TreeLayoutDirections)((int)(Math.Pow(2, _directionCombo.SelectedIndex))),
				(float)levelSpacing, (float)itemSpacing, 
				root != null,
				new SizeF(10, 10),
				false);

			layout.KeepGroupLayout = _keepGroupsCheck1.Checked;
			layout.KeepRootPosition = _keepRootCheck.Checked;
			if (_minAreaCheck.Checked)
				layout.MultipleGraphsPlacement = MultipleGraphsPlacement.MinimalArea;
			else
				layout.MultipleGraphsPlacement = MultipleGraphsPlacement.Vertical;

			layout.Arrange(_diagram);
			// After arranging, the diagram bounds are refit around all items with a margin of 10.
			_diagram.ResizeToFitItems(10);			
		}
	}
}
