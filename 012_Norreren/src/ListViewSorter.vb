''' <summary>
''' Sorts ListView items by the text of one sub-item column, and is meant to be assigned as a
''' ListView's item sorter. The column header's Tag decides how values compare: an IField tag
''' supplies its DataType, while a KPI tag or no tag falls back to Character. Compare then takes one
''' of three paths: numbers and text, with dates tried when the text holds "/"; month-and-day order
''' for annual events; or full dates. The Ascending integer is read as a SortOrder, and every result
''' is flipped unless it equals SortOrder.Ascending.
''' </summary>
Public Class ListViewSorter
    Implements IComparer

    ''' <summary>
    ''' Column index into SubItems; -1 makes every pair compare equal, so the order is left as it
    ''' is.
    ''' </summary>
    Private col As Integer = 0

    ''' <summary>
    ''' Holds a SortOrder value as an Integer; the parameterless constructor leaves it at 0, which
    ''' is SortOrder.None, so that sorter flips every result like a descending one.
    ''' </summary>
    Private Ascending As Integer
    ''' <summary>
    ''' Scratch result shared between the branches of Compare, so one instance should not compare on
    ''' two threads at once.
    ''' </summary>
    Private Comp As Integer

    Public Sub New()
    End Sub

    Public Sub New(ByVal Ascending As Integer)
        Me.Ascending = Ascending
    End Sub

    Public Sub New(ByVal column As Integer, ByVal Ascending As Integer)
        col = column
        Me.Ascending = Ascending
    End Sub

    Public ReadOnly Property Column() As Integer
        Get
            Return col
        End Get
    End Property

    Public ReadOnly Property SortOrder() As SortOrder
        Get
            Return CType(Ascending, SortOrder)
        End Get
    End Property

    Private Function Field(ByVal lvi As ListViewItem) As IField
        If (lvi.ListView.Columns(col).Tag IsNot Nothing) AndAlso (lvi.ListView.Columns(col).Tag.GetType IsNot GetType(KPI)) Then
            Return CType(lvi.ListView.Columns(col).Tag, IField)
        End If
        Return Nothing
    End Function

    ''' <summary>
    ''' The type is read from the column header, not from the item, so it is the same for x and y;
    ''' untagged and KPI columns take the text and number path.
    ''' </summary>
    Private Function DataType(ByVal lvi As ListViewItem) As IField.DataTypes
        If (lvi.ListView.Columns(col).Tag IsNot Nothing) AndAlso (lvi.ListView.Columns(col).Tag.GetType IsNot GetType(KPI)) Then
            Return CType(lvi.ListView.Columns(col).Tag, IField).DataType
        End If
        Return IField.DataTypes.Character
    End Function

    ' Compare the items in the appropriate column for objects x and y.
    Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements IComparer.Compare
        If col = -1 Then
            Return 0
        ElseIf CType(x, ListViewItem).SubItems.Count <= col AndAlso CType(y, ListViewItem).SubItems.Count <= col Then
            Return 0
        ElseIf CType(x, ListViewItem).SubItems.Count <= col Then
            'prefer ones with actual data over those without (to avoid changes for field changer)
            If Ascending = Windows.Forms.SortOrder.Ascending Then
                Return -1
            Else
                Return 1
            End If
        ElseIf CType(y, ListViewItem).SubItems.Count <= col Then
            'prefer ones with actual data over those without (to avoid changes for field changer)
            If Ascending = Windows.Forms.SortOrder.Ascending Then
                Return 1
            Else
                Return -1
            End If
        ElseIf DataType(CType(x, ListViewItem)) <> CType(-1, IField.DataTypes) AndAlso DataType(CType(x, ListViewItem)) <> IField.DataTypes.DateOnly AndAlso DataType(CType(x, ListViewItem)) <> IField.DataTypes.DateTime AndAlso DataType(CType(x, ListViewItem)) <> IField.DataTypes.AnnualEvent Then

            Dim sx As String
            Dim sy As String
            sx = CType(x, ListViewItem).SubItems(col).Text
            sy = CType(y, ListViewItem).SubItems(col).Text
            ' Currency, thousands and percent marks are removed before the numeric test, so
            ' "$1,234.50" becomes 1234.5 and sorts above "99%", which becomes 99.
            Dim ss As String = sx.Replace("$", "")
            ss = ss.Replace(",", "")
            ss = ss.Replace("%", "")

            ' Do a simple numeric comparison if possible...
            Dim fx As String = sy.Replace("$", "")
            fx = fx.Replace(",", "")
            fx = fx.Replace("%", "")
            If IsNumeric(ss) And IsNumeric(fx) Then
                Comp = CompareNum(Double.Parse(ss), Double.Parse(fx))
                If Ascending = Windows.Forms.SortOrder.Ascending Then
                    Return Comp
                Else
                    Return Flip(Comp)
                End If
            Else
                'try datetime
                Try
                    ' A date is tried only when both texts contain "/"; a parse failure throws, is
                    ' caught, and falls through to the plain string comparison.
                    If sx.IndexOf("/") = -1 OrElse sy.IndexOf("/") = -1 Then GoTo Sort
                    Comp = Date.Compare(Date.Parse(sx), Date.Parse(sy))
                    If Ascending = Windows.Forms.SortOrder.Ascending Then
                        Return Comp
                    Else
                        Return Flip(Comp)
                    End If
                Catch
                    GoTo Sort
                End Try
            End If
' String.Compare uses the current culture, so two numbers mixed with text compare character by
' character, and "10" sorts before "9".
Sort:
            ' If it can't be parsed, do a string comparison.
            Comp = [String].Compare(sx, sy)
            If Ascending = Windows.Forms.SortOrder.Ascending Then
                Return Comp
            Else
                Return Flip(Comp)
            End If
        ElseIf DataType(CType(x, ListViewItem)) = IField.DataTypes.AnnualEvent Then
            'don't care about year
            Dim sx As String
            Dim sy As String
            sx = CType(x, ListViewItem).SubItems(col).Text
            sy = CType(y, ListViewItem).SubItems(col).Text
            Dim dx As Date
            Dim dy As Date
            ' Text that cannot be parsed is treated as 1 January, so it sorts with real 1 January
            ' entries.
            If Not Date.TryParse(sx, dx) Then
                dx = New Date(1900, 1, 1)
            End If
            If Not Date.TryParse(sy, dy) Then
                dy = New Date(1900, 1, 1)
            End If
            ' The year is ignored, so 15 March of any year comes before 2 April of any other year.
            If dx.Month < dy.Month Then
                Comp = -1
            ElseIf dx.Month > dy.Month Then
                Comp = 1
            ElseIf dx.Day < dy.Day Then
                Comp = -1
            ElseIf dx.Day > dy.Day Then
                Comp = 1
            Else
                Comp = 0
            End If
            If Ascending = Windows.Forms.SortOrder.Ascending Then
                Return Comp
            Else
                Return Flip(Comp)
            End If
        Else
            'dates
            Dim sx As String
            Dim sy As String
            sx = CType(x, ListViewItem).SubItems(col).Text
            sy = CType(y, ListViewItem).SubItems(col).Text
            Dim dx As Date
            Dim dy As Date
            ' Text that cannot be parsed becomes 1 January 1900, so it sorts ahead of any later
            ' date when ascending.
            If Not Date.TryParse(sx, dx) Then
                dx = New Date(1900, 1, 1)
            End If
            If Not Date.TryParse(sy, dy) Then
                dy = New Date(1900, 1, 1)
            End If
            Comp = Date.Compare(dx, dy)
            If Ascending = Windows.Forms.SortOrder.Ascending Then
                Return Comp
            Else
                Return Flip(Comp)
            End If
        End If
    End Function

    ' Compare the items as numbers.
    Private Function CompareNum(ByVal x As Double, ByVal y As Double) As Integer
        If x < y Then
            Return -1
        ElseIf x = y Then
            Return 0
        ElseIf x > y Then
            Return 1
        End If
    End Function

    ''' <summary>
    ''' Reverses a ±1 result for descending order; 0 stays 0.
    ''' </summary>
    Private Function Flip(ByVal Num As Integer) As Integer
        If Num = 1 Then
            Return -1
        ElseIf Num = -1 Then
            Return 1
        End If
        Return Num
    End Function

End Class
