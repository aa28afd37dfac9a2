/*
 * Hosts an editor for class diagrams drawn as tables and notes. The toolbar buttons add table
 * nodes for classes, interfaces and enums, add note shapes, or choose how the next drawn link will
 * look. A right click on a table makes diagram_NodeClicked store the table and the row under the
 * pointer in _table and _row, which the context menu handlers then read and change. The Diagram
 * property loads the object's Data string into the edited diagram and matches the zoom box to the
 * view. Save writes the diagram back as XML, and closing the form calls it.
 */
using System;
using System.Drawing;
using System.ComponentModel;
using System.Windows.Forms;

using MindFusion.Common;
using MindFusion.Drawing;
using MindFusion.Diagramming;
using MindFusion.Diagramming.WinForms;

namespace SWDesigner
{
	/// <summary>
	/// Summary description for DiagramForm.
	/// </summary>
	public class DiagramForm : System.Windows.Forms.Form
	{
		#region Controls

		private System.Windows.Forms.ToolTip _tooltip;
		private System.Windows.Forms.ImageList _icons;
		private System.Windows.Forms.Panel _pnlTools;
		private System.Windows.Forms.Button _btnNewClass;
		private System.Windows.Forms.ComboBox _cbZoom;
		private System.Windows.Forms.Button _btnDelete;
		private System.Windows.Forms.Button _btnNewIface;
		private System.Windows.Forms.Button _btnNewEnum;
		private System.Windows.Forms.Button _btnDerive;
		private System.Windows.Forms.Button _btnCompose;
		private System.Windows.Forms.Button _btnLinkNotation;
		private System.Windows.Forms.Button _btnNotation;
		private System.Windows.Forms.ContextMenu _cmenu;
		private System.Windows.Forms.MenuItem _menuUp;
		private System.Windows.Forms.MenuItem _menuDown;
		private System.Windows.Forms.MenuItem _menuDelete;
		private System.Windows.Forms.MenuItem _menuSep;
		private System.Windows.Forms.MenuItem _menuInsert;
		/// <summary>
		/// The diagram the user actually edits in diagramView; _diagram is a different object whose
		/// Data string holds this diagram in serialized form.
		/// </summary>
		private MindFusion.Diagramming.Diagram diagram;
		private MindFusion.Diagramming.WinForms.DiagramView diagramView;
		private System.ComponentModel.IContainer components;
		
		#endregion

		#region members

		/// <summary>
		/// Null until the Diagram property is set; Save checks for this before writing to it.
		/// </summary>
		private Diagram _diagram;
		private Font _fntIface;
		private Font _fntEnum;
		/// <summary>
		/// The table last right-clicked. Only diagram_NodeClicked sets it, before it shows the menu
		/// whose handlers use it.
		/// </summary>
		private TableNode _table;
		/// <summary>
		/// Row index under the last right click, or the table's RowCount when the click hit no row.
		/// </summary>
		private int _row;
		#endregion 

		#region Constructor/Destructor

		public DiagramForm()
		{
			// Must run first, because the lines below use _cbZoom and diagram, which it creates.
			InitializeComponent();

			// Index 3 is the "100" item.
			_cbZoom.SelectedIndex = 3;

			Font font = diagram.Font;
			// The fonts reuse the diagram font's family, size and unit and differ only in style.
			_fntIface = new Font(font.FontFamily, font.Size, FontStyle.Italic, font.Unit);
			_fntEnum = new Font(font.FontFamily, font.Size, FontStyle.Bold, font.Unit);


			// Hides the handles of adjustments that are turned off, so tables that allow only
			// moving show no resize handles.
			diagram.ShowDisabledHandles = false;
			diagram.Selection.Style = SelectionStyle.Hot;
		}

		#endregion

		#region Methods
		/// <summary>
		/// The setter loads the stored data into the edited diagram and then re-selects the zoom
		/// item that matches the view.
		/// </summary>
		public Diagram Diagram
		{
			get { return _diagram; }
			set
			{
				_diagram = value;
				// Empty Data means there is nothing saved yet, so the view keeps its blank
				// diagram.
				if (_diagram.Data != "")
				{
					diagram.LoadFromString(_diagram.Data);
				}

				// synchronize zoom 
				string zoom = diagramView.ZoomFactor.ToString();

				// A zoom that matches no item, such as a fractional one, leaves the earlier
				// selection in place.
				for (int i = 0; i < _cbZoom.Items.Count; ++i)
					if ((string)_cbZoom.Items[i] == zoom)
					{
						// Selecting the item raises _cbZoom_SelectedIndexChanged, which sets the
						// same zoom again. For example, a ZoomFactor of 50 prints as "50" and
						// selects index 2.
						_cbZoom.SelectedIndex = i;
						break;
					}
			}
		}

		/// <summary>
		/// Called from DiagramForm_Closing, so changes are kept when the form closes.
		/// </summary>
		public void Save()
		{
			// Data is written only when something changed and a document is attached; otherwise it
			// stays as it was.
			if (diagram.Dirty && _diagram != null)
			{
				_diagram.Data = diagram.SaveToString(SaveToStringFormat.Xml,
					true);
			}
		}

		/// <summary>
		/// Clean up any resources being used.
		/// </summary>
		protected override void Dispose( bool disposing )
		{
			// components owns the tooltip and the image list, so disposing it releases both.
			if( disposing )
			{
				if(components != null)
				{
					components.Dispose();
				}
			}
			base.Dispose( disposing );
		}

		#endregion 

		#region Windows Form Designer generated code
		/// <summary>
		/// Required method for Designer support - do not modify
		/// the contents of this method with the code editor.
		/// </summary>
		private void InitializeComponent()
		{
			this.components = new System.ComponentModel.Container();
			System.Resources.ResourceManager resources = new System.Resources.ResourceManager(typeof(DiagramForm));
			this._tooltip = new System.Windows.Forms.ToolTip(this.components);
			this._btnNewClass = new System.Windows.Forms.Button();
			this._icons = new System.Windows.Forms.ImageList(this.components);
			this._btnDelete = new System.Windows.Forms.Button();
			this._btnNewIface = new System.Windows.Forms.Button();
			this._btnNewEnum = new System.Windows.Forms.Button();
			this._btnDerive = new System.Windows.Forms.Button();
			this._btnCompose = new System.Windows.Forms.Button();
			this._btnLinkNotation = new System.Windows.Forms.Button();
			this._btnNotation = new System.Windows.Forms.Button();
			this._pnlTools = new System.Windows.Forms.Panel();
			this._cbZoom = new System.Windows.Forms.ComboBox();
			this._cmenu = new System.Windows.Forms.ContextMenu();
			this._menuInsert = new System.Windows.Forms.MenuItem();
			this._menuDelete = new System.Windows.Forms.MenuItem();
			this._menuSep = new System.Windows.Forms.MenuItem();
			this._menuUp = new System.Windows.Forms.MenuItem();
			this._menuDown = new System.Windows.Forms.MenuItem();
			this.diagram = new MindFusion.Diagramming.Diagram();
			this.diagramView = new MindFusion.Diagramming.WinForms.DiagramView();
			this._pnlTools.SuspendLayout();
			this.SuspendLayout();
			// 
			// _btnNewClass
			// 
			this._btnNewClass.FlatStyle = System.Windows.Forms.FlatStyle.Popup;
			this._btnNewClass.ImageAlign = System.Drawing.ContentAlignment.BottomRight;
			this._btnNewClass.ImageIndex = 0;
			this._btnNewClass.ImageList = this._icons;
			this._btnNewClass.Location = new System.Drawing.Point(104, 4);
			this._btnNewClass.Name = "_btnNewClass";
			this._btnNewClass.Size = new System.Drawing.Size(24, 24);
			this._btnNewClass.TabIndex = 1;
			this._tooltip.SetToolTip(this._btnNewClass, "New class");
			this._btnNewClass.Click += new System.EventHandler(this._btnNewClass_Click);
			// 
			// _icons
			// 
			this._icons.ImageSize = new System.Drawing.Size(16, 16);
			this._icons.ImageStream = ((System.Windows.Forms.ImageListStreamer)(resources.GetObject("_icons.ImageStream")));
			this._icons.TransparentColor = System.Drawing.Color.Transparent;
			// 
			// _btnDelete
			// 
			this._btnDelete.FlatStyle = System.Windows.Forms.FlatStyle.Popup;
			this._btnDelete.ImageAlign = System.Drawing.ContentAlignment.BottomRight;
			this._btnDelete.ImageIndex = 2;
			this._btnDelete.ImageList = this._icons;
			this._btnDelete.Location = new System.Drawing.Point(208, 4);
			this._btnDelete.Name = "_btnDelete";
			this._btnDelete.Size = new System.Drawing.Size(24, 24);
			this._btnDelete.TabIndex = 1;
			this._tooltip.SetToolTip(this._btnDelete, "Delete selected element");
			this._btnDelete.Click += new System.EventHandler(this._btnDelete_Click);
			// 
			// _btnNewIface
			// 
			this._btnNewIface.FlatStyle = System.Windows.Forms.FlatStyle.Popup;
			this._btnNewIface.ImageAlign = System.Drawing.ContentAlignment.BottomRight;
			this._btnNewIface.ImageIndex = 5;
			this._btnNewIface.ImageList = this._icons;
			this._btnNewIface.Location = new System.Drawing.Point(128, 4);
			this._btnNewIface.Name = "_btnNewIface";
			this._btnNewIface.Size = new System.Drawing.Size(24, 24);
			this._btnNewIface.TabIndex = 1;
			this._tooltip.SetToolTip(this._btnNewIface, "New interface");
			this._btnNewIface.Click += new System.EventHandler(this._btnNewIface_Click);
			// 
			// _btnNewEnum
			// 
			this._btnNewEnum.FlatStyle = System.Windows.Forms.FlatStyle.Popup;
			this._btnNewEnum.ImageAlign = System.Drawing.ContentAlignment.BottomRight;
			this._btnNewEnum.ImageIndex = 4;
			this._btnNewEnum.ImageList = this._icons;
			this._btnNewEnum.Location = new System.Drawing.Point(152, 4);
			this._btnNewEnum.Name = "_btnNewEnum";
			this._btnNewEnum.Size = new System.Drawing.Size(24, 24);
			this._btnNewEnum.TabIndex = 1;
			this._tooltip.SetToolTip(this._btnNewEnum, "New enum");
			this._btnNewEnum.Click += new System.EventHandler(this._btnNewEnum_Click);
			// 
			// _btnDerive
			// 
			this._btnDerive.FlatStyle = System.Windows.Forms.FlatStyle.Popup;
			this._btnDerive.ImageAlign = System.Drawing.ContentAlignment.BottomRight;
			this._btnDerive.ImageIndex = 3;
			this._btnDerive.ImageList = this._icons;
			this._btnDerive.Location = new System.Drawing.Point(240, 4);
			this._btnDerive.Name = "_btnDerive";
			this._btnDerive.Size = new System.Drawing.Size(24, 24);
			this._btnDerive.TabIndex = 1;
			this._tooltip.SetToolTip(this._btnDerive, "Derive link");
			this._btnDerive.Click += new System.EventHandler(this._btnDerive_Click);
			// 
			// _btnCompose
			// 
			this._btnCompose.FlatStyle = System.Windows.Forms.FlatStyle.Popup;
			this._btnCompose.ImageAlign = System.Drawing.ContentAlignment.BottomRight;
			this._btnCompose.ImageIndex = 1;
			this._btnCompose.ImageList = this._icons;
			this._btnCompose.Location = new System.Drawing.Point(264, 4);
			this._btnCompose.Name = "_btnCompose";
			this._btnCompose.Size = new System.Drawing.Size(24, 24);
			this._btnCompose.TabIndex = 1;
			this._tooltip.SetToolTip(this._btnCompose, "Composition link");
			this._btnCompose.Click += new System.EventHandler(this._btnCompose_Click);
			// 
			// _btnLinkNotation
			// 
			this._btnLinkNotation.FlatStyle = System.Windows.Forms.FlatStyle.Popup;
			this._btnLinkNotation.ImageAlign = System.Drawing.ContentAlignment.BottomRight;
			this._btnLinkNotation.ImageIndex = 8;
			this._btnLinkNotation.ImageList = this._icons;
			this._btnLinkNotation.Location = new System.Drawing.Point(288, 4);
			this._btnLinkNotation.Name = "_btnLinkNotation";
			this._btnLinkNotation.Size = new System.Drawing.Size(24, 24);
			this._btnLinkNotation.TabIndex = 1;
			this._tooltip.SetToolTip(this._btnLinkNotation, "Annotation link");
			this._btnLinkNotation.Click += new System.EventHandler(this._btnLinkNotation_Click);
			// 
			// _btnNotation
			// 
			this._btnNotation.FlatStyle = System.Windows.Forms.FlatStyle.Popup;
			this._btnNotation.ImageAlign = System.Drawing.ContentAlignment.BottomRight;
			this._btnNotation.ImageIndex = 7;
			this._btnNotation.ImageList = this._icons;
			this._btnNotation.Location = new System.Drawing.Point(176, 4);
			this._btnNotation.Name = "_btnNotation";
			this._btnNotation.Size = new System.Drawing.Size(24, 24);
			this._btnNotation.TabIndex = 1;
			this._tooltip.SetToolTip(this._btnNotation, "New annotation");
			this._btnNotation.Click += new System.EventHandler(this._btnNotation_Click);
			// 
			// _pnlTools
			// 
			this._pnlTools.BackColor = System.Drawing.SystemColors.Control;
			this._pnlTools.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
			this._pnlTools.Controls.Add(this._btnNewClass);
			this._pnlTools.Controls.Add(this._cbZoom);
			this._pnlTools.Controls.Add(this._btnDelete);
			this._pnlTools.Controls.Add(this._btnNewIface);
			this._pnlTools.Controls.Add(this._btnNewEnum);
			this._pnlTools.Controls.Add(this._btnDerive);
			this._pnlTools.Controls.Add(this._btnCompose);
			this._pnlTools.Controls.Add(this._btnLinkNotation);
			this._pnlTools.Controls.Add(this._btnNotation);
			this._pnlTools.Dock = System.Windows.Forms.DockStyle.Top;
			this._pnlTools.Location = new System.Drawing.Point(0, 0);
			this._pnlTools.Name = "_pnlTools";
			this._pnlTools.Size = new System.Drawing.Size(464, 32);
			this._pnlTools.TabIndex = 6;
			// 
			// _cbZoom
			// 
			this._cbZoom.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
			this._cbZoom.Items.AddRange(new object[] {
														 "10",
														 "25",
														 "50",
														 "100",
														 "150"});
			this._cbZoom.Location = new System.Drawing.Point(8, 6);
			this._cbZoom.Name = "_cbZoom";
			this._cbZoom.Size = new System.Drawing.Size(88, 21);
			this._cbZoom.TabIndex = 0;
			this._cbZoom.SelectedIndexChanged += new System.EventHandler(this._cbZoom_SelectedIndexChanged);
			// 
			// _cmenu
			// 
			this._cmenu.MenuItems.AddRange(new System.Windows.Forms.MenuItem[] {
					this._menuInsert,
					this._menuDelete,
					this._menuSep,
					this._menuUp,
					this._menuDown});
			// 
			// _menuInsert
			// 
			this._menuInsert.Index = 0;
			this._menuInsert.Text = "Insert";
			this._menuInsert.Click += new System.EventHandler(this._menuInsert_Click);
			// 
			// _menuDelete
			// 
			this._menuDelete.Index = 1;
			this._menuDelete.Text = "&Delete";
			this._menuDelete.Click += new System.EventHandler(this._menuDelete_Click);
			// 
			// _menuSep
			// 
			this._menuSep.Index = 2;
			this._menuSep.Text = "-";
			// 
			// _menuUp
			// 
			this._menuUp.Index = 3;
			this._menuUp.Text = "&Up";
			this._menuUp.Click += new System.EventHandler(this._menuUp_Click);
			// 
			// _menuDown
			// 
			this._menuDown.Index = 4;
			this._menuDown.Text = "&Down";
			this._menuDown.Click += new System.EventHandler(this._menuDown_Click);
			// 
			// diagram
			// 
			this.diagram.AllowLinksRepeat = false;
			this.diagram.AllowSelfLoops = false;
			this.diagram.BackBrush = new MindFusion.Drawing.SolidBrush("#FFE6E6FA");
			this.diagram.BackgroundImage =
				((System.Drawing.Image)(resources.GetObject("diagram.BackgroundImage")));
			this.diagram.BackgroundImageAlign = MindFusion.Drawing.ImageAlign.Tile;
			this.diagram.Bounds = ((System.Drawing.RectangleF)(resources.GetObject("diagram.Bounds")));
			this.diagram.CellFrameStyle = MindFusion.Diagramming.CellFrameStyle.None;
			this.diagram.ContainerMargin = 10;
			this.diagram.ContainerMinimumSize =
				((System.Drawing.SizeF)(resources.GetObject("diagram.ContainerMinimumSize")));
			this.diagram.DisabledHandlesColor = System.Drawing.Color.Transparent;
			this.diagram.DynamicLinks = true;
			this.diagram.Font = new System.Drawing.Font("Tahoma", 2.4F, System.Drawing.FontStyle.Regular,
				System.Drawing.GraphicsUnit.World);
			this.diagram.Interaction = null;
			this.diagram.LinkBrush = new MindFusion.Drawing.SolidBrush("#FFFFFFFF");
			this.diagram.LinkCascadeOrientation = MindFusion.Diagramming.Orientation.Vertical;
			this.diagram.LinkHeadShape = MindFusion.Diagramming.ArrowHead.LineEnds;
			this.diagram.LinkSegments = ((System.Int16)(3));
			this.diagram.LinkStyle = MindFusion.Diagramming.LinkStyle.Cascading;
			this.diagram.SelectAfterCreate = false;
			this.diagram.ShadowColor = System.Drawing.Color.FromArgb(((System.Byte)(100)), ((System.Byte)(0)),
				((System.Byte)(0)), ((System.Byte)(0)));
			this.diagram.ShadowOffsetX = 0.4F;
			this.diagram.ShadowOffsetY = 0.4F;
			this.diagram.ShadowsStyle = MindFusion.Diagramming.ShadowsStyle.None;
			this.diagram.ShapeHandlesStyle = MindFusion.Diagramming.HandlesStyle.Round;
			this.diagram.SnapToAnchor = MindFusion.Diagramming.SnapToAnchor.OnCreateOrModify;
			this.diagram.TableBrush = new MindFusion.Drawing.SolidBrush("#96E0E0E0");
			this.diagram.TableCaption = "";
			this.diagram.TableColumnCount = 1;
			this.diagram.TableConnectionStyle = MindFusion.Diagramming.TableConnectionStyle.Table;
			this.diagram.TableHandlesStyle = MindFusion.Diagramming.HandlesStyle.Round;
			this.diagram.TableRowCount = 0;
			this.diagram.TableRowHeight = 4;
			this.diagram.CellClicked +=
				new MindFusion.Diagramming.CellEventHandler(this.diagram_CellClicked);
			this.diagram.LinkDeleted +=
				new MindFusion.Diagramming.LinkEventHandler(this.diagram_LinkDeleted);
			this.diagram.LinkCreated +=
				new MindFusion.Diagramming.LinkEventHandler(this.diagram_LinkCreated);
			this.diagram.NodeClicked +=
				new MindFusion.Diagramming.NodeEventHandler(this.diagram_NodeClicked);
			// 
			// diagramView
			// 
			this.diagramView.AllowInplaceEdit = true;
			this.diagramView.Behavior = MindFusion.Diagramming.Behavior.Design;
			this.diagramView.Diagram = this.diagram;
			this.diagramView.Dock = System.Windows.Forms.DockStyle.Fill;
			this.diagramView.InplaceEditFont = new System.Drawing.Font("Tahoma", 7F);
			this.diagramView.Location = new System.Drawing.Point(0, 32);
			this.diagramView.Name = "diagramView";
			this.diagramView.PrintOptions.RenderTarget =
				MindFusion.Diagramming.RenderTarget.ReferenceGraphics;
			this.diagramView.PrintOptions.TargetView = null;
			this.diagramView.Size = new System.Drawing.Size(464, 366);
			this.diagramView.SmoothingMode = System.Drawing.Drawing2D.SmoothingMode.AntiAlias;
			this.diagramView.TabIndex = 7;
			this.diagramView.Text = "diagramView1";
			// 
			// DiagramForm
			// 
			this.AutoScaleBaseSize = new System.Drawing.Size(5, 13);
			this.BackColor = System.Drawing.Color.Lavender;
			this.ClientSize = new System.Drawing.Size(464, 398);
			this.Controls.Add(this.diagramView);
			this.Controls.Add(this._pnlTools);
			this.Icon = ((System.Drawing.Icon)(resources.GetObject("$this.Icon")));
			this.Name = "DiagramForm";
			this.ShowInTaskbar = false;
			this.Text = "Class diagram";
			this.WindowState = System.Windows.Forms.FormWindowState.Maximized;
			this.Closing +=
				new System.ComponentModel.CancelEventHandler(this.DiagramForm_Closing);
			this.Load += new System.EventHandler(this.DiagramForm_Load);
			this._pnlTools.ResumeLayout(false);
			this.ResumeLayout(false);

		}
		#endregion

		#region Event Handlers

		/// <summary>
		/// Saves on every close and never sets e.Cancel, so closing always goes ahead.
		/// </summary>
		private void DiagramForm_Closing(object sender, System.ComponentModel.CancelEventArgs e)
		{
			Save();
		}
		/// <summary>
		/// Maps the selected index to a zoom percent, so index 2 gives a ZoomFactor of 50.
		/// </summary>
		private void _cbZoom_SelectedIndexChanged(object sender, System.EventArgs e)
		{
			// dialog items : 10, 25, 50, 100, 150
			short[] scale = { 10, 25, 50, 100, 150 };

			// SelectedIndex is -1 when no item is selected, which would be outside the array.
			if (_cbZoom.SelectedIndex == -1)
				return;

			// scale must list the same values in the same order as the combo items, since the
			// index is used directly.
			diagramView.ZoomFactor = scale[_cbZoom.SelectedIndex];
		}

		/// <summary>
		/// Adds a class table at (10, 10) with a width of 30 and room for the caption only.
		/// </summary>
		private void _btnNewClass_Click(object sender, System.EventArgs e)
		{
			TableNode node = new TableNode(diagram);
			// Tables start with no rows, so the height is the caption plus a 2-unit margin.
			node.Bounds = new RectangleF(10f, 10f, 30f, diagram.TableCaptionHeight + 2f);

			node.Caption = "Class";
			// The single column sizes itself to fit its widest text.
			node.Columns[0].ColumnStyle = MindFusion.Diagramming.ColumnStyle.AutoWidth;
			node.AnchorPattern = AnchorPattern.TopInBottomOut;
			// With only Move enabled the user cannot resize the table, so its height changes only
			// through _menuInsert_Click and _menuDelete_Click.
			node.EnabledHandles = AdjustmentHandles.Move;

			diagram.Nodes.Add(node);
		}

		/// <summary>
		/// Same setup as a class table, but with an italic caption and a steel-blue fill at alpha
		/// 150.
		/// </summary>
		private void _btnNewIface_Click(object sender, System.EventArgs e)
		{
			TableNode node = new TableNode(diagram);
			node.Bounds = new RectangleF(10f, 10f, 30f, diagram.TableCaptionHeight + 2f);

			node.Font = _fntIface;
			node.Caption = "Interface";
			node.Columns[0].ColumnStyle = MindFusion.Diagramming.ColumnStyle.AutoWidth;
			node.AnchorPattern = AnchorPattern.TopInBottomOut;
			node.Brush = new MindFusion.Drawing.SolidBrush(Color.FromArgb(150, Color.LightSteelBlue));
			node.EnabledHandles = AdjustmentHandles.Move;

			diagram.Nodes.Add(node);
		}

		/// <summary>
		/// Unlike the class and interface tables, no AnchorPattern is set, so the enum table keeps
		/// the default. It uses the bold font and a pale goldenrod fill.
		/// </summary>
		private void _btnNewEnum_Click(object sender, System.EventArgs e)
		{
			TableNode node = new TableNode(diagram);
			node.Bounds = new RectangleF(10f, 10f, 30f, diagram.TableCaptionHeight + 2f);

			node.Font = _fntEnum;
			node.Caption = "Enum";
			node.Columns[0].ColumnStyle = MindFusion.Diagramming.ColumnStyle.AutoWidth;
			node.Brush = new MindFusion.Drawing.SolidBrush(Color.FromArgb(150, Color.PaleGoldenrod));
			node.EnabledHandles = AdjustmentHandles.Move;

			diagram.Nodes.Add(node);
		}

		/// <summary>
		/// Adds a 25 by 15 note shape with a gradient fill. diagram_LinkCreated later attaches it
		/// to whatever it is linked to.
		/// </summary>
		private void _btnNotation_Click(object sender, System.EventArgs e)
		{
			ShapeNode shape = new ShapeNode(diagram);

			shape.Bounds = new RectangleF(10f, 10f, 25f, 15f);

			shape.Brush = new MindFusion.Drawing.LinearGradientBrush(
				Color.FromArgb(100, Color.White), Color.PaleGreen, 30);
			shape.Text = "<note>";
			shape.Pen = new MindFusion.Drawing.Pen(Color.Black, 0);

			shape.Pen.CompoundArray = new float[] { 0, 0.1f, 0.9f, 1f };

			// Places the note text at the top left instead of centering it.
			shape.TextFormat.Alignment = StringAlignment.Near;
			shape.TextFormat.LineAlignment = StringAlignment.Near;

			diagram.Nodes.Add(shape);
		}

		/// <summary>
		/// Moves the text of the clicked row up one place by swapping it with the row above.
		/// </summary>
		private void _menuUp_Click(object sender, System.EventArgs e)
		{
			// Row 0 has no row above it, and _row equal to RowCount means no row was hit.
			if (_row > 0 && _row < _table.RowCount && _table.RowCount > 1)
			{
				// Only the cell text is swapped, so the row count and node height stay the same.
				string text = _table[0, _row - 1].Text;
				_table[0, _row - 1].Text = _table[0, _row].Text;
				_table[0, _row].Text = text;
			}
		}

		/// <summary>
		/// Swaps the clicked row's text with the row below. The last row has no row below, so it is
		/// skipped.
		/// </summary>
		private void _menuDown_Click(object sender, System.EventArgs e)
		{
			// Also false for the RowCount value that stands for a click off every row.
			if (_row < _table.RowCount - 1)
			{
				string text = _table[0, _row + 1].Text;
				_table[0, _row + 1].Text = _table[0, _row].Text;
				_table[0, _row].Text = text;
			}
		}

		/// <summary>
		/// Inserts before the clicked row, which pushes that row and the ones after it down. When
		/// _row equals RowCount, for example 2 on a table with 2 rows, the new row is added at the
		/// end.
		/// </summary>
		private void _menuInsert_Click(object sender, System.EventArgs e)
		{
			_table.InsertRow(_row);
			_table[0, _row].Text = "<item>";

			RectangleF rc = _table.Bounds;
			// The box grows by one row height for each inserted row, because new tables start with
			// no rows and only the move handle is enabled.
			rc.Height += _table.RowHeight;
			_table.Bounds = rc;
		}

		private void _menuDelete_Click(object sender, System.EventArgs e)
		{
			// Skips the RowCount value that stands for a click off every row, so there is always a
			// row to delete.
			if (_row >= _table.RowCount)
				return;

			_table.DeleteRow(_row);

			RectangleF rc = _table.Bounds;
			// Shrinks by one row height to mirror the insert.
			rc.Height -= _table.RowHeight;
			_table.Bounds = rc;
		}

		/// <summary>
		/// Removes the selected nodes and links from the diagram.
		/// </summary>
		private void _btnDelete_Click(object sender, System.EventArgs e)
		{
			// The first item is removed each time until the selection is empty.
			while (diagram.Selection.Items.Count > 0)
				diagram.Items.Remove(diagram.Selection.Items[0]);
		}

		/// <summary>
		/// Derive links end in line ends and run as vertical cascades with 3 segments.
		/// </summary>
		private void _btnDerive_Click(object sender, System.EventArgs e)
		{
			// These settings apply only to links drawn after the click; existing links keep their
			// look.
			diagram.LinkHeadShape = ArrowHead.LineEnds;
			diagram.LinkStyle = LinkStyle.Cascading;
			diagram.LinkSegments = 3;
			diagram.LinkCascadeOrientation = MindFusion.Diagramming.Orientation.Vertical;
		}

		/// <summary>
		/// Composition links end in a diamond and cascade horizontally.
		/// </summary>
		private void _btnCompose_Click(object sender, System.EventArgs e)
		{
			diagram.LinkHeadShape = ArrowHead.Diamond;
			diagram.LinkStyle = LinkStyle.Cascading;
			diagram.LinkSegments = 3;
			diagram.LinkCascadeOrientation = MindFusion.Diagramming.Orientation.Horizontal;
		}

		/// <summary>
		/// Annotation links are plain single-segment polylines with no head. The cascade
		/// orientation is left as it was, since polylines do not cascade.
		/// </summary>
		private void _btnLinkNotation_Click(object sender, System.EventArgs e)
		{
			diagram.LinkHeadShape = ArrowHead.None;
			diagram.LinkStyle = LinkStyle.Polyline;
			diagram.LinkSegments = 1;
		}

		/// <summary>
		/// Sets the shape used for nodes the user draws directly on the diagram.
		/// </summary>
		private void DiagramForm_Load(object sender, System.EventArgs e)
		{
			diagram.DefaultShape = Shapes.Rectangle;
		}

		#region Diagram Event Handlers

		private void diagram_CellClicked(object sender, MindFusion.Diagramming.CellEventArgs e)
		{
		}

		/// <summary>
		/// Attaches a note to the node at the other end of a new link. For example, with a link
		/// from a class table to a note, the destination is a ShapeNode, so the note is attached to
		/// the table at its top-left corner.
		/// </summary>
		private void diagram_LinkCreated(object sender, MindFusion.Diagramming.LinkEventArgs e)
		{
			ShapeNode node = null;
			DiagramNode parent = null;

			// When both ends are ShapeNodes, the destination is the one attached.
			if (e.Link.Origin is ShapeNode)
			{
				node = (ShapeNode)e.Link.Origin;
				parent = e.Link.Destination;
			}
			if (e.Link.Destination is ShapeNode)
			{
				node = (ShapeNode)e.Link.Destination;
				parent = e.Link.Origin;
			}

			if (node != null)
			{
				// The note then follows the node it is linked to.
				node.AttachTo(parent, AttachToNode.TopLeft);
			}
		}

		/// <summary>
		/// Undoes what diagram_LinkCreated did. When one end is a ShapeNode, it is detached from
		/// the group of the node at the other end.
		/// </summary>
		private void diagram_LinkDeleted(object sender, MindFusion.Diagramming.LinkEventArgs e)
		{
			ShapeNode shape = null;
			DiagramNode node = null;

			if (e.Link.Origin is ShapeNode)
			{
				shape = (ShapeNode)e.Link.Origin;
				node = e.Link.Destination;
			}
			if (e.Link.Destination is ShapeNode)
			{
				shape = (ShapeNode)e.Link.Destination;
				node = e.Link.Origin;
			}

			// Detaches only when the other end has a subordinate group.
			if (shape != null && node.SubordinateGroup != null)
			{
				node.SubordinateGroup.Detach(shape);
			}
		}

		#endregion

		private void diagram_NodeClicked(object sender, MindFusion.Diagramming.NodeEventArgs e)
		{
			TableNode node = e.Node as TableNode;
			// Only a right click on a table node opens the row menu; the node and row are kept
			// in _table and _row for the menu handlers.
			if (e.MouseButton == MouseButtons.Right && node != null)
			{
				_table = node;
				int r = 0, c = 0;
				// Fills r and c with the hit cell. c is not used, because these tables have one
				// column.
				node.CellFromPoint(e.MousePosition, ref r, ref c);
				_row = r;
				// A click off every row leaves r negative; it becomes RowCount, so Insert adds at
				// the end while Delete, Up and Down do nothing.
				if (_row < 0)
					_row = _table.RowCount;
				// DocToClient turns the click's diagram coordinates into view pixels, so the menu
				// opens where the user clicked.
				_cmenu.Show(diagramView, diagramView.DocToClient(e.MousePosition));
			}
		}
		#endregion
	}
}
