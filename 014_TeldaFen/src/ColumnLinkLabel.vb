Imports Infragistics.Win.FormattedLinkLabel

Public Class ColumnLinkLabel
    Inherits UltraFormattedTextEditor
End Class
