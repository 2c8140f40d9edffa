using System;

namespace SetSelectPara
{
    partial class ExportData
    {
        private void InitializeComponent()
        {
            this.btnCancel = new DevExpress.XtraEditors.SimpleButton();
            this.SuspendLayout();
            this.btnCancel.Location = new System.Drawing.Point(300, 220);
            this.btnCancel.Name = "btnCancel";
            this.btnCancel.Text = "取消";
            this.btnCancel.Click += new EventHandler(this.OnBtnCancelClick);
            this.ClientSize = new System.Drawing.Size(400, 260);
            this.Controls.Add(this.btnCancel);
            this.Name = "ExportData";
            this.Text = "导出数据";
            this.ResumeLayout(false);
        }
    }
}
