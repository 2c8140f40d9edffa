/*
 * A COM-visible user control whose embedded browser opens the first site in the shared site list,
 * and whose page script can call back into the control. The constructor hands the control to the
 * browser as its script object before loading the site, and LoadSite copies that site's attributes
 * into fields. The host sets the user's power level and ID afterwards; these values are only
 * stored here.
 */
using System;
using System.ComponentModel;
using System.Runtime.InteropServices;
using System.Windows.Forms;
using System.Xml;


namespace SetSelectPara
{
    public delegate void UserHandler(object sender, EventArgs e);

    [ComVisible(true)]
    public partial class SelectPara : UserControl
    {
        private UserHandler OnEvent;
        private string m_strSourceUrl;
        private string m_strSourceUrlOrig;
        private string m_strSourceParaPath;
        private string m_strSourceSearchRule;
        private string m_strJS;
        public string m_strSourceSearchRst;
        public int m_intUrlCount;
        public string[] m_arrUrl;
        public string[] m_arrTaskName;
        public string m_strUseUTF8;
        public string m_strIsGet;
        public string[] m_PostPara;
        private int m_intPower = 0;
        private string m_strUserID = "";
        private WebBrowser webBrowser1;
        private Panel panel1;
        private IContainer components = null;
        private DevExpress.XtraEditors.SimpleButton btnUpgrade;
        private DevExpress.XtraEditors.DropDownButton dropDownButtonMore;
        private DevExpress.XtraEditors.PanelControl panelControl13;
        private DevExpress.XtraEditors.TextEdit txbVerName;
        private DevExpress.XtraEditors.LabelControl labelControl2;
        private DevExpress.XtraEditors.LabelControl labelControl3;

        public event UserHandler OnSearchClick;

        public SelectPara()
        {
            this.InitializeComponent();
            // WebBrowser accepts only a COM-visible object here, which the ComVisible attribute on
            // the class provides. Public methods such as textjava then become callable from page
            // script through window.external.
            this.webBrowser1.ObjectForScripting = this;
            LoadSite();
        }

        private void SelectPara_Load(object sender, EventArgs e)
        {
        }

        /// <summary>
        /// Takes the first site of the site list and opens its page.
        /// </summary>
        private void LoadSite()
        {
            // Takes the first Site element in document order that has a Url attribute. If there is
            // none, the cast gives null and the next line throws NullReferenceException.
            XmlElement site = (XmlElement)SiteList.Load().SelectSingleNode("//Site[@Url]");
            // GetAttribute returns an empty string for an attribute the element lacks, so a
            // missing ParaPath, JS or other attribute becomes an empty string, not null.
            m_strSourceUrl = site.GetAttribute("Url");
            m_strSourceUrlOrig = m_strSourceUrl;
            m_strSourceParaPath = site.GetAttribute("ParaPath");
            m_strSourceSearchRule = site.GetAttribute("SearchRule");
            m_strSourceSearchRst = site.GetAttribute("SearchRst");
            m_strJS = site.GetAttribute("JS");
            m_strUseUTF8 = site.GetAttribute("UseUTF8");
            this.webBrowser1.Navigate(m_strSourceUrl);
        }

        //设置权限
        public void SetUserPower(int intPower)
        {
            this.m_intPower = intPower;
        }

        //设置用户ID
        public void SetUserID(string strUserID)
        {
            this.m_strUserID = strUserID;
        }

        /// <summary>
        /// Public so that page script can call it. It always returns 1.
        /// </summary>
        public int textjava()
        {
            return 1;
        }
    }
}
