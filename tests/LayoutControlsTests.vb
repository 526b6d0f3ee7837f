Imports WelleFen

''' <summary>The layout-only controls of WelleFen placed on a form and shown.</summary>
Public Class LayoutControlsTests

    <Theory>
    <InlineData(GetType(uctGanttChart))>
    <InlineData(GetType(uctPreview))>
    <InlineData(GetType(uctPreviewMemo))>
    <InlineData(GetType(uctPreviewTable))>
    Public Sub LayoutControl_ShownOnAForm(ByVal typControl As Type)
        Using frm As New Form With {.Width = 600, .Height = 400}
            ' Activator.CreateInstance needs a public parameterless constructor on each listed
            ' control type, and the cast fails for a type that is not a Control.
            Dim ctl As Control = CType(Activator.CreateInstance(typControl), Control)
            ctl.Dock = DockStyle.Fill
            frm.Controls.Add(ctl)
            ' Showing the form and pumping messages creates the handle and lays out the docked
            ' control before the checks run.
            frm.Show()
            Application.DoEvents()
            Assert.True(ctl.Visible)
            Assert.True(ctl.IsHandleCreated)
            Assert.NotEmpty(ctl.Controls)
            ' The bitmap takes the docked size, so DrawToBitmap paints the whole control, and a
            ' paint failure fails the theory here.
            Using bmp As New Bitmap(ctl.Width, ctl.Height)
                ctl.DrawToBitmap(bmp, New Rectangle(Point.Empty, bmp.Size))
            End Using
        End Using
    End Sub

End Class
