' Lays out a row or column of resizable cells, each a Panel named Cell0, Cell1 and so on inside
' pnlCells, separated by Splitters named by the same index. Cells and splitters are always looked
' up by these names, and CellSizes keeps each cell's share of the strip's length as a fraction.
' AddCell and RemoveCell keep the names, the count and the fractions in step, and ResizeAll turns
' the fractions back into pixels. Serialize and Deserialize save and rebuild the cells and their
' hosted panels as XML, switching AllowResize off while cells are recreated.
Imports System.ComponentModel

Public Class CellStrip

    ''' <summary>
    ''' Raised after a splitter drag, once the fractions have been recomputed from the new pixel
    ''' sizes.
    ''' </summary>
    Public Event CellResized(ByVal sender As Object, ByVal e As System.Windows.Forms.SplitterEventArgs)

    Public Enum Orientations
        Horizontal = 0
        Vertical = 1
    End Enum

    ''' <summary>
    ''' Cell names run from Cell0 to Cell(NumCells-1), and both lookups and renumbering depend on
    ''' this count being exact.
    ''' </summary>
    Private _NumCells As Integer = 0
    Private _Orientation As Orientations = Orientations.Vertical
    ''' <summary>
    ''' While False, ResizeAll leaves every cell's size untouched.
    ''' </summary>
    Private _AllowResize As Boolean = True ' Prevents resizing when closing a sheet or deserializing

    ''' <summary>
    ''' One fraction per cell, indexed like the cell names; the fractions are normally 1/NumCells
    ''' each after an even spread.
    ''' </summary>
    Private CellSizes As New Collections.ArrayList

    Public Sub New()

        ' Calls the sub below.
        Me.New(Orientations.Horizontal, 100)
    End Sub
    ''' <summary>
    ''' A Horizontal strip places cells side by side, sized by width, with the 27-pixel add-cell
    ''' border on the right; Vertical stacks them, sized by height, with the border at the bottom.
    ''' Every strip starts with one cell.
    ''' </summary>
    Public Sub New(ByVal Orientation As Orientations, ByVal Size As Integer)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        _Orientation = Orientation
        If Orientation = Orientations.Horizontal Then
            pnlBorder.Width = 27
            pnlBorder.Dock = DockStyle.Right
            Me.Width = Size
        Else
            pnlBorder.Height = 27
            pnlBorder.Dock = DockStyle.Bottom
            Me.Height = Size
        End If
        ' Add in minimum 1 cell.
        AddCell()
    End Sub

    Public ReadOnly Property Orientation() As Orientations
        Get
            Return _Orientation
        End Get
    End Property
    Public ReadOnly Property NumCells() As Integer
        Get
            Return _NumCells
        End Get
    End Property
    Friend Property AllowResize() As Boolean
        Get
            Return _AllowResize
        End Get
        Set(ByVal value As Boolean)
            _AllowResize = value
        End Set
    End Property

    ''' <summary>
    ''' Writes a Strip element with its share of the parent, then one Cell element per index with
    ''' its fraction. Inside the Cell goes a Panel element with the plugin type name, ID and title,
    ''' followed by whatever the panel writes itself.
    ''' </summary>
    Public Overridable Sub Serialize(ByRef xw As System.Xml.XmlWriter)

        xw.WriteStartElement("Strip")
        xw.WriteAttributeString("SizePct", StripSize)

        ' Iterate through the cells.
        For i As Integer = 0 To NumCells - 1

            xw.WriteStartElement("Cell")
            xw.WriteAttributeString("SizePct", CellSize(i))

            If Panel(i) IsNot Nothing Then

                xw.WriteStartElement("Panel")
                xw.WriteAttributeString("PanelType", Globals.PluginController.GetPanelName(Panel(i).GetType))
                xw.WriteAttributeString("ID", Panel(i).ID)
                xw.WriteAttributeString("Title", Panel(i).Title)

                Panel(i).Serialize(xw)

                xw.WriteEndElement()
            End If

            xw.WriteEndElement()
        Next
        xw.WriteEndElement()
    End Sub
    ''' <summary>
    ''' The reader must sit on the Strip start element. The first Cell reuses the cell made by the
    ''' constructor, and each later Cell adds one. Reading stops at the Strip end tag or at the end
    ''' of input.
    ''' </summary>
    Public Overridable Sub Deserialize(ByRef reader As System.Xml.XmlReader)

        If reader.NodeType = System.Xml.XmlNodeType.Element AndAlso reader.LocalName = "Strip" Then

            ' Set size.
            StripSize = reader.Item("SizePct")

            Dim i As Integer = 0

            Do
                reader.Read()
                If reader.NodeType = Xml.XmlNodeType.Element Then
                    Select Case reader.LocalName
                        Case "Cell"

                            ' Prevent multiple resizings.
                            AllowResize = False

                            If i <> 0 Then
                                AddCell()
                            End If

                            ' Allow resizing again.
                            AllowResize = True

                            ' Set size.
                            CellSize(i) = reader.Item("SizePct")
                            i += 1
                        Case "Panel"
                            Dim t As String = reader.Item("PanelType")
                            ' A Panel element belongs to the Cell read just before it, which is
                            ' why the index is i-1. The type name is mapped back to a Type, and
                            ' the factory falls back to a BlankPanel when no type is found.
                            Panel(i - 1) = PanelFactory.CreateNewPanel(Globals.PluginController.GetPanelType(t))
                            If reader.Item("ID") <> "" Then
                                Panel(i - 1).SetID(reader.Item("ID"))
                            End If
                            If reader.Item("Title") <> "" Then
                                Panel(i - 1).Title = reader.Item("Title")
                            End If
                            ' A panel that fails to read its own content is logged and left in the
                            ' cell rather than aborting the strip.
                            Try
                                Panel(i - 1).Deserialize(reader)
                            Catch ex As Exception
                                Logging.WriteToLog("Error CellStrip.Deserialize", Logging.DiagnosticLevel.ErrorLog, ex)
                            End Try
                    End Select
                End If

                ' Leaving at the Strip end tag keeps the reader from consuming the elements that
                ' follow this strip.
                If reader.NodeType = Xml.XmlNodeType.EndElement AndAlso reader.LocalName = "Strip" Then
                    Exit Do
                End If
            Loop Until reader.NodeType = Xml.XmlNodeType.None
        End If
    End Sub


#Region "Controls"
    '------------------------------------------------------------------------
    '   MISC EVENT HANDLERS
    '------------------------------------------------------------------------
    Private Sub RowPanel_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' Set position of the add cell picturebox.
        pnlBorder_Resize(Nothing, Nothing)

    End Sub

    ''' <summary>
    ''' Centres the add-cell picture across the border's short side and keeps it 3 pixels from the
    ''' start. For example, a border 100 high with a picture 20 high gives a Top of (100-20)/2 = 40.
    ''' </summary>
    Private Sub pnlBorder_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles pnlBorder.Resize
        If Orientation = Orientations.Horizontal Then
            picAddCell.Top = (pnlBorder.Height - picAddCell.Height) / 2
            picAddCell.Left = 3
        ElseIf Orientation = Orientations.Vertical Then
            picAddCell.Left = (pnlBorder.Width - picAddCell.Width) / 2
            picAddCell.Top = 3
        End If
    End Sub
    Private Sub picAddCell_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles picAddCell.Click

        AddCell()

    End Sub
    Private Sub CellStrip_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.SizeChanged
        ResizeAll()
    End Sub
    ''' <summary>
    ''' The splitter has already changed pixel sizes, so the fractions are read back from the cells
    ''' before listeners are told.
    ''' </summary>
    Private Sub Splitter_SplitterMoved(ByVal sender As Object, ByVal e As System.Windows.Forms.SplitterEventArgs)

        ' Set cell sizes and proportions.
        SetCellSizes()

        ' Reset data grids because the splitter has moved.
        RaiseEvent CellResized(sender, e)
    End Sub
#End Region


#Region "Adding/Resizing/Removing Cells Horizontally"
    '------------------------------------------------------------------------
    '   ADDING CELLS
    '------------------------------------------------------------------------
    Public Sub AddCell()

        ' The first cell fills the strip. Each later cell gets a splitter and docks to the far
        ' edge (Right or Bottom), leaving the fill cell to take up the remaining space.
        Me.SuspendLayout()

        ' Add Cell
        Dim cPnl As New Panel
        cPnl.Name = "Cell" & NumCells
        cPnl.BringToFront()
        If NumCells = 0 Then
            cPnl.Dock = DockStyle.Fill
        Else
            Dim sp As New Splitter
            sp.Dock = IIf(Orientation = Orientations.Horizontal, DockStyle.Right, DockStyle.Bottom)
            sp.Name = "Splitter" & NumCells
            AddHandler sp.SplitterMoved, AddressOf Splitter_SplitterMoved
            pnlCells.Controls.Add(sp)
            cPnl.Dock = IIf(Orientation = Orientations.Horizontal, DockStyle.Right, DockStyle.Bottom)
        End If
        ' The fraction starts as a placeholder 0. ResizeAll(True) then sets every cell to
        ' 1/NumCells, so adding a third cell gives each cell about 0.333.
        CellSizes.Add(0)

        pnlCells.Controls.Add(cPnl)
        ' The count must rise before ResizeAll and the Panel setter below, because both reach this
        ' cell through NumCells.
        _NumCells += 1

        ResizeAll(True)
        ' Goes through the Panel setter, so the new BlankPanel is docked to fill the cell.
        Panel(NumCells - 1) = New BlankPanel

        Me.ResumeLayout()


    End Sub


#Region "Resizing"
    '------------------------------------------------------------------------
    '   RESIZING
    '------------------------------------------------------------------------
    ' Resizes all cells upon size change of the strip or the number of cells.
    Public Sub ResizeAll()

        Me.ResizeAll(False)

    End Sub

    ''' <summary>
    ''' Does nothing while resizing is disallowed, while Name equals "CellStrip", or while the strip
    ''' is hidden. SpaceEvenly gives every cell 1/NumCells; otherwise the stored fractions are
    ''' reapplied to the current size. For example, a fraction of 0.25 on a strip 400 pixels wide
    ''' gives 100 pixels.
    ''' </summary>
    Public Sub ResizeAll(ByVal SpaceEvenly As Boolean)

        If Me.AllowResize AndAlso Me.Name <> "CellStrip" AndAlso Me.Visible Then

            ' Hide before resizing (ignoring events).
            Dim visInt As Boolean = Me.Visible
            ' Hiding the strip while sizes change keeps the intermediate layouts from being drawn.
            Me.Visible = False

            If SpaceEvenly = True Then

                Dim Size As Single
                For i As Integer = 0 To NumCells - 1
                    Size = 1 / NumCells
                    CellSize(i) = Size
                Next

            Else

                ' Set Size if defined.
                Dim Size As Single
                For i As Integer = 0 To NumCells - 1
                    Size = CellSizes(i)
                    CellSize(i) = Size
                Next

            End If

            ' Show
            Me.Visible = visInt

        End If

    End Sub

    ''' <summary>
    ''' Each fraction is the cell's pixel size divided by the strip's size, for example 150 / 600 =
    ''' 0.25. The CellSize setter then writes the same pixel size back.
    ''' </summary>
    Private Sub SetCellSizes()

        ' Loops through the cells and sets their relative sizes.
        For i As Integer = 0 To NumCells - 1

            ' Vertical or horizontal?
            If Orientation = Orientations.Horizontal Then
                CellSize(i) = GetCell(i).Width / Me.Width
            ElseIf Orientation = Orientations.Vertical Then
                CellSize(i) = GetCell(i).Height / Me.Height
            End If
        Next

    End Sub
#End Region

    ''' <summary>
    ''' Returns Nothing when no direct child of pnlCells has that name.
    ''' </summary>
    Friend Function GetCell(ByVal Index As Integer) As Panel
        ' Retrieves the cells indicated by the index from the control collection
        ' and returns the panel within the cell if it exists.

        Dim p As Panel = Nothing

        Dim pa() As Control = pnlCells.Controls.Find("Cell" & Index, False)
        If pa.Length >= 1 Then
            p = pa(0)
        Else
            p = Nothing
        End If

        Return p

    End Function

    ''' <summary>
    ''' Default indexed property. The getter returns the cell's first child, or a new BlankPanel
    ''' that is not attached to the cell when the cell is empty. The setter turns Nothing into a
    ''' BlankPanel, closes and disposes any current panel through RemovePanel, then docks the new
    ''' one to fill and adds it.
    ''' </summary>
    Default Public Overloads Property Panel(ByVal Index As Integer) As BasePanel
        ' Retrieves the cell indicated by the index from the control collection
        ' and returns the panel within the cell if it exists.

        Get
            Dim p As BasePanel
            Dim cell As Control = GetCell(Index)
            If cell.Controls.Count > 0 Then
                p = cell.Controls(0)
            Else
                p = New BlankPanel
            End If
            Return p
        End Get
        Set(ByVal value As BasePanel)

            ' Prevent a null panel.
            If value Is Nothing Then value = New BlankPanel

            Dim cell As Panel = GetCell(Index)
            If cell.Controls.Count > 0 Then
                RemovePanel(Index, True)
            End If

            InitPanel(value)
            cell.Controls.Add(value)

        End Set

    End Property

    ''' <summary>
    ''' Empties the cell. With ClosePanel set, the panel and its display style are closed and
    ''' disposed, and Nothing is returned. Otherwise the detached panel is returned so the caller
    ''' can reuse it.
    ''' </summary>
    Friend Function RemovePanel(ByVal Index As Integer, ByVal ClosePanel As Boolean) As BasePanel

        Dim Panel As BasePanel = Nothing
        Dim cell As Control = GetCell(Index)
        If cell.Controls.Count > 0 Then
            Panel = cell.Controls(0)
            If ClosePanel Then
                If Panel.DisplayStyle IsNot Nothing Then Panel.DisplayStyle.Close()
                Panel.Close()
                Panel.Dispose()
                Panel = Nothing
            End If
            cell.Controls.Clear()
        End If

        Return Panel

    End Function

    Private Sub InitPanel(ByVal Panel As BasePanel)

        Panel.Dock = DockStyle.Fill

    End Sub

    ''' <summary>
    ''' Splitters are created only with cells 1 and up, so a search for Splitter0 finds nothing.
    ''' </summary>
    Friend Function GetSplitter(ByVal Index As Integer) As Splitter
        ' Retrieves the splitter indicated by the index from the control collection
        ' and returns the cell within the row.

        Dim c() As Control = Me.pnlCells.Controls.Find("Splitter" & Index, False)
        If c.Length >= 1 Then
            Return c(0)
        Else
            Return Nothing
        End If

    End Function

    '------------------------------------------------------------------------
    '   GET CELL PROPERTIES
    '------------------------------------------------------------------------
    Public Property StripSize() As Single
        Get
            ' A Horizontal strip reports its height as a share of its parent's height, and a
            ' Vertical strip its width as a share of its parent's width.
            If Orientation = Orientations.Horizontal Then
                Return Me.Height / Me.Parent.Height
            ElseIf Orientation = Orientations.Vertical Then
                Return Me.Width / Me.Parent.Width
            End If
        End Get
        Set(ByVal value As Single)
            ' Sizing is delegated to the DashboardGrid two levels up, using the index parsed from
            ' Name after its first five characters.
            DirectCast(Me.Parent.Parent, DashboardGrid).StripSize(CInt(Me.Name.Substring(5))) = value
        End Set
    End Property
    ''' <summary>
    ''' The setter stores the fraction and sets the cell's pixel size to that fraction times the
    ''' strip's width or height. Any error is logged instead of thrown.
    ''' </summary>
    Public Property CellSize(ByVal Index As Integer) As Single
        Get
            Return CellSizes(Index)
        End Get
        Set(ByVal value As Single)
            Try
                If Orientation = Orientations.Horizontal Then
                    CellSizes(Index) = value
                    GetCell(Index).Width = CellSizes(Index) * Me.Width
                ElseIf Orientation = Orientations.Vertical Then
                    CellSizes(Index) = value
                    GetCell(Index).Height = CellSizes(Index) * Me.Height
                End If
            Catch ex As Exception
                Logging.WriteToLog("There was an error setting a cell size.  CellSize: " & CellSizes(Index), Logging.DiagnosticLevel.ErrorLog, ex)
            End Try
        End Set
    End Property

    ''' <summary>
    ''' Cell 0 has no splitter, so removing it takes Splitter1 instead. Higher cells and splitters
    ''' are then renumbered down by one. For example, removing Cell1 of three renames Cell2 to Cell1
    ''' and Splitter2 to Splitter1.
    ''' </summary>
    Friend Sub RemoveCell(ByVal Index As Integer)
        ' Removes the panel and cell at the specified index.

        ' Exit if not within index.
        If Index >= NumCells Then Exit Sub

        ' Retreive Cell and Splitter
        Dim c As Control = GetCell(Index)
        Dim s As Control = GetSplitter(IIf(Index = 0, Index + 1, Index))

        ' Remove Cell and Splitter
        pnlCells.Controls.Remove(c)
        If s IsNot Nothing Then
            RemoveHandler DirectCast(s, Splitter).SplitterMoved, AddressOf Splitter_SplitterMoved
            pnlCells.Controls.Remove(s)
        End If

        ' update stuff
        _NumCells -= 1
        ' Removing the fraction at the same index keeps CellSizes aligned with the renumbered
        ' cells.
        CellSizes.RemoveAt(Index)

        ' Shift cell indexes
        For i As Integer = Index + 1 To NumCells
            ' NumCells has already dropped by one here, so the loop ends at the old last index.
            Me.GetCell(i).Name = "Cell" & (i - 1)
            s = GetSplitter(i)
            If s IsNot Nothing Then s.Name = "Splitter" & (i - 1)
        Next


        ' Index 0 has issues.
        If Index = 0 Then
            ' Get the new cell
            c = GetCell(0)
            ' The cell that moves into index 0 was docked to an edge and must now fill the strip,
            ' as the first cell does.
            If c IsNot Nothing Then c.Dock = DockStyle.Fill
        End If

        ' Resize all cells.
        Me.ResizeAll(True)

    End Sub

#End Region

    ''' <summary>
    ''' Splitter handlers are detached first, then every panel is closed and disposed. The cells
    ''' themselves stay in pnlCells.
    ''' </summary>
    Public Sub Close()

        ' Remove handlers and dispose of all panels.
        For Each Item As Control In Me.pnlCells.Controls
            If Item.GetType Is GetType(Splitter) Then
                RemoveHandler DirectCast(Item, Splitter).SplitterMoved, AddressOf Splitter_SplitterMoved
            End If
        Next

        For i As Integer = 0 To NumCells - 1
            RemovePanel(i, True)
        Next

    End Sub

    Private Sub CellStrip_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.VisibleChanged

    End Sub
End Class

Public Class NameDescriptionPair

    Public Name As String
    Public Description As String

End Class

Public Class PanelFactory

    ''' <summary>
    ''' Builds the panel with no ID.
    ''' </summary>
    Public Shared Function CreateNewPanel(ByVal Type As System.Type) As BasePanel
        Return CreateNewPanel(Type, "")
    End Function
    ''' <summary>
    ''' Builds the panel through its parameterless constructor. A missing type, or a failure during
    ''' construction, yields a BlankPanel, and a failure is also logged and shown to the user. A
    ''' non-empty ID is applied to whichever panel results.
    ''' </summary>
    Public Shared Function CreateNewPanel(ByVal Type As System.Type, ByVal ID As String) As BasePanel
        Dim Panel As BasePanel

        If Type IsNot Nothing Then

            Try

                Panel = CType(Activator.CreateInstance(Type, New Object() {}), BasePanel)

            Catch ex As Exception
                Logging.WriteToLog("Error: PanelFactory", Logging.DiagnosticLevel.ErrorLog, ex)
                MsgBox("There was an error loading the panel.  Because of this error, a blank panel will be loaded.  The error details are: " & ex.ToString)

                ' Set the panel to a blank panel.
                Panel = New BlankPanel
            End Try

        Else
            ' Set the panel to a blank panel.
            Panel = New BlankPanel

        End If

        If ID <> "" Then
            Panel.SetID(ID)
        End If

        Return Panel

    End Function

End Class
