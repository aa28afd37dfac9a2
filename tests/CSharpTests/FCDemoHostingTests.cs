/*
 * Loads the control hosting samples and checks nodes that hold live WinForms controls. The form
 * designer draws controls onto a sheet node and opens a test form built from them. The photo album
 * keeps its records in the form's hostRefMap and restores them after a save and reload. The
 * control diagram's hosted controls are painted into the print preview through the view's
 * PaintControl event.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.Drawing;
using System.Linq;
using System.Windows.Forms;
using FCDemoNET;
using MindFusion.Controls;
using MindFusion.Diagramming;
using MindFusion.Diagramming.WinForms;
using Xunit;

/// <summary>The control hosting samples, each loaded as the tree loads it.</summary>
public partial class FCDemoTests
{
	[Fact]
	public void FormDesignerDrawsTheChosenControlsOntoTheFormAndTestsTheFormWithThem()
	{
		Choose("Form designer");
		ComboBox types = Ui.Field<ComboBox>(form, "_controlTypeCombo");
		Type[] expected = { typeof(Button), typeof(TextBox), typeof(Label), typeof(CheckBox), typeof(ListView), typeof(MonthCalendar), typeof(DiagramView) };
		// The type combo's entries map, in order, to the view's default control type.
		for (int i = 0; i < expected.Length; i++)
		{
			types.SelectedIndex = i;
			Assert.Equal(expected[i], view.DefaultControlType);
		}
		Group group = diagram.FindGroup("Form");
		ShapeNode sheet = (ShapeNode)group.MainItem;
		Press("_toolBarControls");
		// After the controls tool is pressed, a drag inside the sheet creates a control node of
		// the chosen type, here a DiagramView, attached to the Form group.
		Ui.Drag(view, Ui.Px(sheet.Bounds.X + 10, sheet.Bounds.Y + 30), Ui.Px(sheet.Bounds.X + 40, sheet.Bounds.Y + 50));
		ControlNode nested = (ControlNode)diagram.Nodes.Last();
		Assert.Contains(nested, group.AttachedNodes);
		Diagram inner = ((DiagramView)nested.Control).Diagram;
		// The nested DiagramView comes with its own diagram, which holds a "Click me..." control
		// node and one shape node.
		Assert.Equal("Click me...", inner.Nodes.OfType<ControlNode>().Single().Control.Text);
		Assert.Single(inner.Nodes.OfType<ShapeNode>());

		types.SelectedIndex = 0;
		Ui.Drag(view, Ui.Px(sheet.Bounds.X + 45, sheet.Bounds.Y + 30), Ui.Px(sheet.Bounds.X + 60, sheet.Bounds.Y + 38));
		ControlNode button = (ControlNode)diagram.Nodes.Last();
		Assert.Equal("Button", button.Control.Text);

		ControlNode[] hosted = group.AttachedNodes.OfType<ControlNode>().ToArray();
		Control[] controls = hosted.Select(n => n.Control).ToArray();
		// The test form receives the hosted controls themselves, each placed at its node's offset
		// in view pixels from the sheet's top-left corner. Once the form closes, the controls are
		// back in the view, in the same order.
		Form test = Ui.AnswerDialog(() => Ui.Call(form, "OnFormTestBtn", form, EventArgs.Empty), d =>
		{
			Assert.Equal(controls, d.Controls.Cast<Control>());
			Point at = view.DocToClient(button.Bounds.Location), origin = view.DocToClient(sheet.Bounds.Location);
			Assert.Equal(new Point(at.X - origin.X, at.Y - origin.Y), controls.Single(c => c.Text == "Button").Location);
			d.Close();
		});
		Assert.Equal(sheet.Text, test.Text);
		Assert.Equal(controls, hosted.Select(n => n.Control));
		Assert.All(controls, c => Assert.Same(view, c.Parent));
	}

	[Fact]
	public void PhotoAlbumRestoresItsRecordsCreatesNewOnesRefusesLinksAndSavesTheirState()
	{
		Choose("Photo album");
		PhotoAlbumRecord record = (PhotoAlbumRecord)((ControlNode)diagram.FindNode("Main")).Control;
		// Host ties each record to its album node, and PhotoAlbum ties it to that node's control.
		Assert.Same(diagram.FindNode("Album0"), record.Host);
		Assert.Same(record.Host.Control, record.PhotoAlbum);

		Ui.Call(form, "OnCreateRecordBtn", form, EventArgs.Empty);
		ControlNode album = (ControlNode)diagram.Nodes.Last();
		// A new record gets the next tag, Album1, and a hidden album node. Showing the node shows
		// its control too.
		Assert.Equal("Album1", album.Tag);
		Assert.False(album.Visible || album.Control.Visible);
		PhotoAlbumRecord created = (PhotoAlbumRecord)((ControlNode)album.MasterGroup.MainItem).Control;
		Assert.Same(album, created.Host);
		album.Visible = true;
		Assert.True(album.Control.Visible);
		album.Bounds = new RectangleF(40, 60, 40, 30);

		// Dragging from Main to the album would draw a link, but links are refused.
		Ui.Drag(view, Center(diagram.FindNode("Main")), Center(album));
		Assert.Equal(0, diagram.Links.Count);

		created.PhotoAlbum.Pages.Add(new PhotoAlbum.Page { Text = "Beach", Angle = 5 });
		string file = Ui.TempFile(".fns");
		Ui.AnswerDialog(() => Menu("_menuItemSave"), d => Ui.ChooseFile(d, file));
		// The saved file is copied to 24.fns beside the tests, and choosing Photo album loads it
		// from there. Choosing another sample first turns that choice into a reload.
		System.IO.File.Copy(file, Beside("24.fns"), true);
		Choose("Form designer");
		Choose("Photo album");
		SortedList records = Ui.Field<SortedList>(form, "hostRefMap");
		// Records are keyed by album tag. The restored Album1 keeps the added page with its text
		// and angle.
		Assert.Equal(new[] { "Album0", "Album1" }, records.Keys.Cast<string>());
		PhotoAlbum restored = ((PhotoAlbumRecord)records["Album1"]).PhotoAlbum;
		Assert.Same(diagram.FindNode("Album1"), ((PhotoAlbumRecord)records["Album1"]).Host);
		Assert.Equal("Beach", restored.Pages.Single().Text);
		Assert.Equal(5, restored.Pages.Single().Angle);
	}

	[Fact]
	public void ControlDiagramDrawsRichEditsAndPaintsTheBrowserAndThemFromControlContents()
	{
		Choose("Control diagram");
		Assert.Equal(typeof(RichEdit), view.DefaultControlType);
		Assert.IsType<AxSHDocVw.AxWebBrowser>(((ControlNode)diagram.FindNode("Browser")).Control);

		List<string> painted = new List<string>();
		// Each PaintControl call is noted by control type, with " from contents" when the handler
		// marked it handled. Both hosted types must have been painted that way.
		view.PaintControl += (s, e) => painted.Add(e.Node.Control.GetType().Name + (e.Handled ? " from contents" : ""));
		Ui.AnswerDialog(() => Menu("_menuItemPrintPreview"), d => d.Close());
		Assert.Equal(new[] { "AxWebBrowser from contents", "RichEdit from contents" }, painted.Distinct());
	}
}
