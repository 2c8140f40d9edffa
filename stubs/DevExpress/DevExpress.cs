// Stand-in for the DevExpress WinForms controls, which no package registry here serves: each type
// that SetSelectPara names, in the namespace it names, as a thin subclass of the Windows Forms
// control that does that work, or a plain Component where nothing is drawn. It holds only the
// members that SetSelectPara calls beyond those of the Windows Forms base.
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Windows.Forms;
using DevExpress.XtraTreeList.Columns;
using DevExpress.XtraTreeList.Nodes;

namespace DevExpress.XtraEditors
{
    public class XtraForm : Form { }
    public class PanelControl : Panel { }
    public class SplitContainerControl : SplitContainer { }
    public class GroupControl : GroupBox { }
    public class RadioGroup : GroupBox { }
    public class LabelControl : Label { }
    public class TextEdit : TextBox { }
    public class SimpleButton : Button { }
    public class DropDownButton : Button { }
    public class ComboBoxEdit : ComboBox { }
    public class CheckEdit : CheckBox { }
    public class ListBoxControl : ListBox { }
    public class ProgressBarControl : ProgressBar { }

    public class MemoEdit : TextBox
    {
        public MemoEdit()
        {
            Multiline = true;
        }
    }
}

namespace DevExpress.XtraEditors.Repository
{
    public class RepositoryItemCheckEdit : Component { }
    public class RepositoryItemImageEdit : Component { }
    public class RepositoryItemPictureEdit : Component { }
    public class RepositoryItemImageComboBox : Component { }
}

namespace DevExpress.XtraEditors.DXErrorProvider
{
    public class DXErrorProvider : ErrorProvider { }
}

namespace DevExpress.Utils
{
    public class ImageCollection : Component { }
}

namespace DevExpress.XtraGrid
{
    public class GridControl : DataGridView { }
}

namespace DevExpress.XtraGrid.Views.Grid
{
    public class GridView : Component { }
}

namespace DevExpress.XtraGrid.Columns
{
    public class GridColumn : Component { }
}

namespace DevExpress.XtraTreeList
{
    public delegate void FocusedNodeChangedEventHandler(object sender, FocusedNodeChangedEventArgs e);

    public class FocusedNodeChangedEventArgs : EventArgs { }

    /// <summary>
    /// A tree whose nodes hold one value per column; the first column's value is shown.
    /// </summary>
    public class TreeList : TreeView
    {
        public readonly List<TreeListColumn> Columns = new List<TreeListColumn>();

        public event FocusedNodeChangedEventHandler FocusedNodeChanged;

        public TreeListNode FocusedNode
        {
            get { return (TreeListNode)SelectedNode; }
            set { SelectedNode = value; }
        }

        /// <summary>
        /// Adds a node with the given column values under parentNode, or at the top when it is null.
        /// </summary>
        public TreeListNode AppendNode(object[] nodeData, TreeListNode parentNode)
        {
            TreeListNode node = new TreeListNode(this, nodeData);
            (parentNode == null ? Nodes : parentNode.Nodes).Add(node);
            return node;
        }

        protected override void OnAfterSelect(TreeViewEventArgs e)
        {
            base.OnAfterSelect(e);
            FocusedNodeChanged?.Invoke(this, new FocusedNodeChangedEventArgs());
        }
    }
}

namespace DevExpress.XtraTreeList.Columns
{
    public class TreeListColumn : Component
    {
        public string FieldName { get; set; }
    }
}

namespace DevExpress.XtraTreeList.Nodes
{
    public class TreeListNode : TreeNode
    {
        private readonly DevExpress.XtraTreeList.TreeList tree;
        private readonly object[] values;

        public TreeListNode(DevExpress.XtraTreeList.TreeList tree, object[] values) : base(Convert.ToString(values[0]))
        {
            this.tree = tree;
            this.values = values;
        }

        /// <summary>
        /// The value of the column whose FieldName is fieldName.
        /// </summary>
        public object GetValue(string fieldName)
        {
            return values[tree.Columns.FindIndex(column => column.FieldName == fieldName)];
        }
    }
}
