// Stand-in for the three themes of DockPanelSuite's VS2015 theme package (not served): own code, each the
// VS2015 theme base with its own colour scheme.
using System.Drawing;

namespace WeifenLuo.WinFormsUI.Docking
{
    /// <summary>VS2015 look in blue: navy panel, pale yellow accent.</summary>
    public class VS2015BlueTheme : VS2015ThemeBase
    {
        /// <summary>
        /// This stub fixes eighteen colours in code for each of the three themes, unlike
        /// DockPanelSuite, whose VS2015 themes pass their base class the bundled Visual Studio
        /// theme data and derive their full colour palette from it.
        /// </summary>
        public VS2015BlueTheme() : base(new VS2015ColorScheme
        {
            Background = Color.FromArgb(41, 57, 85),
            Text = Color.White,
            Border = Color.FromArgb(142, 155, 188),
            Accent = Color.FromArgb(255, 242, 157),
            AccentText = Color.Black,
            SelectedInactive = Color.FromArgb(206, 212, 223),
            SelectedInactiveText = Color.Black,
            Hover = Color.FromArgb(91, 113, 153),
            HoverText = Color.White,
            CaptionInactive = Color.FromArgb(77, 96, 130),
            CaptionInactiveText = Color.White,
            ToolTab = Color.White,
            ToolTabText = Color.FromArgb(14, 112, 192),
            ToolTabInactiveText = Color.White,
            AutoHideTab = Color.FromArgb(142, 155, 188),
            AutoHideText = Color.White,
            Menu = Color.FromArgb(214, 219, 233),
            MenuText = Color.Black,
        })
        {
        }
    }

    /// <summary>VS2015 look in dark grey with a blue accent.</summary>
    public class VS2015DarkTheme : VS2015ThemeBase
    {
        public VS2015DarkTheme() : base(new VS2015ColorScheme
        {
            Background = Color.FromArgb(45, 45, 48),
            Text = Color.FromArgb(241, 241, 241),
            Border = Color.FromArgb(63, 63, 70),
            Accent = Color.FromArgb(0, 122, 204),
            AccentText = Color.White,
            SelectedInactive = Color.FromArgb(63, 63, 70),
            SelectedInactiveText = Color.White,
            Hover = Color.FromArgb(28, 151, 234),
            HoverText = Color.White,
            CaptionInactive = Color.FromArgb(45, 45, 48),
            CaptionInactiveText = Color.FromArgb(208, 208, 208),
            ToolTab = Color.FromArgb(37, 37, 38),
            ToolTabText = Color.FromArgb(0, 151, 251),
            ToolTabInactiveText = Color.FromArgb(208, 208, 208),
            AutoHideTab = Color.FromArgb(63, 63, 70),
            AutoHideText = Color.FromArgb(208, 208, 208),
            Menu = Color.FromArgb(27, 27, 28),
            MenuText = Color.FromArgb(241, 241, 241),
        })
        {
        }
    }

    /// <summary>VS2015 look in light grey with a blue accent.</summary>
    public class VS2015LightTheme : VS2015ThemeBase
    {
        public VS2015LightTheme() : base(new VS2015ColorScheme
        {
            Background = Color.FromArgb(238, 238, 242),
            Text = Color.FromArgb(30, 30, 30),
            Border = Color.FromArgb(204, 206, 219),
            Accent = Color.FromArgb(0, 122, 204),
            AccentText = Color.White,
            SelectedInactive = Color.FromArgb(204, 206, 219),
            SelectedInactiveText = Color.FromArgb(30, 30, 30),
            Hover = Color.FromArgb(28, 151, 234),
            HoverText = Color.White,
            CaptionInactive = Color.FromArgb(238, 238, 242),
            CaptionInactiveText = Color.FromArgb(68, 68, 68),
            ToolTab = Color.FromArgb(245, 245, 245),
            ToolTabText = Color.FromArgb(0, 122, 204),
            ToolTabInactiveText = Color.FromArgb(68, 68, 68),
            AutoHideTab = Color.FromArgb(204, 206, 219),
            AutoHideText = Color.FromArgb(68, 68, 68),
            Menu = Color.FromArgb(246, 246, 246),
            MenuText = Color.FromArgb(30, 30, 30),
        })
        {
        }
    }
}
