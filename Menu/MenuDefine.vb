''' <summary>
''' One button of a menu file: its caption and what it starts, a program with its arguments, a
''' submenu or a special command.
''' </summary>
Public Class MenuDefine
    Public Property Text As String
    Public Property Program As String
    Public Property Arguments As String
    Public Property SubMenu As String
    Public Property SpecialCommand As String
End Class
