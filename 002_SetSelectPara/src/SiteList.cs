using System.IO;
using System.Windows.Forms;
using System.Xml;
using DevExpress.XtraTreeList;
using DevExpress.XtraTreeList.Nodes;

namespace SetSelectPara
{
    /// <summary>
    /// The site list, source\SourceSite.xml beside the host's exe: nested Site elements whose
    /// attributes are a site's fields; a Site that holds others is a group.
    /// </summary>
    internal static class SiteList
    {
        internal static XmlDocument Load()
        {
            XmlDocument xml = new XmlDocument();
            xml.Load(Path.Combine(Application.StartupPath, "source", "SourceSite.xml"));
            return xml;
        }

        /// <summary>
        /// Refills tree as the list nests, each node holding the attributes that the tree's columns
        /// name. Only the sites whose Name holds filter are kept, with the groups that lead to them.
        /// </summary>
        internal static void Fill(TreeList tree, XmlDocument sites, string filter)
        {
            tree.Nodes.Clear();
            AddSites(tree, sites.DocumentElement, null, filter);
            tree.ExpandAll();
        }

        private static void AddSites(TreeList tree, XmlNode parent, TreeListNode parentNode, string filter)
        {
            foreach (XmlElement site in parent.SelectNodes("Site"))
            {
                object[] values = tree.Columns.ConvertAll(column => (object)site.GetAttribute(column.FieldName)).ToArray();
                TreeListNode node = tree.AppendNode(values, parentNode);
                AddSites(tree, site, node, filter);
                if (node.Nodes.Count == 0 && !site.GetAttribute("Name").Contains(filter))
                {
                    node.Remove();
                }
            }
        }
    }
}
