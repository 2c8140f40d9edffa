/*
 * Gives each dialog that calls it a 400×260 client area and a single Cancel button at (300, 220),
 * wired to the caller's handler. It also names the form after its runtime type and sets its title.
 */
using System;
using System.Windows.Forms;
using DevExpress.XtraEditors;

namespace SetSelectPara
{
    /// <summary>
    /// The layout of the dialogs whose one working control is their Cancel button.
    /// </summary>
    internal static class CancelDialog
    {
        /// <summary>
        /// Returns the button so the caller can keep it in its own btnCancel field.
        /// </summary>
        internal static SimpleButton Lay(Form dialog, string title, EventHandler onCancel)
        {
            SimpleButton btnCancel = new SimpleButton();
            btnCancel.Location = new System.Drawing.Point(300, 220);
            btnCancel.Name = "btnCancel";
            btnCancel.Text = "取消";
            btnCancel.Click += onCancel;
            dialog.ClientSize = new System.Drawing.Size(400, 260);
            dialog.Controls.Add(btnCancel);
            dialog.Name = dialog.GetType().Name;
            dialog.Text = title;
            return btnCancel;
        }
    }
}
