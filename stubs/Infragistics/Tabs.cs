// Stands in for Infragistics UltraWinTabControl / UltraWinTabs: a tab control whose strip is a
// WinForms TabControl and whose pages are panels, plus the tab UI element types filters name.
using System;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Linq;
using System.Windows.Forms;


namespace Infragistics.Win.UltraWinTabs
{
    /// <summary>Tab arrangement; callers give the codes as numbers, 9 being their multi-row view.</summary>
    public enum TabLayoutStyle { MultiRow = 9 }
    public enum MultiRowSelectionStyle { }
    public enum TabScrollButtons { }
    public enum TabOrientation { TopLeft, TopRight, BottomLeft, BottomRight, RightTop, LeftTop }

    public class TabManager
    {
        private readonly UltraWinTabControl.UltraTabControl control;
        internal TabManager(UltraWinTabControl.UltraTabControl control) { this.control = control; }
        public int TabRowCount => control.TabRowCount;
    }

    public class TabRowUIElement : UIElement
    {
        public TabRowUIElement(UIElement parent) : base(parent) { }
        public object FirstDisplayedTabItem { get; set; }
    }

    public class TabItemUIElement : UIElement
    {
        public TabItemUIElement(UIElement parent, object tabItem, TabManager manager) : base(parent) { TabItem = tabItem; TabManager = manager; TextElement = new TextUIElement(this, ""); ChildElements.Add(TextElement); }
        public object TabItem { get; }
        public TabManager TabManager { get; }
        public TextUIElement TextElement { get; }
    }

    public class TabItemButtonUIElement : UIElement
    {
        public TabItemButtonUIElement(UIElement parent, object tabItem) : base(parent) { TabItem = tabItem; }
        public object TabItem { get; }
    }
}

namespace Infragistics.Win.UltraWinTabControl
{
    using Infragistics.Win.UltraWinTabs;

    public enum ViewStyle { }
    public enum UltraTabControlStyle { }
    public enum NavigationStyle { }

    public class TabHeaderAreaUIElement : UIElement
    {
        public TabHeaderAreaUIElement(UIElement parent) : base(parent) { }
    }

    public class SelectedTabChangingEventArgs : CancelEventArgs
    {
        public SelectedTabChangingEventArgs(UltraTab tab) { Tab = tab; }
        public UltraTab Tab { get; }
    }
    public delegate void SelectedTabChangingEventHandler(object sender, SelectedTabChangingEventArgs e);

    public class SelectedTabChangedEventArgs : EventArgs
    {
        public SelectedTabChangedEventArgs(UltraTab tab) { Tab = tab; }
        public UltraTab Tab { get; }
    }
    public delegate void SelectedTabChangedEventHandler(object sender, SelectedTabChangedEventArgs e);

    /// <summary>The page a tab shows.</summary>
    public class UltraTabPageControl : Panel
    {
        public UltraTab Tab { get; internal set; }
    }

    /// <summary>Page whose controls show under every tab.</summary>
    public class UltraTabSharedControlsPage : UltraTabPageControl
    {
    }

    public class UltraTab
    {
        private bool visible = true, enabled = true;
        private string text;
        internal UltraTab(UltraTabControl control, string key, string text)
        {
            TabControl = control; Key = key; this.text = text;
            TabPage = new UltraTabPageControl { Tab = this, Dock = DockStyle.Fill, Visible = false };
            StripPage = new TabPage(text) { Tag = this };
        }
        internal TabPage StripPage { get; }
        public UltraTabControl TabControl { get; }
        public string Key { get; }
        public int Index => TabControl.Tabs.IndexOf(this);
        public UltraTabPageControl TabPage { get; }
        public Appearance Appearance { get; set; } = new Appearance();
        public object Tag { get; set; }
        public string Text { get => text; set { text = value; StripPage.Text = value; } }
        public bool Visible { get => visible; set { visible = value; TabControl.SyncStrip(); } }
        public bool Enabled { get => enabled; set => enabled = value; }
        public bool Selected { get => TabControl.SelectedTab == this; set { if (value) TabControl.SelectedTab = this; } }
        public bool Active => Selected;
        public int RowNumber => TabControl.RowOf(this);
    }

    public class UltraTabsCollection : IEnumerable<UltraTab>
    {
        private readonly UltraTabControl control;
        private readonly List<UltraTab> tabs = new List<UltraTab>();
        internal UltraTabsCollection(UltraTabControl control) { this.control = control; }
        public int Count => tabs.Count;
        public UltraTab this[int index] => tabs[index];
        public UltraTab this[string key] => tabs.First(t => t.Key == key);
        public int IndexOf(UltraTab tab) => tabs.IndexOf(tab);
        public UltraTab Add(string key, string text)
        {
            var tab = new UltraTab(control, key, text);
            tabs.Add(tab);
            control.PageArea.Controls.Add(tab.TabPage);
            control.SyncStrip();
            if (tabs.Count == 1) control.SelectedTab = tab;
            return tab;
        }
        public void RemoveAt(int index)
        {
            var tab = tabs[index];
            tabs.RemoveAt(index);
            control.PageArea.Controls.Remove(tab.TabPage);
            if (control.SelectedTab == tab) control.SelectedTab = tabs.FirstOrDefault(t => t.Visible);
            control.SyncStrip();
        }
        public IEnumerator<UltraTab> GetEnumerator() => tabs.ToList().GetEnumerator();
        IEnumerator IEnumerable.GetEnumerator() => GetEnumerator();
    }

    /// <summary>Tabs over pages: the strip is a TabControl, the selected tab's page fills the rest.</summary>
    public class UltraTabControl : Control, ISupportInitialize
    {
        private readonly TabControl strip = new TabControl { Dock = DockStyle.Top, Height = 22 };
        private UltraTab selected;
        private bool syncing;
        private UltraTabSharedControlsPage shared;

        public UltraTabControl()
        {
            Tabs = new UltraTabsCollection(this);
            PageArea = new Panel { Dock = DockStyle.Fill };
            base.Controls.Add(PageArea);
            base.Controls.Add(strip);
            strip.Selecting += (s, e) => { if (!syncing && e.TabPage?.Tag is UltraTab t) { e.Cancel = true; SelectedTab = t; } };
            strip.MouseDown += (s, e) => OnMouseDown(e);
            strip.MouseUp += (s, e) => OnMouseUp(e);
            TabManager = new TabManager(this);
        }

        internal Panel PageArea { get; }
        public TabManager TabManager { get; }
        public UltraTabsCollection Tabs { get; }
        public new Control.ControlCollection Controls => PageArea.Controls;

        public UltraTabSharedControlsPage SharedControlsPage
        {
            get => shared;
            set { shared = value; if (value != null) { value.Dock = DockStyle.Fill; if (!PageArea.Controls.Contains(value)) PageArea.Controls.Add(value); value.SendToBack(); } }
        }

        public UltraTab SelectedTab
        {
            get => selected;
            set
            {
                if (selected == value) return;
                var changing = new SelectedTabChangingEventArgs(value);
                SelectedTabChanging?.Invoke(this, changing);
                if (changing.Cancel) return;
                selected = value;
                foreach (var t in Tabs) t.TabPage.Visible = t == value;
                value?.TabPage.BringToFront();
                SyncStrip();
                SelectedTabChanged?.Invoke(this, new SelectedTabChangedEventArgs(value));
            }
        }

        public UltraTab ActiveTab { get => selected; set => SelectedTab = value; }

        public event SelectedTabChangingEventHandler SelectedTabChanging;
        public event SelectedTabChangedEventHandler SelectedTabChanged;

        internal void SyncStrip()
        {
            syncing = true;
            try
            {
                var visible = Tabs.Where(t => t.Visible).Select(t => t.StripPage).ToList();
                if (!strip.TabPages.Cast<TabPage>().SequenceEqual(visible))
                {
                    strip.TabPages.Clear();
                    foreach (var p in visible) strip.TabPages.Add(p);
                }
                if (selected != null && selected.Visible) strip.SelectedTab = selected.StripPage;
                strip.Multiline = TabLayoutStyle == TabLayoutStyle.MultiRow;
                strip.Height = TabSize.Height > 0 ? TabSize.Height * Math.Max(1, TabRowCount) + 4 : strip.Height;
            }
            finally { syncing = false; }
        }

        internal int TabRowCount => strip.Multiline ? Math.Max(1, strip.RowCount) : 1;

        internal int RowOf(UltraTab tab)
        {
            if (TabsPerRow > 0) return Tabs.Where(t => t.Visible).ToList().IndexOf(tab) / TabsPerRow + 1;
            return 1;
        }

        public UltraTab TabFromPoint(Point pt)
        {
            var p = strip.PointToClient(PointToScreen(pt));
            for (int i = 0; i < strip.TabCount; i++) if (strip.GetTabRect(i).Contains(p)) return strip.TabPages[i].Tag as UltraTab;
            return null;
        }

        public IUIElementCreationFilter CreationFilter { get; set; }
        public IUIElementDrawFilter DrawFilter { get; set; }
        public Appearance ActiveTabAppearance { get; set; } = new Appearance();
        public Appearance Appearance { get; set; } = new Appearance();
        public Appearance TabHeaderAreaAppearance { get; set; } = new Appearance();
        public Appearance TabListButtonAppearance { get; set; } = new Appearance();
        public Size ImageSize { get; set; }
        public DefaultableInteger InterTabSpacing { get; set; }
        public int MinTabWidth { get; set; }
        public int MaxVisibleTabRows { get; set; }
        public NavigationStyle NavigationStyle { get; set; }
        public ScaleImage ScaleImages { get; set; }
        public TabScrollButtons ScrollButtons { get; set; }
        public TabLayoutStyle TabLayoutStyle { get; set; }
        public MultiRowSelectionStyle MultiRowSelectionStyle { get; set; }
        public Size TabPadding { get; set; }
        public Size TabSize { get; set; }
        public int TabsPerRow { get; set; }
        public bool UseAppStyling { get; set; }
        public DefaultableBoolean UseOsThemes { get; set; }
        public DefaultableBoolean UseFlatMode { get; set; }
        public DefaultableBoolean ShowTabListButton { get; set; }
        public ViewStyle ViewStyle { get; set; }
        public UltraTabControlStyle Style { get; set; }
        public UIElementButtonStyle TabButtonStyle { get; set; }
        public TabOrientation TabOrientation
        {
            get => orientation;
            set { orientation = value; strip.Dock = value == TabOrientation.BottomLeft || value == TabOrientation.BottomRight ? DockStyle.Bottom : DockStyle.Top; }
        }
        private TabOrientation orientation;

        public void BeginInit() { }
        public void EndInit() => SyncStrip();
    }
}
