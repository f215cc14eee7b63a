/*
 * A Windows Forms window that controls three servers: a GTS owned by the form, and a GDS and a
 * DNS_Main held in static fields and shared by every instance. On load it subscribes its log
 * handlers to each server's events, fills in the external IP, and builds the version text. Button
 * handlers copy settings from the controls into a server and then start or stop it. Server events
 * can arrive off the UI thread, so each log handler re-invokes itself on the UI thread before
 * touching a control. On closing it unsubscribes, stops all three servers and disposes the GDS.
 */
using System;
using System.IO;
using System.Net;
using System.Windows.Forms;
using GlobalDistributionServer;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;



namespace HyperGTS
{
	public class FormHyperGts : Form
	{
		public FormHyperGts()
		{
			// The shared GDS and DNS fields are passed by reference into the GTS. Their static
			// initializers have already run by the time an instance is constructed, so both are
			// assigned here.
			this._gts = new GTS(ref FormHyperGts._gds, ref FormHyperGts._dns, 50);
			this.InitializeComponent();
		}

        /// <summary>
        /// These delegates match the log and count handlers' signatures, so Control.Invoke can
        /// marshal a call back to the same method on the UI thread.
        /// </summary>
        private delegate void DGts(string log);
        private delegate void DGtsCount(int count);
        private delegate void DGds(string log);
        private delegate void DDns(string log);

		private void GtsLog(string log)
		{
			// When the call comes from a server thread, Invoke runs this method again on the UI
			// thread and blocks until it has finished; the second pass takes the else branch.
			if (this.LB_GTS_Log.InvokeRequired)
			{
                this.LB_GTS_Log.Invoke(new DGts(this.GtsLog), new object[]{log});
			}
			else
			{
                this.LB_GTS_Log.Items.Add(DateTime.Now.ToLongTimeString() + ": " + log);
                // Selecting the last item scrolls the list so the newest entry stays visible.
                // Entries are kept until the clear link is used.
                this.LB_GTS_Log.SelectedIndex = this.LB_GTS_Log.Items.Count - 1;
			}
		}

        private void GdsLog(string log)
        {
            if (this.LB_GDS_Log.InvokeRequired)
            {
                this.LB_GDS_Log.Invoke(new DGds(this.GdsLog), new object[] { log });
            }
            else
            {
                this.LB_GDS_Log.Items.Add(DateTime.Now.ToLongTimeString() + ": " + log);
                this.LB_GDS_Log.SelectedIndex = this.LB_GDS_Log.Items.Count - 1;
            }
		}

        private void DnsLog(string log)
        {
            if (this.LB_DNS_Log.InvokeRequired)
            {
                this.LB_DNS_Log.Invoke(new DDns(this.DnsLog), new object[] { log });
            }
            else
            {
                this.LB_DNS_Log.Items.Add(DateTime.Now.ToLongTimeString() + ": " + log);
                this.LB_DNS_Log.SelectedIndex = this.LB_DNS_Log.Items.Count - 1;
            }
		}

        /// <summary>
        /// Shows the running count from the GTS PokemonCount event, for example "Pokémon sent: 3",
        /// using the same thread hop as the log handlers.
        /// </summary>
        private void GtsCount(int count)
        {
            if (this.LB_POKEMON.InvokeRequired)
            {
                this.LB_POKEMON.Invoke(new DGtsCount(this.GtsCount), new object[] {count});
            }
            else
            {
                this.LB_POKEMON.Text = String.Format("Pokémon sent: {0}", count);
            }
        }

		private void FormHyperGtsLoad(object sender, EventArgs e)
		{
            // Handlers are attached on load, before any start button can be pressed, so a server's
            // first messages already reach the lists.
            if (_gds != null) _gds.GeneralLog += this.GdsLog;
            if (_dns != null) _dns.Logger += this.DnsLog;
			if (this._gts != null) 
            {
                this._gts.LogEvent += this.GtsLog;
                this._gts.PokemonCount += this.GtsCount;
            }
			this.TB_IPADDRESS.Text = FormHyperGts._dns.GetExternalIP();
			// Selecting index 0 raises CboxModeSelectedIndexChanged, which enables the
			// distribution group, so the form opens in Distribution Mode.
			this.CBOX_MODE.SelectedIndex = 0;
            string vi = "Version Information";
            vi += Environment.NewLine;
            if (this._gts != null) vi += String.Format("GTS: v{0}{1}", this._gts.Version, Environment.NewLine);
            if (_gds != null) vi += String.Format("GDS: v{0}{1}", _gds.Version, Environment.NewLine);
            if (_dns != null) vi += String.Format("DNS: v{0}{1}", _dns.Version, Environment.NewLine);
            // The build date is the linker timestamp read from the running executable's own
            // header.
            vi += String.Format("Build Date: {0}{1}", Environment.NewLine, RetrieveLinkerTimestamp(Application.ExecutablePath).ToUniversalTime());
            this.LBL_VERSION.Text = vi;
		}
        /// <summary>
        /// Reads the first 2048 bytes of a PE file. The 32-bit value at offset 60 gives the PE
        /// header's position, and the 32-bit value 8 bytes past that is the link time in seconds
        /// since 1970. For example, if offset 60 holds 128, the seconds are read from bytes 136 to
        /// 139. If the header lies too far in for the buffer, BitConverter throws.
        /// </summary>
        private static DateTime RetrieveLinkerTimestamp(string filePath)
        {
            const int PeHeaderOffset = 60;
            const int LinkerTimestampOffset = 8;
            var b = new byte[2048];
            Stream s = null;

            try
            {
                s = new FileStream(filePath, FileMode.Open, FileAccess.Read);
                s.Read(b, 0, 2048);
            }
            finally
            {
                if (s != null)
                {
                    s.Close();
                }
            }

            var i = BitConverter.ToInt32(b, PeHeaderOffset);
            var secondsSince1970 = BitConverter.ToInt32(b, i + LinkerTimestampOffset);
            var dt = new DateTime(1970, 1, 1, 0, 0, 0);
            dt = dt.AddSeconds(secondsSince1970);
            // The local UTC offset is added. The result has Kind Unspecified, and the caller's
            // ToUniversalTime treats it as local time.
            dt = dt.Add(TimeZone.CurrentTimeZone.GetUtcOffset(dt));
            return dt;
        }
		private void BtGtsClick(object sender, EventArgs e)
		{
			// The action is chosen from the lowercased caption, so "START GTS" and "Start GTS"
			// both match. Any other caption does nothing.
			string caption = this.BT_GTS.Text.ToLower();
			if (caption != "start gts")
			{
				if (caption != "stop gts")
				{
					return;
				}
				this._gts.Stop();
				this.GtsLog("GTS Stopped");
				this.BT_GTS.Text = Properties.Resources.FormHyperGts_Button1Click_START_GTS;
			}
			else
			{
				// Index 0 is "Distribution Mode" and index 1 is "Receive Mode", in the order the
				// combo box items were added.
				if (this.CBOX_MODE.SelectedIndex == 0)
				{
					if (this.RB_GTS_SendOne.Checked)
					{
						this.GtsLog("Individual Distribution Mode Activated.");
						this._gts.DistributionMode = GTS.ModeType.Invididual;
						this._gts.PokemonFile = this.TB_GTS_SendPKMN.Text;
					}
					// Folder mode logs randomized or alphabetical depending on the checkbox, and
					// both options pass the same text box path as the folder.
					if (this.RB_GTS_SendFolder.Checked)
					{
						if (this.CB_RANDOMIZE.Checked)
						{
							this.GtsLog("Randomized Distribution Mode Activated.");
							this._gts.DistributionMode = GTS.ModeType.RandomFolder;
						}
						else
						{
							this.GtsLog("Alphabetical Distribution Mode Activated.");
							this._gts.DistributionMode = GTS.ModeType.Folder;
						}
						this._gts.PokemonFolder = this.TB_GTS_SendPKMN.Text;
					}
				}
				else
				{
					this.GtsLog("Receive Mode Activated.");
					this._gts.DistributionMode = GTS.ModeType.Receive;
				}
				// The mode and the file or folder are set before Start, so the GTS begins with the
				// values chosen in the form.
				this.BT_GTS.Text = Properties.Resources.FormHyperGts_Button1Click_STOP_GTS;
				this.GtsLog(string.Empty);
				this._gts.Start();
			}
		}
		/// <summary>
		/// The distribution options are usable only in Distribution Mode. Any other index leaves
		/// the group as it was.
		/// </summary>
		private void CboxModeSelectedIndexChanged(object sender, EventArgs e)
		{
			switch (this.CBOX_MODE.SelectedIndex)
			{
			case 0:
				this.GB_DM.Enabled = true;
				break;
			case 1:
				this.GB_DM.Enabled = false;
				break;
			}
		}
		private void BtGetipClick(object sender, EventArgs e)
		{
			this.TB_IPADDRESS.Text = FormHyperGts._dns.GetExternalIP();
		}
		private void BtStartDnsClick(object sender, EventArgs e)
		{
			// The address is checked before it becomes fakeIP. Start is then called and the text
			// box is made read-only, so the address in use can't be edited until Stop DNS unlocks
			// it.
			if (this.TB_IPADDRESS.Text != string.Empty && FormHyperGts._dns.IsIPv4(this.TB_IPADDRESS.Text))
			{
				FormHyperGts._dns.fakeIP = this.TB_IPADDRESS.Text;
				FormHyperGts._dns.Start();
				this.BT_STARTDNS.Enabled = false;
				this.BT_GETIP.Enabled = false;
				this.TB_IPADDRESS.ReadOnly = true;
				this.BT_STOPDNS.Enabled = true;
			}
			else
			{
				this.DnsLog("Fill in a valid IP address in the textbox!");
			}
		}
		private void BtStopdnsClick(object sender, EventArgs e)
		{
			FormHyperGts._dns.Stop();
			this.DnsLog("DNS Stopped");
			this.BT_STARTDNS.Enabled = true;
			this.BT_GETIP.Enabled = true;
			this.TB_IPADDRESS.ReadOnly = false;
			this.BT_STOPDNS.Enabled = false;
		}
		private void LlDnsClearLogLinkClicked(object sender, LinkLabelLinkClickedEventArgs e)
		{
			this.LB_DNS_Log.Items.Clear();
		}

		private void LlGdsClearLogLinkClicked(object sender, LinkLabelLinkClickedEventArgs e)
		{
            LB_GDS_Log.Items.Clear();
		}

        /// <summary>
        /// Handlers are removed before the servers stop, so no log call reaches the list boxes
        /// while the form shuts down. Only the GDS is disposed afterwards.
        /// </summary>
        private void FormHyperGtsFormClosing(object sender, FormClosingEventArgs e)
		{
            FormHyperGts._gds.GeneralLog -= this.GdsLog;
            FormHyperGts._dns.Logger -= this.DnsLog;
			this._gts.LogEvent -= this.GtsLog;
            this._gts.PokemonCount -= this.GtsCount;
			FormHyperGts._dns.Stop();
			FormHyperGts._gds.Stop();
			this._gts.Stop();
		    _gds.Dispose();
		}

        /// <summary>
        /// Shows the full selected entry in a message box, which is useful because long lines in
        /// the list only scroll sideways. Nothing happens when no item is selected.
        /// </summary>
        private void LbGdsLogDoubleClick(object sender, EventArgs e)
		{
            if (LB_GDS_Log.SelectedItem == null)
                return;
            System.Windows.Forms.MessageBox.Show(LB_GDS_Log.SelectedItem.ToString(), HyperGTS.Properties.Resources.FormHyperGts_LbGdsLogDoubleClick_Expanded_Log);
		}

        private void LbGtsLogDoubleClick(object sender, EventArgs e)
		{
            if (LB_GTS_Log.SelectedItem == null)
                return;
            System.Windows.Forms.MessageBox.Show(LB_GTS_Log.SelectedItem.ToString(), HyperGTS.Properties.Resources.FormHyperGts_LbGdsLogDoubleClick_Expanded_Log);
		}

        private void BtGdsusrmgrClick(object sender, EventArgs e)
        {
            _gds.ShowClientManager();
        }

        private void BtGdsoptionsClick(object sender, EventArgs e)
        {
            _gds.ShowOptions();
        }

        protected override void Dispose(bool disposing)
		{
			if (disposing && this.components != null)
			{
				this.components.Dispose();
			}
			base.Dispose(disposing);
		}
		private void InitializeComponent()
		{
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(FormHyperGts));
            this.groupBox2 = new System.Windows.Forms.GroupBox();
            this.groupBox1 = new System.Windows.Forms.GroupBox();
            this.CBOX_MODE = new System.Windows.Forms.ComboBox();
            this.GB_DM = new System.Windows.Forms.GroupBox();
            this.RB_GTS_SendOne = new System.Windows.Forms.RadioButton();
            this.LB_POKEMON = new System.Windows.Forms.Label();
            this.RB_GTS_SendFolder = new System.Windows.Forms.RadioButton();
            this.CB_RANDOMIZE = new System.Windows.Forms.CheckBox();
            this.TB_GTS_SendPKMN = new System.Windows.Forms.TextBox();
            this.BT_GTS_SendPKMN = new System.Windows.Forms.Button();
            this.LL_GTS_clearLog = new System.Windows.Forms.LinkLabel();
            this.BT_GTS = new System.Windows.Forms.Button();
            this.LB_GTS_Log = new System.Windows.Forms.ListBox();
            this.OFD_SendPKMN = new System.Windows.Forms.OpenFileDialog();
            this.FBD_GTS_SendFolder = new System.Windows.Forms.FolderBrowserDialog();
            this.GB_GDS = new System.Windows.Forms.GroupBox();
            this.BT_GDSOPTIONS = new System.Windows.Forms.Button();
            this.LL_GDS_clearLog = new System.Windows.Forms.LinkLabel();
            this.BT_GDSUSRMGR = new System.Windows.Forms.Button();
            this.LB_GDS_Log = new System.Windows.Forms.ListBox();
            this.BT_STOPGDS = new System.Windows.Forms.Button();
            this.BT_STARTGDS = new System.Windows.Forms.Button();
            this.groupBox3 = new System.Windows.Forms.GroupBox();
            this.LL_DNS_clearLog = new System.Windows.Forms.LinkLabel();
            this.LB_DNS_Log = new System.Windows.Forms.ListBox();
            this.TB_IPADDRESS = new System.Windows.Forms.TextBox();
            this.label2 = new System.Windows.Forms.Label();
            this.BT_GETIP = new System.Windows.Forms.Button();
            this.BT_STOPDNS = new System.Windows.Forms.Button();
            this.BT_STARTDNS = new System.Windows.Forms.Button();
            this.GB_CREDITS = new System.Windows.Forms.GroupBox();
            this.LBL_VERSION = new System.Windows.Forms.Label();
            this.label5 = new System.Windows.Forms.Label();
            this.label4 = new System.Windows.Forms.Label();
            this.label3 = new System.Windows.Forms.Label();
            this.label1 = new System.Windows.Forms.Label();
            this.groupBox2.SuspendLayout();
            this.groupBox1.SuspendLayout();
            this.GB_DM.SuspendLayout();
            this.GB_GDS.SuspendLayout();
            this.groupBox3.SuspendLayout();
            this.GB_CREDITS.SuspendLayout();
            this.SuspendLayout();
            // 
            // groupBox2
            // 
            this.groupBox2.Controls.Add(this.groupBox1);
            this.groupBox2.Controls.Add(this.GB_DM);
            this.groupBox2.Controls.Add(this.LL_GTS_clearLog);
            this.groupBox2.Controls.Add(this.BT_GTS);
            this.groupBox2.Controls.Add(this.LB_GTS_Log);
            this.groupBox2.Location = new System.Drawing.Point(6, 9);
            this.groupBox2.Name = "groupBox2";
            this.groupBox2.Size = new System.Drawing.Size(431, 298);
            this.groupBox2.TabIndex = 1;
            this.groupBox2.TabStop = false;
            this.groupBox2.Text = "Global Trade Server (GTS)";
            // 
            // groupBox1
            // 
            this.groupBox1.Controls.Add(this.CBOX_MODE);
            this.groupBox1.Location = new System.Drawing.Point(241, 19);
            this.groupBox1.Name = "groupBox1";
            this.groupBox1.Size = new System.Drawing.Size(181, 49);
            this.groupBox1.TabIndex = 16;
            this.groupBox1.TabStop = false;
            this.groupBox1.Text = "Mode Selector";
            // 
            // CBOX_MODE
            // 
            this.CBOX_MODE.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.CBOX_MODE.FormattingEnabled = true;
            this.CBOX_MODE.Items.AddRange(new object[] {
            "Distribution Mode",
            "Receive Mode"});
            this.CBOX_MODE.Location = new System.Drawing.Point(6, 19);
            this.CBOX_MODE.Name = "CBOX_MODE";
            this.CBOX_MODE.Size = new System.Drawing.Size(169, 21);
            this.CBOX_MODE.TabIndex = 15;
            this.CBOX_MODE.SelectedIndexChanged += new System.EventHandler(this.CboxModeSelectedIndexChanged);
            // 
            // GB_DM
            // 
            this.GB_DM.Controls.Add(this.RB_GTS_SendOne);
            this.GB_DM.Controls.Add(this.LB_POKEMON);
            this.GB_DM.Controls.Add(this.RB_GTS_SendFolder);
            this.GB_DM.Controls.Add(this.CB_RANDOMIZE);
            this.GB_DM.Controls.Add(this.TB_GTS_SendPKMN);
            this.GB_DM.Controls.Add(this.BT_GTS_SendPKMN);
            this.GB_DM.Location = new System.Drawing.Point(6, 19);
            this.GB_DM.Name = "GB_DM";
            this.GB_DM.Size = new System.Drawing.Size(229, 135);
            this.GB_DM.TabIndex = 14;
            this.GB_DM.TabStop = false;
            this.GB_DM.Text = "Distribution Mode";
            // 
            // RB_GTS_SendOne
            // 
            this.RB_GTS_SendOne.AutoSize = true;
            this.RB_GTS_SendOne.Checked = true;
            this.RB_GTS_SendOne.Location = new System.Drawing.Point(5, 18);
            this.RB_GTS_SendOne.Name = "RB_GTS_SendOne";
            this.RB_GTS_SendOne.Size = new System.Drawing.Size(118, 17);
            this.RB_GTS_SendOne.TabIndex = 8;
            this.RB_GTS_SendOne.TabStop = true;
            this.RB_GTS_SendOne.Text = "Individual Pokemon";
            this.RB_GTS_SendOne.UseVisualStyleBackColor = true;
            this.RB_GTS_SendOne.CheckedChanged += new System.EventHandler(this.RB_GTS_SendOne_CheckedChanged);
            // 
            // LB_POKEMON
            // 
            this.LB_POKEMON.AutoSize = true;
            this.LB_POKEMON.Location = new System.Drawing.Point(6, 93);
            this.LB_POKEMON.Name = "LB_POKEMON";
            this.LB_POKEMON.Size = new System.Drawing.Size(87, 13);
            this.LB_POKEMON.TabIndex = 13;
            this.LB_POKEMON.Text = "Pokémon sent: 0";
            // 
            // RB_GTS_SendFolder
            // 
            this.RB_GTS_SendFolder.AutoSize = true;
            this.RB_GTS_SendFolder.Location = new System.Drawing.Point(5, 41);
            this.RB_GTS_SendFolder.Name = "RB_GTS_SendFolder";
            this.RB_GTS_SendFolder.Size = new System.Drawing.Size(139, 17);
            this.RB_GTS_SendFolder.TabIndex = 9;
            this.RB_GTS_SendFolder.Text = "Folder Distribution Mode";
            this.RB_GTS_SendFolder.UseVisualStyleBackColor = true;
            this.RB_GTS_SendFolder.CheckedChanged += new System.EventHandler(this.RB_GTS_SendFolder_CheckedChanged);
            // 
            // CB_RANDOMIZE
            // 
            this.CB_RANDOMIZE.AutoSize = true;
            this.CB_RANDOMIZE.BackColor = System.Drawing.Color.Transparent;
            this.CB_RANDOMIZE.Enabled = false;
            this.CB_RANDOMIZE.Location = new System.Drawing.Point(150, 42);
            this.CB_RANDOMIZE.Name = "CB_RANDOMIZE";
            this.CB_RANDOMIZE.Size = new System.Drawing.Size(79, 17);
            this.CB_RANDOMIZE.TabIndex = 10;
            this.CB_RANDOMIZE.Text = "Randomize";
            this.CB_RANDOMIZE.UseVisualStyleBackColor = false;
            // 
            // TB_GTS_SendPKMN
            // 
            this.TB_GTS_SendPKMN.Location = new System.Drawing.Point(5, 109);
            this.TB_GTS_SendPKMN.Name = "TB_GTS_SendPKMN";
            this.TB_GTS_SendPKMN.Size = new System.Drawing.Size(185, 20);
            this.TB_GTS_SendPKMN.TabIndex = 1;
            // 
            // BT_GTS_SendPKMN
            // 
            this.BT_GTS_SendPKMN.Location = new System.Drawing.Point(196, 107);
            this.BT_GTS_SendPKMN.Name = "BT_GTS_SendPKMN";
            this.BT_GTS_SendPKMN.Size = new System.Drawing.Size(27, 23);
            this.BT_GTS_SendPKMN.TabIndex = 2;
            this.BT_GTS_SendPKMN.Text = "...";
            this.BT_GTS_SendPKMN.UseVisualStyleBackColor = true;
            this.BT_GTS_SendPKMN.Click += new System.EventHandler(this.BT_GTS_SendPKMN_Click);
            // 
            // LL_GTS_clearLog
            // 
            this.LL_GTS_clearLog.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
            this.LL_GTS_clearLog.AutoSize = true;
            this.LL_GTS_clearLog.Location = new System.Drawing.Point(238, 71);
            this.LL_GTS_clearLog.Name = "LL_GTS_clearLog";
            this.LL_GTS_clearLog.Size = new System.Drawing.Size(77, 13);
            this.LL_GTS_clearLog.TabIndex = 6;
            this.LL_GTS_clearLog.TabStop = true;
            this.LL_GTS_clearLog.Text = "Clear GTS Log";
            this.LL_GTS_clearLog.LinkClicked += new System.Windows.Forms.LinkLabelLinkClickedEventHandler(this.LL_GTS_clearLog_LinkClicked);
            // 
            // BT_GTS
            // 
            this.BT_GTS.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.BT_GTS.Location = new System.Drawing.Point(3, 158);
            this.BT_GTS.Name = "BT_GTS";
            this.BT_GTS.Size = new System.Drawing.Size(425, 23);
            this.BT_GTS.TabIndex = 6;
            this.BT_GTS.Text = "START GTS";
            this.BT_GTS.UseVisualStyleBackColor = true;
            this.BT_GTS.Click += new System.EventHandler(this.BtGtsClick);
            // 
            // LB_GTS_Log
            // 
            this.LB_GTS_Log.Dock = System.Windows.Forms.DockStyle.Bottom;
            this.LB_GTS_Log.FormattingEnabled = true;
            this.LB_GTS_Log.HorizontalScrollbar = true;
            this.LB_GTS_Log.Location = new System.Drawing.Point(3, 187);
            this.LB_GTS_Log.Name = "LB_GTS_Log";
            this.LB_GTS_Log.Size = new System.Drawing.Size(425, 108);
            this.LB_GTS_Log.TabIndex = 5;
            this.LB_GTS_Log.DoubleClick += new System.EventHandler(this.LbGtsLogDoubleClick);
            // 
            // OFD_SendPKMN
            // 
            this.OFD_SendPKMN.DefaultExt = "pkm";
            this.OFD_SendPKMN.FileName = "pkm.pkm";
            this.OFD_SendPKMN.Filter = ".pkm Files|*.pkm";
            this.OFD_SendPKMN.SupportMultiDottedExtensions = true;
            // 
            // FBD_GTS_SendFolder
            // 
            this.FBD_GTS_SendFolder.Description = "Select the Folder where the .pkm are in:";
            this.FBD_GTS_SendFolder.ShowNewFolderButton = false;
            // 
            // GB_GDS
            // 
            this.GB_GDS.Controls.Add(this.BT_GDSOPTIONS);
            this.GB_GDS.Controls.Add(this.LL_GDS_clearLog);
            this.GB_GDS.Controls.Add(this.BT_GDSUSRMGR);
            this.GB_GDS.Controls.Add(this.LB_GDS_Log);
            this.GB_GDS.Controls.Add(this.BT_STOPGDS);
            this.GB_GDS.Controls.Add(this.BT_STARTGDS);
            this.GB_GDS.Location = new System.Drawing.Point(443, 9);
            this.GB_GDS.Name = "GB_GDS";
            this.GB_GDS.Size = new System.Drawing.Size(458, 298);
            this.GB_GDS.TabIndex = 2;
            this.GB_GDS.TabStop = false;
            this.GB_GDS.Text = "Global Distribution Server (GDS)";
            // 
            // BT_GDSOPTIONS
            // 
            this.BT_GDSOPTIONS.Location = new System.Drawing.Point(238, 15);
            this.BT_GDSOPTIONS.Name = "BT_GDSOPTIONS";
            this.BT_GDSOPTIONS.Size = new System.Drawing.Size(214, 23);
            this.BT_GDSOPTIONS.TabIndex = 5;
            this.BT_GDSOPTIONS.Text = "Options";
            this.BT_GDSOPTIONS.UseVisualStyleBackColor = true;
            this.BT_GDSOPTIONS.Click += new System.EventHandler(this.BtGdsoptionsClick);
            // 
            // LL_GDS_clearLog
            // 
            this.LL_GDS_clearLog.AutoSize = true;
            this.LL_GDS_clearLog.Location = new System.Drawing.Point(6, 68);
            this.LL_GDS_clearLog.Name = "LL_GDS_clearLog";
            this.LL_GDS_clearLog.Size = new System.Drawing.Size(78, 13);
            this.LL_GDS_clearLog.TabIndex = 4;
            this.LL_GDS_clearLog.TabStop = true;
            this.LL_GDS_clearLog.Text = "Clear GDS Log";
            this.LL_GDS_clearLog.LinkClicked += new System.Windows.Forms.LinkLabelLinkClickedEventHandler(this.LlGdsClearLogLinkClicked);
            // 
            // BT_GDSUSRMGR
            // 
            this.BT_GDSUSRMGR.Location = new System.Drawing.Point(238, 42);
            this.BT_GDSUSRMGR.Name = "BT_GDSUSRMGR";
            this.BT_GDSUSRMGR.Size = new System.Drawing.Size(214, 23);
            this.BT_GDSUSRMGR.TabIndex = 3;
            this.BT_GDSUSRMGR.Text = "User Manager";
            this.BT_GDSUSRMGR.UseVisualStyleBackColor = true;
            this.BT_GDSUSRMGR.Click += new System.EventHandler(this.BtGdsusrmgrClick);
            // 
            // LB_GDS_Log
            // 
            this.LB_GDS_Log.Dock = System.Windows.Forms.DockStyle.Bottom;
            this.LB_GDS_Log.FormattingEnabled = true;
            this.LB_GDS_Log.HorizontalScrollbar = true;
            this.LB_GDS_Log.Location = new System.Drawing.Point(3, 96);
            this.LB_GDS_Log.Name = "LB_GDS_Log";
            this.LB_GDS_Log.Size = new System.Drawing.Size(452, 199);
            this.LB_GDS_Log.TabIndex = 2;
            this.LB_GDS_Log.DoubleClick += new System.EventHandler(this.LbGdsLogDoubleClick);
            // 
            // BT_STOPGDS
            // 
            this.BT_STOPGDS.Enabled = false;
            this.BT_STOPGDS.Location = new System.Drawing.Point(6, 42);
            this.BT_STOPGDS.Name = "BT_STOPGDS";
            this.BT_STOPGDS.Size = new System.Drawing.Size(226, 23);
            this.BT_STOPGDS.TabIndex = 1;
            this.BT_STOPGDS.Text = "Stop GDS";
            this.BT_STOPGDS.UseVisualStyleBackColor = true;
            this.BT_STOPGDS.Click += new System.EventHandler(this.BT_STOPGDS_Click);
            // 
            // BT_STARTGDS
            // 
            this.BT_STARTGDS.Location = new System.Drawing.Point(6, 15);
            this.BT_STARTGDS.Name = "BT_STARTGDS";
            this.BT_STARTGDS.Size = new System.Drawing.Size(226, 23);
            this.BT_STARTGDS.TabIndex = 0;
            this.BT_STARTGDS.Text = "Start GDS";
            this.BT_STARTGDS.UseVisualStyleBackColor = true;
            this.BT_STARTGDS.Click += new System.EventHandler(this.BT_STARTGDS_Click);
            // 
            // groupBox3
            // 
            this.groupBox3.Controls.Add(this.LL_DNS_clearLog);
            this.groupBox3.Controls.Add(this.LB_DNS_Log);
            this.groupBox3.Controls.Add(this.TB_IPADDRESS);
            this.groupBox3.Controls.Add(this.label2);
            this.groupBox3.Controls.Add(this.BT_GETIP);
            this.groupBox3.Controls.Add(this.BT_STOPDNS);
            this.groupBox3.Controls.Add(this.BT_STARTDNS);
            this.groupBox3.Location = new System.Drawing.Point(6, 310);
            this.groupBox3.Name = "groupBox3";
            this.groupBox3.Size = new System.Drawing.Size(431, 218);
            this.groupBox3.TabIndex = 3;
            this.groupBox3.TabStop = false;
            this.groupBox3.Text = "Domain Name Server (DNS)";
            // 
            // LL_DNS_clearLog
            // 
            this.LL_DNS_clearLog.AutoSize = true;
            this.LL_DNS_clearLog.Location = new System.Drawing.Point(344, 47);
            this.LL_DNS_clearLog.Name = "LL_DNS_clearLog";
            this.LL_DNS_clearLog.Size = new System.Drawing.Size(78, 13);
            this.LL_DNS_clearLog.TabIndex = 16;
            this.LL_DNS_clearLog.TabStop = true;
            this.LL_DNS_clearLog.Text = "Clear DNS Log";
            this.LL_DNS_clearLog.LinkClicked += new System.Windows.Forms.LinkLabelLinkClickedEventHandler(this.LlDnsClearLogLinkClicked);

            // 
            // LB_DNS_Log
            // 
            this.LB_DNS_Log.Dock = System.Windows.Forms.DockStyle.Bottom;
            this.LB_DNS_Log.FormattingEnabled = true;
            this.LB_DNS_Log.HorizontalScrollbar = true;
            this.LB_DNS_Log.Location = new System.Drawing.Point(3, 68);
            this.LB_DNS_Log.Name = "LB_DNS_Log";
            this.LB_DNS_Log.Size = new System.Drawing.Size(425, 147);
            this.LB_DNS_Log.TabIndex = 15;
            // 
            // TB_IPADDRESS
            // 
            this.TB_IPADDRESS.Location = new System.Drawing.Point(79, 44);
            this.TB_IPADDRESS.Name = "TB_IPADDRESS";
            this.TB_IPADDRESS.Size = new System.Drawing.Size(204, 20);
            this.TB_IPADDRESS.TabIndex = 14;
            // 
            // label2
            // 
            this.label2.AutoSize = true;
            this.label2.Location = new System.Drawing.Point(12, 47);
            this.label2.Name = "label2";
            this.label2.Size = new System.Drawing.Size(61, 13);
            this.label2.TabIndex = 13;
            this.label2.Text = "IP Address:";
            // 
            // BT_GETIP
            // 
            this.BT_GETIP.Location = new System.Drawing.Point(289, 15);
            this.BT_GETIP.Name = "BT_GETIP";
            this.BT_GETIP.Size = new System.Drawing.Size(133, 23);
            this.BT_GETIP.TabIndex = 12;
            this.BT_GETIP.Text = "Get IP";
            this.BT_GETIP.UseVisualStyleBackColor = true;
            this.BT_GETIP.Click += new System.EventHandler(this.BtGetipClick);
            // 
            // BT_STOPDNS
            // 
            this.BT_STOPDNS.Enabled = false;
            this.BT_STOPDNS.Location = new System.Drawing.Point(150, 15);
            this.BT_STOPDNS.Name = "BT_STOPDNS";
            this.BT_STOPDNS.Size = new System.Drawing.Size(133, 23);
            this.BT_STOPDNS.TabIndex = 12;
            this.BT_STOPDNS.Text = "Stop DNS";
            this.BT_STOPDNS.UseVisualStyleBackColor = true;
            this.BT_STOPDNS.Click += new System.EventHandler(this.BtStopdnsClick);
            // 
            // BT_STARTDNS
            // 
            this.BT_STARTDNS.Location = new System.Drawing.Point(11, 15);
            this.BT_STARTDNS.Name = "BT_STARTDNS";
            this.BT_STARTDNS.Size = new System.Drawing.Size(133, 23);
            this.BT_STARTDNS.TabIndex = 12;
            this.BT_STARTDNS.Text = "Start DNS";
            this.BT_STARTDNS.UseVisualStyleBackColor = true;
            this.BT_STARTDNS.Click += new System.EventHandler(this.BtStartDnsClick);
            // 
            // GB_CREDITS
            // 
            this.GB_CREDITS.Controls.Add(this.LBL_VERSION);
            this.GB_CREDITS.Controls.Add(this.label5);
            this.GB_CREDITS.Controls.Add(this.label4);
            this.GB_CREDITS.Controls.Add(this.label3);
            this.GB_CREDITS.Controls.Add(this.label1);
            this.GB_CREDITS.Location = new System.Drawing.Point(443, 310);
            this.GB_CREDITS.Name = "GB_CREDITS";
            this.GB_CREDITS.Size = new System.Drawing.Size(458, 218);
            this.GB_CREDITS.TabIndex = 4;
            this.GB_CREDITS.TabStop = false;
            this.GB_CREDITS.Text = "Credits";
            // 
            // LBL_VERSION
            // 
            this.LBL_VERSION.AutoSize = true;
            this.LBL_VERSION.Location = new System.Drawing.Point(292, 12);
            this.LBL_VERSION.Name = "LBL_VERSION";
            this.LBL_VERSION.Size = new System.Drawing.Size(97, 52);
            this.LBL_VERSION.TabIndex = 4;
            this.LBL_VERSION.Text = "Version Information\r\nGTS:\r\nGDS:\r\nDNS:";
            // 
            // label5
            // 
            this.label5.AutoSize = true;
            this.label5.Location = new System.Drawing.Point(6, 140);
            this.label5.Name = "label5";
            this.label5.Size = new System.Drawing.Size(263, 52);
            this.label5.TabIndex = 3;
            this.label5.Text = "Global Distribution System: Developed by Sam Carter\r\nDebug Testing: Tester One," +
                " Tester Two, Tester Three\r\n\r\nAny others I missed";
            // 
            // label4
            // 
            this.label4.AutoSize = true;
            this.label4.Location = new System.Drawing.Point(6, 92);
            this.label4.Name = "label4";
            this.label4.Size = new System.Drawing.Size(213, 39);
            this.label4.TabIndex = 2;
            this.label4.Text = "Fake DNS Server: Modified by Sam Carter\r\nBased on Dana Price\'s Fake DNS Server v0.3\r" +
                "\nBased on Riley Stone\'s sendpkm.py";
            // 
            // label3
            // 
            this.label3.AutoSize = true;
            this.label3.Location = new System.Drawing.Point(6, 44);
            this.label3.Name = "label3";
            this.label3.Size = new System.Drawing.Size(229, 39);
            this.label3.TabIndex = 1;
            this.label3.Text = "Global Trade Server: Originally by Alex Morgan\r\nPorted to VB.net by Chris Lee" +
                "\r\nModified by Sam Carter";
            // 
            // label1
            // 
            this.label1.AutoSize = true;
            this.label1.Location = new System.Drawing.Point(6, 20);
            this.label1.Name = "label1";
            this.label1.Size = new System.Drawing.Size(280, 13);
            this.label1.TabIndex = 0;
            this.label1.Text = "Complete Distribution System. Developed by: Sam Carter";
            // 
            // FormHyperGts
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(913, 540);
            this.Controls.Add(this.GB_CREDITS);
            this.Controls.Add(this.GB_GDS);
            this.Controls.Add(this.groupBox3);
            this.Controls.Add(this.groupBox2);
            this.DoubleBuffered = true;
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog;
            this.Icon = ((System.Drawing.Icon)(resources.GetObject("$this.Icon")));
            this.MaximizeBox = false;
            this.MinimumSize = new System.Drawing.Size(919, 500);
            this.Name = "FormHyperGts";
            this.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide;
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen;
            this.Text = "Complete Distribution System";
            this.FormClosing += new System.Windows.Forms.FormClosingEventHandler(this.FormHyperGtsFormClosing);
            this.Load += new System.EventHandler(this.FormHyperGtsLoad);
            this.groupBox2.ResumeLayout(false);
            this.groupBox2.PerformLayout();
            this.groupBox1.ResumeLayout(false);
            this.GB_DM.ResumeLayout(false);
            this.GB_DM.PerformLayout();
            this.GB_GDS.ResumeLayout(false);
            this.GB_GDS.PerformLayout();
            this.groupBox3.ResumeLayout(false);
            this.groupBox3.PerformLayout();
            this.GB_CREDITS.ResumeLayout(false);
            this.GB_CREDITS.PerformLayout();
            this.ResumeLayout(false);

		}
        bool IsValidIPAddress(string GetIPAddr)
        {
            try
            {
                IPAddress address = IPAddress.Parse(GetIPAddr);
                if (GetIPAddr.Split(new Char[] { '.' }).Length == 4)
                    return true;
                else
                    return false;
            }
            catch (Exception)
            {
                return false;
            }
        }

        /// <summary>
        /// Opens the file dialog in individual mode or the folder dialog otherwise. Cancelling
        /// leaves the text box unchanged.
        /// </summary>
        private void BT_GTS_SendPKMN_Click(object sender, EventArgs e)
        {
            if (RB_GTS_SendOne.Checked)
            {
                if (OFD_SendPKMN.ShowDialog() == DialogResult.OK)
                {
                    TB_GTS_SendPKMN.Text = OFD_SendPKMN.FileName;
                }
            }
            else
            {
                if (FBD_GTS_SendFolder.ShowDialog() == DialogResult.OK)
                {
                    TB_GTS_SendPKMN.Text = FBD_GTS_SendFolder.SelectedPath;
                }
            }
        }

        private void LL_GTS_clearLog_LinkClicked(object sender, LinkLabelLinkClickedEventArgs e)
        {
            LB_GTS_Log.Items.Clear();
        }

        /// <summary>
        /// Switching to individual mode clears the path, because a folder path from folder mode
        /// would not name a file.
        /// </summary>
        private void RB_GTS_SendOne_CheckedChanged(object sender, EventArgs e)
        {
            if (RB_GTS_SendOne.Checked)
                TB_GTS_SendPKMN.Text = "";
        }

        private void RB_GTS_SendFolder_CheckedChanged(object sender, EventArgs e)
        {
            if (RB_GTS_SendFolder.Checked)
            {
                // Folder mode prefills the PokemonFiles folder under the application's startup
                // directory and enables the randomize option.
                TB_GTS_SendPKMN.Text = System.Windows.Forms.Application.StartupPath + "\\PokemonFiles\\";
                CB_RANDOMIZE.Enabled = true;
            }
            else
            {
                CB_RANDOMIZE.Enabled = false;
            }

        }

        /// <summary>
        /// The two GDS buttons are toggled in opposite directions, so only the action that applies
        /// can be clicked. The log line is written before Start is called.
        /// </summary>
        private void BT_STARTGDS_Click(object sender, EventArgs e)
        {
            if(this.BT_STOPGDS.Enabled == false)
                this.BT_STOPGDS.Enabled = true;

            if(this.BT_STARTGDS.Enabled == true)
                this.BT_STARTGDS.Enabled = false;

            GdsLog("Global Distribution System started.");
            _gds.Start();
        }

        private void BT_STOPGDS_Click(object sender, EventArgs e)
        {
            if (this.BT_STOPGDS.Enabled == true)
                this.BT_STOPGDS.Enabled = false;

            if (this.BT_STARTGDS.Enabled == false)
                this.BT_STARTGDS.Enabled = true;

            GdsLog("Global Distribution System stopped.");
            _gds.Stop();
        }

        /// <summary>
        /// Created once, when the type is initialized. They are shared by every form instance and
        /// are handed by reference to each GTS.
        /// </summary>
        private static GDS _gds = new GDS();
        private static DNS_Main _dns = new DNS_Main();

		private readonly GTS _gts;
		private System.ComponentModel.IContainer components;
		private System.Windows.Forms.GroupBox groupBox2;
		private System.Windows.Forms.Button BT_GTS_SendPKMN;
		private System.Windows.Forms.TextBox TB_GTS_SendPKMN;
		private System.Windows.Forms.LinkLabel LL_GTS_clearLog;
		private System.Windows.Forms.Button BT_GTS;
		private System.Windows.Forms.ListBox LB_GTS_Log;
		private System.Windows.Forms.OpenFileDialog OFD_SendPKMN;
        private System.Windows.Forms.RadioButton RB_GTS_SendOne;
        private System.Windows.Forms.RadioButton RB_GTS_SendFolder;
        private System.Windows.Forms.FolderBrowserDialog FBD_GTS_SendFolder;
        private System.Windows.Forms.CheckBox CB_RANDOMIZE;
        private System.Windows.Forms.GroupBox GB_GDS;
		private System.Windows.Forms.Button BT_STARTGDS;
		private System.Windows.Forms.Button BT_STOPGDS;
		private System.Windows.Forms.ListBox LB_GDS_Log;
		private System.Windows.Forms.Button BT_GDSUSRMGR;
		private System.Windows.Forms.GroupBox groupBox3;
		private System.Windows.Forms.ListBox LB_DNS_Log;
		private System.Windows.Forms.TextBox TB_IPADDRESS;
		private System.Windows.Forms.Label label2;
		private System.Windows.Forms.Button BT_GETIP;
		private System.Windows.Forms.Button BT_STOPDNS;
		private System.Windows.Forms.Button BT_STARTDNS;
		private System.Windows.Forms.LinkLabel LL_DNS_clearLog;
		private System.Windows.Forms.LinkLabel LL_GDS_clearLog;
		private System.Windows.Forms.Button BT_GDSOPTIONS;
        private System.Windows.Forms.Label LB_POKEMON;
        private System.Windows.Forms.GroupBox GB_DM;
        private System.Windows.Forms.ComboBox CBOX_MODE;
        private System.Windows.Forms.GroupBox groupBox1;
        private System.Windows.Forms.GroupBox GB_CREDITS;
        private System.Windows.Forms.Label label1;
        private System.Windows.Forms.Label label3;
        private System.Windows.Forms.Label label4;
        private System.Windows.Forms.Label LBL_VERSION;
        private System.Windows.Forms.Label label5;
	}
}
