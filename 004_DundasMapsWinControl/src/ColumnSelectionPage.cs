/*
 * Wizard page that lists a fixed first entry and then every column of the state's data table as
 * checkable tree nodes, and keeps one node checked at a time, like a radio group. The grid preview
 * highlights the column of the checked node. InitializeFromState builds the column nodes and picks
 * a default, and the AfterCheck handler keeps checkedNode and the grid in step. SaveState turns
 * the checked node into _inputField, decides _healthBleed and registers the field with a
 * FirstValue import mode.
 */
namespace Dundas.Maps.WinControl
{
    using Dundas.Maps.Design;
    using Dundas.Utilities;
    using System;
    using System.ComponentModel;
    using System.Data;
    using System.Drawing;
    using System.Windows.Forms;

    internal class ColumnSelectionPage : WizardPage
    {
        private IContainer components = null;
        private Label promptLabel;
        private TreeView fieldTreeView;
        /// <summary>
        /// Holds the node that currently has the single check. It is set to the first node before
        /// any column nodes are added, and the AfterCheck handler dereferences it.
        /// </summary>
        private TreeNode checkedNode = null;
        /// <summary>
        /// Guards against re-entry, because setting Checked inside the AfterCheck handler raises
        /// AfterCheck again.
        /// </summary>
        private bool updatingChecks = false;
        private SelectableGridHost gridHost = null;
        private ListView previewListView;

        public ColumnSelectionPage()
        {
            this.InitializeComponent();
        }

        private void OnFieldAfterCheck(object sender, TreeViewEventArgs e)
        {
            if (!this.updatingChecks)
            {
                try
                {
                    this.updatingChecks = true;
                    // Unchecking the node that holds the check is undone, so no state with zero
                    // checked nodes remains; the return still runs the finally block.
                    if (!e.Node.Checked && (e.Node == this.checkedNode))
                    {
                        e.Node.Checked = true;
                        return;
                    }
                    // Moves the single check: the old node is unchecked, and the guard ignores the
                    // AfterCheck this raises. The new node is then recorded and its column is
                    // highlighted by name.
                    this.checkedNode.Checked = false;
                    this.checkedNode = e.Node;
                    this.gridHost.SelectColumnByName(e.Node.Text);
                }
                finally
                {
                    this.updatingChecks = false;
                    // Runs after every handled change, because EnabledButtons depends on which
                    // node is checked.
                    this.UpdateWizardButtons();
                }
            }
        }

        private SelectableGridHost GridHost
        {
            get
            {
                if (this.gridHost == null)
                {
                    this.gridHost = new SelectableGridHost();
                    this.gridHost.SelectionEnabled = false;
                    this.gridHost.MultiSelect = false;
                    this.gridHost.Dock = DockStyle.Fill;
                }
                return this.gridHost;
            }
        }

        private void InitializeComponent()
        {
            TreeNode node = new TreeNode(StringDecoder.a("ᒑᓗᓘᓗᓎᒒ"));
            this.promptLabel = new Label();
            this.fieldTreeView = new TreeView();
            this.previewListView = new ListView();
            base.SuspendLayout();
            this.promptLabel.AutoSize = true;
            this.promptLabel.Location = new Point(12, 12);
            this.promptLabel.Name = StringDecoder.a("ᓕᓊᓋᓎᓕᒚ");
            this.promptLabel.Size = new Size(404, 13);
            this.promptLabel.TabIndex = 1;
            this.promptLabel.Text = StringDecoder.a("ᒹᓕᓎᓊᓜᓎᒉᓌᓑᓘᓘᓜᓎᒉᓝᓑᓎᒉᓌᓘᓕᓞᓖᓗᒉᓠᓑᓒᓌᓑᒉᓠᓒᓕᓕᒉᓍᓎᓝᓎᓛᓖᓒᓗᓎᒉᓝᓑᓎᒉᓗᓊᓖᓎᒉᓘᓏᒉᓝᓑᓎᒉᓜᓑᓊᓙᓎᒘᓙᓊᓝᓑᒘᓜᓢᓖᓋᓘᓕᒣ");
            this.fieldTreeView.Anchor = AnchorStyles.Top | AnchorStyles.Bottom | AnchorStyles.Left;
            this.fieldTreeView.CheckBoxes = true;
            this.fieldTreeView.FullRowSelect = true;
            this.fieldTreeView.HideSelection = false;
            this.fieldTreeView.Location = new Point(12, 41);
            this.fieldTreeView.Name = StringDecoder.a("ᓌᓘᓕᓞᓖᓗᓜᒽᓛᓎᓎ");
            node.Checked = true;
            node.Text = StringDecoder.a("ᒑᓗᓘᓗᓎᒒ");
            this.fieldTreeView.Nodes.AddRange(new TreeNode[] { node });
            this.fieldTreeView.ShowLines = false;
            this.fieldTreeView.ShowRootLines = false;
            this.fieldTreeView.Size = new Size(181, 313);
            this.fieldTreeView.TabIndex = 1;
            this.fieldTreeView.AfterCheck += new TreeViewEventHandler(this.OnFieldAfterCheck);
            this.previewListView.Anchor = AnchorStyles.Top | AnchorStyles.Bottom | AnchorStyles.Left | AnchorStyles.Right;
            this.previewListView.Location = new Point(206, 41);
            this.previewListView.Name = StringDecoder.a("ᓍᓊᓝᓊᒿᓒᓎᓠᓎᓛᒹᓕᓊᓌᓎᒱᓘᓕᓍᓎᓛ");
            this.previewListView.Size = new Size(374, 313);
            this.previewListView.TabIndex = 2;
            this.previewListView.TabStop = false;
            base.Controls.Add(this.previewListView);
            base.Controls.Add(this.promptLabel);
            base.Controls.Add(this.fieldTreeView);
            base.Name = StringDecoder.a("ᒼᓑᓊᓙᓎᒯᓒᓕᓎᒭᓊᓝᓊᓀᓒᓣᓊᓛᓍᒹᓊᓐᓎᒛ");
            base.ResumeLayout(false);
            base.PerformLayout();
        }

        protected override void Dispose(bool disposing)
        {
            if (disposing && (this.components != null))
            {
                this.components.Dispose();
            }
            base.Dispose(disposing);
        }

        public override void InitializeFromState(object state)
        {
            bool flag = false;
            WizardState cm = state as WizardState;
            // The grid has to exist before nodes are checked below, because OnFieldAfterCheck uses
            // the gridHost field directly.
            this.previewListView.Controls.Add(this.GridHost);
            base.InitializeFromState(state);
            // The first node from InitializeComponent starts checked and becomes the first holder
            // of the check.
            this.checkedNode = this.fieldTreeView.Nodes[0];
            if ((cm != null) && (cm._currentValues != null))
            {
                this.GridHost.BindTable(cm._currentValues);
                this.gridHost.Grid.BorderStyle = BorderStyle.None;
            }
            foreach (DataColumn column in cm._currentValues.Columns)
            {
                TreeNode node = this.fieldTreeView.Nodes.Add(column.ColumnName);
                // Only the first column whose upper-cased name contains the fixed text is checked.
                // Checking it fires OnFieldAfterCheck, which unchecks the first node and moves
                // checkedNode.
                if (!flag && (column.ColumnName.ToUpper().IndexOf(StringDecoder.a("ᒷᒪᒶᒮ")) >= 0))
                {
                    node.Checked = true;
                    flag = true;
                }
            }
            // If no name matches, the first column node (index 1) is checked instead. If the table
            // has no columns, the fixed first node stays checked.
            if (!flag && (this.fieldTreeView.Nodes.Count > 1))
            {
                this.fieldTreeView.Nodes[1].Checked = true;
            }
            this.GridHost.Grid.BackgroundColor = this.GridHost.Grid.BackColor;
        }

        public override void SaveState(bool movesToNextPage, object state)
        {
            base.SaveState(movesToNextPage, state);
            WizardState cm = state as WizardState;
            // Unless settings are to be preserved, field names and import modes gathered earlier
            // are dropped before this page adds its own.
            if (!cm._preserveColumnSettings)
            {
                cm._nonValueFieldNames.Clear();
                cm._headerImportModes.Clear();
            }
            // Index 0 is the fixed first node and means no column is chosen.
            if (this.checkedNode.Index == 0)
            {
                cm._inputField = "";
                cm._healthBleed = false;
            }
            else
            {
                cm._inputField = this.checkedNode.Text;
                // For example, a Point or MultiPoint shape always gives false; any other shape
                // gives true unless SuppressesBleed reports true for the chosen column.
                if (((cm._shapeType != ShapeType.Point) && (cm._shapeType != ShapeType.MultiPoint)) && !WizardState.SuppressesBleed(cm._currentValues, cm._inputField))
                {
                    cm._healthBleed = true;
                }
                else
                {
                    cm._healthBleed = false;
                }
                // A field already listed keeps its existing import mode; only a newly added field
                // gets FirstValue, so preserved settings are not overwritten.
                if (!cm._nonValueFieldNames.Contains(cm._inputField))
                {
                    cm._nonValueFieldNames.Add(cm._inputField);
                    cm._headerImportModes[cm._inputField] = ColumnImportMode.FirstValue;
                }
            }
        }

        public override WizardButtons EnabledButtons
        {
            get
            {
                WizardButtons all = WizardButtons.All;
                // For example, a one-column table gives two nodes; with that column checked, Next
                // is removed and the other buttons in All stay enabled.
                if ((this.fieldTreeView.Nodes.Count == 2) && this.fieldTreeView.Nodes[1].Checked)
                {
                    all &= ~WizardButtons.Next;
                }
                return all;
            }
        }
    }
}
