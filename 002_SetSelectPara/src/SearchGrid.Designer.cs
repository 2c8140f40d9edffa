using System;
using System.Windows.Forms;

namespace SetSelectPara
{
    partial class SearchGrid
    {
        private void InitializeComponent()
        {
            this.btnAdd = new DevExpress.XtraEditors.SimpleButton();
            this.gridControl1 = new DevExpress.XtraGrid.GridControl();
            this.webBrowser1 = new WebBrowser();
            this.SuspendLayout();
            //
            // btnAdd
            //
            this.btnAdd.Dock = DockStyle.Top;
            this.btnAdd.Name = "btnAdd";
            this.btnAdd.Text = "添加";
            //
            // gridControl1
            //
            this.gridControl1.Dock = DockStyle.Fill;
            this.gridControl1.Name = "gridControl1";
            this.gridControl1.Click += new EventHandler(this.gridControl1_Click);
            //
            // webBrowser1
            //
            this.webBrowser1.Dock = DockStyle.Bottom;
            this.webBrowser1.Height = 120;
            this.webBrowser1.Name = "webBrowser1";
            //
            // SearchGrid
            //
            this.Controls.Add(this.gridControl1);
            this.Controls.Add(this.btnAdd);
            this.Controls.Add(this.webBrowser1);
            this.Name = "SearchGrid";
            this.Size = new System.Drawing.Size(600, 400);
            this.ResumeLayout(false);
        }
    }
}
