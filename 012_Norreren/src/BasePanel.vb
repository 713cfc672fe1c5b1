' Provides a dashboard panel user control that holds one data component and one display style, and
' runs a two-phase refresh around them. A refresh starts in BeginRefreshData. The data hooks then
' run on a thread-pool thread through an asynchronous delegate, and Control.BeginInvoke moves the
' display hooks back onto the UI thread. The Refreshing property brackets the whole cycle and
' raises BeginningRefresh and FinishedRefresh. Because the data phase runs off the UI thread,
' status, header and progress-bar changes go through Invoke-based wrappers. The panel also writes
' and reads its parts as XML, prints them, manages extra header buttons with hover help, and swaps
' or copies itself between dashboard cells by drag and drop.
Imports System.Xml

Public Class BasePanel

    ''' <summary>
    ''' Pairs an image and a text for the hover popup. Instances are stored in a header control's
    ''' Tag and read back by picSelectPanel_MouseHover.
    ''' </summary>
    Private Class HelperPopup
        Public Image As Image
        Public Text As String
    End Class


#Region " Local Variables and Delegates "
    Private _ID As String
    Private _Title As String
    Private _DisplayStyle As BaseDisplayStyle
    ''' <summary>
    ''' _Component and _DisplayStyle are replaced only through their property setters, which keep
    ''' event handlers, the display's Component and the contents of pnlMain in step.
    ''' </summary>
    Private _Component As IDataComponent
    ''' <summary>
    ''' When set, this overrides the dashboard found by walking up the parent chain. While it is
    ''' Nothing, HostDashboard derives the dashboard on every read.
    ''' </summary>
    Private _HostDashboard As DashboardGrid
    ''' <summary>
    ''' Maps each extra header button's Name to its Click handler, so the handler can be detached
    ''' later by name alone.
    ''' </summary>
    Private _HeaderButtons As Dictionary(Of String, EventHandler)
    Public Event BeginningRefresh As EventHandler
    Public Event FinishedRefresh As EventHandler

    Private Delegate Sub UIHandler()
    Private Delegate Sub RefreshDataDelegate()
    ''' <summary>
    ''' BeginInvoke on this delegate runs StartRefreshData on a thread-pool thread. The delegate
    ''' takes no arguments, so Attempt starts at its default of 1.
    ''' </summary>
    Private RefreshDataThread As New RefreshDataDelegate(AddressOf StartRefreshData)

    Private Delegate Sub dSetOptionsText(ByVal Text As String)
    Private Delegate Function dGetOptionsText() As String
    Private Delegate Sub dSetFooterText(ByVal Text As String)
    Private Delegate Function dGetFooterText() As String
    Private Delegate Sub dSetRightHeaderText(ByVal Text As String)
    Private Delegate Function dGetRightHeaderText() As String
    Private Delegate Sub dUpdateProgressBar(ByVal Value As Integer)
    Private Delegate Sub dShowProgressBar(ByVal Show As Boolean)
    Protected Delegate Sub dMaxProgressBar(ByVal Max As Integer)

    ''' <summary>
    ''' Each delegate wraps one of the m-prefixed methods below. The public wrappers pass them to
    ''' Control.Invoke, so the control changes run on the UI thread whatever thread calls.
    ''' MaxProgressBar is Protected so subclasses can invoke it themselves.
    ''' </summary>
    Private SetOptionsText As New dSetOptionsText(AddressOf mSetOptionsText)
    Private GetOptionsText As New dGetOptionsText(AddressOf mGetOptionsText)
    Private SetFooterText As New dSetFooterText(AddressOf mSetFooterText)
    Private GetFooterText As New dGetFooterText(AddressOf mGetFooterText)
    Private SetRightHeaderText As New dSetRightHeaderText(AddressOf mSetRightHeaderText)
    Private GetRightHeaderText As New dGetRightHeaderText(AddressOf mGetRightHeaderText)
    Private UpdateProgressBar As New dUpdateProgressBar(AddressOf mUpdateProgressBar)
    Private ddShowProgressBar As New dShowProgressBar(AddressOf mShowProgressBar)
    Protected MaxProgressBar As New dMaxProgressBar(AddressOf mMaxProgressBar)

    ''' <summary>
    ''' Set while pnlHeader_Paint runs, so a paint raised from inside it is ignored instead of
    ''' recursing.
    ''' </summary>
    Private Painting As Boolean
#End Region

    Sub New()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Dim Helper As New HelperPopup
        ' The two built-in buttons get their hover help through the same Tag mechanism that
        ' AddButtonToHeader uses for added buttons.
        Helper.Image = My.Resources.HelperPopupPanelWizardImage
        Helper.Text = My.Resources.HelperPopupPanelWizard
        picSelectPanel.Tag = Helper

        Helper = New HelperPopup
        Helper.Image = My.Resources.HelperPopupDataPropertiesImage
        Helper.Text = My.Resources.HelperPopupDataProperties
        picPreferences.Tag = Helper
    End Sub

#Region " Properties "

    ''' <summary>
    ''' A missing or empty ID is replaced by a new GUID on first read and then kept, so later reads
    ''' return the same value. SetID overwrites it directly.
    ''' </summary>
    Public ReadOnly Property ID() As String
        Get
            If _ID Is Nothing OrElse _ID = "" Then
                _ID = Guid.NewGuid.ToString
            End If
            Return _ID
        End Get
    End Property

    Friend Sub SetID(ByVal Value As String)
        _ID = Value
    End Sub

    Public Property Title() As String
        Get
            Return _Title
        End Get
        Set(ByVal Value As String)
            _Title = Value
            ' The header label follows the title. ResizeHeader measures Title against this label
            ' when the control resizes.
            Me.lblName.Text = Value
        End Set
    End Property

    Public Overridable Property DisplayStyle() As BaseDisplayStyle
        Get
            Return _DisplayStyle
        End Get
        Set(ByVal Value As BaseDisplayStyle)
            ' Uses reference comparison: assigning the current instance again does nothing, so the
            ' old style is not closed and the display is not refreshed.
            If Not DisplayStyle Is Value Then
                If Not DisplayStyle Is Nothing Then
                    ' Remove Existing DisplayStyle
                    DisplayStyle.Close()
                    _DisplayStyle = Nothing
                End If
                If Not Value Is Nothing Then
                    ' Add New DisplayStyle
                    _DisplayStyle = Value
                    _DisplayStyle.Dock = DockStyle.Fill
                    ' Clearing pnlMain first leaves the new style as its only child. The new style
                    ' then gets the current Component, and RefreshDisplay runs the overridable
                    ' display hook.
                    pnlMain.Controls.Clear()
                    pnlMain.Controls.Add(Value)
                    DisplayStyle.Component = Component
                    RefreshDisplay()
                End If
            End If
        End Set
    End Property

    Public Overridable Property Component() As IDataComponent
        Get
            Return _Component
        End Get
        Set(ByVal Value As IDataComponent)
            ' Handlers on the outgoing component are detached before the swap, so its retrieve
            ' events no longer change this panel's status text.
            If Not Component Is Nothing AndAlso Not Value Is Component Then
                RemoveHandler Component.RetrieveDataBegin, AddressOf Component_RefreshDataBegin
                RemoveHandler Component.RetrieveDataComplete, AddressOf Component_RefreshDataComplete
            End If
            If Not Value Is Component Then
                _Component = Value
                If Not Component Is Nothing Then
                    AddHandler Component.RetrieveDataBegin, AddressOf Component_RefreshDataBegin
                    AddHandler Component.RetrieveDataComplete, AddressOf Component_RefreshDataComplete
                End If
                ' Besides the handlers, the display style is pointed at the new component and the
                ' component gets this panel as its ParentPanel, so each side refers to the other.
                If Not DisplayStyle Is Nothing Then DisplayStyle.Component = Value
                If Not Component Is Nothing Then Component.ParentPanel = Me
            End If
        End Set
    End Property

    ''' <summary>
    ''' Retrieve events show a footer message while the component fetches data and clear it
    ''' afterwards. StatusText marshals to the UI thread, so these events may be raised from any
    ''' thread.
    ''' </summary>
    Protected Overridable Sub Component_RefreshDataBegin(ByVal sender As Object, ByVal e As EventArgs)
        Me.StatusText = "Refreshing Data"
    End Sub

    Protected Overridable Sub Component_RefreshDataComplete(ByVal sender As Object, ByVal e As EventArgs)
        Me.StatusText = ""
    End Sub

    Public Property ComponentPreferencesButtonVisible() As Boolean
        Get
            Return Me.picPreferences.Visible
        End Get
        Set(ByVal Value As Boolean)
            Me.picPreferences.Visible = Value
        End Set
    End Property

    ''' <summary>
    ''' Only a parent whose exact type is Panel counts as the host cell. A subclass of Panel yields
    ''' Nothing, and so does having no parent at all, because the getter falls through to VB's
    ''' default return.
    ''' </summary>
    Public ReadOnly Property HostCell() As Panel
        <DebuggerStepThrough()> _
        Get
            If Not Me.Parent Is Nothing Then
                If Me.Parent.GetType Is GetType(Panel) Then
                    Return CType(Me.Parent, Panel)
                Else
                    Return Nothing
                End If
            End If
        End Get
    End Property

    Public ReadOnly Property HostStrip() As CellStrip
        <DebuggerStepThrough()> _
        Get
            If Me.HostCell Is Nothing Then Return Nothing
            ' The cell's grandparent is taken as the strip. CType throws InvalidCastException if
            ' that control is not a CellStrip.
            Return CType(Me.HostCell.Parent.Parent, CellStrip)
        End Get
    End Property

    Public Property HostDashboard() As DashboardGrid
        <DebuggerStepThrough()> _
        Get
            ' With no explicit dashboard set, it is looked up two levels above the strip,
            ' mirroring HostStrip's walk up from the cell.
            If _HostDashboard Is Nothing Then
                If HostStrip Is Nothing Then Return Nothing
                Return CType(HostStrip.Parent.Parent, DashboardGrid)
            Else
                Return _HostDashboard
            End If
        End Get
        Set(ByVal Value As DashboardGrid)
            _HostDashboard = Value
        End Set
    End Property

    Public ReadOnly Property CellIndex() As Integer
        <DebuggerStepThrough()> _
        Get
            ' The index is the last character of the host cell's Name converted to Integer, so a
            ' name ending in '3' gives 3. Only one digit is read, so indexes run from 0 to 9, and
            ' a non-digit makes CInt throw. With no host cell this throws NullReferenceException.
            Return CInt(Me.HostCell.Name.Substring(Me.HostCell.Name.Length - 1))
        End Get
    End Property

    Public ReadOnly Property StripIndex() As Integer
        <DebuggerStepThrough()> _
        Get
            ' Applies the same one-digit rule as CellIndex to the strip's Name.
            Return CInt(Me.HostStrip.Name.Substring(Me.HostStrip.Name.Length - 1))
        End Get
    End Property

    ''' <summary>
    ''' These Shared members describe the panel type, not an instance. The base values are
    ''' placeholders, and AllowedToUse reports False for the base type.
    ''' </summary>
    Public Shared ReadOnly Property Description() As String
        Get
            Return ("")
        End Get
    End Property

    Public Shared ReadOnly Property PanelName() As String
        Get
            Return "Base"
        End Get
    End Property

    Public Shared ReadOnly Property SecurityLevel() As String
        Get
            Return "Express"
        End Get
    End Property

    Public Shared ReadOnly Property DisplayGroup() As String
        Get
            Return ""
        End Get
    End Property

    Public Shared Function LoadCondition() As Boolean
        Return True
    End Function

    Public Shared ReadOnly Property AllowedToUse() As Boolean
        Get
            Return False
        End Get
    End Property

    Public ReadOnly Property HeaderButtons() As Dictionary(Of String, EventHandler)
        Get
            ' Created on first access, so every path that reads HeaderButtons gets a dictionary.
            If _HeaderButtons Is Nothing Then _HeaderButtons = New Dictionary(Of String, EventHandler)
            Return _HeaderButtons
        End Get
    End Property

#End Region

    ''' <summary>
    ''' Writes only child elements; the caller opens the enclosing element, which Deserialize
    ''' expects to be named Panel. A missing component or display style is logged and its element is
    ''' left out. The content of each element comes from the overridable Serialize hooks.
    ''' </summary>
    Public Overridable Sub Serialize(ByRef xw As System.Xml.XmlWriter)
        Logging.WriteToLog("Serializing BasePanel", Logging.DiagnosticLevel.InfoLog)
        If Not Me.Component Is Nothing Then
            Logging.WriteToLog("Serializing Component", Logging.DiagnosticLevel.InfoLog)
            xw.WriteStartElement("Component")
            Me.SerializeComponent(xw)
            xw.WriteEndElement()
        Else
            Logging.WriteToLog("Component is Nothing.  Cannot Serialize", Logging.DiagnosticLevel.WarningLog)
        End If
        If Not Me.DisplayStyle Is Nothing Then
            Logging.WriteToLog("Serializing DisplayStyle", Logging.DiagnosticLevel.InfoLog)
            xw.WriteStartElement("DisplayStyle")
            Me.SerializeDisplayStyle(xw)
            xw.WriteEndElement()
        Else
            Logging.WriteToLog("DisplayStyle is Nothing.  Cannot Serialize", Logging.DiagnosticLevel.WarningLog)
        End If
    End Sub

    Public Overridable Sub Deserialize(ByRef reader As XmlReader)
        ' The reader must be positioned on the Panel start element, or nothing is read. From there
        ' it advances one node at a time and hands DisplayStyle and Component start elements to
        ' the overridable hooks, with the reader still on that start element.
        If reader.NodeType = XmlNodeType.Element AndAlso reader.LocalName = "Panel" Then
            Dim EndEl As Boolean = False
            Do
                reader.Read()
                If reader.NodeType = XmlNodeType.Element Then
                    Select Case reader.LocalName
                        Case "DisplayStyle"
                            Try
                                Me.DeserializeDisplayStyle(reader)
                            Catch ex As Exception
                                ' Hook errors are wrapped so the caller sees where deserialization
                                ' failed, with the original error as InnerException.
                                Throw New Exception("Error BasePanel.Deserialize", ex)
                            End Try
                        Case "Component"
                            Try
                                Me.DeserializeComponent(reader)
                                ' The preferences button is hidden only when a component was built
                                ' and that component has no PropertiesForm. If no component
                                ' exists, the button stays visible.
                                If Not Me.Component Is Nothing AndAlso Me.Component.PropertiesForm Is Nothing Then
                                    Me.ComponentPreferencesButtonVisible = False
                                Else
                                    Me.ComponentPreferencesButtonVisible = True
                                End If
                            Catch ex As Exception
                                Throw New Exception("Error BasePanel.Deserialize", ex)
                            End Try
                    End Select
                End If
                If reader.NodeType = XmlNodeType.EndElement Then
                    ' Reading stops at the end of Panel or of an enclosing Cell element. It also
                    ' stops when the reader runs out of nodes, because NodeType is None at end of
                    ' input.
                    If reader.LocalName = "Panel" OrElse reader.LocalName = "Cell" Then EndEl = True
                End If
            Loop Until EndEl OrElse reader.NodeType = XmlNodeType.None
        End If
    End Sub

    ''' <summary>
    ''' Empty hooks. Derived panels write and read the content of the DisplayStyle and Component
    ''' elements here.
    ''' </summary>
    Protected Overridable Sub SerializeDisplayStyle(ByVal xw As XmlWriter)

    End Sub

    Protected Overridable Sub DeserializeDisplayStyle(ByVal reader As XmlReader)

    End Sub

    Protected Overridable Sub SerializeComponent(ByVal xw As XmlWriter)

    End Sub

    Protected Overridable Sub DeserializeComponent(ByVal reader As XmlReader)

    End Sub

    ''' <summary>
    ''' Draws the title centred across the page's margin width at the current print position and
    ''' moves that position down by one title height. The component and the display style then print
    ''' below it, and the display style's result is returned. Component must be set whenever
    ''' DisplayStyle is. With no display style the function returns False.
    ''' </summary>
    Public Overridable Function BeginPrint(ByVal e As System.Drawing.Printing.PrintPageEventArgs, ByVal pa As PrintProvider.PrintEventArgs) As Boolean
        If Not Me.DisplayStyle Is Nothing Then
            Dim format As New StringFormat
            format.Alignment = StringAlignment.Center
            pa.Graphics.DrawString(Me.Title, pa.PrintOptions.PrintFont, Brushes.Black, New RectangleF(e.MarginBounds.Left, pa.PrintPosition, e.MarginBounds.Width, pa.Graphics.MeasureString(Me.Title, pa.PrintOptions.PrintFont).Height), format)
            pa.PrintPosition += pa.Graphics.MeasureString(Me.Title, pa.PrintOptions.PrintFont).Height
            Me.Component.Print(e, pa)
            Return Me.DisplayStyle.Print(e, pa)
        End If
    End Function

    Public Sub AddButtonToHeader(ByVal Name As String, ByVal ToolTip As String, ByVal Image As Bitmap, ByVal Handler As EventHandler)
        ' Adds a button without hover help.
        AddButtonToHeader(Name, ToolTip, Image, Handler, Nothing, "")
    End Sub

    Public Sub AddButtonToHeader(ByVal Name As String, ByVal ToolTip As String, ByVal Image As Bitmap, ByVal Handler As EventHandler, ByVal HelperImage As Image, ByVal HelperText As String)
        Dim b As New PictureBox
        b.Name = Name
        b.Image = Image
        ' Docked controls are laid out in reverse z-order, so bringing the title label and then
        ' the button to the front decides where the new button sits beside the title.
        b.Dock = DockStyle.Left
        b.Width = 19
        Me.pnlHeader.Controls.Add(b)
        Me.lblName.BringToFront()
        b.BringToFront()
        ' Hover help is attached only when both an image and a non-empty text are given; otherwise
        ' hovering shows nothing.
        If Not HelperImage Is Nothing AndAlso HelperText.Length > 0 Then
            Dim Helper As New HelperPopup
            Helper.Image = HelperImage
            Helper.Text = HelperText
            b.Tag = Helper
        End If
        ' The shared hover and leave handlers show and hide the helper popup. Click goes to the
        ' caller's handler, which is also recorded under Name. A repeated Name makes the
        ' dictionary Add throw ArgumentException.
        AddHandler b.MouseHover, AddressOf Me.picSelectPanel_MouseHover
        AddHandler b.MouseLeave, AddressOf Me.toolbarButtons_MouseLeave
        AddHandler b.Click, Handler
        Me.ToolTip.SetToolTip(b, ToolTip)
        HeaderButtons.Add(Name, Handler)
    End Sub

    Public Sub RemoveHeaderButton(ByVal Name As String, ByVal Handler As EventHandler)
        ' Find searches only the header's direct children. Every match with that name is removed,
        ' unhooked and disposed, and the dictionary entry is removed even if no control matched.
        Dim b() As Control = Me.pnlHeader.Controls.Find(Name, False)
        If b.Length > 0 Then
            For Each button As Control In b
                Me.pnlHeader.Controls.Remove(button)
                RemoveHandler button.MouseHover, AddressOf Me.picSelectPanel_MouseHover
                RemoveHandler button.MouseLeave, AddressOf Me.toolbarButtons_MouseLeave
                RemoveHandler button.Click, Handler
                button.Dispose()
            Next
        End If
        If Me.HeaderButtons.ContainsKey(Name) Then Me.HeaderButtons.Remove(Name)
    End Sub

    Public Sub RemoveHeaderButton(ByVal Name As String)
        ' Looks up the handler stored when the button was added, so it can be detached. Unknown
        ' names are ignored.
        If Me.HeaderButtons.ContainsKey(Name) Then
            RemoveHeaderButton(Name, HeaderButtons.Item(Name))
        End If
    End Sub

    Public Sub RemoveAllHeaderButtons()
        ' The keys are copied first because removing entries while enumerating the dictionary's
        ' Keys would throw InvalidOperationException.
        Dim Buttons As New ArrayList
        For Each Key As String In Me.HeaderButtons.Keys
            Buttons.Add(Key)
        Next
        For Each Str As String In Buttons
            Me.RemoveHeaderButton(Str, Me.HeaderButtons.Item(Str))
        Next
        ' Also hides the built-in preferences button, which is not in HeaderButtons.
        Me.ComponentPreferencesButtonVisible = False
    End Sub

#Region " Management "

    Private Sub picSelectPanel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles picSelectPanel.Click
        Dim CurrentComponent As IDataComponent = Me.Component
        Dim CurrentDisplayStyle As IDisplayType = Me.DisplayStyle
        Dim pw As New PanelWizard
        pw.Panel = Me
        ' The wizard edits this panel and may hand back a different one. When the type differs,
        ' the new panel takes this panel's cell and starts its own refresh, and this panel is
        ' disposed, so the IsDisposed check below skips refreshing it.
        If pw.ShowDialog(Me.ParentForm) = Windows.Forms.DialogResult.OK AndAlso Not pw.Panel Is Nothing Then
            If Not Me.GetType Is pw.Panel.GetType Then
                'Update Cell's Panel
                Me.HostStrip.Panel(Me.CellIndex) = pw.Panel
                pw.Panel.BeginRefreshData(True)
                Me.Dispose()
            Else       'Same panel type selected.  Changes were made to the datasource or the display style
                If CurrentComponent Is pw.Panel.Component Then
                    '   Use old component
                    If Not CurrentDisplayStyle Is pw.Panel.DisplayStyle Then

                    End If
                End If
            End If

            ' When the same panel type is kept, the panel refreshes both data and display after
            ' the wizard's changes.
            If Not Me.IsDisposed Then Me.BeginRefreshData(True)

        End If
        ' The wizard is disposed whether or not it was confirmed.
        pw.Dispose()

    End Sub

    Private Sub picPreferences_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles picPreferences.Click
        If Not Me.Component Is Nothing Then
            Dim frm As Form = Me.Component.PropertiesForm
            If Not frm Is Nothing Then
                ' Data is fetched again only when the properties form is confirmed.
                If frm.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
                    Me.BeginRefreshData(True)
                End If
            End If
        End If
    End Sub

    Private Sub picClose_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles picClose.Click
        ' Removal is left to the dashboard, using the strip and cell indexes read from the host
        ' containers' names.
        Me.HostDashboard.RemoveCell(Me.StripIndex, Me.CellIndex)
    End Sub

    Public Sub BeginRefreshData(ByVal RefreshDisplay As Boolean)
        ' With edition None no refresh runs at all, and Refreshing stays as it was.
        If Globals.Edition = "None" Then
            Logging.WriteToLog("Refresh was scheduled, but edition does not allow refreshing data", Logging.DiagnosticLevel.WarningLog)
            Exit Sub
        End If
        ToolTip.SetToolTip(picSelectPanel, "Opens the Panel Wizard.")
        ToolTip.SetToolTip(picPreferences, "Choose how your data is filtered.")
        ' A call made while a refresh is running is dropped, not queued, so its RefreshDisplay
        ' flag is lost. Setting Refreshing raises BeginningRefresh before any work starts.
        If Not Refreshing Then
            Me.Refreshing = True
            DoRefreshDisplay = RefreshDisplay
            If Not Me.DisplayStyle Is Nothing Then
                ' The display is hidden while its data changes and made visible again in
                ' RefreshDisplayThread's Finally.
                If RefreshDisplay Then
                    Me.DisplayStyle.Visible = False
                End If
            End If
            ' Runs StartRefreshData on a pool thread. RefreshDataComplete is called back on that
            ' thread when it returns.
            RefreshDataThread.BeginInvoke(AddressOf RefreshDataComplete, Nothing)
        End If
    End Sub

    ''' <summary>
    ''' Runs on a pool thread. Any exception whose message, or the message of one of its inner
    ''' exceptions, contains "KEY" in any case is retried after a random 500 to 2500 ms pause. The
    ''' retry is a nested call, made up to 3 attempts in all; once they are spent the error is handled
    ''' as any other. Other errors clear Refreshing and are reported, and RefreshDataComplete still
    ''' runs afterwards in both cases.
    ''' </summary>
    Private Sub StartRefreshData(Optional ByVal Attempt As Integer = 1)
        Try
            ' The data hooks run here, off the UI thread, so overrides must reach controls only
            ' through the Invoke-based members such as StatusText and SetProgressBarValue.
            Logging.WriteToLog("Refreshing Data on " & Me.Title, Logging.DiagnosticLevel.InfoLog)
            Logging.IncreaseLogIndent()
            PreRefreshData()
            RefreshData()
            PostRefreshData()
        Catch ex As Exception
            If UCase(ex.Message).IndexOf("KEY") <> -1 AndAlso Attempt < 3 Then
                System.Threading.Thread.Sleep(Rnd() * 2000 + 500)
                ' The indent is undone before the retry because the nested call indents again, and
                ' RefreshDataComplete later removes only one level.
                Logging.DecreaseLogIndent()
                StartRefreshData(Attempt + 1)
            Else
                While Not ex.InnerException Is Nothing
                    ex = ex.InnerException
                    If UCase(ex.Message).IndexOf("KEY") <> -1 AndAlso Attempt < 3 Then
                        System.Threading.Thread.Sleep(Rnd() * 2000 + 500)
                        Logging.DecreaseLogIndent()
                        StartRefreshData(Attempt + 1)
                        Exit Sub
                    End If
                End While
                ' Refreshing is cleared here so that BeginRefreshData accepts new refreshes after
                ' a failed fetch. RefreshDataComplete still runs next.
                Me.Refreshing = False
                ErrorController.HandleError(ex)
                Logging.WriteToLog("Finished Refreshing Data on " & Me.Title & " due to an error.  " & ex.ToString, Logging.DiagnosticLevel.ErrorLog, ex)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Copy of the flag passed to BeginRefreshData, read by RefreshDataComplete on the pool thread.
    ''' </summary>
    Private DoRefreshDisplay As Boolean

    Private Sub RefreshDataComplete(ByVal ar As IAsyncResult)

        ' EndInvoke completes the asynchronous call started in BeginRefreshData and rethrows
        ' anything that escaped StartRefreshData.
        RefreshDataThread.EndInvoke(ar)
        Logging.DecreaseLogIndent()
        Logging.WriteToLog("Finished Refreshing Data on " & Me.Title, Logging.DiagnosticLevel.InfoLog)
        ' With a display refresh, the cycle continues on the UI thread and Refreshing is cleared
        ' there. Otherwise the cycle ends here, so FinishedRefresh is raised on this pool thread.
        If Me.DoRefreshDisplay Then
            Me.BeginRefreshDisplay()
        Else
            Me.Refreshing = False
        End If
    End Sub

    Public Sub BeginRefreshDisplay()
        Logging.WriteToLog("Refreshing Display on " & Me.Title, Logging.DiagnosticLevel.InfoLog)
        Logging.IncreaseLogIndent()
        ' Control.BeginInvoke needs a created handle, so nothing is queued before the control is
        ' created or after it is disposed. Setting Refreshing to True does nothing when the data
        ' phase left it set. If an error had cleared it, this raises BeginningRefresh again.
        If Me.Created AndAlso Not Me.IsDisposed Then
            Me.Refreshing = True
            Dim dUI As New UIHandler(AddressOf RefreshDisplayThread)
            Me.BeginInvoke(dUI)
        End If
    End Sub

    ''' <summary>
    ''' Despite its name, this runs on the UI thread via BeginInvoke. Layout is suspended around the
    ''' display hooks so their control changes are laid out once.
    ''' </summary>
    Private Sub RefreshDisplayThread()
        Try
            Me.SuspendLayout()
            PreRefreshDisplay()
            RefreshDisplay()
            PostRefreshDisplay()
            Me.ResumeLayout()
        Catch ex As Exception
            ErrorController.HandleError(ex)
        Finally
            ' The Finally block undoes what BeginRefreshData did: the display reappears and
            ' Refreshing is cleared even when a display hook throws.
            If Not Me.DisplayStyle Is Nothing Then
                Me.DisplayStyle.Visible = True
            End If
            Logging.DecreaseLogIndent()
            Logging.WriteToLog("Finished Refreshing Display on " & Me.Title, Logging.DiagnosticLevel.InfoLog)
            Me.Refreshing = False
        End Try
    End Sub

    Private _Refreshing As Boolean = False
    Public Property Refreshing() As Boolean
        Get
            Return _Refreshing
        End Get
        Set(ByVal Value As Boolean)
            ' Acts only on a real change, so assigning the same value again raises no event and
            ' keeps the log indent balanced. Events fire before _Refreshing changes, so
            ' BeginningRefresh handlers still read False and FinishedRefresh handlers still read
            ' True.
            If _Refreshing <> Value Then
                If Value Then
                    Logging.WriteToLog("Beginning Refresh on " & Me.Title, Logging.DiagnosticLevel.InfoLog)
                    Logging.IncreaseLogIndent()
                    RaiseEvent BeginningRefresh(Me, New EventArgs)
                Else
                    RaiseEvent FinishedRefresh(Me, New EventArgs)
                    Logging.DecreaseLogIndent()
                    Logging.WriteToLog("Finished Refresh on " & Me.Title, Logging.DiagnosticLevel.InfoLog)
                    ' A full garbage collection runs at the end of every refresh cycle.
                    GC.Collect()
                End If
                _Refreshing = Value
            End If
        End Set
    End Property

    ''' <summary>
    ''' The display hooks run on the UI thread inside RefreshDisplayThread, in Pre, main, Post
    ''' order. The data hooks below run in the same order on a pool thread inside StartRefreshData.
    ''' All are empty here, for derived panels to fill.
    ''' </summary>
    Protected Overridable Sub PreRefreshDisplay()

    End Sub
    Protected Overridable Sub RefreshDisplay()

    End Sub
    Public Overridable Sub PostRefreshDisplay()

    End Sub

    Protected Overridable Sub PreRefreshData()

    End Sub
    Protected Overridable Sub RefreshData()

    End Sub
    Protected Overridable Sub PostRefreshData()

    End Sub

    ''' <summary>
    ''' Empty overridable, so the base version returns False.
    ''' </summary>
    Public Overridable Function Print(ByRef e As System.Drawing.Printing.PrintPageEventArgs, ByRef g As Graphics, ByRef PrintPosition As Integer) As Boolean

    End Function

    Public Overridable Sub Close()

    End Sub

#End Region

#Region " Text "

    ''' <summary>
    ''' Before the control is created, or if Invoke fails, the getter returns an empty string and
    ''' the setter is silently dropped. Invoke blocks the calling thread until the UI thread has run
    ''' the delegate.
    ''' </summary>
    Public Overridable Property OptionsText() As String
        Get
            Try
                If Me.Created AndAlso Not GetOptionsText Is Nothing Then Return CStr(Me.Invoke(Me.GetOptionsText))
            Catch
            End Try
            Return ""
        End Get
        Set(ByVal Value As String)
            Try
                If Me.Created AndAlso Not SetOptionsText Is Nothing Then Me.Invoke(Me.SetOptionsText, New Object() {Value})
            Catch
            End Try
        End Set
    End Property

    Private Sub mSetOptionsText(ByVal Text As String)
        lblOptionsText1.Text = Text
    End Sub

    Private Function mGetOptionsText() As String
        Return lblOptionsText1.Text
    End Function

    ''' <summary>
    ''' Same pattern as OptionsText, backed by the footer label.
    ''' </summary>
    Public Property StatusText() As String
        Get
            Try
                If Me.Created AndAlso Not GetFooterText Is Nothing Then
                    Return CStr(Me.Invoke(Me.GetFooterText))
                End If
            Catch
            End Try
            Return ""
        End Get
        Set(ByVal Value As String)
            Try
                If Me.Created AndAlso Not SetFooterText Is Nothing Then Me.Invoke(Me.SetFooterText, New Object() {Value})
            Catch
            End Try
        End Set
    End Property

    Private Sub mSetFooterText(ByVal Text As String)
        Me.lblFooterText.Text = Text
        ' An empty status hides the footer. DoEvents processes pending messages so the change
        ' paints at once.
        If Text = "" Then
            pnlFooter.Visible = False
        Else
            pnlFooter.Visible = True
        End If
        Application.DoEvents()
    End Sub

    Private Function mGetFooterText() As String
        Return Me.lblFooterText.Text
    End Function

    ''' <summary>
    ''' Same pattern, backed by the right-hand header label.
    ''' </summary>
    Public Property RightHeaderText() As String
        Get
            Try
                If Me.Created AndAlso Not GetRightHeaderText Is Nothing Then Return CStr(Me.Invoke(Me.GetRightHeaderText))
            Catch
            End Try
            Return ""
        End Get
        Set(ByVal Value As String)
            Try
                If Me.Created AndAlso Not SetRightHeaderText Is Nothing Then Me.Invoke(Me.SetRightHeaderText, New Object() {Value})
            Catch
            End Try
        End Set
    End Property

    Private Sub mSetRightHeaderText(ByVal Text As String)
        Me.lblRightHeaderText.Text = Text
        Application.DoEvents()
    End Sub

    Private Function mGetRightHeaderText() As String
        Return Me.lblRightHeaderText.Text
    End Function

#End Region

#Region " ProgressBar "

    ''' <summary>
    ''' The progress-bar wrappers follow the same Invoke pattern. Calls are ignored until the
    ''' control is created, and any error is swallowed, including one from a value outside the bar's
    ''' range.
    ''' </summary>
    Public Sub SetProgressBarValue(ByVal Value As Integer)
        Try
            If Me.Created AndAlso Not UpdateProgressBar Is Nothing Then Me.Invoke(Me.UpdateProgressBar, New Object() {Value})
        Catch
        End Try
    End Sub

    Public Sub ShowProgressBar(ByVal Show As Boolean)
        Try
            If Me.Created AndAlso Not ddShowProgressBar Is Nothing Then Me.Invoke(Me.ddShowProgressBar, New Object() {Show})
        Catch
        End Try
    End Sub

    Public Sub SetProgressBarMax(ByVal Value As Integer)
        Try
            If Me.Created AndAlso Not MaxProgressBar Is Nothing Then Me.Invoke(Me.MaxProgressBar, New Object() {Value})
        Catch
        End Try
    End Sub

    Private Sub mUpdateProgressBar(ByVal Value As Integer)
        pbLoading.Value = Value
    End Sub

    Private Sub mShowProgressBar(ByVal Show As Boolean)
        ' The footer is shared with the status text. When it holds text it stays visible whatever
        ' Show is; when it is empty it follows the bar.
        If lblFooterText.Text = "" Then
            pnlFooter.Visible = Show
        Else
            pnlFooter.Visible = True
        End If
        pbLoading.Visible = Show
        Application.DoEvents()
    End Sub

    <DebuggerStepThrough()> _
    Private Sub mMaxProgressBar(ByVal Max As Integer)
        pbLoading.Maximum = Max
    End Sub

#End Region

#Region " Header "

    <DebuggerStepThrough()> _
    Private Sub pnlHeader_Paint(ByVal sender As Object, ByVal e As PaintEventArgs) Handles pnlHeader.Paint

        ' Header colours are read from the host dashboard on each paint. Any error, such as no
        ' dashboard being found, is swallowed in the Catch below.
        If Not Painting Then
            Painting = True
            Try
                MyBase.OnPaint(e)
                Dim Color1, Color2, FontColor1 As Color
                Color1 = Me.HostDashboard.Color1
                Color2 = Me.HostDashboard.Color2
                FontColor1 = Me.HostDashboard.TextColor
                lblName.ForeColor = FontColor1
                lblOptionsText1.ForeColor = FontColor1
                ' Equal colours are applied as a plain BackColor. Different colours are drawn as a
                ' top-to-bottom gradient from Color1 to Color2 (angle 90).
                If Color1.ToArgb = Color2.ToArgb Then
                    pnlHeader.BackColor = Color1
                Else
                    ' A gradient brush cannot be built over an empty rectangle, so a collapsed
                    ' header skips drawing.
                    If pnlHeader.Width <= 0 OrElse pnlHeader.Height <= 0 Then Exit Try
                    Dim MainRectangle As Rectangle = New Rectangle(0, 0, pnlHeader.Width, pnlHeader.Height)
                    Dim MainBrush As New Drawing2D.LinearGradientBrush(MainRectangle, Color1, Color2, 90)
                    e.Graphics.FillRectangle(MainBrush, MainRectangle)
                    MainBrush.Dispose()
                End If
            Catch ex As Exception
            Finally
                Painting = False
            End Try
        End If

    End Sub

    <DebuggerStepThrough()> _
    Private Sub BaseControl_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        ResizeHeader()
    End Sub

    <DebuggerStepThrough()> _
    Public Sub ResizeHeader()
        ' This Graphics is used only for measuring text and is disposed at the end.
        Dim g As Graphics = Me.CreateGraphics
        If Me.Title <> "" Then

            If lblName.Width > 0 And lblName.Height > 0 Then

                Dim LineHeight, TitleHeight As Single
                LineHeight = g.MeasureString(Me.Title, lblName.Font).Height
                ' Height is one text line times the number of lines the title wraps to, at most
                ' three. Example: line height 16, title 700 wide, label 300 wide gives 700 \ 300 =
                ' 2, so 16 * 3 = 48. A title exactly as wide as the label counts as two lines.
                ' That is the label's; the header also holds what lies under it (a label shorter
                ' than its text shows none under Mono).
                TitleHeight = LineHeight * (1 + (g.MeasureString(Me.Title, lblName.Font).Width \ lblName.Width))
                If TitleHeight > LineHeight * 3 Then TitleHeight = LineHeight * 3

                ' The header grows or shrinks by the change in the label's height, so the rest of
                ' the header keeps its size. For example, a 16-high label reaching 48 adds 32 to
                ' the header.
                If CInt(TitleHeight) <> lblName.Height Then pnlHeader.Height += CInt(TitleHeight) - lblName.Height

            ElseIf lblName.Width <= 0 Then

                Dim LineHeight As Single
                LineHeight = g.MeasureString(Me.Title, lblName.Font).Height

                ' When the label has no width yet, the header is set to one text line.
                pnlHeader.Height = CInt(LineHeight)

            End If

        Else

            pnlHeader.Height = 24
            ' or whatever you'd like for a default header size

        End If
        g.Dispose()
    End Sub

    Private Sub lblName_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblName.DoubleClick
        Dim cpn As New ChangePanelName
        cpn.PanelTitle = Title
        ' The title changes only when the dialog returns OK.
        If cpn.ShowDialog = Windows.Forms.DialogResult.OK Then
            Title = cpn.PanelTitle
        End If
        cpn.Dispose()
    End Sub

    <DebuggerStepThrough()> _
    Private Sub lblName_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lblName.MouseMove
        ' Dragging the title with the left button starts a move that carries this panel itself as
        ' the data, which DragEnter and DragDrop read back.
        If e.Button = Windows.Forms.MouseButtons.Left Then
            'Moving this banner
            Me.lblName.DoDragDrop(Me, DragDropEffects.Move)
        Else
            Me.Cursor = Cursors.Hand
        End If
    End Sub

    <DebuggerStepThrough()> _
    Private Sub lblName_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblName.MouseLeave
        Me.Cursor = Cursors.Default
    End Sub

    Private Sub lblName_DragEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles lblName.DragEnter
        Try
            ' The first data format is read and cast to BasePanel, and only a different panel
            ' enables Move. Data of another kind throws in the cast and is ignored, leaving the
            ' effect at None so the drop is refused.
            If CType(e.Data.GetData(e.Data.GetFormats(False)(0)), BasePanel) IsNot Me Then
                e.Effect = DragDropEffects.Move
            End If
        Catch
        End Try
    End Sub

    Private Sub lblName_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles lblName.DragDrop
        Dim bp As BasePanel = CType(e.Data.GetData(e.Data.GetFormats(False)(0)), BasePanel)
        Dim db As DashboardGrid = Me.HostDashboard
        ' Both panels' indexes are captured before the removals below, since CellIndex and
        ' StripIndex are read from each panel's current host containers.
        Dim draggedStrip As Integer = bp.StripIndex
        Dim draggedCell As Integer = bp.CellIndex
        Dim targetStrip As Integer = Me.StripIndex
        Dim targetCell As Integer = Me.CellIndex
        ' Bit 8 of KeyState is the Ctrl key. A Ctrl-drop puts a copy into the target cell and
        ' leaves the dragged panel in place; a plain drop swaps the two panels.
        If (e.KeyState And 8) = 8 Then
            'CTRL KEY PRESSED!!!!!!!!!!!!!!
            Dim copy As BasePanel = CType(Activator.CreateInstance(bp.GetType), BasePanel)
            copy.Component = bp.Component.Clone
            copy.DisplayStyle = CType(bp.DisplayStyle.Clone, BaseDisplayStyle)
            copy.DisplayStyle.Component = copy.Component
            db.CellPanel(targetStrip, targetCell) = copy
            copy.BeginRefreshData(True)
        Else
            ' Both panels are taken out before either is placed, and then each goes into the
            ' other's former cell.
            db.RemovePanel(targetStrip, targetCell)
            db.RemovePanel(draggedStrip, draggedCell)
            db.CellPanel(targetStrip, targetCell) = bp
            db.CellPanel(draggedStrip, draggedCell) = Me
        End If
    End Sub

    Private Sub lblName_DragOver(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles lblName.DragOver

    End Sub

    Private popup As New ToolbarHelperPopup

    Private Sub picSelectPanel_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles picSelectPanel.MouseHover, picPreferences.MouseHover
        ' Only controls whose Tag holds a HelperPopup show the popup. It opens at the cursor, 10
        ' pixels below it, and stays above other windows. One popup instance is reused for every
        ' button on this panel and is hidden on MouseLeave.
        Dim Helper As HelperPopup = CType(CType(sender, Control).Tag, HelperPopup)
        If Not Helper Is Nothing Then
            popup.Image = Helper.Image
            popup.HelpText = Helper.Text
            popup.TopMost = True
            popup.Left = Cursor.Position.X
            popup.Top = Cursor.Position.Y + 10
            popup.Show()
        End If
    End Sub


    Private Sub toolbarButtons_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles picSelectPanel.MouseLeave, picPreferences.MouseLeave
        popup.Hide()
    End Sub

#End Region


End Class
