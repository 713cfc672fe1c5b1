Imports Infragistics.Win.UltraWinGrid
Imports Infragistics.Win.UltraWinEditors
Imports Act.Framework.MutableEntities
Imports Act.Framework.CustomEntities
Imports Act.Shared.Collections

Public Class FileLinkFieldControl
    Inherits BaseFieldControl

    ''' <summary>
    ''' The list is passed to the editor and also kept here so it can be returned read-only through
    ''' CustomEntityList.
    ''' </summary>
    Private _CustomEntityList As CustomEntityList(Of CustomSubEntity)

    Public Sub New()
        ' This parameterless form passes no field, layout item or entity, so none of the bindings
        ' or handlers that the other constructor sets up exist.
        MyBase.New(CType(Nothing, Field), Nothing, Nothing)

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call.

    End Sub

    Public Sub New(ByVal Field As Field, ByVal ControlItem As TeldaFen.Layout.ControlItem, ByVal CustomEntity As CustomSubEntity, ByVal CustomEntityList As CustomEntityList(Of CustomSubEntity))
        MyBase.New(Field, ControlItem, CustomEntity)

        'This call is required by the Windows Form Designer.
        InitializeComponent()
        _CustomEntityList = CustomEntityList
        'Add any initialization after the InitializeComponent() call.
        txtText.BorderStyle = BorderStyle.Fixed3D

        txtText.CustomEntityList = CustomEntityList

        txtText.MutableEntity = CustomEntity

        ' The cast requires the field's descriptor to be an ACTFieldDescriptor, and the editor
        ' receives the inner descriptor that it wraps.
        txtText.FieldDescriptor = CType(Field.FieldDescriptor, ACTFieldDescriptor).FieldDescriptor

        If Not Field Is Nothing AndAlso Not Field.ColumnRestriction Is Nothing Then
            ' Access types 0 and 1 both disable the editor, and txtText_EnabledChanged then
            ' disables the browse button too; any other value leaves both enabled.
            Select Case Field.ColumnRestriction.AccessType
                Case 0
                    Me.InputControl.Enabled = False
                Case 1
                    Me.InputControl.Enabled = False
                Case Else

            End Select
        End If

        ' Add the controlactivators to take care of user clicks and mouse movement

        Me.CtrlActivator = New CtrlActivator(Me, txtText)

        ' The field exit is reported to the base class when focus leaves the inner editor, not the
        ' outer control.
        AddHandler txtText.Editor.Leave, AddressOf txtText_ILostFocus

        AddHandler Me.CtrlActivator.Click, AddressOf CtrlActivator_Clicked
        AddHandler Me.CtrlActivator.MouseMove, AddressOf CtrlActivator_MouseMoved

        ' Subscribing keeps the editor text in step with changes made to this field elsewhere;
        ' CleanUp checks the same condition before unsubscribing.
        If Not CustomEntity Is Nothing Then
            AddHandler CustomEntity.Fields.FieldChanged, AddressOf Fields_FieldChanged
        End If

    End Sub

    ''' <summary>
    ''' Each AddHandler in the constructor has a matching RemoveHandler here, so neither the entity
    ''' nor the activator keeps a reference to this control through its events; handlers declared
    ''' with Handles are not touched.
    ''' </summary>
    Public Overrides Sub CleanUp()
        MyBase.CleanUp()

        If CustomEntity IsNot Nothing Then
            RemoveHandler CustomEntity.Fields.FieldChanged, AddressOf Fields_FieldChanged
        End If
        RemoveHandler txtText.Editor.Leave, AddressOf txtText_ILostFocus

        RemoveHandler Me.CtrlActivator.Click, AddressOf CtrlActivator_Clicked
        RemoveHandler Me.CtrlActivator.MouseMove, AddressOf CtrlActivator_MouseMoved
    End Sub

    Private Sub CtrlActivator_Clicked(ByVal sender As Object, ByVal e As EventArgs)
        MyBase.OnClicked(sender, e)
    End Sub

    Private Sub CtrlActivator_MouseMoved(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        MyBase.OnMouseMoved(sender, e)
    End Sub

    Private Sub txtText_ILostFocus(ByVal sender As Object, ByVal e As EventArgs)
        MyBase.OnExitField(sender, e)
    End Sub

    Public ReadOnly Property CustomEntityList() As CustomEntityList(Of CustomSubEntity)
        Get
            Return _CustomEntityList
        End Get
    End Property

    Public Overrides ReadOnly Property InputControl() As System.Windows.Forms.Control
        Get
            Return txtText
        End Get
    End Property

    ''' <summary>
    ''' The event fires for any field of the entity, and only a change to this control's own field
    ''' is copied into the editor.
    ''' </summary>
    Private Sub Fields_FieldChanged(ByVal FieldName As String)
        If FieldName = Field.Name Then
            txtText.Text = Field.GetValue(CustomEntity)
        End If
    End Sub

    ''' <summary>
    ''' Reading gives the field value converted to a string, or an empty string when the field or
    ''' the entity is missing; a write goes straight into the entity and is dropped in that same
    ''' case.
    ''' </summary>
    Public Property Value() As Object
        Get
            If Not Me.Field Is Nothing AndAlso Not Me.CustomEntity Is Nothing Then
                Return Convert.ToString(Field.GetValue(CustomEntity))
            Else
                Return ""
            End If
        End Get
        Set(ByVal value As Object)
            If Not Me.Field Is Nothing AndAlso Not Me.CustomEntity Is Nothing Then
                Field.SetValue(Me.CustomEntity, value)
            End If
        End Set
    End Property

    Public Overrides ReadOnly Property TotalWidth() As Integer
        Get
            ' Label, editor and browse button sit side by side, so their widths add, e.g. 80 + 200
            ' + 24 gives 304.
            Return lblLabel.Width + txtText.Width + btnExtra.Width
        End Get
    End Property

    Public Overrides ReadOnly Property TotalHeight() As Integer
        Get
            Return txtText.Height
        End Get
    End Property

    Public Overrides Property FieldBackColor() As System.Drawing.Color
        Get
            Return txtText.BackColor
        End Get
        Set(ByVal value As System.Drawing.Color)
            If Not txtText Is Nothing Then
                txtText.BackColor = value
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

    ''' <summary>
    ''' This keeps the browse button enabled or disabled together with the editor, including when an
    ''' access restriction disables it.
    ''' </summary>
    Private Sub txtText_EnabledChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtText.EnabledChanged
        btnExtra.Enabled = txtText.Enabled
    End Sub

    ''' <summary>
    ''' The editor's resize is forwarded to the base class with the editor as the sender.
    ''' </summary>
    Private Sub txtText_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtText.Resize
        MyBase.OnResized(txtText, New System.EventArgs)
    End Sub

    Private Sub lblLabel_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lblLabel.MouseDown
        OnClicked(sender, e)
    End Sub

    Private Sub lblLabel_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lblLabel.MouseMove
        OnMouseMoved(sender, e)
    End Sub

    Private Sub btnExtra_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExtra.Click
        Dim OpenFileDialog As New OpenFileDialog

        Dim defaultPath As String = ""

        Try
            defaultPath = System.IO.Path.GetDirectoryName(txtText.TextBox.Text.Substring(7))
            If Not System.IO.Directory.Exists(defaultPath) Then
                defaultPath = ""
            End If
        Catch
            'do nothing
        End Try

        If defaultPath = "" Then
            ' When the current value gives no existing folder, the dialog opens at the My Computer
            ' special folder.
            OpenFileDialog.InitialDirectory = Environment.GetFolderPath(Environment.SpecialFolder.MyComputer)
        Else
            OpenFileDialog.InitialDirectory = defaultPath
        End If

        OpenFileDialog.Filter = "(*.*)|*.*"

        If OpenFileDialog.ShowDialog() = DialogResult.OK Then

            txtText.TextBoxBase.Text = "file://" & OpenFileDialog.FileName
            Value = "file://" & OpenFileDialog.FileName
        End If
    End Sub

    Public Overrides Sub RefreshValue(ByVal CSE As Act.Framework.CustomEntities.CustomSubEntity)
        ' The field-change subscription is detached during the base refresh only when the parent
        ' is exactly a DesignerControl. The removal uses the entity held before the call and the
        ' re-add uses the one held after it, so the subscription moves along if the base refresh
        ' replaces CustomEntity.
        If Me.Parent.GetType Is GetType(DesignerControl) Then RemoveHandler CustomEntity.Fields.FieldChanged, AddressOf Fields_FieldChanged

        MyBase.RefreshValue(CSE)

        If Me.Parent.GetType Is GetType(DesignerControl) Then AddHandler CustomEntity.Fields.FieldChanged, AddressOf Fields_FieldChanged

        ' The editor is rebound and refilled after the base refresh, so it shows the entity this
        ' control now holds.
        txtText.MutableEntity = CustomEntity

        txtText.Text = Me.Field.GetValue(CustomEntity)
    End Sub
End Class
