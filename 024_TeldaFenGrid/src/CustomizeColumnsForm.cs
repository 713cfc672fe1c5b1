using System.Collections.Generic;
using System.Linq;
using System.Windows.Forms;
using Act.Framework.MutableEntities;
using TeldaFen.Core.Lookups;

namespace TeldaFen.Grid
{
    /// <summary>
    /// Lets the user pick the grid's columns: the table's own fields and the fields of the contact, company, group
    /// and opportunity it links to, plus automatic row height.
    /// </summary>
    public class CustomizeColumnsForm : Form
    {
        private readonly CheckedListBox _fields = new CheckedListBox { Dock = DockStyle.Fill, CheckOnClick = true };
        private readonly CheckBox _rowAutoHeight = new CheckBox { Dock = DockStyle.Bottom, Text = "Automatic row height" };

        public CustomizeColumnsForm(CustomTableManager tableManager, CustomTable table)
        {
            Text = "Columns";
            ClientSize = new System.Drawing.Size(320, 420);
            var buttons = new FlowLayoutPanel { Dock = DockStyle.Bottom, Height = 34, FlowDirection = FlowDirection.RightToLeft };
            var cancel = new Button { Text = "Cancel", DialogResult = DialogResult.Cancel };
            var ok = new Button { Text = "OK", DialogResult = DialogResult.OK };
            buttons.Controls.AddRange(new Control[] { cancel, ok });
            Controls.AddRange(new Control[] { _fields, _rowAutoHeight, buttons });
            AcceptButton = ok;
            CancelButton = cancel;
            Add(CRecordType.CustomTable, table?.CustomFields);
            Add(CRecordType.Contact, tableManager?.ContactFields);
            Add(CRecordType.Company, tableManager?.CompanyFields);
            Add(CRecordType.Group, tableManager?.GroupFields);
            Add(CRecordType.Opporunity, tableManager?.OpportunityFields);
        }

        private void Add(CRecordType recordType, IEnumerable<MutableEntityFieldDescriptor> fields)
        {
            if (fields == null) return;
            foreach (var f in fields) _fields.Items.Add(new CustomizeColumnsObject(recordType, f.Name));
        }

        public string TableName { get; set; }

        public bool RowAutoHeight
        {
            get => _rowAutoHeight.Checked;
            set => _rowAutoHeight.Checked = value;
        }

        /// <summary>The chosen columns, in list order.</summary>
        public List<CustomizeColumnsObject> lstColumns
        {
            get => _fields.CheckedItems.Cast<CustomizeColumnsObject>().ToList();
            set
            {
                for (int i = 0; i < _fields.Items.Count; i++)
                    _fields.SetItemChecked(i, value != null && value.Contains(_fields.Items[i]));
            }
        }
    }
}
