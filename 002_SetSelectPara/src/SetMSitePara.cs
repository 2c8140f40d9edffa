/*
 * A user control that shows the shared site list in a tree, next to settings controls whose values
 * are kept in source\SetMSitePara.xml under the startup folder. The constructor loads both
 * documents, then fills the combo boxes, the memo and the check box, each from the settings
 * element named after that control. Focusing a tree node collects the node and its descendants
 * that have a Url into parallel public arrays for the host. The search button writes the control
 * values back to the file and then raises OnSearchClick.
 */
using DevExpress.XtraEditors;
using DevExpress.XtraEditors.DXErrorProvider;
using DevExpress.XtraEditors.Repository;
using DevExpress.XtraTreeList;
using DevExpress.XtraTreeList.Nodes;
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.IO;
using System.Windows.Forms;
using System.Xml;

namespace SetSelectPara
{
    public partial class SetMSitePara : UserControl
    {
        private Panel panel1;
        private LabelControl labelControl1;
        private SimpleButton btnSearch;
        private ComboBoxEdit comboBoxEdit1;
        private LabelControl labelControl2;
        private TreeList treeList1;
        private DevExpress.XtraTreeList.Columns.TreeListColumn treeListColumn1;
        private DevExpress.XtraTreeList.Columns.TreeListColumn treeListColumn2;
        private DevExpress.XtraTreeList.Columns.TreeListColumn treeListColumn3;
        private DevExpress.XtraTreeList.Columns.TreeListColumn treeListColumn4;
        private DevExpress.XtraTreeList.Columns.TreeListColumn treeListColumn5;
        private DevExpress.XtraTreeList.Columns.TreeListColumn treeListColumn6;
        private DevExpress.XtraTreeList.Columns.TreeListColumn treeListColumn7;
        private RepositoryItemCheckEdit repositoryItemCheckEdit1;
        private LabelControl labelControl3;
        private LabelControl labelControl4;
        private LabelControl labelControl5;
        private LabelControl labelControl6;
        private LabelControl labelControl7;
        private DevExpress.XtraTreeList.Columns.TreeListColumn treeListColumn8;
        private DevExpress.Utils.ImageCollection imageCollection1;
        private MemoEdit memoEdit1;
        private ComboBoxEdit comboBoxEdit2;
        private ComboBoxEdit comboBoxEdit3;
        private LabelControl labelControl8;
        private LabelControl labelControl9;
        private ComboBoxEdit comboBoxEdit4;
        private LabelControl labelControl10;
        private CheckEdit checkEdit1;
        private WebBrowser webBrowser1;
        private ComboBoxEdit comboBoxEdit5;
        private LabelControl labelControl11;
        private LabelControl labelControl12;
        private LabelControl labelControl13;
        private LabelControl labelControl14;
        private LabelControl labelControl15;
        private LabelControl labelControl16;
        private LabelControl labelControl17;
        private LabelControl labelControl18;
        private PanelControl panelControl1;
        private UserHandler OnEvent;
        private XmlDocument m_xcl;
        private XmlDocument m_xclSet;
        private int m_intPower;
        /// <summary>
        /// These arrays are parallel: index i of each one describes the same task, and each has
        /// m_intUrlCount entries.
        /// </summary>
        public string[] m_arrSourceSearchRst;
        public int m_intUrlCount;
        public string[] m_arrUrl;
        public string[] m_arrTaskName;
        public string[] m_arrUseUTF8;
        public event UserHandler OnSearchClick;
        private IContainer components = null;

        public SetMSitePara()
        {
            // LoadXmlFile must run before pLoadCombobox, because pLoadCombobox reads m_xclSet,
            // which LoadXmlFile loads.
            this.InitializeComponent();
            this.LoadXmlFile("");
            this.pLoadCombobox();
        }

        /// <summary>
        /// Saves the settings back to the XML file, then tells the host that a search was asked for.
        /// </summary>
        private void btnSearch_Click(object sender, EventArgs e)
        {
            // Saving first means the file already holds the current choices when OnSearchClick
            // handlers run. If Save throws, the event is not raised.
            saveXmlFile();
            OnSearchClick?.Invoke(this, e);
        }

        private void SetMSitePara_Load(object sender, EventArgs e)
        {
        }

        private void treeList1_FocusedNodeChanged(object sender, FocusedNodeChangedEventArgs e)
        {
            this.pBandTask2Table();
        }

        private static string SettingsPath
        {
            get { return Path.Combine(Application.StartupPath, "source", "SetMSitePara.xml"); }
        }

        private ComboBoxEdit[] Comboboxes
        {
            // Returns a new array on each read. Its order fixes the order of loading and saving,
            // and each control's Name must match an element under the settings root.
            get { return new ComboBoxEdit[] { comboBoxEdit1, comboBoxEdit2, comboBoxEdit3, comboBoxEdit4, comboBoxEdit5 }; }
        }

        /// <summary>
        /// Loads the site list into the tree, showing the sites whose Name holds filter, and the
        /// settings, one element for each setting control, named as the control is.
        /// </summary>
        private void LoadXmlFile(string filter)
        {
            m_xcl = SiteList.Load();
            SiteList.Fill(treeList1, m_xcl, filter);
            m_xclSet = new XmlDocument();
            m_xclSet.Load(SettingsPath);
        }

        private void pLoadCombobox()
        {
            foreach (ComboBoxEdit combobox in Comboboxes)
            {
                // The indexer returns the first child element with that name, or null; in the null
                // case the next line throws.
                XmlElement setting = m_xclSet.DocumentElement[combobox.Name];
                foreach (XmlNode item in setting.SelectNodes("Item"))
                {
                    // Items are appended, not replaced, so a second call would list each one
                    // twice.
                    combobox.Items.Add(item.InnerText);
                }
                combobox.Text = setting.GetAttribute("Value");
            }
            memoEdit1.Text = m_xclSet.DocumentElement["memoEdit1"].GetAttribute("Value");
            // bool.Parse accepts True or False in any letter case and throws on anything else,
            // including an empty Value. saveXmlFile writes Checked.ToString(), which this line can
            // read back.
            checkEdit1.Checked = bool.Parse(m_xclSet.DocumentElement["checkEdit1"].GetAttribute("Value"));
        }

        private void saveXmlFile()
        {
            foreach (ComboBoxEdit combobox in Comboboxes)
            {
                // Only each control's Value attribute is written. The Item lists in the file are
                // left as they were, so typed text is not added to a list.
                m_xclSet.DocumentElement[combobox.Name].SetAttribute("Value", combobox.Text);
            }
            m_xclSet.DocumentElement["memoEdit1"].SetAttribute("Value", memoEdit1.Text);
            m_xclSet.DocumentElement["checkEdit1"].SetAttribute("Value", checkEdit1.Checked.ToString());
            m_xclSet.Save(SettingsPath);
        }

        /// <summary>
        /// The task table: the focused node and every site under it that has a Url.
        /// </summary>
        private void pBandTask2Table()
        {
            List<TreeListNode> tasks = new List<TreeListNode>();
            // AddTasks reads the node at once, so a null FocusedNode would throw there.
            AddTasks(treeList1.FocusedNode, tasks);
            // Each array follows the order of tasks. For example, a focused node with an empty Url
            // and two children with Urls A and B gives m_arrUrl = [A, B] and m_intUrlCount = 2.
            string[] Values(string fieldName) => tasks.ConvertAll(task => task.GetValue(fieldName).ToString()).ToArray();
            m_arrUrl = Values("Url");
            m_arrTaskName = Values("Name");
            m_arrUseUTF8 = Values("UseUTF8");
            m_arrSourceSearchRst = Values("SearchRst");
            m_intUrlCount = tasks.Count;
        }

        /// <summary>
        /// Works in pre-order: a node is listed before its children. A node with an empty Url is
        /// skipped, but its children are still visited.
        /// </summary>
        private static void AddTasks(TreeListNode node, List<TreeListNode> tasks)
        {
            if (node.GetValue("Url").ToString() != "")
            {
                tasks.Add(node);
            }
            foreach (TreeListNode child in node.Nodes)
            {
                AddTasks(child, tasks);
            }
        }
    }
}
