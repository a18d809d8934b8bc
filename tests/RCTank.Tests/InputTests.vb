''' <summary>
''' Checks that Apply refuses bad input without analysing. A non-numeric box is replaced by "Input
''' N/A", and each broken shape, mesh or soil rule puts its own message in mess0. In both cases
''' State0 stays 0.
''' </summary>
Public Class InputTests
    <Fact>
    Sub BadBoxBecomesInputNAAndApplyDoesNothing()
        Dim f = StartTank()
        f.txthw.Text = "abc"
        f.bnApply.PerformClick()
        Assert.Equal("Input N/A", f.txthw.Text)
        Assert.Equal(0, FieldOf(f, "State0"))
        ' Apply stays enabled and unLock stays hidden, so the form is still in input mode.
        Assert.True(f.bnApply.Enabled)
        Assert.False(f.bnunLock.Visible)
    End Sub

    ''' <summary>
    ''' Against the defaults Lx 13.2, Ly 8.2, Wx 11.2, Wy 6.2 and soil 2 + 2.2 m, each row breaks
    ''' one rule: 8 &lt; 8.2, 11 &lt; 11.2, 6 &lt; 6.2, and hw 4 is less than 4.2 m of soil.
    ''' </summary>
    <Theory>
    <InlineData("txtLx=8", " Lx < Ly, not applicable...")>
    <InlineData("txtLx=11", " Wx > Lx, not applicable...")>
    <InlineData("txtLy=6", " Wy > Ly, not applicable...")>
    <InlineData("txtNx=17", " Nx> 16, No...")>
    <InlineData("txtNy=14 txtNz=14", " Nx.Ny.Nz > 16x14x14, No..")>
    <InlineData("txthw=4", " Soil > hw, not applicable...")>
    Sub ShapeMeshAndSoilRulesRefuseWithTheirMessage(boxes As String, message As String)
        Dim f = StartTank()
        For Each pair In boxes.Split(" "c)
            ' Each box is fetched by reflection as the non-public instance property named by the
            ' text before '='.
            Dim box = CType(GetType(RCTank.Form1).GetProperty(pair.Split("="c)(0), BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(f), TextBox)
            box.Text = pair.Split("="c)(1)
        Next
        f.bnApply.PerformClick()
        Assert.Equal(message, f.mess0.Text)
        Assert.Equal(0, FieldOf(f, "State0"))
    End Sub

    <Fact>
    Sub ValidSetPassesBothChecks()
        Dim f = StartTank()
        ' Soil total 2 + 2.2 equal to hw is still accepted.
        f.txthw.Text = "4.2"
        Assert.True(CBool(CallTank(f, "ckInput0")))
        Assert.True(CBool(CallTank(f, "ckSoilH0")))
        Assert.Equal("", f.mess0.Text)
    End Sub
End Class
