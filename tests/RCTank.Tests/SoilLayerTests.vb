''' <summary>
''' Drives the soil-layer editor. Edit may change an existing layer or add only the next one, and
''' Delete removes only the last layer. Any other layer number sets a refusal message, and a
''' negative unit weight is replaced by "Input N/A".
''' </summary>
Public Class SoilLayerTests
    <Fact>
    Sub EditAddsOrRefusesAndDeleteTakesOnlyTheLast()
        Dim f = StartTank()
        ' Index 2 is layer 3, the one after the two default layers, so Edit appends it; the new
        ' layer is listed first.
        f.ddlLay.SelectedIndex = 2
        f.txtrs.Text = "19"
        f.txths.Text = "0.5"
        f.bnEdit.PerformClick()
        Assert.Equal(3, f.lvSoil.Items.Count)
        Assert.Equal({"3", "19", "0.5"}, f.lvSoil.Items(0).SubItems.Cast(Of ListViewItem.ListViewSubItem).Select(Function(s) s.Text).ToArray())

        ' Layer 5 would skip layer 4, so it is refused and the table is untouched.
        f.ddlLay.SelectedIndex = 4
        f.bnEdit.PerformClick()
        Assert.Equal(" Not applicable...", f.mess0.Text)
        Assert.Equal(3, f.lvSoil.Items.Count)

        ' Layer 2 is not the last, so Delete refuses; its message has no leading space, unlike the
        ' Edit refusal.
        f.ddlLay.SelectedIndex = 1
        f.bnDelete.PerformClick()
        Assert.Equal("Not applicable...", f.mess0.Text)
        Assert.Equal(3, f.lvSoil.Items.Count)

        f.ddlLay.SelectedIndex = 2
        f.bnDelete.PerformClick()
        Assert.Equal(2, f.lvSoil.Items.Count)
        Assert.Equal("2", f.lvSoil.Items(0).Text)

        ' A number two or more past the last layer is refused too.
        f.ddlLay.SelectedIndex = 4
        f.bnDelete.PerformClick()
        Assert.Equal("Not applicable...", f.mess0.Text)
        Assert.Equal(2, f.lvSoil.Items.Count)

        f.txtrs.Text = "-1"
        f.bnEdit.PerformClick()
        Assert.Equal("Input N/A", f.txtrs.Text)
    End Sub
End Class
