/*
 * Holds one diagram's name and its drawing data as plain strings, under an id that names its own
 * .cdg file in a given folder. Save writes both strings into a small XML file, and Load reads them
 * back by element name, returning false when the file is missing. Setting Name or Data raises
 * Changed so an owner can track unsaved edits; Save and Load set the fields directly and raise
 * nothing.
 */
using System;
using System.Drawing;
using System.Xml;
using MindFusion.Diagramming.WinForms;
using MindFusion.Diagramming;


namespace SWDesigner
{
	public class Diagram
	{
		public event ChangedEvent Changed;

		private string _name;
		private string _diagData;
		private string _id;
		
		public Diagram(string name, string uniqueName)
		{
			_name = name;
			_diagData = "";
			_id = uniqueName;
		}

		public bool Save(string folder)
		{
			// The folder is joined to the id by plain concatenation, so it must end with a path
			// separator; an existing file is overwritten.
			XmlWriter writer = new XmlTextWriter(folder + _id + ".cdg", System.Text.Encoding.Default);
			
			writer.WriteStartDocument(true);
			writer.WriteStartElement("Diagram");
			
			writer.WriteElementString("Name", _name);
			writer.WriteElementString("Image", _diagData);

			writer.WriteEndElement();
			writer.WriteEndDocument();
			writer.Close();

			return true;
		}

		public bool Load(string folder)
		{
			if(!System.IO.File.Exists(folder + _id + ".cdg"))
				return false;

			XmlReader reader = new XmlTextReader(folder + _id + ".cdg");
			// Start and end tags both have these names; after ReadString the following Read moves
			// past the end tag.
			while(reader.Read())
			{
				switch(reader.Name)
				{
					case "Name":
						// Takes the element's text and stops on its end tag; an empty element
						// gives "" and stays where it is.
						_name = reader.ReadString();
						break;
						
					case "Image":
						_diagData = reader.ReadString();
						break;					
								
				}
			}
			reader.Close();

			return true;
		}

		public string Name{
			get{return _name;}
			set{
				_name = value;
				if(Changed != null)
					Changed(this, new EventArgs());
			}			 
		}

		public string Data{
			get{return _diagData;}
			set{
				_diagData = value;
				if(Changed != null)
					Changed(this, new EventArgs());
			}			 
		}

		public string Id{
			get{return _id;}			 
		}

	}
}
