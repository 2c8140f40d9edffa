// The library's example host: its argument names a control or dialog, which it creates with sample
// arguments and shows (a control inside a plain Form), printing what a caller gets back.
using System;
using System.Data;
using System.Windows.Forms;
using SetSelectPara;

static class Program
{
    [STAThread]
    static int Main(string[] args)
    {
        DataTable table = new DataTable("Result");
        table.Columns.Add("Name");
        table.Columns.Add("State");
        table.Rows.Add("企业名录", "完成");
        table.Rows.Add("机械行业", "失败");
        Form form;
        // With no argument the empty string matches no case, so the default branch prints the
        // usage line and returns 1 without showing anything.
        switch (args.Length > 0 ? args[0] : "")
        {
            case "SelectSourceSite": form = new SelectSourceSite(); break;
            case "SelectPara": form = Host(new SelectPara()); break;
            case "SetMSitePara":
                SetMSitePara sites = new SetMSitePara();
                // The handler reads four parallel arrays up to m_intUrlCount, one tab-separated
                // line per URL, so index i refers to the same site in each array.
                sites.OnSearchClick += (sender, e) =>
                {
                    for (int i = 0; i < sites.m_intUrlCount; i++)
                    {
                        Console.WriteLine(sites.m_arrTaskName[i] + "\t" + sites.m_arrUrl[i] + "\t" + sites.m_arrUseUTF8[i] + "\t" + sites.m_arrSourceSearchRst[i]);
                    }
                };
                form = Host(sites);
                break;
            case "SearchGrid": form = Host(new SearchGrid(1)); break;
            case "DataFinish": form = new DataFinish("SearchCom.mdb", "Result", "企业名录"); break;
            case "DataFinish2": form = new DataFinish2("企业名录", "Name,State", "xls"); break;
            case "ExportData": form = new ExportData("Name", table, new int[] { 0, 1 }); break;
            case "uploadServer": form = new uploadServer(new int[] { 0, 1 }, table, "Name"); break;
            case "UpdataReport": form = new UpdataReport("共 2 条，1 条失败", table); break;
            default:
                Console.WriteLine("Example.exe SelectSourceSite|SelectPara|SetMSitePara|SearchGrid|DataFinish|DataFinish2|ExportData|uploadServer|UpdataReport");
                return 1;
        }
        // ShowDialog blocks until the user closes the form. Only a SelectSourceSite has results to
        // print, since the cast yields null for every other form.
        form.ShowDialog();
        SelectSourceSite picker = form as SelectSourceSite;
        if (picker != null)
        {
            Console.WriteLine(picker.DialogResult + "\t" + picker.m_strSourceID + "\t" + picker.m_strSourceName + "\t" + picker.m_strSourceUrl + "\t" +
                picker.m_strSourceParaPath + "\t" + picker.m_strSourceSearchRule + "\t" + picker.m_strSourceSearchRst + "\t" + picker.m_strJS);
        }
        return 0;
    }

    /// <summary>
    /// The client area takes the control's designed size before docking. Fill then stretches the
    /// control to that same area, so it opens at its own size.
    /// </summary>
    static Form Host(Control control)
    {
        Form form = new Form();
        form.ClientSize = control.Size;
        control.Dock = DockStyle.Fill;
        form.Controls.Add(control);
        return form;
    }
}
