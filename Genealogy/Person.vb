''' <summary>
''' The person a box stands for, kept in the box's Tag and saved with the chart; the photo is
''' saved in the person's database row instead.
''' </summary>
<Serializable()> _
Public Class Person
    Public Id As Integer
    Public Name As String = ""
    Public BirthDate As Date = Date.Today
    Public Photo As Image
    Public MaleOrFemale As Boolean = True
End Class
