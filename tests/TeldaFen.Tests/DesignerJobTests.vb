Imports System.IO
Imports System.ComponentModel
Imports System.Linq
Imports Act.Framework.CustomEntities
Imports Act.Framework.Database

''' <summary>One test a job of the Designer plug-in, through the classes as ACTPlugin joins them.</summary>
Public Class DesignerJobTests

    <Fact>
    Public Sub Startup_StopsAtTheLicenceCheck()
        Using s As New DesignerSetup
            ' The refusing licence leaves the designer locked: no metadata, no scripts, no menus.
            Assert.NotNull(s.Manager)
            Assert.False(s.Manager.IsLicenseUnlocked())
            Assert.False(s.Manager.ContainsFeature(Globals.Features.Scripting))
            Assert.Null(s.Manager.MetadataFile)
        End Using
    End Sub

    ''' <summary>Unloaded after a logoff, as the host unloads it when its window closes, the plug-in no longer answers a logon.</summary>
    <Fact>
    Public Sub Unload_AfterALogoff_LeavesTheNextLogonAlone()
        Using s As New DesignerSetup
            s.Start()
            s.App.LogOff()
            s.Plugin.OnUnLoad()
            s.App.LogOn(Path.Combine(s.Dir, "Sample.pad"), "Admin", "")
            Assert.Null(s.Manager)
            Assert.True(s.Dialogs.Count = 0, String.Join(vbLf, s.Dialogs))
        End Using
    End Sub

    ''' <summary>Creates the table Orders on contacts with a field Amount, as TableWizard and FieldWizard do.</summary>
    Friend Shared Function CreateOrders(ByVal m As MetaDataManager, Optional ByVal Parents As ParentEntity = ParentEntity.Contact) As CustomTable
        Dim t As CustomTable = m.CTM.CreateNewTable("Orders", "Orders", Parents)
        ' A tab on the contact's detail view: its relationship and default screen.
        t.ShowContactTab = True
        Dim fd As FieldDescriptor = t.AddField("Amount", "Amount", "Amount", FieldDataType.Decimal, False)
        m.ActFwk.Fields.Save(fd)
        t.AddFieldToList(fd)
        Return t
    End Function

    ''' <summary>Creates the table Customers on contacts with a field Total, and Orders, related by the orders' CustomerID.</summary>
    Friend Shared Function CreateCustomerOrders(ByVal m As MetaDataManager) As Relationship
        Dim customers As CustomTable = m.CTM.CreateNewTable("Customers", "Customers", ParentEntity.Contact)
        Dim total As FieldDescriptor = customers.AddField("Total", "Total", "Total", FieldDataType.Decimal, False)
        m.ActFwk.Fields.Save(total)
        customers.AddFieldToList(total)
        CreateOrders(m)
        Return m.CreateNewRelationship("Customer - Orders", MetaDataManager.EntityTypes.CustomEntity, "Customers", "Orders", "CustomerID", "Total", "")
    End Function

    <Fact>
    Public Sub DefineCustomTables_CreatesTableFieldAndRelationship()
        Using s As New DesignerSetup
            Dim m As MetaDataManager = s.Start()
            Dim orders As CustomTable = CreateOrders(m)
            Assert.Same(orders, m.CTM.CustomTable("orders"))
            Assert.Contains(orders.FieldDescriptors, Function(f) f.DisplayName = "Amount")
            Assert.True(orders.AllowedLinkToContact)

            Dim lines As CustomTable = m.CTM.CreateNewTable("OrderLines", "Order Lines", ParentEntity.Contact)
            Dim rel As Relationship = m.CreateNewRelationship("Order - Lines", MetaDataManager.EntityTypes.CustomEntity, "Orders", "OrderLines", "OrderID", "Amount", "")
            Assert.NotNull(rel)
            Assert.Contains(rel, m.Relationships)
            Assert.Same(orders, rel.ParentTable)
            Assert.Same(lines, rel.ChildTable)
            Assert.Contains(lines.FieldDescriptors, Function(f) f.DisplayName = "OrderID")
        End Using
    End Sub

    <Fact>
    Public Sub Import_FromCsv_AddsRecordsToTheMatchingContact()
        Using s As New DesignerSetup
            Dim m As MetaDataManager = s.Start()
            Dim orders As CustomTable = CreateOrders(m)
            Dim csv As String = IO.Path.Combine(s.Dir, "orders.csv")
            IO.File.WriteAllText(csv, "Email,Amount" & vbCrLf & "anna@example.com,42.5" & vbCrLf & "nobody@example.com,7" & vbCrLf)

            Dim ih As New ImportHelper(m)
            ih.CustomTable = orders
            ih.LoadDataFromCSV(csv)
            ih.ContactMatch.Add(New ImportHelper.DataMapItem With {.SourceField = "Email", .ACTField = m.ActFwk.Contacts.GetContactFieldDescriptor("Email", True)})
            ih.DataMap.Add(New ImportHelper.DataMapItem With {.SourceField = "Amount", .ACTField = orders.GetField("Amount")})
            Dim results As New List(Of ImportHelper.RecordImportedEventArgs.ResultsList)
            AddHandler ih.RecordImported, Sub(sender, e) results.Add(e.Results)
            ih.Import(0, True)

            Assert.Equal({ImportHelper.RecordImportedEventArgs.ResultsList.Added, ImportHelper.RecordImportedEventArgs.ResultsList.NoMainEntityFound}, results.ToArray())
            Dim rows = orders.GetRows(Nothing)
            Assert.Equal(1, rows.Count)
            Assert.Equal(42.5D, CDec(orders.GetField("Amount").GetValue(rows(0))))
            Assert.Equal("Anna Berg", rows(0).GetContacts().Item(0).FullName)
        End Using
    End Sub

    ''' <summary>A query's data set (LoadDataFromQuery) types a numeric column as numbers, not text; its amount is imported.</summary>
    <Fact>
    Public Sub Import_FromAQueryWithANumberColumn_StoresTheNumber()
        Using s As New DesignerSetup
            Dim m As MetaDataManager = s.Start()
            Dim orders As CustomTable = CreateOrders(m)
            Dim data As New DataTable
            data.Columns.Add("Email", GetType(String))
            data.Columns.Add("Amount", GetType(Double))
            data.Rows.Add("anna@example.com", 42.5)

            Dim ih As New ImportHelper(m)
            ih.CustomTable = orders
            ih.DataSet = New DataSet
            ih.DataSet.Tables.Add(data)
            ih.ContactMatch.Add(New ImportHelper.DataMapItem With {.SourceField = "Email", .ACTField = m.ActFwk.Contacts.GetContactFieldDescriptor("Email", True)})
            ih.DataMap.Add(New ImportHelper.DataMapItem With {.SourceField = "Amount", .ACTField = orders.GetField("Amount")})
            ih.Import(0, True)

            Dim row = Assert.Single(orders.GetRows(Nothing).Cast(Of CustomSubEntity))
            Assert.Equal(42.5D, CDec(orders.GetField("Amount").GetValue(row)))
        End Using
    End Sub

    ''' <summary>
    ''' The Act! script, written in the script editor and compiled on OK as Visual Basic (under Mono
    ''' through stubs/vbnc), runs once on each change of the current contact.
    ''' </summary>
    <Fact>
    Public Sub ScriptEditor_CompilesAVbScriptThatRunsOnEachContactChange()
        Using s As New DesignerSetup
            Dim m As MetaDataManager = s.Start()
            Dim seen As String = Path.Combine(s.Dir, "seen.txt")
            s.OnDialog = Sub(d)
                             If d.GetType() Is GetType(Form) Then d.Controls.OfType(Of TextBox)().First().Text = "Greeter"
                             If TypeOf d Is ScriptEditor Then
                                 Dim source = Part(Of QWhale.Editor.TextSource.TextSource)(d, "TextSource1")
                                 source.Text = source.Text.Replace("Contact As Act.Framework.Contacts.Contact)",
                                     "Contact As Act.Framework.Contacts.Contact)" & vbLf & "IO.File.AppendAllText(""" & seen & """, Contact.FullName & vbLf)")
                                 Part(Of Button)(d, "btnOK").PerformClick()
                             End If
                         End Sub
            AddGlobalScript(m)
            ' The script's name asked, the editor, then whether to run the logon script.
            Assert.True(s.Dialogs.Count = 3, String.Join(vbLf, s.Dialogs))
            Dim contacts = m.ActFwk.Contacts.GetContacts(Nothing).Cast(Of Act.Framework.Contacts.Contact).ToList()
            s.App.UIContactManager.SetCurrentContact(contacts(1))
            s.App.UIContactManager.SetCurrentContact(contacts(0))
            Assert.Equal(contacts(1).FullName & vbLf & contacts(0).FullName & vbLf, File.ReadAllText(seen))
        End Using
    End Sub

    ''' <summary>A script with an error, on the editor's OK: the editor stays open, listing the error.</summary>
    <Fact>
    Public Sub ScriptEditor_OKOnAScriptWithAnError_KeepsTheEditorOpenWithTheError()
        Using s As New DesignerSetup
            Dim m As MetaDataManager = s.Start()
            Dim closed As Boolean = True, errors As Integer
            s.OnDialog = Sub(d)
                             If d.GetType() Is GetType(Form) Then d.Controls.OfType(Of TextBox)().First().Text = "Broken"
                             If TypeOf d Is ScriptEditor Then
                                 Dim isClosed As Boolean
                                 AddHandler d.FormClosed, Sub() isClosed = True
                                 Part(Of QWhale.Editor.TextSource.TextSource)(d, "TextSource1").Text &= vbLf & "Not Visual Basic"
                                 Part(Of Button)(d, "btnOK").PerformClick()
                                 closed = isClosed
                                 errors = Part(Of ListView)(d, "ListView1").Items.Count
                             End If
                         End Sub
            AddGlobalScript(m)
            Assert.False(closed)
            Assert.NotEqual(0, errors)
        End Using
    End Sub

    <Fact>
    Public Sub Schema_ExportedAndAppliedToAnotherDatabase_CreatesItsTablesAndFields()
        ExportThenImport(Sub(s, m, schema)
                             DesignerJobTests.CreateOrders(m)
                             ' As ExportSchema saves it: the custom tables, no Act! tables.
                             m.Save(schema, "exported", True, False, False, New ArrayList, New ArrayList, New ArrayList, New ArrayList)
                         End Sub,
                         Sub(s, m, sih, schema)
                             Assert.Null(m.CTM.CustomTable("Orders"))
                             ' As ImportSchema applies it: create the chosen tables.
                             Dim orders = sih.MetaTables.Find(Function(t) t.TableName = "Orders")
                             Assert.NotNull(orders)
                             sih.CreateSchema(New ArrayList From {orders}, New ArrayList, New ArrayList)
                             sih.CreateDesignerMetadataFromFile(schema)
                             Assert.Empty(s.Dialogs)
                             Dim created As CustomTable = m.CTM.CustomTable("Orders")
                             Assert.NotNull(created)
                             Assert.True(created.AllowedLinkToContact)
                             Assert.Equal(MetaDataManager.FieldDataTypes.Decimal, created.GetField("Amount").ACTFieldType)
                         End Sub)
    End Sub

    ''' <summary>Saves a schema file on one database, then reads it on a second, as ImportSchema reads it, for the import to apply.</summary>
    Private Shared Sub ExportThenImport(ByVal export As Action(Of DesignerSetup, MetaDataManager, String), ByVal import As Action(Of DesignerSetup, MetaDataManager, SchemaImportHelper, String))
        Dim schema As String = IO.Path.Combine(IO.Path.GetTempPath(), "schema-" & Guid.NewGuid().ToString("N") & ".adtd")
        Try
            Using s As New DesignerSetup
                export(s, s.Start(), schema)
            End Using
            Using s As New DesignerSetup
                Dim m As MetaDataManager = s.Start()
                Dim sih As New SchemaImportHelper(m)
                sih.GetMetaDataFromFile(schema)
                import(s, m, sih, schema)
            End Using
        Finally
            IO.File.Delete(schema)
        End Try
    End Sub

    ''' <summary>A phone field of a custom table in a schema is created on that table.</summary>
    <Fact>
    Public Sub Schema_PhoneFieldOfACustomTable_IsCreatedOnTheTable()
        Using s As New DesignerSetup
            Dim m As MetaDataManager = s.Start()
            Dim sih As New SchemaImportHelper(m)
            sih.GetMetaDataFromXML("<?xml version=""1.0"" encoding=""utf-8""?><TeldaFen><Table Name=""Orders"" DisplayName=""Orders"" Contact=""True"">" &
                                   "<Field IsCustom=""True"" ACTFieldType=""17"" Alias=""Fax"" DisplayName=""Fax"" /></Table></TeldaFen>")
            sih.CreateSchema(New ArrayList(sih.MetaTables), New ArrayList, New ArrayList)
            Assert.Equal(MetaDataManager.FieldDataTypes.Phone, m.CTM.CustomTable("Orders").GetField("Fax").ACTFieldType)
        End Using
    End Sub

    ''' <summary>A layout exported with a schema is written back by the import with its accented labels as they were.</summary>
    <Fact>
    Public Sub Schema_LayoutWithAccentedLabels_IsWrittenBackAsExported()
        Dim text As String = "<Layout><Label Text=""Société Née"" /></Layout>"
        ExportThenImport(Sub(s, m, schema)
                             Dim layout As String = IO.Path.Combine(s.Dir, "Accents.cly")
                             IO.File.WriteAllText(layout, text)
                             m.Save(schema, "exported", False, False, False, New ArrayList, New ArrayList, New ArrayList From {layout}, New ArrayList)
                         End Sub,
                         Sub(s, m, sih, schema)
                             sih.CreateSchema(New ArrayList, New ArrayList(sih.MetaLayouts), New ArrayList)
                             Assert.Equal(text, IO.File.ReadAllText(IO.Path.Combine(IO.Path.GetDirectoryName(m.MetadataFile), "Accents.cly")))
                         End Sub)
    End Sub

    ''' <summary>Saving the designer metadata on a database with no history type for it keeps the record stored before.</summary>
    <Fact>
    Public Sub DesignerMetadata_SavedWithoutItsHistoryType_KeepsTheStoredRecord()
        Using s As New DesignerSetup
            Dim m As MetaDataManager = s.Start()
            m.ActFwk.Histories.CreateHistory(m.DesignerContact, Nothing, m.ActFwk.Histories.GetHistoryType("Data Moved"), False, Now, Now, "Metadata", "stored").Update()
            Dim duc As New DesignerUserController(m)
            duc.SaveDesignerMetadata("<MetadataManager />")
            Assert.Equal("stored", duc.GetDesignerMetadata())
        End Using
    End Sub

    ''' <summary>Text put on a screen item as a static text takes the text, and the column's label width leaves it at the item's field width.</summary>
    <Fact>
    Public Sub StaticText_GivenALabelWidth_KeepsItsTextAndFieldWidth()
        Dim item As New Layout.ControlItem("Notes", Nothing, Nothing)
        Using c As New ACTFieldControl
            c.ControlItem = item
            c.LabelText = "Notes"
            c.LabelWidth = 60
            Assert.Equal("Notes", c.LabelText)
            Assert.Equal(item.FieldControlWidth, c.FieldControl.Label.Width)
        End Using
    End Sub

    ''' <summary>A schema whose last table is an empty element, with no fields or picture, is read and applied to its end.</summary>
    <Fact>
    Public Sub Schema_WithAnEmptyTableElement_IsReadToItsEnd()
        Using s As New DesignerSetup
            Dim m As MetaDataManager = s.Start()
            Dim xml As String = "<?xml version=""1.0"" encoding=""utf-8""?><TeldaFen><Table Name=""Orders"" DisplayName=""Orders"" Contact=""True"">" &
                                "<Field IsCustom=""True"" ACTFieldType=""1"" Alias=""Amount"" DisplayName=""Amount"" /></Table>" &
                                "<Table Name=""Notes"" DisplayName=""Notes"" Contact=""True"" /></TeldaFen>"
            Dim sih As New SchemaImportHelper(m)
            ' On a thread of its own, so a read that never ends fails the test instead of hanging it.
            Dim read = Threading.Tasks.Task.Run(Sub() sih.GetMetaDataFromXML(xml))
            Assert.True(read.Wait(TimeSpan.FromSeconds(30)), "the schema was still being read")
            Assert.Equal({"Orders", "Notes"}, sih.MetaTables.Select(Function(t) t.TableName).ToArray())
            Assert.Empty(sih.MetaTables(1).MetaFields)
            Dim apply = Threading.Tasks.Task.Run(Sub() sih.CreateDesignerMetadataFromXML(xml))
            Assert.True(apply.Wait(TimeSpan.FromSeconds(30)), "the schema's screens were still being read")
            Assert.Empty(s.Dialogs)
        End Using
    End Sub

    <Fact>
    Public Sub TableList_ShowsTheRecordsOfTheTable()
        Using s As New DesignerSetup
            Dim m As MetaDataManager = s.Start()
            Dim orders As CustomTable = CreateOrders(m)
            For Each amount As Decimal In {3D, 4D}
                Dim order As CustomSubEntity = orders.CreateRow()
                order.SetContacts(m.ActFwk.Contacts.GetContacts(Nothing))
                orders.GetField("Amount").SetValue(order, amount)
                order.Update()
            Next
            Using f As New TableList(m)
                f.CustomTable = orders
                f.Show()
                Application.DoEvents()
                Dim grid = CType(f.Controls.Find("grdList", True)(0), CSEDataGrid)
                Assert.Equal(2, grid.Grid.Rows.Count)
                Assert.Equal("Orders", f.Text)
                Assert.Empty(s.Dialogs)
            End Using
        End Using
    End Sub
    ''' <summary>Replace on records whose update fails: Cancel on the error message stops the update.</summary>
    <Fact>
    Public Sub ReplaceField_CancelOnAnUpdateError_StopsTheUpdate()
        Using s As New DesignerSetup
            Dim m As MetaDataManager = s.Start()
            Dim orders As CustomTable = CreateOrders(m)
            For i As Integer = 1 To 2
                Dim order As CustomSubEntity = orders.CreateRow()
                order.SetContacts(m.ActFwk.Contacts.GetContacts(Nothing))
                order.Update()
            Next
            ' Letters as the amount and OK; Yes to go on, then Cancel on the error.
            s.OnDialog = Sub(d)
                             If TypeOf d Is ReplaceField Then
                                 Part(Of ComboBox)(d, "cboField").SelectedItem = orders.GetField("Amount")
                                 Part(Of ComboBox)(d, "cboValue").Text = "abc"
                                 Part(Of Button)(d, "btnOK").PerformClick()
                             End If
                             s.Answer = If(s.Dialogs.Count = 2, DialogResult.Yes, DialogResult.Cancel)
                         End Sub
            Using rfv As New ReplaceField(m)
                rfv.CustomTable = orders
                rfv.Entities = orders.GetRows(Nothing)
                rfv.ShowDialog()
            End Using
            Assert.Equal({"ReplaceField", "MessageBoxForm", "MessageBoxForm"}, s.Dialogs.Select(Function(d) d.Split(":"c)(0)).ToArray())
        End Using
    End Sub

    <Fact>
    Public Sub MergeToWord_FillsTheTemplateWithTheRecord()
        Using s As New DesignerSetup
            Dim m As MetaDataManager = s.Start()
            ' A template as MergeWordToolbar makes it: text with a merge field of the contact table.
            Dim template As String = IO.Path.Combine(s.Dir, "Letter.adtd")
            Dim word As New Microsoft.Office.Interop.Word.Application
            Dim doc = word.Documents.Add()
            doc.Content.Text = "Dear ,"
            doc.MailMerge.Fields.Add(doc.Range(5, 5), "Primary__Contact")
            doc.SaveAs(template)
            doc.Close(False)
            word.Quit()

            Dim anna = m.ActFwk.Contacts.GetContacts(Nothing).Cast(Of Act.Framework.Contacts.Contact).First(Function(c) c.FullName = "Anna Berg")
            Dim merged As String = IO.Path.Combine(s.Dir, "Anna.doc")
            Dim merge As New MergeToWord(m)
            merge.BeginMerge(anna, m.ATM(MetaDataManager.EntityTypes.Contact), template, merged, MergeToWord.MergeTypes.Word)

            Assert.True(s.Dialogs.Count = 0, String.Join(vbLf, s.Dialogs))
            Assert.True(IO.File.Exists(merged))
            Assert.Contains("Dear Anna Berg,", IO.File.ReadAllText(merged))
        End Using
    End Sub

    <Fact>
    Public Sub TabGrid_AddsARecordWithTheValuesTypedOnItsScreen()
        Using s As New DesignerSetup
            Dim m As MetaDataManager = s.Start()
            Dim orders As CustomTable = CreateOrders(m)
            ' The Amount field on the table's tabbed screen, as the screen designer places it.
            Part(Of UltraScreen)(orders.DefaultScreen.UltraScreen, "UltraScreen1").Tabs(0).Sections(0)(0).AddField(orders.GetField("Amount"))
            s.App.ShowView("Contacts")
            Dim grid = ContactTabGrid(s)
            ' On the screen the Add button opens: the amount typed, then OK clicked.
            s.OnDialog = Sub(d)
                             Dim box As TextBox = AllOf(Of TextBox)(d).Single()
                             box.Focus()
                             box.Text = "42"
                             Dim ok = Part(Of Button)(Part(Of UltraScreen)(d, "UltraScreen1"), "btnOK")
                             ok.Focus()
                             ok.PerformClick()
                         End Sub
            Part(Of ToolStripButton)(grid, "btnAdd").PerformClick()
            Assert.Equal({"UltraScreenForm: Orders"}, s.Dialogs.Select(Function(d) d.Split("|"c)(0).Trim()).ToArray())
            Dim order = Assert.Single(orders.GetRows(Nothing).Cast(Of CustomSubEntity))
            Assert.Equal(42D, CDec(orders.GetField("Amount").GetValue(order)))
            Assert.Equal(1, grid.Grid.Rows.Count)
        End Using
    End Sub

    ''' <summary>Letters typed into the amount stay out of the record; the amount typed over them is saved on OK.</summary>
    <Fact>
    Public Sub TabGrid_LettersTypedIntoANumberFieldStayOutOfTheRecord()
        Using s As New DesignerSetup
            Dim m As MetaDataManager = s.Start()
            Dim orders As CustomTable = CreateOrders(m)
            Part(Of UltraScreen)(orders.DefaultScreen.UltraScreen, "UltraScreen1").Tabs(0).Sections(0)(0).AddField(orders.GetField("Amount"))
            s.App.ShowView("Contacts")
            s.OnDialog = Sub(d)
                             Dim box As TextBox = AllOf(Of TextBox)(d).Single()
                             Dim ok = Part(Of Button)(Part(Of UltraScreen)(d, "UltraScreen1"), "btnOK")
                             For Each typed In {"abc", "42"}
                                 box.Focus()
                                 box.Text = typed
                                 ok.Focus()
                             Next
                             ok.PerformClick()
                         End Sub
            Part(Of ToolStripButton)(ContactTabGrid(s), "btnAdd").PerformClick()
            Assert.Equal({"UltraScreenForm: Orders"}, s.Dialogs.Select(Function(d) d.Split("|"c)(0).Trim()).ToArray())
            Assert.Equal(42D, CDec(orders.GetField("Amount").GetValue(Assert.Single(orders.GetRows(Nothing).Cast(Of CustomSubEntity)))))
        End Using
    End Sub

    ''' <summary>
    ''' A required field left blank and letters in the amount: OK keeps the record screen open with
    ''' each field's error shown; mended, OK saves.
    ''' </summary>
    <Fact>
    Public Sub TabGrid_RecordScreenStaysOpenUntilItsFieldChecksPass()
        Using s As New DesignerSetup
            Dim m As MetaDataManager = s.Start()
            Dim orders As CustomTable = CreateOrders(m)
            AddReferenceInTheFieldWizard(m, orders, Sub(f) Part(Of CheckBox)(f, "chkAllowEmpty").Checked = False)
            Dim section = Part(Of UltraScreen)(orders.DefaultScreen.UltraScreen, "UltraScreen1").Tabs(0).Sections(0)(0)
            section.AddField(orders.GetField("Amount"))
            section.AddField(orders.GetField("Reference"))
            s.App.ShowView("Contacts")
            Dim errors As String() = Nothing
            s.OnDialog = Sub(d)
                             If Not TypeOf d Is UltraScreenForm Then Return
                             Dim closed As Boolean
                             AddHandler d.FormClosed, Sub() closed = True
                             Dim ok = Part(Of Button)(Part(Of UltraScreen)(d, "UltraScreen1"), "btnOK")
                             Dim boxes = AllOf(Of TextBox)(d).ToList()
                             For Each typed In {({"abc", ""}), ({"42", "R-7"})}
                                 If closed Then Exit For
                                 For i As Integer = 0 To 1
                                     boxes(i).Focus()
                                     boxes(i).Text = typed(i)
                                 Next
                                 ok.Focus()
                                 ok.PerformClick()
                                 If errors Is Nothing Then errors = AllOf(Of TextBoxFieldControl)(d).Select(Function(c) Part(Of ErrorProvider)(c, "ErrorProvider").GetError(c.InputControl)).ToArray()
                             Next
                         End Sub
            Part(Of ToolStripButton)(ContactTabGrid(s), "btnAdd").PerformClick()
            Assert.Equal({"The value you typed must be a number.", "Field cannot be blank"}, errors)
            Assert.Equal({"UltraScreenForm", "MessageBoxForm", "MessageBoxForm"}, s.Dialogs.Select(Function(d) d.Split(":"c)(0)).ToArray())
            Dim order = Assert.Single(orders.GetRows(Nothing).Cast(Of CustomSubEntity))
            Assert.Equal(42D, CDec(orders.GetField("Amount").GetValue(order)))
            Assert.Equal("R-7", orders.GetField("Reference").GetValue(order))
        End Using
    End Sub

    ''' <summary>A required field left blank: OK keeps the record screen open and writes nothing of it; once filled, OK saves both fields.</summary>
    <Fact>
    Public Sub TabGrid_RecordFailingItsFieldChecksIsNotSavedOnOK()
        Using s As New DesignerSetup
            Dim m As MetaDataManager = s.Start()
            Dim orders As CustomTable = CreateOrders(m)
            AddReferenceInTheFieldWizard(m, orders, Sub(f) Part(Of CheckBox)(f, "chkAllowEmpty").Checked = False)
            Dim section = Part(Of UltraScreen)(orders.DefaultScreen.UltraScreen, "UltraScreen1").Tabs(0).Sections(0)(0)
            section.AddField(orders.GetField("Amount"))
            section.AddField(orders.GetField("Reference"))
            s.App.ShowView("Contacts")
            Dim storedOnFailedOK As Object = "not read"
            s.OnDialog = Sub(d)
                             If Not TypeOf d Is UltraScreenForm Then Return
                             Dim ok = Part(Of Button)(Part(Of UltraScreen)(d, "UltraScreen1"), "btnOK")
                             Dim boxes = AllOf(Of TextBox)(d).ToList()
                             For Each typed In {({"42", ""}), ({"42", "R-7"})}
                                 For i As Integer = 0 To 1
                                     boxes(i).Focus()
                                     boxes(i).Text = typed(i)
                                 Next
                                 ok.Focus()
                                 ok.PerformClick()
                                 ' The record as stored, read afresh: the screen's own copy holds the typed values.
                                 If typed(1) = "" Then storedOnFailedOK = orders.GetField("Amount").GetValue(orders.GetRows(Nothing).Cast(Of CustomSubEntity).Single())
                             Next
                         End Sub
            Part(Of ToolStripButton)(ContactTabGrid(s), "btnAdd").PerformClick()
            Assert.Equal({"UltraScreenForm", "MessageBoxForm"}, s.Dialogs.Select(Function(d) d.Split(":"c)(0)).ToArray())
            Assert.NotEqual(42D, storedOnFailedOK)
            Dim order = Assert.Single(orders.GetRows(Nothing).Cast(Of CustomSubEntity))
            Assert.Equal(42D, CDec(orders.GetField("Amount").GetValue(order)))
            Assert.Equal("R-7", orders.GetField("Reference").GetValue(order))
        End Using
    End Sub

    ''' <summary>A record screen whose script cancels the first OK: the screen stays open, and the next OK saves the value typed.</summary>
    <Fact>
    Public Sub TabGrid_RecordScreenStaysOpenWhenItsScriptCancelsTheClose()
        Using s As New DesignerSetup
            Dim m As MetaDataManager = s.Start()
            Dim orders As CustomTable = CreateOrders(m)
            Part(Of UltraScreen)(orders.DefaultScreen.UltraScreen, "UltraScreen1").Tabs(0).Sections(0)(0).AddField(orders.GetField("Amount"))
            ' The screen's script, as its script button registers it and the editor's OK compiles it.
            Dim script As New Scripting.Script(m) With {.TriggerEvent = Scripting.ScriptManager.Events.Ultra, .Screen = orders.DefaultScreen}
            m.ScriptManager.AddScript(script)
            CancelTheFirstClose(script, "ScriptUltraOnBeforeCloseEventArgs")
            Assert.Empty(m.ScriptManager.CompileScripts().Errors)
            s.App.ShowView("Contacts")
            Dim grid = ContactTabGrid(s)
            Dim stayed As Boolean
            s.OnDialog = Sub(d)
                             Dim closed As Boolean
                             AddHandler d.FormClosed, Sub() closed = True
                             Dim box As TextBox = AllOf(Of TextBox)(d).Single()
                             box.Focus()
                             box.Text = "42"
                             Dim ok = Part(Of Button)(Part(Of UltraScreen)(d, "UltraScreen1"), "btnOK")
                             ok.Focus()
                             ok.PerformClick()
                             stayed = Not closed
                             ok.PerformClick()
                         End Sub
            Part(Of ToolStripButton)(grid, "btnAdd").PerformClick()
            Assert.True(stayed)
            Assert.Equal(42D, CDec(orders.GetField("Amount").GetValue(Assert.Single(orders.GetRows(Nothing).Cast(Of CustomSubEntity)))))
        End Using
    End Sub

    ''' <summary>The same through a classic record screen, made the table's default as the screen list's link does.</summary>
    <Fact>
    Public Sub TabGrid_ClassicRecordScreenStaysOpenWhenItsScriptCancelsTheClose()
        Using s As New DesignerSetup
            Dim m As MetaDataManager = s.Start()
            Dim orders As CustomTable = CreateOrders(m)
            Dim screen As Layout.Screen = m.LayoutManager.AddScreen("Classic")
            screen.Table = orders
            For Each r As Relationship In m.Relationships.Where(Function(x) x.ChildTable Is orders)
                r.ScreenName = screen.Name
            Next
            Dim script As New Scripting.Script(m) With {.Screen = screen}
            m.ScriptManager.AddScript(script)
            CancelTheFirstClose(script, "ScriptOnBeforeCloseEventArgs")
            Assert.Empty(m.ScriptManager.CompileScripts().Errors)
            s.App.ShowView("Contacts")
            Dim stayed As Boolean
            s.OnDialog = Sub(d)
                             Dim closed As Boolean
                             AddHandler d.FormClosed, Sub() closed = True
                             Part(Of Button)(d, "btnOK").PerformClick()
                             stayed = Not closed
                             Part(Of Button)(d, "btnOK").PerformClick()
                         End Sub
            Part(Of ToolStripButton)(ContactTabGrid(s), "btnAdd").PerformClick()
            Assert.True(stayed, String.Join(vbLf, s.Dialogs))
            Assert.Single(orders.GetRows(Nothing).Cast(Of CustomSubEntity))
        End Using
    End Sub

    <Fact>
    Public Sub TabGrid_AddsARecordLinkedToTheContactAndItsCompany()
        Using s As New DesignerSetup
            Dim m As MetaDataManager = s.Start()
            ' Linked to all four kinds, as the Table Wizard makes a table by default.
            Dim orders As CustomTable = CreateOrders(m, ParentEntity.Contact Or ParentEntity.Company Or ParentEntity.Group Or ParentEntity.Opportunity)
            Dim anna = m.ActFwk.Contacts.GetContacts(Nothing).Cast(Of Act.Framework.Contacts.Contact).First(Function(c) c.FullName = "Anna Berg")
            s.App.ShowView("Contacts")
            s.App.UIContactManager.SetCurrentContact(anna)
            Dim grid = ContactTabGrid(s)
            s.OnDialog = Sub(d) Part(Of Button)(Part(Of UltraScreen)(d, "UltraScreen1"), "btnOK").PerformClick()
            Part(Of ToolStripButton)(grid, "btnAdd").PerformClick()
            Dim order = Assert.Single(orders.GetRows(Nothing).Cast(Of CustomSubEntity))
            Assert.Equal({anna.ID}, order.GetContacts(Nothing).Cast(Of Act.Framework.Contacts.Contact).Select(Function(c) c.ID))
            Assert.Equal({anna.CompanyID}, order.GetCompanies(Nothing).Cast(Of Act.Framework.Companies.Company).Select(Function(c) c.ID))
        End Using
    End Sub

    <Fact>
    Public Sub DetailViewTab_ListsTheRecordsOfTheCurrentContact()
        Using s As New DesignerSetup
            Dim m As MetaDataManager = s.Start()
            Dim orders As CustomTable = CreateOrders(m)
            Dim contacts = m.ActFwk.Contacts.GetContacts(Nothing).Cast(Of Act.Framework.Contacts.Contact).ToList()
            Dim anna = contacts.First(Function(c) c.FullName = "Anna Berg")
            Dim other = contacts.First(Function(c) c.FullName <> "Anna Berg")
            For Each owner In {anna, anna, other}
                Dim order As CustomSubEntity = orders.CreateRow()
                order.SetContacts(m.ActFwk.Contacts.GetContactAsContactList(owner))
                order.Update()
            Next

            ' The contact detail view shown (its nav bar group clicked): the table's tab is on its layout.
            s.App.ShowView("Contacts")
            s.App.UIContactManager.SetCurrentContact(anna)
            Dim tab As ACTTabPage = AllOf(Of ACTTabPage)(s.App).Single()
            Assert.Equal("Orders", tab.Relationship.ChildTableName)
            Dim grid = CType(tab.Controls(0), CSEDataGrid)
            Assert.Equal(2, grid.Grid.Rows.Count)
            s.App.UIContactManager.SetCurrentContact(other)
            Assert.Equal(1, grid.Grid.Rows.Count)
            Assert.True(s.Dialogs.Count = 0, String.Join(vbLf, s.Dialogs))
        End Using
    End Sub

    <Fact>
    Public Sub DetailViewTab_ListsTheRecordsOfTheCurrentCompanyGroupAndOpportunity()
        Using s As New DesignerSetup
            Dim m As MetaDataManager = s.Start()
            ' Linked to all four kinds with a tab on each, as the Table Wizard makes a table by default; one order of the first company, group and opportunity.
            Dim orders As CustomTable = CreateOrders(m, ParentEntity.Contact Or ParentEntity.Company Or ParentEntity.Group Or ParentEntity.Opportunity)
            orders.ShowCompanyTab = True : orders.ShowGroupTab = True : orders.ShowOpportunityTab = True
            Dim fw = m.ActFwk
            Dim order As CustomSubEntity = orders.CreateRow()
            order.SetCompanies(fw.Companies.GetCompanyAsCompanyList(CType(fw.Companies.GetCompanies(Nothing)(0), Act.Framework.Companies.Company)))
            order.SetGroups(fw.Groups.GetGroupAsGroupList(CType(fw.Groups.GetGroups(Nothing)(0), Act.Framework.Groups.Group)))
            order.SetOpportunities(fw.Opportunities.GetOpportunityAsOpportunityList(CType(fw.Opportunities.GetOpportunities(Nothing)(0), Act.Framework.Opportunities.Opportunity)))
            order.Update()

            ' Each view chosen in the nav bar shows the table's tab with the order of its first record.
            For Each view In {"Companies", "Groups", "Opportunities"}
                s.App.ShowView(view)
                Dim tab As ACTTabPage = AllOf(Of ACTTabPage)(CType(s.App.CurrentView, Control)).Single()
                Assert.Equal(1, CType(tab.Controls(0), CSEDataGrid).Grid.Rows.Count)
            Next
            Assert.True(s.Dialogs.Count = 0, String.Join(vbLf, s.Dialogs))
        End Using
    End Sub

    <Fact>
    Public Sub TabGrid_ContactLink_ShowsThatContactInTheViewAlreadyShown()
        Using s As New DesignerSetup
            Dim m As MetaDataManager = s.Start()
            Dim orders As CustomTable = CreateOrders(m)
            Dim anna = m.ActFwk.Contacts.GetContacts(Nothing).Cast(Of Act.Framework.Contacts.Contact).First(Function(c) c.FullName = "Anna Berg")
            Dim order As CustomSubEntity = orders.CreateRow()
            order.SetContacts(m.ActFwk.Contacts.GetContactAsContactList(anna))
            order.Update()
            s.App.Show()
            s.App.ShowView("Contacts")
            s.App.UIContactManager.SetCurrentContact(anna)
            ' The record's Contact link clicked in the tab's grid.
            Dim tab As ACTTabPage = AllOf(Of ACTTabPage)(s.App).Single()
            CType(tab.Parent, Windows.Forms.TabControl).SelectedTab = tab
            Dim grid = CType(tab.Controls(0), CSEDataGrid).Grid
            grid.Focus()
            Dim link = grid.DisplayLayout.Bands(0).Columns.Cast(Of Infragistics.Win.UltraWinGrid.UltraGridColumn).First(Function(c) TypeOf c.PropertyDescriptor Is Field AndAlso CType(c.PropertyDescriptor, Field).IsContactField)
            GetType(DataGridView).GetMethod("OnCellClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(grid, {New DataGridViewCellEventArgs(grid.Columns.Cast(Of DataGridViewColumn).First(Function(c) c.Tag Is link).Index, 0)})
            Assert.Same(tab, AllOf(Of ACTTabPage)(s.App).Single())
            Assert.False(tab.IsDisposed)
            Assert.Equal(anna.ID, s.App.ApplicationState.CurrentContact.ID)
            Assert.True(s.Dialogs.Count = 0, String.Join(vbLf, s.Dialogs))
        End Using
    End Sub

    <Fact>
    Public Sub ListView_AddsARecordAfterWorkOnTheContactsTab()
        Using s As New DesignerSetup
            Dim m As MetaDataManager = s.Start()
            Dim orders As CustomTable = CreateOrders(m)
            Part(Of UltraScreen)(orders.DefaultScreen.UltraScreen, "UltraScreen1").Tabs(0).Sections(0)(0).AddField(orders.GetField("Amount"))
            s.App.Show()
            s.App.ShowView("Contacts")
            ' The table's tab chosen and its grid clicked, then View > Orders List.
            Dim tab As ACTTabPage = AllOf(Of ACTTabPage)(s.App).Single()
            CType(tab.Parent, Windows.Forms.TabControl).SelectedTab = tab
            CType(tab.Controls(0), CSEDataGrid).Grid.Focus()
            Call New UIHelper(m).mnuCSEList("View/Orders")
            Dim list As TableList = AllOf(Of TableList)(s.App).Single()
            s.OnDialog = Sub(d)
                             AllOf(Of TextBox)(d).Single().Text = "7"
                             Part(Of Button)(Part(Of UltraScreen)(d, "UltraScreen1"), "btnOK").PerformClick()
                         End Sub
            Part(Of ToolStripButton)(Part(Of CSEDataGrid)(list, "grdList"), "btnAdd").PerformClick()
            Assert.Equal({"UltraScreenForm: Orders"}, s.Dialogs.Select(Function(d) d.Split("|"c)(0).Trim()).ToArray())
            Assert.Equal(1, Part(Of CSEDataGrid)(list, "grdList").Grid.Rows.Count)
        End Using
    End Sub

    ''' <summary>The Field Wizard on the table: a text field named Reference, with the option the test sets, then OK.</summary>
    Private Shared Sub AddReferenceInTheFieldWizard(ByVal m As MetaDataManager, ByVal orders As CustomTable, ByVal setOption As Action(Of FieldWizard))
        Using f As New FieldWizard(m)
            f.CustomTable = orders
            f.Show()
            Application.DoEvents()
            Part(Of TextBox)(f, "txtFieldName").Text = "Reference"
            Part(Of ComboBox)(f, "cboFieldType").SelectedItem = MetaDataManager.FieldDataTypes.Character
            setOption(f)
            Part(Of Button)(f, "btnOK").PerformClick()
        End Using
    End Sub

    ''' <summary>The Add link of the scripts panel: the new script is named in the box the panel asks, then opened in the editor.</summary>
    Private Shared Sub AddGlobalScript(ByVal m As MetaDataManager)
        Using f As New Form, panel As New ManageScripts(m)
            f.Controls.Add(panel)
            f.Show()
            Application.DoEvents()
            Dim link = Part(Of LinkLabel)(panel, "lnkAddGlobalScript")
            GetType(LinkLabel).GetMethod("OnLinkClicked", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(link, {New LinkLabelLinkClickedEventArgs(link.Links(0))})
        End Using
    End Sub

    ''' <summary>A screen script's source, made to cancel the first close it is asked about (its handler takes Args).</summary>
    Private Shared Sub CancelTheFirstClose(ByVal script As Scripting.Script, ByVal Args As String)
        script.SourceCode = script.SourceCode.Replace(Args & ")", Args & ")" & vbLf & "Tries += 1 : e.Cancel = Tries = 1").Replace("End Class", "Private Tries As Integer" & vbLf & "End Class")
    End Sub

    ''' <summary>The grid of the one table tab on the contact's detail view.</summary>
    Private Shared Function ContactTabGrid(ByVal s As DesignerSetup) As CSEDataGrid
        Return CType(AllOf(Of ACTTabPage)(s.App).Single().Controls(0), CSEDataGrid)
    End Function

    ''' <summary>The controls of a kind in a window, at any depth.</summary>
    Friend Shared Function AllOf(Of T As Control)(ByVal c As Control) As IEnumerable(Of T)
        Dim found As New List(Of T)
        For Each child As Control In c.Controls
            If TypeOf child Is T Then found.Add(CType(child, T))
            found.AddRange(AllOf(Of T)(child))
        Next
        Return found
    End Function

    ''' <summary>A control of a form that the form keeps to itself (its designer declares it Friend).</summary>
    Friend Shared Function Part(Of T)(ByVal owner As Object, ByVal name As String) As T
        Dim flags As Reflection.BindingFlags = Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Public
        Dim p As Reflection.PropertyInfo = owner.GetType().GetProperty(name, flags)
        If p IsNot Nothing Then Return CType(p.GetValue(owner, Nothing), T)
        Return CType(owner.GetType().GetField(name, flags).GetValue(owner), T)
    End Function

    <Fact>
    Public Sub Lookup_FindsTheContactsOfTheMatchingRecords()
        Using s As New DesignerSetup
            Dim m As MetaDataManager = s.Start()
            Dim orders As CustomTable = CreateOrders(m)
            Dim contacts = m.ActFwk.Contacts.GetContacts(Nothing).Cast(Of Act.Framework.Contacts.Contact).ToList()
            Dim anna = contacts.First(Function(c) c.FullName = "Anna Berg")
            Dim other = contacts.First(Function(c) c.FullName <> "Anna Berg")
            For Each pair In {Tuple.Create(anna, 42D), Tuple.Create(other, 7D)}
                Dim order As CustomSubEntity = orders.CreateRow()
                order.SetContacts(m.ActFwk.Contacts.GetContactAsContactList(pair.Item1))
                orders.GetField("Amount").SetValue(order, pair.Item2)
                order.Update()
            Next

            LookUpOrdersOver10(m, orders, "optContacts")
            Assert.True(s.Dialogs.Count = 0, String.Join(vbLf, s.Dialogs))
            Dim found = s.App.ApplicationState.CurrentContactList.Cast(Of Act.Framework.Contacts.Contact).Select(Function(c) c.FullName).ToArray()
            Assert.Equal({"Anna Berg"}, found)
        End Using
    End Sub

    ''' <summary>A lookup for groups shows the groups of the matching records in the group list.</summary>
    <Fact>
    Public Sub Lookup_ShowsTheGroupsOfTheMatchingRecords()
        Using s As New DesignerSetup
            Dim m As MetaDataManager = s.Start()
            Dim orders As CustomTable = CreateOrders(m, ParentEntity.Contact Or ParentEntity.Group)
            Dim groups = m.ActFwk.Groups.GetGroups(Nothing).Cast(Of Act.Framework.Groups.Group).ToList()
            For Each pair In {Tuple.Create(groups(0), 42D), Tuple.Create(groups(1), 7D)}
                Dim order As CustomSubEntity = orders.CreateRow()
                order.SetGroups(m.ActFwk.Groups.GetGroupAsGroupList(pair.Item1))
                orders.GetField("Amount").SetValue(order, pair.Item2)
                order.Update()
            Next

            LookUpOrdersOver10(m, orders, "optGroups")
            Assert.True(s.Dialogs.Count = 0, String.Join(vbLf, s.Dialogs))
            Dim found = s.App.ApplicationState.CurrentGroupList.Cast(Of Act.Framework.Groups.Group).Select(Function(g) g.ID).ToArray()
            Assert.Equal({groups(0).ID}, found)
        End Using
    End Sub

    ''' <summary>A lookup of the orders whose Amount is greater than 10, replacing the list that the option <paramref name="Target"/> names.</summary>
    Private Shared Sub LookUpOrdersOver10(ByVal m As MetaDataManager, ByVal orders As CustomTable, ByVal Target As String)
        Using f As New Lookup(m)
            f.CustomTable = orders
            f.Show()
            Application.DoEvents()
            Dim field = Part(Of ComboBox)(f, "cboField")
            field.SelectedItem = field.Items.Cast(Of Object).First(Function(i) i.ToString() = "Amount")
            Part(Of RadioButton)(f, "optGreaterThan").Checked = True
            Part(Of TextBox)(f, "txtGreaterThan").Text = "10"
            Part(Of RadioButton)(f, "optReplace").Checked = True
            Part(Of RadioButton)(f, Target).Checked = True
            Part(Of Button)(f, "btnOK").PerformClick()
        End Using
    End Sub

    ''' <summary>A table name typed with a space after it: the Table Wizard creates the table under the name without it.</summary>
    <Fact>
    Public Sub TableWizard_CreatesTheTableUnderTheTrimmedName()
        Using s As New DesignerSetup
            Dim m As MetaDataManager = s.Start()
            s.OnDialog = Sub(d)
                             Part(Of TextBox)(d, "txtTableName").Text = "Invoices "
                             ' Welcome, name, tabs and menus, then Finish.
                             For i As Integer = 1 To 4
                                 Part(Of Button)(d, "btnNext").PerformClick()
                             Next
                         End Sub
            Using w As New TableWizard(m)
                w.ShowDialog()
            End Using
            Assert.True(s.Dialogs.Count = 1, String.Join(vbLf, s.Dialogs))
            Assert.Equal("Invoices", m.CTM.CustomTable("Invoices")?.Name)
        End Using
    End Sub

    ''' <summary>A default value longer than the field is refused: the Field Wizard stays open and adds no field.</summary>
    <Fact>
    Public Sub FieldWizard_StaysOpenWhenTheDefaultValueIsTooLong()
        Using s As New DesignerSetup
            Dim m As MetaDataManager = s.Start()
            Dim orders As CustomTable = CreateOrders(m)
            Using f As New FieldWizard(m)
                f.CustomTable = orders
                f.Show()
                Application.DoEvents()
                Part(Of TextBox)(f, "txtFieldName").Text = "Reference"
                Part(Of ComboBox)(f, "cboFieldType").SelectedItem = MetaDataManager.FieldDataTypes.Character
                Part(Of TextBox)(f, "txtFieldLength").Text = "5"
                Part(Of TextBox)(f, "txtDefaultValue").Text = "Longer than five"
                Part(Of Button)(f, "btnOK").PerformClick()
                Assert.Equal(DialogResult.None, f.DialogResult)
            End Using
            Assert.Single(s.Dialogs)
            Assert.Null(orders.GetField("Reference"))
        End Using
    End Sub

    <Fact>
    Public Sub FieldWizard_AddsATextFieldWithItsLength()
        Using s As New DesignerSetup
            Dim m As MetaDataManager = s.Start()
            Dim orders As CustomTable = CreateOrders(m)
            AddReferenceInTheFieldWizard(m, orders, Sub(f) Part(Of TextBox)(f, "txtFieldLength").Text = "20")
            Assert.True(s.Dialogs.Count = 0, String.Join(vbLf, s.Dialogs))
            Dim field As Field = orders.GetField("Reference")
            Assert.NotNull(field)
            Assert.Equal(MetaDataManager.FieldDataTypes.Character, field.ACTFieldType)
            Assert.Equal(20, field.MaxLength)
        End Using
    End Sub

    ''' <summary>A field the Field Wizard adds as required stays required, and the table's Add still opens a new record.</summary>
    <Fact>
    Public Sub FieldWizard_AddsARequiredFieldAndRecordsAreStillAdded()
        Using s As New DesignerSetup
            Dim m As MetaDataManager = s.Start()
            Dim orders As CustomTable = CreateOrders(m)
            AddReferenceInTheFieldWizard(m, orders, Sub(f) Part(Of CheckBox)(f, "chkAllowEmpty").Checked = False)
            Assert.False(orders.GetField("Reference").AllowBlank)
            s.App.ShowView("Contacts")
            Part(Of ToolStripButton)(ContactTabGrid(s), "btnAdd").PerformClick()
            Assert.Equal({"UltraScreenForm: Orders"}, s.Dialogs.Select(Function(d) d.Split("|"c)(0).Trim()).ToArray())
            Assert.Single(orders.GetRows(Nothing).Cast(Of CustomSubEntity))
        End Using
    End Sub

    <Fact>
    Public Sub ManagerCalculationsPanel_AddsASumCalculation()
        Using s As New DesignerSetup
            Dim m As MetaDataManager = s.Start()
            Dim rel As Relationship = CreateCustomerOrders(m)
            Dim customers As CustomTable = m.CTM.CustomTable("Customers")
            Using f As New Form, panel As New DesignCalculation(m)
                f.Controls.Add(panel)
                f.Show()
                panel.UpdateCalculations()
                Part(Of ComboBox)(panel, "cboCalcRelationship").SelectedItem = rel
                Part(Of ComboBox)(panel, "cboCalcResult").SelectedItem = customers.GetField("Total")
                Part(Of ComboBox)(panel, "cboCalcOperation").SelectedItem = Calculation.Operations.Sum
                Part(Of ComboBox)(panel, "cboCalcField").SelectedItem = m.CTM.CustomTable("Orders").GetField("Amount")
                Part(Of Button)(panel, "btnSaveRelCalculation").PerformClick()
            End Using
            Dim calc As Calculation = Assert.Single(m.Calculations)
            Assert.Same(rel, calc.Relationship)
            Assert.Equal("Amount", calc.ChildField.DisplayName)
            Assert.Equal(Calculation.Operations.Sum, calc.Operation)
            Assert.Empty(s.Dialogs)
        End Using
    End Sub
    <Fact>
    Public Sub Manager_OpensEachPanelFromItsTree()
        Using s As New DesignerSetup
            Dim m As MetaDataManager = s.Start()
            Using f As New EntityManager(Nothing, m)
                f.Show()
                Application.DoEvents()
                Dim tree = Part(Of Infragistics.Win.UltraWinTree.UltraTree)(f, "treeNav")
                Dim panels = Part(Of Panel)(f, "pnlDesigners")
                Assert.IsType(Of Home)(Assert.Single(panels.Controls.Cast(Of Control)))
                Dim home = tree.Nodes("Home")
                For Each pair In {Tuple.Create("Tables", GetType(Tables)), Tuple.Create("Screens", GetType(Screens)), Tuple.Create("Calculations", GetType(DesignCalculation)), Tuple.Create("Scripts", GetType(ManageScripts))}
                    home.Nodes(pair.Item1).Selected = True
                    Assert.IsType(pair.Item2, Assert.Single(panels.Controls.Cast(Of Control)))
                Next
            End Using
            Assert.True(s.Dialogs.Count = 0, String.Join(vbLf, s.Dialogs))
        End Using
    End Sub
    ''' <summary>A double click on a cell of the grid, as the user gives it.</summary>
    Friend Shared Sub DoubleClick(ByVal grid As DataGridView, ByVal column As String, ByVal row As Integer)
        Dim onDoubleClick = GetType(DataGridView).GetMethod("OnCellDoubleClick", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic)
        onDoubleClick.Invoke(grid, {New DataGridViewCellEventArgs(grid.Columns(column).Index, row)})
    End Sub

    <Fact>
    Public Sub QuickView_TurnsATableOnAndOffByItsName()
        Using s As New DesignerSetup
            Dim m As MetaDataManager = s.Start()
            Dim orders As CustomTable = CreateOrders(m)
            orders.ShowListView = True
            Using f As New QuickView(m)
                f.Show()
                Application.DoEvents()
                Dim grid = Part(Of Infragistics.Win.UltraWinGrid.UltraGrid)(f, "grdData")
                Assert.Equal("Orders", grid.Rows(0).Cells("DisplayName").Text)
                DoubleClick(grid, "DisplayName", 0)
                Assert.False(orders.ShowContactTab OrElse orders.ShowListView OrElse orders.ShowInLookupMenu)
                DoubleClick(grid, "DisplayName", 0)
                Assert.True(orders.ShowContactTab AndAlso orders.ShowListView AndAlso orders.ShowInLookupMenu)
            End Using
            Assert.True(s.Dialogs.Count = 0, String.Join(vbLf, s.Dialogs))
        End Using
    End Sub
    <Fact>
    Public Sub ImportWizard_ImportsACsvFileStepByStep()
        Using s As New DesignerSetup
            Dim m As MetaDataManager = s.Start()
            Dim orders As CustomTable = CreateOrders(m)
            Dim csv As String = Path.Combine(s.Dir, "orders.csv")
            File.WriteAllText(csv, "Email,Amount" & vbCrLf & "anna@example.com,42.5" & vbCrLf)
            ' The import log goes to the desktop, here the test's folder.
            Environment.SetEnvironmentVariable("XDG_DESKTOP_DIR", s.Dir)
            Using f As New ImportData(m)
                f.Show()
                Application.DoEvents()
                Dim nextButton = Part(Of Button)(f, "btnNext")
                nextButton.PerformClick()
                Part(Of RadioButton)(f, "optCSV").Checked = True
                Part(Of TextBox)(f, "txtSourceFile").Text = csv
                nextButton.PerformClick()
                Part(Of ComboBox)(f, "cboEntities").SelectedItem = orders
                Part(Of RadioButton)(f, "optCreateNewDataMap").Checked = True
                nextButton.PerformClick()
                Part(Of Button)(f, "btnAddContactMatch").PerformClick()
                Dim match = CType(Part(Of Infragistics.Win.UltraWinGrid.UltraGrid)(f, "GridContactMatch").Rows(0).ListObject, ImportHelper.DataMapItem)
                match.SourceField = "Email"
                match.ACTField = m.ActFwk.Contacts.GetContactFieldDescriptor("Email", True)
                nextButton.PerformClick()
                For Each row In Part(Of Infragistics.Win.UltraWinGrid.UltraGrid)(f, "gridMap").Rows
                    Dim item = CType(row.ListObject, ImportHelper.DataMapItem)
                    If item.SourceField = "Amount" Then item.ACTField = orders.GetField("Amount")
                Next
                nextButton.PerformClick()
                Assert.Equal("Finish", nextButton.Text)
                nextButton.PerformClick()
            End Using
            ' The one message: "Import Complete."
            Assert.Equal({"MessageBoxForm: TeldaFen"}, s.Dialogs.ToArray())
            Assert.Contains("New records: 1", File.ReadAllText(Path.Combine(s.Dir, "ACTDesignerImport.txt")))
            Dim rows = orders.GetRows(Nothing)
            Assert.Equal(42.5D, CDec(orders.GetField("Amount").GetValue(Assert.Single(rows.Cast(Of CustomSubEntity)))))
        End Using
    End Sub
    <Fact>
    Public Sub Migrate_CopiesTheActFieldOfTheLookupIntoTheTable()
        Using s As New DesignerSetup
            Dim m As MetaDataManager = s.Start()
            Dim visits As CustomTable = m.CTM.CreateNewTable("Visits", "Visits", ParentEntity.Contact)
            Dim city As FieldDescriptor = visits.AddField("City", "City", "City", FieldDataType.Character, False)
            m.CTM.SetMaxLength(city, 50, False)
            m.ActFwk.Fields.Save(city)
            visits.AddFieldToList(city)
            Dim anna = m.ActFwk.Contacts.GetContacts(Nothing).Cast(Of Act.Framework.Contacts.Contact).First(Function(c) c.FullName = "Anna Berg")
            s.App.ApplicationState.SetCurrentContactList(m.ActFwk.Contacts.GetContactAsContactList(anna))
            s.Answer = DialogResult.Yes
            Using f As New ImportDataFromACT(m)
                f.Show()
                Application.DoEvents()
                Part(Of ComboBox)(f, "cboTable").SelectedItem = visits
                Part(Of Button)(f, "btnOK").PerformClick()
            End Using
            ' Asked to go on, then whether to migrate again.
            Assert.True(s.Dialogs.Count = 2, String.Join(vbLf, s.Dialogs))
            Dim row As CustomSubEntity = Assert.Single(visits.GetRows(Nothing).Cast(Of CustomSubEntity))
            Assert.Equal(CStr(m.ActFwk.Contacts.GetContactFieldDescriptor("City", True).GetValue(anna)), CStr(visits.GetField("City").GetValue(row)))
            Assert.Equal("Anna Berg", row.GetContacts().Item(0).FullName)
        End Using
    End Sub
    ''' <summary>Migrate into a table linked to no kind of record (so no list to copy from): OK, answered Yes, leaves the dialog open with its buttons on.</summary>
    <Fact>
    Public Sub Migrate_IntoATableLinkedToNothing_KeepsTheDialogOpen()
        Using s As New DesignerSetup
            Dim m As MetaDataManager = s.Start()
            Dim notes As CustomTable = m.CTM.CreateNewTable("Notes", "Notes", ParentEntity.None)
            s.Answer = DialogResult.Yes
            Using f As New ImportDataFromACT(m)
                f.Show()
                Application.DoEvents()
                Part(Of ComboBox)(f, "cboTable").SelectedItem = notes
                Part(Of Button)(f, "btnOK").PerformClick()
                Assert.Equal(DialogResult.None, f.DialogResult)
                Assert.True(Part(Of Button)(f, "btnOK").Enabled AndAlso Part(Of Button)(f, "btnCancel").Enabled)
            End Using
        End Using
    End Sub
    <Fact>
    Public Sub ScreenDesigner_PlacesAFieldFromTheChooserAndKeepsIt()
        Using s As New DesignerSetup
            Dim m As MetaDataManager = s.Start()
            Dim orders As CustomTable = CreateOrders(m)
            Dim screen As Layout.Screen = orders.DefaultScreen
            ' As DefineScreens opens a screen for design.
            screen.ResetUltraScreen()
            Dim f As UltraScreenForm = screen.UltraScreen
            f.EditMode = True
            f.Show()
            Application.DoEvents()
            Dim us = Part(Of UltraScreen)(f, "UltraScreen1")
            Dim chooser = Part(Of Infragistics.Win.UltraWinExplorerBar.UltraExplorerBar)(f.FieldChooser, "UltraExplorerBar1")
            Dim amount = chooser.Groups("Orders").Items("Amount")
            ' The field dragged from the chooser onto the first column of the tab's section.
            Dim column As SectionColumn = us.Tabs(0).Sections(0)(0)
            GetType(Control).GetMethod("OnDragDrop", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(column,
                {New DragEventArgs(New DataObject(amount), 0, 0, 0, DragDropEffects.Move, DragDropEffects.Move)})
            Assert.Equal("Amount", Assert.Single(column.Fields).Field.DisplayName)
            Assert.False(chooser.Groups("Orders").Items.Exists("Amount"))
            ' A second tab, named in the box the designer asks.
            Part(Of Button)(Part(Of TabListControl)(us, "TabListControl1"), "btnAddTab").PerformClick()
            Assert.Equal({"Main", "New Tab"}, us.Tabs.Select(Function(t) t.TabName).ToArray())
            ' The properties of the field and of its section, as typed in their dialogs.
            s.OnDialog = Sub(d)
                             If TypeOf d Is UltraFieldProperties Then Part(Of TextBox)(d, "txtFieldLabel").Text = "Total"
                             If TypeOf d Is SectionProperties Then Part(Of TextBox)(d, "txtLabel").Text = "Sums"
                             If TypeOf d Is SectionProperties Then Part(Of RadioButton)(d, "opt2").Checked = True
                             Part(Of Button)(d, "btnClose").PerformClick()
                         End Sub
            Part(Of Button)(column.Fields(0), "btnEdit").PerformClick()
            Assert.Equal("Total", column.Fields(0).LabelText)
            GetType(Control).GetMethod("OnMouseUp", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(Part(Of Control)(us.Tabs(0).Sections(0), "pnlEdit"),
                {New MouseEventArgs(MouseButtons.Left, 1, 0, 0, 0)})
            Assert.Equal("Sums", CStr(us.Tabs(0).Sections(0).Title))
            Assert.Equal(2, us.Tabs(0).Sections(0).NumColumns)
            f.Close()
            ' As DefineScreens keeps it after the design.
            f.EditMode = False
            f.Serialize()
            screen.ResetUltraScreen()
            us = Part(Of UltraScreen)(screen.UltraScreen, "UltraScreen1")
            Assert.Equal(2, us.Tabs.Count)
            Assert.Equal("Total", Assert.Single(us.Tabs(0).Sections(0)(0).Fields).LabelText)
            Assert.Equal("Sums", CStr(us.Tabs(0).Sections(0).Title))
            Assert.Equal({"Form", "UltraFieldProperties", "SectionProperties"}, s.Dialogs.Select(Function(d) d.Split(":"c)(0)).ToArray())
        End Using
    End Sub
    <Fact>
    Public Sub ManageScripts_AddsAScriptAndOpensItInTheEditor()
        Using s As New DesignerSetup
            Dim m As MetaDataManager = s.Start()
            CreateOrders(m)
            Dim source As String = Nothing
            Dim tables As String() = Nothing
            s.OnDialog = Sub(d)
                             If d.GetType() Is GetType(Form) Then d.Controls.OfType(Of TextBox)().First().Text = "Greeter"
                             If TypeOf d Is ScriptEditor Then
                                 source = Part(Of QWhale.Editor.TextSource.TextSource)(d, "TextSource1").Text
                                 tables = Part(Of TreeView)(d, "treeFields").Nodes.Cast(Of TreeNode).Select(Function(n) n.Text).ToArray()
                                 Part(Of Button)(d, "btnCancel").PerformClick()
                             End If
                         End Sub
            AddGlobalScript(m)
            Assert.Contains("Inherits ACTScriptBaseClass", source)
            Assert.Contains("Orders", tables)
            ' The panel opened again lists the script; a double click opens it in the editor.
            source = Nothing
            Using f As New Form, panel As New ManageScripts(m)
                f.Controls.Add(panel)
                f.Show()
                Application.DoEvents()
                Dim grid = Part(Of Infragistics.Win.UltraWinGrid.UltraGrid)(panel, "grdScripts")
                Assert.Equal("Greeter", CType(Assert.Single(grid.Rows).ListObject, Scripting.Script).Name)
                grid.Rows(0).Selected = True
                DoubleClick(grid, grid.Columns(0).Name, 0)
            End Using
            Assert.Equal({"Form", "ScriptEditor", "ScriptEditor"}, s.Dialogs.Select(Function(d) d.Split(":"c)(0)).ToArray())
            Assert.Contains("Inherits ACTScriptBaseClass", source)
        End Using
    End Sub

    ''' <summary>Two fields of a table sharing a display name: the script editor still opens, listing the name once.</summary>
    <Fact>
    Public Sub ScriptEditor_OpensWhenTwoFieldsShareADisplayName()
        Using s As New DesignerSetup
            Dim m As MetaDataManager = s.Start()
            Dim orders As CustomTable = CreateOrders(m)
            Dim fd As FieldDescriptor = orders.AddField("Amount2", "Amount2", "Amount", FieldDataType.Decimal, False)
            m.ActFwk.Fields.Save(fd)
            orders.AddFieldToList(fd)
            Dim fields As String() = Nothing
            s.OnDialog = Sub(d)
                             If d.GetType() Is GetType(Form) Then d.Controls.OfType(Of TextBox)().First().Text = "Greeter"
                             If TypeOf d Is ScriptEditor Then
                                 fields = Part(Of TreeView)(d, "treeFields").Nodes("Orders").Nodes.Cast(Of TreeNode).Select(Function(n) n.Text).ToArray()
                                 Part(Of Button)(d, "btnCancel").PerformClick()
                             End If
                         End Sub
            AddGlobalScript(m)
            Assert.Equal({"Form", "ScriptEditor"}, s.Dialogs.Select(Function(d) d.Split(":"c)(0)).ToArray())
            Assert.Equal(1, fields.Count(Function(f) f = "Amount"))
        End Using
    End Sub

    ''' <summary>A script added on the open scripts panel is listed in its grid at once.</summary>
    <Fact>
    Public Sub ManageScripts_AddedScriptShowsInTheOpenPanelsGrid()
        Using s As New DesignerSetup
            Dim m As MetaDataManager = s.Start()
            s.OnDialog = Sub(d)
                             If d.GetType() Is GetType(Form) Then d.Controls.OfType(Of TextBox)().First().Text = "Greeter"
                             If TypeOf d Is ScriptEditor Then Part(Of Button)(d, "btnCancel").PerformClick()
                         End Sub
            Using f As New Form, panel As New ManageScripts(m)
                f.Controls.Add(panel)
                f.Show()
                Application.DoEvents()
                Dim link = Part(Of LinkLabel)(panel, "lnkAddGlobalScript")
                GetType(LinkLabel).GetMethod("OnLinkClicked", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(link, {New LinkLabelLinkClickedEventArgs(link.Links(0))})
                Dim grid = Part(Of Infragistics.Win.UltraWinGrid.UltraGrid)(panel, "grdScripts")
                Assert.Equal("Greeter", CType(Assert.Single(grid.Rows).ListObject, Scripting.Script).Name)
            End Using
        End Using
    End Sub
    <Fact>
    Public Sub WordTemplate_IsCreatedAndEditedWithItsMergeFields()
        Using s As New DesignerSetup
            Dim m As MetaDataManager = s.Start()
            Dim template As String = Path.Combine(s.Dir, "Sample-database files", "Workgroup", "Templates", "Letter.adtd")
            Dim field As String = "Phone"
            ' The file named in the save or open dialog; in Word, text typed and a field of the
            ' list inserted at the caret, then the list closed.
            s.OnDialog = Sub(d)
                             If TypeOf d Is MergeWordToolbar Then
                                 Part(Of Microsoft.Office.Interop.Word.Document)(d, "Doc").ActiveWindow.Selection.TypeText(field & ": ")
                                 Dim fields = Part(Of ComboBox)(d, "cboFields")
                                 fields.SelectedItem = fields.Items.Cast(Of ComponentModel.PropertyDescriptor).First(Function(p) p.DisplayName = field)
                                 Part(Of Button)(d, "btnClose").PerformClick()
                             ElseIf d.Text = "Save As" OrElse d.Text = "Open" Then
                                 d.Controls.OfType(Of ComboBox)().First(Function(c) c.Text = "").Text = template
                                 d.Controls.OfType(Of Button)().First(Function(b) b.Text = "Save" OrElse b.Text = "Open").PerformClick()
                             End If
                         End Sub
            Dim contact As ACTEntity = m.ATM(MetaDataManager.EntityTypes.Contact)
            Call New MergeToWord(m).EditTemplate(True, contact)
            field = "Title"
            Call New MergeToWord(m).EditTemplate(False, contact)

            Assert.Equal({"Save As", "TeldaFen Merge Fields", "Open", "TeldaFen Merge Fields"}, s.Dialogs.Select(Function(d) d.Split(":"c)(1).Split("|"c)(0).Trim()).ToArray())
            Dim word As New Microsoft.Office.Interop.Word.Application
            Dim doc = word.Documents.Open(template)
            Dim codes = doc.MailMerge.Fields.Cast(Of Microsoft.Office.Interop.Word.MailMergeField).Select(Function(f) f.Code.Text).ToArray()
            doc.Close(False)
            word.Quit()
            Assert.Equal(2, codes.Length)
            Assert.Contains("Primary__Phone", codes(0))
            Assert.Contains("Primary__Title", codes(1))
        End Using
    End Sub
    <Fact>
    Public Sub ClassicScreenDesigner_AddsAFieldFromTheList()
        Using s As New DesignerSetup
            Dim m As MetaDataManager = s.Start()
            Dim orders As CustomTable = CreateOrders(m)
            Dim screen As Layout.Screen = m.LayoutManager.AddScreen("Classic")
            screen.Table = orders
            ' As DefineScreens opens a classic screen for design.
            Dim f As SubEntityForm = screen.EntityForm
            f.DesignMode = True
            f.Show()
            Application.DoEvents()
            Part(Of Button)(f, "btnAddField").PerformClick()
            Application.DoEvents()
            Dim dialog = Application.OpenForms.OfType(Of AddFieldToScreenDialog)().Single()
            Dim list = Part(Of Infragistics.Win.UltraWinExplorerBar.UltraExplorerBar)(dialog, "lstFields")
            Dim item = list.Groups("Orders").Items("Amount")
            Dim view = CType(item.GetType().GetField("View", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).GetValue(item), Control)
            GetType(Control).GetMethod("OnDoubleClick", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(view, {EventArgs.Empty})
            Assert.True(screen.ContainsField(orders.GetField("Amount")))
            dialog.Close()
            ' The field selected on the screen, its label renamed in its properties.
            Dim placed = Part(Of TableLayoutPanel)(f, "Table").Controls.OfType(Of ACTFieldControl)().Single()
            f.ScreenControl_MouseDown(placed, New MouseEventArgs(MouseButtons.Left, 1, 0, 0, 0))
            Part(Of Button)(f, "btnFieldProperties").PerformClick()
            Part(Of TextBox)(Application.OpenForms.OfType(Of FieldProperties)().Single(), "txtLabelText").Text = "Total"
            Assert.Equal("Total", placed.ControlItem.LabelText)
            f.Close()
            Assert.True(s.Dialogs.Count = 0, String.Join(vbLf, s.Dialogs))
        End Using
    End Sub

    ''' <summary>A field dragged over a classic screen past its last row and column may still be dropped.</summary>
    <Fact>
    Public Sub ClassicScreenDesigner_FieldDraggedPastTheLastCell_MayBeDropped()
        Using s As New DesignerSetup
            Dim m As MetaDataManager = s.Start()
            Dim orders As CustomTable = CreateOrders(m)
            Dim screen As Layout.Screen = m.LayoutManager.AddScreen("Classic")
            screen.Table = orders
            Dim f As SubEntityForm = screen.EntityForm
            f.DesignMode = True
            f.Show()
            Application.DoEvents()
            Dim table = Part(Of TableLayoutPanel)(f, "Table")
            Dim corner As Point = table.PointToScreen(New Point(table.Width, table.Height))
            Dim e As New DragEventArgs(New DataObject(orders.GetField("Amount")), 0, corner.X + 50, corner.Y + 50, DragDropEffects.Copy, DragDropEffects.None)
            GetType(Control).GetMethod("OnDragOver", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(table, {e})
            Assert.Equal(DragDropEffects.Copy, e.Effect)
            f.Close()
            Assert.True(s.Dialogs.Count = 0, String.Join(vbLf, s.Dialogs))
        End Using
    End Sub

    ''' <summary>Closing a classic record screen disposes each of its field controls.</summary>
    <Fact>
    Public Sub ClassicScreen_ClosedDisposesEachFieldControl()
        Using s As New DesignerSetup
            Dim m As MetaDataManager = s.Start()
            Dim orders As CustomTable = CreateOrders(m)
            Dim screen As Layout.Screen = m.LayoutManager.AddScreen("Classic")
            screen.Table = orders
            Dim row As Integer = 0
            For Each field As Field In orders.GetDefaultFieldList().Take(3)
                screen.AddControl(New Layout.ControlItem(field, New Layout.TableLayoutPosition(row, 0, 1, 1), screen))
                row += 1
            Next
            Dim f As SubEntityForm = screen.EntityForm
            f.Show()
            Application.DoEvents()
            Dim placed = Part(Of TableLayoutPanel)(f, "Table").Controls.OfType(Of ACTFieldControl)().ToList()
            Assert.Equal(3, placed.Count)
            f.Close()
            Assert.All(placed, Sub(c) Assert.True(c.IsDisposed))
            Assert.True(s.Dialogs.Count = 0, String.Join(vbLf, s.Dialogs))
        End Using
    End Sub

    ''' <summary>A classic record screen with a required field left blank: OK keeps it open and writes nothing of the record; once filled, OK saves both fields.</summary>
    <Fact>
    Public Sub ClassicScreen_RecordFailingItsFieldChecksIsNotSavedOnOK()
        Using s As New DesignerSetup
            Dim m As MetaDataManager = s.Start()
            Dim orders As CustomTable = CreateOrders(m)
            AddReferenceInTheFieldWizard(m, orders, Sub(w) Part(Of CheckBox)(w, "chkAllowEmpty").Checked = False)
            Dim screen As Layout.Screen = m.LayoutManager.AddScreen("Classic")
            screen.Table = orders
            screen.AddControl(New Layout.ControlItem(orders.GetField("Amount"), New Layout.TableLayoutPosition(0, 0, 1, 1), screen))
            screen.AddControl(New Layout.ControlItem(orders.GetField("Reference"), New Layout.TableLayoutPosition(1, 0, 1, 1), screen))
            Dim f As SubEntityForm = screen.EntityForm
            f.SubEntity = orders.CreateRow()
            f.Show()
            Application.DoEvents()
            Dim boxes = AllOf(Of TextBox)(f).ToList()
            Dim ok = Part(Of Button)(f, "btnOK")
            For Each typed In {({"42", ""}), ({"42", "R-7"})}
                For i As Integer = 0 To 1
                    boxes(i).Focus()
                    boxes(i).Text = typed(i)
                Next
                ok.Focus()
                ok.PerformClick()
                If typed(1) = "" Then
                    Assert.False(f.IsDisposed)
                    Assert.Empty(orders.GetRows(Nothing))
                End If
            Next
            Assert.Equal({"MessageBoxForm"}, s.Dialogs.Select(Function(d) d.Split(":"c)(0)).ToArray())
            Dim order = Assert.Single(orders.GetRows(Nothing).Cast(Of CustomSubEntity))
            Assert.Equal(42D, CDec(orders.GetField("Amount").GetValue(order)))
            Assert.Equal("R-7", orders.GetField("Reference").GetValue(order))
        End Using
    End Sub
End Class
