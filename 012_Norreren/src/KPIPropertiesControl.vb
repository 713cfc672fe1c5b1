Option Strict On
Option Explicit On

Public Class KPIPropertiesControl
    Inherits BaseDisplayStyleProperties

#Region "Private Class Variables"
    Private _Component As IDataComponent
    Private _ParentControl As UltraKPIControl
#End Region

#Region "Constructor(s)"
    Sub New()
        ' This call is required by the designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.
    End Sub

    Sub New(ByVal ParentControl As UltraKPIControl, ByVal Component As IDataComponent)
        ' This call is required by the designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.
        _ParentControl = ParentControl
        _Component = Component
    End Sub
#End Region

#Region "Public Methods"
    Public Property Component() As IDataComponent
        Get
            Return _Component
        End Get
        Set(ByVal value As IDataComponent)
            _Component = value
        End Set
    End Property

    Public ReadOnly Property ParentControl() As UltraKPIControl
        Get
            Return _ParentControl
        End Get
    End Property

    Public Sub LoadItems()

        'load all the KPI items into the kpi list
        For Each kpi As KPI In Component.KPIs
            ' Only names are listed, so all matching below is by name.
            chkKPIs.AddItem(kpi.Name)
        Next

        If Me.ParentControl IsNot Nothing Then
            ' This must follow adding the items, because the setter ticks entries by name.
            Me.SelectedKPIs = Me.ParentControl.KPIs
        End If
    End Sub

    ''' <summary>
    ''' Reading this getter can call SetHasChanged, and it needs ParentControl set, unlike
    ''' LoadItems.
    ''' </summary>
    Public Property SelectedKPIs() As List(Of KPI)
        Get
            Dim count As Integer = 0
            'create a collection of selected kpis
            'this hold both the old kpis and the newly
            'created selected kpis
            Dim kpisList As List(Of KPI) = New List(Of KPI)

            'get the selected kpis
            For Each name As String In chkKPIs.List.CheckedItems

                'then iterate thru all of them to find the item
                'we need
                For Each kpi As KPI In Component.KPIs

                    'if the name of the kpi matches the name of
                    'the kpi we need, add this kpi to the list
                    If name = kpi.Name Then
                        'if the kpi has already been
                        'created before, just add it
                        'to the list again
                        Dim existing As Boolean = False
                        ' A checked KPI that the parent already holds is reused, so its existing
                        ' setup is kept instead of being replaced by the entry from Component.
                        For Each existingKPI As KPI In ParentControl.KPIs

                            If kpi.Name = existingKPI.Name Then
                                count += 1
                                existing = True
                                kpisList.Add(existingKPI)
                            End If
                        Next

                        'if the kpi doesn't exist, then add it to the list
                        If Not existing Then
                            kpisList.Add(kpi)
                        End If
                    End If
                Next
            Next

            ' The parent's own list is returned untouched only when every existing KPI was matched
            ' and every checked item found one. With existing A and B both checked, count is 2 and
            ' nothing is flagged; unticking B gives 1, so a new list is returned and a change is
            ' recorded.
            If (count = Me.ParentControl.KPIs.Count) AndAlso (count = Me.chkKPIs.List.CheckedItems.Count) Then
                Return Me.ParentControl.KPIs
            Else
                'otherwise return the selected ones
                Me.SetHasChanged(True)
                Return kpisList
            End If
        End Get
        Set(ByVal value As List(Of KPI))
            Dim KPIs As ArrayList = New ArrayList()

            'add the existing kpis to an arraylist
            For Each kpi As KPI In value
                KPIs.Add(kpi.Name)
            Next

            'set the kpis from the component as being checked
            chkKPIs.SetChecked(CType(KPIs.ToArray(GetType(String)), String()))

        End Set
    End Property
#End Region

#Region "Handlers"
    Private Sub KPIPropertiesControl_ParentChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.ParentChanged
        'if this control is being destroyed...go ahead and update the ultrakpicontrol
        'with all the new kpis
        If Me.Parent Is Nothing AndAlso Me.ParentControl IsNot Nothing Then
            ' A Nothing Parent means the panel has been removed from its container, so the choice
            ' is written back now.
            Me.ParentControl.KPIs = Me.SelectedKPIs
        End If
    End Sub
#End Region

End Class
