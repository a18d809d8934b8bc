' Turns the global displacement vector GP0 into per-node results for one face of the model:
' getForces0 gives five moment and shear values and three membrane values per node, and getDef0
' gives one deflection value per node. Both first call getNxNy and getNodeElement0, copy GP0 into
' a zero-based local array, and pick a block of element numbers from the face name. For each
' element in that block they gather the 24 corner values, multiply them by the Lamta0 matrix from
' Trans0, and add the results to the four corner nodes. A per-node element count then turns each
' sum into an average over the elements meeting at that node.
Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    '************************************************************


    '**************************************************
    'Get the moments, shears and membrane forces at the nodes of one face
    '**************************************************
    Private Sub getForces0(ByVal str1 As String, ByVal Force0() As Double, ByVal FXY0() As Double)

        ' Sized for 8601 values, so 6*N from getNodeElement0 must not exceed 8601; the node and
        ' element arrays below hold 1431 entries each.
        Dim Disp0(8600) As Double  'array to store the global displacement vector
        Dim Lamta0(23, 23) As Double
        Dim D0(23) As Double
        Dim FN0(23) As Double
        Dim noEL(2 * 715) As Integer

        Dim m, i, L, a1, a2, a3, a4, LL, N, N1, N2 As Integer
        Dim x1, y1, x2, y2, x3, y3, x4, y4, z1, z2, z3, z4, f4x, f4y, f4z, thk As Single
        Dim nodeX0(2 * 715) As Single
        Dim nodeY0(2 * 715) As Single
        Dim nodeZ0(2 * 715) As Single
        Dim i1a(2 * 715) As Integer
        Dim i2a(2 * 715) As Integer
        Dim i3a(2 * 715) As Integer
        Dim i4a(2 * 715) As Integer

        Dim e1(2 * 715) As Integer

        ' Runs before getNodeElement0 and before the face ranges below, which read Nx, Ny and Nz.
        getNxNy()
        ' N is the node count; i1a to i4a receive the four corner node numbers of each element,
        ' one-based, indexed by element number minus one.
        N = getNodeElement0(nodeX0, nodeY0, nodeZ0, e1, i1a, i2a, i3a, i4a)
        Dim Mx1, My1, Mxy1, Qy, Fy1, Fx1, Fxy1 As Single
        Dim Mx2, My2, Mxy2, Qx, Fy2, Fx2, Fxy2 As Single
        Dim Mx3, My3, Mxy3, Fy3, Fx3, Fxy3 As Single
        Dim Mx4, My4, Mxy4, Fy4, Fx4, Fxy4 As Single
        ' GP0 is read from index 1, so node k's six values land in Disp0(6k-6) to Disp0(6k-1); for
        ' node 3 that is Disp0(12..17), taken from GP0(13..18).
        For L = 1 To 6 * N
            Disp0(L - 1) = GP0(L)
        Next
        For L = 0 To N - 1
            noEL(L) = 0
        Next
        ' Only the first 5*N entries of Force0 and 3*N of FXY0 are cleared, so the caller's arrays
        ' must hold at least that many; any later entries are left as passed in.
        For i = 0 To 5 * N - 1
            Force0(i) = 0
        Next
        For i = 0 To 3 * N - 1
            FXY0(i) = 0
        Next
        ' Elements are numbered face by face: with Nx=4, Ny=3, Nz=2, "XZ0" takes 1..8, "YZ" 9..14,
        ' "XZ" 15..22, "YZ0" 23..28, and any other string takes the block starting at 29 of
        ' (Nx+2*Ncx)*(Ny+2*Ncy) elements.
        If (str1 = "XZ0") Then
            N1 = 1
            N2 = Nx * Nz
        ElseIf (str1 = "YZ") Then
            N1 = Nx * Nz + 1
            N2 = Nx * Nz + Ny * Nz
        ElseIf (str1 = "XZ") Then
            N1 = Nx * Nz + Ny * Nz + 1
            N2 = 2 * Nx * Nz + Ny * Nz
        ElseIf (str1 = "YZ0") Then
            N1 = 2 * Nx * Nz + Ny * Nz + 1
            N2 = 2 * Nx * Nz + 2 * Ny * Nz
        Else
            N1 = 2 * Nx * Nz + 2 * Ny * Nz + 1
            N2 = 2 * Nx * Nz + 2 * Ny * Nz + (Nx + 2 * Ncx) * (Ny + 2 * Ncy)
        End If
        For LL = N1 To N2
            ' Corner numbers are one-based node numbers, so each coordinate read subtracts one.
            a1 = i1a(LL - 1)
            a2 = i2a(LL - 1)
            a3 = i3a(LL - 1)
            a4 = i4a(LL - 1)
            x1 = nodeX0(a1 - 1)
            y1 = nodeY0(a1 - 1)
            z1 = nodeZ0(a1 - 1)
            x2 = nodeX0(a2 - 1)
            y2 = nodeY0(a2 - 1)
            z2 = nodeZ0(a2 - 1)
            x3 = nodeX0(a3 - 1)
            y3 = nodeY0(a3 - 1)
            z3 = nodeZ0(a3 - 1)
            x4 = nodeX0(a4 - 1)
            y4 = nodeY0(a4 - 1)
            z4 = nodeZ0(a4 - 1)

            ' Only corners 1, 2 and 4 are passed, so Lamta0 depends on those three points; corner
            ' 3 enters only through the getMM, getQQ and getFXY calls below.
            Trans0(x1, y1, z1, x2, y2, z2, x4, y4, z4, Lamta0)

            'find the displacement vector
            For L = 0 To 5
                ' The 24-entry element vector holds six values per corner, in the order a1, a2,
                ' a3, a4, to line up with the rows and columns of Lamta0.
                D0(L) = Disp0(6 * a1 - 6 + L)
            Next
            For L = 0 To 5
                D0(6 + L) = Disp0(6 * a2 - 6 + L)
            Next
            For L = 0 To 5
                D0(12 + L) = Disp0(6 * a3 - 6 + L)
            Next
            For L = 0 To 5
                D0(18 + L) = Disp0(6 * a4 - 6 + L)
            Next
            ' FN0 is Lamta0 times D0, the 24 corner values turned by the matrix from Trans0;
            ' everything after this reads FN0 rather than D0.
            For L = 0 To 23
                FN0(L) = 0
                For m = 0 To 23
                    FN0(L) = FN0(L) + Lamta0(L, m) * D0(m)
                Next
            Next

            ' Counts how many elements of this face touch each node, giving the divisor for the
            ' averaging after the loop.
            noEL(a1 - 1) = noEL(a1 - 1) + 1
            noEL(a2 - 1) = noEL(a2 - 1) + 1
            noEL(a3 - 1) = noEL(a3 - 1) + 1
            noEL(a4 - 1) = noEL(a4 - 1) + 1

            ' The branch is picked from LL, not from str1, using the same ranges: the two XZ
            ' blocks pass x and z coordinates with thickness tw.
            If ((LL <= Nx * Nz) Or ((LL > Nx * Nz + Ny * Nz) And (LL <= 2 * Nx * Nz + Ny * Nz))) Then
                thk = tw

                ' Called once for each corner index 1 to 4, so Mx1 through Mxy4 hold four sets of
                ' values that the weighted sums below combine for each node.
                getMM(1, thk, FN0, x1, z1, x2, z2, x3, z3, x4, z4, Mx1, My1, Mxy1)
                getMM(2, thk, FN0, x1, z1, x2, z2, x3, z3, x4, z4, Mx2, My2, Mxy2)
                getMM(3, thk, FN0, x1, z1, x2, z2, x3, z3, x4, z4, Mx3, My3, Mxy3)
                getMM(4, thk, FN0, x1, z1, x2, z2, x3, z3, x4, z4, Mx4, My4, Mxy4)

                getQQ(thk, FN0, x1, z1, x2, z2, x3, z3, x4, z4, Qy, Qx)
                getFXY(1, thk, FN0, x1, z1, x2, z2, x3, z3, x4, z4, Fx1, Fy1, Fxy1)
                getFXY(2, thk, FN0, x1, z1, x2, z2, x3, z3, x4, z4, Fx2, Fy2, Fxy2)
                getFXY(3, thk, FN0, x1, z1, x2, z2, x3, z3, x4, z4, Fx3, Fy3, Fxy3)
                getFXY(4, thk, FN0, x1, z1, x2, z2, x3, z3, x4, z4, Fx4, Fy4, Fxy4)
            ElseIf ((LL > Nx * Nz) And (LL <= Nx * Nz + Ny * Nz) Or (LL > 2 * Nx * Nz + Ny * Nz) And (LL <= 2 * Nx * Nz + 2 * Ny * Nz)) Then
                thk = tw

                getMM(1, thk, FN0, y1, z1, y2, z2, y3, z3, y4, z4, Mx1, My1, Mxy1)
                getMM(2, thk, FN0, y1, z1, y2, z2, y3, z3, y4, z4, Mx2, My2, Mxy2)
                getMM(3, thk, FN0, y1, z1, y2, z2, y3, z3, y4, z4, Mx3, My3, Mxy3)
                getMM(4, thk, FN0, y1, z1, y2, z2, y3, z3, y4, z4, Mx4, My4, Mxy4)

                getQQ(thk, FN0, y1, z1, y2, z2, y3, z3, y4, z4, Qy, Qx)
                getFXY(1, thk, FN0, y1, z1, y2, z2, y3, z3, y4, z4, Fx1, Fy1, Fxy1)
                getFXY(2, thk, FN0, y1, z1, y2, z2, y3, z3, y4, z4, Fx2, Fy2, Fxy2)
                getFXY(3, thk, FN0, y1, z1, y2, z2, y3, z3, y4, z4, Fx3, Fy3, Fxy3)
                getFXY(4, thk, FN0, y1, z1, y2, z2, y3, z3, y4, z4, Fx4, Fy4, Fxy4)
            Else
                ' Elements past both wall blocks pass x and y coordinates with thickness ts.
                thk = ts

                getMM(1, thk, FN0, x1, y1, x2, y2, x3, y3, x4, y4, Mx1, My1, Mxy1)
                getMM(2, thk, FN0, x1, y1, x2, y2, x3, y3, x4, y4, Mx2, My2, Mxy2)
                getMM(3, thk, FN0, x1, y1, x2, y2, x3, y3, x4, y4, Mx3, My3, Mxy3)
                getMM(4, thk, FN0, x1, y1, x2, y2, x3, y3, x4, y4, Mx4, My4, Mxy4)

                getQQ(thk, FN0, x1, y1, x2, y2, x3, y3, x4, y4, Qy, Qx)
                getFXY(1, thk, FN0, x1, y1, x2, y2, x3, y3, x4, y4, Fx1, Fy1, Fxy1)
                getFXY(2, thk, FN0, x1, y1, x2, y2, x3, y3, x4, y4, Fx2, Fy2, Fxy2)
                getFXY(3, thk, FN0, x1, y1, x2, y2, x3, y3, x4, y4, Fx3, Fy3, Fxy3)
                getFXY(4, thk, FN0, x1, y1, x2, y2, x3, y3, x4, y4, Fx4, Fy4, Fxy4)
            End If

            ' Node a1 takes weight 1.8660254 on set 1, 0.1339745 on set 3 and -0.5 on sets 2 and
            ' 4. The weights add to 0.9999999, so if all four Mx values are 10, f4x comes out as
            ' 9.999999.
            f4x = Mx1 * 1.8660254 + Mx2 * (-0.5) + Mx3 * 0.1339745 + Mx4 * (-0.5)
            f4y = My1 * 1.8660254 + My2 * (-0.5) + My3 * 0.1339745 + My4 * (-0.5)
            f4z = Mxy1 * 1.8660254 + Mxy2 * (-0.5) + Mxy3 * 0.1339745 + Mxy4 * (-0.5)
            ' Only the first three of the five entries per node are divided by 1000. Qy and
            ' Qx are added as they come, with no corner weighting.
            Force0(5 * a1 - 5) = Force0(5 * a1 - 5) + f4x / 1000.0
            Force0(5 * a1 - 4) = Force0(5 * a1 - 4) + f4y / 1000.0
            Force0(5 * a1 - 3) = Force0(5 * a1 - 3) + f4z / 1000.0
            Force0(5 * a1 - 2) = Force0(5 * a1 - 2) + Qy
            Force0(5 * a1 - 1) = Force0(5 * a1 - 1) + Qx

            ' The membrane values use the same weights as the moments but are stored without the
            ' division by 1000, three per node at FXY0(3k-3) to FXY0(3k-1); for node 3 that is
            ' FXY0(6..8).
            f4x = Fx1 * 1.8660254 + Fx2 * (-0.5) + Fx3 * 0.1339745 + Fx4 * (-0.5)
            f4y = Fy1 * 1.8660254 + Fy2 * (-0.5) + Fy3 * 0.1339745 + Fy4 * (-0.5)
            f4z = Fxy1 * 1.8660254 + Fxy2 * (-0.5) + Fxy3 * 0.1339745 + Fxy4 * (-0.5)
            FXY0(3 * a1 - 3) = FXY0(3 * a1 - 3) + f4x
            FXY0(3 * a1 - 2) = FXY0(3 * a1 - 2) + f4y
            FXY0(3 * a1 - 1) = FXY0(3 * a1 - 1) + f4z


            ' For node a2 the pattern shifts one place: the large weight falls on set 2 and the
            ' small one on set 4.
            f4x = Mx1 * (-0.5) + Mx2 * 1.8660254 + Mx3 * (-0.5) + Mx4 * 0.1339745
            f4y = My1 * (-0.5) + My2 * 1.8660254 + My3 * (-0.5) + My4 * 0.1339745
            f4z = Mxy1 * (-0.5) + Mxy2 * 1.8660254 + Mxy3 * (-0.5) + Mxy4 * 0.1339745
            Force0(5 * a2 - 5) = Force0(5 * a2 - 5) + f4x / 1000.0
            Force0(5 * a2 - 4) = Force0(5 * a2 - 4) + f4y / 1000.0
            Force0(5 * a2 - 3) = Force0(5 * a2 - 3) + f4z / 1000.0
            Force0(5 * a2 - 2) = Force0(5 * a2 - 2) + Qy
            Force0(5 * a2 - 1) = Force0(5 * a2 - 1) + Qx

            f4x = Fx1 * (-0.5) + Fx2 * 1.8660254 + Fx3 * (-0.5) + Fx4 * 0.1339745
            f4y = Fy1 * (-0.5) + Fy2 * 1.8660254 + Fy3 * (-0.5) + Fy4 * 0.1339745
            f4z = Fxy1 * (-0.5) + Fxy2 * 1.8660254 + Fxy3 * (-0.5) + Fxy4 * 0.1339745
            FXY0(3 * a2 - 3) = FXY0(3 * a2 - 3) + f4x
            FXY0(3 * a2 - 2) = FXY0(3 * a2 - 2) + f4y
            FXY0(3 * a2 - 1) = FXY0(3 * a2 - 1) + f4z

            ' Node a3 takes the large weight on set 3 and the small one on set 1.
            f4x = Mx1 * 0.1339745 + Mx2 * (-0.5) + Mx3 * 1.8660254 + Mx4 * (-0.5)
            f4y = My1 * 0.1339745 + My2 * (-0.5) + My3 * 1.8660254 + My4 * (-0.5)
            f4z = Mxy1 * 0.1339745 + Mxy2 * (-0.5) + Mxy3 * 1.8660254 + Mxy4 * (-0.5)
            Force0(5 * a3 - 5) = Force0(5 * a3 - 5) + f4x / 1000.0
            Force0(5 * a3 - 4) = Force0(5 * a3 - 4) + f4y / 1000.0
            Force0(5 * a3 - 3) = Force0(5 * a3 - 3) + f4z / 1000.0
            Force0(5 * a3 - 2) = Force0(5 * a3 - 2) + Qy
            Force0(5 * a3 - 1) = Force0(5 * a3 - 1) + Qx

            f4x = Fx1 * 0.1339745 + Fx2 * (-0.5) + Fx3 * 1.8660254 + Fx4 * (-0.5)
            f4y = Fy1 * 0.1339745 + Fy2 * (-0.5) + Fy3 * 1.8660254 + Fy4 * (-0.5)
            f4z = Fxy1 * 0.1339745 + Fxy2 * (-0.5) + Fxy3 * 1.8660254 + Fxy4 * (-0.5)
            FXY0(3 * a3 - 3) = FXY0(3 * a3 - 3) + f4x
            FXY0(3 * a3 - 2) = FXY0(3 * a3 - 2) + f4y
            FXY0(3 * a3 - 1) = FXY0(3 * a3 - 1) + f4z

            ' Node a4 takes the large weight on set 4 and the small one on set 2.
            f4x = Mx1 * (-0.5) + Mx2 * 0.1339745 + Mx3 * (-0.5) + Mx4 * 1.8660254
            f4y = My1 * (-0.5) + My2 * 0.1339745 + My3 * (-0.5) + My4 * 1.8660254
            f4z = Mxy1 * (-0.5) + Mxy2 * 0.1339745 + Mxy3 * (-0.5) + Mxy4 * 1.8660254
            Force0(5 * a4 - 5) = Force0(5 * a4 - 5) + f4x / 1000.0
            Force0(5 * a4 - 4) = Force0(5 * a4 - 4) + f4y / 1000.0
            Force0(5 * a4 - 3) = Force0(5 * a4 - 3) + f4z / 1000.0
            Force0(5 * a4 - 2) = Force0(5 * a4 - 2) + Qy
            Force0(5 * a4 - 1) = Force0(5 * a4 - 1) + Qx

            f4x = Fx1 * (-0.5) + Fx2 * 0.1339745 + Fx3 * (-0.5) + Fx4 * 1.8660254
            f4y = Fy1 * (-0.5) + Fy2 * 0.1339745 + Fy3 * (-0.5) + Fy4 * 1.8660254
            f4z = Fxy1 * (-0.5) + Fxy2 * 0.1339745 + Fxy3 * (-0.5) + Fxy4 * 1.8660254
            FXY0(3 * a4 - 3) = FXY0(3 * a4 - 3) + f4x
            FXY0(3 * a4 - 2) = FXY0(3 * a4 - 2) + f4y
            FXY0(3 * a4 - 1) = FXY0(3 * a4 - 1) + f4z

        Next 'LL

        ' Each sum becomes a mean over the elements that touched the node, so a node shared by
        ' three elements is divided by 3. Nodes with a zero count, which no element of this face
        ' touched, keep the zero set at the start.
        For L = 1 To N
            If (noEL(L - 1) > 0) Then
                Force0(5 * L - 5) = Force0(5 * L - 5) / noEL(L - 1)
                Force0(5 * L - 4) = Force0(5 * L - 4) / noEL(L - 1)
                Force0(5 * L - 3) = Force0(5 * L - 3) / noEL(L - 1)
                Force0(5 * L - 2) = Force0(5 * L - 2) / noEL(L - 1)
                Force0(5 * L - 1) = Force0(5 * L - 1) / noEL(L - 1)

                FXY0(3 * L - 3) = FXY0(3 * L - 3) / noEL(L - 1)
                FXY0(3 * L - 2) = FXY0(3 * L - 2) / noEL(L - 1)
                FXY0(3 * L - 1) = FXY0(3 * L - 1) / noEL(L - 1)

            End If
        Next

    End Sub
    '******************************************************************
    'find the out-of-plane deflection at the nodes of one face
    '******************************************************************
    Private Sub getDef0(ByVal str1 As String, ByVal Def0() As Double)

        ' Fills Def0 with one value per node: the average, over the elements touching that node,
        ' of the third of its six entries in Lamta0 times D0. Def0 must hold at least N entries.
        Dim Disp0(8600) As Double   'array to store the global displacement vector
        Dim Lamta0(23, 23) As Double
        Dim D0(23) As Double
        Dim FN0(23) As Double
        Dim noEL(2 * 715) As Integer

        Dim m, L, a1, a2, a3, a4, LL, N, N1, N2 As Integer
        Dim x1, y1, x2, y2, x3, y3, x4, y4, z1, z2, z3, z4, thk As Single
        Dim nodeX0(2 * 715) As Single
        Dim nodeY0(2 * 715) As Single
        Dim nodeZ0(2 * 715) As Single
        Dim i1a(2 * 715) As Integer
        Dim i2a(2 * 715) As Integer
        Dim i3a(2 * 715) As Integer
        Dim i4a(2 * 715) As Integer
        Dim e1(2 * 715) As Integer

        ' Same set-up as getForces0: the node table, the element corners and the GP0 copy come
        ' from the same calls, under the same array limits.
        getNxNy()
        N = getNodeElement0(nodeX0, nodeY0, nodeZ0, e1, i1a, i2a, i3a, i4a)

        For L = 1 To 6 * N
            Disp0(L - 1) = GP0(L)
        Next
        ' Def0 and the counts are cleared for the first N nodes only, so Def0 entries past N are
        ' left as passed in.
        For L = 0 To N - 1
            Def0(L) = 0
            noEL(L) = 0
        Next
        ' Same element blocks and face names as in getForces0; any string other than the four
        ' named faces selects the block after the four wall faces.
        If (str1 = "XZ0") Then
            N1 = 1
            N2 = Nx * Nz
            thk = tw
        ElseIf (str1 = "YZ") Then
            N1 = Nx * Nz + 1
            N2 = Nx * Nz + Ny * Nz
            thk = tw
        ElseIf (str1 = "XZ") Then
            N1 = Nx * Nz + Ny * Nz + 1
            N2 = 2 * Nx * Nz + Ny * Nz
            thk = tw
        ElseIf (str1 = "YZ0") Then
            N1 = 2 * Nx * Nz + Ny * Nz + 1
            N2 = 2 * Nx * Nz + 2 * Ny * Nz
            thk = tw
        Else
            N1 = 2 * Nx * Nz + 2 * Ny * Nz + 1
            N2 = 2 * Nx * Nz + 2 * Ny * Nz + (Nx + 2 * Ncx) * (Ny + 2 * Ncy)
            thk = ts
        End If
        For LL = N1 To N2
            a1 = i1a(LL - 1)
            a2 = i2a(LL - 1)
            a3 = i3a(LL - 1)
            a4 = i4a(LL - 1)
            x1 = nodeX0(a1 - 1)
            y1 = nodeY0(a1 - 1)
            z1 = nodeZ0(a1 - 1)
            x2 = nodeX0(a2 - 1)
            y2 = nodeY0(a2 - 1)
            z2 = nodeZ0(a2 - 1)
            x3 = nodeX0(a3 - 1)
            y3 = nodeY0(a3 - 1)
            z3 = nodeZ0(a3 - 1)
            x4 = nodeX0(a4 - 1)
            y4 = nodeY0(a4 - 1)
            z4 = nodeZ0(a4 - 1)

            ' As in getForces0, Lamta0 is built from corners 1, 2 and 4 only.
            Trans0(x1, y1, z1, x2, y2, z2, x4, y4, z4, Lamta0)
            'find the displacement vector
            For L = 0 To 5
                D0(L) = Disp0(6 * a1 - 6 + L)
            Next
            For L = 0 To 5
                D0(6 + L) = Disp0(6 * a2 - 6 + L)
            Next
            For L = 0 To 5
                D0(12 + L) = Disp0(6 * a3 - 6 + L)
            Next
            For L = 0 To 5
                D0(18 + L) = Disp0(6 * a4 - 6 + L)
            Next

            For L = 0 To 23
                FN0(L) = 0
                For m = 0 To 23
                    FN0(L) = FN0(L) + Lamta0(L, m) * D0(m)
                Next
            Next

            ' Corner k, counted from 0, starts at FN0(6k), so indices 2, 8, 14 and 20 take the
            ' matching entry of corners a1 to a4 in order.
            Def0(a1 - 1) = Def0(a1 - 1) + FN0(2)
            noEL(a1 - 1) = noEL(a1 - 1) + 1
            Def0(a2 - 1) = Def0(a2 - 1) + FN0(8)
            noEL(a2 - 1) = noEL(a2 - 1) + 1
            Def0(a3 - 1) = Def0(a3 - 1) + FN0(14)
            noEL(a3 - 1) = noEL(a3 - 1) + 1
            Def0(a4 - 1) = Def0(a4 - 1) + FN0(20)
            noEL(a4 - 1) = noEL(a4 - 1) + 1
        Next

        ' Only nodes with a nonzero count are divided, which avoids a division by zero; nodes no
        ' element of this face touched stay at zero.
        For L = 0 To N - 1
            If (noEL(L) > 0) Then
                Def0(L) = Def0(L) / noEL(L)
            End If
        Next L
    End Sub


End Class
