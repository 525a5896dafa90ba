/*
 * A Windows Forms test client for an OPC XML-DA web service. The user picks a service URL, browses
 * the server's address space, and sends Read, Write, Subscribe, SubscriptionCancel,
 * SubscriptionPolledRefresh, GetProperties and GetStatus requests through the OpcXmlDaSrv proxy.
 * Browse output goes into tbBrowse as text lines: items start with two spaces and branches with "+
 * ". The context menus of the three item lists copy those lines, minus the two-character prefix,
 * into the list views that feed each request. Static fields hold the URL, locale id and client
 * handle, shared by every Form1 instance. Created subscriptions are kept in SubscrDefs and looked
 * up by handle text, and RefreshAsyncState lets only one asynchronous refresh be outstanding.
 */
namespace OpcxmlClient
{
   using System;
   using System.Drawing;
   using System.Collections;
   using System.ComponentModel;
   using System.Windows.Forms;
   using System.Xml;
   using System.Configuration;
   using System.IO;
   using OpcxmlClient.localhost;
   using AutoPoll.xmldasrv;

   /// <summary>
   /// Summary description for Form1.
   /// </summary>
   public class Form1: System.Windows.Forms.Form
   {
      /// <summary>
      /// Current service endpoint. It is static so it outlives a single Form1 and can be read
      /// through GetServiceURL. The first constructor replaces it with the "ServiceURL" app setting
      /// when one is present. Both URL combo handlers overwrite it with the combo text.
      /// </summary>
      public static string ServiceURL = "http://localhost/OpcxmlGateway/OpcDaGateway.asmx";
      /// <summary>
      /// Guards the one-time read of the URL from the config file. The first constructor clears it,
      /// so later instances keep the URL the user has chosen since.
      /// </summary>
      public static bool firstTime = true;
      /// <summary>
      /// Locale sent with every request. It is also passed to MakePropertyQName when property ids
      /// are built. Each constructor overwrites it from the "LocaleId" app setting unless
      /// LocaleIduserchanged is true.
      /// </summary>
      public static string LocaleId = "en-US";
      /// <summary>
      /// Client request handle, empty by default. It is sent with every call and stored in each
      /// SubscriptionDef so the cancel sends the same value.
      /// </summary>
      public static string ClientHandle = "";
      /// <summary>
      /// While false, every constructor reloads LocaleId from the config file. Once true, the
      /// current LocaleId is kept as it is.
      /// </summary>
      public static bool LocaleIduserchanged = false;
      
      private System.Windows.Forms.GroupBox groupBox3;
      private System.Windows.Forms.Button buttBrowse;
      private System.Windows.Forms.Label label5;
      private System.Windows.Forms.Label label6;
      private System.Windows.Forms.CheckBox cbBrowseFullNames;
      private System.Windows.Forms.TextBox tbBrowse;
      private System.Windows.Forms.MainMenu mainMenu1;
      private System.Windows.Forms.MenuItem menuItem14;
      private System.Windows.Forms.MenuItem menuItem15;
      private System.Windows.Forms.MenuItem menuExit;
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
      private System.Windows.Forms.MenuItem menuRWItemCopy;
      private System.Windows.Forms.MenuItem menuRWItemAppend;
      private System.Windows.Forms.StatusBar statusBar1;
      private System.Windows.Forms.StatusBarPanel statusBarAccess;
      /// <summary>
      /// Subscriptions created by this form. Entries are added only after a Subscribe call returns
      /// and removed by the cancel handler. They are found by comparing SubscriptionHandle with the
      /// handle text shown in the combo.
      /// </summary>
      private SubscriptionCollection SubscrDefs;
      /// <summary>
      /// Built-in URL table, created once per process with 20 slots; unused slots stay null.
      /// isNewUrl compares typed text against its entries, and the constructor copies the non-null
      /// ones into the combo.
      /// </summary>
      private static string[] Urls;
      private System.Windows.Forms.TextBox tbBrowseNameFilter;
      private System.Windows.Forms.ComboBox cbBrowseItemPath;
      private System.Windows.Forms.MenuItem menuHelpTrouble;
      private System.Windows.Forms.MenuItem menuItem1;
      private System.Windows.Forms.MenuItem menuItem2;
      private System.Windows.Forms.MenuItem menuHelpOverview;
      private System.Windows.Forms.Button buttRead;
      private System.Windows.Forms.Button buttWrite;
      private System.Windows.Forms.TextBox tbWritePW;
      private System.Windows.Forms.Label label8;
      private System.Windows.Forms.TextBox tbCmdResult;
      private System.Windows.Forms.ListView lvRWData;
      private System.Windows.Forms.ColumnHeader lvRWcolName;
      private System.Windows.Forms.ColumnHeader lvRWcolValue;
      private System.Windows.Forms.ColumnHeader lvRWcolErrors;
      private System.Windows.Forms.ColumnHeader columnHeader1;
      private System.Windows.Forms.ColumnHeader columnHeader2;
      private System.Windows.Forms.ColumnHeader columnHeader3;
      private System.Windows.Forms.ListView lvSubscriptionAdd;
      private System.Windows.Forms.ColumnHeader chSubsMgtItemName;
      private System.Windows.Forms.ColumnHeader chSubsMgtError;
      private System.Windows.Forms.ListView lvRefresh;
      private System.Windows.Forms.Label label1;
      private System.Windows.Forms.Label label2;
      private System.Windows.Forms.Button buttGetStatus;
      private System.Windows.Forms.TextBox tbCmdSrvStatus;
      private System.Windows.Forms.CheckBox cbBuffering;
      private System.Windows.Forms.TextBox tbSamplingRate;
      private System.Windows.Forms.TextBox tbDeadband;
      private System.Windows.Forms.Label label3;
      private System.Windows.Forms.TextBox tbPingrate;
      private System.Windows.Forms.Label label7;
      private System.Windows.Forms.CheckBox cbValuesOnReturn;
      private System.Windows.Forms.TextBox tbHoldTime;
      private System.Windows.Forms.Label label9;
      private System.Windows.Forms.TextBox tbWaitTime;
      private System.Windows.Forms.Label label10;
      private System.Windows.Forms.CheckBox cbAllItems;
      private System.Windows.Forms.TextBox tbSubscriptionRslt;
      private System.Windows.Forms.Button buttRefresh;
      private System.Windows.Forms.TextBox tbRefreshRslt;
      private System.Windows.Forms.ComboBox cbSelHandle;
      private System.Windows.Forms.Button buttSubscriptionCancel;
      private System.Windows.Forms.Label label11;
      private System.Windows.Forms.ColumnHeader chRefreshValues;
      private System.Windows.Forms.ColumnHeader chRefreshErrors;
      private System.Windows.Forms.MenuItem menuItem6;
      private System.Windows.Forms.MenuItem menuItem7;
      private System.Windows.Forms.MenuItem menuAddSubsCopy;
      private System.Windows.Forms.MenuItem menuAddSubsAppend;
      private System.Windows.Forms.MenuItem menuAddSubsAdd;
      private System.Windows.Forms.MenuItem menuAddSubsClear;
      private System.Windows.Forms.ContextMenu ctxAddSubscriptionItem;
      private System.Windows.Forms.Button buttSubscriptionAdd;
      private System.Windows.Forms.ContextMenu cmAddSubsErr;
      private System.Windows.Forms.MenuItem menuAddSubsErrClear;
      private System.Windows.Forms.MenuItem menuItem5;
      private System.Windows.Forms.MenuItem menuRWItemCopySel;
      private System.Windows.Forms.MenuItem menuRWItemAppendSel;
      private System.Windows.Forms.MenuItem menuAddSubsCopySel;
      private System.Windows.Forms.MenuItem menuAddSubsAppendSel;
      private System.Windows.Forms.MenuItem menuItem8;
      private System.Windows.Forms.TextBox tbBrowseReply;
      private System.Windows.Forms.ColumnHeader chRefreshName;
      private System.Windows.Forms.CheckedListBox clSubsHandles;
      private System.Windows.Forms.Button buttRefreshCancel;
      private System.Windows.Forms.CheckedListBox clbPropertyIds;
      private System.Windows.Forms.Label label12;
      private System.Windows.Forms.Button buttGetProperties;
      private System.Windows.Forms.TextBox tbGetPropertiesResult;
      private System.Windows.Forms.CheckBox cbAllProperties;
      private System.Windows.Forms.ListView lvProperties;
      private System.Windows.Forms.ColumnHeader colPropItem;
      private System.Windows.Forms.ColumnHeader colPropId;
      private System.Windows.Forms.ColumnHeader colPropValErr;
      private System.Windows.Forms.ColumnHeader colPropDescr;
      private System.Windows.Forms.TabPage tpGetProperties;
      private System.Windows.Forms.CheckBox cbPropertyValues;
      private System.Windows.Forms.TabControl pageGetProperties;
      private System.Windows.Forms.TabPage pageReadWrite;
      private System.Windows.Forms.TabPage pageSubscriptions;
      private System.Windows.Forms.TabPage pageSubscriptionPoll;
      private System.Windows.Forms.TabPage pageGetStatus;
      private System.Windows.Forms.ContextMenu ctxGetProperties;
      private System.Windows.Forms.MenuItem menuGetPropCopy;
      private System.Windows.Forms.MenuItem menuGetPropAppend;
      private System.Windows.Forms.MenuItem menuItem9;
      private System.Windows.Forms.MenuItem menuGetPropCopySel;
      private System.Windows.Forms.MenuItem menuGetPropAppendSel;
      private System.Windows.Forms.MenuItem menuItem12;
      private System.Windows.Forms.MenuItem menuGetPropAdd;
      private System.Windows.Forms.MenuItem menuItem16;
      private System.Windows.Forms.MenuItem menuGetPropClear;
      private System.Windows.Forms.CheckBox cbBrowseProperties;
      private System.Windows.Forms.ColumnHeader lvRWcolQuality;
      private System.Windows.Forms.ColumnHeader lvRWcolTimestamp;
      private System.Windows.Forms.ColumnHeader chRefreshQuality;
      private System.Windows.Forms.ColumnHeader chRefreshTimestamp;
      private System.Windows.Forms.StatusBarPanel statusBarSpace;
      private System.Windows.Forms.StatusBarPanel statusBarURL;
      private System.Windows.Forms.ComboBox cbServiceUrl;
      private System.Windows.Forms.Label label13;
     private System.Windows.Forms.MenuItem menuLocaleID;
      private System.Windows.Forms.MenuItem menuClientHandle;
      private System.Windows.Forms.GroupBox groupBox4;
      private System.Windows.Forms.RadioButton rbBrowseAll;
      private System.Windows.Forms.RadioButton rbBrowseItem;
      private System.Windows.Forms.RadioButton rbBrowseBranches;
      private System.Windows.Forms.Button btnBrowseClear;
     private System.Windows.Forms.MenuItem menuErrorLookup;

      /// <summary>
      /// Required designer variable.
      /// </summary>
      private System.ComponentModel.Container components = null;
      
      /// <summary>
      /// Non-null while a polled refresh is outstanding. It holds the send time as a string, which
      /// is also passed as the async state, so the callback can print it and recognise whether the
      /// reply belongs to the request still marked active.
      /// </summary>
      private object RefreshAsyncState = null;

      /// <summary>
      /// Builds the controls, loads the config values, fills the URL combo, then wires the
      /// remaining event handlers; the designer code wires only some of them.
      /// </summary>
      public Form1()
      {
         //
         // Required for Windows Form Designer support
         //
         InitializeComponent();
         //
         // Get Service URL from config file
         //

         string val;
         
         // Only the first instance in the process reads the URL from the config file, so opening
         // another Form1 does not replace a URL the user picked.
         if (firstTime)
         {
            firstTime = false;
            // A null result (setting missing or unreadable) leaves the built-in default in place.
            val = GetServiceURLConfig();
            if (val != null)
               ServiceURL = val;
         }
         // Get locale-id
         if (!LocaleIduserchanged)
         {
               // Unlike the URL, the locale is read again by every constructor while
               // LocaleIduserchanged is false. A null result keeps the current value.
               val = GetLocaleIdConfig();
               if (val != null)
                  LocaleId = val;
            
         }

         // Each form starts with an empty subscription set; handles created by another instance
         // are not listed here.
         SubscrDefs = new SubscriptionCollection();
         this.statusBarURL.Text = ServiceURL;
         // The table is built once per process. Slot 0 takes the URL in effect at that moment,
         // either the default or the config value, and the later slots are fixed sample endpoints.
         if (Urls == null)
         {
            Urls = new string[20]; // increase if more URLs are added
            Urls[0] = ServiceURL;
            Urls[1] = @"http://localhost/OPCXML/Samples/CS/OpcXmlDaServer.asmx";
            Urls[2] = @"http://localhost/OPCXML/Samples/VB/OpcXmlDaServer.asmx";
            Urls[3] = @"http://localhost/OPCXML/Samples/StockQuotes/OpcXmlDaServer.asmx";
            Urls[4] = @"http://203.0.113.10/OPCXML/TS_Sim/OpcDaGateway.asmx";
            Urls[5] = @"http://203.0.113.10/OPCXML/KEP_Sim/OpcDaGateway.asmx";
            Urls[6] = @"http://localhost/OpcXmlDaServer/OpcXmlDaServer.asmx";
            Urls[7] = @"http://localhost/OpcxmlGateway/OpcDaGateway.asmx";
         }
         // Null slots are skipped, so the combo lists only the filled entries, in table order.
         for (int i = 0; i < (Urls.Length); i++)
            if (Urls[i] != null)
               cbServiceUrl.Items.Add(Urls[i]);
         
         // Selecting index 0 raises SelectedIndexChanged, which is wired in InitializeComponent.
         // That handler sets ServiceURL to the first entry, Urls[0], and updates the status bar;
         // isNewUrl is false for it, so nothing is inserted.
         cbServiceUrl.SelectedIndex = 0;

         // These handlers are attached here rather than in InitializeComponent. Attaching one a
         // second time would run it twice per click.
         this.buttGetStatus.Click += new System.EventHandler(this.ButtonGetSrvStatus_Click);
         this.buttBrowse.Click += new System.EventHandler(this.ButtonBrowse_Click);
         this.buttRead.Click += new System.EventHandler(this.ButtonRead_Click);
         this.buttWrite.Click += new System.EventHandler(this.ButtonWrite_Click);
         this.buttSubscriptionAdd.Click += new System.EventHandler(this.ButtonSubscriptionAdd_Click);
         this.buttSubscriptionCancel.Click += new System.EventHandler(this.ButtonSubscriptionCancel_Click);
         this.buttRefresh.Click +=new EventHandler(this.ButtonRefresh_Click);
         this.buttRefreshCancel.Click += new EventHandler(this.ButtonRefreshCancel_Click);
         this.buttGetProperties.Click += new System.EventHandler(this.ButtonGetProperties_Click);

         this.menuExit.Click += new System.EventHandler(this.menuItemExit_Click);
         this.menuHelpAbout.Click += new System.EventHandler(this.menuHelpAbout_Click);
         this.menuHelpOverview.Click += new System.EventHandler(this.menuHelpOverview_Click);
         this.menuHelpUsage.Click += new System.EventHandler(this.menuHelpUsage_Click);
         this.menuHelpConfig.Click += new System.EventHandler(this.menuHelpConfig_Click);
         this.menuHelpTrouble.Click += new System.EventHandler(this.menuHelpTrouble_Click);
         this.menuHelpGetStatus.Click += new System.EventHandler(this.menuHelpGetStatus_Click);
         this.menuHelpBrowse.Click += new System.EventHandler(this.menuHelpBrowse_Click);
         this.menuHelpWrite.Click += new System.EventHandler(this.menuHelpWrite_Click);

         lvRWData.FullRowSelect = true;
         // Clicking a column header opens that column's context menu instead of sorting; see
         // lvRWData_ColClick.
         this.lvRWData.ColumnClick += new System.Windows.Forms.ColumnClickEventHandler(this.lvRWData_ColClick);
         this.lvRWData.Click += new System.EventHandler(this.lvRWData_Click);
         // Clicking in the browse text selects whole lines, and a click on a branch line makes
         // that branch the next browse path.
         this.tbBrowse.Click += new System.EventHandler(this.tbBrowse_Click);
         // Pressing Enter in the path combo pushes the typed path onto the top of its history.
         this.cbBrowseItemPath.KeyPress += new System.Windows.Forms.KeyPressEventHandler(this.cbBrowseItemPath_KeyPress);

         this.menuRWItemAdd.Click += new System.EventHandler(this.menuRWItemAdd_Click);
         this.menuRWItemClear.Click += new System.EventHandler(this.menuRWItemClear_Click);
         this.menuRWItemCopy.Click += new System.EventHandler(this.menuRWItemCopy_Click);
         this.menuRWItemAppend.Click += new System.EventHandler(this.menuRWItemAppend_Click);
         this.menuRWItemCopySel.Click += new System.EventHandler(this.menuRWItemCopySel_Click);
         this.menuRWItemAppendSel.Click += new System.EventHandler(this.menuRWItemAppendSel_Click);
         this.menuRWValueClear.Click += new System.EventHandler(this.menuRWValueClear_Click);
         this.menuRWErrorClear.Click += new System.EventHandler(this.menuRWErrorClear_Click);

         lvSubscriptionAdd.FullRowSelect = true;
        // As on the Read/Write page, a header click opens the item context menu and a row click
        // opens the row editor.
        this.lvSubscriptionAdd.ColumnClick += new System.Windows.Forms.ColumnClickEventHandler(this.lvSubscriptionAdd_ColClick);
         this.lvSubscriptionAdd.Click += new System.EventHandler(this.lvSubscriptionAdd_Click);

         this.menuAddSubsAdd.Click += new System.EventHandler(this.menuAddSubsAdd_Click);
         this.menuAddSubsClear.Click += new System.EventHandler(this.menuAddSubsClear_Click);
         this.menuAddSubsCopy.Click += new System.EventHandler(this.menuAddSubsCopy_Click);
         this.menuAddSubsAppend.Click += new System.EventHandler(this.menuAddSubsAppend_Click);
         this.menuAddSubsCopySel.Click += new System.EventHandler(this.menuAddSubsCopySel_Click);
         this.menuAddSubsAppendSel.Click += new System.EventHandler(this.menuAddSubsAppendSel_Click);
         this.menuAddSubsClear.Click += new System.EventHandler(this.menuAddSubsClear_Click);
         this.menuAddSubsErrClear.Click += new System.EventHandler(this.menuAddSubsErrClear_Click);

         // Choosing a handle reloads that subscription's item names and parameters into the
         // Subscriptions page.
         this.cbSelHandle.SelectedIndexChanged += new System.EventHandler(this.cbSelHandle_SelChanged);

        // The property id checklist is filled on the first paint of the Get Properties page, not
        // at construction.
        this.tpGetProperties.Paint += new System.Windows.Forms.PaintEventHandler(this.tpGetProperties_Paint);
         lvProperties.FullRowSelect = true;
        this.lvProperties.Click += new System.EventHandler(this.lvProperties_Click);
        this.lvProperties.ColumnClick += new System.Windows.Forms.ColumnClickEventHandler(this.lvProperties_ColClick);

         this.menuGetPropAdd.Click += new System.EventHandler(this.menuGetPropAdd_Click);
         this.menuGetPropClear.Click += new System.EventHandler(this.menuGetPropClear_Click);
         this.menuGetPropCopy.Click += new System.EventHandler(this.menuGetPropCopy_Click);
         this.menuGetPropAppend.Click += new System.EventHandler(this.menuGetPropAppend_Click);
         this.menuGetPropCopySel.Click += new System.EventHandler(this.menuGetPropCopySel_Click);
         this.menuGetPropAppendSel.Click += new System.EventHandler(this.menuGetPropAppendSel_Click);
         this.menuGetPropClear.Click += new System.EventHandler(this.menuGetPropClear_Click);
      }


      private void menuItemExit_Click(object sender, System.EventArgs e)
      {
         this.Close();
      }
      /// <summary>
      /// Any selection commits the combo text as the service URL and shows it in the status bar
      /// panel.
      /// </summary>
      private void cbServiceUrl_SelectedIndexChanged(object sender, System.EventArgs e)
      {
         ServiceURL = cbServiceUrl.Text;
         this.statusBarURL.Text = ServiceURL;
         // A typed URL that is not among the built-in ones or in the combo is added at its top.
         if (isNewUrl(cbServiceUrl.Text))
            cbServiceUrl.Items.Insert(0, cbServiceUrl.Text);
      }
      /// <summary>
      /// Leaving the combo commits typed text as well, so a URL typed without being picked from the
      /// list still takes effect for the next request.
      /// </summary>
      private void cbServiceUrl_Leave(object sender, System.EventArgs e)
      {
         ServiceURL = cbServiceUrl.Text;
         this.statusBarURL.Text = ServiceURL;
         if (isNewUrl(cbServiceUrl.Text))
            cbServiceUrl.Items.Insert(0, cbServiceUrl.Text);
      }
      /// <summary>
      /// True when sel matches none of the non-null built-in URLs and no entry of the combo.
      /// </summary>
      private bool isNewUrl(string sel)
      {
         // The built-in table is checked first; a match there ends the search at once.
         for (int i = 0; i < Urls.Length; i++)
         {
            if (Urls[i] != null)
            if (Urls[i] == sel)
               return(false);
         }
         // Contains compares string values exactly, case included, so a URL that differs only in
         // case counts as new and is inserted.
         return(!cbServiceUrl.Items.Contains(sel));
      }

      /// <summary>
      /// The locale dialog opens modally, 80 by 50 pixels from the form's top-left corner;
      /// ShowDialog blocks until it closes.
      /// </summary>
      private void menuLocaleID_Click(object sender, System.EventArgs e)
      {
          ConfigLocaleId dlg = new ConfigLocaleId();
          dlg.Location = this.Location + new Size(80, 50);
          dlg.ShowDialog();
          
      }

      /// <summary>
      /// Same placement and modal behaviour for the client handle dialog.
      /// </summary>
      private void menuClientHandle_Click(object sender, System.EventArgs e)
      {
         ConfigClientHandle dlg = new ConfigClientHandle();
         dlg.Location = this.Location + new Size(80, 50);
         dlg.ShowDialog();

      }

      /// <summary>
      /// Each help item opens its own modal dialog, placed 120 by 50 pixels from the form's
      /// top-left corner.
      /// </summary>
      private void menuHelpConfig_Click(object sender, EventArgs e)
      {
         HelpConfig dlg = new HelpConfig();
         dlg.Location = this.Location + new Size(120, 50);
         dlg.ShowDialog();
      }
      private void menuHelpTrouble_Click(object sender, EventArgs e)
      {
         HelpTrouble dlg = new HelpTrouble();
         dlg.Location = this.Location + new Size(120, 50);
         dlg.ShowDialog();
      }

      private void menuHelpGetStatus_Click(object sender, System.EventArgs e)
      {
         HelpGetStatus dlg = new HelpGetStatus();
         dlg.Location = this.Location + new Size(120, 50);
         dlg.ShowDialog();
      }

      private void menuHelpBrowse_Click(object sender, System.EventArgs e)
      {
         HelpBrowse dlg = new HelpBrowse();
         dlg.Location = this.Location + new Size(120, 50);
         dlg.ShowDialog();
      }
      private void menuHelpRead_Click(object sender, System.EventArgs e)
      {
         HelpRead dlg = new HelpRead();
         dlg.Location = this.Location + new Size(120, 50);
         dlg.ShowDialog();
      }

      private void menuHelpWrite_Click(object sender, System.EventArgs e)
      {
         HelpWrite dlg = new HelpWrite();
         dlg.Location = this.Location + new Size(120, 50);
         dlg.ShowDialog();
      }

      private void menuHelpAbout_Click(object sender, System.EventArgs e)
      {
         HelpAbout dlg = new HelpAbout();
         dlg.Location = this.Location + new Size(120, 50);
         dlg.ShowDialog();
      }

      private void menuHelpUsage_Click(object sender, System.EventArgs e)
      {
         HelpUsage dlg = new HelpUsage();
         dlg.Location = this.Location + new Size(120, 50);
         dlg.ShowDialog();
      }

      private void menuHelpOverview_Click(object sender, System.EventArgs e)
      {
         HelpOverview dlg = new HelpOverview();
         dlg.Location = this.Location + new Size(120, 50);
         dlg.ShowDialog();
      }

      /// <summary>
      /// Clean up any resources being used.
      /// </summary>
      protected override void Dispose( bool disposing )
      {
         // Managed components are released only on an explicit Dispose, not from a finalizer; the
         // base class then disposes the controls.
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
         this.groupBox3 = new System.Windows.Forms.GroupBox();
         this.btnBrowseClear = new System.Windows.Forms.Button();
         this.groupBox4 = new System.Windows.Forms.GroupBox();
         this.rbBrowseAll = new System.Windows.Forms.RadioButton();
         this.rbBrowseItem = new System.Windows.Forms.RadioButton();
         this.rbBrowseBranches = new System.Windows.Forms.RadioButton();
         this.cbBrowseProperties = new System.Windows.Forms.CheckBox();
         this.tbBrowseReply = new System.Windows.Forms.TextBox();
         this.cbBrowseItemPath = new System.Windows.Forms.ComboBox();
         this.tbBrowse = new System.Windows.Forms.TextBox();
         this.cbBrowseFullNames = new System.Windows.Forms.CheckBox();
         this.tbBrowseNameFilter = new System.Windows.Forms.TextBox();
         this.label6 = new System.Windows.Forms.Label();
         this.label5 = new System.Windows.Forms.Label();
         this.buttBrowse = new System.Windows.Forms.Button();
         this.mainMenu1 = new System.Windows.Forms.MainMenu();
         this.menuExit = new System.Windows.Forms.MenuItem();
         this.menuLocaleID = new System.Windows.Forms.MenuItem();
         this.menuClientHandle = new System.Windows.Forms.MenuItem();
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
         this.menuRWItemCopySel = new System.Windows.Forms.MenuItem();
         this.menuRWItemAppendSel = new System.Windows.Forms.MenuItem();
         this.menuItem5 = new System.Windows.Forms.MenuItem();
         this.menuRWItemAdd = new System.Windows.Forms.MenuItem();
         this.menuItem2 = new System.Windows.Forms.MenuItem();
         this.menuRWItemClear = new System.Windows.Forms.MenuItem();
         this.ctxMenuRWDataValue = new System.Windows.Forms.ContextMenu();
         this.menuRWValueClear = new System.Windows.Forms.MenuItem();
         this.ctxMenuRWDataError = new System.Windows.Forms.ContextMenu();
         this.menuRWErrorClear = new System.Windows.Forms.MenuItem();
         this.statusBar1 = new System.Windows.Forms.StatusBar();
         this.statusBarAccess = new System.Windows.Forms.StatusBarPanel();
         this.statusBarSpace = new System.Windows.Forms.StatusBarPanel();
         this.statusBarURL = new System.Windows.Forms.StatusBarPanel();
         this.pageGetProperties = new System.Windows.Forms.TabControl();
         this.pageReadWrite = new System.Windows.Forms.TabPage();
         this.lvRWData = new System.Windows.Forms.ListView();
         this.lvRWcolName = new System.Windows.Forms.ColumnHeader();
         this.lvRWcolValue = new System.Windows.Forms.ColumnHeader();
         this.lvRWcolErrors = new System.Windows.Forms.ColumnHeader();
         this.lvRWcolQuality = new System.Windows.Forms.ColumnHeader();
         this.lvRWcolTimestamp = new System.Windows.Forms.ColumnHeader();
         this.tbCmdResult = new System.Windows.Forms.TextBox();
         this.tbWritePW = new System.Windows.Forms.TextBox();
         this.buttWrite = new System.Windows.Forms.Button();
         this.buttRead = new System.Windows.Forms.Button();
         this.label8 = new System.Windows.Forms.Label();
         this.pageSubscriptions = new System.Windows.Forms.TabPage();
         this.cbValuesOnReturn = new System.Windows.Forms.CheckBox();
         this.tbPingrate = new System.Windows.Forms.TextBox();
         this.label7 = new System.Windows.Forms.Label();
         this.tbDeadband = new System.Windows.Forms.TextBox();
         this.label3 = new System.Windows.Forms.Label();
         this.tbSamplingRate = new System.Windows.Forms.TextBox();
         this.cbBuffering = new System.Windows.Forms.CheckBox();
         this.buttSubscriptionCancel = new System.Windows.Forms.Button();
         this.label1 = new System.Windows.Forms.Label();
         this.cbSelHandle = new System.Windows.Forms.ComboBox();
         this.tbSubscriptionRslt = new System.Windows.Forms.TextBox();
         this.lvSubscriptionAdd = new System.Windows.Forms.ListView();
         this.chSubsMgtItemName = new System.Windows.Forms.ColumnHeader();
         this.chSubsMgtError = new System.Windows.Forms.ColumnHeader();
         this.buttSubscriptionAdd = new System.Windows.Forms.Button();
         this.label2 = new System.Windows.Forms.Label();
         this.pageSubscriptionPoll = new System.Windows.Forms.TabPage();
         this.buttRefreshCancel = new System.Windows.Forms.Button();
         this.clSubsHandles = new System.Windows.Forms.CheckedListBox();
         this.cbAllItems = new System.Windows.Forms.CheckBox();
         this.tbWaitTime = new System.Windows.Forms.TextBox();
         this.label10 = new System.Windows.Forms.Label();
         this.tbHoldTime = new System.Windows.Forms.TextBox();
         this.label9 = new System.Windows.Forms.Label();
         this.lvRefresh = new System.Windows.Forms.ListView();
         this.chRefreshName = new System.Windows.Forms.ColumnHeader();
         this.chRefreshValues = new System.Windows.Forms.ColumnHeader();
         this.chRefreshErrors = new System.Windows.Forms.ColumnHeader();
         this.chRefreshQuality = new System.Windows.Forms.ColumnHeader();
         this.chRefreshTimestamp = new System.Windows.Forms.ColumnHeader();
         this.tbRefreshRslt = new System.Windows.Forms.TextBox();
         this.buttRefresh = new System.Windows.Forms.Button();
         this.label11 = new System.Windows.Forms.Label();
         this.pageGetStatus = new System.Windows.Forms.TabPage();
         this.tbCmdSrvStatus = new System.Windows.Forms.TextBox();
         this.buttGetStatus = new System.Windows.Forms.Button();
         this.tpGetProperties = new System.Windows.Forms.TabPage();
         this.cbPropertyValues = new System.Windows.Forms.CheckBox();
         this.lvProperties = new System.Windows.Forms.ListView();
         this.colPropItem = new System.Windows.Forms.ColumnHeader();
         this.colPropId = new System.Windows.Forms.ColumnHeader();
         this.colPropValErr = new System.Windows.Forms.ColumnHeader();
         this.colPropDescr = new System.Windows.Forms.ColumnHeader();
         this.cbAllProperties = new System.Windows.Forms.CheckBox();
         this.tbGetPropertiesResult = new System.Windows.Forms.TextBox();
         this.buttGetProperties = new System.Windows.Forms.Button();
         this.label12 = new System.Windows.Forms.Label();
         this.clbPropertyIds = new System.Windows.Forms.CheckedListBox();
         this.columnHeader1 = new System.Windows.Forms.ColumnHeader();
         this.columnHeader2 = new System.Windows.Forms.ColumnHeader();
         this.columnHeader3 = new System.Windows.Forms.ColumnHeader();
         this.ctxAddSubscriptionItem = new System.Windows.Forms.ContextMenu();
         this.menuAddSubsCopy = new System.Windows.Forms.MenuItem();
         this.menuAddSubsAppend = new System.Windows.Forms.MenuItem();
         this.menuItem8 = new System.Windows.Forms.MenuItem();
         this.menuAddSubsCopySel = new System.Windows.Forms.MenuItem();
         this.menuAddSubsAppendSel = new System.Windows.Forms.MenuItem();
         this.menuItem6 = new System.Windows.Forms.MenuItem();
         this.menuAddSubsAdd = new System.Windows.Forms.MenuItem();
         this.menuItem7 = new System.Windows.Forms.MenuItem();
         this.menuAddSubsClear = new System.Windows.Forms.MenuItem();
         this.cmAddSubsErr = new System.Windows.Forms.ContextMenu();
         this.menuAddSubsErrClear = new System.Windows.Forms.MenuItem();
         this.ctxGetProperties = new System.Windows.Forms.ContextMenu();
         this.menuGetPropCopy = new System.Windows.Forms.MenuItem();
         this.menuGetPropAppend = new System.Windows.Forms.MenuItem();
         this.menuItem9 = new System.Windows.Forms.MenuItem();
         this.menuGetPropCopySel = new System.Windows.Forms.MenuItem();
         this.menuGetPropAppendSel = new System.Windows.Forms.MenuItem();
         this.menuItem12 = new System.Windows.Forms.MenuItem();
         this.menuGetPropAdd = new System.Windows.Forms.MenuItem();
         this.menuItem16 = new System.Windows.Forms.MenuItem();
         this.menuGetPropClear = new System.Windows.Forms.MenuItem();
         this.cbServiceUrl = new System.Windows.Forms.ComboBox();
         this.label13 = new System.Windows.Forms.Label();
         this.menuErrorLookup = new System.Windows.Forms.MenuItem();
         this.groupBox3.SuspendLayout();
         this.groupBox4.SuspendLayout();
         ((System.ComponentModel.ISupportInitialize)(this.statusBarAccess)).BeginInit();
         ((System.ComponentModel.ISupportInitialize)(this.statusBarSpace)).BeginInit();
         ((System.ComponentModel.ISupportInitialize)(this.statusBarURL)).BeginInit();
         this.pageGetProperties.SuspendLayout();
         this.pageReadWrite.SuspendLayout();
         this.pageSubscriptions.SuspendLayout();
         this.pageSubscriptionPoll.SuspendLayout();
         this.pageGetStatus.SuspendLayout();
         this.tpGetProperties.SuspendLayout();
         this.SuspendLayout();
         // 
         // groupBox3
         // 
         this.groupBox3.Controls.Add(this.btnBrowseClear);
         this.groupBox3.Controls.Add(this.groupBox4);
         this.groupBox3.Controls.Add(this.cbBrowseProperties);
         this.groupBox3.Controls.Add(this.tbBrowseReply);
         this.groupBox3.Controls.Add(this.cbBrowseItemPath);
         this.groupBox3.Controls.Add(this.tbBrowse);
         this.groupBox3.Controls.Add(this.cbBrowseFullNames);
         this.groupBox3.Controls.Add(this.tbBrowseNameFilter);
         this.groupBox3.Controls.Add(this.label6);
         this.groupBox3.Controls.Add(this.label5);
         this.groupBox3.Controls.Add(this.buttBrowse);
         this.groupBox3.Location = new System.Drawing.Point(488, 0);
         this.groupBox3.Name = "groupBox3";
         this.groupBox3.Size = new System.Drawing.Size(248, 520);
         this.groupBox3.TabIndex = 4;
         this.groupBox3.TabStop = false;
         // 
         // btnBrowseClear
         // 
         this.btnBrowseClear.Location = new System.Drawing.Point(216, 40);
         this.btnBrowseClear.Name = "btnBrowseClear";
         this.btnBrowseClear.Size = new System.Drawing.Size(24, 24);
         this.btnBrowseClear.TabIndex = 58;
         this.btnBrowseClear.Text = "---";
         this.btnBrowseClear.Click += new System.EventHandler(this.btnBrowseClear_Click);
         // 
         // groupBox4
         // 
         this.groupBox4.Controls.Add(this.rbBrowseAll);
         this.groupBox4.Controls.Add(this.rbBrowseItem);
         this.groupBox4.Controls.Add(this.rbBrowseBranches);
         this.groupBox4.Font = new System.Drawing.Font("Microsoft Sans Serif", 7F, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, ((System.Byte)(0)));
         this.groupBox4.Location = new System.Drawing.Point(8, 104);
         this.groupBox4.Name = "groupBox4";
         this.groupBox4.Size = new System.Drawing.Size(184, 40);
         this.groupBox4.TabIndex = 57;
         this.groupBox4.TabStop = false;
         this.groupBox4.Text = "Browse Filter";
         // 
         // rbBrowseAll
         // 
         this.rbBrowseAll.Checked = true;
         this.rbBrowseAll.Font = new System.Drawing.Font("Microsoft Sans Serif", 7F, ((System.Drawing.FontStyle)(0)), System.Drawing.GraphicsUnit.Point, ((System.Byte)(0)));
         this.rbBrowseAll.Location = new System.Drawing.Point(144, 16);
         this.rbBrowseAll.Name = "rbBrowseAll";
         this.rbBrowseAll.Size = new System.Drawing.Size(32, 16);
         this.rbBrowseAll.TabIndex = 2;
         this.rbBrowseAll.TabStop = true;
         this.rbBrowseAll.Text = "all";
         // 
         // rbBrowseItem
         // 
         this.rbBrowseItem.Font = new System.Drawing.Font("Microsoft Sans Serif", 7F, ((System.Drawing.FontStyle)(0)), System.Drawing.GraphicsUnit.Point, ((System.Byte)(0)));
         this.rbBrowseItem.Location = new System.Drawing.Point(80, 16);
         this.rbBrowseItem.Name = "rbBrowseItem";
         this.rbBrowseItem.Size = new System.Drawing.Size(48, 16);
         this.rbBrowseItem.TabIndex = 1;
         this.rbBrowseItem.Text = "items";
         // 
         // rbBrowseBranches
         // 
         this.rbBrowseBranches.Font = new System.Drawing.Font("Microsoft Sans Serif", 7F, ((System.Drawing.FontStyle)(0)), System.Drawing.GraphicsUnit.Point, ((System.Byte)(0)));
         this.rbBrowseBranches.Location = new System.Drawing.Point(8, 16);
         this.rbBrowseBranches.Name = "rbBrowseBranches";
         this.rbBrowseBranches.Size = new System.Drawing.Size(64, 16);
         this.rbBrowseBranches.TabIndex = 0;
         this.rbBrowseBranches.Text = "branches";
         // 
         // cbBrowseProperties
         // 
         this.cbBrowseProperties.Font = new System.Drawing.Font("Microsoft Sans Serif", 7F, ((System.Drawing.FontStyle)(0)), System.Drawing.GraphicsUnit.Point, ((System.Byte)(0)));
         this.cbBrowseProperties.Location = new System.Drawing.Point(8, 64);
         this.cbBrowseProperties.Name = "cbBrowseProperties";
         this.cbBrowseProperties.Size = new System.Drawing.Size(112, 16);
         this.cbBrowseProperties.TabIndex = 18;
         this.cbBrowseProperties.Text = "Return sel. Propert.";
         this.cbBrowseProperties.CheckedChanged += new System.EventHandler(this.cbBrowseProperties_CheckedChanged);
         // 
         // tbBrowseReply
         // 
         this.tbBrowseReply.Font = new System.Drawing.Font("Microsoft Sans Serif", 7F, ((System.Drawing.FontStyle)(0)), System.Drawing.GraphicsUnit.Point, ((System.Byte)(0)));
         this.tbBrowseReply.Location = new System.Drawing.Point(8, 440);
         this.tbBrowseReply.Multiline = true;
         this.tbBrowseReply.Name = "tbBrowseReply";
         this.tbBrowseReply.ScrollBars = System.Windows.Forms.ScrollBars.Both;
         this.tbBrowseReply.Size = new System.Drawing.Size(232, 72);
         this.tbBrowseReply.TabIndex = 17;
         this.tbBrowseReply.Text = "";
         // 
         // cbBrowseItemPath
         // 
         this.cbBrowseItemPath.Font = new System.Drawing.Font("Microsoft Sans Serif", 7F, ((System.Drawing.FontStyle)(0)), System.Drawing.GraphicsUnit.Point, ((System.Byte)(0)));
         this.cbBrowseItemPath.Items.AddRange(new object[] {
                                                              ""});
         this.cbBrowseItemPath.Location = new System.Drawing.Point(8, 40);
         this.cbBrowseItemPath.Name = "cbBrowseItemPath";
         this.cbBrowseItemPath.Size = new System.Drawing.Size(200, 20);
         this.cbBrowseItemPath.TabIndex = 16;
         // 
         // tbBrowse
         // 
         this.tbBrowse.AllowDrop = true;
         this.tbBrowse.CausesValidation = false;
         this.tbBrowse.Font = new System.Drawing.Font("Microsoft Sans Serif", 7F, ((System.Drawing.FontStyle)(0)), System.Drawing.GraphicsUnit.Point, ((System.Byte)(0)));
         this.tbBrowse.Location = new System.Drawing.Point(8, 152);
         this.tbBrowse.Multiline = true;
         this.tbBrowse.Name = "tbBrowse";
         this.tbBrowse.ScrollBars = System.Windows.Forms.ScrollBars.Vertical;
         this.tbBrowse.Size = new System.Drawing.Size(232, 280);
         this.tbBrowse.TabIndex = 12;
         this.tbBrowse.Text = "";
         this.tbBrowse.WordWrap = false;
         // 
         // cbBrowseFullNames
         // 
         this.cbBrowseFullNames.Checked = true;
         this.cbBrowseFullNames.CheckState = System.Windows.Forms.CheckState.Checked;
         this.cbBrowseFullNames.Font = new System.Drawing.Font("Microsoft Sans Serif", 7F, ((System.Drawing.FontStyle)(0)), System.Drawing.GraphicsUnit.Point, ((System.Byte)(0)));
         this.cbBrowseFullNames.Location = new System.Drawing.Point(8, 80);
         this.cbBrowseFullNames.Name = "cbBrowseFullNames";
         this.cbBrowseFullNames.Size = new System.Drawing.Size(112, 16);
         this.cbBrowseFullNames.TabIndex = 11;
         this.cbBrowseFullNames.Text = "Show Path + Name";
         // 
         // tbBrowseNameFilter
         // 
         this.tbBrowseNameFilter.Font = new System.Drawing.Font("Microsoft Sans Serif", 7F, ((System.Drawing.FontStyle)(0)), System.Drawing.GraphicsUnit.Point, ((System.Byte)(0)));
         this.tbBrowseNameFilter.Location = new System.Drawing.Point(120, 80);
         this.tbBrowseNameFilter.Name = "tbBrowseNameFilter";
         this.tbBrowseNameFilter.Size = new System.Drawing.Size(120, 18);
         this.tbBrowseNameFilter.TabIndex = 5;
         this.tbBrowseNameFilter.Text = "";
         // 
         // label6
         // 
         this.label6.Font = new System.Drawing.Font("Microsoft Sans Serif", 7F, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, ((System.Byte)(0)));
         this.label6.Location = new System.Drawing.Point(120, 64);
         this.label6.Name = "label6";
         this.label6.Size = new System.Drawing.Size(96, 16);
         this.label6.TabIndex = 8;
         this.label6.Text = "Element Name Filter";
         // 
         // label5
         // 
         this.label5.Font = new System.Drawing.Font("Microsoft Sans Serif", 7F, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, ((System.Byte)(0)));
         this.label5.Location = new System.Drawing.Point(168, 24);
         this.label5.Name = "label5";
         this.label5.Size = new System.Drawing.Size(48, 16);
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
         // mainMenu1
         // 
         this.mainMenu1.MenuItems.AddRange(new System.Windows.Forms.MenuItem[] {
                                                                                  this.menuExit,
                                                                                  this.menuLocaleID,
                                                                                  this.menuClientHandle,
                                                                                  this.menuErrorLookup,
                                                                                  this.menuHelp});
         // 
         // menuExit
         // 
         this.menuExit.Index = 0;
         this.menuExit.Text = "Exit";
         // 
         // menuLocaleID
         // 
         this.menuLocaleID.Index = 1;
         this.menuLocaleID.Text = "Locale ID";
         this.menuLocaleID.Click += new System.EventHandler(this.menuLocaleID_Click);
         // 
         // menuClientHandle
         // 
         this.menuClientHandle.Index = 2;
         this.menuClientHandle.Text = "Client Handle";
         this.menuClientHandle.Click += new System.EventHandler(this.menuClientHandle_Click);
         // 
         // menuHelp
         // 
         this.menuHelp.Index = 4;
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
         this.menuHelpAbout.Text = "About OPC XML-DA Test Client";
         // 
         // ctxMenuRWDataItem
         // 
         this.ctxMenuRWDataItem.MenuItems.AddRange(new System.Windows.Forms.MenuItem[] {
                                                                                          this.menuRWItemCopy,
                                                                                          this.menuRWItemAppend,
                                                                                          this.menuItem1,
                                                                                          this.menuRWItemCopySel,
                                                                                          this.menuRWItemAppendSel,
                                                                                          this.menuItem5,
                                                                                          this.menuRWItemAdd,
                                                                                          this.menuItem2,
                                                                                          this.menuRWItemClear});
         // 
         // menuRWItemCopy
         // 
         this.menuRWItemCopy.Index = 0;
         this.menuRWItemCopy.Text = "Copy all Browse Items";
         // 
         // menuRWItemAppend
         // 
         this.menuRWItemAppend.Index = 1;
         this.menuRWItemAppend.Text = "Append all Browse Items";
         // 
         // menuItem1
         // 
         this.menuItem1.Index = 2;
         this.menuItem1.Text = "-";
         // 
         // menuRWItemCopySel
         // 
         this.menuRWItemCopySel.Index = 3;
         this.menuRWItemCopySel.Text = "Copy selected Browse Items";
         // 
         // menuRWItemAppendSel
         // 
         this.menuRWItemAppendSel.Index = 4;
         this.menuRWItemAppendSel.Text = "Append selected Bowse Items";
         // 
         // menuItem5
         // 
         this.menuItem5.Index = 5;
         this.menuItem5.Text = "-";
         // 
         // menuRWItemAdd
         // 
         this.menuRWItemAdd.Index = 6;
         this.menuRWItemAdd.Text = "Add new Item";
         // 
         // menuItem2
         // 
         this.menuItem2.Index = 7;
         this.menuItem2.Text = "-";
         // 
         // menuRWItemClear
         // 
         this.menuRWItemClear.Index = 8;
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
         this.statusBar1.Font = new System.Drawing.Font("Microsoft Sans Serif", 7F, ((System.Drawing.FontStyle)(0)), System.Drawing.GraphicsUnit.Point, ((System.Byte)(0)));
         this.statusBar1.Location = new System.Drawing.Point(0, 521);
         this.statusBar1.Name = "statusBar1";
         this.statusBar1.Panels.AddRange(new System.Windows.Forms.StatusBarPanel[] {
                                                                                      this.statusBarAccess,
                                                                                      this.statusBarSpace,
                                                                                      this.statusBarURL});
         this.statusBar1.ShowPanels = true;
         this.statusBar1.Size = new System.Drawing.Size(744, 16);
         this.statusBar1.SizingGrip = false;
         this.statusBar1.TabIndex = 11;
         // 
         // statusBarAccess
         // 
         this.statusBarAccess.Width = 200;
         // 
         // statusBarURL
         // 
         this.statusBarURL.Alignment = System.Windows.Forms.HorizontalAlignment.Right;
         this.statusBarURL.Width = 440;
         // 
         // pageGetProperties
         // 
         this.pageGetProperties.Controls.Add(this.pageReadWrite);
         this.pageGetProperties.Controls.Add(this.pageSubscriptions);
         this.pageGetProperties.Controls.Add(this.pageSubscriptionPoll);
         this.pageGetProperties.Controls.Add(this.pageGetStatus);
         this.pageGetProperties.Controls.Add(this.tpGetProperties);
         this.pageGetProperties.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((System.Byte)(0)));
         this.pageGetProperties.Location = new System.Drawing.Point(8, 48);
         this.pageGetProperties.Name = "pageGetProperties";
         this.pageGetProperties.SelectedIndex = 0;
         this.pageGetProperties.Size = new System.Drawing.Size(472, 472);
         this.pageGetProperties.TabIndex = 12;
         // 
         // pageReadWrite
         // 
         this.pageReadWrite.Controls.Add(this.lvRWData);
         this.pageReadWrite.Controls.Add(this.tbCmdResult);
         this.pageReadWrite.Controls.Add(this.tbWritePW);
         this.pageReadWrite.Controls.Add(this.buttWrite);
         this.pageReadWrite.Controls.Add(this.buttRead);
         this.pageReadWrite.Controls.Add(this.label8);
         this.pageReadWrite.ForeColor = System.Drawing.SystemColors.ControlText;
         this.pageReadWrite.Location = new System.Drawing.Point(4, 22);
         this.pageReadWrite.Name = "pageReadWrite";
         this.pageReadWrite.Size = new System.Drawing.Size(464, 446);
         this.pageReadWrite.TabIndex = 0;
         this.pageReadWrite.Text = "Read/Write";
         // 
         // lvRWData
         // 
         this.lvRWData.Columns.AddRange(new System.Windows.Forms.ColumnHeader[] {
                                                                                   this.lvRWcolName,
                                                                                   this.lvRWcolValue,
                                                                                   this.lvRWcolErrors,
                                                                                   this.lvRWcolQuality,
                                                                                   this.lvRWcolTimestamp});
         this.lvRWData.Font = new System.Drawing.Font("Microsoft Sans Serif", 7F, ((System.Drawing.FontStyle)(0)), System.Drawing.GraphicsUnit.Point, ((System.Byte)(0)));
         this.lvRWData.FullRowSelect = true;
         this.lvRWData.GridLines = true;
         this.lvRWData.Location = new System.Drawing.Point(8, 112);
         this.lvRWData.MultiSelect = false;
         this.lvRWData.Name = "lvRWData";
         this.lvRWData.Size = new System.Drawing.Size(448, 328);
         this.lvRWData.TabIndex = 11;
         this.lvRWData.View = System.Windows.Forms.View.Details;
         // 
         // lvRWcolName
         // 
         this.lvRWcolName.Text = "Full Item Name";
         this.lvRWcolName.Width = 150;
         // 
         // lvRWcolValue
         // 
         this.lvRWcolValue.Text = "Values";
         this.lvRWcolValue.Width = 150;
         // 
         // lvRWcolErrors
         // 
         this.lvRWcolErrors.Text = "Errors";
         this.lvRWcolErrors.Width = 140;
         // 
         // lvRWcolQuality
         // 
         this.lvRWcolQuality.Text = "Quality";
         this.lvRWcolQuality.Width = 100;
         // 
         // lvRWcolTimestamp
         // 
         this.lvRWcolTimestamp.Text = "Timestamp";
         this.lvRWcolTimestamp.Width = 100;
         // 
         // tbCmdResult
         // 
         this.tbCmdResult.Font = new System.Drawing.Font("Microsoft Sans Serif", 7F, ((System.Drawing.FontStyle)(0)), System.Drawing.GraphicsUnit.Point, ((System.Byte)(0)));
         this.tbCmdResult.Location = new System.Drawing.Point(88, 8);
         this.tbCmdResult.Multiline = true;
         this.tbCmdResult.Name = "tbCmdResult";
         this.tbCmdResult.ScrollBars = System.Windows.Forms.ScrollBars.Both;
         this.tbCmdResult.Size = new System.Drawing.Size(368, 96);
         this.tbCmdResult.TabIndex = 10;
         this.tbCmdResult.Text = "";
         // 
         // tbWritePW
         // 
         this.tbWritePW.Font = new System.Drawing.Font("Microsoft Sans Serif", 7F, ((System.Drawing.FontStyle)(0)), System.Drawing.GraphicsUnit.Point, ((System.Byte)(0)));
         this.tbWritePW.Location = new System.Drawing.Point(8, 80);
         this.tbWritePW.MaxLength = 32;
         this.tbWritePW.Name = "tbWritePW";
         this.tbWritePW.PasswordChar = '*';
         this.tbWritePW.Size = new System.Drawing.Size(72, 18);
         this.tbWritePW.TabIndex = 8;
         this.tbWritePW.Text = "";
         // 
         // buttWrite
         // 
         this.buttWrite.BackColor = System.Drawing.SystemColors.ActiveCaption;
         this.buttWrite.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((System.Byte)(0)));
         this.buttWrite.ForeColor = System.Drawing.SystemColors.HighlightText;
         this.buttWrite.Location = new System.Drawing.Point(8, 40);
         this.buttWrite.Name = "buttWrite";
         this.buttWrite.Size = new System.Drawing.Size(72, 24);
         this.buttWrite.TabIndex = 7;
         this.buttWrite.Text = "Write";
         // 
         // buttRead
         // 
         this.buttRead.BackColor = System.Drawing.SystemColors.ActiveCaption;
         this.buttRead.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((System.Byte)(0)));
         this.buttRead.ForeColor = System.Drawing.SystemColors.HighlightText;
         this.buttRead.Location = new System.Drawing.Point(8, 8);
         this.buttRead.Name = "buttRead";
         this.buttRead.Size = new System.Drawing.Size(72, 24);
         this.buttRead.TabIndex = 6;
         this.buttRead.Text = "Read";
         // 
         // label8
         // 
         this.label8.Font = new System.Drawing.Font("Microsoft Sans Serif", 7F, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, ((System.Byte)(0)));
         this.label8.Location = new System.Drawing.Point(8, 64);
         this.label8.Name = "label8";
         this.label8.Size = new System.Drawing.Size(64, 16);
         this.label8.TabIndex = 9;
         this.label8.Text = "Password";
         // 
         // pageSubscriptions
         // 
         this.pageSubscriptions.Controls.Add(this.cbValuesOnReturn);
         this.pageSubscriptions.Controls.Add(this.tbPingrate);
         this.pageSubscriptions.Controls.Add(this.label7);
         this.pageSubscriptions.Controls.Add(this.tbDeadband);
         this.pageSubscriptions.Controls.Add(this.label3);
         this.pageSubscriptions.Controls.Add(this.tbSamplingRate);
         this.pageSubscriptions.Controls.Add(this.cbBuffering);
         this.pageSubscriptions.Controls.Add(this.buttSubscriptionCancel);
         this.pageSubscriptions.Controls.Add(this.label1);
         this.pageSubscriptions.Controls.Add(this.cbSelHandle);
         this.pageSubscriptions.Controls.Add(this.tbSubscriptionRslt);
         this.pageSubscriptions.Controls.Add(this.lvSubscriptionAdd);
         this.pageSubscriptions.Controls.Add(this.buttSubscriptionAdd);
         this.pageSubscriptions.Controls.Add(this.label2);
         this.pageSubscriptions.ForeColor = System.Drawing.SystemColors.ControlText;
         this.pageSubscriptions.Location = new System.Drawing.Point(4, 22);
         this.pageSubscriptions.Name = "pageSubscriptions";
         this.pageSubscriptions.Size = new System.Drawing.Size(464, 446);
         this.pageSubscriptions.TabIndex = 1;
         this.pageSubscriptions.Text = "Subscriptions";
         // 
         // cbValuesOnReturn
         // 
         this.cbValuesOnReturn.Font = new System.Drawing.Font("Microsoft Sans Serif", 7F, ((System.Drawing.FontStyle)(0)), System.Drawing.GraphicsUnit.Point, ((System.Byte)(0)));
         this.cbValuesOnReturn.Location = new System.Drawing.Point(8, 240);
         this.cbValuesOnReturn.Name = "cbValuesOnReturn";
         this.cbValuesOnReturn.Size = new System.Drawing.Size(112, 16);
         this.cbValuesOnReturn.TabIndex = 27;
         this.cbValuesOnReturn.Text = "Return Values";
         // 
         // tbPingrate
         // 
         this.tbPingrate.Font = new System.Drawing.Font("Microsoft Sans Serif", 7F, ((System.Drawing.FontStyle)(0)), System.Drawing.GraphicsUnit.Point, ((System.Byte)(0)));
         this.tbPingrate.Location = new System.Drawing.Point(8, 136);
         this.tbPingrate.Name = "tbPingrate";
         this.tbPingrate.Size = new System.Drawing.Size(120, 18);
         this.tbPingrate.TabIndex = 26;
         this.tbPingrate.Text = "300";
         // 
         // label7
         // 
         this.label7.Font = new System.Drawing.Font("Microsoft Sans Serif", 7F, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, ((System.Byte)(0)));
         this.label7.Location = new System.Drawing.Point(8, 120);
         this.label7.Name = "label7";
         this.label7.Size = new System.Drawing.Size(128, 16);
         this.label7.TabIndex = 25;
         this.label7.Text = "Client Ping  Rate [sec]";
         // 
         // tbDeadband
         // 
         this.tbDeadband.Font = new System.Drawing.Font("Microsoft Sans Serif", 7F, ((System.Drawing.FontStyle)(0)), System.Drawing.GraphicsUnit.Point, ((System.Byte)(0)));
         this.tbDeadband.Location = new System.Drawing.Point(8, 80);
         this.tbDeadband.Name = "tbDeadband";
         this.tbDeadband.Size = new System.Drawing.Size(120, 18);
         this.tbDeadband.TabIndex = 24;
         this.tbDeadband.Text = "";
         // 
         // label3
         // 
         this.label3.Font = new System.Drawing.Font("Microsoft Sans Serif", 7F, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, ((System.Byte)(0)));
         this.label3.Location = new System.Drawing.Point(8, 64);
         this.label3.Name = "label3";
         this.label3.Size = new System.Drawing.Size(112, 16);
         this.label3.TabIndex = 23;
         this.label3.Text = "DeadBand  [%]";
         // 
         // tbSamplingRate
         // 
         this.tbSamplingRate.Font = new System.Drawing.Font("Microsoft Sans Serif", 7F, ((System.Drawing.FontStyle)(0)), System.Drawing.GraphicsUnit.Point, ((System.Byte)(0)));
         this.tbSamplingRate.Location = new System.Drawing.Point(8, 32);
         this.tbSamplingRate.Name = "tbSamplingRate";
         this.tbSamplingRate.Size = new System.Drawing.Size(120, 18);
         this.tbSamplingRate.TabIndex = 22;
         this.tbSamplingRate.Text = "1000";
         // 
         // cbBuffering
         // 
         this.cbBuffering.Font = new System.Drawing.Font("Microsoft Sans Serif", 7F, ((System.Drawing.FontStyle)(0)), System.Drawing.GraphicsUnit.Point, ((System.Byte)(0)));
         this.cbBuffering.Location = new System.Drawing.Point(8, 200);
         this.cbBuffering.Name = "cbBuffering";
         this.cbBuffering.Size = new System.Drawing.Size(112, 16);
         this.cbBuffering.TabIndex = 21;
         this.cbBuffering.Text = "Enable Buffering";
         // 
         // buttSubscriptionCancel
         // 
         this.buttSubscriptionCancel.BackColor = System.Drawing.SystemColors.ActiveCaption;
         this.buttSubscriptionCancel.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((System.Byte)(0)));
         this.buttSubscriptionCancel.ForeColor = System.Drawing.SystemColors.HighlightText;
         this.buttSubscriptionCancel.Location = new System.Drawing.Point(8, 392);
         this.buttSubscriptionCancel.Name = "buttSubscriptionCancel";
         this.buttSubscriptionCancel.Size = new System.Drawing.Size(112, 24);
         this.buttSubscriptionCancel.TabIndex = 20;
         this.buttSubscriptionCancel.Text = "Cancel";
         // 
         // label1
         // 
         this.label1.Font = new System.Drawing.Font("Microsoft Sans Serif", 7F, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, ((System.Byte)(0)));
         this.label1.Location = new System.Drawing.Point(8, 16);
         this.label1.Name = "label1";
         this.label1.Size = new System.Drawing.Size(112, 16);
         this.label1.TabIndex = 18;
         this.label1.Text = "Sampling Rate  [ms]";
         // 
         // cbSelHandle
         // 
         this.cbSelHandle.Font = new System.Drawing.Font("Microsoft Sans Serif", 7F, ((System.Drawing.FontStyle)(0)), System.Drawing.GraphicsUnit.Point, ((System.Byte)(0)));
         this.cbSelHandle.Items.AddRange(new object[] {
                                                         ""});
         this.cbSelHandle.Location = new System.Drawing.Point(8, 360);
         this.cbSelHandle.Name = "cbSelHandle";
         this.cbSelHandle.Size = new System.Drawing.Size(136, 20);
         this.cbSelHandle.TabIndex = 17;
         // 
         // tbSubscriptionRslt
         // 
         this.tbSubscriptionRslt.Font = new System.Drawing.Font("Microsoft Sans Serif", 7F, ((System.Drawing.FontStyle)(0)), System.Drawing.GraphicsUnit.Point, ((System.Byte)(0)));
         this.tbSubscriptionRslt.Location = new System.Drawing.Point(152, 360);
         this.tbSubscriptionRslt.Multiline = true;
         this.tbSubscriptionRslt.Name = "tbSubscriptionRslt";
         this.tbSubscriptionRslt.ScrollBars = System.Windows.Forms.ScrollBars.Both;
         this.tbSubscriptionRslt.Size = new System.Drawing.Size(304, 80);
         this.tbSubscriptionRslt.TabIndex = 13;
         this.tbSubscriptionRslt.Text = "";
         // 
         // lvSubscriptionAdd
         // 
         this.lvSubscriptionAdd.Columns.AddRange(new System.Windows.Forms.ColumnHeader[] {
                                                                                            this.chSubsMgtItemName,
                                                                                            this.chSubsMgtError});
         this.lvSubscriptionAdd.Font = new System.Drawing.Font("Microsoft Sans Serif", 7F, ((System.Drawing.FontStyle)(0)), System.Drawing.GraphicsUnit.Point, ((System.Byte)(0)));
         this.lvSubscriptionAdd.FullRowSelect = true;
         this.lvSubscriptionAdd.GridLines = true;
         this.lvSubscriptionAdd.Location = new System.Drawing.Point(152, 8);
         this.lvSubscriptionAdd.MultiSelect = false;
         this.lvSubscriptionAdd.Name = "lvSubscriptionAdd";
         this.lvSubscriptionAdd.Size = new System.Drawing.Size(304, 344);
         this.lvSubscriptionAdd.TabIndex = 12;
         this.lvSubscriptionAdd.View = System.Windows.Forms.View.Details;
         // 
         // chSubsMgtItemName
         // 
         this.chSubsMgtItemName.Text = "Full Item Name";
         this.chSubsMgtItemName.Width = 150;
         // 
         // chSubsMgtError
         // 
         this.chSubsMgtError.Text = "Errors";
         this.chSubsMgtError.Width = 130;
         // 
         // buttSubscriptionAdd
         // 
         this.buttSubscriptionAdd.BackColor = System.Drawing.SystemColors.ActiveCaption;
         this.buttSubscriptionAdd.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((System.Byte)(0)));
         this.buttSubscriptionAdd.ForeColor = System.Drawing.SystemColors.HighlightText;
         this.buttSubscriptionAdd.Location = new System.Drawing.Point(8, 304);
         this.buttSubscriptionAdd.Name = "buttSubscriptionAdd";
         this.buttSubscriptionAdd.Size = new System.Drawing.Size(112, 24);
         this.buttSubscriptionAdd.TabIndex = 7;
         this.buttSubscriptionAdd.Text = "Add";
         // 
         // label2
         // 
         this.label2.Font = new System.Drawing.Font("Microsoft Sans Serif", 7F, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, ((System.Byte)(0)));
         this.label2.Location = new System.Drawing.Point(8, 344);
         this.label2.Name = "label2";
         this.label2.Size = new System.Drawing.Size(120, 16);
         this.label2.TabIndex = 19;
         this.label2.Text = "Subscription Handle";
         // 
         // pageSubscriptionPoll
         // 
         this.pageSubscriptionPoll.Controls.Add(this.buttRefreshCancel);
         this.pageSubscriptionPoll.Controls.Add(this.clSubsHandles);
         this.pageSubscriptionPoll.Controls.Add(this.cbAllItems);
         this.pageSubscriptionPoll.Controls.Add(this.tbWaitTime);
         this.pageSubscriptionPoll.Controls.Add(this.label10);
         this.pageSubscriptionPoll.Controls.Add(this.tbHoldTime);
         this.pageSubscriptionPoll.Controls.Add(this.label9);
         this.pageSubscriptionPoll.Controls.Add(this.lvRefresh);
         this.pageSubscriptionPoll.Controls.Add(this.tbRefreshRslt);
         this.pageSubscriptionPoll.Controls.Add(this.buttRefresh);
         this.pageSubscriptionPoll.Controls.Add(this.label11);
         this.pageSubscriptionPoll.ForeColor = System.Drawing.SystemColors.ControlText;
         this.pageSubscriptionPoll.Location = new System.Drawing.Point(4, 22);
         this.pageSubscriptionPoll.Name = "pageSubscriptionPoll";
         this.pageSubscriptionPoll.Size = new System.Drawing.Size(464, 446);
         this.pageSubscriptionPoll.TabIndex = 2;
         this.pageSubscriptionPoll.Text = "Refresh";
         // 
         // buttRefreshCancel
         // 
         this.buttRefreshCancel.BackColor = System.Drawing.SystemColors.ActiveCaption;
         this.buttRefreshCancel.Font = new System.Drawing.Font("Microsoft Sans Serif", 7F, ((System.Drawing.FontStyle)(0)), System.Drawing.GraphicsUnit.Point, ((System.Byte)(0)));
         this.buttRefreshCancel.ForeColor = System.Drawing.SystemColors.HighlightText;
         this.buttRefreshCancel.Location = new System.Drawing.Point(160, 40);
         this.buttRefreshCancel.Name = "buttRefreshCancel";
         this.buttRefreshCancel.Size = new System.Drawing.Size(104, 16);
         this.buttRefreshCancel.TabIndex = 32;
         this.buttRefreshCancel.Text = "Cancel Request";
         // 
         // clSubsHandles
         // 
         this.clSubsHandles.CheckOnClick = true;
         this.clSubsHandles.Font = new System.Drawing.Font("Microsoft Sans Serif", 7F, ((System.Drawing.FontStyle)(0)), System.Drawing.GraphicsUnit.Point, ((System.Byte)(0)));
         this.clSubsHandles.Location = new System.Drawing.Point(8, 24);
         this.clSubsHandles.Name = "clSubsHandles";
         this.clSubsHandles.Size = new System.Drawing.Size(144, 95);
         this.clSubsHandles.TabIndex = 31;
         // 
         // cbAllItems
         // 
         this.cbAllItems.Font = new System.Drawing.Font("Microsoft Sans Serif", 7F, ((System.Drawing.FontStyle)(0)), System.Drawing.GraphicsUnit.Point, ((System.Byte)(0)));
         this.cbAllItems.Location = new System.Drawing.Point(8, 128);
         this.cbAllItems.Name = "cbAllItems";
         this.cbAllItems.Size = new System.Drawing.Size(112, 16);
         this.cbAllItems.TabIndex = 28;
         this.cbAllItems.Text = "Return all items";
         // 
         // tbWaitTime
         // 
         this.tbWaitTime.Font = new System.Drawing.Font("Microsoft Sans Serif", 7F, ((System.Drawing.FontStyle)(0)), System.Drawing.GraphicsUnit.Point, ((System.Byte)(0)));
         this.tbWaitTime.Location = new System.Drawing.Point(368, 32);
         this.tbWaitTime.Name = "tbWaitTime";
         this.tbWaitTime.Size = new System.Drawing.Size(72, 18);
         this.tbWaitTime.TabIndex = 26;
         this.tbWaitTime.Text = "5000";
         // 
         // label10
         // 
         this.label10.Font = new System.Drawing.Font("Microsoft Sans Serif", 7F, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, ((System.Byte)(0)));
         this.label10.Location = new System.Drawing.Point(280, 32);
         this.label10.Name = "label10";
         this.label10.Size = new System.Drawing.Size(80, 16);
         this.label10.TabIndex = 25;
         this.label10.Text = "Wait Time  [ms]";
         // 
         // tbHoldTime
         // 
         this.tbHoldTime.Font = new System.Drawing.Font("Microsoft Sans Serif", 7F, ((System.Drawing.FontStyle)(0)), System.Drawing.GraphicsUnit.Point, ((System.Byte)(0)));
         this.tbHoldTime.Location = new System.Drawing.Point(368, 8);
         this.tbHoldTime.Name = "tbHoldTime";
         this.tbHoldTime.Size = new System.Drawing.Size(72, 18);
         this.tbHoldTime.TabIndex = 24;
         this.tbHoldTime.Text = "0";
         // 
         // label9
         // 
         this.label9.Font = new System.Drawing.Font("Microsoft Sans Serif", 7F, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, ((System.Byte)(0)));
         this.label9.Location = new System.Drawing.Point(280, 8);
         this.label9.Name = "label9";
         this.label9.Size = new System.Drawing.Size(80, 16);
         this.label9.TabIndex = 23;
         this.label9.Text = "Hold Time  [sec]";
         // 
         // lvRefresh
         // 
         this.lvRefresh.Columns.AddRange(new System.Windows.Forms.ColumnHeader[] {
                                                                                   this.chRefreshName,
                                                                                   this.chRefreshValues,
                                                                                   this.chRefreshErrors,
                                                                                   this.chRefreshQuality,
                                                                                   this.chRefreshTimestamp});
         this.lvRefresh.Font = new System.Drawing.Font("Microsoft Sans Serif", 7F, ((System.Drawing.FontStyle)(0)), System.Drawing.GraphicsUnit.Point, ((System.Byte)(0)));
         this.lvRefresh.FullRowSelect = true;
         this.lvRefresh.GridLines = true;
         this.lvRefresh.Location = new System.Drawing.Point(8, 152);
         this.lvRefresh.MultiSelect = false;
         this.lvRefresh.Name = "lvRefresh";
         this.lvRefresh.Size = new System.Drawing.Size(448, 296);
         this.lvRefresh.TabIndex = 12;
         this.lvRefresh.View = System.Windows.Forms.View.Details;
         this.lvRefresh.Click += new System.EventHandler(this.lvRefresh_Click);
         // 
         // chRefreshName
         // 
         this.chRefreshName.Text = "Item Name";
         this.chRefreshName.Width = 150;
         // 
         // chRefreshValues
         // 
         this.chRefreshValues.Text = "Values";
         this.chRefreshValues.Width = 150;
         // 
         // chRefreshErrors
         // 
         this.chRefreshErrors.Text = "Errors";
         this.chRefreshErrors.Width = 140;
         // 
         // chRefreshQuality
         // 
         this.chRefreshQuality.Text = "Quality";
         this.chRefreshQuality.Width = 100;
         // 
         // chRefreshTimestamp
         // 
         this.chRefreshTimestamp.Text = "Timestamp";
         this.chRefreshTimestamp.Width = 100;
         // 
         // tbRefreshRslt
         // 
         this.tbRefreshRslt.Font = new System.Drawing.Font("Microsoft Sans Serif", 7F, ((System.Drawing.FontStyle)(0)), System.Drawing.GraphicsUnit.Point, ((System.Byte)(0)));
         this.tbRefreshRslt.Location = new System.Drawing.Point(160, 64);
         this.tbRefreshRslt.Multiline = true;
         this.tbRefreshRslt.Name = "tbRefreshRslt";
         this.tbRefreshRslt.ScrollBars = System.Windows.Forms.ScrollBars.Both;
         this.tbRefreshRslt.Size = new System.Drawing.Size(296, 80);
         this.tbRefreshRslt.TabIndex = 11;
         this.tbRefreshRslt.Text = "";
         this.tbRefreshRslt.TextChanged += new System.EventHandler(this.tbRefresh_TextChanged);
         // 
         // buttRefresh
         // 
         this.buttRefresh.BackColor = System.Drawing.SystemColors.ActiveCaption;
         this.buttRefresh.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((System.Byte)(0)));
         this.buttRefresh.ForeColor = System.Drawing.SystemColors.HighlightText;
         this.buttRefresh.Location = new System.Drawing.Point(160, 8);
         this.buttRefresh.Name = "buttRefresh";
         this.buttRefresh.Size = new System.Drawing.Size(104, 24);
         this.buttRefresh.TabIndex = 7;
         this.buttRefresh.Text = "Refresh";
         // 
         // label11
         // 
         this.label11.Font = new System.Drawing.Font("Microsoft Sans Serif", 7F, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, ((System.Byte)(0)));
         this.label11.Location = new System.Drawing.Point(8, 8);
         this.label11.Name = "label11";
         this.label11.Size = new System.Drawing.Size(112, 16);
         this.label11.TabIndex = 30;
         this.label11.Text = "Subscription Handles";
         // 
         // pageGetStatus
         // 
         this.pageGetStatus.Controls.Add(this.tbCmdSrvStatus);
         this.pageGetStatus.Controls.Add(this.buttGetStatus);
         this.pageGetStatus.ForeColor = System.Drawing.SystemColors.ControlText;
         this.pageGetStatus.Location = new System.Drawing.Point(4, 22);
         this.pageGetStatus.Name = "pageGetStatus";
         this.pageGetStatus.Size = new System.Drawing.Size(464, 446);
         this.pageGetStatus.TabIndex = 3;
         this.pageGetStatus.Text = "Get Status";
         // 
         // tbCmdSrvStatus
         // 
         this.tbCmdSrvStatus.Font = new System.Drawing.Font("Microsoft Sans Serif", 7F, ((System.Drawing.FontStyle)(0)), System.Drawing.GraphicsUnit.Point, ((System.Byte)(0)));
         this.tbCmdSrvStatus.Location = new System.Drawing.Point(8, 40);
         this.tbCmdSrvStatus.Multiline = true;
         this.tbCmdSrvStatus.Name = "tbCmdSrvStatus";
         this.tbCmdSrvStatus.ScrollBars = System.Windows.Forms.ScrollBars.Both;
         this.tbCmdSrvStatus.Size = new System.Drawing.Size(448, 400);
         this.tbCmdSrvStatus.TabIndex = 5;
         this.tbCmdSrvStatus.Text = "";
         // 
         // buttGetStatus
         // 
         this.buttGetStatus.BackColor = System.Drawing.SystemColors.ActiveCaption;
         this.buttGetStatus.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((System.Byte)(0)));
         this.buttGetStatus.ForeColor = System.Drawing.SystemColors.HighlightText;
         this.buttGetStatus.Location = new System.Drawing.Point(8, 8);
         this.buttGetStatus.Name = "buttGetStatus";
         this.buttGetStatus.Size = new System.Drawing.Size(120, 24);
         this.buttGetStatus.TabIndex = 4;
         this.buttGetStatus.Text = "Get Status";
         // 
         // tpGetProperties
         // 
         this.tpGetProperties.Controls.Add(this.cbPropertyValues);
         this.tpGetProperties.Controls.Add(this.lvProperties);
         this.tpGetProperties.Controls.Add(this.cbAllProperties);
         this.tpGetProperties.Controls.Add(this.tbGetPropertiesResult);
         this.tpGetProperties.Controls.Add(this.buttGetProperties);
         this.tpGetProperties.Controls.Add(this.label12);
         this.tpGetProperties.Controls.Add(this.clbPropertyIds);
         this.tpGetProperties.Location = new System.Drawing.Point(4, 22);
         this.tpGetProperties.Name = "tpGetProperties";
         this.tpGetProperties.Size = new System.Drawing.Size(464, 446);
         this.tpGetProperties.TabIndex = 4;
         this.tpGetProperties.Text = "Get Properties";
         // 
         // cbPropertyValues
         // 
         this.cbPropertyValues.Font = new System.Drawing.Font("Microsoft Sans Serif", 7F, ((System.Drawing.FontStyle)(0)), System.Drawing.GraphicsUnit.Point, ((System.Byte)(0)));
         this.cbPropertyValues.Location = new System.Drawing.Point(152, 32);
         this.cbPropertyValues.Name = "cbPropertyValues";
         this.cbPropertyValues.Size = new System.Drawing.Size(112, 16);
         this.cbPropertyValues.TabIndex = 38;
         this.cbPropertyValues.Text = "Return Values";
         // 
         // lvProperties
         // 
         this.lvProperties.Columns.AddRange(new System.Windows.Forms.ColumnHeader[] {
                                                                                       this.colPropItem,
                                                                                       this.colPropId,
                                                                                       this.colPropValErr,
                                                                                       this.colPropDescr});
         this.lvProperties.Font = new System.Drawing.Font("Microsoft Sans Serif", 7F, ((System.Drawing.FontStyle)(0)), System.Drawing.GraphicsUnit.Point, ((System.Byte)(0)));
         this.lvProperties.FullRowSelect = true;
         this.lvProperties.GridLines = true;
         this.lvProperties.Location = new System.Drawing.Point(8, 152);
         this.lvProperties.MultiSelect = false;
         this.lvProperties.Name = "lvProperties";
         this.lvProperties.Size = new System.Drawing.Size(448, 288);
         this.lvProperties.TabIndex = 37;
         this.lvProperties.View = System.Windows.Forms.View.Details;
         // 
         // colPropItem
         // 
         this.colPropItem.Text = "Full Item Name";
         this.colPropItem.Width = 120;
         // 
         // colPropId
         // 
         this.colPropId.Text = "Property Id";
         // 
         // colPropValErr
         // 
         this.colPropValErr.Text = "Value/Error";
         this.colPropValErr.Width = 100;
         // 
         // colPropDescr
         // 
         this.colPropDescr.Text = "Property Description";
         this.colPropDescr.Width = 500;
         // 
         // cbAllProperties
         // 
         this.cbAllProperties.Font = new System.Drawing.Font("Microsoft Sans Serif", 7F, ((System.Drawing.FontStyle)(0)), System.Drawing.GraphicsUnit.Point, ((System.Byte)(0)));
         this.cbAllProperties.Location = new System.Drawing.Point(152, 8);
         this.cbAllProperties.Name = "cbAllProperties";
         this.cbAllProperties.Size = new System.Drawing.Size(112, 16);
         this.cbAllProperties.TabIndex = 36;
         this.cbAllProperties.Text = "Return all Properties";
         // 
         // tbGetPropertiesResult
         // 
         this.tbGetPropertiesResult.Font = new System.Drawing.Font("Microsoft Sans Serif", 7F, ((System.Drawing.FontStyle)(0)), System.Drawing.GraphicsUnit.Point, ((System.Byte)(0)));
         this.tbGetPropertiesResult.Location = new System.Drawing.Point(152, 56);
         this.tbGetPropertiesResult.Multiline = true;
         this.tbGetPropertiesResult.Name = "tbGetPropertiesResult";
         this.tbGetPropertiesResult.ScrollBars = System.Windows.Forms.ScrollBars.Both;
         this.tbGetPropertiesResult.Size = new System.Drawing.Size(304, 80);
         this.tbGetPropertiesResult.TabIndex = 35;
         this.tbGetPropertiesResult.Text = "";
         // 
         // buttGetProperties
         // 
         this.buttGetProperties.BackColor = System.Drawing.SystemColors.ActiveCaption;
         this.buttGetProperties.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((System.Byte)(0)));
         this.buttGetProperties.ForeColor = System.Drawing.SystemColors.HighlightText;
         this.buttGetProperties.Location = new System.Drawing.Point(296, 16);
         this.buttGetProperties.Name = "buttGetProperties";
         this.buttGetProperties.Size = new System.Drawing.Size(104, 24);
         this.buttGetProperties.TabIndex = 34;
         this.buttGetProperties.Text = "Get Properties";
         // 
         // label12
         // 
         this.label12.Font = new System.Drawing.Font("Microsoft Sans Serif", 7F, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, ((System.Byte)(0)));
         this.label12.Location = new System.Drawing.Point(16, 8);
         this.label12.Name = "label12";
         this.label12.Size = new System.Drawing.Size(112, 16);
         this.label12.TabIndex = 33;
         this.label12.Text = "Property Ids";
         // 
         // clbPropertyIds
         // 
         this.clbPropertyIds.CheckOnClick = true;
         this.clbPropertyIds.Font = new System.Drawing.Font("Microsoft Sans Serif", 7F, ((System.Drawing.FontStyle)(0)), System.Drawing.GraphicsUnit.Point, ((System.Byte)(0)));
         this.clbPropertyIds.Location = new System.Drawing.Point(8, 24);
         this.clbPropertyIds.Name = "clbPropertyIds";
         this.clbPropertyIds.Size = new System.Drawing.Size(128, 108);
         this.clbPropertyIds.TabIndex = 32;
         // 
         // columnHeader1
         // 
         this.columnHeader1.Text = "Item Name";
         this.columnHeader1.Width = 150;
         // 
         // columnHeader2
         // 
         this.columnHeader2.Text = "Values";
         this.columnHeader2.Width = 140;
         // 
         // columnHeader3
         // 
         this.columnHeader3.Text = "Errors";
         this.columnHeader3.Width = 130;
         // 
         // ctxAddSubscriptionItem
         // 
         this.ctxAddSubscriptionItem.MenuItems.AddRange(new System.Windows.Forms.MenuItem[] {
                                                                                               this.menuAddSubsCopy,
                                                                                               this.menuAddSubsAppend,
                                                                                               this.menuItem8,
                                                                                               this.menuAddSubsCopySel,
                                                                                               this.menuAddSubsAppendSel,
                                                                                               this.menuItem6,
                                                                                               this.menuAddSubsAdd,
                                                                                               this.menuItem7,
                                                                                               this.menuAddSubsClear});
         // 
         // menuAddSubsCopy
         // 
         this.menuAddSubsCopy.Index = 0;
         this.menuAddSubsCopy.Text = "Copy all Browse Items";
         // 
         // menuAddSubsAppend
         // 
         this.menuAddSubsAppend.Index = 1;
         this.menuAddSubsAppend.Text = "Append all Browse Items";
         // 
         // menuItem8
         // 
         this.menuItem8.Index = 2;
         this.menuItem8.Text = "-";
         // 
         // menuAddSubsCopySel
         // 
         this.menuAddSubsCopySel.Index = 3;
         this.menuAddSubsCopySel.Text = "Copy selected Browse Items";
         // 
         // menuAddSubsAppendSel
         // 
         this.menuAddSubsAppendSel.Index = 4;
         this.menuAddSubsAppendSel.Text = "Append selected Browse Items";
         // 
         // menuItem6
         // 
         this.menuItem6.Index = 5;
         this.menuItem6.Text = "-";
         // 
         // menuAddSubsAdd
         // 
         this.menuAddSubsAdd.Index = 6;
         this.menuAddSubsAdd.Text = "Add new item";
         // 
         // menuItem7
         // 
         this.menuItem7.Index = 7;
         this.menuItem7.Text = "-";
         // 
         // menuAddSubsClear
         // 
         this.menuAddSubsClear.Index = 8;
         this.menuAddSubsClear.Text = "Clear";
         // 
         // cmAddSubsErr
         // 
         this.cmAddSubsErr.MenuItems.AddRange(new System.Windows.Forms.MenuItem[] {
                                                                                     this.menuAddSubsErrClear});
         // 
         // menuAddSubsErrClear
         // 
         this.menuAddSubsErrClear.Index = 0;
         this.menuAddSubsErrClear.Text = "Clear All";
         // 
         // ctxGetProperties
         // 
         this.ctxGetProperties.MenuItems.AddRange(new System.Windows.Forms.MenuItem[] {
                                                                                         this.menuGetPropCopy,
                                                                                         this.menuGetPropAppend,
                                                                                         this.menuItem9,
                                                                                         this.menuGetPropCopySel,
                                                                                         this.menuGetPropAppendSel,
                                                                                         this.menuItem12,
                                                                                         this.menuGetPropAdd,
                                                                                         this.menuItem16,
                                                                                         this.menuGetPropClear});
         // 
         // menuGetPropCopy
         // 
         this.menuGetPropCopy.Index = 0;
         this.menuGetPropCopy.Text = "Copy all Browse Items";
         // 
         // menuGetPropAppend
         // 
         this.menuGetPropAppend.Index = 1;
         this.menuGetPropAppend.Text = "Append all Browse Items";
         // 
         // menuItem9
         // 
         this.menuItem9.Index = 2;
         this.menuItem9.Text = "-";
         // 
         // menuGetPropCopySel
         // 
         this.menuGetPropCopySel.Index = 3;
         this.menuGetPropCopySel.Text = "Copy selected Browse Items";
         // 
         // menuGetPropAppendSel
         // 
         this.menuGetPropAppendSel.Index = 4;
         this.menuGetPropAppendSel.Text = "Append selected Browse Items";
         // 
         // menuItem12
         // 
         this.menuItem12.Index = 5;
         this.menuItem12.Text = "-";
         // 
         // menuGetPropAdd
         // 
         this.menuGetPropAdd.Index = 6;
         this.menuGetPropAdd.Text = "Add new item";
         // 
         // menuItem16
         // 
         this.menuItem16.Index = 7;
         this.menuItem16.Text = "-";
         // 
         // menuGetPropClear
         // 
         this.menuGetPropClear.Index = 8;
         this.menuGetPropClear.Text = "Clear";
         // 
         // cbServiceUrl
         // 
         this.cbServiceUrl.AllowDrop = true;
         this.cbServiceUrl.Font = new System.Drawing.Font("Microsoft Sans Serif", 8F, ((System.Drawing.FontStyle)(0)), System.Drawing.GraphicsUnit.Point, ((System.Byte)(0)));
         this.cbServiceUrl.ImeMode = System.Windows.Forms.ImeMode.Off;
         this.cbServiceUrl.Location = new System.Drawing.Point(8, 8);
         this.cbServiceUrl.MaxDropDownItems = 15;
         this.cbServiceUrl.Name = "cbServiceUrl";
         this.cbServiceUrl.Size = new System.Drawing.Size(472, 21);
         this.cbServiceUrl.TabIndex = 13;
         this.cbServiceUrl.SelectedIndexChanged += new System.EventHandler(this.cbServiceUrl_SelectedIndexChanged);
         this.cbServiceUrl.Leave += new System.EventHandler(this.cbServiceUrl_Leave);
         // 
         // label13
         // 
         this.label13.Font = new System.Drawing.Font("Microsoft Sans Serif", 7F, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, ((System.Byte)(0)));
         this.label13.Location = new System.Drawing.Point(8, 32);
         this.label13.Name = "label13";
         this.label13.Size = new System.Drawing.Size(80, 16);
         this.label13.TabIndex = 14;
         this.label13.Text = "Service URL";
         // 
         // menuErrorLookup
         // 
         this.menuErrorLookup.Index = 3;
         this.menuErrorLookup.Text = "Error Lookup";
         this.menuErrorLookup.Click += new System.EventHandler(this.menuErrorLookup_Click);
         // 
         // Form1
         // 
         this.AutoScaleBaseSize = new System.Drawing.Size(5, 13);
         this.BackColor = System.Drawing.SystemColors.ActiveBorder;
         this.ClientSize = new System.Drawing.Size(744, 537);
         this.Controls.Add(this.label13);
         this.Controls.Add(this.cbServiceUrl);
         this.Controls.Add(this.pageGetProperties);
         this.Controls.Add(this.statusBar1);
         this.Controls.Add(this.groupBox3);
         this.HelpButton = true;
         this.Icon = ((System.Drawing.Icon)(resources.GetObject("$this.Icon")));
         this.Menu = this.mainMenu1;
         this.Name = "Form1";
         this.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide;
         this.Text = "OPCXML-DA Test Client";
         this.groupBox3.ResumeLayout(false);
         this.groupBox4.ResumeLayout(false);
         ((System.ComponentModel.ISupportInitialize)(this.statusBarAccess)).EndInit();
         ((System.ComponentModel.ISupportInitialize)(this.statusBarSpace)).EndInit();
         ((System.ComponentModel.ISupportInitialize)(this.statusBarURL)).EndInit();
         this.pageGetProperties.ResumeLayout(false);
         this.pageReadWrite.ResumeLayout(false);
         this.pageSubscriptions.ResumeLayout(false);
         this.pageSubscriptionPoll.ResumeLayout(false);
         this.pageGetStatus.ResumeLayout(false);
         this.tpGetProperties.ResumeLayout(false);
         this.ResumeLayout(false);

      }
      #endregion
      /// <summary>
      /// The main entry point for the application.
      /// </summary>
      [STAThread]
      static void Main() 
      {
         // Runs the message loop on a new Form1 until it closes. The STAThread attribute on Main
         // is required by Windows Forms.
         Application.Run(new Form1());
      }

      /// <summary>
      /// Sends GetStatus and formats the returned ServerStatus and reply timing into the status
      /// box. Any exception, whether from the network, a SOAP fault or a missing array in the
      /// reply, is caught, and its message replaces the text.
      /// </summary>
      private void ButtonGetSrvStatus_Click(object sender, System.EventArgs e)
      {
         OpcXmlDaSrv Service = new OpcXmlDaSrv();
         ReplyBase rb = new ReplyBase();
         ServerStatus ss = new ServerStatus();
         try
            {
            statusBarAccess.Text = "Waiting for Service Reply";
            tbCmdSrvStatus.Text = "";
            // Update repaints at once so "Waiting for Service Reply" is visible. The call that
            // follows is synchronous and blocks the UI thread until the reply arrives.
            this.Update();
            rb = Service.GetStatus(LocaleId, ClientHandle, out ss);
            statusBarAccess.Text = "";
            string lcid = "";
            // Joins the locale ids with a comma and two spaces, for example "en-US,  de-DE". If
            // the reply carries no array, foreach throws and the catch shows the message.
            foreach (string l in ss.SupportedLocaleIDs)
            {
               if (lcid != "")
                  lcid += ",  ";
               lcid += l;
            }

            string iv = "";
            // Same join for the interface versions; each enum value is printed by its name.
            foreach(interfaceVersion i in ss.SupportedInterfaceVersions)
            {
               if (iv != "")
                  iv += ",  ";
               iv += i;
            }
            // MsTimeString keeps only the time of day, so start times on other days show no date.
            string servstarttime = "Server started at :\t" + MsTimeString(ss.StartTime) + "\r\n";
            string servstate = "Server State :\t" + rb.ServerState + "\r\n";
            string rcvtime = "Receive Time :\t" + MsTimeString(rb.RcvTime) + "\r\n";
            string replytime = "Reply Time :\t" + MsTimeString(rb.ReplyTime) + "\r\n";
            tbCmdSrvStatus.Text =
               "Vendor :     \t" + ss.VendorInfo + 
               "\r\nProduct Version :\t" +  ss.ProductVersion +
               "\r\nStatus Info :\t" + ss.StatusInfo +
               "\r\nInterface Version :\t" + iv +
               "\r\nLocale Ids     :\t" + lcid +
               "\r\n" + servstarttime + "\r\n" + servstate + rcvtime + replytime +
               "Revised Locale Id:\t" + rb.RevisedLocaleID;
         }
         catch(Exception ex)
         {
            tbCmdSrvStatus.Text = ex.Message;
            statusBarAccess.Text = "";
         }
      }

      /// <summary>
      /// Reads the "ServiceURL" app setting. AppSettingsReader.GetValue throws when the key is
      /// missing, and the catch maps that to null, so callers treat null as "keep the current
      /// value".
      /// </summary>
      public string GetServiceURLConfig()
      {
         object val;

         try
            {
               // Get the AppSettings section.
               AppSettingsReader appreader = new AppSettingsReader();

               val = appreader.GetValue("ServiceURL", typeof(string));
            }
         catch
         {
            val = null;
         }
         if (val == null)
         {
            return(null);
         }
         return(val.ToString());

      }
      /// <summary>
      /// Static accessor for the current endpoint, for code that has no Form1 reference.
      /// </summary>
      public static string GetServiceURL()
      {
         return(ServiceURL);
      }


      /// <summary>
      /// Same lookup for "LocaleId". The reader is created outside the try, so only a failing
      /// GetValue is mapped to null.
      /// </summary>
      public string GetLocaleIdConfig()
      {

      
         // Get the AppSettings section.

         AppSettingsReader appreader = new AppSettingsReader();

         object val;
         try
         {
            val = appreader.GetValue("LocaleId", typeof(string));
         }
         catch
         {
            val = null;
         }

         if (val == null)
         {
            return(null);
         }
         return(val.ToString());

         
      }

      /// <summary>
      /// Same lookup for "WritePassword". A null result turns off the password check in
      /// ButtonWrite_Click.
      /// </summary>
      public string GetWritePasswordConfig()
      {


         // Get the AppSettings section.

         AppSettingsReader appreader = new AppSettingsReader();

         object val;
         try
         {
            val = appreader.GetValue("WritePassword", typeof(string));
         }
         catch
         {
            val = null;
         }

         if (val == null)
         {
            return(null);
         }

         return(val.ToString());


      }

      /// <summary>
      /// Sends one Browse request built from the browse panel: the path text from the combo, the
      /// branch/item/all filter, the element name filter and, optionally, property ids. Each
      /// returned element becomes one text line in tbBrowse.
      /// </summary>
      private void ButtonBrowse_Click(object sender, System.EventArgs e)
      {
         OpcXmlDaSrv Service = new OpcXmlDaSrv();

         BrowseElement [] browseElements;
         OPCError [] errors;
         bool moreElements;
         ReplyBase rb;

         // A null continuation point starts at the beginning. Only this one request is sent, so at
         // most the first batch of up to 100 elements is shown.
         String ContinuationPoint = null;
         // Defaults to all elements; the branches or items radio button narrows it.
         browseFilter filter = browseFilter.all;
         if (rbBrowseBranches.Checked)
            filter = browseFilter.branch;
         else if (rbBrowseItem.Checked)
            filter = browseFilter.item;

         bool allProperties = false;
         bool propertyValues = false;
         
         XmlQualifiedName [] PropIds = null;

         // Properties are requested only when "Return sel. Propert." is checked. Their settings
         // come from the Get Properties page: the checked ids and its "all properties" and "return
         // values" boxes.
         if (cbBrowseProperties.Checked)
         {
            allProperties = cbAllProperties.Checked;
            propertyValues = cbPropertyValues.Checked;
            GetPropertyIdsDef( out PropIds);
         }

         statusBarAccess.Text = "Waiting for Service Reply";
         tbBrowseReply.Text = "";
         this.Update();
         // Taken just before the call, so the report can set client send time against the server's
         // receive and reply times.
         DateTime clientReqTime = DateTime.Now;
         try
         {
            // The combo text goes as the item name with a null item path, at most 100 elements,
            // the chosen filter, the name filter and an empty vendor filter. The true argument
            // asks the server to return error text.
            rb = Service.Browse(PropIds, LocaleId, ClientHandle, 
               null, cbBrowseItemPath.Text, ref ContinuationPoint, 
               100, filter, tbBrowseNameFilter.Text, "", 
               allProperties, propertyValues, true, 
               out browseElements, out errors, out moreElements);
            DateTime clientReplyTime = DateTime.Now;
            statusBarAccess.Text = "";
            string str = "";
            str += "Server State: \t\t" + rb.ServerState.ToString() +"\r\n" +
            "Client request at: \t\t" + MsTimeString(clientReqTime) + "\r\n" +
            "Server received at: \t\t" + MsTimeString(rb.RcvTime) + "\r\n" +
            "Server replied at: \t\t" + MsTimeString(rb.ReplyTime) + "\r\n" +
            "Client received reply at: \t" + MsTimeString(clientReplyTime);
            
            // Each non-null error adds one line with its id name and text; null entries are
            // skipped.
            foreach (OPCError err in errors)
            {
               if (err != null)
                  str += "\r\n" + err.ID.Name + "     " + err.Text; 
            }
            tbBrowseReply.Text = str;

            string s = "";
            // Items are indented two spaces and branches get "+ ". With "Show Path + Name"
            // checked, ItemPath and ItemName are joined directly, so a branch "Dev1" under path
            // "Plant/" becomes "+ Plant/Dev1". The copy menus strip exactly two characters, so
            // both prefixes must stay two characters long.
            foreach(BrowseElement be in browseElements)
            {
               if (be != null)
               {
                  if (be.IsItem)
                  {
                     if (cbBrowseFullNames.Checked )
                        s += "  " + be.ItemPath + be.ItemName +"\r\n";
                     else
                        s += "  " + be.ItemName + "\r\n";
                  }
                  else
                  {
                     if (cbBrowseFullNames.Checked )
                        s += "+ " + be.ItemPath + be.ItemName +"\r\n";
                     else
                        s += "+ " + be.ItemName + "\r\n";
                  }
               }
            }
            tbBrowse.Text = s;
            // Properties returned with the browse are listed on the Get Properties page; that
            // checkbox's handler cleared the list beforehand.
            if (cbBrowseProperties.Checked)
            {
               PropertyData.ListProperties(ref lvProperties, browseElements);
            }
         }
         catch (Exception ex)
         {
            // On failure the browse text is cleared, so stale lines cannot be copied into the
            // request lists.
            tbBrowseReply.Text = ex.Message;
            tbBrowse.Text = "";
            statusBarAccess.Text = "";
         }
      }


      /// <summary>
      /// Sends one Read for every row of the Read/Write list, using the row text as the item name.
      /// Results are written back into each row's value, error, quality and timestamp columns.
      /// </summary>
      private void ButtonRead_Click(object sender, System.EventArgs e)
      {
         int numberOfRows = lvRWData.Items.Count;
         // prepare data structures
         ReadRequestItemList items = new ReadRequestItemList();
         // The array is sized to the row count, so an empty list sends an empty request.
         items.Items = new ReadRequestItem[numberOfRows];
         int i = 0;
         // read Items from browse results
         foreach (ListViewItem lvi in lvRWData.Items)
         {
            items.Items[i] = new ReadRequestItem();
            // The client item handle is left empty. Results are matched to rows by position, not
            // by handle.
            items.Items[i].ClientItemHandle = "";
            items.Items[i].ItemName = lvi.Text;
            // delete all results except first ([0])
            while (lvRWData.Items[i].SubItems.Count > 1)
               lvRWData.Items[i].SubItems.RemoveAt(1);
            i++;
         }
         RequestOptions ro = new RequestOptions();
         // Asks the server to return item names and timestamps, which the timestamp column shows.
         ro.ReturnItemTime = true;
         ro.ReturnItemName = true;
         ro.LocaleID = LocaleId;
         ro.ClientRequestHandle = ClientHandle;

         //Do Service.Read
         ReplyItemList results;
         OPCError[] errors;
         ReplyBase rb;

         OpcXmlDaSrv Service;
         DateTime clientReqTime;
         String str;
         try
         {
            Service = new OpcXmlDaSrv();
            statusBarAccess.Text = "Waiting for Service Reply";
            tbCmdResult.Text = "";
            this.Update();
            clientReqTime = DateTime.Now;
            // Synchronous call; the form does not respond until the reply or an exception arrives.
            rb = Service.Read(ro, items, out results, out errors);
            DateTime clientReplyTime = DateTime.Now;
            statusBarAccess.Text = "";
            str = "";
            str += "Server State: \t\t" + rb.ServerState.ToString() +"\r\n" +
               "Client request at: \t\t" + MsTimeString(clientReqTime) + "\r\n" +
               "Server received at: \t\t" + MsTimeString(rb.RcvTime) + "\r\n" +
               "Server replied at: \t\t" + MsTimeString(rb.ReplyTime) + "\r\n" +
               "Client received reply at: \t" + MsTimeString(clientReplyTime);
           
               foreach (OPCError err in errors)
            {
               if (err != null)
                  str += "\r\n" + err.ID.Name + "     " + err.Text;
            }
            tbCmdResult.Text = str;

            i = 0;
            // The k-th result goes to the k-th row, so the reply must keep the request's order and
            // count. An extra result would index past the rows and throw into the catch.
            foreach (ItemValue itemValue in results.Items)
            {
               // With a value, Tag keeps the raw object and the columns become value text, empty
               // error, quality and timestamp. Without a value, the value column stays empty and
               // the ResultID name fills the error column.
               if ( itemValue.Value != null)
               {
                  lvRWData.Items[i].Tag = itemValue.Value;
                  lvRWData.Items[i].SubItems.Add(itemValue.Value.ToString());
                  lvRWData.Items[i].SubItems.Add("");
                  // Only the quality field is shown, by its enum name.
                  lvRWData.Items[i].SubItems.Add( itemValue.Quality.QualityField.ToString());
                  if (itemValue.TimestampSpecified)
                     lvRWData.Items[i].SubItems.Add(itemValue.Timestamp.ToString());
                  else
                     lvRWData.Items[i].SubItems.Add("");
               }
               else
               {
                  lvRWData.Items[i].SubItems.Add("");
                  lvRWData.Items[i].SubItems.Add(itemValue.ResultID.Name);
                  lvRWData.Items[i].SubItems.Add("");
                  lvRWData.Items[i].SubItems.Add("");
               }
               i++;
            }
         }
         catch (Exception ex)
         {
            tbCmdResult.Text = ex.Message;
            statusBarAccess.Text = "";
         }
      }

      /// <summary>
      /// Checks the write password, then sends one Write for every row whose value column is
      /// non-empty. Result codes are appended to the matching rows.
      /// </summary>
      private void ButtonWrite_Click(object sender, System.EventArgs e)
      {
        string pw = GetWritePasswordConfig();
        // With no configured password the check is skipped. Otherwise the box must match the
        // setting exactly before anything is written.
        if (pw != null && pw != tbWritePW.Text)
        {
          tbCmdResult.Text = "Wrong Password";
          return;
        }
        
        

        int numberOfRows = lvRWData.Items.Count;
         // prepare data structures
         int[] index = new int[numberOfRows];
         WriteRequestItemList items = new WriteRequestItemList();
         // Sized to all rows; when some rows are skipped, the slots from j onward stay null in the
         // request.
         items.Items = new ItemValue[numberOfRows];
         int i = 0;
         int j = 0;

         // do not write items without values!
         foreach (ListViewItem lvi in lvRWData.Items)
         {
            // Rows with no value column, or an empty one, are not written.
            if (lvi.SubItems.Count > 1)
               if (lvi.SubItems[1].Text != "")
            {
               // index maps the j-th written item back to its row i. If only rows 0 and 2 have
               // values, index becomes [0, 2] and j ends at 2.
               index[j] = i;

               items.Items[j] = new ItemValue();
               items.Items[j].ClientItemHandle = "";
               items.Items[j].ItemName = lvi.Text;
               items.Items[j].ClientItemHandle = "";
               // The value is sent as text with the VT_STR qualifier, leaving conversion to the
               // item's own type to the server.
               items.Items[j].Value = lvi.SubItems[1].Text;
               items.Items[j].ValueTypeQualifier = new XmlQualifiedName("VT_STR");
               // delete all results except first ([0])
               while (lvi.SubItems.Count > 2)
                  lvi.SubItems.RemoveAt(2);
               j++;
            }
            i++;
         }
         RequestOptions ro = new RequestOptions();
            ro.ReturnItemTime = true;
            ro.ReturnItemName = true;
            ro.LocaleID = LocaleId;
         ro.ClientRequestHandle = ClientHandle;
         ReplyItemList results;
         OPCError[] errors;
         ReplyBase rb;
         OpcXmlDaSrv Service;
         DateTime clientReqTime;
         string str;

        statusBarAccess.Text = "Waiting for Service Reply";
        tbCmdResult.Text = "";
        this.Update();
         try
         {
            Service = new OpcXmlDaSrv();
            clientReqTime = DateTime.Now;
            // The false argument asks the server not to return the written values; only result
            // codes are read back.
            rb = Service.Write(ro, items, false, out results, out errors);
            DateTime clientReplyTime = DateTime.Now;
            statusBarAccess.Text = "";
            str = "";
            str += "Server State: \t\t" + rb.ServerState.ToString() +"\r\n" +
               "Client request at: \t\t" + MsTimeString(clientReqTime) + "\r\n" +
               "Server received at: \t\t" + MsTimeString(rb.RcvTime) + "\r\n" +
               "Server replied at: \t\t" + MsTimeString(rb.ReplyTime) + "\r\n" +
               "Client received reply at: \t" + MsTimeString(clientReplyTime);
            foreach (OPCError err in errors)
            {
               if (err != null)
                  str += "\r\n" + err.ID.Name + "     " + err.Text;
            }
            tbCmdResult.Text = str;
                  
            i = 0;
            j = 0;
            // Results are walked in request order. The while loop advances i to index[j], so with
            // index [0, 2] the first result goes to row 0 and the second to row 2.
            foreach (ItemValue itemValue in results.Items)
            {
               while (i < index[j])    // find right line
                  i++;
               // Only a result code is shown. It lands in the third column, the error column,
               // because the loop above removed everything after the value.
               if (itemValue.ResultID != null)
                  lvRWData.Items[i].SubItems.Add(itemValue.ResultID.Name);
               i++;        
               j++;         // next written item
            }
         }
         catch (Exception ex)
         {
            tbCmdResult.Text = ex.Message;
            statusBarAccess.Text = "";
         }
      }
      /// <summary>
      /// Maps the caret in the browse text to its line and widens the selection to whole lines. If
      /// the caret's line is a branch, its name without "+ " is pushed onto the path history and
      /// selected.
      /// </summary>
      private void tbBrowse_Click(object sender, System.EventArgs e)
      {
         int selStart = tbBrowse.SelectionStart;
         int selEnd = selStart + tbBrowse.SelectionLength;
         int end = 0;
         string s;

         s = tbBrowse.Text;

         // A caret at the very end of the text is moved back one so it indexes a real character.
         if (selStart >= tbBrowse.TextLength)
            selStart -= 1;

         if (selStart < 0) return;

         // Characters below 0x20 are the line break characters. Up to two steps back move off a
         // "\r\n" pair, so a caret at a line end counts as inside that line.
         if (s[selStart] < 0x20)
            selStart -= 1;

         if (selStart < 0) return;

         if (s[selStart] < 0x20)
            selStart -= 1;

         if (selStart < 0) return;
         int start;
         // Scans back to the control character before the line. start then points just past it, or
         // stays 0 on the first line.
         for (start = selStart;  s[start] >= 0x20; start--)
         {
            if (start == 0) break;
         }
         if (start != 0)
            start += 1;

         // end stops at the next control character or the end of the text, giving the caret's own
         // line.
         for (end = selStart; (end < s.Length) && (s[end] >= 0x20); end++) ;

         int selLineEnd;
         // Extends the selection end to the end of its line, so the "selected" copy menus see
         // whole lines even when the user dragged over part of one.
         for (selLineEnd = selEnd; (selLineEnd < s.Length) && (s[selLineEnd] >= 0x20); selLineEnd++) ;

         tbBrowse.Select(start, selLineEnd - start); // selects the whole lines

         // For text "+ A\r\n  B", a click inside "A" gives the line "+ A", and "A" is pushed as
         // the next browse path.
         string line = s.Substring(start, end - start);
         if (line.StartsWith("+ "))
         {
            // Mono keeps the selected index when an item is inserted before it, so clear it
            // first or selecting index 0 changes nothing.
            cbBrowseItemPath.SelectedIndex = -1;
            cbBrowseItemPath.Items.Insert(0, line.Substring(2));
            cbBrowseItemPath.SelectedIndex = 0;
         }      
      }

      private void cbBrowseItemPath_KeyPress(object sender, System.Windows.Forms.KeyPressEventArgs e)
      {
         // Key 13 is Enter. The typed text goes to the top of the history and is selected;
         // duplicates are not checked.
         if (e.KeyChar == 13) // Carriage Return
         {
            string s = cbBrowseItemPath.Text;
            cbBrowseItemPath.Items.Insert(0, s);
            cbBrowseItemPath.SelectedIndex = 0;
         }
      }

      private void btnBrowseClear_Click(object sender, System.EventArgs e)
      {
        // After clearing, the next browse sends an empty item name.
        cbBrowseItemPath.Items.Clear();
        cbBrowseItemPath.Text = "";
      }

      private void lvRWData_Click(object sender, System.EventArgs e)
      {
         // The click follows a selection and opens the editor for the first selected row, if any.
         if (lvRWData.SelectedIndices.Count > 0)
         {
            // RWItemModify receives the list and the selected row index, so it can work on that
            // row directly.
            RWItemModify DlgRWItem = new RWItemModify(ref this.lvRWData, lvRWData.SelectedIndices[0]);
            DlgRWItem.Location = this.Location + new Size(50,350);
            DlgRWItem.ShowDialog();
         }
      }

      private void lvRWData_ColClick(object sender, System.Windows.Forms.ColumnClickEventArgs e)
      {
         int col = e.Column;
         // The menus appear at x offsets 20, 170 and 320 inside the list, roughly under the first
         // three columns, which are 150, 150 and 140 pixels wide. Quality and timestamp headers
         // open nothing.
         switch(col)
         {
         case 0: // items
            this.ctxMenuRWDataItem.Show(this.lvRWData, new Point(20, 5)) ;
            break;
         case 1: // value
            this.ctxMenuRWDataValue.Show(this.lvRWData, new Point(170, 5)) ;
            break;
         case 2: // errors
            this.ctxMenuRWDataError.Show(this.lvRWData, new Point(320, 5)) ;
            break;
         default:
            break;
         }
      }

      private void menuRWItemClear_Click(object sender, System.EventArgs e)
      {
         lvRWData.Items.Clear();      
      }

      private void menuRWItemAdd_Click(object sender, System.EventArgs e)
      {
         // Adds a placeholder row named "new" with image index 0, to be renamed with the row
         // editor.
         lvRWData.Items.Add("new", 0);
      }

      private void menuRWItemCopy_Click(object sender, System.EventArgs e)
      {
         // Copy means clear and then append.
         lvRWData.Items.Clear();
         menuRWItemAppend_Click( sender,  e);
      }

      private void menuRWItemAppend_Click(object sender, System.EventArgs e)
      {
         // Every non-empty line that is not a branch is added with its first two characters
         // removed, so "  Tag1" becomes "Tag1", or "Plant/Tag1" when full names were shown.
         string[] s = tbBrowse.Lines;
         foreach (string ss in s)
         {
            if (ss.Length >0 && !ss.StartsWith("+ "))
               lvRWData.Items.Add(ss.Substring(2), 0);
         }
      }

      private void menuRWItemCopySel_Click(object sender, System.EventArgs e)
      {
         lvRWData.Items.Clear();
         menuRWItemAppendSel_Click( sender,  e);
      }

      private void menuRWItemAppendSel_Click(object sender, System.EventArgs e)
      {
         // Splits the selected text into pieces at control characters and adds each piece as an
         // item, applying the same rules as the full append.
         string s = tbBrowse.SelectedText;
         int i=0;
         while (i < s.Length)
         {
            string ss="";
            // Collects characters up to the next line break, so "  A\r\n  B" yields "  A" and then
            // "  B".
            while (i < s.Length && s[i] >= 0x20)
            {
               if (s[i] >= 0x20)
                  ss += s[i];
               i++;
            }
            // Skips the one control character that ended the piece. The second character of a
            // "\r\n" pair then yields an empty piece, which is dropped below.
            if (i < s.Length) i++;

            if (ss.Length >0 && !ss.StartsWith("+ "))
                  lvRWData.Items.Add(ss.Substring(2), 0);
         }
      }

      private void menuRWValueClear_Click(object sender, System.EventArgs e)
      {
         // The value column is replaced by an empty subitem rather than removed, so the error,
         // quality and timestamp columns keep their positions.
         for(int i = 0; i < lvRWData.Items.Count; i++)
            if (lvRWData.Items[i].SubItems.Count > 1)
            {
               lvRWData.Items[i].SubItems.RemoveAt(1);
               lvRWData.Items[i].SubItems.Insert(1, new ListViewItem.ListViewSubItem());
            }
      }

      private void menuRWErrorClear_Click(object sender, System.EventArgs e)
      {
         // Removing column 2 moves quality and timestamp one column to the left in every row that
         // had an error column.
         for(int i = 0; i < lvRWData.Items.Count; i++)
         if (lvRWData.Items[i].SubItems.Count > 2)
            lvRWData.Items[i].SubItems.RemoveAt(2);
      }

      private void tbRefresh_TextChanged(object sender, System.EventArgs e)
      {

      }

      private void tpGetProperties_Paint(object sender, System.Windows.Forms.PaintEventArgs e)
      {
         // Filled only while empty, so later repaints keep the user's check marks. Until the page
         // is first painted, GetPropertyIdsDef sees no ids and returns 0.
         if (clbPropertyIds.Items.Count == 0)
         {
            clbPropertyIds.Items.Clear();
            clbPropertyIds.Items.AddRange(PropertyData.PropertyIdDef);
         }
      }

      private void lvSubscriptionAdd_Click(object sender, System.EventArgs e)
      {
         if (lvSubscriptionAdd.SelectedIndices.Count > 0)
         {
            // Same row editor as the Read/Write list, here working on the subscription item list.
            RWItemModify DlgRWItem = new RWItemModify( ref this.lvSubscriptionAdd, lvSubscriptionAdd.SelectedIndices[0]);
            DlgRWItem.Location = this.Location + new Size(50,350);
            DlgRWItem.ShowDialog();
         }
      }

      private void lvSubscriptionAdd_ColClick(object sender, System.Windows.Forms.ColumnClickEventArgs e)
      {
         int col = e.Column;
         // Only the item column has a menu on this page.
         if (col == 0) // items
            ctxAddSubscriptionItem.Show(lvSubscriptionAdd, new Point(20, 5)) ;
      }

      private void menuSubsAddClear_Click(object sender, System.EventArgs e)
      {
         lvSubscriptionAdd.Items.Clear();
      }

      private void menuAddSubsAdd_Click(object sender, System.EventArgs e)
      {
         // Placeholder row to be renamed with the row editor.
         lvSubscriptionAdd.Items.Add("new", 0);
         
      }

      private void menuAddSubsCopy_Click(object sender, System.EventArgs e)
      {
         // Copy means clear and then append, as on the Read/Write page.
         lvSubscriptionAdd.Items.Clear();
         menuAddSubsAppend_Click( sender,  e);
      }

      private void menuAddSubsAppend_Click(object sender, System.EventArgs e)
      {
         // Same two-character prefix strip as the Read/Write append.
         string[] s = tbBrowse.Lines;
         foreach (string ss in s)
         {
            if (ss.Length >0 && !ss.StartsWith("+ "))
               lvSubscriptionAdd.Items.Add(ss.Substring(2), 0);
         }
      }

      private void menuAddSubsCopySel_Click(object sender, System.EventArgs e)
      {
         lvSubscriptionAdd.Items.Clear();
         menuAddSubsAppendSel_Click(sender,  e);
      }

      private void menuAddSubsAppendSel_Click(object sender, System.EventArgs e)
      {
         // Same line splitting as menuRWItemAppendSel_Click, targeting the subscription list.
         string s = tbBrowse.SelectedText;
         int i=0;
         while (i < s.Length)
         {
            string ss="";
            while (i < s.Length && s[i] >= 0x20)
            {
               if (s[i] >= 0x20)
                  ss += s[i];
               i++;
            }
            if (i < s.Length) i++;

            if (ss.Length >0 && !ss.StartsWith("+ "))
               lvSubscriptionAdd.Items.Add(ss.Substring(2), 0);
         }
      }

      private void menuAddSubsClear_Click(object sender, System.EventArgs e)
      {
         lvSubscriptionAdd.Items.Clear();
      }

      private void menuAddSubsErrClear_Click(object sender, System.EventArgs e)
      {
         // Removes the error column, the only column after the item name on this page.
         for(int i = 0; i < lvSubscriptionAdd.Items.Count; i++)
            if (lvSubscriptionAdd.Items[i].SubItems.Count > 1)
               lvSubscriptionAdd.Items[i].SubItems.RemoveAt(1);
      }

      private void ButtonSubscriptionAdd_Click(object sender, System.EventArgs e)
      {
         // Builds a SubscriptionDef from the page fields and one request item per row, then sends
         // Subscribe. The new handle is recorded in SubscrDefs and both handle lists, errors go
         // into the rows, and, if asked, the returned values go into the refresh list.
         int numberOfRows = lvSubscriptionAdd.Items.Count;
         // prepare data structures

         SubscriptionDef sd = new SubscriptionDef();
         sd.sList = new SubscribeRequestItemList();
         sd.sList.Items = new SubscribeRequestItem[numberOfRows];
         // The rate fields are stored as raw text, so selecting the handle later restores the
         // boxes exactly as typed.
         sd.PingRate = this.tbPingrate.Text;
         sd.SamplingRate = this.tbSamplingRate.Text;
         sd.DeadBand = this.tbDeadband.Text;
         sd.Buffering = this.cbBuffering.Checked;
         sd.ValuesOnReturn = this.cbValuesOnReturn.Checked;

         int i = 0;
         try
         {
            foreach (ListViewItem lvi in lvSubscriptionAdd.Items)
            {
               sd.sList.Items[i] = new SubscribeRequestItem();
               // The client item handle is the row index as text: "0", "1", and so on.
               sd.sList.Items[i].ClientItemHandle = i.ToString();
               // An empty deadband text sends no deadband; any other text must parse as a number, or
               // the conversion throws and the request is not sent.
               if (this.tbDeadband.Text == "")
                  sd.sList.Items[i].DeadbandSpecified = false;
               else
               {
                  sd.sList.Items[i].DeadbandSpecified = true;
                  sd.sList.Items[i].Deadband = Convert.ToSingle( this.tbDeadband.Text);
               }
               // Buffering is marked as specified, so the checkbox state is sent for each item
               // whether checked or not.
               sd.sList.Items[i].EnableBuffering = this.cbBuffering.Checked;
               sd.sList.Items[i].EnableBufferingSpecified = true;
               sd.sList.Items[i].ItemName = lvi.Text;
               // The sampling rate must parse as an integer; a non-numeric entry throws here, and the
               // message is shown as the result.
               sd.sList.Items[i].RequestedSamplingRate = Convert.ToInt32(this.tbSamplingRate.Text);
               sd.sList.Items[i].RequestedSamplingRateSpecified = true;
               // delete all results except first ([0])
               while (lvSubscriptionAdd.Items[i].SubItems.Count > 1)
                  lvSubscriptionAdd.Items[i].SubItems.RemoveAt(1);
               i++;
            }

            RequestOptions ro = new RequestOptions();
            ro.ReturnItemTime = true;
            ro.ReturnItemName = true;
            ro.LocaleID = LocaleId;
            ro.ClientRequestHandle =ClientHandle;

            string subsHandle;
            SubscribeReplyItemList results;
            OPCError[] errors;
            ReplyBase rb;
            OpcXmlDaSrv Service;
            DateTime clientReqTime;
            string str;
            bool returnValues = this.cbValuesOnReturn.Checked;
            statusBarAccess.Text = "Waiting for Service Reply";
            tbSubscriptionRslt.Text = "";
            this.Update();
            Service = new OpcXmlDaSrv();
            clientReqTime = DateTime.Now;
            // The ping rate text is converted here; non-numeric text throws before the request is
            // sent, after the error columns have already been cleared.
            rb = Service.Subscribe(ro, sd.sList, returnValues, 
               Convert.ToInt32(sd.PingRate), out results, 
               out errors, out subsHandle);
            DateTime clientReplyTime = DateTime.Now;
            statusBarAccess.Text = "";
            str = "";
            str += "Server State: \t\t" + rb.ServerState.ToString() +"\r\n" +
               "Client request at: \t\t" + MsTimeString(clientReqTime) + "\r\n" +
               "Server received at: \t\t" + MsTimeString(rb.RcvTime) + "\r\n" +
               "Server replied at: \t\t" + MsTimeString(rb.ReplyTime) + "\r\n" +
               "Client received reply at: \t" + MsTimeString(clientReplyTime);
            foreach (OPCError err in errors)
            {
               if (err != null)
                  str += "\r\n" + err.ID.Name + "     " + err.Text;
            }
            tbSubscriptionRslt.Text = str;

            // The request handle is kept so the cancel can send the same value back.
            sd.SubscriptionHandle = subsHandle;
            sd.ClientReqHandle = ro.ClientRequestHandle;
            SubscrDefs.Add( sd);
            // The new handle goes to the top of both lists and is selected and checked, so the
            // next cancel or refresh targets it by default.
            // Mono keeps the selected index when an item is inserted before it, so clear it
            // first or selecting index 0 changes nothing.
            cbSelHandle.SelectedIndex = -1;
            // With several subscriptions, index 0 is always the most recent one; the designer's
            // empty entry moves further down.
            cbSelHandle.Items.Insert( 0, subsHandle);
            cbSelHandle.SelectedIndex = 0;
            clSubsHandles.Items.Insert(0, subsHandle);
            clSubsHandles.SetItemChecked(0, true);
            // When values come back on the reply, the refresh list is cleared and refilled from
            // this reply alone.
            if (returnValues)
               lvRefresh.Items.Clear();
            i=0;
            // i is the row for the current result. Normally result k belongs to row k.
            foreach (SubscribeItemValue itemValue in results.Items)
            {
              if (itemValue != null)
              {
                int j = i;
                // A reply shorter than the request is matched to rows by item name. With A, B and
                // C requested and only C returned, the search stops at j = 2 and i becomes 2. A
                // name with no match indexes past the array, the empty catch swallows that, and i
                // keeps its running value.
                if (results.Items.Length != sd.sList.Items.Length)
                // if server sets ItemValueResults (correctly !) only for items with errors
                {
                  try
                  {
                    for (j = 0; itemValue.ItemValue.ItemName != sd.sList.Items[j].ItemName; j++) ;
                    i = j;
                  }
                  catch  { }
                } 
                 // The result code goes into the row's error column.
                 if (itemValue.ItemValue.ResultID != null)
                 {
                    lvSubscriptionAdd.Items[i].SubItems.Add(itemValue.ItemValue.ResultID.Name);
                 }
                if (returnValues)
                {
                   lvRefresh.Items.Add(itemValue.ItemValue.ItemName);
                   if (itemValue.ItemValue.Value != null)
                   {
                      lvRefresh.Items[i].Tag = itemValue.ItemValue.Value;
                      lvRefresh.Items[i].SubItems.Add(itemValue.ItemValue.Value.ToString());
                      lvRefresh.Items[i].SubItems.Add("");
                   }
                   else
                   {
                      lvRefresh.Items[i].Tag = null;
                      lvRefresh.Items[i].SubItems.Add("");
                      if (itemValue.ItemValue.ResultID != null)
                         lvRefresh.Items[i].SubItems.Add(itemValue.ItemValue.ResultID.Name);
                   }
                }
              }
              // i advances for every result, null ones included, keeping the positional match for
              // replies of full length.
              i++;
            }
         }
         catch (Exception ex)
         {
            tbSubscriptionRslt.Text = ex.Message;
            statusBarAccess.Text = "";
         }
      }

      private void cbSelHandle_SelChanged(object sender, System.EventArgs e)
      {
         // Finds the definition whose handle equals the combo text and reloads its item names and
         // settings. No match, for example on the empty entry, leaves the page as it is. Error
         // columns are not restored.
         System.Collections.IEnumerator enm = SubscrDefs.GetEnumerator();
         while (enm.MoveNext())
         {
            SubscriptionDef sd = (SubscriptionDef)enm.Current;
            if (sd.SubscriptionHandle == cbSelHandle.Text)
            {
               lvSubscriptionAdd.Items.Clear();
               foreach( SubscribeRequestItem sri in sd.sList.Items)
               {
                  lvSubscriptionAdd.Items.Add(sri.ItemName);
               }
               tbPingrate.Text = sd.PingRate;
               tbSamplingRate.Text = sd.SamplingRate;
               tbDeadband.Text = sd.DeadBand;
               cbBuffering.Checked = sd.Buffering;
               cbValuesOnReturn.Checked= sd.ValuesOnReturn;
            }
         }
      }

      private void ButtonSubscriptionCancel_Click(object sender, System.EventArgs e)
      {
         // Sends SubscriptionCancel for the selected handle and removes it locally from the combo,
         // SubscrDefs and the refresh checklist. It then reloads the page from whichever handle is
         // selected afterwards.
         System.Collections.IEnumerator enm = SubscrDefs.GetEnumerator();
         SubscriptionDef sd = null;
         tbSubscriptionRslt.Text = "";
         this.Update();
         try
         {
            // The loop breaks right after SubscrDefs.Remove, so the enumerator is never advanced
            // once the collection has changed.
            while (enm.MoveNext())            {
               sd = (SubscriptionDef)enm.Current;
               if (sd.SubscriptionHandle == cbSelHandle.Text)
               {
                  string sci = sd.ClientReqHandle;
                  OpcXmlDaSrv Service = new OpcXmlDaSrv();
                  statusBarAccess.Text = "Waiting for Service Reply";
                  this.Update();
                  // The stored request handle is sent by ref; the value the server hands back is
                  // not used.
                  Service.SubscriptionCancel(sd.SubscriptionHandle, ref sci);
                  statusBarAccess.Text = "";
                  cbSelHandle.Items.Remove( sd.SubscriptionHandle);
                  // Index 0 is now the newest remaining handle, or the designer's empty entry if
                  // none is left. Selecting it raises SelectedIndexChanged, which reloads the
                  // page.
                  cbSelHandle.SelectedIndex = 0;
                  SubscrDefs.Remove(sd);
                  clSubsHandles.Items.Remove(sd.SubscriptionHandle);
                  break;
               }
            }

         }
         catch (Exception ex)
         {
            tbSubscriptionRslt.Text = ex.Message;
            statusBarAccess.Text = "";
            // The local records are removed even when the call fails, so a handle the server no
            // longer knows does not stay listed.
            cbSelHandle.Items.Remove( sd.SubscriptionHandle);
            cbSelHandle.SelectedIndex = 0;
            SubscrDefs.Remove(sd);
            clSubsHandles.Items.Remove(sd.SubscriptionHandle);
         }
         // Second pass for the handle selected after removal. If that is the empty entry, nothing
         // matches and the page keeps its previous contents.
         System.Collections.IEnumerator enm1 = SubscrDefs.GetEnumerator();
         SubscriptionDef sd1 = null;
         while (enm1.MoveNext())
         {
            sd1 = (SubscriptionDef)enm1.Current;
            if (sd1.SubscriptionHandle == cbSelHandle.Text)
            {
               tbPingrate.Text = sd1.PingRate;
               tbSamplingRate.Text = sd1.SamplingRate;
               tbDeadband.Text = sd1.DeadBand;
               cbBuffering.Checked = sd1.Buffering;
               cbValuesOnReturn.Checked= sd1.ValuesOnReturn;
               lvSubscriptionAdd.Items.Clear();
               foreach( SubscribeRequestItem sri in sd1.sList.Items)
               {
                  lvSubscriptionAdd.Items.Add(sri.ItemName);
               }
               break;
            }
         }
      }

      private void ButtonRefresh_Click(object sender, System.EventArgs e)
      {
         // Only one refresh may be outstanding; a second click while one is pending only reports
         // that.
         if (RefreshAsyncState != null)
         {
            tbRefreshRslt.Text = "Refresh Request active.\nWaiting for Reply";
            return;
         }
         RequestOptions ro = new RequestOptions();
         ro.ReturnItemTime = true;
         ro.ReturnItemName = true;
         ro.LocaleID = LocaleId;
         ro.ClientRequestHandle = ClientHandle;

         DateTime clientReqTime;

         try
         {
            int n = 0;
            // Two passes over the checked handles: the first counts them to size the array, the
            // second fills it in list order.
            for (int i = 0; i < clSubsHandles.Items.Count; i++)
               if (clSubsHandles.GetItemChecked(i))
                  n++;
            string[] SubsHandles = new string[n];
            n=0;
            for (int i = 0; i < clSubsHandles.Items.Count; i++)
               if (clSubsHandles.GetItemChecked(i))
               {
                  SubsHandles[n]=clSubsHandles.Items[i].ToString();
                  n++;
               }
            // Nothing is sent when no handle is checked.
            if (n == 0)
            {
               tbRefreshRslt.Text = "No subscription selected.";
               return;
            }
            OpcXmlDaSrv Service = new OpcXmlDaSrv();
            this.lvRefresh.Items.Clear();
            statusBarAccess.Text = "Waiting for Service Reply";
            tbRefreshRslt.Text = "";
            this.Update();
            // Despite its name, this is the absolute hold time: now plus the hold-time box in
            // seconds, so 0 means now and 5 means five seconds from now. Non-numeric text throws
            // into the catch.
            clientReqTime = DateTime.Now.AddSeconds(Convert.ToInt32(tbHoldTime.Text, 10));
            // Set before the call starts, so the flag is already in place when the callback runs.
            // Its text is the send time the report prints.
            RefreshAsyncState = MsTimeString(DateTime.Now);
            AsyncCallback cb = new AsyncCallback(this.RefreshReply);
            tbRefreshRslt.Text = "Waiting for Refresh Reply";
            // Passes the options, the checked handles, the hold time with a flag marking it as
            // given, the wait time in milliseconds from its box, and the "return all items"
            // choice. The callback and state go last.
            Service.BeginSubscriptionPolledRefresh(
               ro, SubsHandles, clientReqTime, true, 
               Convert.ToInt32(tbWaitTime.Text),cbAllItems.Checked,
               cb, RefreshAsyncState);
         }
         catch (Exception ex)
         {
            // Clearing the flag on failure lets the next Refresh click send a new request.
            tbRefreshRslt.Text = ex.Message;
            statusBarAccess.Text = "";
            RefreshAsyncState = null;
         }

      }


      /// <summary>
      /// Runs as the completion callback of the asynchronous refresh; called on another thread, it
      /// hands itself to the form's thread, which updates the controls.
      /// </summary>
      private void RefreshReply(IAsyncResult ar)
      {
         // The proxy calls back on another thread. BeginInvoke re-posts this method with the same
         // result to the form's thread, and the early return stops the worker thread from touching
         // any controls.
         if (InvokeRequired)
         {
            BeginInvoke(new AsyncCallback(this.RefreshReply), ar);
            return;
         }
         try
         {
            bool dataBufferOverflow;
            string[] invalidSubscriptionHandles;
            SubscribePolledRefreshReplyItemList[] results;
            OPCError[] errors;
            ReplyBase rb;
            OpcXmlDaSrv Service = new OpcXmlDaSrv();
            // End is given the IAsyncResult from the Begin call. A server fault or network error
            // from the refresh surfaces here and is caught below.
            rb = Service.EndSubscriptionPolledRefresh(ar, out invalidSubscriptionHandles,
               out results, out errors, out dataBufferOverflow);
            DateTime clientReplyTime = DateTime.Now;
            statusBarAccess.Text = "";
            string str = "";
            str += "Server State: \t\t" + rb.ServerState.ToString() +"\r\n" +
               "Client request at: \t\t" + ar.AsyncState.ToString() + "\r\n" +
               "Server received at: \t\t" + MsTimeString(rb.RcvTime) + "\r\n" +
               "Server replied at: \t\t" + MsTimeString(rb.ReplyTime) + "\r\n" +
               "Client received reply at: \t" + MsTimeString(clientReplyTime) + "\r\n";
            // Cleared only after its text has been put in the report, and only if it is this
            // reply's request that is outstanding, which lets the next Refresh start.
            if (RefreshAsyncState == ar.AsyncState)
               RefreshAsyncState = null;
            // Handles the server did not recognise are listed first, then each non-null error.
            foreach(string h in invalidSubscriptionHandles)
               str += "Unknown Handle  '" + h + "'\r\n";
            foreach (OPCError err in errors)
            {
               if (err != null)
                  str += err.ID.Name + "     " + err.Text + "\r\n";
            }
            tbRefreshRslt.Text = str;
            // One running row index across all subscriptions, so items from several handles are
            // listed one after another in a single list, after any rows already listed.
            int i=lvRefresh.Items.Count;
            // A null results array adds no rows, and a null list inside it is skipped; only the
            // report text is shown then.
            if (results != null)
               foreach (SubscribePolledRefreshReplyItemList itemList in results)
               {
                  if (itemList != null)
                     foreach (ItemValue item in itemList.Items)
                     {
                        lvRefresh.Items.Add(item.ItemName);
                        // Same row layout as Read: value, empty error, quality, timestamp; Tag
                        // keeps the raw value for the value viewer.
                        if (item.Value != null)
                        {
                           lvRefresh.Items[i].Tag = item.Value;
                           lvRefresh.Items[i].SubItems.Add(item.Value.ToString());
                           lvRefresh.Items[i].SubItems.Add("");
                           lvRefresh.Items[i].SubItems.Add( item.Quality.QualityField.ToString());
                           if (item.TimestampSpecified)
                              lvRefresh.Items[i].SubItems.Add(item.Timestamp.ToString());
                           else
                              lvRefresh.Items[i].SubItems.Add("");
                        }
                        else
                        {
                           // For an item without a value, the ResultID name fills the error column
                           // and Tag is cleared, so the viewer receives null.
                           lvRefresh.Items[i].Tag = null;
                           lvRefresh.Items[i].SubItems.Add("");
                           lvRefresh.Items[i].SubItems.Add(item.ResultID.Name);
                           lvRefresh.Items[i].SubItems.Add("");
                           lvRefresh.Items[i].SubItems.Add("");
                        }
                        i++;
                     }
               }
         }
         catch (Exception ex)
         {
            tbRefreshRslt.Text = ex.Message;
            statusBarAccess.Text = "";
         }
      }


      private void ButtonRefreshCancel_Click(object sender, System.EventArgs e)
      {
         // Only clears the local flag so a new refresh can be sent; the outstanding call still
         // completes and its callback still fills the list, but leaves a newer request's flag.
         RefreshAsyncState = null;
         tbRefreshRslt.Text = "Refresh Request cancelled";
      }

      private void tbSubsHandles_Click(object sender, System.EventArgs e)
      {

      }

      private void ButtonGetProperties_Click(object sender, System.EventArgs e)
      {
         XmlQualifiedName [] PropIds;
         // Needs at least one checked property id or "Return all Properties". With "all" checked,
         // PropIds may be null.
         if ( GetPropertyIdsDef( out PropIds) == 0 && ! cbAllProperties.Checked )
         {
            tbGetPropertiesResult.Text = "No Properties selected.";
            return;
         }

         // prepare data structures
         ItemIdentifier[] items = new ItemIdentifier[lvProperties.Items.Count];
         int i = 0;
         foreach (ListViewItem lvi in lvProperties.Items)
         {
            // Rows with empty names are skipped and do not use an array slot.
            if (lvi.Text != "")
            {
               items[i] = new ItemIdentifier();
               items[i].ItemPath = null;
               items[i].ItemName = lvi.Text;
               i++;
            }
         }
         // Rows with empty names are left out.
         Array.Resize(ref items, i);
         // Nothing is sent when no named row remains.
         if (items.Length == 0)
         {
            tbGetPropertiesResult.Text = "No Items defined.";
            return;
         }


         statusBarAccess.Text = "Waiting for Service Reply";
         tbGetPropertiesResult.Text = "";
         this.Update();

         //Do Service.GetProperties
         PropertyReplyList[] results;
         OPCError[] errors;
         ReplyBase rb;

         OpcXmlDaSrv Service;
         try
         {
            Service = new OpcXmlDaSrv();
            this.lvRefresh.Items.Clear();
            // Items carry a null path. The flags request all properties and values as checked, and
            // true asks for error text.
            rb = Service.GetProperties(items, PropIds, LocaleId, ClientHandle, 
               null, cbAllProperties.Checked,cbPropertyValues.Checked,
               true, out results, out errors);
            DateTime clientReplyTime = DateTime.Now;
            statusBarAccess.Text = "";
            string str = "";
            str += "Server State: \t\t" + rb.ServerState.ToString() +"\r\n" +
               "Server received at: \t\t" + MsTimeString(rb.RcvTime) + "\r\n" +
               "Server replied at: \t\t" + MsTimeString(rb.ReplyTime) + "\r\n" +
               "Client received reply at: \t" + MsTimeString(clientReplyTime) + "\r\n";

            foreach (OPCError err in errors)
            {
               if (err != null)
                  str += err.ID.Name + "     " + err.Text + "\r\n"; 
            }
            tbGetPropertiesResult.Text = str;

            // PropertyData.ListProperties receives the properties list and the results to display.
            PropertyData.ListProperties(ref this.lvProperties, results);

         }
         catch (Exception ex)
         {
            tbGetPropertiesResult.Text = ex.Message;
            statusBarAccess.Text = "";
         }
      }

      /// <summary>
      /// Returns how many property ids are checked and builds their qualified names through
      /// MakePropertyQName with the current LocaleId. With three checked, the array has three
      /// entries; with none, PropIds is null and the result is 0.
      /// </summary>
      public int GetPropertyIdsDef( out XmlQualifiedName[] PropIds)
      {
         int n = 0;
         for (int i = 0; i < clbPropertyIds.Items.Count; i++)
            if (clbPropertyIds.GetItemChecked(i))
               n++;
         // The first pass only counts, so the array can be sized exactly before the second pass
         // fills it in list order.
         if (n > 0)
         {   
            PropIds = new XmlQualifiedName[n];
            n=0;
            for (int i = 0; i < clbPropertyIds.Items.Count; i++)
               if (clbPropertyIds.GetItemChecked(i))
               {
                  PropIds[n] = PropertyData.MakePropertyQName( clbPropertyIds.Items[i].ToString(),LocaleId);
                  n++;
               }
         }
         else
            PropIds = null;
         return n;
      }
      private void lvProperties_ColClick(object sender, System.Windows.Forms.ColumnClickEventArgs e)
      {
         int col = e.Column;
         // Only the item column opens a menu on this page.
         if (col == 0) // items
            ctxGetProperties.Show(lvProperties, new Point(20, 5)) ;
      }

      private void menuGetPropClear_Click(object sender, System.EventArgs e)
      {
         this.lvProperties.Items.Clear();      
      }

      private void menuGetPropAdd_Click(object sender, System.EventArgs e)
      {
         // Placeholder row to be renamed with GetPropChangeItem.
         this.lvProperties.Items.Add("new", 0);
      }

      private void menuGetPropCopy_Click(object sender, System.EventArgs e)
      {
         lvProperties.Items.Clear();
         menuGetPropAppend_Click(sender,  e);
      }

      private void menuGetPropAppend_Click(object sender, System.EventArgs e)
      {
         // Same two-character prefix strip as the other append menus.
         string [] s = tbBrowse.Lines;
         foreach (string ss in s)
         {
            if (ss.Length > 0 && !ss.StartsWith("+ "))
               this.lvProperties.Items.Add(ss.Substring(2), 0);
         }
      }

      private void menuGetPropCopySel_Click(object sender, System.EventArgs e)
      {
         this.lvProperties.Items.Clear();
         menuGetPropAppendSel_Click( sender,  e);
      }

      private void menuGetPropAppendSel_Click(object sender, System.EventArgs e)
      {
         // Same line splitting as the other "selected" append menus, targeting the properties
         // list.
         string s = this.tbBrowse.SelectedText;
         int i=0;
         while (i < s.Length)
         {
            string ss="";
            while (i < s.Length && s[i] >= 0x20)
            {
               if (s[i] >= 0x20)
                  ss += s[i];
               i++;
            }
            if (i < s.Length) i++;

            if (ss.Length > 0 && !ss.StartsWith("+ "))
               this.lvProperties.Items.Add(ss.Substring(2), 0);
         }
      }

      private void lvProperties_Click(object sender, System.EventArgs e)
      {
         if ( lvProperties.SelectedIndices.Count > 0)
         {
            // GetPropChangeItem receives the list and the selected row index.
            int j = lvProperties.SelectedIndices[0];
            GetPropChangeItem DlgPropItem = new GetPropChangeItem(ref this.lvProperties, j);
            DlgPropItem.Location = this.Location + new Size(50,350);
            DlgPropItem.ShowDialog();
         }
      }

      /// <summary>
      /// Opens the same editor as lvProperties_Click, placed 100 by 250 pixels from the form.
      /// </summary>
      private void lvGetPropItem_Click(object sender, System.EventArgs e)
      {
         if( lvProperties.SelectedIndices.Count > 0)
         {
            GetPropChangeItem DlgPropItem = new GetPropChangeItem(ref this.lvProperties, lvProperties.SelectedIndices[0]);
            DlgPropItem.Location = this.Location + new Size(100,250);
            DlgPropItem.ShowDialog();
         }
      }

      public string MsTimeString(DateTime time)
      {
         // Fields are not padded, so 09:05:03.007 prints as "9:5:3.7", and the date is dropped.
         return(   time.Hour.ToString() + ":" +
            time.Minute.ToString() + ":" +
            time.Second.ToString() + "." +
            time.Millisecond.ToString());
      }

      private void cbBrowseProperties_CheckedChanged(object sender, System.EventArgs e)
      {
         // Checking the option clears the properties list, so the next browse fills it with fresh
         // results.
         if (cbBrowseProperties.Checked)
         {
            tpGetProperties.BringToFront();
            lvProperties.Items.Clear();
            tpGetProperties.Show();
         }
      }

      private void lvRefresh_Click(object sender, System.EventArgs e)
      {
         // Opens the value viewer on the raw object kept in Tag; rows without a value pass null.
         if ( lvRefresh.SelectedIndices.Count > 0)
         {
            int j = lvRefresh.SelectedIndices[0];
            object val = lvRefresh.Items[j].Tag;
            EditObjectValue DlgSetValue = new EditObjectValue(val);
            DlgSetValue.Location = this.Location + new Size(50,350);
            DlgSetValue.ShowDialog();
         }
      }

      private void menuErrorLookup_Click(object sender, System.EventArgs e)
      {
         // Opens modally at the default position, not offset from the form like the other dialogs.
         ErrorLookup DlgError = new ErrorLookup();
         DlgError.ShowDialog();   
      }
   }
}
