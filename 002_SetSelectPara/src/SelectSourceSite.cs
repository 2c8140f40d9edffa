/*
 * A dialog that lists the shared site list in a tree and lets the user pick one site. The list is
 * read once, when the form is built, and is reused for every refresh of the tree. Choosing by
 * button or double-click copies the focused node's columns into the public fields, sets
 * DialogResult to OK and hides the form, so the caller reads the fields after the dialog ends. The
 * other button hides the form without choosing a site.
 */
using System;
using System.ComponentModel;
using System.Xml;
using System.Windows.Forms;


namespace SetSelectPara
{
    public partial class SelectSourceSite : DevExpress.XtraEditors.XtraForm
    {
        private XmlDocument m_xcl;
        /// <summary>
        /// These public fields are written only by SendData, so they stay null until a site has
        /// been chosen.
        /// </summary>
        public string m_strSourceID;
        public string m_strSourceName;
        public string m_strSourceUrl;
        public string m_strSourceParaPath;
        public string m_strSourceSearchRule;
        public string m_strSourceSearchRst;
        public string m_strJS;
        private DevExpress.XtraEditors.PanelControl panelControl1;
        private DevExpress.XtraEditors.SplitContainerControl splitContainerControl1;
        private DevExpress.XtraEditors.LabelControl labelControl1;
        private DevExpress.XtraEditors.TextEdit textEdit1;
        private DevExpress.XtraEditors.SimpleButton simpleButton1;
        private DevExpress.XtraEditors.PanelControl panelControl2;
        private DevExpress.XtraEditors.SimpleButton simpleButton2;
        private DevExpress.XtraEditors.SimpleButton simpleButton4;
        private DevExpress.XtraTreeList.TreeList treeList1;
        private DevExpress.XtraTreeList.Columns.TreeListColumn treeListColumn1;
        private DevExpress.XtraTreeList.Columns.TreeListColumn treeListColumn2;
        private DevExpress.XtraTreeList.Columns.TreeListColumn treeListColumn3;
        private DevExpress.XtraTreeList.Columns.TreeListColumn treeListColumn4;
        private DevExpress.XtraTreeList.Columns.TreeListColumn treeListColumn5;
        private DevExpress.XtraTreeList.Columns.TreeListColumn treeListColumn6;
        private WebBrowser webBrowser2;
        private DevExpress.XtraTreeList.Columns.TreeListColumn treeListColumn12;
        private IContainer components = null;

        public SelectSourceSite()
        {
            this.InitializeComponent();
            this.loadXmlFile();
        }

        private void simpleButton2_Click(object sender, EventArgs e)
        {
            this.Hide();
        }

        private void simpleButton4_Click(object sender, EventArgs e)
        {
            // Every shown call passes an empty filter, so each refresh lists all sites.
            pLoadData("");
        }

        private void textEdit1_Enter(object sender, EventArgs e)
        {
            // Runs each time the text box gains focus, and refreshes the tree with all sites.
            pLoadData("");
        }

        private void simpleButton1_Click(object sender, EventArgs e)
        {
            SendData();
        }

        private void treeList1_DoubleClick(object sender, EventArgs e)
        {
            SendData();
        }

        private void loadXmlFile()
        {
            // The document is kept in m_xcl, so later refreshes do not read the file again. Edits
            // made to the file after the form opened show only in a new instance.
            m_xcl = SiteList.Load();
            pLoadData("");
        }

        /// <summary>
        /// Shows the sites whose Name holds filter; "" shows them all.
        /// </summary>
        private void pLoadData(string filter)
        {
            SiteList.Fill(treeList1, m_xcl, filter);
        }

        /// <summary>
        /// Hands the focused site's fields to the caller and hides the form.
        /// </summary>
        private void SendData()
        {
            DevExpress.XtraTreeList.Nodes.TreeListNode node = treeList1.FocusedNode;
            // With no focused node, the method returns, the form stays open and the fields keep
            // their old values.
            if (node == null)
            {
                return;
            }
            // Each of these columns must hold a non-null value, because ToString on a null
            // GetValue result throws.
            m_strSourceID = node.GetValue("ID").ToString();
            m_strSourceName = node.GetValue("Name").ToString();
            m_strSourceUrl = node.GetValue("Url").ToString();
            m_strSourceParaPath = node.GetValue("ParaPath").ToString();
            m_strSourceSearchRule = node.GetValue("SearchRule").ToString();
            m_strSourceSearchRst = node.GetValue("SearchRst").ToString();
            m_strJS = node.GetValue("JS").ToString();
            // DialogResult is set before Hide, so a caller using ShowDialog sees OK.
            this.DialogResult = DialogResult.OK;
            this.Hide();
        }
    }
}
