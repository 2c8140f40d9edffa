using System;
using System.Windows.Forms;

namespace SetSelectPara
{
    partial class UpdataReport
    {
        private void InitializeComponent()
        {
            this.labelControl2 = new DevExpress.XtraEditors.LabelControl();
            this.gridControl1 = new DevExpress.XtraGrid.GridControl();
            this.btnCancel = new DevExpress.XtraEditors.SimpleButton();
            this.SuspendLayout();
            this.labelControl2.Dock = DockStyle.Top;
            this.labelControl2.Name = "labelControl2";
            this.gridControl1.Dock = DockStyle.Fill;
            this.gridControl1.Name = "gridControl1";
            this.btnCancel.Dock = DockStyle.Bottom;
            this.btnCancel.Name = "btnCancel";
            this.btnCancel.Text = "取消";
            this.btnCancel.Click += new EventHandler(this.OnBtnCancelClick);
            this.ClientSize = new System.Drawing.Size(500, 360);
            this.Controls.Add(this.gridControl1);
            this.Controls.Add(this.labelControl2);
            this.Controls.Add(this.btnCancel);
            this.Name = "UpdataReport";
            this.Text = "报告";
            this.ResumeLayout(false);
        }
    }
}
