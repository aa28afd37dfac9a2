using System;
using System.Drawing;
using System.Linq;
using System.Reflection;
using System.Windows.Forms;
using Xunit;

[assembly: CollectionBehavior(DisableTestParallelization = true)]

/// <summary>Reaches into forms as a user would: their controls, mouse and dialogs.</summary>
static class Ui
{
	const BindingFlags Any = BindingFlags.Public | BindingFlags.NonPublic | BindingFlags.Instance;

	public static T Field<T>(object owner, string name)
	{
		for (Type type = owner.GetType(); type != null; type = type.BaseType)
		{
			FieldInfo field = type.GetField(name, Any);
			if (field != null)
				return (T)field.GetValue(owner);
		}
		throw new MissingFieldException(owner.GetType().Name, name);
	}

	public static object Call(object owner, string name, params object[] args)
	{
		for (Type type = owner.GetType(); type != null; type = type.BaseType)
		{
			MethodInfo method = type.GetMethod(name, Any | BindingFlags.DeclaredOnly, null,
				args.Select(a => a.GetType()).ToArray(), null);
			if (method != null)
				return method.Invoke(owner, args);
		}
		throw new MissingMethodException(owner.GetType().Name, name);
	}

	/// <summary>A new file name in a folder of the tests' own, which the file dialogs then
	/// list quickly.</summary>
	public static string TempFile(string extension)
	{
		string folder = System.IO.Path.Combine(System.IO.Path.GetTempPath(), "SamplesTests");
		System.IO.Directory.CreateDirectory(folder);
		return System.IO.Path.Combine(folder, Guid.NewGuid().ToString("N") + extension);
	}

	/// <summary>The client pixel of a point in millimetres of an unscrolled view at 100%.</summary>
	public static Point Px(float x, float y)
	{
		return new Point((int)Math.Round(x * 96 / 25.4), (int)Math.Round(y * 96 / 25.4));
	}

	/// <summary>Presses, moves and releases the left button at client points of the control.</summary>
	public static void Drag(Control control, int x1, int y1, int x2, int y2)
	{
		Call(control, "OnMouseDown", new MouseEventArgs(MouseButtons.Left, 1, x1, y1, 0));
		Call(control, "OnMouseMove", new MouseEventArgs(MouseButtons.Left, 0, (x1 + x2) / 2, (y1 + y2) / 2, 0));
		Call(control, "OnMouseMove", new MouseEventArgs(MouseButtons.Left, 0, x2, y2, 0));
		Call(control, "OnMouseUp", new MouseEventArgs(MouseButtons.Left, 1, x2, y2, 0));
	}

	public static void Drag(Control control, Point from, Point to)
	{
		Drag(control, from.X, from.Y, to.X, to.Y);
	}

	public static void Click(Control control, MouseButtons button, Point at)
	{
		Call(control, "OnMouseDown", new MouseEventArgs(button, 1, at.X, at.Y, 0));
		Call(control, "OnMouseUp", new MouseEventArgs(button, 1, at.X, at.Y, 0));
	}

	/// <summary>Drops the data on the control at one of its client points.</summary>
	public static void Drop(Control control, object data, Point at)
	{
		Point screen = control.PointToScreen(at);
		Call(control, "OnDragDrop", new DragEventArgs(new DataObject(data), 0, screen.X, screen.Y,
			DragDropEffects.Copy, DragDropEffects.Copy));
	}

	public static void Key(Control control, Keys key)
	{
		Call(control, "OnKeyDown", new KeyEventArgs(key));
	}

	/// <summary>Runs the action, which pops up the context menu; the menu is then dismissed.
	/// Mono's menus hold the caller in a loop of their own until their tracker is
	/// deactivated, which is done from another thread since that loop runs no timers.</summary>
	public static void DismissMenu(Action action, Menu menu)
	{
		using (new System.Threading.Timer(state =>
		{
			object tracker = Field<object>(menu, "tracker");
			tracker.GetType().GetMethod("Deactivate", Any).Invoke(tracker, null);
		}, null, 300, System.Threading.Timeout.Infinite))
			action();
	}

	/// <summary>Types the path into a file dialog's name box and presses its OK button.</summary>
	public static void ChooseFile(Form dialog, string path)
	{
		Controls(dialog).OfType<ComboBox>().First(c => c.DropDownStyle == ComboBoxStyle.DropDown).Text = path;
		((Button)dialog.AcceptButton).PerformClick();
	}

	static System.Collections.Generic.IEnumerable<Control> Controls(Control parent)
	{
		foreach (Control child in parent.Controls)
		{
			yield return child;
			foreach (Control grandchild in Controls(child))
				yield return grandchild;
		}
	}

	/// <summary>Runs the action; each modal window that opens meanwhile is handed in turn to
	/// the next answer, which must close it; the last one answered is returned. A window is
	/// answered once it has been up for a second: Mono's file dialogs hang when answered while
	/// they still list their folder.</summary>
	public static Form AnswerDialog(Action action, params Action<Form>[] answers)
	{
		Form dialog = null;
		int ticks = 0, answered = 0;
		System.Collections.Generic.List<Form> done = new System.Collections.Generic.List<Form>();
		Timer timer = new Timer { Interval = 100 };
		timer.Tick += (s, e) =>
		{
			Form open = Application.OpenForms.Cast<Form>().LastOrDefault(f => f.Modal && f.Visible && !done.Contains(f));
			ticks = open != null && open == dialog ? ticks + 1 : 0;
			if (open != null)
				dialog = open;
			if (ticks == 10)
			{
				ticks = 0;
				done.Add(dialog);
				if (++answered == answers.Length)
					timer.Stop();
				answers[answered - 1](dialog);
			}
		};
		timer.Start();
		try
		{
			action();
		}
		finally
		{
			timer.Dispose();
		}
		return dialog;
	}
}
