// Stand-in for the diagramming library's undo: the items added to and removed from the
// diagram, and the nodes the user moves or resizes, recorded as commands while undo is
// enabled; a composite command gathers what happens until it is executed.
using System.Collections.Generic;
using System.Drawing;
using MindFusion.Diagramming.Commands;

namespace MindFusion.Diagramming.Commands
{
	public abstract class Command
	{
		internal abstract void Undo();
		internal abstract void Redo();
	}

	public class CompositeCmd : Command
	{
		internal CompositeCmd(UndoManager manager)
		{
			this.manager = manager;
		}

		/// <summary>Ends the composite; what it gathered is undone and redone as one step.</summary>
		public void Execute()
		{
			manager.EndComposite(this);
		}

		internal override void Undo()
		{
			for (int i = commands.Count - 1; i >= 0; i--)
				commands[i].Undo();
		}

		internal override void Redo()
		{
			foreach (Command command in commands)
				command.Redo();
		}

		internal readonly List<Command> commands = new List<Command>();
		private readonly UndoManager manager;
	}

	/// <summary>An item added to the diagram, or taken out of it when removed is set.</summary>
	internal class ItemCmd : Command
	{
		public ItemCmd(Diagram diagram, DiagramItem item, bool removed)
		{
			this.diagram = diagram;
			this.item = item;
			this.removed = removed;
		}

		internal override void Undo()
		{
			if (removed)
				diagram.Restore(item);
			else
				diagram.Remove(item);
		}

		internal override void Redo()
		{
			if (removed)
				diagram.Remove(item);
			else
				diagram.Restore(item);
		}

		private readonly Diagram diagram;
		private readonly DiagramItem item;
		private readonly bool removed;
	}

	/// <summary>Nodes moved or resized, with their bounds before and after.</summary>
	internal class ModifyCmd : Command
	{
		public ModifyCmd(Dictionary<DiagramNode, RectangleF> before, Dictionary<DiagramNode, RectangleF> after)
		{
			this.before = before;
			this.after = after;
		}

		internal override void Undo()
		{
			foreach (KeyValuePair<DiagramNode, RectangleF> pair in before)
				pair.Key.Bounds = pair.Value;
		}

		internal override void Redo()
		{
			foreach (KeyValuePair<DiagramNode, RectangleF> pair in after)
				pair.Key.Bounds = pair.Value;
		}

		private readonly Dictionary<DiagramNode, RectangleF> before, after;
	}

	/// <summary>The commands that can be undone and redone.</summary>
	public class CommandHistory
	{
		/// <summary>How many commands are kept; the oldest go first.</summary>
		public int Capacity { get; set; } = 100;

		public Command NextUndo
		{
			get { return done.Count > 0 ? done[done.Count - 1] : null; }
		}

		public Command NextRedo
		{
			get { return undone.Count > 0 ? undone[undone.Count - 1] : null; }
		}

		internal void Add(Command command)
		{
			done.Add(command);
			undone.Clear();
			while (done.Count > Capacity)
				done.RemoveAt(0);
		}

		internal void Clear()
		{
			done.Clear();
			undone.Clear();
		}

		internal readonly List<Command> done = new List<Command>();
		internal readonly List<Command> undone = new List<Command>();
	}
}

namespace MindFusion.Diagramming
{
	public class UndoManager
	{
		public bool UndoEnabled { get; set; }

		public CommandHistory History
		{
			get { return history; }
		}

		public void Undo()
		{
			Command command = history.NextUndo;
			if (command == null)
				return;
			Replay(command.Undo);
			history.done.Remove(command);
			history.undone.Add(command);
		}

		public void Redo()
		{
			Command command = history.NextRedo;
			if (command == null)
				return;
			Replay(command.Redo);
			history.undone.Remove(command);
			history.done.Add(command);
		}

		/// <summary>Gathers what is recorded from now on into one command, until it is executed.</summary>
		public CompositeCmd StartComposite(string title)
		{
			CompositeCmd composite = new CompositeCmd(this);
			composites.Push(composite);
			return composite;
		}

		internal void EndComposite(CompositeCmd composite)
		{
			if (composites.Count == 0 || composites.Peek() != composite)
				return;
			composites.Pop();
			if (composite.commands.Count > 0)
				Record(composite);
		}

		/// <summary>Keeps the command for undo, in the open composite if there is one.</summary>
		internal void Record(Command command)
		{
			if (!UndoEnabled || suspended > 0)
				return;
			if (composites.Count > 0)
				composites.Peek().commands.Add(command);
			else
				history.Add(command);
		}

		/// <summary>Runs the action without recording what it does.</summary>
		internal void Replay(System.Action action)
		{
			suspended++;
			try
			{
				action();
			}
			finally
			{
				suspended--;
			}
		}

		private readonly CommandHistory history = new CommandHistory();
		private readonly Stack<CompositeCmd> composites = new Stack<CompositeCmd>();
		private int suspended;
	}

	public partial class Diagram
	{
		public UndoManager UndoManager
		{
			get { return undoManager ?? (undoManager = new UndoManager()); }
		}

		private UndoManager undoManager;

		/// <summary>Puts a removed item back, a link on its nodes again.</summary>
		internal void Restore(DiagramItem item)
		{
			DiagramLink link = item as DiagramLink;
			if (link != null)
			{
				link.Origin.links.Add(link);
				link.Destination.links.Add(link);
			}
			Add(item);
		}
	}
}
