using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Windows;
using System.Windows.Controls;

namespace ImageViewer
{
    /// <summary>
    /// Fills ListForm's folder tree on demand. Each item's Tag holds its path ("C:" for a drive);
    /// its subfolders are read when it is selected or expanded.
    /// </summary>
    class TreeViewClass
    {
        private TreeView treeView;

        /// <summary>Items whose subfolders have not been read yet.</summary>
        public List<TreeViewItem> Leaves { get; private set; }

        /// <summary>Every item put into the tree.</summary>
        public List<TreeViewItem> testLeaves { get; private set; }

        public TreeViewClass(TreeView treeView)
        {
            this.treeView = treeView;
            Leaves = new List<TreeViewItem>();
            testLeaves = new List<TreeViewItem>();
            treeView.AddHandler(TreeViewItem.ExpandedEvent, new RoutedEventHandler((sender, e) => addDirectories(e.OriginalSource as TreeViewItem)));
        }

        private static string pathOf(TreeViewItem item)
        {
            string path = item.Tag + "";
            return path.EndsWith(":") ? path + "\\" : path;
        }

        /// <summary>
        /// Adds the item's subfolders under it, once.
        /// </summary>
        public void addDirectories(TreeViewItem item)
        {
            if (item == null || !Leaves.Contains(item))
            {
                return;
            }
            Leaves.Remove(item);
            item.Items.Clear();
            try
            {
                foreach (DirectoryInfo dir in new DirectoryInfo(pathOf(item)).GetDirectories())
                {
                    if ((dir.Attributes & FileAttributes.Hidden) != 0)
                    {
                        continue;
                    }
                    TreeViewItem child = new TreeViewItem { Header = dir.Name, Tag = dir.FullName };
                    child.Items.Add("..."); // shows the expander until the subfolders are read
                    item.Items.Add(child);
                    Leaves.Add(child);
                    testLeaves.Add(child);
                }
            }
            catch (Exception)
            {
                // A drive that is not ready or a folder that can't be read simply stays empty.
            }
        }

        /// <summary>
        /// Forgets every subfolder read so far, so that the drives are read afresh.
        /// </summary>
        public void refreshTreeView()
        {
            Leaves.Clear();
            testLeaves.Clear();
            foreach (TreeViewItem drive in treeView.Items)
            {
                drive.Items.Clear();
                drive.Items.Add("...");
                Leaves.Add(drive);
                testLeaves.Add(drive);
            }
        }

        /// <summary>
        /// Expands the tree down to the folder and selects it.
        /// </summary>
        public void gotoDirectory(DirectoryInfo directory)
        {
            List<DirectoryInfo> chain = new List<DirectoryInfo>();
            for (DirectoryInfo dir = directory; dir != null; dir = dir.Parent)
            {
                chain.Insert(0, dir);
            }

            ItemsControl parent = treeView;
            TreeViewItem item = null;
            foreach (DirectoryInfo dir in chain)
            {
                string target = dir.FullName.TrimEnd('\\');
                TreeViewItem next = parent.Items.OfType<TreeViewItem>()
                    .FirstOrDefault(i => string.Equals((i.Tag + "").TrimEnd('\\'), target, StringComparison.CurrentCultureIgnoreCase));
                if (next == null)
                {
                    break;
                }
                item = next;
                addDirectories(item);
                item.IsExpanded = true;
                parent = item;
            }

            if (item != null)
            {
                item.IsSelected = true;
                item.BringIntoView();
            }
        }
    }
}
