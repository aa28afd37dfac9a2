/*
 * Saves and restores the shape designer's display settings (seven colors, grid spacing, grid
 * visibility and shape size) as XML in a file beside the executable. Load reads the file with
 * XmlSerializer into a second, detached Settings instance, pushes its values into the designer,
 * then copies them back from the designer into this instance. When the file is missing, Load
 * captures the designer's current values instead and turns the grid off. Each color sits in an
 * XmlColor field for serialization, and the matching Color property writes through to the designer
 * when one is attached. Save writes the fields as they stand and does not read the designer first.
 */
using System;
using System.IO;
using System.Drawing;
using System.Xml.Serialization;
using System.Xml;
using System.Xml.Schema;
using MindFusion.Tools.ShapeDesignerCtrl;
using System.Windows.Forms;
using MindFusion.Diagramming;

namespace MindFusion.Tools.ShapeDesigner
{
	public class Settings
	{
		public const string FILENAME = "settings.xml";

		[XmlElement("BackgroundColor")]
		public XmlColor backgroundColor = new XmlColor();
		[XmlElement("OutlineColor")]
		public XmlColor outlineColor = new XmlColor();
		[XmlElement("GridColor")]
		public XmlColor gridColor = new XmlColor();
		[XmlElement("DecorationColor")]
		public XmlColor decorationColor = new XmlColor();
		[XmlElement("TextAreaContourColor")]
		public XmlColor textAreaContourColor = new XmlColor();
		[XmlElement("MainContourColor")]
		public XmlColor mainContourColor = new XmlColor();
		[XmlElement("SelectionColor")]
		public XmlColor selectionColor = new XmlColor();

		private int gridSpacing;
		private bool showGrid;
		private MindFusion.Tools.ShapeDesignerCtrl.ShapeDesigner shapeDesigner;
        public int ShapeSize;


		/// <summary>
		/// XmlSerializer needs this public parameterless constructor to create the instance it
		/// fills. Such an instance has no designer, so its setters only update fields.
		/// </summary>
		public Settings() {}

		/// <summary>
		/// Load and LoadFromDesigner dereference the designer, so they need an instance built with
		/// this constructor.
		/// </summary>
		public Settings(MindFusion.Tools.ShapeDesignerCtrl.ShapeDesigner shapeDesigner)
		{
			this.shapeDesigner = shapeDesigner;
		}

		public void Save()
		{
			// get path to exe file
			string filePath = Path.Combine(Path.GetDirectoryName(Application.ExecutablePath), FILENAME);

			XmlSerializer serializer = new XmlSerializer(typeof(Settings));
			// FileMode.Create replaces any earlier file, so nothing from a previous save is left
			// behind.
			using (Stream stream = new FileStream(filePath, FileMode.Create))
			{
				serializer.Serialize(stream, this);
			}
		}

		// load from the current designer
		internal void LoadFromDesigner()
		{
			this.backgroundColor.color = shapeDesigner.BackColor;
			this.gridColor.color = shapeDesigner.GridColor;
			this.outlineColor.color = shapeDesigner.OutlineColor;
			this.decorationColor.color = shapeDesigner.DecorationColor;
			this.textAreaContourColor.color = shapeDesigner.TextAreaContourColor;
			this.mainContourColor.color = shapeDesigner.MainContourColor;
			this.selectionColor.color = shapeDesigner.SelectionColor;

			this.gridSpacing = shapeDesigner.GridSpacing;
			this.showGrid = shapeDesigner.ShowGrid;
            this.ShapeSize = shapeDesigner.ShapeSize;
		}


		public void Load() 
		{
			// get path to exe file
			string filePath = Path.Combine(Path.GetDirectoryName(Application.ExecutablePath), FILENAME);

			if(!File.Exists(filePath))
			{
				LoadFromDesigner();
				// The designer is attached here, so this setter also switches the designer's grid
				// off.
				ShowGrid = false;
				return;
			}

			XmlSerializer serializer = new XmlSerializer(typeof(Settings));
			using(Stream stream = new FileStream(filePath, FileMode.Open))
			{
				// GridSpacing is serialized through its checked setter, so a stored value of zero
				// or less throws during deserialization and the designer keeps its old values.
				Settings settings = (Settings)serializer.Deserialize(stream);

				shapeDesigner.BackColor = settings.BackgroundColor;
				shapeDesigner.GridColor = settings.GridColor;
				shapeDesigner.OutlineColor = settings.OutlineColor;
				shapeDesigner.DecorationColor = settings.DecorationColor;
				shapeDesigner.TextAreaContourColor = settings.TextAreaContourColor;
				shapeDesigner.MainContourColor = settings.MainContourColor;
				shapeDesigner.SelectionColor = settings.SelectionColor;

				shapeDesigner.GridSpacing = settings.GridSpacing;
				shapeDesigner.ShowGrid = settings.ShowGrid;
                shapeDesigner.ShapeSize = settings.ShapeSize;

				// Re-reading from the designer makes this instance's fields match the values the
				// designer now holds.
				LoadFromDesigner();
			}
		}


		/// <summary>
		/// XmlIgnore keeps each color from being written twice, once here and once through its
		/// XmlColor field.
		/// </summary>
		[XmlIgnore]
		public Color BackgroundColor 
		{
			get { return backgroundColor.color; }
			set 
			{ 
				backgroundColor.color = value;
				if(shapeDesigner != null)
					shapeDesigner.BackColor = value; 
			}
		}

		[XmlIgnore]
		public Color GridColor 
		{
			get { return gridColor.color; }
			set 
			{ 
				gridColor.color = value; 
				if(shapeDesigner != null)
					shapeDesigner.GridColor = value; 
			} 
		}

		[XmlIgnore]
		public Color OutlineColor 
		{ 
			get { return outlineColor.color; } 
			set 
			{ 
				outlineColor.color = value; 
				if(shapeDesigner != null)
					shapeDesigner.OutlineColor = value; 
			} 
		}

		[XmlIgnore]
		public Color DecorationColor 
		{ 
			get { return decorationColor.color; } 
			set 
			{ 
				decorationColor.color = value;
				if(shapeDesigner != null)
					shapeDesigner.DecorationColor = value; 
			}
		}

		[XmlIgnore]
		public Color TextAreaContourColor 
		{
			get { return textAreaContourColor.color; } 
			set 
			{ 
				textAreaContourColor.color = value;
				if(shapeDesigner != null)
					shapeDesigner.TextAreaContourColor = value; 
			}
		}

		[XmlIgnore]
		public Color MainContourColor 
		{
			get { return mainContourColor.color; } 
			set 
			{ 
				mainContourColor.color = value;
				if(shapeDesigner != null)
					shapeDesigner.MainContourColor = value; 
			}

		}

		[XmlIgnore]
		public Color SelectionColor 
		{
			get { return selectionColor.color; } 
			set 
			{ 
				selectionColor.color = value;
				if(shapeDesigner != null)
					shapeDesigner.SelectionColor = value; 
			} 
		}

		public int GridSpacing
		{
			get { return gridSpacing; }
			set 
			{ 
				// Zero or negative spacing is rejected before either this object or the designer
				// is changed.
				if(value <= 0)
					throw new ArgumentOutOfRangeException("value", "GridSpacing must be greater than zero");
				gridSpacing = value; 
				if(shapeDesigner != null)
					shapeDesigner.GridSpacing = value; 
			}
		}

		public bool ShowGrid
		{
			get { return showGrid; }
			set { showGrid = value;  if(shapeDesigner != null) shapeDesigner.ShowGrid = value; }
		}
	}


	public class XmlColor : IXmlSerializable
	{
		public Color color;
		
		public void WriteXml(XmlWriter w)
		{
			w.WriteString(Converter.FromColor(color));
		}

		public void ReadXml(XmlReader r)
		{
			string colorStr = r.ReadString();
			// ReadString leaves the reader on the closing tag, and ReadEndElement moves past it so
			// the serializer can continue with the next element.
			r.ReadEndElement();

			color = Converter.ToColor(colorStr);
		}

		public XmlSchema GetSchema()
		{
			// Returning null is what IXmlSerializable expects when no schema is supplied.
			return null;
		}
	}

	public delegate void GrigValueChanged(object sender, System.EventArgs e);
}
