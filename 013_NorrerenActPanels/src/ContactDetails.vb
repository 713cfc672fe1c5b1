''' <summary>
''' Display style that hosts the shared contact details view from ACTViews and keeps a layout name
''' and splitter position for it. RefreshDisplay first runs LoadContactDetailsControl, which applies
''' the layout, removes the activities tab, positions and hooks the splitter, and adds the view to
''' this control once. It then refreshes the view. Layout and splitter position are written to a
''' ContactDetails XML element and read back through the property setters, so restored values reach
''' the view at once. Splitter drags feed back into SplitterLocation, and Close and the header Save
''' button save the contact before it is left.
''' </summary>
Public Class ContactDetails

  Inherits Norreren.BaseDisplayStyle

#Region "Private Variables"

  ''' <summary>
  ''' Last known splitter position; zero counts as unset, and LoadContactDetailsControl then uses
  ''' 300 instead.
  ''' </summary>
  Private _SplitterLocation As Integer
  Private _LayoutName As String

#End Region

#Region "Construction and Destruction"
  Public Sub New()

    ' This call is required by the Windows Form Designer.
    InitializeComponent()

    ' Add any initialization after the InitializeComponent() call.

  End Sub

  Public Sub New(ByVal LoadDetailsControl As Boolean)

    ' This call is required by the Windows Form Designer.
    InitializeComponent()

    ' Add any initialization after the InitializeComponent() call.

  End Sub

#End Region

#Region "Properties"

  Public Property LayoutName() As String
    Get
      Return _LayoutName
    End Get
    Set(ByVal value As String)
      ' Strings compare by VB rules here, so Nothing and an empty string count as equal and
      ' setting one over the other does not reapply the layout.
      If _LayoutName <> value Then
        _LayoutName = value
        ChangeLayout(LayoutName)
      End If
    End Set
  End Property

  Private Property SplitterLocation() As Integer
    Get
      Return _SplitterLocation
    End Get
    Set(ByVal value As Integer)

      _SplitterLocation = value

      ' The splitter is found by the name "Split" anywhere in the view's control tree; if the view
      ' or the splitter is missing, indexing the empty result throws and only a log entry is
      ' written, while the field still keeps the new value.
      Try
        Dim _Splitter As System.Windows.Forms.Splitter = _
          ACTViews.GetContactDetailsView(False).Controls.Find("Split", True)(0)

        _Splitter.SplitPosition = value
      Catch ex As Exception
        Call Logging.WriteToLog("There was an error setting the splitter location for the contact details view.", Logging.DiagnosticLevel.InfoLog, ex)
      End Try

    End Set
  End Property

  Public Overrides ReadOnly Property StyleType() As String
    Get
      Return "Contact Details"
    End Get
  End Property
  Public Overrides ReadOnly Property StyleName() As String
    Get
      Return "Contact Details"
    End Get
  End Property

  Public Shared ReadOnly Property DisplayGroup() As String
    Get
      Return "Contact"
    End Get
  End Property

  Public Overrides ReadOnly Property PropertiesControl() As System.Windows.Forms.Control
    Get
      Return New ContactDetailsPropertiesControl(Me, Nothing)
    End Get
  End Property

#End Region

#Region "Method Overrides"

  Public Overrides Sub RefreshDisplay(ByVal Component As System.Collections.ICollection)
    If ACTViews.GetContactDetailsView(False) Is Nothing Then
      Exit Sub
    End If

    Try
      ' Loading runs before RefreshView so the layout, tabs and splitter are already set when the
      ' view redraws.
      LoadContactDetailsControl(False)
      ACTViews.GetContactDetailsView(False).RefreshView()
    Catch ex As Exception
      Call Logging.WriteToLog("There was an error refreshing the contact details view.", Logging.DiagnosticLevel.InfoLog, ex)
    End Try
  End Sub

#Region "Serialize / Deserialize"

  Protected Overrides Sub InnerSerialize(ByRef xw As System.Xml.XmlWriter)
    MyBase.InnerSerialize(xw)

    xw.WriteStartElement("ContactDetails")
    xw.WriteAttributeString("Layout", LayoutName)
    ' The Integer is converted implicitly to its string form for the attribute.
    xw.WriteAttributeString("SplitterLocation", SplitterLocation)
    xw.WriteEndElement()

  End Sub

  ''' <summary>
  ''' Attributes are read only when the reader sits on a ContactDetails element. A missing
  ''' SplitterLocation arrives as Nothing, which converts to 0 and so falls back to 300 on load. A
  ''' non-numeric value throws and goes to ErrorController.
  ''' </summary>
  Protected Overrides Sub InnerDeserialize(ByVal reader As System.Xml.XmlReader)
    MyBase.InnerDeserialize(reader)
    Try
      If reader.NodeType = Xml.XmlNodeType.Element Then
        If reader.LocalName = "ContactDetails" Then
          LayoutName = reader("Layout")
          SplitterLocation = reader("SplitterLocation")
        End If
      End If
    Catch ex As Exception
      Call Norreren.ErrorController.HandleError(ex)
    End Try

  End Sub

  ''' <summary>
  ''' Exact type check: a component whose type is derived from ContactDetailsInfo is rejected, but a
  ''' panel with no component is accepted.
  ''' </summary>
  Public Overrides Function IsDisplayStyleAllowed(ByVal Panel As Norreren.BasePanel) As Boolean
    If IsVersionAllowed = False Then Return False
    If ACTUI Is Nothing Then Return False
    If Panel.Component Is Nothing OrElse Panel.Component.GetType Is GetType(Norreren.ActPanels.ContactDetailsInfo) Then
      Return True
    Else
      Return False
    End If
  End Function

#End Region

#End Region

#Region "Private Functions"

  Private Sub LoadContactDetailsControl(ByVal RefreshLayout As Boolean)
    Try
      ChangeLayout(LayoutName)
      Try
        ' A missing "Tabs" control throws and is swallowed by the empty Catch, and RemoveByKey
        ' does nothing when the key is absent.
        CType(ACTViews.GetContactDetailsView(False).Controls.Find("Tabs", True)(0), System.Windows.Forms.TabControl).TabPages.RemoveByKey("activitiesTab")
      Catch
      End Try

      Try
        Dim _Split As System.Windows.Forms.Splitter = _
            ACTViews.GetContactDetailsView(False).Controls.Find("Split", True)(0)

        ' Example: a panel that has never been dragged or restored has 0 here and gets 300; a
        ' restored 450 is used as is.
        If Not SplitterLocation = 0 Then
          _Split.SplitPosition = SplitterLocation
        Else
          _Split.SplitPosition = 300
        End If
        ' Removing before adding keeps one subscription from this instance no matter how often the
        ' display refreshes.
        RemoveHandler _Split.LocationChanged, AddressOf Splitter_Moved
        AddHandler _Split.LocationChanged, AddressOf Splitter_Moved

        ' The view is added only while this control is empty, so repeated refreshes do not add it
        ' twice; Close removes it again.
        If Controls.Count = 0 Then
          Controls.Add(ACTViews.GetContactDetailsView(False))
        End If

      Catch ex As Exception
        Call Logging.WriteToLog("There was an error setting up the splitter for the contact details view.", Logging.DiagnosticLevel.InfoLog, ex)
      End Try

    Catch ex As Exception
      Call Logging.WriteToLog("There was an error loading the contact details control.", Logging.DiagnosticLevel.InfoLog, ex)
    End Try
  End Sub

  Public Sub ChangeLayout(ByVal LayoutName As String)

    ACTViews.ChangeLayout(Me, LayoutName)

  End Sub

#End Region

#Region "Events"
  ''' <summary>
  ''' Stores the moved splitter's Top through SplitterLocation, whose setter also writes the value
  ''' back to the view's SplitPosition.
  ''' </summary>
  Private Sub Splitter_Moved(ByVal sender As Object, ByVal e As System.EventArgs)
    SplitterLocation = CType(sender, System.Windows.Forms.Control).Top
  End Sub

#End Region

#Region "Public Methods"

  ''' <summary>
  ''' The contact shown now is saved before the new one is shown. A save error is passed to
  ''' ErrorController, but the switch still happens, and any failure in ShowContact is ignored.
  ''' </summary>
  Public Sub SetContact(ByVal Contact As Act.Framework.Contacts.Contact)
    If Contact Is Nothing OrElse ACTViews.GetContactDetailsView(False) Is Nothing Then Exit Sub

    Try
      ACTViews.GetContactDetailsView(False).Save()
    Catch ex As Exception
      Call Norreren.ErrorController.HandleError(ex)
    End Try

    Try
      ACTViews.GetContactDetailsView(False).ShowContact(Contact)
    Catch
    End Try
  End Sub

#End Region

#Region " -- Private Functions "

#End Region

  ''' <summary>
  ''' Runs on every parent change, so each new parent panel gets a Save button wired to
  ''' picSave_Click.
  ''' </summary>
  Private Sub ContactDetails_ParentChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.ParentChanged
    If Not ParentPanel Is Nothing Then
      ParentPanel.AddButtonToHeader("Save", "Save the current contact", My.Resources.Save, AddressOf picSave_Click)
    End If
  End Sub

  ''' <summary>
  ''' If saving throws, the remove is skipped and the view stays hosted; header buttons are cleared
  ''' in a separate Try so this still happens.
  ''' </summary>
  Public Overrides Sub Close()
    Try
      ACTViews.GetContactDetailsView(False).Save()
      Controls.Remove(ACTViews.GetContactDetailsView(False))
    Catch ex As Exception
      Call Norreren.ErrorController.HandleError(ex)
    End Try

    Try
      ParentPanel.RemoveAllHeaderButtons()
    Catch ex As Exception

    End Try
  End Sub

  Private Sub picSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles picSave.Click
    ACTViews.GetContactDetailsView(False).Save()
  End Sub

End Class
