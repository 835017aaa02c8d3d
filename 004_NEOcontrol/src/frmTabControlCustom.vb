''' <summary>
''' Form that sets up a custom tab control and a tear-off tool strip, retitles the strip's window
''' whenever it floats, and hides or shows the strip from two buttons.
''' </summary>
Public Class frmTabControlCustom


    Private Sub frmTabControlCustom_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        ' Index 1 is the second page, so the control needs at least two pages at load.
        TabControlCustom31.TabPages(1).Tag = True

        Me.TearOffToolStrip1.Renderer = New CustomMenuStripRenderer(New clsDefaultColorScheme())
        Me.TearOffToolStrip1.Font = CustomFont.GetInstance(8, FontStyle.Regular)

    End Sub

    Private Sub TabControlCustom31_SelectedIndexChanged(sender As Object, e As EventArgs)

    End Sub

    Private Sub TearOffToolStrip1_ParentChanged(sender As Object, e As EventArgs) Handles TearOffToolStrip1.ParentChanged
        ' Both checks must pass before FindForm runs, so a docked strip leaves the form's title
        ' alone.
        If Me.TearOffToolStrip1.IsFloating AndAlso Me.TearOffToolStrip1.Parent IsNot Nothing Then
            Me.TearOffToolStrip1.Parent.FindForm.Text = "Zones Volume"
        End If
    End Sub

    Private Sub Button4_Click(sender As Object, e As EventArgs) Handles Button4.Click
        Me.TearOffToolStrip1.Hide()
        Me.TearOffToolStrip1.Visible = False
    End Sub

    Private Sub Button5_Click(sender As Object, e As EventArgs) Handles Button5.Click
        Me.TearOffToolStrip1.Show()
        Me.TearOffToolStrip1.Visible = True
    End Sub
End Class
