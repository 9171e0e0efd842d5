using System.Windows.Forms;

namespace GvLogPg
{
    /// <summary>
    /// Hides and shows the pages of a TabControl by their index in the original order.
    /// </summary>
    public class TabPageManager
    {
        private TabControl tabControl;
        private TabPage[] tabPages;

        public TabPageManager(TabControl tabControl)
        {
            this.tabControl = tabControl;
            tabPages = new TabPage[tabControl.TabPages.Count];
            ((System.Collections.ICollection)tabControl.TabPages).CopyTo(tabPages, 0);
        }

        /// <summary>
        /// A page shown again takes its original place among the pages still shown.
        /// </summary>
        public void ChangeTabPageVisible(int index, bool visible)
        {
            TabPage page = tabPages[index];
            if (tabControl.TabPages.Contains(page) == visible)
            {
                return;
            }
            if (!visible)
            {
                tabControl.TabPages.Remove(page);
                return;
            }
            int position = 0;
            for (int i = 0; i < index; i++)
            {
                if (tabControl.TabPages.Contains(tabPages[i]))
                {
                    position++;
                }
            }
            tabControl.TabPages.Insert(position, page);
        }
    }
}
