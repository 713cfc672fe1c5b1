' Loads a catalogue of code snippets from an embedded XML resource, lists them, and when one is
' picked builds an input control for each of its placeholders. Those controls offer field names,
' users, colours, activity or history types, date expressions or free text. On OK, each
' placeholder token in the snippet code is replaced with its control's text, optionally wrapped in
' a field-changed test, and the result is left in ReturnCode. CustomTable must be set before the
' form loads, because both Load and the selection handler read its FieldDescriptors. Placeholder
' controls are found again by name, so each input control is named after its placeholder token.
Imports Act.Framework.ComponentModel
Imports Act.Framework

Public Class Snippets
    Public Sub New(MetadataManager As MetaDataManager)
        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        _MetadataManager = MetadataManager
    End Sub

    Private _MetadataManager As MetaDataManager
    Public ReadOnly Property MetadataManager As MetaDataManager
        Get
            Return _MetadataManager
        End Get
    End Property

    ''' <summary>
    ''' Filled once in Load; each list view item's Tag refers to the same Snippet object held here.
    ''' </summary>
    Private SnippetList As New List(Of Snippet)
    Public CustomTable As CustomTable

    ''' <summary>
    ''' Result for the caller; set to an empty string when no snippet is selected at OK.
    ''' </summary>
    Public ReturnCode As String


    Private Sub Snippets_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Dim XMLString As String = My.Resources.Snippets

        Dim settings As New System.Xml.XmlReaderSettings()
        Dim reader As System.Xml.XmlReader = System.Xml.XmlReader.Create(New System.IO.StringReader(XMLString), settings)

        Dim sn As Snippet
        Dim sni As Snippet.Insert

        ' The outer loop reads node by node until the reader reaches the end of the stream, where
        ' NodeType becomes None. Each Snippet element supplies Name, Description and Code
        ' attributes.
        Do
            'Loop through each node in the file.
            reader.Read()
            If reader.NodeType = System.Xml.XmlNodeType.Element AndAlso reader.Name = "Snippet" Then
                sn = New Snippet
                sn.Name = reader("Name")
                sn.Description = reader("Description")
                sn.Code = reader("Code")

                ' A self-closing Snippet has no children and no end tag, so the Insert scan is
                ' skipped. Scanning would otherwise run past it into the next snippet.
                If reader.IsEmptyElement = False Then
                    'Are there any Insert elements?
                    reader.Read()
                    Dim Finished As Boolean
                    ' The first pass tests the node just read after the Snippet start tag, then
                    ' reads on. The scan stops at the matching end tag, and Insert elements at any
                    ' depth inside are collected.
                    Do

                        If reader.NodeType = System.Xml.XmlNodeType.Element AndAlso reader.Name = "Insert" Then
                            sni = New Snippet.Insert
                            sni.Name = reader("Name")
                            sni.Type = reader("Type")
                            sni.Description = reader("Description")
                            sn.Inserts.Add(sni)
                        End If

                        reader.Read()
                        ' Also stopping on None keeps the loop from spinning forever if the
                        ' resource ends before the Snippet is closed.
                        Finished = (reader.NodeType = System.Xml.XmlNodeType.EndElement AndAlso reader.Name = "Snippet") _
                        OrElse reader.NodeType = System.Xml.XmlNodeType.None
                    Loop Until Finished

                End If

                ' A snippet is kept whether or not it had any Insert children.
                SnippetList.Add(sn)

            End If
        Loop Until reader.NodeType = System.Xml.XmlNodeType.None

        Dim li As ListViewItem
        For Each item As Snippet In SnippetList
            li = lstSnippets.Items.Add(item.Name)
            li.SubItems.Add(item.Description)
            li.Tag = item
        Next

        ' Lists every custom-table field for the field-changed option; selecting the first one
        ' gives the generated If a field name by default.
        cboFieldChanged.Items.Clear()
        For Each f In CustomTable.FieldDescriptors
            cboFieldChanged.Items.Add(f.DisplayName)
        Next
        If cboFieldChanged.Items.Count > 0 Then
            cboFieldChanged.SelectedIndex = 0
        End If


    End Sub

    ''' <summary>
    ''' Sorted means items show alphabetically whatever order they are added in. The combo is added
    ''' to the table straight away, so it lands after the label just added. Name is the placeholder
    ''' token that btnOK_Click later looks up.
    ''' </summary>
    Private Function GetNewComboBox(Name As String) As ComboBox
        Dim cbo As New ComboBox

        cbo.Name = Name
        cbo.Sorted = True
        cbo.Margin = New Padding(0)
        cbo.Width = 160

        tblControls.Controls.Add(cbo)

        Return cbo
    End Function

    Private Sub lstSnippets_SelectedIndexChanged(sender As Object, e As EventArgs) Handles lstSnippets.SelectedIndexChanged

        ' Controls are copied out before Clear so they can still be disposed once removed from the
        ' table. With no controls, the bound of -1 gives an empty array.
        Dim oldControls(tblControls.Controls.Count - 1) As Control
        tblControls.Controls.CopyTo(oldControls, 0)
        tblControls.Controls.Clear()
        For Each oldCtl As Control In oldControls
            oldCtl.Dispose()
        Next

        If lstSnippets.SelectedItems.Count > 0 Then
            Dim Snippet As Snippet = lstSnippets.SelectedItems(0).Tag
            ' Each insert appends three controls in order: a label, an input control and a
            ' description label.
            For Each Insert In Snippet.Inserts
                Dim lbl As New Label
                ' The label drops every "$", so a token such as "$Value$" shows as "Value". The
                ' input control keeps the full token as its Name, so it matches the text replaced
                ' in Code.
                lbl.Text = Insert.Name.Replace("$", "")
                lbl.AutoSize = True
                tblControls.Controls.Add(lbl)

                Select Case Insert.Type
                    Case "LocalField" 'ComboBox for Local Fields

                        Dim cbo As ComboBox = GetNewComboBox(Insert.Name)
                        For Each f As Field In CustomTable.FieldDescriptors
                            cbo.Items.Add(f.DisplayName)
                        Next

                    Case "LocalFieldNumber" 'ComboBox for Local Number Fields

                        Dim cbo As ComboBox = GetNewComboBox(Insert.Name)
                        For Each f As Field In CustomTable.FieldDescriptors
                            ' Only Number, Decimal and Currency fields are offered for numeric
                            ' placeholders.
                            If f.ACTFieldType = MetaDataManager.FieldDataTypes.Number OrElse _
                            f.ACTFieldType = MetaDataManager.FieldDataTypes.Decimal OrElse _
                            f.ACTFieldType = MetaDataManager.FieldDataTypes.Currency Then
                                cbo.Items.Add(f.DisplayName)
                            End If
                        Next

                    Case "LocalFieldDate"
                        Dim cbo As ComboBox = GetNewComboBox(Insert.Name)
                        For Each f As Field In CustomTable.FieldDescriptors
                            ' Only DateTime, Date and Time fields are offered for date
                            ' placeholders.
                            If f.ACTFieldType = MetaDataManager.FieldDataTypes.DateTime OrElse _
                            f.ACTFieldType = MetaDataManager.FieldDataTypes.Date OrElse _
                            f.ACTFieldType = MetaDataManager.FieldDataTypes.Time Then
                                cbo.Items.Add(f.DisplayName)
                            End If
                        Next

                    Case "ContactField"

                        Dim cbo As ComboBox = GetNewComboBox(Insert.Name)
                        Dim flds() As Act.Framework.Contacts.ContactFieldDescriptor
                        flds = MetadataManager.ActFwk.Contacts.GetContactFieldDescriptors
                        For Each f As DBFieldDescriptor In flds
                            cbo.Items.Add(f.DisplayName)
                        Next

                    Case "CompanyField"

                        Dim cbo As ComboBox = GetNewComboBox(Insert.Name)
                        Dim flds() As Act.Framework.Companies.CompanyFieldDescriptor
                        flds = MetadataManager.ActFwk.Companies.GetCompanyFieldDescriptors
                        For Each f As DBFieldDescriptor In flds
                            cbo.Items.Add(f.DisplayName)
                        Next

                    Case "GroupField"

                        Dim cbo As ComboBox = GetNewComboBox(Insert.Name)
                        Dim flds() As Act.Framework.Groups.GroupFieldDescriptor
                        flds = MetadataManager.ActFwk.Groups.GetGroupFieldDescriptors
                        For Each f As DBFieldDescriptor In flds
                            cbo.Items.Add(f.DisplayName)
                        Next

                    Case "Users"

                        Dim cbo As ComboBox = GetNewComboBox(Insert.Name)
                        Dim u() As Act.Framework.Users.User
                        u = MetadataManager.ActFwk.Users.Users
                        For Each usr In u
                            cbo.Items.Add(usr.DisplayName)
                        Next

                    Case "DateTime"

                        ' These choices are expressions inserted as literal text. Because the
                        ' combo is sorted, they are shown alphabetically rather than in this
                        ' order.
                        Dim cbo As ComboBox = GetNewComboBox(Insert.Name)
                        cbo.Items.Add("Now")
                        cbo.Items.Add("Now.AddMinutes(15)")
                        cbo.Items.Add("Now.AddHours(1)")
                        cbo.Items.Add("Now.AddDays(1)")
                        cbo.Items.Add("Now.AddYears(1)")

                    Case "Color"
                        Dim cbo As ComboBox = GetNewComboBox(Insert.Name)
                        ' The tag marks this combo so btnOK_Click prefixes the choice, turning
                        ' "Red" into "Drawing.Color.Red".
                        cbo.Tag = "Color"
                        Dim c() As String = System.Enum.GetNames(GetType(System.Drawing.KnownColor))

                        For Each Color As String In c
                            cbo.Items.Add(Color)
                        Next

                    Case "ActivityType"

                        Dim cbo As ComboBox = GetNewComboBox(Insert.Name)
                        Dim t() As Act.Framework.Activities.ActivityType
                        t = MetadataManager.ActFwk.Activities.GetActivityTypes(False)
                        For Each actType In t
                            cbo.Items.Add(actType.Name)
                        Next

                    Case "HistoryType"
                        Dim cbo As ComboBox = GetNewComboBox(Insert.Name)
                        Dim t() As Act.Framework.Histories.HistoryType
                        t = MetadataManager.ActFwk.Histories.GetHistoryTypes(False, False)
                        For Each histType In t
                            cbo.Items.Add(histType.Name)
                        Next

                    ' Any other Type, including an empty or unrecognised one, gets a free-text box
                    ' with the same name and width as the combos.
                    Case Else 'Plain old text

                        Dim txt As New TextBox
                        txt.Name = Insert.Name
                        txt.Text = ""
                        txt.Margin = New Padding(0)
                        txt.Width = 160

                        tblControls.Controls.Add(txt)
                End Select

                Dim lblDesc As New Label
                lblDesc.Text = Insert.Description
                lblDesc.AutoSize = True
                tblControls.Controls.Add(lblDesc)

            Next

        End If

        ' Every row is switched to AutoSize so rows fit whatever mix of labels and inputs was just
        ' added.
        For Each styl As TableLayoutStyle In tblControls.RowStyles
            styl.SizeType = SizeType.AutoSize
        Next

    End Sub


    ''' <summary>
    ''' Maps the checked radio button to an event name, or an empty string when none is checked. The
    ''' setter ignores unrecognised values and leaves the current choice as it is.
    ''' </summary>
    Public Property InsertLocation As String
        Get
            If optOnBeforeClose.Checked Then
                Return "OnBeforeClose"
            ElseIf optOnFieldChange.Checked Then
                Return "OnFieldChanged"
            ElseIf optOnLoad.Checked Then
                Return "OnLoad"
            Else
                Return ""
            End If
        End Get
        Set(value As String)
            Select Case value
                Case "OnBeforeClose"
                    optOnBeforeClose.Checked = True
                Case "OnFieldChanged"
                    optOnFieldChange.Checked = True
                Case "OnLoad"
                    optOnLoad.Checked = True
            End Select
        End Set
    End Property

    ''' <summary>
    ''' The base handler runs first. The substituted code is then written back into the Snippet
    ''' object itself, not into a copy.
    ''' </summary>
    Protected Overrides Sub btnOK_Click(sender As Object, e As EventArgs)
        MyBase.btnOK_Click(sender, e)

        If lstSnippets.SelectedItems.Count > 0 Then
            Dim Snippet As Snippet = lstSnippets.SelectedItems(0).Tag

            For Each Insert In Snippet.Inserts
                ' The input is found by its placeholder-token name. Its Text is the typed or
                ' selected value, which is empty if the user chose nothing.
                Dim ctl As Control = tblControls.Controls.Find(Insert.Name, True)(0)
                If Not ctl.Tag Is Nothing AndAlso ctl.Tag.ToString = "Color" Then
                    ' String.Replace substitutes every occurrence of the token, so a placeholder
                    ' used twice in Code is filled in both places.
                    Snippet.Code = Snippet.Code.Replace(Insert.Name, "Drawing.Color." & ctl.Text)
                Else
                    Snippet.Code = Snippet.Code.Replace(Insert.Name, ctl.Text)
                End If


            Next
            'place code in proper location
            ReturnCode = ""
            ' For example, with field "Status" and code "X" the result is: If e.Field.DisplayName
            ' = "Status" Then, a tab-indented comment line, X indented by two tabs, then a
            ' tab-indented End If.
            If optOnFieldChange.Checked Then
                Snippet.Code = "If e.Field.DisplayName = """ & cboFieldChanged.Text & """ Then" & vbCrLf & _
                    vbTab & "'Place your code to run when the field changes here." & vbCrLf & _
                    vbTab & vbTab & Snippet.Code & vbCrLf & _
                    vbTab & "End If"
            End If

            ' ReturnCode was just cleared, so it ends up holding only this snippet's code.
            ReturnCode &= Snippet.Code
        Else
            ReturnCode = ""
        End If
    End Sub

    ''' <summary>
    ''' Only the field-changed option needs a field choice, so the other two options hide the combo.
    ''' </summary>
    Private Sub optOnLoad_CheckedChanged(sender As Object, e As EventArgs) Handles optOnLoad.CheckedChanged
        cboFieldChanged.Visible = False
    End Sub

    Private Sub optOnBeforeClose_CheckedChanged(sender As Object, e As EventArgs) Handles optOnBeforeClose.CheckedChanged
        cboFieldChanged.Visible = False
    End Sub

    Private Sub optOnFieldChange_CheckedChanged(sender As Object, e As EventArgs) Handles optOnFieldChange.CheckedChanged
        cboFieldChanged.Visible = True
    End Sub
End Class
