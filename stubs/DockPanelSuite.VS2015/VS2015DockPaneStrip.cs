// Stand-in for the tab strip of DockPanelSuite's VS2015 theme package (not served): own code on the public
// and protected API of the real DockPanelSuite 3.1.1 core.
using System;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Windows.Forms;

namespace WeifenLuo.WinFormsUI.Docking
{
    /// <summary>
    /// Tabs of a pane. Documents: flat tabs on top with a close glyph on the selected and the hovered tab,
    /// a coloured line under them and, when the panel shows its tab list or tabs do not fit, a button that
    /// lists them. Tool windows: tabs at the bottom of the pane, drawn only when it holds several contents.
    /// </summary>
    internal sealed class VS2015DockPaneStrip : DockPaneStripBase
    {
        private const int TabPadding = 8;
        private const int ToolTabPadding = 6;
        private const int MinTabWidth = 30;
        private const int UnderlineHeight = 2;

        private readonly VS2015Button listButton;
        private readonly ContextMenuStrip listMenu = new ContextMenuStrip();
        private int firstTab;
        private int hoverTab = -1;
        private bool hoverClose;
        private int pressedClose = -1;

        public VS2015DockPaneStrip(DockPane pane) : base(pane)
        {
            SetStyle(ControlStyles.ResizeRedraw | ControlStyles.UserPaint | ControlStyles.AllPaintingInWmPaint, true);
            Func<Color, Bitmap> list = color => VS2015ThemeBase.Images(DockPane.DockPanel).Glyph(VS2015Glyph.List, color);
            listButton = new VS2015Button(() => list(Palette.OverflowButtonDefault.Glyph),
                () => list(Palette.OverflowButtonHovered.Glyph), () => list(Palette.OverflowButtonPressed.Glyph),
                () => Palette.MainWindowActive.Background, () => Palette.OverflowButtonHovered.Background,
                () => Palette.OverflowButtonPressed.Background);
            listButton.Visible = false;
            listButton.Click += ListButton_Click;
            Controls.Add(listButton);
        }

        protected override void Dispose(bool disposing)
        {
            if (disposing)
                listMenu.Dispose();
            base.Dispose(disposing);
        }

        private DockPanelColorPalette Palette => DockPane.DockPanel.Theme.ColorPalette;
        private IPaintingService Painting => DockPane.DockPanel.Theme.PaintingService;
        private Font TextFont => VS2015ThemeBase.StripFont(DockPane.DockPanel);
        private bool IsDocument => Appearance == DockPane.AppearanceStyle.Document;

        private bool ShowTabList
        {
            get
            {
                var panel = DockPane.DockPanel as NEOcontrol.DockPanel;
                return panel == null || panel.ShowTabList;
            }
        }

        protected override int MeasureHeight()
        {
            return TextFont.Height + (IsDocument ? 10 + UnderlineHeight : 8);
        }

        #region Layout

        private int TextWidth(Tab tab)
        {
            return TextRenderer.MeasureText(tab.Content.DockHandler.TabText ?? string.Empty, TextFont,
                new Size(int.MaxValue, Height), VS2015ThemeBase.TextFlags).Width;
        }

        private int DocumentTabWidth(Tab tab)
        {
            return TextWidth(tab) + TabPadding * 2 + VS2015ImageService.GlyphSize + 2;
        }

        private int ListButtonWidth => VS2015ImageService.GlyphSize + 6;

        /// <summary>Puts each tab's bounds into Tab.Rectangle (Nothing for a document tab scrolled out of view).</summary>
        private void CalculateTabs()
        {
            if (IsDocument)
                CalculateDocumentTabs();
            else
                CalculateToolWindowTabs();
        }

        private void CalculateToolWindowTabs()
        {
            int count = Tabs.Count;
            var widths = new int[count];
            int total = 0;
            for (int i = 0; i < count; i++)
                total += widths[i] = TextWidth(Tabs[i]) + ToolTabPadding * 2;

            // tabs that do not fit are narrowed alike, down to a minimum width
            int available = Math.Max(0, Width - 2);
            double scale = total > available && total > 0 ? (double)available / total : 1.0;
            int x = 0;
            for (int i = 0; i < count; i++)
            {
                int width = Math.Max(MinTabWidth, (int)(widths[i] * scale));
                Tabs[i].Rectangle = DrawHelper.RtlTransform(this, new Rectangle(x, 0, width, Height - 1));
                x += width;
            }
        }

        /// <summary>Whether the document tabs from <paramref name="first"/> on leave some out of view.</summary>
        private bool DocumentTabsOverflow(int first, bool reserveListButton, out int lastVisible)
        {
            int available = Width - (reserveListButton ? ListButtonWidth : 0);
            int x = 0;
            lastVisible = first - 1;
            for (int i = first; i < Tabs.Count; i++)
            {
                x += DocumentTabWidth(Tabs[i]);
                if (x > available && i > first)
                    return true;
                lastVisible = i;
            }
            return first > 0;
        }

        /// <summary>Last document tab in view when the strip starts at <paramref name="first"/>; tells whether the list button shows.</summary>
        private int LastVisibleDocumentTab(int first, out bool showList)
        {
            int lastVisible;
            bool overflow = DocumentTabsOverflow(first, ShowTabList, out lastVisible);
            showList = ShowTabList || overflow;
            if (overflow && !ShowTabList)
                DocumentTabsOverflow(first, true, out lastVisible);
            return lastVisible;
        }

        private void CalculateDocumentTabs()
        {
            int count = Tabs.Count;
            if (firstTab >= count)
                firstTab = Math.Max(0, count - 1);

            // the selected tab stays in view when the strip narrows
            bool showList;
            int active = Tabs.IndexOf(DockPane.ActiveContent);
            if (active >= 0 && active < firstTab)
                firstTab = active;
            while (active > LastVisibleDocumentTab(firstTab, out showList) && firstTab < active)
                firstTab++;
            int lastVisible = LastVisibleDocumentTab(firstTab, out showList);
            listButton.Visible = count > 0 && showList;

            int tabHeight = Height - UnderlineHeight;
            int x = 0;
            for (int i = 0; i < count; i++)
            {
                if (i < firstTab || i > lastVisible)
                {
                    Tabs[i].Rectangle = null;
                    continue;
                }
                int width = DocumentTabWidth(Tabs[i]);
                Tabs[i].Rectangle = DrawHelper.RtlTransform(this, new Rectangle(x, 0, width, tabHeight));
                x += width;
            }

            int side = Math.Min(tabHeight - 2, ListButtonWidth);
            listButton.Bounds = DrawHelper.RtlTransform(this,
                new Rectangle(Width - ListButtonWidth, (tabHeight - side) / 2, ListButtonWidth, side));
        }

        private Rectangle CloseGlyphBounds(Rectangle tab)
        {
            int size = VS2015ImageService.GlyphSize;
            int x = RightToLeft == RightToLeft.Yes ? tab.Left + TabPadding / 2 : tab.Right - TabPadding / 2 - size;
            return new Rectangle(x, tab.Top + (tab.Height - size) / 2, size, size);
        }

        private Rectangle TabTextBounds(Rectangle tab)
        {
            int closeSpace = IsDocument ? VS2015ImageService.GlyphSize + 2 : 0;
            int padding = IsDocument ? TabPadding : ToolTabPadding;
            var text = new Rectangle(tab.X + padding, tab.Y, tab.Width - padding * 2 - closeSpace, tab.Height);
            if (RightToLeft == RightToLeft.Yes)
                text.X += closeSpace;
            return text;
        }

        protected override void OnLayout(LayoutEventArgs levent)
        {
            CalculateTabs();
            base.OnLayout(levent);
        }

        protected override void OnRefreshChanges()
        {
            CalculateTabs();
            Invalidate();
        }

        protected override void EnsureTabVisible(IDockContent content)
        {
            if (!IsDocument)
                return;
            int index = Tabs.IndexOf(content);
            if (index < 0)
                return;

            if (index < firstTab)
                firstTab = index;
            bool showList;
            while (index > LastVisibleDocumentTab(firstTab, out showList) && firstTab < index)
                firstTab++;
            Invalidate();
            Invalidate();
        }

        #endregion

        #region Hit testing

        protected override int HitTest(Point point)
        {
            if (!ClientRectangle.Contains(point))
                return -1;
            CalculateTabs();
            for (int i = 0; i < Tabs.Count; i++)
            {
                Rectangle? bounds = Tabs[i].Rectangle;
                if (bounds.HasValue && bounds.Value.Contains(point))
                    return i;
            }
            return -1;
        }

        protected override Rectangle GetTabBounds(Tab tab)
        {
            return tab.Rectangle ?? Rectangle.Empty;
        }

        /// <summary>Outline of a tab joined to the pane's content area, in screen coordinates.</summary>
        public override GraphicsPath GetOutline(int index)
        {
            var path = new GraphicsPath();
            CalculateTabs();
            Rectangle pane = DockPane.RectangleToScreen(DockPane.DisplayingRectangle);
            Rectangle? tab = index >= 0 && index < Tabs.Count ? Tabs[index].Rectangle : null;
            if (tab.HasValue)
                path.AddRectangle(RectangleToScreen(tab.Value));
            path.AddRectangle(pane);
            return path;
        }

        private bool CloseGlyphVisible(int index)
        {
            return IsDocument && index >= 0 && index < Tabs.Count &&
                Tabs[index].Content.DockHandler.CloseButtonVisible &&
                (index == Tabs.IndexOf(DockPane.ActiveContent) || index == hoverTab);
        }

        private bool OverCloseGlyph(int index, Point point)
        {
            Rectangle? tab = index >= 0 ? Tabs[index].Rectangle : null;
            return tab.HasValue && CloseGlyphVisible(index) && CloseGlyphBounds(tab.Value).Contains(point);
        }

        #endregion

        #region Mouse

        protected override void OnMouseMove(MouseEventArgs e)
        {
            int index = HitTest(e.Location);
            bool overClose = OverCloseGlyph(index, e.Location);
            if (index != hoverTab || overClose != hoverClose)
            {
                hoverTab = index;
                hoverClose = overClose;
                Invalidate();
            }
            if (pressedClose < 0)
                base.OnMouseMove(e);
        }

        protected override void OnMouseLeave(EventArgs e)
        {
            base.OnMouseLeave(e);
            hoverTab = -1;
            hoverClose = false;
            Invalidate();
        }

        protected override void OnMouseDown(MouseEventArgs e)
        {
            int index = HitTest(e.Location);
            pressedClose = e.Button == MouseButtons.Left && OverCloseGlyph(index, e.Location) ? index : -1;
            base.OnMouseDown(e);
            Invalidate();
        }

        protected override void OnMouseUp(MouseEventArgs e)
        {
            base.OnMouseUp(e);
            int pressed = pressedClose;
            pressedClose = -1;
            if (pressed >= 0 && pressed < Tabs.Count && HitTest(e.Location) == pressed && OverCloseGlyph(pressed, e.Location) &&
                Tabs[pressed].Content.DockHandler.CloseButton)
                TryCloseTab(pressed);
            Invalidate();
        }

        private void ListButton_Click(object sender, EventArgs e)
        {
            listMenu.Items.Clear();
            for (int i = 0; i < Tabs.Count; i++)
            {
                IDockContent content = Tabs[i].Content;
                var item = new ToolStripMenuItem(content.DockHandler.TabText);
                if (content == DockPane.ActiveContent)
                    item.Font = new Font(listMenu.Font, FontStyle.Bold);
                item.Click += (s, a) =>
                {
                    DockPane.ActiveContent = content;
                    EnsureTabVisible(content);
                    content.DockHandler.Activate();
                };
                listMenu.Items.Add(item);
            }
            DockPane.DockPanel.Theme.ApplyTo(listMenu);
            listMenu.Show(listButton, new Point(0, listButton.Height));
        }

        #endregion

        #region Painting

        protected override void OnPaint(PaintEventArgs e)
        {
            CalculateTabs();
            Graphics g = e.Graphics;
            g.FillRectangle(Painting.GetBrush(Palette.MainWindowActive.Background), ClientRectangle);
            if (IsDocument)
                PaintDocumentTabs(g);
            else
                PaintToolWindowTabs(g);
        }

        private void PaintDocumentTabs(Graphics g)
        {
            int active = Tabs.IndexOf(DockPane.ActiveContent);
            bool paneActive = DockPane.IsActivated;
            TabPalette selected = paneActive ? Palette.TabSelectedActive : Palette.TabSelectedInactive;

            // the line under the tabs takes the colour of the selected tab
            g.FillRectangle(Painting.GetBrush(selected.Background), 0, Height - UnderlineHeight, Width, UnderlineHeight);

            for (int i = 0; i < Tabs.Count; i++)
            {
                Rectangle? bounds = Tabs[i].Rectangle;
                if (!bounds.HasValue)
                    continue;
                Rectangle tab = bounds.Value;
                Color back, text;
                if (i == active)
                {
                    back = selected.Background;
                    text = selected.Text;
                }
                else if (i == hoverTab)
                {
                    back = Palette.TabUnselectedHovered.Background;
                    text = Palette.TabUnselectedHovered.Text;
                }
                else
                {
                    back = Palette.TabUnselected.Background;
                    text = Palette.TabUnselected.Text;
                }
                g.FillRectangle(Painting.GetBrush(back), tab);
                TextRenderer.DrawText(g, Tabs[i].Content.DockHandler.TabText, TextFont, TabTextBounds(tab), text, TextFlags);
                if (CloseGlyphVisible(i))
                    PaintCloseGlyph(g, i, tab, i == active, paneActive);
            }
        }

        private void PaintCloseGlyph(Graphics g, int index, Rectangle tab, bool selected, bool paneActive)
        {
            IImageService images = DockPane.DockPanel.Theme.ImageService;
            Rectangle glyph = CloseGlyphBounds(tab);
            bool hot = hoverTab == index && hoverClose;
            bool pressed = hot && pressedClose == index;
            HoveredButtonPalette hotPalette;
            Image image;
            if (selected && paneActive)
            {
                hotPalette = pressed ? Palette.TabButtonSelectedActivePressed : Palette.TabButtonSelectedActiveHovered;
                image = pressed ? images.TabPressActive_Close : hot ? images.TabHoverActive_Close : images.TabActive_Close;
            }
            else if (selected)
            {
                hotPalette = pressed ? Palette.TabButtonSelectedInactivePressed : Palette.TabButtonSelectedInactiveHovered;
                image = pressed ? images.TabPressLostFocus_Close : hot ? images.TabHoverLostFocus_Close : images.TabLostFocus_Close;
            }
            else
            {
                hotPalette = pressed ? Palette.TabButtonUnselectedTabHoveredButtonPressed : Palette.TabButtonUnselectedTabHoveredButtonHovered;
                image = pressed ? images.TabPressInactive_Close : hot ? images.TabHoverInactive_Close : images.TabInactive_Close;
            }
            if (hot)
                g.FillRectangle(Painting.GetBrush(hotPalette.Background), glyph);
            if (Tabs[index].Content.DockHandler.CloseButton)
                g.DrawImage(image, glyph.X, glyph.Y, glyph.Width, glyph.Height);
            else
                ControlPaint.DrawImageDisabled(g, image, glyph.X, glyph.Y, Palette.MainWindowActive.Background);
        }

        private void PaintToolWindowTabs(Graphics g)
        {
            int active = Tabs.IndexOf(DockPane.ActiveContent);
            g.DrawLine(Painting.GetPen(Palette.ToolWindowBorder), 0, 0, Width, 0);
            for (int i = 0; i < Tabs.Count; i++)
            {
                Rectangle? bounds = Tabs[i].Rectangle;
                if (!bounds.HasValue)
                    continue;
                Rectangle tab = bounds.Value;
                Color back, text;
                if (i == active)
                {
                    ToolWindowTabPalette colors = DockPane.IsActivated ? Palette.ToolWindowTabSelectedActive : Palette.ToolWindowTabSelectedInactive;
                    back = colors.Background;
                    text = colors.Text;
                }
                else if (i == hoverTab)
                {
                    back = Palette.ToolWindowTabUnselectedHovered.Background;
                    text = Palette.ToolWindowTabUnselectedHovered.Text;
                }
                else
                {
                    back = Palette.ToolWindowTabUnselected.Background;
                    text = Palette.ToolWindowTabUnselected.Text;
                }
                g.FillRectangle(Painting.GetBrush(back), tab);
                TextRenderer.DrawText(g, Tabs[i].Content.DockHandler.TabText, TextFont, TabTextBounds(tab), text,
                    TextFlags | TextFormatFlags.HorizontalCenter);
            }
        }

        private TextFormatFlags TextFlags =>
            VS2015ThemeBase.TextFlags | (RightToLeft == RightToLeft.Yes ? TextFormatFlags.RightToLeft : 0);

        #endregion
    }
}
