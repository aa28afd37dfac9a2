' Keeps a family-tree diagram (doc) in a database and offers a second diagram (local) that shows
' one person with their directly linked relatives. On load, the stored chart XML is read back into
' doc, and each photo is put back from the Person table onto the node whose Tag Person has the
' same Id. A node created in either diagram gets a new Person row that is saved at once. A
' right-click menu edits that person or fills local, and edits made in local are copied into doc
' by finding the doc node with the same Tag. Deleting nodes or links is cancelled in both
' diagrams, and on close the chart is written back without images.
Imports MindFusion.Diagramming

Public Class Form1

    Public Sub New()
        MyBase.New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call

    End Sub

    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The connection stays open until Form1_Closed, because the RowUpdated handler and the
        ' chart commands run on it directly.
        dbConn.Open()

        dbPersonAdapter.Fill(personSet)

        dbChartAdapter.Fill(chartSet)

        ' Only the first FlowChart row is read; with no row, doc starts empty and no photos are
        ' restored.
        If chartSet.Tables("FlowChart").Rows.Count > 0 Then
            doc.LoadFromString(CStr(chartSet.FlowChart(0).Item("FlowChart")))

            Dim t As PersonDataSet.PersonRow
            Dim box As MindFusion.Diagramming.ShapeNode
            ' Photos live only in Person rows, since Form1_Closed strips them from the nodes
            ' before saving the XML.
            For Each t In personSet.Tables("Person").Rows
                If Not t.IsPhotoNull Then
                    box = getBoxByID(t.ID)
                    If Not box Is Nothing Then
                        Dim m As New IO.MemoryStream(t.Photo)
                        Dim person As Person = CType(box.Tag, Person)
                        person.Photo = Image.FromStream(m)
                        box.Tag = person
                        box.Image = person.Photo
                    End If
                End If
            Next

        End If
    End Sub

    ''' <summary>
    ''' A linear scan that expects every node in doc to be a ShapeNode with a Person Tag; it returns
    ''' Nothing when no Id matches.
    ''' </summary>
    Private Function getBoxByID(ByVal id As Integer) As MindFusion.Diagramming.ShapeNode
        Dim tmp As MindFusion.Diagramming.ShapeNode
        For Each tmp In doc.Nodes
            Dim p As Person = CType(tmp.Tag, Person)
            If id = p.Id Then
                Return tmp
            End If
        Next
        Return Nothing
    End Function

    Private Sub fcx_BoxCreated(ByVal sender As Object, ByVal e As MindFusion.Diagramming.NodeEventArgs) Handles doc.NodeCreated
        ' local may be showing an old neighbourhood, so it is emptied whenever doc changes.
        afterBoxCreated(e.Node)
        local.ClearAll()
    End Sub

    ''' <summary>
    ''' A new box stands for a new person: its Person goes into the Tag, and its row is saved at
    ''' once, so that the RowUpdated handler gives the row the database's ID.
    ''' </summary>
    Private Sub afterBoxCreated(ByVal b As MindFusion.Diagramming.DiagramNode)
        Dim p As New Person()
        Dim row As PersonDataSet.PersonRow = personSet.Person.NewPersonRow()
        row.Name = p.Name
        row.BirthDate = p.BirthDate
        row.Male = p.MaleOrFemale
        personSet.Person.AddPersonRow(row)
        ' Update inserts the row, and dbPersonAdapter_RowUpdated writes the database identity into
        ' row.ID before the next line reads it.
        dbPersonAdapter.Update(personSet)
        p.Id = row.ID
        b.Tag = p
    End Sub

    Private Sub Form1_Closed(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Closed
        ' The adapter's commands are run by hand here, so the chart is removed and inserted again
        ' rather than updated through chartSet.
        dbChartAdapter.DeleteCommand.ExecuteNonQuery()

        Dim tmp As MindFusion.Diagramming.ShapeNode
        ' Images are cleared from both the node and its Person so that the saved XML holds no
        ' pictures.
        For Each tmp In doc.Nodes
            tmp.Image = Nothing
            Dim p As Person = CType(tmp.Tag, Person)
            p.Photo = Nothing
            tmp.Tag = p
        Next

        dbChartAdapter.InsertCommand.Parameters.Clear()
        dbChartAdapter.InsertCommand.Parameters.Add("FlowChart", doc.SaveToString(SaveToStringFormat.Xml, True))
        dbChartAdapter.InsertCommand.ExecuteNonQuery()

        dbConn.Close()
    End Sub

    Private Sub dbPersonAdapter_RowUpdated(ByVal sender As Object, ByVal e As System.Data.OleDb.OleDbRowUpdatedEventArgs) Handles dbPersonAdapter.RowUpdated
        If e.StatementType = System.Data.StatementType.Insert Then
            ' @@IDENTITY is read on the same open connection, so it returns the ID that was just
            ' inserted.
            Dim cmd As New System.Data.OleDb.OleDbCommand("select @@IDENTITY", Me.dbConn)
            Dim id As Integer = CType(cmd.ExecuteScalar, Integer)
            e.Row("ID") = id
        End If
    End Sub

    ''' <summary>
    ''' The node that was last right-clicked in doc, used by both menu items and set back to Nothing
    ''' by MenuItem1_Click.
    ''' </summary>
    Private pointedBox As Object = Nothing

    Private Sub fcx_BoxClicked(ByVal sender As Object, ByVal e As MindFusion.Diagramming.NodeEventArgs) Handles doc.NodeClicked
        If e.MouseButton = MouseButtons.Right Then
            pointedBox = e.Node
            ' The menu opens at the cursor, converted into the form's client coordinates.
            Me.cmBox.Show(Me, Me.PointToClient(System.Windows.Forms.Control.MousePosition))
        End If
    End Sub

    Private Sub MenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem1.Click
        Dim p As Person = CType(pointedBox.Tag, Person)
        Dim props As New PersonProps(p)
        If props.ShowDialog(Me) = DialogResult.OK Then
            p.BirthDate = props.dtpBirthDate.Value
            p.Name = props.tbName.Text
            p.Photo = props.pbPhoto.Image
            p.MaleOrFemale = props.cbMaleOrFemale.Checked()
            pointedBox.Image = p.Photo
            pointedBox.Text = p.Name
            ' True gives blue frame and fill colours; False gives pink ones.
            If p.MaleOrFemale Then
                pointedBox.FrameColor = Color.DarkSlateBlue
                pointedBox.FillColor = Color.LightBlue
            Else
                pointedBox.FillColor = Color.Pink
                pointedBox.FrameColor = Color.HotPink
            End If
        End If
        ' From here on the Person's current values are written to its row whether or not OK was
        ' pressed.
        Dim img() As Byte = Nothing
        If Not p.Photo Is Nothing Then
            Dim s As New System.IO.MemoryStream()
            p.Photo.Save(s, System.Drawing.Imaging.ImageFormat.Jpeg)
            img = s.GetBuffer()
        End If

        Dim person As PersonDataSet.PersonRow
        ' Finds the row by the Id given at creation, so the Tag's Person and its row must share
        ' that key.
        person = personSet.Person.FindByID(p.Id)
        person.BeginEdit()
        person.BirthDate = p.BirthDate
        person.Name = p.Name
        person.Male = p.MaleOrFemale
        If img Is Nothing Then
            person.SetPhotoNull()
        Else
            person.Photo = img
        End If
        person.EndEdit()
        dbPersonAdapter.Update(personSet)
        pointedBox.Tag = p
        ' A later menu click needs a new right-click to choose a node again.
        pointedBox = Nothing
    End Sub

    ''' <summary>
    ''' A link drawn in doc is styled from the dialog: parent-to-child gives a green pen and a head
    ''' shape, and anything else gives a white pen with no head.
    ''' </summary>
    Private Sub fcx_ArrowCreated(ByVal sender As Object, ByVal e As MindFusion.Diagramming.LinkEventArgs) Handles doc.LinkCreated
        Dim props As New RelationProps()
        props.ShowDialog()
        If props.rbParentToChild.Checked Then
            e.Link.Pen.Color = Color.Green
            e.Link.HeadShape = CType(7, MindFusion.Diagramming.ArrowHead)
        Else
            e.Link.Pen.Color = Color.White
            e.Link.HeadShape = MindFusion.Diagramming.ArrowHead.None
        End If
        local.ClearAll()
    End Sub

    ''' <summary>
    ''' Links in doc can't be deleted.
    ''' </summary>
    Private Sub fcx_ArrowDeleting(ByVal sender As Object, ByVal e As MindFusion.Diagramming.LinkValidationEventArgs) Handles doc.LinkDeleting
        e.Cancel = True
    End Sub

    ''' <summary>
    ''' Nodes in doc can't be deleted.
    ''' </summary>
    Private Sub fcx_BoxDeleting(ByVal sender As Object, ByVal e As MindFusion.Diagramming.NodeValidationEventArgs) Handles doc.NodeDeleting
        e.Cancel = True
    End Sub

    ''' <summary>
    ''' The copy shares the same Tag object, which lets the local handlers find the matching doc
    ''' node through doc.FindNode.
    ''' </summary>
    Private Function copyBoxLocal(ByVal b As MindFusion.Diagramming.ShapeNode) As MindFusion.Diagramming.ShapeNode
        Dim myBox As MindFusion.Diagramming.ShapeNode
        myBox = local.Factory.CreateShapeNode(b.Bounds)
        myBox.Text = b.Text
        myBox.TextFormat = b.TextFormat
        myBox.Pen = b.Pen
        myBox.Brush = b.Brush
        myBox.Tag = b.Tag
        myBox.Image = b.Image
        myBox.ImageAlign = b.ImageAlign
        Return myBox
    End Function

    Private Function copyArrowLocal(ByVal a As MindFusion.Diagramming.DiagramLink, _
    ByVal fromBox As MindFusion.Diagramming.ShapeNode, ByVal toBox As MindFusion.Diagramming.ShapeNode) _
     As MindFusion.Diagramming.DiagramLink
        Dim myArrow As MindFusion.Diagramming.DiagramLink
        myArrow = local.Factory.CreateDiagramLink(fromBox, toBox)
        myArrow.HeadShape = a.HeadShape
        myArrow.Pen = a.Pen
        myArrow.Brush = a.Brush
        Return myArrow
    End Function

    ''' <summary>
    ''' Each link gets its own copy of the node at its other end, so a relative joined by two links
    ''' appears twice in local.
    ''' </summary>
    Private Sub MenuItem2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem2.Click
        local.ClearAll()

        ' Copy parents
        Dim a As MindFusion.Diagramming.DiagramLink

        Dim boxCopy As MindFusion.Diagramming.ShapeNode
        boxCopy = copyBoxLocal(pointedBox)

        For Each a In pointedBox.OutgoingLinks
            Dim parentCopy As MindFusion.Diagramming.ShapeNode = copyBoxLocal(a.Destination)
            copyArrowLocal(a, boxCopy, parentCopy)
        Next

        For Each a In pointedBox.IncomingLinks
            Dim childCopy As MindFusion.Diagramming.ShapeNode = copyBoxLocal(a.Origin)
            copyArrowLocal(a, childCopy, boxCopy)
        Next

        view.BringIntoView(pointedBox)

        ' Local is resized to fit its items with a margin of 10.
        local.ResizeToFitItems(10, True)

        localView.BringIntoView(boxCopy)
    End Sub

    ''' <summary>
    ''' The link drawn in local is styled like one drawn in doc, then copied into doc between the
    ''' doc nodes whose Tags match its ends.
    ''' </summary>
    Private Sub fcxLocal_ArrowCreated(ByVal sender As Object, ByVal e As MindFusion.Diagramming.LinkEventArgs) Handles local.LinkCreated
        Dim props As New RelationProps()
        props.ShowDialog()
        If props.rbParentToChild.Checked Then
            e.Link.Pen.Color = Color.Green
            e.Link.HeadShape = CType(7, MindFusion.Diagramming.ArrowHead)
        Else
            e.Link.Pen.Color = Color.White
            e.Link.HeadShape = MindFusion.Diagramming.ArrowHead.None
        End If
        Dim dest As MindFusion.Diagramming.ShapeNode = doc.FindNode(e.Link.Destination.Tag)
        Dim origin As MindFusion.Diagramming.ShapeNode = doc.FindNode(e.Link.Origin.Tag)
        Dim newLink As MindFusion.Diagramming.DiagramLink = doc.Factory.CreateDiagramLink(origin, dest)
        newLink.Pen.Color = e.Link.Pen.Color
        newLink.HeadShape = e.Link.HeadShape
    End Sub

    ''' <summary>
    ''' Links in local can't be deleted.
    ''' </summary>
    Private Sub fcxLocal_ArrowDeleting(ByVal sender As Object, ByVal e As MindFusion.Diagramming.LinkValidationEventArgs) Handles local.LinkDeleting
        e.Cancel = True
    End Sub

    ''' <summary>
    ''' A node drawn in local is made again in doc with a new Person, and the drawn node is then
    ''' swapped for a copy of the doc node so that the two share a Tag.
    ''' </summary>
    Private Sub fcxLocal_BoxCreated(ByVal sender As Object, ByVal e As MindFusion.Diagramming.NodeEventArgs) Handles local.NodeCreated
        Dim b As MindFusion.Diagramming.ShapeNode
        b = doc.Factory.CreateShapeNode(e.Node.Bounds)
        afterBoxCreated(b)
        local.Nodes.Remove(e.Node)
        copyBoxLocal(b)
    End Sub

    ''' <summary>
    ''' Nodes in local can't be deleted.
    ''' </summary>
    Private Sub fcxLocal_BoxDeleting(ByVal sender As Object, ByVal e As MindFusion.Diagramming.NodeValidationEventArgs) Handles local.NodeDeleting
        e.Cancel = True
    End Sub

    Private Sub fcx_BoxModified(ByVal sender As Object, ByVal e As MindFusion.Diagramming.NodeEventArgs) Handles doc.NodeModified
        local.ClearAll()
    End Sub

    ''' <summary>
    ''' A move or resize in local is copied to doc, while a change in doc only clears local.
    ''' </summary>
    Private Sub fcxLocal_BoxModified(ByVal sender As Object, ByVal e As MindFusion.Diagramming.NodeEventArgs) Handles local.NodeModified
        Dim mainNode As MindFusion.Diagramming.ShapeNode
        mainNode = doc.FindNode(e.Node.Tag)
        mainNode.Bounds = e.Node.Bounds
    End Sub
End Class
