''' <summary>
''' Calls the form's element routines directly on default-mesh geometry after readinput0. The first
''' test builds a 24×24 stiffness matrix with getKK for a wall element and a slab element. It checks
''' that the matrix is symmetric, gives zero force under the six rigid motions and takes positive
''' energy under an hourglass mode. The second test feeds getMM, getFXY and getQQ hand-made local
''' displacements on a distorted quadrilateral, where the exact moments, membrane forces and shears
''' follow in closed form.
''' </summary>
Public Class ShellElementTests
    ''' <summary>Element stiffness through getKK as action0 calls it, on elements of the default mesh.</summary>
    <Theory>
    <InlineData("XZ0", 1)>
    <InlineData("YZ", 16 * 12 + 1)>
    <InlineData("XY", 2 * 16 * 12 + 2 * 12 * 12 + 1)>
    Sub StiffnessIsSymmetricFreeInRigidMotionAndResistsHourglass(plane As String, element As Integer)
        Dim f = StartTank()
        CallTank(f, "readinput0")
        Dim m As New Mesh(f)
        ' Node numbers and element numbers are 1-based while the Mesh arrays are 0-based, hence
        ' each − 1.
        Dim nodes = {m.N1(element - 1), m.N2(element - 1), m.N3(element - 1), m.N4(element - 1)}
        Dim r = nodes.Select(Function(n) New Double() {m.X(n - 1), m.Y(n - 1), m.Z(n - 1)}).ToArray()
        Dim kk(23, 23) As Double
        ' Arguments follow getKK's order: plane, thickness in mm (400 for the slab, 450 for the
        ' walls), the four nodes' x, y and z as Single, then kk, which the call fills.
        Dim args As New List(Of Object) From {plane, If(plane = "XY", 400.0F, 450.0F)}
        For Each p In r
            args.AddRange(p.Select(Function(v) CObj(CSng(v))))
        Next
        args.Add(kk)
        CallTank(f, "getKK", args.ToArray())

        For i = 0 To 23
            For j = 0 To 23
                ' Symmetry is judged relative to the two matching diagonal terms, so large and
                ' small entries are held to the same relative error.
                Assert.True(Math.Abs(kk(i, j) - kk(j, i)) <= 0.000000001 * (Math.Abs(kk(i, i)) + Math.Abs(kk(j, j))))
            Next
        Next

        ' Six rigid motions about node 1: translations, then rotations d = w x (r - r1).
        For mode = 0 To 5
            Dim d(23) As Double
            For n = 0 To 3
                If mode < 3 Then
                    ' Within each node's six slots, 0 to 2 are translations and 3 to 5 are
                    ' rotations.
                    d(6 * n + mode) = 1
                Else
                    Dim w(2) As Double
                    ' A small angle keeps the linear field d = w × (r − r1) accurate, and each
                    ' node's rotation slot takes the same component of w.
                    w(mode - 3) = 0.001
                    Dim rr = {r(n)(0) - r(0)(0), r(n)(1) - r(0)(1), r(n)(2) - r(0)(2)}
                    d(6 * n + 0) = w(1) * rr(2) - w(2) * rr(1)
                    d(6 * n + 1) = w(2) * rr(0) - w(0) * rr(2)
                    d(6 * n + 2) = w(0) * rr(1) - w(1) * rr(0)
                    d(6 * n + mode) = w(mode - 3)
                End If
            Next
            For i = 0 To 23
                Dim force = 0.0, scale = 0.0
                For j = 0 To 23
                    force += kk(i, j) * d(j)
                    scale += Math.Abs(kk(i, j) * d(j))
                Next
                ' The residual force must stay below 1e-6 of the sum of absolute contributions,
                ' plus a tiny floor for rows whose entries are all zero.
                Assert.True(Math.Abs(force) <= 0.000001 * scale + 0.000000001, $"mode {mode} dof {i}: {force} of {scale}")
            Next
        Next

        ' Hourglass of w along the normal (2 - 1) x (4 - 1), rotations held: it must take energy.
        Dim a = {r(1)(0) - r(0)(0), r(1)(1) - r(0)(1), r(1)(2) - r(0)(2)}
        Dim b = {r(3)(0) - r(0)(0), r(3)(1) - r(0)(1), r(3)(2) - r(0)(2)}
        Dim nz = {a(1) * b(2) - a(2) * b(1), a(2) * b(0) - a(0) * b(2), a(0) * b(1) - a(1) * b(0)}
        Dim len = Math.Sqrt(nz.Sum(Function(v) v * v))
        Dim h(23) As Double
        For n = 0 To 3
            For k = 0 To 2
                ' Nodes 1 and 3 move +1 and nodes 2 and 4 move −1 along the unit normal, a
                ' twisting pattern that an element with too few integration points leaves free.
                h(6 * n + k) = If(n Mod 2 = 0, 1, -1) * nz(k) / len
            Next
        Next
        Dim energy = 0.0, diagonal = 0.0
        For i = 0 To 23
            diagonal += kk(i, i) * h(i) * h(i)
            For j = 0 To 23
                energy += h(i) * kk(i, j) * h(j)
            Next
        Next
        ' The energy must exceed 1% of the diagonal-only sum, so the mode cannot be nearly free.
        Assert.True(energy > 0.01 * diagonal, $"hourglass energy {energy} of {diagonal}")
    End Sub

    ''' <summary>getMM, getFXY and getQQ on a distorted element, from local displacements.</summary>
    <Fact>
    Sub StressRecoveryGivesExactConstantFields()
        Dim f = StartTank()
        CallTank(f, "readinput0")
        ' The corners below form a non-rectangular quadrilateral, so exactness is tested on a
        ' distorted shape.
        Dim ec = 24600.0, nu = 0.2, t = 450.0F
        Dim a = {0.0F, 700.0F, 650.0F, -30.0F}
        Dim b = {0.0F, 50.0F, 420.0F, 400.0F}
        Dim coords As New List(Of Object)
        For n = 0 To 3
            coords.Add(a(n))
            coords.Add(b(n))
        Next
        ' Each routine takes a point number, the thickness, the 24 local displacements, the eight
        ' corner coordinates and three outputs; the outputs are read back from slots 11 to 13 of
        ' the argument array.
        Dim atPoint = Function(name As String, i As Integer, fn As Double()) As Single()
                          Dim args As New List(Of Object) From {i, t, fn}
                          args.AddRange(coords)
                          args.AddRange({0.0F, 0.0F, 0.0F})
                          Dim arr = args.ToArray()
                          CallTank(f, name, arr)
                          Return {CSng(arr(11)), CSng(arr(12)), CSng(arr(13))}
                      End Function

        ' Constant curvature kx: ry = kx x.
        Dim kx = 0.000001
        Dim bend(23), membrane(23) As Double
        For n = 0 To 3
            ' Setting slot 4 (ry) = kx·x gives uniform curvature, and ux = 1e-4·x in slot 0 gives
            ' a uniform strain εx = 1e-4.
            bend(6 * n + 4) = kx * a(n)
            membrane(6 * n + 0) = 0.0001 * a(n)
        Next
        ' D = 24600·450³/(12·0.96) ≈ 1.946e11, so Mx ≈ 1.946e5 and My is 0.2 of that.
        Dim db = ec * t ^ 3 / (12 * (1 - nu * nu))
        For i = 1 To 4
            Dim mm = atPoint("getMM", i, bend)
            Assert.Equal(db * kx, mm(0), db * kx * 0.00001)
            Assert.Equal(nu * db * kx, mm(1), db * kx * 0.00001)
            Assert.Equal(0, mm(2), db * kx * 0.00001)
            Dim fxy = atPoint("getFXY", i, membrane)
            ' 24600·450·1e-4/0.96 = 1153.125, and Fy is 0.2 of it.
            Dim fx = ec * t * 0.0001 / (1 - nu * nu)
            Assert.Equal(fx, fxy(0), fx * 0.00001)
            Assert.Equal(nu * fx, fxy(1), fx * 0.00001)
            Assert.Equal(0, fxy(2), fx * 0.00001)
        Next

        ' A rigid rotation about x and y carries no shear; a slope of w alone gives Qx (second) only.
        Dim rigid(23), slope(23) As Double
        For n = 0 To 3
            rigid(6 * n + 3) = 0.001
            rigid(6 * n + 4) = 0.002
            ' w = 0.001·y − 0.002·x tilts the element together with rx = 0.001 and ry = 0.002, so
            ' slopes and rotations cancel in the shear strains.
            rigid(6 * n + 2) = 0.001 * b(n) - 0.002 * a(n)
            slope(6 * n + 2) = 0.001 * a(n)
        Next
        Dim shear = Function(fn As Double()) As Single()
                        Dim args As New List(Of Object) From {t, fn}
                        args.AddRange(coords)
                        args.AddRange({0.0F, 0.0F})
                        Dim arr = args.ToArray()
                        CallTank(f, "getQQ", arr)
                        ' getQQ takes no point number, so its two outputs sit in slots 10 and 11.
                        Return {CSng(arr(10)), CSng(arr(11))}
                    End Function
        Dim q = shear(rigid)
        Assert.Equal(0, q(0), 0.001)
        Assert.Equal(0, q(1), 0.001)
        ' G = 24600/2.4 = 10250, so 5/6·G·450·0.001 = 3843.75.
        Dim qx = 5 / 6 * ec / (2 * (1 + nu)) * t * 0.001
        q = shear(slope)
        Assert.Equal(0, q(0), qx * 0.00001)
        Assert.Equal(qx, q(1), qx * 0.00001)
    End Sub
End Class
