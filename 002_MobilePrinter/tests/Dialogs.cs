using System;
using System.Collections.Generic;
using System.Linq;
using System.Threading;
using System.Windows.Forms;

namespace MobilePrinter.Tests
{
    /// <summary>
    /// Answers the dialogs that a call opens: each new form is handed to answer on its own
    /// thread (a form that answer leaves open is closed), and its caption is kept.
    /// </summary>
    static class Dialogs
    {
        public static List<string> While(Action action, Func<Form, bool> answer = null)
        {
            var captions = new List<string>();
            var handled = new HashSet<Form>();
            bool done = false;
            var watcher = new Thread(() =>
            {
                while (!Volatile.Read(ref done))
                {
                    Thread.Sleep(100);
                    Form[] open;
                    try { open = Application.OpenForms.Cast<Form>().ToArray(); }
                    catch (InvalidOperationException) { continue; }
                    foreach (var form in open.Where(f => f.Visible && f.IsHandleCreated && !handled.Contains(f)))
                    {
                        handled.Add(form);
                        lock (captions) captions.Add(form.Text);
                        form.BeginInvoke((Action)(() =>
                        {
                            if (answer == null || !answer(form)) form.Close();
                        }));
                    }
                }
            }) { IsBackground = true };
            watcher.Start();
            try { action(); }
            finally { Volatile.Write(ref done, true); watcher.Join(); }
            return captions;
        }

        /// <summary>Every control on a form, nested ones too.</summary>
        public static IEnumerable<Control> All(Control parent)
        {
            foreach (Control c in parent.Controls)
            {
                yield return c;
                foreach (var inner in All(c)) yield return inner;
            }
        }
    }
}
