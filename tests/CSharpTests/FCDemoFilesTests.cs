/*
 * Exercises the demo's File menu imports and exports and its source code tab. Each menu handler is
 * run, the file dialog it opens is answered with a temporary file, and then the file or the
 * diagram is checked. The tests expect the starting diagram to be the flowchart whose nodes they
 * look up by text, such as "Start", "Read the order", "In stock?" and "Ship the order".
 */
using System;
using System.Collections;
using System.Globalization;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Threading;
using System.Windows.Forms;
using MindFusion.Diagramming;
using MindFusion.Diagramming.WinForms;
using Xunit;

/// <summary>The File menu's imports and exports, and the source code tab.</summary>
public partial class FCDemoTests
{
	[Fact]
	public void XmlExportWritesTypedTagsAndImportReadsTheKnownTypesBack()
	{
		// The tags have four types: a string, an int, a float on a link and a DateTime.
		Shape("Start").Tag = "first";
		Shape("Read the order").Tag = 42;
		diagram.Links[0].Tag = 1.5f;
		Shape("In stock?").Tag = DateTime.Today;
		string file = Ui.TempFile(".xml");
		// The first export runs under the current culture and goes to a throwaway file. Only the
		// second export, made under German, is read back.
		Ui.AnswerDialog(() => Menu("_menuItemExportXML"), d => Ui.ChooseFile(d, Ui.TempFile(".xml")));
		// Written where a comma is the decimal separator, the float reads back all the same.
		CultureInfo culture = CultureInfo.CurrentCulture;
		Thread.CurrentThread.CurrentCulture = new CultureInfo("de-DE");
		try
		{
			Ui.AnswerDialog(() => Menu("_menuItemExportXML"), d => Ui.ChooseFile(d, file));
		}
		finally
		{
			Thread.CurrentThread.CurrentCulture = culture;
		}
		// Each tag is written as its type name and its value, joined by a semicolon.
		Assert.Contains(">System.Int32;42<", File.ReadAllText(file));

		// Importing twice still leaves the flowchart's six nodes, so each import replaces the
		// diagram rather than adding to it.
		for (int i = 0; i < 2; i++)
			Ui.AnswerDialog(() => Menu("_menuItemImportXML"), d => Ui.ChooseFile(d, file));
		Assert.Equal(6, diagram.Nodes.Count);
		Assert.Equal("first", Shape("Start").Tag);
		Assert.Equal(42, Shape("Read the order").Tag);
		Assert.Equal(1.5f, diagram.Links[0].Tag);
		// The DateTime tag comes back as null, while the string, int and float tags return with
		// their types.
		Assert.Null(Shape("In stock?").Tag);
	}

	[Fact]
	public void VisioExportWritesShapesAndConnectorsThatImportReadsBack()
	{
		string file = Ui.TempFile(".vdx");
		// Export uses the Visio stub's writer, which stores each shape's text and one Connect
		// element per link end.
		Ui.AnswerDialog(() => Menu("_menuItemExportVisio"), d => Ui.ChooseFile(d, file));
		string vdx = File.ReadAllText(file);
		Assert.Contains("Read the order", vdx);
		Assert.Contains("<Connect ", vdx);

		// After clearing, the import must rebuild all six nodes and six links from the file alone.
		Menu("_menuItemClear");
		Ui.AnswerDialog(() => Menu("_menuItemImportVisio"), d => Ui.ChooseFile(d, file));
		Assert.Equal(6, diagram.Nodes.Count);
		Assert.Equal(6, diagram.Links.Count);
		// A link from "In stock?" to "Ship the order" shows that the connectors were joined back
		// to the right shapes by their ids.
		Assert.Contains(Shape("In stock?").OutgoingLinks.Cast<DiagramLink>(), l => l.Destination == Shape("Ship the order"));
	}

	[Fact]
	public void SvgAndPdfExportWriteTheDiagramToTheChosenFile()
	{
		string svg = Ui.TempFile(".svg"), pdf = Ui.TempFile(".pdf");
		Ui.AnswerDialog(() => Menu("_menuItemExportSVG"), d => Ui.ChooseFile(d, svg));
		Ui.AnswerDialog(() => Menu("_menuItemExportPDF"), d => Ui.ChooseFile(d, pdf));
		Assert.Contains("<svg", File.ReadAllText(svg));
		// Splitting on "<path" gives one more piece than there are occurrences, so more than six
		// pieces means at least six path elements.
		Assert.True(File.ReadAllText(svg).Split(new[] { "<path" }, StringSplitOptions.None).Length > 6);
		Assert.StartsWith("%PDF", File.ReadAllText(pdf));
	}

	[Fact]
	public void SourceTabShowsTheSamplesSnippetInTheChosenLanguageAndCopiesIt()
	{
		AxSHDocVw.AxWebBrowser page = Ui.Field<AxSHDocVw.AxWebBrowser>(form, "_sourceCode");
		// The tab first shows the flowchart sample's C# snippet.
		Assert.StartsWith("ShapeNode a = diagram.Factory.CreateShapeNode(10, 10, 30, 15);\r\na.Text = \"Start\";", page.Text);
		Choose("Database relationship diagram");
		Assert.Contains("t.Caption = \"Customers\";", page.Text);
		// Index 1 of the language combo switches the snippets to Visual Basic.
		Ui.Field<ComboBox>(form, "_languageCombo").SelectedIndex = 1;
		Assert.StartsWith("Dim t As TableNode", page.Text);

		Button("OnCopySourceBtn");
		Assert.Equal(page.Text, Clipboard.GetText());
		// In Visual Basic each statement stands alone on its own CRLF-separated line, with no
		// semicolon.
		Assert.Contains("\r\nt.Caption = \"Customers\"\r\n", Clipboard.GetText());
		Choose("Flowchart");
		// The flowchart is chosen again with Visual Basic still selected, so the copied text is
		// its VB snippet.
		Button("OnCopyToClipboard");
		Assert.StartsWith("Dim a As ShapeNode", Clipboard.GetText());
	}

	[Fact]
	public void ShowCompilesTheCSharpAndVisualBasicSnippetsIntoAFormWithItsDiagramOnceAndReusesIt()
	{
		// A snippet that compiles with a warning is shown all the same.
		string page = Ui.TempFile(".htm");
		// The id after "?" names the paragraph whose text is compiled. Here that text is one
		// unused local, which only raises a warning.
		File.WriteAllText(page, "<html><body><p id=\"FlowchartsFlowchart.cs\">int unused = 0;</p></body></html>");
		Ui.Field<AxSHDocVw.AxWebBrowser>(form, "_sourceCode").Navigate(page + "?FlowchartsFlowchart.cs");
		// AnswerDialog returns the form it answered. The compiled sample form's type is S.C.
		Assert.Equal("S.C", Ui.AnswerDialog(() => Button("OnShowBtn"), d => d.Close()).GetType().FullName);

		Choose("Database relationship diagram");
		Func<Form, Diagram> shown = d => d.Controls.OfType<DiagramView>().Single().Diagram;
		Form first = Ui.AnswerDialog(() => Button("OnShowBtn"), d =>
		{
			Assert.Equal("Customers", shown(d).Nodes.OfType<TableNode>().Single().Caption);
			d.Close();
		});
		Assert.Equal("S.C", first.GetType().FullName);
		Assert.Equal("Database relationship diagram", first.Text);
		// Showing the same sample again reuses its assembly. The cache then holds two assemblies:
		// the warning snippet's and the database sample's.
		Form second = Ui.AnswerDialog(() => Button("OnShowBtn"), d => d.Close());
		Assert.Same(first.GetType().Assembly, second.GetType().Assembly);
		Assert.Equal(2, Ui.Field<SortedList>(form, "_sampleCodeAssemblies").Count);

		Ui.Field<ComboBox>(form, "_languageCombo").SelectedIndex = 1;
		string caption = null;
		// With Visual Basic chosen, the same sample is compiled from the VB snippet, and its form
		// still shows the Customers table.
		Ui.AnswerDialog(() => Button("OnShowBtn"), d =>
		{
			caption = shown(d).Nodes.OfType<TableNode>().Single().Caption;
			d.Close();
		});
		Assert.Equal("Customers", caption);
	}
}
