Imports Module1 = RCTank.Module1

''' <summary>
''' Checks the form as StartTank leaves it: the case and plane lists, the default soil table listed
''' top layer first, and the licence-dependent enabling of the size boxes. It also checks that Help
''' opens its window.
''' </summary>
Public Class StartTests
    <Fact>
    Sub StartFillsListsSoilTableAndLicenceState()
        Dim f = StartTank()
        Assert.Equal(12, f.ddlCase.Items.Count)
        Assert.Equal("Input", f.ddlCase.Items(0))
        Assert.Equal("Fxy", f.ddlCase.Items(11))
        Assert.Equal(5, f.ddlPlane.Items.Count)
        Dim rows = f.lvSoil.Items.Cast(Of ListViewItem).Select(Function(r) String.Join(" ", r.SubItems.Cast(Of ListViewItem.ListViewSubItem).Select(Function(s) s.Text))).ToArray()
        Assert.Equal({"2 18 2.2", "1 20 2"}, rows)

        ' Wx, Wy, tw and ts are editable exactly when getLicense0 appears among the first
        ' NLicense0 entries of License0.
        Dim listed = Module1.License0.Take(Module1.NLicense0).Contains(Module1.getLicense0)
        For Each box In {f.txtWx, f.txtWy, f.txttw, f.txtts}
            Assert.Equal(listed, box.Enabled)
        Next
    End Sub

    <Fact>
    Sub HelpOpensItsWindowWithText()
        Dim f = StartTank()
        f.bnHelp.PerformClick()
        ' Last picks the most recently opened Help window.
        Dim h = Application.OpenForms.OfType(Of RCTank.Help)().Last()
        Assert.Equal("Help", h.Text)
        Assert.Contains("Apply", h.txtHelp.Text)
        h.Close()
    End Sub
End Class
