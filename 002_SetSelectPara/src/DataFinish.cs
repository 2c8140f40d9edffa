/*
 * A DevExpress dialog form that stores the three strings passed to its constructor in fields for
 * the rest of its partial class, and closes when its cancel button is clicked. The controls
 * declared here are set up by InitializeComponent, so nothing may use them before the constructor
 * calls it.
 */
using System;
using System.ComponentModel;
using DevExpress.XtraEditors;
using DevExpress.XtraEditors.DXErrorProvider;
using System.Threading;
using System.Windows.Forms;

namespace SetSelectPara
{
    public partial class DataFinish : DevExpress.XtraEditors.XtraForm
    {
        private GroupBox groupBox1;
        private GroupBox groupBox2;
        private SimpleButton btnOK;
        private SimpleButton btnCancel;
        private ComboBoxEdit comboBoxEdit1;
        private LabelControl labelControl1;
        private LabelControl labelControl2;
        private CheckEdit checkEdit1;
        private ComboBoxEdit comboBoxEdit2;
        private LabelControl labelControl3;
        private TextEdit textEdit1;
        private TextEdit textEdit2;
        private LabelControl labelControl4;
        private SimpleButton simpleButton1;
        private LabelControl labelControl5;
        private LabelControl labelControl6;
        private RadioGroup radioGroup1;
        private ProgressBarControl progressBarControl1;
        private LabelControl lblMessage;
        private GroupBox groupBox3;
        private SimpleButton simpleButton2;
        private LabelControl labelControl7;
        private LabelControl labelControl8;
        private RadioGroup radioGroup2;
        private CheckEdit checkEdit2;
        private CheckEdit checkEdit3;
        private ProgressBarControl progressBarControl2;
        private LabelControl lblMessage2;
        private CheckEdit checkEdit4;
        private IContainer components = null;
        string db;
        string tb;
        string m_name;
        private Thread t = null;
        /// <summary>
        /// The three arguments are stored as given, without any check. A null or empty string
        /// passed here is what the rest of the form reads from db, tb and m_name.
        /// </summary>
        public DataFinish(string DB, string TB, string taskName)
        {
            InitializeComponent();
            this.db = DB;
            this.tb = TB;
            this.m_name = taskName;
        }

        /// <summary>
        /// Closes the form directly. The stored strings are not used on this path.
        /// </summary>
        private void btnCancel_Click(object sender, EventArgs e)
        {
            Close();
        }

    }
}
