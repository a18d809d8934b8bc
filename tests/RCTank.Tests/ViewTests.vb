Public Class ViewTests
    <Fact>
    Sub InputViewDraws()
        Dim f = StartTank()
        f.bnInput.PerformClick()
        Assert.Equal("", f.mess0.Text)
    End Sub

    <Theory>
    <InlineData(1, True)>
    <InlineData(2, True)>
    <InlineData(2, False)>
    Sub ElementsAndLoadingDrawOnEveryPlane(viewCase As Integer, water As Boolean)
        Dim f = StartTank()
        If water Then f.optWater.Checked = True Else f.optSoil.Checked = True
        f.ddlCase.SelectedIndex = viewCase
        For plane = 0 To 4
            f.ddlPlane.SelectedIndex = plane
        Next
    End Sub

    <Fact>
    Sub EveryResultCaseDrawsOnEveryPlaneAfterApply()
        Dim f = StartTank()
        Assert.Equal(" Pass....", ApplyTank(f, True))
        For plane = 0 To 4
            f.ddlPlane.SelectedIndex = plane
            For viewCase = 3 To 11
                f.ddlCase.SelectedIndex = viewCase
            Next
            f.ddlCase.SelectedIndex = 0
        Next
    End Sub

    ''' <summary>Wall XZ0 results mirror about x = Wx/2; Mxy, Qx and Fxy change sign.</summary>
    <Fact>
    Sub WallResultsAreNonZeroAndMirrorSymmetric()
        Dim f = StartTank()
        Assert.Equal(" Pass....", ApplyTank(f, True))
        Dim def(1430), force(7200), membrane(4300) As Double
        CallTank(f, "getDef0", "XZ0", def)
        CallTank(f, "getForces0", "XZ0", force, membrane)
        Dim m As New Mesh(f)
        Dim wallNodes = Enumerable.Range(1, m.Count).Where(Function(k) m.Y(k - 1) = 0 And m.Z(k - 1) > 0).ToArray()
        Dim check = Sub(values As Double(), width As Integer, odd As Integer())
                        For offset = 0 To width - 1
                            Dim o = offset
                            Dim biggest = wallNodes.Max(Function(k) Math.Abs(values(width * k - width + o)))
                            Assert.True(biggest > 0)
                            For Each k In wallNodes
                                Dim twin = m.NodeAt(11200 - m.X(k - 1), 0, m.Z(k - 1))
                                Dim sign = If(odd.Contains(o), -1, 1)
                                Assert.Equal(sign * values(width * twin - width + o), values(width * k - width + o), biggest * 0.001)
                            Next
                        Next
                    End Sub
        check(def, 1, {})
        check(force, 5, {2, 4})
        check(membrane, 3, {2})
    End Sub
End Class
