/*
 * Routes mouse, drawing, drag-and-drop and control-hosting events from the diagram and its view,
 * branching on CurrentStep so each demo step gets its own behavior. The handlers share form state:
 * _diagram and _diagramView, several image lists, _ermTimer with _animSteps, the _controlContents
 * snapshot and hostRefMap. Click handlers find nodes by caption, Tag or group membership. Drawing
 * handlers paint frames, fills and shadows in document units. The serialize and deserialize
 * handlers must keep one stream layout: a string tag first, then either an image and a host
 * reference, or a page count followed by each page's image, text and angle and the current page
 * index.
 */
using System;
using System.IO;
using System.Drawing;
using System.Windows.Forms;
using System.Drawing.Imaging;
using System.Drawing.Drawing2D;

using MindFusion.Diagramming;
using MindFusion.Diagramming.Layout;
using MindFusion.Diagramming.WinForms;
using MindFusion.Diagramming.Export;

namespace FCDemoNET
{
	public partial class MainForm : System.Windows.Forms.Form
	{
		/// <summary>
		/// Has a shape-node part, for the small log icon and the tagged ERM buttons, and a table
		/// part chosen by step. A return inside the ERM part ends the whole handler, so the table
		/// switch below is then skipped.
		/// </summary>
		void diagram_NodeClicked(object sender, NodeEventArgs e)
		{
			if (e.Node is ShapeNode)
			{
				ShapeNode sn = e.Node as ShapeNode;

				// On the patient step, a transparent image node under 6 by 6 units acts as the
				// add-log button.
				if (CurrentStep == Step.TablesPatient &&
					sn.Transparent && sn.Image != null &&
					sn.Bounds.Width < 6 && sn.Bounds.Height < 6)
				{
		                AddLogForm frm = new AddLogForm();
		                if (frm.ShowDialog(this) == DialogResult.OK)
		                {
							// Find Log table
								TableNode log = null;
							// The log table is the first visible table in node order whose caption
							// is empty; the break keeps that first match.
							foreach (DiagramNode dn in _diagram.Nodes)
							{
								TableNode tn = dn as TableNode;
								if (tn != null && tn.Caption == "" && tn.Visible)
								{
									log = tn;
									break;
								}
							}

							// Add new row
								int row = log.AddRow();
								// The new row's column 0 takes the text typed in the dialog.
								log[0, row].Text = frm.Log;
				        }
				}
			
				// An int Tag picks the action: 1 shows the owning table's string Tag as a tip, 2
				// shows a link summary, 3 deletes the entity; any other Tag type returns at once.
				if (CurrentStep == Step.TablesErm &&
					e.Node.Tag != null)
				{
                    if (!(e.Node.Tag is int))
                        return;

					if ((int)e.Node.Tag == 1)
					{
						if (e.Node.MasterGroup == null)
							return;

						// The clicked button is attached to a group whose main item is the table
						// it acts on.
						TableNode tn = e.Node.MasterGroup.MainItem as TableNode;

						if (tn.Tag == null)
							return;

                        if (!(tn.Tag is string))
                            return;

						if (((string)tn.Tag) == "")
							return;

						Graphics g = _diagramView.CreateGraphics();
						// The text is measured with a temporary Graphics from the view, with a 35
						// by 50 layout size as the wrapping limit; the Graphics is disposed right
						// after.
						SizeF sz = g.MeasureString((string)tn.Tag, e.Node.Font, new SizeF(35, 50));
						g.Dispose();

							ShapeNode tipNode = _diagram.FindNode(2) as ShapeNode;
							if (tipNode != null)
							{
								// The tip hangs under the table, with its text width's left edge
								// aligned so it ends 8 units past the table's right edge, e.g.
								// right 100 and width 30 give X 70, width 38, right edge 108.
								RectangleF rect = tipNode.Bounds;
								rect.Width = sz.Width + 8;
                                rect.Height = sz.Height;
                                rect.X = tn.Bounds.Right - sz.Width;
                                rect.Y = tn.Bounds.Bottom;
								tipNode.Bounds = rect;

								tipNode.Visible = true;
								// Every color gets alpha 0, so the tip starts invisible;
								// _animSteps is reset to 0 before _ermTimer starts.
								tipNode.Pen.Color = Color.FromArgb(0, SystemColors.Highlight);
								tipNode.Brush = new MindFusion.Drawing.SolidBrush(Color.FromArgb(0, tipNode.Pen.Color));
								tipNode.TextColor = Color.FromArgb(0, SystemColors.HighlightText);
								tipNode.Text = (string)tn.Tag;

								_diagram.Selection.Clear();
								_animSteps = 0;
								_ermTimer.Start();
							}
					}
					else
					if ((int)e.Node.Tag == 2)
					{
						if (e.Node.MasterGroup == null)
							return;

						TableNode tn = e.Node.MasterGroup.MainItem as TableNode;

						// Calculate incoming and outgoing links
							int incoming = 0, outgoing = 0;
							// Links attach to rows, so the table totals are row sums, e.g. rows
							// with 1 and 2 incoming links give 3.
							foreach (TableNode.Row row in tn.Rows)
							{
								incoming += row.IncomingLinks.Count;
								outgoing += row.OutgoingLinks.Count;
							}

							string s = tn.Caption + "\n\nIncoming links: " + 
								incoming.ToString() + "\nOutgoing links: " +
								outgoing.ToString();

							MessageBox.Show(this, s, "Summary");
					}
					else
					if ((int)e.Node.Tag == 3)
					{
						if (e.Node.MasterGroup == null)
							return;

						if (MessageBox.Show(this, "Are you sure you want to delete this entity?", "Confirm delete", MessageBoxButtons.YesNo) != DialogResult.Yes)
							return;

						TableNode tn = e.Node.MasterGroup.MainItem as TableNode;

						// Remove attached group items
							while (tn.SubordinateGroup.AttachedNodes.Count > 0)
							{
								// The first attached node is removed until the group reports none,
								// so the table's buttons go before the table itself.
								_diagram.Nodes.Remove(tn.SubordinateGroup.AttachedNodes[0]);
							}

						_diagram.Nodes.Remove(tn);
					}
				}
			}

				TableNode table = e.Node as TableNode;

				if (table != null)
				switch(CurrentStep)
				{
					// Edit class entity
					case Step.TablesClass:
						// Only a right-click opens the class editor.
						if (e.MouseButton != MouseButtons.Right)
							break;

						ClassInfoForm form = new ClassInfoForm();
						form.EditedClass = table;

						if (form.ShowDialog() == DialogResult.OK)
						{
							// cap counts header rows passed so far: rows after the first header
							// get icon 0, and all others get icon 1; e.g. header, a, b, header, c
							// gives a and b icon 0 and c icon 1.
							int cap = 0;

							// Update icons
								for (int row = 0; row < table.RowCount; row++)
								{
									if (table.Rows[row].Header)
										cap ++;
									else
										if (cap == 1)
										table[0, row].Image = _icons.Images[0];
									else
										table[0, row].Image = _icons.Images[1];
								}
						}

						break;

					case Step.TablesPatient:
						{
							// Find patients table
								TableNode patientsTable = null;
								// The patients table is the first table captioned "Patients".
								foreach (DiagramNode dn in _diagram.Nodes)
								{
									TableNode tn = dn as TableNode;
									if (tn != null && tn.Caption == "Patients")
									{
										patientsTable = tn;
										break;
									}
								}

							// If the mouse is over this table, highlight the respective entity
								if (patientsTable == table)
								{
									// Calc row index
										int scrollRow = table.CurrentScrollRow;
										// The row is the offset below the caption divided by row
										// height, truncated, plus the scroll row; e.g. offset 30,
										// caption 10, height 5, scroll 2 gives 6. Group i is
										// assumed to belong to row i, so all groups are hidden and
										// only the one matching the row is shown.
										int row = (int)((e.MousePosition.Y - table.Bounds.Y - table.CaptionHeight) / table.RowHeight) +
											scrollRow;

									// Make all groups invisible
										foreach (Group g in _diagram.Groups)
											g.Visible = false;

									// Make corresponding group visible
										if (row >= 0 && row < table.Rows.Count)
											_diagram.Groups[row].Visible = true;
								}
						}
						break;
				}
		}

		/// <summary>
		/// Paints shape nodes by step: picture frames with gender marks, owner-drawn ellipses and
		/// images, gradient text, partly filled ellipses and slanted shadows.
		/// </summary>
		private void diagram_DrawNode(object sender, DrawNodeEventArgs e)
		{
			if (e.Node is ShapeNode)
			{
				ShapeNode sn = e.Node as ShapeNode;

				// A zero width or height leaves nothing to paint.
				if (e.Bounds.Width == 0 || e.Bounds.Height == 0)
					return;

				// && binds tighter than ||, so on the genealogy step every shape node is framed,
				// while the owner-draw step frames only nodes set to Additional.
				if (CurrentStep == Step.FlowchartsGenealogy ||
					CurrentStep == Step.MiscOwnerDraw && sn.CustomDraw == CustomDraw.Additional)
				{
					// d is the document size of one pixel; w and h are the document sizes of 6 and
					// 22 pixels. s is h plus 2w, taken before h is reduced by d; e.g. at one unit
					// per pixel, s is 34 and tiles step by 20.
					PointF p1 = _diagramView.ClientToDoc(new Point(0, 0));
					PointF p2 = _diagramView.ClientToDoc(new Point(1, 1));
					float d = Math.Abs(p2.X - p1.X);

					Point p3 = new Point(0, 0);
					Point p4 = new Point(6, 22);
					PointF p5 = _diagramView.ClientToDoc(p3);
					PointF p6 = _diagramView.ClientToDoc(p4);
					float w = p6.X - p5.X;
					float h = p6.Y - p5.Y;
					float s = h + 2 * w;
					h -= d;

					// Draw top and bottom monuments						
					for (float l = e.Bounds.Left; l < e.Bounds.Right; l += (h - d))
					{
						// Edge tiles overlap slightly, and the last one may run past the far edge;
						// the corners drawn afterwards cover the ends. Images 1 and 5 are the top
						// and bottom edges.
						e.Graphics.DrawImage(_frameImageList.Images[1], 
							new PointF(l, e.Bounds.Top));

						e.Graphics.DrawImage(_frameImageList.Images[5], 
							new PointF(l, e.Bounds.Bottom - w));
					}

					// Draw left and right monuments
					for (float t = e.Bounds.Top; t < e.Bounds.Bottom; t += (h - d))
					{
						// Images 3 and 7 are the left and right edges, stepped the same way.
						e.Graphics.DrawImage(_frameImageList.Images[3], 
							new PointF(e.Bounds.Left, t));

						e.Graphics.DrawImage(_frameImageList.Images[7], 
							new PointF(e.Bounds.Right - w, t));
					}

					// Draw the 4 corners
					e.Graphics.DrawImage(_frameImageList.Images[0], 
						new PointF(e.Bounds.Left, e.Bounds.Top));

					// Corners go clockwise: 0 top-left, 2 top-right, 4 bottom-right, 6
					// bottom-left, each drawn after the edges so it lies on top.
					e.Graphics.DrawImage(_frameImageList.Images[2], 
						new PointF(e.Bounds.Right - w, e.Bounds.Top));

					e.Graphics.DrawImage(_frameImageList.Images[4], 
						new PointF(e.Bounds.Right - w, e.Bounds.Bottom - w));

					e.Graphics.DrawImage(_frameImageList.Images[6], 
						new PointF(e.Bounds.Left, e.Bounds.Bottom - w));

					// Draw gender symbol
					if (sn.Tag != null)
					{
						// The symbol sits s units in from the bottom-right corner; any Tag other
						// than "male" gets the second image.
						if (sn.Tag.ToString() == "male")
						{
                            e.Graphics.DrawImage(_genderImageList.Images[0],
                                new PointF(e.Bounds.Right - s, e.Bounds.Bottom - s));
						}
						else
						{
                            e.Graphics.DrawImage(_genderImageList.Images[1], 
                                new PointF(e.Bounds.Right - s, e.Bounds.Bottom - s));
						}
					}
				}
				else
				{
					if (CurrentStep == Step.MiscOwnerDraw)
					{
						switch (sn.CustomDraw)
						{
							case CustomDraw.Full:
								if (sn.Shape == Shapes.Ellipse)
								{
									// Five concentric ellipses, each inset by half the size times
									// (4 - steps)/5; e.g. width 50 gives widths 10, 20, 30, 40,
									// 50.
									for (int steps = 0; steps < 5; steps++)
									{
										RectangleF rc = e.Bounds;
										rc.Inflate(
											-(e.Bounds.Width / 2) * (4 - steps) / 5, 
											-(e.Bounds.Height / 2) * (4 - steps) / 5);

										if (e.Shadow)
											e.Graphics.DrawEllipse(_shadowPen, rc);
										else
											e.Graphics.DrawEllipse(_pen, rc);
									}
								}
								else
								{
									// A non-ellipse node draws _sImage as its shadow, or _tImage
									// with a one-pixel black frame (pen width 0).
									if (e.Shadow)
										e.Graphics.DrawImage(_sImage, e.Bounds);
									else
									{
										e.Graphics.DrawImage(_tImage, e.Bounds);

										Pen p = new Pen(Color.Black, 0.0f);
										e.Graphics.DrawRectangle(p, e.Bounds.Left, e.Bounds.Top, e.Bounds.Width, e.Bounds.Height);
										p.Dispose();
									}
								}
								break;

							case CustomDraw.ShadowOnly:
								// Only this case paints the _shadow image over the bounds.
								e.Graphics.DrawImage(_shadow, e.Bounds);
								break;
						}
					}
					else
					if (CurrentStep == Step.FlowchartsFlowchart)
					{
						// Draw the text with a gradient from the fill to the frame color
							Brush gb = new LinearGradientBrush(e.Bounds, 
								BrushToColor(sn.Brush, Color.White), 
								sn.Pen.Color, 80.0f);

							// The text gradient runs at 80 degrees from the color BrushToColor
							// gives for the fill (White is passed in) to the frame color.
							e.Graphics.DrawString(sn.Text, sn.Font, gb, e.Bounds);

							gb.Dispose();
					}
					else
					if (CurrentStep == Step.LinksCustomDraw)
					{
						if (e.Shadow)
							return;

						// A float Tag holds the fill percentage from 0 to 100; a node without one
						// is drawn empty.
						float effLevel = e.Node.Tag is float ? (float)e.Node.Tag : 0;

						// A half-transparent gray ellipse is the empty background. The node's
						// brush fills only the bottom strip; e.g. height 40 at 25 percent fills
						// the lowest 10 units.
						SolidBrush sb = new SolidBrush(Color.FromArgb(125, Color.Gray));
						e.Graphics.FillEllipse(sb, e.Bounds);

						Brush gb = sn.Brush.CreateGdiBrush(sn.Bounds);
						float h = e.Bounds.Height * effLevel / 100.0f;
						RectangleF clipRect = new RectangleF(
							e.Bounds.X, e.Bounds.Bottom - h,
							e.Bounds.Width, h);

						// Save and Restore undo the clip, so the outline and later drawing are not
						// clipped.
						GraphicsState state = e.Graphics.Save();
						e.Graphics.SetClip(clipRect, CombineMode.Replace);
						e.Graphics.FillEllipse(gb, e.Bounds);
						e.Graphics.Restore(state);

						Pen p = new Pen(sn.Pen.Color, sn.Pen.Width);
						e.Graphics.DrawEllipse(p, e.Bounds);
						p.Dispose();

						gb.Dispose();
						sb.Dispose();
					}
					else
					if (CurrentStep == Step.Overview)
					{
						if (e.Shadow)
						{
							// The shadow is a parallelogram rising from the bottom edge, slanted
							// up and right by a third of the height; e.g. height 30 offsets by 10.
							RectangleF r = e.Node.Bounds;
							float z = r.Height / 3;

							PointF[] pr = new PointF[5];
							pr[0] = new PointF(r.Left, r.Bottom);
							pr[1] = new PointF(r.Left + z, r.Bottom - z);
							pr[2] = new PointF(r.Right + z, r.Bottom - z);
							pr[3] = new PointF(r.Right, r.Bottom);
							pr[4] = pr[0];

							Brush sb = new SolidBrush(sn.ShadowColor);
							e.Graphics.FillPolygon(sb, pr);
							sb.Dispose();
						}
						else
						{
							RectangleF r = e.Node.Bounds;
							Image img = (e.Node as ShapeNode).Image;
							ImageAttributes iAttr = new ImageAttributes();  
							ColorMatrix matrix = new ColorMatrix();
							// Matrix33 scales alpha, so the image is drawn at 85 percent opacity
							// into the bounds, truncated to whole units.
							matrix.Matrix33 = 0.85f;
							iAttr.SetColorMatrix(matrix);    
							
							e.Graphics.DrawImage(
								img, 
								new Rectangle((int)r.Left, (int)r.Top, (int)r.Width, (int)r.Height), 
								0,
								0,
								img.Width,
								img.Height,                   
								GraphicsUnit.Pixel,
								iAttr);			
							iAttr.Dispose();
						}
					}
				}
			}
		}

		/// <summary>
		/// For a hosted control, calls OnActiveChanged, then on the photo-album step raises the
		/// album control of the same group to the front. Every attached item's Tag is read as a
		/// string.
		/// </summary>
		void diagram_NodeActivated(object sender, NodeEventArgs e)
		{
			if (e.Node is ControlNode)
			{
				OnActiveChanged(sender, e);

				// Make photo album appear in front of the others
					if (CurrentStep == Step.ControlHostingPhotoAlbum)
					{
						Group group = _diagram.FindGroup(e.Node);
						if (group == null)
							return;

						foreach (DiagramItem item in group.AttachedNodes)
						{
							string s = (string)item.Tag;
							if (s.StartsWith("Album"))
							{
								((ControlNode)item).Control.BringToFront();
								break;
							}
						}
					}
			}
		}

		/// <summary>
		/// On the spanning step, only row 3, column 0 may be edited; other steps are left alone.
		/// </summary>
		private void diagram_CellTextEditing(object sender, CellValidationEventArgs e)
		{
			// Prevent editing of tables except the pseudo-table
			if (CurrentStep == Step.TablesSpanning)
				if (e.Row != 3 || e.Column != 0)
					e.Cancel = true;
		}

		/// <summary>
		/// On the database step, a double-click on the caption collapses or restores the table, and
		/// one on a row edits its field.
		/// </summary>
		private void diagram_NodeDoubleClicked(object sender, MindFusion.Diagramming.NodeEventArgs e)
		{
			if (e.Node is TableNode && CurrentStep == Step.TablesDatabase)
			{
				TableNode tn = e.Node as TableNode;

                // Resize table on caption double-click
					if (e.MousePosition.Y - tn.Bounds.Y < tn.CaptionHeight)
					{
                        // Tag holds the height before collapse as a float. A null or zero Tag, or
                        // one of another type, means collapse; e.g. height 80 with caption 10
                        // shrinks to 10 and stores 80.
                        bool shrink = false;

                        if (tn.Tag == null)
                            shrink = true;
                        else
                            if (tn.Tag is float)
                            {
                                if ((float)tn.Tag == 0)
                                    shrink = true;
                            }
                            else
                                if (!(tn.Tag is float))
                                    shrink = true;

                        if (shrink)
                        {
                            tn.Tag = tn.Bounds.Height;
                            RectangleF r = tn.Bounds;
                            r.Height = tn.CaptionHeight;
                            tn.Bounds = r;
                        }
                        else
                        {
							RectangleF r = tn.Bounds;
							// Restoring uses the stored height and clears Tag, so the next
							// double-click collapses again.
							r.Height = (float)tn.Tag;
							tn.Bounds = r;
                        
                            tn.Tag = null;
                        }
					}
					else
					{
					// Edit field contents

						// Calc row index
							int scrollRow = tn.CurrentScrollRow;
							// Same row arithmetic as the patient step; only the upper bound is
							// checked.
							int row = (int)((e.MousePosition.Y - tn.Bounds.Y - tn.CaptionHeight) / tn.RowHeight) +
								scrollRow;

						if (row < tn.Rows.Count)
						{
							// Get the current cell content
								AddFieldForm form = new AddFieldForm();
								form.Text = "Modify field";
								// Column 0 holds the field type and column 1 the field name.
								form.FieldTypeText = tn[0, row].Text;
								form.FieldName = tn[1, row].Text;
								form.AcceptBtnText = "Accept";

                            // Modify the cell's contents
								if (form.ShowDialog(this) == DialogResult.OK)
								{
									tn[0, row].Text = form.FieldTypeText;
									tn[1, row].Text = form.FieldName;
								}
						}
					}
			}
		}

		private void diagram_LinkCreated(object sender, LinkEventArgs e)
		{
			if (CurrentStep == Step.LayoutsGrid)
			{
				// Set different head pen
				e.Link.HeadPen = e.Link.Pen.Clone() as MindFusion.Drawing.Pen;
				// On the grid step, the head pen is a clone of the link pen with no compound lines
				// and width 0, so head changes leave the body pen unchanged.
				e.Link.HeadPen.CompoundArray = null;
				e.Link.HeadPen.Width = 0f;
			}
			else
			if (CurrentStep == Step.LinksCustomDraw)
			{
				// Links on the custom-draw step start with a float Tag of zero and are fully
				// custom drawn.
				e.Link.Tag = 0f;
				e.Link.CustomDraw = CustomDraw.Full;
			}
		}

		private void diagram_Clicked(object sender, MindFusion.Diagramming.DiagramEventArgs e)
		{
			// Refreshes the selected-object display first. Then a left click places a network node
			// and a right click clears the selection.
			UpdateSelectedObject();

			// Create a new network sample
				if (e.MouseButton == MouseButtons.Left)
				{
					if (CurrentStep == Step.NetworkingNetSample)
					{
						// Get selected object type
							int type = _objectsCombo.SelectedIndex;

							// The combo index also indexes _netImageList; -1 means no type is
							// chosen.
							if (type != -1)
							{
								// Create new node
									ShapeNode sn = _diagram.Factory.CreateShapeNode(e.MousePosition, new SizeF(1, 1));
									// The node is created 1 by 1 and then sized to its image,
									// which is why it is made right here.
									sn.Image = _netImageList.Images[type];
									sn.ResizeToFitImage();
									sn.Transparent = true;
									sn.EnabledHandles = AdjustmentHandles.Move;

								// Create label
									if (_textCheck.Checked && _textEdit.Text != "")
									{
										// The label sits below the node, 10 units wider on each
										// side and 5 tall, attached at TopRight and locked so it
										// moves with the node.
										ShapeNode label = _diagram.Factory.CreateShapeNode(
											e.MousePosition.X - 10, e.MousePosition.Y + sn.Bounds.Height,
											sn.Bounds.Width + 20, 5);

										label.AttachTo(sn, AttachToNode.TopRight);
										label.Locked = true;
										label.Transparent = true;
										label.Text = _textEdit.Text;
									}
							}
					}
				}

			// Clear the selection
				if (e.MouseButton == MouseButtons.Right)
				{
					if (CurrentStep == Step.NetworkingNetSample ||
						CurrentStep == Step.NetworkingReadyDiagram)
					{
						_diagram.Selection.Clear();
					}
				}
		}

		private void diagramView_DragDrop(object sender, DragEventArgs e)
		{			
			// Screen coordinates become client, then document coordinates.
			Point p = _diagramView.PointToClient(new Point(e.X, e.Y));
			PointF dp = _diagramView.ClientToDoc(new Point(p.X, p.Y));

			if (e.Data.GetDataPresent(DataFormats.Bitmap))
			{
                // A bitmap is copied into a new Bitmap before being assigned to the node.
                Image img = (Image)e.Data.GetData(DataFormats.Bitmap);
                ShapeNode sn = _diagram.Factory.CreateShapeNode(dp.X, dp.Y, 10, 10);
                sn.Image = new Bitmap(img);
                sn.ResizeToFitImage();
                sn.Transparent = true;
			}
			else
				if (e.Data.GetDataPresent(DataFormats.Text))
			{
				string s = (string)e.Data.GetData(DataFormats.Text);
				ShapeNode sn = _diagram.Factory.CreateShapeNode(dp.X, dp.Y, 30, 5);
				sn.Text = s;
			}
			else
				if (e.Data.GetDataPresent(typeof(ImageDragData)))
			{
				// The node is centered on the drop point, e.g. size 20 by 10 dropped at (50,50)
				// starts at (40,45).
				ImageDragData data = e.Data.GetData(typeof(ImageDragData)) as ImageDragData;

                ShapeNode sn = _diagram.Factory.CreateShapeNode(
                    dp.X - data.Size.Width / 2, dp.Y - data.Size.Height / 2,
                    data.Size.Width, data.Size.Height);

				sn.Image = data.Image;
				sn.ImageAlign = MindFusion.Drawing.ImageAlign.Fit;
				sn.Transparent = true;
				sn.RotateImage = true;
				sn.RotateText = true;
				sn.Shape = Shape.FromId("Rectangle");
                sn.EnabledHandles |= AdjustmentHandles.Rotate;
			}
		}

		private void diagramView_DragOver(object sender, DragEventArgs e)
		{
			// Accepts as Copy the same three formats DragDrop handles, and refuses the rest.
			if (e.Data.GetDataPresent(DataFormats.Bitmap) ||
				e.Data.GetDataPresent(DataFormats.Text))
			{
				e.Effect = DragDropEffects.Copy;
			}
			else
				if (e.Data.GetDataPresent(typeof(ImageDragData)))
			{
				e.Effect = DragDropEffects.Copy;
			}
			else
			{
				e.Effect = DragDropEffects.None;
			}
		}

		private void diagramView_PaintControl(object sender, PaintControlEventArgs e)
		{
			// Default painting is kept unless a control type below is matched.
			e.Handled = false;

			if (_controlContents != null)
			{
                if (e.Node.Control is TextBox ||
                    e.Node.Control is ListBox ||
                    e.Node.Control is Panel ||
                    e.Node.Control is ListView ||
                    e.Node.Control is PhotoAlbumRecord ||
                    e.Node.Control is RichEdit ||
                    e.Node.Control is AxSHDocVw.AxWebBrowser)
                {
					// While a _controlContents snapshot exists, the listed control types are
					// painted from it instead of live.
					e.Graphics.DrawImage(_controlContents, e.PaintRect); 
					e.Handled = true;
                }
			}
		}
	
		/// <summary>
		/// Reads what SerializeControl wrote, in the same order. The reader and LoadImage share
		/// e.Stream, so each read must follow the write order. The reader is not disposed, since
		/// disposing a BinaryReader closes its stream.
		/// </summary>
		private void diagramView_DeserializeControl(object sender, ControlNodeEventArgs e)
		{
			if (CurrentStep == Step.ControlHostingPhotoAlbum)
			{
                if (e.Node.Control == null)
                    return;

				BinaryReader reader = 
					new BinaryReader(e.Stream);

				string tag = reader.ReadString();
				if (tag == "Main")
				{
					PhotoAlbumRecord album = 
						(PhotoAlbumRecord)e.Node.Control;
					album.Image = LoadImage(e.Stream);

					string hostRef = reader.ReadString();
					// The host reference string maps to the album so links to its host can be
					// resolved later.
					hostRefMap[hostRef] = album;
				}
				else 
					if (tag.StartsWith("Album"))
				{
					MindFusion.Controls.PhotoAlbum photoAlbum = 
						(MindFusion.Controls.PhotoAlbum)e.Node.Control;

					// Pages are read in the order they were written, then the current page index.
					int pageCount = reader.ReadInt32();
					for (int i = 0; i < pageCount; i++)
					{
						MindFusion.Controls.PhotoAlbum.Page page = 
							new MindFusion.Controls.PhotoAlbum.Page();

						page.Image = LoadImage(e.Stream);
						page.Text = reader.ReadString();
						page.Angle = reader.ReadSingle();

						photoAlbum.Pages.Add(page);
					}
					photoAlbum.CurrentPage = reader.ReadInt32();
				}
			}
		}

		private void diagramView_SerializeControl(object sender, ControlNodeEventArgs e)
		{
			if (CurrentStep == Step.ControlHostingPhotoAlbum)
			{
                if (e.Node.Control == null)
                    return;

				BinaryWriter writer = 
					new BinaryWriter(e.Stream);

				// The tag string is written first because the reader uses it to choose a branch.
				if ((string)e.Node.Tag == "Main")
				{
					PhotoAlbumRecord album = 
						(PhotoAlbumRecord)e.Node.Control;

					writer.Write("Main");
					SaveImage(e.Stream, album.Image);
					// The host's Tag becomes the reference key that the reader stores in
					// hostRefMap.
					writer.Write((string)album.Host.Tag);
				}
				else 
					if (((string)e.Node.Tag).StartsWith("Album"))
				{
					MindFusion.Controls.PhotoAlbum photoAlbum = 
						(MindFusion.Controls.PhotoAlbum)e.Node.Control;


					// The node's own Album tag is written so the reader's StartsWith check
					// matches.
					writer.Write((string)e.Node.Tag);
					writer.Write(photoAlbum.Pages.Count);
					foreach(MindFusion.Controls.PhotoAlbum.Page page in  photoAlbum.Pages)
					{
						SaveImage(e.Stream, page.Image);
						writer.Write(page.Text);
						writer.Write(page.Angle);
					}
					writer.Write(photoAlbum.CurrentPage);
				}
				else
					writer.Write("invalid");
			}
		}
	}
}
