Imports Tech.Windows.Forms

Public Class SmokeTests
    <Fact>
    Public Sub OutlookBarShows()
        Using f As New Form()
            Dim bar As New OutlookBar() With {.Dock = DockStyle.Fill}
            f.Controls.Add(bar)
            Dim b1 As New OutlookBarBand("A")
            b1.Items.Add(New OutlookBarItem("one", -1))
            bar.Bands.Add(b1)
            bar.Bands.Add(New OutlookBarBand("B"))
            Dim w As New ToolStripWindowMenuItem()
            Dim wiz As New WizardControl()
            f.Show()
            Application.DoEvents()
            Assert.Same(b1, bar.SelectedBand)
        End Using
    End Sub
End Class
