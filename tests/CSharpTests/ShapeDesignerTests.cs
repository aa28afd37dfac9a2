/*
 * Tests that a Settings object bound to a designer control saves its values to an XML file beside
 * the test host's exe and loads them back into a designer. Each test begins and ends with that
 * file deleted, so Load finds no file unless a test writes one. Without a file, Load takes the
 * designer's values but hides the grid.
 */
using System;
using System.Drawing;
using System.IO;
using System.Windows.Forms;
using System.Xml;
using MindFusion.Tools.ShapeDesigner;
using Xunit;
using Designer = MindFusion.Tools.ShapeDesignerCtrl.ShapeDesigner;

/// <summary>The settings file lies beside the running exe, which here is the test host.</summary>
public class ShapeDesignerTests : IDisposable
{
	readonly string file = Path.Combine(Path.GetDirectoryName(Application.ExecutablePath), Settings.FILENAME);

	public ShapeDesignerTests()
	{
		// Removing any file left by an earlier test makes Load start from the designer's own
		// values.
		File.Delete(file);
	}

	public void Dispose()
	{
		File.Delete(file);
	}

	[Fact]
	public void SaveWritesEveryValueBesideTheExe()
	{
		Designer designer = new Designer { BackColor = Color.Ivory, ShapeSize = 150 };
		Settings settings = new Settings(designer);
		// With no file present, Load copies the designer's values, including the Ivory background
		// and size 150, which Save then writes.
		settings.Load();
		settings.GridSpacing = 12;
		settings.Save();

		XmlDocument saved = new XmlDocument();
		saved.Load(file);
		XmlElement root = saved.DocumentElement;
		// Ivory has alpha FF, red FF, green FF and blue F0, so colors are written as #AARRGGBB
		// hex.
		Assert.Equal("#FFFFFFF0", root["BackgroundColor"].InnerText);
		Assert.Equal(Converter.FromColor(designer.GridColor), root["GridColor"].InnerText);
		Assert.Equal(Converter.FromColor(designer.OutlineColor), root["OutlineColor"].InnerText);
		Assert.Equal(Converter.FromColor(designer.DecorationColor), root["DecorationColor"].InnerText);
		Assert.Equal(Converter.FromColor(designer.TextAreaContourColor), root["TextAreaContourColor"].InnerText);
		Assert.Equal(Converter.FromColor(designer.MainContourColor), root["MainContourColor"].InnerText);
		Assert.Equal(Converter.FromColor(designer.SelectionColor), root["SelectionColor"].InnerText);
		Assert.Equal("12", root["GridSpacing"].InnerText);
		// False even though a new designer shows its grid, because Load hid it.
		Assert.Equal("false", root["ShowGrid"].InnerText);
		Assert.Equal("150", root["ShapeSize"].InnerText);
	}

	[Fact]
	public void LoadTakesTheFileOrElseTheDesignersValuesWithTheGridHidden()
	{
		Designer first = new Designer();
		Assert.True(first.ShowGrid);
		Settings settings = new Settings(first);
		settings.Load();
		Assert.False(settings.ShowGrid);
		Assert.False(first.ShowGrid);
		Assert.Equal(first.GridColor, settings.GridColor);
		Assert.Equal(first.GridSpacing, settings.GridSpacing);

		settings.GridColor = Color.SteelBlue;
		settings.SelectionColor = Color.Plum;
		settings.ShowGrid = true;
		settings.Save();

		Designer second = new Designer();
		Settings loaded = new Settings(second);
		loaded.Load();
		Assert.Equal(Color.SteelBlue.ToArgb(), second.GridColor.ToArgb());
		Assert.Equal(Color.Plum.ToArgb(), second.SelectionColor.ToArgb());
		// The background was never changed, so the first designer's value reaches the second
		// through the file.
		Assert.Equal(first.BackColor.ToArgb(), second.BackColor.ToArgb());
		Assert.True(second.ShowGrid);
		Assert.Equal(first.ShapeSize, second.ShapeSize);
		Assert.Equal(Color.SteelBlue.ToArgb(), loaded.GridColor.ToArgb());
	}

	[Fact]
	public void GridSpacingRefusesZeroOrLessAlsoFromTheFile()
	{
		Settings settings = new Settings(new Designer());
		settings.Load();
		Assert.Throws<ArgumentOutOfRangeException>(() => settings.GridSpacing = 0);

		File.WriteAllText(file, "<Settings><GridSpacing>0</GridSpacing></Settings>");
		// A zero read from the file surfaces as InvalidOperationException, not the setter's
		// ArgumentOutOfRangeException.
		Assert.Throws<InvalidOperationException>(() => settings.Load());
	}
}
