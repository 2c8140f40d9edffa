namespace SetSelectPara
{
    partial class DataFinish
    {
        private void InitializeComponent()
        {
            this.btnCancel = CancelDialog.Lay(this, "数据后处理", this.btnCancel_Click);
        }
    }
}
