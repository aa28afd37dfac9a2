namespace SequenceDiagram
{
  partial class MainForm
  {
    /// <summary>
    /// Required designer variable.
    /// </summary>
    private System.ComponentModel.IContainer components = null;

    /// <summary>
    /// Clean up any resources being used.
    /// </summary>
    /// <param name="disposing">true if managed resources should be disposed; otherwise, false.</param>
    protected override void Dispose(bool disposing)
    {
      if (disposing && (components != null))
      {
        components.Dispose();
      }
      base.Dispose(disposing);
    }

    #region Windows Form Designer generated code

    /// <summary>
    /// Required method for Designer support - do not modify
    /// the contents of this method with the code editor.
    /// </summary>
    private void InitializeComponent()
    {
            this.shapeListBox1 = new MindFusion.Diagramming.WinForms.ShapeListBox();
            this.diagramView1 = new MindFusion.Diagramming.WinForms.DiagramView();
            this.diagram1 = new MindFusion.Diagramming.Diagram();
            this.SuspendLayout();
            // 
            // shapeListBox1
            // 
            this.shapeListBox1.AllowDrop = true;
            this.shapeListBox1.Dock = System.Windows.Forms.DockStyle.Right;
            this.shapeListBox1.FormattingEnabled = true;
            this.shapeListBox1.Location = new System.Drawing.Point(672, 0);
            this.shapeListBox1.Name = "shapeListBox1";
            this.shapeListBox1.Size = new System.Drawing.Size(120, 766);
            this.shapeListBox1.TabIndex = 0;
            // 
            // diagramView1
            // 
            this.diagramView1.AllowDrop = true;
            this.diagramView1.AllowInplaceEdit = true;
            this.diagramView1.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(128)))), ((int)(((byte)(128)))), ((int)(((byte)(255)))));
            this.diagramView1.Behavior = MindFusion.Diagramming.Behavior.DrawLinks;
            this.diagramView1.ControlHandlesStyle = MindFusion.Diagramming.HandlesStyle.Edges;
            this.diagramView1.ControlMouseAction = MindFusion.Diagramming.ControlMouseAction.Pan;
            this.diagramView1.DelKeyAction = MindFusion.Diagramming.DelKeyAction.DeleteSelectedItems;
            this.diagramView1.Diagram = this.diagram1;
            this.diagramView1.Dock = System.Windows.Forms.DockStyle.Fill;
            this.diagramView1.Location = new System.Drawing.Point(0, 0);
            this.diagramView1.MiddleButtonActions = MindFusion.Diagramming.MouseButtonActions.None;
            this.diagramView1.ModificationStart = MindFusion.Diagramming.ModificationStart.SelectedOnly;
            this.diagramView1.Name = "diagramView1";
            this.diagramView1.RightButtonActions = MindFusion.Diagramming.MouseButtonActions.SelectObject;
            this.diagramView1.ShowScrollbars = false;
            this.diagramView1.Size = new System.Drawing.Size(672, 766);
            this.diagramView1.TabIndex = 1;
            this.diagramView1.Text = "diagramView1";
            // 
            // diagram1
            // 
            this.diagram1.BackBrush = new MindFusion.Drawing.LinearGradientBrush("90;#FFFFFFFF;#FF4169E1;0;0;0;0;");
            this.diagram1.LinkCreated += new MindFusion.Diagramming.LinkEventHandler(this.diagram1_LinkCreated);
            this.diagram1.NodeModified += new MindFusion.Diagramming.NodeEventHandler(this.diagram1_NodeModified);
            this.diagram1.DrawBackground += new MindFusion.Diagramming.DiagramEventHandler(this.diagram1_DrawBackground);
            this.diagram1.NodeCreated += new MindFusion.Diagramming.NodeEventHandler(this.diagram1_NodeCreated);
            this.diagram1.NodeDeleted += new MindFusion.Diagramming.NodeEventHandler(this.diagram1_NodeDeleted);
            // 
            // MainForm
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(0)))), ((int)(((byte)(192)))), ((int)(((byte)(0)))));
            this.ClientSize = new System.Drawing.Size(792, 766);
            this.Controls.Add(this.diagramView1);
            this.Controls.Add(this.shapeListBox1);
            this.Name = "MainForm";
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen;
            this.Text = "Sequence Diagram";
            this.ResumeLayout(false);

    }

    #endregion

    private MindFusion.Diagramming.WinForms.ShapeListBox shapeListBox1;
    private MindFusion.Diagramming.WinForms.DiagramView diagramView1;
    private MindFusion.Diagramming.Diagram diagram1;
  }
}
