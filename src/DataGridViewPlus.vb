''' <summary>
''' The DataGridView of Form1's grids. Mono's DataGridView commits an edit (CellValidating, then
''' the new value) without raising CellParsing, which Form1 handles: on Mono it is raised here.
''' </summary>
Public Class DataGridViewPlus
    Inherits DataGridView

    Protected Overrides Sub OnCellValidating(e As DataGridViewCellValidatingEventArgs)
        MyBase.OnCellValidating(e)
        If Type.GetType("Mono.Runtime") IsNot Nothing AndAlso Not e.Cancel Then
            OnCellParsing(New DataGridViewCellParsingEventArgs(e.RowIndex, e.ColumnIndex, e.FormattedValue, GetType(Object), CurrentCell.InheritedStyle))
        End If
    End Sub
End Class
