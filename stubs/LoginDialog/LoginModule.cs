// STAND-IN: plain replacement of the sign-in library MileVia.Shared.LoginDialog, which 006's
// SecurityProvider creates. It is not the real Windows-group login: Login shows a small modal dialog
// that asks for a user name, and the user's groups are read from a plain accounts file whose path the
// setting MILEVIA_ACCOUNTS_FILE (environment variable) names. No account is built in.
// Accounts file: one line a user, "user: group1, group2"; '#' starts a comment.
using System;
using System.Collections.Generic;
using System.IO;
using System.Windows.Forms;

namespace MileVia.Shared.LoginDialog
{
    public class LoginModule
    {
        public const string AccountsFileSetting = "MILEVIA_ACCOUNTS_FILE";

        public string UserName { get; private set; } = "";
        public List<string> NTGroups { get; } = new List<string>();

        public void Login(Form parentWindow, string caption)
        {
            UserName = "";
            NTGroups.Clear();
            using (var dialog = new LoginForm(caption))
            {
                if (dialog.ShowDialog(parentWindow) != DialogResult.OK) return;
                UserName = dialog.UserNameText.Trim();
            }
            if (UserName.Length > 0) NTGroups.AddRange(GroupsOf(UserName));
        }

        private static IEnumerable<string> GroupsOf(string user)
        {
            string file = Environment.GetEnvironmentVariable(AccountsFileSetting);
            if (string.IsNullOrEmpty(file) || !File.Exists(file)) yield break;
            foreach (string raw in File.ReadAllLines(file))
            {
                string line = raw.Split('#')[0];
                int colon = line.IndexOf(':');
                if (colon < 0 || !string.Equals(line.Substring(0, colon).Trim(), user, StringComparison.OrdinalIgnoreCase)) continue;
                foreach (string group in line.Substring(colon + 1).Split(','))
                    if (group.Trim().Length > 0) yield return group.Trim();
            }
        }
    }

    public class LoginForm : Form
    {
        private readonly TextBox txtUserName = new TextBox { Name = "txtUserName", Left = 90, Top = 15, Width = 170 };

        public LoginForm(string caption)
        {
            Text = caption;
            FormBorderStyle = FormBorderStyle.FixedDialog;
            StartPosition = FormStartPosition.CenterParent;
            MinimizeBox = MaximizeBox = ShowInTaskbar = false;
            ClientSize = new System.Drawing.Size(280, 85);
            var ok = new Button { Name = "btnOK", Text = "OK", DialogResult = DialogResult.OK, Left = 100, Top = 50 };
            var cancel = new Button { Name = "btnCancel", Text = "Cancel", DialogResult = DialogResult.Cancel, Left = 185, Top = 50 };
            Controls.AddRange(new Control[] { new Label { Text = "User name:", Left = 10, Top = 18, Width = 75 }, txtUserName, ok, cancel });
            AcceptButton = ok;
            CancelButton = cancel;
        }

        public string UserNameText => txtUserName.Text;
    }
}
