''' <summary>
''' A drop-down item whose ToString shows "Key: Value" when ShowKey (default True) is set and Key is
''' non-blank, otherwise only Value; DropDownListDataList is simply a list of them.
''' </summary>
Public Class DropDownListData
    Public Property ShowKey As Boolean
    Public Property Key As String
    Public Property Value As String
    Public Sub New()
        ShowKey = True
    End Sub
    Public Overrides Function ToString() As String
        If ShowKey Then
            If Key <> String.Empty Then
                Return String.Format("{0}: {1}", Key, Value)
            Else
                Return String.Format("{0}", Value)
            End If
        Else
            Return Value
        End If
    End Function
End Class

Public Class DropDownListDataList
    Inherits List(Of DropDownListData)

End Class
