// Stand-in for the tool window caption of DockPanelSuite's VS2015 theme package (not served): own code on
// the public and protected API of the real DockPanelSuite 3.1.1 core.
using System;
using System.Drawing;
using System.Windows.Forms;

namespace WeifenLuo.WinFormsUI.Docking
{
    /// <summary>A flat button that draws its glyph on a hover or pressed background.</summary>
    internal sealed class VS2015Button : InertButtonBase
    {
        private readonly Func<Bitmap> image;
        private readonly Func<Bitmap> hoverImage;
        private readonly Func<Bitmap> pressImage;
        private readonly Func<Color> back;
        private readonly Func<Color> hoverBack;
        private readonly Func<Color> pressBack;

        public VS2015Button(Func<Bitmap> image, Func<Bitmap> hoverImage, Func<Bitmap> pressImage,
            Func<Color> back, Func<Color> hoverBack, Func<Color> pressBack)
        {
            this.image = image;
            this.hoverImage = hoverImage;
            this.pressImage = pressImage;
            this.back = back;
            this.hoverBack = hoverBack;
            this.pressBack = pressBack;
            Size = new Size(VS2015ImageService.GlyphSize, VS2015ImageService.GlyphSize);
        }

        public override Bitmap Image => image();
        public override Bitmap HoverImage => hoverImage();
        public override Bitmap PressImage => pressImage();

        protected override void OnPaint(PaintEventArgs e)
        {
            bool hot = Enabled && IsMouseOver;
            bool pressed = hot && IsMouseDown;
            using (var brush = new SolidBrush(pressed ? pressBack() : hot ? hoverBack() : back()))
                e.Graphics.FillRectangle(brush, ClientRectangle);

            Bitmap glyph = pressed ? PressImage : hot ? HoverImage : Image;
            var at = new Point((Width - glyph.Width) / 2, (Height - glyph.Height) / 2);
            if (Enabled)
                e.Graphics.DrawImage(glyph, at.X, at.Y, glyph.Width, glyph.Height);
            else
                ControlPaint.DrawImageDisabled(e.Graphics, glyph, at.X, at.Y, back());
        }
    }

    /// <summary>
    /// Caption of a tool window pane: its text, a grip and the options, auto-hide and close buttons.
    /// </summary>
    internal sealed class VS2015DockPaneCaption : DockPaneCaptionBase
    {
        private const int TextLeft = 6;
        private const int ButtonGap = 2;
        private const int GripGap = 6;

        private readonly VS2015Button closeButton;
        private readonly VS2015Button autoHideButton;
        private readonly VS2015Button optionsButton;

        public VS2015DockPaneCaption(DockPane pane) : base(pane)
        {
            SuspendLayout();
            closeButton = Button(() => VS2015Glyph.Close);
            autoHideButton = Button(() => DockPane.IsAutoHide ? VS2015Glyph.Dock : VS2015Glyph.AutoHide);
            optionsButton = Button(() => VS2015Glyph.Option);

            closeButton.Click += (s, e) => DockPane.CloseActiveContent();
            autoHideButton.Click += AutoHideButton_Click;
            optionsButton.Click += (s, e) => ShowTabPageContextMenu(new Point(optionsButton.Left, optionsButton.Bottom));
            Controls.AddRange(new Control[] { closeButton, autoHideButton, optionsButton });
            ResumeLayout();
        }

        private DockPanelColorPalette Palette => DockPane.DockPanel.Theme.ColorPalette;

        private ToolWindowCaptionPalette CaptionPalette =>
            DockPane.IsActivated ? Palette.ToolWindowCaptionActive : Palette.ToolWindowCaptionInactive;

        private HoveredButtonPalette HoverPalette =>
            DockPane.IsActivated ? Palette.ToolWindowCaptionButtonActiveHovered : Palette.ToolWindowCaptionButtonInactiveHovered;

        private VS2015Button Button(Func<VS2015Glyph> glyph)
        {
            Func<Color, Bitmap> image = color => VS2015ThemeBase.Images(DockPane.DockPanel).Glyph(glyph(), color);
            return new VS2015Button(() => image(CaptionPalette.Button), () => image(HoverPalette.Glyph),
                () => image(Palette.ToolWindowCaptionButtonPressed.Glyph),
                () => CaptionPalette.Background, () => HoverPalette.Background, () => Palette.ToolWindowCaptionButtonPressed.Background);
        }

        private void AutoHideButton_Click(object sender, EventArgs e)
        {
            DockPane.DockState = DockHelper.ToggleAutoHideState(DockPane.DockState);
            if (DockHelper.IsDockStateAutoHide(DockPane.DockState))
                DockPane.DockPanel.ActiveAutoHideContent = null;
        }

        private Font TextFont => VS2015ThemeBase.StripFont(DockPane.DockPanel);

        protected override int MeasureHeight()
        {
            return Math.Max(TextFont.Height, VS2015ImageService.GlyphSize) + 8;
        }

        private bool ShowAutoHideButton
        {
            get
            {
                IDockContent content = DockPane.ActiveContent;
                return content != null && !DockPane.IsFloat &&
                    DockHelper.IsDockStateValid(DockHelper.ToggleAutoHideState(DockPane.DockState), content.DockHandler.DockAreas);
            }
        }

        /// <summary>Left edge of the leftmost button shown (buttons are laid out from the right).</summary>
        private int buttonsLeft;

        private void SetButtons()
        {
            IDockContent content = DockPane.ActiveContent;
            // what is shown is worked out here: Visible reads false while the pane itself is not shown yet
            bool showClose = content != null && content.DockHandler.CloseButtonVisible;
            bool showAutoHide = ShowAutoHideButton;
            bool showOptions = HasTabPageContextMenu;
            closeButton.Visible = showClose;
            closeButton.Enabled = content != null && content.DockHandler.CloseButton;
            autoHideButton.Visible = showAutoHide;
            optionsButton.Visible = showOptions;

            int size = Math.Min(Height - 4, VS2015ImageService.GlyphSize + 4);
            int x = ClientRectangle.Right - ButtonGap - size;
            int y = (Height - size) / 2;
            buttonsLeft = ClientRectangle.Right;
            var shown = new[] { showClose, showAutoHide, showOptions };
            var buttons = new[] { closeButton, autoHideButton, optionsButton };
            for (int i = 0; i < buttons.Length; i++)
            {
                if (!shown[i])
                    continue;
                buttons[i].Bounds = DrawHelper.RtlTransform(this, new Rectangle(x, y, size, size));
                buttons[i].Invalidate();
                buttonsLeft = x;
                x -= size + ButtonGap;
            }
        }

        protected override void OnLayout(LayoutEventArgs levent)
        {
            SetButtons();
            base.OnLayout(levent);
        }

        protected override void OnSizeChanged(EventArgs e)
        {
            base.OnSizeChanged(e);
            SetButtons();
        }

        protected override void OnRefreshChanges()
        {
            SetButtons();
            Invalidate();
        }

        protected override void OnRightToLeftLayoutChanged()
        {
            PerformLayout();
        }

        protected override void OnPaint(PaintEventArgs e)
        {
            base.OnPaint(e);
            if (ClientRectangle.Width <= 0 || ClientRectangle.Height <= 0)
                return;

            ToolWindowCaptionPalette colors = CaptionPalette;
            IPaintingService painting = DockPane.DockPanel.Theme.PaintingService;
            e.Graphics.FillRectangle(painting.GetBrush(colors.Background), ClientRectangle);

            var textRect = new Rectangle(TextLeft, 0, Math.Max(0, buttonsLeft - TextLeft - GripGap), Height);
            string text = DockPane.CaptionText ?? string.Empty;
            Size textSize = TextRenderer.MeasureText(e.Graphics, text, TextFont, textRect.Size, VS2015ThemeBase.TextFlags);
            TextRenderer.DrawText(e.Graphics, text, TextFont, DrawHelper.RtlTransform(this, textRect), colors.Text,
                VS2015ThemeBase.TextFlags | (RightToLeft == RightToLeft.Yes ? TextFormatFlags.Right | TextFormatFlags.RightToLeft : 0));

            // dotted grip between the text and the buttons
            int gripLeft = TextLeft + Math.Min(textSize.Width, textRect.Width) + GripGap;
            int gripRight = buttonsLeft - GripGap;
            int gripTop = Height / 2 - 2;
            Brush grip = painting.GetBrush(colors.Grip);
            for (int x = gripLeft; x + 1 < gripRight; x += 4)
                for (int row = 0; row < 3; row++)
                {
                    var dot = new Rectangle(x + (row % 2) * 2, gripTop + row * 2, 1, 1);
                    e.Graphics.FillRectangle(grip, DrawHelper.RtlTransform(this, dot));
                }
        }
    }
}
