' Shows one custom sub-entity record as a dialog whose fields, grids, pictures and text sit in a
' TableLayoutPanel laid out from a Screen model, and lets managers and administrators rearrange
' that layout in place. On load each ControlItem of the Screen becomes an ACTFieldControl through
' the same Screen_ControlAdded path that later additions use, and the Screen's ControlAdded and
' ControlRemoved events keep the table in step with the model. A screen script, when one is
' loaded, is told about loading, field changes and closing, and can stop the dialog from closing.
' Design mode shows a designer panel and adds an application-wide arrow-key filter. Moves, drags
' and drops write cells back into each ControlItem's TableLayoutPosition so the Screen carries the
' new layout.
Imports System.ComponentModel
Imports TeldaFen.Layout
Imports TeldaFen.Scripting
Imports System.Collections.Generic
Imports Act.Shared
Imports Act.Framework.ComponentModel
Imports Act.UI
Imports Act.UI.Core
Imports System.Configuration
Imports Act.Data
Imports Act.Framework
Imports Act.Framework.FieldTypes
Imports Act.Framework.CustomEntities

''' <summary>
''' MetadataManager, CustomTable and Screen are fixed at construction, while SubEntity and
''' SubEntityList are set afterwards; controls built at Load bind to whatever SubEntity and
''' SubEntityList hold at that moment, so both should be assigned before the form is shown.
''' </summary>
Public Class SubEntityForm
    Inherits TeldaFen.BaseDialog

#Region "Private Variables"

    Private _MetadataManager As MetaDataManager
    Private _SubEntity As CustomSubEntity
    Private _SubEntityList As CustomEntityList(Of CustomSubEntity) 'List of all sub-entities (for optimazation of references between entities).
    Private _CustomTable As CustomTable
    Private _Title As String = "Title"
    Private _Screen As Screen
    ''' <summary>
    ''' Field control picked by a left click in design mode; assigning it through the property also
    ''' enables or disables the buttons that act on a selection and keeps any open properties window
    ''' pointed at the same item.
    ''' </summary>
    Private _CurrentlySelectedField As ACTFieldControl
    Private _DesignMode As Boolean
    ''' <summary>
    ''' Exists only while design mode is on: the DesignMode setter creates and registers it on
    ''' entry, and unregisters and clears it on exit.
    ''' </summary>
    Private _KeyboardMessageHandler As KeyboardMessageFilter
    ''' <summary>
    ''' Properties window for the selected field; btnFieldProperties_Click reuses it only while it
    ''' is still visible and otherwise makes a new one.
    ''' </summary>
    Private _FieldProperties As FieldProperties
    ''' <summary>
    ''' Stays Nothing when scripting is suppressed or the form loads in design mode, and each script
    ''' hook checks for Nothing first, so no script code runs in either case.
    ''' </summary>
    Private _ScreenScript As IScript
    Private _SuppressScripting As Boolean

#End Region

#Region "Init"

    ''' <summary>
    ''' Screen must not be Nothing: its NumCols and NumRows size the table before the Nothing check
    ''' further down is reached.
    ''' </summary>
    Public Sub New(ByVal MetadataManager As MetaDataManager, ByVal CustomTable As CustomTable, ByVal Screen As Screen)

        MyBase.New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        ' OK and Cancel close the screen once their Click has run the close script (and OK the
        ' field checks).
        Me.btnOK.DialogResult = System.Windows.Forms.DialogResult.None
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.None

        Me._MetadataManager = MetadataManager
        Me._CustomTable = CustomTable
        Me._Screen = Screen

        Me.Table.AllowDrop = True
        Me.Table.ColumnCount = Screen.NumCols

        ' Adds NumCols - 1 column styles, e.g. two styles for a three-column screen.
        For i% = 1 To Me.Table.ColumnCount - 1
            'Create the column styles for how to display the columns
            Me.Table.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Next

        Me.Table.RowCount = Screen.NumRows

        ' Each extra row is AutoSize, so a row grows to the height of its tallest field control.
        For i% = 1 To Me.Table.RowCount - 1
            Me.Table.RowStyles.Add(New System.Windows.Forms.RowStyle(SizeType.AutoSize))
        Next

        If Not CustomTable Is Nothing AndAlso Not Screen Is Nothing Then
            Log.WriteToLog("Loading Sub-Entity Form: CustomTable-" & CustomTable.DisplayName & " | Screen-" & Screen.Name, Log.DiagnosticLevel.InfoLog)
        End If

        'If the SHIFT key is held down, show the design mode button and lnkSaveMetaData
        If Control.ModifierKeys = System.Windows.Forms.Keys.Shift Then

            ' Only managers and administrators get the design button and the manual-save link, and
            ' only if Shift alone is held while the form is being built.
            If MetadataManager.IsUserManager OrElse MetadataManager.IsUserAdministrator Then
                btnDesignMode.Visible = True
                lnkSaveMetadata.Visible = True
            End If

        End If

        'See if we should suppress any scripting.
        If Control.ModifierKeys = System.Windows.Forms.Keys.Control OrElse DesignMode Then
            ' Reached only when Control alone is held, since ModifierKeys must equal Keys.Control
            ' exactly; the DesignMode property is still False at this point, so it cannot trigger
            ' this by itself.
            SuppressScripting = True
        End If

        ' The gridline checkbox belongs with the designer panel; the DesignMode setter shows and
        ' hides it from now on.
        Me.chkGridlines.Visible = False

    End Sub

#End Region

#Region "Properties"

    Private ReadOnly Property MetadataManager() As MetaDataManager
        Get
            Return _MetadataManager
        End Get
    End Property

    Public Property CustomTable() As CustomTable
        Get
            Return _CustomTable
        End Get
        Set(ByVal value As CustomTable)
            _CustomTable = value
        End Set
    End Property

    Public Property SuppressScripting() As Boolean
        Get
            Return _SuppressScripting
        End Get
        Set(ByVal value As Boolean)
            _SuppressScripting = value
        End Set
    End Property

    ''' <summary>
    ''' Assigning a record also extends the dialog title with the names of the contacts, companies
    ''' and groups it is linked to, each kind only when the CustomTable allows that kind of link.
    ''' </summary>
    Public Property SubEntity() As CustomSubEntity
        Get
            Return _SubEntity
        End Get
        Set(ByVal value As CustomSubEntity)

            _SubEntity = value

            If Not SubEntity Is Nothing Then

                Try

                    ' Each name is appended with a leading ", "; e.g. contacts A and B give ", A,
                    ' B", and Substring(2) below trims that to "A, B", so the title gains " - A,
                    ' B".
                    Dim strTitle As String = ""

                    If Me.CustomTable.AllowedLinkToContact Then
                        Dim conList As Act.Framework.Contacts.ContactList = SubEntity.GetContacts(Nothing)
                        If conList IsNot Nothing Then
                            For Each con As Act.Framework.Contacts.Contact In conList
                                strTitle += ", " & con.FullName
                            Next
                        End If
                    End If

                    If Me.CustomTable.AllowedLinkToCompany Then
                        Dim comList As Act.Framework.Companies.CompanyList = SubEntity.GetCompanies(Nothing)

                        If comList IsNot Nothing Then
                            For Each com As Act.Framework.Companies.Company In comList
                                strTitle += ", " & com.Name
                            Next
                        End If
                    End If

                    If Me.CustomTable.AllowedLinkToGroup Then
                        Dim groupList As Act.Framework.Groups.GroupList = SubEntity.GetGroups(Nothing)
                        If groupList IsNot Nothing Then
                            For Each group As Act.Framework.Groups.Group In groupList
                                strTitle += ", " & group.Name
                            Next
                        End If
                    End If

                    ' An empty string means no linked names were found, and the title is left as
                    ' it is.
                    If strTitle.Length > 1 Then
                        Title += " - " & strTitle.Substring(2)
                    End If

                Catch ex As Exception

                    ' A failure while gathering names is logged and swallowed; the record has
                    ' already been stored in _SubEntity by then.
                    Log.WriteToLog("Error setting sub-entity form title: ", ex, Log.DiagnosticLevel.ErrorLog)

                End Try

            End If

        End Set
    End Property

    Public Property ScreenScript() As IScript
        Get
            Return _ScreenScript
        End Get
        Set(ByVal value As IScript)
            _ScreenScript = value
        End Set
    End Property

    Private Property FieldProperties() As FieldProperties
        Get
            Return _FieldProperties
        End Get
        Set(ByVal value As FieldProperties)
            _FieldProperties = value
        End Set
    End Property

    ''' <summary>
    ''' Handed to each field and grid control built later, but only while SubEntity is set; pictures
    ''' and text controls get it either way.
    ''' </summary>
    Public Property SubEntityList() As CustomEntityList(Of CustomSubEntity)
        Get
            Return _SubEntityList
        End Get
        Set(ByVal value As CustomEntityList(Of CustomSubEntity))
            _SubEntityList = value
        End Set
    End Property

    Public ReadOnly Property Screen() As Screen
        Get
            Return _Screen
        End Get
    End Property

    ''' <summary>
    ''' Selecting a field enables the six selection buttons (remove, properties and the four moves)
    ''' and points an open properties window at the new item; clearing the selection disables them
    ''' and empties that window.
    ''' </summary>
    Private Property CurrentlySelectedField() As ACTFieldControl
        Get
            Return _CurrentlySelectedField
        End Get
        Set(ByVal value As ACTFieldControl)

            _CurrentlySelectedField = value
            If Not _CurrentlySelectedField Is Nothing Then
                btnRemoveField.Enabled = True
                btnFieldProperties.Enabled = True
                btnFieldUp.Enabled = True
                btnFieldDown.Enabled = True
                btnFieldLeft.Enabled = True
                btnFieldRight.Enabled = True
                If Not Me.FieldProperties Is Nothing Then Me.FieldProperties.ControlItem = value.ControlItem
            Else
                btnRemoveField.Enabled = False
                btnFieldProperties.Enabled = False
                btnFieldUp.Enabled = False
                btnFieldDown.Enabled = False
                btnFieldLeft.Enabled = False
                btnFieldRight.Enabled = False
                If Not Me.FieldProperties Is Nothing Then Me.FieldProperties.ControlItem = Nothing
            End If

        End Set
    End Property

    ''' <summary>
    ''' Returns Nothing when no field is selected, because the Get then ends without reaching a
    ''' Return; KeyboardMessageFilter relies on that to ignore keys.
    ''' </summary>
    Private ReadOnly Property CurrentlySelectedControl() As ControlItem
        Get
            If Not CurrentlySelectedField Is Nothing Then
                Return CurrentlySelectedField.ControlItem
            End If
        End Get
    End Property

    ''' <summary>
    ''' Only administrators and managers can change the mode. For anyone else, turning it on shows a
    ''' message and turning it off does nothing, so _DesignMode stays False for them.
    ''' </summary>
    Public Property DesignMode() As Boolean
        Get
            Return _DesignMode
        End Get
        Set(ByVal value As Boolean)

            If MetadataManager.IsUserAdministrator OrElse MetadataManager.IsUserManager Then

                _DesignMode = value
                Me.pnlDesigner.Visible = DesignMode
                chkGridlines.Visible = DesignMode

                Try

                    'Set the design mode of all controls on the form
                    For Each ctrl As Control In Me.Table.Controls

                        Try
                            ' The type test is an exact match, so only plain ACTFieldControl
                            ' instances switch mode; the selection highlight is cleared on every
                            ' switch, either way.
                            If ctrl.GetType Is GetType(ACTFieldControl) Then
                                CType(ctrl, ACTFieldControl).SetDesignMode = value
                                CType(ctrl, ACTFieldControl).SetSelectedMode = False
                            End If
                        Catch ex As Exception
                            Log.WriteToLog("Error setting design mode for a control.  Mode = " & value & ".", ex, Log.DiagnosticLevel.ErrorLog)
                        End Try

                    Next

                    ' Entering: the form becomes resizable and grows by the designer panel's
                    ' width, Cancel is hidden, OK is hidden too whenever the designer button is
                    ' visible, gridlines follow the checkbox, and arrow keys start being filtered.
                    If DesignMode Then
                        Me.SuspendLayout()
                        btnDesignMode.Text = "Exit"
                        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Sizable
                        Me.ShowCancelButton = False
                        Me.ShowOKButton = Not Me.ShowDesignerButton
                        Me.Width += pnlDesigner.Width
                        If chkGridlines.Checked Then
                            Table.CellBorderStyle = TableLayoutPanelCellBorderStyle.Inset
                        Else
                            Table.CellBorderStyle = TableLayoutPanelCellBorderStyle.None
                        End If

                        'This will move fields by using the arrow keys
                        Me._KeyboardMessageHandler = New KeyboardMessageFilter
                        ' The filter keeps this back reference to reach the selected control and
                        ' the move button handlers.
                        _KeyboardMessageHandler.sef = Me
                        Application.AddMessageFilter(_KeyboardMessageHandler)
                        Me.ResumeLayout()
                    Else
                        ' Leaving: the current size is stored on the Screen before the width
                        ' shrinks by the designer panel, so the stored size still includes the
                        ' panel's width.
                        Me.SuspendLayout()
                        Screen.ScreenSize = Me.Size
                        btnDesignMode.Text = "Design"
                        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
                        Table.CellBorderStyle = TableLayoutPanelCellBorderStyle.None
                        ' Clearing the selection through the property also disables the selection
                        ' buttons and empties the properties window before it is closed below.
                        CurrentlySelectedField = Nothing
                        Me.ShowCancelButton = True
                        Me.ShowOKButton = True
                        Me.Width -= pnlDesigner.Width
                        ' The filter is removed and unlinked, so key messages stop reaching this
                        ' form's layout code.
                        If Not _KeyboardMessageHandler Is Nothing Then
                            Application.RemoveMessageFilter(_KeyboardMessageHandler)
                            _KeyboardMessageHandler.sef = Nothing
                            _KeyboardMessageHandler = Nothing
                        End If
                        If Not Me.FieldProperties Is Nothing Then Me.FieldProperties.Close()
                        Me.ResumeLayout()
                    End If
                Catch ex As Exception
                    Log.WriteToLog("Error switching between design mode.  Mode = " & value & ".", ex, Log.DiagnosticLevel.ErrorLog)
                End Try

            Else
                ' Only a refused attempt to turn the mode on is reported to the user.
                If value Then MsgBox("You do not have sufficient permission to modify these screens", MsgBoxStyle.Information)
            End If

        End Set
    End Property

    ''' <summary>
    ''' Also decides, in the DesignMode setter, whether OK stays visible while designing: it does
    ''' only when this button is hidden.
    ''' </summary>
    Public Property ShowDesignerButton() As Boolean
        Get
            Return btnDesignMode.Visible
        End Get
        Set(ByVal value As Boolean)
            btnDesignMode.Visible = value
        End Set
    End Property

    ''' <summary>
    ''' Keeps the colour swatch in the designer panel matching the table behind the fields.
    ''' </summary>
    Public Property TableBackColor() As System.Drawing.Color
        Get
            Return Table.BackColor
        End Get
        Set(ByVal value As System.Drawing.Color)
            Table.BackColor = value
            picBackgroundColor.BackColor = value
        End Set
    End Property

#End Region

#Region "Handlers"

    ''' <summary>
    ''' Existing items are replayed by hand through Screen_ControlAdded, the same path that later
    ''' additions take, so every control is built, placed and wired the same way.
    ''' </summary>
    Private Sub SubEntityForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        'Add the screen to the table
        AddHandler Screen.ControlAdded, AddressOf Screen_ControlAdded
        AddHandler Screen.ControlRemoved, AddressOf Screen_ControlRemoved

        If Not Screen Is Nothing Then

            ' Layout is suspended so the table is arranged once, after all controls are in their
            ' cells.
            Table.SuspendLayout()

            For Each ctrlItem In Screen.Controls
                Screen_ControlAdded(Me.Screen, New ControlAddedEventArgs(ctrlItem))
            Next

            Table.ResumeLayout()

        End If

        ' Tab order is worked out from cell positions, so it has to run after every control has
        ' been placed.
        SetTabOrder()

        ' Script editing is allowed only with the table's EditScript permission.
        btnEditScript.Enabled = CustomTable.CanI(MetaDataManager.EntityPermissions.EditScript)

        'Run the Screen Script
        If Not SuppressScripting AndAlso Not DesignMode Then
            ' Fetched only when scripting is not suppressed and design mode is off; otherwise
            ' ScreenScript stays Nothing and every later script hook is skipped.
            ScreenScript = MetadataManager.ScriptManager.GetIScript(Me)
            If ScreenScript IsNot Nothing Then
                Try
                    ' A failing OnLoad is logged and the form still opens.
                    ScreenScript.OnLoad(New ScriptOnLoadEventArgs)
                Catch ex As Exception
                    Log.WriteToLog("There was an error running a script.", ex, Log.DiagnosticLevel.ErrorLog)
                End Try
            End If
        End If

        If CustomTable IsNot Nothing Then
            If CustomTable.Image IsNot Nothing Then
                ' The table image, if any, is applied last, after the script's OnLoad has run.
                SetTableImage(CustomTable.Image)
            End If
        End If

    End Sub

    Private Sub SubEntityForm_Closed(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Closed
        ' Leaving design mode first unregisters the key filter and stores the screen size;
        ' UnloadScreen then detaches and disposes each field control and the table.
        DesignMode = False
        UnloadScreen()
        Me.Icon.Dispose()
        Me.Icon = Nothing
    End Sub

    ''' <summary>
    ''' Forwards a field change to the script's OnFieldChange, passing the Field, or the
    ''' Relationship for a grid control; a control with neither makes no script call, and script
    ''' errors are only logged.
    ''' </summary>
    Private Sub ScreenControl_FieldChanged(ByVal sender As Object, ByVal e As EventArgs)

        Dim SC As ACTFieldControl = CType(sender, ACTFieldControl)

        If ScreenScript IsNot Nothing Then
            Try

                If CType(sender, ACTFieldControl).Field IsNot Nothing Then
                    ScreenScript.OnFieldChange(New ScriptOnFieldChangeEventArgs(CType(sender, ACTFieldControl).Field))
                ElseIf CType(sender, ACTFieldControl).Relationship IsNot Nothing Then
                    ScreenScript.OnFieldChange(New ScriptOnFieldChangeEventArgs(CType(sender, ACTFieldControl).Relationship))
                End If

            Catch ex As Exception
                Log.WriteToLog("There was an error running a script.", ex, Log.DiagnosticLevel.ErrorLog)
            End Try
        End If

    End Sub

    ''' <summary>
    ''' In design mode a left click cycles the selection: with nothing selected it selects the
    ''' clicked field, clicking the selected field deselects it, and clicking another field moves
    ''' the highlight there.
    ''' </summary>
    Public Sub ScreenControl_MouseDown(ByVal sender As Object, ByVal e As MouseEventArgs)

        If DesignMode Then
            Dim SC As ACTFieldControl = CType(sender, ACTFieldControl)

            If e.Button = MouseButtons.Left Then

                If CurrentlySelectedField Is Nothing Then
                    CurrentlySelectedField = SC
                    CurrentlySelectedField.SetSelectedMode = True

                ElseIf CurrentlySelectedField Is SC Then
                    CurrentlySelectedField.SetSelectedMode = False
                    CurrentlySelectedField = Nothing

                Else
                    CurrentlySelectedField.SetSelectedMode = False
                    CurrentlySelectedField = SC
                    CurrentlySelectedField.SetSelectedMode = True

                End If

            End If
        End If

    End Sub

    ''' <summary>
    ''' A left-button move in design mode starts a copy drag whose data is the Field or Relationship
    ''' itself; Table_DragOver and Table_DragDrop read it back through its first data format.
    ''' </summary>
    Public Sub ScreenControl_MouseMoved(ByVal sender As Object, ByVal e As MouseEventArgs)

        If e.Button = MouseButtons.Left AndAlso DesignMode Then
            Dim SC As ACTFieldControl = CType(sender, ACTFieldControl)

            If SC.Field IsNot Nothing Then
                Dim f As Field = SC.Field
                DoDragDrop(f, DragDropEffects.Copy)
            ElseIf SC.Relationship IsNot Nothing Then
                Dim r As Relationship = SC.Relationship
                DoDragDrop(r, DragDropEffects.Copy)
            End If
        End If

    End Sub

    ''' <summary>
    ''' Builds the ACTFieldControl for a ControlItem and links the two both ways, so later code can
    ''' go from a table cell to its model item and back.
    ''' </summary>
    Private Sub Screen_ControlAdded(ByVal sender As Object, ByVal e As ControlAddedEventArgs)

        Dim ctrlItem As ControlItem = e.Control
        Dim SC As ACTFieldControl = Nothing
        ' A control that cannot be built is logged and skipped, leaving SC Nothing and the item
        ' off the table.
        Try
            SC = GetNewScreenControl(ctrlItem)
        Catch ex As Exception
            If Not ctrlItem Is Nothing AndAlso Not ctrlItem.Field Is Nothing Then
                Log.WriteToLog("There was an error getting an actfieldcontrol for " & ctrlItem.Field.DisplayName, ex, Log.DiagnosticLevel.ErrorLog)
            Else
                Log.WriteToLog("There was an error getting an actfieldcontrol", ex, Log.DiagnosticLevel.ErrorLog)
            End If
        End Try

        If Not SC Is Nothing Then

            Try

                'Add the control item to the field control.
                SC.ControlItem = ctrlItem
                'Set the actfieldcontrol of the control item.
                ctrlItem.FieldControl = SC

                Dim pos As TableLayoutPosition = ctrlItem.LayoutPosition
                ' Items with no TableLayoutPosition are linked to their control but never placed
                ' in the table or wired to events.
                If Not pos Is Nothing Then

                    AddHandler pos.RowSpanChanged, AddressOf ControlItem_RowSpanChanged
                    AddHandler pos.ColumnSpanChanged, AddressOf ControlItem_ColumnSpanChanged
                    'Add the control to the table
                    AddHandler SC.MouseDown, AddressOf ScreenControl_MouseDown
                    AddHandler SC.MouseMove, AddressOf ScreenControl_MouseMoved
                    'Deal with when the field changes so we can run scripting
                    AddHandler SC.FieldChanged, AddressOf ScreenControl_FieldChanged
                    ' Controls.Add takes only the start cell, so row and column spans are applied
                    ' right after placing.
                    Table.Controls.Add(SC, pos.Column, pos.Row)

                    Table.SetRowSpan(SC, pos.RowSpan)
                    Table.SetColumnSpan(SC, pos.ColumnSpan)

                    ' Only the column the control starts in is re-measured, so its label lines up
                    ' with the others there.
                    UpdateLabelWidths(pos.Column)

                End If

                ' A field that is the result of any calculation is switched into design mode, as
                ' is every control while designing or for a browse user.
                For Each c In MetadataManager.Calculations
                    If c.ResultField Is SC.Field Then
                        SC.SetDesignMode = True
                    End If
                Next

                If DesignMode OrElse MetadataManager.IsBrowseUser Then SC.SetDesignMode = True

            Catch ex As Exception
                Log.WriteToLog("There was an error adding an actfieldcontrol to the form.", ex, Log.DiagnosticLevel.ErrorLog)
            End Try

        End If

    End Sub

    ''' <summary>
    ''' Undoes the wiring that Screen_ControlAdded made; an item that never got a position or a
    ''' control is ignored.
    ''' </summary>
    Private Sub Screen_ControlRemoved(ByVal sender As Object, ByVal e As ControlRemovedEventArgs)

        Dim ctrlItem As ControlItem = e.Control
        Dim pos As TableLayoutPosition = ctrlItem.LayoutPosition
        If pos Is Nothing OrElse ctrlItem.FieldControl Is Nothing Then Return

        RemoveHandler pos.RowSpanChanged, AddressOf ControlItem_RowSpanChanged
        RemoveHandler pos.ColumnSpanChanged, AddressOf ControlItem_ColumnSpanChanged
        RemoveHandler ctrlItem.FieldControl.MouseDown, AddressOf ScreenControl_MouseDown
        RemoveHandler ctrlItem.FieldControl.MouseMove, AddressOf ScreenControl_MouseMoved
        RemoveHandler ctrlItem.FieldControl.FieldChanged, AddressOf ScreenControl_FieldChanged

        'Get rid of the control from the table
        Table.Controls.Remove(ctrlItem.FieldControl)

    End Sub

    ''' <summary>
    ''' Copies a ControlItem's new row span into the table; sender is cast to ControlItem. The Table
    ''' check covers events that arrive after UnloadScreen has set Table to Nothing.
    ''' </summary>
    Public Sub ControlItem_RowSpanChanged(ByVal sender As Object, ByVal e As LayoutPositionChangedEventArgs)
        If Not Table Is Nothing Then Table.SetRowSpan(CType(sender, ControlItem).FieldControl, CType(CType(sender, ControlItem).LayoutPosition, TableLayoutPosition).RowSpan)
    End Sub

    ''' <summary>
    ''' Column-span counterpart of ControlItem_RowSpanChanged, with the same sender cast and Table
    ''' check.
    ''' </summary>
    Public Sub ControlItem_ColumnSpanChanged(ByVal sender As Object, ByVal e As LayoutPositionChangedEventArgs)
        If Not Table Is Nothing Then Table.SetColumnSpan(CType(sender, ControlItem).FieldControl, CType(CType(sender, ControlItem).LayoutPosition, TableLayoutPosition).ColumnSpan)
    End Sub

    ''' <summary>
    ''' Swaps the selected field with what lies directly below it: controls in the row just under
    ''' its row span, across its column span, move up to its row, and the field moves down one. E.g.
    ''' a one-row field at row 2 spanning columns 0 and 1: controls at (0,3) and (1,3) go to row 2
    ''' and the field to row 3. The guard uses the model row against NumRows - 1.
    ''' </summary>
    Private Sub btnFieldDown_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnFieldDown.Click

        If Not CurrentlySelectedField Is Nothing AndAlso CType(CurrentlySelectedControl.LayoutPosition, TableLayoutPosition).Row < Screen.NumRows - 1 Then
            Dim Column As Integer = GetColumn(CurrentlySelectedField)
            Dim Row As Integer = GetRow(CurrentlySelectedField)
            Dim RowControls As New ArrayList

            For i = Column To Column + (Table.GetColumnSpan(CurrentlySelectedField) - 1)
                Dim ctrl As Control = Table.GetControlFromPosition(i, Row + Table.GetRowSpan(CurrentlySelectedField))
                If Not ctrl Is Nothing Then
                    RowControls.Add(ctrl)
                End If
            Next

            ' The field is taken out first so its cells are free for the controls moving up into
            ' them.
            Table.Controls.Remove(CurrentlySelectedField)

            For Each ctrl As Control In RowControls
                Table.SetRow(ctrl, Row)
            Next

            Table.Controls.Add(CurrentlySelectedField, Column, Row + 1)
            ' Writes the table's resulting cells back into every ControlItem position so the model
            ' matches what is shown.
            SetControlItemPositions()
            Table.Visible = True
        End If

    End Sub

    ''' <summary>
    ''' Mirror of moving down: controls in the row above, across the field's column span, drop to
    ''' Row + row span - 1 and the field takes the row above. E.g. a one-row field at row 3: the
    ''' row-2 controls go to row 3 and the field to row 2.
    ''' </summary>
    Private Sub btnFieldUp_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnFieldUp.Click

        If Not CurrentlySelectedField Is Nothing AndAlso CType(CurrentlySelectedControl.LayoutPosition, TableLayoutPosition).Row > 0 Then
            Dim Column As Integer = GetColumn(CurrentlySelectedField)
            Dim Row As Integer = GetRow(CurrentlySelectedField)

            ' This second check uses the cell the table reports; when it fails nothing moves, but
            ' positions are still rewritten below.
            If Row > 0 Then
                Dim RowControls As New ArrayList

                For i = Column To Column + (Table.GetColumnSpan(CurrentlySelectedField) - 1)
                    Dim ctrl As Control = Table.GetControlFromPosition(i, Row - 1)
                    If Not ctrl Is Nothing Then
                        RowControls.Add(ctrl)
                    End If
                Next

                Table.Controls.Remove(CurrentlySelectedField)

                For Each ctrl As Control In RowControls
                    Table.SetRow(ctrl, Row + Table.GetRowSpan(CurrentlySelectedField) - 1)
                Next

                Table.Controls.Add(CurrentlySelectedField, Column, Row - 1)

            End If
            SetControlItemPositions()
            Table.Visible = True
        End If

    End Sub

    ''' <summary>
    ''' Swaps with the column to the left over each row the field spans: a control at Column - 1
    ''' moves to Column + column span - 1. E.g. a one-column field at column 2: its neighbour at
    ''' column 1 goes to column 2 and the field to column 1.
    ''' </summary>
    Private Sub btnFieldLeft_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnFieldLeft.Click

        If Not CurrentlySelectedField Is Nothing AndAlso CType(CurrentlySelectedControl.LayoutPosition, TableLayoutPosition).Column > 0 Then

            Dim Column As Integer = GetColumn(CurrentlySelectedField)
            Dim Row As Integer = GetRow(CurrentlySelectedField)

            If Column > 0 Then
                Table.Controls.Remove(CurrentlySelectedField)

                'Get the row span for this scroll and redo the column value for all of those controls
                For i = Row To Row + (Table.GetRowSpan(CurrentlySelectedField) - 1)
                    Dim ctrl As Control = Table.GetControlFromPosition(Column - 1, i)
                    If Not ctrl Is Nothing Then
                        Table.SetColumn(ctrl, Column + Table.GetColumnSpan(CurrentlySelectedField) - 1)
                    End If
                Next

                Table.Controls.Add(CurrentlySelectedField, Column - 1, Row)
                SetControlItemPositions()
                Table.Visible = True
                'Adjust the dimensions of any labels, controls or grids so that they don't overlap
                UpdateLabelWidths(Column)
                UpdateLabelWidths(Column - 1)

            End If
        End If
    End Sub

    ''' <summary>
    ''' Swaps with the control just past the field's column span, which moves into the field's first
    ''' column while the field shifts one right. E.g. a field at column 0 spanning two columns: the
    ''' control at column 2 goes to column 0 and the field then starts at column 1.
    ''' </summary>
    Private Sub btnFieldRight_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnFieldRight.Click

        If Not CurrentlySelectedField Is Nothing AndAlso CType(CurrentlySelectedControl.LayoutPosition, TableLayoutPosition).Column < Screen.NumCols - 1 Then
            Dim Column As Integer = GetColumn(CurrentlySelectedField)
            Dim Row As Integer = GetRow(CurrentlySelectedField)
            Table.Controls.Remove(CurrentlySelectedField)
            'Get the row span for this scroll and redo the column value for all of those controls
            For i = Row To Row + (Table.GetRowSpan(CurrentlySelectedField) - 1)
                Dim ctrl As Control = Table.GetControlFromPosition(Column + Table.GetColumnSpan(CurrentlySelectedField), i)
                If Not ctrl Is Nothing Then
                    Table.SetColumn(ctrl, Column)
                End If
            Next
            Table.Controls.Add(CurrentlySelectedField, Column + 1, Row)
            SetControlItemPositions()
            Table.Visible = True
            'Adjust the dimensions of any labels, controls or grids so that they don't overlap
            UpdateLabelWidths(Column + 1)
            UpdateLabelWidths(Column)
        End If

    End Sub

    ''' <summary>
    ''' Disables Add Field and opens the add-field dialog modelessly, owned by this form and handed
    ''' this form as well.
    ''' </summary>
    Private Sub btnAddField_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnAddField.Click

        Dim fields As New FieldList(Me.CustomTable, Screen)
        Dim blnFound As Boolean = False
        btnAddField.Enabled = False

        Dim dialog As New AddFieldToScreenDialog(Me.CustomTable, Screen, Me)
        dialog.Show(Me)

    End Sub

    Private Sub btnRemoveField_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnRemoveField.Click

        ' Only the Screen model is changed here; taking the control out of the table is left to
        ' Screen_ControlRemoved, which Load subscribed.
        If Not CurrentlySelectedField Is Nothing Then
            Screen.RemoveControl(CurrentlySelectedField.ControlItem)
        End If

    End Sub

    Private Sub btnDesignMode_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnDesignMode.Click
        ' Permission checks and all mode switching happen in the DesignMode setter.
        DesignMode = Not DesignMode
    End Sub

    Private Sub btnFieldProperties_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnFieldProperties.Click

        If Not CurrentlySelectedField Is Nothing Then

            ' A new window is made when none exists or the last one is hidden or closed; a visible
            ' one is reused, and it already follows the selection through CurrentlySelectedField.
            If Me.FieldProperties Is Nothing OrElse Not Me.FieldProperties.Visible Then _
                FieldProperties = New FieldProperties(CurrentlySelectedField.ControlItem)

            'Some strange behavior here.  Assume that I want to put the window to the right of this one and the bottom right edge of this one is
            'fully visible on the screen except that the properties window your width bigger than this form, then when you make the form visible
            'it will make it move out of view.  Keeping the form not visible while I change "properties.Location" takes care of this behaviour 
            'for now.  But there is more odd behavior.
            Me.FieldProperties.Visible = False
            Me.FieldProperties.Show(Me)
            Dim Left As Integer = 0

            'See if the properties window fits completely beside the form.  If not, move it back left enough so it does
            If Not Me.FieldProperties.Width + Me.Right > System.Windows.Forms.Screen.FromControl(Me).Bounds.Right Then
                Left = Me.Right
            Else
                Left = System.Windows.Forms.Screen.FromControl(Me).Bounds.Right - Me.FieldProperties.Width
            End If

            ' The window's top sits 150 pixels below the form's top.
            Me.FieldProperties.Location = New System.Drawing.Point(Left, Me.Top + 150)
            Me.FieldProperties.Visible = True
        End If

    End Sub

    ''' <summary>
    ''' The chosen colour goes to the swatch, the table and the Screen, so the Screen keeps the new
    ''' background.
    ''' </summary>
    Private Sub picBackgroundColor_ClickgbBackgroundColor_Click(ByVal sender As Object, ByVal e As EventArgs) Handles gbBackgroundColor.Click, picBackgroundColor.Click
        Dim c As New ColorDialog
        c.Color = picBackgroundColor.BackColor
        If c.ShowDialog(Me) = System.Windows.Forms.DialogResult.OK Then
            picBackgroundColor.BackColor = c.Color
            Table.BackColor = c.Color
            Screen.TableBackColor = c.Color
        End If
    End Sub

    Private Sub btnAddImage_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnAddImage.Click
        Dim ofd As New OpenFileDialog
        ofd.Filter = "Pictures|*.gif;*.png;*.jpg|All Files|*.*"
        If ofd.ShowDialog(Me) = System.Windows.Forms.DialogResult.OK Then

            ' The file is loaded before any free cell is sought, so an unreadable file throws here
            ' and nothing is added.
            Dim NewImage As Image = Drawing.Image.FromFile(ofd.FileName)

            'Add to the very first blank space
            Dim blnFound As Boolean = False
            ' Scans rows from 0 and only the first three columns, fewer on narrower screens;
            ' blnFound lets only the first empty cell receive the picture. E.g. with (0,0) taken
            ' and (0,1) empty it goes to row 0, column 1; a full area adds nothing and shows no
            ' message.
            For row As Integer = 0 To Table.RowCount - 1
                For col As Integer = 0 To Math.Min(2, (Table.ColumnCount - 1))
                    If Not blnFound AndAlso Table.GetControlFromPosition(col, row) Is Nothing Then
                        Log.WriteToLog("Adding a new picture to the screen at " & row & ", " & col, Log.DiagnosticLevel.InfoLog)

                        Screen.AddControl(New ControlItem(NewImage, _
                                                          New TableLayoutPosition(row, col, 1, 1), _
                                                          Screen))
                        blnFound = True
                    End If
                Next
            Next
        End If
    End Sub

    Private Sub btnAddText_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnAddText.Click
        'Add to the very first blank space
        Dim blnFound As Boolean = False
        For row As Integer = 0 To Table.RowCount - 1
            For col As Integer = 0 To Math.Min(2, (Table.ColumnCount - 1))
                If Not blnFound AndAlso Table.GetControlFromPosition(col, row) Is Nothing Then
                    ' blnFound is set before asking, so a cancelled or empty answer still ends the
                    ' search and nothing is added.
                    blnFound = True
                    'Ask for the new text for the label
                    Dim newText As String = "" + InputBox("What text would you like to have in the label?", "Text", , , )
                    If Not String.IsNullOrEmpty(newText) Then
                        Log.WriteToLog("Adding a new text control to the screen at " & row & ", " & col, Log.DiagnosticLevel.InfoLog)

                        Screen.AddControl(New ControlItem(newText, _
                                                          New TableLayoutPosition(row, col, 1, 1), _
                                                          Screen))
                    End If
                End If
            Next
        Next
    End Sub

    Private Sub btnEditScript_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnEditScript.Click
        ' Requires the Scripting feature. A screen with no script gets a new one registered with
        ' the script manager before the editor opens, so that registration stays even if the
        ' editor is closed without changes.
        If MetadataManager.ContainsFeature(Globals.Features.Scripting) Then
            Dim screeneditor As New ScriptEditor(MetadataManager)
            Dim script As TeldaFen.Scripting.Script = MetadataManager.ScriptManager.Script(Screen)

            If script Is Nothing Then
                script = New TeldaFen.Scripting.Script(MetadataManager)
                script.Screen = Screen
                MetadataManager.ScriptManager.AddScript(script)
            End If

            screeneditor.Script = script

            screeneditor.ShowDialog(Me)
        Else
            FeatureNotAvailable()
        End If
    End Sub

    Private Sub lnkSaveMetadata_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkSaveMetadata.LinkClicked
        If MsgBox("Warning!  It is not recommended that you save using this method.  Are you sure you want to continue?", _
                  MsgBoxStyle.YesNo _
                  ) = MsgBoxResult.Yes Then
            ' After a confirmation, writes the metadata straight to MetadataFile under the label
            ' "Manual SubEntity Save".
            MetadataManager.Save(MetadataManager.MetadataFile, "Manual SubEntity Save")
        End If
    End Sub

    Protected Overrides Sub btnOK_Click(ByVal sender As Object, ByVal e As EventArgs)
        Try

            Dim blnHasErrors As Boolean = False

            ' Browse users skip everything below: nothing is saved, blnHasErrors stays False and
            ' the dialog simply closes.
            If MetadataManager.IsBrowseUser Then
                'Do nothing
            Else

                ' Design mode is left before saving, and the form size is stored on the Screen
                ' whether or not a record is loaded.
                If DesignMode Then DesignMode = False
                Screen.ScreenSize = Me.Size

                ' Without a SubEntity there is nothing to check or save, so only the screen size
                ' is kept before closing.
                If Not SubEntity Is Nothing Then

                    If Not SuppressScripting Then
                        If ScreenScript IsNot Nothing Then

                            'Run the application's scripting to if about to close.
                            Try
                                ' The script may set Cancel to keep the dialog open; a script that
                                ' throws is logged and treated as not cancelling.
                                Dim args As New ScriptOnBeforeCloseEventArgs("OK", False)
                                ScreenScript.OnBeforeClose(args)
                                If args.Cancel Then
                                    Me.DialogResult = System.Windows.Forms.DialogResult.None
                                    Exit Sub
                                End If
                            Catch ex As Exception
                                Log.WriteToLog("There was an error running a script.", ex, Log.DiagnosticLevel.ErrorLog)
                            End Try

                        End If
                    End If

                    Try
                        ' Each control is validated in turn and the loop stops at the first one
                        ' whose HasError is set.
                        For Each screenItem As TeldaFen.Layout.ControlItem In Screen.Controls
                            If Not screenItem Is Nothing AndAlso Not screenItem.FieldControl Is Nothing Then
                                screenItem.FieldControl.PerformValidation()
                                If screenItem.FieldControl.HasError Then
                                    blnHasErrors = True
                                    Exit For
                                End If
                            End If
                        Next
                    Catch ex As Exception
                        Log.WriteToLog("There was an error checking if a control has an error set.", ex, Log.DiagnosticLevel.ErrorLog)
                        blnHasErrors = False
                    End Try

                    ' The record is written after the script and only when every field check passes,
                    ' and the calculations then read it as stored.
                    If Not blnHasErrors Then
                        Try
                            ' A failed save is logged, marks the attempt as failed and keeps the
                            ' dialog open.
                            SubEntity.Update()
                        Catch ex As Exception
                            Log.WriteToLog("There was an error saving the record.", ex, Log.DiagnosticLevel.ErrorLog)
                            blnHasErrors = True
                            Me.DialogResult = System.Windows.Forms.DialogResult.None
                        End Try

                        ' Recalculates each calculation for this table whose relationship's child
                        ' table is this table, passing this record, and refreshes the current view
                        ' after each one.
                        Dim calcs As List(Of Calculation) = MetadataManager.GetCalculations(Me.CustomTable)

                        For Each c In calcs
                            If c.Relationship.ChildTable Is Me.CustomTable Then
                                c.Calculate(Me.SubEntity)
                                MetadataManager.ActUI.CurrentView.RefreshView()
                            End If
                        Next

                    Else
                        ' Any field error keeps the dialog open and tells the user to look for the
                        ' red circles.
                        Me.DialogResult = System.Windows.Forms.DialogResult.None
                        MsgBox("You cannot save this record until you fix all errors.  Look for the red circle next to fields.", MsgBoxStyle.Information)
                    End If

                End If
            End If

            'Close the field properties box.
            If Not Me.FieldProperties Is Nothing Then Me.FieldProperties.Close()

            ' This is a single-line If, so setting DialogResult to OK and Close both run only when
            ' no error was found.
            If blnHasErrors = False Then Me.DialogResult = System.Windows.Forms.DialogResult.OK : Close()

        Catch ex As Exception
            ' Anything unexpected is shown to the user in full rather than logged.
            MsgBox(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Closes the properties window and leaves design mode first; the script can then stop Cancel
    ''' the same way it can stop OK.
    ''' </summary>
    Protected Overrides Sub btnCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs)

        'Close the field properties box.
        If Not Me.FieldProperties Is Nothing Then Me.FieldProperties.Close()

        If DesignMode Then DesignMode = False

        If Not SuppressScripting Then
            If ScreenScript IsNot Nothing Then

                'Run the application's scripting to if about to close.
                Try
                    Dim args As New ScriptOnBeforeCloseEventArgs("Cancel", False)
                    ScreenScript.OnBeforeClose(args)
                    If args.Cancel Then
                        Me.DialogResult = System.Windows.Forms.DialogResult.None
                        Exit Sub
                    End If
                Catch ex As Exception
                    Log.WriteToLog("There was an error running a script.", ex, Log.DiagnosticLevel.ErrorLog)
                End Try

            End If
        End If

        ' Calls Field.ResetValue with each field control's Entity before closing; items with no
        ' Field, such as grids, pictures and text, are skipped.
        For Each screenItem As TeldaFen.Layout.ControlItem In Screen.Controls
            If Not screenItem Is Nothing AndAlso Not screenItem.FieldControl Is Nothing Then
                If Not screenItem.Field Is Nothing Then
                    screenItem.Field.ResetValue(screenItem.FieldControl.Entity)
                End If
            End If
        Next

        Close()

    End Sub

    ''' <summary>
    ''' Accepts the same three payloads as Table_DragOver: a Field, a Relationship, or a grid's
    ''' selected rows, whose first row's ListObject is taken as the Field. Drops only arrive when
    ''' DragOver set an effect, which it does only in design mode.
    ''' </summary>
    Private Sub Table_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles Table.DragDrop

        ' Only the first format the data reports, with conversions allowed, is read.
        Dim item As Object = e.Data.GetData(e.Data.GetFormats(True)(0))

        Dim f As Field = Nothing
        Dim r As Relationship = Nothing

        If item.GetType Is GetType(Field) Then
            f = CType(item, Field)
        ElseIf item.GetType Is GetType(Relationship) Then
            r = CType(item, Relationship)
        ElseIf item.GetType Is GetType(Infragistics.Win.UltraWinGrid.SelectedRowsCollection) Then
            If item.Count > 0 Then
                f = item(0).ListObject
            End If
        End If

        If Not f Is Nothing OrElse Not r Is Nothing Then

            ' pt holds the column in X and the row in Y, each -1 outside the grid; when both are
            ' -1 the add methods fall back to finding the first free cell.
            Dim pt As Point = GetRowColFromScreenCoords(e.X, e.Y)

            If Not f Is Nothing Then
                AddFieldToScreen(f, pt.Y, pt.X)
                UpdateLabelWidths(pt.X)
            ElseIf Not r Is Nothing Then
                AddGridToScreen(r, pt.Y, pt.X)
                UpdateLabelWidths(pt.X)
            End If

            ' Clears the highlight left by Table_DragOver by restoring each field control's own
            ' background colour.
            For Each ctrl As Control In Table.Controls
                If ctrl.GetType Is GetType(ACTFieldControl) Then
                    CType(ctrl, ACTFieldControl).SetSelectedMode = False
                    CType(ctrl, ACTFieldControl).BackColor = CType(ctrl, ACTFieldControl).ControlItem.FieldBackgroundColor
                End If
            Next

        End If
    End Sub

    ''' <summary>
    ''' On every move over the table, resets all field controls and paints the cell under the
    ''' pointer light yellow; outside design mode Effect stays None, so nothing can be dropped.
    ''' </summary>
    Private Sub Table_DragOver(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles Table.DragOver

        If DesignMode Then

            Dim item As Object = e.Data.GetData(e.Data.GetFormats(True)(0))

            Dim f As Field = Nothing
            Dim r As Relationship = Nothing

            If item.GetType Is GetType(Field) Then
                f = CType(item, Field)
            ElseIf item.GetType Is GetType(Relationship) Then
                r = CType(item, Relationship)
            ElseIf item.GetType Is GetType(Infragistics.Win.UltraWinGrid.SelectedRowsCollection) Then
                If item.Count > 0 Then
                    f = item(0).ListObject
                End If
            End If

            If Not f Is Nothing OrElse Not r Is Nothing Then

                Dim pt As Point = GetRowColFromScreenCoords(e.X, e.Y)

                ' A cell is looked up only when both coordinates are inside the grid.
                Dim SC As ACTFieldControl = If(pt.X >= 0 AndAlso pt.Y >= 0, Table.GetControlFromPosition(pt.X, pt.Y), Nothing)
                Dim ctrl As Control = Nothing
                For Each c As Control In Table.Controls

                    If c.GetType Is GetType(ACTFieldControl) Then
                        CType(c, ACTFieldControl).SetSelectedMode = False
                        CType(c, ACTFieldControl).BackColor = CType(c, ACTFieldControl).ControlItem.FieldBackgroundColor
                    Else
                        ctrl = c
                    End If
                Next

                If Not ctrl Is Nothing Then Table.Controls.Remove(ctrl)

                If SC IsNot Nothing Then
                    SC.BackColor = System.Drawing.Color.LightYellow
                End If

                e.Effect = DragDropEffects.Copy

            End If
        End If

    End Sub

    Private Sub chkGridlines_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkGridlines.CheckedChanged
        ' The same border choice the DesignMode setter makes on entry, applied live as the box is
        ' toggled.
        If chkGridlines.Checked Then
            Table.CellBorderStyle = TableLayoutPanelCellBorderStyle.Inset
        Else
            Table.CellBorderStyle = TableLayoutPanelCellBorderStyle.None
        End If
    End Sub

    Private Sub btnHelp_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnHelp.Click

        ' With a network, opens the online designer page for local managers and administrators and
        ' the user-functions page for everyone else; offline, it opens DesignerHelp.pdf from
        ' ProgramFilesFolder.
        If My.Computer.Network.IsAvailable Then
            If (MetadataManager.IsUserAdministrator OrElse MetadataManager.IsUserManager) AndAlso Not MetadataManager.IsRemoteDatabase Then
                System.Diagnostics.Process.Start("http://www.vendor-help.example/help/designerhelp/default.htm")
            Else
                System.Diagnostics.Process.Start("http://www.vendor-help.example/help/designerhelp/User_Functions.htm")
            End If
        Else
            Try
                System.Diagnostics.Process.Start(ProgramFilesFolder & "\DesignerHelp.pdf")
            Catch ex As Win32Exception
                MsgBox("Unable to find file 'DesignerHelp.pdf'")
            Catch ex As Exception
                MsgBox("Unable to load the help file.  The help file is in PDF format.  If you " & _
                       "do not have Adobe Acrobat Reader installed, please install it and try again")
            End Try
        End If

    End Sub

#End Region

#Region "Public Methods"

    'Use this if you're dragging and dropping a grid
    Public Sub AddGridToScreen(ByVal relationship As Relationship)
        ' Row and column -1 together ask for automatic placement in the first free cell.
        AddGridToScreen(relationship, -1, -1)
    End Sub

    'Use this if you're dragging and dropping a grid
    Public Sub AddGridToScreen(ByVal relationship As Relationship, ByVal R As Integer, ByVal C As Integer)

        ' Automatic placement makes two passes over rows from 1: first in columns 0 and 1 only,
        ' then in every column, adding the grid at the first empty cell with span arguments 1, 2;
        ' row 0 is never chosen. If both passes fail, the user is told to add rows or rearrange.
        If R = -1 AndAlso C = -1 Then
            'Add to the very first blank space
            Dim blnFound As Boolean = False
            For row As Integer = 1 To Table.RowCount - 1
                For col As Integer = 0 To Math.Min(1, (Table.ColumnCount - 1))
                    If Not blnFound AndAlso Table.GetControlFromPosition(col, row) Is Nothing Then

                        Log.WriteToLog("Adding a new grid to the screen: " & relationship.RelationshipName & " at " & row & ", " & col, Log.DiagnosticLevel.InfoLog)

                        Screen.AddControl(New ControlItem(relationship, _
                                                          New TableLayoutPosition(row, col, 1, 2), _
                                                          Screen))
                        blnFound = True
                    End If
                Next
            Next

            'Try again in any column
            For row As Integer = 1 To Table.RowCount - 1
                For col As Integer = 0 To Table.ColumnCount - 1
                    If Not blnFound AndAlso Table.GetControlFromPosition(col, row) Is Nothing Then

                        Log.WriteToLog("Adding a new grid to the screen: " & relationship.RelationshipName & " at " & row & ", " & col, Log.DiagnosticLevel.InfoLog)

                        Screen.AddControl(New ControlItem(relationship, _
                                                          New TableLayoutPosition(row, col, 1, 2), _
                                                          Screen))
                        blnFound = True
                    End If
                Next
            Next

            If Not blnFound Then
                MsgBox("A suitable location could not be found to add the new field.  You need to add " & _
                       "more rows to this screen before you can add additional fields, or you need to " & _
                       "rearrange your layout so that more fields can be added.  To do this, close the screen " & _
                       "editor and then click on the Screen Properties hyperlink.", MsgBoxStyle.Information)
            End If
        Else

            ' An explicit cell either moves or adds. If the grid is already on the screen, its
            ' control is lifted out as exchangeCell, unless it already sits at R, C, which ends
            ' the method.
            Try

                Dim intCurrentColumn As Integer = -1
                Dim intCurrentRow As Integer = -1
                Dim exchangeCell As ACTFieldControl = Nothing

                'Are we currently replacing a control already on the screen?
                If Screen.ContainsGrid(relationship) Then
                    For Each screenItem As TeldaFen.Layout.ControlItem In Screen.Controls
                        If screenItem.Relationship Is relationship Then
                            intCurrentColumn = CType(screenItem.LayoutPosition, TableLayoutPosition).Column
                            intCurrentRow = CType(screenItem.LayoutPosition, TableLayoutPosition).Row
                            If intCurrentColumn = C AndAlso intCurrentRow = R Then
                                'Do nothing, the field is already in the right place.
                                Exit Sub
                            End If
                            exchangeCell = Table.GetControlFromPosition(intCurrentColumn, intCurrentRow)
                            Table.Controls.Remove(exchangeCell)
                            Exit For
                        End If
                    Next
                End If

                ' Occupied target with a moved grid: the two controls trade cells in their
                ' TableLayoutPositions and in the table. E.g. moving from row 1, column 0 onto a
                ' control at row 3, column 1 sends that control to row 1, column 0. A new grid is
                ' added at R, C through Screen.AddControl.
                Dim New_DropCell As ACTFieldControl = Table.GetControlFromPosition(C, R)

                If Not New_DropCell Is Nothing Then
                    If Not exchangeCell Is Nothing Then
                        CType(New_DropCell.ControlItem.LayoutPosition, TableLayoutPosition).Row = intCurrentRow
                        CType(New_DropCell.ControlItem.LayoutPosition, TableLayoutPosition).Column = intCurrentColumn
                        CType(exchangeCell.ControlItem.LayoutPosition, TableLayoutPosition).Row = R
                        CType(exchangeCell.ControlItem.LayoutPosition, TableLayoutPosition).Column = C

                        Table.Controls.Add(New_DropCell, intCurrentColumn, intCurrentRow)
                        Table.Controls.Add(exchangeCell, C, R)
                    Else
                        Screen.AddControl(New ControlItem(relationship, _
                                                           New TableLayoutPosition(R, C, 1, 1), _
                                                           Screen))

                    End If
                    Table.Visible = True
                    ' intCurrentColumn is -1 when nothing was moved, and UpdateLabelWidths ignores
                    ' negative columns.
                    UpdateLabelWidths(intCurrentColumn)
                    UpdateLabelWidths(C)
                Else

                    ' Empty target: a moved grid takes the cell directly, and a new one is added
                    ' through Screen.AddControl with a one-by-one position.
                    If Not exchangeCell Is Nothing Then
                        CType(exchangeCell.ControlItem.LayoutPosition, TableLayoutPosition).Row = R
                        CType(exchangeCell.ControlItem.LayoutPosition, TableLayoutPosition).Column = C

                        Table.Controls.Add(exchangeCell, C, R)

                    Else
                        Screen.AddControl(New ControlItem(relationship, _
                                                           New TableLayoutPosition(R, C, 1, 1), _
                                                           Screen))

                    End If


                End If


            Catch ex As Exception
                ' Failures are logged with an empty message and the layout is left as far as it
                ' got.
                Log.WriteToLog("", ex, Log.DiagnosticLevel.ErrorLog)
            End Try

        End If

    End Sub

    'Use this if you're dragging and dropping a field
    Public Sub AddFieldToScreen(ByVal f As Field)
        ' Row and column -1 together ask for automatic placement in the first free cell.
        AddFieldToScreen(f, -1, -1)
    End Sub

    'Use this if you're dragging and dropping a field
    Private Sub AddFieldToScreen(ByVal f As Field, ByVal R As Integer, ByVal C As Integer)

        ' Same two-pass search as AddGridToScreen, but fields get a one-by-one position. E.g. on a
        ' three-column screen with (1,0) and (1,1) taken, the first pass uses (2,0) if free; the
        ' second pass matters only when every row from 1 is full in columns 0 and 1.
        If R = -1 AndAlso C = -1 Then
            'Add to the very first blank space
            Dim blnFound As Boolean = False
            For row As Integer = 1 To Table.RowCount - 1
                For col As Integer = 0 To Math.Min(1, (Table.ColumnCount - 1))
                    If Not blnFound AndAlso Table.GetControlFromPosition(col, row) Is Nothing Then

                        Log.WriteToLog("Adding a new field to the screen: " & f.DisplayName & " at " & row & ", " & col, _
                                       Log.DiagnosticLevel.InfoLog)

                        Screen.AddControl(New ControlItem(f, _
                                                          New TableLayoutPosition(row, col, 1, 1), _
                                                          Screen))
                        blnFound = True
                    End If
                Next
            Next

            'Try again without the shift down
            For row As Integer = 1 To Table.RowCount - 1
                For col As Integer = 0 To Table.ColumnCount - 1
                    If Not blnFound AndAlso Table.GetControlFromPosition(col, row) Is Nothing Then

                        Log.WriteToLog("Adding a new field to the screen: " & f.DisplayName & " at " & row & ", " & col, _
                                       Log.DiagnosticLevel.InfoLog)

                        Screen.AddControl(New ControlItem(f, _
                                                          New TableLayoutPosition(row, col, 1, 1), _
                                                          Screen))
                        blnFound = True
                    End If
                Next
            Next

            If Not blnFound Then
                MsgBox("A suitable location could not be found to add the new field.  You need to add more rows to this screen " + _
                       "before you can add additional fields, or you need to rearrange your " + _
                       "layout so that more fields can be added.  To do this, close the screen editor and then click " + _
                       "on the Screen Properties hyperlink.", MsgBoxStyle.Information)
            End If


        Else

            ' An existing field is moved: its control comes out of the table unless it already
            ' sits at R, C, which ends the method.
            Try

                Dim intCurrentColumn As Integer = -1
                Dim intCurrentRow As Integer = -1
                Dim exchangeCell As ACTFieldControl = Nothing

                'Are we currently replacing a control already on the screen?
                If Screen.ContainsField(f) Then
                    For Each screenItem As TeldaFen.Layout.ControlItem In Screen.Controls
                        If screenItem.Field Is f Then
                            intCurrentColumn = CType(screenItem.LayoutPosition, TableLayoutPosition).Column
                            intCurrentRow = CType(screenItem.LayoutPosition, TableLayoutPosition).Row
                            If intCurrentColumn = C AndAlso intCurrentRow = R Then
                                'Do nothing, the field is already in the right place.
                                Exit Sub
                            End If
                            exchangeCell = Table.GetControlFromPosition(intCurrentColumn, intCurrentRow)
                            Table.Controls.Remove(exchangeCell)
                            Exit For
                        End If
                    Next
                End If

                ' Swap or add exactly as for grids: an occupied target trades cells with the moved
                ' control, and both positions are rewritten before the controls are added back to
                ' the table.
                Dim New_DropCell As ACTFieldControl = Table.GetControlFromPosition(C, R)

                If Not New_DropCell Is Nothing Then
                    If Not exchangeCell Is Nothing Then
                        CType(New_DropCell.ControlItem.LayoutPosition, TableLayoutPosition).Row = intCurrentRow
                        CType(New_DropCell.ControlItem.LayoutPosition, TableLayoutPosition).Column = intCurrentColumn
                        CType(exchangeCell.ControlItem.LayoutPosition, TableLayoutPosition).Row = R
                        CType(exchangeCell.ControlItem.LayoutPosition, TableLayoutPosition).Column = C
                        Table.Controls.Add(New_DropCell, intCurrentColumn, intCurrentRow)
                        Table.Controls.Add(exchangeCell, C, R)
                    Else
                        Screen.AddControl(New ControlItem(f, _
                                                          New TableLayoutPosition(R, C, 1, 1), _
                                                          Screen))
                    End If
                    Table.Visible = True
                    ' intCurrentColumn is -1 when nothing was moved, and such columns are ignored.
                    UpdateLabelWidths(intCurrentColumn)
                    UpdateLabelWidths(C)
                Else
                    If Not exchangeCell Is Nothing Then
                        CType(exchangeCell.ControlItem.LayoutPosition, TableLayoutPosition).Row = R
                        CType(exchangeCell.ControlItem.LayoutPosition, TableLayoutPosition).Column = C
                        Table.Controls.Add(exchangeCell, C, R)
                    Else
                        Screen.AddControl(New ControlItem(f, _
                                                          New TableLayoutPosition(R, C, 1, 1), _
                                                          Screen))
                    End If
                End If


            Catch ex As Exception
                Log.WriteToLog("", ex, Log.DiagnosticLevel.ErrorLog)
            End Try

        End If
    End Sub

    'Picks the width of the longest label and then applies that to all labels in that column
    Public Sub UpdateLabelWidths(ByVal Column As Integer)

        ' Two passes down the column. The first finds the widest visible label among non-label
        ' items whose model column equals this column, so controls spanning in from the left are
        ' skipped. The second gives every visible label starting in this column that width plus 2.
        ' E.g. labels of 58.3 and 71.9 pixels round to 72 as an Integer, so both become 74 wide.
        Try

            ' Negative columns, such as -1 from a drop outside the grid or from a new item, are
            ' ignored.
            If Column >= 0 Then

                Dim g As Graphics = Nothing
                ' With no Graphics, from a disposed form or a failed creation, nothing is measured
                ' or changed.
                If Not Me.IsDisposed Then
                    Try
                        g = Me.CreateGraphics
                    Catch ex As Exception
                    End Try
                End If

                If Not g Is Nothing Then

                    Dim intMaxLabelWidth As Integer = 0
                    For i As Integer = 0 To Table.RowCount - 1

                        Dim ctrl As Object = Table.GetControlFromPosition(Column, i)
                        If Not ctrl Is Nothing AndAlso ctrl.GetType Is GetType(ACTFieldControl) Then

                            Dim fieldControl As ACTFieldControl = Table.GetControlFromPosition(Column, i)
                            ' A control whose label cannot be measured is skipped and does not
                            ' stop the pass.
                            Try
                                If Not fieldControl Is Nothing AndAlso Not fieldControl.IsDisposed AndAlso Not fieldControl.ControlItem.IsLabel Then
                                    If CType(fieldControl.ControlItem.LayoutPosition, TableLayoutPosition).Column = Column And fieldControl.LabelVisible Then
                                        If g.MeasureString(fieldControl.LabelText, fieldControl.LabelFont).Width > intMaxLabelWidth Then
                                            intMaxLabelWidth = Me.CreateGraphics.MeasureString(fieldControl.LabelText, fieldControl.LabelFont).Width
                                        End If
                                    End If
                                End If
                            Catch ex As Exception
                            End Try
                        End If

                    Next

                    For i As Integer = 0 To Table.RowCount - 1

                        Dim ctrl As Object = Table.GetControlFromPosition(Column, i)
                        If Not ctrl Is Nothing AndAlso ctrl.GetType Is GetType(ACTFieldControl) Then

                            Dim fieldControl As ACTFieldControl = Table.GetControlFromPosition(Column, i)
                            If Not fieldControl Is Nothing AndAlso Not fieldControl.IsDisposed Then
                                If CType(fieldControl.ControlItem.LayoutPosition, TableLayoutPosition).Column = Column AndAlso fieldControl.LabelVisible Then
                                    fieldControl.LabelWidth = intMaxLabelWidth + 2
                                End If
                            End If
                        End If
                    Next
                End If


            End If

        Catch ex As Exception
            Log.WriteToLog("Error setting label widths.", ex, Log.DiagnosticLevel.ErrorLog)
        End Try

    End Sub

#End Region

#Region "Private Methods"

    ''' <summary>
    ''' Detaches the Screen events first, so no control is added or removed while the table is torn
    ''' down, then unwires and disposes each field control and finally the table itself. Table is
    ''' Nothing afterwards, which the span handlers check for.
    ''' </summary>
    Private Sub UnloadScreen()

        Table.SuspendLayout()

        'Remove the screen from the table
        RemoveHandler Screen.ControlAdded, AddressOf Screen_ControlAdded
        RemoveHandler Screen.ControlRemoved, AddressOf Screen_ControlRemoved

        'Take each control out of the table control and remove the control; work on a copy, as
        'disposing a control removes it from the table
        For Each ctrl In New ArrayList(Table.Controls)
            Try
                If ctrl.GetType Is GetType(ACTFieldControl) Then

                    Dim SC As ACTFieldControl = ctrl
                    Dim ctrlItem As ControlItem = SC.ControlItem
                    Dim pos As TableLayoutPosition = ctrlItem.LayoutPosition
                    RemoveHandler pos.RowSpanChanged, AddressOf ControlItem_RowSpanChanged
                    RemoveHandler pos.ColumnSpanChanged, AddressOf ControlItem_ColumnSpanChanged

                    RemoveHandler SC.MouseDown, AddressOf ScreenControl_MouseDown
                    RemoveHandler SC.MouseMove, AddressOf ScreenControl_MouseMoved
                    RemoveHandler SC.FieldChanged, AddressOf ScreenControl_FieldChanged
                    SC.CleanUp()
                    SC.Dispose()
                    SC = Nothing

                End If
            Catch ex As Exception
                Log.WriteToLog("There was an error unloading a control from the screen.", ex, Log.DiagnosticLevel.ErrorLog)
            End Try
        Next

        Table.Controls.Clear()
        Table.ResumeLayout()
        Table.Dispose()
        Table = Nothing

        GC.Collect()

    End Sub

    ''' <summary>
    ''' Numbers controls in reading order: row by row for Horizontal, otherwise column by column. A
    ''' spanning control found in several cells is numbered only once, thanks to the list. E.g. A at
    ''' (row 0, col 0), B at (0, 1), C at (1, 0): horizontal gives A 0, B 1, C 2; vertical gives A
    ''' 0, C 1, B 2.
    ''' </summary>
    Private Sub SetTabOrder()

        Dim intOrder As Integer = 0
        Dim list As New ArrayList

        If Screen.TabOrder = TeldaFen.Layout.Screen.TabOrderType.Horizontal Then
            For i As Integer = 0 To Table.RowCount
                For j As Integer = 0 To Table.ColumnCount
                    Dim SC As Control = Table.GetControlFromPosition(j, i)
                    If Not SC Is Nothing AndAlso Not list.Contains(SC) Then
                        SC.TabIndex = intOrder
                        list.Add(SC)
                        intOrder += 1
                    End If
                Next
            Next
        Else
            For j As Integer = 0 To Table.ColumnCount
                For i As Integer = 0 To Table.RowCount
                    Dim SC As Control = Table.GetControlFromPosition(j, i)
                    If Not SC Is Nothing AndAlso Not list.Contains(SC) Then
                        SC.TabIndex = intOrder
                        list.Add(SC)
                        intOrder += 1
                    End If
                Next
            Next
        End If

    End Sub

    ''' <summary>
    ''' Scans column by column, top to bottom, and returns the row of the first cell holding the
    ''' control, or 0 if none does.
    ''' </summary>
    Private Function GetRow(ByVal Control As Control) As Integer

        For i As Integer = 0 To Table.ColumnCount
            For j As Integer = 0 To Table.RowCount
                If Table.GetControlFromPosition(i, j) Is Control Then
                    Return j
                End If
            Next
        Next
        Return 0

    End Function

    ''' <summary>
    ''' Same column-by-column scan as GetRow, returning the column of the first cell holding the
    ''' control, or 0 if none does.
    ''' </summary>
    Private Function GetColumn(ByVal Control As Control) As Integer

        For i As Integer = 0 To Table.ColumnCount
            For j As Integer = 0 To Table.RowCount
                If Table.GetControlFromPosition(i, j) Is Control Then
                    Return i
                End If
            Next
        Next
        Return 0

    End Function

    ''' <summary>
    ''' Copies the table's placement back into the model: scanning row by row, each ACTFieldControl
    ''' gets the row and column of the first cell where the scan finds it, and only once.
    ''' </summary>
    Private Sub SetControlItemPositions()

        Dim colRows As New ArrayList

        For j As Integer = 0 To Table.RowCount
            For i As Integer = 0 To Table.ColumnCount
                Dim ctrl As Object = Table.GetControlFromPosition(i, j)
                If Not ctrl Is Nothing AndAlso ctrl.GetType Is GetType(ACTFieldControl) Then
                    Dim SC As ACTFieldControl = Table.GetControlFromPosition(i, j)
                    If Not SC Is Nothing AndAlso Not colRows.Contains(SC) Then
                        CType(SC.ControlItem.LayoutPosition, TableLayoutPosition).Row = j
                        CType(SC.ControlItem.LayoutPosition, TableLayoutPosition).Column = i
                        colRows.Add(SC)
                    End If
                End If
            Next
        Next
    End Sub

    ''' <summary>
    ''' Chooses by kind of item, checking Field, then Relationship, then picture, then label. A
    ''' relationship without a child table, or an item of none of these kinds, yields Nothing, which
    ''' Screen_ControlAdded then skips. Every control starts 200 wide.
    ''' </summary>
    Private Function GetNewScreenControl(ByVal ControlItem As ControlItem) As ACTFieldControl

        If Not ControlItem.Field Is Nothing Then
            Dim SC As New ACTFieldControl
            SC.ControlItem = ControlItem
            If Not SubEntity Is Nothing Then SC.EntityList = SubEntityList
            SC.Entity = SubEntity
            SC.Field = ControlItem.Field
            SC.Width = 200
            SC.Name = ControlItem.Field.DisplayName
            ' The tooltip shows the field descriptor's display name.
            Dim t As New ToolTip
            t.SetToolTip(SC, ControlItem.Field.FieldDescriptor.DisplayName)
            Return SC
        ElseIf Not ControlItem.Relationship Is Nothing Then

            If ControlItem.Relationship.ChildTable IsNot Nothing Then
                Dim SC As New ACTFieldControl
                SC.ControlItem = ControlItem
                If Not SubEntity Is Nothing Then SC.EntityList = SubEntityList
                SC.Entity = SubEntity
                SC.Relationship = ControlItem.Relationship
                SC.Width = 200
                SC.Name = ControlItem.Relationship.RelationshipName

                Return SC

            End If

        ElseIf ControlItem.IsPicture Then

            Dim SC As New ACTFieldControl
            SC.ControlItem = ControlItem
            If Not SubEntity Is Nothing Then SC.EntityList = SubEntityList
            SC.EntityList = SubEntityList
            SC.Entity = SubEntity
            SC.Width = 200
            SC.Image = ControlItem.Picture

            Return SC

        ElseIf ControlItem.IsLabel Then

            Dim SC As New ACTFieldControl
            SC.ControlItem = ControlItem
            If Not SubEntity Is Nothing Then SC.EntityList = SubEntityList
            SC.EntityList = SubEntityList
            SC.Entity = SubEntity
            SC.Width = 200
            SC.LabelText = Me.Text

            Return SC

        End If
    End Function

    ''' <summary>
    ''' Maps a screen point, as DragEventArgs gives it, to a cell by adding row heights from the
    ''' table's top until the point lies above the running total, and column widths the same way.
    ''' E.g. table top at screen Y 200 with rows 30, 30 and 40 high: Y 245 passes 230, stops at 260
    ''' and gives row 1, while Y 305 is past 300 and gives -1.
    ''' </summary>
    Private Function GetRowColFromScreenCoords(ByVal X As Integer, ByVal Y As Integer) As Point

        Dim intRow As Integer = -1
        Dim intCol As Integer = -1
        ' Starts at the form's client origin in screen terms, offset by the table's
        ' display-rectangle location, plus the table's top within the form.
        Dim ptr As Integer = Me.PointToScreen(Me.Table.DisplayRectangle.Location).Y + Me.Table.Bounds.Y

        For i As Integer = 0 To Table.GetRowHeights.Length - 1
            ptr += Table.GetRowHeights(i)
            If Y < ptr Then
                intRow = i
                Exit For
            End If
        Next

        ptr = Me.PointToScreen(Me.Table.DisplayRectangle.Location).X + Me.Table.Bounds.X

        For i As Integer = 0 To Table.GetColumnWidths.Length - 1
            ptr += Table.GetColumnWidths(i)
            If X < ptr Then
                intCol = i
                Exit For
            End If
        Next

        ' Column goes in X and row in Y, which is why callers read pt.Y as the row.
        Return New Point(intCol, intRow)

    End Function

    ''' <summary>
    ''' Added with Application.AddMessageFilter while design mode is on, so it sees key-down
    ''' messages on the application's thread before they are dispatched, and turns arrow keys into
    ''' layout edits of the selected control.
    ''' </summary>
    Public Class KeyboardMessageFilter
        Implements IMessageFilter

        Const WM_KEYDOWN = &H100
        ''' <summary>
        ''' Set by the DesignMode setter when the filter is created and cleared when it is removed.
        ''' </summary>
        Public sef As SubEntityForm

        Public Function PreFilterMessage(ByRef m As Message) As Boolean Implements IMessageFilter.PreFilterMessage

            ' Does nothing unless a field is selected. On an arrow key, Shift alone resizes (28
            ' per step vertically, 5 horizontally), Control alone changes the row or column span,
            ' and any other modifier state, including none, moves the field through the matching
            ' button handler.
            If Not sef.CurrentlySelectedControl Is Nothing Then

                Select Case m.Msg

                    Case WM_KEYDOWN

                        ' WParam holds the virtual-key code: 37 to 40 are Left, Up, Right and
                        ' Down.
                        Select Case m.WParam.ToInt32

                            Case 38 'Up
                                ' ModifierKeys is compared for equality, so Shift+Control together
                                ' falls through to a plain move.
                                Select Case Control.ModifierKeys
                                    Case Keys.Shift
                                        sef.CurrentlySelectedControl.FieldControlHeight -= 28
                                    Case Keys.Control
                                        CType(sef.CurrentlySelectedControl.LayoutPosition, TableLayoutPosition).RowSpan -= 1
                                    Case Else
                                        sef.btnFieldUp_Click(Nothing, Nothing)
                                End Select

                            Case 40 'Down
                                Select Case Control.ModifierKeys
                                    Case Keys.Shift
                                        sef.CurrentlySelectedControl.FieldControlHeight += 28
                                    Case Keys.Control
                                        CType(sef.CurrentlySelectedControl.LayoutPosition, TableLayoutPosition).RowSpan += 1
                                    Case Else
                                        sef.btnFieldDown_Click(Nothing, Nothing)
                                End Select

                            Case 37 'Left
                                Select Case Control.ModifierKeys
                                    Case Keys.Shift
                                        sef.CurrentlySelectedControl.FieldControlWidth -= 5
                                    Case Keys.Control
                                        CType(sef.CurrentlySelectedControl.LayoutPosition, TableLayoutPosition).ColumnSpan -= 1
                                    Case Else
                                        sef.btnFieldLeft_Click(Nothing, Nothing)
                                End Select

                            Case 39 'Right
                                Select Case Control.ModifierKeys
                                    Case Keys.Shift
                                        sef.CurrentlySelectedControl.FieldControlWidth += 5
                                    Case Keys.Control
                                        CType(sef.CurrentlySelectedControl.LayoutPosition, TableLayoutPosition).ColumnSpan += 1
                                    Case Else
                                        sef.btnFieldRight_Click(Nothing, Nothing)
                                End Select
                        End Select
                End Select

            End If

            ' Returning False lets the key message carry on to the focused control after the
            ' layout edit.
            Return False

        End Function

    End Class

#End Region

End Class
