/*
 * Copies the class editor's property and method lists back into the edited table's rows, and lets
 * the user add, edit or remove list entries through two small declaration dialogs. In the table,
 * row 0 holds the caption, row 1 is left alone, properties follow from row 2 and methods come
 * after them. On OK, existing rows are overwritten in place, missing rows are appended and surplus
 * rows are trimmed. Each dialog builds a one-line declaration string from its fields and can parse
 * such a string back into them.
 */
using System;
using System.Windows.Forms;
using MindFusion.Diagramming;

namespace FCDemoNET
{
	public partial class ClassInfoForm : System.Windows.Forms.Form
	{
        // Event handlers
		private void _okButton_Click(object sender, System.EventArgs e)
		{
			// Every cell of row 0 gets the same caption, so a name of "Shape" gives "Class Shape".
			foreach(TableCell cell in EditedClass.Rows[0].Cells)
				cell.Text = "Class " + _nameField.Text;

			// Property i lands in row i+2, overwriting an existing row or appending one; with 3
			// rows and 2 properties, property 0 overwrites row 2 and property 1 is appended as row
			// 3.
			for(int i=0; i<_propsList.Items.Count; i++)
			{
				if(i < EditedClass.RowCount - 2)
					EditedClass[0, i + 2].Text = _propsList.Items[i].Text;
				else
					EditedClass.Rows.Add(_propsList.Items[i].Text);
			}

			// rows is the index of the first method row; trimming here removes every old row past
			// the properties before methods are written.
			int rows = _propsList.Items.Count + 2;
			while(EditedClass.RowCount > rows)
				EditedClass.Rows.RemoveAt(EditedClass.RowCount - 1);

			// Method i goes to row rows+i, overwriting it if it exists or appending otherwise.
			for(int i=0; i<_methodsList.Items.Count; i++)
			{
				if(rows + i < EditedClass.RowCount)
					EditedClass[0, rows + i].Text = _methodsList.Items[i].Text;
				else
					EditedClass.Rows.Add(_methodsList.Items[i].Text);
			}

			// The final trim leaves exactly 2 + properties + methods rows.
			while(EditedClass.RowCount > rows + _methodsList.Items.Count)
				EditedClass.Rows.RemoveAt(EditedClass.RowCount - 1);

			// Setting DialogResult before Close makes the caller's ShowDialog return OK.
			DialogResult = DialogResult.OK;
			Close();
		}

		private void _addPropBtn_Click(object sender, System.EventArgs e)
		{
			PropertyInfoForm dlg = new PropertyInfoForm();
			// A cancelled dialog adds nothing.
			if(dlg.ShowDialog(this) != DialogResult.OK)
				return;

			this._propsList.Items.Add(dlg.PropertyDeclaration);
		}

		private void _editPropBtn_Click(object sender, System.EventArgs e)
		{
			// Only the first selected item is edited; with no selection, nothing happens.
			if(this._propsList.SelectedItems.Count == 0) return;
			ListViewItem item = _propsList.SelectedItems[0];

			PropertyInfoForm dlg = new PropertyInfoForm();
			// Assigning the current text parses it back into the dialog fields before the dialog
			// is shown.
			dlg.PropertyDeclaration = item.Text;
			if(dlg.ShowDialog(this) != DialogResult.OK)
				return;

			item.Text = dlg.PropertyDeclaration;
		}

		private void _removePropBtn_Click(object sender, System.EventArgs e)
		{
			// Only the first selected item is removed.
			if(this._propsList.SelectedItems.Count == 0) return;
			_propsList.Items.Remove(_propsList.SelectedItems[0]);
		}

		private void _addMethodBtn_Click(object sender, System.EventArgs e)
		{
			MethodInfoForm dlg = new MethodInfoForm();
			if(dlg.ShowDialog(this) != DialogResult.OK)
				return;

			this._methodsList.Items.Add(dlg.MethodDeclaration);
		}

		private void _editMethodBtn_Click(object sender, System.EventArgs e)
		{
			// Mirrors the property edit: first selected item only, changed only on OK.
			if(this._methodsList.SelectedItems.Count == 0) return;
			ListViewItem item = _methodsList.SelectedItems[0];

			MethodInfoForm dlg = new MethodInfoForm();
			dlg.MethodDeclaration = item.Text;
			if(dlg.ShowDialog(this) != DialogResult.OK)
				return;

			item.Text = dlg.MethodDeclaration;
		}

		private void _removeMethodBtn_Click(object sender, System.EventArgs e)
		{
			if(this._methodsList.SelectedItems.Count == 0) return;
			_methodsList.Items.Remove(_methodsList.SelectedItems[0]);
		}
	}

	public partial class PropertyInfoForm : System.Windows.Forms.Form
	{
		// Event handlers
		private void _okBtn_Click(object sender, System.EventArgs e)
		{
			// OK is assumed first and then downgraded to Cancel if access, type or name is blank
			// or whitespace, so callers treat an incomplete declaration as a cancel.
			DialogResult = DialogResult.OK;

			if(_accessComboBox.Text.Trim().Length == 0 ||
			   _returnTypeCombo.Text.Trim().Length == 0 ||
			   _nameTxt.Text.Trim().Length == 0)
			{
				DialogResult = DialogResult.Cancel;
			}

			Close();
		}

		// Properties
		public string PropertyDeclaration
		{
			get
			{
				string access = _accessComboBox.Text;
				string returnType = _returnTypeCombo.Text;
				string name = _nameTxt.Text;
				// With the read-only box checked, "public", "int" and "Count" give "public int
				// Count { get; }".
				string readOnly = (_readonly.Checked) ? " { get; }" : " { get; set; }";
				return access + " " + returnType + " " + name + readOnly;
			}
			set
			{
				// The text is split on single spaces, and fewer than four pieces leaves the fields
				// unchanged; pieces 3 onward are rejoined, and the box is checked when they lack
				// "set", so "public int Count { get; set; }" clears it.
				string[] split = value.Split(' ');
				if(split.Length < 4) return;

				_accessComboBox.Text = split[0];
				_returnTypeCombo.Text = split[1];
				_nameTxt.Text = split[2];
				if(string.Join(" ", split, 3, split.Length - 3).IndexOf("set") == -1)
					_readonly.Checked = true;
				else
					_readonly.Checked = false;
			}
		}
	}

	public partial class MethodInfoForm : System.Windows.Forms.Form
	{
		// Event handlers
		private void _okBtn_Click(object sender, System.EventArgs e)
		{
			DialogResult = DialogResult.OK;

			if(_accessComboBox.Text.Trim().Length == 0 ||
			   _returnTypeCombo.Text.Trim().Length == 0 ||
			   _nameTxt.Text.Trim().Length == 0)
			{
				DialogResult = DialogResult.Cancel;
			}

			Close();
		}

		// Properties
		public string MethodDeclaration
		{
			get
			{
				string access = _accessComboBox.Text;
				string retType = _returnTypeCombo.Text;
				string name = _nameTxt.Text;

				// Always produces an empty parameter list, e.g. "public void Run()".
				return access + " " + retType + " " + name + "()";
			}
			set
			{
				// Splitting on spaces and '(' into at most five pieces turns "public void Run()"
				// into "public", "void", "Run" and ")"; fewer than three pieces leaves the fields
				// unchanged.
				string[] split = value.Split(new char[]{' ', '('}, 5);
				if(split.Length < 3) return;

				_accessComboBox.Text = split[0];
				_returnTypeCombo.Text = split[1];
				_nameTxt.Text = split[2];
			}
		}
	}
}
