// Stand-in for the diagramming library's saving and loading: the diagram and its items as
// plain XML, an element per item named after its type, links naming their nodes by index.
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Globalization;
using System.Linq;
using System.Windows.Forms;
using System.Xml;

namespace MindFusion.Diagramming
{
	public partial class Diagram
	{
		public void SaveToFile(string fileName)
		{
			CreateXml().Save(fileName);
		}

		public void LoadFromFile(string fileName)
		{
			XmlDocument document = new XmlDocument();
			document.Load(fileName);
			LoadXml(document);
		}

		internal XmlDocument CreateXml()
		{
			XmlDocument document = new XmlDocument();
			XmlElement root = document.CreateElement("Diagram");
			document.AppendChild(root);
			root.SetAttribute("Bounds", Xml.Format(bounds));
			foreach (DiagramItem item in items)
			{
				XmlElement element = document.CreateElement(item.GetType().Name);
				item.Save(element);
				root.AppendChild(element);
			}
			return document;
		}

		/// <summary>Replaces the items with those of the document.</summary>
		internal void LoadXml(XmlDocument document)
		{
			foreach (DiagramItem item in items.ToArray())
				Remove(item);
			XmlElement root = document.DocumentElement;
			Bounds = Xml.ParseRect(root.GetAttribute("Bounds"));
			List<DiagramItem> loaded = new List<DiagramItem>();
			foreach (XmlElement element in root.ChildNodes.OfType<XmlElement>())
			{
				DiagramItem item;
				switch (element.Name)
				{
					case "ShapeNode": item = new ShapeNode(this); break;
					case "ControlNode":
						Control control = (Control)Activator.CreateInstance(Type.GetType(element.GetAttribute("ControlType"), true));
						item = new ControlNode(this, control);
						break;
					case "DiagramLink":
						item = new DiagramLink(this, (DiagramNode)loaded[int.Parse(element.GetAttribute("Origin"))],
							(DiagramNode)loaded[int.Parse(element.GetAttribute("Destination"))]);
						break;
					default: throw new XmlException("Unknown item " + element.Name);
				}
				item.Load(element);
				Add(item);
				loaded.Add(item);
			}
		}
	}

	internal static class Xml
	{
		public static string Format(float value)
		{
			return value.ToString("R", CultureInfo.InvariantCulture);
		}

		public static string Format(RectangleF r)
		{
			return Format(r.X) + "," + Format(r.Y) + "," + Format(r.Width) + "," + Format(r.Height);
		}

		public static float[] ParseFloats(string value)
		{
			return value.Length == 0 ? new float[0] :
				value.Split(',').Select(v => float.Parse(v, CultureInfo.InvariantCulture)).ToArray();
		}

		public static RectangleF ParseRect(string value)
		{
			float[] v = ParseFloats(value);
			return new RectangleF(v[0], v[1], v[2], v[3]);
		}
	}

	public abstract partial class DiagramItem
	{
		internal virtual void Save(XmlElement element)
		{
			element.SetAttribute("Locked", Locked.ToString());
		}

		internal virtual void Load(XmlElement element)
		{
			Locked = bool.Parse(element.GetAttribute("Locked"));
		}
	}

	public abstract partial class DiagramNode
	{
		internal override void Save(XmlElement element)
		{
			base.Save(element);
			element.SetAttribute("Bounds", Xml.Format(Bounds));
		}

		internal override void Load(XmlElement element)
		{
			base.Load(element);
			Bounds = Xml.ParseRect(element.GetAttribute("Bounds"));
		}
	}

	public partial class ShapeNode
	{
		internal override void Save(XmlElement element)
		{
			base.Save(element);
			element.SetAttribute("Shape", Shape.Id);
			element.SetAttribute("Text", Text);
			element.SetAttribute("Transparent", Transparent.ToString());
		}

		internal override void Load(XmlElement element)
		{
			base.Load(element);
			Shape = Shape.FromId(element.GetAttribute("Shape")) ?? Shape;
			Text = element.GetAttribute("Text");
			Transparent = bool.Parse(element.GetAttribute("Transparent"));
		}
	}

	public partial class ControlNode
	{
		internal override void Save(XmlElement element)
		{
			base.Save(element);
			element.SetAttribute("ControlType", Control.GetType().AssemblyQualifiedName);
			element.SetAttribute("Text", Control.Text);
		}

		internal override void Load(XmlElement element)
		{
			base.Load(element);
			Control.Text = element.GetAttribute("Text");
		}
	}

	public partial class DiagramLink
	{
		internal override void Save(XmlElement element)
		{
			base.Save(element);
			DiagramItemCollection items = Parent.Items;
			element.SetAttribute("Origin", items.IndexOf(Origin).ToString());
			element.SetAttribute("Destination", items.IndexOf(Destination).ToString());
			element.SetAttribute("Style", Style.ToString());
			element.SetAttribute("Points", string.Join(",", ControlPoints.Select(p => Xml.Format(p.X) + "," + Xml.Format(p.Y))));
		}

		internal override void Load(XmlElement element)
		{
			base.Load(element);
			Style = (LinkStyle)Enum.Parse(typeof(LinkStyle), element.GetAttribute("Style"));
			float[] v = Xml.ParseFloats(element.GetAttribute("Points"));
			ControlPoints.Clear();
			for (int i = 0; i + 1 < v.Length; i += 2)
				ControlPoints.Add(new PointF(v[i], v[i + 1]));
		}
	}
}
