/*
 * Drives 004's Form1 on a UI thread through the Ui helper: each test opens a fresh form pointed at
 * the shared StandIn server, calls private handlers by name or clicks menu items, then reads text
 * boxes and list view columns. ServiceURL and LocaleId are static on Form1, so each form opening
 * sets them again, while the values the config dialogs change stay changed until then. Dialogs are
 * answered through Ui.Modal, which hands the modal form to a callback and returns it, or null when
 * none opened. Rows are given as name, value and error joined by "=", as "a=1=E_X" shows.
 */
using System;
using System.Linq;
using System.Windows.Forms;
using OpcxmlClient;
using TestSupport;
using Xunit;

namespace OpcxmlClient004.Tests
{
    /// <summary>
    /// 004's Form1 through its own handlers and controls, against the stand-in server; this
    /// project's config sets a WritePassword.
    /// </summary>
    public class Form1Tests : IClassFixture<StandInFixture>
    {
        readonly string url;

        public Form1Tests(StandInFixture fixture)
        {
            url = fixture.Server.Url;
        }

        void WithForm(Action<Form1> test)
        {
            Ui.Run(() =>
            {
                using (Form1 form = new Form1())
                {
                    Form1.ServiceURL = url;
                    Form1.LocaleId = "en-US";
                    form.Show();
                    test(form);
                }
            });
        }

        /// <summary>
        /// The read/write list: column 0 holds the item name, 1 the value, 2 the error code.
        /// </summary>
        static ListView Items(Form1 form) { return Ui.Get<ListView>(form, "lvRWData"); }
        static string Text(Form1 form, string box) { return Ui.Get<Control>(form, box).Text; }

        static void SetItems(Form1 form, params string[] rows) { Ui.SetRows(Items(form), rows); }
        static string[] Column(Form1 form, int col) { return Ui.Column(Items(form), col); }

        [Fact]
        public void GetStatusShowsVendorLocalesAndTheRevisedLocaleThatConfigLocaleIdSets()
        {
            WithForm(form =>
            {
                // Ui.Call invokes the private click handler by name instead of pressing the
                // button.
                Ui.Call(form, "ButtonGetSrvStatus_Click");
                Assert.Contains("Vendors :    \tOPC XML-DA stand-in server", Text(form, "tbCmdSrvStatus"));
                Assert.Contains("Locale Ids     :\ten-US,  de-DE", Text(form, "tbCmdSrvStatus"));
                Assert.Contains("Interface Version :\tXML_DA_Version_1_0", Text(form, "tbCmdSrvStatus"));

                // The locale dialog has a single text box; OK stores its text and sets the
                // user-changed flag.
                Ui.Modal(() => Ui.Get<MenuItem>(form, "menuConfigLocaleId").PerformClick(), d =>
                {
                    Ui.Descendants(d).OfType<TextBox>().Single().Text = "de-DE";
                    Ui.Click(d, "OK");
                });
                Assert.True(Form1.LocaleIduserchanged);
                Ui.Call(form, "ButtonGetSrvStatus_Click");
                // The server reports the new locale back as the revised one, on the last line of
                // the status text.
                Assert.EndsWith("Revised Locale Id:\tde-DE", Text(form, "tbCmdSrvStatus"));
            });
        }

        [Fact]
        public void ConfigUrlSetsTheUrlTheNextCallUses_CancelKeepsIt()
        {
            WithForm(form =>
            {
                // A free port has no listener, so the status call fails and no vendor line
                // appears.
                Form1.ServiceURL = "http://localhost:" + StandIn.FreePort() + "/OpcDaGateway.asmx";
                Ui.Call(form, "ButtonGetSrvStatus_Click");
                Assert.DoesNotContain("Vendors", Text(form, "tbCmdSrvStatus"));

                Ui.Modal(() => Ui.Get<MenuItem>(form, "menuConfigSrvURL").PerformClick(), d =>
                {
                    Ui.Descendants(d).OfType<TextBox>().Single().Text = "http://nowhere.invalid/";
                    // Cancel must leave ServiceURL as it was, even though the box was edited.
                    Ui.Click(d, "Cancel");
                });
                Assert.NotEqual("http://nowhere.invalid/", Form1.ServiceURL);
                Ui.Modal(() => Ui.Get<MenuItem>(form, "menuConfigSrvURL").PerformClick(), d =>
                {
                    Ui.Descendants(d).OfType<TextBox>().Single().Text = url;
                    Ui.Click(d, "OK");
                });
                Assert.True(Form1.ServiceURLuserchanged);
                Ui.Call(form, "ButtonGetSrvStatus_Click");
                Assert.Contains("Vendors", Text(form, "tbCmdSrvStatus"));
            });
        }

        [Fact]
        public void BrowseListsBranchesWhoseLineSetsThePathAndFiltersItems()
        {
            WithForm(form =>
            {
                ComboBox path = Ui.Get<ComboBox>(form, "cbBrowseItemPath");
                TextBox browse = Ui.Get<TextBox>(form, "tbBrowse");
                path.Text = "";
                Ui.Call(form, "ButtonBrowse_Click");
                // Branches are listed with "+ ", and the closing line break leaves an empty last
                // line.
                Assert.Equal(new[] { "+ SimulatedData", "+ Channel_1", "" }, browse.Lines);

                // The caret sits three characters into "Channel_1"; the click handler copies that
                // line's name into the path box.
                browse.SelectionStart = browse.Text.IndexOf("Channel_1") + 3;
                Ui.Call(form, "tbBrowse_Click");
                Assert.Equal("Channel_1", path.Text);
                Ui.Call(form, "ButtonBrowse_Click");
                Assert.Equal(new[] { "+ Channel_1.Device_1", "" }, browse.Lines);
                Ui.Get<CheckBox>(form, "cbBrowseFullNames").Checked = false;
                Ui.Call(form, "ButtonBrowse_Click");
                // For this branch the listed line is the same whether full names are on or off.
                Assert.Equal(new[] { "+ Channel_1.Device_1", "" }, browse.Lines);
                // Offset 4 lies in the first line, past "+ ", so the click takes
                // "Channel_1.Device_1" as the path.
                browse.SelectionStart = 4;
                Ui.Call(form, "tbBrowse_Click");
                Assert.Equal("Channel_1.Device_1", path.Text);

                // Items-only with "*_1" lists three items, indented by two spaces instead of "+ ".
                Ui.Get<RadioButton>(form, "rbBrowseItem").Checked = true;
                Ui.Get<TextBox>(form, "tbBrowseNameFilter").Text = "*_1";
                Ui.Call(form, "ButtonBrowse_Click");
                Assert.Equal(new[] { "  Channel_1.Device_1.Bool_1", "  Channel_1.Device_1.Tag_1", "  Channel_1.Device_1.Array_1", "" }, browse.Lines);
                // "T*" finds Tag_1 even though the full name starts with "Channel", so the filter
                // is matched against the short name.
                Ui.Get<TextBox>(form, "tbBrowseNameFilter").Text = "T*";
                Ui.Call(form, "ButtonBrowse_Click");
                Assert.Equal(new[] { "  Channel_1.Device_1.Tag_1", "" }, browse.Lines);

                // An unknown path puts the server's error code in the result box.
                path.Text = "No.Such";
                Ui.Call(form, "ButtonBrowse_Click");
                Assert.Contains("E_UNKNOWNITEMNAME", Text(form, "tbCmdResult"));
            });
        }

        [Fact]
        public void ReadFillsValuesAndErrors_WriteThenReadShowsTheValueOrTheError()
        {
            WithForm(form =>
            {
                SetItems(form, "SimulatedData.Ramp", "No.Such", "Channel_1.Device_1.Bool_1");
                Ui.Call(form, "ButtonRead_Click");
                // The ramp's value is a plain number without sign; good items leave the error
                // column empty.
                Assert.Matches(@"^[0-9.]+$", Column(form, 1)[0]);
                Assert.Equal(new[] { "", "E_UNKNOWNITEMNAME", "" }, Column(form, 2));
                Assert.Contains("E_UNKNOWNITEMNAME", Text(form, "tbCmdResult"));

                // Rows with "=value" are written; the password has to match the project's
                // configured WritePassword for the write to go out.
                SetItems(form, "Channel_1.Device_1.Tag_1=4711", "Channel_1.Device_1.Bool_1", "SimulatedData.Sine=3", "Channel_1.Device_1.Bool_1=perhaps");
                Ui.Get<TextBox>(form, "tbWritePW").Text = "secret";
                Ui.Call(form, "ButtonWrite_Click");
                // Successful writes leave the error cell null, unlike a read, which sets it to "".
                Assert.Equal(new[] { null, null, "E_READONLY", "E_BADTYPE" }, Column(form, 2));
                Ui.Call(form, "ButtonRead_Click");
                // The read shows the int written above as "4711".
                Assert.Equal("4711", Column(form, 1)[0]);
            });
        }

        [Fact]
        public void AWrongWritePasswordSendsNothing()
        {
            WithForm(form =>
            {
                SetItems(form, "Channel_1.Device_1.Tag_1=13");
                Ui.Get<TextBox>(form, "tbWritePW").Text = "guess";
                Ui.Call(form, "ButtonWrite_Click");
                // A wrong password stops the write with a fixed message, so the read below must
                // not show 13.
                Assert.Equal("Wrong Password", Text(form, "tbCmdResult"));
                SetItems(form, "Channel_1.Device_1.Tag_1");
                Ui.Call(form, "ButtonRead_Click");
                Assert.NotEqual("13", Column(form, 1)[0]);
            });
        }

        [Fact]
        public void ItemListMenusAndTheRowDialogEditTheList()
        {
            WithForm(form =>
            {
                // Append takes only the indented item lines, without their indentation, and skips
                // the "+ " branch line.
                Ui.Get<TextBox>(form, "tbBrowse").Text = "+ Channel_1\r\n  A.B\r\n  C\r\n";
                SetItems(form, "old");
                Ui.Get<MenuItem>(form, "menuRWItemAppend").PerformClick();
                Assert.Equal(new[] { "old", "A.B", "C" }, Column(form, 0));
                // Copy replaces the list with the browse items; Add appends a row named "new".
                Ui.Get<MenuItem>(form, "menuRWItemCopy").PerformClick();
                Assert.Equal(new[] { "A.B", "C" }, Column(form, 0));
                Ui.Get<MenuItem>(form, "menuRWItemAdd").PerformClick();
                Assert.Equal("new", Column(form, 0)[2]);

                SetItems(form, "a=1=E_X", "b=2");
                // Clearing errors leaves null cells, clearing values leaves "" cells, and clearing
                // items empties the list.
                Ui.Get<MenuItem>(form, "menuRWErrorClear").PerformClick();
                Assert.Equal(new string[] { null, null }, Column(form, 2));
                Ui.Get<MenuItem>(form, "menuRWValueClear").PerformClick();
                Assert.Equal(new[] { "", "" }, Column(form, 1));
                Ui.Get<MenuItem>(form, "menuRWItemClear").PerformClick();
                Assert.Empty(Items(form).Items);

                SetItems(form, "x");
                // With a row selected, clicking the list opens a dialog with name and value boxes;
                // Cancel keeps the row as it was, OK writes both.
                Items(form).Items[0].Selected = true;
                Ui.Modal(() => Ui.Call(form, "lvRWData_Click"), d =>
                {
                    TextBox[] boxes = Ui.Descendants(d).OfType<TextBox>().ToArray();
                    boxes[0].Text = "Channel_1.Device_1.Tag_1";
                    boxes[1].Text = "5";
                    Ui.Click(d, "Cancel");
                });
                Assert.Equal(new[] { "x" }, Column(form, 0));
                // Row "x" was set without a value, so its value cell is null, not "".
                Assert.Null(Column(form, 1)[0]);
                Ui.Modal(() => Ui.Call(form, "lvRWData_Click"), d =>
                {
                    TextBox[] boxes = Ui.Descendants(d).OfType<TextBox>().ToArray();
                    boxes[0].Text = "Channel_1.Device_1.Tag_1";
                    boxes[1].Text = "5";
                    Ui.Click(d, "OK");
                });
                Assert.Equal(new[] { "Channel_1.Device_1.Tag_1" }, Column(form, 0));
                Assert.Equal("5", Column(form, 1)[0]);

                Items(form).Items[0].Selected = false;
                // With nothing selected no dialog opens, and Modal returns null.
                Assert.Null(Ui.Modal(() => Ui.Call(form, "lvRWData_Click"), d => { }));
            });
        }

        [Fact]
        public void EachHelpMenuItemOpensItsDialog()
        {
            WithForm(form =>
            {
                string[] items = { "menuHelpOverview", "menuHelpUsage", "menuHelpConfig", "menuHelpTrouble", "menuHelpGetStatus", "menuHelpBrowse", "menuHelpRead", "menuHelpWrite", "menuHelpAbout" };
                foreach (string item in items)
                {
                    Form dialog = Ui.Modal(() => Ui.Get<MenuItem>(form, item).PerformClick(), d => Ui.Click(d, "OK"));
                    Assert.NotNull(dialog);
                    // The dialog class name after its first four characters must match the menu
                    // name after "menu"; for menuHelpUsage the class must end in "Usage" behind a
                    // four-character prefix.
                    Assert.Equal("Help" + dialog.GetType().Name.Substring(4), item.Substring(4));
                    // Every help dialog shows one text box, and it is not empty.
                    Assert.NotEmpty(Ui.Descendants(dialog).OfType<TextBox>().Single().Text);
                }
            });
        }
    }
}
