''' <summary>
''' Form subclass with no members of its own; it only inherits Form.
''' </summary>
Public Class Model
    Inherits Form
End Class
