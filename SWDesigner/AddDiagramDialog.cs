namespace SWDesigner
{
	/// <summary>
	/// Asks for the name of a diagram; its Text is set anew for renaming.
	/// </summary>
	public class AddDiagramDialog : NameDialog
	{
		public AddDiagramDialog() : base("Diagram name:", "Add diagram")
		{
		}

		public string DiagramName
		{
			get{return Value;}
			set{Value = value;}
		}
	}
}
