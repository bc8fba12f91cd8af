/*
 * A filter header for a list: a header button with the caption "prefix: description", or, in
 * Search mode, a search box and a search button in its place. Either button drops one shared
 * context menu of filter modes. Picking an item sets FilterDescription and then FilterMode, and
 * the mode setter raises FilterModeChanged and swaps the visible controls. Typed search text is
 * debounced by a timer before SearchTextChanged is raised. Palette entries come from an attached
 * PaletteList, sit above the top separator, and are told apart from fixed items by a non-null Tag.
 * ChartItemType is read each time the menu opens to choose which items show.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;
using Interop.cyriRo;
using i2.Notebook.Internal;
using i2.Notebook.Internal.ChartModel;
using i2.Notebook.Internal.Models;
using System.Globalization;
using System.Runtime.CompilerServices;

namespace i2.Notebook.Support
{
    /// <summary>
    /// User control that owns the filter state, the filter menu and the search box, and reports
    /// changes through its events.
    /// </summary>
    public class FilterHeaderControl : UserControl
    {
        #region Constants

        /// <summary>
        /// Debounce interval in milliseconds for the search box, used as the Windows Forms timer
        /// interval.
        /// </summary>
        private const int EntryDelay = 200;

        #endregion

        #region Controls

        /// <summary>
        /// Container created in InitializeComponent and disposed in Dispose; FilterMenu is
        /// constructed into it.
        /// </summary>
        private System.ComponentModel.IContainer components;
        private ThemedTableLayoutPanel tblMain;
        private ThemedWatermarkTextBox txtSearch;
        private ThemedTaskButton btnSearch;
        private ThemedTaskButton btnHeader;
        private ToolStripMenuItem SearchToolStripMenuItem;
        private ToolStripMenuItem allTypesToolStripMenuItem;
        private ToolStripSeparator filterMenuSeparatorTop;
        private ToolStripSeparator filterMenuSeparatorBottom;
        private ToolStripMenuItem createLinksWithBlankLabelsToolStripMenuItem;
        private ToolStripMenuItem showValuesToolStripMenuItem;
        private ToolStripMenuItem allClassesToolStripMenuItem;
        /// <summary>
        /// These menu items are public so that other code, for example a MenuOpening subscriber,
        /// can show or hide them; several start hidden in InitializeComponent.
        /// </summary>
        public ToolStripMenuItem RecentlyUsedToolStripMenuItem;
        public ToolStripMenuItem MostPopularToolStripMenuItem;
        public ToolStripMenuItem RelevantToSelectionToolStripMenuItem;
        public ToolStripMenuItem RelevantToChartToolStripMenuItem;
        public ToolStripMenuItem PresentOnChartToolStripMenuItem;
        public ContextMenuStrip FilterMenu;
        public ToolStripMenuItem LocalToolStripMenuItem;
        public ToolStripMenuItem WorkgroupToolStripMenuItem;

        #endregion

        #region Class Variables

        /// <summary>
        /// Created stopped in the constructor; TextSearchChanged restarts it and EntryTimerTick
        /// stops it.
        /// </summary>
        private readonly Timer mEntryTimer;
        /// <summary>
        /// Second half of the header caption; in Palette mode it is also matched against menu item
        /// text to find the item to highlight.
        /// </summary>
        private string mFilterDescription;
        private string mFilterPrefix;
        /// <summary>
        /// The setter never stores AllTypes, so this holds the last mode other than AllTypes.
        /// </summary>
        private FilterMode mFilterMode;
        private PaletteList mPaletteList;
        /// <summary>
        /// Null hides both "All" items when the menu opens; otherwise its type picks the visible
        /// items and labels.
        /// </summary>
        private Type mChartItemType;
        private bool mRelavantToSelection;
        /// <summary>
        /// Flipped by the Show Values menu item and shown as that item's check state.
        /// </summary>
        private bool mShowValues;
        /// <summary>
        /// Flipped by the blank link labels menu item and shown as that item's check state.
        /// </summary>
        private bool mCreateBlankLinkLabels;

        #endregion

        #region Initialisation

        protected override void Dispose(bool disposing)
        {
            // Only the container's components are disposed here, and only on an explicit dispose.
            if (disposing && components != null)
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        /// <summary>
        /// Designer-style setup. The menu order set here matters: palette items are later inserted
        /// just before filterMenuSeparatorTop. The table puts the header in row 0 across both
        /// columns, and the search box and search button in row 1. The search controls start hidden
        /// until Search mode is set.
        /// </summary>
        private void InitializeComponent()
        {
            this.components = new System.ComponentModel.Container();
            ComponentResourceManager resources = new ComponentResourceManager(typeof(FilterHeaderControl));
            this.FilterMenu = new ContextMenuStrip(this.components);
            this.SearchToolStripMenuItem = new ToolStripMenuItem();
            this.LocalToolStripMenuItem = new ToolStripMenuItem();
            this.WorkgroupToolStripMenuItem = new ToolStripMenuItem();
            this.allTypesToolStripMenuItem = new ToolStripMenuItem();
            this.allClassesToolStripMenuItem = new ToolStripMenuItem();
            this.filterMenuSeparatorTop = new ToolStripSeparator();
            this.RecentlyUsedToolStripMenuItem = new ToolStripMenuItem();
            this.MostPopularToolStripMenuItem = new ToolStripMenuItem();
            this.PresentOnChartToolStripMenuItem = new ToolStripMenuItem();
            this.RelevantToSelectionToolStripMenuItem = new ToolStripMenuItem();
            this.RelevantToChartToolStripMenuItem = new ToolStripMenuItem();
            this.filterMenuSeparatorBottom = new ToolStripSeparator();
            this.createLinksWithBlankLabelsToolStripMenuItem = new ToolStripMenuItem();
            this.showValuesToolStripMenuItem = new ToolStripMenuItem();
            this.tblMain = new ThemedTableLayoutPanel();
            this.btnHeader = new ThemedTaskButton();
            this.txtSearch = new ThemedWatermarkTextBox();
            this.btnSearch = new ThemedTaskButton();
            this.FilterMenu.SuspendLayout();
            this.tblMain.SuspendLayout();
            this.SuspendLayout();
            // 
            // FilterMenu
            // 
            this.FilterMenu.BackColor = SystemColors.Window;
            this.FilterMenu.Items.AddRange(new ToolStripItem[] {
            this.SearchToolStripMenuItem,
            this.LocalToolStripMenuItem,
            this.WorkgroupToolStripMenuItem,
            this.allTypesToolStripMenuItem,
            this.allClassesToolStripMenuItem,
            this.filterMenuSeparatorTop,
            this.RecentlyUsedToolStripMenuItem,
            this.MostPopularToolStripMenuItem,
            this.PresentOnChartToolStripMenuItem,
            this.RelevantToSelectionToolStripMenuItem,
            this.RelevantToChartToolStripMenuItem,
            this.filterMenuSeparatorBottom,
            this.createLinksWithBlankLabelsToolStripMenuItem,
            this.showValuesToolStripMenuItem});
            this.FilterMenu.Name = "mnuFilter";
            this.FilterMenu.Size = new System.Drawing.Size(229, 280);
            // 
            // SearchToolStripMenuItem
            // 
            this.SearchToolStripMenuItem.Image = ((System.Drawing.Image)(resources.GetObject("SearchToolStripMenuItem.Image")));
            this.SearchToolStripMenuItem.Name = "SearchToolStripMenuItem";
            this.SearchToolStripMenuItem.Size = new System.Drawing.Size(228, 22);
            this.SearchToolStripMenuItem.Text = "Search";
            // 
            // LocalToolStripMenuItem
            // 
            this.LocalToolStripMenuItem.Image = ((System.Drawing.Image)(resources.GetObject("LocalToolStripMenuItem.Image")));
            this.LocalToolStripMenuItem.Name = "LocalToolStripMenuItem";
            this.LocalToolStripMenuItem.Size = new System.Drawing.Size(228, 22);
            this.LocalToolStripMenuItem.Text = "Local";
            this.LocalToolStripMenuItem.Visible = false;
            // 
            // WorkgroupToolStripMenuItem
            // 
            this.WorkgroupToolStripMenuItem.Image = ((System.Drawing.Image)(resources.GetObject("WorkgroupToolStripMenuItem.Image")));
            this.WorkgroupToolStripMenuItem.Name = "WorkgroupToolStripMenuItem";
            this.WorkgroupToolStripMenuItem.Size = new System.Drawing.Size(228, 22);
            this.WorkgroupToolStripMenuItem.Text = "Workgroup";
            this.WorkgroupToolStripMenuItem.Visible = false;
            // 
            // allTypesToolStripMenuItem
            // 
            this.allTypesToolStripMenuItem.Image = ((System.Drawing.Image)(resources.GetObject("allTypesToolStripMenuItem.Image")));
            this.allTypesToolStripMenuItem.Name = "allTypesToolStripMenuItem";
            this.allTypesToolStripMenuItem.Size = new System.Drawing.Size(228, 22);
            this.allTypesToolStripMenuItem.Text = "All Types";
            // 
            // allClassesToolStripMenuItem
            // 
            this.allClassesToolStripMenuItem.Image = ((System.Drawing.Image)(resources.GetObject("allClassesToolStripMenuItem.Image")));
            this.allClassesToolStripMenuItem.Name = "allClassesToolStripMenuItem";
            this.allClassesToolStripMenuItem.Size = new System.Drawing.Size(228, 22);
            this.allClassesToolStripMenuItem.Text = "All Classes";
            // 
            // filterMenuSeparatorTop
            // 
            this.filterMenuSeparatorTop.Name = "filterMenuSeparatorTop";
            this.filterMenuSeparatorTop.Size = new System.Drawing.Size(225, 6);
            // 
            // RecentlyUsedToolStripMenuItem
            // 
            this.RecentlyUsedToolStripMenuItem.Image = ((System.Drawing.Image)(resources.GetObject("RecentlyUsedToolStripMenuItem.Image")));
            this.RecentlyUsedToolStripMenuItem.Name = "RecentlyUsedToolStripMenuItem";
            this.RecentlyUsedToolStripMenuItem.Size = new System.Drawing.Size(228, 22);
            this.RecentlyUsedToolStripMenuItem.Text = "Recently Used";
            // 
            // MostPopularToolStripMenuItem
            // 
            this.MostPopularToolStripMenuItem.Image = ((System.Drawing.Image)(resources.GetObject("MostPopularToolStripMenuItem.Image")));
            this.MostPopularToolStripMenuItem.Name = "MostPopularToolStripMenuItem";
            this.MostPopularToolStripMenuItem.Size = new System.Drawing.Size(228, 22);
            this.MostPopularToolStripMenuItem.Text = "Most Popular";
            // 
            // PresentOnChartToolStripMenuItem
            // 
            this.PresentOnChartToolStripMenuItem.Image = ((System.Drawing.Image)(resources.GetObject("PresentOnChartToolStripMenuItem.Image")));
            this.PresentOnChartToolStripMenuItem.Name = "PresentOnChartToolStripMenuItem";
            this.PresentOnChartToolStripMenuItem.Size = new System.Drawing.Size(228, 22);
            this.PresentOnChartToolStripMenuItem.Text = "Currently on Chart";
            // 
            // RelevantToSelectionToolStripMenuItem
            // 
            this.RelevantToSelectionToolStripMenuItem.Image = ((System.Drawing.Image)(resources.GetObject("RelevantToSelectionToolStripMenuItem.Image")));
            this.RelevantToSelectionToolStripMenuItem.Name = "RelevantToSelectionToolStripMenuItem";
            this.RelevantToSelectionToolStripMenuItem.Size = new System.Drawing.Size(228, 22);
            this.RelevantToSelectionToolStripMenuItem.Text = "Relevant to Selection";
            this.RelevantToSelectionToolStripMenuItem.Visible = false;
            // 
            // RelevantToChartToolStripMenuItem
            // 
            this.RelevantToChartToolStripMenuItem.Image = ((System.Drawing.Image)(resources.GetObject("RelevantToChartToolStripMenuItem.Image")));
            this.RelevantToChartToolStripMenuItem.Name = "RelevantToChartToolStripMenuItem";
            this.RelevantToChartToolStripMenuItem.Size = new System.Drawing.Size(228, 22);
            this.RelevantToChartToolStripMenuItem.Text = "Relevant to Chart";
            this.RelevantToChartToolStripMenuItem.Visible = false;
            // 
            // filterMenuSeparatorBottom
            // 
            this.filterMenuSeparatorBottom.Name = "filterMenuSeparatorBottom";
            this.filterMenuSeparatorBottom.Size = new System.Drawing.Size(225, 6);
            this.filterMenuSeparatorBottom.Visible = false;
            // 
            // createLinksWithBlankLabelsToolStripMenuItem
            // 
            this.createLinksWithBlankLabelsToolStripMenuItem.Name = "createLinksWithBlankLabelsToolStripMenuItem";
            this.createLinksWithBlankLabelsToolStripMenuItem.Size = new System.Drawing.Size(228, 22);
            this.createLinksWithBlankLabelsToolStripMenuItem.Text = "Create Links with Blank Labels";
            this.createLinksWithBlankLabelsToolStripMenuItem.Visible = false;
            // 
            // showValuesToolStripMenuItem
            // 
            this.showValuesToolStripMenuItem.Name = "showValuesToolStripMenuItem";
            this.showValuesToolStripMenuItem.Size = new System.Drawing.Size(228, 22);
            this.showValuesToolStripMenuItem.Text = "Show Values";
            this.showValuesToolStripMenuItem.Visible = false;
            // 
            // tblMain
            // 
            this.tblMain.AutoSize = true;
            this.tblMain.AutoSizeMode = AutoSizeMode.GrowAndShrink;
            this.tblMain.BackColor = Color.Transparent;
            this.tblMain.ColumnCount = 2;
            this.tblMain.ColumnStyles.Add(new ColumnStyle(SizeType.Percent, 100F));
            this.tblMain.ColumnStyles.Add(new ColumnStyle(SizeType.Absolute, 20F));
            this.tblMain.Controls.Add(this.btnHeader, 0, 0);
            this.tblMain.Controls.Add(this.txtSearch, 0, 1);
            this.tblMain.Controls.Add(this.btnSearch, 1, 1);
            this.tblMain.Dock = DockStyle.Fill;
            this.tblMain.Location = new System.Drawing.Point(0, 0);
            this.tblMain.Margin = new System.Windows.Forms.Padding(0);
            this.tblMain.Mirrored = false;
            this.tblMain.Name = "tblMain";
            this.tblMain.PaintStyle = PaintType.FlatBackground;
            this.tblMain.RowCount = 2;
            this.tblMain.RowStyles.Add(new RowStyle());
            this.tblMain.RowStyles.Add(new RowStyle());
            this.tblMain.Size = new System.Drawing.Size(34, 42);
            this.tblMain.TabIndex = 0;
            // 
            // btnHeader
            // 
            this.btnHeader.AutoSize = true;
            this.btnHeader.AutoSizeMode = AutoSizeMode.GrowAndShrink;
            this.btnHeader.ChangeArrowOnDrop = false;
            this.tblMain.SetColumnSpan(this.btnHeader, 2);
            this.btnHeader.Dock = DockStyle.Fill;
            this.btnHeader.Font = new System.Drawing.Font("Tahoma", 8.25F);
            this.btnHeader.Image = null;
            this.btnHeader.IsDropped = false;
            this.btnHeader.IsFlat = true;
            this.btnHeader.IsMenuItem = false;
            this.btnHeader.IsSelected = false;
            this.btnHeader.Location = new System.Drawing.Point(0, 0);
            this.btnHeader.Margin = new System.Windows.Forms.Padding(0);
            this.btnHeader.Name = "btnHeader";
            this.btnHeader.Size = new System.Drawing.Size(34, 21);
            this.btnHeader.TabIndex = 2;
            // 
            // txtSearch
            // 
            this.txtSearch.ContextImage = ((System.Drawing.Image)(resources.GetObject("txtSearch.ContextImage")));
            this.txtSearch.Dock = DockStyle.Fill;
            this.txtSearch.Location = new System.Drawing.Point(0, 21);
            this.txtSearch.Margin = new System.Windows.Forms.Padding(0);
            this.txtSearch.Name = "txtSearch";
            this.txtSearch.Size = new System.Drawing.Size(14, 20);
            this.txtSearch.TabIndex = 2;
            this.txtSearch.Visible = false;
            this.txtSearch.WatermarkColor = SystemColors.GrayText;
            this.txtSearch.WatermarkText = "Enter text to search...";
            this.txtSearch.KeyUp += new System.Windows.Forms.KeyEventHandler(this.txtSearch_KeyUp);
            // 
            // btnSearch
            // 
            this.btnSearch.AutoSize = true;
            this.btnSearch.AutoSizeMode = AutoSizeMode.GrowAndShrink;
            this.btnSearch.ChangeArrowOnDrop = false;
            this.btnSearch.Dock = DockStyle.Fill;
            this.btnSearch.Font = new System.Drawing.Font("Tahoma", 8.25F);
            this.btnSearch.Image = null;
            this.btnSearch.IsDropped = false;
            this.btnSearch.IsFlat = true;
            this.btnSearch.IsMenuItem = false;
            this.btnSearch.IsSelected = false;
            this.btnSearch.Location = new System.Drawing.Point(14, 21);
            this.btnSearch.Margin = new System.Windows.Forms.Padding(0);
            this.btnSearch.Name = "btnSearch";
            this.btnSearch.Size = new System.Drawing.Size(20, 21);
            this.btnSearch.TabIndex = 0;
            this.btnSearch.Visible = false;
            // 
            // FilterHeaderControl
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = AutoScaleMode.Font;
            this.AutoSize = true;
            this.AutoSizeMode = AutoSizeMode.GrowAndShrink;
            this.Controls.Add(this.tblMain);
            this.Margin = new System.Windows.Forms.Padding(0);
            this.Name = "FilterHeaderControl";
            this.Size = new System.Drawing.Size(34, 42);
            this.FilterMenu.ResumeLayout(false);
            this.tblMain.ResumeLayout(false);
            this.tblMain.PerformLayout();
            this.ResumeLayout(false);
            this.PerformLayout();

        }

        #region Events

        /// <summary>
        /// Backing delegate for SearchTextChanged; add and remove are synchronized on this
        /// instance.
        /// </summary>
        private FilterHeaderSearchTextChangedHandler mSearchTextChangedHandler;

        /// <summary>
        /// Raised with the box text once typing has paused for EntryDelay, and only while the
        /// search box is visible.
        /// </summary>
        public event FilterHeaderSearchTextChangedHandler SearchTextChanged
        {
            [MethodImpl(MethodImplOptions.Synchronized)]
            add
            {
                mSearchTextChangedHandler += value;
            }
            [MethodImpl(MethodImplOptions.Synchronized)]
            remove
            {
                mSearchTextChangedHandler -= value;
            }
        }

        private FilterModeChangedHandler mFilterModeChangedHandler;

        /// <summary>
        /// Raised by the FilterMode setter when the mode changes, on every Palette assignment, and
        /// on every AllTypes assignment.
        /// </summary>
        public event FilterModeChangedHandler FilterModeChanged
        {
            [MethodImpl(MethodImplOptions.Synchronized)]
            add
            {
                mFilterModeChangedHandler += value;
            }
            [MethodImpl(MethodImplOptions.Synchronized)]
            remove
            {
                mFilterModeChangedHandler -= value;
            }
        }

        private ShowValuesChangedHandler mShowValuesChangedHandler;

        /// <summary>
        /// Raised only when the Show Values menu item is clicked, with the new flag value.
        /// </summary>
        public event ShowValuesChangedHandler ShowValuesChanged
        {
            [MethodImpl(MethodImplOptions.Synchronized)]
            add
            {
                mShowValuesChangedHandler += value;
            }
            [MethodImpl(MethodImplOptions.Synchronized)]
            remove
            {
                mShowValuesChangedHandler -= value;
            }
        }

        private CreateBlankLinkLabelsChangedHandler mCreateBlankLinkLabelsChangedHandler;

        /// <summary>
        /// Raised only when the blank link labels menu item is clicked, with the new flag value.
        /// </summary>
        public event CreateBlankLinkLabelsChangedHandler CreateBlankLinkLabelsChanged
        {
            [MethodImpl(MethodImplOptions.Synchronized)]
            add
            {
                mCreateBlankLinkLabelsChangedHandler += value;
            }
            [MethodImpl(MethodImplOptions.Synchronized)]
            remove
            {
                mCreateBlankLinkLabelsChangedHandler -= value;
            }
        }
        private EventHandler mMenuOpeningHandler;

        /// <summary>
        /// Raised before the menu highlight and item visibility are updated, so subscribers can
        /// still adjust the public items.
        /// </summary>
        public event EventHandler MenuOpening
        {
            [MethodImpl(MethodImplOptions.Synchronized)]
            add
            {
                mMenuOpeningHandler += value;
            }
            [MethodImpl(MethodImplOptions.Synchronized)]
            remove
            {
                mMenuOpeningHandler -= value;
            }
        }
        #endregion

        public FilterHeaderControl()
        {
            this.InitializeComponent();
            CommonFunctions.SetContainerFontToSystemFont(this);
            this.SetStyle(ControlStyles.UserPaint | ControlStyles.AllPaintingInWmPaint | ControlStyles.OptimizedDoubleBuffer, true);
            // The header and the search button share one handler, so either button opens the same
            // FilterMenu.
            btnHeader.DroppedChanged += new DroppedChangedHandler(FilterDroppedChanged);
            btnSearch.DroppedChanged += new DroppedChangedHandler(FilterDroppedChanged);
            FilterMenu.Closed += new ToolStripDropDownClosedEventHandler(MenuFilterClosed);
            FilterMenu.ItemClicked += new ToolStripItemClickedEventHandler(MenuFilterItemClicked);
            FilterMenu.Opening += new CancelEventHandler(MenuFilterOpening);
            txtSearch.TextChanged += new EventHandler(this.TextSearchChanged);

            // Each keystroke restarts this timer, so only a pause in typing lets it tick.
            mEntryTimer = new Timer();
            mEntryTimer.Interval = EntryDelay;
            mEntryTimer.Tick += new EventHandler(this.EntryTimerTick);
        }

        public void TranslateControl()
        {
            // Literals are translated first so that the TranslatedStrings values used later, when
            // the menu opens, are already translated.
            TranslatedStrings.TranslateLiterals();
            HelperWrapper.TranslateControls(Controls);
            // Going through the property rebuilds the header caption with the translated prefix.
            FilterPrefix = HelperWrapper.TranslateText(FilterPrefix);
            txtSearch.WatermarkText = HelperWrapper.TranslateText(txtSearch.WatermarkText);

            // Covers every item present now, palette entries included; separators have no text to
            // translate.
            foreach (ToolStripItem item in FilterMenu.Items)
            {
                if (item is ToolStripSeparator)
                {
                    continue;
                }

                item.Text = HelperWrapper.TranslateText(item.Text);
            }
        }
        #endregion

        #region Private Functions

        // ReSharper disable once RedundantAssignment
        private void MenuFilterOpening(object sender, System.ComponentModel.CancelEventArgs e)
        {
            // Subscribers run first, before the highlight and visibility below are recomputed.
            OnMenuOpening();

            // Picks the item that matches the current mode so it can be highlighted. AllTypes is
            // never stored, so that case leaves nothing selected.
            ToolStripItem selected = null;
            switch (FilterMode)
            {
                case FilterMode.None:
                    selected = null;
                    break;
                case FilterMode.Search:
                    selected = SearchToolStripMenuItem;
                    break;
                case FilterMode.Local:
                    selected = LocalToolStripMenuItem;
                    break;
                case FilterMode.Workgroup:
                    selected = WorkgroupToolStripMenuItem;
                    break;
                case FilterMode.AllTypes:
                    break;
                case FilterMode.Palette:
                    // Takes the first menu item of any kind whose text equals the description,
                    // ignoring case with the invariant culture; for example, the description
                    // "people" matches an item whose text is "People".
                    foreach (ToolStripItem item in FilterMenu.Items)
                    {
                        var menuItem = item as ToolStripMenuItem;
                        if (menuItem != null && menuItem.Text.Equals(FilterDescription, StringComparison.InvariantCultureIgnoreCase))
                        {
                            selected = item;
                            break;
                        }
                    }
                    break;
                case FilterMode.RecentlyUsed:
                    selected = RecentlyUsedToolStripMenuItem;
                    break;
                case FilterMode.MostPopular:
                    selected = MostPopularToolStripMenuItem;
                    break;
                case FilterMode.PresentOnChart:
                    selected = PresentOnChartToolStripMenuItem;
                    break;
                case FilterMode.RelevantToSelection:
                    selected = RelevantToSelectionToolStripMenuItem;
                    break;
                case FilterMode.RelevantToChart:
                    selected = RelevantToChartToolStripMenuItem;
                    break;
                default:
                    selected = null;
                    break;
            }

            // Resets every other menu item to the menu colour so that a highlight from an earlier
            // opening does not persist.
            foreach (ToolStripItem item in FilterMenu.Items)
            {
                if (!item.Equals(selected) && item is ToolStripMenuItem)
                {
                    item.BackColor = FilterMenu.BackColor;
                }
            }

            if (selected != null)
            {
                // The highlight is the theme's command highlight colour, passed through
                // GetModifiedColour with a factor of 0.95.
                selected.BackColor = TaskBarTheming.GetModifiedColour(
                    TaskBarTheming.GetColourFromTheme(UIThemeColours.UITHEMECOLOUR_COMMAND_BACK_HIGHLIGHT),
                    0.95);
            }

            // For EndTypeModel, All Types is labelled as entities and the bottom separator and
            // Relevant to Selection are hidden. For LinkTypeModel, it is labelled as links and the
            // blank labels toggle is shown. For AttributeClassModel, All Classes and Show Values
            // replace All Types.
            if (mChartItemType != null)
            {
                allTypesToolStripMenuItem.Visible = !mChartItemType.Equals(typeof(AttributeClassModel));

                if (mChartItemType.Equals(typeof(EndTypeModel)))
                {
                    allTypesToolStripMenuItem.Text = HelperWrapper.TranslateText(TranslatedStrings.FilterAllEntities);
                }
                else if (mChartItemType.Equals(typeof(LinkTypeModel)))
                {
                    allTypesToolStripMenuItem.Text = HelperWrapper.TranslateText(TranslatedStrings.FilterAllLinks);
                }

                allClassesToolStripMenuItem.Visible = mChartItemType.Equals(typeof(AttributeClassModel));
                allClassesToolStripMenuItem.Text = HelperWrapper.TranslateText(TranslatedStrings.FilterAllAttributeClasses);
                filterMenuSeparatorBottom.Visible = !mChartItemType.Equals(typeof(EndTypeModel));
                RelevantToSelectionToolStripMenuItem.Visible = !mChartItemType.Equals(typeof(EndTypeModel));
                createLinksWithBlankLabelsToolStripMenuItem.Visible = mChartItemType.Equals(typeof(LinkTypeModel));
                createLinksWithBlankLabelsToolStripMenuItem.Checked = CreateBlankLinkLabels;
                showValuesToolStripMenuItem.Visible = mChartItemType.Equals(typeof(AttributeClassModel));
                // Show Values can only be toggled in Palette, Search or RelevantToSelection mode;
                // otherwise it is visible but disabled.
                showValuesToolStripMenuItem.Enabled = FilterMode == FilterMode.Palette ||
                                                      FilterMode == FilterMode.Search ||
                                                      FilterMode == FilterMode.RelevantToSelection;
                showValuesToolStripMenuItem.Checked = ShowValues;
            }
            else
            {
                // No chart item type: both "All" items are hidden and all other visibility stays
                // as it was.
                allClassesToolStripMenuItem.Visible = false;
                allTypesToolStripMenuItem.Visible = false;
            }
        }

        private void TextSearchChanged(object sender, EventArgs e)
        {
            // Stop then Start restarts the countdown. Typing "abc" with gaps shorter than 200 ms
            // gives a single tick, carrying "abc".
            mEntryTimer.Stop();
            mEntryTimer.Start();
        }

        private void OnMenuOpening()
        {
            // The delegate is copied to a local so that the null check and the call use the same
            // value.
            var handler = mMenuOpeningHandler;
            if (handler != null)
            {
                handler(this, EventArgs.Empty);
            }
        }

        private void OnSearchTextChanged(string text)
        {
            var handler = mSearchTextChangedHandler;
            // A tick after the box has been hidden, for example after leaving Search mode, is
            // dropped.
            if (handler != null && txtSearch.Visible)
            {
                handler(this, text);
            }
        }

        private void EntryTimerTick(object sender, EventArgs e)
        {
            // Stopping here makes one pause produce one event rather than one event every
            // interval.
            mEntryTimer.Stop();
            OnSearchTextChanged(txtSearch.Text);
        }

        #endregion

        #region Properties

        public FilterMode FilterMode
        {
            get
            {
                return mFilterMode;
            }
            set
            {
                // AllTypes is never stored. It only raises FilterModeChanged with AllTypes and
                // leaves the mode, the controls and the caption as they are.
                if (value != FilterMode.AllTypes)
                {
                    // A Palette to Palette assignment still counts, so picking a different palette
                    // entry notifies subscribers. Setting RecentlyUsed while already in
                    // RecentlyUsed does nothing.
                    bool doRaise = (FilterMode != value) || ((FilterMode == FilterMode.Palette) && (value == FilterMode.Palette));

                    mFilterMode = value;
                    if (doRaise)
                    {
                        // Handlers see the new mode but the old control visibility and search
                        // text, because the swap below runs after them.
                        OnFilterModeChanged(mFilterMode);

                        bool isSearch = FilterMode == FilterMode.Search;
                        btnHeader.Visible = !isSearch;
                        txtSearch.Visible = isSearch;
                        btnSearch.Visible = isSearch;
                        // If the box held text, clearing it fires TextChanged and restarts the
                        // debounce; in Search mode subscribers then get an empty string about 200
                        // ms later.
                        txtSearch.Text = string.Empty;
                        if (isSearch)
                        {
                            txtSearch.Focus();
                        }

                        Invalidate();
                    }
                }
                else
                {
                    OnFilterModeChanged(FilterMode.AllTypes);
                }
            }
        }

        /// <summary>
        /// Raises FilterModeChanged with the given mode, or does nothing if there are no
        /// subscribers.
        /// </summary>
        private void OnFilterModeChanged(FilterMode mode)
        {
            FilterModeChangedHandler handler = mFilterModeChangedHandler;

            if (handler != null)
            {
                handler(this, mode);
            }
        }

        private void OnShowValuesChanged(bool showValues)
        {
            ShowValuesChangedHandler handler = mShowValuesChangedHandler;

            if (handler != null)
            {
                handler(this, showValues);
            }
        }

        private void OnCreateBlankLinkLabelsChanged(bool createBlankLinkLabels)
        {
            CreateBlankLinkLabelsChangedHandler handler = mCreateBlankLinkLabelsChangedHandler;

            if (handler != null)
            {
                handler(this, createBlankLinkLabels);
            }
        }

        /// <summary>
        /// Read only when the menu opens, so a change takes effect at the next opening.
        /// </summary>
        public Type ChartItemType
        {
            get
            {
                return mChartItemType;
            }
            set
            {
                mChartItemType = value;
            }
        }

        public bool RelavantToSelection
        {
            get
            {
                return mRelavantToSelection;
            }
            set
            {
                mRelavantToSelection = value;
            }
        }

        /// <summary>
        /// Setting this does not raise ShowValuesChanged; only the menu click does.
        /// </summary>
        public bool ShowValues
        {
            get
            {
                return mShowValues;
            }
            set
            {
                mShowValues = value;
            }
        }

        public bool CreateBlankLinkLabels
        {
            get
            {
                return mCreateBlankLinkLabels;
            }
            set
            {
                mCreateBlankLinkLabels = value;
            }
        }

        /// <summary>
        /// Setting this goes through the box's TextChanged, so it restarts the debounce and can
        /// lead to SearchTextChanged.
        /// </summary>
        public string SearchText
        {
            get
            {
                return txtSearch.Text;
            }
            set
            {
                txtSearch.Text = value;
            }
        }

        /// <summary>
        /// Each set rebuilds the header caption and repaints.
        /// </summary>
        public string FilterPrefix
        {
            get
            {
                return mFilterPrefix;
            }
            set
            {
                mFilterPrefix = value;
                UpdateHeaderCaption();
                Invalidate();
            }
        }

        public string SearchWatermarkText
        {
            get
            {
                return txtSearch.WatermarkText;
            }
            set
            {
                txtSearch.WatermarkText = value;
            }
        }

        public PaletteList PaletteList
        {
            get
            {
                return mPaletteList;
            }
            set
            {
                // The old list's handler and entries are removed before the swap, so the menu only
                // holds entries from the current list; assigning null just clears them.
                if (mPaletteList != null)
                {
                    mPaletteList.PaletteGroupChanged -= PaletteListChanged;
                    RemovePaletteMenuItems();
                }

                mPaletteList = value;
                if (mPaletteList != null)
                {
                    AddPaletteMenuItems();
                    mPaletteList.PaletteGroupChanged += PaletteListChanged;
                }
            }
        }

        /// <summary>
        /// Each entry is inserted at the separator's current index, which pushes the separator
        /// down, so entries keep list order. For A then B, A goes to the separator's index, the
        /// separator moves down one, and B lands between them.
        /// </summary>
        private void AddPaletteMenuItems()
        {
            foreach (PaletteItem palette in mPaletteList.Items)
            {
                ToolStripMenuItem item = new PaletteMenuItem(palette.Name, palette.Image);
                // The non-null Tag is what marks a palette entry for RemovePaletteMenuItems and
                // MenuFilterItemClicked.
                item.Tag = palette.Name;

                // If the separator is not in the menu, the entry is built but not added.
                int toolIndex = FilterMenu.Items.IndexOf(filterMenuSeparatorTop);
                if (toolIndex > -1)
                {
                    FilterMenu.Items.Insert(toolIndex, item);
                }
            }
        }

        private void RemovePaletteMenuItems()
        {
            // Items are collected first and removed afterwards, because removing from the
            // collection during its own foreach would throw. Any item with a Tag counts as a
            // palette entry.
            List<ToolStripItem> itemsToRemove = new List<ToolStripItem>();
            foreach (ToolStripItem item in FilterMenu.Items)
            {
                if (item.Tag != null)
                {
                    itemsToRemove.Add(item);
                }
            }

            if (itemsToRemove.Count > 0)
            {
                itemsToRemove.ForEach(item => FilterMenu.Items.Remove(item));
            }
        }

        private void PaletteListChanged(object sender)
        {
            // Any change to the palette group rebuilds the whole set of entries from the list.
            RemovePaletteMenuItems();
            AddPaletteMenuItems();
        }

        public string FilterDescription
        {
            get
            {
                return mFilterDescription;
            }
            set
            {
                // Like FilterPrefix, each set rebuilds the caption and repaints.
                mFilterDescription = value;
                UpdateHeaderCaption();
                Invalidate();
            }
        }

        private void UpdateHeaderCaption()
        {
            // A prefix of "Show" and a description of "Recently Used" give "Show: Recently Used";
            // string.Format writes a null argument as empty.
            btnHeader.Text = string.Format(CultureInfo.CurrentCulture, "{0}: {1}", FilterPrefix, FilterDescription);
        }

        #endregion

        protected override void OnPaintBackground(PaintEventArgs e)
        {
            base.OnPaintBackground(e);
            // The base call runs first and the themed flat background is drawn over it.
            TaskBarTheming.PaintControlBackground(this, e.Graphics, PaintType.FlatBackground);
        }

        public override Size GetPreferredSize(Size proposedSize)
        {
            // The width is always the proposed width. In Search mode the height is the search box
            // height plus its vertical margin; otherwise it is the header button's preferred
            // height.
            Size btnHeaderSize = btnHeader.GetPreferredSize(proposedSize);

            return new Size(proposedSize.Width, (FilterMode == FilterMode.Search ? txtSearch.Height + txtSearch.Margin.Vertical : btnHeaderSize.Height));
        }

        private FilterMode GetFilterMode(object sender)
        {
            // Separators, the two toggle items and any unknown sender map to None.
            FilterMode result = FilterMode.None;

            if (sender.Equals(SearchToolStripMenuItem))
            {
                result = FilterMode.Search;
            }
            else if (sender.Equals(allTypesToolStripMenuItem) || sender.Equals(allClassesToolStripMenuItem))
            {
                result = FilterMode.AllTypes;
            }
            else if (sender.Equals(RecentlyUsedToolStripMenuItem))
            {
                result = FilterMode.RecentlyUsed;
            }
            else if (sender.Equals(MostPopularToolStripMenuItem))
            {
                result = FilterMode.MostPopular;
            }
            else if (sender.Equals(PresentOnChartToolStripMenuItem))
            {
                result = FilterMode.PresentOnChart;
            }
            else if (sender.Equals(RelevantToSelectionToolStripMenuItem))
            {
                result = FilterMode.RelevantToSelection;
            }
            else if (sender.Equals(RelevantToChartToolStripMenuItem))
            {
                result = FilterMode.RelevantToChart;
            }
            else if (sender is PaletteMenuItem)
            {
                result = FilterMode.Palette;
            }
            else if (sender.Equals(LocalToolStripMenuItem))
            {
                result = FilterMode.Local;
            }
            else if (sender.Equals(WorkgroupToolStripMenuItem))
            {
                result = FilterMode.Workgroup;
            }
            return result;
        }

        private void MenuFilterItemClicked(object sender, ToolStripItemClickedEventArgs e)
        {
            // Computed before the separator check; for a separator it is None and is never used.
            FilterMode newFilterMode = GetFilterMode(e.ClickedItem);
            if (e.ClickedItem is ToolStripSeparator)
            {
                return;
            }

            // The toggle items flip their flag, notify, and return without touching the mode or
            // the description.
            if (e.ClickedItem.Equals(createLinksWithBlankLabelsToolStripMenuItem))
            {
                CreateBlankLinkLabels = !CreateBlankLinkLabels;
                OnCreateBlankLinkLabelsChanged(CreateBlankLinkLabels);
                return;
            }

            if (e.ClickedItem.Equals(showValuesToolStripMenuItem))
            {
                ShowValues = !ShowValues;
                OnShowValuesChanged(ShowValues);
                return;
            }

            if (e.ClickedItem.Tag != null)
            {
                // For a palette entry, the description is the item's displayed text, which
                // MenuFilterOpening later matches to restore the highlight.
                FilterDescription = e.ClickedItem.Text;
            }
            else if (!e.ClickedItem.Equals
             (allTypesToolStripMenuItem))
            {
                // All Classes also reaches this switch as AllTypes; the check below keeps its
                // description unchanged, just as for All Types.
                string description = string.Empty;
                switch (newFilterMode)
                {
                    case FilterMode.None:
                        description = TranslatedStrings.FilterNone;
                        break;
                    case FilterMode.Search:
                        description = TranslatedStrings.FilterSearch;
                        break;
                    case FilterMode.Local:
                        description = TranslatedStrings.FilterLocal;
                        break;
                    case FilterMode.Workgroup:
                        description = TranslatedStrings.FilterWorkgroup;
                        break;
                    case FilterMode.AllTypes:
                        description = TranslatedStrings.FilterAllTypes;
                        break;
                    case FilterMode.RecentlyUsed:
                        description = TranslatedStrings.FilterRecentlyUsed;
                        break;
                    case FilterMode.MostPopular:
                        description = TranslatedStrings.FilterMostPopular;
                        break;
                    case FilterMode.PresentOnChart:
                        description = TranslatedStrings.FilterPresentChart;
                        break;
                    case FilterMode.RelevantToSelection:
                        description = TranslatedStrings.FilterRelevantSelection;
                        break;
                    case FilterMode.RelevantToChart:
                        description = TranslatedStrings.FilterRelevantChart;
                        break;
                    default:
                        description = TranslatedStrings.FilterNone;
                        break;
                }

                if (newFilterMode != FilterMode.AllTypes)
                {
                    FilterDescription = description;
                }
            }

            // The mode is set last, so FilterModeChanged handlers already see the new description.
            FilterMode = newFilterMode;
        }

        private void MenuFilterClosed(object sender, ToolStripDropDownClosedEventArgs e)
        {
            // The Tag holds the button that opened the menu, set in FilterDroppedChanged.
            ThemedTaskButton filter = ((ContextMenuStrip)sender).Tag as ThemedTaskButton;
            // The button is un-dropped when the pointer is away from it, or when the close came
            // from the keyboard or an item click. A mouse close with the pointer over the button
            // leaves IsDropped as it is.
            if (filter != null && (!RectangleToScreen(filter.Bounds).Contains(Cursor.Position) ||
                e.CloseReason == ToolStripDropDownCloseReason.Keyboard || e.CloseReason == ToolStripDropDownCloseReason.ItemClicked))
            {
                filter.IsDropped = false;
            }
        }

        private void FilterDroppedChanged(object sender, bool isDropped)
        {
            var item = sender as ThemedTaskButton;
            if (isDropped)
            {
                // The Tag records the opening button for MenuFilterClosed.
                FilterMenu.Tag = item;
                // Without right-to-left, x is the button width minus the menu width, which aligns
                // the right edges; a 200-pixel button with a 229-pixel menu gives x = -29. The y
                // of item height minus 1 overlaps the button by one pixel.
                FilterMenu.Show(item, new Point(RightToLeft == RightToLeft.Yes ? item.Left + FilterMenu.Width : item.Width - FilterMenu.Width, item.Height - 1));
            }
            else
            {
                FilterMenu.Tag = null;
            }
        }

        private void txtSearch_KeyUp(object sender, KeyEventArgs e)
        {
            if (e.KeyCode == Keys.Escape)
            {
                // Clearing fires TextChanged, so after the debounce subscribers get an empty
                // search string.
                txtSearch.Text = "";
                txtSearch.SelectionStart = 0;
            }
        }
    }
}
