/*
 * A DevExpress form that stores the int array, DataTable and string given to its constructor for
 * the rest of its partial class. It also declares a second int array, a second DataTable and an
 * upload counter that starts at zero.
 */
using DevExpress.Utils;
using DevExpress.XtraEditors;
using DevExpress.XtraEditors.DXErrorProvider;
using System.ComponentModel;
using System.Data;
using System.Threading;
using System.Windows.Forms;

namespace SetSelectPara
{
    public partial class uploadServer : XtraForm
    {
        private int[] m_arrPara;
        private int[] m_arrParaBak;
        private DataTable m_dtRst;
        private string m_strFileXOrder;
        private DataTable setdt;
        private LabelControl labelControl6;
        private ComboBoxEdit comboRuleName;
        private CheckEdit checkEdit10;
        private RadioButton RadiouploadType1;
        private RadioButton RadiouploadType0;
        private CheckEdit checkEdit16;
        private SimpleButton btnExpPara;
        private SimpleButton btnCancel;
        private PanelControl panelControl2;
        private ProgressBarControl progressBarControl1;
        private LabelControl lblMessage;
        private LabelControl lblCount;
        private CheckEdit checkEdit12;
        private IContainer components = null;
        private int uploadCount = 0;
        private Thread t = null;   

        /// <summary>
        /// The arguments come in a different order from ExportData's constructor: the int array
        /// first and the string last. Only references are kept, so the caller's table and array are
        /// shared with this form.
        /// </summary>
        public uploadServer(int[] arrPara, DataTable dtRst, string strFileXOrder)
        {
            InitializeComponent();
            m_arrPara = arrPara;
            m_dtRst = dtRst;
            m_strFileXOrder = strFileXOrder;
        }
    }
}
