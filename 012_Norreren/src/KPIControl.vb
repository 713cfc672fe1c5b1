Imports System.Xml

''' <summary>
''' Display style that lists the component's KPIs in a list view: one row per category the KPI
''' handlers return, one column per KPI.
''' </summary>
Public Class KPIControl
    Inherits BaseDisplayStyle

    Friend WithEvents lstList As New ListView

    Public Sub New()
        MyBase.New()
        lstList.Dock = DockStyle.Fill
        lstList.View = View.Details
        lstList.FullRowSelect = True
        Me.Controls.Add(lstList)
    End Sub

    Public Overrides ReadOnly Property StyleType() As String
        Get
            Return "KPI"
        End Get
    End Property

    Public Overrides ReadOnly Property StyleName() As String
        Get
            Return "KPIListControl"
        End Get
    End Property

    Public Overrides Function IsDisplayStyleAllowed(ByVal Panel As BasePanel) As Boolean
        Return Panel.Component IsNot Nothing AndAlso Panel.Component.KPIs IsNot Nothing AndAlso Panel.Component.KPIs.Count > 0
    End Function

    Public Overrides Sub RefreshDisplay(ByVal Components As ICollection)
        lstList.Items.Clear()
        lstList.Columns.Clear()
        If Component Is Nothing OrElse Component.KPIs Is Nothing Then Exit Sub

        lstList.Columns.Add("Name", 100)
        Dim Rows As New Dictionary(Of String, ListViewItem)
        For Each kpi As KPI In Component.KPIs
            lstList.Columns.Add(kpi.Name, kpi.ColumnWidth, If(kpi.IsCurrency, HorizontalAlignment.Right, HorizontalAlignment.Left))
            Dim Values As KPI.KPIReturnSet = kpi.Handler.Invoke(Me, New KPI.KPIEventHandlerEventArgs(kpi.Name, If(Components Is Nothing, Nothing, New ArrayList(Components)), Nothing))
            For Each Key As String In Values.KPIValue.Keys
                If Not Rows.ContainsKey(Key) Then
                    Rows.Add(Key, New ListViewItem(Key))
                End If
                Dim Item As ListViewItem = Rows(Key)
                While Item.SubItems.Count < lstList.Columns.Count - 1
                    Item.SubItems.Add("0")
                End While
                Item.SubItems.Add(If(kpi.IsCurrency, Values.KPIValue(Key).ToString("C0"), Values.KPIValue(Key).ToString()))
            Next
        Next
        For Each Item As ListViewItem In Rows.Values
            While Item.SubItems.Count < lstList.Columns.Count
                Item.SubItems.Add("0")
            End While
            lstList.Items.Add(Item)
        Next
    End Sub

End Class
