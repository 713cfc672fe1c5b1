' Hosts one UltraScreen control in a window and hands it the screen layout, table, metadata
' manager, sub-entity list and record index. The constructor sets the layout properties, then
' loads the screen's stored XML, then assigns the sub-entity list and index last. In edit mode,
' Load shows a FieldChooser beside the form, seeded with the fields and relationships the control
' already uses. Closing cancels the control unless its own close button was used, disposes the
' chooser and drops the sub-entity list. Resizing while visible writes the form size back into the
' Screen object.
Imports Norreren

Public Class UltraScreenForm
    Dim MetadataManager As MetaDataManager
    Private _CustomTable As CustomTable
    Private _Screen As TeldaFen.Layout.Screen
    Private _SubEntityList As Act.Framework.CustomEntities.CustomEntityList(Of Act.Framework.CustomEntities.CustomSubEntity)
    Private _Index As Integer = 0
    Private _FieldChooser As FieldChooser
    Private _IsNew As Boolean
    ''' <summary>
    ''' Deserialize sets this flag; the constructor loads the stored XML only while it is still
    ''' False.
    ''' </summary>
    Private IsDeserialized As Boolean = False
    ''' <summary>
    ''' Leaves the screen, table and metadata unset, and leaves the index at 0.
    ''' </summary>
    Sub New()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Screen must not be Nothing, because its Name is read for the title. SubEntityList and Index
    ''' are passed to the control after the layout is loaded, as SetSubEntityList and SetIndex do.
    ''' </summary>
    Sub New(ByVal MDM As MetaDataManager, ByVal Screen As TeldaFen.Layout.Screen, ByVal CustomTable As CustomTable, _
                            ByVal SubEntityList As Act.Framework.CustomEntities.CustomEntityList(Of Act.Framework.CustomEntities.CustomSubEntity), ByVal Index As Integer)

        Me.MetadataManager = MDM
        _Screen = Screen
        _CustomTable = CustomTable
        _SubEntityList = SubEntityList
        _Index = Index
        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        Me.Text = Screen.Name
        ' UltraScreen1 exists only after InitializeComponent, so these assignments must come after
        ' that call.
        UltraScreen1.Screen = Screen
        UltraScreen1.CustomTable = _CustomTable
        UltraScreen1.MetadataManager = MetadataManager

        ' The stored XML is deserialized only when the screen assigned to the control has some.
        If Not IsDeserialized AndAlso Not UltraScreen1.Screen Is Nothing AndAlso Not UltraScreen1.Screen.UltraScreenXML Is Nothing Then
            Me.Deserialize(UltraScreen1.Screen.UltraScreenXML)
        End If
        UltraScreen1.SubEntityList = SubEntityList
        UltraScreen1.Index = Index

    End Sub

    ''' <summary>
    ''' Stays Nothing until the form loads in edit mode, and becomes Nothing again once the form
    ''' closes.
    ''' </summary>
    Public ReadOnly Property FieldChooser() As FieldChooser
        Get
            Return _FieldChooser
        End Get
    End Property

    ''' <summary>
    ''' Updates the field and the control together, so they keep the same list.
    ''' </summary>
    Public Sub SetSubEntityList(ByVal SEL As Act.Framework.CustomEntities.CustomEntityList(Of Act.Framework.CustomEntities.CustomSubEntity))
        _SubEntityList = SEL
        UltraScreen1.SubEntityList = SEL
    End Sub

    Public Sub SetIndex(ByVal Index As Integer)
        _Index = Index
        UltraScreen1.Index = Index
    End Sub

    Public Property IsNew() As Boolean
        Get
            Return _IsNew
        End Get
        Set(ByVal Value As Boolean)
            _IsNew = Value
        End Set
    End Property

#Region " Edit Mode "
    ''' <summary>
    ''' This property holds no value of its own; set it on the control before the form loads to
    ''' decide whether the chooser appears.
    ''' </summary>
    Public Property EditMode() As Boolean
        Get
            Return UltraScreen1.EditMode
        End Get
        Set(ByVal Value As Boolean)
            UltraScreen1.EditMode = Value
        End Set
    End Property
    Private Sub Form1_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Debug.WriteLine("Start")
        If EditMode Then
            ' The chooser is created once per form and reused on later loads.
            If _FieldChooser Is Nothing Then _FieldChooser = New FieldChooser(_CustomTable)
            _FieldChooser.SetFieldsInUse(UltraScreen1.FieldsInUse, UltraScreen1.RelationshipsInUse)
            _FieldChooser.Show(Me)
            ' Position is set after Show so the chooser hugs the primary working area's right
            ' edge, e.g. right 1920 and width 300 give Left 1619; Top is fixed at 100.
            _FieldChooser.Left = System.Windows.Forms.Screen.PrimaryScreen.WorkingArea.Right - _FieldChooser.Width - 1
            _FieldChooser.Top = 100
        Else
            ' Outside edit mode an existing chooser is only hidden, not disposed.
            If Not _FieldChooser Is Nothing Then _FieldChooser.Hide()
        End If

    End Sub
    Private Sub Form1_Close(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Closed
        ' Any close other than through the control's close button runs its cancel handler with no
        ' sender or arguments.
        If Not UltraScreen1.CloseButtonClicked Then UltraScreen1.btnCancel_Click(Nothing, Nothing)
        If Not _FieldChooser Is Nothing Then
            _FieldChooser.Close()
            _FieldChooser.Dispose()
            ' Clearing the field makes the FieldChooser property return Nothing after close.
            _FieldChooser = Nothing
        End If
        _SubEntityList = Nothing
        UltraScreen1.SubEntityList = Nothing
    End Sub
#End Region


    Sub Serialize()
        UltraScreen1.Serialize()
    End Sub
    ''' <summary>
    ''' Delegates to the control, then marks the form so the constructor will not load the XML
    ''' again.
    ''' </summary>
    Sub Deserialize(ByVal XML As String)
        UltraScreen1.Deserialize(XML)
        IsDeserialized = True
    End Sub

    Private Sub UltraScreen_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        ' Only visible resizes are stored, so size changes while the form is hidden or being built
        ' leave the saved width and height alone; the values are outer form sizes.
        If Not _Screen Is Nothing AndAlso Me.Visible Then
            _Screen.ScreenWidth = Me.Width
            _Screen.ScreenHeight = Me.Height
        End If
    End Sub
End Class
