/*
 * Builds a dialog that lists the given E³.series and E³.DatabaseEditor automation objects. Each
 * one is listed as a KeyValuePair whose Key is the text shown and whose Value is the object that
 * SelectedE3Object returns. The process id in the text is read once, in the constructor, through a
 * late-bound GetProcessProperty call.
 */
namespace Lordalia.E3.Connectivity.Dialogs.DispatchViewer
{
    using System.Collections.Generic;
    using System.Windows.Forms;
    using Lordalia.Interfaces.Presentation;
    using Microsoft.VisualBasic.CompilerServices;

    /// <summary>
    /// Lists the running E³.series and E³.DatabaseEditor instances by process id. OK hands back the
    /// picked one as SelectedE3Object; Cancel leaves it null.
    /// </summary>
    public class DispatcherViewerForm : Form
    {
        private readonly ListBox _instances = new ListBox { Dock = DockStyle.Fill, DisplayMember = "Key" };

        public DispatcherViewerForm(IEnumerable<object> e3Objects, IEnumerable<object> dbeObjects, ITranslator translator)
        {
            // Falls back to the untranslated text when there is no translator or it gives null.
            string T(string text) => translator?.GetString(text) ?? text;
            void List(IEnumerable<object> apps, string kind)
            {
                foreach (object app in apps)
                {
                    object pid = NewLateBinding.LateGet(app, null, "GetProcessProperty", new object[] { "ProcessID" }, null, null, null);
                    // For example, an E³.series object with process id 1234 is listed as
                    // "E³.series (PID 1234)".
                    _instances.Items.Add(new KeyValuePair<string, object>($"{kind} (PID {pid})", app));
                }
            }

            List(e3Objects, "E³.series");
            List(dbeObjects, "E³.DatabaseEditor");
            var ok = new Button { Text = T("OK"), DialogResult = DialogResult.OK, Dock = DockStyle.Bottom };
            var cancel = new Button { Text = T("Cancel"), DialogResult = DialogResult.Cancel, Dock = DockStyle.Bottom };
            Controls.AddRange(new Control[] { _instances, ok, cancel });
            AcceptButton = ok;
            CancelButton = cancel;
            Text = T("Select the E³.series to connect to");
            StartPosition = FormStartPosition.CenterScreen;
            // The first entry is preselected, so pressing OK without a click returns it. An empty
            // list keeps index -1, and SelectedE3Object then gives null.
            _instances.SelectedIndex = _instances.Items.Count > 0 ? 0 : -1;
        }

        /// <summary>
        /// The pattern match fails when nothing is selected, so the result is null rather than an
        /// exception.
        /// </summary>
        public object SelectedE3Object => _instances.SelectedItem is KeyValuePair<string, object> picked ? picked.Value : null;
    }
}
