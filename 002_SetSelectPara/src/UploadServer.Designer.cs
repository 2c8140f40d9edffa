namespace SetSelectPara
{
    partial class uploadServer
    {
        private void InitializeComponent()
        {
            this.ClientSize = new System.Drawing.Size(400, 260);
            this.Name = "uploadServer";
            this.Text = "上传到服务器";
        }
    }
}
