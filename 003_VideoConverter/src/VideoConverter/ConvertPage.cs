/*
 * A scrolling list page that stacks ConvertItem rows vertically, keeps at most one of them
 * selected and scrolls the selection into view. AddItem builds a row, wires its mouse and delete
 * events, and adds it first to ItemsList and then to Controls. The ControlAdded and ControlRemoved
 * handlers mirror rows into plcontrols, then fix their widths and restack them with SortItems.
 * Setting SelectedItem flips the rows' Selected flags and raises SelectedItemChanged, which the
 * page handles itself to scroll. Resize caches the two row widths used with and without a
 * scrollbar.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Diagnostics;
using System.Drawing;
using System.Windows.Forms;
using Microsoft.VisualBasic.CompilerServices;

namespace VideoConverter
{
    [DesignerGenerated()]
    public class ConvertPage : UserControl
    {

        //UserControl 重写 Dispose，以清理组件列表。
        [DebuggerNonUserCode()]
        protected override void Dispose(bool disposing)
        {
            // The finally block makes base.Dispose run even if disposing the components throws.
            try
            {
                if (disposing && components != null)
                {
                    components.Dispose();
                }
            }
            finally
            {
                base.Dispose(disposing);
            }
        }

        //Windows 窗体设计器所必需的
        private System.ComponentModel.IContainer components;

        //注意: 以下过程是 Windows 窗体设计器所必需的
        //可以使用 Windows 窗体设计器修改它
        //不要使用代码编辑器修改它
        [DebuggerStepThrough()]
        private void InitializeComponent()
        {
            this.SuspendLayout();
            //
            //ConvertPage
            //
            this.AutoScaleDimensions = new System.Drawing.SizeF(96.0f, 96.0f);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi;
            this.Name = "ConvertPage";
            this.Size = new System.Drawing.Size(727, 107);
            this.ResumeLayout(false);

        }

        /// <summary>
        /// Raised only when SelectedItem changes to a different instance, including to or from
        /// null.
        /// </summary>
        [Description("控件选择项发生改变时")]
        [Browsable(true)]
        public event EventHandler SelectedItemChanged;
        /// <summary>
        /// Both cached widths are computed in ListPage_Resize and stay 0 until it runs.
        /// </summary>
        int widthWithScrollBar;
        int widthWithNoScrollBar;
        /// <summary>
        /// Fixed pixel allowance reserved for the vertical scrollbar when sizing rows.
        /// </summary>
        int scrollBarWidth = 20;
        int elementLineSpacing = 2;
        int elementColumnSpancing = 2;
        /// <summary>
        /// Mirrors the ConvertItem children through ControlAdded and ControlRemoved. Width passes
        /// and height totals read this list, not ItemsList.
        /// </summary>
        List<Control> plcontrols = new List<Control>();
        /// <summary>
        /// True only inside ClearItems, so ControlRemoved skips relayout for each row removed by
        /// Controls.Clear.
        /// </summary>
        bool isClearing;
        /// <summary>
        /// Only stored and returned by isShowMetaBtn here.
        /// </summary>
        bool showMetaBtn;

        /// <summary>
        /// 可见控件的数量
        /// </summary>
        private int VisibleControlCount
        {
            get
            {
                int count = 0;
                foreach (Control control in plcontrols)
                {
                    if (control.Visible)
                        count++;
                }
                return count;
            }
        }

        /// <summary>
        /// 可见控件所占的总高度
        /// </summary>
        private int ControlContainerHeight
        {
            get
            {
                int height = 0;
                // Each visible row adds spacing plus its height; three visible rows of 30 px with
                // spacing 2 give 96.
                foreach (Control control in plcontrols)
                {
                    if (control.Visible)
                        height = height + ElementLineSpacing + control.Height;
                }
                return height;
            }
        }

        public int ElementColumnSpancing
        {
            get { return elementColumnSpancing; }
            set
            {
                elementColumnSpancing = value;
                // Recomputes the cached widths; existing rows take them at the next
                // PlayListControlsWidth pass.
                ListPage_Resize(this, EventArgs.Empty);
            }
        }

        public int ElementLineSpacing
        {
            get { return elementLineSpacing; }
            // No relayout here; the new spacing applies at the next SortItems or AddItem.
            set { elementLineSpacing = value; }
        }

        public bool isShowMetaBtn
        {
            get { return showMetaBtn; }
            set { showMetaBtn = value; }
        }

        List<ConvertItem> itemsList;
        /// <summary>
        /// 当前所有listItem的集合
        /// </summary>
        [Browsable(false)]
        [Description("当前所有listItem的集合")]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [Bindable(false)]
        public List<ConvertItem> ItemsList
        {
            get { return itemsList; }
        }
        ConvertItem selectedItem = null;
        /// <summary>
        /// 当前选择的listItem
        /// </summary>
        public ConvertItem SelectedItem
        {
            get { return selectedItem; }
            set
            {
                if (selectedItem != value)
                {
                    // The old row is deselected before the new one is marked.
                    if (selectedItem != null)
                        selectedItem.Selected = false;
                    selectedItem = value;
                    if (selectedItem != null)
                        selectedItem.Selected = true;

                    // Raised after the field is updated, so handlers read the new selection.
                    if (SelectedItemChanged != null)
                        SelectedItemChanged(this, new EventArgs());
                }
            }
        }

        public ConvertPage()
        {
            ControlAdded += new ControlEventHandler(ConvertPage_ControlAdded);
            ControlRemoved += new ControlEventHandler(ConvertPage_ControlRemoved);
            Load += new EventHandler(ListPage_Load);
            Resize += new EventHandler(ListPage_Resize);
            InitializeComponent();
            BackgroundImageLayout = ImageLayout.Tile;
            // The list exists from the start: rows are added while the page is still hidden (it
            // shows once it has rows), before its Load has run.
            itemsList = new List<ConvertItem>();
            this.SelectedItemChanged += new EventHandler(ListPage_SelectedItemChanged);
            // With AutoScroll on, VerticalScroll.Value and DisplayRectangle.Top reflect the scroll
            // offset used by the layout code.
            this.AutoScroll = true;
            DoubleBuffered = true;
        }

        /// <summary>
        /// 添加一个listItem
        /// </summary>
        /// <param name="filePath">listItem的文件</param>
        public void AddItem(string filePath)
        {
            ConvertItem li = new ConvertItem (filePath);
            li.MouseDown += new MouseEventHandler(listItem_Click);
            li.DeleteItem += new EventHandler(listItem_DeleteItem);
            int count = 0;
            // Counts visible rows already listed; the new row is not in ItemsList yet.
            foreach (ConvertItem lxx in ItemsList)
            {
                if (lxx.Visible)
                    count++;
            }
            // Locations are client coordinates, so the scroll offset is subtracted. With 2 visible
            // rows of height 30, spacing 2 and scroll 10: 2*32+2-10 = 56.
            int top = (count) * (li.Height + ElementLineSpacing) + ElementLineSpacing - VerticalScroll.Value;
            li.Location = new Point(ElementColumnSpancing, top);
            
            // Leaves column spacing on both sides, plus 20 px when the scrollbar is showing.
            li.Width = (this.Width - ElementColumnSpancing * 2 -( VerticalScroll.Visible?scrollBarWidth:0));
            li.Anchor = AnchorStyles.Top | AnchorStyles.Left | AnchorStyles.Right;
            // Must come before Controls.Add: that call raises ControlAdded, whose SortItems walks
            // ItemsList and so includes the new row.
            ItemsList.Add(li);
            Controls.Add(li);
            // The new row becomes selected, which raises SelectedItemChanged and scrolls to it.
            SelectedItem = li;
            this.Refresh();
        }

        #region 动态改变宽度
        private void PlayListControlsWidth(List<Control> controls)
        {
            int width;
            // If the visible rows fit, no scrollbar is expected, so the wider width is used. For a
            // width of 727 and spacing 2, that is 723 instead of 703.
            if (ControlContainerHeight < this.Height)
            {
                width=widthWithNoScrollBar;
            }
            else
            {
                width=widthWithScrollBar;
            }
            foreach (Control control in controls)
            {
                if (control.Visible && control.Width != width)
                    control.Width = width;
            }
        }
        #endregion 动态改变宽度

        /// <summary>
        /// 清除当前控件的所有子条目
        /// </summary>
        public void ClearItems()
        {
            // Set before Controls.Clear so each ControlRemoved only drops the row from plcontrols.
            isClearing = true;
            // The page stays hidden after clearing.
            this.Hide();
            // Selection is cleared first, so the old row is deselected while it is still in the
            // list.
            SelectedItem = null;
            ItemsList.Clear();
            Controls.Clear();
            isClearing = false;
        }

        public void ClearSubItemsByItem(ConvertItem pli)
        {
        }

        /// <summary>
        /// 删除选定条目
        /// </summary>
        /// <param name="pli"></param>
        public void DeleteItem(ConvertItem pli)
        {
            // Taken before removal; afterwards idx points at the row that followed the deleted
            // one.
            int idx = ItemsList.IndexOf( pli);
            ItemsList.Remove(pli);
            Controls.Remove(pli);
            // Raises SelectedItemChanged with null before a replacement is chosen.
            SelectedItem = null;//后面会重新选中条目
            if (ItemsList.Count <= 0)
            {
                //没有条目可供选择
                return;
            }
            int offsetdirection;
            // A deleted last row makes the search run backwards; otherwise it runs forward.
            if (idx == ItemsList.Count)
            {
                offsetdirection = -1;
            }
            else
            {
                offsetdirection = 1;
            }
            // Walks from idx until a visible row is selected. Deleting B from A,B,C gives idx 1
            // (C). If C is hidden, idx reaches 2 == Count and is pulled back to 1 with the
            // direction reversed, then lands on A. If pli was not listed, idx is -1 and the loop
            // exits with nothing selected.
            while (SelectedItem == null)
            {
                // After removal, idx can equal Count, which would be out of range, so it is pulled
                // back to the last row and the search turns backwards.
                if (idx == ItemsList.Count)
                {
                    idx = idx - 1;
                    offsetdirection = -1;
                }
                if (idx < 0)
                    break;
                if (ItemsList[idx].Visible)
                    SelectedItem = ItemsList[idx];
                idx = idx + offsetdirection;
            }
        }

        /// <summary>
        /// 鼠标按下后切换成选中项
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        public void listItem_Click(object sender, MouseEventArgs e)
        {
            // Clicks are ignored while ConverterManager.IsConverting is true, so the selection
            // cannot move during conversion.
            if (ConverterManager.IsConverting)
                return;
            ConvertItem x = sender as ConvertItem ;
            if (x != null)
            {
                if (SelectedItem != x)
                {
                    SelectedItem = x;
                }
            }
        }

        private void listItem_DeleteItem(object sender, EventArgs e)
        {
            // Routes a row's own delete request to DeleteItem; senders of other types are ignored.
            ConvertItem pli = sender as ConvertItem ;
            if (pli != null)
            {
                DeleteItem(pli);
            }
        }

        private void SubListItem_DeleteItem(object sender, EventArgs e)
        {
        }

        private void SubListItem_Click(object sender, EventArgs e)
        {
        }

        private void subItem_Click(int suban, ConvertItem item)
        {
        }

        private void ConvertPage_ControlAdded(Object sender, ControlEventArgs e)
        {
            // Only ConvertItem children are tracked. Each one added triggers a width pass and a
            // full restack.
            if (e.Control is ConvertItem)
            {
                plcontrols.Add((Control)e.Control);
                if (plcontrols.Count > 0)
                {
                    PlayListControlsWidth(plcontrols);
                    SortItems();
                }
            }
        }

        private void ConvertPage_ControlRemoved(Object sender, ControlEventArgs e)
        {
            if (e.Control is ConvertItem)
            {
                plcontrols.Remove((Control)e.Control);
                // During ClearItems relayout is skipped; once no rows remain there is nothing to
                // lay out.
                if (isClearing)
                    return;
                if (plcontrols.Count > 0)
                {
                    PlayListControlsWidth(plcontrols);
                    SortItems();
                }
            }
        }



        private void ListPage_Load(object sender, EventArgs e)
        {
            // The list already exists from the constructor; this only covers a null field.
            if (itemsList == null)
                itemsList = new List<ConvertItem>();
        }

        private void ListPage_Resize(object sender, EventArgs e)
        {
            
            // For a page 727 wide with spacing 2, this gives 703 with a scrollbar and 723 without.
            // Rows are not resized here; their Right anchor follows width changes.
            widthWithScrollBar = this.Width - ElementColumnSpancing * 2 - scrollBarWidth;
            widthWithNoScrollBar = this.Width - ElementColumnSpancing * 2;
        }

        private void ListPage_SelectedItemChanged(object sender, EventArgs e)
        {
            ShowSelectedItem(SelectedItem);
        }

        public string SetItemName(string name, ConvertItem pli = null)
        {
            // Returns null for any input; neither argument is read.
            string filename = null;
            return filename;
        }

        /// <summary>
        /// 选中条目的自动滚动
        /// </summary>
        /// <param name="item"></param>
        public void ShowSelectedItem(ConvertItem item)
        {
            if (item == null)
                return;

            int ypos;
            // A row above the view scrolls to the current offset plus its negative Top. For Value
            // 100 and Top -30 the target is 70, putting the row at the top edge.
            if (item.Top < 0)
            {
                ypos = VerticalScroll.Value + item.Top;
            }
            else if (item.Top + item.Height > this.Height)
            {
                // DisplayRectangle.Top is the negative scroll offset under AutoScroll, so this is
                // the offset that puts the row's bottom at the page bottom. With Top 100, Height
                // 30, height 107 and no scroll: 130-0-107 = 23.
                ypos = item.Top + item.Height - this.DisplayRectangle.Top - this.Height;
            }
            else
            {
                return;
            }

            // The target is clamped to the scrollbar's range.
            if (ypos > VerticalScroll.Maximum)
            {
                ypos = VerticalScroll.Maximum;
            }
            else if (ypos < VerticalScroll.Minimum)
            {
                ypos = VerticalScroll.Minimum;
            }

            // WinForms takes positive values here as the offset to scroll to.
            this.AutoScrollPosition = new Point(0, ypos);
        }

        /// <summary>
        /// 按顺序排列可见条目
        /// </summary>
        /// <param name="control"></param>
        public void SortItems(Control control = null)
        {
            int count = 0;
            int last = ItemsList.Count - 1;
            // Visible rows are stacked in ItemsList order; hidden rows keep their Top and take no
            // slot. The offset multiplies the current row's height, so spacing is even only when
            // all rows share one height.
            for (int i = 0; i <= last; i++)
            {
                if (ItemsList[i].Visible == true)
                {
                    // Adding DisplayRectangle.Top shifts by the scroll offset. For the third
                    // visible row, height 30, spacing 2, scroll 10: 2*32+2-10 = 56.
                    ItemsList[i].Top = count * (ItemsList[i].Height + ElementLineSpacing) + ElementLineSpacing + DisplayRectangle.Top;
                    count++;
                }
            }
        }

        protected override void OnPaintBackground(PaintEventArgs e)
        {
            base.OnPaintBackground(e);
            Rectangle rect = ClientRectangle;
            Graphics g = e.Graphics;
            // A 1 px grey line across the top edge is drawn only while the list has rows.
            if (ItemsList.Count > 0)
            {
                g.DrawLine(new Pen(ColorTranslator.FromHtml("#cecece")), new Point(0, 0), new Point(rect.Right - 1, 0));
            }
        }
    }
}
