''' <summary>
''' Edits a person's name, birth date, gender and photo; Form1 reads the controls back after OK.
''' </summary>
Public Class PersonProps
    Inherits System.Windows.Forms.Form

    Friend WithEvents tbName As System.Windows.Forms.TextBox
    Friend WithEvents dtpBirthDate As System.Windows.Forms.DateTimePicker
    Friend WithEvents cbMaleOrFemale As System.Windows.Forms.CheckBox
    Friend WithEvents pbPhoto As System.Windows.Forms.PictureBox
    Friend WithEvents btnPhoto As System.Windows.Forms.Button
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button

    ''' <summary>
    ''' Only the controls are filled from the person, which this constructor leaves unchanged, so a
    ''' cancelled dialog has nothing to undo.
    ''' </summary>
    Public Sub New(ByVal person As Person)
        MyBase.New()
        InitializeComponent()
        tbName.Text = person.Name
        dtpBirthDate.Value = person.BirthDate
        cbMaleOrFemale.Checked = person.MaleOrFemale
        pbPhoto.Image = person.Photo
    End Sub

    Private Sub InitializeComponent()
        Dim lblName As New System.Windows.Forms.Label()
        Dim lblBirthDate As New System.Windows.Forms.Label()
        Me.tbName = New System.Windows.Forms.TextBox()
        Me.dtpBirthDate = New System.Windows.Forms.DateTimePicker()
        Me.cbMaleOrFemale = New System.Windows.Forms.CheckBox()
        Me.pbPhoto = New System.Windows.Forms.PictureBox()
        Me.btnPhoto = New System.Windows.Forms.Button()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        lblName.Text = "Name"
        lblName.SetBounds(8, 12, 70, 20)
        Me.tbName.SetBounds(80, 8, 200, 20)
        lblBirthDate.Text = "Birth date"
        lblBirthDate.SetBounds(8, 40, 70, 20)
        Me.dtpBirthDate.Format = System.Windows.Forms.DateTimePickerFormat.Short
        Me.dtpBirthDate.SetBounds(80, 36, 200, 20)
        Me.cbMaleOrFemale.Text = "Male"
        Me.cbMaleOrFemale.SetBounds(80, 64, 200, 20)
        Me.pbPhoto.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pbPhoto.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.pbPhoto.SetBounds(80, 92, 120, 120)
        Me.btnPhoto.Text = "Photo..."
        Me.btnPhoto.SetBounds(205, 92, 75, 23)
        Me.btnOK.Text = "OK"
        Me.btnOK.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnOK.SetBounds(124, 224, 75, 23)
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.SetBounds(205, 224, 75, 23)
        Me.AcceptButton = Me.btnOK
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(292, 256)
        Me.Controls.AddRange(New System.Windows.Forms.Control() {lblName, Me.tbName, lblBirthDate, Me.dtpBirthDate, Me.cbMaleOrFemale, Me.pbPhoto, Me.btnPhoto, Me.btnOK, Me.btnCancel})
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Person"
    End Sub

    Private Sub btnPhoto_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPhoto.Click
        Dim dlg As New OpenFileDialog()
        dlg.Filter = "Pictures|*.jpg;*.jpeg;*.png;*.bmp;*.gif"
        ' Cancelling the file dialog keeps the photo already shown; a chosen file goes into the
        ' preview only, not into the person.
        If dlg.ShowDialog(Me) = DialogResult.OK Then
            pbPhoto.Image = Image.FromFile(dlg.FileName)
        End If
    End Sub
End Class
