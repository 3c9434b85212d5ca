// Stand-in for Telerik UI for WinForms RadDock (Telerik.WinControls.UI.Docking): a WinForms TabControl strip with one
// tab (HostWindow) per MDI child of the parent form; the children stay MDI children, shown maximized.
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Linq;
using System.Windows.Forms;

namespace Telerik.WinControls { public class RadControl : Control { } }

namespace Telerik.WinControls.UI.Docking
{
    public enum DockType { ToolWindow, Document }
    public enum DockWindowInsertOrder { Default, InFront, ToBack }
    public enum DockState { Docked, TabbedDocument, Floating, AutoHide, Hidden }
    public class DockWindow : TabPage
    {
        public RadDock DockManager { get; internal set; }
        public void Close() => DockManager?.CloseWindow(this);
    }
    public class HostWindow : DockWindow
    {
        internal HostWindow(Form f) { Content = f; Text = f.Text; f.TextChanged += (s, e) => Text = f.Text; }
        public Form Content { get; }
    }
    public class ToolWindow : DockWindow { }
    public class DocumentWindow : DockWindow { }
    public class DocumentContainer : Panel { }
    public class ToolTabStrip : Panel { }
    public class DocumentManager { public DockWindowInsertOrder DocumentInsertOrder { get; set; } }
    public class DockWindowEventArgs : EventArgs { public DockWindowEventArgs(DockWindow w) { DockWindow = w; } public DockWindow DockWindow { get; } }
    public class FloatingWindowEventArgs : EventArgs { public FloatingWindowEventArgs(Form w) { Window = w; } public Form Window { get; } }
    public delegate void DockWindowEventHandler(object sender, DockWindowEventArgs e);
    public delegate void FloatingWindowEventHandler(object sender, FloatingWindowEventArgs e);
    public class DockWindowCancelEventArgs : CancelEventArgs { public DockWindowCancelEventArgs(DockWindow w) { NewWindow = w; } public DockWindow NewWindow { get; } public DockWindow OldWindow { get; set; } }
    public delegate void DockWindowCancelEventHandler(object sender, DockWindowCancelEventArgs e);

    // The MDI children stay real MDI children of the parent form (shown maximized); the dock is the strip of their tabs.
    public class RadDock : Control, ISupportInitialize
    {
        private readonly TabControl tabs = new TabControl { Dock = DockStyle.Fill };
        private Form parent;
        public RadDock()
        {
            Controls.Add(tabs); base.Dock = DockStyle.Top; Height = tabs.ItemSize.Height + 6;
            tabs.SelectedIndexChanged += (s, e) => { if (ActiveWindow is HostWindow h && parent?.ActiveMdiChild != h.Content) h.Content.Activate(); ActiveWindowChanged?.Invoke(this, new DockWindowEventArgs(ActiveWindow)); };
        }
        // Only the tab strip takes room, so the parent's MDI area stays visible below it.
        public override DockStyle Dock { get => base.Dock; set => base.Dock = value == DockStyle.Fill ? DockStyle.Top : value; }
        protected override void SetBoundsCore(int x, int y, int width, int height, BoundsSpecified specified) => base.SetBoundsCore(x, y, width, Math.Min(height, tabs.ItemSize.Height + 6), specified);
        public bool AutoDetectMdiChildren { get; set; }
        public DockType MdiChildrenDockType { get; set; } = DockType.Document;
        public DocumentManager DocumentManager { get; } = new DocumentManager();
        public List<Form> MdiChildren => tabs.TabPages.OfType<HostWindow>().Select(h => h.Content).ToList();
        public DockWindow ActiveWindow { get => tabs.SelectedTab as DockWindow; set { if (value != null && tabs.TabPages.Contains(value)) tabs.SelectedTab = value; } }
        protected override void OnParentChanged(EventArgs e)
        {
            base.OnParentChanged(e);
            if (parent != null) parent.MdiChildActivate -= Detect;
            parent = FindForm();
            if (parent != null) parent.MdiChildActivate += Detect;
        }
        // Gives each new MDI child of the parent form a tab, and selects the tab of the active child.
        private void Detect(object sender, EventArgs e)
        {
            if (!AutoDetectMdiChildren) return;
            foreach (var f in parent.MdiChildren) if (!MdiChildren.Contains(f)) AddDocument(f);
            var active = tabs.TabPages.OfType<HostWindow>().FirstOrDefault(h => h.Content == parent.ActiveMdiChild);
            if (active != null) tabs.SelectedTab = active;
        }
        private HostWindow AddDocument(Form f)
        {
            var h = new HostWindow(f) { DockManager = this };
            f.WindowState = FormWindowState.Maximized;
            f.FormClosed += (s, e) => { tabs.TabPages.Remove(h); DockWindowRemoved?.Invoke(this, new DockWindowEventArgs(h)); };
            if (DocumentManager.DocumentInsertOrder == DockWindowInsertOrder.InFront) tabs.TabPages.Insert(0, h); else tabs.TabPages.Add(h);
            DockWindowAdded?.Invoke(this, new DockWindowEventArgs(h));
            return h;
        }
        internal void CloseWindow(DockWindow w) { if (w is HostWindow h) h.Content.Close(); else tabs.TabPages.Remove(w); }
        public void BeginInit() { }
        public void EndInit() { }
        public event DockWindowEventHandler DockWindowAdded, DockWindowRemoved, ActiveWindowChanged;
        public event FloatingWindowEventHandler FloatingWindowCreated;
    }
}
