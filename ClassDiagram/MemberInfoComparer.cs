/*
 * Sorts reflection members by name with a culture-invariant comparison, so the order is the same
 * on every machine's locale; constructors are compared under their declaring type's name.
 */
using System;
using System.Collections.Generic;
using System.Reflection;
using System.Windows.Forms;
using MindFusion.Diagramming;
using MindFusion.Diagramming.Layout;

namespace ClassDiagram
{
	/// <summary>
	/// Sorts MemberInfo objects by name.
	/// </summary>
	public class MemberInfoComparer : System.Collections.IComparer
	{
		private System.Collections.Comparer _comparer;

		public MemberInfoComparer()
		{ _comparer =
new System.Collections.Comparer(System.Globalization.CultureInfo.InvariantCulture); }

		public int Compare(Object x, Object y)
		{
			MemberInfo info1 = x as MemberInfo;
			MemberInfo info2 = y as MemberInfo;

			string name1 = info1.Name;
			// Reflection names constructors ".ctor", so a constructor of Shape is compared as
			// "Shape" instead.
			if (info1.MemberType ==
				MemberTypes.Constructor)
				name1= info1.DeclaringType.Name;

			string name2 = info2.Name;
			if (info2.MemberType ==
				MemberTypes.Constructor)
				name2= info2.DeclaringType.Name;

			return _comparer.Compare(name1, name2);
		}
	}
}
