// Test support for the Windows Forms clients: runs a test on its own UI thread, reaches the
// form's private controls and handlers, and answers the modal dialogs a handler opens.
using System;
using System.Linq;
using System.Reflection;
using System.Threading;
using System.Windows.Forms;

namespace TestSupport
{
    public static class Ui
    {
        const BindingFlags Any = BindingFlags.Instance | BindingFlags.Static | BindingFlags.Public | BindingFlags.NonPublic;

        static readonly System.Collections.Concurrent.BlockingCollection<Action> work = new System.Collections.Concurrent.BlockingCollection<Action>();

        /// <summary>
        /// Runs a test on the one UI thread that every test shares: Windows Forms under Mono posts
        /// asynchronous callbacks to the thread that made the first control.
        /// </summary>
        public static void Run(Action test)
        {
            lock (work)
                if (uiThread == null)
                {
                    uiThread = new Thread(() => { foreach (Action a in work.GetConsumingEnumerable()) a(); }) { IsBackground = true };
                    uiThread.SetApartmentState(ApartmentState.STA);
                    uiThread.Start();
                }
            Exception failure = null;
            using (ManualResetEventSlim done = new ManualResetEventSlim())
            {
                work.Add(() =>
                {
                    try { test(); }
                    catch (Exception ex) { failure = ex; }
                    done.Set();
                });
                done.Wait();
            }
            if (failure != null) throw new Exception(failure.Message, failure);
        }

        static Thread uiThread;

        public static T Get<T>(object form, string name)
        {
            return (T)form.GetType().GetField(name, Any).GetValue(form);
        }

        public static void Call(object form, string handler)
        {
            form.GetType().GetMethod(handler, Any).Invoke(form, new object[] { null, EventArgs.Empty });
        }

        /// <summary>
        /// Runs open, which shows a modal dialog, and hands that dialog to answer while it is shown;
        /// the dialog is closed afterwards if answer left it open. Returns the dialog.
        /// </summary>
        public static Form Modal(Action open, Action<Form> answer)
        {
            Form dialog = null;
            System.Windows.Forms.Timer timer = new System.Windows.Forms.Timer { Interval = 100 };
            timer.Tick += (s, e) =>
            {
                dialog = Application.OpenForms.Cast<Form>().LastOrDefault(f => f.Modal && f.Visible);
                if (dialog == null) return;
                timer.Stop();
                answer(dialog);
                if (dialog.Visible) dialog.Close();
            };
            timer.Start();
            open();
            timer.Dispose();
            return dialog;
        }

        /// <summary>Fills a list with rows, each "item=value=..." split into its columns.</summary>
        public static void SetRows(ListView lv, params string[] rows)
        {
            lv.Items.Clear();
            foreach (string row in rows) lv.Items.Add(new ListViewItem(row.Split('=')));
        }

        /// <summary>One column of a list; null for a row that has no such column.</summary>
        public static string[] Column(ListView lv, int col)
        {
            return lv.Items.Cast<ListViewItem>().Select(i => i.SubItems.Count > col ? i.SubItems[col].Text : null).ToArray();
        }

        public static void Click(Form dialog, string text)
        {
            Descendants(dialog).OfType<Button>().First(b => b.Text == text).PerformClick();
        }

        public static System.Collections.Generic.IEnumerable<Control> Descendants(Control c)
        {
            return c.Controls.Cast<Control>().SelectMany(x => new[] { x }.Concat(Descendants(x)));
        }
    }
}
