''' <summary>
''' Drives the started form through its view dropdowns and Apply button, then checks wall XZ0 for
''' mirror symmetry. Each test begins from StartTank, and those needing results first apply water
''' loading and expect " Pass....". Two drawing tests only select planes and cases, so they pass
''' when no selection throws. One symmetry check reads the drawn picture from the screen, and the
''' other compares node results.
''' </summary>
Public Class ViewTests
    <Fact>
    Sub InputViewDraws()
        Dim f = StartTank()
        f.bnInput.PerformClick()
        ' An empty message box means showing the input view reported nothing.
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

    ''' <summary>The deflection contours drawn on wall XZ0 mirror about its centre, x = 340 on the picture.</summary>
    <Fact>
    Sub WallContoursAreDrawnMirrorSymmetric()
        Dim f = StartTank()
        Assert.Equal(" Pass....", ApplyTank(f, True))
        f.ddlPlane.SelectedIndex = 0
        f.ddlCase.SelectedIndex = 3
        Dim shot As New Bitmap(680, 560)
        Using g = Graphics.FromImage(shot)
            ' CopyFromScreen copies whatever is on screen, so the picture box must be visible and
            ' uncovered.
            g.CopyFromScreen(f.picPlan0.PointToScreen(Point.Empty), Point.Empty, shot.Size)
        End Using
        ' Contour lines are the coloured pixels below the legend row; labels and grid are black.
        Dim coloured = Function(c As Color) Math.Max(c.R, Math.Max(c.G, c.B)) - Math.Min(c.R, Math.Min(c.G, c.B)) > 40
        Dim drawn = 0, unmatched = 0
        For y = 60 To 558
            For x = 2 To 677
                Dim c = shot.GetPixel(x, y)
                If Not coloured(c) Then Continue For
                drawn += 1
                Dim twin = False
                ' Column x mirrors to column 679 - x, so x = 2 pairs with 677; the ±2 column and
                ' ±1 row window allows for rounding in drawn lines.
                For dx = -2 To 2
                    For dy = -1 To 1
                        If shot.GetPixel(679 - x + dx, y + dy).ToArgb() = c.ToArgb() Then twin = True
                    Next
                Next
                If Not twin Then unmatched += 1
            Next
        Next
        Assert.True(drawn > 1000, $"{drawn} contour pixels")
        ' Fewer than 2% may lack a twin, e.g. under 30 of 1500.
        Assert.True(unmatched < drawn * 0.02, $"{unmatched} of {drawn} without a mirror twin")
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
        ' Wall nodes have y = 0 and z > 0, kept as 1-based numbers.
        Dim wallNodes = Enumerable.Range(1, m.Count).Where(Function(k) m.Y(k - 1) = 0 And m.Z(k - 1) > 0).ToArray()
        Dim check = Sub(values As Double(), width As Integer, odd As Integer())
                        For offset = 0 To width - 1
                            Dim o = offset
                            ' Node k's value at offset o is at width*(k-1)+o, so width 5, node 3,
                            ' offset 2 gives index 12.
                            Dim biggest = wallNodes.Max(Function(k) Math.Abs(values(width * k - width + o)))
                            Assert.True(biggest > 0)
                            For Each k In wallNodes
                                ' The mirror node is at 11200 - x mm, so x = 1000 pairs with
                                ' 10200.
                                Dim twin = m.NodeAt(11200 - m.X(k - 1), 0, m.Z(k - 1))
                                Dim sign = If(odd.Contains(o), -1, 1)
                                Assert.Equal(sign * values(width * twin - width + o), values(width * k - width + o), biggest * 0.001)
                            Next
                        Next
                    End Sub
        check(def, 1, {})
        ' Each node has five force and three membrane values; the listed offsets flip sign.
        check(force, 5, {2, 4})
        check(membrane, 3, {2})
    End Sub
End Class
