namespace SetSelectPara
{
    partial class ExportData
    {
        private void InitializeComponent()
        {
            this.btnCancel = CancelDialog.Lay(this, "导出数据", this.OnBtnCancelClick);
        }
    }
}
