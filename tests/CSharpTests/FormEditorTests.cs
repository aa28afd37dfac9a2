/*
 * Drives the form editor sample through its main window. Picking a palette entry and dragging on
 * the view creates a live control held in a diagram node. Clicking a control selects it in the
 * property grid, and the save and load buttons carry the drawn controls through a file. Start
 * creates and shows a new window and reads its diagram and view again, so a test can close the
 * window, call Start, and check what loading brings back. Each test owns one temporary file, which
 * Dispose deletes after closing the window.
 */
using System;
using System.Drawing;
using System.IO;
using System.Linq;
using System.Windows.Forms;
using FormEditor;
using MindFusion.Diagramming;
using MindFusion.Diagramming.WinForms;
using Xunit;
using Path = System.IO.Path;

public class FormEditorTests : IDisposable
{
	Form1 form;
	Diagram diagram;
	DiagramView view;
	/// <summary>
	/// The ".form" extension matters: the cancel test counts *.form files in this folder to show
	/// that nothing was written.
	/// </summary>
	readonly string file = Ui.TempFile(".form");

	public FormEditorTests()
	{
		Start();
	}

	void Start()
	{
		form = new Form1();
		form.Show();
		// Lets the shown window process its pending messages before its fields are read and the
		// view is used.
		Application.DoEvents();
		diagram = Ui.Field<Diagram>(form, "form");
		view = Ui.Field<DiagramView>(form, "formView");
	}

	public void Dispose()
	{
		form.Close();
		File.Delete(file);
	}

	/// <summary>Picks the palette entry and draws its control from one point to another, in millimetres.</summary>
	ControlNode Draw(int type, float x1, float y1, float x2, float y2)
	{
		Ui.Field<ListBox>(form, "palette").SelectedIndex = type;
		Ui.Drag(view, Ui.Px(x1, y1), Ui.Px(x2, y2));
		// The node just drawn is the last one in the diagram's node list.
		return (ControlNode)diagram.Nodes.Last();
	}

	/// <summary>
	/// Palette entries 0, 1 and 2 give a Button, a multiline TextBox and a Label, in that node
	/// order.
	/// </summary>
	void DrawOneOfEach()
	{
		Draw(0, 10, 10, 40, 20);
		Draw(1, 10, 30, 60, 50);
		Draw(2, 10, 60, 40, 70);
	}

	void Press(string button, Action<Form> answer)
	{
		Ui.AnswerDialog(Ui.Field<Button>(form, button).PerformClick, answer);
	}

	[Fact]
	public void StartShowsTheGridOnTheWindowColourWithButtonPicked()
	{
		Assert.Equal(0, Ui.Field<ListBox>(form, "palette").SelectedIndex);
		Assert.Equal(typeof(Button), view.DefaultControlType);
		using (Bitmap image = new Bitmap(view.Width, view.Height))
		{
			view.DrawToBitmap(image, new Rectangle(Point.Empty, view.Size));
			// A pixel away from the grid points shows the window's own background colour.
			Assert.Equal(form.BackColor.ToArgb(), image.GetPixel(7, 7).ToArgb());
			// A grid point every 4 mm.
			Point grid = Ui.Px(8, 8);
			Assert.NotEqual(form.BackColor.ToArgb(), image.GetPixel(grid.X, grid.Y).ToArgb());
		}
	}

	[Fact]
	public void DrawingCreatesLiveControlsInitializedByType()
	{
		// The property grid gets the new button once it is named.
		string shown = null;
		// Keeps only the text of the first node activated. Reading it at activation shows the
		// button already has its generated name by then.
		diagram.NodeActivated += (s, e) => shown = shown ?? ((ControlNode)e.Node).Control.Text;
		DrawOneOfEach();
		Assert.Equal("Button1", shown);
		Control[] controls = diagram.Nodes.Cast<ControlNode>().Select(n => n.Control).ToArray();
		Assert.IsType<Button>(controls[0]);
		Assert.Equal("Button1", controls[0].Text);
		Assert.True(((TextBox)controls[1]).Multiline);
		Assert.Equal("Label", controls[2].Text);
		Assert.All(controls, c => Assert.Same(view, c.Parent));
		// The drawn text box fills the dragged rectangle exactly, from corner to corner.
		Assert.Equal(Rectangle.FromLTRB(Ui.Px(10, 30).X, Ui.Px(10, 30).Y, Ui.Px(60, 50).X, Ui.Px(60, 50).Y), controls[1].Bounds);
	}

	[Fact]
	public void ClickingAControlShowsItsProperties()
	{
		DrawOneOfEach();
		// Clicking empty view first means the later click on the text box is what changes the
		// selection.
		Ui.Click(view, MouseButtons.Left, Ui.Px(150, 150));
		Control textBox = ((ControlNode)diagram.Nodes[1]).Control;
		Ui.Click(textBox, MouseButtons.Left, new Point(5, 5));
		Assert.Same(textBox, Ui.Field<PropertyGrid>(form, "props").SelectedObject);
		Assert.Same(textBox, form.ActiveControl);
	}

	[Fact]
	public void SaveAndLoadBringTheControlsBack()
	{
		DrawOneOfEach();
		((ControlNode)diagram.Nodes[1]).Control.Text = "typed";
		Press("btnSave", d => Ui.ChooseFile(d, file));
		Assert.True(File.Exists(file));

		// Closing and starting again gives an empty diagram, so every node checked next comes from
		// the file.
		form.Close();
		Start();
		Press("btnLoad", d => Ui.ChooseFile(d, file));
		ControlNode[] nodes = diagram.Nodes.Cast<ControlNode>().ToArray();
		Assert.Equal(new[] { typeof(Button), typeof(TextBox), typeof(Label) }, nodes.Select(n => n.Control.GetType()));
		Assert.Equal(new[] { "Button1", "typed", "Label" }, nodes.Select(n => n.Control.Text));
		// Node bounds are in diagram units, and the node comes back at its drawn corner of 10, 30.
		Assert.Equal(10, nodes[1].Bounds.X, 0);
		Assert.Equal(30, nodes[1].Bounds.Y, 0);
		Assert.All(nodes, n => Assert.Same(view, n.Control.Parent));
		Assert.True(((TextBox)nodes[1].Control).Multiline);
		Assert.Equal(Ui.Px(60, 50).Y - Ui.Px(10, 30).Y, nodes[1].Control.Height);
		// A one-line text box leaves the rest of its node bare: no picture of it is drawn there.
		((TextBox)nodes[1].Control).Multiline = false;
		using (Bitmap image = new Bitmap(view.Width, view.Height))
		{
			view.DrawToBitmap(image, new Rectangle(Point.Empty, view.Size));
			Point below = Ui.Px(35, 47);
			Assert.Equal(form.BackColor.ToArgb(), image.GetPixel(below.X, below.Y).ToArgb());
		}
	}

	[Fact]
	public void CancellingTheFileDialogsChangesNothing()
	{
		DrawOneOfEach();
		int files = Directory.GetFiles(Path.GetDirectoryName(file), "*.form").Length;
		Press("btnSave", d => ((Button)d.CancelButton).PerformClick());
		Press("btnLoad", d => ((Button)d.CancelButton).PerformClick());
		// Cancel on either dialog keeps the three drawn nodes and adds no file.
		Assert.Equal(3, diagram.Nodes.Count);
		Assert.Equal(files, Directory.GetFiles(Path.GetDirectoryName(file), "*.form").Length);
	}
}
