Public Class DataGridViewPlus
    Inherits DataGridView
End Class
