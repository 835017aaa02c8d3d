// Stand-in for the image service of DockPanelSuite's VS2015 theme package (not served): own code. The glyphs
// (close, pin, drop-down, dock targets) are drawn here in the palette's colours instead of being loaded.
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Windows.Forms;

namespace WeifenLuo.WinFormsUI.Docking
{
    internal enum VS2015Glyph
    {
        Close,
        AutoHide,
        Dock,
        Option,
        OptionOverflow,
        List,
    }

    internal sealed class VS2015ImageService : IImageService
    {
        /// <summary>Side of the caption, tab and strip button glyphs.</summary>
        internal const int GlyphSize = 16;
        /// <summary>Side of one dock target square.</summary>
        internal const int TargetSize = 32;

        private readonly DockPanelColorPalette palette;
        private readonly Dictionary<string, Bitmap> cache = new Dictionary<string, Bitmap>();

        public VS2015ImageService(DockPanelColorPalette palette)
        {
            this.palette = palette;
        }

        private Bitmap Cached(string key, Func<Bitmap> make)
        {
            Bitmap image;
            if (!cache.TryGetValue(key, out image))
                cache[key] = image = make();
            return image;
        }

        internal Bitmap Glyph(VS2015Glyph glyph, Color color)
        {
            return Cached(glyph + "/" + color.ToArgb(), () => DrawGlyph(glyph, color));
        }

        private static Bitmap DrawGlyph(VS2015Glyph glyph, Color color)
        {
            var image = new Bitmap(GlyphSize, GlyphSize);
            using (Graphics g = Graphics.FromImage(image))
            using (var pen = new Pen(color, 1.6f))
            using (var thin = new Pen(color, 1f))
            using (var brush = new SolidBrush(color))
            {
                g.SmoothingMode = SmoothingMode.AntiAlias;
                switch (glyph)
                {
                    case VS2015Glyph.Close:
                        g.DrawLine(pen, 4.5f, 4.5f, 11.5f, 11.5f);
                        g.DrawLine(pen, 11.5f, 4.5f, 4.5f, 11.5f);
                        break;
                    case VS2015Glyph.AutoHide:
                        // pin lying on its side: the pane is docked and may slide away
                        g.SmoothingMode = SmoothingMode.None;
                        g.DrawRectangle(thin, 6, 5, 6, 5);
                        g.DrawLine(thin, 6, 7, 12, 7);
                        g.DrawLine(thin, 5, 3, 5, 12);
                        g.DrawLine(thin, 2, 8, 5, 8);
                        break;
                    case VS2015Glyph.Dock:
                        // pin standing up: the pane slides in and out and may be docked again
                        g.SmoothingMode = SmoothingMode.None;
                        g.DrawRectangle(thin, 5, 2, 5, 6);
                        g.DrawLine(thin, 8, 2, 8, 8);
                        g.DrawLine(thin, 3, 9, 12, 9);
                        g.DrawLine(thin, 7, 9, 7, 13);
                        break;
                    case VS2015Glyph.Option:
                        g.FillPolygon(brush, new[] { new PointF(4, 7), new PointF(12, 7), new PointF(8, 11) });
                        break;
                    case VS2015Glyph.OptionOverflow:
                        g.FillRectangle(brush, 4, 4, 8, 2);
                        g.FillPolygon(brush, new[] { new PointF(4, 8), new PointF(12, 8), new PointF(8, 12) });
                        break;
                    case VS2015Glyph.List:
                        for (int y = 4; y <= 10; y += 3)
                            g.FillRectangle(brush, 3, y, 7, 1.5f);
                        g.FillPolygon(brush, new[] { new PointF(10, 10), new PointF(14, 10), new PointF(12, 12.5f) });
                        break;
                }
            }
            return image;
        }

        /// <summary>A dock target square: a frame whose filled part shows where the pane will go.</summary>
        internal Bitmap Target(DockStyle style, bool hot)
        {
            return Cached("target/" + style + "/" + hot, () =>
            {
                DockTargetPalette p = palette.DockTarget;
                var image = new Bitmap(TargetSize, TargetSize);
                using (Graphics g = Graphics.FromImage(image))
                using (var border = new Pen(p.ButtonBorder))
                using (var glyphBorder = new Pen(p.GlyphBorder))
                using (var back = new SolidBrush(hot ? p.GlyphBackground : p.ButtonBackground))
                using (var fill = new SolidBrush(p.GlyphArrow))
                using (var glyphBack = new SolidBrush(Color.White))
                using (var arrow = new Pen(p.GlyphArrow))
                {
                    g.FillRectangle(back, 0, 0, TargetSize - 1, TargetSize - 1);
                    g.DrawRectangle(border, 0, 0, TargetSize - 1, TargetSize - 1);
                    var window = new Rectangle(7, 7, TargetSize - 15, TargetSize - 15);
                    g.FillRectangle(glyphBack, window);
                    g.DrawRectangle(glyphBorder, window);
                    Rectangle part = window;
                    switch (style)
                    {
                        case DockStyle.Left: part.Width /= 2; break;
                        case DockStyle.Right: part.X += part.Width / 2; part.Width -= part.Width / 2; break;
                        case DockStyle.Top: part.Height /= 2; break;
                        case DockStyle.Bottom: part.Y += part.Height / 2; part.Height -= part.Height / 2; break;
                    }
                    g.FillRectangle(fill, part.X, part.Y, part.Width, style == DockStyle.Fill ? 3 : part.Height);
                    if (style == DockStyle.Fill)
                        g.DrawRectangle(arrow, window);
                }
                return image;
            });
        }

        /// <summary>The five pane targets laid out as a cross, three squares wide.</summary>
        internal Bitmap Diamond(DockStyle hot)
        {
            return Cached("diamond/" + hot, () =>
            {
                var image = new Bitmap(TargetSize * 3, TargetSize * 3);
                using (Graphics g = Graphics.FromImage(image))
                {
                    foreach (DockStyle style in new[] { DockStyle.Top, DockStyle.Left, DockStyle.Fill, DockStyle.Right, DockStyle.Bottom })
                        g.DrawImage(Target(style, style == hot), DiamondCell(style).Location);
                }
                return image;
            });
        }

        /// <summary>Where a pane target sits inside the diamond.</summary>
        internal static Rectangle DiamondCell(DockStyle style)
        {
            int col = style == DockStyle.Left ? 0 : style == DockStyle.Right ? 2 : 1;
            int row = style == DockStyle.Top ? 0 : style == DockStyle.Bottom ? 2 : 1;
            return new Rectangle(col * TargetSize, row * TargetSize, TargetSize, TargetSize);
        }

        public Bitmap Dockindicator_PaneDiamond => Diamond(DockStyle.None);
        public Bitmap Dockindicator_PaneDiamond_Fill => Diamond(DockStyle.Fill);
        public Bitmap Dockindicator_PaneDiamond_Hotspot => Target(DockStyle.Fill, true);
        public Bitmap DockIndicator_PaneDiamond_HotspotIndex => Diamond(DockStyle.None);
        public Image DockIndicator_PanelBottom => Target(DockStyle.Bottom, false);
        public Image DockIndicator_PanelFill => Target(DockStyle.Fill, false);
        public Image DockIndicator_PanelLeft => Target(DockStyle.Left, false);
        public Image DockIndicator_PanelRight => Target(DockStyle.Right, false);
        public Image DockIndicator_PanelTop => Target(DockStyle.Top, false);

        public Bitmap DockPane_Close => Glyph(VS2015Glyph.Close, palette.ToolWindowCaptionInactive.Button);
        public Bitmap DockPane_List => Glyph(VS2015Glyph.List, palette.OverflowButtonDefault.Glyph);
        public Bitmap DockPane_Dock => Glyph(VS2015Glyph.Dock, palette.ToolWindowCaptionInactive.Button);
        public Bitmap DockPaneActive_AutoHide => Glyph(VS2015Glyph.AutoHide, palette.ToolWindowCaptionActive.Button);
        public Bitmap DockPane_Option => Glyph(VS2015Glyph.Option, palette.ToolWindowCaptionInactive.Button);
        public Bitmap DockPane_OptionOverflow => Glyph(VS2015Glyph.OptionOverflow, palette.OverflowButtonDefault.Glyph);
        public Bitmap DockPaneActive_Close => Glyph(VS2015Glyph.Close, palette.ToolWindowCaptionActive.Button);
        public Bitmap DockPaneActive_Dock => Glyph(VS2015Glyph.Dock, palette.ToolWindowCaptionActive.Button);
        public Bitmap DockPaneActive_Option => Glyph(VS2015Glyph.Option, palette.ToolWindowCaptionActive.Button);
        public Bitmap DockPaneHover_Close => Glyph(VS2015Glyph.Close, palette.ToolWindowCaptionButtonInactiveHovered.Glyph);
        public Bitmap DockPaneHover_List => Glyph(VS2015Glyph.List, palette.OverflowButtonHovered.Glyph);
        public Bitmap DockPaneHover_Dock => Glyph(VS2015Glyph.Dock, palette.ToolWindowCaptionButtonInactiveHovered.Glyph);
        public Bitmap DockPaneActiveHover_AutoHide => Glyph(VS2015Glyph.AutoHide, palette.ToolWindowCaptionButtonActiveHovered.Glyph);
        public Bitmap DockPaneHover_Option => Glyph(VS2015Glyph.Option, palette.ToolWindowCaptionButtonInactiveHovered.Glyph);
        public Bitmap DockPaneHover_OptionOverflow => Glyph(VS2015Glyph.OptionOverflow, palette.OverflowButtonHovered.Glyph);
        public Bitmap DockPanePress_Close => Glyph(VS2015Glyph.Close, palette.ToolWindowCaptionButtonPressed.Glyph);
        public Bitmap DockPanePress_List => Glyph(VS2015Glyph.List, palette.OverflowButtonPressed.Glyph);
        public Bitmap DockPanePress_Dock => Glyph(VS2015Glyph.Dock, palette.ToolWindowCaptionButtonPressed.Glyph);
        public Bitmap DockPanePress_AutoHide => Glyph(VS2015Glyph.AutoHide, palette.ToolWindowCaptionButtonPressed.Glyph);
        public Bitmap DockPanePress_Option => Glyph(VS2015Glyph.Option, palette.ToolWindowCaptionButtonPressed.Glyph);
        public Bitmap DockPanePress_OptionOverflow => Glyph(VS2015Glyph.OptionOverflow, palette.OverflowButtonPressed.Glyph);
        public Bitmap DockPaneActiveHover_Close => Glyph(VS2015Glyph.Close, palette.ToolWindowCaptionButtonActiveHovered.Glyph);
        public Bitmap DockPaneActiveHover_Dock => Glyph(VS2015Glyph.Dock, palette.ToolWindowCaptionButtonActiveHovered.Glyph);
        public Bitmap DockPaneActiveHover_Option => Glyph(VS2015Glyph.Option, palette.ToolWindowCaptionButtonActiveHovered.Glyph);

        public Image TabActive_Close => Glyph(VS2015Glyph.Close, palette.TabSelectedActive.Button);
        public Image TabInactive_Close => Glyph(VS2015Glyph.Close, palette.TabUnselectedHovered.Button);
        public Image TabLostFocus_Close => Glyph(VS2015Glyph.Close, palette.TabSelectedInactive.Button);
        public Image TabHoverActive_Close => Glyph(VS2015Glyph.Close, palette.TabButtonSelectedActiveHovered.Glyph);
        public Image TabHoverInactive_Close => Glyph(VS2015Glyph.Close, palette.TabButtonUnselectedTabHoveredButtonHovered.Glyph);
        public Image TabHoverLostFocus_Close => Glyph(VS2015Glyph.Close, palette.TabButtonSelectedInactiveHovered.Glyph);
        public Image TabPressActive_Close => Glyph(VS2015Glyph.Close, palette.TabButtonSelectedActivePressed.Glyph);
        public Image TabPressInactive_Close => Glyph(VS2015Glyph.Close, palette.TabButtonUnselectedTabHoveredButtonPressed.Glyph);
        public Image TabPressLostFocus_Close => Glyph(VS2015Glyph.Close, palette.TabButtonSelectedInactivePressed.Glyph);
    }
}
