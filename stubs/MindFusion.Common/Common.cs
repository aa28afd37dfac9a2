// Stand-in for the diagramming library's common types (namespace MindFusion.Common).
namespace MindFusion.Common
{
	/// <summary>The form of the string a diagram saves itself to.</summary>
	public enum SaveToStringFormat
	{
		Xml
	}
}
