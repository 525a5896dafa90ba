/*
 * A Windows Forms client that talks to an OPC XML-DA service through the OpcXmlDaSrv proxy, with
 * one button each for GetStatus, Browse, Read and Write. The static ServiceURL and LocaleId are
 * filled from the application config when the form is built, unless their user-changed flags are
 * set, and LocaleId goes into every request. Browse writes one line per element into tbBrowse, and
 * those lines feed both the item-path combo box and the read/write list. The lvRWData list keeps
 * the item name in column 0, the value in column 1 and a result code in column 2, and Read and
 * Write both depend on that layout. Each call runs on the UI thread, so the form repaints its
 * status text before the call blocks.
 */
using System;
using System.Drawing;
using System.ComponentModel;
using System.Windows.Forms;
using System.Configuration;
using OpcxmlClient.localhost;
using AutoPoll.xmldasrv;
using System.Xml;

namespace OpcxmlClient
{
	public class Form1 : System.Windows.Forms.Form
	{
		/// <summary>
		/// Default endpoint address. It is static, so one value is shared by every Form1 instance,
		/// and the constructor replaces it with the config "ServiceURL" entry when that entry
		/// exists and ServiceURLuserchanged is false.
		/// </summary>
		public static string ServiceURL = "http://localhost/OpcxmlGateway/OpcDaGateway.asmx" ;
		/// <summary>
		/// When true, the constructor keeps the current ServiceURL and skips the config lookup.
		/// </summary>
		public static bool ServiceURLuserchanged = false ;
		/// <summary>
		/// Locale sent with every GetStatus, Browse, Read and Write request. The constructor
		/// replaces it from the config "LocaleId" entry unless LocaleIduserchanged is true.
		/// </summary>
		public static string LocaleId = "en-US" ;
		public static bool LocaleIduserchanged = false ;

		/// <summary>
		/// Returns the appSettings "ServiceURL" value as a string, or null.
		/// AppSettingsReader.GetValue throws when the key is absent, and the catch turns any such
		/// failure into null so the caller keeps its default.
		/// </summary>
		public string GetServiceURLConfig()
		{
			Object o ;
			try 
			{
				AppSettingsReader ar = new AppSettingsReader() ;
				o = ar.GetValue("ServiceURL", typeof(string) );
			}
			catch 
			{
				o = null ;
			}
			
			if ( o != null ) return o.ToString() ;
			else return null ;
		}
		public string GetServiceURL()
		{
			return ServiceURL ;
		}

		/// <summary>
		/// Same lookup pattern for the "LocaleId" key: null means the key is missing or could not
		/// be read.
		/// </summary>
		public string GetLocaleIdConfig()
		{
			AppSettingsReader ar = new AppSettingsReader() ;
			Object o ;
			try 
			{
				o = ar.GetValue("LocaleId", typeof(string) );
			}
			catch 
			{
				o = null ;
			}

			if ( o != null ) return o.ToString() ;
			else return null ;
		}

		/// <summary>
		/// Reads the "WritePassword" key. ButtonWrite_Click treats null as "no password required",
		/// and any other value must match the password box exactly.
		/// </summary>
		public string GetWritePasswordConfig()
		{
			AppSettingsReader ar = new AppSettingsReader() ;
			Object o ;
			try 
			{
				o = ar.GetValue("WritePassword", typeof(string) );
			}
			catch 
			{
				o = null ;
			}

			if ( o != null ) return o.ToString() ;
			else return null ;
		}



		/// <summary>
		/// Builds H:M:S.ms with no zero padding, so 09:05:03.007 becomes "9:5:3.7". It is used for
		/// the client and server timestamps shown after each request.
		/// </summary>
		public string MsTimeString( DateTime time )
		{
			string s = time.Hour.ToString() + ":" ;
			s += time.Minute.ToString() + ":";
			s += time.Second.ToString() + "." ;
			s += time.Millisecond.ToString() ;
			return s ;
		}

		private System.Windows.Forms.Label label4;
		private System.Windows.Forms.Button buttGetStatus;
		private System.Windows.Forms.GroupBox groupBox3;
		private System.Windows.Forms.Button buttBrowse;
		private System.Windows.Forms.Label label5;
		private System.Windows.Forms.Label label6;
		private System.Windows.Forms.TextBox tbCmdResult;
		private System.Windows.Forms.Button buttRead;
		private System.Windows.Forms.Button buttWrite;
		private System.Windows.Forms.Label label8;
		private System.Windows.Forms.ListView lvRWData;
		private System.Windows.Forms.CheckBox cbBrowseFullNames;
		private System.Windows.Forms.TextBox tbBrowse;
		private System.Windows.Forms.TextBox tbWritePW;
		private System.Windows.Forms.TextBox tbClientHandle;
		private System.Windows.Forms.ColumnHeader lvRWcolName;
		private System.Windows.Forms.ColumnHeader lvRWcolValue;
		private System.Windows.Forms.ColumnHeader lvRWcolErrors;
		private System.Windows.Forms.MainMenu mainMenu1;
		private System.Windows.Forms.MenuItem menuItem14;
		private System.Windows.Forms.MenuItem menuItem15;
		private System.Windows.Forms.MenuItem menuExit;
		private System.Windows.Forms.MenuItem menuConfig;
		private System.Windows.Forms.MenuItem menuConfigLocaleId;
		private System.Windows.Forms.MenuItem menuConfigSrvURL;
		private System.Windows.Forms.MenuItem menuHelp;
		private System.Windows.Forms.MenuItem menuHelpUsage;
		private System.Windows.Forms.MenuItem menuHelpConfig;
		private System.Windows.Forms.MenuItem menuHelpGetStatus;
		private System.Windows.Forms.MenuItem menuHelpBrowse;
		private System.Windows.Forms.MenuItem menuHelpRead;
		private System.Windows.Forms.MenuItem menuHelpWrite;
		private System.Windows.Forms.MenuItem menuHelpAbout;
		private System.Windows.Forms.ContextMenu ctxMenuRWDataItem;
		private System.Windows.Forms.MenuItem menuRWItemAdd;
		private System.Windows.Forms.MenuItem menuRWItemClear;
		private System.Windows.Forms.ContextMenu ctxMenuRWDataValue;
		private System.Windows.Forms.MenuItem menuRWValueClear;
		private System.Windows.Forms.ContextMenu ctxMenuRWDataError;
		private System.Windows.Forms.MenuItem menuRWErrorClear;
		private System.Windows.Forms.TextBox tbCmdSrvStatus;
		private System.Windows.Forms.MenuItem menuRWItemCopy;
		private System.Windows.Forms.MenuItem menuRWItemAppend;
		private System.Windows.Forms.StatusBar statusBar1;
		private System.Windows.Forms.StatusBarPanel statusBarAccess;
		private System.Windows.Forms.TextBox tbBrowseNameFilter;
		private System.Windows.Forms.ComboBox cbBrowseItemPath;
		private System.Windows.Forms.MenuItem menuHelpTrouble;
		private System.Windows.Forms.MenuItem menuItem1;
		private System.Windows.Forms.MenuItem menuItem2;
		private System.Windows.Forms.MenuItem menuHelpOverview;
		private System.Windows.Forms.GroupBox groupBox4;
		private System.Windows.Forms.RadioButton rbBrowseAll;
		private System.Windows.Forms.RadioButton rbBrowseItem;
		private System.Windows.Forms.RadioButton rbBrowseBranches;
		/// <summary>
		/// Required designer variable.
		/// </summary>
		private System.ComponentModel.Container components = null;

		public Form1()
		{		
			// This must run first, because every handler wired below attaches to controls that it
			// creates.
			InitializeComponent();
			string s = null ;
			// Config values apply only when the user has not chosen a value, and a null result
			// from the config leaves the current value in place.
			if ( ServiceURLuserchanged == false ) 
			{
				s = GetServiceURLConfig() ;
				if ( s != null ) ServiceURL = s ;
			}
			if ( LocaleIduserchanged == false ) 
			{
				s = GetLocaleIdConfig() ;
				if ( s != null ) LocaleId = s ;
			}

			// Test functionality
			buttGetStatus.Click += new EventHandler(ButtonGetSrvStatus_Click);
			buttBrowse.Click += new EventHandler (ButtonBrowse_Click ) ;
			buttRead.Click += new EventHandler (ButtonRead_Click );
			buttWrite.Click += new EventHandler (ButtonWrite_Click ) ;
			// Menu functions
			menuExit.Click += new EventHandler(this.menuItemExit_Click);
			//
			menuConfigSrvURL.Click += new EventHandler(this.menuConfigSrvURL_Click);
			menuConfigLocaleId.Click += new EventHandler(this.menuConfigLocaleId_Click);
			//
			menuHelpAbout.Click += new EventHandler(this.menuHelpAbout_Click);
			menuHelpOverview.Click += new EventHandler(this.menuHelpOverview_Click);
			menuHelpUsage.Click += new EventHandler(this.menuHelpUsage_Click);
			menuHelpConfig.Click += new EventHandler(this.menuHelpConfig_Click);
			menuHelpTrouble.Click += new EventHandler(this.menuHelpTrouble_Click);
			menuHelpGetStatus.Click += new EventHandler(this.menuHelpGetStatus_Click);
			menuHelpBrowse.Click += new EventHandler(this.menuHelpBrowse_Click);
			menuHelpWrite.Click += new EventHandler(this.menuHelpWrite_Click);

			
			//
			lvRWData.FullRowSelect = true ;
			// Clicking a column header opens that column's context menu, and clicking a row opens
			// the row editor.
			lvRWData.ColumnClick +=new ColumnClickEventHandler(this.lvRWData_ColClick);
			lvRWData.Click +=new EventHandler(this.lvRWData_Click);
			//
			tbBrowse.Click +=new EventHandler(this.tbBrowse_Click);
			//
			cbBrowseItemPath.KeyPress +=new KeyPressEventHandler(this.cbBrowseItemPath_KeyPress);
			//
			menuRWItemAdd.Click +=new EventHandler(this.menuRWItemAdd_Click);
			menuRWItemClear.Click +=new EventHandler(this.menuRWItemClear_Click);
			menuRWItemCopy.Click +=new EventHandler(this.menuRWItemCopy_Click);
			menuRWItemAppend.Click +=new EventHandler(this.menuRWItemAppend_Click);
			menuRWValueClear.Click +=new EventHandler(this.menuRWValueClear_Click);
			menuRWErrorClear.Click +=new EventHandler(this.menuRWErrorClear_Click);

		}

		private void menuItemExit_Click(object sender, EventArgs e)
		{
			this.Close();
		}

		private void menuConfigSrvURL_Click(object sender, EventArgs e)
		{
			// The modal dialog is placed 80,50 pixels from the main form's corner. The help
			// handlers below follow the same pattern with an offset of 120,50.
			ConfigUrl cfg = new ConfigUrl();
			cfg.Location = this.Location + new Size(80,50) ;
			cfg.ShowDialog() ;
		}

		private void menuConfigLocaleId_Click(object sender, EventArgs e)
		{
			ConfigLocaleId cfg = new ConfigLocaleId() ;
			cfg.Location = this.Location + new Size(80,50) ;
			cfg.ShowDialog() ;
		}

		private void menuHelpConfig_Click(object sender, EventArgs e)
		{
			HelpConfig hw = new HelpConfig() ;
			hw.Location = this.Location + new Size(120,50) ;
			hw.ShowDialog() ;
		}

		private void menuHelpTrouble_Click(object sender, EventArgs e)
		{
			HelpTrouble hw = new HelpTrouble() ;
			hw.Location = this.Location + new Size(120,50) ;
			hw.ShowDialog() ;
		}

		private void menuHelpGetStatus_Click(object sender, EventArgs e)
		{
			HelpGetStatus hw = new HelpGetStatus() ;
			hw.Location = this.Location + new Size(120,50) ;
			hw.ShowDialog() ;
		}

		private void menuHelpBrowse_Click(object sender, EventArgs e)
		{
			HelpBrowse hw = new HelpBrowse() ;
			hw.Location = this.Location + new Size(120,50) ;
			hw.ShowDialog() ;
		}

		private void menuHelpRead_Click(object sender, System.EventArgs e)
		{
			HelpRead hw = new HelpRead() ;
			hw.Location = this.Location + new Size(120,50) ;
			hw.ShowDialog() ;
		}

		private void menuHelpWrite_Click(object sender, EventArgs e)
		{
			HelpWrite hw = new HelpWrite() ;
			hw.Location = this.Location + new Size(120,50) ;
			hw.ShowDialog() ;
		}

		private void menuHelpAbout_Click(object sender, EventArgs e)
		{
			HelpAbout hw = new HelpAbout() ;
			hw.Location = this.Location + new Size(120,50) ;
			hw.ShowDialog() ;
		}
		private void menuHelpUsage_Click(object sender, EventArgs e)
		{
			HelpUsage hw = new HelpUsage() ;
			hw.Location = this.Location + new Size(120,50) ;
			hw.ShowDialog() ;
		}

		private void menuHelpOverview_Click(object sender, EventArgs e)
		{
			HelpOverview hw = new HelpOverview() ;
			hw.Location = this.Location + new Size(120,50) ;
			hw.ShowDialog() ;
		}

		/// <summary>
		/// Clean up any resources being used.
		/// </summary>
		protected override void Dispose( bool disposing )
		{
			if( disposing )
			{
				if (components != null)
				{
					components.Dispose();
				}
			}
			base.Dispose( disposing );
		}

		#region Windows Form Designer generated code
		/// <summary>
		/// Required method for Designer support - do not modify
		/// the contents of this method with the code editor.
		/// </summary>
		private void InitializeComponent()
		{
			System.Resources.ResourceManager resources = new System.Resources.ResourceManager(typeof(Form1));
			this.tbCmdSrvStatus = new System.Windows.Forms.TextBox();
			this.tbClientHandle = new System.Windows.Forms.TextBox();
			this.label4 = new System.Windows.Forms.Label();
			this.buttGetStatus = new System.Windows.Forms.Button();
			this.groupBox3 = new System.Windows.Forms.GroupBox();
			this.groupBox4 = new System.Windows.Forms.GroupBox();
			this.rbBrowseAll = new System.Windows.Forms.RadioButton();
			this.rbBrowseItem = new System.Windows.Forms.RadioButton();
			this.rbBrowseBranches = new System.Windows.Forms.RadioButton();
			this.cbBrowseItemPath = new System.Windows.Forms.ComboBox();
			this.tbBrowse = new System.Windows.Forms.TextBox();
			this.cbBrowseFullNames = new System.Windows.Forms.CheckBox();
			this.tbBrowseNameFilter = new System.Windows.Forms.TextBox();
			this.label6 = new System.Windows.Forms.Label();
			this.label5 = new System.Windows.Forms.Label();
			this.buttBrowse = new System.Windows.Forms.Button();
			this.buttRead = new System.Windows.Forms.Button();
			this.buttWrite = new System.Windows.Forms.Button();
			this.tbWritePW = new System.Windows.Forms.TextBox();
			this.label8 = new System.Windows.Forms.Label();
			this.tbCmdResult = new System.Windows.Forms.TextBox();
			this.lvRWData = new System.Windows.Forms.ListView();
			this.lvRWcolName = new System.Windows.Forms.ColumnHeader();
			this.lvRWcolValue = new System.Windows.Forms.ColumnHeader();
			this.lvRWcolErrors = new System.Windows.Forms.ColumnHeader();
			this.mainMenu1 = new System.Windows.Forms.MainMenu();
			this.menuExit = new System.Windows.Forms.MenuItem();
			this.menuConfig = new System.Windows.Forms.MenuItem();
			this.menuConfigSrvURL = new System.Windows.Forms.MenuItem();
			this.menuConfigLocaleId = new System.Windows.Forms.MenuItem();
			this.menuHelp = new System.Windows.Forms.MenuItem();
			this.menuHelpOverview = new System.Windows.Forms.MenuItem();
			this.menuHelpUsage = new System.Windows.Forms.MenuItem();
			this.menuHelpConfig = new System.Windows.Forms.MenuItem();
			this.menuHelpTrouble = new System.Windows.Forms.MenuItem();
			this.menuItem14 = new System.Windows.Forms.MenuItem();
			this.menuHelpGetStatus = new System.Windows.Forms.MenuItem();
			this.menuHelpBrowse = new System.Windows.Forms.MenuItem();
			this.menuHelpRead = new System.Windows.Forms.MenuItem();
			this.menuHelpWrite = new System.Windows.Forms.MenuItem();
			this.menuItem15 = new System.Windows.Forms.MenuItem();
			this.menuHelpAbout = new System.Windows.Forms.MenuItem();
			this.ctxMenuRWDataItem = new System.Windows.Forms.ContextMenu();
			this.menuRWItemCopy = new System.Windows.Forms.MenuItem();
			this.menuRWItemAppend = new System.Windows.Forms.MenuItem();
			this.menuItem1 = new System.Windows.Forms.MenuItem();
			this.menuRWItemAdd = new System.Windows.Forms.MenuItem();
			this.menuItem2 = new System.Windows.Forms.MenuItem();
			this.menuRWItemClear = new System.Windows.Forms.MenuItem();
			this.ctxMenuRWDataValue = new System.Windows.Forms.ContextMenu();
			this.menuRWValueClear = new System.Windows.Forms.MenuItem();
			this.ctxMenuRWDataError = new System.Windows.Forms.ContextMenu();
			this.menuRWErrorClear = new System.Windows.Forms.MenuItem();
			this.statusBar1 = new System.Windows.Forms.StatusBar();
			this.statusBarAccess = new System.Windows.Forms.StatusBarPanel();
			this.groupBox3.SuspendLayout();
			this.groupBox4.SuspendLayout();
			((System.ComponentModel.ISupportInitialize)(this.statusBarAccess)).BeginInit();
			this.SuspendLayout();
			// 
			// tbCmdSrvStatus
			// 
			this.tbCmdSrvStatus.Font = new System.Drawing.Font("Microsoft Sans Serif", 7F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((System.Byte)(0)));
			this.tbCmdSrvStatus.Location = new System.Drawing.Point(8, 40);
			this.tbCmdSrvStatus.Multiline = true;
			this.tbCmdSrvStatus.Name = "tbCmdSrvStatus";
			this.tbCmdSrvStatus.ScrollBars = System.Windows.Forms.ScrollBars.Vertical;
			this.tbCmdSrvStatus.Size = new System.Drawing.Size(448, 96);
			this.tbCmdSrvStatus.TabIndex = 0;
			this.tbCmdSrvStatus.Text = "";
			// 
			// tbClientHandle
			// 
			this.tbClientHandle.Font = new System.Drawing.Font("Microsoft Sans Serif", 7F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((System.Byte)(0)));
			this.tbClientHandle.Location = new System.Drawing.Point(328, 16);
			this.tbClientHandle.Name = "tbClientHandle";
			this.tbClientHandle.Size = new System.Drawing.Size(128, 18);
			this.tbClientHandle.TabIndex = 1;
			this.tbClientHandle.Text = "";
			// 
			// label4
			// 
			this.label4.Font = new System.Drawing.Font("Microsoft Sans Serif", 7F, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, ((System.Byte)(0)));
			this.label4.Location = new System.Drawing.Point(328, 0);
			this.label4.Name = "label4";
			this.label4.Size = new System.Drawing.Size(136, 16);
			this.label4.TabIndex = 2;
			this.label4.Text = "Client Handle   ( Server name )";
			// 
			// buttGetStatus
			// 
			this.buttGetStatus.BackColor = System.Drawing.SystemColors.ActiveCaption;
			this.buttGetStatus.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((System.Byte)(0)));
			this.buttGetStatus.ForeColor = System.Drawing.SystemColors.HighlightText;
			this.buttGetStatus.Location = new System.Drawing.Point(8, 8);
			this.buttGetStatus.Name = "buttGetStatus";
			this.buttGetStatus.Size = new System.Drawing.Size(120, 24);
			this.buttGetStatus.TabIndex = 3;
			this.buttGetStatus.Text = "Get Status";
			// 
			// groupBox3
			// 
			this.groupBox3.Controls.Add(this.groupBox4);
			this.groupBox3.Controls.Add(this.cbBrowseItemPath);
			this.groupBox3.Controls.Add(this.tbBrowse);
			this.groupBox3.Controls.Add(this.cbBrowseFullNames);
			this.groupBox3.Controls.Add(this.tbBrowseNameFilter);
			this.groupBox3.Controls.Add(this.label6);
			this.groupBox3.Controls.Add(this.label5);
			this.groupBox3.Controls.Add(this.buttBrowse);
			this.groupBox3.Location = new System.Drawing.Point(464, 8);
			this.groupBox3.Name = "groupBox3";
			this.groupBox3.Size = new System.Drawing.Size(272, 496);
			this.groupBox3.TabIndex = 4;
			this.groupBox3.TabStop = false;
			// 
			// groupBox4
			// 
			this.groupBox4.Controls.Add(this.rbBrowseAll);
			this.groupBox4.Controls.Add(this.rbBrowseItem);
			this.groupBox4.Controls.Add(this.rbBrowseBranches);
			this.groupBox4.Font = new System.Drawing.Font("Microsoft Sans Serif", 7F, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, ((System.Byte)(0)));
			this.groupBox4.Location = new System.Drawing.Point(8, 88);
			this.groupBox4.Name = "groupBox4";
			this.groupBox4.Size = new System.Drawing.Size(184, 40);
			this.groupBox4.TabIndex = 57;
			this.groupBox4.TabStop = false;
			this.groupBox4.Text = "Browse Filter";
			// 
			// rbBrowseAll
			// 
			this.rbBrowseAll.Checked = true;
			this.rbBrowseAll.Font = new System.Drawing.Font("Microsoft Sans Serif", 7F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((System.Byte)(0)));
			this.rbBrowseAll.Location = new System.Drawing.Point(144, 16);
			this.rbBrowseAll.Name = "rbBrowseAll";
			this.rbBrowseAll.Size = new System.Drawing.Size(32, 16);
			this.rbBrowseAll.TabIndex = 2;
			this.rbBrowseAll.TabStop = true;
			this.rbBrowseAll.Text = "all";
			// 
			// rbBrowseItem
			// 
			this.rbBrowseItem.Font = new System.Drawing.Font("Microsoft Sans Serif", 7F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((System.Byte)(0)));
			this.rbBrowseItem.Location = new System.Drawing.Point(80, 16);
			this.rbBrowseItem.Name = "rbBrowseItem";
			this.rbBrowseItem.Size = new System.Drawing.Size(48, 16);
			this.rbBrowseItem.TabIndex = 1;
			this.rbBrowseItem.Text = "items";
			// 
			// rbBrowseBranches
			// 
			this.rbBrowseBranches.Font = new System.Drawing.Font("Microsoft Sans Serif", 7F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((System.Byte)(0)));
			this.rbBrowseBranches.Location = new System.Drawing.Point(8, 16);
			this.rbBrowseBranches.Name = "rbBrowseBranches";
			this.rbBrowseBranches.Size = new System.Drawing.Size(64, 16);
			this.rbBrowseBranches.TabIndex = 0;
			this.rbBrowseBranches.Text = "branches";
			// 
			// cbBrowseItemPath
			// 
			this.cbBrowseItemPath.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((System.Byte)(0)));
			this.cbBrowseItemPath.Items.AddRange(new object[] {
															   ""});
			this.cbBrowseItemPath.Location = new System.Drawing.Point(144, 24);
			this.cbBrowseItemPath.Name = "cbBrowseItemPath";
			this.cbBrowseItemPath.Size = new System.Drawing.Size(120, 21);
			this.cbBrowseItemPath.TabIndex = 16;
			// 
			// tbBrowse
			// 
			this.tbBrowse.AllowDrop = true;
			this.tbBrowse.CausesValidation = false;
			this.tbBrowse.Font = new System.Drawing.Font("Microsoft Sans Serif", 7F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((System.Byte)(0)));
			this.tbBrowse.Location = new System.Drawing.Point(8, 136);
			this.tbBrowse.Multiline = true;
			this.tbBrowse.Name = "tbBrowse";
			this.tbBrowse.ScrollBars = System.Windows.Forms.ScrollBars.Both;
			this.tbBrowse.Size = new System.Drawing.Size(256, 360);
			this.tbBrowse.TabIndex = 12;
			this.tbBrowse.Text = "";
			this.tbBrowse.WordWrap = false;
			// 
			// cbBrowseFullNames
			// 
			this.cbBrowseFullNames.Checked = true;
			this.cbBrowseFullNames.CheckState = System.Windows.Forms.CheckState.Checked;
			this.cbBrowseFullNames.Font = new System.Drawing.Font("Microsoft Sans Serif", 7F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((System.Byte)(0)));
			this.cbBrowseFullNames.Location = new System.Drawing.Point(8, 56);
			this.cbBrowseFullNames.Name = "cbBrowseFullNames";
			this.cbBrowseFullNames.Size = new System.Drawing.Size(112, 16);
			this.cbBrowseFullNames.TabIndex = 11;
			this.cbBrowseFullNames.Text = "Show Path + Name";
			// 
			// tbBrowseNameFilter
			// 
			this.tbBrowseNameFilter.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((System.Byte)(0)));
			this.tbBrowseNameFilter.Location = new System.Drawing.Point(144, 64);
			this.tbBrowseNameFilter.Name = "tbBrowseNameFilter";
			this.tbBrowseNameFilter.Size = new System.Drawing.Size(120, 20);
			this.tbBrowseNameFilter.TabIndex = 5;
			this.tbBrowseNameFilter.Text = "";
			// 
			// label6
			// 
			this.label6.Font = new System.Drawing.Font("Microsoft Sans Serif", 7F, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, ((System.Byte)(0)));
			this.label6.Location = new System.Drawing.Point(144, 48);
			this.label6.Name = "label6";
			this.label6.Size = new System.Drawing.Size(104, 16);
			this.label6.TabIndex = 8;
			this.label6.Text = "Element Name Filter";
			// 
			// label5
			// 
			this.label5.Font = new System.Drawing.Font("Microsoft Sans Serif", 7F, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, ((System.Byte)(0)));
			this.label5.Location = new System.Drawing.Point(144, 8);
			this.label5.Name = "label5";
			this.label5.Size = new System.Drawing.Size(96, 16);
			this.label5.TabIndex = 7;
			this.label5.Text = "Item Path";
			// 
			// buttBrowse
			// 
			this.buttBrowse.BackColor = System.Drawing.SystemColors.ActiveCaption;
			this.buttBrowse.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((System.Byte)(0)));
			this.buttBrowse.ForeColor = System.Drawing.SystemColors.HighlightText;
			this.buttBrowse.Location = new System.Drawing.Point(8, 8);
			this.buttBrowse.Name = "buttBrowse";
			this.buttBrowse.Size = new System.Drawing.Size(128, 24);
			this.buttBrowse.TabIndex = 4;
			this.buttBrowse.Text = "Browse";
			// 
			// buttRead
			// 
			this.buttRead.BackColor = System.Drawing.SystemColors.ActiveCaption;
			this.buttRead.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((System.Byte)(0)));
			this.buttRead.ForeColor = System.Drawing.SystemColors.HighlightText;
			this.buttRead.Location = new System.Drawing.Point(8, 152);
			this.buttRead.Name = "buttRead";
			this.buttRead.Size = new System.Drawing.Size(72, 24);
			this.buttRead.TabIndex = 5;
			this.buttRead.Text = "Read";
			// 
			// buttWrite
			// 
			this.buttWrite.BackColor = System.Drawing.SystemColors.ActiveCaption;
			this.buttWrite.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((System.Byte)(0)));
			this.buttWrite.ForeColor = System.Drawing.SystemColors.HighlightText;
			this.buttWrite.Location = new System.Drawing.Point(8, 184);
			this.buttWrite.Name = "buttWrite";
			this.buttWrite.Size = new System.Drawing.Size(72, 24);
			this.buttWrite.TabIndex = 6;
			this.buttWrite.Text = "Write";
			// 
			// tbWritePW
			// 
			this.tbWritePW.Font = new System.Drawing.Font("Microsoft Sans Serif", 7F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((System.Byte)(0)));
			this.tbWritePW.Location = new System.Drawing.Point(8, 224);
			this.tbWritePW.MaxLength = 32;
			this.tbWritePW.Name = "tbWritePW";
			this.tbWritePW.PasswordChar = '*';
			this.tbWritePW.Size = new System.Drawing.Size(72, 18);
			this.tbWritePW.TabIndex = 7;
			this.tbWritePW.Text = "";
			// 
			// label8
			// 
			this.label8.Font = new System.Drawing.Font("Microsoft Sans Serif", 7F, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, ((System.Byte)(0)));
			this.label8.Location = new System.Drawing.Point(8, 208);
			this.label8.Name = "label8";
			this.label8.Size = new System.Drawing.Size(64, 16);
			this.label8.TabIndex = 8;
			this.label8.Text = "Password";
			// 
			// tbCmdResult
			// 
			this.tbCmdResult.Font = new System.Drawing.Font("Microsoft Sans Serif", 7F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((System.Byte)(0)));
			this.tbCmdResult.Location = new System.Drawing.Point(88, 152);
			this.tbCmdResult.Multiline = true;
			this.tbCmdResult.Name = "tbCmdResult";
			this.tbCmdResult.ScrollBars = System.Windows.Forms.ScrollBars.Vertical;
			this.tbCmdResult.Size = new System.Drawing.Size(368, 96);
			this.tbCmdResult.TabIndex = 9;
			this.tbCmdResult.Text = "";
			// 
			// lvRWData
			// 
			this.lvRWData.Columns.AddRange(new System.Windows.Forms.ColumnHeader[] {
																					   this.lvRWcolName,
																					   this.lvRWcolValue,
																					   this.lvRWcolErrors});
			this.lvRWData.Font = new System.Drawing.Font("Microsoft Sans Serif", 7F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((System.Byte)(0)));
			this.lvRWData.FullRowSelect = true;
			this.lvRWData.GridLines = true;
			this.lvRWData.Location = new System.Drawing.Point(8, 256);
			this.lvRWData.MultiSelect = false;
			this.lvRWData.Name = "lvRWData";
			this.lvRWData.Size = new System.Drawing.Size(448, 248);
			this.lvRWData.TabIndex = 10;
			this.lvRWData.View = System.Windows.Forms.View.Details;
			// 
			// lvRWcolName
			// 
			this.lvRWcolName.Text = "Item Name";
			this.lvRWcolName.Width = 150;
			// 
			// lvRWcolValue
			// 
			this.lvRWcolValue.Text = "Values";
			this.lvRWcolValue.Width = 140;
			// 
			// lvRWcolErrors
			// 
			this.lvRWcolErrors.Text = "Errors";
			this.lvRWcolErrors.Width = 130;
			// 
			// mainMenu1
			// 
			this.mainMenu1.MenuItems.AddRange(new System.Windows.Forms.MenuItem[] {
																					   this.menuExit,
																					   this.menuConfig,
																					   this.menuHelp});
			// 
			// menuExit
			// 
			this.menuExit.Index = 0;
			this.menuExit.Text = "Exit";
			// 
			// menuConfig
			// 
			this.menuConfig.Index = 1;
			this.menuConfig.MenuItems.AddRange(new System.Windows.Forms.MenuItem[] {
																					   this.menuConfigSrvURL,
																					   this.menuConfigLocaleId});
			this.menuConfig.Text = "Configuration";
			// 
			// menuConfigSrvURL
			// 
			this.menuConfigSrvURL.Index = 0;
			this.menuConfigSrvURL.Text = "Service URL";
			// 
			// menuConfigLocaleId
			// 
			this.menuConfigLocaleId.Index = 1;
			this.menuConfigLocaleId.Text = "LocaleId";
			// 
			// menuHelp
			// 
			this.menuHelp.Index = 2;
			this.menuHelp.MenuItems.AddRange(new System.Windows.Forms.MenuItem[] {
																					 this.menuHelpOverview,
																					 this.menuHelpUsage,
																					 this.menuHelpConfig,
																					 this.menuHelpTrouble,
																					 this.menuItem14,
																					 this.menuHelpGetStatus,
																					 this.menuHelpBrowse,
																					 this.menuHelpRead,
																					 this.menuHelpWrite,
																					 this.menuItem15,
																					 this.menuHelpAbout});
			this.menuHelp.Text = "Help";
			// 
			// menuHelpOverview
			// 
			this.menuHelpOverview.Index = 0;
			this.menuHelpOverview.Text = "Overview";
			// 
			// menuHelpUsage
			// 
			this.menuHelpUsage.Index = 1;
			this.menuHelpUsage.Text = "Usage";
			// 
			// menuHelpConfig
			// 
			this.menuHelpConfig.Index = 2;
			this.menuHelpConfig.Text = "Configuration";
			// 
			// menuHelpTrouble
			// 
			this.menuHelpTrouble.Index = 3;
			this.menuHelpTrouble.Text = "Trouble Shooting";
			// 
			// menuItem14
			// 
			this.menuItem14.Index = 4;
			this.menuItem14.Text = "-";
			// 
			// menuHelpGetStatus
			// 
			this.menuHelpGetStatus.Index = 5;
			this.menuHelpGetStatus.Text = "GetStatus";
			// 
			// menuHelpBrowse
			// 
			this.menuHelpBrowse.Index = 6;
			this.menuHelpBrowse.Text = "Browse";
			// 
			// menuHelpRead
			// 
			this.menuHelpRead.Index = 7;
			this.menuHelpRead.Text = "Read";
			this.menuHelpRead.Click += new System.EventHandler(this.menuHelpRead_Click);
			// 
			// menuHelpWrite
			// 
			this.menuHelpWrite.Index = 8;
			this.menuHelpWrite.Text = "Write";
			// 
			// menuItem15
			// 
			this.menuItem15.Index = 9;
			this.menuItem15.Text = "-";
			// 
			// menuHelpAbout
			// 
			this.menuHelpAbout.Index = 10;
			this.menuHelpAbout.Text = "About OPC XML-DA Trial";
			// 
			// ctxMenuRWDataItem
			// 
			this.ctxMenuRWDataItem.MenuItems.AddRange(new System.Windows.Forms.MenuItem[] {
																							  this.menuRWItemCopy,
																							  this.menuRWItemAppend,
																							  this.menuItem1,
																							  this.menuRWItemAdd,
																							  this.menuItem2,
																							  this.menuRWItemClear});
			// 
			// menuRWItemCopy
			// 
			this.menuRWItemCopy.Index = 0;
			this.menuRWItemCopy.Text = "Copy Browse Items";
			// 
			// menuRWItemAppend
			// 
			this.menuRWItemAppend.Index = 1;
			this.menuRWItemAppend.Text = "Append Browse Items";
			// 
			// menuItem1
			// 
			this.menuItem1.Index = 2;
			this.menuItem1.Text = "-";
			// 
			// menuRWItemAdd
			// 
			this.menuRWItemAdd.Index = 3;
			this.menuRWItemAdd.Text = "Add Item";
			// 
			// menuItem2
			// 
			this.menuItem2.Index = 4;
			this.menuItem2.Text = "-";
			// 
			// menuRWItemClear
			// 
			this.menuRWItemClear.Index = 5;
			this.menuRWItemClear.Text = "Clear All";
			// 
			// ctxMenuRWDataValue
			// 
			this.ctxMenuRWDataValue.MenuItems.AddRange(new System.Windows.Forms.MenuItem[] {
																							   this.menuRWValueClear});
			// 
			// menuRWValueClear
			// 
			this.menuRWValueClear.Index = 0;
			this.menuRWValueClear.Text = "Clear All";
			// 
			// ctxMenuRWDataError
			// 
			this.ctxMenuRWDataError.MenuItems.AddRange(new System.Windows.Forms.MenuItem[] {
																							   this.menuRWErrorClear});
			// 
			// menuRWErrorClear
			// 
			this.menuRWErrorClear.Index = 0;
			this.menuRWErrorClear.Text = "Clear All";
			// 
			// statusBar1
			// 
			this.statusBar1.Location = new System.Drawing.Point(0, 513);
			this.statusBar1.Name = "statusBar1";
			this.statusBar1.Panels.AddRange(new System.Windows.Forms.StatusBarPanel[] {
																						  this.statusBarAccess});
			this.statusBar1.ShowPanels = true;
			this.statusBar1.Size = new System.Drawing.Size(744, 16);
			this.statusBar1.SizingGrip = false;
			this.statusBar1.TabIndex = 11;
			// 
			// statusBarAccess
			// 
			this.statusBarAccess.Width = 200;
			// 
			// Form1
			// 
			this.AutoScaleBaseSize = new System.Drawing.Size(5, 13);
			this.BackColor = System.Drawing.SystemColors.ActiveBorder;
			this.ClientSize = new System.Drawing.Size(744, 529);
			this.Controls.Add(this.statusBar1);
			this.Controls.Add(this.lvRWData);
			this.Controls.Add(this.tbCmdResult);
			this.Controls.Add(this.tbWritePW);
			this.Controls.Add(this.label8);
			this.Controls.Add(this.buttWrite);
			this.Controls.Add(this.buttRead);
			this.Controls.Add(this.groupBox3);
			this.Controls.Add(this.buttGetStatus);
			this.Controls.Add(this.tbClientHandle);
			this.Controls.Add(this.label4);
			this.Controls.Add(this.tbCmdSrvStatus);
			this.HelpButton = true;
			this.Icon = ((System.Drawing.Icon)(resources.GetObject("$this.Icon")));
			this.Menu = this.mainMenu1;
			this.Name = "Form1";
			this.Text = "OPCXML-DA Sample Client";
			this.groupBox3.ResumeLayout(false);
			this.groupBox4.ResumeLayout(false);
			((System.ComponentModel.ISupportInitialize)(this.statusBarAccess)).EndInit();
			this.ResumeLayout(false);

		}
		#endregion

		/// <summary>
		/// The main entry point for the application.
		/// </summary>
		[STAThread]
		static void Main() 
		{
			// Runs the message loop on this STA thread until the main form closes.
			Application.Run(new Form1());
		}


		/// <summary>
		/// Clears the status box, calls GetStatus with the locale and the client handle text, and
		/// then formats the vendor, version, locale, interface and timestamp fields into one text
		/// block. Any exception from the call or the formatting replaces that text with the
		/// exception message.
		/// </summary>
		private void ButtonGetSrvStatus_Click(object sender, EventArgs e)
		{
			OpcXmlDaSrv mysrv ;
			ReplyBase reply = new ReplyBase() ;
			ServerStatus status = new ServerStatus() ;

			tbCmdSrvStatus.Text = "";

			statusBarAccess.Text = "Waiting for Service Reply" ;
			// Update() repaints right away, so the waiting message is visible before the blocking
			// web call freezes the UI thread.
			this.Update();

			mysrv = new OpcXmlDaSrv();
			try 
			{
				reply = mysrv.GetStatus(LocaleId,tbClientHandle.Text,out status );
				statusBarAccess.Text = "";

				// Add the locale Ids
				string Locales = "" ;
				// A null array is skipped and leaves an empty string. Otherwise the entries are
				// joined with ",  ", so {"en-US","de-DE"} gives "en-US,  de-DE".
				if ( status.SupportedLocaleIDs != null )
				{
					foreach( string LcId in status.SupportedLocaleIDs )
					{
						if ( Locales != "" ) Locales += ",  "	;
						Locales += LcId ;
					}
				}

				//
				string iv = "" ;
				if ( status.SupportedInterfaceVersions != null )
				{
					foreach ( interfaceVersion version in status.SupportedInterfaceVersions )
					{
						if ( iv != "" ) iv += ",  " ;
						iv += version.ToString() ;
					}
				}

				// Add timestamps
				string servstarttime = "Server started at :\t" + MsTimeString( status.StartTime) + "\r\n"  ;
				string servstate = "Server State :\t" + reply.ServerState.ToString() + "\r\n" ; 
				string rcvtime = "Receive Time :\t" + MsTimeString( reply.RcvTime) + "\r\n"  ;
				string replytime = "Reply Time :\t" + MsTimeString( reply.ReplyTime) + "\r\n"  ;

				tbCmdSrvStatus.Text = "Vendors :    \t" + status.VendorInfo +
					"\r\nProduct Version :\t" + status.ProductVersion +
					"\r\nStatus Info :\t" + status.StatusInfo +
					"\r\nInterface Version :\t" + iv +
					"\r\nLocale Ids     :\t" + Locales +
					"\r\n" + servstarttime + "\r\n" + servstate + 
					rcvtime + replytime + "Revised Locale Id:\t" + reply.RevisedLocaleID ;
			}
			catch( Exception excep ) 
			{
				tbCmdSrvStatus.Text = excep.Message ;
				statusBarAccess.Text = "" ;
			}
		}


		/// <summary>
		/// Sends one Browse request for the path in cbBrowseItemPath, with the name filter and the
		/// radio-button element filter. It shows the timing and errors in tbCmdResult and one line
		/// per element in tbBrowse.
		/// </summary>
		private void ButtonBrowse_Click(object sender, EventArgs e)
		{
			OpcXmlDaSrv mysrv ;
			BrowseElement[] elements = null ;
			OPCError[]	errors = null ;
			bool moreelements ;
			ReplyBase reply ;
			// A null continuation point asks for the listing from its start, and the 100 passed
			// below caps the number of elements in the reply.
			string ContinuationPointIn = null ;
			browseFilter filter = browseFilter.all ;
			if (rbBrowseBranches.Checked) filter = browseFilter.branch ;
			else if (rbBrowseItem.Checked) filter = browseFilter.item ;

			tbCmdResult.Text = "";
			statusBarAccess.Text = "Waiting for Service Reply" ;
			this.Update();
			statusBarAccess.Text="Waiting for Service Reply";
			// The client-side time is taken before the call, so the four timestamps in the result
			// span the whole round trip.
			DateTime clientstart = DateTime.Now ;
			this.Update();

			mysrv = new OpcXmlDaSrv();
			try 
			{
				reply = mysrv.Browse(null,LocaleId,tbClientHandle.Text,null,
					cbBrowseItemPath.Text,ref ContinuationPointIn,
					100,filter,tbBrowseNameFilter.Text,"",
					false , false , true,
					out elements,
					out errors,out moreelements);

				DateTime clientend = DateTime.Now ;

				statusBarAccess.Text = "";
				
				string errorsText = "" ;
				errorsText += "Server State: \t\t" + reply.ServerState.ToString() + "\r\n"  ;
				errorsText += "Client request at: \t\t" + MsTimeString( clientstart ) + "\r\n"  ;
				errorsText += "Server received at: \t\t" + MsTimeString( reply.RcvTime ) + "\r\n"  ;
				errorsText += "Server replied at: \t\t" + MsTimeString( reply.ReplyTime ) + "\r\n"  ;
				errorsText += "Client received reply at: \t" + MsTimeString( clientend ) ;
				// Null entries in the error array are skipped, and each remaining error adds a
				// line with its ID name and text.
				foreach( OPCError e1 in errors )
				{
					if ( e1 != null )
					{
						errorsText += "\r\n" + e1.ID.Name + "     " + e1.Text ;
					}
				}
				tbCmdResult.Text = errorsText ;

				string browseElements = "" ;
				// Items get a two-space prefix and branches get "+ ". tbBrowse_Click and
				// menuRWItemAppend_Click tell the two kinds apart by that prefix, so changing it
				// breaks both. With full names on, a branch "Tank1" under path "Dev/" shows as "+
				// Dev/Tank1".
				foreach( BrowseElement b in elements )
				{
					if ( b != null )
					{
						if ( b.IsItem )
						{
							if ( cbBrowseFullNames.Checked ) 
								browseElements += "  " + b.ItemPath + b.ItemName + "\r\n" ;
							else browseElements += "  " + b.ItemName + "\r\n" ;
						}
						else 
						{
							if ( cbBrowseFullNames.Checked ) 
								browseElements += "+ " + b.ItemPath + b.ItemName + "\r\n" ;
							else browseElements += "+ " + b.ItemName +  "\r\n" ;
						}
					}
				}
				tbBrowse.Text =  browseElements ;
			}
			catch( Exception excep ) 
			{
				tbCmdResult.Text = excep.Message ;
				tbBrowse.Text = "" ;
				statusBarAccess.Text = "" ;
			}

		}

		/// <summary>
		/// Sends every item name from column 0 in a single Read request, then writes each value, or
		/// its result code, back into the row at the same index.
		/// </summary>
		private void ButtonRead_Click(object sender, EventArgs e)
		{
			int nr = lvRWData.Items.Count ;
			ReadRequestItemList itemlist = new ReadRequestItemList() ;
			itemlist.Items = new ReadRequestItem[nr] ;
			int k = 0 ;
			foreach ( ListViewItem lvi in lvRWData.Items )
			{
				itemlist.Items[k] = new ReadRequestItem() ;
				itemlist.Items[k].ClientItemHandle = "";
				itemlist.Items[k].ItemName= lvi.Text ;
				// Drops every sub-item after the name, so the value and error columns added below
				// start from a clean row.
				while ( lvRWData.Items[k].SubItems.Count > 1 )
					lvRWData.Items[k].SubItems.RemoveAt(1) ;

				k++ ;
			}

			// Asks the server to return item names and times and tags the request with the locale
			// and the client handle text.
			RequestOptions Options = new RequestOptions() ;
			Options.ReturnItemTime=true ;
			Options.ReturnItemName=true ;
			Options.LocaleID = LocaleId;
			Options.ClientRequestHandle = tbClientHandle.Text ;

			tbCmdResult.Text = "";
			statusBarAccess.Text = "Waiting for Service Reply" ;
			this.Update();

			OpcXmlDaSrv mysrv ;
			ReplyItemList Values ;
			OPCError[] errors ;
			ReplyBase reply ;

			mysrv = new OpcXmlDaSrv();
			DateTime clientstart = DateTime.Now ;
			try 
			{
				reply = mysrv.Read(Options,itemlist,out Values,out errors);
				DateTime clientend = DateTime.Now ;

				statusBarAccess.Text = "";
				string errorsText = "" ;
				errorsText += "Server State: \t\t" + reply.ServerState.ToString() + "\r\n"  ;
				errorsText += "Client request at: \t\t" + MsTimeString( clientstart ) + "\r\n"  ;
				errorsText += "Server received at: \t\t" + MsTimeString( reply.RcvTime ) + "\r\n"  ;
				errorsText += "Server replied at: \t\t" + MsTimeString( reply.ReplyTime ) + "\r\n"  ;
				errorsText += "Client received reply at: \t" + MsTimeString( clientend ) ;
				foreach( OPCError e1 in errors )
				{
					if ( e1 != null )
					{
						errorsText += "\r\n" + e1.ID.Name + "     " + e1.Text ;
					}
				}
				tbCmdResult.Text = errorsText ;

				// Replies are matched to rows by position, so this relies on the server returning
				// items in request order. A non-null value fills column 1 and leaves column 2
				// empty. Otherwise column 1 is empty and column 2 gets the result ID name.
				k= 0 ;
				foreach( ItemValue val in Values.Items )
				{
					if ( val.Value != null )
					{	
						lvRWData.Items[k].SubItems.Add( val.Value.ToString() ) ;
						lvRWData.Items[k].SubItems.Add("") ;
					}
					else
					{
						lvRWData.Items[k].SubItems.Add("") ;
						lvRWData.Items[k].SubItems.Add( val.ResultID.Name ) ;
					}
					k++ ;
				}
			}
			catch( Exception excep ) 
			{
				tbCmdResult.Text = excep.Message ;
				statusBarAccess.Text = "" ;
			}
		}

		/// <summary>
		/// Checks the configured password, sends only the rows that have a value, and maps each
		/// reply result back to its row through matchList.
		/// </summary>
		private void ButtonWrite_Click(object sender, EventArgs e)
		{
			tbCmdResult.Text = "";
			string writepw = GetWritePasswordConfig() ;
			if ( writepw != null )
			{
				// The compare is exact and case-sensitive, and a mismatch stops before any request
				// is built.
				if ( writepw != tbWritePW.Text )
				{
					tbCmdResult.Text = "Wrong Password" ;
					return ;
				}
			}

			int nrlvis = lvRWData.Items.Count ;
			int[] matchList = new int[nrlvis] ;
			
			WriteRequestItemList itemlist = new WriteRequestItemList() ;
			itemlist.Items = new ItemValue[nrlvis] ;
			
			
			int k = 0 ;
			int j = 0 ;
			foreach( ListViewItem lvi in lvRWData.Items )
			{
				// Rows with no value column, or an empty one, are left out. matchList[j] records
				// which list row became request item j. For rows a="1", b="", c="5", the request
				// holds a and c, and matchList starts {0,2}.
				if ( lvi.SubItems.Count > 1 && lvi.SubItems[1].Text != "" )
				{
					matchList[j] = k ;
					itemlist.Items[j] = new ItemValue() ;
					itemlist.Items[j].ClientItemHandle = "";
					itemlist.Items[j].ItemName= lvi.Text ;
					itemlist.Items[j].ClientItemHandle = "" ;
					itemlist.Items[j].Value= lvi.SubItems[1].Text ;
					// Every value is sent as text and labeled with the VT_STR type qualifier.
					itemlist.Items[j].ValueTypeQualifier = new XmlQualifiedName("VT_STR") ;
					// The old error column is removed, so column 2 only ever shows this write's
					// result.
					if ( lvi.SubItems.Count > 2 ) 
						lvi.SubItems.RemoveAt(2) ;
					j++ ;
				}
				k++ ;
			}


			RequestOptions Options = new RequestOptions() ;
			Options.ReturnItemTime=true ;
			Options.ReturnItemName=true ;
			Options.LocaleID = LocaleId;
			Options.ClientRequestHandle = tbClientHandle.Text ;

			statusBarAccess.Text = "Waiting for Service Reply" ;
			this.Update();

			OpcXmlDaSrv mysrv ;
			ReplyItemList Values ;
			OPCError[] errors ;
			ReplyBase reply ;

			mysrv = new OpcXmlDaSrv();
			DateTime clientstart = DateTime.Now ;
			try 
			{
				reply = mysrv.Write(Options,itemlist,false,out Values,out errors);
				DateTime clientend = DateTime.Now ;

				statusBarAccess.Text = "";
				string errorsText = "" ;
				errorsText += "Server State: \t\t" + reply.ServerState.ToString() + "\r\n"  ;
				errorsText += "Client request at: \t\t" + MsTimeString( clientstart ) + "\r\n"  ;
				errorsText += "Server received at: \t\t" + MsTimeString( reply.RcvTime ) + "\r\n"  ;
				errorsText += "Server replied at: \t\t" + MsTimeString( reply.ReplyTime ) + "\r\n"  ;
				errorsText += "Client received reply at: \t" + MsTimeString( clientend ) ;
				foreach( OPCError e1 in errors )
				{
					if ( e1 != null )
					{
						errorsText += "\r\n" + e1.ID.Name + "     " + e1.Text ;
					}
				}
				tbCmdResult.Text = errorsText ;
				
				k = 0 ;
				j = 0 ;
				foreach( ItemValue val in Values.Items )
				{
					// Moves k forward to the row of request item j. With matchList {0,2}, the
					// second reply entry arrives with k=1, k moves to 2, and row c gets that
					// result.
					for( ; k< matchList[j] ; k++ ); 
					if ( val.ResultID != null )
					{
						lvRWData.Items[k].SubItems.Add( val.ResultID.Name ) ;
					}
					k++ ;
					j++ ;
				}
			}
			catch( Exception excep ) 
			{
				tbCmdResult.Text = excep.Message ;
				statusBarAccess.Text = "" ;
			}
		}

		/// <summary>
		/// Finds the whole line under the caret. If the line is a branch ("+ " prefix), its path
		/// without the prefix is pushed to the top of the item-path combo and selected, so the next
		/// Browse descends into it. Item lines are ignored.
		/// </summary>
		private void tbBrowse_Click(object sender, EventArgs e)
		{
			int cpos = tbBrowse.SelectionStart ;
			string browsetext = tbBrowse.Text ;
			// A caret at the end of the text, or on a CR or LF, is moved back up to two characters
			// so that cpos lands on a visible character of the line. For "+ A\r\n  B" with the
			// caret on the \r, cpos becomes 2, the 'A'.
			if ( cpos >= tbBrowse.TextLength ) cpos-- ;
			if ( cpos < 0 ) return ;
			if ( browsetext[cpos] < ' ' ) cpos-- ;
			if ( cpos < 0 ) return ;
			if ( browsetext[cpos] < ' ' ) cpos-- ;
			if ( cpos < 0 ) return ;

			int startpos = cpos ;
			// Scans left until a control character is found or the start is reached. A stop on a
			// control character leaves startpos on the line break, which is why the next step
			// moves one character forward.
			while ( browsetext[startpos]>=' ')
			{
				if ( startpos == 0 ) break;
				startpos-- ; 
			}
			if ( startpos != 0 ) startpos++ ;
			int endpos = cpos  ;
			// Scans right to the next control character or the end of the text. In the example
			// above, endpos stops at 3, giving "+ A".
			while ( browsetext[endpos]>=' ')
			{
				endpos ++ ; 
				if ( endpos >= browsetext.Length ) break;
			}
			string line = browsetext.Substring(startpos,endpos-startpos) ;
			if ( line.StartsWith("+ ") ) 
			{
				// Mono keeps the selected index when an item is inserted before it, so clear it
				// first or selecting index 0 changes nothing.
				cbBrowseItemPath.SelectedIndex=-1 ;
				cbBrowseItemPath.Items.Insert(0,line.Substring(2) );
				cbBrowseItemPath.SelectedIndex=0 ;			
			}

				
		}

		private void cbBrowseItemPath_KeyPress(object sender, KeyPressEventArgs e)
		{
			// Enter (character 13) pushes the typed path to the top of the history and selects it.
			// A path that is already listed is added again.
			if ( e.KeyChar == 13 )
			{
				string path = cbBrowseItemPath.Text ;
				cbBrowseItemPath.Items.Insert(0,path);
				cbBrowseItemPath.SelectedIndex=0 ;			
			}
		
		}

		private void lvRWData_Click(object sender, EventArgs e)
		{
			// Opens the editor for the first selected row, if any; the list allows only one selection.
			if ( lvRWData.SelectedIndices.Count > 0 )
			{
				// The modal editor gets the list by reference along with the selected row index,
				// and is disposed afterwards because a form shown with ShowDialog is hidden, not
				// disposed, when it closes.
				RWItemModify modify = new RWItemModify( ref lvRWData, lvRWData.SelectedIndices[0] );
				modify.Location = this.Location + new Size(50,350) ;
				modify.ShowDialog() ;
				modify.Dispose() ;
			}
		}

		private void lvRWData_ColClick(object sender, ColumnClickEventArgs e)
		{
			// Each menu opens 20 pixels into its column's header. With column widths 150, 140 and
			// 130, the columns start at 0, 150 and 290, so the menus open at x = 20, 170 and 320.
			switch ( e.Column )
			{
				case 0: 
					ctxMenuRWDataItem.Show(lvRWData,new Point(20,5));
					break ;
				case 1: 
					ctxMenuRWDataValue.Show(lvRWData,new Point(170,5));
					break ;
				case 2: 
					ctxMenuRWDataError.Show(lvRWData,new Point(320,5));
					break ;
			}
		}

		private void menuRWItemClear_Click(object sender, EventArgs e)
		{
			lvRWData.Items.Clear() ;
		}

		private void menuRWItemAdd_Click(object sender, EventArgs e)
		{
			// Adds a placeholder row named "new" with image index 0, for the user to rename in the
			// row editor.
			lvRWData.Items.Add("new",0) ;
		}

		private void menuRWItemCopy_Click(object sender, EventArgs e)
		{
			// Copy is Clear followed by Append, so the list ends up holding exactly the item lines
			// now shown in tbBrowse.
			lvRWData.Items.Clear() ;
			this.menuRWItemAppend_Click(sender,e) ;
		}

		private void menuRWItemAppend_Click(object sender, EventArgs e)
		{
			string[] lines = tbBrowse.Lines ;
			foreach( string s in lines )
			{
				// Takes every non-empty line that is not a branch and drops its two-space prefix,
				// so "  Dev/Level" becomes the item name "Dev/Level". When full names were off
				// during the browse, only the bare name is copied.
				if ( s.Length > 0 && (s.StartsWith("+ ")==false) ) 
				{	
					lvRWData.Items.Add( s.Substring(2) , 0) ;
				}
			}
		}

		private void menuRWValueClear_Click(object sender, EventArgs e)
		{
			for( int i = 0; i < lvRWData.Items.Count; i++ )
			{
				if ( lvRWData.Items[i].SubItems.Count > 1 )
				{
					// The value sub-item is replaced with an empty one instead of being removed,
					// so the error text stays at index 2 where Read and Write expect it.
					lvRWData.Items[i].SubItems.RemoveAt(1) ;
					lvRWData.Items[i].SubItems.Insert(1, new ListViewItem.ListViewSubItem()) ;
				}
			}
		}

		private void menuRWErrorClear_Click(object sender, EventArgs e)
		{
			for( int i = 0; i < lvRWData.Items.Count; i++ )
			{
				// Only rows that have an error column are changed, and their name and value
				// columns stay as they are.
				if ( lvRWData.Items[i].SubItems.Count > 2 )
					lvRWData.Items[i].SubItems.RemoveAt(2) ;
			}
		}

	}
}
