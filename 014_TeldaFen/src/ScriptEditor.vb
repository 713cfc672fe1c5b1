' Hosts the script editing dialog. On load it puts the script's source in the editor, sets up the
' VB parser's IntelliSense and snippets, and builds a tree of custom-table and entity fields that
' can be double-clicked into the code. OK copies the edited text into the script and compiles
' every script through the script manager. If that compile fails, OK lists the errors and keeps
' the dialog open; otherwise it stamps version, date and user. The Script property should be set
' before the form loads, or Load creates and registers a new one.
Imports Act.Framework
Imports EVTAVIK.Updater
Imports System.CodeDom.Compiler
Imports QWhale.Syntax.Parsers
Imports QWhale.Syntax

Public Class ScriptEditor
    Sub New(ByVal MetadataManager As MetaDataManager)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        _MetadataManager = MetadataManager
        ' OK closes the editor once its Click has compiled the script.
        btnOK.DialogResult = DialogResult.None

    End Sub

    Private _MetadataManager As MetaDataManager
    Private ReadOnly Property MetadataManager() As MetaDataManager
        Get
            Return _MetadataManager
        End Get
    End Property

    ''' <summary>
    ''' The script being edited; callers may assign it before showing the dialog, otherwise Load
    ''' creates one.
    ''' </summary>
    Private _Script As Scripting.Script
    Public Property Script() As Scripting.Script
        Get
            Return _Script
        End Get
        Set(ByVal value As Scripting.Script)
            _Script = value
        End Set
    End Property

    Private Sub ScriptEditor_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Without the scripting feature, Load stops here, so no script is created, no source is
        ' loaded and the tree stays empty.
        If Not Me.MetadataManager.ContainsFeature(TeldaFen.Globals.Features.Scripting) Then
            TeldaFen.Globals.FeatureNotAvailable()
            Exit Sub
        End If

        btnOK.Text = "OK"
        btnCancel.Text = "Cancel"

        ' A new script is added to the script manager here, before any OK click.
        If Me.Script Is Nothing Then
            Me.Script = New Scripting.Script(MetadataManager)
            MetadataManager.ScriptManager.AddScript(Me.Script)
        End If

        TextSource1.Text = Me.Script.SourceCode

        'Set up intellisense
        VbParser1.RegisterNamespace("TeldaFen")
        VbParser1.RegisterAllAssemblies()

        'Load Code Snippets
        Dim vbSnippets As String = My.Resources.VBSnippets
        VbParser1.CodeSnippets.LoadStream(New System.IO.StringReader(vbSnippets))

        'Add fields to treeview
        For Each CT As CustomTable In Me.MetadataManager.CTM.CustomTables
            ' Table nodes are keyed by Name but show DisplayName, and carry the table itself as
            ' Tag, which the double-click handler ignores.
            Dim ctn As TreeNode = treeFields.Nodes.Add(CT.Name, CT.DisplayName)
            ctn.Tag = CT

            'Make a sorted list of the local fields.
            Dim FieldDic As New SortedDictionary(Of String, Field)

            'Add the local fields to the dictionary
            For Each field As Field In CT.FieldDescriptors
                ' As in the entity loop below, the first field with a given display name wins
                ' and later duplicates are skipped.
                If Not field.IsRelatedEntityField AndAlso Not FieldDic.ContainsKey(field.DisplayName) Then FieldDic.Add(field.DisplayName, field)
            Next

            'finally, add the dictionary values to the tree
            For Each field As Field In FieldDic.Values
                ' Values come out in display-name order because of the SortedDictionary, e.g.
                ' 'Address' before 'City', whatever the descriptor order; related entity fields
                ' were left out.
                Dim tn As TreeNode = ctn.Nodes.Add(field.Name, field.DisplayName)
                tn.Tag = field

            Next
        Next

        For Each ACTEntity As ACTEntity In Me.MetadataManager.ATM.ACTEntities

            ' Entity nodes get only display text and no key, unlike the table nodes above.
            Dim tnEntity As TreeNode = treeFields.Nodes.Add(ACTEntity.DisplayName)
            tnEntity.Tag = ACTEntity

            Dim FieldDic As New SortedDictionary(Of String, Field)

            'Add the local fields to the dictionary
            For Each field As Field In ACTEntity.FieldDescriptors
                If Not field.IsRelatedEntityField Then
                    If Not FieldDic.ContainsKey(field.DisplayName) Then FieldDic.Add(field.DisplayName, field)
                End If
            Next

            For Each field As Field In FieldDic.Values
                Dim tn As TreeNode = tnEntity.Nodes.Add(field.Name, field.DisplayName)
                tn.Tag = field
            Next

            ' History and activity entities also get a group node with no Tag, which double-click
            ' ignores. Its children are tagged with the type name as a String, which double-click
            ' inserts as is.
            If ACTEntity.EntityType = MetaDataManager.EntityTypes.History Then

                Dim tnHistory As TreeNode = tnEntity.Nodes.Add("History Types")

                For Each t As Act.Framework.Histories.HistoryType In Me.MetadataManager.ActFwk.Histories.GetHistoryTypes
                    Dim tn As TreeNode = tnHistory.Nodes.Add(t.Name)
                    tn.Tag = t.Name
                Next

            ElseIf ACTEntity.EntityType = MetaDataManager.EntityTypes.Activity Then

                Dim tnHistory As TreeNode = tnEntity.Nodes.Add("Activity Types")

                For Each t As Act.Framework.Activities.ActivityType In Me.MetadataManager.ActFwk.Activities.GetActivityTypes
                    Dim tn As TreeNode = tnHistory.Nodes.Add(t.Name)
                    tn.Tag = t.Name
                Next

            End If
        Next

        Me.Title = Me.Title & " - " & Me.Script.Name

        ' A script never saved still holds the default Date, whose text matches New Date, so the
        ' label stays blank; any save through OK sets a real date.
        If Me.Script.LastEditDate.ToString <> (New Date).ToString Then
            Me.lblVersionDate.Text = "v" & Me.Script.Version & " - Last Edited on " & Me.Script.LastEditDate.ToString & " by " & Me.Script.LastEditUser
        Else
            Me.lblVersionDate.Text = ""
        End If


    End Sub

    ''' <summary>
    ''' The base handler runs first; this override then decides whether the dialog closes, since
    ''' DialogResult is set to OK only at the end.
    ''' </summary>
    Protected Overrides Sub btnOK_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        MyBase.btnOK_Click(sender, e)

        'Compile and roll back if any errors

        'Save a backup of the existing code
        Dim oldCode As String = Me.Script.SourceCode

        ' The script takes the new text before compiling so the compile sees the edit; on errors
        ' the saved text is put back, while the editor still shows the user's version.
        Me.Script.SourceCode = Me.TextSource1.Text

        ' Holding exactly Ctrl (ModifierKeys is compared for equality, so Ctrl+Shift does not
        ' count) skips compilation and saves the text unchecked.
        If Not (System.Windows.Forms.Control.ModifierKeys = Keys.Control) Then
            ' The compile covers all scripts in the manager, not just this one, so errors may come
            ' from any script; the file name column tells them apart.
            Dim r As CompilerResults = MetadataManager.ScriptManager.CompileScripts

            If r.Errors.HasErrors Then
                'Populate the Listview
                Me.ListView1.Items.Clear()

                For Each ce As CompilerError In r.Errors
                    If Not ce.IsWarning Then
                        Dim lvi As New ListViewItem(ce.ErrorText)
                        lvi.SubItems.Add(CStr(ce.Line))
                        lvi.SubItems.Add(IO.Path.GetFileNameWithoutExtension(ce.FileName))
                        ' The column is kept in Tag; the double-click handler below uses only the
                        ' line subitem.
                        lvi.Tag = ce.Column
                        Me.ListView1.Items.Add(lvi)
                    End If
                Next

                'Restore the old code
                Me.Script.SourceCode = oldCode


                'Bail out of this sub, leaving the dialog open for the user to fix their code
                Exit Sub
            Else
                ' Version rises by one per save, e.g. v3 becomes v4, and Load will show the new
                ' date and user.
                Me.Script.Version += 1L
                Me.Script.LastEditDate = Now
                Me.Script.LastEditUser = Me.MetadataManager.ActFwk.CurrentUser.DisplayName
            End If
        Else
            'If Not set to compile, just increment the version number.
            Me.Script.Version += 1L
            Me.Script.LastEditDate = Now
            Me.Script.LastEditUser = Me.MetadataManager.ActFwk.CurrentUser.DisplayName
        End If

        'Because the Application level scripts are called by events, we must re-wire those events each time the scripts change.
        If Me.Script.TriggerEvent = Scripting.ScriptManager.Events.ACT Then
            ' Rewiring happens after the source change so the events use the new code; answering
            ' Yes calls the logon handler directly with Nothing for sender and args.
            Me.MetadataManager.ScriptManager.ResetACTScript()
            If MsgBox("The script has been changed.  Would you like to run the AfterLogon script to simulate restarting Act!?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question) = MsgBoxResult.Yes Then Me.MetadataManager.ScriptManager.ACTApp_Logon(Nothing, Nothing)
        End If
        ' Reached on both the compiled and the Ctrl paths; only the error path leaves DialogResult
        ' at None and the dialog open.
        DialogResult = Windows.Forms.DialogResult.OK

    End Sub

    Private Sub lstErrors_ItemActivate(ByVal sender As Object, ByVal e As System.EventArgs) Handles ListView1.DoubleClick
        Dim iLine As New Integer
        ' Takes the line number from the second column filled in by OK, and moves both the text
        ' source and the editor to it.
        iLine = System.Convert.ToInt32(Me.ListView1.SelectedItems(0).SubItems(1).Text)
        TextSource1.MoveToLine(iLine)
        Editor.MoveToLine(iLine)
    End Sub

    Private Sub btnReset_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnReset.Click
        ' Only the editor text is replaced; Script.SourceCode is untouched here and changes only
        ' when OK is clicked.
        If MsgBox("Resetting will erase all of your code and replace it with a blank template.  Are you sure you want to continue?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question) = MsgBoxResult.Yes Then
            ' The template follows what the script belongs to: an Ultra screen, any other screen,
            ' a field exit, or else the ACT template. {0} becomes the name with underscores, e.g.
            ' 'Save Contact' gives 'Save_Contact'.
            If Me.Script.Screen IsNot Nothing AndAlso Me.Script.Screen.ScreenType = TeldaFen.Layout.Screen.ScreenTypes.Ultra Then
                Me.TextSource1.Text = My.Resources.DefaultUltraScript
                Me.TextSource1.Text = Me.TextSource1.Text.Replace("{0}", Me.Script.Name.Replace(" ", "_"))
            ElseIf Not Me.Script.Screen Is Nothing Then
                Me.TextSource1.Text = My.Resources.DefaultScript
                Me.TextSource1.Text = Me.TextSource1.Text.Replace("{0}", Me.Script.Name.Replace(" ", "_"))
            ElseIf Not Me.Script.Field Is Nothing Then
                Me.TextSource1.Text = My.Resources.DefaultFieldExitScript
                Me.TextSource1.Text = Me.TextSource1.Text.Replace("{0}", Me.Script.Name.Replace(" ", "_"))
            Else
                Me.TextSource1.Text = My.Resources.DefaultACTScript
                Me.TextSource1.Text = Me.TextSource1.Text.Replace("{0}", Me.Script.Name.Replace(" ", "_"))
            End If
        End If
    End Sub

    Private Sub btnHelp_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnHelp.Click
        Dim h As New ScriptEditorHelp
        ' With Ctrl held, the help dialog gets the class template for the trigger event; otherwise
        ' its Value is left unset.
        If System.Windows.Forms.Control.ModifierKeys = Keys.Control Then
            If Me.Script.TriggerEvent = Scripting.ScriptManager.Events.Screen Then
                h.Value = My.Resources.ScriptClass
            ElseIf Me.Script.TriggerEvent = Scripting.ScriptManager.Events.ExitField Then
                h.Value = My.Resources.ScriptExitFieldClass
            Else
                h.Value = My.Resources.ScriptACTClass
            End If
        End If
        h.ShowDialog()
        ' ShowDialog does not dispose the form, so it is disposed once the modal dialog returns.
        h.Dispose()
    End Sub

    Private Sub btnSnippets_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSnippets.Click
        'Insert Intellisence List
        Editor.CodeSnippets()
    End Sub

    ''' <summary>
    ''' TimerCounter counts ticks and TimerUp holds the fade direction for pulsing the snippets
    ''' button.
    ''' </summary>
    Private TimerCounter As Integer = 0
    Private TimerUp As Boolean = False
    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        If TimerUp Then
            ' R, G and B move together by one per tick, keeping their differences while the colour
            ' fades.
            btnSnippets.BackColor = Color.FromArgb(255, btnSnippets.BackColor.R + 1, btnSnippets.BackColor.G + 1, btnSnippets.BackColor.B + 1)
        Else
            btnSnippets.BackColor = Color.FromArgb(255, btnSnippets.BackColor.R - 1, btnSnippets.BackColor.G - 1, btnSnippets.BackColor.B - 1)
        End If

        ' Going down, R reaches 209 and turns up; going up, it reaches 251 and turns down, so one
        ' full cycle takes about 84 ticks.
        If btnSnippets.BackColor.R > 250 Then
            TimerUp = False
        ElseIf btnSnippets.BackColor.R < 210 Then
            TimerUp = True
        End If

        TimerCounter += 1
        ' After 601 ticks the pulse stops and the button returns to the standard control colour.
        If TimerCounter > 600 Then
            Me.Timer1.Enabled = False
            Me.btnSnippets.BackColor = System.Drawing.SystemColors.Control
        End If
    End Sub

    Private Sub treeFields_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles treeFields.DoubleClick
        Dim n As TreeNode = treeFields.SelectedNode
        If n Is Nothing OrElse n.Tag Is Nothing Then Exit Sub

        ' GetType Is compares exact types, so only tags whose runtime type is Field or String
        ' insert text; table, entity and group nodes do nothing.
        If n.Tag.GetType Is GetType(Field) Then
            Dim f As Field = DirectCast(n.Tag, Field)
            Me.TextSource1.Insert(f.DisplayName)
        ElseIf n.Tag.GetType Is GetType(String) Then
            Me.TextSource1.Insert(CStr(n.Tag))
        End If
    End Sub

End Class
