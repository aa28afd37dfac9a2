namespace SWDesigner
{
	/// <summary>
	/// Asks for the title of a new project.
	/// </summary>
	public class CreateProjectDialog : NameDialog
	{
		public CreateProjectDialog() : base("Project title:", "New project")
		{
		}

		public string ProjectTitle
		{
			get{return Value;}
		}
	}
}
