// Example: sorts the public members of a small type with MemberInfoComparer and prints them;
// the constructor is listed under the type's name.
using System;
using System.Reflection;
using ClassDiagram;

namespace ClassDiagramExample
{
	public class Shape
	{
		public Shape(float width)
		{
			Width = width;
		}

		public float Width;

		public float Area
		{
			get { return Width * Width; }
		}

		public void Draw()
		{
		}
	}

	class Program
	{
		static void Main()
		{
			MemberInfo[] members = typeof(Shape).GetMembers(
				BindingFlags.Public | BindingFlags.Instance | BindingFlags.DeclaredOnly);
			Array.Sort(members, new MemberInfoComparer());
			foreach (MemberInfo member in members)
				Console.WriteLine(member.MemberType + " " + member.Name);
		}
	}
}
