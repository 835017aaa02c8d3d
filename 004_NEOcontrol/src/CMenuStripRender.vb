' Paints Windows Forms tool strips and menus in a flat gray style by extending the professional
' renderer, and supplies the color table that the base renderer reads for every part it still
' draws. CustomMenuStripRenderer receives a ProfessionalColorTable, such as clsDefaultColorScheme,
' through its constructor. Many overrides simply defer to the base. The rest paint their own
' fills, gradients, borders, separators and text, choosing a case from whether the strip is a
' drop-down, whether the item is selected or pressed, and whether its owner is named
' "mnuPrincipal". Two shared methods with the PaintEventHandler signature draw borders on whatever
' control is passed as sender.
Imports System.Drawing.Drawing2D
Imports System.ComponentModel
Imports System.Drawing.Design
Public Class CustomMenuStripRenderer
    Inherits ToolStripProfessionalRenderer

    ''' <summary>
    ''' When True, OnRenderToolStripBorder draws a dark gray outline around strips that are not
    ''' drop-downs. At the default False, those strips get no border at all, because the base border
    ''' code is not called for them.
    ''' </summary>
    Public bDrawBorder As Boolean = False

    '--- Optimizado para reducir el flickering
    Public Sub New(ByVal pct As ProfessionalColorTable)
        ' The base renderer reads its colors from this table in every override below that only
        ' calls MyBase.
        MyBase.New(pct)
        ' Makes the base renderer draw square corners instead of rounded ones.
        Me.RoundedEdges = False
    End Sub 'New

    ''' <summary>
    ''' This and the following pass-through overrides keep the base behavior, so what they paint
    ''' depends only on the color table given to the constructor.
    ''' </summary>
    Protected Overrides Sub OnRenderArrow(ByVal e As ToolStripArrowRenderEventArgs)

        MyBase.OnRenderArrow(e)

    End Sub

    Protected Overrides Sub OnRenderGrip(ByVal e As ToolStripGripRenderEventArgs)

        MyBase.OnRenderGrip(e)

    End Sub

    Protected Overrides Sub OnRenderOverflowButtonBackground(ByVal e As ToolStripItemRenderEventArgs)

        MyBase.OnRenderOverflowButtonBackground(e)

    End Sub

    Protected Overrides Sub OnRenderImageMargin(ByVal e As ToolStripRenderEventArgs)

        MyBase.OnRenderImageMargin(e)

    End Sub

    Protected Overrides Sub OnRenderItemBackground(ByVal e As ToolStripItemRenderEventArgs)

        MyBase.OnRenderItemBackground(e)

    End Sub

    Protected Overrides Sub OnRenderItemCheck(ByVal e As ToolStripItemImageRenderEventArgs)

        MyBase.OnRenderItemCheck(e)

    End Sub

    Protected Overrides Sub OnRenderItemImage(ByVal e As ToolStripItemImageRenderEventArgs)

        MyBase.OnRenderItemImage(e)

    End Sub

    Protected Overrides Sub OnRenderSplitButtonBackground(ByVal e As ToolStripItemRenderEventArgs)

        MyBase.OnRenderSplitButtonBackground(e)

    End Sub

    Protected Overrides Sub OnRenderStatusStripSizingGrip(ByVal e As ToolStripRenderEventArgs)

        MyBase.OnRenderStatusStripSizingGrip(e)

    End Sub

    ''' <summary>
    ''' The base fills the strip background from the table's gradient properties, so those
    ''' properties decide the look of the strip body.
    ''' </summary>
    Protected Overrides Sub OnRenderToolStripBackground(ByVal e As ToolStripRenderEventArgs)

        MyBase.OnRenderToolStripBackground(e)

    End Sub

    Protected Overrides Sub OnRenderToolStripContentPanelBackground(ByVal e As ToolStripContentPanelRenderEventArgs)

        MyBase.OnRenderToolStripContentPanelBackground(e)

    End Sub

    Protected Overrides Sub OnRenderToolStripPanelBackground(ByVal e As ToolStripPanelRenderEventArgs)

        MyBase.OnRenderToolStripPanelBackground(e)

    End Sub

    Protected Overrides Sub OnRenderToolStripStatusLabelBackground(ByVal e As ToolStripItemRenderEventArgs)

        MyBase.OnRenderToolStripStatusLabelBackground(e)

    End Sub

    '--- Optimizado para reducir el flickering
    Protected Overrides Sub OnRenderLabelBackground(e As ToolStripItemRenderEventArgs)
        ' The smoothing mode stays set on this Graphics after the call, so later drawing on the
        ' same object in this pass also uses it.
        e.Graphics.SmoothingMode = SmoothingMode.HighQuality
        MyBase.OnRenderLabelBackground(e)
    End Sub

    Protected Overrides Sub OnRenderToolStripBorder(ByVal e As ToolStripRenderEventArgs)

        '--- Permite utilizar los bordes originales utiizados en los DropDown menu y sus ToolStripComboBoxes
        If e.ToolStrip.IsDropDown Then

            '--- Agrega margen al DropDownMenu/ToolStripComboBox
            e.ToolStrip.Padding = New Padding(5)

            ' Drop-downs keep the base border, drawn with the table's colors, around the padded
            ' content.
            MyBase.OnRenderToolStripBorder(e)

            ' Leaving here stops the bDrawBorder rectangle from also being drawn over a drop-down.
            Exit Sub
        End If

        '--- Dibuja el borde del MenuStrip
        If Me.bDrawBorder Then

            ' DrawRectangle with a one-pixel pen covers Width + 1 columns, so the size is reduced
            ' by one. For bounds of 200 x 24 at 0,0, the rectangle becomes 199 x 23 and the right
            ' and bottom lines land on the last visible column and row.
            Dim rc As Rectangle = e.AffectedBounds
            rc.Height -= 1
            rc.Width -= 1

            e.Graphics.DrawRectangle(Pens.DarkGray, rc)

        End If


    End Sub

    Protected Overrides Sub OnRenderSeparator(ByVal e As ToolStripSeparatorRenderEventArgs)

        ' The separator grows one pixel above and one below. A content rectangle at y = 3 with
        ' height 2 becomes y = 2 with height 4.
        Dim rc As Rectangle = Rectangle.Inflate(e.Item.ContentRectangle, 0, 1)

        ' Separators inside drop-down menus use the base lines, colored by SeparatorDark and
        ' SeparatorLight. Separators on plain strips become a solid gray bar.
        If e.ToolStrip.IsDropDown Then


            MyBase.OnRenderSeparator(e)

        Else

            Using br As New SolidBrush(Color.FromArgb(180, 180, 180))

                If e.Item.Visible Then e.Graphics.FillRectangle(br, rc)


                br.Dispose()

            End Using

        End If
    End Sub

    ''' <summary>
    ''' A selected button gets a flat fill: black while it is pressed and enabled, light gray
    ''' otherwise. An unselected button gets a vertical white-to-gray gradient. Both cases add a
    ''' 1.5-wide gray outline around the content rectangle.
    ''' </summary>
    Protected Overrides Sub OnRenderButtonBackground(ByVal e As ToolStripItemRenderEventArgs)

        Dim rc As Rectangle = e.Item.ContentRectangle
        Dim rc2 As Rectangle = e.Item.ContentRectangle

        If e.Item.Selected Then

            Dim bg As SolidBrush

            ' The black fill goes together with OnRenderItemText, which turns the text white for a
            ' pressed, selected item on a plain strip.
            If e.Item.Pressed And e.Item.Enabled Then

                bg = New SolidBrush(Color.Black)

            Else

                bg = New SolidBrush(Color.FromArgb(180, 180, 180))

            End If

            Dim p As New Pen(Color.FromArgb(120, 120, 120))

            ' Finally releases the brush and pen even if a drawing call throws.
            Try

                '--- Grosor de la línea del borde
                p.Width = 1.5

                If e.Item.Visible Then e.Graphics.FillRectangle(bg, rc)
                If e.Item.Visible Then e.Graphics.DrawRectangle(p, rc2)

            Finally

                bg.Dispose()
                p.Dispose()

            End Try

        Else

            ' The gradient runs from the drawing origin down over the whole strip height, not the
            ' item height. A button shorter than the strip therefore stops short of the full gray
            ' end color.
            Dim r As New Rectangle(Point.Empty, e.ToolStrip.Size)

            Dim endColor As Color = Color.FromArgb(128, 128, 128)
            Dim startColor As Color = Color.White

            Dim p As New Pen(Color.FromArgb(128, 128, 128))

            Try

                Using b2 As LinearGradientBrush = New LinearGradientBrush(r, startColor, endColor, LinearGradientMode.Vertical)

                    If e.Item.Visible Then e.Graphics.FillRectangle(b2, rc)

                    b2.Dispose()

                End Using

                '--- Grosor de la línea del borde
                p.Width = 1.5

                If e.Item.Visible Then e.Graphics.DrawRectangle(p, rc2)

            Finally

                p.Dispose()

            End Try

        End If


    End Sub

    ''' <summary>
    ''' Three cases. A selected item that is not pressed, or a pressed item whose owner is not
    ''' "mnuPrincipal", gets a flat gray fill over the whole item. A pressed item on "mnuPrincipal"
    ''' gets a gray-to-white gradient with a black outline. Anything else goes to the base renderer.
    ''' </summary>
    Protected Overrides Sub OnRenderMenuItemBackground(ByVal e As ToolStripItemRenderEventArgs)

        If (e.Item.Selected And Not e.Item.Pressed) _
            Or (e.Item.Pressed And e.Item.Owner.Name <> "mnuPrincipal") Then

            '--- GradienBrush
            Dim r As New Rectangle(Point.Empty, e.Item.Size)

            Dim fillColor As Color = Color.FromArgb(180, 180, 180)

            Using b2 As SolidBrush = New SolidBrush(fillColor)

                If e.Item.Visible Then e.Graphics.FillRectangle(b2, r)

            End Using

        ElseIf e.Item.Pressed And e.Item.Owner.Name = "mnuPrincipal" Then

            '--- GradienBrush
            Dim r As New Rectangle(Point.Empty, e.Item.Size)

            Dim startColor As Color = Color.FromArgb(200, 200, 200)
            Dim endColor As Color = Color.White

            Using b2 As LinearGradientBrush = New LinearGradientBrush(r, startColor, endColor, LinearGradientMode.Vertical)

                If e.Item.Visible Then e.Graphics.FillRectangle(b2, r)

            End Using

            ' The width is reduced by one so the right line stays inside the item. The height is
            ' not, so the bottom line falls at y equal to the item height, outside its rows, and
            ' only the top and sides show.
            If e.Item.Visible Then e.Graphics.DrawRectangle(Pens.Black, New Rectangle(r.Left, r.Top, r.Width - 1, r.Height))

        Else

            MyBase.OnRenderMenuItemBackground(e)

        End If


    End Sub

    Protected Overrides Sub OnRenderDropDownButtonBackground(ByVal e As ToolStripItemRenderEventArgs)

        ' Drop-down buttons reuse the button background, so both kinds look the same in every
        ' state.
        OnRenderButtonBackground(e)

    End Sub

    ''' <summary>
    ''' Text ignores the font in the event arguments. It is drawn with a regular-style font from
    ''' CustomFont at the item's size, in a color chosen here. Disabled items are gray. An enabled
    ''' item is white only when it is selected and pressed on a strip that is not a drop-down and
    ''' not "mnuPrincipal". Every other enabled item is black.
    ''' </summary>
    Protected Overrides Sub OnRenderItemText(ByVal e As ToolStripItemTextRenderEventArgs)

        Dim tsi As ToolStripItem = e.Item
        ' Every branch below overwrites this value, so the color proposed by the caller is never
        ' used.
        Dim textColor As Color = e.TextColor
        Dim itemFont As Font = CustomFont.GetInstance(e.Item.Font.Size, FontStyle.Regular)
        ' Mnemonic markers are removed and an escaped "&&" stays one ampersand. "&File" becomes
        ' "File", and "A && B" becomes "A & B".
        Dim text As String = e.Text.Replace("&&", vbNullChar).Replace("&", [String].Empty).Replace(vbNullChar, "&")
        Dim textRectangle As Rectangle = e.TextRectangle
        ' Only the strip's size is used later, as the height and width of the text layout box.
        Dim rect As New Rectangle(e.ToolStrip.Location, e.ToolStrip.Size)

        If tsi.Enabled Then

            If tsi.Selected And tsi.Pressed Then

                If ((Not e.ToolStrip.IsDropDown) And (e.Item.Owner.Name <> "mnuPrincipal")) Then

                    textColor = Color.White

                Else
                    textColor = Color.Black

                End If
            Else

                textColor = Color.Black

            End If
        Else

            textColor = Color.Gray

        End If

        Using textBrush As SolidBrush = New SolidBrush(textColor)

            ' GetType with IsNot compares exact types. An owner of a class derived from ToolStrip
            ' therefore takes this branch, while an owner that is exactly ToolStrip does not.
            If e.ToolStrip.IsDropDown And (e.Item.Owner.GetType() IsNot GetType(ToolStrip)) Then

                Dim sf As StringFormat = New StringFormat()
                ' Near is zero in StringAlignment, so the combined value equals Center and the
                ' text is centered vertically in the content box.
                sf.LineAlignment = (System.Drawing.StringAlignment.Center Or System.Drawing.StringAlignment.Near)

                e.Graphics.DrawString(text, itemFont, textBrush, New RectangleF(textRectangle.Location, e.Item.ContentRectangle.Size), sf)

            Else

                ' The layout box starts at the text position and is as large as the whole strip.
                ' With no StringFormat, the text sits at the top left and wraps only past the
                ' strip's width.
                e.Graphics.DrawString(text, itemFont, textBrush, New RectangleF(textRectangle.Location, rect.Size))

            End If
        End Using

    End Sub

    ''' <summary>
    ''' sender is typed as Object, so Width, Height and Visible are resolved at run time. A sender
    ''' without those members fails when the handler runs.
    ''' </summary>
    Public Shared Sub hToolStripComboBoxPaint(ByVal sender As Object, ByVal e As PaintEventArgs)

        Dim cFore As Color = Color.FromArgb(0, 0, 0)
        Dim borderPen As New Pen(cFore)

        ' The border follows the whole control, not only the area being repainted.
        Dim rcBorder As Rectangle = New Rectangle(0, 0, sender.Width - 1, sender.Height - 1)

        e.ClipRectangle.Inflate(1, 1)

        ' Hidden controls get no border.
        If sender.visible Then e.Graphics.DrawRectangle(borderPen, rcBorder)

        borderPen.Dispose()

    End Sub

    ''' <summary>
    ''' Draws a gray border one pixel inside the sender's bounds. Unlike the combo box handler, it
    ''' draws whether or not the sender is visible.
    ''' </summary>
    Public Shared Sub hToolStripDropDownButtonPaint(ByVal sender As Object, ByVal e As PaintEventArgs)

        Dim gColor As Color = Color.FromArgb(128, 128, 128)
        Dim borderPen As New Pen(gColor)

        ' Inset by one pixel on each side: an 80 x 22 button gives a border at 1,1,78,20.
        Dim rcBorder As Rectangle = New Rectangle(0, 0, sender.Width, sender.Height)
        rcBorder.Inflate(-1, -1)

        e.Graphics.DrawRectangle(borderPen, rcBorder)

        borderPen.Dispose()

    End Sub

End Class

''' <summary>
''' Color table read by the base renderer for every part that CustomMenuStripRenderer passes to
''' MyBase. Colors of parts the renderer paints itself come from its own code, not from here.
''' </summary>
Public Class clsDefaultColorScheme
    Inherits ProfessionalColorTable

    ''' <summary>
    ''' No state is set up, and every color below is a fixed value.
    ''' </summary>
    Public Sub New()
    End Sub

    Public Overrides ReadOnly Property ButtonCheckedGradientBegin() As Color
        Get
            Return Color.Red
        End Get
    End Property

    Public Overrides ReadOnly Property ButtonCheckedGradientEnd() As Color
        Get
            Return Color.Red
        End Get
    End Property

    Public Overrides ReadOnly Property ButtonCheckedGradientMiddle() As Color
        Get
            Return Color.Red
        End Get
    End Property

    Public Overrides ReadOnly Property ButtonPressedBorder() As Color
        Get
            Return Color.Black
        End Get
    End Property

    Public Overrides ReadOnly Property ButtonPressedGradientBegin() As Color
        Get
            Return Color.Gray
        End Get
    End Property

    Public Overrides ReadOnly Property ButtonPressedGradientEnd() As Color
        Get
            Return Color.Gray
        End Get
    End Property

    Public Overrides ReadOnly Property ButtonPressedGradientMiddle() As Color
        Get
            Return Color.Gray
        End Get
    End Property

    Public Overrides ReadOnly Property ButtonSelectedBorder() As Color
        Get
            Return Color.Black
        End Get
    End Property

    Public Overrides ReadOnly Property ButtonSelectedGradientBegin() As Color
        Get
            Return Color.Gray
        End Get
    End Property

    Public Overrides ReadOnly Property ButtonSelectedGradientEnd() As Color
        Get
            Return Color.Gray
        End Get
    End Property

    Public Overrides ReadOnly Property ButtonSelectedGradientMiddle() As Color
        Get
            Return Color.Gray
        End Get
    End Property

    Public Overrides ReadOnly Property CheckBackground() As Color
        Get
            Return Color.White
        End Get
    End Property

    Public Overrides ReadOnly Property CheckPressedBackground() As Color
        Get
            Return Color.White
        End Get
    End Property

    Public Overrides ReadOnly Property CheckSelectedBackground() As Color
        Get
            Return Color.White
        End Get
    End Property

    Public Overrides ReadOnly Property GripDark() As Color
        Get
            Return Color.FromArgb(193, 190, 179)
        End Get
    End Property

    Public Overrides ReadOnly Property GripLight() As Color
        Get
            Return Color.FromArgb(255, 255, 255)
        End Get
    End Property

    Public Overrides ReadOnly Property ImageMarginGradientBegin() As Color
        Get
            ' A transparent image margin lets the drop-down background show through the image
            ' column.
            Return Color.Transparent
        End Get
    End Property

    Public Overrides ReadOnly Property ImageMarginGradientEnd() As Color
        Get
            Return Color.Transparent
        End Get
    End Property

    Public Overrides ReadOnly Property ImageMarginGradientMiddle() As Color
        Get
            Return Color.Transparent
        End Get
    End Property

    Public Overrides ReadOnly Property ImageMarginRevealedGradientBegin() As Color
        Get
            Return Color.Cyan
        End Get
    End Property

    Public Overrides ReadOnly Property ImageMarginRevealedGradientEnd() As Color
        Get
            Return Color.Cyan
        End Get
    End Property

    Public Overrides ReadOnly Property ImageMarginRevealedGradientMiddle() As Color
        Get
            Return Color.Cyan
        End Get
    End Property

    Public Overrides ReadOnly Property MenuBorder() As Color
        Get
            Return Color.FromArgb(128, 128, 128)
        End Get
    End Property

    Public Overrides ReadOnly Property MenuItemBorder() As Color
        Get
            ' A blue border color, while the menu item fills set below are dark green.
            Return Color.FromArgb(49, 106, 197)
        End Get
    End Property

    Public Overrides ReadOnly Property MenuItemPressedGradientBegin() As Color
        Get
            Return Color.FromArgb(224, 224, 224)
        End Get
    End Property

    Public Overrides ReadOnly Property MenuItemPressedGradientEnd() As Color
        Get
            Return Color.FromArgb(255, 255, 255)
        End Get
    End Property

    Public Overrides ReadOnly Property MenuItemPressedGradientMiddle() As Color
        Get
            ' The pressed gradient for menu items blends toward a transparent middle between its
            ' light gray begin and white end.
            Return Color.Transparent
        End Get
    End Property

    Public Overrides ReadOnly Property MenuItemSelected() As Color
        Get
            Return Color.DarkGreen
        End Get
    End Property

    Public Overrides ReadOnly Property MenuItemSelectedGradientBegin() As Color
        Get
            Return Color.DarkGreen
        End Get
    End Property

    Public Overrides ReadOnly Property MenuItemSelectedGradientEnd() As Color
        Get
            Return Color.DarkGreen
        End Get
    End Property

    Public Overrides ReadOnly Property MenuStripGradientBegin() As Color
        Get
            Return Color.Pink
        End Get
    End Property

    ''' <summary>
    ''' The end color returns the begin color, so the menu strip gradient is one solid color.
    ''' Changing MenuStripGradientBegin changes both ends.
    ''' </summary>
    Public Overrides ReadOnly Property MenuStripGradientEnd() As Color
        Get
            Return MenuStripGradientBegin
        End Get
    End Property

    Public Overrides ReadOnly Property ToolStripPanelGradientBegin() As Color
        Get
            Return Color.Red
        End Get
    End Property

    Public Overrides ReadOnly Property ToolStripPanelGradientEnd() As Color
        Get
            Return Color.Blue
        End Get
    End Property

    Public Overrides ReadOnly Property ToolStripContentPanelGradientBegin() As Color
        Get
            Return Color.Red
        End Get
    End Property

    Public Overrides ReadOnly Property ToolStripContentPanelGradientEnd() As Color
        Get
            Return Color.Blue
        End Get
    End Property

    Public Overrides ReadOnly Property OverflowButtonGradientBegin() As Color
        Get
            ' Alpha 255 is given explicitly, which is the same opaque color as FromArgb(224, 224,
            ' 224).
            Return Color.FromArgb(255, 224, 224, 224)
        End Get
    End Property

    Public Overrides ReadOnly Property OverflowButtonGradientEnd() As Color
        Get
            Return Color.FromArgb(255, 224, 224, 224)
        End Get
    End Property

    Public Overrides ReadOnly Property OverflowButtonGradientMiddle() As Color
        Get
            Return Color.FromArgb(255, 224, 224, 224)
        End Get
    End Property

    Public Overrides ReadOnly Property RaftingContainerGradientBegin() As Color
        Get
            Return Color.Yellow
        End Get
    End Property

    Public Overrides ReadOnly Property RaftingContainerGradientEnd() As Color
        Get
            Return Color.Yellow
        End Get
    End Property

    Public Overrides ReadOnly Property SeparatorDark() As Color
        Get
            Return Color.FromArgb(197, 194, 184)
        End Get
    End Property

    Public Overrides ReadOnly Property SeparatorLight() As Color
        Get
            Return Color.FromArgb(255, 255, 255)
        End Get
    End Property

    Public Overrides ReadOnly Property ToolStripBorder() As Color
        Get
            Return Color.FromArgb(163, 163, 124)
        End Get
    End Property

    ''' <summary>
    ''' Plain white is the fill for drop-down menu backgrounds that the base renderer paints.
    ''' </summary>
    Public Overrides ReadOnly Property ToolStripDropDownBackground() As Color
        Get
            Return Color.FromArgb(255, 255, 255)
        End Get
    End Property

    ''' <summary>
    ''' The three tool strip gradient stops are the same opaque light gray, so base-drawn tool strip
    ''' backgrounds appear flat.
    ''' </summary>
    Public Overrides ReadOnly Property ToolStripGradientBegin() As Color
        Get
            Return Color.FromArgb(255, 224, 224, 224)
        End Get
    End Property

    Public Overrides ReadOnly Property ToolStripGradientEnd() As Color
        Get
            Return Color.FromArgb(255, 224, 224, 224)
        End Get
    End Property

    Public Overrides ReadOnly Property ToolStripGradientMiddle() As Color
        Get
            Return Color.FromArgb(255, 224, 224, 224)
        End Get
    End Property

End Class
