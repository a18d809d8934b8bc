' Builds and solves a finite element model of four rectangular wall panels on a base slab, then
' reports whether the solve passed. action0 reads the input and mesh, and lays out a skyline
' (column-profile) store for the upper triangle of a symmetric stiffness matrix with six DOFs per
' node. It then adds base springs and each element's 24x24 matrix from getKK into GK0, and builds
' the load vector GP0 from self weight plus either water or soil pressure. Both go to ColSol. The
' profile arrays ePnt and ePnt0 must be complete before any assembly, because every GK0 address is
' computed from ePnt0.
Imports System.Math

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

#Region "Analysis"

    ''' <summary>
    ''' Runs the whole analysis in one pass. It reads the form-level values Nx, Ny, Nz, Ncx, Ncy,
    ''' kc, tw, ts, rc, hw, Wx and Wy, and it overwrites the form-level load vector GP0.
    ''' </summary>
    Private Sub action0()
        ' Node arrays run from index 0 to 1430, so at most 1431 nodes fit. Node numbers are
        ' 1-based and node p is stored at index p-1. Element j's four node numbers sit at index
        ' j-1 of ENode1 to ENode4.
        Dim NodeX(1430), NodeY(1430), NodeZ(1430) As Single, NodeYN(1430), ENode1(1430), ENode2(1430) As Integer
        Dim ENode3(1430), ENode4(1430) As Integer
        Dim i As Integer, j As Integer, k As Integer, L As Integer, m As Integer
        Dim n As Integer, ua As Integer, Lm As Integer
        Dim x As Single, y As Single
        Dim x1 As Single, y1 As Single, z1 As Single, x2 As Single, y2 As Single, z2 As Single, x3 As Single, y3 As Single
        Dim z3 As Single, x4 As Single, y4 As Single, z4 As Single
        Dim twc As Single
        Dim KK(23, 23) As Double, Area0 As Single, rw As Single
        Dim face0 As String
        Dim Sol0 As Single
        ' ePnt(d) is the number of stored entries above the diagonal in column d, and ePnt0(d) is
        ' the GK0 index of that column's diagonal. Entry (row r, column c) with r <= c lives at
        ' ePnt0(c)+(c-r), so each column is stored from the diagonal upward.
        Dim ePnt(8600), ePnt0(8600) As Integer
        Dim GK0(50000000) As Double

        ' readinput0 and getNxNy run first because the mesh counts and material values used below
        ' come from them.
        readinput0()
        getNxNy()
        ' i is the node count; the system has 6*i DOFs, and node k owns DOFs 6k-5 to 6k.
        i = getNodeElement0(NodeX, NodeY, NodeZ, NodeYN, ENode1, ENode2, ENode3, ENode4)
        ' Column heights are set node by node, so each column starts right after the previous one
        ' ends. For node 1 this gives ePnt0 = 1, 2, 4, 7, 11, 16 and ePnt = 0 to 5, which is a
        ' full upper-triangular 6x6 block.
        For k = 1 To i
            If k = 1 Then
                ePnt0(1 + 6 * (k - 1)) = 1
                ePnt(1 + 6 * (k - 1)) = 0
                For m = 2 To 6
                    ePnt0(m + 6 * (k - 1)) = ePnt0(m + 6 * (k - 1) - 1) + ePnt(m + 6 * (k - 1) - 1) + 1
                    ePnt(m + 6 * (k - 1)) = m - 1
                Next
            Else
                ' ua becomes the lowest node number sharing any element with node k. If no
                ' connected node has a lower number, ua stays k and the node gets only its own 6x6
                ' block.
                ua = k
                ' Elements are ordered as Nx*Nz XZ0 wall panels, Ny*Nz YZ panels, Nx*Nz XZ panels
                ' and Ny*Nz YZ0 panels, followed by (Nx+2*Ncx)*(Ny+2*Ncy) XY slab panels. All
                ' later loops rely on this order.
                For j = 1 To 2 * Nx * Nz + 2 * Ny * Nz + (Nx + 2 * Ncx) * (Ny + 2 * Ncy)
                    If ENode1(j - 1) = k Then
                        If ENode2(j - 1) < k And ENode2(j - 1) < ua Then ua = ENode2(j - 1)
                        If ENode3(j - 1) < k And ENode3(j - 1) < ua Then ua = ENode3(j - 1)
                        If ENode4(j - 1) < k And ENode4(j - 1) < ua Then ua = ENode4(j - 1)
                    End If
                    If ENode2(j - 1) = k Then
                        If ENode1(j - 1) < k And ENode1(j - 1) < ua Then ua = ENode1(j - 1)
                        If ENode3(j - 1) < k And ENode3(j - 1) < ua Then ua = ENode3(j - 1)
                        If ENode4(j - 1) < k And ENode4(j - 1) < ua Then ua = ENode4(j - 1)
                    End If
                    If ENode3(j - 1) = k Then
                        If ENode2(j - 1) < k And ENode2(j - 1) < ua Then ua = ENode2(j - 1)
                        If ENode1(j - 1) < k And ENode1(j - 1) < ua Then ua = ENode1(j - 1)
                        If ENode4(j - 1) < k And ENode4(j - 1) < ua Then ua = ENode4(j - 1)
                    End If
                    If ENode4(j - 1) = k Then
                        If ENode2(j - 1) < k And ENode2(j - 1) < ua Then ua = ENode2(j - 1)
                        If ENode3(j - 1) < k And ENode3(j - 1) < ua Then ua = ENode3(j - 1)
                        If ENode1(j - 1) < k And ENode1(j - 1) < ua Then ua = ENode1(j - 1)
                    End If
                Next
                For m = 1 To 6
                    If m = 1 Then
                        ' The first DOF of node k continues from the last column of node k-1, at
                        ' index 6*(k-1).
                        ePnt0(1 + 6 * (k - 1) + (m - 1)) = ePnt0(6 * (k - 1)) + ePnt(6 * (k - 1)) + 1
                    Else
                        ePnt0(1 + 6 * (k - 1) + (m - 1)) = ePnt0(1 + 6 * (k - 1) + (m - 1) - 1) + ePnt(1 + 6 * (k - 1) + (m - 1) - 1) + 1
                    End If
                    ' The column reaches up to the first DOF of node ua. For example, with k=2 and
                    ' ua=1, DOF 7 gets height 6, and ePnt0(7) = 16+5+1 = 22.
                    ePnt(1 + 6 * (k - 1) + (m - 1)) = 6 * (k - ua) + m - 1
                Next
            End If
        Next
        ' This sentinel is one past the last stored entry. GK0 therefore needs indices up to
        ' ePnt0(6i+1)-1, and index 0 is never used.
        ePnt0(1 + 6 * i) = ePnt0(6 * i) + ePnt(6 * i) + 1

        ReDim GK0(ePnt0(1 + 6 * i) - 1)
        For k = 1 To ePnt0(1 + 6 * i) - 1
            GK0(k) = 0
        Next
        ' for global stiness matrix and force vector
        For j = 2 * Nx * Nz + 2 * Ny * Nz + 1 To 2 * Nx * Nz + 2 * Ny * Nz + (Nx + 2 * Ncx) * (Ny + 2 * Ncy)
            ' Only slab elements are visited here, and they add support springs to the diagonals
            ' of DOFs 1 to 3 of their nodes.
            L = ENode1(j - 1)
            m = ENode2(j - 1)
            n = ENode3(j - 1)
            ua = ENode4(j - 1)
            x1 = NodeX(L - 1)
            y1 = NodeY(L - 1)
            z1 = NodeZ(L - 1)
            x2 = NodeX(m - 1)
            y2 = NodeY(m - 1)
            z2 = NodeZ(m - 1)
            x3 = NodeX(n - 1)
            y3 = NodeY(n - 1)
            z3 = NodeZ(n - 1)
            x4 = NodeX(ua - 1)
            y4 = NodeY(ua - 1)
            z4 = NodeZ(ua - 1)

            ' Assumes an axis-aligned rectangle in which node 2 is offset from node 1 in x and
            ' node 4 is offset in y.
            Area0 = Abs(x2 - x1) * Abs(y4 - y1)
            k = ENode1(j - 1)
            ' Each node takes a quarter of the panel area. DOFs 1 and 2 get one thousandth of the
            ' spring value that DOF 3 gets.
            GK0(ePnt0(1 + 6 * (k - 1))) = GK0(ePnt0(1 + 6 * (k - 1))) + Area0 * kc / 4000000.0 / 1000
            GK0(ePnt0(2 + 6 * (k - 1))) = GK0(ePnt0(2 + 6 * (k - 1))) + Area0 * kc / 4000000.0 / 1000
            GK0(ePnt0(3 + 6 * (k - 1))) = GK0(ePnt0(3 + 6 * (k - 1))) + Area0 * kc / 4000000.0
            k = ENode2(j - 1)
            GK0(ePnt0(1 + 6 * (k - 1))) = GK0(ePnt0(1 + 6 * (k - 1))) + Area0 * kc / 4000000.0 / 1000
            GK0(ePnt0(2 + 6 * (k - 1))) = GK0(ePnt0(2 + 6 * (k - 1))) + Area0 * kc / 4000000.0 / 1000
            GK0(ePnt0(3 + 6 * (k - 1))) = GK0(ePnt0(3 + 6 * (k - 1))) + Area0 * kc / 4000000.0
            k = ENode3(j - 1)
            GK0(ePnt0(1 + 6 * (k - 1))) = GK0(ePnt0(1 + 6 * (k - 1))) + Area0 * kc / 4000000.0 / 1000
            GK0(ePnt0(2 + 6 * (k - 1))) = GK0(ePnt0(2 + 6 * (k - 1))) + Area0 * kc / 4000000.0 / 1000
            GK0(ePnt0(3 + 6 * (k - 1))) = GK0(ePnt0(3 + 6 * (k - 1))) + Area0 * kc / 4000000.0
            k = ENode4(j - 1)
            GK0(ePnt0(1 + 6 * (k - 1))) = GK0(ePnt0(1 + 6 * (k - 1))) + Area0 * kc / 4000000.0 / 1000
            GK0(ePnt0(2 + 6 * (k - 1))) = GK0(ePnt0(2 + 6 * (k - 1))) + Area0 * kc / 4000000.0 / 1000
            GK0(ePnt0(3 + 6 * (k - 1))) = GK0(ePnt0(3 + 6 * (k - 1))) + Area0 * kc / 4000000.0
        Next

        'for global stiffness matrix

        For j = 1 To 2 * Nx * Nz + 2 * Ny * Nz + (Nx + 2 * Ncx) * (Ny + 2 * Ncy)
            ' Every element, both wall and slab, adds its full stiffness here.
            L = ENode1(j - 1)
            m = ENode2(j - 1)
            n = ENode3(j - 1)
            ua = ENode4(j - 1)
            ' Wall panels use thickness tw and slab panels use ts.
            If (j <= 2 * Nx * Nz + 2 * Ny * Nz) Then
                twc = tw
            Else
                twc = ts
            End If
            x1 = NodeX(L - 1)
            y1 = NodeY(L - 1)
            z1 = NodeZ(L - 1)
            x2 = NodeX(m - 1)
            y2 = NodeY(m - 1)
            z2 = NodeZ(m - 1)
            x3 = NodeX(n - 1)
            y3 = NodeY(n - 1)
            z3 = NodeZ(n - 1)
            x4 = NodeX(ua - 1)
            y4 = NodeY(ua - 1)
            z4 = NodeZ(ua - 1)

            ' The face tag follows the element order. With Nx=4, Ny=3, Nz=2, elements 1-8 are XZ0,
            ' 9-14 are YZ, 15-22 are XZ, 23-28 are YZ0 and 29 onward are XY.
            If (j <= Nx * Nz) Then
                face0 = "XZ0"
            ElseIf (j > Nx * Nz) And (j <= Nx * Nz + Ny * Nz) Then
                face0 = "YZ"
            ElseIf (j > Nx * Nz + Ny * Nz) And (j <= 2 * Nx * Nz + Ny * Nz) Then
                face0 = "XZ"
            ElseIf (j > 2 * Nx * Nz + Ny * Nz) And (j <= 2 * Nx * Nz + 2 * Ny * Nz) Then
                face0 = "YZ0"
            Else
                face0 = "XY"
            End If
            ' KK is indexed 0..23, with local DOF d of local node k at row 6*(k-1)+d.
            getKK(face0, twc, x1, y1, z1, x2, y2, z2, x3, y3, z3, x4, y4, z4, KK)
            ' Local nodes 1 to 4 of KK follow the order ENode1, ENode2, ENode3, ENode4, the same
            ' order used everywhere here.
            For k = 1 To 4
                If k = 1 Then
                    L = ENode1(j - 1)
                ElseIf k = 2 Then
                    L = ENode2(j - 1)
                ElseIf k = 3 Then
                    L = ENode3(j - 1)
                Else
                    L = ENode4(j - 1)
                End If
                For m = 1 To 4
                    If m = 1 Then
                        Lm = ENode1(j - 1)
                    ElseIf m = 2 Then
                        Lm = ENode2(j - 1)
                    ElseIf m = 3 Then
                        Lm = ENode3(j - 1)
                    Else
                        Lm = ENode4(j - 1)
                    End If
                    ' For a diagonal block, only the upper triangle is added. KK(a, b) with a <= b
                    ' goes to column b at offset b-a; for example, KK(1,3) lands at ePnt0(column
                    ' DOF 4)+2.
                    If k = m Then
                        GK0(ePnt0(1 + 6 * (L - 1))) = GK0(ePnt0(1 + 6 * (L - 1))) + KK(6 * (k - 1) + 0, 6 * (k - 1) + 0)
                        GK0(ePnt0(2 + 6 * (L - 1))) = GK0(ePnt0(2 + 6 * (L - 1))) + KK(6 * (k - 1) + 1, 6 * (k - 1) + 1)
                        GK0(ePnt0(2 + 6 * (L - 1)) + 1) = GK0(ePnt0(2 + 6 * (L - 1)) + 1) + KK(6 * (k - 1) + 0, 6 * (k - 1) + 1)
                        GK0(ePnt0(3 + 6 * (L - 1))) = GK0(ePnt0(3 + 6 * (L - 1))) + KK(6 * (k - 1) + 2, 6 * (k - 1) + 2)
                        GK0(ePnt0(3 + 6 * (L - 1)) + 1) = GK0(ePnt0(3 + 6 * (L - 1)) + 1) + KK(6 * (k - 1) + 1, 6 * (k - 1) + 2)
                        GK0(ePnt0(3 + 6 * (L - 1)) + 2) = GK0(ePnt0(3 + 6 * (L - 1)) + 2) + KK(6 * (k - 1) + 0, 6 * (k - 1) + 2)
                        GK0(ePnt0(4 + 6 * (L - 1))) = GK0(ePnt0(4 + 6 * (L - 1))) + KK(6 * (k - 1) + 3, 6 * (k - 1) + 3)
                        GK0(ePnt0(4 + 6 * (L - 1)) + 1) = GK0(ePnt0(4 + 6 * (L - 1)) + 1) + KK(6 * (k - 1) + 2, 6 * (k - 1) + 3)
                        GK0(ePnt0(4 + 6 * (L - 1)) + 2) = GK0(ePnt0(4 + 6 * (L - 1)) + 2) + KK(6 * (k - 1) + 1, 6 * (k - 1) + 3)
                        GK0(ePnt0(4 + 6 * (L - 1)) + 3) = GK0(ePnt0(4 + 6 * (L - 1)) + 3) + KK(6 * (k - 1) + 0, 6 * (k - 1) + 3)
                        GK0(ePnt0(5 + 6 * (L - 1))) = GK0(ePnt0(5 + 6 * (L - 1))) + KK(6 * (k - 1) + 4, 6 * (k - 1) + 4)
                        GK0(ePnt0(5 + 6 * (L - 1)) + 1) = GK0(ePnt0(5 + 6 * (L - 1)) + 1) + KK(6 * (k - 1) + 3, 6 * (k - 1) + 4)
                        GK0(ePnt0(5 + 6 * (L - 1)) + 2) = GK0(ePnt0(5 + 6 * (L - 1)) + 2) + KK(6 * (k - 1) + 2, 6 * (k - 1) + 4)
                        GK0(ePnt0(5 + 6 * (L - 1)) + 3) = GK0(ePnt0(5 + 6 * (L - 1)) + 3) + KK(6 * (k - 1) + 1, 6 * (k - 1) + 4)
                        GK0(ePnt0(5 + 6 * (L - 1)) + 4) = GK0(ePnt0(5 + 6 * (L - 1)) + 4) + KK(6 * (k - 1) + 0, 6 * (k - 1) + 4)
                        GK0(ePnt0(6 + 6 * (L - 1))) = GK0(ePnt0(6 + 6 * (L - 1))) + KK(6 * (k - 1) + 5, 6 * (k - 1) + 5)
                        GK0(ePnt0(6 + 6 * (L - 1)) + 1) = GK0(ePnt0(6 + 6 * (L - 1)) + 1) + KK(6 * (k - 1) + 4, 6 * (k - 1) + 5)
                        GK0(ePnt0(6 + 6 * (L - 1)) + 2) = GK0(ePnt0(6 + 6 * (L - 1)) + 2) + KK(6 * (k - 1) + 3, 6 * (k - 1) + 5)
                        GK0(ePnt0(6 + 6 * (L - 1)) + 3) = GK0(ePnt0(6 + 6 * (L - 1)) + 3) + KK(6 * (k - 1) + 2, 6 * (k - 1) + 5)
                        GK0(ePnt0(6 + 6 * (L - 1)) + 4) = GK0(ePnt0(6 + 6 * (L - 1)) + 4) + KK(6 * (k - 1) + 1, 6 * (k - 1) + 5)
                        GK0(ePnt0(6 + 6 * (L - 1)) + 5) = GK0(ePnt0(6 + 6 * (L - 1)) + 5) + KK(6 * (k - 1) + 0, 6 * (k - 1) + 5)
                    ElseIf (Lm > L) Then
                        For n = 0 To 5
                            GK0(ePnt0(1 + 6 * (Lm - 1)) + 6 * (Lm - L) - n) = GK0(ePnt0(1 + 6 * (Lm - 1)) + 6 * (Lm - L) - n) + KK(6 * (k - 1) + n, 6 * (m - 1) + 0)
                            GK0(ePnt0(2 + 6 * (Lm - 1)) + 1 + 6 * (Lm - L) - n) = GK0(ePnt0(2 + 6 * (Lm - 1)) + 1 + 6 * (Lm - L) - n) + KK(6 * (k - 1) + n, 6 * (m - 1) + 1)
                            GK0(ePnt0(3 + 6 * (Lm - 1)) + 2 + 6 * (Lm - L) - n) = GK0(ePnt0(3 + 6 * (Lm - 1)) + 2 + 6 * (Lm - L) - n) + KK(6 * (k - 1) + n, 6 * (m - 1) + 2)
                            GK0(ePnt0(4 + 6 * (Lm - 1)) + 3 + 6 * (Lm - L) - n) = GK0(ePnt0(4 + 6 * (Lm - 1)) + 3 + 6 * (Lm - L) - n) + KK(6 * (k - 1) + n, 6 * (m - 1) + 3)
                            GK0(ePnt0(5 + 6 * (Lm - 1)) + 4 + 6 * (Lm - L) - n) = GK0(ePnt0(5 + 6 * (Lm - 1)) + 4 + 6 * (Lm - L) - n) + KK(6 * (k - 1) + n, 6 * (m - 1) + 4)
                            GK0(ePnt0(6 + 6 * (Lm - 1)) + 5 + 6 * (Lm - L) - n) = GK0(ePnt0(6 + 6 * (Lm - 1)) + 5 + 6 * (Lm - L) - n) + KK(6 * (k - 1) + n, 6 * (m - 1) + 5)
                        Next
                    End If
                Next
            Next
        Next
        ' rw, the unit weight of water, scales every water term, both wall pressure and slab weight.
        rw = 10
        ' GP0 is cleared only over the 6*i active DOFs. Index 6*L-5, 6*L-4 and 6*L-3 are DOFs 1, 2
        ' and 3 of node L.
        For j = 1 To 6 * i
            GP0(j) = 0
        Next

        'for global force vector
        For j = 1 To 2 * Nx * Nz + 2 * Ny * Nz + (Nx + 2 * Ncx) * (Ny + 2 * Ncy)
            L = ENode1(j - 1)
            m = ENode2(j - 1)
            n = ENode3(j - 1)
            ua = ENode4(j - 1)
            x1 = NodeX(L - 1)
            y1 = NodeY(L - 1)
            z1 = NodeZ(L - 1)
            x2 = NodeX(m - 1)
            y2 = NodeY(m - 1)
            z2 = NodeZ(m - 1)
            x3 = NodeX(n - 1)
            y3 = NodeY(n - 1)
            z3 = NodeZ(n - 1)
            x4 = NodeX(ua - 1)
            y4 = NodeY(ua - 1)
            z4 = NodeZ(ua - 1)

            If (j <= Nx * Nz) Then
                twc = tw
                Area0 = Abs(x2 - x1) * Abs(z4 - z1)
            ElseIf (j > Nx * Nz) And (j <= Nx * Nz + Ny * Nz) Then
                twc = tw
                Area0 = Abs(y2 - y1) * Abs(z4 - z1)
            ElseIf (j > Nx * Nz + Ny * Nz) And (j <= 2 * Nx * Nz + Ny * Nz) Then
                twc = tw
                Area0 = Abs(x2 - x1) * Abs(z4 - z1)
            ElseIf (j > 2 * Nx * Nz + Ny * Nz) And (j <= 2 * Nx * Nz + 2 * Ny * Nz) Then
                twc = tw
                Area0 = Abs(y2 - y1) * Abs(z4 - z1)
            Else
                twc = ts
                Area0 = Abs(x2 - x1) * Abs(y4 - y1)
            End If

            ' Self weight goes on DOF 3 and is split equally over the four nodes. It scales by
            ' area, thickness and rc, with factor 0.000001.
            GP0(6 * L - 3) = GP0(6 * L - 3) - Area0 * twc * rc * 0.000001 / 4
            GP0(6 * m - 3) = GP0(6 * m - 3) - Area0 * twc * rc * 0.000001 / 4
            GP0(6 * n - 3) = GP0(6 * n - 3) - Area0 * twc * rc * 0.000001 / 4
            GP0(6 * ua - 3) = GP0(6 * ua - 3) - Area0 * twc * rc * 0.000001 / 4
            ' When optWater is checked, walls get water pressure. When it is not, walls get soil
            ' pressure in the opposite direction, and the slab loads also differ between the two
            ' branches.
            If optWater.Checked = True Then
                If (j <= Nx * Nz) Then
                    ' The pressure scales with hw minus the mean height of nodes 1 and 4, which is
                    ' (z1+z4)/2 divided by 1000. For example, with hw = 3, z1 = 0 and z4 = 1000,
                    ' the factor is 2.5, times Area0*rw/4000 per node.
                    GP0(6 * L - 4) = GP0(6 * L - 4) - 1 * Area0 * (hw - (z1 + z4) / 2000.0) * rw / 4000 'kN
                    GP0(6 * m - 4) = GP0(6 * m - 4) - 1 * Area0 * (hw - (z1 + z4) / 2000.0) * rw / 4000
                    GP0(6 * n - 4) = GP0(6 * n - 4) - 1 * Area0 * (hw - (z1 + z4) / 2000.0) * rw / 4000
                    GP0(6 * ua - 4) = GP0(6 * ua - 4) - 1 * Area0 * (hw - (z1 + z4) / 2000.0) * rw / 4000
                ElseIf (j > Nx * Nz) And (j <= Nx * Nz + Ny * Nz) Then
                    ' YZ panels push along +DOF 1, XZ0 panels along -DOF 2, XZ panels along +DOF 2
                    ' and YZ0 panels along -DOF 1, so opposite walls are loaded in opposite
                    ' directions.
                    GP0(6 * L - 5) = GP0(6 * L - 5) + 1 * Area0 * (hw - (z1 + z4) / 2000.0) * rw / 4000 'kN
                    GP0(6 * m - 5) = GP0(6 * m - 5) + 1 * Area0 * (hw - (z1 + z4) / 2000.0) * rw / 4000
                    GP0(6 * n - 5) = GP0(6 * n - 5) + 1 * Area0 * (hw - (z1 + z4) / 2000.0) * rw / 4000
                    GP0(6 * ua - 5) = GP0(6 * ua - 5) + 1 * Area0 * (hw - (z1 + z4) / 2000.0) * rw / 4000
                ElseIf (j > Nx * Nz + Ny * Nz) And (j <= 2 * Nx * Nz + Ny * Nz) Then
                    GP0(6 * L - 4) = GP0(6 * L - 4) + 1 * Area0 * (hw - (z1 + z4) / 2000.0) * rw / 4000 'kN
                    GP0(6 * m - 4) = GP0(6 * m - 4) + 1 * Area0 * (hw - (z1 + z4) / 2000.0) * rw / 4000
                    GP0(6 * n - 4) = GP0(6 * n - 4) + 1 * Area0 * (hw - (z1 + z4) / 2000.0) * rw / 4000
                    GP0(6 * ua - 4) = GP0(6 * ua - 4) + 1 * Area0 * (hw - (z1 + z4) / 2000.0) * rw / 4000
                ElseIf (j > 2 * Nx * Nz + Ny * Nz) And (j <= 2 * Nx * Nz + 2 * Ny * Nz) Then
                    GP0(6 * L - 5) = GP0(6 * L - 5) - 1 * Area0 * (hw - (z1 + z4) / 2000.0) * rw / 4000 'kN
                    GP0(6 * m - 5) = GP0(6 * m - 5) - 1 * Area0 * (hw - (z1 + z4) / 2000.0) * rw / 4000
                    GP0(6 * n - 5) = GP0(6 * n - 5) - 1 * Area0 * (hw - (z1 + z4) / 2000.0) * rw / 4000
                    GP0(6 * ua - 5) = GP0(6 * ua - 5) - 1 * Area0 * (hw - (z1 + z4) / 2000.0) * rw / 4000
                Else
                    ' The midpoint of diagonal nodes 1 and 3 decides whether a slab panel lies
                    ' within the 0..1000*Wx by 0..1000*Wy footprint.
                    x = (x1 + x3) / 2
                    y = (y1 + y3) / 2
                    If x < 0 Or y < 0 Or x > 1000.0 * Wx Or y > 1000.0 * Wy Then
                        ' Slab panels outside the footprint get no water weight.
                        GP0(6 * L - 3) = GP0(6 * L - 3) + 0
                        GP0(6 * m - 3) = GP0(6 * m - 3) + 0
                        GP0(6 * n - 3) = GP0(6 * n - 3) + 0
                        GP0(6 * ua - 3) = GP0(6 * ua - 3) + 0
                    Else
                        ' Inside the footprint, the full water depth hw presses down on DOF 3.
                        GP0(6 * L - 3) = GP0(6 * L - 3) - Area0 * hw * rw / 4000.0  'kN
                        GP0(6 * m - 3) = GP0(6 * m - 3) - Area0 * hw * rw / 4000.0
                        GP0(6 * n - 3) = GP0(6 * n - 3) - Area0 * hw * rw / 4000.0
                        GP0(6 * ua - 3) = GP0(6 * ua - 3) - Area0 * hw * rw / 4000.0
                    End If
                End If
            Else
                'if water option is not checked
                If (j <= Nx * Nz) Then
                    ' The soil load depends on the same mean height used for water, and its sign
                    ' on each face is the reverse of the water case.
                    Sol0 = getSoilLoad0((z1 + z4) / 2000.0)
                    GP0(6 * L - 4) = GP0(6 * L - 4) + 1 * Area0 * Sol0 / 4000.0 'kN
                    GP0(6 * m - 4) = GP0(6 * m - 4) + 1 * Area0 * Sol0 / 4000.0
                    GP0(6 * n - 4) = GP0(6 * n - 4) + 1 * Area0 * Sol0 / 4000.0
                    GP0(6 * ua - 4) = GP0(6 * ua - 4) + 1 * Area0 * Sol0 / 4000.0
                ElseIf (j > Nx * Nz) And (j <= Nx * Nz + Ny * Nz) Then
                    Sol0 = getSoilLoad0((z1 + z4) / 2000.0)
                    GP0(6 * L - 5) = GP0(6 * L - 5) - 1 * Area0 * Sol0 / 4000.0 'kn
                    GP0(6 * m - 5) = GP0(6 * m - 5) - 1 * Area0 * Sol0 / 4000.0
                    GP0(6 * n - 5) = GP0(6 * n - 5) - 1 * Area0 * Sol0 / 4000.0
                    GP0(6 * ua - 5) = GP0(6 * ua - 5) - 1 * Area0 * Sol0 / 4000.0
                ElseIf (j > Nx * Nz + Ny * Nz) And (j <= 2 * Nx * Nz + Ny * Nz) Then
                    Sol0 = getSoilLoad0((z1 + z4) / 2000.0)
                    GP0(6 * L - 4) = GP0(6 * L - 4) - 1 * Area0 * Sol0 / 4000.0 'kn
                    GP0(6 * m - 4) = GP0(6 * m - 4) - 1 * Area0 * Sol0 / 4000.0
                    GP0(6 * n - 4) = GP0(6 * n - 4) - 1 * Area0 * Sol0 / 4000.0
                    GP0(6 * ua - 4) = GP0(6 * ua - 4) - 1 * Area0 * Sol0 / 4000.0
                ElseIf (j > 2 * Nx * Nz + Ny * Nz) And (j <= 2 * Nx * Nz + 2 * Ny * Nz) Then
                    Sol0 = getSoilLoad0((z1 + z4) / 2000.0)
                    GP0(6 * L - 5) = GP0(6 * L - 5) + 1 * Area0 * Sol0 / 4000.0 'kn
                    GP0(6 * m - 5) = GP0(6 * m - 5) + 1 * Area0 * Sol0 / 4000.0
                    GP0(6 * n - 5) = GP0(6 * n - 5) + 1 * Area0 * Sol0 / 4000.0
                    GP0(6 * ua - 5) = GP0(6 * ua - 5) + 1 * Area0 * Sol0 / 4000.0
                Else
                    x = (x1 + x3) / 2
                    y = (y1 + y3) / 2
                    ' Without water, only slab panels outside the footprint are loaded, using
                    ' getSoilP0. Inside panels keep just their self weight.
                    If x < 0 Or y < 0 Or x > 1000.0 * Wx Or y > 1000.0 * Wy Then
                        Sol0 = getSoilP0()
                        GP0(6 * L - 3) = GP0(6 * L - 3) - Area0 * Sol0 / 4000.0  'kN
                        GP0(6 * m - 3) = GP0(6 * m - 3) - Area0 * Sol0 / 4000.0
                        GP0(6 * n - 3) = GP0(6 * n - 3) - Area0 * Sol0 / 4000.0
                        GP0(6 * ua - 3) = GP0(6 * ua - 3) - Area0 * Sol0 / 4000.0
                    End If
                End If
            End If
        Next

        ' The skyline matrix, load vector and pointer array go to ColSol with the DOF count 6*i,
        ' and the label reports Pass only when ColSol returns a positive value.
        If ColSol(GK0, GP0, ePnt0, 6 * i) > 0 Then
            mess0.Text = " Pass...."
        Else
            mess0.Text = " Doesn't Pass...."
        End If

    End Sub

#End Region

End Class
