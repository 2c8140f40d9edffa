/*
 * Each test builds a control or dialog, finds its inner controls by their designer names, drives
 * them by focusing nodes, typing or clicking, and then asserts on the public fields the control
 * exposes to its host. One test rewrites the shipped SetMSitePara.xml and restores it afterwards.
 */
using System;
using System.Data;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Windows.Forms;
using DevExpress.XtraTreeList;
using SetSelectPara;
using Xunit;

/// <summary>
/// The controls and dialogs as a host joins them, on the site list and settings shipped in
/// source\ beside the runner.
/// </summary>
public class SetSelectParaTests
{
    /// <summary>
    /// The search reaches every descendant. Single throws when no control or more than one has the
    /// name, so a renamed or duplicated designer name fails here.
    /// </summary>
    private static T Find<T>(Control parent, string name) where T : Control
    {
        return (T)parent.Controls.Find(name, true).Single();
    }

    /// <summary>
    /// The tree as it nests: node texts, with a group's nodes in brackets.
    /// </summary>
    private static string Shape(TreeNodeCollection nodes)
    {
        // A group with children 机械行业 and 化工行业 renders as "行业网站(机械行业,化工行业)", while a leaf renders
        // as its text alone.
        return string.Join(",", nodes.Cast<TreeNode>().Select(node => node.Text + (node.Nodes.Count > 0 ? "(" + Shape(node.Nodes) + ")" : "")));
    }

    /// <summary>
    /// The form is shown because Button.PerformClick raises Click only when the button can be
    /// selected, which requires it to be visible.
    /// </summary>
    private static Form Host(Control control)
    {
        Form form = new Form();
        form.Controls.Add(control);
        form.Show();
        return form;
    }

    [Fact]
    public void SelectSourceSiteHandsBackTheChosenSite()
    {
        using (SelectSourceSite picker = new SelectSourceSite())
        {
            picker.Show();
            TreeList tree = Find<TreeList>(picker, "treeList1");
            Assert.Equal("企业名录,行业网站(机械行业,化工行业)", Shape(tree.Nodes));
            // The cast is needed because Nodes[1].Nodes[0] is typed TreeNode, while FocusedNode
            // takes a TreeListNode.
            tree.FocusedNode = (DevExpress.XtraTreeList.Nodes.TreeListNode)tree.Nodes[1].Nodes[0];
            Find<Button>(picker, "simpleButton1").PerformClick();
            Assert.Equal(DialogResult.OK, picker.DialogResult);
            Assert.False(picker.Visible);
            Assert.Equal(new[] { "3", "机械行业", "http://www.example.net/find?q=", "para\\machine.xml", "q={0}", "//li[@class='company']", "" },
                new[] { picker.m_strSourceID, picker.m_strSourceName, picker.m_strSourceUrl, picker.m_strSourceParaPath, picker.m_strSourceSearchRule, picker.m_strSourceSearchRst, picker.m_strJS });
        }
    }

    [Fact]
    public void TheFilterKeepsTheSitesWhoseNameHoldsItAndTheirGroups()
    {
        using (SelectSourceSite picker = new SelectSourceSite())
        {
            // pLoadData is non-public, so it is reached through reflection with the Instance and
            // NonPublic flags.
            MethodInfo pLoadData = typeof(SelectSourceSite).GetMethod("pLoadData", BindingFlags.Instance | BindingFlags.NonPublic);
            TreeList tree = Find<TreeList>(picker, "treeList1");
            pLoadData.Invoke(picker, new object[] { "化工" });
            Assert.Equal("行业网站(化工行业)", Shape(tree.Nodes));
            // Each child of 行业网站 is a leaf whose Name lacks "行业网站", so both are removed. The group
            // is now childless, but its own Name holds the filter, so it stays as a bare leaf, and
            // 企业名录 is dropped.
            pLoadData.Invoke(picker, new object[] { "行业网站" });
            Assert.Equal("行业网站", Shape(tree.Nodes));
            // The picker must be visible before PerformClick can raise Click; "全部" is expected to
            // reload the whole tree.
            picker.Show();
            Find<Button>(picker, "simpleButton4").PerformClick();
            Assert.Equal("企业名录,行业网站(机械行业,化工行业)", Shape(tree.Nodes));
        }
    }

    [Fact]
    public void SelectParaTakesTheFirstSite()
    {
        // The fields are expected to be filled in the constructor, without the control ever being
        // shown.
        SelectPara para = new SelectPara();
        Assert.Equal("//div[@class='item']", para.m_strSourceSearchRst);
        Assert.Equal("1", para.m_strUseUTF8);
    }

    [Fact]
    public void SetMSiteParaTellsTheHostOfASearchWithTheTaskTableOfTheFocusedNode()
    {
        SetMSitePara sites = new SetMSitePara();
        using (Form form = Host(sites))
        {
            TreeList tree = Find<TreeList>(sites, "treeList1");
            string[] searched = null;
            // The lambda captures the array as it stands when the search event fires.
            sites.OnSearchClick += (sender, e) => searched = sites.m_arrTaskName;
            // Setting SelectedNode raises AfterSelect and then FocusedNodeChanged. A leaf is
            // expected to yield one task, and a group to yield one task per child.
            tree.SelectedNode = tree.Nodes[0];
            Assert.Equal(new[] { "企业名录" }, sites.m_arrTaskName);
            tree.SelectedNode = tree.Nodes[1];
            Find<Button>(sites, "btnSearch").PerformClick();
            Assert.Equal(new[] { "机械行业", "化工行业" }, searched);
            Assert.Equal(2, sites.m_intUrlCount);
            Assert.Equal(new[] { "http://www.example.net/find?q=", "http://www.example.org/s?w=" }, sites.m_arrUrl);
            Assert.Equal(new[] { "0", "1" }, sites.m_arrUseUTF8);
            Assert.Equal(new[] { "//li[@class='company']", "//table[@id='list']//tr" }, sites.m_arrSourceSearchRst);
        }
    }

    [Fact]
    public void SetMSiteParaSavesItsSettingsAndLoadsThemBack()
    {
        string file = Path.Combine(Application.StartupPath, "source", "SetMSitePara.xml");
        // The shipped text is kept so the finally block can restore it even if an assert fails.
        string shipped = File.ReadAllText(file);
        try
        {
            SetMSitePara sites = new SetMSitePara();
            using (Form form = Host(sites))
            {
                Find<ComboBox>(sites, "comboBoxEdit1").Text = "20";
                Find<ComboBox>(sites, "comboBoxEdit5").Text = "GBK";
                Find<TextBox>(sites, "memoEdit1").Text = "机床\n轴承";
                Find<CheckBox>(sites, "checkEdit1").Checked = true;
                Find<Button>(sites, "btnSearch").PerformClick();
            }
            // A fresh instance that is never shown is expected to load the saved settings in its
            // constructor.
            SetMSitePara loaded = new SetMSitePara();
            Assert.Equal("20", Find<ComboBox>(loaded, "comboBoxEdit1").Text);
            Assert.Equal(new object[] { "5", "10", "20" }, Find<ComboBox>(loaded, "comboBoxEdit1").Items.Cast<object>());
            Assert.Equal("GBK", Find<ComboBox>(loaded, "comboBoxEdit5").Text);
            // comboBoxEdit2 was never set, so its value must survive the save and load unchanged.
            Assert.Equal("1", Find<ComboBox>(loaded, "comboBoxEdit2").Text);
            Assert.Equal("机床\n轴承", Find<TextBox>(loaded, "memoEdit1").Text);
            Assert.True(Find<CheckBox>(loaded, "checkEdit1").Checked);
        }
        finally
        {
            File.WriteAllText(file, shipped);
        }
    }

    [Fact]
    public void TheDialogsOpenAndCancelClosesThem()
    {
        DataTable table = new DataTable();
        table.Columns.Add("Name");
        table.Rows.Add("企业名录");
        table.Rows.Add("机械行业");
        Form[] dialogs = { new DataFinish("SearchCom.mdb", "Result", "企业名录"), new DataFinish2("企业名录", "Name", "xls"),
            new ExportData("Name", table, new[] { 0 }), new UpdataReport("共 2 条", table) };
        foreach (Form dialog in dialogs)
        {
            dialog.Show();
            Find<Button>(dialog, "btnCancel").PerformClick();
            // Closing a form opened with Show disposes it, so IsDisposed shows that Cancel closed
            // the dialog. The dialog's Name, taken from its type, labels any failure.
            Assert.True(dialog.IsDisposed, dialog.Name);
        }
        // A fresh report is needed because the one in the loop is already disposed. IsNewRow skips
        // the blank entry row that the grid may append.
        using (UpdataReport report = new UpdataReport("共 2 条", table))
        {
            report.Show();
            Assert.Equal("共 2 条", Find<Label>(report, "labelControl2").Text);
            Assert.Equal(new[] { "企业名录", "机械行业" }, Find<DataGridView>(report, "gridControl1").Rows.Cast<DataGridViewRow>()
                .Where(row => !row.IsNewRow).Select(row => row.Cells[0].Value));
        }
        // uploadServer has no Cancel button, so this only checks that it opens.
        using (uploadServer upload = new uploadServer(new[] { 0 }, table, "Name"))
        {
            upload.Show();
            Assert.True(upload.Visible);
        }
    }
}
