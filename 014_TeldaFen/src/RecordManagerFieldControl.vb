' Shows a field as a RecordManagerControl combo that is placed on a custom sub-entity through
' SetPosition. The two constructors differ in how the position is chosen: one takes an explicit
' Position, and the other leaves Position at -1. RefreshValue repeats that choice on every
' refresh, after handing the combo the current CustomEntityList. Selecting a value in the combo is
' reported as leaving the field, and clicks, mouse moves and resizes are relayed to the base
' class.
Imports Act.Framework.MetaData.Screens
Imports Act.Framework.CustomEntities
Imports Act.Framework

Imports System.Windows.Forms
Imports System.Drawing

Public Class RecordManagerFieldControl
    Inherits BaseFieldControl

    ''' <summary>
    ''' Builds the control with no field, layout item or entity, and without the list, label text or
    ''' activator that the other constructors set up.
    ''' </summary>
    Public Sub New()
        MyBase.New(CType(Nothing, Field), Nothing, Nothing)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub

    ''' <summary>
    ''' Settable through CustomEntityList; RefreshValue copies it into the combo, so a list replaced
    ''' after construction takes effect on the next refresh.
    ''' </summary>
    Dim _CustomEntityList As CustomEntityList(Of CustomSubEntity)
    ''' <summary>
    ''' -1 stays the value when the ControlItem constructor is used, and RefreshValue then finds the
    ''' position from the row.
    ''' </summary>
    Public Position As Integer = -1

    ''' <summary>
    ''' Passes no layout item to the base class; the label text comes from Field.DisplayName, so
    ''' Field must not be Nothing.
    ''' </summary>
    Public Sub New(ByVal Field As Field, _
                   ByVal MetadataManager As MetaDataManager, _
                   ByVal CustomEntity As CustomSubEntity, _
                   ByVal CustomEntityList As CustomEntityList(Of CustomSubEntity), _
                   ByVal Position As Integer)
        MyBase.New(Field, Nothing, CustomEntity)
        ' Kept on the instance; the combo receives the same manager directly from the parameter a
        ' few lines below.
        _MetadataManager = MetadataManager

        Call Me.InitializeComponent()
        _CustomEntityList = CustomEntityList
        Me.lblLabel.Text = Field.DisplayName

        Me.Position = Position
        Me.cboRecordManager.MetadataManager = MetadataManager
        Me.cboRecordManager.CustomEntityList = CustomEntityList
        ' The overload with an explicit position is used here, matching the branch RefreshValue
        ' takes while Position is zero or more.
        Me.cboRecordManager.SetPosition(CustomEntity, Position)

        Me.CtrlActivator = New CtrlActivator(Me, cboRecordManager)
        AddHandler Me.CtrlActivator.Click, AddressOf Me.CtrlActivator_Clicked
        AddHandler Me.CtrlActivator.MouseMove, AddressOf Me.CtrlActivator_MouseMoved
    End Sub

    ''' <summary>
    ''' Layout-driven constructor: Position keeps its default of -1, so this constructor and every
    ''' later RefreshValue use the SetPosition overload that takes no position.
    ''' </summary>
    Public Sub New(ByVal Field As Field, _
                   ByVal ControlItem As Layout.ControlItem, _
                   ByVal CustomEntity As CustomSubEntity, _
                   ByVal CustomEntityList As CustomEntityList(Of CustomSubEntity))
        MyBase.New(Field, ControlItem, CustomEntity)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        _CustomEntityList = CustomEntityList
        Me.lblLabel.Text = Field.DisplayName

        Me.cboRecordManager.MetadataManager = MetadataManager
        Me.cboRecordManager.CustomEntityList = CustomEntityList
        Me.cboRecordManager.SetPosition(CustomEntity)

        Me.CtrlActivator = New CtrlActivator(Me, cboRecordManager)
        AddHandler Me.CtrlActivator.Click, AddressOf Me.CtrlActivator_Clicked
        AddHandler Me.CtrlActivator.MouseMove, AddressOf Me.CtrlActivator_MouseMoved
    End Sub

    ''' <summary>
    ''' Only the activator handlers are removed; no child controls are disposed here.
    ''' </summary>
    Public Overrides Sub CleanUp()
        MyBase.CleanUp()
        RemoveHandler Me.CtrlActivator.Click, AddressOf Me.CtrlActivator_Clicked
        RemoveHandler Me.CtrlActivator.MouseMove, AddressOf Me.CtrlActivator_MouseMoved
    End Sub

    Private Sub CtrlActivator_Clicked(ByVal sender As Object, _
                                      ByVal e As EventArgs)
        OnClicked(sender, e)
    End Sub
    Private Sub CtrlActivator_MouseMoved(ByVal sender As Object, _
                                      ByVal e As MouseEventArgs)
        OnMouseMoved(sender, e)
    End Sub

    Public Property CustomEntityList() As CustomEntityList(Of CustomSubEntity)
        Get
            Return _CustomEntityList
        End Get
        Set(ByVal value As CustomEntityList(Of CustomSubEntity))
            _CustomEntityList = value
        End Set
    End Property


    Public Overrides ReadOnly Property InputControl() As System.Windows.Forms.Control
        Get
            Return Me.cboRecordManager
        End Get
    End Property

    ''' <summary>
    ''' Label plus combo width, e.g. a 120-pixel label and a 180-pixel combo give 300.
    ''' </summary>
    Public Overrides ReadOnly Property TotalWidth() As Integer
        Get
            Return Me.lblLabel.Width + Me.cboRecordManager.Width
        End Get
    End Property

    Public Overrides ReadOnly Property TotalHeight() As Integer
        Get
            Return Me.cboRecordManager.Height
        End Get
    End Property

    Public Overrides Property FieldBackColor() As System.Drawing.Color
        Get
            Return Me.cboRecordManager.BackColor
        End Get
        Set(ByVal Value As System.Drawing.Color)
            If Me.cboRecordManager IsNot Nothing Then
                Me.cboRecordManager.BackColor = Value
            End If
        End Set
    End Property

    Public Overrides ReadOnly Property Label() As System.Windows.Forms.Control
        Get
            Return Me.lblLabel
        End Get
    End Property

    ''' <summary>
    ''' After the base refresh, the combo receives the current list and then the overload is chosen
    ''' by Position. For example, -1 calls SetPosition(CSE), while 3 calls SetPosition(CSE, 3).
    ''' InputControl must be a RecordManagerControl, or CType throws InvalidCastException.
    ''' </summary>
    Public Overrides Sub RefreshValue(ByVal CSE As Act.Framework.CustomEntities.CustomSubEntity)

        MyBase.RefreshValue(CSE)

        ' Finally refresh the value ( not changed in fields loop then ) 
        CType(Me.InputControl, RecordManagerControl).CustomEntityList = Me.CustomEntityList
        If Me.Position < 0 Then
            CType(Me.InputControl, RecordManagerControl).SetPosition(CSE)
        Else
            CType(Me.InputControl, RecordManagerControl).SetPosition(CSE, Me.Position)
        End If

    End Sub

#Region "Event Handlers"
    ''' <summary>
    ''' Combo resizes are reported with the combo as sender and fresh EventArgs, whatever the
    ''' original sender was.
    ''' </summary>
    Private Sub grdData_Resize(ByVal sender As Object, _
                                  ByVal e As EventArgs) Handles cboRecordManager.Resize
        OnResized(cboRecordManager, New EventArgs())
    End Sub
    Private Sub lblLabel_MouseDown(ByVal sender As Object, _
                                     ByVal e As MouseEventArgs) Handles lblLabel.MouseDown
        OnClicked(sender, e)
    End Sub
    Private Sub lblLabel_MouseMove(ByVal sender As Object, _
                                     ByVal e As MouseEventArgs) Handles lblLabel.MouseMove
        OnMouseMoved(sender, e)
    End Sub
#End Region

#Region " Imported Lookup Functions "

    ''' <summary>
    ''' Every change of the selected value counts as leaving the field; no focus-loss handler exists
    ''' in this class.
    ''' </summary>
    Private Sub cboRecordManager_SelectedValueChanged(ByVal sender As Object, _
                                                      ByVal e As System.EventArgs) Handles cboRecordManager.SelectedValueChanged

        OnExitField(sender, e)

    End Sub

#End Region

End Class
