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
			// The format argument is ignored: this stub always returns the diagram as XML text,
			// whereas the library's SaveToString returns XML or base64-encoded binary text,
			// depending on the format asked for.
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
			return CopyXml(items.ToList());
		}

		/// <summary>A document of the given items only, links naming nodes by their index in
		/// the list.</summary>
		internal XmlDocument CopyXml(List<DiagramItem> list)
		{
			savedItems = list;
			XmlDocument document = new XmlDocument();
			XmlElement root = document.CreateElement("Diagram");
			document.AppendChild(root);
			root.SetAttribute("Bounds", Xml.Format(bounds));
			root.SetAttribute("MeasureUnit", MeasureUnit.ToString());
			root.SetAttribute("NodesExpandable", NodesExpandable.ToString());
			if (BackBrush != null && BackBrush.Format() != null)
				root.SetAttribute("BackBrush", BackBrush.Format());
			foreach (DiagramItem item in list)
			{
				XmlElement element = document.CreateElement(item.GetType().Name);
				item.Save(element);
				root.AppendChild(element);
				if (SerializeTag != null)
					SerializeTag(this, new SerializeTagEventArgs(item, (XmlElement)element.AppendChild(document.CreateElement("Tag"))));
			}
			savedItems = null;
			return document;
		}

		/// <summary>The items being saved, which links and groups name by index.</summary>
		internal List<DiagramItem> savedItems;

		/// <summary>Replaces the items with those of the document.</summary>
		internal void LoadXml(XmlDocument document)
		{
			UndoManager.Replay(() => ReadXml(document));
			UndoManager.History.Clear();
		}

		private void ReadXml(XmlDocument document)
		{
			ClearAll();
			XmlElement root = document.DocumentElement;
			Bounds = Xml.ParseRect(root.GetAttribute("Bounds"));
			if (root.HasAttribute("MeasureUnit"))
				MeasureUnit = (GraphicsUnit)Enum.Parse(typeof(GraphicsUnit), root.GetAttribute("MeasureUnit"));
			NodesExpandable = root.GetAttribute("NodesExpandable") == "True";
			BackBrush = root.HasAttribute("BackBrush") ? MindFusion.Drawing.Brush.Parse(root.GetAttribute("BackBrush")) : new MindFusion.Drawing.SolidBrush(Color.White);
			ReadItems(root, 0, 0);
			Dirty = false;
		}

		/// <summary>Adds the items of a copied document, moved by the offset.</summary>
		internal List<DiagramItem> PasteXml(XmlDocument document, float dx, float dy)
		{
			return ReadItems(document.DocumentElement, dx, dy);
		}

		private List<DiagramItem> ReadItems(XmlElement root, float dx, float dy)
		{
			List<DiagramItem> loaded = new List<DiagramItem>();
			foreach (XmlElement element in root.ChildNodes.OfType<XmlElement>())
			{
				DiagramItem item;
				switch (element.Name)
				{
					case "ShapeNode": item = new ShapeNode(this); break;
					case "TableNode": item = new TableNode(this); break;
					case "ContainerNode": item = new ContainerNode(this); break;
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
				DiagramNode node = item as DiagramNode;
				if (node != null)
					node.Bounds = new RectangleF(node.Bounds.X + dx, node.Bounds.Y + dy, node.Bounds.Width, node.Bounds.Height);
				DiagramLink link = item as DiagramLink;
				if (link != null)
					for (int i = 0; i < link.ControlPoints.Count; i++)
						link.ControlPoints[i] = new PointF(link.ControlPoints[i].X + dx, link.ControlPoints[i].Y + dy);
				Add(item);
				loaded.Add(item);
				XmlElement tag = element["Tag"];
				if (tag != null && DeserializeTag != null)
					DeserializeTag(this, new SerializeTagEventArgs(item, tag));
			}
			if (LoadControl != null)
				foreach (XmlElement element in root.SelectNodes("ControlNode[@ControlData]"))
					LoadControl((ControlNode)loaded[IndexOf(root, element)], Convert.FromBase64String(element.GetAttribute("ControlData")));
			// Groups name nodes that may come after their main item.
			foreach (XmlElement group in root.SelectNodes("*/Group"))
				Factory.CreateGroup(loaded[IndexOf(root, (XmlElement)group.ParentNode)]).Load(group, loaded);
			return loaded;
		}

		/// <summary>Raised for each item saved or loaded, to write its tag into the item's Tag
		/// element or to read it back.</summary>
		public event SerializeTagEventHandler SerializeTag;
		public event SerializeTagEventHandler DeserializeTag;

		/// <summary>Set by a view while it saves or loads: the state of a hosted control as
		/// bytes, and back.</summary>
		internal Func<ControlNode, byte[]> SaveControl;
		internal Action<ControlNode, byte[]> LoadControl;

		/// <summary>Set by a view: paints a control node, answering whether it did.</summary>
		internal Func<Canvas, ControlNode, bool> PaintControl;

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
			element.SetAttribute("Visible", Visible.ToString());
			if (Tag != null && Tag.GetType().IsSerializable)
				element.SetAttribute("Tag", Xml.Serialize(Tag));
			if (subordinateGroup != null)
				subordinateGroup.Save(element);
		}

		internal virtual void Load(XmlElement element)
		{
			Locked = bool.Parse(element.GetAttribute("Locked"));
			Visible = element.GetAttribute("Visible") != "False";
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
			if (!ShadowColor.IsEmpty)
				element.SetAttribute("ShadowColor", ShadowColor.ToArgb().ToString("X8"));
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
			if (element.HasAttribute("ShadowColor"))
				ShadowColor = Color.FromArgb(int.Parse(element.GetAttribute("ShadowColor"), NumberStyles.HexNumber));
		}
	}

	public partial class TableNode
	{
		internal override void Save(XmlElement element)
		{
			base.Save(element);
			element.SetAttribute("Caption", Caption);
			element.SetAttribute("CaptionHeight", Xml.Format(CaptionHeight));
			element.SetAttribute("RowHeight", Xml.Format(RowHeight));
			element.SetAttribute("Style", Style.ToString());
			foreach (Column column in Columns)
			{
				XmlElement c = element.OwnerDocument.CreateElement("Column");
				c.SetAttribute("Style", column.ColumnStyle.ToString());
				c.SetAttribute("Width", Xml.Format(column.Width));
				element.AppendChild(c);
			}
			foreach (Row r in Rows)
			{
				XmlElement row = element.OwnerDocument.CreateElement("Row");
				row.SetAttribute("Header", r.Header.ToString());
				foreach (TableCell cell in r.Cells)
				{
					XmlElement c = (XmlElement)row.AppendChild(element.OwnerDocument.CreateElement("Cell"));
					c.InnerText = cell.Text;
					c.SetAttribute("Span", cell.ColumnSpan + "," + cell.RowSpan);
				}
				element.AppendChild(row);
			}
		}

		internal override void Load(XmlElement element)
		{
			base.Load(element);
			Caption = element.GetAttribute("Caption");
			CaptionHeight = Xml.ParseFloats(element.GetAttribute("CaptionHeight"))[0];
			RowHeight = Xml.ParseFloats(element.GetAttribute("RowHeight"))[0];
			Style = (TableStyle)Enum.Parse(typeof(TableStyle), element.GetAttribute("Style"));
			XmlNodeList columns = element.SelectNodes("Column");
			RedimTable(columns.Count, 0);
			for (int c = 0; c < columns.Count; c++)
			{
				XmlElement column = (XmlElement)columns[c];
				Columns[c].ColumnStyle = (ColumnStyle)Enum.Parse(typeof(ColumnStyle), column.GetAttribute("Style"));
				Columns[c].Width = Xml.ParseFloats(column.GetAttribute("Width"))[0];
			}
			foreach (XmlElement row in element.SelectNodes("Row"))
			{
				int r = AddRow();
				Rows[r].Header = bool.Parse(row.GetAttribute("Header"));
				int c = 0;
				foreach (XmlElement cell in row.SelectNodes("Cell"))
				{
					float[] span = Xml.ParseFloats(cell.GetAttribute("Span"));
					this[c, r].Text = cell.InnerText;
					this[c, r].ColumnSpan = (int)span[0];
					this[c++, r].RowSpan = (int)span[1];
				}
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
			element.SetAttribute("CustomDraw", CustomDraw.ToString());
			if (Image != null)
				element.SetAttribute("Image", Xml.Serialize(Image));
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
			if (element.HasAttribute("CustomDraw"))
				CustomDraw = (CustomDraw)Enum.Parse(typeof(CustomDraw), element.GetAttribute("CustomDraw"));
			if (element.HasAttribute("Image"))
				Image = (Image)Xml.Deserialize(element.GetAttribute("Image"));
		}
	}

	public partial class ControlNode
	{
		internal override void Save(XmlElement element)
		{
			base.Save(element);
			element.SetAttribute("ControlType", Control.GetType().AssemblyQualifiedName);
			element.SetAttribute("Text", Control.Text);
			// The control's switches and choices that a designer would write, such as Multiline.
			XmlElement state = element.OwnerDocument.CreateElement("Control");
			foreach (System.ComponentModel.PropertyDescriptor property in System.ComponentModel.TypeDescriptor.GetProperties(Control))
				if (!property.IsReadOnly && property.IsBrowsable && (property.PropertyType == typeof(bool) || property.PropertyType.IsEnum)
					&& property.ShouldSerializeValue(Control))
					state.SetAttribute(property.Name, property.Converter.ConvertToInvariantString(property.GetValue(Control)));
			element.AppendChild(state);
			if (Parent.SaveControl != null)
				element.SetAttribute("ControlData", Convert.ToBase64String(Parent.SaveControl(this)));
		}

		internal override void Load(XmlElement element)
		{
			base.Load(element);
			Control.Text = element.GetAttribute("Text");
			if (element["Control"] != null)
				foreach (XmlAttribute attribute in element["Control"].Attributes)
				{
					System.ComponentModel.PropertyDescriptor property = System.ComponentModel.TypeDescriptor.GetProperties(Control)[attribute.Name];
					property.SetValue(Control, property.Converter.ConvertFromInvariantString(attribute.Value));
				}
		}
	}

	public partial class DiagramLink
	{
		internal override void Save(XmlElement element)
		{
			base.Save(element);
			List<DiagramItem> items = Parent.savedItems;
			element.SetAttribute("Origin", items.IndexOf(Origin).ToString());
			element.SetAttribute("Destination", items.IndexOf(Destination).ToString());
			element.SetAttribute("Rows", OriginIndex + "," + DestinationIndex);
			element.SetAttribute("CustomDraw", CustomDraw.ToString());
			element.SetAttribute("Style", Style.ToString());
			element.SetAttribute("HeadShape", HeadShape.ToString());
			element.SetAttribute("Text", Text);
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
			Text = element.GetAttribute("Text");
			Pen = new MindFusion.Drawing.Pen(element.GetAttribute("Pen"));
			if (element.HasAttribute("Brush"))
				Brush = MindFusion.Drawing.Brush.Parse(element.GetAttribute("Brush"));
			if (element.HasAttribute("CustomDraw"))
				CustomDraw = (CustomDraw)Enum.Parse(typeof(CustomDraw), element.GetAttribute("CustomDraw"));
			if (element.HasAttribute("Rows"))
			{
				float[] rows = Xml.ParseFloats(element.GetAttribute("Rows"));
				OriginIndex = (int)rows[0];
				DestinationIndex = (int)rows[1];
			}
			float[] v = Xml.ParseFloats(element.GetAttribute("Points"));
			ControlPoints.Clear();
			for (int i = 0; i + 1 < v.Length; i += 2)
				ControlPoints.Add(new PointF(v[i], v[i + 1]));
		}
	}
}
