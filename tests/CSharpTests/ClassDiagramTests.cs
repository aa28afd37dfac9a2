/*
 * Checks that MemberInfoComparer sorts a nested class's members by name under invariant rules
 * while the thread runs under Swedish, with the static and instance constructors sorting as if
 * named after the type.
 */
using System;
using System.Globalization;
using System.Linq;
using System.Reflection;
using System.Threading;
using ClassDiagram;
using Xunit;

public class ClassDiagramTests
{
	class Sample
	{
		static Sample() { }
		public Sample() { }
		public int Zeta = 0;
		public void Äpfel() { }
		public int Saturn { get { return 0; } }
	}

	[Fact]
	public void SortsMembersByInvariantNameWithConstructorsUnderTheTypeName()
	{
		MemberInfo[] members = typeof(Sample).GetMembers(BindingFlags.Public | BindingFlags.NonPublic |
			BindingFlags.Static | BindingFlags.Instance | BindingFlags.DeclaredOnly);
		// Swedish sorts "Ä" after "Z"; the invariant order does not.
		CultureInfo culture = Thread.CurrentThread.CurrentCulture;
		Thread.CurrentThread.CurrentCulture = new CultureInfo("sv-SE");
		try
		{
			Array.Sort(members, new MemberInfoComparer());
		}
		finally
		{
			Thread.CurrentThread.CurrentCulture = culture;
		}
		// Constructors are mapped to "Sample" here so that both appear beside the property Saturn.
		// "get_Saturn" is that property's getter, which GetMembers also returns.
		Assert.Equal(new[] { "Äpfel", "get_Saturn", "Sample", "Sample", "Saturn", "Zeta" },
			members.Select(m => m is ConstructorInfo ? "Sample" : m.Name));
	}
}
