// Stand-in for DevExpress.XtraBars (bar manager, item links, dock controls) and the gallery of
// DevExpress.XtraBars.Ribbon, as RichEditUserControl's designer code builds them; the bar items are in Diagram/XtraBars.cs.
// The plain view: on EndInit the top dock control shows one button per linked item that has a
// caption; clicking it clicks the item.
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Linq;
using System.Windows.Forms;
using DevExpress.XtraEditors.Repository;

namespace DevExpress.XtraBars
{
    public enum BarDockStyle { None, Left, Top, Right, Bottom }
    public enum BarLinkUserDefines { None, KeyTip }
    public enum BarItemPaintStyle { Standard, Caption, CaptionInMenu, CaptionGlyph }
    public class LinkPersistInfo
    {
        public LinkPersistInfo(BarItem item) { Item = item; }

        /// <summary>
        /// This constructor keeps only the item and drops the caption, begin-group flag,
        /// visibility, width, image, paint style and key tips, which DevExpress keeps on the link.
        /// </summary>
        public LinkPersistInfo(BarLinkUserDefines userDefine, BarItem item, string caption, bool beginGroup, bool visible,
            bool mostRecentlyUsed, int width, object image, BarItemPaintStyle paintStyle, string keyTip, string dropDownKeyTip)
            : this(item) { }

        public BarItem Item { get; }
    }

    public class BarDockControl : Control
    {
        public BarManager Manager { get; set; }
    }

    public class BarManager : Component, ISupportInitialize
    {
        public BarManager() { }
        public BarManager(IContainer container) { container.Add(this); }

        public List<Bar> Bars { get; } = new List<Bar>();
        public List<BarDockControl> DockControls { get; } = new List<BarDockControl>();
        public List<BarItem> Items { get; } = new List<BarItem>();
        public List<RepositoryItem> RepositoryItems { get; } = new List<RepositoryItem>();
        public Control Form { get; set; }
        public int MaxItemId { get; set; }

        public void BeginInit() { }

        public void EndInit()
        {
            var top = DockControls.FirstOrDefault(d => d.Dock == DockStyle.Top);
            if (top == null) return;
            var strip = new ToolStrip { Dock = DockStyle.Fill, GripStyle = ToolStripGripStyle.Hidden };
            foreach (var bar in Bars.Where(b => b.DockStyle == BarDockStyle.Top).OrderBy(b => b.DockRow).ThenBy(b => b.DockCol))
                foreach (var item in bar.LinksPersistInfo.Select(l => l.Item).Where(i => !string.IsNullOrEmpty(i.Caption)))
                    strip.Items.Add(item.Caption, null, (s, e) => item.PerformClick());
            top.Controls.Add(strip);
            top.Height = strip.PreferredSize.Height;
        }
    }
}

namespace DevExpress.XtraBars.Ribbon
{
    public class BaseGallery
    {
        public int ColumnCount { get; set; }
        public Size ImageSize { get; set; }
        public List<GalleryItemGroup> Groups { get; } = new List<GalleryItemGroup>();
    }
}
