// Stand-in for the auto-hide strip of DockPanelSuite's VS2015 theme package (not served): own code on the
// public and protected API of the real DockPanelSuite 3.1.1 core.
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Windows.Forms;

namespace WeifenLuo.WinFormsUI.Docking
{
    /// <summary>
    /// Tabs of auto-hidden panes along the panel's edges: the tab text (upright on the left and right
    /// edges) beside a line on the outer side; the hovered or shown tab takes the accent colour.
    /// </summary>
    internal sealed class VS2015AutoHideStrip : AutoHideStripBase
    {
        private const int TextGap = 4;
        private const int TabGap = 8;
        private const int PaneGap = 16;

        private static readonly DockState[] States =
            { DockState.DockTopAutoHide, DockState.DockBottomAutoHide, DockState.DockLeftAutoHide, DockState.DockRightAutoHide };

        private sealed class StripTab : Tab
        {
            public StripTab(IDockContent content) : base(content)
            {
            }

            public Rectangle Bounds;
        }

        private IDockContent hoverContent;

        public VS2015AutoHideStrip(DockPanel panel) : base(panel)
        {
            SetStyle(ControlStyles.ResizeRedraw | ControlStyles.UserPaint | ControlStyles.AllPaintingInWmPaint, true);
        }

        private DockPanelColorPalette Palette => DockPanel.Theme.ColorPalette;
        private Font TextFont => VS2015ThemeBase.AutoHideFont(DockPanel);
        private int LineWidth => DockPanel.Theme.Measures.AutoHideTabLineWidth;

        /// <summary>
        /// The strip spans the whole panel and shows only its edges through its Region. Where a Region does not
        /// make the rest of the control see-through (Mono), the strip would hide the dock windows behind it, so
        /// it keeps itself behind every other control of the panel; it is not docked, so layout stays the same.
        /// </summary>
        protected override void OnParentChanged(EventArgs e)
        {
            base.OnParentChanged(e);
            if (Parent != null)
            {
                Parent.Layout -= Parent_Layout;
                Parent.Layout += Parent_Layout;
                Parent_Layout(Parent, null);
            }
        }

        private void Parent_Layout(object sender, LayoutEventArgs e)
        {
            var parent = sender as Control;
            if (parent != null && parent == Parent && parent.Controls.GetChildIndex(this) != parent.Controls.Count - 1)
                SendToBack();
        }

        protected override void Dispose(bool disposing)
        {
            if (disposing && Parent != null)
                Parent.Layout -= Parent_Layout;
            base.Dispose(disposing);
        }

        protected override Tab CreateTab(IDockContent content)
        {
            return new StripTab(content);
        }

        protected override int MeasureHeight()
        {
            return TextFont.Height + LineWidth + TextGap * 2;
        }

        private static bool IsVertical(DockState state)
        {
            return state == DockState.DockLeftAutoHide || state == DockState.DockRightAutoHide;
        }

        /// <summary>Lays the tabs of one edge out along its strip rectangle and yields each with its state.</summary>
        private IEnumerable<KeyValuePair<StripTab, DockState>> LayoutTabs()
        {
            foreach (DockState state in States)
            {
                Rectangle strip = GetTabStripRectangle(state);
                if (strip.IsEmpty)
                    continue;
                bool vertical = IsVertical(state);
                int position = vertical ? strip.Top : strip.Left;
                foreach (Pane pane in GetPanes(state))
                {
                    foreach (Tab tab in pane.AutoHideTabs)
                    {
                        var stripTab = (StripTab)tab;
                        int length = TextRenderer.MeasureText(tab.Content.DockHandler.TabText ?? string.Empty, TextFont).Width + TextGap * 2;
                        stripTab.Bounds = vertical
                            ? new Rectangle(strip.Left, position, strip.Width, length)
                            : new Rectangle(position, strip.Top, length, strip.Height);
                        position += length + TabGap;
                        yield return new KeyValuePair<StripTab, DockState>(stripTab, state);
                    }
                    position += PaneGap - TabGap;
                }
            }
        }

        protected override IDockContent HitTest(Point point)
        {
            foreach (KeyValuePair<StripTab, DockState> tab in LayoutTabs())
                if (tab.Key.Bounds.Contains(point))
                    return tab.Key.Content;
            return null;
        }

        protected override Rectangle GetTabBounds(Tab tab)
        {
            foreach (KeyValuePair<StripTab, DockState> laid in LayoutTabs())
                if (laid.Key == tab)
                    return laid.Key.Bounds;
            return Rectangle.Empty;
        }

        protected override void OnRefreshChanges()
        {
            Invalidate();
        }

        protected override void OnMouseMove(MouseEventArgs e)
        {
            base.OnMouseMove(e);
            IDockContent content = HitTest(e.Location);
            if (content != hoverContent)
            {
                hoverContent = content;
                Invalidate();
            }
        }

        protected override void OnMouseLeave(EventArgs e)
        {
            base.OnMouseLeave(e);
            hoverContent = null;
            Invalidate();
        }

        protected override void OnPaint(PaintEventArgs e)
        {
            Graphics g = e.Graphics;
            IPaintingService painting = DockPanel.Theme.PaintingService;
            g.FillRectangle(painting.GetBrush(Palette.AutoHideStripDefault.Background), ClientRectangle);

            using (var format = new StringFormat(StringFormatFlags.NoWrap))
            {
                format.LineAlignment = StringAlignment.Center;
                format.Trimming = StringTrimming.EllipsisCharacter;
                foreach (KeyValuePair<StripTab, DockState> laid in LayoutTabs())
                {
                    StripTab tab = laid.Key;
                    DockState state = laid.Value;
                    bool hot = tab.Content == hoverContent || tab.Content == DockPanel.ActiveAutoHideContent;
                    AutoHideStripPalette colors = hot ? Palette.AutoHideStripHovered : Palette.AutoHideStripDefault;

                    // the line runs along the outer edge of the strip
                    Rectangle line = tab.Bounds, text = tab.Bounds;
                    switch (state)
                    {
                        case DockState.DockLeftAutoHide:
                            line.Width = LineWidth;
                            text.X += LineWidth;
                            text.Width -= LineWidth;
                            break;
                        case DockState.DockRightAutoHide:
                            line.X = line.Right - LineWidth;
                            line.Width = LineWidth;
                            text.Width -= LineWidth;
                            break;
                        case DockState.DockTopAutoHide:
                            line.Height = LineWidth;
                            text.Y += LineWidth;
                            text.Height -= LineWidth;
                            break;
                        default:
                            line.Y = line.Bottom - LineWidth;
                            line.Height = LineWidth;
                            text.Height -= LineWidth;
                            break;
                    }
                    g.FillRectangle(painting.GetBrush(colors.Border), line);

                    string tabText = tab.Content.DockHandler.TabText ?? string.Empty;
                    if (IsVertical(state))
                    {
                        // upright text: drawn along the x axis of a frame turned a quarter clockwise
                        GraphicsState saved = g.Save();
                        g.TranslateTransform(text.Right, text.Top);
                        g.RotateTransform(90);
                        var area = new RectangleF(TextGap, 0, text.Height - TextGap, text.Width);
                        g.DrawString(tabText, TextFont, painting.GetBrush(colors.Text), area, format);
                        g.Restore(saved);
                    }
                    else
                    {
                        TextRenderer.DrawText(g, tabText, TextFont, text, colors.Text,
                            VS2015ThemeBase.TextFlags | TextFormatFlags.HorizontalCenter);
                    }
                }
            }
        }
    }
}
