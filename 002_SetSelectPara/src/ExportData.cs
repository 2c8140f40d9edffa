/*
 * A DevExpress export dialog that receives a string, a DataTable and an int array, and keeps
 * references to them for the rest of its partial class. Besides its path, file-type and rule-name
 * controls, it has two list boxes with add, add-all, remove and remove-all buttons, a progress bar
 * and message labels. Cancel closes the form.
 */
using System;
using System.ComponentModel;
using System.Data;
using System.Threading;
using System.Windows.Forms;


namespace SetSelectPara
{
    public partial class ExportData : DevExpress.XtraEditors.XtraForm
    {
        private string m_sFileXOrder;
        private DataTable m_dtRst;
        private IContainer components = null;
        private int[] m_arrPara;
        private GroupBox groupBox1;
        private DevExpress.XtraEditors.LabelControl labelControl1;
        private DevExpress.XtraEditors.SimpleButton btnSelectPath;
        private DevExpress.XtraEditors.TextEdit txtFilePath;
        private DevExpress.XtraEditors.ComboBoxEdit cmbFileType;
        private DevExpress.XtraEditors.LabelControl labelControl2;
        private DevExpress.XtraEditors.GroupControl groupControl1;
        private DevExpress.XtraEditors.SimpleButton btnExport;
        private DevExpress.XtraEditors.SimpleButton btnCancel;
        private DevExpress.XtraEditors.RadioGroup radioGroup1;
        private DevExpress.XtraEditors.LabelControl labelControl3;
        private DevExpress.XtraEditors.ComboBoxEdit cmbRuleName;
        private DevExpress.XtraEditors.RadioGroup radioGroup2;
        private DevExpress.XtraEditors.SimpleButton btnAddAll;
        private DevExpress.XtraEditors.SimpleButton btnAdd;
        private DevExpress.XtraEditors.SimpleButton btnRemove;
        private DevExpress.XtraEditors.SimpleButton btnRemoveAll;
        private DevExpress.XtraEditors.ListBoxControl listBoxControl1;
        private DevExpress.XtraEditors.ListBoxControl listBoxControl2;
        private DevExpress.XtraEditors.LabelControl labelControl4;
        private DevExpress.XtraEditors.LabelControl labelControl5;
        private DevExpress.XtraEditors.ProgressBarControl progressBarControl1;
        private DevExpress.XtraEditors.LabelControl lblMessage;
        private DevExpress.XtraEditors.LabelControl lblCount;
        /// <summary>
        /// This starts at zero, and the two strings below start empty rather than null. Code that
        /// reads them before they are set gets 0 or an empty string.
        /// </summary>
        private int intColumnCount = 0;
        private string exporttype = "";
        private string fileName = "";
        private Thread t = null;

        /// <summary>
        /// Only references are stored. The DataTable and the array are the caller's own objects, so
        /// a change made on either side is seen by the other.
        /// </summary>
        public ExportData(string strFileXOrder, DataTable dtRst, int[] arrPara)
        {
            InitializeComponent();
            m_sFileXOrder = strFileXOrder;
            m_dtRst = dtRst;
            m_arrPara = arrPara;
        }

        /// <summary>
        /// Closes the form without touching the stored table or array.
        /// </summary>
        private void OnBtnCancelClick(object sender, EventArgs e)
        {
            Close();
        }

    }
}
