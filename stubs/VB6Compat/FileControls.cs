// Stand-in for the VB6 DriveListBox, DirListBox and FileListBox of
// Microsoft.VisualBasic.Compatibility (absent from Mono): only the members that the program's
// forms use, over System.IO.
using System;
using System.IO;
using System.Linq;
using System.Windows.Forms;

namespace Microsoft.VisualBasic.Compatibility.VB6
{
    /// <summary>A combo box of the machine's drives; Drive is the chosen one.</summary>
    public class DriveListBox : ComboBox
    {
        public DriveListBox()
        {
            DropDownStyle = ComboBoxStyle.DropDownList;
            foreach (var d in DriveInfo.GetDrives()) Items.Add(d.Name);
        }

        public string Drive
        {
            get { return SelectedItem != null ? SelectedItem.ToString() : ""; }
            set
            {
                int i = Items.Cast<object>().ToList().FindIndex(o =>
                    o.ToString().StartsWith(value ?? "", StringComparison.OrdinalIgnoreCase));
                if (i < 0) i = Items.Add(value);
                SelectedIndex = i;
            }
        }
    }

    /// <summary>
    /// The sub-folders of Path; opening one (double click or Enter) makes it the Path and raises
    /// Change.
    /// </summary>
    public class DirListBox : ListBox
    {
        private string path = Directory.GetCurrentDirectory();

        public event EventHandler Change;

        public string Path
        {
            get { return path; }
            set
            {
                string full = System.IO.Path.GetFullPath(value);
                if (!Directory.Exists(full)) throw new DirectoryNotFoundException(value);
                bool changed = full != path;
                path = full;
                Items.Clear();
                var parent = Directory.GetParent(full);
                if (parent != null) Items.Add("..");
                foreach (var d in Directory.GetDirectories(full).OrderBy(x => x))
                    Items.Add(System.IO.Path.GetFileName(d));
                if (changed && Change != null) Change(this, EventArgs.Empty);
            }
        }

        protected override void OnDoubleClick(EventArgs e)
        {
            base.OnDoubleClick(e);
            if (SelectedItem != null) Path = System.IO.Path.Combine(path, SelectedItem.ToString());
        }

        protected override void OnKeyDown(KeyEventArgs e)
        {
            base.OnKeyDown(e);
            if (e.KeyCode == Keys.Enter && SelectedItem != null)
                Path = System.IO.Path.Combine(path, SelectedItem.ToString());
        }
    }

    /// <summary>The files of Path that match Pattern ("*.mdb", several joined by ';').</summary>
    public class FileListBox : ListBox
    {
        private string path = Directory.GetCurrentDirectory();
        private string pattern = "*.*";

        public string Path
        {
            get { return path; }
            set { path = System.IO.Path.GetFullPath(value); Fill(); }
        }

        public string Pattern
        {
            get { return pattern; }
            set { pattern = value; Fill(); }
        }

        /// <summary>The selected file's name, or "" when none is selected.</summary>
        public string FileName
        {
            get { return SelectedItem != null ? SelectedItem.ToString() : ""; }
            set { SelectedIndex = Items.IndexOf(value); }
        }

        private void Fill()
        {
            Items.Clear();
            if (!Directory.Exists(path)) return;
            foreach (var p in pattern.Split(';'))
                foreach (var f in Directory.GetFiles(path, p.Trim()).OrderBy(x => x))
                    Items.Add(System.IO.Path.GetFileName(f));
        }
    }
}
