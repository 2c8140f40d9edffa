using System.Windows.Forms;

namespace SetSelectPara
{
    partial class SelectPara
    {
        private void InitializeComponent()
        {
            this.webBrowser1 = new WebBrowser();
            this.SuspendLayout();
            //
            // webBrowser1
            //
            this.webBrowser1.Dock = DockStyle.Fill;
            this.webBrowser1.Name = "webBrowser1";
            //
            // SelectPara
            //
            this.Controls.Add(this.webBrowser1);
            this.Name = "SelectPara";
            this.Size = new System.Drawing.Size(600, 400);
            this.ResumeLayout(false);
        }
    }
}
