/*
 * Edits a bus of RSA ports: it shows the bus's port count and, for the port picked in the combo
 * box, four stored parameters. The constructor opens the bus and UpdateComponents fills every
 * control from it. Changing the combo selection first asks about unsaved edits to the port being
 * left, then loads the new port's values. Apply writes the selected port's parameters at once,
 * then, if the spinner differs from the bus, changes the port count on a background worker while a
 * modal wait form is shown. The completion handler reports errors and reloads everything.
 */
using System;
using System.Windows.Forms;

namespace RSAPortConfig
{
    public class MainForm : Form
    {
        /// <summary>
        /// One worker serves every port-count change for the form's lifetime, so Apply must keep
        /// each handler attached exactly once.
        /// </summary>
        private readonly System.ComponentModel.BackgroundWorker ReconfigureDeviceBW = new System.ComponentModel.BackgroundWorker();
        /// <summary>
        /// Stays null when the constructor catches an ApplicationException. The handlers that use
        /// it are reached only through Apply, Reset and the port group, which are disabled in that
        /// case.
        /// </summary>
        private BrarozoRSABus _BrarozoRsaBus;
        /// <summary>
        /// Combo position (not device index) of the port whose values the controls currently hold.
        /// It is set to 0 on reload and updated only when a switch is accepted.
        /// </summary>
        private int _PreviousSelectedIndex;
        /// <summary>
        /// A new wait form is created for each port-count change, and the completion handler
        /// disposes it.
        /// </summary>
        private WaitForm ReconfigureDeviceWaitForm;
        private System.ComponentModel.IContainer components;

        private System.Windows.Forms.Label label1;
        private System.Windows.Forms.NumericUpDown numRsaPorts;
        private System.Windows.Forms.Button buttonReset;
        private System.Windows.Forms.Button buttonApply;
        private System.Windows.Forms.GroupBox groupRsaPortConfig;
        private System.Windows.Forms.NumericUpDown numPollDelayPeriod;
        private System.Windows.Forms.Label labelPollDelayPeriod;
        private System.Windows.Forms.CheckBox checkEnablePollingDelay;
        private System.Windows.Forms.ComboBox listPortNames;
        internal System.Windows.Forms.PictureBox PictureBox5;
        internal System.Windows.Forms.Label label2;
        private System.Windows.Forms.NumericUpDown numDataWaitTimeout;
        private System.Windows.Forms.Label labelDataWaitTimeout;
        private System.Windows.Forms.NumericUpDown numConnectionWaitTimeout;
        private System.Windows.Forms.Label labelConnectionWaitTimeout;

        public MainForm()
        {
            this.InitializeComponent();

            try
            {
                _BrarozoRsaBus = new BrarozoRSABus();
            }
            catch (ApplicationException)
            {
                this.buttonApply.Enabled = false;
                this.buttonReset.Enabled = false;
                this.numRsaPorts.Enabled = false;
                // Minimum is lowered before Value is set to 0, because the designer Minimum is 1
                // and NumericUpDown throws for a Value below Minimum.
                this.numRsaPorts.Minimum = 0;
                this.numRsaPorts.Value = 0;
                System.Windows.Forms.MessageBox.Show("RSA Port Configurator could not find or enumerate an active BRAROZO Bus on this system!\n\nHave you installed Remote Service Apps correctly?", "Error", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Error);
            }

            // Runs even when the bus could not be opened. UpdateComponents then does nothing,
            // because _BrarozoRsaBus is null.
            UpdateComponents();
        }

        /// <summary>
        /// Reloads the form from the bus: the port count, the rebuilt port list and the values of
        /// the first sorted entry. It is called by the constructor, Reset and the worker's
        /// completion handler, so any unsaved edits are dropped.
        /// </summary>
        private void UpdateComponents()
        {
            if (_BrarozoRsaBus != null)
            {
                int devNum = _BrarozoRsaBus.GetNumberOfDevices();

                // A bus without ports shows 0, which is below the designer's Minimum of 1.
                if (devNum < this.numRsaPorts.Minimum)
                    this.numRsaPorts.Minimum = devNum;
                this.numRsaPorts.Value = devNum;
                this.listPortNames.Items.Clear();

                if (devNum > 0)
                {
                    this.groupRsaPortConfig.Enabled = true;

                    // Items hold the device index next to the name, because sorting makes combo
                    // positions differ from device indexes.
                    foreach (Device dev in _BrarozoRsaBus.ChildDevices)
                    {
                        this.listPortNames.Items.Add(new ListPortNameItem(dev.Index, dev.FriendlyName));
                    }

                    // The list is sorted, so the device shown at position 0 is read through its item.
                    Device selectedDev = _BrarozoRsaBus.ChildDevices[(ListPortNameItem)this.listPortNames.Items[0]];
                    // Each read passes a default (1, 25, 240, 30, the same as the designer
                    // values), and the result is unboxed as uint before the comparison or decimal
                    // conversion.
                    this.checkEnablePollingDelay.Checked = (uint)selectedDev.GetDeviceParam("EnablePollDelay", (uint)1) != 0;
                    this.numPollDelayPeriod.Value = (uint)selectedDev.GetDeviceParam("PollDelayPeriod", (uint)25);
                    this.numConnectionWaitTimeout.Value = (uint)selectedDev.GetDeviceParam("ConnectWaitTimeout", (uint)240);
                    this.numDataWaitTimeout.Value = (uint)selectedDev.GetDeviceParam("DataWaitTimeout", (uint)30);
                    // The values are loaded before the selection is set, and
                    // _PreviousSelectedIndex is assigned first. When the selection handler fires,
                    // the controls equal port 0's stored values and the positions match, so it
                    // neither prompts nor reloads.
                    this.listPortNames.SelectedIndex = _PreviousSelectedIndex = 0;
                }
            }
        }

        /// <summary>
        /// Also runs when loading code sets Checked, so the period controls follow the loaded
        /// value; it fires only on an actual change.
        /// </summary>
        private void checkEnablePollDelay_CheckedChanged(object sender, EventArgs e)
        {
            if (checkEnablePollingDelay.Checked)
            {
                labelPollDelayPeriod.Enabled = true;
                numPollDelayPeriod.Enabled = true;
            }
            else
            {
                labelPollDelayPeriod.Enabled = false;
                numPollDelayPeriod.Enabled = false;
            }
        }

        private void buttonApply_Click(object sender, EventArgs e)
        {
            // The implicit conversion turns the selected item into its device index, which is what
            // ChildDevices is indexed by. The combo position cannot be used here because the list
            // is sorted.
            // A bus without ports has no port selected, and only the number of ports is applied.
            int selectedPortIndex = listPortNames.SelectedItem != null ? (ListPortNameItem)listPortNames.SelectedItem : -1;

            // Short-circuiting calls IsPortConfigurationChanged only with a real device index.
            // Unchanged parameters are not rewritten.
            if (selectedPortIndex >= 0 && IsPortConfigurationChanged(selectedPortIndex))
            {
                try
                {
                    Device dev = _BrarozoRsaBus.ChildDevices[selectedPortIndex];
                    // The writes are separate calls. If one throws, the ones before it stay
                    // written.
                    dev.SetDeviceParam("EnablePollDelay", (uint)(checkEnablePollingDelay.Checked ? 1 : 0));
                    dev.SetDeviceParam("PollDelayPeriod", (uint)numPollDelayPeriod.Value);
                    dev.SetDeviceParam("ConnectWaitTimeout", (uint)numConnectionWaitTimeout.Value);
                    dev.SetDeviceParam("DataWaitTimeout", (uint)numDataWaitTimeout.Value);
                }
                catch (ApplicationException err)
                {
                    // Errors are told apart only by exact message text.
                    if (err.Message == "Access denied!")
                    {
                        System.Windows.Forms.MessageBox.Show(
                            "Port configurations can not be saved due to insufficient privileges!\n\nPlease run RSA Port Configurator as Administrator",
                            "Error", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Error);
                    }
                    else
                    {
                        System.Windows.Forms.MessageBox.Show("Error occurred!\n\nError details: " + err.Message,
                            "Error", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Error);
                    }

                    // Returning here skips the port-count step, so a failed parameter write also
                    // cancels a pending count change.
                    return;
                }
            }

            // The bus count is read fresh, so Apply with only parameter edits starts no worker.
            if (this.numRsaPorts.Value != _BrarozoRsaBus.GetNumberOfDevices())
            {
                this.ReconfigureDeviceWaitForm = new WaitForm();
                this.ReconfigureDeviceWaitForm.StartPosition = System.Windows.Forms.FormStartPosition.Manual;
                // Centers the wait form over this form. For example, with Width 321 and a wait
                // form 201 wide, it sits 60 pixels right of Location.X.
                this.ReconfigureDeviceWaitForm.Location = new System.Drawing.Point(Location.X + (Width - this.ReconfigureDeviceWaitForm.Width) / 2, Location.Y + (Height - this.ReconfigureDeviceWaitForm.Height) / 2);
                // Removing before adding means repeated Apply clicks never stack handlers;
                // removing a handler that is not attached does nothing.
                this.ReconfigureDeviceBW.DoWork -= this.ReconfigureDeviceBW_DoWork;
                this.ReconfigureDeviceBW.RunWorkerCompleted -= this.ReconfigureDeviceBW_RunWorkerCompleted;
                this.ReconfigureDeviceBW.DoWork += this.ReconfigureDeviceBW_DoWork;
                this.ReconfigureDeviceBW.RunWorkerCompleted += this.ReconfigureDeviceBW_RunWorkerCompleted;
                this.ReconfigureDeviceBW.RunWorkerAsync();
                // The worker is started before ShowDialog, which blocks this handler until the
                // wait form goes away.
                this.ReconfigureDeviceWaitForm.ShowDialog(this);
            }
        }

        private void buttonReset_Click(object sender, EventArgs e)
        {
            UpdateComponents();
        }

        /// <summary>
        /// When this runs, the controls still hold the previous port's values, so the comparison
        /// uses that port. If the user answers No, setting SelectedIndex back re-enters this
        /// handler. The positions then match, so neither call prompts again or reloads.
        /// </summary>
        private void listPortNames_SelectedIndexChanged(object sender, EventArgs e)
        {
            // The implicit conversion turns the item at the old position into its device index.
            int previousPortIndex = (ListPortNameItem)this.listPortNames.Items[_PreviousSelectedIndex];

            if (IsPortConfigurationChanged(previousPortIndex) && listPortNames.SelectedIndex != _PreviousSelectedIndex)
            {
                var result = System.Windows.Forms.MessageBox.Show("Configurations for " + '"' + _BrarozoRsaBus.ChildDevices[previousPortIndex].FriendlyName + '"' + " have not been saved!\n\nIgone the changes and Contine?", "Warning", System.Windows.Forms.MessageBoxButtons.YesNo, System.Windows.Forms.MessageBoxIcon.Warning);

                if (result == System.Windows.Forms.DialogResult.No)
                {
                    listPortNames.SelectedIndex = _PreviousSelectedIndex;
                }
            }

            // Read after a possible revert, so this is the port that ends up selected.
            int currPortIndex = (ListPortNameItem)this.listPortNames.SelectedItem;
            // Values are reloaded only when the selection actually moved, so a refused switch
            // keeps the user's edits.
            if (_PreviousSelectedIndex != listPortNames.SelectedIndex)
            {
                _PreviousSelectedIndex = listPortNames.SelectedIndex;
                Device currDev = _BrarozoRsaBus.ChildDevices[currPortIndex];
                checkEnablePollingDelay.Checked = (uint)currDev.GetDeviceParam("EnablePollDelay", (uint)1) != 0;
                numPollDelayPeriod.Value = (uint)currDev.GetDeviceParam("PollDelayPeriod", (uint)25);
                numConnectionWaitTimeout.Value = (uint)currDev.GetDeviceParam("ConnectWaitTimeout", (uint)240);
                numDataWaitTimeout.Value = (uint)currDev.GetDeviceParam("DataWaitTimeout", (uint)30);
            }
        }

        /// <summary>
        /// Compares each control with the device's stored value, using the same defaults as the
        /// readers. It returns true if any of the four differs. The uint values widen to decimal
        /// for the spinner comparisons.
        /// </summary>
        private bool IsPortConfigurationChanged(int portIndex)
        {
            Device dev = _BrarozoRsaBus.ChildDevices[portIndex];

            bool pollDelayFlag = this.checkEnablePollingDelay.Checked != ((uint)dev.GetDeviceParam("EnablePollDelay", (uint)1) != 0);
            bool pollDelayPeriodFlag = this.numPollDelayPeriod.Value != (uint)dev.GetDeviceParam("PollDelayPeriod", (uint)25);
            bool connectionWaitTimeoutFlag = this.numConnectionWaitTimeout.Value != (uint)dev.GetDeviceParam("ConnectWaitTimeout", (uint)240);
            bool dataWaitTimeoutFlag = this.numDataWaitTimeout.Value != (uint)dev.GetDeviceParam("DataWaitTimeout", (uint)30);

            return pollDelayFlag || pollDelayPeriodFlag || connectionWaitTimeoutFlag || dataWaitTimeoutFlag;
        }

        /// <summary>
        /// Runs on the worker thread. An exception thrown here reaches the completion handler as
        /// e.Error instead of crashing the form.
        /// </summary>
        private void ReconfigureDeviceBW_DoWork(object sender, System.ComponentModel.DoWorkEventArgs e)
        {
            this._BrarozoRsaBus.SetNumberOfDevices((uint)numRsaPorts.Value);
        }

        /// <summary>
        /// BackgroundWorker raises this on the UI thread when the worker was started from it, so
        /// touching controls here is fine.
        /// </summary>
        private void ReconfigureDeviceBW_RunWorkerCompleted(object sender, System.ComponentModel.RunWorkerCompletedEventArgs e)
        {
            if (this.ReconfigureDeviceWaitForm != null)
            {
                this.ReconfigureDeviceWaitForm.Dispose();
            }

            if (e.Error != null)
            {
                if (e.Error.Message == "Access denied!")
                {
                    System.Windows.Forms.MessageBox.Show(
                            "Number of RSA ports can not be set due to insufficient privileges!\n\nPlease run RSA Port Configurator as Administrator",
                            "Error", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Error);
                }
                else
                {
                    System.Windows.Forms.MessageBox.Show(
                                        "Number of RSA ports was not changed!\n\nThis could be due to:\n- \"NorveTia\" task running, or\n- \"BRAROZO Remote Service App Helper Service\" service running.\n\nPlease close RSA App and stop RSA service before running port configurator! Alternatively, reboot the machine now for changes to take effect.\n\nError details: " + e.Error.Message,
                                        "Warning", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Warning);
                }
            }

            // Reloads whether or not the change worked, so the spinner and list show the count the
            // bus now reports.
            UpdateComponents();
        }

        protected override void Dispose(bool disposing)
        {
            if (disposing)
            {
                if (this.components != null)
                {
                    this.components.Dispose();
                }

                // The bus is disposed only if the constructor managed to create it.
                if (this._BrarozoRsaBus != null)
                {
                    this._BrarozoRsaBus.Dispose();
                }
            }
            base.Dispose(disposing);
        }

        private void InitializeComponent()
        {
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(MainForm));
            this.label1 = new System.Windows.Forms.Label();
            this.numRsaPorts = new System.Windows.Forms.NumericUpDown();
            this.buttonReset = new System.Windows.Forms.Button();
            this.buttonApply = new System.Windows.Forms.Button();
            this.groupRsaPortConfig = new System.Windows.Forms.GroupBox();
            this.numDataWaitTimeout = new System.Windows.Forms.NumericUpDown();
            this.labelDataWaitTimeout = new System.Windows.Forms.Label();
            this.numConnectionWaitTimeout = new System.Windows.Forms.NumericUpDown();
            this.labelConnectionWaitTimeout = new System.Windows.Forms.Label();
            this.listPortNames = new System.Windows.Forms.ComboBox();
            this.numPollDelayPeriod = new System.Windows.Forms.NumericUpDown();
            this.labelPollDelayPeriod = new System.Windows.Forms.Label();
            this.checkEnablePollingDelay = new System.Windows.Forms.CheckBox();
            this.PictureBox5 = new System.Windows.Forms.PictureBox();
            this.label2 = new System.Windows.Forms.Label();
            ((System.ComponentModel.ISupportInitialize)(this.numRsaPorts)).BeginInit();
            this.groupRsaPortConfig.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.numDataWaitTimeout)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.numConnectionWaitTimeout)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.numPollDelayPeriod)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.PictureBox5)).BeginInit();
            this.SuspendLayout();
            // 
            // label1
            // 
            this.label1.AutoSize = true;
            this.label1.Location = new System.Drawing.Point(75, 131);
            this.label1.Name = "label1";
            this.label1.Size = new System.Drawing.Size(111, 13);
            this.label1.TabIndex = 0;
            this.label1.Text = "Number of RSA Ports:";
            // 
            // numRsaPorts
            // 
            this.numRsaPorts.Location = new System.Drawing.Point(189, 129);
            this.numRsaPorts.Maximum = new decimal(new int[] {
            32,
            0,
            0,
            0});
            this.numRsaPorts.Minimum = new decimal(new int[] {
            1,
            0,
            0,
            0});
            this.numRsaPorts.Name = "numRsaPorts";
            this.numRsaPorts.Size = new System.Drawing.Size(40, 20);
            this.numRsaPorts.TabIndex = 0;
            this.numRsaPorts.Value = new decimal(new int[] {
            1,
            0,
            0,
            0});
            // 
            // buttonReset
            // 
            this.buttonReset.Location = new System.Drawing.Point(137, 332);
            this.buttonReset.Name = "buttonReset";
            this.buttonReset.Size = new System.Drawing.Size(75, 23);
            this.buttonReset.TabIndex = 1;
            this.buttonReset.Text = "Reset";
            this.buttonReset.UseVisualStyleBackColor = true;
            this.buttonReset.Click += new System.EventHandler(this.buttonReset_Click);
            // 
            // buttonApply
            // 
            this.buttonApply.Location = new System.Drawing.Point(218, 332);
            this.buttonApply.Name = "buttonApply";
            this.buttonApply.Size = new System.Drawing.Size(75, 23);
            this.buttonApply.TabIndex = 2;
            this.buttonApply.Text = "Apply";
            this.buttonApply.UseVisualStyleBackColor = true;
            this.buttonApply.Click += new System.EventHandler(this.buttonApply_Click);
            // 
            // groupRsaPortConfig
            // 
            this.groupRsaPortConfig.Controls.Add(this.numDataWaitTimeout);
            this.groupRsaPortConfig.Controls.Add(this.labelDataWaitTimeout);
            this.groupRsaPortConfig.Controls.Add(this.numConnectionWaitTimeout);
            this.groupRsaPortConfig.Controls.Add(this.labelConnectionWaitTimeout);
            this.groupRsaPortConfig.Controls.Add(this.listPortNames);
            this.groupRsaPortConfig.Controls.Add(this.numPollDelayPeriod);
            this.groupRsaPortConfig.Controls.Add(this.labelPollDelayPeriod);
            this.groupRsaPortConfig.Controls.Add(this.checkEnablePollingDelay);
            this.groupRsaPortConfig.Enabled = false;
            this.groupRsaPortConfig.Location = new System.Drawing.Point(12, 162);
            this.groupRsaPortConfig.Name = "groupRsaPortConfig";
            this.groupRsaPortConfig.Size = new System.Drawing.Size(281, 164);
            this.groupRsaPortConfig.TabIndex = 4;
            this.groupRsaPortConfig.TabStop = false;
            this.groupRsaPortConfig.Text = "RSA Port Configuration";
            // 
            // numDataWaitTimeout
            // 
            this.numDataWaitTimeout.Location = new System.Drawing.Point(201, 130);
            this.numDataWaitTimeout.Maximum = new decimal(new int[] {
            10000,
            0,
            0,
            0});
            this.numDataWaitTimeout.Name = "numDataWaitTimeout";
            this.numDataWaitTimeout.Size = new System.Drawing.Size(69, 20);
            this.numDataWaitTimeout.TabIndex = 8;
            this.numDataWaitTimeout.Value = new decimal(new int[] {
            30,
            0,
            0,
            0});
            // 
            // labelDataWaitTimeout
            // 
            this.labelDataWaitTimeout.AutoSize = true;
            this.labelDataWaitTimeout.Location = new System.Drawing.Point(8, 132);
            this.labelDataWaitTimeout.Name = "labelDataWaitTimeout";
            this.labelDataWaitTimeout.Size = new System.Drawing.Size(113, 13);
            this.labelDataWaitTimeout.TabIndex = 7;
            this.labelDataWaitTimeout.Text = "Data Wait Timeout (s):";
            // 
            // numConnectionWaitTimeout
            // 
            this.numConnectionWaitTimeout.Location = new System.Drawing.Point(201, 103);
            this.numConnectionWaitTimeout.Maximum = new decimal(new int[] {
            10000,
            0,
            0,
            0});
            this.numConnectionWaitTimeout.Name = "numConnectionWaitTimeout";
            this.numConnectionWaitTimeout.Size = new System.Drawing.Size(69, 20);
            this.numConnectionWaitTimeout.TabIndex = 6;
            this.numConnectionWaitTimeout.Value = new decimal(new int[] {
            240,
            0,
            0,
            0});
            // 
            // labelConnectionWaitTimeout
            // 
            this.labelConnectionWaitTimeout.AutoSize = true;
            this.labelConnectionWaitTimeout.Location = new System.Drawing.Point(8, 105);
            this.labelConnectionWaitTimeout.Name = "labelConnectionWaitTimeout";
            this.labelConnectionWaitTimeout.Size = new System.Drawing.Size(144, 13);
            this.labelConnectionWaitTimeout.TabIndex = 5;
            this.labelConnectionWaitTimeout.Text = "Connection Wait Timeout (s):";
            // 
            // listPortNames
            // 
            this.listPortNames.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.listPortNames.FormattingEnabled = true;
            this.listPortNames.Location = new System.Drawing.Point(11, 21);
            this.listPortNames.Name = "listPortNames";
            this.listPortNames.Size = new System.Drawing.Size(259, 21);
            this.listPortNames.Sorted = true;
            this.listPortNames.TabIndex = 0;
            this.listPortNames.SelectedIndexChanged += new System.EventHandler(this.listPortNames_SelectedIndexChanged);
            // 
            // numPollDelayPeriod
            // 
            this.numPollDelayPeriod.Location = new System.Drawing.Point(201, 76);
            this.numPollDelayPeriod.Maximum = new decimal(new int[] {
            10000,
            0,
            0,
            0});
            this.numPollDelayPeriod.Name = "numPollDelayPeriod";
            this.numPollDelayPeriod.Size = new System.Drawing.Size(69, 20);
            this.numPollDelayPeriod.TabIndex = 4;
            this.numPollDelayPeriod.Value = new decimal(new int[] {
            25,
            0,
            0,
            0});
            // 
            // labelPollDelayPeriod
            // 
            this.labelPollDelayPeriod.AutoSize = true;
            this.labelPollDelayPeriod.Location = new System.Drawing.Point(8, 78);
            this.labelPollDelayPeriod.Name = "labelPollDelayPeriod";
            this.labelPollDelayPeriod.Size = new System.Drawing.Size(112, 13);
            this.labelPollDelayPeriod.TabIndex = 3;
            this.labelPollDelayPeriod.Text = "Poll Delay Period (ms):";
            // 
            // checkEnablePollingDelay
            // 
            this.checkEnablePollingDelay.AutoSize = true;
            this.checkEnablePollingDelay.Checked = true;
            this.checkEnablePollingDelay.CheckState = System.Windows.Forms.CheckState.Checked;
            this.checkEnablePollingDelay.Location = new System.Drawing.Point(11, 51);
            this.checkEnablePollingDelay.Name = "checkEnablePollingDelay";
            this.checkEnablePollingDelay.Size = new System.Drawing.Size(123, 17);
            this.checkEnablePollingDelay.TabIndex = 2;
            this.checkEnablePollingDelay.Text = "Enable Polling Delay";
            this.checkEnablePollingDelay.UseVisualStyleBackColor = true;
            this.checkEnablePollingDelay.CheckedChanged += new System.EventHandler(this.checkEnablePollDelay_CheckedChanged);
            // 
            // PictureBox5
            // 
            this.PictureBox5.BackColor = System.Drawing.SystemColors.Control;
            this.PictureBox5.BackgroundImage = ((System.Drawing.Image)(resources.GetObject("PictureBox5.BackgroundImage")));
            this.PictureBox5.Image = ((System.Drawing.Image)(resources.GetObject("PictureBox5.Image")));
            this.PictureBox5.Location = new System.Drawing.Point(-1, 0);
            this.PictureBox5.Name = "PictureBox5";
            this.PictureBox5.Size = new System.Drawing.Size(306, 61);
            this.PictureBox5.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage;
            this.PictureBox5.TabIndex = 9;
            this.PictureBox5.TabStop = false;
            // 
            // label2
            // 
            this.label2.AutoSize = true;
            this.label2.BackColor = System.Drawing.Color.Transparent;
            this.label2.Font = new System.Drawing.Font("Microsoft Sans Serif", 11.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.label2.Location = new System.Drawing.Point(56, 67);
            this.label2.Name = "label2";
            this.label2.RightToLeft = System.Windows.Forms.RightToLeft.No;
            this.label2.Size = new System.Drawing.Size(192, 36);
            this.label2.TabIndex = 16;
            this.label2.Text = "REMOTE SERVICE APP\r\nPort Configurator";
            this.label2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            // 
            // MainForm
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(305, 368);
            this.Controls.Add(this.label2);
            this.Controls.Add(this.PictureBox5);
            this.Controls.Add(this.groupRsaPortConfig);
            this.Controls.Add(this.buttonApply);
            this.Controls.Add(this.buttonReset);
            this.Controls.Add(this.numRsaPorts);
            this.Controls.Add(this.label1);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle;
            this.Icon = ((System.Drawing.Icon)(resources.GetObject("$this.Icon")));
            this.Name = "MainForm";
            this.Text = "RSA Port Configurator";
            ((System.ComponentModel.ISupportInitialize)(this.numRsaPorts)).EndInit();
            this.groupRsaPortConfig.ResumeLayout(false);
            this.groupRsaPortConfig.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this.numDataWaitTimeout)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.numConnectionWaitTimeout)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.numPollDelayPeriod)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.PictureBox5)).EndInit();
            this.ResumeLayout(false);
            this.PerformLayout();
        }

        /// <summary>
        /// Combo box entry. ToString supplies the displayed and sorted text, while Index keeps the
        /// device index used with ChildDevices.
        /// </summary>
        private class ListPortNameItem
        {
            public ListPortNameItem(int index, String name)
            {
                Index = index;
                Name = name;
            }

            public override String ToString()
            {
                return Name;
            }

            /// <summary>
            /// Lets an item stand in wherever a device index is expected. A null item throws
            /// NullReferenceException, which is why Apply checks SelectedItem first.
            /// </summary>
            public static implicit operator int(ListPortNameItem i)
            {
                return i.Index;
            }

            public int Index { get; private set; }
            public String Name { get; private set; }
        }
    }
}
