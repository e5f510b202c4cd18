/*
 * Helpers that let tests drive the program's modal dialogs without a user. Answer queues one
 * action per expected dialog and polls the open forms from a Windows Forms timer, whose ticks
 * still run inside a dialog's modal loop. The other methods build those actions, and each ends by
 * closing its dialog. Test parallelization is off because the helpers scan every open form of the
 * process.
 */
using System;
using System.Collections.Generic;
using System.Reflection;
using System.Windows.Forms;
using Xunit;

[assembly: CollectionBehavior(DisableTestParallelization = true)]

namespace PelvaLor.Tests
{
    /// <summary>
    /// Answers the modal dialogs and message boxes the program shows, in the order given, from a
    /// timer that ticks inside their modal loop.
    /// </summary>
    static class Dialogs
    {
        /// <summary>
        /// Must be called before the action that opens the first dialog, since that action does not
        /// return until the dialog closes.
        /// </summary>
        public static void Answer(params Action<Form>[] answers)
        {
            Queue<Action<Form>> queue = new Queue<Action<Form>>(answers);
            List<Form> answered = new List<Form>();
            Timer timer = new Timer();
            timer.Interval = 100;
            timer.Tick += delegate
            {
                foreach (Form form in Application.OpenForms)
                {
                    // Recording each answered form keeps a dialog that is still closing from
                    // taking the next answer, and only one dialog is answered per tick.
                    if (form.Modal && form.Visible && !answered.Contains(form))
                    {
                        answered.Add(form);
                        // The timer is disposed before the last answer runs, so no later tick can
                        // dequeue from an empty queue.
                        if (queue.Count == 1)
                            timer.Dispose();
                        queue.Dequeue()(form);
                        return;
                    }
                }
            };
            timer.Start();
        }

        public static Action<Form> PickFile(string path)
        {
            return delegate(Form dialog)
            {
                foreach (Control control in dialog.Controls)
                    if (control is ComboBox && ((ComboBox)control).DropDownStyle == ComboBoxStyle.DropDown)
                        control.Text = path;
                ((Button)dialog.AcceptButton).PerformClick();
            };
        }

        /// <summary>
        /// Picks a folder that lies directly in the dialog's root folder.
        /// </summary>
        public static Action<Form> PickFolder(string name)
        {
            return delegate(Form dialog)
            {
                foreach (Control control in dialog.Controls)
                {
                    TreeView tree = control as TreeView;
                    if (tree == null)
                        continue;
                    tree.Nodes[0].Expand();
                    foreach (TreeNode node in tree.Nodes[0].Nodes)
                        if (node.Text == name)
                            tree.SelectedNode = node;
                }
                ((Button)dialog.AcceptButton).PerformClick();
            };
        }

        public static void Cancel(Form dialog)
        {
            dialog.DialogResult = DialogResult.Cancel;
        }

        public static Action<Form> ReadMessage(List<string> messages)
        {
            return delegate(Form box)
            {
                messages.Add((string)box.GetType().GetField("msgbox_text", BindingFlags.NonPublic | BindingFlags.Instance).GetValue(box));
                ((Button)box.AcceptButton).PerformClick();
            };
        }
    }
}
