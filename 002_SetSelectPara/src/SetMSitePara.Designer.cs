using System;
using System.Windows.Forms;
using DevExpress.XtraEditors;
using DevExpress.XtraTreeList;
using DevExpress.XtraTreeList.Columns;

namespace SetSelectPara
{
    partial class SetMSitePara
    {
        private void InitializeComponent()
        {
            this.treeList1 = new TreeList();
            this.treeListColumn1 = new TreeListColumn();
            this.treeListColumn2 = new TreeListColumn();
            this.treeListColumn3 = new TreeListColumn();
            this.treeListColumn4 = new TreeListColumn();
            this.panel1 = new Panel();
            this.comboBoxEdit1 = new ComboBoxEdit();
            this.comboBoxEdit2 = new ComboBoxEdit();
            this.comboBoxEdit3 = new ComboBoxEdit();
            this.comboBoxEdit4 = new ComboBoxEdit();
            this.comboBoxEdit5 = new ComboBoxEdit();
            this.memoEdit1 = new MemoEdit();
            this.checkEdit1 = new CheckEdit();
            this.btnSearch = new SimpleButton();
            this.panel1.SuspendLayout();
            this.SuspendLayout();
            //
            // treeList1
            //
            this.treeListColumn1.FieldName = "Name";
            this.treeListColumn2.FieldName = "Url";
            this.treeListColumn3.FieldName = "UseUTF8";
            this.treeListColumn4.FieldName = "SearchRst";
            this.treeList1.Columns.AddRange(new TreeListColumn[] {
                this.treeListColumn1, this.treeListColumn2, this.treeListColumn3, this.treeListColumn4 });
            this.treeList1.Dock = DockStyle.Fill;
            this.treeList1.HideSelection = false;
            this.treeList1.Name = "treeList1";
            this.treeList1.FocusedNodeChanged += new FocusedNodeChangedEventHandler(this.treeList1_FocusedNodeChanged);
            //
            // panel1: the settings, one under another, and the search button
            //
            this.comboBoxEdit1.Name = "comboBoxEdit1";
            this.comboBoxEdit2.Name = "comboBoxEdit2";
            this.comboBoxEdit3.Name = "comboBoxEdit3";
            this.comboBoxEdit4.Name = "comboBoxEdit4";
            this.comboBoxEdit5.Name = "comboBoxEdit5";
            this.memoEdit1.Height = 60;
            this.memoEdit1.Name = "memoEdit1";
            this.checkEdit1.Name = "checkEdit1";
            this.btnSearch.Name = "btnSearch";
            this.btnSearch.Text = "搜索";
            this.btnSearch.Click += new EventHandler(this.btnSearch_Click);
            this.panel1.Controls.AddRange(new Control[] {
                this.btnSearch, this.checkEdit1, this.memoEdit1, this.comboBoxEdit5,
                this.comboBoxEdit4, this.comboBoxEdit3, this.comboBoxEdit2, this.comboBoxEdit1 });
            foreach (Control control in this.panel1.Controls)
            {
                control.Dock = DockStyle.Top;
            }
            this.panel1.Dock = DockStyle.Right;
            this.panel1.Name = "panel1";
            this.panel1.Width = 200;
            //
            // SetMSitePara
            //
            this.Controls.Add(this.treeList1);
            this.Controls.Add(this.panel1);
            this.Name = "SetMSitePara";
            this.Size = new System.Drawing.Size(600, 400);
            this.panel1.ResumeLayout(false);
            this.ResumeLayout(false);
        }
    }
}
