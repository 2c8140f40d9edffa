namespace SetSelectPara
{
    partial class DataFinish2
    {
        private void InitializeComponent()
        {
            this.btnCancel = CancelDialog.Lay(this, "数据后处理", this.OnBtnCancelClick);
        }
    }
}
