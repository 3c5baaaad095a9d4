// Stand-in for the map control's core, written from the calls in this folder and in 007; not the vendor's code.
// The import wizard: page base, wizard form, state, summary page, and the designer's options dialog.
using System;
using System.Collections;
using System.Collections.Generic;
using System.Collections.Specialized;
using System.Data;
using System.Drawing;
using System.Windows.Forms;
using Microsoft.Win32;
using Dundas.Maps.Design;

namespace Dundas.Maps.WinControl
{
    /// <summary>A page of the import wizard.</summary>
    internal class WizardPage : UserControl
    {
        public virtual void InitializeFromState(object state) { }
        public virtual void SaveState(bool movesToNextPage, object state) { }
        public virtual void LoadState(bool comesFromPrevPage, object state) { }
        public virtual WizardButtons EnabledButtons { get { return WizardButtons.All; } }

        /// <summary>Asks the wizard to re-evaluate its buttons.</summary>
        internal void UpdateWizardButtons()
        {
            ImportWizard w = FindForm() as ImportWizard;
            if (w != null) w.UpdateButtons();
        }
    }

    /// <summary>Last page: lists the choices made.</summary>
    internal class SummaryPage : WizardPage
    {
        private readonly TextBox summary = new TextBox();

        public SummaryPage()
        {
            summary.Multiline = true;
            summary.ReadOnly = true;
            summary.Dock = DockStyle.Fill;
            summary.ScrollBars = ScrollBars.Vertical;
            Controls.Add(summary);
        }

        public override void LoadState(bool comesFromPrevPage, object state)
        {
            WizardState s = state as WizardState;
            if (s == null) return;
            List<string> lines = new List<string>();
            lines.Add("Key field: " + s._inputField);
            lines.Add("Name field: " + s._uniqueIdName);
            lines.Add("Layer: " + s._uniqueConstantValue);
            foreach (string f in s._nonValueFieldNames) lines.Add("Import: " + f + " (" + s._headerImportModes[f] + ")");
            summary.Lines = lines.ToArray();
        }

        public override WizardButtons EnabledButtons { get { return WizardButtons.Back | WizardButtons.Finish | WizardButtons.Cancel; } }
    }

    /// <summary>State shared by the wizard pages.</summary>
    internal class WizardState
    {
        private DataTable currentValues;
        private ShapeType shapeType = ShapeType.Polygon;
        private StringCollection uniqueConstantChoices = new StringCollection();
        private string inputField = string.Empty;
        private string uniqueIdName = string.Empty;
        private string uniqueConstantValue = string.Empty;
        private StringCollection nonValueFieldNames = new StringCollection();
        private Hashtable headerImportModes = new Hashtable();
        private bool preserveColumnSettings;
        private bool healthBleed;

        public DataTable _currentValues { get { return currentValues; } set { currentValues = value; } }
        public ShapeType _shapeType { get { return shapeType; } set { shapeType = value; } }
        public StringCollection _uniqueConstantChoices { get { return uniqueConstantChoices; } set { uniqueConstantChoices = value; } }
        public string _inputField { get { return inputField; } set { inputField = value; } }
        public string _uniqueIdName { get { return uniqueIdName; } set { uniqueIdName = value; } }
        public string _uniqueConstantValue { get { return uniqueConstantValue; } set { uniqueConstantValue = value; } }
        public StringCollection _nonValueFieldNames { get { return nonValueFieldNames; } set { nonValueFieldNames = value; } }
        public Hashtable _headerImportModes { get { return headerImportModes; } set { headerImportModes = value; } }
        public bool _preserveColumnSettings { get { return preserveColumnSettings; } set { preserveColumnSettings = value; } }
        public bool _healthBleed { get { return healthBleed; } set { healthBleed = value; } }

        /// <summary>True for numeric column types.</summary>
        public static bool IsNumericType(Type t)
        {
            return t == typeof(byte) || t == typeof(sbyte) || t == typeof(short) || t == typeof(ushort) ||
                   t == typeof(int) || t == typeof(uint) || t == typeof(long) || t == typeof(ulong) ||
                   t == typeof(float) || t == typeof(double) || t == typeof(decimal);
        }

        /// <summary>True when the field's values are all distinct (one shape per value), so nothing bleeds into a group.</summary>
        public static bool SuppressesBleed(DataTable table, string field)
        {
            if (table == null || string.IsNullOrEmpty(field) || !table.Columns.Contains(field)) return true;
            Hashtable seen = new Hashtable();
            foreach (DataRow row in table.Rows)
            {
                object v = row[field];
                if (v == null || v is DBNull) continue;
                if (seen.ContainsKey(v)) return false;
                seen[v] = true;
            }
            return true;
        }
    }

    /// <summary>The page list of an ImportWizard.</summary>
    internal class WizardPageList
    {
        private readonly List<WizardPage> pages = new List<WizardPage>();
        public void Add(WizardPage page) { pages.Add(page); }
        internal int Count { get { return pages.Count; } }
        internal WizardPage this[int i] { get { return pages[i]; } }
    }

    /// <summary>A plain wizard form: pages in a panel, with Back, Next, Finish and Cancel.</summary>
    internal class ImportWizard : Form
    {
        private readonly WizardPageList pages = new WizardPageList();
        private WizardState state;
        private int current = -1;
        private readonly Panel host = new Panel();
        private readonly Button back = new Button(), next = new Button(), finish = new Button(), cancel = new Button();

        public ImportWizard()
        {
            Text = "Import";
            ClientSize = new Size(560, 420);
            FormBorderStyle = FormBorderStyle.FixedDialog;
            MaximizeBox = false;
            MinimizeBox = false;
            host.SetBounds(8, 8, 544, 364);
            Controls.Add(host);
            Button[] buttons = { back, next, finish, cancel };
            string[] texts = { "< Back", "Next >", "Finish", "Cancel" };
            for (int i = 0; i < buttons.Length; i++)
            {
                buttons[i].Text = texts[i];
                buttons[i].SetBounds(232 + i * 80, 384, 75, 26);
                Controls.Add(buttons[i]);
            }
            back.Click += delegate { Move(-1); };
            next.Click += delegate { Move(1); };
            finish.Click += delegate
            {
                if (current >= 0) pages[current].SaveState(false, state);
                DialogResult = DialogResult.OK;
            };
            cancel.Click += delegate { DialogResult = DialogResult.Cancel; };
            AcceptButton = finish;
            CancelButton = cancel;
        }

        public WizardPageList Pages { get { return pages; } }

        public void Start(WizardState state)
        {
            this.state = state;
            for (int i = 0; i < pages.Count; i++) pages[i].InitializeFromState(state);
            if (pages.Count > 0) Show(0, true);
        }

        private void Show(int index, bool forward)
        {
            host.Controls.Clear();
            current = index;
            WizardPage page = pages[index];
            page.Dock = DockStyle.Fill;
            host.Controls.Add(page);
            page.LoadState(forward, state);
            UpdateButtons();
        }

        /// <summary>Moves one page forward (saving the current page) or back.</summary>
        internal void Move(int step)
        {
            int target = current + step;
            if (target < 0 || target >= pages.Count) return;
            pages[current].SaveState(step > 0, state);
            Show(target, step > 0);
        }

        internal void UpdateButtons()
        {
            if (current < 0) return;
            WizardButtons b = pages[current].EnabledButtons;
            back.Enabled = (b & WizardButtons.Back) != 0 && current > 0;
            next.Enabled = (b & WizardButtons.Next) != 0 && current < pages.Count - 1;
            finish.Enabled = (b & WizardButtons.Finish) != 0;
            cancel.Enabled = (b & WizardButtons.Cancel) != 0;
        }
    }

    /// <summary>Designer options: whether a new map is reset (registry value DesignerReset).</summary>
    internal class SettingsDialog : Form
    {
        private readonly CheckBox reset = new CheckBox();
        private readonly MapDesigner designer;
        private const string KeyName = @"SOFTWARE\Dundas\TeldaRa\";

        public SettingsDialog(MapDesigner designer)
        {
            this.designer = designer;
            Text = "Designer Options";
            ClientSize = new Size(320, 100);
            FormBorderStyle = FormBorderStyle.FixedDialog;
            reset.Text = "Reset new maps";
            reset.SetBounds(12, 12, 296, 24);
            reset.Checked = true;
            try
            {
                RegistryKey key = Registry.LocalMachine.OpenSubKey(KeyName);
                if (key != null && key.GetValue("DesignerReset") is int) reset.Checked = (int)key.GetValue("DesignerReset") != 0;
            }
            catch
            {
            }
            Button ok = new Button(), cancel = new Button();
            ok.Text = "OK";
            cancel.Text = "Cancel";
            ok.SetBounds(152, 64, 75, 26);
            cancel.SetBounds(233, 64, 75, 26);
            ok.Click += delegate
            {
                try
                {
                    RegistryKey key = Registry.LocalMachine.CreateSubKey(KeyName);
                    if (key != null) key.SetValue("DesignerReset", reset.Checked ? 1 : 0);
                }
                catch
                {
                }
                DialogResult = DialogResult.OK;
            };
            cancel.Click += delegate { DialogResult = DialogResult.Cancel; };
            Controls.Add(reset);
            Controls.Add(ok);
            Controls.Add(cancel);
            AcceptButton = ok;
            CancelButton = cancel;
        }
    }
}
