/*
 * Runs an MDI editor shell in which one project at a time is open, its diagrams listed as child
 * nodes under a single root tree node, each opened in its own child window. Menu, context menu and
 * tree handlers share the `_project` field and the `SelectedDiagram` lookup. Before the project is
 * saved or closed, every open diagram window is saved first. `CloseProject` is the common gate for
 * New, Open, Close and form closing, and it can veto them. An idle handler enables or disables the
 * project menus to match whether a project is open.
 */
using System;
using System.Drawing;
using System.ComponentModel;
using System.Windows.Forms;
using System.IO;
using MindFusion.Diagramming.WinForms;

namespace SWDesigner
{
	public class MainForm : System.Windows.Forms.Form
	{
		private System.Windows.Forms.TreeView _tvProject;
		private System.Windows.Forms.Splitter _split;
		private System.Windows.Forms.MenuItem _menuProject;
		private System.Windows.Forms.MenuItem _menuNew;
		private System.Windows.Forms.MenuItem _menuOpen;
		private System.Windows.Forms.MenuItem _menuSave;
		private System.Windows.Forms.MenuItem _menuExit;
		private System.Windows.Forms.MainMenu _menu;

		/// <summary>
		/// Set by the constructor so the static idle handler can reach the form; idle events only
		/// fire inside `Application.Run`, after construction.
		/// </summary>
		private static MainForm _this = null;

		/// <summary>
		/// Null whenever no project is open; menu handlers and `UpdateMenus` test this.
		/// </summary>
		private Project _project = null;
		private System.Windows.Forms.MenuItem _menuDiagram;
		private System.Windows.Forms.MenuItem _menuDelete;
		private System.Windows.Forms.MenuItem _menuClose;
		private System.Windows.Forms.MenuItem _menuSep;
		private System.Windows.Forms.OpenFileDialog _dlgOpen;
		private System.Windows.Forms.ContextMenu _cmenuDiag;
		private System.Windows.Forms.MenuItem _cmenuRename;
		private System.Windows.Forms.MenuItem _cmenuDelete;
		private System.Windows.Forms.MenuItem _menuAdd;

		public MainForm()
		{
			_this = this;

			InitializeComponent();
		}

		protected override void Dispose( bool disposing )
		{
			base.Dispose( disposing );
		}

		private void InitializeComponent()
		{
			System.Resources.ResourceManager resources = new System.Resources.ResourceManager(typeof(MainForm));
			this._tvProject = new System.Windows.Forms.TreeView();
			this._cmenuDiag = new System.Windows.Forms.ContextMenu();
			this._cmenuRename = new System.Windows.Forms.MenuItem();
			this._cmenuDelete = new System.Windows.Forms.MenuItem();
			this._split = new System.Windows.Forms.Splitter();
			this._menu = new System.Windows.Forms.MainMenu();
			this._menuProject = new System.Windows.Forms.MenuItem();
			this._menuNew = new System.Windows.Forms.MenuItem();
			this._menuOpen = new System.Windows.Forms.MenuItem();
			this._menuSave = new System.Windows.Forms.MenuItem();
			this._menuClose = new System.Windows.Forms.MenuItem();
			this._menuSep = new System.Windows.Forms.MenuItem();
			this._menuExit = new System.Windows.Forms.MenuItem();
			this._menuDiagram = new System.Windows.Forms.MenuItem();
			this._menuAdd = new System.Windows.Forms.MenuItem();
			this._menuDelete = new System.Windows.Forms.MenuItem();
			this._dlgOpen = new System.Windows.Forms.OpenFileDialog();
			this.SuspendLayout();
			// 
			// _tvProject
			// 
			this._tvProject.ContextMenu = this._cmenuDiag;
			this._tvProject.Dock = System.Windows.Forms.DockStyle.Left;
			this._tvProject.HotTracking = true;
			this._tvProject.ImageIndex = -1;
			this._tvProject.Location = new System.Drawing.Point(0, 0);
			this._tvProject.Name = "_tvProject";
			this._tvProject.Nodes.AddRange(new System.Windows.Forms.TreeNode[] {
																				   new System.Windows.Forms.TreeNode("Project")});
			this._tvProject.SelectedImageIndex = -1;
			this._tvProject.Size = new System.Drawing.Size(152, 390);
			this._tvProject.TabIndex = 0;
			this._tvProject.KeyDown += new System.Windows.Forms.KeyEventHandler(this._tvProject_KeyDown);
			this._tvProject.DoubleClick += new System.EventHandler(this._tvProject_DoubleClick);
			// 
			// _cmenuDiag
			// 
			this._cmenuDiag.MenuItems.AddRange(new System.Windows.Forms.MenuItem[] {
																					   this._cmenuRename,
																					   this._cmenuDelete});
			// 
			// _cmenuRename
			// 
			this._cmenuRename.Index = 0;
			this._cmenuRename.Text = "&Rename...";
			this._cmenuRename.Click += new System.EventHandler(this._cmenuRename_Click);
			// 
			// _cmenuDelete
			// 
			this._cmenuDelete.Index = 1;
			this._cmenuDelete.Text = "&Delete";
			this._cmenuDelete.Click += new System.EventHandler(this._menuDelete_Click);
			// 
			// _split
			// 
			this._split.Location = new System.Drawing.Point(152, 0);
			this._split.Name = "_split";
			this._split.Size = new System.Drawing.Size(3, 390);
			this._split.TabIndex = 2;
			this._split.TabStop = false;
			// 
			// _menu
			// 
			this._menu.MenuItems.AddRange(new System.Windows.Forms.MenuItem[] {
																				  this._menuProject,
																				  this._menuDiagram});
			// 
			// _menuProject
			// 
			this._menuProject.Index = 0;
			this._menuProject.MenuItems.AddRange(new System.Windows.Forms.MenuItem[] {
																						 this._menuNew,
																						 this._menuOpen,
																						 this._menuSave,
																						 this._menuClose,
																						 this._menuSep,
																						 this._menuExit});
			this._menuProject.Text = "&Project";
			// 
			// _menuNew
			// 
			this._menuNew.Index = 0;
			this._menuNew.Shortcut = System.Windows.Forms.Shortcut.CtrlN;
			this._menuNew.Text = "&New...";
			this._menuNew.Click += new System.EventHandler(this._menuNew_Click);
			// 
			// _menuOpen
			// 
			this._menuOpen.Index = 1;
			this._menuOpen.Shortcut = System.Windows.Forms.Shortcut.CtrlO;
			this._menuOpen.Text = "&Open...";
			this._menuOpen.Click += new System.EventHandler(this._menuOpen_Click);
			// 
			// _menuSave
			// 
			this._menuSave.Index = 2;
			this._menuSave.Shortcut = System.Windows.Forms.Shortcut.CtrlS;
			this._menuSave.Text = "&Save";
			this._menuSave.Click += new System.EventHandler(this._menuSave_Click);
			// 
			// _menuClose
			// 
			this._menuClose.Index = 3;
			this._menuClose.Text = "&Close";
			this._menuClose.Click += new System.EventHandler(this._menuClose_Click);
			// 
			// _menuSep
			// 
			this._menuSep.Index = 4;
			this._menuSep.Text = "-";
			// 
			// _menuExit
			// 
			this._menuExit.Index = 5;
			this._menuExit.Text = "E&xit";
			this._menuExit.Click += new System.EventHandler(this._menuExit_Click);
			// 
			// _menuDiagram
			// 
			this._menuDiagram.Index = 1;
			this._menuDiagram.MdiList = true;
			this._menuDiagram.MenuItems.AddRange(new System.Windows.Forms.MenuItem[] {
																						 this._menuAdd,
																						 this._menuDelete});
			this._menuDiagram.Text = "&Diagram";
			// 
			// _menuAdd
			// 
			this._menuAdd.Index = 0;
			this._menuAdd.Shortcut = System.Windows.Forms.Shortcut.CtrlA;
			this._menuAdd.Text = "&Add...";
			this._menuAdd.Click += new System.EventHandler(this._menuNewDiagram_Click);
			// 
			// _menuDelete
			// 
			this._menuDelete.Index = 1;
			this._menuDelete.Text = "&Delete";
			this._menuDelete.Click += new System.EventHandler(this._menuDelete_Click);
			// 
			// _dlgOpen
			// 
			this._dlgOpen.DefaultExt = "cdp";
			this._dlgOpen.Filter = "SW Designer project (*.cdp)|*.cdp|All files|*.*||";
			// 
			// MainForm
			// 
			this.AutoScaleBaseSize = new System.Drawing.Size(5, 13);
			this.ClientSize = new System.Drawing.Size(480, 390);
			this.Controls.AddRange(new System.Windows.Forms.Control[] {
																		  this._split,
																		  this._tvProject});
			this.Icon = ((System.Drawing.Icon)(resources.GetObject("$this.Icon")));
			this.IsMdiContainer = true;
			this.Menu = this._menu;
			this.Name = "MainForm";
			this.Text = "SW Designer";
			this.WindowState = System.Windows.Forms.FormWindowState.Maximized;
			this.Closing += new System.ComponentModel.CancelEventHandler(this.MainForm_Closing);
			this.ResumeLayout(false);

		}

		/// <summary>
		/// Windows Forms dialogs and clipboard need a single-threaded apartment on the UI thread.
		/// </summary>
		[STAThread]
		static void Main()
		{
			Application.Idle += new EventHandler(Application_Idle);

			Application.Run( new MainForm() );
		}

		/// <summary>
		/// Returns false only when the user picks Cancel at the save prompt; the project, tree and
		/// windows then stay as they are. With no project open, or an unmodified one, it returns
		/// true without asking.
		/// </summary>
		private bool CloseProject()
		{
			if(_project != null)
			{
				// Relies on every MDI child being a `DiagramForm`; the cast throws on any other
				// form.
				foreach(Form f in MdiChildren)
				{
					DiagramForm frm = (DiagramForm)f;
					frm.Save();
				}

				bool fDel = true;
				if(_project.IsModified)
				{
					DialogResult res = MessageBox.Show("The current project has been modified. Save?", "Closing project", MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question);
					switch(res)
					{
						case DialogResult.Yes:
							_project.Save();
							fDel = true;
							break;
						case DialogResult.No:
							fDel = true;
							break;
						case DialogResult.Cancel:
							fDel = false;
							break;
					}
				}

				if(!fDel)
				{
					return fDel;
				}

				// Windows are closed only after the prompt, so cancelling keeps them open.
				foreach(Form f in MdiChildren)
				{
					DiagramForm frm = (DiagramForm)f;
					frm.Close();
				}

				TreeNode root = _tvProject.Nodes[0];
				root.Nodes.Clear();
				_project = null;
			}

			return true;
		}

		/// <summary>
		/// The root "Project" node has no parent and carries no diagram, so it yields null; child
		/// nodes hold their `Diagram` in `Tag`.
		/// </summary>
		private Diagram SelectedDiagram { get {
											TreeNode tn = _tvProject.SelectedNode;
											if(tn == null)
											{
												return null;
											}

											if(tn.Parent == null)
											{
												return null;
											}

											return (Diagram)tn.Tag;
										}}

		private void _menuNew_Click(object sender, System.EventArgs e)
		{
			CreateProjectDialog dlg = new CreateProjectDialog();
			// The dialog comes first, so cancelling it leaves the current project untouched.
			if(dlg.ShowDialog(this) == DialogResult.OK)
			{
				if(!CloseProject())
				{
					return;
				}

				_project = new Project();
				// A title of "My|App" gives the folder `<exe dir>\Projects\MyApp\`.
				_project.Create(ProjectFolder + Tools.FixFileName(dlg.ProjectTitle) + Path.DirectorySeparatorChar, dlg.ProjectTitle);
			}
		}

		public static string ProjectFolder { get { return Path.GetDirectoryName(Application.ExecutablePath) + Path.DirectorySeparatorChar + "Projects" + Path.DirectorySeparatorChar;}}

		private void _menuOpen_Click(object sender, System.EventArgs e)
		{
			_dlgOpen.InitialDirectory = ProjectFolder;

			if(_dlgOpen.ShowDialog(this) == DialogResult.OK)
			{
				if(!CloseProject())
				{
					return;
				}

				_project = new Project();
				// The project is loaded from the folder holding the chosen file, with a trailing
				// separator.
				_project.Load(Path.GetDirectoryName(_dlgOpen.FileName) + Path.DirectorySeparatorChar);

				foreach(Diagram diag in _project.Diagrams)
				{
					TreeNode tn = new TreeNode(diag.Name);
					tn.Tag = diag;
					_tvProject.Nodes[0].Nodes.Add(tn);
				}
			}
		}

		private void _menuClose_Click(object sender, System.EventArgs e)
		{
			CloseProject();
		}

		private void _menuSave_Click(object sender, System.EventArgs e)
		{
			if(_project != null)
			{
				// Open windows are flushed into their diagrams before the project itself is saved.
				foreach(Form f in MdiChildren)
				{
					DiagramForm frm = (DiagramForm)f;
					frm.Save();
				}

				_project.Save();
			}
		}

		private void _menuExit_Click(object sender, System.EventArgs e)
		{
			Close();
		}

		private void _menuNewDiagram_Click(object sender, System.EventArgs e)
		{
			if(_project == null)
			{
				return;
			}

			AddDiagramDialog dlg = new AddDiagramDialog();
			if(dlg.ShowDialog(this) == DialogResult.OK)
			{
				string dname = dlg.DiagramName;
				int it = 0;
				bool f = false;
				// Finds an unused id: if "Main" is taken it tries "Main0", then "Main1", and so
				// on; the display name stays "Main".
				do{
					f = false;
					foreach(Diagram diag in _project.Diagrams)
					{
						if(diag.Id == dname)
						{
							f = true;
							break;
						}
					}

					if(!f)
					{
						break;
					}

					dname = dlg.DiagramName + it.ToString();
					it++;

				}while(f);

				Diagram diagram = new Diagram(dlg.DiagramName, dname);
				_project.AddDiagram(diagram);
				TreeNode tn = new TreeNode(diagram.Name);
				tn.Tag = diagram;
				_tvProject.Nodes[0].Nodes.Add(tn);
				_tvProject.SelectedNode = tn;

				// Opens the new diagram through the double-click path, which reads the node just
				// selected.
				_tvProject_DoubleClick(null, null);
			}
		}

		private void _menuDelete_Click(object sender, System.EventArgs e)
		{
			Diagram diag = SelectedDiagram;
			if(diag == null)
			{
				return;
			}

			if(MessageBox.Show("Confirm delete?", "Delete diagram", MessageBoxButtons.YesNo, MessageBoxIcon.Question) != DialogResult.Yes)
			{
				return;
			}

			// Shared by the context menu and the Diagram menu; the removed tree node is the one
			// `SelectedDiagram` came from.
			foreach(Form f in MdiChildren)
			{
				DiagramForm frm = (DiagramForm)f;
				if(frm.Diagram == diag)
				{
					frm.Close();
				}
			}

			_tvProject.SelectedNode.Remove();
			_project.RemoveDiagram(diag);
		}

		private void MainForm_Closing(object sender, System.ComponentModel.CancelEventArgs e)
		{
			// Cancelling the save prompt keeps the application open.
			e.Cancel = !CloseProject();
		}

		private void _tvProject_DoubleClick(object sender, System.EventArgs e)
		{
			Diagram selDiag = SelectedDiagram;
			if(selDiag == null)
			{
				return;
			}

			// An existing window for the diagram is brought forward rather than opening a second
			// one.
			foreach(Form f in MdiChildren)
			{
				DiagramForm frm = (DiagramForm)f;
				if(frm.Diagram == selDiag)
				{
					frm.Activate();
					return;
				}
			}

			DiagramForm newFrm = new DiagramForm();
			newFrm.Diagram = selDiag;
			newFrm.Text = "Class diagram - [" + selDiag.Name + "]";
			newFrm.MdiParent = this;
			newFrm.Show();
		}

		private void _cmenuRename_Click(object sender, System.EventArgs e)
		{
			Diagram selDiag = SelectedDiagram;
			if(selDiag == null)
			{
				return;
			}

			AddDiagramDialog dlg = new AddDiagramDialog();
			dlg.Text = "Rename diagram";
			dlg.DiagramName = selDiag.Name;
			if(dlg.ShowDialog(this) == DialogResult.OK)
			{
				// Only the display name changes; the id picked at creation is kept.
				selDiag.Name = dlg.DiagramName;
				_tvProject.SelectedNode.Text = selDiag.Name;

				foreach(Form f in MdiChildren)
				{
					DiagramForm frm = (DiagramForm)f;
					if(frm.Diagram == selDiag)
					{
						frm.Text = "Class diagram - [" + selDiag.Name + "]";
						break;
					}
				}
			}
		}

		private static void Application_Idle(object sender, EventArgs e)
		{
			_this.UpdateMenus();
		}

		private void UpdateMenus()
		{
			// Re-evaluated on every idle pass, so menu state follows `_project` without explicit
			// calls after each change.
			_menuClose.Enabled = (_project != null);
			_menuDelete.Enabled = (_project != null);
			_menuAdd.Enabled = (_project != null);
			_menuSave.Enabled = (_project != null);
		}

		private void _tvProject_KeyDown(object sender, System.Windows.Forms.KeyEventArgs e)
		{
			// Enter on a node behaves like a double-click.
			if(e.KeyCode == Keys.Return)
			{
				_tvProject_DoubleClick(sender, e);
			}
		}
	}

	public class Tools
	{
		/// <summary>
		/// The result can be empty when every character is invalid.
		/// </summary>
		public static string FixFileName(string name)
		{
			string fname = name;
			int i = -1;
			// Removes every invalid file name character, one per pass; "a|b/c" becomes "abc".
			while((i = fname.IndexOfAny(Path.GetInvalidFileNameChars())) != -1)
			{
				fname = fname.Remove(i, 1);
			}

			return fname;
		}
	}
}
