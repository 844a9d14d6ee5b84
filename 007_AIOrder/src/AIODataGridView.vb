''' <summary>
''' The DataGridView of the suite's list screens (AO1022B).
''' </summary>
Public Class AIODataGridView
    Inherits DataGridView

End Class
