' Shows the child records of a relationship in a grid, next to a label naming the child table, as
' one field control in a layout. Each bound constructor sets the grid to show the given parent
' entity's child records only when the metadata reports the MoreThanOneTable feature. It then
' routes grid clicks and mouse moves through a CtrlActivator to the base class. Setting
' ControlItem or ParentRecord pushes a metadata manager into the grid and rebuilds it, and a
' sub-entity form closed with "OK" is reported as leaving the field. The row helpers pass
' selections and row lists straight through from the grid.
Imports Infragistics.Win.UltraWinGrid
Imports Infragistics.Win.UltraWinEditors
Imports Act.Framework
Imports Act.Framework.MutableEntities
Imports Act.Framework.CustomEntities
Imports Act.Shared.Collections

Public Class GridFieldControl
    Inherits BaseFieldControl

    ''' <summary>
    ''' This list is kept only to be returned by CustomEntityList; the grid gets its data through
    ''' ParentRecord instead.
    ''' </summary>
    Private _CustomEntityList As CustomEntityList(Of CustomSubEntity)

    Public Sub New()
        ' With no relationship or entity, the grid stays unconfigured and no handlers are
        ' attached.
        MyBase.New(CType(Nothing, Relationship), Nothing, Nothing)

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    Public Sub New(ByVal Relationship As Relationship, ByVal MetadataManager As MetaDataManager, ByVal CustomEntity As CustomSubEntity, ByVal CustomEntityList As CustomEntityList(Of CustomSubEntity))
        MyBase.New(Relationship, Nothing, CustomEntity)

        ' The metadata manager is assigned before InitializeComponent and before the feature check
        ' below, which reads it.
        Me.MetadataManager = MetadataManager

        'This call is required by the Windows Form Designer.
        InitializeComponent()
        _CustomEntityList = CustomEntityList
        'Add any initialization after the InitializeComponent() call.
        lblLabel.Text = Relationship.ChildTableName

        ' Without the MoreThanOneTable feature, the grid gets no show type, relationship or parent
        ' record and is left unconfigured.
        If MetadataManager.ContainsFeature(Globals.Features.MoreThanOneTable) Then
            grdData.ShowType = CSEDataGrid.ShowTypes.ChildRecords
            grdData.Relationship = Relationship
            grdData.ParentRecord = CustomEntity
        Else

        End If

        ' Add the controlactivators to take care of user clicks and mouse movement
        Me.CtrlActivator = New CtrlActivator(Me, grdData)
        ' When a sub-entity form opened from the grid closes, grdData_SubEntityFormClosed decides
        ' whether to report a field exit.
        AddHandler grdData.SubEntityFormClosed, AddressOf grdData_SubEntityFormClosed


        AddHandler Me.CtrlActivator.Click, AddressOf CtrlActivator_Clicked
        AddHandler Me.CtrlActivator.MouseMove, AddressOf CtrlActivator_MouseMoved
    End Sub

    Public Sub New(ByVal Relationship As Relationship, ByVal ControlItem As TeldaFen.Layout.ControlItem, ByVal CustomEntity As CustomSubEntity, ByVal CustomEntityList As CustomEntityList(Of CustomSubEntity))
        ' This variant takes a layout item instead of a metadata manager argument and passes it to
        ' the base constructor; the rest of the setup matches the constructor above.
        MyBase.New(Relationship, ControlItem, CustomEntity)

        'This call is required by the Windows Form Designer.
        InitializeComponent()
        _CustomEntityList = CustomEntityList
        'Add any initialization after the InitializeComponent() call.
        lblLabel.Text = Relationship.ChildTableName

        If MetadataManager.ContainsFeature(Globals.Features.MoreThanOneTable) Then
            grdData.ShowType = CSEDataGrid.ShowTypes.ChildRecords
            grdData.Relationship = Relationship
            grdData.ParentRecord = CustomEntity
        Else

        End If

        ' Add the controlactivators to take care of user clicks and mouse movement
        Me.CtrlActivator = New CtrlActivator(Me, grdData)
        AddHandler grdData.SubEntityFormClosed, AddressOf grdData_SubEntityFormClosed


        AddHandler Me.CtrlActivator.Click, AddressOf CtrlActivator_Clicked
        AddHandler Me.CtrlActivator.MouseMove, AddressOf CtrlActivator_MouseMoved
    End Sub

    ''' <summary>
    ''' The activator handlers added in the constructors are detached after the base cleanup has
    ''' run.
    ''' </summary>
    Public Overrides Sub CleanUp()
        MyBase.CleanUp()

        RemoveHandler Me.CtrlActivator.Click, AddressOf CtrlActivator_Clicked
        RemoveHandler Me.CtrlActivator.MouseMove, AddressOf CtrlActivator_MouseMoved

    End Sub

#Region " Layout "
    Public Overrides Property ControlItem() As Layout.ControlItem
        Get
            Return MyBase.ControlItem
        End Get
        Set(ByVal value As Layout.ControlItem)
            ' Both value and its Screen are dereferenced here, so both must be set; the grid then
            ' takes the screen's metadata manager and is rebuilt.
            MyBase.ControlItem = value

            Me.grdData.MetadataManager = value.Screen.MetadataManager
            grdData.UpdateGrid()
        End Set
    End Property
#End Region

    Private Sub CtrlActivator_Clicked(ByVal sender As Object, ByVal e As EventArgs)
        ' Bubble the event up
        MyBase.OnClicked(sender, e)
    End Sub

    Private Sub CtrlActivator_MouseMoved(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        ' Bubble the event up
        MyBase.OnMouseMoved(sender, e)
    End Sub

    Private Sub grdData_SubEntityFormClosed(ByVal sender As Object, ByVal e As SubEntityFormClosedEventArgs)
        ' Only a close reason of exactly "OK" is reported as leaving the field; any other reason
        ' is ignored.
        If e.CloseReason = "OK" Then
            OnExitField(grdData, New EventArgs)
        End If
    End Sub

    Private Sub txtText_ILostFocus(ByVal sender As Object, ByVal e As EventArgs)
        MyBase.OnExitField(sender, e)
    End Sub

    Public ReadOnly Property CustomEntityList() As CustomEntityList(Of CustomSubEntity)
        Get
            Return _CustomEntityList
        End Get
    End Property


    ''' <summary>
    ''' Getting reads the parent record straight from the grid. Setting rebinds the grid, gives it
    ''' this control's metadata manager and rebuilds its rows.
    ''' </summary>
    Public Property ParentRecord() As MutableEntity
        Get
            Return grdData.ParentRecord
        End Get
        Set(ByVal value As MutableEntity)
            grdData.ParentRecord = value
            grdData.MetadataManager = MetadataManager
            grdData.UpdateGrid()
        End Set
    End Property

    Public Overrides ReadOnly Property InputControl() As System.Windows.Forms.Control
        Get
            Return Me.grdData
        End Get
    End Property

    Public Overrides ReadOnly Property TotalWidth() As Integer
        Get
            ' Label and grid sit side by side, e.g. 100 + 400 gives 500; the height comes from the
            ' grid alone.
            Return Me.lblLabel.Width + Me.grdData.Width
        End Get
    End Property

    Public Overrides ReadOnly Property TotalHeight() As Integer
        Get
            Return Me.grdData.Height
        End Get
    End Property

    Public Overrides Property FieldBackColor() As System.Drawing.Color
        Get
            Return grdData.BackColor
        End Get
        Set(ByVal value As System.Drawing.Color)
            If Not grdData Is Nothing Then
                grdData.BackColor = value
            End If

        End Set
    End Property

#Region " Label "
    Public Overrides ReadOnly Property Label() As System.Windows.Forms.Control
        Get
            Return Me.lblLabel
        End Get
    End Property
#End Region

    Private Sub grdData_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles grdData.Resize
        MyBase.OnResized(grdData, New System.EventArgs)
    End Sub

    Private Sub lblLabel_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lblLabel.MouseDown
        ' Bubble the event up
        OnClicked(sender, e)
    End Sub

    Private Sub lblLabel_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lblLabel.MouseMove
        ' Bubble the event up
        OnMouseMoved(sender, e)
    End Sub

    ''' <summary>
    ''' This method and the three after it pass straight through to the grid.
    ''' </summary>
    Public Function GetSelectedRowValues() As List(Of MutableEntity)
        Return grdData.GetSelectedRowValues()
    End Function
    Public Function GetAllRowValues() As List(Of MutableEntity)
        Return grdData.GetAllRowValues()
    End Function
    Public Function GetSelectedRows() As List(Of UltraGridRow)
        Return grdData.GetSelectedRows()
    End Function
    Public Function GetAllRows() As List(Of UltraGridRow)
        Return grdData.GetAllRows()
    End Function
    ''' <summary>
    ''' IDs are compared as strings, so every row whose ID text matches is selected. Rows that are
    ''' already selected stay selected, and each row's list object must be a MutableEntity for the
    ''' cast to succeed.
    ''' </summary>
    Public Sub SetSelectedRow(ByVal ListObject As MutableEntity)
        For Each lu In GetAllRows()
            If CType(lu.ListObject, MutableEntity).ID.ToString = ListObject.ID.ToString Then
                lu.Selected = True
            End If
        Next
    End Sub

End Class
