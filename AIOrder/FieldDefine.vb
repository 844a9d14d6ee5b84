Imports System.Drawing

''' <summary>
''' Plain settings holder for one displayed column. Both constructors assign every property, using
''' empty strings rather than Nothing for text, Near alignment and read-only by default.
''' </summary>
Public Class FieldDefine
    Public Property HeaderText() As String
    Public Property Width() As Integer
    Public Property DisplayMember() As String
    Public Property Text() As String
    Public Property TextAlignment() As StringAlignment
    Public Property Editable() As Boolean
    Public Property Format() As String
    Public Property ColumnDate() As Date

    Public Sub New()
        _HeaderText = String.Empty
        _Width = 0
        _DisplayMember = String.Empty
        _Text = String.Empty
        _TextAlignment = StringAlignment.Near
        _Editable = False
        _Format = String.Empty
        ' Nothing for a Date is its default value, Date.MinValue, not a null, so an unset
        ' ColumnDate cannot be told apart from MinValue itself.
        _ColumnDate = Nothing
    End Sub

    ''' <summary>
    ''' Omitted optional arguments give the same values as the parameterless constructor.
    ''' </summary>
    Public Sub New(ByVal headerText As String, ByVal width As Integer, Optional displayMember As String = "", Optional text As String = "", Optional textAlignment As StringAlignment = StringAlignment.Near, Optional editable As Boolean = False, Optional format As String = "", Optional columnDate As Date = Nothing)
        _HeaderText = headerText
        _Width = width
        _DisplayMember = displayMember
        _Text = text
        _TextAlignment = textAlignment
        _Editable = editable
        _Format = format
        _ColumnDate = columnDate
    End Sub
End Class
