/*
 * Runs a sequence-diagram editor on a MindFusion diagram: it defines an object shape and a message
 * shape for the palette, keeps object nodes in a fixed row across the top, and draws a dashed
 * lifeline under each one. The constructor builds the shapes and two starting objects. NodeCreated
 * lays out the objects, snaps a message onto the first lifeline near it, and opens in-place
 * editing. NodeColection is shared state: it is filled by the constructor and NodeCreated, read by
 * layout and background drawing, and trimmed by NodeDeleted. After a link is created or a node is
 * modified, every link is re-routed between its two nodes.
 */
using System;
using System.Collections.Generic;
using System.Windows.Forms;
using System.Drawing;
using System.Drawing.Drawing2D;

using MindFusion.Drawing;
using MindFusion.Diagramming;
using MindFusion.Diagramming.WinForms;

namespace SequenceDiagram
{
    public partial class MainForm : Form
    {
        #region " Fields "

        //List holding the object nodes in the diagram
        List<DiagramNode> NodeColection;

        /// <summary>
        /// Collects message nodes as NodeCreated makes them; NodeDeleted removes them.
        /// </summary>
        List<DiagramNode> TextColection;

        #endregion


        #region " Constructor "

        public MainForm()
        {
            // Both lists are created before InitializeComponent, so they exist before any diagram
            // event handler wired there can run.
            NodeColection = new List<DiagramNode>();

            TextColection = new List<DiagramNode>();

            InitializeComponent();

            // With these two settings, a link cannot start and end on the same node, and a second
            // link between the same pair is refused.
            diagram1.AllowSelfLoops = false;

            diagram1.AllowLinksRepeat = false;

            #region " Create Shapes "

            // Outline of a box with two stepped copies behind it, in a 0-100 grid. The decorations
            // draw the hidden inner edges of the back copies, and the text area is the front box
            // (0,20)-(80,100). NodeCreated recognises nodes of this shape by the id
            // "SequenceObject".
            Shape Object = new Shape(new ElementTemplate[]{
            new LineTemplate(0, 100, 80, 100),
            new LineTemplate(80, 100, 80, 90),
            new LineTemplate(80, 90, 90, 90),
            new LineTemplate(90, 90, 90, 80),
            new LineTemplate(90, 80, 100, 80),
            new LineTemplate(100, 80, 100, 0),
            new LineTemplate(100, 0, 20, 0),
            new LineTemplate(20, 0, 20, 10),
            new LineTemplate(20, 10, 10, 10),
            new LineTemplate(10, 10, 10, 20),
            new LineTemplate(10, 20, 0, 20),
            new LineTemplate(0, 20, 0, 100)},
            new ElementTemplate[]{
            new LineTemplate(10, 20, 80, 20),
            new LineTemplate(80, 20, 80, 90),
            new LineTemplate(20, 10, 90, 10),
            new LineTemplate(90, 10, 90, 80)},
            new ElementTemplate[]{
            new LineTemplate(0, 100, 80, 100),
            new LineTemplate(80, 100, 80, 20),
            new LineTemplate(80, 20, 0, 20),
            new LineTemplate(0, 20, 0, 100)}, System.Drawing.Drawing2D.FillMode.Winding, "SequenceObject");

            // A square whose decorations are two vertical bars at 15 and 85, with text placed
            // between them. NodeCreated recognises it by the id "SequenceMessage".
            Shape Message = new Shape(new ElementTemplate[]{
            new LineTemplate(0, 0, 100, 0),
            new LineTemplate(100, 0, 100, 100),
            new LineTemplate(100, 100, 0, 100),
            new LineTemplate(0, 100, 0, 0)},
            new ElementTemplate[]{
            new LineTemplate(15, 0, 15, 100),
            new LineTemplate(85, 0, 85, 100)},
            new ElementTemplate[]{
            new LineTemplate(15, 0, 85, 0),
            new LineTemplate(85, 0, 85, 100),
            new LineTemplate(85, 100, 15, 100),
            new LineTemplate(15, 100, 15, 0)}, System.Drawing.Drawing2D.FillMode.Winding, "SequenceMessage");

            // DisplayName is the label the palette shows; the id given in the constructor stays
            // the key that NodeCreated tests.
            Object.DisplayName = "Object";

            Message.DisplayName = "Message";
            #endregion


            #region " ShapeListBox Control"

            shapeListBox1.Shapes = new Shape[] { Object, Message };

            #endregion

            #region " Create Two Objects"

            //Adding Two Objects
            for (int I = 0; I < 2; I++)
            {
                // Sets up the two starting objects the same way NodeCreated sets up dropped
                // "SequenceObject" nodes.
                ShapeNode Obj = new ShapeNode(diagram1);

                Obj.HandlesStyle = HandlesStyle.Round;

                Obj.Text = "Enter Text";

                // Object nodes take no links, so links can only join message nodes.
                Obj.AllowOutgoingLinks = false;

                Obj.AllowIncomingLinks = false;

                Obj.Shape = Object;

                // With no handles, users cannot move or resize an object; its place comes only
                // from the row layout.
                Obj.EnabledHandles = AdjustmentHandles.None;

                Obj.Brush = new MindFusion.Drawing.LinearGradientBrush(Color.White, Color.LimeGreen, 90);

                NodeColection.Add(Obj);

                diagram1.Items.Add(Obj);
            }

            //Arranging their position
            for (int I = 0; I < NodeColection.Count; I++)
            {
                // Places the I-th object at x = 44*I+10, y = 10, as a 24x24 box, which leaves a
                // 20-unit gap. For example, I=0 gives x 10 and I=1 gives x 54.
                NodeColection[I].Bounds = new RectangleF(44 * I + 10, 10, 24, 24);
            }

            #endregion
        }
        #endregion

        #region " MainForm Events "

        /// <summary>
        /// Handles a new node by shape id. An object joins the row, and a message is coloured red
        /// and snapped to a lifeline.
        /// </summary>
        private void diagram1_NodeCreated(object sender, NodeEventArgs e)
        {
            ShapeNode Obj = e.Node as ShapeNode;

            Obj.HandlesStyle = HandlesStyle.Round;

            if (Obj.Shape.Id == "SequenceObject")
            {
                Obj.AllowOutgoingLinks = false;

                Obj.AllowIncomingLinks = false;

                Obj.EnabledHandles = AdjustmentHandles.None;

                Obj.Brush = new MindFusion.Drawing.LinearGradientBrush(Color.White, Color.LimeGreen, 90);

                NodeColection.Add(Obj);
            }

            // Re-lays the whole row on every creation, so a dropped object goes to the next free
            // slot whatever its drop point.
            for (int I = 0; I < NodeColection.Count; I++)
            {
                NodeColection[I].Bounds = new RectangleF(44 * I + 10, 10, 24, 24);
            }

            if (Obj.Shape.Id == "SequenceMessage")
            {
                Obj.Brush = new MindFusion.Drawing.LinearGradientBrush(Color.White, Color.Red, 90);

                TextColection.Add(Obj);

                // Snaps the message to the first object in list order whose X window (X-20, X+30)
                // contains the message's X. Windows can overlap: objects at 10 and 54 both accept
                // x 36, and the one at 10 wins. A message outside every window keeps its bounds
                // and default handles.
                for (int I = 0; I < NodeColection.Count; I++)
                {
                    if (Obj.Bounds.X > NodeColection[I].Bounds.X - 20)
                        if (Obj.Bounds.X < NodeColection[I].Bounds.X + 30)
                        {
                            Obj.EnabledHandles = AdjustmentHandles.ResizeTopCenter |
                                AdjustmentHandles.ResizeBottomCenter | AdjustmentHandles.Move;

                            // The message can only slide up and down along its lifeline, and can
                            // be stretched only from the top or bottom.
                            Obj.Constraints.MoveDirection = DirectionConstraint.Vertical;

                            // A box 12 wide at X+6 is centred on the object's centre. For an
                            // object at 54, width 24: 60..72, centre 66. The node's Y is kept.
                            Obj.Bounds = new RectangleF(NodeColection[I].Bounds.X + 6, e.Node.Bounds.Y, 12, 24);

                            break;
                        }

                }
            }
            // Closes any in-place edit still open and starts one on the new node, so its text can
            // be typed at once.
            diagramView1.EndEdit(true);
            diagramView1.BeginEdit(Obj);
            // Lifelines are painted in the background rather than as items, so a repaint is needed
            // for them to follow the new layout.
            diagram1.Invalidate();
            diagramView1.Invalidate();
        }


        private void diagram1_DrawBackground(object sender, DiagramEventArgs e)
        {
            System.Drawing.Pen Line;

            foreach (DiagramNode Node in NodeColection)
            {
                Line = new System.Drawing.Pen(Color.Black);

                Line.DashStyle = System.Drawing.Drawing2D.DashStyle.Dash;

                Line.Width = 0.5f;

                e.Graphics.DrawLine(Line, Node.Bounds.X + Node.Bounds.Width / 2, Node.Bounds.Y + Node.Bounds.Height, Node.Bounds.X + Node.Bounds.Width / 2, 2100);

                Line.Dispose();
            }
        }

        /// <summary>
        /// The node is removed from both lists, since it may be in either. The remaining objects
        /// keep their places until the next NodeCreated re-lays the row.
        /// </summary>
        private void diagram1_NodeDeleted(object sender, NodeEventArgs e)
        {
            NodeColection.Remove(e.Node);

            TextColection.Remove(e.Node);
        }

        private void diagram1_LinkCreated(object sender, LinkEventArgs e)
        {
            // Every link is rearranged, not only the new one.
            ArrangeLinks();
        }

        /// <summary>
        /// When the two boxes' vertical ranges overlap, the link is a straight horizontal line at
        /// the middle of the overlap. Otherwise it is routed as a cascade between side midpoints.
        /// OverlapTop holds the larger top and OverlapBottom the smaller bottom. For example, 40-64 against
        /// 50-80 gives 50, 64 and Half=57.
        /// </summary>
        private void ArrangeLinks()
        {
            float OverlapBottom;

            float OverlapTop;

            float Half;

            foreach (DiagramLink link in diagram1.Links)
            {

                // When the origin lies left of the destination, the link runs from the origin's
                // right edge to the destination's left edge. Equal X falls to the mirrored branch
                // below.
                if (link.Origin.Bounds.X < link.Destination.Bounds.X)
                {
                    if (link.Origin.Bounds.Y > link.Destination.Bounds.Y)
                    {
                        OverlapTop = link.Origin.Bounds.Y;
                    }
                    else
                        OverlapTop = link.Destination.Bounds.Y;
                    if (link.Origin.Bounds.Y + link.Origin.Bounds.Height < link.Destination.Bounds.Y + link.Destination.Bounds.Height)
                    {
                        OverlapBottom = link.Origin.Bounds.Y + link.Origin.Bounds.Height;
                    }
                    else
                        OverlapBottom = link.Destination.Bounds.Y + link.Destination.Bounds.Height;

                    // Touching ranges count as overlap. Origin 10-34 against destination 34-58
                    // gives top 34, bottom 34, and a straight line at y 34.
                    if (OverlapBottom >= OverlapTop)
                    {
                        // One segment with auto-routing off gives exactly two control points,
                        // which the next lines set by hand.
                        link.SegmentCount = 1;

                        link.AutoRoute = false;

                        link.Style = LinkStyle.Polyline;

                        Half = OverlapTop + (OverlapBottom - OverlapTop) / 2;

                        link.ControlPoints[0] = new PointF(link.Origin.Bounds.X + link.Origin.Bounds.Width, Half);

                        link.ControlPoints[1] = new PointF(link.Destination.Bounds.X, Half);

                    }
                    else
                    {
                        // With no vertical overlap, the link is cascaded from the side midpoints.
                        // The routing orientations belong to the whole diagram and are set again
                        // before each Route call.
                        link.Style = LinkStyle.Cascading;

                        link.ControlPoints[0] = new PointF(link.Origin.Bounds.X + link.Origin.Bounds.Width, link.Origin.Bounds.Y + link.Origin.Bounds.Height / 2);

                        // The end point is written at the last index, because a cascading link can
                        // hold more than two points.
                        link.ControlPoints[link.ControlPoints.Count - 1] = new PointF(link.Destination.Bounds.X, link.Destination.Bounds.Y + link.Destination.Bounds.Height / 2);

                        diagram1.RoutingOptions.StartOrientation = MindFusion.Diagramming.Orientation.Horizontal;

                        diagram1.RoutingOptions.EndOrientation = MindFusion.Diagramming.Orientation.Horizontal;

                        link.Route();
                    }
                }
                else
                {
                    // The mirror case: the link leaves the origin's left edge and enters the
                    // destination's right edge.
                    if (link.Origin.Bounds.Y > link.Destination.Bounds.Y)
                    {
                        OverlapTop = link.Origin.Bounds.Y;
                    }
                    else
                        OverlapTop = link.Destination.Bounds.Y;
                    if (link.Origin.Bounds.Y + link.Origin.Bounds.Height < link.Destination.Bounds.Y + link.Destination.Bounds.Height)
                    {
                        OverlapBottom = link.Origin.Bounds.Y + link.Origin.Bounds.Height;
                    }
                    else
                        OverlapBottom = link.Destination.Bounds.Y + link.Destination.Bounds.Height;

                    if (OverlapBottom >= OverlapTop)
                    {
                        link.SegmentCount = 1;

                        link.AutoRoute = false;

                        link.Style = LinkStyle.Polyline;

                        Half = OverlapTop + (OverlapBottom - OverlapTop) / 2;

                        link.ControlPoints[0] = new PointF(link.Origin.Bounds.X, Half);

                        link.ControlPoints[1] = new PointF(link.Destination.Bounds.X + link.Destination.Bounds.Width, Half);
                    }
                    else
                    {
                        link.Style = LinkStyle.Cascading;

                        link.ControlPoints[0] = new PointF(link.Origin.Bounds.X, link.Origin.Bounds.Y + link.Origin.Bounds.Height / 2);

                        link.ControlPoints[link.ControlPoints.Count - 1] = new PointF(link.Destination.Bounds.X + link.Destination.Bounds.Width, link.Destination.Bounds.Y + link.Destination.Bounds.Height / 2);

                        diagram1.RoutingOptions.StartOrientation = MindFusion.Diagramming.Orientation.Horizontal;

                        diagram1.RoutingOptions.EndOrientation = MindFusion.Diagramming.Orientation.Horizontal;

                        link.Route();
                    }
                }
                // Applies the control points set above to the link's geometry.
                link.UpdateFromPoints();
            }
        }

        /// <summary>
        /// A moved or resized node changes the overlap of its links, so every link is arranged
        /// again.
        /// </summary>
        private void diagram1_NodeModified(object sender, NodeEventArgs e)
        {
            ArrangeLinks();

            ArrangeLinks();

        }

        #endregion


    }
}
