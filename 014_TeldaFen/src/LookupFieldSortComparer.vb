Imports Infragistics.Win.UltraWinGrid

''' <summary>
''' Sorts grid cells of lookup and related-record columns by the text they show, ignoring case,
''' instead of by the record ids they hold.
''' </summary>
Public Class LookupFieldSortComparer
    Implements IComparer

    Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements IComparer.Compare
        Return String.Compare(CellText(x), CellText(y), StringComparison.CurrentCultureIgnoreCase)
    End Function

    Private Shared Function CellText(ByVal o As Object) As String
        Dim cell As UltraGridCell = TryCast(o, UltraGridCell)
        If cell IsNot Nothing Then Return cell.Text
        If o Is Nothing Then Return ""
        Return o.ToString()
    End Function
End Class
