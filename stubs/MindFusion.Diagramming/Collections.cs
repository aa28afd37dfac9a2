// Stand-in for the diagramming library's item collections. A collection that a Diagram
// owns adds items to the diagram and removes them from it; one made by the caller is a
// plain list.
using System.Collections.ObjectModel;

namespace MindFusion.Diagramming
{
	public class DiagramCollection<T> : Collection<T> where T : DiagramItem
	{
		internal Diagram owner;

		protected override void InsertItem(int index, T item)
		{
			if (owner != null)
				owner.Add(item);
			else
				base.InsertItem(index, item);
		}

		protected override void RemoveItem(int index)
		{
			if (owner != null)
				owner.Remove(this[index]);
			else
				base.RemoveItem(index);
		}

		internal void AddItem(T item)
		{
			base.InsertItem(Count, item);
		}

		/// <summary>Moves the item to the index, keeping the rest in order.</summary>
		internal void Move(T item, int index)
		{
			base.RemoveItem(IndexOf(item));
			base.InsertItem(System.Math.Max(0, System.Math.Min(index, Count)), item);
			if (owner != null)
				owner.Repaint();
		}

		internal void RemoveItem(T item)
		{
			int index = IndexOf(item);
			if (index >= 0)
				base.RemoveItem(index);
		}
	}

	public class DiagramItemCollection : DiagramCollection<DiagramItem>
	{
	}

	public class DiagramNodeCollection : DiagramCollection<DiagramNode>
	{
	}

	public class DiagramLinkCollection : DiagramCollection<DiagramLink>
	{
	}
}
