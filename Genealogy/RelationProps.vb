''' <summary>
''' Asks what a new link stands for: a parent and child, drawn from the child to the parent,
''' or a married couple.
''' </summary>
Public Class RelationProps
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' rbParentToChild starts checked, so OK without a choice means parent and child.
    ''' </summary>
    Friend WithEvents rbParentToChild As System.Windows.Forms.RadioButton
    Friend WithEvents rbMarriage As System.Windows.Forms.RadioButton
    Friend WithEvents btnOK As System.Windows.Forms.Button

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    Private Sub InitializeComponent()
        Me.rbParentToChild = New System.Windows.Forms.RadioButton()
        Me.rbMarriage = New System.Windows.Forms.RadioButton()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.rbParentToChild.Text = "Parent and child"
        Me.rbParentToChild.Checked = True
        Me.rbParentToChild.SetBounds(12, 12, 180, 20)
        Me.rbMarriage.Text = "Husband and wife"
        Me.rbMarriage.SetBounds(12, 38, 180, 20)
        Me.btnOK.Text = "OK"
        Me.btnOK.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnOK.SetBounds(117, 70, 75, 23)
        Me.AcceptButton = Me.btnOK
        Me.ClientSize = New System.Drawing.Size(204, 104)
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.rbParentToChild, Me.rbMarriage, Me.btnOK})
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Relation"
    End Sub
End Class
