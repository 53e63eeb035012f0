Public Class Model
    Inherits Form

    Public Sub New()
        FormBorderStyle = FormBorderStyle.FixedDialog
    End Sub
End Class
