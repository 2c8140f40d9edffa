/*
 * A DevExpress form that shows a message in a label above a grid of the given DataTable, and
 * closes on cancel.
 */
using System;
using System.ComponentModel;
using System.Data;
using System.Windows.Forms;



namespace SetSelectPara
{
    public partial class UpdataReport : DevExpress.XtraEditors.XtraForm
    {
        private DevExpress.XtraEditors.LabelControl labelControl2;
        private DevExpress.XtraGrid.GridControl gridControl1;
        private DevExpress.XtraGrid.Views.Grid.GridView gridView1;
        private DevExpress.XtraEditors.Repository.RepositoryItemCheckEdit repositoryItemCheckEdit1;
        private DevExpress.XtraEditors.Repository.RepositoryItemImageEdit repositoryItemImageEdit1;
        private DevExpress.XtraEditors.Repository.RepositoryItemPictureEdit repositoryItemPictureEdit1;
        private DevExpress.XtraEditors.SimpleButton btnCancel;
        private DevExpress.XtraGrid.Columns.GridColumn gridColumn1;
        private DevExpress.XtraGrid.Columns.GridColumn gridColumn2;
        private IContainer components = null;
        /// <summary>
        /// The grid is bound to the caller's DataTable itself, not to a copy. Changes the caller
        /// makes to that table later also appear in the grid.
        /// </summary>
        public UpdataReport(string message,DataTable dt)
        {
            InitializeComponent();
            this.labelControl2.Text = message;
            this.gridControl1.DataSource = dt;
        }

        /// <summary>
        /// Closes the form. Nothing is passed back to the caller.
        /// </summary>
        private void OnBtnCancelClick(object sender, EventArgs e)
        {
            Close();
        }


    }
}
