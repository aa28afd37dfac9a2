/*
 * Switches the demo form between its sample steps and handles the buttons on several step panels.
 * ChangeStep is the hub: it resets the view and a few diagram settings, then loads a numbered
 * diagram file or builds a diagram in code for the current Step. It points the description and
 * source-code browser panes at local HTML pages, with a query string naming the step, and shows
 * only that step's option panel. LoadDiagram(int) uses one number for both the diagram file and
 * the description page. The other handlers build tables, load XML and find paths on whatever
 * diagram the current step left in _diagram.
 */
using System;
using System.Drawing;
using System.Collections;
using System.ComponentModel;
using System.Windows.Forms;
using System.Xml;
using System.IO;
using MindFusion.Diagramming;
using MindFusion.Diagramming.WinForms;
using MindFusion.Drawing;
using MindFusion.Common;
using mshtml;

using SolidBrush = MindFusion.Drawing.SolidBrush;
using Path = MindFusion.Diagramming.Path;

namespace FCDemoNET
{
public partial class MainForm : System.Windows.Forms.Form
{
    /// <summary>
    /// Windows Forms needs a single-threaded apartment on the UI thread, and the hosted web browser
    /// controls are COM objects that rely on it too.
    /// </summary>
    [STAThread]
    static void Main()
    {
        // Visual styles must be enabled before the first control is created, so this call comes
        // before the form is constructed.
        Application.EnableVisualStyles();

        Application.DoEvents();
        Application.Run(new MainForm());
    }

    /// <summary>
    /// Click handler for the description page. It returns false only for links whose href starts
    /// with "help:", which cancels the browser's own navigation and opens the help file instead;
    /// any other click returns true and proceeds normally.
    /// </summary>
    bool OnDescriptionClick(mshtml.IHTMLEventObj e)
    {
        if (e.srcElement.tagName.ToLower() == "a")
        {
            HTMLAnchorElement oLink= e.srcElement as HTMLAnchorElement; 
            if (oLink.href.StartsWith("help:"))
            {
                // The help file is looked for in the parent folder of the application folder.
                string fileName = System.IO.Path.Combine(_appPath, @"..\FlowChart.NET.chm");
                // The topic is everything after the five-character "help:" prefix, so
                // "help:Intro.htm" opens topic "Intro.htm".
                string topic = oLink.href.Substring(5);

                Help.ShowHelp(this, fileName, HelpNavigator.Topic, topic);                
                return false;
            }
            return true;
        }
        return true;
    }

    /// <summary>
    /// Hands clicks in each newly loaded description page to OnDescriptionClick.
    /// </summary>
    void OnDescriptionDocumentComplete(object sender, AxSHDocVw.DWebBrowserEvents2_DocumentCompleteEvent e)
    {
        HTMLDocumentEvents2_Event events = _description.Document as HTMLDocumentEvents2_Event;
        if (events != null)
            events.onclick += new HTMLDocumentEvents2_onclickEventHandler(OnDescriptionClick);
    }

    /// <summary>
    /// Keeps the second vertical splitter at 87 or less; any larger position the user drags to is
    /// pulled back to 87.
    /// </summary>
    private void OnSplitterMoved(object sender, SplitterEventArgs e)
    {
        if (_vSplitter2.SplitPosition > 87)
            _vSplitter2.SplitPosition = 87;
    }

    /// <summary>
    /// Refreshes the selected-object display whenever the active node changes.
    /// </summary>
    private void OnActiveChanged(object sender, MindFusion.Diagramming.NodeEventArgs e)
    {
        UpdateSelectedObject();
    }

    /// <summary>
    /// Loads a diagram file into the view. Then it refreshes the overview, if there is one, so it
    /// shows the new document, and updates the toolbar to match it.
    /// </summary>
    void LoadDiagram(string file)
    {
        _diagramView.LoadFromFile(file);
        if (_overview != null)
            _overview.UpdateDocument();

        UpdateToolbar();
    }

    /// <summary>
    /// Maps a step number to its diagram file in the application folder, for example 8 to "8.fns".
    /// The same number picks the description page, so file and text stay paired.
    /// </summary>
    private void LoadDiagram(int index)
    {
        string file = System.IO.Path.Combine(_appPath, String.Format("{0}.fns", index));

        // A missing file only shows a warning and returns, leaving the previous diagram and
        // description in place.
        if (!File.Exists(file))
        {
            MessageBox.Show(this, 
                String.Format("The diagram file '{0}' could not be found.", file), 
                "FlowChart.NET Demo", 
                MessageBoxButtons.OK, 
                MessageBoxIcon.Warning);
            return;
        }

        LoadDiagram(file);
        LoadDescription(index);

        // These view settings are applied after loading, so every diagram loaded by number ends up
        // growing right and down, unrestricted, with scrolling on.
        _diagram.AutoResize = MindFusion.Diagramming.AutoResize.RightAndDown;
        _diagram.RestrictItemsToBounds = RestrictToBounds.None;
        _diagramView.AutoScroll = true;
    }

    /// <summary>
    /// Shows the shared description page with the index as its query string, for example
    /// "...\Description.htm?8". Steps that build their diagram in code call this directly with
    /// numbers that have no diagram file.
    /// </summary>
    void LoadDescription(int index)
    {
        string file = System.IO.Path.Combine(_appPath, "Description.htm");
        if (!File.Exists(file))
        {
            MessageBox.Show(this, 
                String.Format("The description file '{0}' could not be found.", file), 
                "FlowChart.NET Demo", 
                MessageBoxButtons.OK, 
                MessageBoxIcon.Warning);
            return;
        }

        file = file + '?' + index;
        _description.Navigate(file);
    }

    /// <summary>
    /// Builds the query used by UpdateSourceCode from the current step and language. An enum
    /// formats as its name, so Step.Xml in Visual Basic gives "Xml.vb". Any language other than the
    /// two listed keeps the "cs" default.
    /// </summary>
    string GetSourceCodeId()
    {
        string extension = "cs";

        switch (CurrentLanguage)
        {
            case CodeLanguage.CSharp:
                extension = "cs";
                break;
            case CodeLanguage.VisualBasic:
                extension = "vb";
                break;
        }

        return String.Format("{0}.{1}", CurrentStep, extension);
    }

    /// <summary>
    /// Navigates the source pane to the shared sources page, with a query naming the step and
    /// language, for example "...\Sources.htm?Xml.cs". A missing page only shows a warning.
    /// </summary>
    void UpdateSourceCode()
    {
        string file = System.IO.Path.Combine(_appPath, "Sources.htm");
        if (!File.Exists(file))
        {
            MessageBox.Show(this, 
                String.Format("The source code file '{0}' could not be found.", file), 
                "FlowChart.NET Demo", 
                MessageBoxButtons.OK, 
                MessageBoxIcon.Warning);
            return;
        }

        file = file + '?' + GetSourceCodeId();                    
        _sourceCode.Navigate(file);
    }

    /// <summary>
    /// Switches the form to the step selected in the steps tree. It resets state, sets up the
    /// diagram for the step, updates the source pane, reapplies the form-wide settings and finally
    /// shows only the matching option panel.
    /// </summary>
    void ChangeStep()
    {
        if (_stepsList.SelectedNode == null)
            return;

        // Guards against nested calls: if changing the tree selection below re-enters this method,
        // the inner call returns at once and only the outer call does the work.
        if (_changingStep)
            return;

        _changingStep = true;
        // A top-level group node that has children is replaced by its first child, so picking a
        // group runs its first step.
        if (_stepsList.SelectedNode.Parent == null && _stepsList.SelectedNode.Nodes.Count > 0)
            _stepsList.SelectedNode = _stepsList.SelectedNode.FirstNode;

        // The vessels animation belongs only to the link custom-draw step, so it is stopped before
        // any other diagram is loaded.
        _vesselsTimer.Stop();

        // Custom drawing is reset here. Only the genealogy and owner-draw steps turn it back on.
        _diagram.ShapeCustomDraw = CustomDraw.None;

        // Ends any in-place edit, then scrolls to the diagram's top-left and resets the zoom, so
        // each step starts from the same view.
        _diagramView.EndEdit(false);
        _diagramView.ScrollTo(_diagram.Bounds.Left, _diagram.Bounds.Top);
        _diagramView.ZoomFactor = 100;
        
        switch (CurrentStep)
        {
            case Step.FlowchartsFlowchart:
                LoadDiagram(1);
                break;
            case Step.FlowchartsLane:
                LoadDiagram(30);
                break;
            // In the dialogue and chemistry diagrams, styled text is turned on for every shape
            // node after loading, so their markup-formatted text renders.
            case Step.FlowchartsDialogue:
                LoadDiagram(8);
                foreach (DiagramNode node in _diagram.Nodes)
                {
                    ShapeNode shape = node as ShapeNode;
                    if (shape != null)
                        shape.EnableStyledText = true;
                }
                break;
            case Step.FlowchartsHierarchy:
                LoadDiagram(2);
                break;
            case Step.FlowchartsChemistry:
                LoadDiagram(26);
                foreach (DiagramNode node in _diagram.Nodes)
                {
                    ShapeNode shape = node as ShapeNode;
                    if (shape != null)
                        shape.EnableStyledText = true;
                }
                break;
            case Step.FlowchartsClassification:
                LoadDiagram(3);
                break;
            case Step.FlowchartsGenealogy:
                LoadDiagram(9);
                // Genealogy turns on additional custom drawing both as the diagram default and on
                // every loaded shape node, and resets the gender combo to its first entry.
                _diagram.ShapeCustomDraw = CustomDraw.Additional;
                foreach (DiagramNode node in _diagram.Nodes)
                {
                    ShapeNode shape = node as ShapeNode;
                    if (shape != null)
                        shape.CustomDraw = CustomDraw.Additional;
                }
                _genderCombo.SelectedIndex = 0;                
                break;
            case Step.TablesErm:
                LoadDiagram(17);
                _diagram.ShowDisabledHandles = false;
                break;
            case Step.TablesClass:
                LoadDiagram(6);
                break;
            case Step.TablesDatabase:
                LoadDiagram(7);
                break;
            case Step.TablesContainers:
                LoadDiagram(40);
                _diagram.HitTestPriority = HitTestPriority.NodesBeforeLinks;
                break;
            case Step.TablesSpanning:
                LoadDiagram(31);
                _diagramView.AllowInplaceEdit = true;
                break;
            case Step.TablesPatient:
                LoadDiagram(12);
                break;
            case Step.ControlHostingFormDesigner:
                LoadDiagram(22);
                this._diagramView.ForeColor = Color.Black;
                this._diagramView.ControlMouseAction = ControlMouseAction.SelectNode;
                _diagram.ShowDisabledHandles = false;
                this._diagramView.Font = new Font("Microsoft Sans Serif", 8, FontStyle.Regular, GraphicsUnit.Point);
                break;
            case Step.ControlHostingPhotoAlbum:
                // The record map starts empty before this diagram loads. After the load, each
                // record is paired by its key with the ControlNode of the same key and given that
                // node's control. A record whose key matches no ControlNode is left unchanged.
                hostRefMap = new SortedList();
                LoadDiagram(24);
                foreach (PhotoAlbumRecord rec in hostRefMap.Values)
                {
                    string key = (string)hostRefMap.GetKey(hostRefMap.IndexOfValue(rec));
                    ControlNode node = _diagram.FindNode(key) as ControlNode;
                    if (node != null)
                    {
                        rec.Host = node;
                        rec.PhotoAlbum = (MindFusion.Controls.PhotoAlbum)node.Control;
                    }
                }
                break;
            case Step.ControlHostingControlDiagram:
                LoadDiagram(23);
                // New hosted controls in this step default to RichEdit. The node named "Browser"
                // navigates only when the first tab is selected, and any exception from that
                // navigation is ignored so the step still loads.
                this._diagramView.DefaultControlType = typeof(RichEdit);
                ControlNode cn = _diagram.FindNode("Browser") as ControlNode;
                if (cn != null)
                {
                    try
                    {
                        if (_tab.SelectedIndex == 0)
                            (cn.Control as AxSHDocVw.AxWebBrowser).Navigate("http://vendor.example/features-net.html");
                    }
                    catch (Exception)
                    { 
                    }
                }
                break;
            case Step.NetworkingReadyDiagram:
                LoadDiagram(11);
                break;
            // Steps that build their diagram in code load only a description page, clear the
            // diagram and set defaults for the items the user or the step panel will create. Most
            // of them also set the bounds to _rcA4.
            case Step.NetworkingNetSample:
                LoadDescription(33);
                _diagram.ClearAll();
                this._diagram.SelectAfterCreate = false;
                this._diagram.BackBrush = new SolidBrush(Color.AliceBlue);
                this._diagramView.Behavior = MindFusion.Diagramming.Behavior.LinkShapes;
                this._diagram.LinkHeadShape = ArrowHead.PointerArrow;
                this._diagram.LinkPen.Color = Color.Black;
                this._diagram.LinkBrush = new SolidBrush(Color.YellowGreen);
                this._diagram.DefaultShape = Shapes.Rectangle;
                _diagram.Bounds = _rcA4;
                break;
            case Step.GraphsBasic:
                LoadDiagram(10);
                // A single brush becomes the default for new shapes and is also applied to every
                // loaded shape node, so existing and new shapes look the same. Pathfinding below
                // does the same with its own brush.
                HatchBrush brush = new HatchBrush(System.Drawing.Drawing2D.HatchStyle.ZigZag, Color.DarkTurquoise, Color.FromArgb(100, Color.Turquoise));
                _diagram.ShapeBrush = brush;
                foreach (DiagramNode node in _diagram.Nodes)
                {
                    ShapeNode shape = node as ShapeNode;
                    if (shape != null)
                        shape.Brush = brush;
                }
                break;
            case Step.GraphsPathfinding:
                LoadDiagram(5);
                HatchBrush brush2 = new HatchBrush(System.Drawing.Drawing2D.HatchStyle.Percent50, Color.Blue, Color.Transparent);
                _diagram.ShapeBrush = brush2;
                foreach (DiagramNode node in _diagram.Nodes)
                {
                    ShapeNode shape = node as ShapeNode;
                    if (shape != null)
                        shape.Brush = brush2;
                }
                break;
            case Step.LinksHeads:
                LoadDiagram(19);
                break;
            case Step.LinksRouting:
                LoadDiagram(18);
                break;
            case Step.LinksTextOrientation:
                LoadDiagram(21);
                break;
            case Step.LinksRetainForm:
                LoadDiagram(20);
                // Unlocks every shape node in this diagram so its nodes can be moved.
                foreach (DiagramNode node in _diagram.Nodes)
                {
                    ShapeNode shape = node as ShapeNode;
                    if (shape != null)
                        shape.Locked = false;
                }
                break;
            case Step.LinksCustomDraw:
                LoadDiagram(29);
                break;
            case Step.Xml:
                LoadDescription(34);
                _diagram.ClearAll();
                this._diagram.BackBrush = new SolidBrush(Color.White);
                this._diagram.RouteLinks = false;
                this._diagram.NodesExpandable = true;
                // Adds a locked, transparent label node that tells the user what to do, so the
                // empty diagram is not blank.
                ShapeNode lb = _diagram.Factory.CreateShapeNode (10f, 10f, 100f, 20f);
                lb.Transparent = true;
                lb.Brush = new SolidBrush (Color.White);
                lb.TextColor = Color.Black;
                lb.Text = "Press the LoadXML button below to display XML content";
                lb.Font = new Font("Times New Roman", 7, GraphicsUnit.World);
                lb.Locked = true;
                _diagram.Bounds = _rcA4;
                break;
            case Step.MiscRotation:
                LoadDiagram(32);
                break;
            case Step.MiscGrouping:
                LoadDiagram(16);
                break;
            case Step.MiscDragDrop:
                LoadDescription(35);
                _diagram.ClearAll();
                _diagram.BackBrush = new SolidBrush(Color.White);
                ShapeNode lb2 = _diagram.Factory.CreateShapeNode(10f, 10f, 100f, 20f);
                lb2.Transparent = true;
                lb2.Brush = new SolidBrush(Color.White);
                lb2.TextColor = Color.Black;
                lb2.Text = "Drag an image or listbox items over the document area";
                lb2.Font = new Font("Times New Roman", 7, GraphicsUnit.World);
                lb2.Locked = true;
                _diagram.Bounds = _rcA4;
                break;
            case Step.MiscComplexShapes:
                LoadDescription(36);
                _diagram.ClearAll();
                _diagram.ShadowsStyle = ShadowsStyle.OneLevel;
                _diagram.SelectAfterCreate = false;
                _diagram.BackBrush = new SolidBrush(Color.Azure);
                _diagram.ShapeBrush = new LinearGradientBrush(Color.FromArgb(100, 255, 255, 255), Color.FromArgb(255, 0, 128, 192), 45);
                _diagram.Font = new Font("Tahoma", 2.5f, GraphicsUnit.World);
                int si = 0;
                // Lays out one sample per shape in Shape.Shapes on a grid of 8 columns, with cells
                // 22 wide and 34 tall. For si = 9 the shape sits at (26, 38), size 17 by 19.
                foreach (Shape shape in Shape.Shapes)
                {
                    ShapeNode s = _diagram.Factory.CreateShapeNode(si % 8 * 22 + 4, si / 8 * 34 + 4, 17, 19);
                    s.Shape = shape;
                    s.ShadowOffsetX = 4;
                    s.ShadowOffsetY = 4;
                    s.Pen.Color = Color.Black;
                    Group g = _diagram.Factory.CreateGroup(s);

                    // The label goes under its shape: for si = 9 it spans 21 by 8 at (24, 57). It
                    // is attached to the shape's group at corner 3, so it moves with the shape,
                    // and it is locked and transparent so only the shape can be picked.
                    s = _diagram.Factory.CreateShapeNode(si % 8 * 22 + 2, si / 8 * 34 + 19 + 4, 21, 8);
                    s.Text = shape.Id;
                    s.Locked = true;
                    s.Transparent = true;
                    s.Shape = Shape.FromId("Rectangle");
                    g.AttachToCorner(s, 3);

                    ++si;
                }
                // Shrinks or grows the diagram to fit all generated items, with a margin of 4.
                _diagram.ResizeToFitItems(4, false);
                break;
            case Step.MiscOwnerDraw:
                LoadDiagram(13);
                _diagram.ShapeCustomDraw = CustomDraw.Additional;
                _diagram.DefaultShape = Shapes.Rectangle;
                break;
            case Step.LayoutsTree:
                LoadDiagram(14);
                break;
            case Step.LayoutsBinaryTree:
                LoadDiagram(41);
                break;
            case Step.LayoutsBigRadial:
                LoadDescription(37);
                _diagram.ClearAll();                                
                _diagram.MeasureUnit = System.Drawing.GraphicsUnit.Millimeter;
                this._diagram.LinkBrush = new SolidBrush(Color.Gainsboro);
                this._diagram.LinkStyle = LinkStyle.Bezier;
                this._diagram.LinkSegments = 1;
                this._diagram.DynamicLinks = true;
                _diagramView.ShowToolTips = true;
                _diagram.ShadowsStyle = ShadowsStyle.OneLevel;
                _diagram.DefaultShape = Shape.FromId("Ellipse");
                _diagram.BackBrush = new SolidBrush(Color.White);
                _diagram.LinkHeadShape = ArrowHead.None;
                _diagram.SelectAfterCreate = false;
                break;
            case Step.LayoutsSpring:
                LoadDiagram(15);
                break;
            case Step.LayoutsLayered:
                LoadDiagram(25);
                break;
            case Step.LayoutsGrid:
                LoadDiagram(27);
                _diagram.BackBrush = new LinearGradientBrush(Color.Lavender, Color.LightSkyBlue, 30);
                break;
            case Step.LayoutsClustered:
                LoadDiagram(28);
                break;
            case Step.LayoutsAnnealing:
                LoadDescription(38);
                _diagram.ClearAll();                                
                _diagram.BackBrush = new SolidBrush(Color.White);
                break;
            case Step.LayoutsOrthogonal:
                LoadDiagram(39);
                break;
            case Step.Overview:
                LoadDiagram(4);
                break;
        }

        // Runs for every step, including the ones built in code, so the source pane always matches
        // the step.
        UpdateSourceCode();

        // The form-wide shadow and emboss settings are reapplied after each load or clear, so they
        // carry over from step to step.
        _diagram.EnableShadowEffects = _shadowEffects; 
        _diagram.EnableEmbossEffects = _embossEffects; 

        // Only genealogy uses automatic handles for starting modifications. Every other step
        // allows modifying selected items only.
        _diagramView.ModificationStart = CurrentStep == Step.FlowchartsGenealogy ? 
            ModificationStart.AutoHandles : ModificationStart.SelectedOnly;

        // Every step except chemistry is switched to millimeters after its setup. Chemistry keeps
        // the unit its diagram file had.
        if (CurrentStep != Step.FlowchartsChemistry)
            _diagram.MeasureUnit = GraphicsUnit.Millimeter;

        // At most one option panel is visible: each is shown only for its own step, and steps
        // without a panel show none.
        _dialoguePanel.Visible = (CurrentStep == Step.FlowchartsDialogue);
        _genealogyPanel.Visible = (CurrentStep == Step.FlowchartsGenealogy);
        _ermPanel.Visible = (CurrentStep == Step.TablesErm);
        _dbPanel.Visible = (CurrentStep == Step.TablesDatabase);
        _spanTablePannel.Visible = (CurrentStep == Step.TablesSpanning);
        _patientPanel.Visible = (CurrentStep == Step.TablesPatient);
        _controlHostingPanel.Visible = (CurrentStep == Step.ControlHostingFormDesigner);
        _photoAlbumPanel.Visible = (CurrentStep == Step.ControlHostingPhotoAlbum);
        _netSamplePanel.Visible = (CurrentStep == Step.NetworkingNetSample);
        _graphPanel.Visible = (CurrentStep == Step.GraphsBasic);
        _findPathPanel.Visible = (CurrentStep == Step.GraphsPathfinding);
        _xmlPanel.Visible = (CurrentStep == Step.Xml);
        _dragPanel.Visible = (CurrentStep == Step.MiscDragDrop);  
        _rotationPanel.Visible = (CurrentStep == Step.MiscRotation);
        _treeLayoutPanel.Visible = (CurrentStep == Step.LayoutsTree);
        _bigRadialPanel.Visible = (CurrentStep == Step.LayoutsBigRadial);
        _binaryTreePanel.Visible = (CurrentStep == Step.LayoutsBinaryTree);
        _springLayoutPanel.Visible = (CurrentStep == Step.LayoutsSpring);
        _layeredLayoutPanel.Visible = (CurrentStep == Step.LayoutsLayered);
        _gridLayoutPanel.Visible = (CurrentStep == Step.LayoutsGrid);
        _clusteredLayoutPanel.Visible = (CurrentStep == Step.LayoutsClustered);
        _annealLayoutPanel.Visible = (CurrentStep == Step.LayoutsAnnealing);
        _orthogonalLayoutPanel.Visible = (CurrentStep == Step.LayoutsOrthogonal);
        _oviewPanel.Visible = (CurrentStep == Step.Overview);
        _vesselsPanel.Visible = (CurrentStep == Step.LinksCustomDraw);

        // Cleared only at the end of a full pass; the early returns above happen before it is set.
        _changingStep = false;
    }

    /// <summary>
    /// Loads the XML file the user picks. Cancelling the dialog leaves the diagram unchanged.
    /// </summary>
    void OnLoadXMLBtn(object sender, EventArgs e)
    {
        if (_openXMLFileDialog.ShowDialog() == DialogResult.OK)
        {
            string file = _openXMLFileDialog.FileName;
            LoadXML(file);
        }        
    }

    void ShowSampleBtn(object sender, System.EventArgs e)
    {
        LoadXML(_appPath + @"People.xml");
    }

    /// <summary>
    /// Builds a table with 2 columns and 4 rows, indexed as [column, row]. Cell [0,0] spans rows 0
    /// to 2. Column 1, fixed at width 10, holds three centered images. The bottom row is one cell
    /// spanning both columns, with centered prompt text.
    /// </summary>
    private void OnCreateBtn(object sender, System.EventArgs e)
    {
        TableNode t = _diagram.Factory.CreateTableNode(20, 20, 48, 40);
        t.RedimTable(2, 4);
        t.Columns[0].ColumnStyle = MindFusion.Diagramming.ColumnStyle.AutoWidth;
        t.Columns[1].Width = 10;
        t.Columns[1].ColumnStyle = MindFusion.Diagramming.ColumnStyle.FixedWidth;
        t[0, 0].RowSpan = 3;
        t[0, 3].ColumnSpan = 2;
        t[1, 0].Image = _dummy3.Image;
        t[1, 1].Image = _dummy1.Image;
        t[1, 2].Image = _dummy2.Image;
        t[1, 0].ImageAlign = ImageAlign.Center;
        t[1, 1].ImageAlign = ImageAlign.Center;
        t[1, 2].ImageAlign = ImageAlign.Center;
        
        StringFormat sf = new StringFormat();
        sf.Alignment = StringAlignment.Center;
        sf.LineAlignment = StringAlignment.Center;
        t[0, 3].Text = "<double-click to edit>";
        t[0, 3].TextFormat = sf;
    }

    private void OnAddTableBtn(object sender, System.EventArgs e)
    {
        AddTableForm dlg = new AddTableForm();
        dlg.TableName = "TableNode";

        if (dlg.ShowDialog(this) == DialogResult.OK)
        {
            // Only a dialog closed with OK creates the table, using the caption the user entered.
            TableNode t = _diagram.Factory.CreateTableNode(10, 10, 20, 30);
            t.Caption = dlg.TableName;
            t.CaptionBackBrush = new LinearGradientBrush(
                Color.White, Color.FromArgb(169, 169, 169), 90);
        }
    }

    /// <summary>
    /// Adds a field row to the first TableNode in the selection, with the type in column 0 and the
    /// name in column 1. With no table selected it shows a message and adds nothing.
    /// </summary>
    private void OnAddFieldBtn(object sender, System.EventArgs e)
    {
        TableNode table = null;
        foreach (DiagramNode node in _diagram.Selection.Nodes)
        {
            table = node as TableNode;
            if (table != null)
                break;
        }

        if (table == null)
        {
            MessageBox.Show(this, "Select the table to add the field to.");
            return;
        }

        AddFieldForm dlg = new AddFieldForm();
        dlg.FieldName = "Field";
        dlg.FieldType = 0;

        if (dlg.ShowDialog(this) == DialogResult.OK)
        {
            int i = table.AddRow();
            table[0, i].Text = dlg.FieldTypeText;
            table[1, i].Text = dlg.FieldName;
        }
    }

    /// <summary>
    /// Finds the shortest path between the two selected shape nodes and starts the trace timer,
    /// with its step counter at 0, to walk the path's links. Other selected item types are ignored.
    /// </summary>
    private void OnTracePathBtn(object sender, System.EventArgs e)
    {
        DiagramNodeCollection selected = new DiagramNodeCollection();
        foreach (DiagramNode node in _diagram.Selection.Nodes)
        {
            if (node is ShapeNode)
                selected.Add(node);
        }

        // Exactly two shape nodes are needed; the first and second in selection order become the
        // start and end of the path.
        if (selected.Count != 2)
        {
            System.Windows.Forms.MessageBox.Show(this, "Select exactly two nodes!");
            return;
        }

       	// First resets every link to the plain black look and repaints, so highlights from an
       	// earlier trace are cleared.
       	foreach (DiagramLink link in _diagram.Links)
        {
			link.Pen.Color = Color.Black;
	        link.Pen.Width = 0;
			link.HeadPen.Color = Color.Black;
	        link.HeadPen.Width = 0;
			link.Brush = new SolidBrush(Color.BlanchedAlmond);
        }
       	_diagram.Invalidate();

        PathFinder pFinder = new PathFinder(_diagram);
        Path path = pFinder.FindShortestPath(selected[0], selected[1]);
        if (path != null)
        {
            _tracePath = path.Links;
            _tracePathStep = 0;
            _tracePathTimer.Start();
        }
        else
            System.Windows.Forms.MessageBox.Show(this, "Path not found!");
    }

    /// <summary>
    /// Colors every path between the two selected shape nodes after resetting all links to the
    /// plain look. Each path gets a random color whose red is below 250 and whose green and blue
    /// are below 150. Its fill uses half of each component at alpha 175, so (200, 100, 40) gives a
    /// fill of (100, 50, 20).
    /// </summary>
    private void OnFindAllPathsBtn(object sender, System.EventArgs e)
    {
        DiagramNodeCollection selected = new DiagramNodeCollection();
        foreach (DiagramNode node in _diagram.Selection.Nodes)
        {
            if (node is ShapeNode)
                selected.Add(node);
        }

        if (selected.Count != 2)
        {
            System.Windows.Forms.MessageBox.Show(this, "Select exactly two nodes!");
            return;
        }

       	foreach (DiagramLink link in _diagram.Links)
        {
			link.Pen.Color = Color.Black;
	        link.Pen.Width = 0;
			link.HeadPen.Color = Color.Black;
	        link.HeadPen.Width = 0;
			link.Brush = new SolidBrush(Color.BlanchedAlmond);
        }

        PathFinder pFind = new PathFinder(_diagram);
        PathCollection allPaths = pFind.FindAllPaths(selected[0], selected[1]);

        if (allPaths.Count > 0)
        {
            System.Windows.Forms.MessageBox.Show("Found a total of " + allPaths.Count + " different paths.");

            foreach (Path cur in allPaths)
            {
                Color col = Color.FromArgb(_random.Next(250), _random.Next(150), _random.Next(150));
                Color fillCol = Color.FromArgb(175, col.R / 2, col.G / 2, col.B / 2);

                // Paths that share a link overwrite each other's color, so a shared link ends up
                // with the color of the last path that contains it.
                foreach (DiagramLink link in cur.Links)
                {
	                link.Pen.Color = col;
	                link.Pen.Width = 0.5f;
	                link.HeadPen.Color = col;
	                link.HeadPen.Width = 0.5f;
	                link.Brush = new SolidBrush(fillCol);
                }
            }         	
        }
        else
            System.Windows.Forms.MessageBox.Show(this, "No path found!");
    }
}
}
