/*
 * Tests the flow chart sample's options dialog, about box and colour picker. Each dialog is shown
 * modally, its controls are worked from inside while it is open, and the values are checked once
 * it has closed. Options builds a new options object with known values, so every run of the dialog
 * starts from the same state. ClickStyle presses an anchor-style button through the toolbar rather
 * than setting the button's state directly.
 */
using System.Drawing;
using System.Windows.Forms;
using FlowCharter;
using Xunit;

public class FlowCharterTests
{
	/// <summary>
	/// With AnchorStyle 1 the dialog shows the rectangle button pushed, as the first test checks.
	/// </summary>
	static OptionsDialog Options()
	{
		return new OptionsDialog
		{
			ShowGrid = true,
			BackgroundColor = Color.White,
			NodeColor = Color.LightSteelBlue,
			ConnectorColor = Color.Gold,
			ShowAnchors = false,
			AnchorColor = Color.Red,
			AnchorStyle = 1
		};
	}

	/// <summary>
	/// Invokes the toolbar's OnButtonClick with the named button, which raises ButtonClick, so the
	/// dialog's own handler decides which style buttons stay pushed.
	/// </summary>
	static void ClickStyle(Form dialog, string button)
	{
		Ui.Call(Ui.Field<ToolBar>(dialog, "_anchorStyleToolbar"), "OnButtonClick",
			new ToolBarButtonClickEventArgs(Ui.Field<ToolBarButton>(dialog, button)));
	}

	[Fact]
	public void OptionsShowTheValuesSetAndOkWritesThemBackButCancelDoesNot()
	{
		OptionsDialog options = Options();
		// Set inside the nested colour dialog and checked only after the options dialog has
		// closed.
		ColorDialog opened = null;
		Ui.AnswerDialog(() => options.ShowDialog(), dialog =>
		{
			Assert.True(Ui.Field<CheckBox>(dialog, "_showGridCheck").Checked);
			Assert.Equal(Color.White, Ui.Field<ColorPicker>(dialog, "_backColorPicker").Color);
			Assert.Equal(Color.LightSteelBlue, Ui.Field<ColorPicker>(dialog, "_nodeColorPicker").Color);
			Assert.Equal(Color.Gold, Ui.Field<ColorPicker>(dialog, "_connectorColorPicker").Color);
			Assert.Equal(Color.Red, Ui.Field<ColorPicker>(dialog, "_anchorColorPicker").Color);
			Assert.True(Ui.Field<ToolBarButton>(dialog, "_rectBtn").Pushed);

			// A picker opens the colour dialog on its own colour.
			Ui.AnswerDialog(Ui.Field<ColorPicker>(dialog, "_nodeColorPicker").PerformClick, colors =>
			{
				opened = Ui.Field<ColorDialog>(dialog, "_colorDialog");
				colors.Close();
			});

			// The style buttons act as one radio group.
			ClickStyle(dialog, "_xBtn");
			// Clicking the pushed button a second time must leave it pushed rather than toggle it
			// off.
			ClickStyle(dialog, "_xBtn");
			Assert.False(Ui.Field<ToolBarButton>(dialog, "_circleBtn").Pushed);
			Assert.False(Ui.Field<ToolBarButton>(dialog, "_rectBtn").Pushed);
			Assert.True(Ui.Field<ToolBarButton>(dialog, "_xBtn").Pushed);

			Ui.Field<CheckBox>(dialog, "_showGridCheck").Checked = false;
			Ui.Field<CheckBox>(dialog, "_showAnchorsCheck").Checked = true;
			Ui.Field<ColorPicker>(dialog, "_anchorColorPicker").Color = Color.Blue;
			Ui.Field<Button>(dialog, "_okBtn").PerformClick();
		});
		// The colour dialog opened on the node picker's colour, not on a default.
		Assert.Equal(Color.LightSteelBlue, opened.Color);
		Assert.False(options.ShowGrid);
		Assert.True(options.ShowAnchors);
		// Pressing the x button stores anchor style 2. Colours that were never touched keep the
		// values from Options.
		Assert.Equal(2, options.AnchorStyle);
		Assert.Equal(Color.Blue, options.AnchorColor);
		Assert.Equal(Color.White, options.BackgroundColor);
		Assert.Equal(Color.Gold, options.ConnectorColor);

		// A new options object, so the Cancel run cannot see changes kept by the OK run.
		options = Options();
		Ui.AnswerDialog(() => options.ShowDialog(), dialog =>
		{
			ClickStyle(dialog, "_circleBtn");
			Ui.Field<CheckBox>(dialog, "_showGridCheck").Checked = false;
			Ui.Field<ColorPicker>(dialog, "_backColorPicker").Color = Color.Black;
			Ui.Field<Button>(dialog, "_cancelBtn").PerformClick();
		});
		// After Cancel, every property keeps its starting value even though the controls were
		// changed.
		Assert.True(options.ShowGrid);
		Assert.Equal(1, options.AnchorStyle);
		Assert.Equal(Color.White, options.BackgroundColor);
	}

	[Fact]
	public void AboutDialogClosesWithItsCloseButton()
	{
		using (AboutDialog about = new AboutDialog())
		{
			DialogResult result = DialogResult.None;
			Form shown = Ui.AnswerDialog(() => result = about.ShowDialog(),
				dialog => Ui.Field<Button>(dialog, "_closeBtn").PerformClick());
			Assert.Same(about, shown);
			// The close button ends the modal loop with Cancel and hides the box. The form that
			// was answered is the about box itself.
			Assert.Equal(DialogResult.Cancel, result);
			Assert.False(about.Visible);
		}
	}

	[Fact]
	public void ColorPickerPaintsItsColourWithABlackOutline()
	{
		using (ColorPicker picker = new ColorPicker { Color = Color.Lime, Size = new Size(40, 20) })
		using (Bitmap face = new Bitmap(40, 20))
		{
			picker.DrawToBitmap(face, new Rectangle(0, 0, 40, 20));
			// The centre pixel is the picker's colour and the top-left corner belongs to the
			// outline.
			Assert.Equal(Color.Lime.ToArgb(), face.GetPixel(20, 10).ToArgb());
			Assert.Equal(Color.Black.ToArgb(), face.GetPixel(0, 0).ToArgb());
			// GDI+ draws the right and bottom edges in the last pixels but one, libgdiplus in the last.
			Assert.Contains(Color.Black.ToArgb(), new[] { face.GetPixel(38, 18).ToArgb(), face.GetPixel(39, 19).ToArgb() });
		}
	}
}
