''' <summary>
''' Placeholder panel for an empty cell: it hides the preferences button when loaded and can replace
''' itself in its host cell with a panel produced by a registered start controller. On each paint, a
''' WPF child hosted in ElementHost1 is given references to this panel and its host cell.
''' </summary>
Public Class BlankPanel

    Public Shared ReadOnly Property PanelName() As String
        Get
            Return "Blank Panel"
        End Get
    End Property


    Public Sub New()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
    End Sub

    Private Sub BlankPanel_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ComponentPreferencesButtonVisible = False
    End Sub


    ''' <summary>
    ''' Each registered start controller is instantiated and asked for a panel of the chosen type.
    ''' Any panel whose Component is set clears the host cell and takes it over, so if several
    ''' qualify, the last one stays.
    ''' </summary>
    Private Sub LoadStart(ByVal SelectedType As String)
        For Each Controller As Type In Globals.PluginController.StartControllers
            With DirectCast(Activator.CreateInstance(Controller), IStartController)
                Dim p As BasePanel = .Begin(Me, SelectedType)
                If p.Component IsNot Nothing Then
                    p.Dock = DockStyle.Fill
                    With Me.HostCell

                        Me.HostCell.Controls.Clear()
                        .Controls.Add(p)
                    End With
                    ' Refreshing starts only after the panel is docked inside the cell.
                    p.BeginRefreshData(True)
                End If
            End With
        Next
    End Sub

    Private Sub btnStart_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        LoadStart("List")
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        LoadStart("Graph")
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        LoadStart("KPI")
    End Sub

    Private Sub ElementHost1_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles ElementHost1.Paint
        If DirectCast(ElementHost1.Child, BlankPanelWPF) IsNot Nothing Then
            DirectCast(ElementHost1.Child, BlankPanelWPF).ParentPanel = Me
            DirectCast(ElementHost1.Child, BlankPanelWPF).HostCell = Me.HostCell
        End If
    End Sub
End Class
