/*
 * A COM-visible user control that shows every row of the Task table of an Access database beside
 * an embedded browser page; both files are found under the application's startup folder. The
 * constructor builds the Jet connection string, points the browser at a local HTML file, then
 * loads the table into m_dt and binds the grid to it through the DataView dv. A later click on a
 * grid row re-reads just that task by TaskID and merges it into m_dt, and dv shows the change
 * without any rebinding. The constructor's argument also decides whether btnAdd stays visible.
 */
using System;
using System.ComponentModel;
using System.Data;
using System.Data.OleDb;
using System.Runtime.InteropServices;
using System.Threading;
using System.Windows.Forms;

namespace SetSelectPara
{
    /// <summary>
    /// Has the same shape as EventHandler and gives the type of the objReSetTaskCount event.
    /// </summary>
    public delegate void ReSetTaskCount(object sender, EventArgs e);

    [ComVisible(true)]
    public partial class SearchGrid : UserControl
    {
        private ReSetTaskCount onReSetTaskCount;
        private Thread tt;
        private DataTable m_dtRst;
        /// <summary>
        /// Public, but InitGrid reads it only once, from the constructor. A value set later is used
        /// by later ReflashRowByTaskID calls, not by the initial load.
        /// </summary>
        public string m_strConString ;
        private DataView dv;
        private DataTable m_dt;
        private DevExpress.XtraEditors.PanelControl panelControl1;
        private DevExpress.XtraEditors.SplitContainerControl splitContainerControl1;
        private DevExpress.XtraGrid.GridControl gridControl1;
        private DevExpress.XtraGrid.Views.Grid.GridView gridView1;
        private DevExpress.XtraGrid.Columns.GridColumn gridColumn1;
        private DevExpress.XtraGrid.Columns.GridColumn gridColumn2;
        private DevExpress.XtraGrid.Columns.GridColumn gridColumn3;
        private DevExpress.XtraGrid.Columns.GridColumn gridColumn4;
        private DevExpress.XtraGrid.Columns.GridColumn gridColumn5;
        private DevExpress.XtraGrid.Columns.GridColumn gridColumn6;
        private DevExpress.XtraGrid.Columns.GridColumn gridColumn7;
        private DevExpress.XtraGrid.Columns.GridColumn gridColumn8;
        private DevExpress.XtraGrid.Columns.GridColumn gridColumn9;
        private DevExpress.XtraGrid.Columns.GridColumn gridColumn10;
        private DevExpress.XtraGrid.Columns.GridColumn gridColumn11;
        private DevExpress.XtraGrid.Columns.GridColumn gridColumn12;
        private DevExpress.XtraGrid.Columns.GridColumn gridColumn13;
        private DevExpress.XtraGrid.Columns.GridColumn gridColumn14;
        private WebBrowser webBrowser1;
        private DevExpress.XtraGrid.Columns.GridColumn gridColumn15;
        private DevExpress.XtraGrid.Columns.GridColumn gridColumn16;
        private DevExpress.XtraGrid.Columns.GridColumn gridColumn17;
        private DevExpress.XtraEditors.Repository.RepositoryItemCheckEdit repositoryItemCheckEdit1;
        private DevExpress.XtraGrid.Columns.GridColumn gridColumn18;
        private DevExpress.XtraGrid.Columns.GridColumn gridColumn19;
        private DevExpress.XtraGrid.Columns.GridColumn gridColumn20;
        private DevExpress.XtraGrid.Columns.GridColumn gridColumn21;
        private DevExpress.XtraGrid.Columns.GridColumn gridColumn22;
        private DevExpress.XtraGrid.Columns.GridColumn gridColumn23;
        private DevExpress.XtraGrid.Columns.GridColumn gridColumn24;
        private DevExpress.XtraGrid.Columns.GridColumn gridColumn25;
        private DevExpress.XtraGrid.Columns.GridColumn gridColumn26;
        private DevExpress.XtraGrid.Columns.GridColumn gridColumn27;
        private DevExpress.XtraGrid.Columns.GridColumn gridColumn28;
        private DevExpress.XtraGrid.Columns.GridColumn gridColumn29;
        private DevExpress.XtraGrid.Columns.GridColumn gridColumn30;
        private DevExpress.XtraGrid.Columns.GridColumn gridColumn31;
        private DevExpress.XtraGrid.Columns.GridColumn gridColumn32;
        private DevExpress.XtraGrid.Columns.GridColumn gridColumn33;
        private DevExpress.XtraGrid.Columns.GridColumn gridColumn34;
        private DevExpress.XtraGrid.Columns.GridColumn gridColumn35;
        private DevExpress.XtraGrid.Columns.GridColumn gridColumn36;
        private DevExpress.XtraGrid.Columns.GridColumn gridColumn37;
        private DevExpress.XtraGrid.Columns.GridColumn gridColumn38;
        private DevExpress.XtraGrid.Columns.GridColumn gridColumn39;
        private DevExpress.XtraEditors.LabelControl labelControl1;
        private DevExpress.XtraEditors.LabelControl labelControl2;
        private DevExpress.XtraEditors.LabelControl labelControl3;
        private DevExpress.XtraEditors.SimpleButton simpleButton1;
        private DevExpress.XtraEditors.SimpleButton simpleButton2;
        private DevExpress.XtraEditors.SimpleButton simpleButton3;
        private DevExpress.XtraEditors.ProgressBarControl progressBarControl1;
        private DevExpress.XtraEditors.Repository.RepositoryItemImageEdit repositoryItemImageEdit1;
        private DevExpress.XtraEditors.Repository.RepositoryItemPictureEdit repositoryItemPictureEdit1;
        public DevExpress.Utils.ImageCollection imageCollection1;
        private DevExpress.XtraEditors.Repository.RepositoryItemImageComboBox repositoryItemImageComboBox1;
        private DevExpress.XtraEditors.CheckEdit checkEdit1;
        private DevExpress.XtraEditors.SimpleButton btnAdd;
        private DevExpress.XtraEditors.SimpleButton simpleButton4;

        private string myOrderBy_1 = "";
        private string myOrderBy_2 = "";
        private int myOrder = 0;
        private string fieldValue = "";
        private int state = 100;
        private bool isFirst = true;

        public event ReSetTaskCount objReSetTaskCount;
        private bool m_isAdmin = false;
        private int m_isTask = 0;
        private IContainer components = null;


        /// <summary>
        /// InitializeComponent has to run before the lines below, because they use webBrowser1,
        /// gridControl1 and btnAdd.
        /// </summary>
        public SearchGrid(int iAppType)
        {
            this.InitializeComponent();
            // Drops one trailing backslash so the paths built below get a single separator. For
            // example, a startup path of D:\ becomes D:, which gives D:\SearchCom.mdb rather than
            // a doubled backslash.
            string strRootPath = Application.StartupPath.EndsWith("\\") ? Application.StartupPath.Substring(0, Application.StartupPath.Length - 1) : Application.StartupPath;


            // The Jet 4.0 OLE DB provider reads .mdb files and is available only to 32-bit
            // processes. The host must therefore run as 32-bit for the loads below to open the
            // database.
            m_strConString = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" + strRootPath + "\\SearchCom.mdb;Persist Security Info=True";
            webBrowser1.Navigate(strRootPath + "\\source\\ComSearchInfo.html");
            // Must come after m_strConString is set above, since InitGrid opens the database with
            // it.
            InitGrid();

            m_isTask = iAppType;
            // Only 0 hides the add button. Any other value leaves btnAdd as the designer set it.
            if (m_isTask == 0)
            {
                this.btnAdd.Visible = false;
            }
        }

        private void gridControl1_Click(object sender, EventArgs e)
        {
            // A click on the grid reads the clicked row's task again.
            DataRowView row = gridControl1.CurrentRow?.DataBoundItem as DataRowView;
            // Nothing happens when there is no current row, or when the current row is not bound
            // to a DataRowView.
            if (row != null)
            {
                // The row must have a TaskID column, or the DataRowView indexer throws.
                this.ReflashRowByTaskID(row["TaskID"].ToString());
            }
        }

        /// <summary>
        /// Fills m_dt from the Task table, keyed on TaskID, and shows it in the grid through dv.
        /// </summary>
        private void InitGrid()
        {
            // A new table is built on each call, so earlier rows are replaced, not merged.
            m_dt = new DataTable();
            using (OleDbDataAdapter adapter = new OleDbDataAdapter("SELECT * FROM Task", m_strConString))
            {
                // Brings the database table's primary key into m_dt. Without such a key, the Fill
                // in ReflashRowByTaskID would append a second copy of the task instead of updating
                // the existing row.
                adapter.MissingSchemaAction = MissingSchemaAction.AddWithKey;
                // Fill opens the connection itself and closes it again when done, so no connection
                // stays open between loads.
                adapter.Fill(m_dt);
            }
            dv = new DataView(m_dt);
            // The grid is bound to dv rather than to m_dt directly, so rows added or changed in
            // m_dt show in the grid through the view.
            gridControl1.DataSource = dv;
        }

        /// <summary>
        /// Reads one task again; since m_dt is keyed on TaskID, Fill updates that task's row.
        /// </summary>
        private void ReflashRowByTaskID(string taskID)
        {
            // OLE DB parameters are positional: the ? is filled by the first parameter, whatever
            // name that parameter is given.
            using (OleDbDataAdapter adapter = new OleDbDataAdapter("SELECT * FROM Task WHERE TaskID = ?", m_strConString))
            {
                adapter.SelectCommand.Parameters.AddWithValue("TaskID", taskID);
                // A fetched row with no matching key is added as a new row. A task deleted from
                // the database stays in m_dt, because Fill never removes rows.
                adapter.Fill(m_dt);
            }
        }

        private void gridView1_FocusedRowChanged(object sender, EventArgs e)
        {
        }

        private void gridView1_KeyPress(object sender, KeyPressEventArgs e)
        {
        }
    }
}
