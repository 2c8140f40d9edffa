/*
 * A DevExpress dialog form that receives a task name, a field-names string and a document-type
 * string, stores them in fields, and closes when cancel is clicked. It declares the same named
 * controls as DataFinish. It takes different constructor inputs and has nothing matching
 * DataFinish's db and tb.
 */
using System;
using System.ComponentModel;
using System.Threading;
using System.Windows.Forms;

namespace SetSelectPara
{
    public partial class DataFinish2 : DevExpress.XtraEditors.XtraForm
    {
        private IContainer components = null;
        string m_name;
        string m_fieldNames;
        string m_documentType;
        private GroupBox groupBox1;
        private GroupBox groupBox2;
        private DevExpress.XtraEditors.SimpleButton btnOK;
        private DevExpress.XtraEditors.SimpleButton btnCancel;
        private DevExpress.XtraEditors.ComboBoxEdit comboBoxEdit1;
        private DevExpress.XtraEditors.LabelControl labelControl1;
        private DevExpress.XtraEditors.LabelControl labelControl2;
        private DevExpress.XtraEditors.CheckEdit checkEdit1;
        private DevExpress.XtraEditors.ComboBoxEdit comboBoxEdit2;
        private DevExpress.XtraEditors.LabelControl labelControl3;
        private DevExpress.XtraEditors.TextEdit textEdit1;
        private DevExpress.XtraEditors.TextEdit textEdit2;
        private DevExpress.XtraEditors.LabelControl labelControl4;
        private DevExpress.XtraEditors.SimpleButton simpleButton1;
        private DevExpress.XtraEditors.LabelControl labelControl5;
        private DevExpress.XtraEditors.LabelControl labelControl6;
        private DevExpress.XtraEditors.RadioGroup radioGroup1;
        private DevExpress.XtraEditors.ProgressBarControl progressBarControl1;
        private DevExpress.XtraEditors.LabelControl lblMessage;
        private GroupBox groupBox3;
        private DevExpress.XtraEditors.SimpleButton simpleButton2;
        private DevExpress.XtraEditors.LabelControl labelControl7;
        private DevExpress.XtraEditors.LabelControl labelControl8;
        private DevExpress.XtraEditors.RadioGroup radioGroup2;
        private DevExpress.XtraEditors.CheckEdit checkEdit2;
        private DevExpress.XtraEditors.CheckEdit checkEdit3;
        private DevExpress.XtraEditors.ProgressBarControl progressBarControl2;
        private DevExpress.XtraEditors.LabelControl lblMessage2;
        private DevExpress.XtraEditors.CheckEdit checkEdit4;
        private Thread t = null;
        /// <summary>
        /// The arguments are stored unchecked, so null or empty strings are kept as given. The
        /// order is task name, then field names, then document type, which is not the order
        /// DataFinish uses for its own three strings.
        /// </summary>
        public DataFinish2(string taskName, string fieldNames, string documentType)
        {
            InitializeComponent();
            this.m_name = taskName;
            this.m_fieldNames = fieldNames;
            this.m_documentType = documentType;
        }

        /// <summary>
        /// Closes the form without reading any of the stored strings.
        /// </summary>
        private void OnBtnCancelClick(object sender, EventArgs e)
        {
            Close();
        }

    }
}
