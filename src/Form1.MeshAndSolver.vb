' Builds a shell mesh of four vertical rectangular faces (y=0, x=Wx*1000, y=Wy*1000, x=0) closed
' by a horizontal grid at z=0 that can reach past the faces, forms each 4-node element's 24x24
' stiffness in global axes, solves a banded symmetric system in place and draws contour lines.
' getNodeElement0 first calls getNxNy to set the spacings, lays out nodes face by face, merges
' coincident nodes through checkNode0 and then renumbers. getKK combines Trans0 with getLocKK for
' one element. ColSol factors and solves the skyline-stored system. The mesh methods share the
' form fields Wx, Wy, hw, Lx, Ly, Nx, Ny, Nz and the spacings and counts that getNxNy writes.
Imports System.Math
Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Fills Lamta0 as a 24x24 block-diagonal rotation matrix for a 4-node element with six DOF per
    ''' node: eight identical 3x3 blocks, a translation block and a rotation block for each node.
    ''' Arrays are reference types, so these writes reach the caller's array. Only nodes 1, 2 and 4
    ''' set the axes.
    ''' </summary>
    Private Sub Trans0(ByVal x1 As Single, ByVal y1 As Single, ByVal z1 As Single, ByVal x2 As Single, ByVal y2 As Single, ByVal z2 As Single, ByVal x4 As Single, ByVal y4 As Single, ByVal z4 As Single, ByVal Lamta0(,) As Double)
        Dim i, j As Integer

        For i = 0 To 23
            For j = 0 To 23
                Lamta0(i, j) = 0
            Next
        Next

        Dim lm, mm, nm, ln, mn, nn, lr, mr As Single

        ' Row 1 of each block is the unit vector from node 1 to node 2. Nodes 1 and 2 must differ,
        ' because mr is a divisor.
        mr = ((x2 - x1) ^ 2 + (y2 - y1) ^ 2 + (z2 - z1) ^ 2) ^ (1 / 2)
        lm = (x2 - x1) / mr
        mm = (y2 - y1) / mr
        nm = (z2 - z1) / mr

        ' Row 3 is the unit normal (P2-P1)x(P4-P1). Nodes 1, 2 and 4 must not be collinear, or lr
        ' is zero.
        lr = (((y2 - y1) * (z4 - z1) - (z2 - z1) * (y4 - y1)) ^ 2 + ((z2 - z1) * (x4 - x1) - (x2 - x1) * (z4 - z1)) ^ 2 + ((x2 - x1) * (y4 - y1) - (y2 - y1) * (x4 - x1)) ^ 2) ^ (1 / 2)
        ln = ((y2 - y1) * (z4 - z1) - (z2 - z1) * (y4 - y1)) / lr
        mn = ((z2 - z1) * (x4 - x1) - (x2 - x1) * (z4 - z1)) / lr
        nn = ((x2 - x1) * (y4 - y1) - (y2 - y1) * (x4 - x1)) / lr
        Dim ls, ms, ns As Single

        ' Row 2 is normal x row 1, which completes a right-handed triad. Example: P1=(0,0,0),
        ' P2=(1000,0,0), P4=(0,0,1000) gives row 1=(1,0,0), normal=(0,-1,0) and row 2=(0,0,1).
        ls = mn * nm - mm * nn
        ms = nn * lm - nm * ln
        ns = ln * mm - lm * mn

        ' Block i covers rows and columns 6i to 6i+5: the first three are translations and the
        ' last three are rotations of node i+1. Every entry outside these blocks keeps the zero
        ' written above.
        For i = 0 To 3
            Lamta0(0 + 6 * i, 0 + 6 * i) = lm
            Lamta0(0 + 6 * i, 1 + 6 * i) = mm
            Lamta0(0 + 6 * i, 2 + 6 * i) = nm
            Lamta0(1 + 6 * i, 0 + 6 * i) = ls
            Lamta0(1 + 6 * i, 1 + 6 * i) = ms
            Lamta0(1 + 6 * i, 2 + 6 * i) = ns
            Lamta0(2 + 6 * i, 0 + 6 * i) = ln
            Lamta0(2 + 6 * i, 1 + 6 * i) = mn
            Lamta0(2 + 6 * i, 2 + 6 * i) = nn

            Lamta0(3 + 6 * i, 3 + 6 * i) = lm
            Lamta0(3 + 6 * i, 4 + 6 * i) = mm
            Lamta0(3 + 6 * i, 5 + 6 * i) = nm
            Lamta0(4 + 6 * i, 3 + 6 * i) = ls
            Lamta0(4 + 6 * i, 4 + 6 * i) = ms
            Lamta0(4 + 6 * i, 5 + 6 * i) = ns
            Lamta0(5 + 6 * i, 3 + 6 * i) = ln
            Lamta0(5 + 6 * i, 4 + 6 * i) = mn
            Lamta0(5 + 6 * i, 5 + 6 * i) = nn
        Next
    End Sub
    ''' <summary>
    ''' Builds one element's global stiffness kk0. Trans0 gives the rotation, its transpose is
    ''' copied into LamtaT, getLocKK receives the two in-plane coordinates of the four nodes, and
    ''' two MUL8 calls combine LamtaT, LocKK0 and Lamta0 in that order.
    ''' </summary>
    Private Sub getKK(ByVal str1 As String, ByVal t As Single, ByVal x1 As Single, ByVal y1 As Single, ByVal z1 As Single, ByVal x2 As Single, ByVal y2 As Single, ByVal z2 As Single, ByVal x3 As Single, ByVal y3 As Single, ByVal z3 As Single, ByVal x4 As Single, ByVal y4 As Single, ByVal z4 As Single, ByVal kk0(,) As Double)
        Dim Lamta0(23, 23), LamtaT(23, 23), LocKK0(23, 23), A1(23, 23) As Double
        Dim i, j As Integer

        For i = 0 To 23
            For j = 0 To 23
                kk0(i, j) = 0
            Next
        Next
        Trans0(x1, y1, z1, x2, y2, z2, x4, y4, z4, Lamta0)

        'Transposed Lamta0
        For i = 0 To 23
            For j = 0 To 23
                LamtaT(i, j) = Lamta0(j, i)
            Next
        Next

        ' str1 picks the coordinate pair: "XZ"/"XZ0" uses x and z, "YZ"/"YZ0" uses y and z, and
        ' any other text uses x and y.
        If str1 = "XZ" Or str1 = "XZ0" Then
            getLocKK(t, x1, z1, x2, z2, x3, z3, x4, z4, LocKK0)
        ElseIf str1 = "YZ" Or str1 = "YZ0" Then
            getLocKK(t, y1, z1, y2, z2, y3, z3, y4, z4, LocKK0)
        Else
            getLocKK(t, x1, y1, x2, y2, x3, y3, x4, y4, LocKK0)
        End If
        ' A1 carries the intermediate result from the first MUL8 call into the second, so the two
        ' calls must stay in this order.
        MUL8(LamtaT, LocKK0, 24, 24, 24, A1)
        MUL8(A1, Lamta0, 24, 24, 24, kk0)
    End Sub
    ''' <summary>
    ''' Sets the element spacings by dividing each face size, times 1000, by its division count.
    ''' Example: Wx=10, Nx=10 gives Sx=1000.
    ''' </summary>
    Private Sub getNxNy()
        Sx = Wx * 1000.0 / Nx
        Sy = Wy * 1000.0 / Ny
        Sz = hw * 1000.0 / Nz

        ' The base reaches (Lx-Wx)*1000 past the faces in x, split evenly over Ncx cells on each
        ' side. It starts with 2 cells and switches to 4 when a cell would be wider than Sx.
        ' Example: Lx=14 gives Scx=4000/4=1000, so 2 cells stay. Lx=16 gives 6000/4=1500>1000, so
        ' Ncx=4 and Scx=750. When Ncx is 0, Scx keeps its old value, and no node formula reads it.
        If Lx - Wx <= 0 Then
            Ncx = 0
        Else
            Ncx = 2
            Scx = (Lx - Wx) * 1000.0 / (2 * Ncx)
            If Scx > Sx Then
                Ncx = 4
                Scx = (Lx - Wx) * 1000.0 / (2 * Ncx)
            End If
        End If

        If Ly - Wy <= 0 Then
            Ncy = 0
        Else
            Ncy = 2
            Scy = (Ly - Wy) * 1000.0 / (2 * Ncy)
            If Scy > Sy Then
                Ncy = 4
                Scy = (Ly - Wy) * 1000.0 / (2 * Ncy)
            End If
        End If
    End Sub
    ''' <summary>
    ''' Linear scan over the first N0 nodes. Returns the 1-based index of the first node lying
    ''' within 0.1 of the point in all three coordinates, or 0 when none does. N0=0 returns 0.
    ''' </summary>
    Private Function checkNode0(ByVal x0 As Single, ByVal y0 As Single, ByVal z0 As Single, ByVal N0 As Integer, ByVal NodeX() As Single, ByVal NodeY() As Single, ByVal NodeZ() As Single) As Integer
        Dim i As Integer
        checkNode0 = 0
        For i = 0 To N0 - 1
            If Abs(x0 - NodeX(i)) <= 0.1 And Abs(y0 - NodeY(i)) <= 0.1 And Abs(z0 - NodeZ(i)) <= 0.1 Then
                checkNode0 = i + 1
                Exit For
            End If
        Next
    End Function
    ''' <summary>
    ''' Returns the count of distinct nodes and fills the coordinate and element arrays. ENode1 to
    ''' ENode4 hold 1-based node numbers. Nodes are generated in five blocks. Each node is checked
    ''' against all nodes of earlier blocks, and NodeYN records the earlier match. Elements are then
    ''' built with matches substituted, and finally duplicate nodes are squeezed out.
    ''' </summary>
    Private Function getNodeElement0(ByVal NodeX() As Single, ByVal NodeY() As Single, ByVal NodeZ() As Single, ByVal NodeYN() As Integer, ByVal ENode1() As Integer, ByVal ENode2() As Integer, ByVal ENode3() As Integer, ByVal ENode4() As Integer) As Integer
        Dim i, j, k As Integer
        Dim N1, N2, N3, N4 As Integer
        Dim N0 As Integer

        getNxNy()
        N0 = 0
        ' The node arrays must hold at least 1431 entries, since this clear loop touches indices 0
        ' to 1430 regardless of the mesh size.
        For i = 0 To 1430
            NodeX(i) = 0
            NodeY(i) = 0
            NodeZ(i) = 0
            NodeYN(i) = 0
        Next
        ' Block 1 is the y=0 face, x-major with z inner. It has no earlier block, so every NodeYN
        ' here stays 0. That also keeps index 0 a non-duplicate, which the compaction loop relies
        ' on.
        For i = 1 To Nx + 1
            For j = 1 To Nz + 1
                k = (i - 1) * (Nz + 1) + j - 1
                NodeX(k) = (i - 1) * Sx
                NodeY(k) = 0
                NodeZ(k) = (j - 1) * Sz
                NodeYN(k) = 0
            Next
        Next
        N0 = (Nx + 1) * (Nz + 1)
        For i = 1 To Ny + 1
            For j = 1 To Nz + 1
                ' Blocks 2 to 4 (x=Wx*1000, y=Wy*1000, x=0) search only nodes of earlier blocks.
                ' Their shared edges and base corners therefore get NodeYN pointing at the first
                ' copy.
                k = (Nx + 1) * (Nz + 1) + (i - 1) * (Nz + 1) + j - 1
                NodeX(k) = Wx * 1000
                NodeY(k) = (i - 1) * Sy
                NodeZ(k) = (j - 1) * Sz
                NodeYN(k) = checkNode0(NodeX(k), NodeY(k), NodeZ(k), N0, NodeX, NodeY, NodeZ)
            Next
        Next
        N0 = (Nx + 1) * (Nz + 1) + (Ny + 1) * (Nz + 1)
        For i = 1 To Nx + 1
            For j = 1 To Nz + 1
                k = (Nx + 1) * (Nz + 1) + (Ny + 1) * (Nz + 1) + (i - 1) * (Nz + 1) + j - 1
                NodeX(k) = (i - 1) * Sx
                NodeY(k) = Wy * 1000
                NodeZ(k) = (j - 1) * Sz
                NodeYN(k) = checkNode0(NodeX(k), NodeY(k), NodeZ(k), N0, NodeX, NodeY, NodeZ)
            Next
        Next
        N0 = 2 * (Nx + 1) * (Nz + 1) + (Ny + 1) * (Nz + 1)
        For i = 1 To Ny + 1
            For j = 1 To Nz + 1
                k = 2 * (Nx + 1) * (Nz + 1) + (Ny + 1) * (Nz + 1) + (i - 1) * (Nz + 1) + j - 1
                NodeX(k) = 0
                NodeY(k) = (i - 1) * Sy
                NodeZ(k) = (j - 1) * Sz
                NodeYN(k) = checkNode0(NodeX(k), NodeY(k), NodeZ(k), N0, NodeX, NodeY, NodeZ)
            Next
        Next

        ' Block 5 is the z=0 base, row-major with x inner, (Nx+1+2Ncx) wide and (Ny+1+2Ncy) deep.
        ' Its nodes inside the footprint match the bottom nodes of the faces.
        N0 = 2 * (Nx + 1) * (Nz + 1) + 2 * (Ny + 1) * (Nz + 1)
        For i = 1 To Ny + 1 + 2 * Ncy
            For j = 1 To Nx + 1 + 2 * Ncx
                k = 2 * (Nx + 1) * (Nz + 1) + 2 * (Ny + 1) * (Nz + 1) + (i - 1) * (Nx + 1 + 2 * Ncx) + j - 1

                ' The x coordinate uses three bands: Ncx extension cells below 0, the Nx face
                ' cells, then Ncx cells past Nx*Sx. Example: Ncx=2, Scx=Sx=1000, Nx=10 gives j=1
                ' at -2000, j=3 at 0, j=13 at 10000 and j=15 at 12000.
                If Not j > Ncx Then
                    NodeX(k) = (j - 1) * Scx - Ncx * Scx
                ElseIf j > Ncx And j <= Ncx + Nx + 1 Then
                    NodeX(k) = (j - Ncx - 1) * Sx
                Else
                    NodeX(k) = Nx * Sx + (j - Ncx - Nx - 1) * Scx
                End If

                If Not i > Ncy Then
                    NodeY(k) = (i - 1) * Scy - Ncy * Scy
                ElseIf i > Ncy And i <= Ncy + Ny + 1 Then
                    NodeY(k) = (i - Ncy - 1) * Sy
                Else
                    NodeY(k) = Ny * Sy + (i - Ncy - Ny - 1) * Scy
                End If

                NodeZ(k) = 0
                NodeYN(k) = checkNode0(NodeX(k), NodeY(k), NodeZ(k), N0, NodeX, NodeY, NodeZ)
            Next
        Next
        N0 = 2 * (Nx + 1) * (Nz + 1) + 2 * (Ny + 1) * (Nz + 1) + (Nx + 1 + 2 * Ncx) * (Ny + 1 + 2 * Ncy)
        ' Face elements take corners (i-1,j), (i,j), (i,j+1), (i-1,j+1): along the face first,
        ' then up in z. Block 1 needs no NodeYN substitution.
        For i = 1 To Nx
            For j = 1 To Nz
                k = (i - 1) * Nz + j - 1
                ENode1(k) = (i - 1) * (Nz + 1) + j
                ENode2(k) = i * (Nz + 1) + j
                ENode3(k) = i * (Nz + 1) + j + 1
                ENode4(k) = (i - 1) * (Nz + 1) + j + 1
            Next
        Next
        For i = 1 To Ny
            For j = 1 To Nz
                k = Nx * Nz + (i - 1) * Nz + j - 1
                N1 = (Nx + 1) * (Nz + 1) + (i - 1) * (Nz + 1) + j
                N2 = (Nx + 1) * (Nz + 1) + i * (Nz + 1) + j
                N3 = (Nx + 1) * (Nz + 1) + i * (Nz + 1) + j + 1
                N4 = (Nx + 1) * (Nz + 1) + (i - 1) * (Nz + 1) + j + 1
                ' A corner that is a duplicate is replaced by the earlier node it matched. After
                ' this, no element refers to a node whose NodeYN is positive.
                If NodeYN(N1 - 1) > 0 Then
                    ENode1(k) = NodeYN(N1 - 1)
                Else
                    ENode1(k) = N1
                End If
                If NodeYN(N2 - 1) > 0 Then
                    ENode2(k) = NodeYN(N2 - 1)
                Else
                    ENode2(k) = N2
                End If
                If NodeYN(N3 - 1) > 0 Then
                    ENode3(k) = NodeYN(N3 - 1)
                Else
                    ENode3(k) = N3
                End If
                If NodeYN(N4 - 1) > 0 Then
                    ENode4(k) = NodeYN(N4 - 1)
                Else
                    ENode4(k) = N4
                End If
            Next
        Next
        For i = 1 To Nx
            For j = 1 To Nz
                k = Nx * Nz + Ny * Nz + (i - 1) * Nz + j - 1
                N1 = (Nx + 1) * (Nz + 1) + (Ny + 1) * (Nz + 1) + (i - 1) * (Nz + 1) + j
                N2 = (Nx + 1) * (Nz + 1) + (Ny + 1) * (Nz + 1) + i * (Nz + 1) + j
                N3 = (Nx + 1) * (Nz + 1) + (Ny + 1) * (Nz + 1) + i * (Nz + 1) + j + 1
                N4 = (Nx + 1) * (Nz + 1) + (Ny + 1) * (Nz + 1) + (i - 1) * (Nz + 1) + j + 1
                If NodeYN(N1 - 1) > 0 Then
                    ENode1(k) = NodeYN(N1 - 1)
                Else
                    ENode1(k) = N1
                End If
                If NodeYN(N2 - 1) > 0 Then
                    ENode2(k) = NodeYN(N2 - 1)
                Else
                    ENode2(k) = N2
                End If
                If NodeYN(N3 - 1) > 0 Then
                    ENode3(k) = NodeYN(N3 - 1)
                Else
                    ENode3(k) = N3
                End If
                If NodeYN(N4 - 1) > 0 Then
                    ENode4(k) = NodeYN(N4 - 1)
                Else
                    ENode4(k) = N4
                End If
            Next
        Next
        For i = 1 To Ny
            For j = 1 To Nz
                k = 2 * Nx * Nz + Ny * Nz + (i - 1) * Nz + j - 1
                N1 = 2 * (Nx + 1) * (Nz + 1) + (Ny + 1) * (Nz + 1) + (i - 1) * (Nz + 1) + j
                N2 = 2 * (Nx + 1) * (Nz + 1) + (Ny + 1) * (Nz + 1) + i * (Nz + 1) + j
                N3 = 2 * (Nx + 1) * (Nz + 1) + (Ny + 1) * (Nz + 1) + i * (Nz + 1) + j + 1
                N4 = 2 * (Nx + 1) * (Nz + 1) + (Ny + 1) * (Nz + 1) + (i - 1) * (Nz + 1) + j + 1
                If NodeYN(N1 - 1) > 0 Then
                    ENode1(k) = NodeYN(N1 - 1)
                Else
                    ENode1(k) = N1
                End If
                If NodeYN(N2 - 1) > 0 Then
                    ENode2(k) = NodeYN(N2 - 1)
                Else
                    ENode2(k) = N2
                End If
                If NodeYN(N3 - 1) > 0 Then
                    ENode3(k) = NodeYN(N3 - 1)
                Else
                    ENode3(k) = N3
                End If
                If NodeYN(N4 - 1) > 0 Then
                    ENode4(k) = NodeYN(N4 - 1)
                Else
                    ENode4(k) = N4
                End If
            Next
        Next
        ' Base elements run row by row. Corner order is (row i-1, col j), (i-1, j+1), (i, j+1),
        ' (i, j), so the corners go +x then +y.
        For i = 1 To Ny + 2 * Ncy
            For j = 1 To Nx + 2 * Ncx
                k = 2 * Nx * Nz + 2 * Ny * Nz + (i - 1) * (Nx + 2 * Ncx) + j - 1
                N1 = 2 * (Nx + 1) * (Nz + 1) + 2 * (Ny + 1) * (Nz + 1) + (i - 1) * (Nx + 1 + 2 * Ncx) + j
                N2 = 2 * (Nx + 1) * (Nz + 1) + 2 * (Ny + 1) * (Nz + 1) + (i - 1) * (Nx + 1 + 2 * Ncx) + j + 1
                N3 = 2 * (Nx + 1) * (Nz + 1) + 2 * (Ny + 1) * (Nz + 1) + i * (Nx + 1 + 2 * Ncx) + j + 1
                N4 = 2 * (Nx + 1) * (Nz + 1) + 2 * (Ny + 1) * (Nz + 1) + i * (Nx + 1 + 2 * Ncx) + j

                If NodeYN(N1 - 1) > 0 Then
                    ENode1(k) = NodeYN(N1 - 1)
                Else
                    ENode1(k) = N1
                End If

                If NodeYN(N2 - 1) > 0 Then
                    ENode2(k) = NodeYN(N2 - 1)
                Else
                    ENode2(k) = N2
                End If

                If NodeYN(N3 - 1) > 0 Then
                    ENode3(k) = NodeYN(N3 - 1)
                Else
                    ENode3(k) = N3
                End If

                If NodeYN(N4 - 1) > 0 Then
                    ENode4(k) = NodeYN(N4 - 1)
                Else
                    ENode4(k) = N4
                End If
            Next
        Next
        ' N4 is reused here as the total element count: the four faces plus the base cells.
        N4 = 2 * Nx * Nz + 2 * Ny * Nz + (Nx + 2 * Ncx) * (Ny + 2 * Ncy)

        Dim k1 As Integer
        ' Each pass removes the first remaining duplicate by shifting all later nodes down one
        ' slot. Element references above it are then lowered by one so they still name the same
        ' nodes. No element still refers to the removed node, because the substitution above
        ' already redirected those references.
        Do
            k1 = 0
            For i = 0 To N0 - 1
                If NodeYN(i) > 0 Then
                    k1 = i
                    Exit For
                End If
            Next
            ' k1=0 can only mean no duplicate was found, since node 0 is never one.
            If k1 <= 0 Then
                Exit Do
            End If
            For j = k1 + 1 To N0 - 1
                NodeX(j - 1) = NodeX(j)
                NodeY(j - 1) = NodeY(j)
                NodeZ(j - 1) = NodeZ(j)
                NodeYN(j - 1) = NodeYN(j)
            Next
            N0 = N0 - 1
            ' Example: removing 1-based node 6 turns references 7, 8 and so on into 6, 7 and so
            ' on, and leaves references 1 to 5 alone.
            For j = 1 To N4
                If ENode1(j - 1) > k1 + 1 Then
                    ENode1(j - 1) = ENode1(j - 1) - 1
                End If
                If ENode2(j - 1) > k1 + 1 Then
                    ENode2(j - 1) = ENode2(j - 1) - 1
                End If
                If ENode3(j - 1) > k1 + 1 Then
                    ENode3(j - 1) = ENode3(j - 1) - 1
                End If
                If ENode4(j - 1) > k1 + 1 Then
                    ENode4(j - 1) = ENode4(j - 1) - 1
                End If
            Next
        Loop

        ' N0 is now the number of distinct nodes, and the arrays are compact up to N0-1.
        getNodeElement0 = N0
    End Function
    ''' <summary>
    ''' True only when the text is numeric and its value is strictly positive.
    ''' </summary>
    Public Function ckMore0(ByVal text1 As String) As Boolean
        ckMore0 = True
        If Not IsNumeric(text1) Or Val(text1) <= 0 Then ckMore0 = False
    End Function
    ''' <summary>
    ''' Like ckMore0, except that zero is also accepted.
    ''' </summary>
    Public Function ckMoreE0(ByVal Text1 As String) As Boolean
        ckMoreE0 = True
        If Not IsNumeric(Text1) Or Val(Text1) < 0 Then ckMoreE0 = False
    End Function
    ''' <summary>
    ''' In-place LDL-transpose factorization and solve of a symmetric matrix in skyline storage,
    ''' with all arrays 1-based. MaxA(K) is the position of diagonal K in A, and MaxA(Neq+1) is one
    ''' past the end. Column K's entries above the diagonal follow it, nearest row first. Example:
    ''' with heights 0, 1, 2, MaxA=(1,2,4,7): A(3) holds k12, A(5) holds k23 and A(6) holds k13.
    ''' Returns 1 with the solution in V, or 0 as soon as a pivot is not positive.
    ''' </summary>
    Private Function ColSol(ByVal A() As Double, ByVal V() As Double, ByVal MaxA() As Integer, ByVal Neq As Integer) As Integer
        Dim K0, KL, L0, L1, M0, M1, MH, NK, K, j, KK, LL, m As Integer
        Dim C, D0 As Double
        For K = 1 To Neq
            'Start & End position of the height
            K0 = MaxA(K)
            KL = K0 + 1
            L0 = MaxA(K + 1) - 1
            L1 = L0 - KL

            ' L1 is the column height minus 1. If it is below 0, the column has no entries above
            ' the diagonal and only the pivot test applies. If it is 0, the single entry needs no
            ' reduction before the division step.
            If L1 < 0 Then

            Else
                If L1 = 0 Then

                Else
                    '>>Height of Line k
                    MH = K - L1
                    M0 = 0
                    M1 = L0
                    ' Each entry below the top of column K is reduced by the dot product with
                    ' earlier columns over their overlapping heights, NK=min(M0, LL). Example,
                    ' from the storage sample: K=3 reduces A(5) by A(3)*A(6).
                    For j = 1 To L1
                        M0 = M0 + 1
                        M1 = M1 - 1
                        KK = MaxA(MH)
                        LL = MaxA(MH + 1) - KK - 1
                        If LL > 0 Then
                            NK = M0
                            If LL < M0 Then NK = LL
                            C = 0
                            For m = 1 To NK
                                C = C + A(KK + m) * A(M1 + m)
                            Next
                            A(M1) = A(M1) - C
                        End If
                        MH = MH + 1
                    Next
                End If
                MH = K
                D0 = 0
                ' Divides each entry by its row's pivot to get the L factor, and sums entry times
                ' factor in D0 to reduce the diagonal to D(K).
                For m = KL To L0
                    MH = MH - 1
                    KK = MaxA(MH)
                    C = A(m) / A(KK)
                    D0 = D0 + C * A(m)
                    A(m) = C
                Next
                A(K0) = A(K0) - D0
            End If

            ' A non-positive pivot stops the factorization. The failure text goes to mess0, A is
            ' left partly factored and V is left unsolved.
            If A(K0) <= 0 Then
                mess0.Text = " Doesn't pass..."
                ColSol = 0
                Exit Function
            End If
        Next

        ' Forward reduction: each V(K) loses the L-weighted sum of the already-reduced rows above
        ' it in the column.
        For K = 1 To Neq
            KL = MaxA(K) + 1
            K0 = MaxA(K + 1) - 1
            If K0 - KL < 0 Then
            Else
                MH = K
                C = 0
                For m = KL To K0
                    MH = MH - 1
                    C = C + A(m) * V(MH)
                Next
                V(K) = V(K) - C
            End If
        Next

        ' Divides by the diagonal factor D.
        For K = 1 To Neq
            KL = MaxA(K)
            V(K) = V(K) / A(KL)
        Next

        ' Back substitution runs from the last equation up to the second, pushing each solved V(K)
        ' into the rows above. A single equation needs none.
        If Neq = 1 Then

        Else
            K = Neq
            For j = 2 To Neq
                KL = MaxA(K) + 1
                K0 = MaxA(K + 1) - 1
                If K0 - KL < 0 Then
                Else
                    MH = K
                    For m = KL To K0
                        MH = MH - 1
                        V(MH) = V(MH) - A(m) * V(K)
                    Next
                End If
                K = K - 1
            Next
        End If
        ColSol = 1
    End Function

    ''' <summary>
    ''' Runs action0 only when both input checks pass. It then locks the inputs by disabling the
    ''' panels and options, sets State0 to 1 and shows bnunLock.
    ''' </summary>
    Private Sub bnApply_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bnApply.Click
        If Not ckInput0() Then Exit Sub
        If Not ckSoilH0() Then Exit Sub
        action0()
        State0 = 1
        Panel1.Enabled = False
        Panel2.Enabled = False
        Panel3.Enabled = False
        Panel5.Enabled = False
        optSoil.Enabled = False
        optWater.Enabled = False
        bnApply.Enabled = False
        ddlLay.Enabled = False
        Label35.Enabled = False
        bnunLock.Visible = True
    End Sub

    ''' <summary>
    ''' Undoes the lock from bnApply_Click: clears the message, re-enables the inputs, selects
    ''' optWater and sets State0 back to 0.
    ''' </summary>
    Private Sub bnunLock_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bnunLock.Click
        mess0.Text = ""
        Label35.Enabled = True
        Panel1.Enabled = True
        Panel2.Enabled = True
        Panel3.Enabled = True
        Panel5.Enabled = True
        optWater.Enabled = True
        optSoil.Enabled = True
        bnApply.Enabled = True
        ddlLay.Enabled = True
        bnunLock.Visible = False
        optWater.Checked = True
        State0 = 0
    End Sub

    ''' <summary>
    ''' Draws contour lines by splitting each grid cell into four triangles around its centre. The
    ''' centre value is the average of the four corners. For every level inside the cell's range,
    ''' one segment is drawn per triangle the level crosses. x and y go to DrawLine unchanged, so
    ''' they must already be drawing coordinates.
    ''' </summary>
    Public Sub Conrec(ByVal pic0 As System.Drawing.Graphics, ByVal z(,) As Single, ByVal x() As Single, ByVal y() As Single, ByVal nc As Integer, ByVal contour() As Single, ByVal ilb As Integer, ByVal iub As Integer, ByVal jlb As Integer, ByVal jub As Integer)
        '
        '  z        ==> two dimensional array containing the data to be contoured
        '  x        ==> an array dimensioned x[ilb..iub] containing the x coordinates
        '               of the lines z[i][j] where  x(i) < x(i+1) for all i
        '  y        ==> an array dimensioned y[jlb..jub] containing the y coordinates
        '               of the lines z[i][j]  where y(j) < y(j+1) for all j
        '  ilb,iub  ==> the lower and upper x indices (ilb < iub)
        '  jlb,jub  ==> the lower and upper y indices (jlb < jub)
        '  contour  ==> array of contour levels 
        '

        Dim pen0 As System.Drawing.Pen = New System.Drawing.Pen(System.Drawing.Color.Blue, 2)
        Dim h(5) As Single, i, j As Integer
        Dim m1, m2, m3 As Integer
        Dim temp1, temp2 As Double
        Dim xh(5) As Single, yh(5) As Single
        Dim sh(5) As Integer
        Dim xxmin, xxmax As Single
        Dim xc1, yc1, xc2, yc2 As Single
        Dim m, k As Integer
        Dim caseValue As Integer
        Dim im(0 To 4) As Integer
        Dim jm(0 To 4) As Integer

        ' A cell whose largest corner value reaches 10^37 is skipped entirely.
        Dim X0 As Double = 10 ^ 37
        ' im and jm give the corner offsets for h(1) to h(4): (i,j), (i+1,j), (i+1,j+1), (i,j+1).
        ' Entry 4 is never read.
        im(0) = 0
        im(1) = 1
        im(2) = 1
        im(3) = 0
        jm(0) = 0
        jm(1) = 0
        jm(2) = 1
        jm(3) = 1
        ' castab is indexed by sign+1 of (corner m1, centre, corner m3) and picks a drawing case.
        ' 0 means no segment. 1 to 3 mean two vertices lie on the level. 4 to 6 mean one vertex
        ' lies on the level and the opposite edge is crossed. 7 to 9 mean two edges are crossed.
        Dim castab(3, 3, 3) As Integer
        castab(0, 0, 0) = 0
        castab(0, 0, 1) = 0
        castab(0, 0, 2) = 8
        castab(0, 1, 0) = 0
        castab(0, 1, 1) = 2
        castab(0, 1, 2) = 5
        castab(0, 2, 0) = 7
        castab(0, 2, 1) = 6
        castab(0, 2, 2) = 9
        castab(1, 0, 0) = 0
        castab(1, 0, 1) = 3
        castab(1, 0, 2) = 4
        castab(1, 1, 0) = 1
        castab(1, 1, 1) = 3
        castab(1, 1, 2) = 1
        castab(1, 2, 0) = 4
        castab(1, 2, 1) = 3
        castab(1, 2, 2) = 0
        castab(2, 0, 0) = 9
        castab(2, 0, 1) = 6
        castab(2, 0, 2) = 7
        castab(2, 1, 0) = 5
        castab(2, 1, 1) = 2
        castab(2, 1, 2) = 0
        castab(2, 2, 0) = 8
        castab(2, 2, 1) = 0
        castab(2, 2, 2) = 0
        ' nc=0 draws nothing. The levels are expected in ascending order, because contour(0) and
        ' contour(nc-1) bound the range test.
        If nc <> 0 Then
            For j = (jub - 1) To jlb Step -1
                For i = ilb To iub - 1
                    temp1 = Min99(z(i, j), z(i, j + 1))
                    temp2 = Min99(z(i + 1, j), z(i + 1, j + 1))
                    xxmin = Min99(temp1, temp2)
                    temp1 = Max99(z(i, j), z(i, j + 1))
                    temp2 = Max99(z(i + 1, j), z(i + 1, j + 1))
                    xxmax = Max99(temp1, temp2)
                    ' A level exactly equal to the cell maximum is not drawn for that cell, while
                    ' one equal to the minimum is.
                    If xxmax >= contour(0) And xxmin <= contour((nc - 1)) And xxmax < X0 Then
                        For k = 0 To nc - 1
                            If contour(k) >= xxmin And contour(k) < xxmax Then
                                m = 4
                                ' m counts down from 4, so all four corner values exist before
                                ' h(0) averages them.
                                Do While m > -1
                                    If m > 0 Then
                                        h(m) = z(i + im((m - 1)), j + jm((m - 1))) - contour(k)
                                        xh(m) = x(i + im((m - 1)))
                                        yh(m) = y(j + jm((m - 1)))
                                    Else
                                        h(0) = 0.25 * (h(1) + h(2) + h(3) + h(4))
                                        xh(0) = 0.5 * (x(i) + x(i + 1))
                                        yh(0) = 0.5 * (y(j) + y(j + 1))
                                    End If
                                    If h(m) > 0.0 Then
                                        sh(m) = 1
                                    ElseIf h(m) < 0.0 Then
                                        sh(m) = -1
                                    Else
                                        sh(m) = 0
                                    End If
                                    m = m - 1
                                Loop
                                m = 1

                                Do While m <= 4

                                    m1 = m
                                    m2 = 0
                                    If m <> 4 Then
                                        m3 = m + 1
                                    Else
                                        m3 = 1
                                    End If

                                    ' m2 is always the centre, so each pass handles the triangle
                                    ' of corners m and m+1, wrapping 4 back to 1.
                                    caseValue = castab(sh(m1) + 1, sh(m2) + 1, sh(m3) + 1)
                                    If caseValue <> 0 Then
                                        Select Case caseValue
                                            ' Cases 1 to 3 join two vertices that lie on the
                                            ' level.
                                            Case 1
                                                xc1 = xh(m1)
                                                yc1 = yh(m1)
                                                xc2 = xh(m2)
                                                yc2 = yh(m2)
                                            Case 2
                                                xc1 = xh(m2)
                                                yc1 = yh(m2)
                                                xc2 = xh(m3)
                                                yc2 = yh(m3)
                                            Case 3
                                                xc1 = xh(m3)
                                                yc1 = yh(m3)
                                                xc2 = xh(m1)
                                                yc2 = yh(m1)
                                            ' Cases 4 to 6 join a vertex on the level to the zero
                                            ' point of the opposite edge, found by linear
                                            ' interpolation. The divisor is nonzero because those
                                            ' two ends have opposite signs.
                                            Case 4
                                                xc1 = xh(m1)
                                                yc1 = yh(m1)
                                                xc2 = (h(m3) * xh(m2) - h(m2) * xh(m3)) / (h(m3) - h(m2))
                                                yc2 = (h(m3) * yh(m2) - h(m2) * yh(m3)) / (h(m3) - h(m2))
                                            Case 5
                                                xc1 = xh(m2)
                                                yc1 = yh(m2)
                                                xc2 = (h(m1) * xh(m3) - h(m3) * xh(m1)) / (h(m1) - h(m3))
                                                yc2 = (h(m1) * yh(m3) - h(m3) * yh(m1)) / (h(m1) - h(m3))
                                            Case 6
                                                xc1 = xh(m3)
                                                yc1 = yh(m3)
                                                xc2 = (h(m2) * xh(m1) - h(m1) * xh(m2)) / (h(m2) - h(m1))
                                                yc2 = (h(m2) * yh(m1) - h(m1) * yh(m2)) / (h(m2) - h(m1))
                                            ' Cases 7 to 9 join the zero points of two edges.
                                            ' Example: h=-1 at x=0 and h=3 at x=4 give
                                            ' (3*0-(-1)*4)/(3+1)=1, where the linear value is
                                            ' zero.
                                            Case 7
                                                xc1 = (h(m2) * xh(m1) - h(m1) * xh(m2)) / (h(m2) - h(m1))
                                                yc1 = (h(m2) * yh(m1) - h(m1) * yh(m2)) / (h(m2) - h(m1))
                                                xc2 = (h(m3) * xh(m2) - h(m2) * xh(m3)) / (h(m3) - h(m2))
                                                yc2 = (h(m3) * yh(m2) - h(m2) * yh(m3)) / (h(m3) - h(m2))
                                            Case 8
                                                xc1 = (h(m3) * xh(m2) - h(m2) * xh(m3)) / (h(m3) - h(m2))
                                                yc1 = (h(m3) * yh(m2) - h(m2) * yh(m3)) / (h(m3) - h(m2))
                                                xc2 = (h(m1) * xh(m3) - h(m3) * xh(m1)) / (h(m1) - h(m3))
                                                yc2 = (h(m1) * yh(m3) - h(m3) * yh(m1)) / (h(m1) - h(m3))
                                            Case 9
                                                xc1 = (h(m1) * xh(m3) - h(m3) * xh(m1)) / (h(m1) - h(m3))
                                                yc1 = (h(m1) * yh(m3) - h(m3) * yh(m1)) / (h(m1) - h(m3))
                                                xc2 = (h(m2) * xh(m1) - h(m1) * xh(m2)) / (h(m2) - h(m1))
                                                yc2 = (h(m2) * yh(m1) - h(m1) * yh(m2)) / (h(m2) - h(m1))
                                        End Select
                                        ' The colour follows the level index: levels 0 to 8 each
                                        ' get their own colour, and every later level is black.
                                        If k = 0 Then
                                            pen0.Color = System.Drawing.Color.Blue
                                        ElseIf k = 1 Then
                                            pen0.Color = System.Drawing.Color.Green
                                        ElseIf k = 2 Then
                                            pen0.Color = System.Drawing.Color.Cyan
                                        ElseIf k = 3 Then
                                            pen0.Color = System.Drawing.Color.Red
                                        ElseIf k = 4 Then
                                            pen0.Color = System.Drawing.Color.Magenta
                                        ElseIf k = 5 Then
                                            pen0.Color = System.Drawing.Color.Brown
                                        ElseIf k = 6 Then
                                            pen0.Color = System.Drawing.Color.Gold
                                        ElseIf k = 7 Then
                                            pen0.Color = System.Drawing.Color.LightBlue
                                        ElseIf k = 8 Then
                                            pen0.Color = System.Drawing.Color.Orange
                                        Else
                                            pen0.Color = System.Drawing.Color.Black
                                        End If
                                        pic0.DrawLine(pen0, xc1, yc1, xc2, yc2)
                                    End If

                                    m = m + 1
                                Loop
                            End If
                        Next
                    End If
                Next
            Next
        End If
        ' The single pen is recoloured for each segment and released only after all drawing.
        pen0.Dispose()
    End Sub
    ''' <summary>
    ''' On equal values either argument is the same. If a comparison involves NaN it is false, so
    ''' Min99 returns v2 and Max99 returns v1.
    ''' </summary>
    Public Function Min99(ByVal v1 As Double, ByVal v2 As Double) As Double
        If v1 < v2 Then Return v1 Else Return v2
    End Function
    Public Function Max99(ByVal v1 As Double, ByVal v2 As Double) As Double
        If v1 < v2 Then Return v2 Else Return v1
    End Function


End Class
