/*
 * Wizard page that previews the state's data table in a read-only grid and offers two choices,
 * each made with a pair of radio buttons in its own panel, plus a constant in a combo box and a
 * name in a text box. InitializeFromState fills these controls from a WizardState and binds its
 * _currentValues to the grid. SaveState writes the name and the chosen constant back to the same
 * state. The name-mode choice decides whether the wizard offers Next or Finish, and its change
 * handler asks the wizard to refresh its buttons.
 */
namespace Dundas.Maps.WinControl
{
    using Dundas.Maps.Design;
    using System;
    using System.ComponentModel;
    using System.Drawing;
    using System.Windows.Forms;

    internal class ColumnOptionsPage : WizardPage
    {
        private IContainer components = null;
        private Label promptLabel;
        private ListView previewListView;
        private ComboBox idValueComboBox;
        private Panel nameModePanel;
        private RadioButton nameValueRadioButton;
        private Panel idModePanel;
        private Label idValueLabel;
        private TextBox nameValueTextBox;
        private Label idModeLabel;
        private SelectableGridHost gridHost = null;
        private Label nameModeLabel;
        private Label nameValueLabel;
        private RadioButton idFieldRadioButton;
        private RadioButton idValueRadioButton;
        private RadioButton nameFieldRadioButton;

        public ColumnOptionsPage()
        {
            this.InitializeComponent();
        }

        private void OnNameValueCheckedChanged(object sender, EventArgs e)
        {
            // EnabledButtons reads this radio button, so the wizard has to re-query its buttons
            // whenever the button's state changes.
            this.UpdateWizardButtons();
        }

        /// <summary>
        /// Created on first access so that InitializeFromState can place it inside previewListView;
        /// selection is turned off, so the grid only previews the data.
        /// </summary>
        private SelectableGridHost GridHost
        {
            get
            {
                if (this.gridHost == null)
                {
                    this.gridHost = new SelectableGridHost();
                    this.gridHost.SelectionEnabled = false;
                    this.gridHost.Dock = DockStyle.Fill;
                }
                return this.gridHost;
            }
        }

        private void InitializeComponent()
        {
            this.previewListView = new ListView();
            this.promptLabel = new Label();
            this.idValueComboBox = new ComboBox();
            this.idValueLabel = new Label();
            this.idModeLabel = new Label();
            this.idFieldRadioButton = new RadioButton();
            this.idValueRadioButton = new RadioButton();
            this.nameModeLabel = new Label();
            this.nameModePanel = new Panel();
            this.nameFieldRadioButton = new RadioButton();
            this.nameValueRadioButton = new RadioButton();
            this.idModePanel = new Panel();
            this.nameValueLabel = new Label();
            this.nameValueTextBox = new TextBox();
            this.nameModePanel.SuspendLayout();
            this.idModePanel.SuspendLayout();
            base.SuspendLayout();
            this.previewListView.Anchor = ((AnchorStyles) (((AnchorStyles.Top | AnchorStyles.Bottom) | AnchorStyles.Left) | AnchorStyles.Right));
            this.previewListView.Location = new Point(12, 41);
            this.previewListView.Name = StringDecoder.a("ᓍᓊᓝᓊᒿᓒᓎᓠᓎᓛᒹᓕᓊᓌᓎᒱᓘᓕᓍᓎᓛ");
            this.previewListView.Size = new Size(566, 237);
            this.previewListView.TabIndex = 1;
            this.previewListView.TabStop = false;
            this.promptLabel.AutoSize = true;
            this.promptLabel.Location = new Point(12, 12);
            this.promptLabel.Name = StringDecoder.a("ᓕᓊᓋᓎᓕᒚ");
            this.promptLabel.Size = new Size(274, 13);
            this.promptLabel.TabIndex = 0;
            this.promptLabel.Text = StringDecoder.a("ᒽᓑᓎᒉᒼᓑᓊᓙᓎᓏᓒᓕᓎᒑᓜᒒᒉᓢᓘᓞᒉᓜᓎᓕᓎᓌᓝᓎᓍᒉᓌᓘᓗᓝᓊᓒᓗᒉᓝᓑᓎᒉᓏᓘᓕᓕᓘᓠᓒᓗᓐᒉᓍᓊᓝᓊᒣ");
            this.idValueComboBox.Anchor = AnchorStyles.Left | AnchorStyles.Bottom;
            this.idValueComboBox.Enabled = false;
            this.idValueComboBox.Items.AddRange(new object[] { StringDecoder.a("ᒑᓊᓕᓕᒒ") });
            this.idValueComboBox.Location = new Point(393, 288);
            this.idValueComboBox.Name = StringDecoder.a("ᓌᓋᒵᓊᓢᓎᓛᓜ");
            this.idValueComboBox.Size = new Size(185, 21);
            this.idValueComboBox.TabIndex = 5;
            this.idValueLabel.Anchor = AnchorStyles.Left | AnchorStyles.Bottom;
            this.idValueLabel.AutoSize = true;
            this.idValueLabel.Location = new Point(351, 292);
            this.idValueLabel.Name = StringDecoder.a("ᓕᓊᓋᓎᓕᒝ");
            this.idValueLabel.Size = new Size(36, 13);
            this.idValueLabel.TabIndex = 4;
            this.idValueLabel.Text = StringDecoder.a("ᒵᓊᓢᓎᓛᒣ");
            this.idModeLabel.Anchor = AnchorStyles.Left | AnchorStyles.Bottom;
            this.idModeLabel.AutoSize = true;
            this.idModeLabel.Location = new Point(12, 292);
            this.idModeLabel.Name = StringDecoder.a("ᓕᓊᓋᓎᓕᒞ");
            this.idModeLabel.Size = new Size(176, 13);
            this.idModeLabel.TabIndex = 2;
            this.idModeLabel.Text = StringDecoder.a("ᒪᓜᓜᓒᓐᓗᒉᓝᓑᓎᒉᓗᓎᓠᒉᓎᓕᓎᓖᓎᓗᓝᓜᒉᓝᓘᒉᓊᒉᓕᓊᓢᓎᓛᒨ");
            this.idFieldRadioButton.Checked = true;
            this.idFieldRadioButton.Location = new Point(59, 5);
            this.idFieldRadioButton.Name = StringDecoder.a("ᓛᓋᓝᓗᒪᓜᓜᓒᓐᓗᒷᓘ");
            this.idFieldRadioButton.Size = new Size(39, 17);
            this.idFieldRadioButton.TabIndex = 1;
            this.idFieldRadioButton.TabStop = true;
            this.idFieldRadioButton.Text = StringDecoder.a("ᒷᓘ");
            this.idValueRadioButton.Location = new Point(10, 5);
            this.idValueRadioButton.Name = StringDecoder.a("ᓛᓋᓝᓗᒪᓜᓜᓒᓐᓗᓂᓎᓜ");
            this.idValueRadioButton.Size = new Size(43, 17);
            this.idValueRadioButton.TabIndex = 0;
            this.idValueRadioButton.Text = StringDecoder.a("ᓂᓎᓜ");
            this.idValueRadioButton.CheckedChanged += new EventHandler(this.OnIdValueCheckedChanged);
            this.nameModeLabel.Anchor = AnchorStyles.Left | AnchorStyles.Bottom;
            this.nameModeLabel.AutoSize = true;
            this.nameModeLabel.Location = new Point(12, 320);
            this.nameModeLabel.Name = StringDecoder.a("ᓕᓊᓋᓎᓕᒛ");
            this.nameModeLabel.Size = new Size(169, 13);
            this.nameModeLabel.TabIndex = 6;
            this.nameModeLabel.Text = StringDecoder.a("ᓀᓘᓞᓕᓍᒉᓢᓘᓞᒉᓕᓒᓔᓎᒉᓝᓘᒉᓒᓖᓙᓘᓛᓝᒉᓝᓑᓒᓜᒉᓍᓊᓝᓊᒨ");
            this.nameModePanel.Anchor = AnchorStyles.Left | AnchorStyles.Bottom;
            this.nameModePanel.Controls.Add(this.nameFieldRadioButton);
            this.nameModePanel.Controls.Add(this.nameValueRadioButton);
            this.nameModePanel.Location = new Point(188, 313);
            this.nameModePanel.Name = StringDecoder.a("ᓙᓊᓗᓎᓕᒚ");
            this.nameModePanel.Size = new Size(115, 27);
            this.nameModePanel.TabIndex = 7;
            this.nameFieldRadioButton.Location = new Point(59, 5);
            this.nameFieldRadioButton.Name = StringDecoder.a("ᓛᓋᓝᓗᒲᓖᓙᓘᓛᓝᒷᓘ");
            this.nameFieldRadioButton.Size = new Size(39, 17);
            this.nameFieldRadioButton.TabIndex = 1;
            this.nameFieldRadioButton.Text = StringDecoder.a("ᒷᓘ");
            this.nameValueRadioButton.Checked = true;
            this.nameValueRadioButton.Location = new Point(10, 5);
            this.nameValueRadioButton.Name = StringDecoder.a("ᓛᓋᓝᓗᒲᓖᓙᓘᓛᓝᓂᓎᓜ");
            this.nameValueRadioButton.Size = new Size(43, 17);
            this.nameValueRadioButton.TabIndex = 0;
            this.nameValueRadioButton.TabStop = true;
            this.nameValueRadioButton.Text = StringDecoder.a("ᓂᓎᓜ");
            this.nameValueRadioButton.CheckedChanged += new EventHandler(this.OnNameValueCheckedChanged);
            this.idModePanel.Anchor = AnchorStyles.Left | AnchorStyles.Bottom;
            this.idModePanel.Controls.Add(this.idValueRadioButton);
            this.idModePanel.Controls.Add(this.idFieldRadioButton);
            this.idModePanel.Location = new Point(188, 285);
            this.idModePanel.Name = StringDecoder.a("ᓙᓊᓗᓎᓕᒛ");
            this.idModePanel.Size = new Size(115, 27);
            this.idModePanel.TabIndex = 3;
            this.nameValueLabel.Anchor = AnchorStyles.Left | AnchorStyles.Bottom;
            this.nameValueLabel.AutoSize = true;
            this.nameValueLabel.Location = new Point(335, 320);
            this.nameValueLabel.Name = StringDecoder.a("ᓕᓊᓋᓎᓕᒜ");
            this.nameValueLabel.Size = new Size(52, 13);
            this.nameValueLabel.TabIndex = 8;
            this.nameValueLabel.Text = StringDecoder.a("ᒬᓊᓝᓎᓐᓘᓛᓢᒣ");
            this.nameValueTextBox.Anchor = AnchorStyles.Left | AnchorStyles.Bottom;
            this.nameValueTextBox.Location = new Point(393, 316);
            this.nameValueTextBox.Name = StringDecoder.a("ᓝᓋᒬᓊᓝᓎᓐᓘᓛᓢ");
            this.nameValueTextBox.Size = new Size(185, 20);
            this.nameValueTextBox.TabIndex = 9;
            base.Controls.Add(this.nameValueTextBox);
            base.Controls.Add(this.nameValueLabel);
            base.Controls.Add(this.idModePanel);
            base.Controls.Add(this.nameModePanel);
            base.Controls.Add(this.idValueComboBox);
            base.Controls.Add(this.idValueLabel);
            base.Controls.Add(this.idModeLabel);
            base.Controls.Add(this.nameModeLabel);
            base.Controls.Add(this.previewListView);
            base.Controls.Add(this.promptLabel);
            base.Name = StringDecoder.a("ᒼᓑᓊᓙᓎᒯᓒᓕᓎᒭᓊᓝᓊᓀᓒᓣᓊᓛᓍᒹᓊᓐᓎᒚ");
            this.nameModePanel.ResumeLayout(false);
            this.idModePanel.ResumeLayout(false);
            base.ResumeLayout(false);
            base.PerformLayout();
        }

        private void OnIdValueCheckedChanged(object sender, EventArgs e)
        {
            // The combo box can be edited only while the value radio button is checked. It starts
            // disabled because the field radio button starts checked.
            this.idValueComboBox.Enabled = this.idValueRadioButton.Checked;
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
            WizardState cm = state as WizardState;
            this.nameValueTextBox.Text = cm._uniqueIdName;
            // Selects the item added in InitializeComponent before the state's choices are
            // appended after it, so that item stays the default.
            this.idValueComboBox.SelectedIndex = 0;
            foreach (string str in cm._uniqueConstantChoices)
            {
                this.idValueComboBox.Items.Add(str);
            }
            this.idValueComboBox.SelectionLength = 0;
            // The docked grid fills the list view, which then only acts as its frame.
            this.previewListView.Controls.Add(this.GridHost);
            base.InitializeFromState(state);
            if ((cm != null) && (cm._currentValues != null))
            {
                this.GridHost.BindTable(cm._currentValues);
                this.gridHost.Grid.BorderStyle = BorderStyle.None;
            }
            // Setting the grid's background to its own back color makes the empty area below the
            // last row blend in.
            this.GridHost.Grid.BackgroundColor = this.GridHost.Grid.BackColor;
        }

        public override void SaveState(bool movesToNextPage, object state)
        {
            base.SaveState(movesToNextPage, state);
            WizardState cm = state as WizardState;
            cm._uniqueIdName = this.nameValueTextBox.Text;
            string str = this.idValueComboBox.Text;
            // An empty constant falls back to field mode. Checking the field radio button unchecks
            // its sibling in the same panel, so the next line stores "" as _uniqueConstantValue.
            if ((str == null) || (str == ""))
            {
                this.idFieldRadioButton.Checked = true;
            }
            cm._uniqueConstantValue = this.idValueRadioButton.Checked ? this.idValueComboBox.Text : "";
        }

        public override WizardButtons EnabledButtons
        {
            get
            {
                WizardButtons cancel = WizardButtons.Cancel;
                // For example, with the name value button checked the result is Cancel | Next;
                // with the field button checked it is Cancel | Finish.
                cancel |= this.nameValueRadioButton.Checked ? WizardButtons.Next : WizardButtons.Finish;
                return cancel;
            }
        }
    }
}
