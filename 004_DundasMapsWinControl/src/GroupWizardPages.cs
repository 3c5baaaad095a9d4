/*
 * Supplies a property-grid painter that previews gradient values, plus two wizard pages that pick
 * columns from a data table shown in a preview grid. ColumnSelectionPage2 lets the user check
 * exactly one column as the identifying field. Its SaveState records that column and the match
 * options in the shared WizardState and sets the _healthBleed flag. ColumnImportPage reads that
 * field and flag, lists every column under one root node, and keeps the identifying column
 * checked. Its SaveState rebuilds the state's field list and per-column import modes. Each page
 * lazily creates a SelectableGridHost and docks it inside its ListView to show the table with the
 * chosen columns highlighted.
 */
using System;
using System.Data;
using System.ComponentModel;
using System.Windows.Forms;
using System.Collections;
using System.Drawing;
using System.Drawing.Design;
using System.Drawing.Drawing2D;
using System.Runtime;
using System.Reflection;



namespace Dundas.Maps.WinControl
{
    #region Gradient editor

    /// <summary>
    /// Paints a small gradient swatch next to GradientType values in a property grid, using colors
    /// read from the edited object when it has them.
    /// </summary>
    internal class GradientEditor : UITypeEditor
    {
        /// <summary>
        /// Created on first paint and reused; only its Graphics target changes between calls.
        /// </summary>
        private MapGraphics mapGraphics = null;

        public override bool GetPaintValueSupported(ITypeDescriptorContext context)
        {
            return true;
        }

        /// <summary>
        /// Runs once per swatch. The editor's Graphics is pointed at e.Graphics before the brush is
        /// built, so the brush is created for the surface being painted.
        /// </summary>
        public override void PaintValue(PaintValueEventArgs e)
        {
            // Any other value type is left unpainted.
            if (e.Value is GradientType)
            {
                if (this.mapGraphics == null)
                {
                    this.mapGraphics = new MapGraphics(null);
                }
                // Rebound on every call because each paint request comes with a fresh Graphics.
                this.mapGraphics.Graphics = e.Graphics;

                Color color = Color.Black;
                Color color2 = Color.White;
                // Without a context instance, the defaults black and white are used.
                if (e.Context != null && e.Context.Instance != null)
                {
                    // The first color is looked up through up to three property names, tried in
                    // order; the first property found wins, even if its value is Empty.
                    PropertyInfo info = e.Context.Instance.GetType().GetProperty(StringDecoder.a("ᒬᓘᓕᓘᓛ"));
                    if (info != null)
                    {
                        color = (Color)info.GetValue(e.Context.Instance, null);
                    }
                    else
                    {
                        info = e.Context.Instance.GetType().GetProperty(StringDecoder.a("ᒯᓒᓕᓕᒬᓘᓕᓘᓛ"));
                        if (info != null)
                        {
                            color = (Color)info.GetValue(e.Context.Instance, null);
                        }
                        else
                        {
                            info = e.Context.Instance.GetType().GetProperty(StringDecoder.a("ᒫᓊᓌᓔᒬᓘᓕᓘᓛ"));
                            if (info != null)
                            {
                                color = (Color)info.GetValue(e.Context.Instance, null);
                            }
                        }
                    }

                    // The second color goes through the same three-step lookup with a separate set
                    // of property names.
                    info = e.Context.Instance.GetType().GetProperty(StringDecoder.a("ᒼᓎᓌᓘᓗᓍᓊᓛᓢᒬᓘᓕᓘᓛ"));
                    if (info != null)
                    {
                        color2 = (Color)info.GetValue(e.Context.Instance, null);
                    }
                    else
                    {
                        info = e.Context.Instance.GetType().GetProperty(StringDecoder.a("ᒯᓒᓕᓕᒼᓎᓌᓘᓗᓍᓊᓛᓢᒬᓘᓕᓘᓛ"));
                        if (info != null)
                        {
                            color2 = (Color)info.GetValue(e.Context.Instance, null);
                        }
                        else
                        {
                            info = e.Context.Instance.GetType().GetProperty(StringDecoder.a("ᒫᓊᓌᓔᒼᓎᓌᓘᓗᓍᓊᓛᓢᒬᓘᓕᓘᓛ"));
                            if (info != null)
                            {
                                color2 = (Color)info.GetValue(e.Context.Instance, null);
                            }
                        }
                    }
                }

                // A found property may still hold Color.Empty, so both colors fall back to black
                // and white here.
                if (color == Color.Empty)
                {
                    color = Color.Black;
                }
                if (color2 == Color.Empty)
                {
                    color2 = Color.White;
                }

                // Equal colors would give a flat swatch, so the channels of the first color are
                // rotated into an opaque second color, e.g. (R10,G20,B30) becomes (R30,G10,B20).
                if (color == color2)
                {
                    color2 = Color.FromArgb(color.B, color.R, color.G);
                }
                // For None nothing is drawn, so the swatch stays blank.
                if ((GradientType)e.Value != GradientType.None)
                {
                    Brush brush = this.mapGraphics.CreateGradientBrush(e.Bounds, color, color2, (GradientType)e.Value);
                    e.Graphics.FillRectangle(brush, e.Bounds);
                    // The brush is disposed right away because a new one is made for every paint.
                    brush.Dispose();
                }
            }
        }
    }

    #endregion

    #region Classes: ColumnSelectionPage2, ColumnImportPage
    /// <summary>
    /// Wizard page that selects a single column of the data table.
    /// </summary>
    internal class ColumnSelectionPage2 : WizardPage
    {
        /// <summary>
        /// Holds the preview grid as a child control; it is not used as a list itself.
        /// </summary>
        private System.Windows.Forms.ListView m_previewList;
        private System.Windows.Forms.Label m_label1;
        /// <summary>
        /// Each column is one top-level node, and at most one node is kept checked by the check
        /// handlers below.
        /// </summary>
        private System.Windows.Forms.TreeView m_dataTree;

        /// <summary>
        /// Gets the wizard buttons that need to be enabled on this page.
        /// </summary>
        public override Design.WizardButtons EnabledButtons
        {
            // Next is disabled when the table has a single column that is already checked, so the
            // page can only finish or go back.
            get
            {
                Design.WizardButtons all = Design.WizardButtons.All;
                if (m_dataTree.Nodes.Count == 1 && m_dataTree.Nodes[0].Checked)
                {
                    all &= ~Design.WizardButtons.Next;
                }
                return all;
            }
        }
        private System.Windows.Forms.Label m_label2;
        private System.Windows.Forms.ComboBox m_matchMode;
        private System.Windows.Forms.Label m_label3;
        private System.Windows.Forms.RadioButton m_pattern;
        private System.Windows.Forms.RadioButton m_regExp;
        private System.Windows.Forms.TextBox m_matchText;
        private System.Windows.Forms.Label m_label3a;

        /// <summary>
        /// The grid is built on first access with user selection turned off, so only code-driven
        /// column highlighting shows.
        /// </summary>
        private SelectableGridHost dataGridViewPreview
        {
            get
            {
                if (m_dataGridViewPreview == null)
                {
                    m_dataGridViewPreview = new SelectableGridHost();
                    m_dataGridViewPreview.SelectionEnabled = false;
                    m_dataGridViewPreview.MultiSelect = false;
                    m_dataGridViewPreview.Dock = System.Windows.Forms.DockStyle.Fill;
                }
                return m_dataGridViewPreview;
            }
        }

        /// <summary>
        /// Inner variable containing required component designer.
        /// </summary>
        private System.ComponentModel.IContainer components = null;
        /// <summary>
        /// The node that is currently checked; its Text becomes the input field on save.
        /// </summary>
        private System.Windows.Forms.TreeNode m_lastSelectedNode = null;
        /// <summary>
        /// Guards the AfterCheck handler, because setting Checked inside it raises AfterCheck
        /// again.
        /// </summary>
        private bool m_treeChanging = false;
        /// <summary>
        /// Grid used for previewing the table.
        /// </summary>
        private SelectableGridHost m_dataGridViewPreview = null;

        public ColumnSelectionPage2()
        {
            this.InitializeComponent();
        }

        /// <summary>
        /// Designer layout. The tree has check boxes, and its BeforeCheck and AfterCheck handlers
        /// enforce single selection. The combo box starts disabled with one fixed item, and the
        /// RegExp radio button toggles it.
        /// </summary>
        private void InitializeComponent()
        {
            this.m_previewList = new System.Windows.Forms.ListView();
            this.m_label1 = new System.Windows.Forms.Label();
            this.m_dataTree = new System.Windows.Forms.TreeView();
            this.m_label2 = new System.Windows.Forms.Label();
            this.m_matchMode = new System.Windows.Forms.ComboBox();
            this.m_label3 = new System.Windows.Forms.Label();
            this.m_pattern = new System.Windows.Forms.RadioButton();
            this.m_regExp = new System.Windows.Forms.RadioButton();
            this.m_matchText = new System.Windows.Forms.TextBox();
            this.m_label3a = new System.Windows.Forms.Label();
            this.SuspendLayout();
            // 
            // m_previewList
            // 
            this.m_previewList.Anchor = (System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom)
                        | System.Windows.Forms.AnchorStyles.Left)
                        | System.Windows.Forms.AnchorStyles.Right);
            this.m_previewList.Location = new System.Drawing.Point(206, 41);
            this.m_previewList.Name = StringDecoder.a("ᓍᓊᓝᓊᒿᓒᓎᓠᓎᓛᒹᓕᓊᓌᓎᒱᓘᓕᓍᓎᓛ");
            this.m_previewList.Size = new System.Drawing.Size(374, 237);
            this.m_previewList.TabIndex = 2;
            this.m_previewList.TabStop = false;
            // 
            // m_label1
            // 
            this.m_label1.AutoSize = true;
            this.m_label1.Location = new System.Drawing.Point(12, 12);
            this.m_label1.Name = StringDecoder.a("ᓕᓊᓋᓎᓕᒚ");
            this.m_label1.Size = new System.Drawing.Size(336, 13);
            this.m_label1.TabIndex = 0;
            this.m_label1.Text = StringDecoder.a("ᒹᓕᓎᓊᓜᓎᒉᓌᓑᓘᓘᓜᓎᒉᓝᓑᓎᒉᓌᓘᓕᓞᓖᓗᒉᓠᓑᓒᓌᓑᒉᓠᓒᓕᓕᒉᓍᓎᓝᓎᓛᓖᓒᓗᓎᒉᓝᓑᓎᒉᓗᓊᓖᓎᒉᓘᓏᒉᓝᓑᓎᒉᓐᓛᓘᓞᓙ");
            // 
            // m_dataTree
            // 
            this.m_dataTree.Anchor = (System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom)
                        | System.Windows.Forms.AnchorStyles.Left);
            this.m_dataTree.CheckBoxes = true;
            this.m_dataTree.FullRowSelect = true;
            this.m_dataTree.HideSelection = false;
            this.m_dataTree.Location = new System.Drawing.Point(12, 41);
            this.m_dataTree.Name = StringDecoder.a("ᓌᓘᓕᓞᓖᓗᓜᒽᓛᓎᓎ");
            this.m_dataTree.ShowLines = false;
            this.m_dataTree.ShowRootLines = false;
            this.m_dataTree.Size = new System.Drawing.Size(181, 237);
            this.m_dataTree.TabIndex = 1;
            this.m_dataTree.AfterCheck += new System.Windows.Forms.TreeViewEventHandler(m_dataTree_AfterCheck);
            this.m_dataTree.BeforeCheck += new System.Windows.Forms.TreeViewCancelEventHandler(m_dataTree_BeforeCheck);
            // 
            // m_label2
            // 
            this.m_label2.Anchor = (System.Windows.Forms.AnchorStyles)(System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left);
            this.m_label2.AutoSize = true;
            this.m_label2.Location = new System.Drawing.Point(340, 292);
            this.m_label2.Name = StringDecoder.a("ᓕᓊᓋᓎᓕᒛ");
            this.m_label2.Size = new System.Drawing.Size(36, 13);
            this.m_label2.TabIndex = 6;
            this.m_label2.Text = StringDecoder.a("ᒵᓊᓢᓎᓛᒣ");
            // 
            // m_matchMode
            // 
            this.m_matchMode.Anchor = (System.Windows.Forms.AnchorStyles)(System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left);
            this.m_matchMode.Enabled = false;
            this.m_matchMode.Items.AddRange(new object[] {
            StringDecoder.a("ᒑᓊᓕᓕᒒ")});
            this.m_matchMode.Location = new System.Drawing.Point(393, 288);
            this.m_matchMode.Name = StringDecoder.a("ᓌᓋᒵᓊᓢᓎᓛᓜ");
            this.m_matchMode.Size = new System.Drawing.Size(187, 21);
            this.m_matchMode.TabIndex = 7;
            // 
            // m_label3
            // 
            this.m_label3.Anchor = (System.Windows.Forms.AnchorStyles)(System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left);
            this.m_label3.AutoSize = true;
            this.m_label3.Location = new System.Drawing.Point(13, 292);
            this.m_label3.Name = StringDecoder.a("ᓕᓊᓋᓎᓕᒜ");
            this.m_label3.Size = new System.Drawing.Size(176, 13);
            this.m_label3.TabIndex = 3;
            this.m_label3.Text = StringDecoder.a("ᒪᓜᓜᓒᓐᓗᒉᓝᓑᓎᒉᓗᓎᓠᒉᓎᓕᓎᓖᓎᓗᓝᓜᒉᓝᓘᒉᓊᒉᓕᓊᓢᓎᓛᒨ");
            // 
            // m_pattern
            // 
            this.m_pattern.Anchor = (System.Windows.Forms.AnchorStyles)(System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left);
            this.m_pattern.Checked = true;
            this.m_pattern.FlatStyle = System.Windows.Forms.FlatStyle.System;
            this.m_pattern.Location = new System.Drawing.Point(247, 291);
            this.m_pattern.Name = StringDecoder.a("ᓛᓋᓝᓗᒪᓜᓜᓒᓐᓗᒷᓘ");
            this.m_pattern.Size = new System.Drawing.Size(45, 18);
            this.m_pattern.TabIndex = 5;
            this.m_pattern.TabStop = true;
            this.m_pattern.Text = StringDecoder.a("ᒷᒏᓘ");
            // 
            // m_regExp
            // 
            this.m_regExp.Anchor = (System.Windows.Forms.AnchorStyles)(System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left);
            this.m_regExp.FlatStyle = System.Windows.Forms.FlatStyle.System;
            this.m_regExp.Location = new System.Drawing.Point(198, 291);
            this.m_regExp.Name = StringDecoder.a("ᓛᓋᓝᓗᒪᓜᓜᓒᓐᓗᓂᓎᓜ");
            this.m_regExp.Size = new System.Drawing.Size(49, 18);
            this.m_regExp.TabIndex = 4;
            this.m_regExp.Text = StringDecoder.a("ᒏᓂᓎᓜ");
            this.m_regExp.CheckedChanged += new System.EventHandler(m_regExp_CheckedChanged);
            // 
            // m_matchText
            // 
            this.m_matchText.Anchor = (System.Windows.Forms.AnchorStyles)(System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left);
            this.m_matchText.Location = new System.Drawing.Point(393, 316);
            this.m_matchText.Name = StringDecoder.a("ᓝᓋᒬᓊᓝᓎᓐᓘᓛᓢ");
            this.m_matchText.Size = new System.Drawing.Size(185, 20);
            this.m_matchText.TabIndex = 11;
            // 
            // m_label3a
            // 
            this.m_label3a.Anchor = (System.Windows.Forms.AnchorStyles)(System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left);
            this.m_label3a.AutoSize = true;
            this.m_label3a.Location = new System.Drawing.Point(335, 320);
            this.m_label3a.Name = StringDecoder.a("ᓕᓊᓋᓎᓕᒝ");
            this.m_label3a.Size = new System.Drawing.Size(52, 13);
            this.m_label3a.TabIndex = 10;
            this.m_label3a.Text = StringDecoder.a("ᒬᓊᓝᓎᓐᓘᓛᓢᒣ");
            // 
            // ColumnSelectionPage2
            // 
            this.Controls.Add(this.m_matchText);
            this.Controls.Add(this.m_label3a);
            this.Controls.Add(this.m_label3);
            this.Controls.Add(this.m_pattern);
            this.Controls.Add(this.m_regExp);
            this.Controls.Add(this.m_matchMode);
            this.Controls.Add(this.m_label2);
            this.Controls.Add(this.m_previewList);
            this.Controls.Add(this.m_label1);
            this.Controls.Add(this.m_dataTree);
            this.Name = StringDecoder.a("ᒰᓛᓘᓞᓙᓀᓒᓣᓊᓛᓍᒹᓊᓐᓎᒚ");
            this.ResumeLayout(false);
            this.PerformLayout();
        }

        /// <summary>
        /// Initializes wizard page from state object.
        /// </summary>
        /// <param name="state">State to load settigns from.</param>
        public override void InitializeFromState(object state)
        {
            // The state is expected to hold _currentValues and _uniqueConstantChoices; columns
            // become tree nodes here, so this runs once per page.
            WizardState s = state as WizardState;

            m_matchText.Text = s._uniqueIdName;
            // Setting this flag is what ColumnImportPage later reads as its multiple-polygon mode.
            s._healthBleed = true;

            bool checkedFound = false;
            // Index 0 is the single item added in InitializeComponent; the state's choices are
            // appended after it.
            m_matchMode.SelectedIndex = 0;
            foreach (String pattern in s._uniqueConstantChoices)
            {
                m_matchMode.Items.Add(pattern);
            }
            m_matchMode.SelectionLength = 0;

            // The grid has to be parented before BindTable so it fills the ListView's area.
            this.m_previewList.Controls.Add(this.dataGridViewPreview);
            
            base.InitializeFromState(state);

            if (s != null && s._currentValues != null)
            {
                this.dataGridViewPreview.BindTable(s._currentValues);
                this.m_dataGridViewPreview.Grid.BorderStyle = System.Windows.Forms.BorderStyle.None;
            }

            // Nodes are added in column order, so a node's Index equals its column's index in the
            // table.
            foreach (DataColumn column in s._currentValues.Columns)
            {
                System.Windows.Forms.TreeNode node = this.m_dataTree.Nodes.Add(column.ColumnName);

                // The first column whose upper-cased name contains a fixed marker string is
                // pre-checked. Checking it fires AfterCheck, which records it as
                // m_lastSelectedNode and highlights it in the grid.
                if(!checkedFound && column.ColumnName.ToUpper().IndexOf(StringDecoder.a("ᒷᒪᒶᒮ")) >= 0)
                {
                    node.Checked = true;
                    checkedFound = true;
                }
            }
            // If no name matches, the first column is checked instead, so a non-empty table always
            // starts with a selection.
            if(!checkedFound && this.m_dataTree.Nodes.Count > 0)
            {
                this.m_dataTree.Nodes[0].Checked = true;
            }

            // Match the grid background to its back color
            this.dataGridViewPreview.Grid.BackgroundColor = this.dataGridViewPreview.Grid.BackColor;
        }

        /// <summary>
        /// Saves wizard page state.
        /// </summary>
        /// <param name="state">State to save to.</param>
        public override void SaveState(bool movesToNextPage, object state)
        {
            // Always call base.SaveState first
            base.SaveState(movesToNextPage, state);

            WizardState s = state as WizardState;
            // Unless earlier settings are to be kept, the field lists are rebuilt from scratch,
            // leaving only the field added below.
            if(!s._preserveColumnSettings)
            {
                s._nonValueFieldNames.Clear();
                s._headerImportModes.Clear();
            }
            s._inputField = this.m_lastSelectedNode.Text;
            s._uniqueIdName = this.m_matchText.Text;

            String text = this.m_matchMode.Text;
            // With an empty combo text, the Pattern radio button is checked, which unchecks RegExp
            // in the same container, so the branch below stores no constant.
            if(text == null || text == StringDecoder.a(""))
            {
                this.m_pattern.Checked = true;
            }
            // The combo text is stored only when RegExp is chosen; otherwise the stored value is a
            // decoded constant.
            s._uniqueConstantValue = this.m_regExp.Checked ? this.m_matchMode.Text : StringDecoder.a("");

            // The chosen field is imported with FirstValue, and a field already in the list is not
            // added twice.
            if (!s._nonValueFieldNames.Contains(s._inputField))
            {
                s._nonValueFieldNames.Add(s._inputField);
                s._headerImportModes[s._inputField] = ColumnImportMode.FirstValue;
            }
        }

        /// <summary>
        /// Makes the check boxes act like radio buttons: checking a node unchecks the previous one,
        /// and the current node cannot be unchecked.
        /// </summary>
        private void m_dataTree_AfterCheck(object sender, System.Windows.Forms.TreeViewEventArgs e)
        {
            if (m_treeChanging)
            {
                return;
            }

            try
            {
                m_treeChanging = true;
                // Unchecking the current node is reverted at once, so exactly one node stays
                // checked.
                if (!e.Node.Checked && e.Node == m_lastSelectedNode)
                {
                    e.Node.Checked = true;
                    return;
                }
                // This nested uncheck fires AfterCheck again, and the m_treeChanging guard returns
                // it early.
                if (m_lastSelectedNode != null)
                    m_lastSelectedNode.Checked = false;
                m_lastSelectedNode = e.Node;
                // The grid highlights the newly checked column by name.
                this.m_dataGridViewPreview.SelectColumnByName(e.Node.Text);
            }
            finally
            {
                m_treeChanging = false;
                // Runs in finally, so the Next button state is refreshed even after the early
                // revert return.
                this.UpdateWizardButtons();
            }
        }

        /// <summary>
        /// A table with one column cannot toggle its only node once it is checked, which also keeps
        /// EnabledButtons consistent.
        /// </summary>
        private void m_dataTree_BeforeCheck(object sender, System.Windows.Forms.TreeViewCancelEventArgs e)
        {
            if (this.m_dataTree.Nodes.Count == 1 && this.m_dataTree.Nodes[0].Checked)
            {
                e.Cancel = true;
            }
        }

        /// <summary>
        /// The match combo is editable only while RegExp is selected.
        /// </summary>
        private void m_regExp_CheckedChanged(object sender, System.EventArgs e)
        {
            this.m_matchMode.Enabled = this.m_regExp.Checked;
        }
    }

    /// <summary>
    /// Wizard page that selects the columns to import and how their values are combined.
    /// </summary>
    internal class ColumnImportPage : WizardPage
    {
        private System.Windows.Forms.ListView m_previewList;
        private System.Windows.Forms.MenuItem m_firstValue;
        private System.Windows.Forms.MenuItem m_average;
        private System.Windows.Forms.MenuItem m_sum;
        private System.Windows.Forms.TreeView m_dataTree;
        private System.Windows.Forms.Label m_label1;
        private System.Windows.Forms.ContextMenu m_contextMenu;

        /// <summary>
        /// Gets the wizard buttons that need to be enabled on this page.
        /// </summary>
        public override Design.WizardButtons EnabledButtons
        {
            // Every button stays enabled on this page.
            get
            {
                Design.WizardButtons all = Design.WizardButtons.All;
                return all;
            }
        }

        /// <summary>
        /// Same lazy grid as on the selection page, but MultiSelect is left at its default because
        /// several columns are highlighted here.
        /// </summary>
        private SelectableGridHost dataGridViewPreview
        {
            get
            {
                if (m_dataGridViewPreview == null)
                {
                    m_dataGridViewPreview = new SelectableGridHost();
                    m_dataGridViewPreview.SelectionEnabled = false;
                    m_dataGridViewPreview.Dock = System.Windows.Forms.DockStyle.Fill;
                }
                return m_dataGridViewPreview;
            }
        }
        /// <summary>
        /// Grid used for previewing the table.
        /// </summary>
        private SelectableGridHost m_dataGridViewPreview = null;

        /// <summary>
        /// Inner variable containing required component designer.
        /// </summary>
        private System.ComponentModel.IContainer components = null;
        /// <summary>
        /// Re-entry guard for AfterCheck: checking the root sets every child, and each child change
        /// fires AfterCheck again.
        /// </summary>
        private bool m_treeChanging = false;
        /// <summary>
        /// The identifying column chosen on the previous page. Its node can't be unchecked and
        /// never gets an import-mode suffix.
        /// </summary>
        private string m_regionIdColumn = StringDecoder.a("");
        /// <summary>
        /// Copy of the state's _healthBleed flag. Import modes are shown and editable only while it
        /// is true.
        /// </summary>
        private bool m_multiplePolygon = false;

        public ColumnImportPage()
        {
            this.InitializeComponent();
        }

        /// <summary>
        /// Disposes the designer container if one exists, then defers to the base class.
        /// </summary>
        protected override void Dispose(bool disposing)
        {
            if (disposing && components != null)
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        /// <summary>
        /// Designer layout. It creates the single checked root node that all column nodes hang
        /// under. The context menu's order (first value, sum, average) sets the item indices that
        /// m_menu_Click maps to import modes.
        /// </summary>
        private void InitializeComponent()
        {
            this.m_previewList = new System.Windows.Forms.ListView();
            this.m_firstValue = new System.Windows.Forms.MenuItem();
            this.m_average = new System.Windows.Forms.MenuItem();
            this.m_sum = new System.Windows.Forms.MenuItem();
            this.m_dataTree = new System.Windows.Forms.TreeView();
            this.m_label1 = new System.Windows.Forms.Label();
            this.m_contextMenu = new System.Windows.Forms.ContextMenu();
            this.SuspendLayout();
            // 
            // m_previewList
            // 
            this.m_previewList.Anchor = (System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom)
                        | System.Windows.Forms.AnchorStyles.Left)
                        | System.Windows.Forms.AnchorStyles.Right);
            this.m_previewList.Location = new System.Drawing.Point(206, 41);
            this.m_previewList.Name = StringDecoder.a("ᓍᓊᓝᓊᒿᓒᓎᓠᓎᓛᒹᓕᓊᓌᓎᒱᓘᓕᓍᓎᓛ");
            this.m_previewList.Size = new System.Drawing.Size(374, 313);
            this.m_previewList.TabIndex = 2;
            this.m_previewList.TabStop = false;
            // 
            // m_firstValue
            // 
            this.m_firstValue.Index = 0;
            this.m_firstValue.Text = StringDecoder.a("ᒯᓒᓛᓜᓝᒉᒿᓊᓕᓞᓎ");
            this.m_firstValue.Click += new System.EventHandler(m_menu_Click);
            // 
            // m_average
            // 
            this.m_average.Index = 2;
            this.m_average.Text = StringDecoder.a("ᒷᓞᓖᓎᓛᓒᓌᒉᒪᓟᓎᓛᓊᓐᓎ");
            this.m_average.Click += new System.EventHandler(m_menu_Click);
            // 
            // m_sum
            // 
            this.m_sum.Index = 1;
            this.m_sum.Text = StringDecoder.a("ᒷᓞᓖᓎᓛᓒᓌᒉᒼᓞᓖ");
            this.m_sum.Click += new System.EventHandler(m_menu_Click);
            // 
            // m_dataTree
            // 
            this.m_dataTree.Anchor = (System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom)
                        | System.Windows.Forms.AnchorStyles.Left);
            this.m_dataTree.CheckBoxes = true;
            this.m_dataTree.FullRowSelect = true;
            this.m_dataTree.HideSelection = false;
            this.m_dataTree.Location = new System.Drawing.Point(12, 41);
            this.m_dataTree.Name = StringDecoder.a("ᓌᓘᓕᓞᓖᓗᓜᒹᓒᓌᓔᓎᓛ");
            System.Windows.Forms.TreeNode treeNode1 = new System.Windows.Forms.TreeNode(StringDecoder.a("ᒑᒪᓕᓕᒉᒬᓘᓕᓞᓖᓗᓜᒒ"));
            treeNode1.Checked = true;
            this.m_dataTree.Nodes.AddRange(new System.Windows.Forms.TreeNode[] {
            treeNode1});
            this.m_dataTree.ShowPlusMinus = false;
            this.m_dataTree.ShowRootLines = false;
            this.m_dataTree.Size = new System.Drawing.Size(181, 313);
            this.m_dataTree.TabIndex = 1;
            this.m_dataTree.AfterCheck += new System.Windows.Forms.TreeViewEventHandler(m_dataTree_AfterCheck);
            this.m_dataTree.BeforeCheck += new System.Windows.Forms.TreeViewCancelEventHandler(m_dataTree_BeforeCheck);
            this.m_dataTree.BeforeCollapse += new System.Windows.Forms.TreeViewCancelEventHandler(m_dataTree_BeforeCollapse);
            this.m_dataTree.MouseUp += new System.Windows.Forms.MouseEventHandler(m_dataTree_MouseUp);
            // 
            // m_label1
            // 
            this.m_label1.AutoSize = true;
            this.m_label1.Location = new System.Drawing.Point(12, 12);
            this.m_label1.Name = StringDecoder.a("ᓕᓊᓋᓎᓕᒚ");
            this.m_label1.Size = new System.Drawing.Size(246, 13);
            this.m_label1.TabIndex = 0;
            this.m_label1.Text = StringDecoder.a("ᒹᓕᓎᓊᓜᓎᒉᓜᓎᓕᓎᓌᓝᒉᓝᓑᓎᒉᓌᓘᓕᓞᓖᓗᓜᒉᓢᓘᓞᒉᓠᓘᓞᓕᓍᒉᓕᓒᓔᓎᒉᓝᓘᒉᓒᓖᓙᓘᓛᓝᒣ");
            // 
            // m_contextMenu
            // 
            this.m_contextMenu.MenuItems.AddRange(new System.Windows.Forms.MenuItem[] {
            this.m_firstValue,
            this.m_sum,
            this.m_average});
            // 
            // ColumnImportPage
            // 
            this.Controls.Add(this.m_previewList);
            this.Controls.Add(this.m_dataTree);
            this.Controls.Add(this.m_label1);
            this.Name = StringDecoder.a("ᒰᓛᓘᓞᓙᓀᓒᓣᓊᓛᓍᒹᓊᓐᓎᒛ");
            this.ResumeLayout(false);
            this.PerformLayout();
        }

        /// <summary>
        /// Initializes wizard page from state object.
        /// </summary>
        /// <param name="state">State to load settigns from.</param>
        public override void InitializeFromState(object state)
        {
            // Copies the identifying column and the flag first, so BuildNodeText below already
            // uses them.
            WizardState s = state as WizardState;

            this.m_regionIdColumn = s._inputField;
            this.m_multiplePolygon = s._healthBleed;

            this.m_previewList.Controls.Add(this.dataGridViewPreview);

            base.InitializeFromState(state);

            if (s != null && s._currentValues != null)
            {
                this.dataGridViewPreview.BindTable(s._currentValues);
                this.m_dataGridViewPreview.Grid.BorderStyle = System.Windows.Forms.BorderStyle.None;
            }

            // Each column becomes a checked child of the root, tagged with a ColumnInfo; child
            // Index matches the column's position in the table.
            foreach (DataColumn column in s._currentValues.Columns)
            {
                bool isNumerical = WizardState.IsNumericType(column.DataType);

                TreeNode node = new TreeNode();
                ColumnInfo info = new ColumnInfo(column.ColumnName);

                node.Tag = info;
                node.Checked = true;
                this.m_dataTree.Nodes[0].Nodes.Add(node);
                // Numeric columns default to Average; all others keep FirstValue and can't be
                // changed later.
                if (isNumerical)
                {
                    info.isNumeric = true;
                    info.importMode = ColumnImportMode.Average;
                }
                node.Text = BuildNodeText(info);
            }

            // Match the grid background to its back color
            this.dataGridViewPreview.Grid.BackgroundColor = this.dataGridViewPreview.Grid.BackColor; 
            
            // Expanded once here; BeforeCollapse keeps it expanded from then on.
            this.m_dataTree.Nodes[0].ExpandAll();

            // The preview highlight starts with every column selected, since all children begin
            // checked.
            this.UpdatePreviewColumns();
        }

        /// <summary>
        /// Runs each time the page is shown. It catches the case where the user went back and
        /// picked a different identifying column.
        /// </summary>
        public override void LoadState(bool comesFromPrevPage, object state)
        {
            base.LoadState(comesFromPrevPage, state);

            WizardState s = state as WizardState;

            // Labels and checks are refreshed only when the identifying column changed since the
            // last load or initialization.
            if (this.m_regionIdColumn != s._inputField)
            {
                this.m_regionIdColumn = s._inputField;
                this.m_multiplePolygon = s._healthBleed;
                foreach (TreeNode node in this.m_dataTree.Nodes[0].Nodes)
                {
                    ColumnInfo info = node.Tag as ColumnInfo;
                    if (info != null)
                    {
                        node.Text = this.BuildNodeText(info);
                        // The new identifying column is re-checked, because it must stay imported.
                        // Its AfterCheck then updates the root check.
                        if (info.columnName == this.m_regionIdColumn)
                        {
                            node.Checked = true;
                        }
                    }
                }
            }
            UpdatePreviewColumns();
        }

        /// <summary>
        /// Saves wizard page state.
        /// </summary>
        /// <param name="state">State to save to.</param>
        public override void SaveState(bool movesToNextPage, object state)
        {
            // Always call base.SaveState first
            base.SaveState(movesToNextPage, state);

            // Fully replaces the lists written by the selection page. The identifying column can't
            // be unchecked, so it stays in them.
            WizardState s = state as WizardState;

            s._nonValueFieldNames.Clear();
            s._headerImportModes.Clear();

            // Only checked children are saved, each with the import mode chosen through the
            // context menu; the root has no ColumnInfo.
            foreach (TreeNode node in this.m_dataTree.Nodes[0].Nodes)
            {
                if (node.Checked)
                {
                    ColumnInfo info = node.Tag as ColumnInfo;
                    s._nonValueFieldNames.Add(info.columnName);
                    s._headerImportModes[info.columnName] = info.importMode;
                }
            }
        }

        /// <summary>
        /// Keeps the root and its children in sync and refreshes the grid highlight after every
        /// check change.
        /// </summary>
        private void m_dataTree_AfterCheck(object sender, System.Windows.Forms.TreeViewEventArgs e)
        {
            if (m_treeChanging)
            {
                return;
            }

            try
            {
                m_treeChanging = true;
                // A root change is pushed to every child. BeforeCheck still cancels unchecking the
                // identifying column, so that child keeps its check.
                if (e.Node == this.m_dataTree.Nodes[0])
                {
                    foreach (TreeNode node in this.m_dataTree.Nodes[0].Nodes)
                    {
                        node.Checked = e.Node.Checked;
                    }
                }
                else
                {
                    // A child change recomputes the root: it is checked if any child is.
                    this.UpdateRootChecked();
                }
            }
            finally
            {
                // Runs in finally, so the highlight matches the tree even if syncing fails
                // partway.
                this.UpdatePreviewColumns();
                m_treeChanging = false;
            }
        }

        /// <summary>
        /// Cancels only the uncheck of the identifying column; checking it is always allowed.
        /// </summary>
        private void m_dataTree_BeforeCheck(object sender, System.Windows.Forms.TreeViewCancelEventArgs e)
        {
            ColumnInfo info = e.Node.Tag as ColumnInfo;
            if (info != null && info.columnName == m_regionIdColumn && e.Node.Checked)
            {
                e.Cancel = true;
            }
        }

        /// <summary>
        /// Cancels every collapse so that all column nodes stay visible.
        /// </summary>
        private void m_dataTree_BeforeCollapse(object sender, System.Windows.Forms.TreeViewCancelEventArgs e)
        {
            e.Cancel = true;
        }

        /// <summary>
        /// Works out the grid columns to highlight from the child check states.
        /// </summary>
        private void UpdatePreviewColumns()
        {
            // Get IDs all columns being imported
            ArrayList columnImported = new ArrayList();
            // Starts from the grid's current selection, so columns already highlighted keep their
            // relative order.
            columnImported.AddRange(this.m_dataGridViewPreview.SelectedColumnIndices);
            // Each child's Index is its column index. Checked ones are added and unchecked ones
            // removed, so the result holds the checked columns, e.g. children 0 and 2 checked out
            // of 0..2 gives {0, 2}.
            foreach (TreeNode node in this.m_dataTree.Nodes[0].Nodes)
            {
                if(node.Checked)
                {
                    if(!columnImported.Contains(node.Index))
                    {
                        columnImported.Add(node.Index);
                    }
                }
                else if(!node.Checked)
                {
                    if(columnImported.Contains(node.Index))
                    {
                        columnImported.Remove(node.Index);
                    }
                }
            }
            this.m_dataGridViewPreview.SelectColumns((int[])columnImported.ToArray(typeof(int)));
        }

        /// <summary>
        /// Right-click opens the import-mode menu for the node under the pointer; any click also
        /// selects that node, which m_menu_Click relies on.
        /// </summary>
        private void m_dataTree_MouseUp(object sender, System.Windows.Forms.MouseEventArgs e)
        {
            TreeNode node = this.m_dataTree.GetNodeAt(e.X, e.Y);
            if (node != null)
            {
                // The node is selected before the menu opens, so the click handler knows which
                // node to change.
                this.m_dataTree.SelectedNode = node;
                ColumnInfo columnItem = node.Tag as ColumnInfo;
                if (e.Button == System.Windows.Forms.MouseButtons.Right)
                {
                    // No menu appears unless multiple-polygon mode is on and some numeric column
                    // other than the identifying one exists.
                    if (!this.AllowColumnModification())
                    {
                        return;
                    }

                    // On the root, the items are enabled when any child qualifies. On a child,
                    // they are enabled only for a numeric column that isn't the identifying one.
                    bool enableMenu = this.OneColumnCanSet(columnItem);
                    foreach (System.Windows.Forms.MenuItem item in this.m_contextMenu.MenuItems)
                    {
                        item.Enabled = enableMenu;
                    }

                    this.m_contextMenu.Show(this.m_dataTree, new System.Drawing.Point(e.X, e.Y));
                }
            }
        }

        /// <summary>
        /// True only when modes are shown at all and at least one column can take one.
        /// </summary>
        private bool AllowColumnModification()
        {
            return this.m_multiplePolygon && this.OneColumnCanSet(null);
        }

        /// <summary>
        /// A null info (the root, which has no tag) asks whether any child qualifies; a non-null
        /// info asks about that one column.
        /// </summary>
        private bool OneColumnCanSet(ColumnInfo info)
        {
            if (info != null)
            {
                if (!info.isNumeric)
                {
                    return false;
                }
                if (info.columnName == this.m_regionIdColumn)
                {
                    return false;
                }
            }
            else
            {
                // Returns on the first numeric non-identifying child, e.g. columns id and a
                // numeric one give true.
                foreach (TreeNode node in this.m_dataTree.Nodes[0].Nodes)
                {
                    ColumnInfo itemInfo = node.Tag as ColumnInfo;
                    if (itemInfo.columnName != this.m_regionIdColumn && itemInfo.isNumeric)
                    {
                        return true;
                    }
                }
                return false;
            }
            return true;
        }

        /// <summary>
        /// Applies the clicked mode to the selected column, or to every eligible column when the
        /// root is selected.
        /// </summary>
        private void m_menu_Click(object sender, System.EventArgs e)
        {
            System.Windows.Forms.MenuItem item = sender as System.Windows.Forms.MenuItem;
            ColumnInfo info = this.m_dataTree.SelectedNode.Tag as ColumnInfo;
            ColumnImportMode mode = ColumnImportMode.FirstValue;
            // The index is the item's position in the context menu: 0 first value, 1 sum, 2
            // average. Anything else falls back to FirstValue.
            switch (item.Index) 
            {
                case 0:
                    mode = ColumnImportMode.FirstValue;
                    break;
                case 1:
                    mode = ColumnImportMode.Sum;
                    break;
                case 2:
                    mode = ColumnImportMode.Average;
                    break;
            }

            // The menu only opens with enabled items on a numeric non-identifying column, so the
            // single-node branch needs no recheck.
            if (info != null)
            {
                info.importMode = mode;
                this.m_dataTree.SelectedNode.Text = this.BuildNodeText(info);
            }
            else
            {
                // The root's tag is null, so the mode is spread to every numeric non-identifying
                // child, with repainting held back until EndUpdate.
                try
                {
                    this.m_dataTree.BeginUpdate();
                    foreach (TreeNode node in this.m_dataTree.Nodes[0].Nodes)
                    {
                        info = node.Tag as ColumnInfo;
                        if (info.isNumeric && info.columnName != this.m_regionIdColumn)
                        {
                            info.importMode = mode;
                            node.Text = this.BuildNodeText(info);
                        }
                    }
                }
                finally
                {
                    this.m_dataTree.EndUpdate();
                }
            }            
        }

        /// <summary>
        /// Returns the label for an import mode, decoded from the same literals as the context menu
        /// texts, so node labels match the menu entries.
        /// </summary>
        private string GetDescription(ColumnImportMode mode)
        {
            string description = StringDecoder.a("");
            switch (mode)
            {
                case ColumnImportMode.FirstValue:
                    description = StringDecoder.a("ᒯᓒᓛᓜᓝᒉᒿᓊᓕᓞᓎ");
                    break;
                case ColumnImportMode.Sum:
                    description = StringDecoder.a("ᒷᓞᓖᓎᓛᓒᓌᒉᒼᓞᓖ");
                    break;
                case ColumnImportMode.Average:
                    description = StringDecoder.a("ᒷᓞᓖᓎᓛᓒᓌᒉᒪᓟᓎᓛᓊᓐᓎ");
                    break;
            }
            return description;
        }
        /// <summary>
        /// Appends the import-mode label to the column name only when modes are in play, the column
        /// is numeric and it isn't the identifying column; otherwise the plain name is returned.
        /// </summary>
        private string BuildNodeText(ColumnInfo info)
        {
            string text = info.columnName;
            if (this.m_multiplePolygon && text != this.m_regionIdColumn && info.isNumeric)
            {
                text = string.Format(System.Globalization.CultureInfo.InvariantCulture, StringDecoder.a("ᓤᒙᓦᒉᒑᓤᒚᓦᒒ"), text, this.GetDescription(info.importMode));
            }
            return text;
        }
        /// <summary>
        /// Sets the root's check to true when at least one child is checked and to false when none
        /// are; this runs inside the AfterCheck guard.
        /// </summary>
        private void UpdateRootChecked()
        {
            bool rootNodeChecked = false;
            foreach (TreeNode node in this.m_dataTree.Nodes[0].Nodes)
            {
                if (node.Checked)
                {
                    rootNodeChecked = true;
                    break;
                }
            }
            this.m_dataTree.Nodes[0].Checked = rootNodeChecked;
        }
        /// <summary>
        /// Tag carried by each column node. It holds the column name, whether the column's data
        /// type is numeric, and its chosen import mode, which SaveState writes to the state.
        /// </summary>
        private class ColumnInfo
        {
            public ColumnInfo(string columnName)
            {
                this.columnName = columnName;
            }

            public string columnName = StringDecoder.a("");
            public bool isNumeric = false;
            public ColumnImportMode importMode = ColumnImportMode.FirstValue;
        }
    }
    #endregion
}
