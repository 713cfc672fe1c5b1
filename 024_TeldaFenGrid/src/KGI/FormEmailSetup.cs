using System;
using System.Windows.Forms;
using TeldaFen.Grid;

// The maker's e-mail setup dialog as FormEmailSend opens it: picks how mail is sent (SetupFlag 0 SMTP server,
// 1 account, 2 group) and the value that way needs, kept in the product's registry key.
namespace KGI.EMail.Manager
{
    public class FormEmailSetup : Form
    {
        private static readonly string[] Keys = { "SMTP", "AccountName", "GroupId" };
        private readonly ComboBox _mode = new ComboBox { DropDownStyle = ComboBoxStyle.DropDownList, Left = 12, Top = 12, Width = 260 };
        private readonly TextBox _value = new TextBox { Left = 12, Top = 44, Width = 260 };

        public FormEmailSetup()
        {
            Text = "E-mail setup";
            ClientSize = new System.Drawing.Size(284, 112);
            FormBorderStyle = FormBorderStyle.FixedDialog;
            _mode.Items.AddRange(Keys);
            var ok = new Button { Text = "OK", Left = 116, Top = 76, DialogResult = DialogResult.OK };
            var cancel = new Button { Text = "Cancel", Left = 197, Top = 76, DialogResult = DialogResult.Cancel };
            ok.Click += (s, e) => Save();
            _mode.SelectedIndexChanged += (s, e) => _value.Text = RegistryEx.GetRegistry(Keys[_mode.SelectedIndex], "");
            Controls.AddRange(new Control[] { _mode, _value, ok, cancel });
            AcceptButton = ok;
            CancelButton = cancel;
            int savedMode = Parser.GetIntValue(RegistryEx.GetRegistry("SetupFlag", ""));
            _mode.SelectedIndex = savedMode >= 0 && savedMode < Keys.Length ? savedMode : 0;
        }

        private void Save()
        {
            RegistryEx.SetRegistry("SetupFlag", _mode.SelectedIndex.ToString());
            RegistryEx.SetRegistry(Keys[_mode.SelectedIndex], _value.Text.Trim());
        }
    }
}
