using System;
using System.Windows.Forms;
using DevExpress.XtraTreeList.Columns;

namespace SetSelectPara
{
    partial class SelectSourceSite
    {
        private void InitializeComponent()
        {
            this.textEdit1 = new DevExpress.XtraEditors.TextEdit();
            this.simpleButton4 = new DevExpress.XtraEditors.SimpleButton();
            this.treeList1 = new DevExpress.XtraTreeList.TreeList();
            this.treeListColumn1 = new TreeListColumn();
            this.treeListColumn2 = new TreeListColumn();
            this.treeListColumn3 = new TreeListColumn();
            this.treeListColumn4 = new TreeListColumn();
            this.treeListColumn5 = new TreeListColumn();
            this.treeListColumn6 = new TreeListColumn();
            this.treeListColumn12 = new TreeListColumn();
            this.simpleButton1 = new DevExpress.XtraEditors.SimpleButton();
            this.simpleButton2 = new DevExpress.XtraEditors.SimpleButton();
            this.SuspendLayout();
            //
            // textEdit1
            //
            this.textEdit1.Dock = DockStyle.Top;
            this.textEdit1.Name = "textEdit1";
            this.textEdit1.Enter += new EventHandler(this.textEdit1_Enter);
            //
            // simpleButton4
            //
            this.simpleButton4.Dock = DockStyle.Top;
            this.simpleButton4.Name = "simpleButton4";
            this.simpleButton4.Text = "全部";
            this.simpleButton4.Click += new EventHandler(this.simpleButton4_Click);
            //
            // treeList1
            //
            this.treeListColumn1.FieldName = "Name";
            this.treeListColumn2.FieldName = "ID";
            this.treeListColumn3.FieldName = "Url";
            this.treeListColumn4.FieldName = "ParaPath";
            this.treeListColumn5.FieldName = "SearchRule";
            this.treeListColumn6.FieldName = "SearchRst";
            this.treeListColumn12.FieldName = "JS";
            this.treeList1.Columns.AddRange(new TreeListColumn[] {
                this.treeListColumn1, this.treeListColumn2, this.treeListColumn3, this.treeListColumn4,
                this.treeListColumn5, this.treeListColumn6, this.treeListColumn12 });
            this.treeList1.Dock = DockStyle.Fill;
            this.treeList1.Name = "treeList1";
            this.treeList1.DoubleClick += new EventHandler(this.treeList1_DoubleClick);
            //
            // simpleButton1
            //
            this.simpleButton1.Dock = DockStyle.Bottom;
            this.simpleButton1.Name = "simpleButton1";
            this.simpleButton1.Text = "确定";
            this.simpleButton1.Click += new EventHandler(this.simpleButton1_Click);
            //
            // simpleButton2
            //
            this.simpleButton2.Dock = DockStyle.Bottom;
            this.simpleButton2.Name = "simpleButton2";
            this.simpleButton2.Text = "取消";
            this.simpleButton2.Click += new EventHandler(this.simpleButton2_Click);
            //
            // SelectSourceSite
            //
            this.ClientSize = new System.Drawing.Size(400, 360);
            this.Controls.Add(this.treeList1);
            this.Controls.Add(this.simpleButton4);
            this.Controls.Add(this.textEdit1);
            this.Controls.Add(this.simpleButton1);
            this.Controls.Add(this.simpleButton2);
            this.Name = "SelectSourceSite";
            this.Text = "选择来源网站";
            this.ResumeLayout(false);
        }
    }
}
