Imports System.Xml

''' <summary>
''' The grid the dashboard sits on: strips stacked top to bottom, each a CellStrip of cells side by
''' side, each cell holding one panel. It keeps the title bar colours, saves and loads its layout,
''' and refreshes all its panels.
''' </summary>
Public Class DashboardGrid
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Raised once every panel started by RefreshAllPanels has finished refreshing.
    ''' </summary>
    Public Event PanelsRefreshComplete As EventHandler

    Private WithEvents pnlStrips As New Panel
    Private pnlBorder As New Panel
    Private WithEvents picAddStrip As New PictureBox
    Private WithEvents RefreshWatch As New Timer With {.Interval = 250}
    Private StripSizes As New List(Of Single)
    Private _NumStrips As Integer
    Private _Color1 As Color = SystemColors.Control
    Private _Color2 As Color = SystemColors.ControlLightLight
    Private _Color3 As Color = SystemColors.Control
    Private _TextColor As Color = SystemColors.ControlText

    Public Sub New()
        pnlStrips.Dock = DockStyle.Fill
        pnlStrips.Name = "pnlStrips"
        pnlBorder.Dock = DockStyle.Bottom
        pnlBorder.Height = 27
        picAddStrip.Image = My.Resources.appbar_add
        picAddStrip.SizeMode = PictureBoxSizeMode.StretchImage
        picAddStrip.SetBounds(3, 3, 24, 24)
        pnlBorder.Controls.Add(picAddStrip)
        Me.Controls.Add(pnlStrips)
        Me.Controls.Add(pnlBorder)
        Reset(False)
    End Sub

#Region "Colours"
    ''' <summary>
    ''' Top colour of the panels' title bars.
    ''' </summary>
    Public Property Color1() As Color
        Get
            Return _Color1
        End Get
        Set(ByVal value As Color)
            _Color1 = value
            InvalidatePanels()
        End Set
    End Property
    ''' <summary>
    ''' Bottom colour of the panels' title bars.
    ''' </summary>
    Public Property Color2() As Color
        Get
            Return _Color2
        End Get
        Set(ByVal value As Color)
            _Color2 = value
            InvalidatePanels()
        End Set
    End Property
    ''' <summary>
    ''' Background of the grid.
    ''' </summary>
    Public Property Color3() As Color
        Get
            Return _Color3
        End Get
        Set(ByVal value As Color)
            _Color3 = value
            Me.BackColor = value
        End Set
    End Property
    ''' <summary>
    ''' Text colour of the panels' title bars.
    ''' </summary>
    Public Property TextColor() As Color
        Get
            Return _TextColor
        End Get
        Set(ByVal value As Color)
            _TextColor = value
            InvalidatePanels()
        End Set
    End Property

    Private Sub InvalidatePanels()
        For Each p As BasePanel In GetAllPanels(True)
            p.Invalidate(True)
        Next
    End Sub
#End Region

    ''' <summary>
    ''' The Dashboard control this grid is placed on.
    ''' </summary>
    Public ReadOnly Property ParentDashboard() As Dashboard
        Get
            Return TryCast(Me.Parent, Dashboard)
        End Get
    End Property

    Public ReadOnly Property NumStrips() As Integer
        Get
            Return _NumStrips
        End Get
    End Property

#Region "Strips"
    ''' <summary>
    ''' Removes every strip and, when Hide, hides the grid until the caller shows it again (as a load
    ''' does when it is done); then starts again with one strip of one empty cell.
    ''' </summary>
    Public Sub Reset(Optional ByVal Hide As Boolean = True)
        If Hide Then Me.Visible = False
        RemoveAllStrips()
        AddStrip()
    End Sub

    Private Sub RemoveAllStrips()
        For i As Integer = NumStrips - 1 To 0 Step -1
            RemoveStrip(i)
        Next
    End Sub

    Public Function GetStrip(ByVal Index As Integer) As CellStrip
        Dim c() As Control = pnlStrips.Controls.Find("Strip" & Index, False)
        If c.Length > 0 Then Return CType(c(0), CellStrip)
        Return Nothing
    End Function

    ''' <summary>
    ''' Adds a strip of one empty cell at the bottom and, when SpaceEvenly, spaces all strips evenly.
    ''' </summary>
    Public Function AddStrip(Optional ByVal SpaceEvenly As Boolean = True) As CellStrip
        Dim s As New CellStrip(CellStrip.Orientations.Horizontal, 100)
        s.Name = "Strip" & NumStrips
        If NumStrips = 0 Then
            s.Dock = DockStyle.Fill
        Else
            Dim sp As New Splitter
            sp.Dock = DockStyle.Bottom
            sp.Name = "Splitter" & NumStrips
            AddHandler sp.SplitterMoved, AddressOf Splitter_SplitterMoved
            pnlStrips.Controls.Add(sp)
            s.Dock = DockStyle.Bottom
        End If
        pnlStrips.Controls.Add(s)
        StripSizes.Add(0)
        _NumStrips += 1
        If SpaceEvenly Then
            For i As Integer = 0 To NumStrips - 1
                StripSizes(i) = 1 / NumStrips
            Next
        End If
        ApplyStripSizes()
        Return s
    End Function

    ''' <summary>
    ''' Closes the strip's panels and removes it; later strips move up one index.
    ''' </summary>
    Public Sub RemoveStrip(ByVal Index As Integer)
        Dim s As CellStrip = GetStrip(Index)
        If s Is Nothing Then Exit Sub
        s.Close()
        pnlStrips.Controls.Remove(s)
        Dim sp As Control = pnlStrips.Controls.Find("Splitter" & If(Index = 0, 1, Index), False).FirstOrDefault
        If sp IsNot Nothing Then
            RemoveHandler CType(sp, Splitter).SplitterMoved, AddressOf Splitter_SplitterMoved
            pnlStrips.Controls.Remove(sp)
        End If
        s.Dispose()
        StripSizes.RemoveAt(Index)
        _NumStrips -= 1
        For i As Integer = Index + 1 To NumStrips
            GetStrip(i).Name = "Strip" & (i - 1)
            Dim spi As Control = pnlStrips.Controls.Find("Splitter" & i, False).FirstOrDefault
            If spi IsNot Nothing Then spi.Name = "Splitter" & (i - 1)
        Next
        If NumStrips > 0 Then
            GetStrip(0).Dock = DockStyle.Fill
            Dim Total As Single = StripSizes.Sum()
            For i As Integer = 0 To NumStrips - 1
                StripSizes(i) = If(Total > 0, StripSizes(i) / Total, 1 / NumStrips)
            Next
            ApplyStripSizes()
        End If
    End Sub

    ''' <summary>
    ''' The strip's share of the grid's height, 0 to 1.
    ''' </summary>
    Public Property StripSize(ByVal Index As Integer) As Single
        Get
            Return StripSizes(Index)
        End Get
        Set(ByVal value As Single)
            StripSizes(Index) = value
            ApplyStripSizes()
        End Set
    End Property

    Private Sub ApplyStripSizes()
        If pnlStrips.Height <= 0 Then Exit Sub
        For i As Integer = 1 To NumStrips - 1
            Dim s As CellStrip = GetStrip(i)
            If s IsNot Nothing Then s.Height = CInt(StripSizes(i) * pnlStrips.Height)
        Next
    End Sub

    Private Sub pnlStrips_Resize(ByVal sender As Object, ByVal e As EventArgs) Handles pnlStrips.Resize
        ApplyStripSizes()
    End Sub

    Private Sub Splitter_SplitterMoved(ByVal sender As Object, ByVal e As SplitterEventArgs)
        If pnlStrips.Height <= 0 Then Exit Sub
        For i As Integer = 0 To NumStrips - 1
            StripSizes(i) = GetStrip(i).Height / pnlStrips.Height
        Next
    End Sub

    Private Sub picAddStrip_Click(ByVal sender As Object, ByVal e As EventArgs) Handles picAddStrip.Click
        AddStrip()
    End Sub
#End Region

#Region "Cells and panels"
    ''' <summary>
    ''' The panel in a cell; setting it closes the panel that was there.
    ''' </summary>
    Public Property CellPanel(ByVal StripIndex As Integer, ByVal CellIndex As Integer) As BasePanel
        Get
            Return GetStrip(StripIndex).Panel(CellIndex)
        End Get
        Set(ByVal value As BasePanel)
            GetStrip(StripIndex).Panel(CellIndex) = value
        End Set
    End Property

    ''' <summary>
    ''' The first panel whose display style is named Name, whatever its title, or Nothing.
    ''' </summary>
    Public ReadOnly Property CellPanel(ByVal Name As String) As BasePanel
        Get
            For Each p As BasePanel In GetAllPanels()
                If p.DisplayStyle IsNot Nothing AndAlso p.DisplayStyle.StyleName = Name Then Return p
            Next
            Return Nothing
        End Get
    End Property

    ''' <summary>
    ''' The panel with this ID, or Nothing.
    ''' </summary>
    Public ReadOnly Property Panel(ByVal ID As String) As BasePanel
        Get
            For Each p As BasePanel In GetAllPanels()
                If p.ID = ID Then Return p
            Next
            Return Nothing
        End Get
    End Property

    ''' <summary>
    ''' Takes the panel out of its cell without closing it and leaves the cell empty.
    ''' </summary>
    Public Function RemovePanel(ByVal StripIndex As Integer, ByVal CellIndex As Integer) As BasePanel
        Return GetStrip(StripIndex).RemovePanel(CellIndex, False)
    End Function

    ''' <summary>
    ''' Closes the cell's panel and removes the cell; a strip left with no cell goes too, and an
    ''' emptied grid starts again with one empty cell.
    ''' </summary>
    Public Sub RemoveCell(ByVal StripIndex As Integer, ByVal CellIndex As Integer)
        Dim s As CellStrip = GetStrip(StripIndex)
        If s Is Nothing Then Exit Sub
        s.RemovePanel(CellIndex, True)
        s.RemoveCell(CellIndex)
        If s.NumCells = 0 Then RemoveStrip(StripIndex)
        If NumStrips = 0 Then AddStrip()
    End Sub

    ''' <summary>
    ''' Every panel of the grid, strip by strip, cell by cell; empty cells are left out.
    ''' </summary>
    Public Function GetAllPanels() As List(Of BasePanel)
        Return GetAllPanels(False)
    End Function

    Private Function GetAllPanels(ByVal WithBlank As Boolean) As List(Of BasePanel)
        Dim Result As New List(Of BasePanel)
        For i As Integer = 0 To NumStrips - 1
            Dim s As CellStrip = GetStrip(i)
            For j As Integer = 0 To s.NumCells - 1
                Dim c As Panel = s.GetCell(j)
                If c IsNot Nothing AndAlso c.Controls.Count > 0 Then
                    Dim p As BasePanel = TryCast(c.Controls(0), BasePanel)
                    If p IsNot Nothing AndAlso (WithBlank OrElse TypeOf p IsNot BlankPanel) Then Result.Add(p)
                End If
            Next
        Next
        Return Result
    End Function
#End Region

#Region "Refresh"
    ''' <summary>
    ''' Starts a refresh of every panel; PanelsRefreshComplete follows on the UI thread once none is
    ''' refreshing any more.
    ''' </summary>
    Public Sub RefreshAllPanels()
        For Each p As BasePanel In GetAllPanels()
            p.BeginRefreshData(True)
        Next
        RefreshWatch.Start()
    End Sub

    Private Sub RefreshWatch_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles RefreshWatch.Tick
        For Each p As BasePanel In GetAllPanels()
            If p.Refreshing Then Exit Sub
        Next
        RefreshWatch.Stop()
        RaiseEvent PanelsRefreshComplete(Me, EventArgs.Empty)
    End Sub
#End Region

#Region "Serialization"
    ''' <summary>
    ''' Writes the Structure element: each strip with its cells and panels.
    ''' </summary>
    Public Sub Serialize(ByRef xw As XmlWriter)
        xw.WriteStartElement("Structure")
        For i As Integer = 0 To NumStrips - 1
            GetStrip(i).Serialize(xw)
        Next
        xw.WriteEndElement()
    End Sub

    ''' <summary>
    ''' Reads the strips of the Structure element the reader is on, replacing the grid's strips.
    ''' </summary>
    Public Sub Deserialize(ByRef reader As XmlReader)
        If reader.NodeType <> XmlNodeType.Element OrElse reader.LocalName <> "Structure" OrElse reader.IsEmptyElement Then Exit Sub
        RemoveAllStrips()
        Do
            reader.Read()
            If reader.NodeType = XmlNodeType.Element AndAlso reader.LocalName = "Strip" Then
                AddStrip(False).Deserialize(reader)
            ElseIf reader.NodeType = XmlNodeType.EndElement AndAlso reader.LocalName = "Structure" Then
                Exit Do
            End If
        Loop Until reader.NodeType = XmlNodeType.None
        If NumStrips = 0 Then AddStrip()
        ApplyStripSizes()
    End Sub
#End Region

End Class
