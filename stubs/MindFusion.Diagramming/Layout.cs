// Stand-in for the diagramming library's layout namespace: the orientation that its layouts
// take.
namespace MindFusion.Diagramming.Layout
{
	public enum Orientation
	{
		Horizontal,
		Vertical
	}
}
