using System;
using System.Drawing;
using System.Windows.Forms;
using System.ComponentModel;

namespace FCDemoNET
{
	/// <summary>
	/// Summary description for ProgressForm.
	/// </summary>
	public class ProgressForm : System.Windows.Forms.Form
	{
		/// <summary>
		/// The form has no control box, so the user cannot close it; the caller must close it when
		/// the work ends.
		/// </summary>
		private System.Windows.Forms.ProgressBar _progress;

		/// <summary>
		/// Required designer variable.
		/// </summary>
		private System.ComponentModel.Container components;

		public ProgressForm()
		{
			//
			// Required for Windows Form Designer support
			//
			InitializeComponent();
		}

		/// <summary>
		/// Clean up any resources being used.
		/// </summary>
		protected override void Dispose( bool disposing )
		{
			if( disposing )
			{
				if (components != null) 
				{
					components.Dispose();
				}
			}
			base.Dispose( disposing );
		}

		#region Windows Form Designer generated code
		/// <summary>
		/// Required method for Designer support - do not modify
		/// the contents of this method with the code editor.
		/// </summary>
		private void InitializeComponent()
		{
			this._progress = new System.Windows.Forms.ProgressBar();
			this.SuspendLayout();
			// 
			// _progress
			// 
			this._progress.Dock = System.Windows.Forms.DockStyle.Fill;
			this._progress.Location = new System.Drawing.Point(0, 0);
			this._progress.Name = "_progress";
			this._progress.Size = new System.Drawing.Size(292, 24);
			this._progress.TabIndex = 0;
			// 
			// ProgressForm
			// 
			this.AutoScaleBaseSize = new System.Drawing.Size(5, 13);
			this.ClientSize = new System.Drawing.Size(292, 24);
			this.ControlBox = false;
			this.Controls.Add(this._progress);
			this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow;
			this.MaximizeBox = false;
			this.MinimizeBox = false;
			this.Name = "ProgressForm";
			this.ShowInTaskbar = false;
			this.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide;
			this.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen;
			this.Text = "Progress...";
			this.ResumeLayout(false);

		}
		#endregion

		public int Minimum
		{
			get { return _progress.Minimum; }
			set { _progress.Minimum = value; }
		}
		
		public int Maximum
		{
			get { return _progress.Maximum; }
			set { _progress.Maximum = value; }
		}

		/// <summary>
		/// ProgressBar throws ArgumentOutOfRangeException for a value outside Minimum..Maximum, so
		/// set the range first.
		/// </summary>
		public int Value
		{
			get { return _progress.Value; }
			set { _progress.Value = value; }
		}
	}
}
