/*
 * Lets the user edit one class shape, a TableNode, through a modal dialog. Assigning EditedClass
 * fills the name box, lists base and derived class captions from incoming and outgoing links, and
 * sorts non-header rows into a method list and a property list. Each list box is paired with a
 * text box. The shared cycleProtect flag keeps selection and typing mirrored between them, and
 * buttons add, delete and reorder items. On OK, OnOkBtn writes the caption back and rebuilds every
 * row of the node from the two lists, in the same layout the setter reads.
 */
using System;
using System.Drawing;
using System.Windows.Forms;

using MindFusion.Diagramming;
using MindFusion.Drawing;

namespace FCDemoNET
{
	/// <summary>
	/// Summary description for ClassInfoForm.
	/// </summary>
	public partial class ClassInfoForm : System.Windows.Forms.Form
	{
		private System.Windows.Forms.Label _nameLabel;
		private System.Windows.Forms.TextBox _nameEdit;
		private System.Windows.Forms.Label _derivedLabel;
		private System.Windows.Forms.Label _baseLabel;
		private System.Windows.Forms.ListBox _baseList;
		private System.Windows.Forms.ListBox _derivedList;
		private System.Windows.Forms.ImageList _imageList;
		private System.Windows.Forms.Button _okBtn;
		private System.Windows.Forms.Button _cancelBtn;
		/// <summary>
		/// Owns the image list that the add, delete, up and down buttons draw from, and is disposed
		/// with the form.
		/// </summary>
		private System.ComponentModel.IContainer components;

		// data
		private TableNode _editedClass;
		/// <summary>
		/// Items are plain strings, and the handlers cast them back with (string), so anything
		/// added here must be a string.
		/// </summary>
		private System.Windows.Forms.ListBox _methodList;
		private System.Windows.Forms.Button _addMethodBtn;
		private System.Windows.Forms.Button _delMethodBtn;
		private System.Windows.Forms.Button _downMethodBtn;
		private System.Windows.Forms.Button _upMethodBtn;
		private System.Windows.Forms.Label _lbMethods;
		private System.Windows.Forms.Label _lbProperties;
		private System.Windows.Forms.TextBox _methodEdit;
		private System.Windows.Forms.Button _addPropertyBtn;
		private System.Windows.Forms.ListBox _propertyList;
		private System.Windows.Forms.Button _delPropertyBtn;
		private System.Windows.Forms.Button _upPropertyBtn;
		private System.Windows.Forms.Button _downPropertyBtn;
		private System.Windows.Forms.TextBox _propertyEdit;
		private System.Windows.Forms.TextBox _nameField;
		private System.Windows.Forms.ListView _propsList;
		private System.Windows.Forms.ListView _methodsList;

		/// <summary>
		/// Assigning loads the node into the dialog. The value must not be null, and the lists
		/// are only appended to, so assign it once per form instance.
		/// </summary>
		public TableNode EditedClass
		{
			get { return _editedClass; }
			set
			{
				_editedClass = value;
				// The caption fills the name box, and OnOkBtn copies the box back into Caption on
				// OK.
				_nameEdit.Text = _editedClass.Caption;

				// incoming links are base classes
				DiagramLinkCollection links = _editedClass.IncomingLinks;
				// Only the caption of each linked node is listed, so two bases with the same
				// caption show up as two identical entries.
				if(links != null)
				{
					foreach(DiagramLink link in links)
					{
						// Links whose other end is not a TableNode are skipped.
						if(link.Origin is TableNode)
							_baseList.Items.Add((link.Origin as TableNode).Caption);
					}
				}

				// outgoing links are derived classes
				links = _editedClass.OutgoingLinks;
				if(links != null)
				{
					foreach(DiagramLink link in links)
					{
						if(link.Destination is TableNode)
							_derivedList.Items.Add((link.Destination as TableNode).Caption);
					}
				}

				// first rows are methods
				int region = 0;
				// Each header row starts a new region. Rows after the first header count as
				// methods; all other rows, including any before the first header, count as
				// properties. Example: header, a(), header, x lists a() as a method and x as a
				// property.
				for(int i=0; i<_editedClass.RowCount; i++)
				{
					// A row counts by its Header flag, not by its position, which is why OnOkBtn
					// marks both of its title rows as headers.
					if(_editedClass.Rows[i].Header)
					{
						// switch region
						region++;
					}
					else
					{
						// list method or property
						if(region == 1)
							_methodList.Items.Add(_editedClass[1, i].Text);
						else
							_propertyList.Items.Add(_editedClass[1, i].Text);
					}
				}

				// Setting SelectedIndex also raises OnMethodChanged, which fills the edit box too.
				if(_methodList.Items.Count > 0)
				{
					_methodList.SelectedIndex = 0;
					_methodEdit.Text = (string)_methodList.Items[0];
				}
			}
		}
		
		public ClassInfoForm()
		{
			//
			// Required for Windows Form Designer support
			//
			InitializeComponent();
		}

		/// <summary>
		/// Clean up any resources being used.
		/// </summary>
		protected override void Dispose( bool disposing )
		{
			if( disposing )
			{
				if(components != null)
				{
					components.Dispose();
				}
			}
			base.Dispose( disposing );
		}

		#region Windows Form Designer generated code
		///<summary>
		/// Required method for Designer support - do not modify
		/// the contents of this method with the code editor.
		///</summary>
		private void InitializeComponent()
		{
			this.components = new System.ComponentModel.Container();
			System.Resources.ResourceManager resources = new System.Resources.ResourceManager(typeof(ClassInfoForm));
			this._nameLabel = new System.Windows.Forms.Label();
			this._nameEdit = new System.Windows.Forms.TextBox();
			this._derivedLabel = new System.Windows.Forms.Label();
			this._baseLabel = new System.Windows.Forms.Label();
			this._baseList = new System.Windows.Forms.ListBox();
			this._derivedList = new System.Windows.Forms.ListBox();
			this._lbMethods = new System.Windows.Forms.Label();
			this._methodList = new System.Windows.Forms.ListBox();
			this._addMethodBtn = new System.Windows.Forms.Button();
			this._imageList = new System.Windows.Forms.ImageList(this.components);
			this._delMethodBtn = new System.Windows.Forms.Button();
			this._downMethodBtn = new System.Windows.Forms.Button();
			this._upMethodBtn = new System.Windows.Forms.Button();
			this._methodEdit = new System.Windows.Forms.TextBox();
			this._okBtn = new System.Windows.Forms.Button();
			this._cancelBtn = new System.Windows.Forms.Button();
			this._addPropertyBtn = new System.Windows.Forms.Button();
			this._propertyList = new System.Windows.Forms.ListBox();
			this._lbProperties = new System.Windows.Forms.Label();
			this._delPropertyBtn = new System.Windows.Forms.Button();
			this._upPropertyBtn = new System.Windows.Forms.Button();
			this._downPropertyBtn = new System.Windows.Forms.Button();
			this._propertyEdit = new System.Windows.Forms.TextBox();
			this.SuspendLayout();
			// 
			// _nameLabel
			// 
			this._nameLabel.Location = new System.Drawing.Point(7, 20);
			this._nameLabel.Name = "_nameLabel";
			this._nameLabel.Size = new System.Drawing.Size(46, 14);
			this._nameLabel.TabIndex = 0;
			this._nameLabel.Text = "Name:";
			// 
			// _nameEdit
			// 
			this._nameEdit.Location = new System.Drawing.Point(62, 17);
			this._nameEdit.Name = "_nameEdit";
			this._nameEdit.Size = new System.Drawing.Size(154, 20);
			this._nameEdit.TabIndex = 1;
			this._nameEdit.Text = "";
			// 
			// _derivedLabel
			// 
			this._derivedLabel.Location = new System.Drawing.Point(224, 51);
			this._derivedLabel.Name = "_derivedLabel";
			this._derivedLabel.Size = new System.Drawing.Size(113, 16);
			this._derivedLabel.TabIndex = 2;
			this._derivedLabel.Text = "Derived classes:";
			// 
			// _baseLabel
			// 
			this._baseLabel.Location = new System.Drawing.Point(7, 51);
			this._baseLabel.Name = "_baseLabel";
			this._baseLabel.Size = new System.Drawing.Size(112, 14);
			this._baseLabel.TabIndex = 2;
			this._baseLabel.Text = "Base classes:";
			// 
			// _baseList
			// 
			this._baseList.Location = new System.Drawing.Point(7, 72);
			this._baseList.Name = "_baseList";
			this._baseList.Size = new System.Drawing.Size(209, 82);
			this._baseList.TabIndex = 3;
			// 
			// _derivedList
			// 
			this._derivedList.Location = new System.Drawing.Point(224, 72);
			this._derivedList.Name = "_derivedList";
			this._derivedList.Size = new System.Drawing.Size(208, 82);
			this._derivedList.TabIndex = 3;
			// 
			// _lbMethods
			// 
			this._lbMethods.Location = new System.Drawing.Point(7, 168);
			this._lbMethods.Name = "_lbMethods";
			this._lbMethods.Size = new System.Drawing.Size(209, 14);
			this._lbMethods.TabIndex = 2;
			this._lbMethods.Text = "Methods:";
			// 
			// _methodList
			// 
			this._methodList.IntegralHeight = false;
			this._methodList.Location = new System.Drawing.Point(7, 190);
			this._methodList.Name = "_methodList";
			this._methodList.Size = new System.Drawing.Size(185, 98);
			this._methodList.TabIndex = 4;
			this._methodList.SelectedIndexChanged += new System.EventHandler(this.OnMethodChanged);
			// 
			// _addMethodBtn
			// 
			this._addMethodBtn.ImageAlign = System.Drawing.ContentAlignment.BottomRight;
			this._addMethodBtn.ImageIndex = 0;
			this._addMethodBtn.ImageList = this._imageList;
			this._addMethodBtn.Location = new System.Drawing.Point(192, 192);
			this._addMethodBtn.Name = "_addMethodBtn";
			this._addMethodBtn.Size = new System.Drawing.Size(24, 24);
			this._addMethodBtn.TabIndex = 5;
			this._addMethodBtn.Click += new System.EventHandler(this.OnAddMethodBtn);
			// 
			// _imageList
			// 
			this._imageList.ColorDepth = System.Windows.Forms.ColorDepth.Depth24Bit;
			this._imageList.ImageSize = new System.Drawing.Size(16, 16);
			this._imageList.ImageStream = ((System.Windows.Forms.ImageListStreamer)(resources.GetObject("_imageList.ImageStream")));
			this._imageList.TransparentColor = System.Drawing.Color.White;
			// 
			// _delMethodBtn
			// 
			this._delMethodBtn.ImageAlign = System.Drawing.ContentAlignment.BottomRight;
			this._delMethodBtn.ImageIndex = 1;
			this._delMethodBtn.ImageList = this._imageList;
			this._delMethodBtn.Location = new System.Drawing.Point(192, 216);
			this._delMethodBtn.Name = "_delMethodBtn";
			this._delMethodBtn.Size = new System.Drawing.Size(24, 24);
			this._delMethodBtn.TabIndex = 5;
			this._delMethodBtn.Click += new System.EventHandler(this.OnDelMethodBtn);
			// 
			// _downMethodBtn
			// 
			this._downMethodBtn.ImageAlign = System.Drawing.ContentAlignment.BottomRight;
			this._downMethodBtn.ImageIndex = 3;
			this._downMethodBtn.ImageList = this._imageList;
			this._downMethodBtn.Location = new System.Drawing.Point(192, 264);
			this._downMethodBtn.Name = "_downMethodBtn";
			this._downMethodBtn.Size = new System.Drawing.Size(24, 24);
			this._downMethodBtn.TabIndex = 5;
			this._downMethodBtn.Click += new System.EventHandler(this.OnDownMethodBtn);
			// 
			// _upMethodBtn
			// 
			this._upMethodBtn.ImageAlign = System.Drawing.ContentAlignment.BottomRight;
			this._upMethodBtn.ImageIndex = 2;
			this._upMethodBtn.ImageList = this._imageList;
			this._upMethodBtn.Location = new System.Drawing.Point(192, 240);
			this._upMethodBtn.Name = "_upMethodBtn";
			this._upMethodBtn.Size = new System.Drawing.Size(24, 24);
			this._upMethodBtn.TabIndex = 5;
			this._upMethodBtn.Click += new System.EventHandler(this.OnUpMethodBtn);
			// 
			// _methodEdit
			// 
			this._methodEdit.Location = new System.Drawing.Point(7, 296);
			this._methodEdit.Name = "_methodEdit";
			this._methodEdit.Size = new System.Drawing.Size(209, 20);
			this._methodEdit.TabIndex = 6;
			this._methodEdit.Text = "";
			this._methodEdit.TextChanged += new System.EventHandler(this.OnMethodTextChanged);
			// 
			// _okBtn
			// 
			this._okBtn.DialogResult = System.Windows.Forms.DialogResult.OK;
			this._okBtn.Location = new System.Drawing.Point(159, 344);
			this._okBtn.Name = "_okBtn";
			this._okBtn.Size = new System.Drawing.Size(62, 20);
			this._okBtn.TabIndex = 7;
			this._okBtn.Text = "OK";
			this._okBtn.Click += new System.EventHandler(this.OnOkBtn);
			// 
			// _cancelBtn
			// 
			this._cancelBtn.DialogResult = System.Windows.Forms.DialogResult.Cancel;
			this._cancelBtn.Location = new System.Drawing.Point(230, 344);
			this._cancelBtn.Name = "_cancelBtn";
			this._cancelBtn.Size = new System.Drawing.Size(62, 20);
			this._cancelBtn.TabIndex = 8;
			this._cancelBtn.Text = "Cancel";
			// 
			// _addPropertyBtn
			// 
			this._addPropertyBtn.ImageAlign = System.Drawing.ContentAlignment.BottomRight;
			this._addPropertyBtn.ImageIndex = 0;
			this._addPropertyBtn.ImageList = this._imageList;
			this._addPropertyBtn.Location = new System.Drawing.Point(408, 192);
			this._addPropertyBtn.Name = "_addPropertyBtn";
			this._addPropertyBtn.Size = new System.Drawing.Size(24, 24);
			this._addPropertyBtn.TabIndex = 5;
			this._addPropertyBtn.Click += new System.EventHandler(this.OnAddPropertyBtn);
			// 
			// _propertyList
			// 
			this._propertyList.IntegralHeight = false;
			this._propertyList.Location = new System.Drawing.Point(224, 192);
			this._propertyList.Name = "_propertyList";
			this._propertyList.Size = new System.Drawing.Size(185, 98);
			this._propertyList.TabIndex = 4;
			this._propertyList.SelectedIndexChanged += new System.EventHandler(this.OnPropertyChanged);
			// 
			// _lbProperties
			// 
			this._lbProperties.Location = new System.Drawing.Point(224, 168);
			this._lbProperties.Name = "_lbProperties";
			this._lbProperties.Size = new System.Drawing.Size(208, 14);
			this._lbProperties.TabIndex = 2;
			this._lbProperties.Text = "Properties:";
			// 
			// _delPropertyBtn
			// 
			this._delPropertyBtn.ImageAlign = System.Drawing.ContentAlignment.BottomRight;
			this._delPropertyBtn.ImageIndex = 1;
			this._delPropertyBtn.ImageList = this._imageList;
			this._delPropertyBtn.Location = new System.Drawing.Point(408, 216);
			this._delPropertyBtn.Name = "_delPropertyBtn";
			this._delPropertyBtn.Size = new System.Drawing.Size(24, 24);
			this._delPropertyBtn.TabIndex = 5;
			this._delPropertyBtn.Click += new System.EventHandler(this.OnDelPropertyBtn);
			// 
			// _upPropertyBtn
			// 
			this._upPropertyBtn.ImageAlign = System.Drawing.ContentAlignment.BottomRight;
			this._upPropertyBtn.ImageIndex = 2;
			this._upPropertyBtn.ImageList = this._imageList;
			this._upPropertyBtn.Location = new System.Drawing.Point(408, 240);
			this._upPropertyBtn.Name = "_upPropertyBtn";
			this._upPropertyBtn.Size = new System.Drawing.Size(24, 24);
			this._upPropertyBtn.TabIndex = 5;
			this._upPropertyBtn.Click += new System.EventHandler(this.OnUpPropertyBtn);
			// 
			// _downPropertyBtn
			// 
			this._downPropertyBtn.ImageAlign = System.Drawing.ContentAlignment.BottomRight;
			this._downPropertyBtn.ImageIndex = 3;
			this._downPropertyBtn.ImageList = this._imageList;
			this._downPropertyBtn.Location = new System.Drawing.Point(408, 264);
			this._downPropertyBtn.Name = "_downPropertyBtn";
			this._downPropertyBtn.Size = new System.Drawing.Size(24, 24);
			this._downPropertyBtn.TabIndex = 5;
			this._downPropertyBtn.Click += new System.EventHandler(this.OnDownPropertyBtn);
			// 
			// _propertyEdit
			// 
			this._propertyEdit.Location = new System.Drawing.Point(224, 296);
			this._propertyEdit.Name = "_propertyEdit";
			this._propertyEdit.Size = new System.Drawing.Size(209, 20);
			this._propertyEdit.TabIndex = 6;
			this._propertyEdit.Text = "";
			this._propertyEdit.TextChanged += new System.EventHandler(this.OnPropertyTextChanged);
			// 
			// ClassInfoForm
			// 
			this.AcceptButton = this._okBtn;
			this.AutoScaleBaseSize = new System.Drawing.Size(5, 13);
			this.CancelButton = this._cancelBtn;
			this.ClientSize = new System.Drawing.Size(442, 367);
			this.Controls.Add(this._cancelBtn);
			this.Controls.Add(this._okBtn);
			this.Controls.Add(this._methodEdit);
			this.Controls.Add(this._addMethodBtn);
			this.Controls.Add(this._methodList);
			this.Controls.Add(this._baseList);
			this.Controls.Add(this._derivedLabel);
			this.Controls.Add(this._nameEdit);
			this.Controls.Add(this._nameLabel);
			this.Controls.Add(this._baseLabel);
			this.Controls.Add(this._derivedList);
			this.Controls.Add(this._lbMethods);
			this.Controls.Add(this._delMethodBtn);
			this.Controls.Add(this._downMethodBtn);
			this.Controls.Add(this._upMethodBtn);
			this.Controls.Add(this._addPropertyBtn);
			this.Controls.Add(this._propertyList);
			this.Controls.Add(this._lbProperties);
			this.Controls.Add(this._delPropertyBtn);
			this.Controls.Add(this._upPropertyBtn);
			this.Controls.Add(this._downPropertyBtn);
			this.Controls.Add(this._propertyEdit);
			this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog;
			this.MaximizeBox = false;
			this.MinimizeBox = false;
			this.Name = "ClassInfoForm";
			this.ShowInTaskbar = false;
			this.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen;
			this.Text = "Class Information";
			this.ResumeLayout(false);

		}
		#endregion


		/// <summary>
		/// Shared by both list and edit pairs. Copying a list item into its edit box raises
		/// TextChanged, and writing the text back into the list can raise the selection event, so
		/// each handler sets this to stop the other echoing back.
		/// </summary>
		private bool cycleProtect;

		/// <summary>
		/// With no selection (index -1), the edit box keeps whatever text it already had.
		/// </summary>
		private void OnMethodChanged(object sender, System.EventArgs e)
		{
			if(!cycleProtect && _methodList.SelectedIndex >= 0)
			{
				cycleProtect = true;
				_methodEdit.Text = (string)_methodList.SelectedItem;
				cycleProtect = false;
			}
		}

		/// <summary>
		/// Each keystroke replaces the selected list item, so edits apply live. With nothing
		/// selected, typed text stays only in the edit box and is never stored.
		/// </summary>
		private void OnMethodTextChanged(object sender, System.EventArgs e)
		{
			if(!cycleProtect && _methodList.SelectedIndex >= 0)
			{
				cycleProtect = true;
				_methodList.Items[_methodList.SelectedIndex] = _methodEdit.Text;
				cycleProtect = false;
			}
		}

		/// <summary>
		/// Selecting the new placeholder raises OnMethodChanged, which loads it into the edit box
		/// ready to be renamed.
		/// </summary>
		private void OnAddMethodBtn(object sender, System.EventArgs e)
		{
			_methodList.Items.Add("method(...)");
			_methodList.SelectedIndex = _methodList.Items.Count-1;
		}

		/// <summary>
		/// Keeps the same index selected so the next item takes its place; removing the last item
		/// leaves nothing selected.
		/// </summary>
		private void OnDelMethodBtn(object sender, System.EventArgs e)
		{
			int index = _methodList.SelectedIndex;
			if(index >= 0)
			{
				_methodList.Items.RemoveAt(_methodList.SelectedIndex);
				// Example: deleting index 1 of 3 leaves 2 items and reselects index 1, the former
				// third item. Deleting index 2 of 3 fails this check, so nothing is selected.
				if(index < _methodList.Items.Count)
					_methodList.SelectedIndex = index;
			}
		}

		/// <summary>
		/// The first item cannot move up; the selection follows the moved item.
		/// </summary>
		private void OnUpMethodBtn(object sender, System.EventArgs e)
		{
			if(_methodList.SelectedIndex > 0)
			{
				int index = _methodList.SelectedIndex;
				string item = (string)_methodList.Items[index];
				// Swaps through the indexer. With index 2, the items at 1 and 2 trade places, and
				// the selection change then reloads the edit box through OnMethodChanged.
				_methodList.Items[index] = _methodList.Items[index-1];
				_methodList.Items[index-1] = item;
				_methodList.SelectedIndex--;
			}
		}

		/// <summary>
		/// The last item cannot move down.
		/// </summary>
		private void OnDownMethodBtn(object sender, System.EventArgs e)
		{
			// Example: with 3 items, only indexes 0 and 1 can move down. Index -1 (no selection)
			// is also rejected.
			if(_methodList.SelectedIndex >= 0 && _methodList.SelectedIndex < _methodList.Items.Count-1)
			{
				int index = _methodList.SelectedIndex;
				string item = (string)_methodList.Items[index];
				_methodList.Items[index] = _methodList.Items[index+1];
				_methodList.Items[index+1] = item;
				_methodList.SelectedIndex++;
			}
		}

		/// <summary>
		/// Mirrors OnMethodChanged for the property pair, sharing the same guard flag.
		/// </summary>
		private void OnPropertyChanged(object sender, System.EventArgs e)
		{
			if(!cycleProtect && _propertyList.SelectedIndex >= 0)
			{
				cycleProtect = true;
				_propertyEdit.Text = (string)_propertyList.SelectedItem;
				cycleProtect = false;
			}
		}

		/// <summary>
		/// Adds a placeholder and selects it, so it appears in the property edit box at once.
		/// </summary>
		private void OnAddPropertyBtn(object sender, System.EventArgs e)
		{
			_propertyList.Items.Add("property");
			_propertyList.SelectedIndex = _propertyList.Items.Count-1;
		}

		/// <summary>
		/// Same index-keeping rule as OnDelMethodBtn.
		/// </summary>
		private void OnDelPropertyBtn(object sender, System.EventArgs e)
		{
			int index = _propertyList.SelectedIndex;
			if(index >= 0)
			{
				_propertyList.Items.RemoveAt(_propertyList.SelectedIndex);
				if(index < _propertyList.Items.Count)
					_propertyList.SelectedIndex = index;
			}
		}

		/// <summary>
		/// Same swap as OnUpMethodBtn; index 0 cannot move up.
		/// </summary>
		private void OnUpPropertyBtn(object sender, System.EventArgs e)
		{
			if(_propertyList.SelectedIndex > 0)
			{
				int index = _propertyList.SelectedIndex;
				string item = (string)_propertyList.Items[index];
				_propertyList.Items[index] = _propertyList.Items[index-1];
				_propertyList.Items[index-1] = item;
				_propertyList.SelectedIndex--;
			}
		}

		/// <summary>
		/// Same swap as OnDownMethodBtn; the last item cannot move down.
		/// </summary>
		private void OnDownPropertyBtn(object sender, System.EventArgs e)
		{
			if(_propertyList.SelectedIndex >= 0 && _propertyList.SelectedIndex < _propertyList.Items.Count-1)
			{
				int index = _propertyList.SelectedIndex;
				string item = (string)_propertyList.Items[index];
				_propertyList.Items[index] = _propertyList.Items[index+1];
				_propertyList.Items[index+1] = item;
				_propertyList.SelectedIndex++;
			}
		}

		/// <summary>
		/// Mirrors OnMethodTextChanged: typing rewrites the selected property live and is dropped
		/// when nothing is selected.
		/// </summary>
		private void OnPropertyTextChanged(object sender, System.EventArgs e)
		{
			if(!cycleProtect && _propertyList.SelectedIndex >= 0)
			{
				cycleProtect = true;
				_propertyList.Items[_propertyList.SelectedIndex] = _propertyEdit.Text;
				cycleProtect = false;
			}
		}

		/// <summary>
		/// Runs before the dialog closes with OK. Without an edited class, the dialog just closes.
		/// Base and derived lists are display only and are not written back.
		/// </summary>
		private void OnOkBtn(object sender, System.EventArgs e)
		{
			if(_editedClass != null)
			{
				// set name
				_editedClass.Caption = _nameEdit.Text;

				// set methods and properties
				int count = _methodList.Items.Count + _propertyList.Items.Count + 2;
				// pos is the next row to fill. It moves through header, methods, header,
				// properties and ends equal to count.
				int pos = 0;

				// Clears every old row, then rebuilds in the layout the EditedClass setter reads:
				// a header, the methods, a header, the properties, with text in column 1. Example:
				// 3 methods and 2 properties give 7 rows, with headers at 0 and 4.
				_editedClass.RedimTable(0, 0);
				// count adds 2 to the item totals for the two header rows. Column 0 is left for
				// the image and column 1 holds the text the setter reads back.
				_editedClass.RedimTable(2, count);

				// The header cell spans both columns so the title gets the full width.
				_editedClass[0, pos].ColumnSpan = 2;
				_editedClass[0, pos].Text		= "<b>Methods</b>";
				// The Header flag is what the EditedClass setter uses to tell methods from
				// properties when the node is loaded again.
				_editedClass.Rows[pos].Header	= true;
				pos++;

				// Makes column 0 a square cell one row high, holding the centered image.
				_editedClass.Columns[0].Width	= _editedClass.RowHeight;

				foreach(string text in _methodList.Items)
				{
					// Only the alignment is set here; no image is assigned, so column 0 stays
					// empty until one is supplied elsewhere.
					_editedClass[0, pos].ImageAlign	= ImageAlign.Center;
					_editedClass[1, pos].Text		= text;
					pos++;
				}

				// The second header lands at row 1 plus the method count, for example row 4 when
				// there are 3 methods.
				_editedClass[0, pos].ColumnSpan = 2;
				_editedClass[0, pos].Text		= "<b>Properties</b>";
				_editedClass.Rows[pos].Header	= true;
				pos++;

				// Properties fill the remaining rows in list order, so the order set with the up
				// and down buttons is kept.
				foreach(string text in _propertyList.Items)
				{
					_editedClass[0, pos].ImageAlign	= ImageAlign.Center;
					_editedClass[1, pos].Text		= text;
					pos++;
				}
			}
		}
	}
}
