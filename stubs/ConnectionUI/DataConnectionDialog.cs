// Stand-in for the Microsoft Data Connection dialog (Microsoft.Data.ConnectionUI), as 014 ImportData
// calls it: a dialog to pick a data source and write its connection string. The sources are the
// data providers of this machine's .NET configuration that AddStandardDataSources names; Test
// Connection opens a connection through the chosen provider.
using System;
using System.Collections.Generic;
using System.Data;
using System.Data.Common;
using System.Drawing;
using System.Windows.Forms;

namespace Microsoft.Data.ConnectionUI
{
    /// <summary>A kind of data source and the ADO.NET provider (invariant name) that reaches it.</summary>
    public partial class DataSource
    {
        public DataSource(string name, string displayName, string providerInvariantName)
        {
            Name = name; DisplayName = displayName; ProviderInvariantName = providerInvariantName;
        }

        public string Name { get; }
        public string DisplayName { get; }
        public string ProviderInvariantName { get; }
        public override string ToString() { return DisplayName; }

        /// <summary>Adds SQL Server, OLE DB and ODBC, each where its provider is installed here.</summary>
        public static void AddStandardDataSources(DataConnectionDialog dialog)
        {
            var installed = new HashSet<string>(StringComparer.OrdinalIgnoreCase);
            try
            {
                foreach (DataRow row in DbProviderFactories.GetFactoryClasses().Rows) installed.Add(Convert.ToString(row["InvariantName"]));
            }
            catch (Exception) { }
            var standard = new[] {
                new DataSource("MicrosoftSqlServer", "Microsoft SQL Server", "System.Data.SqlClient"),
                new DataSource("OleDb", "OLE DB", "System.Data.OleDb"),
                new DataSource("Odbc", "ODBC", "System.Data.Odbc") };
            foreach (DataSource s in standard)
                if (installed.Contains(s.ProviderInvariantName) && !dialog.DataSources.Exists(d => d.Name == s.Name)) dialog.DataSources.Add(s);
        }
    }

    public partial class DataConnectionDialog : Form
    {
        private readonly ComboBox _source = new ComboBox { DropDownStyle = ComboBoxStyle.DropDownList, Dock = DockStyle.Fill };
        private readonly TextBox _connection = new TextBox { Multiline = true, Dock = DockStyle.Fill, ScrollBars = ScrollBars.Vertical };

        public DataConnectionDialog()
        {
            Text = "Connection Properties";
            Width = 480; Height = 260;
            StartPosition = FormStartPosition.CenterParent;
            var layout = new TableLayoutPanel { Dock = DockStyle.Fill, ColumnCount = 2, RowCount = 3, Padding = new Padding(8) };
            layout.ColumnStyles.Add(new ColumnStyle(SizeType.AutoSize));
            layout.ColumnStyles.Add(new ColumnStyle(SizeType.Percent, 100));
            layout.RowStyles.Add(new RowStyle(SizeType.AutoSize));
            layout.RowStyles.Add(new RowStyle(SizeType.Percent, 100));
            layout.RowStyles.Add(new RowStyle(SizeType.AutoSize));
            layout.Controls.Add(new Label { Text = "Data source:", AutoSize = true, Anchor = AnchorStyles.Left }, 0, 0);
            layout.Controls.Add(_source, 1, 0);
            layout.Controls.Add(new Label { Text = "Connection string:", AutoSize = true, Anchor = AnchorStyles.Left | AnchorStyles.Top }, 0, 1);
            layout.Controls.Add(_connection, 1, 1);
            var buttons = new FlowLayoutPanel { FlowDirection = FlowDirection.RightToLeft, Dock = DockStyle.Fill, AutoSize = true };
            var ok = new Button { Text = "OK", DialogResult = DialogResult.OK };
            var cancel = new Button { Text = "Cancel", DialogResult = DialogResult.Cancel };
            var test = new Button { Text = "Test Connection", AutoSize = true };
            test.Click += (s, e) => TestConnection();
            buttons.Controls.AddRange(new Control[] { cancel, ok, test });
            layout.Controls.Add(buttons, 0, 2);
            layout.SetColumnSpan(buttons, 2);
            Controls.Add(layout);
            AcceptButton = ok; CancelButton = cancel;
        }

        public List<DataSource> DataSources { get; } = new List<DataSource>();
        public DataSource SelectedDataSource { get { return _source.SelectedItem as DataSource; } }
        public string ConnectionString { get { return _connection.Text.Trim(); } set { _connection.Text = value ?? ""; } }

        protected override void OnLoad(EventArgs e)
        {
            base.OnLoad(e);
            _source.Items.Clear();
            foreach (DataSource s in DataSources) _source.Items.Add(s);
            if (_source.Items.Count > 0) _source.SelectedIndex = 0;
        }

        private void TestConnection()
        {
            try
            {
                if (SelectedDataSource == null) throw new InvalidOperationException("No data source is chosen.");
                DbProviderFactory factory = DbProviderFactories.GetFactory(SelectedDataSource.ProviderInvariantName);
                using (DbConnection c = factory.CreateConnection())
                {
                    c.ConnectionString = ConnectionString;
                    c.Open();
                }
                MessageBox.Show(this, "Test connection succeeded.", Text, MessageBoxButtons.OK, MessageBoxIcon.Information);
            }
            catch (Exception ex)
            {
                MessageBox.Show(this, ex.Message, Text, MessageBoxButtons.OK, MessageBoxIcon.Error);
            }
        }

        /// <summary>Shows the dialog; OK leaves the connection string in the dialog.</summary>
        public static DialogResult Show(DataConnectionDialog dialog) { return dialog.ShowDialog(); }
        public static DialogResult Show(DataConnectionDialog dialog, IWin32Window owner) { return dialog.ShowDialog(owner); }
    }
}
