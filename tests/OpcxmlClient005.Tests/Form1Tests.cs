/*
 * Exercises 005's Form1 the way 004's tests do, but here the URL is typed into a combo, and the
 * form adds subscriptions with asynchronous polled refresh, a properties tab, an object-value
 * editor and an error lookup. WithForm commits the URL through the combo's Leave handler before
 * each test. The subscription test has to run its steps in order (failed add, two adds, choosing
 * handles, refreshes, cancelled refreshes, cancelled subscription), and it waits for replies that
 * arrive after the handler returns by pumping the message loop. Private members such as SubscrDefs
 * and RefreshAsyncState are read by name through the Ui helper to check state that no control
 * shows.
 */
using System;
using System.Collections;
using System.Linq;
using System.Threading;
using System.Windows.Forms;
using OpcxmlClient;
using TestSupport;
using Xunit;

namespace OpcxmlClient005.Tests
{
    /// <summary>005's Form1 through its own handlers and controls, against the stand-in server.</summary>
    public class Form1Tests : IClassFixture<StandInFixture>
    {
        readonly string url;

        public Form1Tests(StandInFixture fixture)
        {
            url = fixture.Server.Url;
        }

        /// <summary>Opens the window and types the stand-in's URL into the URL combo.</summary>
        void WithForm(Action<Form1> test)
        {
            Ui.Run(() =>
            {
                using (Form1 form = new Form1())
                {
                    form.Show();
                    // Reset after Show because these statics outlive a form, and one test sets the
                    // client handle to "ch9".
                    Form1.LocaleId = "en-US";
                    Form1.ClientHandle = "";
                    Ui.Get<ComboBox>(form, "cbServiceUrl").Text = url;
                    // The Leave handler is what copies the combo text into the static ServiceURL;
                    // the assert below stops a test from running against a stale URL.
                    Ui.Call(form, "cbServiceUrl_Leave");
                    Assert.Equal(url, Form1.ServiceURL);
                    test(form);
                }
            });
        }

        /// <summary>
        /// Looks up a control, menu item or private field of the form by name.
        /// </summary>
        static T Get<T>(Form1 form, string name) { return Ui.Get<T>(form, name); }
        static string Text(Form1 form, string name) { return Ui.Get<Control>(form, name).Text; }

        /// <summary>Selects a row of a list, with the list's tab page brought to the front.</summary>
        static void Select(ListView lv, int row)
        {
            // A list on a hidden tab is brought to the front first; the loop then leaves exactly
            // the given row selected, or none when the index is out of range.
            if (lv.Parent is TabPage) ((TabControl)lv.Parent.Parent).SelectedTab = (TabPage)lv.Parent;
            foreach (ListViewItem i in lv.Items) i.Selected = i.Index == row;
        }

        /// <summary>
        /// Opens the menu's dialog, types text into its single text box and confirms with OK.
        /// </summary>
        static void Answer(Form1 form, string menu, string text)
        {
            Ui.Modal(() => Get<MenuItem>(form, menu).PerformClick(), d =>
            {
                Ui.Descendants(d).OfType<TextBox>().Single().Text = text;
                Ui.Click(d, "OK");
            });
        }

        /// <summary>
        /// Tries up to 200 times, 50 ms apart, so about 10 s, pumping messages so the reply can
        /// reach the box; the final assert reports the text seen if time runs out.
        /// </summary>
        static void WaitFor(Control box, string start)
        {
            for (int i = 0; i < 200 && !box.Text.StartsWith(start); i++)
            {
                Application.DoEvents();
                Thread.Sleep(50);
            }
            Assert.StartsWith(start, box.Text);
        }

        [Fact]
        public void GetStatusUsesTheLocaleAndClientHandleDialogs()
        {
            WithForm(form =>
            {
                Ui.Call(form, "ButtonGetSrvStatus_Click");
                // 005 labels the line "Vendor :", where 004 writes "Vendors :".
                Assert.Contains("Vendor :     \tOPC XML-DA stand-in server", Text(form, "tbCmdSrvStatus"));
                Assert.Contains("Locale Ids     :\ten-US,  de-DE", Text(form, "tbCmdSrvStatus"));

                Answer(form, "menuLocaleID", "de-DE");
                // The client handle set here is recorded on the next subscription as its client
                // request handle.
                Answer(form, "menuClientHandle", "ch9");
                Assert.Equal("ch9", Form1.ClientHandle);
                Ui.Call(form, "ButtonGetSrvStatus_Click");
                Assert.EndsWith("Revised Locale Id:\tde-DE", Text(form, "tbCmdSrvStatus"));

                Ui.SetRows(Get<ListView>(form, "lvSubscriptionAdd"), "SimulatedData.Ramp");
                Ui.Call(form, "ButtonSubscriptionAdd_Click");
                // SubscrDefs is a private collection; a single add must leave exactly one
                // definition.
                SubscriptionDef sd = Get<IEnumerable>(form, "SubscrDefs").Cast<SubscriptionDef>().Single();
                Assert.Equal("ch9", sd.ClientReqHandle);
            });
        }

        [Fact]
        public void BrowseWithPropertiesFillsThePropertyList_ClearEmptiesThePath()
        {
            WithForm(form =>
            {
                Get<CheckBox>(form, "cbBrowseProperties").Checked = true;
                Get<CheckBox>(form, "cbAllProperties").Checked = true;
                Get<CheckBox>(form, "cbPropertyValues").Checked = true;
                Get<ComboBox>(form, "cbBrowseItemPath").Text = "SimulatedData";
                Ui.Call(form, "ButtonBrowse_Click");
                // Browsing SimulatedData with all properties and values lists three items, each
                // with six properties, so 3 × 6 = 18 property rows.
                Assert.Equal(new[] { "  SimulatedData.Ramp", "  SimulatedData.Random", "  SimulatedData.Sine", "" }, Get<TextBox>(form, "tbBrowse").Lines);
                ListView props = Get<ListView>(form, "lvProperties");
                Assert.Equal(18, props.Items.Count);
                // Row 4 is the ramp's fifth property: item, property name, value and description.
                Assert.Equal(new[] { "SimulatedData.Ramp", "accessRights", "readable", "Item Access Rights" },
                    props.Items[4].SubItems.Cast<ListViewItem.ListViewSubItem>().Select(s => s.Text));

                // Clear empties both the combo's text and its list of earlier paths.
                Ui.Call(form, "btnBrowseClear_Click");
                Assert.Equal("", Get<ComboBox>(form, "cbBrowseItemPath").Text);
                Assert.Empty(Get<ComboBox>(form, "cbBrowseItemPath").Items);
            });
        }

        [Fact]
        public void ReadShowsValueQualityAndTime_WriteShowsTheErrors()
        {
            WithForm(form =>
            {
                ListView rw = Get<ListView>(form, "lvRWData");
                // Tag_1 takes -5, Ramp is read-only, and the Bool row has no value, so it gets no
                // error either.
                Ui.SetRows(rw, "Channel_1.Device_1.Tag_1=-5", "SimulatedData.Ramp=1", "Channel_1.Device_1.Bool_1");
                Ui.Call(form, "ButtonWrite_Click");
                Assert.Equal(new[] { null, "E_READONLY", null }, Ui.Column(rw, 2));

                Ui.SetRows(rw, "Channel_1.Device_1.Tag_1", "No.Such");
                Ui.Call(form, "ButtonRead_Click");
                // Columns after the read are value, error, quality and timestamp; the unknown item
                // shows empty value and quality.
                Assert.Equal(new[] { "-5", "" }, Ui.Column(rw, 1));
                Assert.Equal(new[] { "", "E_UNKNOWNITEMNAME" }, Ui.Column(rw, 2));
                Assert.Equal(new[] { "good", "" }, Ui.Column(rw, 3));
                Assert.NotEqual("", Ui.Column(rw, 4)[0]);
                // The row's Tag keeps the typed int -5, not the displayed string.
                Assert.Equal(-5, rw.Items[0].Tag);
            });
        }

        [Fact]
        public void SubscribePollAndCancel()
        {
            WithForm(form =>
            {
                ListView add = Get<ListView>(form, "lvSubscriptionAdd"), refresh = Get<ListView>(form, "lvRefresh");
                CheckedListBox handles = Get<CheckedListBox>(form, "clSubsHandles");
                ComboBox pick = Get<ComboBox>(form, "cbSelHandle");
                string[] names = { "SimulatedData.Ramp", "Channel_1.Device_1.Tag_1", "SimulatedData.Nope" };
                Ui.SetRows(add, names);
                // "fast" is no number: the add reports something in the result box but records no
                // subscription.
                Get<TextBox>(form, "tbSamplingRate").Text = "fast";
                Ui.Call(form, "ButtonSubscriptionAdd_Click");
                Assert.NotEqual("", Text(form, "tbSubscriptionRslt"));
                Assert.Empty(Get<IEnumerable>(form, "SubscrDefs"));
                Get<CheckBox>(form, "cbValuesOnReturn").Checked = true;
                Get<CheckBox>(form, "cbBuffering").Checked = true;
                Get<TextBox>(form, "tbSamplingRate").Text = "100";
                // A valid add at 100 ms with buffering and values on return; the reply text starts
                // with "Server State".
                Ui.Call(form, "ButtonSubscriptionAdd_Click");
                Assert.StartsWith("Server State", Text(form, "tbSubscriptionRslt"));
                // Each add row gets its item's error; only the unknown name fails.
                Assert.Equal(new[] { null, null, "E_UNKNOWNITEMNAME" }, Ui.Column(add, 1));
                // The refresh list gets one row per subscribed name, the ramp's Tag holding the
                // value returned on subscribe.
                Assert.Equal(names, Ui.Column(refresh, 0));
                double subscribed = Assert.IsType<double>(refresh.Items[0].Tag);
                // The new subscription's handle becomes the combo's text and the first entry in
                // the checked list.
                string first = pick.Text;
                Assert.Equal(first, handles.Items[0]);

                Ui.SetRows(add, "SimulatedData.Sine");
                Get<TextBox>(form, "tbDeadband").Text = "0.5";
                Get<CheckBox>(form, "cbValuesOnReturn").Checked = false;
                // A second subscription for the sine, with deadband and no values on return, gets
                // its own handle.
                Ui.Call(form, "ButtonSubscriptionAdd_Click");
                string second = pick.Text;
                Assert.NotEqual(first, second);
                // Picking the first handle again brings its settings back into the add controls:
                // its names, an empty deadband and values on return checked.
                pick.SelectedItem = first;
                Assert.Equal(names, Ui.Column(add, 0));
                Assert.Equal("", Text(form, "tbDeadband"));
                Assert.True(Get<CheckBox>(form, "cbValuesOnReturn").Checked);

                // With no handle checked, refresh refuses with a message and sends nothing.
                handles.SetItemChecked(0, false);
                handles.SetItemChecked(1, false);
                Ui.Call(form, "ButtonRefresh_Click");
                Assert.Equal("No subscription selected.", Text(form, "tbRefreshRslt"));

                // The reply comes on the web call's thread; a control it touched from there would throw.
                Control.CheckForIllegalCrossThreadCalls = true;
                try
                {
                    // Only the first subscription is polled, with hold time 3 and wait time 3000.
                    handles.SetItemChecked(handles.Items.IndexOf(first), true);
                    Get<TextBox>(form, "tbHoldTime").Text = "3";
                    Get<TextBox>(form, "tbWaitTime").Text = "3000";
                    Ui.Call(form, "ButtonRefresh_Click");
                    // A second click while a request is still outstanding leaves the text saying
                    // that a request is active and waiting.
                    Ui.Call(form, "ButtonRefresh_Click");
                    Assert.Equal("Refresh Request active.\nWaiting for Reply", Text(form, "tbRefreshRslt"));
                    // The reply overwrites the box with the server state once it arrives.
                    WaitFor(Get<Control>(form, "tbRefreshRslt"), "Server State");
                    // Sampled every 100 ms and buffered, the ramp gives far more than the 1000 ms default's few values.
                    Assert.True(refresh.Items.Count >= 10, refresh.Items.Count + " values");
                    Assert.All(Ui.Column(refresh, 0), n => Assert.Equal("SimulatedData.Ramp", n));
                    // The newest value differs from the one returned on subscribe, so the ramp has
                    // moved.
                    Assert.NotEqual(subscribed, refresh.Items[refresh.Items.Count - 1].Tag);
                    Assert.Equal("good", Ui.Column(refresh, 3)[0]);

                    // Cancelling right after the request clears the list, reports the cancel and
                    // drops the pending state at once.
                    Ui.Call(form, "ButtonRefresh_Click");
                    Ui.Call(form, "ButtonRefreshCancel_Click");
                    Assert.Empty(refresh.Items);
                    Assert.Equal("Refresh Request cancelled", Text(form, "tbRefreshRslt"));
                    Assert.Null(Get<object>(form, "RefreshAsyncState"));
                    // The cancelled request's reply still arrives and writes the result box;
                    // waiting for it here keeps it from landing in the next step.
                    WaitFor(Get<Control>(form, "tbRefreshRslt"), "Server State");

                    // A cancelled request's reply leaves the newer request outstanding, and both lists their rows.
                    Get<TextBox>(form, "tbHoldTime").Text = "1";
                    // With hold 1 cancelled and hold 4 sent after it, the older reply comes first
                    // and writes "Server State" while the newer request is still pending.
                    Ui.Call(form, "ButtonRefresh_Click");
                    Ui.Call(form, "ButtonRefreshCancel_Click");
                    Get<TextBox>(form, "tbHoldTime").Text = "4";
                    Ui.Call(form, "ButtonRefresh_Click");
                    WaitFor(Get<Control>(form, "tbRefreshRslt"), "Server State");
                    Assert.NotNull(Get<object>(form, "RefreshAsyncState"));
                    // Waits up to about 10 s for the newer reply to clear the pending state.
                    for (int i = 0; i < 200 && Get<object>(form, "RefreshAsyncState") != null; i++) { Application.DoEvents(); Thread.Sleep(50); }
                    // Each row must have all five columns: name, value, error, quality and time.
                    Assert.All(refresh.Items.Cast<ListViewItem>(), r => Assert.Equal(5, r.SubItems.Count));
                }
                finally
                {
                    Control.CheckForIllegalCrossThreadCalls = false;
                }

                pick.SelectedItem = first;
                // Cancelling the picked subscription removes its handle from the combo and from
                // the checked list, leaving only the second.
                Ui.Call(form, "ButtonSubscriptionCancel_Click");
                Assert.DoesNotContain(first, pick.Items.Cast<string>());
                Assert.Equal(new[] { second }, handles.Items.Cast<string>());
            });
        }

        [Fact]
        public void EditObjectValueSwitchesKindsAndTypesAndEditsElements()
        {
            WithForm(form =>
            {
                ListView refresh = Get<ListView>(form, "lvRefresh");
                refresh.Items.Clear();
                // The Tags are the values the editor opens with: a double, an int array and an
                // empty int array.
                refresh.Items.Add("SimulatedData.Ramp").Tag = 12.5;
                refresh.Items.Add("Channel_1.Device_1.Array_1").Tag = new[] { 1, 2, 3 };
                refresh.Items.Add("Channel_1.Device_1.Array_1").Tag = new int[0];

                Select(refresh, 0);
                EditObjectValue dlg = (EditObjectValue)Ui.Modal(() => Ui.Call(form, "lvRefresh_Click"), d =>
                {
                    // A double opens as a simple value of type double; adding and removing
                    // elements leaves a simple value unchanged.
                    Assert.True(Ui.Get<RadioButton>(d, "rbSimple").Checked);
                    Assert.Equal("double", Ui.Get<ComboBox>(d, "cobType").Text);
                    Ui.Get<MenuItem>(d, "miAddElement").PerformClick();
                    Ui.Get<MenuItem>(d, "miRemoveElement").PerformClick();
                    Assert.Equal(12.5, ((EditObjectValue)d).Value);
                    // Switching to array wraps 12.5 into a one-element double array, and choosing
                    // string converts it to "12.5".
                    Ui.Get<RadioButton>(d, "rbArray").Checked = true;
                    Assert.Equal(new[] { 12.5 }, ((EditObjectValue)d).Value);
                    Ui.Get<ComboBox>(d, "cobType").SelectedItem = "string";
                    Assert.Equal(new[] { "12.5" }, ((EditObjectValue)d).Value);
                    // "12.5" cannot become a boolean, so the value stays as it is and the type
                    // combo goes back to string.
                    Ui.Get<ComboBox>(d, "cobType").SelectedItem = "boolean";
                    Assert.Equal(new[] { "12.5" }, ((EditObjectValue)d).Value);
                    Assert.Equal("string", Ui.Get<ComboBox>(d, "cobType").Text);
                    // Adding an element repeats the last one; removing past zero elements leaves
                    // an empty string array.
                    Ui.Get<MenuItem>(d, "miAddElement").PerformClick();
                    Assert.Equal(new[] { "12.5", "12.5" }, ((EditObjectValue)d).Value);
                    Ui.Get<MenuItem>(d, "miRemoveElement").PerformClick();
                    Assert.Equal(1, ((Array)((EditObjectValue)d).Value).Length);
                    Ui.Get<MenuItem>(d, "miRemoveElement").PerformClick();
                    Ui.Get<MenuItem>(d, "miRemoveElement").PerformClick();
                    Assert.Equal(new string[0], ((EditObjectValue)d).Value);
                    Ui.Click(d, "OK");
                });
                // Modal returns the dialog itself, so its DialogResult can be checked after it
                // closes.
                Assert.Equal(DialogResult.OK, dlg.DialogResult);

                Select(refresh, 1);
                Ui.Modal(() => Ui.Call(form, "lvRefresh_Click"), d =>
                {
                    EditObjectValue edit = (EditObjectValue)d;
                    Assert.True(Ui.Get<RadioButton>(d, "rbArray").Checked);
                    Assert.Equal("int", Ui.Get<ComboBox>(d, "cobType").Text);
                    ListView lv = Ui.Get<ListView>(d, "lvValue");
                    Assert.Equal(new[] { "1", "2", "3" }, Ui.Column(lv, 1));
                    // The private MouseDown handler gets a left click 5 px into row 1 at half its
                    // height, which opens the element editor for that row.
                    System.Drawing.Rectangle row = lv.Items[1].Bounds;
                    Ui.Modal(() => d.GetType().GetMethod("lvValue_MouseDown", System.Reflection.BindingFlags.Instance | System.Reflection.BindingFlags.NonPublic)
                        .Invoke(d, new object[] { lv, new MouseEventArgs(MouseButtons.Left, 1, row.X + 5, row.Y + row.Height / 2, 0) }), v =>
                    {
                        Assert.IsType<EditValueVO>(v);
                        // "x" is not an int, so OK keeps the editor open; "42" is accepted and
                        // closes it.
                        Ui.Descendants(v).OfType<TextBox>().Single().Text = "x";
                        Ui.Click(v, "OK");
                        Assert.True(v.Visible);
                        Ui.Descendants(v).OfType<TextBox>().Single().Text = "42";
                        Ui.Click(v, "OK");
                    });
                    Assert.Equal(new[] { 1, 42, 3 }, edit.Value);
                    // Struct turns the array into object[] and shows each element's type in column
                    // 2; simple keeps only the first element.
                    Ui.Get<RadioButton>(d, "rbStruct").Checked = true;
                    Assert.Equal(new object[] { 1, 42, 3 }, edit.Value);
                    Assert.Equal("int", lv.Items[0].SubItems[2].Text);
                    Ui.Get<RadioButton>(d, "rbSimple").Checked = true;
                    Assert.Equal(1, edit.Value);
                });

                Select(refresh, 2);
                Ui.Modal(() => Ui.Call(form, "lvRefresh_Click"), d =>
                {
                    Assert.True(Ui.Get<RadioButton>(d, "rbArray").Checked);
                    Assert.Equal("int", Ui.Get<ComboBox>(d, "cobType").Text);
                    // An empty int array still opens as an int array, typed from its element type.
                    Assert.Equal(new int[0], ((EditObjectValue)d).Value);
                });
            });
        }

        [Fact]
        public void GetPropertiesOfCheckedIdsOrAll()
        {
            WithForm(form =>
            {
                // The tab's Paint handler is invoked directly with null arguments so that
                // clbPropertyIds holds the property names used below.
                form.GetType().GetMethod("tpGetProperties_Paint", System.Reflection.BindingFlags.Instance | System.Reflection.BindingFlags.NonPublic).Invoke(form, new object[] { null, null });
                CheckedListBox ids = Get<CheckedListBox>(form, "clbPropertyIds");
                ListView props = Get<ListView>(form, "lvProperties");
                Ui.SetRows(props, "Channel_1.Device_1.Tag_1", "No.Such");
                Ui.Call(form, "ButtonGetProperties_Click");
                // With no ids checked and all properties off, the request is refused with a
                // message.
                Assert.Equal("No Properties selected.", Text(form, "tbGetPropertiesResult"));

                ids.SetItemChecked(ids.Items.IndexOf("accessRights"), true);
                ids.SetItemChecked(ids.Items.IndexOf("euType"), true);
                Get<CheckBox>(form, "cbPropertyValues").Checked = true;
                Ui.Call(form, "ButtonGetProperties_Click");
                // Two ids for the known item give two rows, the unknown item one row with an empty
                // property cell: 3 rows.
                Assert.Equal(new[] { "accessRights", "euType", "" }, Ui.Column(props, 1));
                Assert.Equal(new[] { "readWritable", "E_INVALIDPID", "E_UNKNOWNITEMNAME" }, Ui.Column(props, 2));

                for (int i = 0; i < ids.Items.Count; i++) ids.SetItemChecked(i, false);
                Get<CheckBox>(form, "cbAllProperties").Checked = true;
                Ui.SetRows(props, "SimulatedData.Sine");
                Ui.Call(form, "ButtonGetProperties_Click");
                // All properties of the sine give six rows; the first value is the data type,
                // namespace and type name joined by a colon.
                Assert.Equal(6, props.Items.Count);
                Assert.Equal("http://www.w3.org/2001/XMLSchema:double", Ui.Column(props, 2)[0]);
            });
        }

        [Fact]
        public void ItemListsTakeAllOrSelectedBrowseLinesAndTheirRowDialogsEditThem()
        {
            WithForm(form =>
            {
                TextBox browse = Get<TextBox>(form, "tbBrowse");
                browse.Text = "+ Channel_1\r\n  A.B\r\n  C\r\n  D\r\n";
                // The selection starts at "  C" and spans 8 characters, "  C\r\n  D", so it covers
                // the C and D lines.
                browse.Select(browse.Text.IndexOf("  C"), 8);
                ListView rw = Get<ListView>(form, "lvRWData"), add = Get<ListView>(form, "lvSubscriptionAdd"), props = Get<ListView>(form, "lvProperties");
                Ui.SetRows(rw, "old");
                // AppendSel adds only the selected item lines after the existing "old" row.
                Get<MenuItem>(form, "menuRWItemAppendSel").PerformClick();
                Assert.Equal(new[] { "old", "C", "D" }, Ui.Column(rw, 0));
                Get<MenuItem>(form, "menuRWItemCopy").PerformClick();
                // Copy takes every item line and replaces the rows.
                Assert.Equal(new[] { "A.B", "C", "D" }, Ui.Column(rw, 0));
                Get<MenuItem>(form, "menuAddSubsCopySel").PerformClick();
                Assert.Equal(new[] { "C", "D" }, Ui.Column(add, 0));
                Get<MenuItem>(form, "menuAddSubsAppend").PerformClick();
                Get<MenuItem>(form, "menuAddSubsAdd").PerformClick();
                // The subscription list: CopySel gives C and D, Append adds all three lines, Add a
                // "new" row.
                Assert.Equal(new[] { "C", "D", "A.B", "C", "D", "new" }, Ui.Column(add, 0));
                Get<MenuItem>(form, "menuGetPropCopySel").PerformClick();
                Get<MenuItem>(form, "menuGetPropAppend").PerformClick();
                // The properties list gets the selection, then all three lines, and no "new" row.
                Assert.Equal(new[] { "C", "D", "A.B", "C", "D" }, Ui.Column(props, 0));
                Get<MenuItem>(form, "menuGetPropClear").PerformClick();
                Assert.Empty(props.Items);

                Select(add, 1);
                Ui.Modal(() => Ui.Call(form, "lvSubscriptionAdd_Click"), d =>
                {
                    // The subscription row dialog has more than one text box; the first holds the
                    // item name.
                    Ui.Descendants(d).OfType<TextBox>().First().Text = "E";
                    Ui.Click(d, "OK");
                });
                Assert.Equal("E", add.Items[1].Text);

                Ui.SetRows(props, "x", "y");
                Select(props, 1);
                // The property row dialog has a single text box; Cancel keeps "y", OK replaces it
                // with "z".
                Ui.Modal(() => Ui.Call(form, "lvProperties_Click"), d =>
                {
                    Ui.Descendants(d).OfType<TextBox>().Single().Text = "z";
                    Ui.Click(d, "Cancel");
                });
                Assert.Equal("y", props.Items[1].Text);
                Ui.Modal(() => Ui.Call(form, "lvProperties_Click"), d =>
                {
                    Ui.Descendants(d).OfType<TextBox>().Single().Text = "z";
                    Ui.Click(d, "OK");
                });
                Assert.Equal(new[] { "x", "z" }, Ui.Column(props, 0));
            });
        }

        [Fact]
        public void ErrorLookupAndEachHelpMenuItemOpenTheirDialogs()
        {
            WithForm(form =>
            {
                Ui.Modal(() => Get<MenuItem>(form, "menuErrorLookup").PerformClick(), d =>
                {
                    // The lowercase code typed into the combo still finds its description, so the
                    // lookup ignores case.
                    Ui.Descendants(d).OfType<ComboBox>().Single().Text = "e_unknownitemname";
                    Assert.Equal("The item name is not known in the server's address space.", Ui.Descendants(d).OfType<TextBox>().Single().Text);
                    Ui.Descendants(d).OfType<ComboBox>().Single().SelectedItem = "S_CLAMP";
                    Assert.Contains("clamped", Ui.Descendants(d).OfType<TextBox>().Single().Text);
                });
                string[] items = { "menuHelpOverview", "menuHelpUsage", "menuHelpConfig", "menuHelpTrouble", "menuHelpGetStatus", "menuHelpBrowse", "menuHelpRead", "menuHelpWrite", "menuHelpAbout" };
                foreach (string item in items)
                {
                    Form dialog = Ui.Modal(() => Get<MenuItem>(form, item).PerformClick(), d => Ui.Click(d, "OK"));
                    // Same naming rule as in 004: the dialog class name past its first four
                    // characters matches the menu name past "menu".
                    Assert.Equal("Help" + dialog.GetType().Name.Substring(4), item.Substring(4));
                }
            });
        }
    }
}
