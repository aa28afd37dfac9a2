// Stand-in for the Internet Explorer control (AxSHDocVw), which is Windows COM and not to be had
// here: a plain control that reads a local XHTML page, shows the text of the element whose id is
// the query of the navigated address (the whole body when there is none), and gives the page as
// an mshtml document.
using System;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;
using System.Xml;

namespace AxSHDocVw
{
	public class DWebBrowserEvents2_DocumentCompleteEvent
	{
		public object pDisp;
		public object uRL;

		public DWebBrowserEvents2_DocumentCompleteEvent(object pDisp, object uRL)
		{
			this.pDisp = pDisp;
			this.uRL = uRL;
		}
	}

	public delegate void DWebBrowserEvents2_DocumentCompleteEventHandler(object sender, DWebBrowserEvents2_DocumentCompleteEvent e);

	public class AxWebBrowser : Control, ISupportInitialize
	{
		private mshtml.HTMLDocument document;
		private mshtml.IHTMLElement shown;

		public event DWebBrowserEvents2_DocumentCompleteEventHandler DocumentComplete;

		public AxWebBrowser()
		{
			BackColor = SystemColors.Window;
			SetStyle(ControlStyles.ResizeRedraw, true);
		}

		public AxHost.State OcxState { get; set; }

		public object Document
		{
			get { return document; }
		}

		/// <summary>
		/// Loads a local page; an address that is no readable XHTML file fails as a browser's
		/// navigation would.
		/// </summary>
		public void Navigate(string url)
		{
			string path = url, query = null;
			int mark = url.IndexOf('?');
			if (mark >= 0)
			{
				path = url.Substring(0, mark);
				query = url.Substring(mark + 1);
			}
			if (path.StartsWith("file:"))
				path = new Uri(path).LocalPath;

			XmlDocument xml = new XmlDocument();
			xml.XmlResolver = null;
			xml.Load(path);
			document = new mshtml.HTMLDocument(xml);
			shown = query != null ? document.getElementById(query) : null;
			if (shown == null)
				shown = (mshtml.IHTMLElement)document.body;
			Text = shown != null ? shown.innerText.Trim() : "";
			Invalidate();
			if (DocumentComplete != null)
				DocumentComplete(this, new DWebBrowserEvents2_DocumentCompleteEvent(this, url));
		}

		protected override void OnPaint(PaintEventArgs e)
		{
			base.OnPaint(e);
			Rectangle rc = ClientRectangle;
			rc.Inflate(-4, -4);
			TextRenderer.DrawText(e.Graphics, Text, Font, rc, ForeColor,
				TextFormatFlags.WordBreak | TextFormatFlags.Left | TextFormatFlags.Top);
		}

		protected override void OnMouseClick(MouseEventArgs e)
		{
			base.OnMouseClick(e);
			if (document != null && shown != null)
				document.RaiseClick(shown);
		}

		public void BeginInit()
		{
		}

		public void EndInit()
		{
		}
	}
}
