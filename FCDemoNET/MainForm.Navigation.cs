/*
 * Handles the main window's interaction: table-cell clicks whose effect depends on the demo step
 * selected in the steps tree, previous and next movement through that tree, toolbar commands, file
 * import and export, and switching between the diagram and code tabs. The selected tree node's Tag
 * carries a Step value, read through CurrentStep, and the navigation buttons call ChangeStep
 * themselves after moving the selection. Toolbar handlers change zoom, drawing behavior or effect
 * flags and then call UpdateToolbar, which recomputes every button's enabled and pushed state.
 * ShowSample turns the current step's sample source into a runnable form: it cuts out class and
 * method blocks, wraps the remaining statements in a generated Form subclass, compiles that in
 * memory, caches the assembly per source id and shows the form modally.
 */
using System;
using System.Drawing;
using System.Collections.Specialized;
using System.Windows.Forms;
using System.CodeDom;
using System.CodeDom.Compiler;
using System.IO;
using System.Reflection;
using System.Text;
using MindFusion.Diagramming.WinForms;
using MindFusion.Diagramming;
using MindFusion.Diagramming.Import;
using MindFusion.Diagramming.Export;
using MindFusion.Diagramming.Layout;
using System.Xml;

namespace FCDemoNET
{
	public partial class MainForm : System.Windows.Forms.Form
    {
        /// <summary>
        /// Members are cast to int and used as image indices in the steps tree, so their order must
        /// match the tree's image list.
        /// </summary>
        private enum StepIcon
        {
            BookOpen, BookClosed, Topic, TopicPro
        }

        /// <summary>
        /// Each steps-tree node stores one of these in its Tag; the indentation only groups entries
        /// visually, and the enum itself is flat.
        /// </summary>
        private enum Step
        {           
            Flowcharts,
                FlowchartsFlowchart,
                FlowchartsLane,
                FlowchartsDialogue,
                FlowchartsHierarchy,
                FlowchartsChemistry,
                FlowchartsClassification,
                FlowchartsGenealogy,
            Tables,
                TablesErm,
                TablesClass,
                TablesDatabase,
                TablesContainers,
                TablesSpanning,
                TablesPatient,
            ControlHosting,
                ControlHostingFormDesigner,
                ControlHostingPhotoAlbum,
                ControlHostingControlDiagram,
            Links,
                LinksHeads,
                LinksRouting,
                LinksTextOrientation,
                LinksRetainForm,
                LinksCustomDraw,
            Layouts,
                LayoutsTree,
                LayoutsBinaryTree,
                LayoutsBigRadial,
                LayoutsSpring,
                LayoutsLayered,
                LayoutsGrid,
                LayoutsClustered,
                LayoutsAnnealing,
                LayoutsOrthogonal,
            Graphs,
                GraphsBasic,
                GraphsPathfinding,
            Misc,
                MiscRotation,
                MiscGrouping,
                MiscDragDrop,
                MiscComplexShapes,
                MiscOwnerDraw,
            Networking,
                NetworkingReadyDiagram,
                NetworkingNetSample,
            Xml,
            Overview,
        }

        private enum CodeLanguage
        {
            CSharp,
            VisualBasic,
        }

        #region Event handlers
		
		/// <summary>
		/// What a cell click does depends on the selected step; clicks that report no table are
		/// ignored.
		/// </summary>
		private void diagram_CellClicked(object sender, MindFusion.Diagramming.CellEventArgs e)
		{
            TableNode table = e.Table;
            if (table == null)
                return;

            switch (CurrentStep)
            {
                // Cell clicks in these two steps are deliberately ignored.
                case Step.TablesDatabase:
                case Step.TablesContainers:
                    {
                        break;
                    }
                case Step.TablesClass:
                    // A right click opens the class editor on the clicked table; after OK, row
                    // icons are reassigned.
                    if (e.MouseButton == MouseButtons.Right)
                    {
                        ClassInfoForm dialog = new ClassInfoForm();
                        dialog.EditedClass = e.Table;

                        DialogResult result = dialog.ShowDialog();
                        // The result is captured before disposal, so it can still be checked
                        // afterwards.
                        dialog.Dispose();
                        if (result != DialogResult.OK)
                            break;

                        // Header rows are counted while scanning, so rows after exactly one header
                        // get image 0 and rows after two or more get image 1; in [header, a,
                        // header, b], a gets image 0 and b gets image 1.
                        int headers = 0;
                        for (int i = 0; i < e.Table.RowCount; i++)
                        {
                            if (e.Table.Rows[i].Header)
                                headers++;
                            else
                            {
                                if (headers == 1)
                                    e.Table[0, i].Image = _icons.Images[0];
                                else
                                    e.Table[0, i].Image = _icons.Images[1];
                            }
                        }
                    }
                    break;
                case Step.TablesSpanning:
                    // Only left clicks matter: cell (0,0) lets the user pick an image, other rows
                    // of column 0 are ignored, and rows 0–2 of column 1 show a message.
                    if (e.MouseButton == MouseButtons.Left)
                    {
                        if (	e.Column == 0)
						{
							if(e.Row != 0) break;
							OpenFileDialog dlg = new OpenFileDialog();
							dlg.Filter = "Images|*.jpg; *.bmp; *.png; *.gif|All files|*.*";
							dlg.Title = "Select image";
							if(dlg.ShowDialog(this) != DialogResult.OK) break;
							Image img = null;
							// A load failure shows a message and returns, leaving the cell's image
							// unchanged.
							try
							{
								img = Image.FromFile(dlg.FileName);
							}
							catch
							{
								MessageBox.Show("Failed to load image.");
								return;
							}
							e.Table[0,0].Image = img;
						}
                        else if (e.Column == 1)
						{
							switch(e.Row)
							{
								case 0: MessageBox.Show("Personal data"); break;
								case 1: MessageBox.Show("Bank account"); break;
								case 2: MessageBox.Show("Property"); break;
							}
						}
                    }
                    break;
                case Step.TablesPatient:

                    // The patients table is found by scanning nodes for the first table captioned
                    // "Patients"; if none exists, patients stays null and the click is ignored.
                    TableNode patients = null;
                    foreach (DiagramNode node in _diagram.Nodes)
                    {
                        TableNode n = node as TableNode;
                        if (n != null && n.Caption == "Patients")
                        {
                            patients = n;
                            break;
                        }
                    }

                    if (table == patients)
                    {
                        int scrollTop = table.CurrentScrollRow;
                        // The clicked row comes from the mouse Y minus the table top and caption
                        // height, divided by the row height; with Y 130, top 100, caption 10 and
                        // row height 5 this gives row 4, and a scroll offset of 2 makes it 6.
                        int row = (int)((e.MousePosition.Y -
                            table.Bounds.Y -
                            table.CaptionHeight) / table.RowHeight);
                        row += scrollTop;

                        // All groups are hidden, then the group whose index equals the clicked row
                        // is shown, so groups must be ordered and counted like the table rows.
                        foreach (Group gr in _diagram.Groups)
                            gr.Visible = false;

                        if (row >= 0 && row < table.Rows.Count)
                            _diagram.Groups[row].Visible = true;          
                    }
                    break;
            }
		}

        private void _stepsList_AfterSelect(object sender, System.Windows.Forms.TreeViewEventArgs e)
        {
            // Programmatic selection reports TreeViewAction.Unknown and is skipped here, which is
            // why the navigation buttons call ChangeStep themselves.
            if (e.Action != TreeViewAction.Unknown)
                ChangeStep();
        }

        private void _stepsList_AfterCollapse(object sender, System.Windows.Forms.TreeViewEventArgs e)
        {
            // Collapsed sections show the closed-book icon whether selected or not.
            e.Node.ImageIndex = (int)StepIcon.BookClosed;
            e.Node.SelectedImageIndex = (int)StepIcon.BookClosed;
        }

        private void _stepsList_AfterExpand(object sender, System.Windows.Forms.TreeViewEventArgs e)
        {
            e.Node.ImageIndex = (int)StepIcon.BookOpen;
            e.Node.SelectedImageIndex = (int)StepIcon.BookOpen;
        }

        private void _examplesLabel_Click(object sender, EventArgs e)
        {
        }

        private void _diagramViewPropsLabel_Click(object sender, EventArgs e)
        {
        }

        private void _selectedPropsLabel_Click(object sender, EventArgs e)
        {
        }

        private void _btnPrevious_Click(object sender, EventArgs e)
        {
            // Nothing happens when no node is selected.
            TreeNode selected = _stepsList.SelectedNode;
            if (selected == null)
                return;

            // Moving back goes to the previous sibling, or to its last child if it has children;
            // from a section's first child it goes to the previous section's last child, never to
            // the parent itself.
            if (selected.PrevNode != null)
            {
                selected = selected.PrevNode;
                if (selected.Nodes.Count != 0)
                    selected = selected.LastNode;

                _stepsList.SelectedNode = selected;
                ChangeStep();
            }
            else if (selected.Parent != null)
            {
                selected = selected.Parent;
                if (selected.PrevNode != null)
                {
                    selected = selected.PrevNode;
                    if (selected.Nodes.Count > 0)
                        selected = selected.LastNode;

                    _stepsList.SelectedNode = selected;
                    ChangeStep();
                }
            }
        }

        private void _btnRight_Click(object sender, EventArgs e)
        {
            TreeNode selected = _stepsList.SelectedNode;
            if (selected == null)
                return;

            // Moving forward goes to the next sibling, or from a section's last child to the next
            // section; it never descends into a node's children.
            if (selected.NextNode != null)
            {
                _stepsList.SelectedNode = selected.NextNode;
                ChangeStep();
            }
            else if (selected.Parent != null)
            {
                selected = selected.Parent;
                if (selected.NextNode != null)
                {
                    _stepsList.SelectedNode = selected.NextNode;
                    ChangeStep();
                }
            }
        }

        /// <summary>
        /// Each button maps to one action, and UpdateToolbar then re-syncs every button's state,
        /// including ones the action did not touch.
        /// </summary>
        private void _toolBar_ButtonClick(object sender, System.Windows.Forms.ToolBarButtonClickEventArgs e)
        {
            if (e.Button == _toolBarZoomIn)
                _diagramView.ZoomIn();
            else if (e.Button == _toolBarZoomOut)
                _diagramView.ZoomOut();
            else if (e.Button == _toolBarNoZoom)
                _diagramView.ZoomFactor = 100;
            else if (e.Button == _toolBarNodes)
                _diagramView.Behavior = Behavior.LinkShapes;
            else if (e.Button == _toolBarTables)
                _diagramView.Behavior = Behavior.DrawTables;
            else if (e.Button == _toolBarControls)
                _diagramView.Behavior = Behavior.DrawControls;
            else if (e.Button == _toolBarContainers)
                _diagramView.Behavior = Behavior.DrawContainers;
            else if (e.Button == _toolBarGrid)
                _diagram.ShowGrid = !_diagram.ShowGrid;
            else if (e.Button == _toolBarShadows)
            {
                // The field keeps the shadow state that UpdateToolbar reads back for the pushed
                // state.
                _shadowEffects = !_shadowEffects;
                _diagram.EnableShadowEffects = _shadowEffects;
            }
            else if (e.Button == _toolBarEmboss)
            {
                _embossEffects = !_embossEffects;
                _diagram.EnableEmbossEffects = _embossEffects;
            }

            UpdateToolbar();
        }

        private void UpdateToolbar()
        {
            // Zoom out is disabled at factor 1 or below, zoom in at 1500 or above, and reset
            // whenever the factor is already 100.
            _toolBarZoomOut.Enabled = true;
			if(_diagramView.ZoomFactor <= 1) _toolBarZoomOut.Enabled = false;
            _toolBarZoomIn.Enabled = true;
            if (_diagramView.ZoomFactor >= 1500) _toolBarZoomIn.Enabled = false;
			_toolBarNoZoom.Enabled = true;
			if(_diagramView.ZoomFactor == 100) _toolBarNoZoom.Enabled = false;

            // Each behavior button is pushed only if it matches the view's current behavior; any
            // other behavior leaves all four unpushed.
            _toolBarNodes.Pushed = false;
            if (_diagramView.Behavior == Behavior.LinkShapes)
                _toolBarNodes.Pushed = true;

            _toolBarTables.Pushed = false;
            if (_diagramView.Behavior == Behavior.DrawTables)
                _toolBarTables.Pushed = true;

            _toolBarControls.Pushed = false;
            if (_diagramView.Behavior == Behavior.DrawControls)
                _toolBarControls.Pushed = true;

            _toolBarContainers.Pushed = false;
            if (_diagramView.Behavior == Behavior.DrawContainers)
                _toolBarContainers.Pushed = true;

            _toolBarGrid.Pushed = false;
            if (_diagram.ShowGrid)
                _toolBarGrid.Pushed = true;

            _toolBarShadows.Pushed = false;
            if (_shadowEffects)
                _toolBarShadows.Pushed = true;

            _toolBarEmboss.Pushed = false;
            if (_embossEffects)
                _toolBarEmboss.Pushed = true;
        }

        private void _propertyGridView_PropertyValueChanged(object s, PropertyValueChangedEventArgs e)
        {
            // The grid can change zoom, behavior or grid settings, so the toolbar is recomputed
            // after any edit.
            UpdateToolbar();
        }

        private void _propertyGrid_PropertyValueChanged(object s, PropertyValueChangedEventArgs e)
        {
            UpdateToolbar();
        }

        private void _menuItemImportXML_Click(object sender, System.EventArgs e)
        {
            if (_importFileDialog.ShowDialog(this) == DialogResult.OK)
            {
                // The diagram is cleared before loading, and removing the handler before adding it
                // keeps repeated imports from attaching DeserializeTag twice.
                _diagram.ClearAll();
                _diagram.DeserializeTag -= new SerializeTagEventHandler(DeserializeTag);
                _diagram.DeserializeTag += new SerializeTagEventHandler(DeserializeTag);
                _diagramView.LoadFromXml(_importFileDialog.FileName);
            }
        }

        private void _menuItemImportVisio_Click(object sender, System.EventArgs e)
        {
            OpenFileDialog dialog = new OpenFileDialog();
            dialog.Filter = "Visio files (*.vdx)|*.vdx|All files|*.*||";

            if (dialog.ShowDialog(this) == DialogResult.OK)
            {
                // All pages are imported into the current diagram without clearing it first.
                VisioImporter importer = new VisioImporter();
                importer.ImportAllPages(dialog.FileName, _diagram);
            }
        }

        private void _menuItemExportXML_Click(object sender, System.EventArgs e)
        {
            if (_exportFileDialog.ShowDialog(this) == DialogResult.OK)
            {
                // The same remove-then-add pattern keeps SerializeTag attached only once across
                // repeated exports.
                _diagram.SerializeTag -= new SerializeTagEventHandler(SerializeTag);
                _diagram.SerializeTag += new SerializeTagEventHandler(SerializeTag);
                _diagramView.SaveToXml(_exportFileDialog.FileName);
            }
        }

        private void _menuItemExportVisio_Click(object sender, System.EventArgs e)
        {
            SaveFileDialog dialog = new SaveFileDialog();
            dialog.Filter = "Visio files (*.vdx)|*.vdx|All files|*.*||";

            if (dialog.ShowDialog(this) == DialogResult.OK)
            {
                VisioExporter exporter = new VisioExporter();
                exporter.Export(_diagram, dialog.FileName);
            }
        }

        private void _menuItemExportSVG_Click(object sender, System.EventArgs e)
        {
            SaveFileDialog dialog = new SaveFileDialog();
            dialog.Filter = "SVG Files|*.svg|All files|*.*||";
            if (dialog.ShowDialog(this) == DialogResult.OK)
                new SvgExporter().Export(_diagram, dialog.FileName);
        }

        private void _menuItemExportPDF_Click(object sender, System.EventArgs e)
        {
            SaveFileDialog dialog = new SaveFileDialog();
            dialog.Filter = "PDF Files|*.pdf|All files|*.*||";
            if (dialog.ShowDialog(this) == DialogResult.OK)
                new PdfExporter().Export(_diagram, dialog.FileName);
        }

        private void _tab_SelectedIndexChanged(object sender, System.EventArgs e)
        {
            // Index 0 shows the diagram panel and index 1 the code panel; any other index hides
            // both.
            _panelDiagram.Visible = _tab.SelectedIndex == 0;
            _panelCode.Visible = _tab.SelectedIndex == 1;
        }
        #endregion

       private void ShowSample()
        {
            // Compiled samples are cached by source id; on a miss, as Assembly yields null and the
            // source is built and compiled.
            string identifier = GetSourceCodeId();
            bool csharp = CurrentLanguage == CodeLanguage.CSharp;

            Assembly asm = _sampleCodeAssemblies[identifier] as Assembly;
            if (asm == null)
            {
                string sampleCode = GetSampleCode();

                // remove all classes
                string snippets = csharp ? "private" : "Private";
                // Keywords are chosen by language because Visual Basic capitalizes them.
                string publics  = csharp ? "public" : "Public";
                string classs   = csharp ? "class" : "Class";

                StringCollection methods = new StringCollection();
                int startFrom = 0;

                // The first pass extracts type declarations: it looks for "public", then
                // "private", then bare "class", always starting from startFrom.
                while (true)
                {
                    string startWord = publics;
                    int start = sampleCode.IndexOf(startWord, startFrom);
                    if (start == -1)
                    {
                        startWord = snippets;
                        start = sampleCode.IndexOf(startWord, startFrom);
                    }

                    bool isStatic = false;
                    if (start == -1)
                    {
                        isStatic = true;
                        startWord = classs;
                        start = sampleCode.IndexOf(startWord, startFrom);
                    }

                    if (start == -1)
                        break;

                    // Only text up to the next carriage return is inspected; after public or
                    // private, that text must contain " class " to count, so "public void Run()"
                    // is skipped while "public class Foo" is taken.
                    int nl = sampleCode.IndexOf("\r", start);
                    if (nl != -1)
                    {
                        string first = sampleCode.Substring(start+startWord.Length, nl - (start+startWord.Length));
                        if (!isStatic && first.IndexOf(string.Format(" {0} ", classs)) == -1)
                        {
                            startFrom = start + 1;
                            continue;
                        }

                        // A keyword directly followed by the line break is skipped.
                        if (first.Length == 0)
                        {
                            startFrom = start + 1;
                            continue;
                        }
                    }

                    if (csharp)
                    {
                        // The block end is found by brace counting from the first '{': in "class A
                        // { void f() { } }" the depth goes 1, 2, 1, 0 and stops at the last brace.
                        int methodStart = sampleCode.IndexOf("{", start);
                        if (methodStart == -1)
                            break;

                        // get method end using stack
                        int stack = 1;
                        int methodEnd = 0;
                        for (int i=methodStart+1; i<sampleCode.Length; i++)
                        {
                            char c = sampleCode[i];
                            if (c == '{') stack++;
                            if (c == '}') stack--;

                            if (stack == 0)
                            {
                                methodEnd = i;
                                break;
                            }
                        }

                        // Zero means the braces never balanced, which ends extraction and leaves
                        // the rest of the text in place.
                        if (methodEnd == 0)
                            break;


                        // The extracted block is cut out of the source, so the next search from
                        // the same startFrom finds the following candidate.
                        string methodCode = sampleCode.Substring(start, methodEnd-start+1);

                        // remove from sample code
                        sampleCode = 
                            sampleCode.Substring(0, start) +
                            sampleCode.Substring(methodEnd+1);

                        methods.Add(methodCode);
                    }
                    else
                    {
                        // find the end of this class
                        int methodEnd = sampleCode.IndexOf("End Class", start);
                        // In Visual Basic, a class runs to the next "End Class", whose nine
                        // characters are included in the extracted text.
                        if (methodEnd == -1)
                            break;

                        string methodCode = sampleCode.Substring(
                            start, methodEnd - start + 9);

                        sampleCode = 
                            sampleCode.Substring(0, start) +
                            sampleCode.Substring(methodEnd + 9);

                        methods.Add(methodCode);
                    }
                }

                // remove all methods
                StringCollection dgs = new StringCollection();
                // The second pass extracts methods, preferring "private" over "public" and
                // skipping any line that still declares a class.
                startFrom = 0;
                while (true)
                {
                    string startWord = snippets;
                    int start = sampleCode.IndexOf(startWord, startFrom);
                    if (start == -1)
                    {
                        startWord = publics;
                        start = sampleCode.IndexOf(startWord, startFrom);
                    }

                    if (start == -1)
                        break;

                    int nl = sampleCode.IndexOf("\r", start);
                    if (nl != -1)
                    {
                        string first = sampleCode.Substring(start+startWord.Length, nl - (start+startWord.Length));
                        if (first.IndexOf(string.Format(" {0} ", classs)) != -1)
                        {
                            startFrom = start + 1;
                            continue;
                        }
                    }

                    if (csharp)
                    {
                        int methodStart = sampleCode.IndexOf("{", start);
                        if (methodStart == -1)
                            break;

                        // get method end using stack
                        int stack = 1;
                        int methodEnd = 0;
                        for (int i=methodStart+1; i<sampleCode.Length; i++)
                        {
                            char c = sampleCode[i];
                            if (c == '{') stack++;
                            if (c == '}') stack--;

                            if (stack == 0)
                            {
                                methodEnd = i;
                                break;
                            }
                        }

                        if (methodEnd == 0)
                            break;


                        string methodCode = sampleCode.Substring(start, methodEnd-start+1);

                        // remove from sample code
                        sampleCode = 
                            sampleCode.Substring(0, start) +
                            sampleCode.Substring(methodEnd+1);

                        dgs.Add(methodCode);
                    }
                    else // vb.net
                    {
                        // find the end of this method
                        int methodEnd = sampleCode.IndexOf("End Sub", start);
                        // A Visual Basic method runs to the next "End Sub", seven characters long.
                        if (methodEnd == -1)
                            break;

                        string methodCode = sampleCode.Substring(
                            start, methodEnd - start + 7);

                        sampleCode = 
                            sampleCode.Substring(0, start) +
                            sampleCode.Substring(methodEnd + 7);

                        dgs.Add(methodCode);
                    }
                }

                // compile resultant sample code
                CodeDomProvider provider = null;
                // The provider matches the sample language so the generated wrapper and the pasted
                // snippets share one syntax.
                if (CurrentLanguage == CodeLanguage.CSharp)
                    provider = new Microsoft.CSharp.CSharpCodeProvider();
                else
                    provider = new Microsoft.VisualBasic.VBCodeProvider();

                // create CodeDom wrapper for S.C class
                CodeNamespace ns = new CodeNamespace("S");
				// These imports let the pasted snippets use short type names.
				ns.Imports.Add(new CodeNamespaceImport("System"));
				ns.Imports.Add(new CodeNamespaceImport("System.Collections"));
				ns.Imports.Add(new CodeNamespaceImport("System.Drawing"));
				ns.Imports.Add(new CodeNamespaceImport("System.Xml"));
				ns.Imports.Add(new CodeNamespaceImport("System.Windows.Forms"));
				ns.Imports.Add(new CodeNamespaceImport("MindFusion.Diagramming"));
				ns.Imports.Add(new CodeNamespaceImport("MindFusion.Diagramming.Layout"));
				ns.Imports.Add(new CodeNamespaceImport("MindFusion.Diagramming.WinForms"));

                // The wrapper class C derives from Form, so ShowSample can show it as a dialog.
                CodeTypeDeclaration declaration = new CodeTypeDeclaration("C");
                declaration.BaseTypes.Add(typeof(Form));
                declaration.IsClass = true;

                // build constructor
                CodeConstructor method = new CodeConstructor();
                // The constructor creates the diagram and view, docks the view, adds it to the
                // form, centers the form on its parent, titles it after the selected tree node and
                // keeps it off the taskbar.
                method.Attributes = MemberAttributes.Public;

                method.Statements.Add(
                    new CodeAssignStatement(
                    new CodeFieldReferenceExpression(
                    new CodeThisReferenceExpression(), "diagram"),
                    new CodeObjectCreateExpression("Diagram")));
            
                method.Statements.Add(
                    new CodeAssignStatement(
                    new CodeFieldReferenceExpression(
                    new CodeThisReferenceExpression(), "diagramView"),
                    new CodeObjectCreateExpression("DiagramView")));

                method.Statements.Add(
                    new CodeAssignStatement(
                    new CodePropertyReferenceExpression(
                    new CodeVariableReferenceExpression("diagramView"), "Diagram"),
                    new CodeVariableReferenceExpression("diagram")));

                method.Statements.Add(
                    new CodeAssignStatement(
                    new CodePropertyReferenceExpression(
                    new CodeVariableReferenceExpression("diagramView"), "Dock"),
                    new CodeFieldReferenceExpression(
                    new CodeTypeReferenceExpression("DockStyle"), "Fill")));

                method.Statements.Add(
                    new CodeMethodInvokeExpression(
                    new CodePropertyReferenceExpression(
                    new CodeThisReferenceExpression(), "Controls"),
                    "Add",
                    new CodeVariableReferenceExpression("diagramView")));

                method.Statements.Add(
                    new CodeAssignStatement(
                    new CodePropertyReferenceExpression(
                    new CodeThisReferenceExpression(), "StartPosition"),
                    new CodeFieldReferenceExpression(
                    new CodeTypeReferenceExpression("FormStartPosition"), "CenterParent")));

                method.Statements.Add(
                    new CodeAssignStatement(
                    new CodePropertyReferenceExpression(
                    new CodeThisReferenceExpression(), "Text"),
                    new CodePrimitiveExpression(_stepsList.SelectedNode.Text)));

                method.Statements.Add(
                    new CodeAssignStatement(
                    new CodePropertyReferenceExpression(
                    new CodeThisReferenceExpression(), "ShowInTaskbar"),
                    new CodePrimitiveExpression(false)));

                // code needed by API samples
                method.Statements.Add(
                    new CodeAssignStatement(
                    new CodeFieldReferenceExpression(
                    new CodeThisReferenceExpression(), "dummy"),
                    new CodePrimitiveExpression(0)));

                // Because the leftover sample statements are pasted later into this constructor,
                // they can refer to dummy, Tag and the local path set to "People.xml".
                method.Statements.Add(
                    new CodeAssignStatement(
                    new CodePropertyReferenceExpression(
                    new CodeThisReferenceExpression(), "Tag"),
                    new CodeFieldReferenceExpression(
                    new CodeThisReferenceExpression(), "dummy")));

                method.Statements.Add(
                    new CodeVariableDeclarationStatement("String", "path",
                    new CodePrimitiveExpression("People.xml")));

                method.Statements.Add(
                    new CodeAssignStatement(
                    new CodePropertyReferenceExpression(
                    new CodeThisReferenceExpression(), "Tag"),
                    new CodeVariableReferenceExpression("path")));

                // The "Ins" comment marks where the leftover statements are inserted.
                method.Statements.Add(
                    new CodeCommentStatement("Ins"));

                declaration.Members.Add(method);

				// types and members
				declaration.Comments.Add(new CodeCommentStatement("Types"));

				// The "Types" comment is emitted above class C, so extracted classes end up at
				// namespace level.
				CodeMemberField diagramField = new CodeMemberField(
					"MindFusion.Diagramming.Diagram", "diagram");
				declaration.Members.Add(diagramField);

				CodeMemberField diagramViewField = new CodeMemberField(
					"MindFusion.Diagramming.WinForms.DiagramView", "diagramView");
				declaration.Members.Add(diagramViewField);

				// code needed by API samples
				CodeMemberField dummy = new CodeMemberField(typeof(int), "dummy");
				// The "Members" comment sits above the dummy field, so extracted methods end up
				// inside class C.
				dummy.Comments.Add(new CodeCommentStatement("Members"));
				declaration.Members.Add(dummy);

				ns.Types.Add(declaration);

				// create source code for the CodeDom wrapper
                ICodeGenerator gen = provider.CreateGenerator();
                CodeGeneratorOptions opts = new CodeGeneratorOptions();
                StringBuilder sb = new StringBuilder();
                StringWriter writer = new StringWriter(sb);
                gen.GenerateCodeFromNamespace(ns, writer, opts);
                
                // insert the sample code
                int index = sb.ToString().IndexOf("Ins");
                // The text goes right after the three-letter marker, and each later marker is
                // searched again because earlier insertions shift the positions.
                sb.Insert(index+3, "\r\n" + sampleCode);

                // insert methods and api code
                index = sb.ToString().IndexOf("Members");
                // Every method is inserted at the same position, so the methods appear in reverse
                // order of extraction.
                foreach (string s in dgs)
                    sb.Insert(index+7, "\r\n" + s);

				// insert types and members
				index = sb.ToString().IndexOf("Types");
				foreach (string s in methods)
					sb.Insert(index+5, "\r\n" + s);
				
				// compile the code
                string source = sb.ToString();
                // The source is compiled as an in-memory library against the framework and
                // diagramming assemblies it imports.
                CompilerParameters pars = new CompilerParameters();
                pars.CompilerOptions = "/target:library";
                pars.GenerateExecutable = false;
                pars.GenerateInMemory = true;
                pars.IncludeDebugInformation = false;
                pars.WarningLevel = 4;
                pars.TreatWarningsAsErrors = false;

                pars.ReferencedAssemblies.Add("System.dll");
                pars.ReferencedAssemblies.Add("System.Xml.dll");
                pars.ReferencedAssemblies.Add("System.Drawing.dll");
                pars.ReferencedAssemblies.Add("System.Windows.Forms.dll");
                pars.ReferencedAssemblies.Add("MindFusion.Common.dll");
                pars.ReferencedAssemblies.Add("MindFusion.Diagramming.dll");
                pars.ReferencedAssemblies.Add("MindFusion.Diagramming.WinForms.dll");

                ICodeCompiler comp = provider.CreateCompiler();
                CompilerResults res = comp.CompileAssemblyFromSource(pars, source);

                // Only the first real error is shown, and nothing is cached, so the next call
                // extracts and compiles again.
                if (res.Errors.HasErrors)
                {
                    foreach (CompilerError error in res.Errors)
                        if (!error.IsWarning)
                        {
                            MessageBox.Show(error.ErrorText);
                            break;
                        }
                    return;
                }

                asm = res.CompiledAssembly;
                // The assembly is cached under the same id that was looked up above.
                _sampleCodeAssemblies[GetSourceCodeId()] = asm;
            }

            // The generated type is always S.C, built with its public parameterless constructor,
            // shown at 640×480 with the main icon and disposed once closed.
            Type type = asm.GetType("S.C");
            ConstructorInfo ci = type.GetConstructor(Type.EmptyTypes);
            Form form = ci.Invoke(new object[0]) as Form;

            form.Size = new Size(640, 480);
            form.Icon = this.Icon;
            form.ShowDialog(this);
            form.Dispose();
        }

        private Step CurrentStep
        {
            // This requires a selected node whose Tag holds a Step, otherwise the cast throws.
            get { return (Step)_stepsList.SelectedNode.Tag; }
        }

        private CodeLanguage CurrentLanguage
        {
            get
            {
                // Index 0 means C#; any other index, including -1 for no selection, means Visual
                // Basic.
                if (_languageCombo.SelectedIndex == 0)
                    return CodeLanguage.CSharp;
                else
                    return CodeLanguage.VisualBasic;
            }
        }

        public string AppPath
        {
            get { return _appPath; }
        }
    }
}
