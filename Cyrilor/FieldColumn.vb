''' <summary>
''' One column of a PsGridView data row: one Field a tier.
''' </summary>
Public Class FieldColumn
    Public ReadOnly Property Fields As New List(Of Field)
End Class

''' <summary>
''' One data cell. The DisplayMember column of the row is drawn, else Text; a numeric value is
''' drawn in Format. BackColorMember and ForeColorMember name columns holding colour numbers.
''' </summary>
Public Class Field
    Public Property Text As String = String.Empty
    Public Property DisplayMember As String = String.Empty
    Public Property Format As String = String.Empty
    Public Property Editable As Boolean
    Public Property ColSpan As Integer
    Public Property RowSpan As Integer
    Public Property BackgroundColor As Color = Color.White
    Public Property BackColorMember As String = String.Empty
    Public Property ForeColorMember As String = String.Empty
    Public Property Alignment As StringAlignment = StringAlignment.Near
    Public Property LineAlignment As StringAlignment = StringAlignment.Center
End Class
