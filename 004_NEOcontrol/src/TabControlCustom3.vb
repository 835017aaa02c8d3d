' An owner-drawn TabControl that paints tab backgrounds in OnPaintBackground. In OnPaint it draws
' each tab's text, image, status icons and optional close button into an off-screen bitmap, which
' is rotated for side alignment. Each TabPage.Tag is read as cTAG_* bit flags that choose a
' highlight colour and the emg/flt icons. HotTabIndex comes from a native TCM_HITTEST on every
' mouse move and is shared by the hover painting and by the close-button click handling in
' WndProc. A Shift+left drag, tracked in _SourceTabPage from mouse down to mouse up, reorders
' tabs, and font changes are passed to the native control so tab sizes follow Font.
Imports System.Drawing.Drawing2D
Imports System.Runtime.InteropServices

Public Class TabControlCustom3
    Inherits TabControl

    ''' <summary>
    ''' Managed layout of the native hit-test record passed ByRef with TCM_HITTEST; sequential
    ''' layout keeps pt before flags, the order the native side fills them in.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential)> _
    Private Structure TCHITTESTINFO
        Public pt As Point
        Public flags As TCHITTESTFLAGS
        Public Sub New(ByVal x As Integer, ByVal y As Integer)
            pt = New Point(x, y)
        End Sub
    End Structure

    <Flags()> _
    Private Enum TCHITTESTFLAGS
        TCHT_NOWHERE = 1
        TCHT_ONITEMICON = 2
        TCHT_ONITEMLABEL = 4
        ''' <summary>
        ''' TCHT_ONITEM is the union of the icon and label bits, matching the Win32 TCHT_* values.
        ''' </summary>
        TCHT_ONITEM = (TCHT_ONITEMICON Or TCHT_ONITEMLABEL)
    End Enum

    Public Sub New()
        'UserPaint: The control draws itself.
        'ResizeRedraw: The control is redrawn when resized. 
        'AllPaintingInWmPaint: The control doesn't need to erase the background. 
        'OptimizedDoubleBuffer: Paint via a memory buffer to avoid flickering. 
        MyBase.SetStyle( _
                    ControlStyles.UserPaint Or _
                    ControlStyles.ResizeRedraw Or _
                    ControlStyles.AllPaintingInWmPaint Or _
                    ControlStyles.OptimizedDoubleBuffer, True)
    End Sub

    ''' <summary>
    ''' Fill behind unselected tabs whose Tag has the cTAG_SELECTED_ITEMS bit. The setter does not
    ''' invalidate, so a new colour shows only on the next repaint.
    ''' </summary>
    Dim _taggedSelectionColor As Color = Color.FromArgb(215, 215, 255)
    Public Property TaggedSelectionColor() As Color
        Get
            Return _taggedSelectionColor
        End Get
        Set(ByVal value As Color)
            _taggedSelectionColor = value
        End Set
    End Property

    ''' <summary>
    ''' Holds tab positions in TabPages, not page references; those tabs can neither be dragged nor
    ''' used as drop targets. An empty array excludes nothing. Because the entries are positions, a
    ''' reorder changes which pages they name.
    ''' </summary>
    Dim _ExcludedTabs() As Integer = {}
    Public Property ExcludedTabs() As Integer()
        Get
            Return _ExcludedTabs
        End Get
        Set(ByVal value As Integer())
            _ExcludedTabs = value
        End Set
    End Property

    ''' <summary>
    ''' The setter repaints at once because this flag changes the text width in DrawTabContent and
    ''' whether WndProc intercepts clicks.
    ''' </summary>
    Dim _enableCloseButtons As Boolean = False
    Public Property EnableCloseButtons() As Boolean
        Get
            Return _enableCloseButtons
        End Get
        Set(ByVal value As Boolean)
            _enableCloseButtons = value
            Me.Refresh()
        End Set
    End Property

    ''' <summary>
    ''' Read only at mouse down and in OnSelecting, so clearing it does not end a drag that has
    ''' already started.
    ''' </summary>
    Dim _enableDragTabs As Boolean = False
    Public Property EnableDragTabs() As Boolean
        Get
            Return _enableDragTabs
        End Get
        Set(ByVal value As Boolean)
            _enableDragTabs = value
        End Set
    End Property

    ''' <summary>
    ''' Side length of the square close button and of each status icon; it equals the font height,
    ''' so they scale with Font.
    ''' </summary>
    Private ReadOnly Property CloseButtonHeight() As Integer
        Get
            Return FontHeight
        End Get
    End Property

    ''' <summary>
    ''' -1 means no tab is under the mouse. The setter invalidates only on an actual change, so
    ''' repeated moves over the same tab cause no repaint.
    ''' </summary>
    Private _hotTabIndex As Integer = -1
    Private Property HotTabIndex() As Integer
        Get
            Return _hotTabIndex
        End Get
        Set(ByVal value As Integer)
            If _hotTabIndex <> value Then
                _hotTabIndex = value
                Invalidate()
            End If
        End Set
    End Property

    ''' <summary>
    ''' Page picked up by a Shift+left press. A non-Nothing value means a drag is in progress, and
    ''' every mouse up clears it.
    ''' </summary>
    Dim _SourceTabPage As TabPage = Nothing

    Protected Overrides Sub OnSelecting(ByVal e As System.Windows.Forms.TabControlCancelEventArgs)
        ' A Shift+click starts a drag when dragging is enabled, so the tab must not also become
        ' selected.
        If _enableDragTabs AndAlso My.Computer.Keyboard.ShiftKeyDown Then
            e.Cancel = True
        End If
        MyBase.OnSelecting(e)
    End Sub

    Protected Overrides Sub OnCreateControl()
        MyBase.OnCreateControl()
        ' Runs OnFontChanged once the handle exists, because that method sends messages to Handle.
        OnFontChanged(EventArgs.Empty)
    End Sub

    Protected Overrides Sub OnFontChanged(ByVal e As EventArgs)
        MyBase.OnFontChanged(e)
        ' WM_SETFONT passes the HFONT with a non-zero lParam, which asks the control to redraw.
        ' WM_FONTCHANGE and UpdateStyles then make the native control measure its tabs again.
        Dim hFont As IntPtr = Me.Font.ToHfont
        SendMessage(Me.Handle, WM_SETFONT, hFont, New IntPtr(-1))
        SendMessage(Me.Handle, WM_FONTCHANGE, IntPtr.Zero, IntPtr.Zero)
        Me.UpdateStyles()
    End Sub

    Protected Overrides Sub OnMouseDown(ByVal e As System.Windows.Forms.MouseEventArgs)
        ' The drag source is recorded only when all of these hold: left button, a tab under the
        ' cursor with a non-empty rectangle, dragging enabled, Shift held, and the tab's position
        ' not in ExcludedTabs.
        Dim sourceTabpage As TabPage = GetTabPageFromXY(e.X, e.Y)

        If e.Button = Windows.Forms.MouseButtons.Left Then
            If sourceTabpage IsNot Nothing Then
                If Not (Me.GetTabRect(Me.TabPages.IndexOf(sourceTabpage)).IsEmpty) Then ' make sure that the tab itself is clicked
                    If _enableDragTabs Then
                        If My.Computer.Keyboard.ShiftKeyDown Then
                            If Array.IndexOf(_ExcludedTabs, Me.TabPages.IndexOf(sourceTabpage)) < 0 Then
                                _SourceTabPage = sourceTabpage
                            End If
                        End If
                    End If
                End If
            End If
        End If

        MyBase.OnMouseDown(e)
    End Sub

    ''' <summary>
    ''' During a drag, PanWest or PanEast shows which way the source would move, and No marks an
    ''' excluded tab or a point off the tabs. Default shows over the source itself or when no drag
    ''' is active.
    ''' </summary>
    Protected Overrides Sub OnMouseMove(ByVal e As System.Windows.Forms.MouseEventArgs)
        If e.Button = Windows.Forms.MouseButtons.Left AndAlso _SourceTabPage IsNot Nothing Then
            Dim tabpage As TabPage = Me.GetTabPageFromXY(e.X, e.Y)
            If Not (tabpage Is Nothing) Then
                If Array.IndexOf(_ExcludedTabs, Me.TabPages.IndexOf(tabpage)) < 0 Then
                    If Me.TabPages.IndexOf(tabpage) < Me.TabPages.IndexOf(_SourceTabPage) Then
                        Me.Cursor = Cursors.PanWest
                    ElseIf Me.TabPages.IndexOf(tabpage) > Me.TabPages.IndexOf(_SourceTabPage) Then
                        Me.Cursor = Cursors.PanEast
                    Else
                        Me.Cursor = Cursors.Default
                    End If
                Else
                    Me.Cursor = Cursors.No
                End If
            Else
                Me.Cursor = Cursors.No
            End If
        Else
            Me.Cursor = Cursors.Default
        End If

        MyBase.OnMouseMove(e)
        ' The hit test runs on every move, including during a drag. TCM_HITTEST returns the tab
        ' index or -1, which sets HotTabIndex and so drives the hover repaint.
        Dim info As New TCHITTESTINFO(e.X, e.Y)
        HotTabIndex = SendMessage(Handle, TCM_HITTEST, IntPtr.Zero, info)
    End Sub

    ''' <summary>
    ''' Positions are looked up again after Remove because removing shifts them. Example with A0 B1
    ''' C2 D3: dropping B on D removes B (giving A C D), then inserts at D's index 2 plus 1, giving
    ''' A C D B. Dropping C on A inserts at 0, giving C A B D.
    ''' </summary>
    Protected Overrides Sub OnMouseUp(ByVal e As System.Windows.Forms.MouseEventArgs)
        If e.Button = Windows.Forms.MouseButtons.Left AndAlso _SourceTabPage IsNot Nothing Then
            Dim tabpage As TabPage = Me.GetTabPageFromXY(e.X, e.Y)
            If Not (tabpage Is Nothing) Then
                If Not (tabpage.Equals(_SourceTabPage)) Then
                    If Array.IndexOf(_ExcludedTabs, Me.TabPages.IndexOf(tabpage)) < 0 Then
                        If Me.TabPages.IndexOf(tabpage) < Me.TabPages.IndexOf(_SourceTabPage) Then
                            Me.TabPages.Remove(_SourceTabPage)
                            Me.TabPages.Insert(Me.TabPages.IndexOf(tabpage), _SourceTabPage)
                            Me.SelectedTab = _SourceTabPage
                        ElseIf Me.TabPages.IndexOf(tabpage) > Me.TabPages.IndexOf(_SourceTabPage) Then
                            Me.TabPages.Remove(_SourceTabPage)
                            Me.TabPages.Insert(Me.TabPages.IndexOf(tabpage) + 1, _SourceTabPage)
                            Me.SelectedTab = _SourceTabPage
                        End If
                    End If
                End If
            End If
        End If
        ' Cleared on every release, so letting go over the source, over an excluded tab or off the
        ' tabs also ends the drag.
        _SourceTabPage = Nothing
        Me.Cursor = Cursors.Default
        Me.Refresh()
        MyBase.OnMouseUp(e)
    End Sub

    Protected Overrides Sub OnMouseLeave(ByVal e As System.EventArgs)
        MyBase.OnMouseLeave(e)
        ' Clears the hover outline and the hover close button once the pointer leaves the control.
        HotTabIndex = -1
    End Sub

    ''' <summary>
    ''' Backgrounds are drawn here and content in OnPaint, so text and icons land on top of the
    ''' fills.
    ''' </summary>
    Protected Overrides Sub OnPaintBackground(ByVal pevent As System.Windows.Forms.PaintEventArgs)
        MyBase.OnPaintBackground(pevent)

        For i As Integer = 0 To TabCount - 1
            DrawTabBackground(pevent.Graphics, i)
        Next
    End Sub

    Protected Overrides Sub OnPaint(ByVal e As System.Windows.Forms.PaintEventArgs)
        MyBase.OnPaint(e)
        For i As Integer = 0 To TabCount - 1
            DrawTabContent(e.Graphics, i)
        Next
    End Sub

    <DllImport("user32.dll")> _
    Private Shared Function SendMessage(ByVal hWnd As IntPtr, ByVal msg As Integer, ByVal wParam As IntPtr, ByVal lParam As IntPtr) As IntPtr
    End Function

    ''' <summary>
    ''' This overload marshals TCHITTESTINFO by reference and returns Integer, so the hit-test index
    ''' can be assigned directly.
    ''' </summary>
    <DllImport("user32.dll")> _
    Private Shared Function SendMessage(ByVal hwnd As IntPtr, ByVal msg As Integer, ByVal wParam As IntPtr, ByRef lParam As TCHITTESTINFO) As Integer
    End Function

    Private Const WM_NULL As Integer = &H0
    Private Const WM_SETFONT As Integer = &H30
    Private Const WM_FONTCHANGE As Integer = &H1D
    ''' <summary>
    ''' &amp;H201 is the Win32 WM_LBUTTONDOWN value, so only left presses are checked against the
    ''' close button.
    ''' </summary>
    Private Const WM_MOUSEDOWN As Integer = &H201
    Private Const TCM_FIRST As Integer = &H1300
    Private Const TCM_HITTEST As Integer = TCM_FIRST + 13
    Private Const TCM_SETPADDING As Integer = TCM_FIRST + 43

    Protected Overloads Overrides Sub WndProc(ByRef m As System.Windows.Forms.Message)
        ' Before the native control sees TCM_SETPADDING, the horizontal padding is widened by half
        ' the close-button size to make room for it. Example: Padding.X 6 and FontHeight 13 give 6
        ' + 13\2 = 12.
        If m.Msg = TCM_SETPADDING Then m.LParam = MAKELPARAM(Padding.X + CloseButtonHeight \ 2, Padding.Y)
        If m.Msg = WM_MOUSEDOWN AndAlso Not DesignMode AndAlso _enableCloseButtons Then
            ' The target tab is HotTabIndex from the last mouse move, not a fresh hit test at the
            ' press point.
            Dim p As Point = PointToClient(Cursor.Position)
            If HotTabIndex >= 0 AndAlso GetCloseButtonRect(HotTabIndex).Contains(p) Then
                TabPages.RemoveAt(HotTabIndex)
                ' Turning the message into WM_NULL stops the native control from also handling the
                ' press on the removed tab.
                m.Msg = WM_NULL
            End If
        End If
        MyBase.WndProc(m)
    End Sub

    ''' <summary>
    ''' Returns the first page whose tab rectangle contains the point, or Nothing when the point is
    ''' on no tab, for example on the page body.
    ''' </summary>
    Private Function GetTabPageFromXY(ByVal x As Integer, ByVal y As Integer) As TabPage
        For i As Integer = 0 To Me.TabPages.Count - 1
            If GetTabRect(i).Contains(x, y) Then
                Return TabPages(i)
            End If
        Next
        Return Nothing
    End Function

    Private Function MAKELPARAM(ByVal lo As Integer, ByVal hi As Integer) As IntPtr
        ' Masks lo to the low 16 bits and shifts hi into the high word. Example: lo 12 and hi 3
        ' give (3 << 16) Or 12 = 196620.
        Return New IntPtr((hi << 16) Or (lo And 65535))
    End Function


    ''' <summary>
    ''' Bit flags stored in TabPage.Tag that combine with Or; for example, Tag 6 sets both FLT and
    ''' EMG, so both icons are drawn.
    ''' </summary>
    Public Const cTAG_NOTHING As Integer = 0
    Public Const cTAG_SELECTED_ITEMS As Integer = 1
    Public Const cTAG_FLT_ITEMS As Integer = 2
    Public Const cTAG_EMG_ITEMS As Integer = 4


    Private Sub DrawTabBackground(ByVal graphics As Graphics, ByVal id As Integer)
        ' The selected tab gets a white fill over its whole tab rectangle. Other tabs use the
        ' rectangle shrunk by Padding. Every rectangle is shifted 3 px right, the same shift
        ' DrawTabContent uses.
        If id = Me.SelectedIndex Then
            Dim rectFill As SolidBrush = New SolidBrush(Color.White)
            Dim rectBounds As Rectangle = GetTabRect(id)
            rectBounds.Offset(3, 0)
            graphics.SmoothingMode = SmoothingMode.AntiAlias
            graphics.FillRectangle(rectFill, rectBounds)
            rectFill.Dispose()
            rectFill = Nothing

            Dim rectStroke As Pen = New Pen(Brushes.Black, 1)
            ' DrawRectangle's outline reaches one pixel past Height, so the height is reduced to
            ' keep the bottom edge inside the tab.
            rectBounds.Height = rectBounds.Height - 1
            graphics.DrawRectangle(rectStroke, rectBounds)
            rectStroke.Dispose()
        Else
            Dim flagVal As Object = TabPages(id).Tag

            Dim _imgIndx As Integer = -2, _imgKey As String = Nothing
            If Me.ImageList IsNot Nothing Then
                With TabPages(id)
                    If .ImageIndex > -1 AndAlso .ImageIndex < Me.ImageList.Images.Count Then
                        _imgIndx = .ImageIndex
                    ElseIf .ImageKey <> "" AndAlso Me.ImageList.Images.ContainsKey(.ImageKey) Then
                        _imgKey = .ImageKey
                    End If
                End With
            End If

            Dim rectFill As SolidBrush
            Dim tagSelected As Boolean = False
            If flagVal IsNot Nothing Then
                ' Tag must hold a numeric value made of cTAG_* bits for this late-bound And. A
                ' nonzero result converts to True.
                tagSelected = (flagVal And cTAG_SELECTED_ITEMS)
            End If
            If tagSelected Then
                rectFill = New SolidBrush(_taggedSelectionColor)
            Else
                rectFill = New SolidBrush(Color.FromArgb(200, 200, 200))
            End If
            Dim rectBounds As Rectangle = GetTabRect(id)
            rectBounds.Inflate(-Padding.X, -Padding.Y)
            rectBounds.Offset(3, 0)
            graphics.FillRectangle(rectFill, rectBounds)
            rectFill.Dispose()
            rectFill = Nothing

            ' The hot tab, unless it is the selected one, gets a dim gray outline one pixel
            ' smaller in each direction, for the same DrawRectangle reason.
            If id = HotTabIndex Then
                Dim rectStroke As Pen = Pens.DimGray
                Dim hotRect As Rectangle = GetTabRect(id)
                hotRect.Inflate(-Padding.X, -Padding.Y)
                hotRect.Height = hotRect.Height - 1
                hotRect.Width = hotRect.Width - 1
                hotRect.Offset(3, 0)
                graphics.DrawRectangle(rectStroke, hotRect)
            End If
        End If
    End Sub

    Private Sub DrawTabContent(ByVal targetGraphics As Graphics, ByVal id As Integer)
        ' The hovered tab also counts as selected here, so the close button shows on hover as well
        ' as on the current tab.
        Dim selected As Boolean = id = Me.SelectedIndex OrElse id = HotTabIndex
        ' Left and Right are the only TabAlignment values at or above Left, so this is true for
        ' side tabs.
        Dim vertical As Boolean = Me.Alignment >= TabAlignment.Left

        Dim flagVal As Object = TabPages(id).Tag
        If flagVal Is Nothing Then
            flagVal = cTAG_NOTHING
        End If
        Dim bTagSelected As Boolean = flagVal And cTAG_SELECTED_ITEMS
        Dim bTagFlt As Boolean = flagVal And cTAG_FLT_ITEMS
        Dim bTagEmg As Boolean = flagVal And cTAG_EMG_ITEMS


        targetGraphics.SmoothingMode = System.Drawing.Drawing2D.SmoothingMode.AntiAlias

        Dim tabImage As Image = Nothing

        If Me.ImageList IsNot Nothing Then
            With Me.TabPages(id)
                If .ImageIndex > -1 AndAlso .ImageIndex < Me.ImageList.Images.Count Then
                    tabImage = Me.ImageList.Images(.ImageIndex)
                End If
                ' When both ImageIndex and ImageKey are valid the key wins, because it is checked
                ' second and overwrites the image.
                If .ImageKey <> "" AndAlso Me.ImageList.Images.ContainsKey(.ImageKey) Then
                    tabImage = Me.ImageList.Images(.ImageKey)
                End If
            End With
        End If

        Dim rectBounds As Rectangle = GetTabRect(id)

        rectBounds.Inflate(-Padding.X, -Padding.Y)
        rectBounds.Offset(3, 0)
        ' Mono paints a tab once while it is added, before the tab has its size.
        If rectBounds.Width <= 0 OrElse rectBounds.Height <= 0 Then Exit Sub

        ' For side tabs the content is laid out horizontally with width and height swapped, then
        ' rotated into place at the end.
        Dim contentRect As Rectangle = If(vertical, New Rectangle(0, 0, rectBounds.Height, rectBounds.Width), New Rectangle(Point.Empty, rectBounds.Size))

        Dim textRect As Rectangle = contentRect

        ' The text area shrinks by, in order, the close button if enabled, the image width, a 4 px
        ' margin, and one icon width per status flag. Example: content width 120, font height 14,
        ' close buttons on, a 16 px image and both flags give 120-14-16-4-28 = 58 px starting at x
        ' 20.
        If _enableCloseButtons Then
            textRect.Width = textRect.Width - CloseButtonHeight
        End If

        If tabImage IsNot Nothing Then
            textRect.Width -= (tabImage.Width)
            textRect.X += tabImage.Width
        End If

        textRect.Width -= 4
        textRect.X += 4

        If bTagEmg And bTagFlt Then
            textRect.Width -= (CloseButtonHeight * 2)
        ElseIf bTagEmg Or bTagFlt Then
            textRect.Width -= CloseButtonHeight
        End If

        Dim textForeColor As Color = If(id = SelectedIndex, Me.ForeColor, Me.ForeColor)
        Dim textBackColor As Color = If(id = SelectedIndex, Color.White, If(tabImage IsNot Nothing, Color.FromArgb(200, 200, 200), Color.FromArgb(200, 200, 200)))
        Dim textFlags As New TextFormatFlags
        textFlags = TextFormatFlags.EndEllipsis Or TextFormatFlags.VerticalCenter


        ' The off-screen bitmap lets one horizontal layout serve every alignment. After any
        ' rotation it is scaled into rectBounds.
        Using tabBmp As New Bitmap(contentRect.Width, contentRect.Height)
            Using g As Graphics = Graphics.FromImage(tabBmp)
                g.SmoothingMode = Drawing2D.SmoothingMode.HighQuality

                Using boldFont As New Font(Font, FontStyle.Bold)
                    ' Tagged tabs that are not selected get TaggedSelectionColor behind the text,
                    ' matching the fill from DrawTabBackground.
                    If bTagSelected And (id <> SelectedIndex) Then
                        textBackColor = _taggedSelectionColor
                        TextRenderer.DrawText(g, TabPages(id).Text, boldFont, textRect, textForeColor, textBackColor, textFlags)
                    Else
                        TextRenderer.DrawText(g, TabPages(id).Text, boldFont, textRect, textForeColor, textBackColor, textFlags)
                    End If
                End Using

                ' With both flags, the flt icon sits one icon width left of the emg icon. Both are
                ' 3 px from the right edge and vertically centred, and Inflate(-1,-1) leaves a 1
                ' px margin.
                If bTagEmg And bTagFlt Then
                    Dim fltIconRect As New Rectangle(contentRect.Right - CloseButtonHeight, 0, CloseButtonHeight, CloseButtonHeight)
                    fltIconRect.Offset(-3 - CloseButtonHeight, (contentRect.Height - fltIconRect.Height) \ 2)
                    fltIconRect.Inflate(-1, -1)
                    DrawFltIcon(g, fltIconRect)

                    Dim emgIconRect As New Rectangle(contentRect.Right - CloseButtonHeight, 0, CloseButtonHeight, CloseButtonHeight)
                    emgIconRect.Offset(-3, (contentRect.Height - emgIconRect.Height) \ 2)
                    emgIconRect.Inflate(-1, -1)
                    DrawEmgIcon(g, emgIconRect)

                ElseIf bTagEmg Then
                    Dim emgIconRect As New Rectangle(contentRect.Right - CloseButtonHeight, 0, CloseButtonHeight, CloseButtonHeight)
                    emgIconRect.Offset(-3, (contentRect.Height - emgIconRect.Height) \ 2)
                    emgIconRect.Inflate(-1, -1)
                    DrawEmgIcon(g, emgIconRect)
                ElseIf bTagFlt Then
                    Dim fltIconRect As New Rectangle(contentRect.Right - CloseButtonHeight, 0, CloseButtonHeight, CloseButtonHeight)
                    fltIconRect.Offset(-3, (contentRect.Height - fltIconRect.Height) \ 2)
                    fltIconRect.Inflate(-1, -1)
                    DrawFltIcon(g, fltIconRect)
                End If

                ' The close button is drawn 2 px from the right edge and vertically centred, and
                ' only on the selected or hovered tab.
                If selected Then
                    Dim closeButtonRect As New Rectangle(contentRect.Right - CloseButtonHeight, 0, CloseButtonHeight, CloseButtonHeight)
                    closeButtonRect.Offset(-2, (contentRect.Height - closeButtonRect.Height) \ 2)

                    If _enableCloseButtons Then
                        DrawCloseButton(g, closeButtonRect)
                    End If
                End If

                If tabImage IsNot Nothing Then
                    'draw image
                    Dim tagImageRect As New Rectangle(Padding.X + 2, 0, tabImage.Width, tabImage.Height)
                    tagImageRect.Offset(2, (contentRect.Height - tagImageRect.Height) \ 2 + 1)
                    g.DrawImage(tabImage, tagImageRect)
                End If
            End Using
            ' Left tabs are rotated 270 degrees and right tabs 90 degrees, so the horizontal
            ' bitmap matches rectBounds again.
            If vertical Then
                If Alignment = TabAlignment.Left Then
                    tabBmp.RotateFlip(RotateFlipType.Rotate270FlipNone)
                Else
                    tabBmp.RotateFlip(RotateFlipType.Rotate90FlipNone)
                End If
            End If

            targetGraphics.DrawImage(tabBmp, rectBounds)
        End Using
    End Sub

    Private Sub DrawCloseButton(ByVal graphics As Graphics, ByVal bounds As Rectangle)
        ' Red square with a bold white X centred in it. NoPadding stops TextRenderer from adding
        ' side padding inside the small square.
        graphics.FillRectangle(Brushes.Red, bounds)
        Using f As New Font("Arial", Font.Size, FontStyle.Bold)
            TextRenderer.DrawText(graphics, "X", f, bounds, Color.White, Color.Red, TextFormatFlags.HorizontalCenter Or TextFormatFlags.SingleLine Or TextFormatFlags.VerticalCenter Or TextFormatFlags.NoPadding)
        End Using
    End Sub

    Private Sub DrawEmgIcon(ByVal graphics As Graphics, ByVal bounds As Rectangle)
        graphics.DrawImage(My.Resources.ico_emg, bounds)
    End Sub

    Private Sub DrawFltIcon(ByVal graphics As Graphics, ByVal bounds As Rectangle)
        graphics.DrawImage(My.Resources.ico_flt, bounds)
    End Sub

    ''' <summary>
    ''' Rectangle used to hit-test a close click in WndProc. It is where DrawTabContent draws the
    ''' button: inside the tab rectangle less Padding, shifted 3 px right, 2 px from its far end.
    ''' </summary>
    Private Function GetCloseButtonRect(ByVal id As Integer) As Rectangle
        Dim tabRect As Rectangle = GetTabRect(id)
        Dim closeButtonRect As New Rectangle(tabRect.Left, tabRect.Top, CloseButtonHeight, CloseButtonHeight)

        Select Case Alignment
            Case TabAlignment.Left
                closeButtonRect.Offset((tabRect.Width - closeButtonRect.Width) \ 2 + 3, Padding.Y + 2)

            Case TabAlignment.Right
                closeButtonRect.Offset((tabRect.Width - closeButtonRect.Width) \ 2 + 3, tabRect.Height - closeButtonRect.Height - Padding.Y - 2)
            Case Else
                closeButtonRect.Offset(tabRect.Width - closeButtonRect.Width - Padding.X + 1, (tabRect.Height - closeButtonRect.Height) \ 2)
        End Select
        Return closeButtonRect
    End Function

    ''' <summary>
    ''' Redraws only tab contents, on a temporary Graphics outside a paint cycle. Backgrounds are
    ''' skipped, and the next normal paint replaces whatever is drawn here.
    ''' </summary>
    Public Sub DrawTabs()
        Using g As Graphics = Me.CreateGraphics
            For i As Integer = 0 To TabCount - 1
                DrawTabContent(g, i)
            Next i
        End Using
    End Sub

End Class
