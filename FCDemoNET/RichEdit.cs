namespace FCDemoNET
{
	/// <summary>
	/// The rich text box that the control diagram sample hosts in its control nodes.
	/// </summary>
	public class RichEdit : System.Windows.Forms.RichTextBox
	{
	}
}
