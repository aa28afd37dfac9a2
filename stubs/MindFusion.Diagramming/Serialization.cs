// Stand-in for the diagramming library's saving and loading: the diagram and its items as
// plain XML, an element per item named after its type, links naming their nodes by index.
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Globalization;
using System.IO;
using System.Linq;
using System.Runtime.Serialization.Formatters.Binary;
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

		/// <param name="clearDirty">Whether the diagram counts as saved afterwards.</param>
		public string SaveToString(MindFusion.Common.SaveToStringFormat format, bool clearDirty)
		{
			string xml = CreateXml().OuterXml;
			if (clearDirty)
				Dirty = false;
			return xml;
		}

		public void LoadFromString(string value)
		{
			XmlDocument document = new XmlDocument();
			document.LoadXml(value);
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
			ClearAll();
			XmlElement root = document.DocumentElement;
			Bounds = Xml.ParseRect(root.GetAttribute("Bounds"));
			List<DiagramItem> loaded = new List<DiagramItem>();
			foreach (XmlElement element in root.ChildNodes.OfType<XmlElement>())
			{
				DiagramItem item;
				switch (element.Name)
				{
					case "ShapeNode": item = new ShapeNode(this); break;
					case "TableNode": item = new TableNode(this); break;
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
			// Attachments name nodes that may come after their main node.
			foreach (XmlElement attach in root.SelectNodes("*/Attach"))
				((DiagramNode)loaded[int.Parse(attach.GetAttribute("Node"))]).AttachTo(
					(DiagramNode)loaded[IndexOf(root, (XmlElement)attach.ParentNode)],
					(AttachToNode)Enum.Parse(typeof(AttachToNode), attach.GetAttribute("To")));
			Dirty = false;
		}

		private static int IndexOf(XmlElement root, XmlElement child)
		{
			return root.ChildNodes.OfType<XmlElement>().ToList().IndexOf(child);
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

		/// <summary>The pen's colour in the pen's string form.</summary>
		public static string Format(MindFusion.Drawing.Pen pen)
		{
			return "#" + pen.Color.ToArgb().ToString("X8");
		}

		/// <summary>A serializable object as base64 text.</summary>
		public static string Serialize(object value)
		{
			using (MemoryStream stream = new MemoryStream())
			{
				new BinaryFormatter().Serialize(stream, value);
				return Convert.ToBase64String(stream.ToArray());
			}
		}

		public static object Deserialize(string value)
		{
			using (MemoryStream stream = new MemoryStream(Convert.FromBase64String(value)))
				return new BinaryFormatter().Deserialize(stream);
		}
	}

	public abstract partial class DiagramItem
	{
		internal virtual void Save(XmlElement element)
		{
			element.SetAttribute("Locked", Locked.ToString());
			if (Tag != null && Tag.GetType().IsSerializable)
				element.SetAttribute("Tag", Xml.Serialize(Tag));
		}

		internal virtual void Load(XmlElement element)
		{
			Locked = bool.Parse(element.GetAttribute("Locked"));
			if (element.HasAttribute("Tag"))
				Tag = Xml.Deserialize(element.GetAttribute("Tag"));
		}
	}

	public abstract partial class DiagramNode
	{
		internal override void Save(XmlElement element)
		{
			base.Save(element);
			element.SetAttribute("Bounds", Xml.Format(Bounds));
			element.SetAttribute("EnabledHandles", EnabledHandles.ToString());
			element.SetAttribute("AnchorPattern", (AnchorPattern == AnchorPattern.TopInBottomOut).ToString());
			element.SetAttribute("Pen", Xml.Format(Pen));
			if (Brush != null && Brush.Format() != null)
				element.SetAttribute("Brush", Brush.Format());
			if (Font != null)
				element.SetAttribute("Font", new FontConverter().ConvertToInvariantString(Font));
			if (subordinateGroup != null)
				subordinateGroup.Save(element);
		}

		internal override void Load(XmlElement element)
		{
			base.Load(element);
			Bounds = Xml.ParseRect(element.GetAttribute("Bounds"));
			EnabledHandles = (AdjustmentHandles)Enum.Parse(typeof(AdjustmentHandles), element.GetAttribute("EnabledHandles"));
			if (bool.Parse(element.GetAttribute("AnchorPattern")))
				AnchorPattern = AnchorPattern.TopInBottomOut;
			Pen = new MindFusion.Drawing.Pen(element.GetAttribute("Pen"));
			if (element.HasAttribute("Brush"))
				Brush = MindFusion.Drawing.Brush.Parse(element.GetAttribute("Brush"));
			if (element.HasAttribute("Font"))
				Font = (Font)new FontConverter().ConvertFromInvariantString(element.GetAttribute("Font"));
		}
	}

	public partial class Group
	{
		/// <summary>Writes an Attach element per attached node, naming it by its index.</summary>
		internal void Save(XmlElement element)
		{
			foreach (Attachment a in attachments)
			{
				XmlElement attach = element.OwnerDocument.CreateElement("Attach");
				attach.SetAttribute("Node", a.Node.Parent.Items.IndexOf(a.Node).ToString());
				attach.SetAttribute("To", a.AttachTo.ToString());
				element.AppendChild(attach);
			}
		}
	}

	public partial class TableNode
	{
		internal override void Save(XmlElement element)
		{
			base.Save(element);
			element.SetAttribute("Caption", Caption);
			element.SetAttribute("Columns", Columns.Count.ToString());
			element.SetAttribute("RowHeight", Xml.Format(RowHeight));
			for (int r = 0; r < RowCount; r++)
			{
				XmlElement row = element.OwnerDocument.CreateElement("Row");
				for (int c = 0; c < Columns.Count; c++)
					row.AppendChild(element.OwnerDocument.CreateElement("Cell")).InnerText = this[c, r].Text;
				element.AppendChild(row);
			}
		}

		internal override void Load(XmlElement element)
		{
			base.Load(element);
			Caption = element.GetAttribute("Caption");
			RowHeight = Xml.ParseFloats(element.GetAttribute("RowHeight"))[0];
			Columns.Clear();
			for (int c = int.Parse(element.GetAttribute("Columns")); c > 0; c--)
				Columns.Add(new Column());
			while (RowCount > 0)
				DeleteRow(0);
			foreach (XmlElement row in element.SelectNodes("Row"))
			{
				InsertRow(RowCount);
				int c = 0;
				foreach (XmlElement cell in row.SelectNodes("Cell"))
					this[c++, RowCount - 1].Text = cell.InnerText;
			}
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
			element.SetAttribute("TextAlignment", TextFormat.Alignment + "," + TextFormat.LineAlignment);
		}

		internal override void Load(XmlElement element)
		{
			base.Load(element);
			Shape = Shape.FromId(element.GetAttribute("Shape")) ?? Shape;
			Text = element.GetAttribute("Text");
			Transparent = bool.Parse(element.GetAttribute("Transparent"));
			string[] alignment = element.GetAttribute("TextAlignment").Split(',');
			TextFormat.Alignment = (StringAlignment)Enum.Parse(typeof(StringAlignment), alignment[0]);
			TextFormat.LineAlignment = (StringAlignment)Enum.Parse(typeof(StringAlignment), alignment[1]);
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
			element.SetAttribute("HeadShape", HeadShape.ToString());
			element.SetAttribute("Pen", Xml.Format(Pen));
			if (Brush != null && Brush.Format() != null)
				element.SetAttribute("Brush", Brush.Format());
			element.SetAttribute("Points", string.Join(",", ControlPoints.Select(p => Xml.Format(p.X) + "," + Xml.Format(p.Y))));
		}

		internal override void Load(XmlElement element)
		{
			base.Load(element);
			Style = (LinkStyle)Enum.Parse(typeof(LinkStyle), element.GetAttribute("Style"));
			HeadShape = (ArrowHead)Enum.Parse(typeof(ArrowHead), element.GetAttribute("HeadShape"));
			Pen = new MindFusion.Drawing.Pen(element.GetAttribute("Pen"));
			if (element.HasAttribute("Brush"))
				Brush = MindFusion.Drawing.Brush.Parse(element.GetAttribute("Brush"));
			float[] v = Xml.ParseFloats(element.GetAttribute("Points"));
			ControlPoints.Clear();
			for (int i = 0; i + 1 < v.Length; i += 2)
				ControlPoints.Add(new PointF(v[i], v[i + 1]));
		}
	}
}
