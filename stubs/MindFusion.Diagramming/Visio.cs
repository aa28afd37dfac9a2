// Stand-in for the diagramming library's Visio import and export: a plain VDX (Visio XML
// drawing) with one shape per node (its place, size and text) and one connector per link,
// joined to its nodes through the page's Connects; the importer reads such files back, every
// page of them.
using System.Collections.Generic;
using System.Drawing;
using System.Globalization;
using System.Linq;
using System.Xml;

namespace MindFusion.Diagramming.Export
{
	public class VisioExporter
	{
		internal const string Namespace = "http://schemas.microsoft.com/visio/2003/core";

		public void Export(Diagram diagram, string fileName)
		{
			XmlDocument document = new XmlDocument();
			XmlElement root = (XmlElement)document.AppendChild(document.CreateElement("VisioDocument", Namespace));
			XmlElement page = Child(Child(root, "Pages"), "Page");
			page.SetAttribute("ID", "0");
			RectangleF bounds = diagram.Bounds;
			XmlElement sheet = Child(Child(page, "PageSheet"), "PageProps");
			Child(sheet, "PageWidth").InnerText = Inches(bounds.Width);
			Child(sheet, "PageHeight").InnerText = Inches(bounds.Height);
			XmlElement shapes = Child(page, "Shapes");
			XmlElement connects = Child(page, "Connects");
			Dictionary<DiagramNode, int> ids = new Dictionary<DiagramNode, int>();
			int id = 1;
			foreach (DiagramNode node in diagram.Nodes)
			{
				ids[node] = id;
				RectangleF r = node.Bounds;
				ShapeNode shape = node as ShapeNode;
				AddShape(shapes, id++, shape != null ? shape.Text : "",
					new PointF(r.X + r.Width / 2 - bounds.X, bounds.Bottom - r.Y - r.Height / 2), r.Size);
			}
			foreach (DiagramLink link in diagram.Links)
			{
				PointF a = link.ControlPoints[0], b = link.ControlPoints[link.ControlPoints.Count - 1];
				XmlElement connector = AddShape(shapes, id, link.Text,
					new PointF((a.X + b.X) / 2 - bounds.X, bounds.Bottom - (a.Y + b.Y) / 2), SizeF.Empty);
				connector.SetAttribute("Type", "Shape");
				Connect(connects, id, "BeginX", ids[link.Origin]);
				Connect(connects, id++, "EndX", ids[link.Destination]);
			}
			document.Save(fileName);
		}

		private static XmlElement AddShape(XmlElement shapes, int id, string text, PointF pin, SizeF size)
		{
			XmlElement shape = Child(shapes, "Shape");
			shape.SetAttribute("ID", id.ToString(CultureInfo.InvariantCulture));
			XmlElement xform = Child(shape, "XForm");
			Child(xform, "PinX").InnerText = Inches(pin.X);
			Child(xform, "PinY").InnerText = Inches(pin.Y);
			Child(xform, "Width").InnerText = Inches(size.Width);
			Child(xform, "Height").InnerText = Inches(size.Height);
			Child(shape, "Text").InnerText = text;
			return shape;
		}

		private static void Connect(XmlElement connects, int from, string cell, int to)
		{
			XmlElement connect = Child(connects, "Connect");
			connect.SetAttribute("FromSheet", from.ToString(CultureInfo.InvariantCulture));
			connect.SetAttribute("FromCell", cell);
			connect.SetAttribute("ToSheet", to.ToString(CultureInfo.InvariantCulture));
		}

		internal static XmlElement Child(XmlElement parent, string name)
		{
			return (XmlElement)parent.AppendChild(parent.OwnerDocument.CreateElement(name, Namespace));
		}

		private static string Inches(float millimeters)
		{
			return (millimeters / 25.4f).ToString("R", CultureInfo.InvariantCulture);
		}
	}
}

namespace MindFusion.Diagramming.Import
{
	using MindFusion.Diagramming.Export;

	public class VisioImporter
	{
		/// <summary>Adds the shapes of every page to the diagram, the pages one below the other.</summary>
		public void ImportAllPages(string fileName, Diagram diagram)
		{
			XmlDocument document = new XmlDocument();
			document.Load(fileName);
			XmlNamespaceManager ns = new XmlNamespaceManager(document.NameTable);
			ns.AddNamespace("v", VisioExporter.Namespace);
			float top = diagram.Bounds.Y;
			foreach (XmlElement page in document.SelectNodes("//v:Page", ns))
			{
				float pageHeight = Millimeters(page.SelectSingleNode("v:PageSheet/v:PageProps/v:PageHeight", ns));
				float pageWidth = Millimeters(page.SelectSingleNode("v:PageSheet/v:PageProps/v:PageWidth", ns));
				ILookup<string, XmlElement> connects = page.SelectNodes("v:Connects/v:Connect", ns).OfType<XmlElement>()
					.ToLookup(c => c.GetAttribute("FromSheet"));
				Dictionary<string, ShapeNode> nodes = new Dictionary<string, ShapeNode>();
				foreach (XmlElement shape in page.SelectNodes("v:Shapes/v:Shape", ns))
				{
					if (connects.Contains(shape.GetAttribute("ID")))
						continue;
					float width = Millimeters(shape.SelectSingleNode("v:XForm/v:Width", ns));
					float height = Millimeters(shape.SelectSingleNode("v:XForm/v:Height", ns));
					float x = Millimeters(shape.SelectSingleNode("v:XForm/v:PinX", ns)) - width / 2 + diagram.Bounds.X;
					float y = top + pageHeight - Millimeters(shape.SelectSingleNode("v:XForm/v:PinY", ns)) - height / 2;
					ShapeNode node = diagram.Factory.CreateShapeNode(x, y, width, height);
					XmlNode text = shape.SelectSingleNode("v:Text", ns);
					node.Text = text != null ? text.InnerText : "";
					nodes[shape.GetAttribute("ID")] = node;
				}
				foreach (IGrouping<string, XmlElement> connector in connects)
				{
					XmlElement begin = connector.FirstOrDefault(c => c.GetAttribute("FromCell") == "BeginX");
					XmlElement end = connector.FirstOrDefault(c => c.GetAttribute("FromCell") == "EndX");
					if (begin != null && end != null && nodes.ContainsKey(begin.GetAttribute("ToSheet")) && nodes.ContainsKey(end.GetAttribute("ToSheet")))
						diagram.Factory.CreateDiagramLink(nodes[begin.GetAttribute("ToSheet")], nodes[end.GetAttribute("ToSheet")]);
				}
				RectangleF b = diagram.Bounds;
				diagram.Bounds = RectangleF.Union(b, new RectangleF(b.X, top, pageWidth, pageHeight));
				top += pageHeight;
			}
		}

		private static float Millimeters(XmlNode inches)
		{
			return inches == null ? 0 : float.Parse(inches.InnerText, CultureInfo.InvariantCulture) * 25.4f;
		}
	}
}
