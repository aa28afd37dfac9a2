/*
 * Builds the main window of a diagramming demo and holds helpers used by its samples. The
 * constructor fills a tree of sample steps, each tagged with a Step value. It selects the first
 * flowchart entry, calls ChangeStep, and prepares shared drawing resources: a radial shadow
 * bitmap, translucent and gray copies of a background image, and pens. LoadXML and DrawXMLNode
 * turn an XML document into an indented box tree, sharing the yIndent and maxXIndent fields across
 * recursion. VisitSuccessors and VisitPredecessors mark reachable nodes after CheckAndClear resets
 * all pens. SerializeTag/DeserializeTag store item tags as "type;value" text, and
 * SaveImage/LoadImage store images in a flag-and-length binary form.
 */
namespace FCDemoNET 
{
	using System;
	using System.Drawing;
	using System.Drawing.Drawing2D;
	using System.Collections;
	using System.Windows.Forms;
	using System.Xml;
	using System.Xml.Serialization;
	using System.CodeDom.Compiler;
	using System.IO;

	using MindFusion.Diagramming;
	using MindFusion.Diagramming.WinForms;
	using MindFusion.Common;

	public partial class MainForm : System.Windows.Forms.Form
	{
		Random _random = new Random();
		Timer _vesselsTimer = new Timer();
		ProgressForm _progress = new ProgressForm();
		bool _shadowEffects = true;
		bool _embossEffects = true;
		bool _changingStep = false;
		bool _initialized = false;
		string _appPath;
		RectangleF _rcA4;
		OverviewForm _overview;
		SortedList _sampleCodeAssemblies;
		SortedList hostRefMap;
		DiagramLinkCollection _tracePath;
		int _tracePathStep;
		int _animSteps;
		/// <summary>
		/// Next free vertical position for DrawXMLNode; it grows by 8 for each box drawn and is
		/// reset to 5 only by LoadXML.
		/// </summary>
		int yIndent;
		/// <summary>
		/// Largest horizontal indent reached while drawing XML; LoadXML resets it to 5 for each
		/// top-level node.
		/// </summary>
		int maxXIndent;
		Bitmap _shadow;
		Bitmap _tImage;
		Bitmap _sImage;
		Pen _pen;
		Pen _shadowPen;
		Image _controlContents;

		public MainForm()
		{
			InitializeComponent();
			
			_tab.Buttons.Add(new TabButton("Diagram", 0));
			_tab.Buttons.Add(new TabButton("Source Code", 1));

			// Captures the diagram's bounds as they are right after InitializeComponent, before
			// any sample changes them.
			_rcA4 = _diagram.Bounds;

			_appPath = Application.ExecutablePath;
			_appPath = System.IO.Path.GetDirectoryName(_appPath);
			// The trailing separator lets file names be appended directly, as with
			// ControlContents.wmf below.
			_appPath += System.IO.Path.DirectorySeparatorChar;

			_tracePath = null;

			_sampleCodeAssemblies = new SortedList();

			_diagram.EffectsProvider = new EffectsProvider();
			_diagramView.SmoothingMode = SmoothingMode.AntiAlias;
			_diagramView.TextRenderingHint = System.Drawing.Text.TextRenderingHint.ClearTypeGridFit;
			
			_propertyGrid.SelectedObject = _diagram;
			_propertyGrid.ToolbarVisible = false;

			_propertyGridView.SelectedObject = _diagramView;

			TreeNode node = null;
			// Remembers the first flowchart sample so it can be selected once the whole tree is
			// built.
			TreeNode firstNode = null;

			node = new TreeNode("Flowchart diagrams", 1, 1);
			// The Tag holds the Step value that identifies which sample a tree node stands for.
			node.Tag = Step.Flowcharts;
			_stepsList.Nodes.Add(node);

			{
				TreeNode child = new TreeNode("Flowchart", 2, 2);
				child.Tag = Step.FlowchartsFlowchart;
				firstNode = child;
				node.Nodes.Add(child);

				child = new TreeNode("Lane diagram", 2, 2);
				child.Tag = Step.FlowchartsLane;
				node.Nodes.Add(child);

				child = new TreeNode("Dialogue chart", 2, 2);
				child.Tag = Step.FlowchartsDialogue;
				node.Nodes.Add(child);

				child = new TreeNode("Hierarchy chart", 2, 2);
				child.Tag = Step.FlowchartsHierarchy;
				node.Nodes.Add(child);

				child = new TreeNode("Chemistry synthesis tree", 2, 2);
				child.Tag = Step.FlowchartsChemistry;
				node.Nodes.Add(child);

				child = new TreeNode("Classification chart", 2, 2);
				child.Tag = Step.FlowchartsClassification;
				node.Nodes.Add(child);

				child = new TreeNode("Genealogy tree", 2, 2);
				child.Tag = Step.FlowchartsGenealogy;
				node.Nodes.Add(child);
			}

			node = new TreeNode("Tables and containers", 1, 1);
			node.Tag = Step.Tables;
			_stepsList.Nodes.Add(node);			
			
			{
				TreeNode child = new TreeNode("ERM diagram", 2, 2);
				child.Tag = Step.TablesErm;
				node.Nodes.Add(child);

				child = new TreeNode("Class-hierarchy diagram", 2, 2);
				child.Tag = Step.TablesClass;
				node.Nodes.Add(child);

				child = new TreeNode("Database relationship diagram", 2, 2);
				child.Tag = Step.TablesDatabase;
				node.Nodes.Add(child);
				
				child = new TreeNode("Containers", 2, 2);
				child.Tag = Step.TablesContainers;
				node.Nodes.Add(child);

				child = new TreeNode("Spanning Cells", 2, 2);
				child.Tag = Step.TablesSpanning;
				node.Nodes.Add(child);

				child = new TreeNode("Patient diagram", 2, 2);
				child.Tag = Step.TablesPatient;
				node.Nodes.Add(child);
			}

			node = new TreeNode("Control hosting", 1, 1);
			node.Tag = Step.ControlHosting;
			_stepsList.Nodes.Add(node);	
			
			{
				TreeNode child = new TreeNode("Form designer", 2, 2);
				child.Tag = Step.ControlHostingFormDesigner;
				node.Nodes.Add(child);

				child = new TreeNode("Photo album", 2, 2);
				child.Tag = Step.ControlHostingPhotoAlbum;
				node.Nodes.Add(child);

				child = new TreeNode("Control diagram", 2, 2);
				child.Tag = Step.ControlHostingControlDiagram;
				node.Nodes.Add(child);
			}

			node = new TreeNode("Links", 1, 1);
			node.Tag = Step.Links;
			_stepsList.Nodes.Add(node);	
			
			{
				TreeNode child = new TreeNode("Heads", 2, 2);
				child.Tag = Step.LinksHeads;
				node.Nodes.Add(child);
				
				child = new TreeNode("Routing", 2, 2);
				child.Tag = Step.LinksRouting;
				node.Nodes.Add(child);

                child = new TreeNode("Text orientation", 2, 2);
                child.Tag = Step.LinksTextOrientation;
                node.Nodes.Add(child);

                child = new TreeNode("Form preservation", 2, 2);
                child.Tag = Step.LinksRetainForm;
                node.Nodes.Add(child);

                child = new TreeNode("Custom-drawn links", 2, 2);
                child.Tag = Step.LinksCustomDraw;
                node.Nodes.Add(child);
			}

			node = new TreeNode("Automatic layouts", 1, 1);
			node.Tag = Step.Layouts;
			_stepsList.Nodes.Add(node);

			{
				TreeNode child = new TreeNode("Tree layout", 2, 2);
				child.Tag = Step.LayoutsTree;
				node.Nodes.Add(child);

				child = new TreeNode("Binary Tree layout", 2, 2);
				child.Tag = Step.LayoutsBinaryTree;
				node.Nodes.Add(child);

				child = new TreeNode("Big Radial layout", 2, 2);
				child.Tag = Step.LayoutsBigRadial;
				node.Nodes.Add(child);

				child = new TreeNode("Spring layout", 3, 3);
				child.Tag = Step.LayoutsSpring;
				node.Nodes.Add(child);

				child = new TreeNode("Layered layout", 3, 3);
				child.Tag = Step.LayoutsLayered;
				node.Nodes.Add(child);

				child = new TreeNode("Grid layout", 3, 3);
				child.Tag = Step.LayoutsGrid;
				node.Nodes.Add(child);

				child = new TreeNode("Clustered layout", 3, 3);
				child.Tag = Step.LayoutsClustered;
				node.Nodes.Add(child);

                child = new TreeNode("Annealing layout", 3, 3);
                child.Tag = Step.LayoutsAnnealing;
                node.Nodes.Add(child);

				child = new TreeNode("Orthogonal layout", 3, 3);
				child.Tag = Step.LayoutsOrthogonal;
				node.Nodes.Add(child);
			}

			node = new TreeNode("Graph management", 1, 1);
			node.Tag = Step.Graphs;
			_stepsList.Nodes.Add(node);	
			
			{
				TreeNode child = new TreeNode("Basic operations", 2, 2);
				child.Tag = Step.GraphsBasic;
				node.Nodes.Add(child);
				
				child = new TreeNode("Pathfinding", 3, 3);
				child.Tag = Step.GraphsPathfinding;
				node.Nodes.Add(child);
			}

			node = new TreeNode("Miscellaneous features", 1, 1);
			node.Tag = Step.Misc;
			_stepsList.Nodes.Add(node);

			{
				TreeNode child = new TreeNode("Rotation", 2, 2);
				child.Tag = Step.MiscRotation;
				node.Nodes.Add(child);

				child = new TreeNode("Grouping", 2, 2);
				child.Tag = Step.MiscGrouping;
				node.Nodes.Add(child);
				
				child = new TreeNode("Drag and drop", 2, 2);
				child.Tag = Step.MiscDragDrop;
				node.Nodes.Add(child);

				child = new TreeNode("Complex box shapes", 2, 2);
				child.Tag = Step.MiscComplexShapes;
				node.Nodes.Add(child);

				child = new TreeNode("Owner-drawn objects", 2, 2);
				child.Tag = Step.MiscOwnerDraw;
				node.Nodes.Add(child);
			}

			node = new TreeNode("Network sample", 1, 1);
			node.Tag = Step.Networking;
			_stepsList.Nodes.Add(node);	
			
			{
				TreeNode child = new TreeNode("Ready diagram", 2, 2);
				child.Tag = Step.NetworkingReadyDiagram;
				node.Nodes.Add(child);

				child = new TreeNode("NetSample", 2, 2);
				child.Tag = Step.NetworkingNetSample;
				node.Nodes.Add(child);

			}

			node = new TreeNode("Visual XML sample", 2, 2);
			node.Tag = Step.Xml;
			_stepsList.Nodes.Add(node);	

            node = new TreeNode("Overview", 2, 2);
            node.Tag = Step.Overview;
            _stepsList.Nodes.Add(node);

			// firstNode is set only inside the first child block; without it firstNode stays null
			// and EnsureVisible throws.
			_stepsList.SelectedNode = firstNode;
            firstNode.EnsureVisible();

			ChangeStep();
			_objectsCombo.SelectedIndex = 0;
			_controlTypeCombo.SelectedIndex = 0;
			_typeCombo.SelectedIndex = 1;
			_directionCombo.SelectedIndex = 0;
			_arrowsCombo.SelectedIndex = 3;
			_balanceCombo.SelectedIndex = 0;

			// Shadow image of 100x100 pixels and alpha channel.
			_shadow = new Bitmap(100, 100, System.Drawing.Imaging.PixelFormat.Format32bppArgb);	

			// Alpha falls off linearly with distance from the centre (50,50), with 50 pixels
			// mapped to 255. For example, the centre pixel gets alpha 255, (75,50) has d = 25
			// scaled to 127.5 and gets alpha 127, and anything 50 or more pixels away is clamped
			// and fully transparent.
			for(int x = 0; x < 100; x++)
				for(int y = 0; y < 100; y++)
				{
					double d = Math.Sqrt(Math.Pow(x-50, 2) + Math.Pow(y-50, 2));
					d = d * 255 / 50;
					if(d > 255) d = 255;
					_shadow.SetPixel(x, y, Color.FromArgb((int)(255-d), 0, 0, 0));
				}

            _pen = new Pen(new TextureBrush(_backgroundImageList3.Images[0]), 2);
            _shadowPen = new Pen(Color.Black, 2);

			// Both copies start as the same background image and are then rewritten pixel by
			// pixel, so they keep its size.
			_tImage = new Bitmap(_backgroundImageList3.Images[0]);
			_sImage = new Bitmap(_backgroundImageList3.Images[0]);
			for(int x = 0; x < _tImage.Width; x++)
				for(int y = 0; y < _tImage.Height; y++)
				{
					Color cl = _tImage.GetPixel(x, y);
					// The tinted copy keeps each colour but sets alpha to 200.
					Color clT = Color.FromArgb(200, cl.R, cl.G, cl.B);
					_tImage.SetPixel(x, y, clT);

					// The shadow copy uses the integer average of the channels. For example, (30,
					// 60, 90) becomes gray 60, drawn at alpha 100.
					int gray = (cl.R + cl.G + cl.B) / 3;
					Color sCl = Color.FromArgb(100, gray, gray, gray);
					_sImage.SetPixel(x, y, sCl);
				}
			
			// In a licensed build the purchase buttons and menu entries are hidden, and the
			// description browser fills the freed space.
			if (!_diagram.IsTrialVersion) 
			{
			    this._purchaseBtn.Visible = false;
                this._purchaseBtnBig.Visible = false;
				this._description.Dock = DockStyle.Fill;
                this._menuItemPurchase.Visible = false;
			    this._menuItemSep3.Visible = false;
			}

	
			// The description pane is an ActiveX web browser, so its completion event uses the
			// SHDocVw delegate type.
			this._description.DocumentComplete += new AxSHDocVw.DWebBrowserEvents2_DocumentCompleteEventHandler(OnDescriptionDocumentComplete);
			this._languageCombo.SelectedIndex = 0;

			// Each sample's settings panel is docked to fill its container.
			_dialoguePanel.Dock = DockStyle.Fill;
			_genealogyPanel.Dock = DockStyle.Fill;
			_ermPanel.Dock = DockStyle.Fill;
			_dbPanel.Dock = DockStyle.Fill;
			_spanTablePannel.Dock = DockStyle.Fill;
			_patientPanel.Dock = DockStyle.Fill;
			_controlHostingPanel.Dock = DockStyle.Fill;
			_photoAlbumPanel.Dock = DockStyle.Fill;
			_netSamplePanel.Dock = DockStyle.Fill;
			_graphPanel.Dock= DockStyle.Fill;
			_findPathPanel.Dock = DockStyle.Fill;
			_xmlPanel.Dock = DockStyle.Fill;
			_dragPanel.Dock = DockStyle.Fill;
            _rotationPanel.Dock = DockStyle.Fill;

            _treeLayoutPanel.Dock = DockStyle.Fill;
            _bigRadialPanel.Dock = DockStyle.Fill;
            _binaryTreePanel.Dock = DockStyle.Fill;
            _springLayoutPanel.Dock = DockStyle.Fill;
            _layeredLayoutPanel.Dock = DockStyle.Fill;
            _gridLayoutPanel.Dock = DockStyle.Fill;
            _clusteredLayoutPanel.Dock = DockStyle.Fill;
            _annealLayoutPanel.Dock = DockStyle.Fill;
		    _orthogonalLayoutPanel.Dock = DockStyle.Fill;

		    _oviewPanel.Dock = DockStyle.Fill;
            _vesselsPanel.Dock = DockStyle.Fill;

            // The overview window is owned by the main form and tracks _diagramView. Its position
            // is set later in OnLayout, once screen coordinates of the view are known.
            _overview = new OverviewForm();
            _overview.Owner = this;
            _overview.SetView(_diagramView);
            _overview.Show();

			// The metafile is read from the executable's folder, using the separator appended to
			// _appPath above.
			_controlContents = new System.Drawing.Imaging.Metafile(_appPath + @"ControlContents.wmf");

			// The timer ticks every 100 ms once started; this constructor only wires its handler
			// and does not start it.
			_vesselsTimer.Interval = 100;
			_vesselsTimer.Tick += new EventHandler(OnVesselsTimer);
		}

        protected override void OnLayout(LayoutEventArgs levent)
        {
            base.OnLayout(levent);
            // Runs only on the first layout pass, so later layouts do not move the overview window
            // back after the user drags it. The window goes 20 pixels left of the view's right
            // edge and 100 pixels below its top, in screen coordinates.
            if (!_initialized) 
            {
                _initialized = true;
                Point pt = _diagramView.PointToScreen(new Point(_diagramView.Right, _diagramView.Top));
                _overview.Location = new Point(pt.X - 20, pt.Y + 100);
            }
        }

		/// <summary>
		/// Parses the file before clearing the diagram, so a parse failure leaves the current
		/// diagram untouched. Any exception from loading or drawing ends in the same message box.
		/// </summary>
		private void LoadXML(string path)
		{
			XmlDocument doc = new XmlDocument();
			try
			{
				doc.Load(path);

				_diagram.ClearAll();
				_diagram.BackBrush = new MindFusion.Drawing.SolidBrush(Color.PaleTurquoise);
				_diagram.LinkCascadeOrientation = MindFusion.Diagramming.Orientation.Vertical;

				// Cascading links with two segments give each parent-to-child link a single bend.
				_diagram.LinkStyle = MindFusion.Diagramming.LinkStyle.Cascading;
				_diagram.LinkSegments = 2;

				// yIndent is set once, so the boxes of all top-level nodes stack below one
				// another. The assignment inside the call resets maxXIndent to 5 and also passes 5
				// as the starting indent.
				yIndent = 5;
				foreach(XmlNode n in doc.ChildNodes)
					DrawXMLNode(maxXIndent = 5, null, n);

				// Only the height is adjusted, to the last row plus a margin; the width is left as
				// it was.
				RectangleF rcDoc = _diagram.Bounds;
				rcDoc.Height = yIndent + 15;
				_diagram.Bounds = rcDoc;
			}
			catch
			{
				MessageBox.Show("Unable to load the specified XML document!");
			}
		}

        /// <summary>
        /// Draws a node, then its children depth-first, so rows follow document order. Each level
        /// is indented 25 units further, and rows are 8 units apart for boxes 5 high. For example,
        /// a root at (5,5) has its first child at (30,13) and that child's first child at (55,21).
        /// </summary>
        private void DrawXMLNode(int xIndent, ShapeNode parent, XmlNode node)
		{
			if(node == null)
				return;

			// Element nodes have a null Value and pass this check; only nodes whose value is an
			// empty string are skipped, together with their children.
			if(node.Value == "")
				return;

			if(xIndent > maxXIndent) maxXIndent = xIndent;

			ShapeNode node1 = _diagram.Factory.CreateShapeNode(xIndent, yIndent, 30, 5);
			// Text nodes show their content on a light yellow box; every other node type shows its
			// Name on a burlywood box.
			if(node.NodeType == XmlNodeType.Text)
			{
				node1.Text = node.Value.ToString();
				node1.Brush = new MindFusion.Drawing.SolidBrush(Color.LightYellow);
			}
			else
			{
				node1.Text = node.Name;
				node1.Brush = new MindFusion.Drawing.SolidBrush(Color.BurlyWood);
			}
			yIndent += 8;

			if(parent != null) 
                _diagram.Factory.CreateDiagramLink(parent, node1);

			foreach(XmlNode n in node.ChildNodes)
				DrawXMLNode(xIndent + 25, node1, n);
		}


		/// <summary>
		/// Requires at least one selected ShapeNode; otherwise it shows a message and returns false
		/// without touching the diagram. On success, every link and node is reset to a thin black
		/// pen so a new marking starts clean.
		/// </summary>
		private bool CheckAndClear()
		{
			DiagramNodeCollection col = new DiagramNodeCollection();
			foreach(DiagramNode node in _diagram.Selection.Nodes)
				if(node is ShapeNode)
					col.Add(node);

			if(col.Count == 0)
			{
				MessageBox.Show(this, "Select a box first!");
				return false;
			}

			foreach(DiagramLink link in _diagram.Links)
				link.Pen = new MindFusion.Drawing.Pen(Color.Black, 0);
			foreach(DiagramNode node in _diagram.Nodes)
				node.Pen = new MindFusion.Drawing.Pen(Color.Black, 0);

			_diagram.Invalidate();
			return true;
		}

		/// <summary>
		/// Linear search by reference; each element is cast to ShapeNode while iterating.
		/// </summary>
		private bool Contains(DiagramNodeCollection c, ShapeNode b)
		{
			foreach(ShapeNode node in c)
				if(node == b) return true;
			return false;
		}

		/// <summary>
		/// Depth-first walk over outgoing links. The visited collection stops recursion on cycles
		/// and keeps each node from being styled twice. The start node is styled only if a cycle
		/// leads back to it, unless the caller has already added it. Destinations are cast to
		/// ShapeNode, so a link to another node type throws.
		/// </summary>
		private void VisitSuccessors(ShapeNode node, DiagramNodeCollection visited)
		{
			foreach(DiagramLink lnk in node.OutgoingLinks)
			{
				ShapeNode dst = (ShapeNode)lnk.Destination;
				if(!Contains(visited, dst))
				{
					MindFusion.Drawing.Pen pen = new MindFusion.Drawing.Pen(Color.Blue, 2);
					pen.CompoundArray = new float[] { 0F, 0.2F, 0.4F, 0.6F, 0.8F, 1.0F };
					dst.Pen = pen;
					
					visited.Add(dst);
					VisitSuccessors(dst, visited);
				}
			}
			_diagram.Invalidate();
		}

		/// <summary>
		/// Mirror of VisitSuccessors over incoming links, styling each reachable origin with the
		/// same blue compound pen.
		/// </summary>
		private void VisitPredecessors(ShapeNode node, DiagramNodeCollection visited)
		{
			foreach(DiagramLink lnk in node.IncomingLinks)
			{
				ShapeNode org = (ShapeNode)lnk.Origin;
				if(!Contains(visited, org))
				{
					MindFusion.Drawing.Pen pen = new MindFusion.Drawing.Pen(Color.Blue, 2);
					pen.CompoundArray = new float[] { 0F, 0.2F, 0.4F, 0.6F, 0.8F, 1.0F };
					org.Pen = pen;
					
					visited.Add(org);
					VisitPredecessors(org, visited);
				}
			}
			_diagram.Invalidate();
		}

		/// <summary>
		/// Builds one box per directory, down to level directories deep. With level 1 only the
		/// given directory is drawn, and its children return at once. The root box is green and
		/// descendants are salmon. All boxes are created at the origin with size 2, and the tooltip
		/// carries the folder name.
		/// </summary>
		private void EnumDirectoryInfo(DirectoryInfo info, ShapeNode parent, int level)
		{
			if(level <= 0) return;

			ShapeNode box = _diagram.Factory.CreateShapeNode(0, 0, 2, 2);
			box.ToolTip = info.Name;
			if(parent == null)
			{
				box.Brush = new MindFusion.Drawing.SolidBrush(Color.Green);
			}
			else
			{
				box.Brush = new MindFusion.Drawing.SolidBrush(Color.DarkSalmon);
			}

			if(parent != null) _diagram.Factory.CreateDiagramLink(parent, box);

			const int maxNodesPerLevel = 100;
			int maxNodes = maxNodesPerLevel;
			// Subdirectories are skipped only when Attributes equals exactly
			// FileAttributes.System. At most 100 children per directory are visited: the 101st
			// drives maxNodes to -1 and ends the loop.
			if(info.Attributes != FileAttributes.System) foreach(DirectoryInfo child in info.GetDirectories())
			{
				maxNodes -= 1;
				if(maxNodes < 0) return;
				EnumDirectoryInfo(child, box, level - 1);
			}
		}

		private void SerializeTag(object sender, SerializeTagEventArgs e)
		{
			object tag = null;
			// Anchor points take no tag here and serialize as an empty string; any other object is
			// treated as a DiagramItem.
			if(e.Object is Group) tag = ((Group)e.Object).Tag;
			else if (!(e.Object is AnchorPoint)) tag = ((DiagramItem)e.Object).Tag;

			// The format is "type name;value" with the value in the invariant culture, for example
			// "System.Int32;42" or "System.Single;1.5". A null tag produces an empty string.
			string s = "";
			if(tag != null)
			{
				s = tag.GetType().ToString();
				s += ";";
				s += String.Format(System.Globalization.CultureInfo.InvariantCulture, "{0}", tag);
			}

			XmlNode t = e.Context.XmlDocument.CreateTextNode(s);
			e.Representation.AppendChild(t);
		}

		private void DeserializeTag(object sender, SerializeTagEventArgs e)
		{
			string type, value;
			// Reads the text node that SerializeTag appended. Input without ';', such as the empty
			// string written for a null tag, leaves the tag unchanged.
			XmlText text = e.Representation.LastChild as XmlText;
			if(text != null)
			{
				string serialized = text.Value;
				// Splits at the first ';', so the value part may itself contain semicolons.
				int split = serialized.IndexOf(";");
				if(split == -1) return;

				type = serialized.Substring(0, split);
				value = serialized.Substring(split + 1);

				// Only string, int and float are restored, parsed with XmlConvert to match the
				// invariant-culture output. Any other type, or a name Type.GetType cannot resolve,
				// sets the tag to null.
				Type t = Type.GetType(type);
				object val = null;
				if(t == typeof(string)) val = value;
				else if (t == typeof(int)) val = XmlConvert.ToInt32(value);
				else if (t == typeof(float)) val = XmlConvert.ToSingle(value);

				if(e.Object is Group) ((Group)e.Object).Tag = val;
				else ((DiagramItem)e.Object).Tag = val;
			}
		}

		/// <summary>
		/// Writes an int flag, 1 when an image follows and 0 when it is null. Then come an int byte
		/// count and the encoded bytes. The image is saved to a temporary file to obtain its
		/// encoded bytes, and the file is deleted afterwards.
		/// </summary>
		private void SaveImage(Stream stream, Image image)
		{
			BinaryWriter w = new BinaryWriter(stream);
			int hasImage = 1, noImage = 0;

			if(image == null)
			{
				w.Write(noImage);
				return;
			}

			w.Write(hasImage);

			string temp = System.IO.Path.GetTempFileName();
			image.Save(temp);

			FileStream fs = File.OpenRead(temp);
			BinaryReader r = new BinaryReader(fs);
			byte[] data = r.ReadBytes((int)fs.Length);

			w.Write((int)fs.Length);
			w.Write(data);

			r.Close();
			fs.Close();
			File.Delete(temp);
		}

		/// <summary>
		/// Reads the format written by SaveImage; any flag other than 1 yields null. The
		/// MemoryStream is not disposed because an Image created by FromStream keeps reading from
		/// its stream.
		/// </summary>
		private Image LoadImage(Stream stream)
		{
			BinaryReader r = new BinaryReader(stream);
			int hasImage = r.ReadInt32();

			if(hasImage == 1)
			{
				int length = r.ReadInt32();
				byte[] data = r.ReadBytes(length);

				MemoryStream ims = new MemoryStream(data);
				Image img = Image.FromStream(ims);
				return img;
			}

			return null;
		}

		private void UpdateSelectedObject()
		{
			if(_diagram.ActiveItem != null)
			{
				// With an active item but an empty selection, the grid shows the active item.
				// Otherwise all selected items are shown together for shared editing. With no
				// active item, the grid shows the diagram itself.
				if(_diagram.Selection.Items.Count == 0) 
				{
					_propertyGrid.SelectedObject = _diagram.ActiveItem;
				}
				else
				{
					object[] objs = new object[_diagram.Selection.Items.Count];
					for(int i = 0; i < objs.Length; i++) objs[i] = _diagram.Selection.Items[i];
					_propertyGrid.SelectedObjects = objs;
				}
			}
			else
			{
				_propertyGrid.SelectedObject = _diagram;
			}
		}

		/// <summary>
		/// Clean up any resources being used.
		/// </summary>
		protected override void Dispose( bool disposing )
		{
			if( disposing )
			{
				if (components != null) 
				{
					components.Dispose();
				}
			}
			base.Dispose( disposing );
		}
	}
}
