''' <summary>
''' Runs the default tank through Apply and checks the solution it leaves in GP0, which has six
''' degrees of freedom per node with ux, uy and uz first. Under water load the slab springs must
''' carry the whole concrete and water weight, and the result must be mirror-symmetric about x =
''' Wx/2; unLock then frees the inputs. Under soil load the y = 0 wall must move the opposite way
''' from the water case. The soil pressure profile is also checked with ground water above both
''' layers.
''' </summary>
Public Class ApplyTests
    ''' <summary>
    ''' GP0 holds the solved displacements, read 1-based: node n's ux, uy and uz sit at 6n − 5, 6n −
    ''' 4 and 6n − 3.
    ''' </summary>
    Private Shared Function Displacements(f As RCTank.Form1) As Double()
        Return CType(FieldOf(f, "GP0"), Double())
    End Function

    <Fact>
    Sub WaterPassesSpringsCarryTheWholeLoadSymmetricallyAndUnlockFrees()
        Dim f = StartTank()
        Assert.Equal(" Pass....", ApplyTank(f, True))
        Assert.False(f.Panel3.Enabled)
        Dim gp = Displacements(f)
        Dim m As New Mesh(f)
        Dim nx = CInt(FieldOf(f, "Nx")), ny = CInt(FieldOf(f, "Ny")), nz = CInt(FieldOf(f, "Nz"))
        Dim ncx = CInt(FieldOf(f, "Ncx")), ncy = CInt(FieldOf(f, "Ncy"))
        Dim kc = 10000.0

        ' Spring force of each slab element's quarter area, as action0 sets the springs.
        Dim reaction = 0.0
        ' The slab elements come after the 2·Nx·Nz + 2·Ny·Nz wall elements, and there are (Nx +
        ' 2·Ncx)·(Ny + 2·Ncy) of them.
        For j = 2 * nx * nz + 2 * ny * nz To 2 * nx * nz + 2 * ny * nz + (nx + 2 * ncx) * (ny + 2 * ncy) - 1
            Dim area = Math.Abs(m.X(m.N2(j) - 1) - m.X(m.N1(j) - 1)) * Math.Abs(m.Y(m.N4(j) - 1) - m.Y(m.N1(j) - 1))
            For Each n In {m.N1(j), m.N2(j), m.N3(j), m.N4(j)}
                ' Area in mm² divided by 1e6 gives m², and a further division by 4 gives the
                ' quarter at each node; kc in kN/m³ times m² times uz in mm gives newtons.
                reaction += area * kc / 4000000.0 * gp(6 * n - 3)
            Next
        Next
        ' The walls, 2·(11.2 + 6.2)·5·0.45 = 78.3 m³, and the slab, 13.2·8.2·0.4 ≈ 43.3 m³, at 24
        ' kN/m³ weigh about 2918 kN; water adds 3472 kN, so the springs carry about 6.39e6 N, with
        ' negative sign, within 0.1%.
        Dim weight = 24 * (2 * (11.2 + 6.2) * 5 * 0.45 + 13.2 * 8.2 * 0.4) * 1000
        Dim water = 10 * 5 * 11.2 * 6.2 * 1000
        Assert.Equal(-(weight + water), reaction, (weight + water) * 0.001)

        ' Mirror about x = Wx/2: ux changes sign, uy and uz stay.
        Dim biggest = Enumerable.Range(1, 6 * m.Count).Max(Function(i) Math.Abs(gp(i)))
        For k = 1 To m.Count
            ' The mirror node lies at x' = 11200 − x, which reflects about x = 5600 mm; a zero
            ' index fails the test.
            Dim twin = m.NodeAt(11200 - m.X(k - 1), m.Y(k - 1), m.Z(k - 1))
            Assert.NotEqual(0, twin)
            ' Each tolerance is 1e-4 of the largest displacement component anywhere, so near-zero
            ' values are not held to a relative error.
            Assert.Equal(-gp(6 * twin - 5), gp(6 * k - 5), biggest * 0.0001)
            Assert.Equal(gp(6 * twin - 4), gp(6 * k - 4), biggest * 0.0001)
            Assert.Equal(gp(6 * twin - 3), gp(6 * k - 3), biggest * 0.0001)
        Next

        f.bnunLock.PerformClick()
        Assert.True(f.Panel3.Enabled)
        Assert.True(f.bnApply.Enabled)
    End Sub

    <Fact>
    Sub SoilPassesAndPushesTheWallAtYZeroTheOtherWay()
        Dim f = StartTank()
        Assert.Equal(" Pass....", ApplyTank(f, True))
        ' This is the node at mid-length and top (z = 5000 mm) of the y = 0 wall; its uy is
        ' compared between the two loadings.
        Dim top = New Mesh(f).NodeAt(5600, 0, 5000)
        Dim water = Displacements(f)(6 * top - 4)
        f.bnunLock.PerformClick()
        Assert.Equal(" Pass....", ApplyTank(f, False))
        Dim soil = Displacements(f)(6 * top - 4)
        Assert.True(water < 0, $"water {water}")
        Assert.True(soil > 0, $"soil {soil}")

        ' Ground water above both layers (2 + 2.2 m): both take k0 (rs - 10) + 10 a metre.
        f.bnunLock.PerformClick()
        f.txtha.Text = "4.5"
        Assert.Equal(" Pass....", ApplyTank(f, False))
        ' At height 2 m only the 2.2 m upper layer has acted: 0.58·10 + (0.58·8 + 10)·2.2 =
        ' 38.008. Down to 0 m the 2 m lower layer adds (0.58·10 + 10)·2 = 31.6, giving 69.608.
        Dim border = 0.58 * 10 + (0.58 * 8 + 10) * 2.2
        Assert.Equal(border, CSng(CallTank(f, "getSoilLoad0", 2.0F)), 0.01)
        Assert.Equal(border + (0.58 * 10 + 10) * 2, CSng(CallTank(f, "getSoilLoad0", 0.0F)), 0.01)
    End Sub
End Class
