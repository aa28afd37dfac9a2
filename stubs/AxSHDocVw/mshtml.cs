// Stand-in for the mshtml DOM interfaces (Windows COM): the nodes of a page read as XML, with
// the members the samples call.
using System;
using System.Collections;
using System.Linq;
using System.Xml;

namespace mshtml
{
	public interface IHTMLDOMNode
	{
		string nodeName { get; }
		object nodeValue { get; }
		object childNodes { get; }
		bool hasChildNodes();
	}

	public interface IHTMLElement
	{
		string tagName { get; }
		string id { get; }
		string innerText { get; }
	}

	public interface IHTMLDOMChildrenCollection : IEnumerable
	{
		int length { get; }
	}

	public interface IHTMLEventObj
	{
		IHTMLElement srcElement { get; }
	}

	public delegate bool HTMLDocumentEvents2_onclickEventHandler(IHTMLEventObj pEvtObj);

	public interface HTMLDocumentEvents2_Event
	{
		event HTMLDocumentEvents2_onclickEventHandler onclick;
	}

	/// <summary>
	/// A text node, or the base of the element classes.
	/// </summary>
	public class HTMLDOMNode : IHTMLDOMNode
	{
		protected readonly XmlNode node;

		internal HTMLDOMNode(XmlNode node)
		{
			this.node = node;
		}

		internal static HTMLDOMNode Wrap(XmlNode node)
		{
			if (!(node is XmlElement))
				return new HTMLDOMNode(node);
			switch (node.LocalName.ToLower())
			{
				case "a": return new HTMLAnchorElement(node);
				case "body": return new HTMLBody(node);
				default: return new HTMLElement(node);
			}
		}

		public string nodeName
		{
			get { return node is XmlElement ? node.LocalName.ToUpper() : node.Name; }
		}

		public object nodeValue
		{
			get { return node is XmlElement ? null : node.Value; }
		}

		public object childNodes
		{
			get { return new Children(node); }
		}

		public bool hasChildNodes()
		{
			return node.HasChildNodes;
		}

		class Children : IHTMLDOMChildrenCollection
		{
			readonly XmlNode parent;

			public Children(XmlNode parent)
			{
				this.parent = parent;
			}

			public int length
			{
				get { return parent.ChildNodes.Count; }
			}

			public IEnumerator GetEnumerator()
			{
				foreach (XmlNode child in parent.ChildNodes)
					yield return Wrap(child);
			}
		}
	}

	public class HTMLElement : HTMLDOMNode, IHTMLElement
	{
		internal HTMLElement(XmlNode node) : base(node)
		{
		}

		public string tagName
		{
			get { return node.LocalName.ToUpper(); }
		}

		public string id
		{
			get { return ((XmlElement)node).GetAttribute("id"); }
		}

		/// <summary>The text of the element, a br element being a line break.</summary>
		public string innerText
		{
			get { return Text(node); }
		}

		/// <summary>
		/// Comment nodes have no children, so their text is also returned here and joined into
		/// innerText, unlike Internet Explorer, whose innerText leaves comments out.
		/// </summary>
		private static string Text(XmlNode node)
		{
			if (node.LocalName == "br")
				return "\r\n";
			// An element with no children returns node.Value, which is null for an XmlElement, so
			// an empty element's innerText is null in this stub, whereas Internet Explorer gives
			// an empty string.
			if (!node.HasChildNodes)
				return node.Value;
			return string.Concat(node.ChildNodes.Cast<XmlNode>().Select(Text));
		}
	}

	public class HTMLAnchorElement : HTMLElement
	{
		internal HTMLAnchorElement(XmlNode node) : base(node)
		{
		}

		public string href
		{
			get { return ((XmlElement)node).GetAttribute("href"); }
		}
	}

	public class HTMLBody : HTMLElement
	{
		internal HTMLBody(XmlNode node) : base(node)
		{
		}
	}

	public class HTMLDocument : HTMLDocumentEvents2_Event
	{
		readonly XmlDocument xml;

		public HTMLDocument(XmlDocument xml)
		{
			this.xml = xml;
		}

		public event HTMLDocumentEvents2_onclickEventHandler onclick;

		public object body
		{
			get
			{
				XmlNodeList bodies = xml.GetElementsByTagName("body", xml.DocumentElement.NamespaceURI);
				return bodies.Count > 0 ? HTMLDOMNode.Wrap(bodies[0]) : null;
			}
		}

		public IHTMLElement getElementById(string id)
		{
			foreach (XmlElement element in xml.SelectNodes("//*[@id]"))
				if (element.GetAttribute("id") == id)
					return (IHTMLElement)HTMLDOMNode.Wrap(element);
			return null;
		}

		/// <summary>
		/// Raises onclick for a click on the given element; the handler's answer is the
		/// browser's to act on, and this one has no default action.
		/// </summary>
		public void RaiseClick(IHTMLElement element)
		{
			if (onclick != null)
				onclick(new EventObj(element));
		}

		class EventObj : IHTMLEventObj
		{
			readonly IHTMLElement element;

			public EventObj(IHTMLElement element)
			{
				this.element = element;
			}

			public IHTMLElement srcElement
			{
				get { return element; }
			}
		}
	}
}
