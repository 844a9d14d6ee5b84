''' <summary>
''' One column of PsGridView's header band: its width, which sets the width of the whole grid
''' column, and one Header a tier.
''' </summary>
Public Class HeaderColumn
    Public Property Width As Integer
    Public ReadOnly Property Headers As New List(Of Header)
End Class

''' <summary>
''' One header cell. Text is drawn unless KeyMember or DisplayMember is set: then DisplayMember
''' of the HeaderDataSource row whose KeyMember equals DisplayKey is drawn.
''' </summary>
Public Class Header
    Public Property Text As String = String.Empty
    Public Property KeyMember As String = String.Empty
    Public Property DisplayKey As String = String.Empty
    Public Property DisplayMember As String = String.Empty
    Public Property ColSpan As Integer
    Public Property RowSpan As Integer
    Public Property BackgroundColor As Color = Color.White
    Public Property Alignment As StringAlignment = StringAlignment.Center
    Public Property LineAlignment As StringAlignment = StringAlignment.Center
End Class
