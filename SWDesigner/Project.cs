/*
 * Keeps a project's title and its Diagram objects in one folder: Project.cdp holds the title and
 * the diagram ids, and each diagram lives in its own .cdg file. Create, AddDiagram, RemoveDiagram,
 * Title and each diagram's Changed event set _modified, and Save clears it. Removing a diagram
 * only queues its id; that file is deleted at the next Save. Load reads the title, and
 * LoadDiagrams rebuilds each diagram from its id and loads its file.
 */
using System;
using System.Collections;
using System.Windows.Forms;
using System.Xml;


namespace SWDesigner
{
	public class Project
	{
		public Project()
		{
			_diagrams = new ArrayList();
			_filesToDelete = new ArrayList();
		}

		public bool Create(string folder, string title)
		{
			_folder = folder;
			_title = title;
			_modified = true;
			return true;
		}

		public bool Save()
		{
			// Nothing is written, and no queued files are deleted, while the project is unchanged.
			if(!_modified)
				return true;

			if(!System.IO.Directory.Exists(_folder))
				System.IO.Directory.CreateDirectory(_folder);

			// delete files of removed diagrams
			foreach(string fileName in _filesToDelete)
				System.IO.File.Delete(_folder + fileName + ".cdg");
			// Cleared so the same ids are not deleted again on a later Save.
			_filesToDelete.Clear();
				
			XmlWriter writer = new XmlTextWriter(_folder + "Project.cdp", System.Text.Encoding.Default);
			
			writer.WriteStartDocument(true);
			writer.WriteStartElement("Project");
			// Load never reads this attribute back.
			writer.WriteAttributeString("Version", FileFormatVersion.ToString());
			writer.WriteAttributeString("Title", _title);
			
			SaveDiagrams(writer);

			writer.WriteEndElement();
			writer.WriteEndDocument();
			writer.Close();

			_modified = false;
			return true;
		}

		private bool SaveDiagrams(XmlWriter writer)
		{
			writer.WriteStartElement("Diagrams");
			writer.WriteAttributeString("Count", _diagrams.Count.ToString());
			foreach(Diagram diagram in _diagrams)
			{
				writer.WriteStartElement("Diagram");
				writer.WriteAttributeString("Id", diagram.Id);
				// Every diagram's file is rewritten on each Save, not just the changed ones; only
				// the Id goes into the project file.
				diagram.Save(_folder);
				writer.WriteEndElement();
			}
			writer.WriteEndElement();
			return true;
		}

		public bool Load(string folder)
		{
			_folder = folder;
			
			if(!System.IO.File.Exists(_folder + "Project.cdp"))
				return false;

			// Queued deletions from the previous project are dropped rather than carried over.
			_filesToDelete.Clear();

			XmlReader reader = new XmlTextReader(_folder + "Project.cdp");
			while(reader.Read())
			{
				switch(reader.NodeType)
				{
					case XmlNodeType.XmlDeclaration:
						break;

					default:
						switch(reader.Name)
						{
							case "Project":
								// The closing Project tag has the same name, so only the start tag
								// is read.
								if(reader.NodeType == XmlNodeType.Element)
									_title = reader.GetAttribute("Title");
								break;

							case "Diagrams":
								LoadDiagrams(reader);
								break;
								
						}
						break;
				}
			}
			reader.Close();

			return true;
		}

		private bool LoadDiagrams(XmlReader reader)
		{
			int count = 0;
			// Int32.Parse throws if Count is missing or not a number.
			int desiredCount = Int32.Parse(reader.GetAttribute("Count"));
			int initialDepth = reader.Depth;

			_diagrams.Clear();
			// With zero, the reader stays on the Diagrams element and the list stays empty.
			if(desiredCount == 0)
				return true;

			// Each Diagram element has no content, so it is written self-closing and is met only
			// once. With two diagrams, both are read one level deeper, and the loop stops on the
			// closing Diagrams tag, back at initialDepth.
			do
			{
				reader.Read();

				if(reader.Name == "Diagram")
				{
					Diagram diagram = new Diagram("", reader.GetAttribute("Id"));
					// Diagram.Load raises no Changed event, so loading does not mark the project
					// modified.
					diagram.Changed += new ChangedEvent(DiagramChanged);
					diagram.Load(_folder);
					_diagrams.Add(diagram);
					count++;
				}

				
			}
			while(initialDepth != reader.Depth);
				
			// Load ignores this result.
			return (count == desiredCount);
		}

		public void AddDiagram(Diagram diagram)
		{
			_diagrams.Add(diagram);
			diagram.Changed += new ChangedEvent(DiagramChanged);
			_modified = true;
		}

		public void DiagramChanged(object sender, EventArgs e)
		{
			_modified = true;
		}

		public void RemoveDiagram(Diagram diagram)
		{			
			_diagrams.Remove(diagram);
			// The id is queued even if the diagram was not in the list.
			_filesToDelete.Add(diagram.Id);
			_modified = true;
		}  

		public bool IsModified
		{
			get{return _modified;}
		}

		public string Title
		{
			get{return _title;}
			set
			{
				_title = value;
				_modified = true;
			}
		}

		public Diagram[] Diagrams{
			get{
				// The copy is new, so changing the array leaves the project's list as it is.
				Diagram[] diagrams = new Diagram[_diagrams.Count];
				for(int i=0; i<_diagrams.Count; i++)
					diagrams[i] = (Diagram)_diagrams[i];
				return diagrams;
			}			 
		}

		public static int FileFormatVersion{
			get{return 1;}
		}

		private bool _modified;
		private string _folder;
		private string _title;
		private ArrayList _diagrams;
		private ArrayList _filesToDelete;
	}
}
