''' <summary>
''' One table of table_define.xml: its fields in order, and its indexes by number with their
''' column names.
''' </summary>
Public Class TableDefine
    Public Property Fields As List(Of FieldDefine)
    Public Property IndexList As Dictionary(Of Integer, List(Of String))
End Class

''' <summary>
''' One field of table_define.xml.
''' </summary>
Public Class FieldDefine
    Public Property FieldName As String
    Public Property FieldType As String
    Public Property PrimaryKey As Boolean
    Public Property UniqueKey As Boolean
End Class
