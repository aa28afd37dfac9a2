// Stand-in for the diagramming library's groups: a main item (node or link) carrying its
// attached nodes along, each kept at its offset from a point of the main node's bounds, a
// corner, or a control point of the main link.
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Linq;
using System.Xml;

namespace MindFusion.Diagramming
{
	public partial class Group
	{
		internal Group(DiagramItem mainItem)
		{
			this.mainItem = mainItem;
		}

		public DiagramItem MainItem
		{
			get { return mainItem; }
		}

		public object Tag { get; set; }

		public DiagramNodeCollection AttachedNodes
		{
			get
			{
				DiagramNodeCollection nodes = new DiagramNodeCollection();
				foreach (Attachment a in attachments)
					nodes.Add(a.Node);
				return nodes;
			}
		}

		/// <summary>Shows or hides the main item with its attached nodes.</summary>
		public bool Visible
		{
			get { return mainItem.Visible; }
			set
			{
				mainItem.Visible = value;
				foreach (Attachment a in attachments)
					a.Node.Visible = value;
			}
		}

		internal void Attach(DiagramNode node, AttachToNode attachTo)
		{
			Add(node, Kind.Point, (int)attachTo);
		}

		/// <summary>Attaches the node to a corner of the main node: 0 top left, 1 top right,
		/// 2 bottom right, 3 bottom left.</summary>
		public void AttachToCorner(DiagramNode node, int corner)
		{
			Add(node, Kind.Corner, corner);
		}

		/// <summary>Attaches the node to a control point of the main link.</summary>
		public void AttachToLinkPoint(DiagramNode node, int pointIndex)
		{
			Add(node, Kind.LinkPoint, pointIndex);
		}

		private void Add(DiagramNode node, Kind kind, int index)
		{
			Attachment a = new Attachment { Node = node, Kind = kind, Index = index };
			PointF point = a.Point(mainItem);
			a.Offset = new SizeF(node.Bounds.X - point.X, node.Bounds.Y - point.Y);
			attachments.Add(a);
		}

		/// <summary>Moves the attached nodes after the main item, turning them about its centre
		/// when it is turned.</summary>
		internal void Update()
		{
			ShapeNode turned = mainItem as ShapeNode;
			foreach (Attachment a in attachments)
			{
				RectangleF r = new RectangleF(a.Point(mainItem) + a.Offset, a.Node.Bounds.Size);
				if (turned != null && turned.Angle != 0)
					using (GraphicsPath center = new GraphicsPath())
					{
						center.AddLine(r.X + r.Width / 2, r.Y + r.Height / 2, r.X + r.Width / 2, r.Y + r.Height / 2);
						PointF c = turned.Turned(center).PathPoints[0];
						r.Location = new PointF(c.X - r.Width / 2, c.Y - r.Height / 2);
					}
				a.Node.Bounds = r;
			}
		}

		/// <summary>Lets the node go its own way again.</summary>
		public void Detach(DiagramNode node)
		{
			attachments.RemoveAll(a => a.Node == node);
		}

		/// <summary>Writes the group under its main item's element, naming each attached
		/// node by its index.</summary>
		internal void Save(XmlElement element)
		{
			XmlElement group = element.OwnerDocument.CreateElement("Group");
			if (Tag != null && Tag.GetType().IsSerializable)
				group.SetAttribute("Tag", Xml.Serialize(Tag));
			foreach (Attachment a in attachments)
			{
				if (!a.Node.Parent.savedItems.Contains(a.Node))
					continue;
				XmlElement attach = element.OwnerDocument.CreateElement("Attach");
				attach.SetAttribute("Node", a.Node.Parent.savedItems.IndexOf(a.Node).ToString());
				attach.SetAttribute("Kind", a.Kind.ToString());
				attach.SetAttribute("Index", a.Index.ToString());
				group.AppendChild(attach);
			}
			element.AppendChild(group);
		}

		internal void Load(XmlElement group, List<DiagramItem> loaded)
		{
			if (group.HasAttribute("Tag"))
				Tag = Xml.Deserialize(group.GetAttribute("Tag"));
			foreach (XmlElement attach in group.SelectNodes("Attach"))
				Add((DiagramNode)loaded[int.Parse(attach.GetAttribute("Node"))],
					(Kind)System.Enum.Parse(typeof(Kind), attach.GetAttribute("Kind")), int.Parse(attach.GetAttribute("Index")));
		}

		private enum Kind
		{
			Point,
			Corner,
			LinkPoint
		}

		private class Attachment
		{
			public DiagramNode Node;
			public Kind Kind;
			public int Index;
			public SizeF Offset;

			public PointF Point(DiagramItem mainItem)
			{
				DiagramLink link = mainItem as DiagramLink;
				if (link != null)
					return link.ControlPoints[System.Math.Min(Index, link.ControlPoints.Count - 1)];
				RectangleF r = ((DiagramNode)mainItem).Bounds;
				if (Kind == Kind.Corner)
					switch (Index)
					{
						case 1: return new PointF(r.Right, r.Top);
						case 2: return new PointF(r.Right, r.Bottom);
						case 3: return new PointF(r.Left, r.Bottom);
						default: return new PointF(r.Left, r.Top);
					}
				switch ((AttachToNode)Index)
				{
					case AttachToNode.TopLeft: return new PointF(r.Left, r.Top);
					case AttachToNode.TopCenter: return new PointF(r.Left + r.Width / 2, r.Top);
					case AttachToNode.TopRight: return new PointF(r.Right, r.Top);
					case AttachToNode.MiddleRight: return new PointF(r.Right, r.Top + r.Height / 2);
					case AttachToNode.BottomRight: return new PointF(r.Right, r.Bottom);
					case AttachToNode.BottomCenter: return new PointF(r.Left + r.Width / 2, r.Bottom);
					case AttachToNode.BottomLeft: return new PointF(r.Left, r.Bottom);
					default: return new PointF(r.Left, r.Top + r.Height / 2);
				}
			}
		}

		private DiagramItem mainItem;
		private List<Attachment> attachments = new List<Attachment>();
	}

	/// <summary>The groups of a diagram; removing one lets its nodes go.</summary>
	public class GroupCollection : Collection<Group>
	{
		protected override void RemoveItem(int index)
		{
			this[index].MainItem.subordinateGroup = null;
			base.RemoveItem(index);
		}
	}

	public partial class Diagram
	{
		public GroupCollection Groups
		{
			get { return groups; }
		}

		/// <summary>The group whose tag equals the given object, or the group of the given
		/// item: the one it leads or, else, the one it is attached to.</summary>
		public Group FindGroup(object tagOrItem)
		{
			DiagramNode node = tagOrItem as DiagramNode;
			if (node != null)
				return node.SubordinateGroup ?? node.MasterGroup;
			return groups.FirstOrDefault(g => Equals(g.Tag, tagOrItem));
		}

		private GroupCollection groups = new GroupCollection();
	}

	public partial class Factory
	{
		/// <summary>Makes the item the main item of a new group; null when it already leads one.</summary>
		public Group CreateGroup(DiagramItem mainItem)
		{
			if (mainItem.SubordinateGroup != null)
				return null;
			Group group = new Group(mainItem);
			mainItem.subordinateGroup = group;
			diagram.Groups.Add(group);
			return group;
		}
	}
}
