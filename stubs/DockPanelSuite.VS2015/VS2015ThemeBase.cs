// Stand-in for the VS2015 theme base of DockPanelSuite's theme package (not served): own code on the
// public and protected API of the real DockPanelSuite 3.1.1 core. A theme is this base plus a colour scheme.
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Windows.Forms;

namespace WeifenLuo.WinFormsUI.Docking
{
    /// <summary>The colours a VS2015 theme is drawn with; the palette is derived from them.</summary>
    public class VS2015ColorScheme
    {
        /// <summary>Dock panel, strips and splitters.</summary>
        public Color Background { get; set; }
        /// <summary>Text of unselected document tabs and glyphs on the background.</summary>
        public Color Text { get; set; }
        /// <summary>Pane borders and separators.</summary>
        public Color Border { get; set; }
        /// <summary>Active caption and selected tab of the active document pane.</summary>
        public Color Accent { get; set; }
        public Color AccentText { get; set; }
        /// <summary>Selected tab of a document pane that is not active.</summary>
        public Color SelectedInactive { get; set; }
        public Color SelectedInactiveText { get; set; }
        /// <summary>Unselected document tab under the mouse.</summary>
        public Color Hover { get; set; }
        public Color HoverText { get; set; }
        /// <summary>Caption of a tool window that is not active.</summary>
        public Color CaptionInactive { get; set; }
        public Color CaptionInactiveText { get; set; }
        /// <summary>Selected tab of a tool window pane and its text; text of its other tabs.</summary>
        public Color ToolTab { get; set; }
        public Color ToolTabText { get; set; }
        public Color ToolTabInactiveText { get; set; }
        /// <summary>Auto-hide tab line and text.</summary>
        public Color AutoHideTab { get; set; }
        public Color AutoHideText { get; set; }
        /// <summary>Menus and tool strips themed with the panel.</summary>
        public Color Menu { get; set; }
        public Color MenuText { get; set; }
    }

    /// <summary>Fills a DockPanelColorPalette from a VS2015ColorScheme.</summary>
    internal sealed class VS2015PaletteFactory : IPaletteFactory
    {
        private readonly VS2015ColorScheme s;

        public VS2015PaletteFactory(VS2015ColorScheme scheme)
        {
            s = scheme;
        }

        internal static Color Blend(Color a, Color b, double amountOfB)
        {
            Func<int, int, int> mix = (x, y) => (int)Math.Round(x + (y - x) * amountOfB);
            return Color.FromArgb(mix(a.R, b.R), mix(a.G, b.G), mix(a.B, b.B));
        }

        private static void Hovered(HoveredButtonPalette p, Color back, Color glyph)
        {
            p.Background = back;
            p.Border = back;
            p.Glyph = glyph;
        }

        public void Initialize(DockPanelColorPalette p)
        {
            Color accentHover = Blend(s.Accent, Color.White, 0.2);
            Color backHover = Blend(s.Background, s.Text, 0.15);

            p.MainWindowActive.Background = s.Background;
            p.ToolWindowBorder = s.Border;
            p.ToolWindowSeparator = s.Border;

            p.TabSelectedActive.Background = s.Accent;
            p.TabSelectedActive.Text = s.AccentText;
            p.TabSelectedActive.Button = s.AccentText;
            p.TabSelectedInactive.Background = s.SelectedInactive;
            p.TabSelectedInactive.Text = s.SelectedInactiveText;
            p.TabSelectedInactive.Button = s.SelectedInactiveText;
            p.TabUnselected.Background = s.Background;
            p.TabUnselected.Text = s.Text;
            p.TabUnselectedHovered.Background = s.Hover;
            p.TabUnselectedHovered.Text = s.HoverText;
            p.TabUnselectedHovered.Button = s.HoverText;
            Hovered(p.TabButtonSelectedActiveHovered, accentHover, s.AccentText);
            Hovered(p.TabButtonSelectedActivePressed, Blend(s.Accent, Color.Black, 0.25), s.AccentText);
            Hovered(p.TabButtonSelectedInactiveHovered, Blend(s.SelectedInactive, s.Text, 0.2), s.SelectedInactiveText);
            Hovered(p.TabButtonSelectedInactivePressed, Blend(s.SelectedInactive, s.Text, 0.35), s.SelectedInactiveText);
            Hovered(p.TabButtonUnselectedTabHoveredButtonHovered, Blend(s.Hover, Color.White, 0.2), s.HoverText);
            Hovered(p.TabButtonUnselectedTabHoveredButtonPressed, Blend(s.Hover, Color.Black, 0.25), s.HoverText);
            p.OverflowButtonDefault.Glyph = s.Text;
            Hovered(p.OverflowButtonHovered, backHover, s.Text);
            Hovered(p.OverflowButtonPressed, s.Accent, s.AccentText);

            p.ToolWindowCaptionActive.Background = s.Accent;
            p.ToolWindowCaptionActive.Text = s.AccentText;
            p.ToolWindowCaptionActive.Button = s.AccentText;
            p.ToolWindowCaptionActive.Grip = Blend(s.Accent, s.AccentText, 0.45);
            p.ToolWindowCaptionInactive.Background = s.CaptionInactive;
            p.ToolWindowCaptionInactive.Text = s.CaptionInactiveText;
            p.ToolWindowCaptionInactive.Button = s.CaptionInactiveText;
            p.ToolWindowCaptionInactive.Grip = Blend(s.CaptionInactive, s.CaptionInactiveText, 0.45);
            Hovered(p.ToolWindowCaptionButtonActiveHovered, accentHover, s.AccentText);
            Hovered(p.ToolWindowCaptionButtonInactiveHovered, Blend(s.CaptionInactive, s.CaptionInactiveText, 0.2), s.CaptionInactiveText);
            Hovered(p.ToolWindowCaptionButtonPressed, Blend(s.Accent, Color.Black, 0.25), s.AccentText);

            p.ToolWindowTabSelectedActive.Background = s.ToolTab;
            p.ToolWindowTabSelectedActive.Text = s.ToolTabText;
            p.ToolWindowTabSelectedInactive.Background = s.ToolTab;
            p.ToolWindowTabSelectedInactive.Text = s.ToolTabText;
            p.ToolWindowTabUnselected.Background = s.Background;
            p.ToolWindowTabUnselected.Text = s.ToolTabInactiveText;
            p.ToolWindowTabUnselectedHovered.Background = backHover;
            p.ToolWindowTabUnselectedHovered.Text = s.ToolTabText;

            p.AutoHideStripDefault.Background = s.Background;
            p.AutoHideStripDefault.Border = s.AutoHideTab;
            p.AutoHideStripDefault.Text = s.AutoHideText;
            p.AutoHideStripHovered.Background = s.Background;
            p.AutoHideStripHovered.Border = s.Accent;
            p.AutoHideStripHovered.Text = s.Accent == s.Background ? s.AutoHideText : Blend(s.Accent, s.AutoHideText, 0.2);

            p.DockTarget.Background = s.Background;
            p.DockTarget.Border = s.Border;
            p.DockTarget.ButtonBackground = Blend(s.Background, Color.White, 0.5);
            p.DockTarget.ButtonBorder = s.Accent;
            p.DockTarget.GlyphBackground = Blend(s.Accent, Color.White, 0.6);
            p.DockTarget.GlyphBorder = s.Accent;
            p.DockTarget.GlyphArrow = s.Accent;

            p.MainWindowStatusBarDefault.Background = s.Accent;
            p.MainWindowStatusBarDefault.Text = s.AccentText;
            p.MainWindowStatusBarDefault.Highlight = accentHover;
            p.MainWindowStatusBarDefault.HighlightText = s.AccentText;
            p.MainWindowStatusBarDefault.ResizeGrip = Blend(s.Accent, s.AccentText, 0.3);
            p.MainWindowStatusBarDefault.ResizeGripAccent = s.AccentText;

            Color menuHover = Blend(s.Menu, s.MenuText, 0.15);
            Color menuDisabled = Blend(s.Menu, s.MenuText, 0.5);
            p.CommandBarMenuDefault.Background = s.Menu;
            p.CommandBarMenuDefault.Text = s.MenuText;
            p.CommandBarMenuPopupDefault.Border = s.Border;
            p.CommandBarMenuPopupDefault.BackgroundBottom = s.Menu;
            p.CommandBarMenuPopupDefault.BackgroundTop = s.Menu;
            p.CommandBarMenuPopupDefault.IconBackground = s.Menu;
            p.CommandBarMenuPopupDefault.Separator = s.Border;
            p.CommandBarMenuPopupDefault.Arrow = s.MenuText;
            p.CommandBarMenuPopupDefault.Checkmark = s.MenuText;
            p.CommandBarMenuPopupDefault.CheckmarkBackground = menuHover;
            p.CommandBarMenuPopupDisabled.Text = menuDisabled;
            p.CommandBarMenuPopupDisabled.Checkmark = menuDisabled;
            p.CommandBarMenuPopupDisabled.CheckmarkBackground = s.Menu;
            p.CommandBarMenuPopupHovered.ItemBackground = menuHover;
            p.CommandBarMenuPopupHovered.Text = s.MenuText;
            p.CommandBarMenuPopupHovered.Arrow = s.MenuText;
            p.CommandBarMenuPopupHovered.Checkmark = s.MenuText;
            p.CommandBarMenuPopupHovered.CheckmarkBackground = menuHover;
            p.CommandBarMenuTopLevelHeaderHovered.Background = menuHover;
            p.CommandBarMenuTopLevelHeaderHovered.Border = menuHover;
            p.CommandBarMenuTopLevelHeaderHovered.Text = s.MenuText;
            p.CommandBarToolbarDefault.Background = s.Menu;
            p.CommandBarToolbarDefault.Border = s.Menu;
            p.CommandBarToolbarDefault.Grip = menuDisabled;
            p.CommandBarToolbarDefault.OverflowButtonBackground = s.Menu;
            p.CommandBarToolbarDefault.OverflowButtonGlyph = s.MenuText;
            p.CommandBarToolbarDefault.Separator = s.Border;
            p.CommandBarToolbarDefault.SeparatorAccent = s.Menu;
            p.CommandBarToolbarDefault.Tray = s.Menu;
            p.CommandBarToolbarButtonDefault.Arrow = s.MenuText;
            p.CommandBarToolbarButtonChecked.Background = menuHover;
            p.CommandBarToolbarButtonChecked.Border = s.Accent;
            p.CommandBarToolbarButtonChecked.Text = s.MenuText;
            p.CommandBarToolbarButtonCheckedHovered.Border = s.Accent;
            p.CommandBarToolbarButtonCheckedHovered.Text = s.MenuText;
            p.CommandBarToolbarButtonHovered.Arrow = s.MenuText;
            p.CommandBarToolbarButtonHovered.Separator = s.Border;
            p.CommandBarToolbarButtonPressed.Background = s.Accent;
            p.CommandBarToolbarButtonPressed.Arrow = s.AccentText;
            p.CommandBarToolbarButtonPressed.Text = s.AccentText;
            p.CommandBarToolbarOverflowHovered.Background = menuHover;
            p.CommandBarToolbarOverflowHovered.Glyph = s.MenuText;
            p.CommandBarToolbarOverflowPressed.Background = s.Accent;
            p.CommandBarToolbarOverflowPressed.Glyph = s.AccentText;
        }
    }

    /// <summary>Pens and brushes shared by everything a theme draws.</summary>
    internal sealed class VS2015PaintingService : IPaintingService
    {
        private readonly Dictionary<KeyValuePair<Color, int>, Pen> pens = new Dictionary<KeyValuePair<Color, int>, Pen>();
        private readonly Dictionary<Color, SolidBrush> brushes = new Dictionary<Color, SolidBrush>();

        public Pen GetPen(Color color, int thickness = 1)
        {
            var key = new KeyValuePair<Color, int>(color, thickness);
            Pen pen;
            if (!pens.TryGetValue(key, out pen))
                pens[key] = pen = new Pen(color, thickness);
            return pen;
        }

        public SolidBrush GetBrush(Color color)
        {
            SolidBrush brush;
            if (!brushes.TryGetValue(color, out brush))
                brushes[color] = brush = new SolidBrush(color);
            return brush;
        }

        public void CleanUp()
        {
            foreach (Pen pen in pens.Values)
                pen.Dispose();
            foreach (SolidBrush brush in brushes.Values)
                brush.Dispose();
            pens.Clear();
            brushes.Clear();
        }
    }

    /// <summary>
    /// The VS2015 look: flat document tabs with close buttons, tool window captions with close and
    /// auto-hide buttons, tool window tabs at the bottom, auto-hide strips, flat splitters and float windows.
    /// </summary>
    public abstract class VS2015ThemeBase : ThemeBase
    {
        /// <summary>
        /// This constructor takes a colour scheme object and null is rejected, unlike the real
        /// VS2015ThemeBase, whose constructor takes the bytes of a theme file and reads its colours
        /// from that XML.
        /// </summary>
        protected VS2015ThemeBase(VS2015ColorScheme scheme)
        {
            if (scheme == null)
                throw new ArgumentNullException(nameof(scheme));

            ColorPalette = new DockPanelColorPalette(new VS2015PaletteFactory(scheme));
            PaintingService = new VS2015PaintingService();
            ImageService = new VS2015ImageService(ColorPalette);
            ToolStripRenderer = new VisualStudioToolStripRenderer(ColorPalette);

            var font = new Font(SystemFonts.MenuFont.FontFamily, 9f);
            Skin = new DockPanelSkin();
            Skin.DockPaneStripSkin.TextFont = font;
            Skin.AutoHideStripSkin.TextFont = font;

            Measures.SplitterSize = 4;
            Measures.AutoHideSplitterSize = 4;
            Measures.AutoHideTabLineWidth = 6;
            Measures.DockPadding = 0;
            ShowAutoHideContentOnHover = false;

            Extender.DockPaneCaptionFactory = new VS2015Factories();
            Extender.DockPaneStripFactory = new VS2015Factories();
            Extender.AutoHideStripFactory = new VS2015Factories();
            Extender.AutoHideWindowFactory = new VS2015Factories();
            Extender.DockPaneSplitterControlFactory = new VS2015Factories();
            Extender.WindowSplitterControlFactory = new VS2015Factories();
            Extender.DockWindowFactory = new VS2015Factories();
            Extender.FloatWindowFactory = new VS2015Factories();
            Extender.DockOutlineFactory = new VS2015Factories();
            Extender.DockIndicatorFactory = new VS2015Factories();
            Extender.PaneIndicatorFactory = new VS2015Factories();
            Extender.PanelIndicatorFactory = new VS2015Factories();
        }

        /// <summary>Font of document and tool window tabs and captions.</summary>
        internal static Font StripFont(DockPanel panel)
        {
            return panel.Theme.Skin?.DockPaneStripSkin?.TextFont ?? SystemFonts.MenuFont;
        }

        /// <summary>The glyphs of the panel's theme (drawn afresh when the theme has another image service).</summary>
        internal static VS2015ImageService Images(DockPanel panel)
        {
            return panel.Theme.ImageService as VS2015ImageService ?? new VS2015ImageService(panel.Theme.ColorPalette);
        }

        /// <summary>Font of auto-hide tabs.</summary>
        internal static Font AutoHideFont(DockPanel panel)
        {
            return panel.Theme.Skin?.AutoHideStripSkin?.TextFont ?? SystemFonts.MenuFont;
        }

        /// <summary>Single-line text drawn left-aligned and cut with an ellipsis when it does not fit.</summary>
        internal const TextFormatFlags TextFlags = TextFormatFlags.SingleLine | TextFormatFlags.VerticalCenter |
            TextFormatFlags.EndEllipsis | TextFormatFlags.NoPrefix | TextFormatFlags.NoPadding;
    }
}
