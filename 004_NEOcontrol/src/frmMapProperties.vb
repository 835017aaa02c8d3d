''' <summary>
''' Edits a map's name, size, grid spacing, background image and two colors with their alpha, as a
''' modal dialog. The constructor takes its numeric limits from frmZoneMap, and the caller fills
''' UsedNames before showing the dialog. OK closes the dialog only once fbValidateParams accepts the
''' name. A loaded image can set the map size through btnGetSize, clamped to those limits. Each
''' color swatch shows its color over a checker pattern and is repainted by pUpdateSelectedColor
''' whenever its color or alpha changes, while each alpha track bar and its numeric box mirror one
''' another.
''' </summary>
Public Class frmMapProperties

    ''' <summary>
    ''' Names that fbValidateParams rejects; filled by the caller before showing.
    ''' </summary>
    Public UsedNames As List(Of String)

    Public Sub New()
        InitializeComponent()
        Font = CustomFont.GetInstance(8.75F, FontStyle.Regular)
        tbxName.MaxLength = frmZoneMap.cMAX_NAME_LENGTH
        nudMapWidth.Minimum = frmZoneMap.cMIN_MAP_WIDTH
        nudMapWidth.Maximum = frmZoneMap.cMAX_MAP_WIDTH
        nudMapHeight.Minimum = frmZoneMap.cMIN_MAP_HEIGHT
        nudMapHeight.Maximum = frmZoneMap.cMAX_MAP_HEIGHT
        nudGridX.Minimum = frmZoneMap.cMIN_GRID_DISTANCE
        nudGridX.Maximum = frmZoneMap.cMAX_GRID_DISTANCE
        nudGridY.Minimum = frmZoneMap.cMIN_GRID_DISTANCE
        nudGridY.Maximum = frmZoneMap.cMAX_GRID_DISTANCE
        ' The defaults are assigned only after the limits, because a NumericUpDown throws an
        ' exception when Value falls outside Minimum..Maximum.
        nudGridX.Value = frmZoneMap.cDEFAULT_GRID_DISTANCE
        nudGridY.Value = frmZoneMap.cDEFAULT_GRID_DISTANCE
        ' Starts empty, so with no names supplied only the empty-name rule applies.
        UsedNames = New List(Of String)
    End Sub

    Private Sub btnLoadImage_Click(sender As Object, e As EventArgs) Handles btnLoadImage.Click

        Dim dlgFileOpen As New OpenFileDialog

        If dlgFileOpen.ShowDialog() = DialogResult.OK Then

            Dim loaded As Boolean = True

            If dlgFileOpen.FileName IsNot Nothing Or dlgFileOpen.FileName <> String.Empty Then
                Dim bmp As Bitmap = Nothing

                Try
                    ' An unreadable file lands in the Catch, leaving the current preview and
                    ' button states untouched.
                    ' A copy in memory, so the file is not held open for the bitmap's lifetime.
                    Using fileBmp As New Bitmap(dlgFileOpen.FileName)
                        bmp = New Bitmap(fileBmp)
                    End Using
                Catch ex As Exception
                    MsgBox(My.Resources.ErrorImgMapFileNotValid, MsgBoxStyle.Critical, OEM.cAPP_NAME)
                    loaded = False

                End Try

                ' bmp becomes the preview only on success, and GetSize and Remove are enabled
                ' because both act on that image.
                If loaded Then
                    pbxImagePreview.BackgroundImage = bmp
                    btnGetSize.Enabled = True
                    btnRemove.Enabled = True
                End If

            End If

        End If

    End Sub

    Private Sub btnOk_Click(sender As Object, e As EventArgs) Handles btnOk.Click
        Dim msg As String = String.Empty
        If Not fbValidateParams(msg) Then
            MsgBox(msg, MsgBoxStyle.Exclamation, OEM.cAPP_NAME)
            ' btnOk has no DialogResult of its own: Mono closes a dialog as soon as a button's
            ' DialogResult is set, before Click runs. OK is set here only after the check.
            Me.DialogResult = DialogResult.None
        Else
            Me.DialogResult = DialogResult.OK
        End If
    End Sub

    Private Sub btnRemove_Click(sender As Object, e As EventArgs) Handles btnRemove.Click
        ' Disabling GetSize and Remove keeps them from acting on an image that is gone.
        pbxImagePreview.BackgroundImage = Nothing
        btnGetSize.Enabled = False
        btnRemove.Enabled = False
    End Sub

    Private Function fbValidateParams(ByRef msg As String) As Boolean

        Dim valid As Boolean = True

        ' A name made only of spaces counts as empty. The duplicate check uses the untrimmed text
        ' with List.Contains, which is exact and case-sensitive, so with "Map" already used, "map"
        ' and "Map " pass while "Map" fails. msg is written only on failure.
        If tbxName.Text.Trim = String.Empty Then
            msg = My.Resources.WarningMapNameCantBeEmptyString
            valid = False
        ElseIf UsedNames.Contains(tbxName.Text) Then
            msg = My.Resources.ErrorMapNameUsed
            valid = False
        End If

        Return valid

    End Function

    Private Sub btnGetSize_Click(sender As Object, e As EventArgs) Handles btnGetSize.Click

        If Not pbxImagePreview.BackgroundImage Is Nothing Then

            ' Each side of the image is clamped into its numeric range. For example, if Maximum
            ' were 2000, a 2500-pixel-wide image would set the width to 2000, while a width
            ' between the limits is copied as is.
            If pbxImagePreview.BackgroundImage.Width > nudMapWidth.Maximum Then
                nudMapWidth.Value = nudMapWidth.Maximum
            ElseIf pbxImagePreview.BackgroundImage.Width < nudMapWidth.Minimum Then
                nudMapWidth.Value = nudMapWidth.Minimum
            Else
                nudMapWidth.Value = pbxImagePreview.BackgroundImage.Width
            End If

            If pbxImagePreview.BackgroundImage.Height > nudMapHeight.Maximum Then
                nudMapHeight.Value = nudMapHeight.Maximum
            ElseIf pbxImagePreview.BackgroundImage.Height < nudMapHeight.Minimum Then
                nudMapHeight.Value = nudMapHeight.Minimum
            Else
                nudMapHeight.Value = pbxImagePreview.BackgroundImage.Height
            End If

        End If

    End Sub

    Private Sub pbxGridColor_Click(sender As Object, e As EventArgs) Handles pbxGridColor.Click

        ' The dialog starts at the current swatch color. On OK, the BackColor change fires
        ' pbxColor_BackColorChanged, which repaints the swatch with its alpha.
        ColorDialogSelect.Color = pbxGridColor.BackColor

        If ColorDialogSelect.ShowDialog = DialogResult.OK Then
            pbxGridColor.BackColor = ColorDialogSelect.Color
        End If

    End Sub

    Private Sub pbxBackColor_Click(sender As Object, e As EventArgs) Handles pbxBackColor.Click

        ColorDialogSelect.Color = pbxBackColor.BackColor
        If ColorDialogSelect.ShowDialog = DialogResult.OK Then
            pbxBackColor.BackColor = ColorDialogSelect.Color
        End If
    End Sub

    Private Sub pbxColor_BackColorChanged(sender As Object, e As EventArgs) Handles pbxBackColor.BackColorChanged, pbxGridColor.BackColorChanged

        Dim pbx As PictureBox = CType(sender, PictureBox)
        pbx.SuspendLayout()

        ' Change Alpha value to specific colors
        Dim value As Integer
        ' Both swatches share this handler, and the sender decides which track bar supplies the
        ' alpha.
        If pbx.Equals(pbxBackColor) Then
            value = trbAlphaBack.Value
        Else
            value = trbAlphaGrid.Value
        End If

        pUpdateSelectedColor(pbx, value)

        pbx.ResumeLayout()

    End Sub

    Private Sub pUpdateSelectedColor(pbx As PictureBox, alpha As Integer)

        ' The swatch is built as a new bitmap. It is cleared to the translucent color, covered by
        ' the checker image drawn at roughly twice the box size, then filled again with that
        ' color. With alpha 0 only the checker shows, and with 255 the solid color hides it.
        Dim argbColor As Color = Color.FromArgb(alpha, pbx.BackColor)
        Dim brush As New SolidBrush(argbColor)
        Dim bmpImg As New Bitmap(pbx.Width, pbx.Height)
        Dim g As Graphics = Graphics.FromImage(bmpImg)
        g.SmoothingMode = Drawing2D.SmoothingMode.HighQuality

        g.Clear(argbColor)

        ' draw checker pattern
        g.DrawImage(My.Resources.checker, 0, 0, pbx.Width * 2 - 2, pbx.Height * 2 - 2)
        ' draw color layer
        g.FillRectangle(brush, -1, -1, pbx.Width, pbx.Height)

        ' The new image is assigned before the old one is disposed, so the PictureBox never shows
        ' a disposed image.
        Dim oldImg As Image = pbx.Image
        pbx.Image = bmpImg
        If oldImg IsNot Nothing Then oldImg.Dispose()
        brush.Dispose()
        g.Dispose()

    End Sub


    Private Sub trbAlphaBack_ValueChanged(sender As Object, e As EventArgs) Handles trbAlphaBack.ValueChanged
        ' Setting the numeric box fires its ValueChanged, which writes the same value back. A
        ' TrackBar raises no event when its value is unchanged, so the mirroring stops after one
        ' round.
        nudAlphaBack.Value = trbAlphaBack.Value
        pUpdateSelectedColor(pbxBackColor, trbAlphaBack.Value)
    End Sub

    Private Sub trbAlphaGrid_ValueChanged(sender As Object, e As EventArgs) Handles trbAlphaGrid.ValueChanged
        nudAlphaGrid.Value = trbAlphaGrid.Value
        pUpdateSelectedColor(pbxGridColor, trbAlphaGrid.Value)
    End Sub

    Private Sub nudAlphaGrid_ValueChanged(sender As Object, e As EventArgs) Handles nudAlphaGrid.ValueChanged
        trbAlphaGrid.Value = CInt(nudAlphaGrid.Value)
    End Sub

    Private Sub nudAlphaBack_ValueChanged(sender As Object, e As EventArgs) Handles nudAlphaBack.ValueChanged
        trbAlphaBack.Value = CInt(nudAlphaBack.Value)
    End Sub

    Private Sub frmMapProperties_FormClosing(sender As Object, e As FormClosingEventArgs) Handles MyBase.FormClosing
        ' The list is emptied on every close, including Cancel, so the caller must refill
        ' UsedNames before showing the dialog again.
        UsedNames.Clear()
    End Sub

    Private Sub frmMapProperties_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        ' Selecting the whole name lets typing replace any prefilled text.
        tbxName.SelectAll()
    End Sub
End Class
