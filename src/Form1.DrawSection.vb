Option Strict Off
Option Explicit On

Partial Public Class Form1
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Draws one view into picPlan0, chosen by two lists. ddlCase picks the view: 0 draws the plan
    ''' and two elevations, 1 numbers the mesh, 2 writes the soil or water load on each element, and
    ''' 3 to 11 plot a computed result. ddlPlane picks the surface: 0 is the wall XZ at Y=0, 1 the
    ''' wall YZ at X=Wx, 2 the wall XZ at Y=Wy, 3 the wall YZ at X=0, and 4 the base slab XY at Z=0.
    ''' Mesh coordinates xe, ye and ze are in millimetres. Lx, Ly, Wx, Wy, hw, ha and the soil layer
    ''' heights are in metres, and tw and ts are in millimetres, which is why so many positions
    ''' multiply or divide by 1000.
    ''' </summary>
    Private Sub drawSection()
        ' X to X3 and Y to Y3 hold the screen positions of an element's four corners, Node1 to
        ' Node4 in that order. X0 and Y0 anchor the current drawing. In the mesh views they are
        ' the screen point of the model origin or of the slab edge. In the general arrangement
        ' they are the centre of whichever drawing is being laid out. Every branch sets them
        ' before it reads them.
        Dim X, X1, X2, X3, Y, Y1, Y2, Y3, X0, Y0 As Single
        ' X6 to X9 and Y7 to Y9 are scratch points read only by the ground line, the surcharge
        ' arrows and the water-level bars in the general arrangement. No mesh, load or result view
        ' touches them.
        Dim X6, X7, Y7, X8, Y8, X9, Y9 As Single
        ' xi and yi take an element centre in model millimetres, not pixels. That lets the slab
        ' load views compare them directly against 0, Wx * 1000 and Wy * 1000 in the footprint
        ' test.
        Dim xi, yi As Single

        Dim RunFont As Font
        ' 7-point font for the many node and load labels. The larger bold fonts are for titles and
        ' legend values.
        RunFont = New Font("times new roman", 7, FontStyle.Regular)
        ' In the contour pass U, V, DX and DY receive the values at Node1, Node2, Node3 and Node4,
        ' in that order. fW and fD are an element's height and width in model millimetres, and
        ' they become pixels only when multiplied by Scale in DrawRectangle.
        Dim U, V, DX, DY, fW, fD As Single, Scale As Single
        Dim I, Ix, Iy As Integer
        ' nNode receives the return value of getNodeElement0 in every branch that fetches the
        ' mesh.
        Dim nNode As Integer
        ' n1 and n4 are the node numbers of an element's Node1 and Node4 in the wall load views.
        ' Their two heights are averaged to place the element vertically before the soil or water
        ' value is worked out.
        Dim n1, n4 As Integer
        ' z1 and z2 hold heights in model millimetres, copied from ze. pressure is the one value
        ' written at an element's centre in the load views; every load title labels it in kPa.
        Dim z1, z2, pressure As Single
        ' aMax, aMin and levelStep are Single, so the Double values in xDef, oForce and doActForce
        ' are narrowed when they are folded into the range and when the levels are built from it.
        Dim aMax, aMin, levelStep As Single
        Dim drawFont0 As System.Drawing.Font
        Dim drawFont2 As System.Drawing.Font
        ' g stays Nothing until CreateGraphics runs. The release block tests for that, so the
        ' early exits through GoTo release0, which jump past CreateGraphics, still reach the pen
        ' and font disposal without calling Dispose on Nothing.
        Dim g As System.Drawing.Graphics
        ' myPen draws the axis arms, every element outline, the soil outline in the plan, the slab
        ' outlines and the ground details. greenPen draws the wall lines in the general
        ' arrangement, and lightBluePen draws the level line and the three bars under it.
        Dim myPen As Pen
        Dim greenPen As Pen
        Dim lightBluePen As Pen

        ' drawFont0 is used for every view title and the general arrangement captions. drawFont2
        ' is used only for the ten legend values across the top of the result views.
        drawFont0 = New Font("Arial", 10, System.Drawing.FontStyle.Bold)
        drawFont2 = New Font("Arial", 10, System.Drawing.FontStyle.Bold)

        myPen = New Pen(Color.Black, 1)
        greenPen = New Pen(Color.Green, 1)
        lightBluePen = New Pen(Color.LightBlue, 1)
        ' thickPen is the only 2-pixel pen here. It is used once, for the small circle that marks
        ' the model origin in the plan.
        Dim thickPen As Pen = New Pen(Color.Magenta, 2)
        ' The mesh arrays hold 1431 entries (indices 0 to 1430), so the model may have at most
        ' 1431 nodes and 1431 elements. Element numbers and node numbers are both 1-based, so
        ' every lookup subtracts one twice. For example, xe(Node1(I - 1) - 1) is the x of the
        ' first node of element I.
        Dim xe(1430) As Single
        Dim ye(1430) As Single
        Dim ze(1430) As Single
        Dim NodeNumber(1430) As Integer
        ' Node1 to Node4 keep each element's corners in a fixed order. This method treats Node1
        ' and Node3 as diagonally opposite, Node2 as the neighbour along the view's horizontal
        ' axis and Node4 as the neighbour along its vertical axis. The outline anchor, the element
        ' centres and the contour grid fill below all rely on that order.
        Dim Node1(1430) As Integer
        Dim Node2(1430) As Integer
        Dim Node3(1430) As Integer
        Dim Node4(1430) As Integer
        ' xDef holds one deflection per node at index n - 1, filled by getDef0 for the surface
        ' named by its key. Each plane branch reads it only through the nodes of its own element
        ' block.
        Dim xDef(1430) As Double
        ' Five result values per node, stored as one block: node n uses indices 5n-5 to 5n-1. With
        ' 1431 nodes the top index is 7154, which is inside the 7200 bound.
        Dim oForce(7200) As Double
        ' Three values per node, at indices 3n-3 to 3n-1. With 1431 nodes the top index is 4292,
        ' which is inside the 4300 bound.
        Dim doActForce(4300) As Double
        ' zV holds the ten contour levels handed to Conrec. The same ten values are printed
        ' afterwards as the coloured legend row, so the row always shows the levels of the plane
        ' just drawn.
        Dim zV(9) As Single
        ' Grid of node values for the contours, indexed from 0 to 20 in each direction. The grid
        ' has one more point than elements along each side. So Nx + 2*Ncx, Ny + 2*Ncy, Nx, Ny and
        ' Nz must each be at most 20, and xX and yY share the same limit.
        Dim zZ(20, 20) As Single
        ' xX(k) is the screen x of grid column k and yY(k) the screen y of grid row k. Both are
        ' computed with X0, Y0 and Scale, so the positions handed to Conrec are already in pixels.
        Dim xX(20) As Single
        Dim yY(20) As Single
        'Read Input
        If Not ckInput0() Then
            ' Leaving here skips readinput0, the soil check and CreateGraphics, so the release
            ' block finds g still Nothing.
            GoTo release0
        Else
            ' readinput0 runs only after ckInput0 has accepted the input, and ckSoilH0 is called
            ' after readinput0 has run.
            Call readinput0()
        End If
        ' A False from ckSoilH0 ends the method before any drawing, just as rejected input does,
        ' so the old picture stays on screen.
        If Not ckSoilH0() Then GoTo release0
        ' Drawing goes straight onto the control's surface rather than into a kept image. Anything
        ' that repaints picPlan0 wipes it until this method runs again. Both input checks come
        ' before this line, so rejected input leaves the previous drawing on screen.
        g = picPlan0.CreateGraphics
        ' Clears the previous view so that changing the case or the plane does not draw on top of
        ' the old picture.
        g.Clear(Color.White)
        ' Axis legends are drawn for every view except case 0, which draws its own legend further
        ' down.
        If ddlCase.SelectedIndex <> 0 Then
            ' Nothing in the legend block reads Scale, X0 or Y0. Every branch below that draws the
            ' mesh, the loads or the general arrangement sets all three again before using them.
            If Ly > Lx Then
                Scale = 680 / Ly / 1000 / 1.2
            Else
                Scale = 680 / (Lx) / 1000 / 1.2
            End If
            ' 340 is half of the 680 pixels that every Scale formula fits the drawing into, so
            ' (340, 340) is the canvas centre, and the origin shifts below are measured from it.
            X0 = 340
            Y0 = 340
            X0 = X0 - Wx * 1000 / 2 * Scale
            Y0 = Y0 + Wy * 1000 / 2 * Scale
            ' Global axes sit at the bottom left with 30-pixel arms. The local axes sit at (590,
            ' 650) and the title lies between them at (180, 630).
            X = 20
            ' The labels sit 35 pixels right of the corner and 45 pixels above it, just past the
            ' arrow tips at 30 pixels.
            Y = 650
            'draw coordination 
            g.DrawLine(myPen, X, Y, X + 30, Y)
            g.DrawLine(myPen, X, Y, X, Y - 30)
            ' DrawArrow puts a head on the free end of each arm: angle 0 at the end of the
            ' horizontal arm and 90 at the top of the vertical one.
            DrawArrow(g, X + 30, Y, 0, 1)
            DrawArrow(g, X, Y - 30, 90, 1)
            ' The global axis names follow the plane: the slab shows X and Y, the XZ walls (planes
            ' 0 and 2) show X and Z, and the YZ walls (planes 1 and 3) show Y and Z. The
            ' horizontal arrow takes the first name and the vertical arrow the second.
            If ddlPlane.SelectedIndex = 4 Then

                ' Only one of the three label pairs is drawn. Any plane index other than 4, 0 and
                ' 2 falls to the final Else and gets the Y and Z names.
                g.DrawString("X (Global)", RunFont, New SolidBrush(Color.Black), X + 35, Y)
                g.DrawString("Y (Global)", RunFont, New SolidBrush(Color.Black), X, Y - 45)
            ElseIf ddlPlane.SelectedIndex = 0 Or ddlPlane.SelectedIndex = 2 Then
                g.DrawString("X (Global)", RunFont, New SolidBrush(Color.Black), X + 35, Y)
                g.DrawString("Z (Global)", RunFont, New SolidBrush(Color.Black), X, Y - 45)
            Else
                g.DrawString("Y (Global)", RunFont, New SolidBrush(Color.Black), X + 35, Y)
                g.DrawString("Z (Global)", RunFont, New SolidBrush(Color.Black), X, Y - 45)
            End If
            ' The local X and Y legend at the right is the same for every plane.
            X = 590
            ' The same arms and label offsets as the global legend, moved 570 pixels to the right.
            Y = 650
            'draw coordination 
            g.DrawLine(myPen, X, Y, X + 30, Y)
            g.DrawLine(myPen, X, Y, X, Y - 30)
            DrawArrow(g, X + 30, Y, 0, 1)
            DrawArrow(g, X, Y - 30, 90, 1)

            g.DrawString("X (local)", RunFont, New SolidBrush(Color.Black), X + 35, Y)
            g.DrawString("Y (local)", RunFont, New SolidBrush(Color.Black), X, Y - 45)

        End If



        ' Results are drawn only when State0 is positive and the case index is 3 or higher. Cases
        ' 0 to 2 never call getDef0 or getForces0 and are handled further down.
        If State0 > 0 And ddlCase.SelectedIndex <> 0 And ddlCase.SelectedIndex <> 1 And ddlCase.SelectedIndex <> 2 Then
            ' The slab branch fits Lx or Ly, the outer slab size including the overhang. The
            ' origin below is placed from Wx and Wy, the wall footprint, so the overhang shows on
            ' both sides of it.
            If ddlPlane.SelectedIndex = 4 Then
                If Ly > Lx Then
                    ' Pixels per millimetre: the longer slab side, converted to millimetres, is
                    ' fitted into 680 pixels with a 1.2 margin. Example: Lx = 10 m and Ly = 8 m
                    ' give 680 / 10 / 1000 / 1.2 = 0.0567, so the 10000 mm side spans about 567
                    ' pixels.
                    Scale = 680 / Ly / 1000 / 1.2
                Else
                    Scale = 680 / (Lx) / 1000 / 1.2
                End If
                X0 = 340
                Y0 = 340
                ' Places the tank centre at (340, 340). Model y grows upward while screen y grows
                ' downward, so Y0 is moved down by half of Wy and each y is later subtracted from
                ' it. Example: Wx = 8 m, Wy = 6 m and Scale = 0.0567 give X0 = 113.3 and Y0 = 510.
                ' The model origin is a wall corner, so overhang nodes have coordinates below 0 or
                ' above the footprint. The soil and water branches test for exactly that.
                X0 = X0 - Wx * 1000 / 2 * Scale
                Y0 = Y0 + Wy * 1000 / 2 * Scale
                ' getNxNy runs before the mesh is fetched and before any element range below reads
                ' Nx, Ny, Nz, Ncx or Ncy.
                Call getNxNy()
                ' getNodeElement0 fills the coordinate and connectivity arrays for the whole
                ' model, every wall and the slab. The branch then reads only its own element
                ' block. xDef, oForce and doActForce are indexed by the same node numbers it
                ' writes into Node1 to Node4.
                nNode = getNodeElement0(xe, ye, ze, NodeNumber, Node1, Node2, Node3, Node4)
                ' The key picks which surface's results are loaded: "XY" is the base slab, "XZ0"
                ' and "YZ0" are the walls at Y=0 and X=0, and "XZ" and "YZ" are the walls at Y=Wy
                ' and X=Wx. The plane titles below follow the same pairing.
                Call getDef0("XY", xDef)
                ' The same key fills both oForce (five values per node) and doActForce (three per
                ' node) for this surface.
                Call getForces0("XY", oForce, doActForce)
                ' Cases 3 to 8 read xDef or oForce, and cases 9 and up read doActForce. The same
                ' case test repeats in the same order in the seed, the labels, the range update,
                ' the titles and the contour values. A new case has to be added to all five places
                ' on every plane, or the range and the labels would describe different quantities.
                If ddlCase.SelectedIndex = 3 Then
                    ' Seeds the range with the value at Node3 of the second slab element, element
                    ' 2*Nx*Nz + 2*Ny*Nz + 2 (72 with the example counts). That node lies on this
                    ' plane, and the loop below folds in every node of the plane. So aMax and aMin
                    ' end as the plane's true extremes, and the seed only keeps the range from
                    ' starting at zero.
                    aMax = xDef(Node3(2 * Nx * Nz + 2 * Ny * Nz + 2 - 1) - 1)
                    aMin = xDef(Node3(2 * Nx * Nz + 2 * Ny * Nz + 2 - 1) - 1)
                ElseIf ddlCase.SelectedIndex = 4 Then
                    ' Case 4 reads offset 0 of the node's five-value block, case 5 offset 1, and
                    ' so on up to case 8 at offset 4. Example: for node 7, the titles below name
                    ' index 30 Mx, 31 My, 32 Mxy, 33 Qy and 34 Qx. Node 8 then starts at 35.
                    aMax = oForce(5 * Node3(2 * Nx * Nz + 2 * Ny * Nz + 2 - 1) - 5)
                    aMin = oForce(5 * Node3(2 * Nx * Nz + 2 * Ny * Nz + 2 - 1) - 5)
                ElseIf ddlCase.SelectedIndex = 5 Then
                    aMax = oForce(5 * Node3(2 * Nx * Nz + 2 * Ny * Nz + 2 - 1) - 4)
                    aMin = oForce(5 * Node3(2 * Nx * Nz + 2 * Ny * Nz + 2 - 1) - 4)
                ElseIf ddlCase.SelectedIndex = 6 Then
                    aMax = oForce(5 * Node3(2 * Nx * Nz + 2 * Ny * Nz + 2 - 1) - 3)
                    aMin = oForce(5 * Node3(2 * Nx * Nz + 2 * Ny * Nz + 2 - 1) - 3)
                ElseIf ddlCase.SelectedIndex = 7 Then
                    aMax = oForce(5 * Node3(2 * Nx * Nz + 2 * Ny * Nz + 2 - 1) - 2)
                    aMin = oForce(5 * Node3(2 * Nx * Nz + 2 * Ny * Nz + 2 - 1) - 2)
                ElseIf ddlCase.SelectedIndex = 8 Then
                    aMax = oForce(5 * Node3(2 * Nx * Nz + 2 * Ny * Nz + 2 - 1) - 1)
                    aMin = oForce(5 * Node3(2 * Nx * Nz + 2 * Ny * Nz + 2 - 1) - 1)
                ElseIf ddlCase.SelectedIndex = 9 Then
                    ' Case 9 reads offset 0 of the node's three-value block, case 10 offset 1, and
                    ' the final Else offset 2. Example: node 7 gives Fx at index 18, Fy at 19 and
                    ' Fxy at 20.
                    aMax = doActForce(3 * Node3(2 * Nx * Nz + 2 * Ny * Nz + 2 - 1) - 3)
                    aMin = doActForce(3 * Node3(2 * Nx * Nz + 2 * Ny * Nz + 2 - 1) - 3)
                ElseIf ddlCase.SelectedIndex = 10 Then
                    aMax = doActForce(3 * Node3(2 * Nx * Nz + 2 * Ny * Nz + 2 - 1) - 2)
                    aMin = doActForce(3 * Node3(2 * Nx * Nz + 2 * Ny * Nz + 2 - 1) - 2)
                Else
                    ' Every case index above 10 falls through to here and is shown as Fxy.
                    aMax = doActForce(3 * Node3(2 * Nx * Nz + 2 * Ny * Nz + 2 - 1) - 1)
                    aMin = doActForce(3 * Node3(2 * Nx * Nz + 2 * Ny * Nz + 2 - 1) - 1)
                End If

                ' Elements are numbered surface by surface, in this order: the wall at Y=0 (Nx*Nz
                ' elements), the wall at X=Wx (Ny*Nz), the wall at Y=Wy (Nx*Nz), the wall at X=0
                ' (Ny*Nz), and last the slab with its overhang strips, (Nx + 2*Ncx) by (Ny +
                ' 2*Ncy). Example: Nx = 4, Ny = 3, Nz = 5 and Ncx = Ncy = 1 give the walls 1-20,
                ' 21-35, 36-55 and 56-70, and the slab 71-100. Every range in this method depends
                ' on this order.
                For I = 2 * Nx * Nz + 2 * Ny * Nz + 1 To 2 * Nx * Nz + 2 * Ny * Nz + (Nx + 2 * Ncx) * (Ny + 2 * Ncy)
                    ' A node maps to the screen by scaling its millimetre coordinate, then adding
                    ' it to X0 or subtracting it from Y0. Example: X0 = 113.3, Y0 = 510 and Scale
                    ' = 0.0567 put a node at x = 4000, y = 3000 at (340, 340), the centre of an 8
                    ' m by 6 m footprint.
                    X = X0 + Scale * xe(Node1(I - 1) - 1)
                    Y = Y0 - Scale * ye(Node1(I - 1) - 1)
                    X1 = X0 + Scale * xe(Node2(I - 1) - 1)
                    Y1 = Y0 - Scale * ye(Node2(I - 1) - 1)
                    X2 = X0 + Scale * xe(Node3(I - 1) - 1)
                    Y2 = Y0 - Scale * ye(Node3(I - 1) - 1)
                    X3 = X0 + Scale * xe(Node4(I - 1) - 1)
                    Y3 = Y0 - Scale * ye(Node4(I - 1) - 1)
                    ' Case 3 passes 2 to Format0 and the force cases pass 1. The contour values
                    ' and levels further down use the same pairing.
                    If ddlCase.SelectedIndex = 3 Then
                        ' Each corner value is printed at its own node, one pixel above it. A node
                        ' shared by several elements is printed once per element at the same spot.
                        g.DrawString(Format0(xDef(Node1(I - 1) - 1), 2), RunFont, New SolidBrush(Color.Black), X, Y - 1)
                        g.DrawString(Format0(xDef(Node2(I - 1) - 1), 2), RunFont, New SolidBrush(Color.Black), X1, Y1 - 1)
                        g.DrawString(Format0(xDef(Node3(I - 1) - 1), 2), RunFont, New SolidBrush(Color.Black), X2, Y2 - 1)
                        g.DrawString(Format0(xDef(Node4(I - 1) - 1), 2), RunFont, New SolidBrush(Color.Black), X3, Y3 - 1)
                    ElseIf ddlCase.SelectedIndex = 4 Then
                        ' oForce is read at 5 * n - 5 for node n, the first of its five values.
                        ' Cases 5 to 8 move the offset up to 5 * n - 1 for the last.
                        g.DrawString(Format0(oForce(5 * Node1(I - 1) - 5), 1), RunFont, New SolidBrush(Color.Black), X, Y - 1)
                        g.DrawString(Format0(oForce(5 * Node2(I - 1) - 5), 1), RunFont, New SolidBrush(Color.Black), X1, Y1 - 1)
                        g.DrawString(Format0(oForce(5 * Node3(I - 1) - 5), 1), RunFont, New SolidBrush(Color.Black), X2, Y2 - 1)
                        g.DrawString(Format0(oForce(5 * Node4(I - 1) - 5), 1), RunFont, New SolidBrush(Color.Black), X3, Y3 - 1)
                    ElseIf ddlCase.SelectedIndex = 5 Then
                        g.DrawString(Format0(oForce(5 * Node1(I - 1) - 4), 1), RunFont, New SolidBrush(Color.Black), X, Y - 1)
                        g.DrawString(Format0(oForce(5 * Node2(I - 1) - 4), 1), RunFont, New SolidBrush(Color.Black), X1, Y1 - 1)
                        g.DrawString(Format0(oForce(5 * Node3(I - 1) - 4), 1), RunFont, New SolidBrush(Color.Black), X2, Y2 - 1)
                        g.DrawString(Format0(oForce(5 * Node4(I - 1) - 4), 1), RunFont, New SolidBrush(Color.Black), X3, Y3 - 1)
                    ElseIf ddlCase.SelectedIndex = 6 Then
                        g.DrawString(Format0(oForce(5 * Node1(I - 1) - 3), 1), RunFont, New SolidBrush(Color.Black), X, Y - 1)
                        g.DrawString(Format0(oForce(5 * Node2(I - 1) - 3), 1), RunFont, New SolidBrush(Color.Black), X1, Y1 - 1)
                        g.DrawString(Format0(oForce(5 * Node3(I - 1) - 3), 1), RunFont, New SolidBrush(Color.Black), X2, Y2 - 1)
                        g.DrawString(Format0(oForce(5 * Node4(I - 1) - 3), 1), RunFont, New SolidBrush(Color.Black), X3, Y3 - 1)
                    ElseIf ddlCase.SelectedIndex = 7 Then
                        g.DrawString(Format0(oForce(5 * Node1(I - 1) - 2), 1), RunFont, New SolidBrush(Color.Black), X, Y - 1)
                        g.DrawString(Format0(oForce(5 * Node2(I - 1) - 2), 1), RunFont, New SolidBrush(Color.Black), X1, Y1 - 1)
                        g.DrawString(Format0(oForce(5 * Node3(I - 1) - 2), 1), RunFont, New SolidBrush(Color.Black), X2, Y2 - 1)
                        g.DrawString(Format0(oForce(5 * Node4(I - 1) - 2), 1), RunFont, New SolidBrush(Color.Black), X3, Y3 - 1)
                    ElseIf ddlCase.SelectedIndex = 8 Then
                        g.DrawString(Format0(oForce(5 * Node1(I - 1) - 1), 1), RunFont, New SolidBrush(Color.Black), X, Y - 1)
                        g.DrawString(Format0(oForce(5 * Node2(I - 1) - 1), 1), RunFont, New SolidBrush(Color.Black), X1, Y1 - 1)
                        g.DrawString(Format0(oForce(5 * Node3(I - 1) - 1), 1), RunFont, New SolidBrush(Color.Black), X2, Y2 - 1)
                        g.DrawString(Format0(oForce(5 * Node4(I - 1) - 1), 1), RunFont, New SolidBrush(Color.Black), X3, Y3 - 1)
                    ElseIf ddlCase.SelectedIndex = 9 Then
                        ' doActForce is read at 3 * n - 3 for node n in case 9. Case 10 uses 3 * n
                        ' - 2 and the final Else uses 3 * n - 1.
                        g.DrawString(Format0(doActForce(3 * Node1(I - 1) - 3), 1), RunFont, New SolidBrush(Color.Black), X, Y - 1)
                        g.DrawString(Format0(doActForce(3 * Node2(I - 1) - 3), 1), RunFont, New SolidBrush(Color.Black), X1, Y1 - 1)
                        g.DrawString(Format0(doActForce(3 * Node3(I - 1) - 3), 1), RunFont, New SolidBrush(Color.Black), X2, Y2 - 1)
                        g.DrawString(Format0(doActForce(3 * Node4(I - 1) - 3), 1), RunFont, New SolidBrush(Color.Black), X3, Y3 - 1)
                    ElseIf (ddlCase.SelectedIndex = 10) Then
                        g.DrawString(Format0(doActForce(3 * Node1(I - 1) - 2), 1), RunFont, New SolidBrush(Color.Black), X, Y - 1)
                        g.DrawString(Format0(doActForce(3 * Node2(I - 1) - 2), 1), RunFont, New SolidBrush(Color.Black), X1, Y1 - 1)
                        g.DrawString(Format0(doActForce(3 * Node3(I - 1) - 2), 1), RunFont, New SolidBrush(Color.Black), X2, Y2 - 1)
                        g.DrawString(Format0(doActForce(3 * Node4(I - 1) - 2), 1), RunFont, New SolidBrush(Color.Black), X3, Y3 - 1)
                    Else
                        ' Any case index above 10 lands here and prints the third value of each
                        ' node's block, the same value its title names Fxy.
                        g.DrawString(Format0(doActForce(3 * Node1(I - 1) - 1), 1), RunFont, New SolidBrush(Color.Black), X, Y - 1)
                        g.DrawString(Format0(doActForce(3 * Node2(I - 1) - 1), 1), RunFont, New SolidBrush(Color.Black), X1, Y1 - 1)
                        g.DrawString(Format0(doActForce(3 * Node3(I - 1) - 1), 1), RunFont, New SolidBrush(Color.Black), X2, Y2 - 1)
                        g.DrawString(Format0(doActForce(3 * Node4(I - 1) - 1), 1), RunFont, New SolidBrush(Color.Black), X3, Y3 - 1)
                    End If
                    ' X and Y already hold the Node1 position from the top of the loop. Setting
                    ' them again keeps the outline anchored at Node1 even if the label block above
                    ' is changed to reuse them.
                    X = X0 + Scale * xe(Node1(I - 1) - 1)
                    Y = Y0 - Scale * ye(Node1(I - 1) - 1)
                    ' The outline is anchored at Node1 and extends right by fD and up by fW, both
                    ' measured between Node1 and Node3. This treats Node1 as the corner with the
                    ' smaller coordinates and Node3 as the diagonally opposite corner. Abs only
                    ' makes the sizes positive; it does not move the anchor.
                    fW = Math.Abs(ye(Node3(I - 1) - 1) - ye(Node1(I - 1) - 1))
                    fD = Math.Abs(xe(Node3(I - 1) - 1) - xe(Node1(I - 1) - 1))
                    ' DrawRectangle takes the top-left corner, so the Node1 screen y is moved up
                    ' by the element height in pixels. Example: fW = 1000 mm and Scale = 0.0567
                    ' move it 56.7 pixels up, and the width fD * Scale reaches right to Node3.
                    g.DrawRectangle(myPen, X, Y - Scale * fW, Scale * fD, Scale * fW)
                    If ddlCase.SelectedIndex = 3 Then
                        ' Running min and max over all four corners of every element in the plane.
                        ' Interior nodes are visited several times, which does not change the
                        ' result.
                        If xDef(Node1(I - 1) - 1) > aMax Then aMax = xDef(Node1(I - 1) - 1)
                        If xDef(Node1(I - 1) - 1) < aMin Then aMin = xDef(Node1(I - 1) - 1)
                        If xDef(Node2(I - 1) - 1) > aMax Then aMax = xDef(Node2(I - 1) - 1)
                        If xDef(Node2(I - 1) - 1) < aMin Then aMin = xDef(Node2(I - 1) - 1)
                        If xDef(Node3(I - 1) - 1) > aMax Then aMax = xDef(Node3(I - 1) - 1)
                        If xDef(Node3(I - 1) - 1) < aMin Then aMin = xDef(Node3(I - 1) - 1)
                        If xDef(Node4(I - 1) - 1) > aMax Then aMax = xDef(Node4(I - 1) - 1)
                        If xDef(Node4(I - 1) - 1) < aMin Then aMin = xDef(Node4(I - 1) - 1)

                    ElseIf ddlCase.SelectedIndex = 4 Then
                        ' The range update mirrors the label branch above it, with the same array
                        ' and the same offset for each case. So aMax and aMin always bound the
                        ' values just printed, and the contour levels fall inside what the user
                        ' sees.
                        If oForce(5 * Node1(I - 1) - 5) > aMax Then aMax = oForce(5 * Node1(I - 1) - 5)
                        If oForce(5 * Node1(I - 1) - 5) < aMin Then aMin = oForce(5 * Node1(I - 1) - 5)
                        If oForce(5 * Node2(I - 1) - 5) > aMax Then aMax = oForce(5 * Node2(I - 1) - 5)
                        If oForce(5 * Node2(I - 1) - 5) < aMin Then aMin = oForce(5 * Node2(I - 1) - 5)
                        If oForce(5 * Node3(I - 1) - 5) > aMax Then aMax = oForce(5 * Node3(I - 1) - 5)
                        If oForce(5 * Node3(I - 1) - 5) < aMin Then aMin = oForce(5 * Node3(I - 1) - 5)
                        If oForce(5 * Node4(I - 1) - 5) > aMax Then aMax = oForce(5 * Node4(I - 1) - 5)
                        If oForce(5 * Node4(I - 1) - 5) < aMin Then aMin = oForce(5 * Node4(I - 1) - 5)
                    ElseIf ddlCase.SelectedIndex = 5 Then
                        If oForce(5 * Node1(I - 1) - 4) > aMax Then aMax = oForce(5 * Node1(I - 1) - 4)
                        If oForce(5 * Node1(I - 1) - 4) < aMin Then aMin = oForce(5 * Node1(I - 1) - 4)
                        If oForce(5 * Node2(I - 1) - 4) > aMax Then aMax = oForce(5 * Node2(I - 1) - 4)
                        If oForce(5 * Node2(I - 1) - 4) < aMin Then aMin = oForce(5 * Node2(I - 1) - 4)
                        If oForce(5 * Node3(I - 1) - 4) > aMax Then aMax = oForce(5 * Node3(I - 1) - 4)
                        If oForce(5 * Node3(I - 1) - 4) < aMin Then aMin = oForce(5 * Node3(I - 1) - 4)
                        If oForce(5 * Node4(I - 1) - 4) > aMax Then aMax = oForce(5 * Node4(I - 1) - 4)
                        If oForce(5 * Node4(I - 1) - 4) < aMin Then aMin = oForce(5 * Node4(I - 1) - 4)
                    ElseIf ddlCase.SelectedIndex = 6 Then
                        If oForce(5 * Node1(I - 1) - 3) > aMax Then aMax = oForce(5 * Node1(I - 1) - 3)
                        If oForce(5 * Node1(I - 1) - 3) < aMin Then aMin = oForce(5 * Node1(I - 1) - 3)
                        If oForce(5 * Node2(I - 1) - 3) > aMax Then aMax = oForce(5 * Node2(I - 1) - 3)
                        If oForce(5 * Node2(I - 1) - 3) < aMin Then aMin = oForce(5 * Node2(I - 1) - 3)
                        If oForce(5 * Node3(I - 1) - 3) > aMax Then aMax = oForce(5 * Node3(I - 1) - 3)
                        If oForce(5 * Node3(I - 1) - 3) < aMin Then aMin = oForce(5 * Node3(I - 1) - 3)
                        If oForce(5 * Node4(I - 1) - 3) > aMax Then aMax = oForce(5 * Node4(I - 1) - 3)
                        If oForce(5 * Node4(I - 1) - 3) < aMin Then aMin = oForce(5 * Node4(I - 1) - 3)
                    ElseIf ddlCase.SelectedIndex = 7 Then
                        If oForce(5 * Node1(I - 1) - 2) > aMax Then aMax = oForce(5 * Node1(I - 1) - 2)
                        If oForce(5 * Node1(I - 1) - 2) < aMin Then aMin = oForce(5 * Node1(I - 1) - 2)
                        If oForce(5 * Node2(I - 1) - 2) > aMax Then aMax = oForce(5 * Node2(I - 1) - 2)
                        If oForce(5 * Node2(I - 1) - 2) < aMin Then aMin = oForce(5 * Node2(I - 1) - 2)
                        If oForce(5 * Node3(I - 1) - 2) > aMax Then aMax = oForce(5 * Node3(I - 1) - 2)
                        If oForce(5 * Node3(I - 1) - 2) < aMin Then aMin = oForce(5 * Node3(I - 1) - 2)
                        If oForce(5 * Node4(I - 1) - 2) > aMax Then aMax = oForce(5 * Node4(I - 1) - 2)
                        If oForce(5 * Node4(I - 1) - 2) < aMin Then aMin = oForce(5 * Node4(I - 1) - 2)
                    ElseIf ddlCase.SelectedIndex = 8 Then
                        If oForce(5 * Node1(I - 1) - 1) > aMax Then aMax = oForce(5 * Node1(I - 1) - 1)
                        If oForce(5 * Node1(I - 1) - 1) < aMin Then aMin = oForce(5 * Node1(I - 1) - 1)
                        If oForce(5 * Node2(I - 1) - 1) > aMax Then aMax = oForce(5 * Node2(I - 1) - 1)
                        If oForce(5 * Node2(I - 1) - 1) < aMin Then aMin = oForce(5 * Node2(I - 1) - 1)
                        If oForce(5 * Node3(I - 1) - 1) > aMax Then aMax = oForce(5 * Node3(I - 1) - 1)
                        If oForce(5 * Node3(I - 1) - 1) < aMin Then aMin = oForce(5 * Node3(I - 1) - 1)
                        If oForce(5 * Node4(I - 1) - 1) > aMax Then aMax = oForce(5 * Node4(I - 1) - 1)
                        If oForce(5 * Node4(I - 1) - 1) < aMin Then aMin = oForce(5 * Node4(I - 1) - 1)
                    ElseIf ddlCase.SelectedIndex = 9 Then
                        If doActForce(3 * Node1(I - 1) - 3) > aMax Then aMax = doActForce(3 * Node1(I - 1) - 3)
                        If doActForce(3 * Node1(I - 1) - 3) < aMin Then aMin = doActForce(3 * Node1(I - 1) - 3)
                        If doActForce(3 * Node2(I - 1) - 3) > aMax Then aMax = doActForce(3 * Node2(I - 1) - 3)
                        If doActForce(3 * Node2(I - 1) - 3) < aMin Then aMin = doActForce(3 * Node2(I - 1) - 3)
                        If doActForce(3 * Node3(I - 1) - 3) > aMax Then aMax = doActForce(3 * Node3(I - 1) - 3)
                        If doActForce(3 * Node3(I - 1) - 3) < aMin Then aMin = doActForce(3 * Node3(I - 1) - 3)
                        If doActForce(3 * Node4(I - 1) - 3) > aMax Then aMax = doActForce(3 * Node4(I - 1) - 3)
                        If doActForce(3 * Node4(I - 1) - 3) < aMin Then aMin = doActForce(3 * Node4(I - 1) - 3)
                    ElseIf ddlCase.SelectedIndex = 10 Then
                        If doActForce(3 * Node1(I - 1) - 2) > aMax Then aMax = doActForce(3 * Node1(I - 1) - 2)
                        If doActForce(3 * Node1(I - 1) - 2) < aMin Then aMin = doActForce(3 * Node1(I - 1) - 2)
                        If doActForce(3 * Node2(I - 1) - 2) > aMax Then aMax = doActForce(3 * Node2(I - 1) - 2)
                        If doActForce(3 * Node2(I - 1) - 2) < aMin Then aMin = doActForce(3 * Node2(I - 1) - 2)
                        If doActForce(3 * Node3(I - 1) - 2) > aMax Then aMax = doActForce(3 * Node3(I - 1) - 2)
                        If doActForce(3 * Node3(I - 1) - 2) < aMin Then aMin = doActForce(3 * Node3(I - 1) - 2)
                        If doActForce(3 * Node4(I - 1) - 2) > aMax Then aMax = doActForce(3 * Node4(I - 1) - 2)
                        If doActForce(3 * Node4(I - 1) - 2) < aMin Then aMin = doActForce(3 * Node4(I - 1) - 2)
                    Else
                        If doActForce(3 * Node1(I - 1) - 1) > aMax Then aMax = doActForce(3 * Node1(I - 1) - 1)
                        If doActForce(3 * Node1(I - 1) - 1) < aMin Then aMin = doActForce(3 * Node1(I - 1) - 1)
                        If doActForce(3 * Node2(I - 1) - 1) > aMax Then aMax = doActForce(3 * Node2(I - 1) - 1)
                        If doActForce(3 * Node2(I - 1) - 1) < aMin Then aMin = doActForce(3 * Node2(I - 1) - 1)
                        If doActForce(3 * Node3(I - 1) - 1) > aMax Then aMax = doActForce(3 * Node3(I - 1) - 1)
                        If doActForce(3 * Node3(I - 1) - 1) < aMin Then aMin = doActForce(3 * Node3(I - 1) - 1)
                        If doActForce(3 * Node4(I - 1) - 1) > aMax Then aMax = doActForce(3 * Node4(I - 1) - 1)
                        If doActForce(3 * Node4(I - 1) - 1) < aMin Then aMin = doActForce(3 * Node4(I - 1) - 1)
                    End If
                Next
                ' The title is drawn after the element loop, so it lands on top of any node label
                ' that reaches (180, 630).
                If ddlCase.SelectedIndex = 3 Then
                    ' All titles share position (180, 630). Only one branch runs, so they never
                    ' overlap.
                    g.DrawString(" Out-Of Plane Deflection on Plane XY,  Z=0 (mm)", drawFont0, New _
                        SolidBrush(Color.Black), 180, 630)
                ElseIf ddlCase.SelectedIndex = 4 Then
                    g.DrawString(" Mx on Plane XY,  Z=0 (kN.m/m)", drawFont0, New _
                           SolidBrush(Color.Black), 180, 630)
                ElseIf ddlCase.SelectedIndex = 5 Then
                    g.DrawString(" My on Plane XY,  Z=0 (kN.m/m)", drawFont0, New _
                           SolidBrush(Color.Black), 180, 630)
                ElseIf ddlCase.SelectedIndex = 6 Then
                    g.DrawString(" Mxy on Plane XY,  Z=0 (kN.m/m)", drawFont0, New _
                           SolidBrush(Color.Black), 180, 630)
                ElseIf ddlCase.SelectedIndex = 7 Then
                    g.DrawString(" Qy on Plane XY,  Z=0 (kN/m)", drawFont0, New _
                           SolidBrush(Color.Black), 180, 630)
                ElseIf ddlCase.SelectedIndex = 8 Then
                    g.DrawString(" Qx on Plane XY,  Z=0 (kN/m)", drawFont0, New _
                           SolidBrush(Color.Black), 180, 630)
                ElseIf ddlCase.SelectedIndex = 9 Then
                    g.DrawString(" Fx on Plane XY,  Z=0 (kN/m)", drawFont0, New _
                           SolidBrush(Color.Black), 180, 630)
                ElseIf ddlCase.SelectedIndex = 10 Then
                    g.DrawString(" Fy on Plane XY,  Z=0 (kN/m)", drawFont0, New _
                           SolidBrush(Color.Black), 180, 630)
                Else
                    g.DrawString(" Fxy on Plane XY,  Z=0 (kN/m)", drawFont0, New _
                          SolidBrush(Color.Black), 180, 630)
                End If

                'Draw Grid
                X0 = 340
                ' The contour grid starts again from the canvas centre. The wall-corner origin
                ' used for the labels and outlines is dropped here and rebuilt from Lx and Ly just
                ' below.
                Y0 = 340
                ' The contour grid is laid out from the outer slab edge, half of Lx left of and
                ' half of Ly below the canvas centre. The element outlines above use the wall
                ' corner instead, placed half of Wx and Wy from the centre. The two pictures
                ' coincide only when the overhang on each side measures (Lx - Wx) / 2 and (Ly -
                ' Wy) / 2.
                X0 = X0 - Lx * 1000 / 2 * Scale
                ' Example with Lx = 10 m, Ly = 8 m and Scale = 0.0567: X0 = 56.7 and Y0 = 566.7.
                ' With one metre of overhang on each side of an 8 m by 6 m footprint, the wall
                ' corner falls at (113.3, 510), the same point the outlines used, so the contours
                ' line up with the labels.
                Y0 = Y0 + Ly * 1000 / 2 * Scale

                'draw contour
                For Ix = 1 To Nx + 2 * Ncx
                    ' The outer loop walks the columns and the inner loop the rows. The fill does
                    ' not depend on that order, because each element writes only its own grid
                    ' points and no two elements write the same one.
                    For Iy = 1 To Ny + 2 * Ncy
                        ' Slab elements run row by row along x, with Nx + 2*Ncx elements per row
                        ' and Ny + 2*Ncy rows. Example with the counts above: column 2, row 3 is
                        ' element 70 + 2*6 + 2 = 84.
                        I = 2 * Nx * Nz + 2 * Ny * Nz + (Iy - 1) * (Nx + 2 * Ncx) + Ix
                        ' Each value comes from the same array and offset as the label printed for
                        ' that node, goes through Format0 with the same second argument, and is
                        ' stored in the Single grid.
                        If ddlCase.SelectedIndex = 3 Then
                            ' Grid values go through the same Format0 call as the printed labels,
                            ' so the contours are traced from the numbers shown on screen.
                            U = Format0(xDef(Node1(I - 1) - 1), 2)
                            V = Format0(xDef(Node2(I - 1) - 1), 2)
                            DX = Format0(xDef(Node3(I - 1) - 1), 2)
                            DY = Format0(xDef(Node4(I - 1) - 1), 2)
                        ElseIf ddlCase.SelectedIndex = 4 Then
                            U = Format0(oForce(5 * Node1(I - 1) - 5), 1)
                            V = Format0(oForce(5 * Node2(I - 1) - 5), 1)
                            DX = Format0(oForce(5 * Node3(I - 1) - 5), 1)
                            DY = Format0(oForce(5 * Node4(I - 1) - 5), 1)
                        ElseIf ddlCase.SelectedIndex = 5 Then
                            U = Format0(oForce(5 * Node1(I - 1) - 4), 1)
                            V = Format0(oForce(5 * Node2(I - 1) - 4), 1)
                            DX = Format0(oForce(5 * Node3(I - 1) - 4), 1)
                            DY = Format0(oForce(5 * Node4(I - 1) - 4), 1)
                        ElseIf ddlCase.SelectedIndex = 6 Then
                            U = Format0(oForce(5 * Node1(I - 1) - 3), 1)
                            V = Format0(oForce(5 * Node2(I - 1) - 3), 1)
                            DX = Format0(oForce(5 * Node3(I - 1) - 3), 1)
                            DY = Format0(oForce(5 * Node4(I - 1) - 3), 1)
                        ElseIf ddlCase.SelectedIndex = 7 Then
                            U = Format0(oForce(5 * Node1(I - 1) - 2), 1)
                            V = Format0(oForce(5 * Node2(I - 1) - 2), 1)
                            DX = Format0(oForce(5 * Node3(I - 1) - 2), 1)
                            DY = Format0(oForce(5 * Node4(I - 1) - 2), 1)
                        ElseIf ddlCase.SelectedIndex = 8 Then
                            U = Format0(oForce(5 * Node1(I - 1) - 1), 1)
                            V = Format0(oForce(5 * Node2(I - 1) - 1), 1)
                            DX = Format0(oForce(5 * Node3(I - 1) - 1), 1)
                            DY = Format0(oForce(5 * Node4(I - 1) - 1), 1)
                        ElseIf ddlCase.SelectedIndex = 9 Then
                            U = Format0(doActForce(3 * Node1(I - 1) - 3), 1)
                            V = Format0(doActForce(3 * Node2(I - 1) - 3), 1)
                            DX = Format0(doActForce(3 * Node3(I - 1) - 3), 1)
                            DY = Format0(doActForce(3 * Node4(I - 1) - 3), 1)
                        ElseIf ddlCase.SelectedIndex = 10 Then
                            U = Format0(doActForce(3 * Node1(I - 1) - 2), 1)
                            V = Format0(doActForce(3 * Node2(I - 1) - 2), 1)
                            DX = Format0(doActForce(3 * Node3(I - 1) - 2), 1)
                            DY = Format0(doActForce(3 * Node4(I - 1) - 2), 1)

                        Else
                            U = Format0(doActForce(3 * Node1(I - 1) - 1), 1)
                            V = Format0(doActForce(3 * Node2(I - 1) - 1), 1)
                            DX = Format0(doActForce(3 * Node3(I - 1) - 1), 1)
                            DY = Format0(doActForce(3 * Node4(I - 1) - 1), 1)
                        End If
                        ' Every element writes its Node1 value at grid point (Ix-1, Iy-1).
                        ' Elements in the last row also fill row Iy from DY, and elements in the
                        ' last column fill column Ix from V. The final element fills the far
                        ' corner from DX. The finished grid has one more point than there are
                        ' elements along each side.
                        zZ(Ix - 1, Iy - 1) = U
                        ' Only elements in the top row (Iy at its last value) write the top row of
                        ' the grid, taking their Node4 value, the corner one step up from Node1.
                        If Iy = Ny + 2 * Ncy Then
                            zZ(Ix - 1, Iy) = DY
                        End If
                        If Ix = Nx + 2 * Ncx Then
                            zZ(Ix, Iy - 1) = V
                        End If
                        ' Only the single top-right element writes the far corner, from Node3, the
                        ' corner diagonally opposite Node1.
                        If Ix = Nx + 2 * Ncx And Iy = Ny + 2 * Ncy Then
                            zZ(Ix, Iy) = DX
                        End If
                    Next Iy
                Next Ix

                ' Grid x positions follow the mesh spacing: Ncx overhang steps of Scx, then Nx
                ' steps of Sx, then Ncx more steps of Scx, giving Nx + 2*Ncx + 1 points. Example:
                ' Ncx = 2, Scx = 500, Nx = 4 and Sx = 1000 put the points at 0, 500, 1000, 2000,
                ' 3000, 4000, 5000, 5500 and 6000 mm from the slab edge. The three loops must
                ' cover consecutive indices with no gap.
                For Ix = 1 To Ncx
                    ' The first loop fills indices 0 to Ncx - 1. With Ncx = 0 it runs no times,
                    ' and the second loop then starts at index 0, the footprint edge.
                    xX(Ix - 1) = X0 + (Ix - 1) * Scx * Scale

                Next Ix
                For Ix = Ncx + 1 To Ncx + Nx + 1
                    ' The second loop fills indices Ncx to Ncx + Nx, the Nx + 1 points across the
                    ' walled footprint. Its first point closes the overhang segment one Scx beyond
                    ' the last point of the first loop.
                    xX(Ix - 1) = X0 + Ncx * Scx * Scale + (Ix - Ncx - 1) * Sx * Scale

                Next Ix
                For Ix = Ncx + Nx + 2 To (Ncx + Nx) + Ncx + 1
                    ' The third loop fills indices Ncx + Nx + 1 to Nx + 2 * Ncx, stepping Scx
                    ' outward from the far footprint edge. With Ncx = 0 it runs no times.
                    xX(Ix - 1) = X0 + Ncx * Scx * Scale + Nx * Sx * Scale + (Ix - Ncx - Nx - 1) * Scx * Scale

                Next Ix
                ' Same three-part layout along y, but each position is subtracted from Y0 so the
                ' points climb the screen.
                For Iy = 1 To Ncy
                    ' Example with Ncy = 1, Scy = 500, Ny = 3 and Sy = 2000: the three y loops put
                    ' the rows at 0, 500, 2500, 4500, 6500 and 7000 mm above the slab's lower
                    ' edge. That is six points for five element rows, each subtracted from Y0 to
                    ' climb the screen.
                    yY(Iy - 1) = Y0 - (Iy - 1) * Scy * Scale

                Next Iy
                For Iy = Ncy + 1 To Ncy + Ny + 1
                    yY(Iy - 1) = Y0 - Ncy * Scy * Scale - (Iy - Ncy - 1) * Sy * Scale

                Next Iy
                For Iy = Ncy + Ny + 2 To Ncy + Ny + Ncy + 1
                    yY(Iy - 1) = Y0 - Ncy * Scy * Scale - Ny * Sy * Scale - (Iy - Ncy - Ny - 1) * Scy * Scale

                Next Iy
                ' Ten levels spaced one eleventh of the range apart, starting one step above aMin.
                ' So the lowest and highest levels each sit one step inside the extremes. Example:
                ' aMin = -5.5 and aMax = 5.5 give a step of 1 and levels -4.5, -3.5 and so on up
                ' to 4.5. When aMax equals aMin the step is zero and all ten levels coincide.
                levelStep = (aMax - aMin) / 11
                ' Deflection levels use the same Format0 argument, 2, as the deflection labels,
                ' and every force case uses 1. The levels are formatted the same way as the values
                ' drawn beside them.
                If ddlCase.SelectedIndex = 3 Then
                    zV(0) = Format0(aMin + levelStep, 2)
                Else
                    zV(0) = Format0(aMin + levelStep, 1)
                End If
                ' Each level is built from the previous level after it has passed through Format0,
                ' with the same second argument as the labels for this case.
                For Ix = 1 To 9
                    If ddlCase.SelectedIndex = 3 Then
                        zV(Ix) = Format0(zV(Ix - 1) + levelStep, 2)
                    Else
                        zV(Ix) = Format0(zV(Ix - 1) + levelStep, 1)
                    End If
                Next Ix
                ' The last four arguments span grid indices 0 to Nx + 2*Ncx and 0 to Ny + 2*Ncy,
                ' exactly the range filled into zZ, xX and yY above.
                Call Conrec(g, zZ, xX, yY, 10, zV, 0, Nx + 2 * Ncx, 0, Ny + 2 * Ncy)

            End If
            ' Wall YZ at X=0. The drawing fits the larger of the wall height hw and the wall
            ' length Wy. Example: hw = 4 m and Wy = 6 m give 680 / 6 / 1000 / 1.2 = 0.0944 pixels
            ' per millimetre.
            If ddlPlane.SelectedIndex = 3 Then
                ' Only one of the five plane branches can match, since SelectedIndex holds one
                ' value. Walls fit the larger of hw and the wall length, without the slab
                ' thickness or any overhang, because only the wall's own elements are drawn.
                If hw > Wy Then
                    Scale = 680 / hw / 1000 / 1.2

                Else
                    Scale = 680 / (Wy) / 1000 / 1.2
                End If
                X0 = 340
                Y0 = 340
                ' The wall's horizontal axis is model y and its vertical axis is model z. The wall
                ' base sits half of hw below the canvas centre.
                X0 = X0 - Wy * 1000 / 2 * Scale
                ' Example with Wy = 6 m, hw = 4 m and Scale = 0.0944: X0 = 340 - 283.3 = 56.7 and
                ' Y0 = 340 + 188.9 = 528.9. The wall then spans screen x from 56.7 to 623.3 pixels
                ' and rises from y = 528.9.
                Y0 = Y0 + hw * 1000 / 2 * Scale
                ' Each plane branch fetches the counts and the mesh for itself, so no branch
                ' depends on another having run first.
                Call getNxNy()
                nNode = getNodeElement0(xe, ye, ze, NodeNumber, Node1, Node2, Node3, Node4)
                ' The key "YZ0" picks the wall at X = 0. getDef0 and getForces0 must get the same
                ' key here, or the labels and contours would mix two surfaces.
                Call getDef0("YZ0", xDef)
                Call getForces0("YZ0", oForce, doActForce)
                If ddlCase.SelectedIndex = 3 Then
                    ' Same seeding rule as the slab: Node3 of the second element of this wall,
                    ' element 2*Nx*Nz + Ny*Nz + 2 (57 with the example counts).
                    aMax = xDef(Node3(2 * Nx * Nz + Ny * Nz + 2 - 1) - 1)
                    aMin = xDef(Node3(2 * Nx * Nz + Ny * Nz + 2 - 1) - 1)
                ElseIf ddlCase.SelectedIndex = 4 Then
                    aMax = oForce(5 * Node3(2 * Nx * Nz + Ny * Nz + 2 - 1) - 5)
                    aMin = oForce(5 * Node3(2 * Nx * Nz + Ny * Nz + 2 - 1) - 5)
                ElseIf ddlCase.SelectedIndex = 5 Then
                    aMax = oForce(5 * Node3(2 * Nx * Nz + Ny * Nz + 2 - 1) - 4)
                    aMin = oForce(5 * Node3(2 * Nx * Nz + Ny * Nz + 2 - 1) - 4)
                ElseIf ddlCase.SelectedIndex = 6 Then
                    aMax = oForce(5 * Node3(2 * Nx * Nz + Ny * Nz + 2 - 1) - 3)
                    aMin = oForce(5 * Node3(2 * Nx * Nz + Ny * Nz + 2 - 1) - 3)
                ElseIf ddlCase.SelectedIndex = 7 Then
                    aMax = oForce(5 * Node3(2 * Nx * Nz + Ny * Nz + 2 - 1) - 2)
                    aMin = oForce(5 * Node3(2 * Nx * Nz + Ny * Nz + 2 - 1) - 2)
                ElseIf ddlCase.SelectedIndex = 8 Then
                    aMax = oForce(5 * Node3(2 * Nx * Nz + Ny * Nz + 2 - 1) - 1)
                    aMin = oForce(5 * Node3(2 * Nx * Nz + Ny * Nz + 2 - 1) - 1)
                ElseIf ddlCase.SelectedIndex = 9 Then
                    aMax = doActForce(3 * Node3(2 * Nx * Nz + Ny * Nz + 2 - 1) - 3)
                    aMin = doActForce(3 * Node3(2 * Nx * Nz + Ny * Nz + 2 - 1) - 3)
                ElseIf ddlCase.SelectedIndex = 10 Then
                    aMax = doActForce(3 * Node3(2 * Nx * Nz + Ny * Nz + 2 - 1) - 2)
                    aMin = doActForce(3 * Node3(2 * Nx * Nz + Ny * Nz + 2 - 1) - 2)
                Else
                    aMax = doActForce(3 * Node3(2 * Nx * Nz + Ny * Nz + 2 - 1) - 1)
                    aMin = doActForce(3 * Node3(2 * Nx * Nz + Ny * Nz + 2 - 1) - 1)
                End If

                ' The fourth block of elements, 2*Nx*Nz + Ny*Nz + 1 to 2*Nx*Nz + 2*Ny*Nz (56 to 70
                ' with the example counts).
                For I = 2 * Nx * Nz + Ny * Nz + 1 To 2 * Nx * Nz + 2 * Ny * Nz
                    ' On this wall ye gives the screen x and ze the screen y; xe is not used.
                    X = X0 + Scale * ye(Node1(I - 1) - 1)
                    ' On this wall screen x comes from ye and screen y from ze. The outline, the
                    ' grid and the load and numbering views for plane 3 use the same pair.
                    Y = Y0 - Scale * ze(Node1(I - 1) - 1)
                    X1 = X0 + Scale * ye(Node2(I - 1) - 1)
                    Y1 = Y0 - Scale * ze(Node2(I - 1) - 1)
                    X2 = X0 + Scale * ye(Node3(I - 1) - 1)
                    Y2 = Y0 - Scale * ze(Node3(I - 1) - 1)
                    X3 = X0 + Scale * ye(Node4(I - 1) - 1)
                    Y3 = Y0 - Scale * ze(Node4(I - 1) - 1)
                    ' The labels follow the same case-to-offset pairing as the slab. Only the
                    ' coordinate pair and the element range differ.
                    If ddlCase.SelectedIndex = 3 Then
                        g.DrawString(Format0(xDef(Node1(I - 1) - 1), 2), RunFont, New SolidBrush(Color.Black), X, Y - 1)
                        g.DrawString(Format0(xDef(Node2(I - 1) - 1), 2), RunFont, New SolidBrush(Color.Black), X1, Y1 - 1)
                        g.DrawString(Format0(xDef(Node3(I - 1) - 1), 2), RunFont, New SolidBrush(Color.Black), X2, Y2 - 1)
                        g.DrawString(Format0(xDef(Node4(I - 1) - 1), 2), RunFont, New SolidBrush(Color.Black), X3, Y3 - 1)
                    ElseIf ddlCase.SelectedIndex = 4 Then
                        g.DrawString(Format0(oForce(5 * Node1(I - 1) - 5), 1), RunFont, New SolidBrush(Color.Black), X, Y - 1)
                        g.DrawString(Format0(oForce(5 * Node2(I - 1) - 5), 1), RunFont, New SolidBrush(Color.Black), X1, Y1 - 1)
                        g.DrawString(Format0(oForce(5 * Node3(I - 1) - 5), 1), RunFont, New SolidBrush(Color.Black), X2, Y2 - 1)
                        g.DrawString(Format0(oForce(5 * Node4(I - 1) - 5), 1), RunFont, New SolidBrush(Color.Black), X3, Y3 - 1)
                    ElseIf ddlCase.SelectedIndex = 5 Then
                        g.DrawString(Format0(oForce(5 * Node1(I - 1) - 4), 1), RunFont, New SolidBrush(Color.Black), X, Y - 1)
                        g.DrawString(Format0(oForce(5 * Node2(I - 1) - 4), 1), RunFont, New SolidBrush(Color.Black), X1, Y1 - 1)
                        g.DrawString(Format0(oForce(5 * Node3(I - 1) - 4), 1), RunFont, New SolidBrush(Color.Black), X2, Y2 - 1)
                        g.DrawString(Format0(oForce(5 * Node4(I - 1) - 4), 1), RunFont, New SolidBrush(Color.Black), X3, Y3 - 1)

                    ElseIf ddlCase.SelectedIndex = 6 Then
                        g.DrawString(Format0(oForce(5 * Node1(I - 1) - 3), 1), RunFont, New SolidBrush(Color.Black), X, Y - 1)
                        g.DrawString(Format0(oForce(5 * Node2(I - 1) - 3), 1), RunFont, New SolidBrush(Color.Black), X1, Y1 - 1)
                        g.DrawString(Format0(oForce(5 * Node3(I - 1) - 3), 1), RunFont, New SolidBrush(Color.Black), X2, Y2 - 1)
                        g.DrawString(Format0(oForce(5 * Node4(I - 1) - 3), 1), RunFont, New SolidBrush(Color.Black), X3, Y3 - 1)
                    ElseIf ddlCase.SelectedIndex = 7 Then
                        g.DrawString(Format0(oForce(5 * Node1(I - 1) - 2), 1), RunFont, New SolidBrush(Color.Black), X, Y - 1)
                        g.DrawString(Format0(oForce(5 * Node2(I - 1) - 2), 1), RunFont, New SolidBrush(Color.Black), X1, Y1 - 1)
                        g.DrawString(Format0(oForce(5 * Node3(I - 1) - 2), 1), RunFont, New SolidBrush(Color.Black), X2, Y2 - 1)
                        g.DrawString(Format0(oForce(5 * Node4(I - 1) - 2), 1), RunFont, New SolidBrush(Color.Black), X3, Y3 - 1)
                    ElseIf ddlCase.SelectedIndex = 8 Then
                        g.DrawString(Format0(oForce(5 * Node1(I - 1) - 1), 1), RunFont, New SolidBrush(Color.Black), X, Y - 1)
                        g.DrawString(Format0(oForce(5 * Node2(I - 1) - 1), 1), RunFont, New SolidBrush(Color.Black), X1, Y1 - 1)
                        g.DrawString(Format0(oForce(5 * Node3(I - 1) - 1), 1), RunFont, New SolidBrush(Color.Black), X2, Y2 - 1)
                        g.DrawString(Format0(oForce(5 * Node4(I - 1) - 1), 1), RunFont, New SolidBrush(Color.Black), X3, Y3 - 1)
                    ElseIf ddlCase.SelectedIndex = 9 Then
                        g.DrawString(Format0(doActForce(3 * Node1(I - 1) - 3), 1), RunFont, New SolidBrush(Color.Black), X, Y - 1)
                        g.DrawString(Format0(doActForce(3 * Node2(I - 1) - 3), 1), RunFont, New SolidBrush(Color.Black), X1, Y1 - 1)
                        g.DrawString(Format0(doActForce(3 * Node3(I - 1) - 3), 1), RunFont, New SolidBrush(Color.Black), X2, Y2 - 1)
                        g.DrawString(Format0(doActForce(3 * Node4(I - 1) - 3), 1), RunFont, New SolidBrush(Color.Black), X3, Y3 - 1)
                    ElseIf ddlCase.SelectedIndex = 10 Then
                        g.DrawString(Format0(doActForce(3 * Node1(I - 1) - 2), 1), RunFont, New SolidBrush(Color.Black), X, Y - 1)
                        g.DrawString(Format0(doActForce(3 * Node2(I - 1) - 2), 1), RunFont, New SolidBrush(Color.Black), X1, Y1 - 1)
                        g.DrawString(Format0(doActForce(3 * Node3(I - 1) - 2), 1), RunFont, New SolidBrush(Color.Black), X2, Y2 - 1)
                        g.DrawString(Format0(doActForce(3 * Node4(I - 1) - 2), 1), RunFont, New SolidBrush(Color.Black), X3, Y3 - 1)
                    Else
                        g.DrawString(Format0(doActForce(3 * Node1(I - 1) - 1), 1), RunFont, New SolidBrush(Color.Black), X, Y - 1)
                        g.DrawString(Format0(doActForce(3 * Node2(I - 1) - 1), 1), RunFont, New SolidBrush(Color.Black), X1, Y1 - 1)
                        g.DrawString(Format0(doActForce(3 * Node3(I - 1) - 1), 1), RunFont, New SolidBrush(Color.Black), X2, Y2 - 1)
                        g.DrawString(Format0(doActForce(3 * Node4(I - 1) - 1), 1), RunFont, New SolidBrush(Color.Black), X3, Y3 - 1)

                    End If
                    X = X0 + Scale * ye(Node1(I - 1) - 1)
                    Y = Y0 - Scale * ze(Node1(I - 1) - 1)
                    ' fW is the element height in z and fD its length along the wall in y.
                    fW = Math.Abs(ze(Node3(I - 1) - 1) - ze(Node1(I - 1) - 1))
                    ' fD is measured along y here, so a wall element's drawn width is its y extent
                    ' times Scale. fW is its z extent.
                    fD = Math.Abs(ye(Node3(I - 1) - 1) - ye(Node1(I - 1) - 1))
                    g.DrawRectangle(myPen, X, Y - Scale * fW, Scale * fD, Scale * fW)
                    ' Range update over the four corners just labelled. Corners shared with the
                    ' slab or the neighbouring walls are included, because they are corners of
                    ' this wall's elements.
                    If ddlCase.SelectedIndex = 3 Then
                        If xDef(Node1(I - 1) - 1) > aMax Then aMax = xDef(Node1(I - 1) - 1)
                        If xDef(Node1(I - 1) - 1) < aMin Then aMin = xDef(Node1(I - 1) - 1)
                        If xDef(Node2(I - 1) - 1) > aMax Then aMax = xDef(Node2(I - 1) - 1)
                        If xDef(Node2(I - 1) - 1) < aMin Then aMin = xDef(Node2(I - 1) - 1)
                        If xDef(Node3(I - 1) - 1) > aMax Then aMax = xDef(Node3(I - 1) - 1)
                        If xDef(Node3(I - 1) - 1) < aMin Then aMin = xDef(Node3(I - 1) - 1)
                        If xDef(Node4(I - 1) - 1) > aMax Then aMax = xDef(Node4(I - 1) - 1)
                        If xDef(Node4(I - 1) - 1) < aMin Then aMin = xDef(Node4(I - 1) - 1)

                    ElseIf ddlCase.SelectedIndex = 4 Then
                        If oForce(5 * Node1(I - 1) - 5) > aMax Then aMax = oForce(5 * Node1(I - 1) - 5)
                        If oForce(5 * Node1(I - 1) - 5) < aMin Then aMin = oForce(5 * Node1(I - 1) - 5)
                        If oForce(5 * Node2(I - 1) - 5) > aMax Then aMax = oForce(5 * Node2(I - 1) - 5)
                        If oForce(5 * Node2(I - 1) - 5) < aMin Then aMin = oForce(5 * Node2(I - 1) - 5)
                        If oForce(5 * Node3(I - 1) - 5) > aMax Then aMax = oForce(5 * Node3(I - 1) - 5)
                        If oForce(5 * Node3(I - 1) - 5) < aMin Then aMin = oForce(5 * Node3(I - 1) - 5)
                        If oForce(5 * Node4(I - 1) - 5) > aMax Then aMax = oForce(5 * Node4(I - 1) - 5)
                        If oForce(5 * Node4(I - 1) - 5) < aMin Then aMin = oForce(5 * Node4(I - 1) - 5)
                    ElseIf ddlCase.SelectedIndex = 5 Then
                        If oForce(5 * Node1(I - 1) - 4) > aMax Then aMax = oForce(5 * Node1(I - 1) - 4)
                        If oForce(5 * Node1(I - 1) - 4) < aMin Then aMin = oForce(5 * Node1(I - 1) - 4)
                        If oForce(5 * Node2(I - 1) - 4) > aMax Then aMax = oForce(5 * Node2(I - 1) - 4)
                        If oForce(5 * Node2(I - 1) - 4) < aMin Then aMin = oForce(5 * Node2(I - 1) - 4)
                        If oForce(5 * Node3(I - 1) - 4) > aMax Then aMax = oForce(5 * Node3(I - 1) - 4)
                        If oForce(5 * Node3(I - 1) - 4) < aMin Then aMin = oForce(5 * Node3(I - 1) - 4)
                        If oForce(5 * Node4(I - 1) - 4) > aMax Then aMax = oForce(5 * Node4(I - 1) - 4)
                        If oForce(5 * Node4(I - 1) - 4) < aMin Then aMin = oForce(5 * Node4(I - 1) - 4)
                    ElseIf ddlCase.SelectedIndex = 6 Then
                        If oForce(5 * Node1(I - 1) - 3) > aMax Then aMax = oForce(5 * Node1(I - 1) - 3)
                        If oForce(5 * Node1(I - 1) - 3) < aMin Then aMin = oForce(5 * Node1(I - 1) - 3)
                        If oForce(5 * Node2(I - 1) - 3) > aMax Then aMax = oForce(5 * Node2(I - 1) - 3)
                        If oForce(5 * Node2(I - 1) - 3) < aMin Then aMin = oForce(5 * Node2(I - 1) - 3)
                        If oForce(5 * Node3(I - 1) - 3) > aMax Then aMax = oForce(5 * Node3(I - 1) - 3)
                        If oForce(5 * Node3(I - 1) - 3) < aMin Then aMin = oForce(5 * Node3(I - 1) - 3)
                        If oForce(5 * Node4(I - 1) - 3) > aMax Then aMax = oForce(5 * Node4(I - 1) - 3)
                        If oForce(5 * Node4(I - 1) - 3) < aMin Then aMin = oForce(5 * Node4(I - 1) - 3)
                    ElseIf ddlCase.SelectedIndex = 7 Then
                        If oForce(5 * Node1(I - 1) - 2) > aMax Then aMax = oForce(5 * Node1(I - 1) - 2)
                        If oForce(5 * Node1(I - 1) - 2) < aMin Then aMin = oForce(5 * Node1(I - 1) - 2)
                        If oForce(5 * Node2(I - 1) - 2) > aMax Then aMax = oForce(5 * Node2(I - 1) - 2)
                        If oForce(5 * Node2(I - 1) - 2) < aMin Then aMin = oForce(5 * Node2(I - 1) - 2)
                        If oForce(5 * Node3(I - 1) - 2) > aMax Then aMax = oForce(5 * Node3(I - 1) - 2)
                        If oForce(5 * Node3(I - 1) - 2) < aMin Then aMin = oForce(5 * Node3(I - 1) - 2)
                        If oForce(5 * Node4(I - 1) - 2) > aMax Then aMax = oForce(5 * Node4(I - 1) - 2)
                        If oForce(5 * Node4(I - 1) - 2) < aMin Then aMin = oForce(5 * Node4(I - 1) - 2)
                    ElseIf ddlCase.SelectedIndex = 8 Then
                        If oForce(5 * Node1(I - 1) - 1) > aMax Then aMax = oForce(5 * Node1(I - 1) - 1)
                        If oForce(5 * Node1(I - 1) - 1) < aMin Then aMin = oForce(5 * Node1(I - 1) - 1)
                        If oForce(5 * Node2(I - 1) - 1) > aMax Then aMax = oForce(5 * Node2(I - 1) - 1)
                        If oForce(5 * Node2(I - 1) - 1) < aMin Then aMin = oForce(5 * Node2(I - 1) - 1)
                        If oForce(5 * Node3(I - 1) - 1) > aMax Then aMax = oForce(5 * Node3(I - 1) - 1)
                        If oForce(5 * Node3(I - 1) - 1) < aMin Then aMin = oForce(5 * Node3(I - 1) - 1)
                        If oForce(5 * Node4(I - 1) - 1) > aMax Then aMax = oForce(5 * Node4(I - 1) - 1)
                        If oForce(5 * Node4(I - 1) - 1) < aMin Then aMin = oForce(5 * Node4(I - 1) - 1)
                    ElseIf ddlCase.SelectedIndex = 9 Then
                        If doActForce(3 * Node1(I - 1) - 3) > aMax Then aMax = doActForce(3 * Node1(I - 1) - 3)
                        If doActForce(3 * Node1(I - 1) - 3) < aMin Then aMin = doActForce(3 * Node1(I - 1) - 3)
                        If doActForce(3 * Node2(I - 1) - 3) > aMax Then aMax = doActForce(3 * Node2(I - 1) - 3)
                        If doActForce(3 * Node2(I - 1) - 3) < aMin Then aMin = doActForce(3 * Node2(I - 1) - 3)
                        If doActForce(3 * Node3(I - 1) - 3) > aMax Then aMax = doActForce(3 * Node3(I - 1) - 3)
                        If doActForce(3 * Node3(I - 1) - 3) < aMin Then aMin = doActForce(3 * Node3(I - 1) - 3)
                        If doActForce(3 * Node4(I - 1) - 3) > aMax Then aMax = doActForce(3 * Node4(I - 1) - 3)
                        If doActForce(3 * Node4(I - 1) - 3) < aMin Then aMin = doActForce(3 * Node4(I - 1) - 3)
                    ElseIf ddlCase.SelectedIndex = 10 Then
                        If doActForce(3 * Node1(I - 1) - 2) > aMax Then aMax = doActForce(3 * Node1(I - 1) - 2)
                        If doActForce(3 * Node1(I - 1) - 2) < aMin Then aMin = doActForce(3 * Node1(I - 1) - 2)
                        If doActForce(3 * Node2(I - 1) - 2) > aMax Then aMax = doActForce(3 * Node2(I - 1) - 2)
                        If doActForce(3 * Node2(I - 1) - 2) < aMin Then aMin = doActForce(3 * Node2(I - 1) - 2)
                        If doActForce(3 * Node3(I - 1) - 2) > aMax Then aMax = doActForce(3 * Node3(I - 1) - 2)
                        If doActForce(3 * Node3(I - 1) - 2) < aMin Then aMin = doActForce(3 * Node3(I - 1) - 2)
                        If doActForce(3 * Node4(I - 1) - 2) > aMax Then aMax = doActForce(3 * Node4(I - 1) - 2)
                        If doActForce(3 * Node4(I - 1) - 2) < aMin Then aMin = doActForce(3 * Node4(I - 1) - 2)
                    Else
                        If doActForce(3 * Node1(I - 1) - 1) > aMax Then aMax = doActForce(3 * Node1(I - 1) - 1)
                        If doActForce(3 * Node1(I - 1) - 1) < aMin Then aMin = doActForce(3 * Node1(I - 1) - 1)
                        If doActForce(3 * Node2(I - 1) - 1) > aMax Then aMax = doActForce(3 * Node2(I - 1) - 1)
                        If doActForce(3 * Node2(I - 1) - 1) < aMin Then aMin = doActForce(3 * Node2(I - 1) - 1)
                        If doActForce(3 * Node3(I - 1) - 1) > aMax Then aMax = doActForce(3 * Node3(I - 1) - 1)
                        If doActForce(3 * Node3(I - 1) - 1) < aMin Then aMin = doActForce(3 * Node3(I - 1) - 1)
                        If doActForce(3 * Node4(I - 1) - 1) > aMax Then aMax = doActForce(3 * Node4(I - 1) - 1)
                        If doActForce(3 * Node4(I - 1) - 1) < aMin Then aMin = doActForce(3 * Node4(I - 1) - 1)
                    End If
                Next
                ' Same fixed title position as the slab. The text names the wall at X = 0, which
                ' this branch draws.
                If ddlCase.SelectedIndex = 3 Then
                    g.DrawString(" Out-Of Plane Deflection on Plane YZ,  X=0 (mm)", drawFont0, New _
                        SolidBrush(Color.Black), 180, 630)
                ElseIf ddlCase.SelectedIndex = 4 Then
                    g.DrawString(" Mx on Plane YZ,  X=0 (kN.m/m)", drawFont0, New _
                           SolidBrush(Color.Black), 180, 630)
                ElseIf ddlCase.SelectedIndex = 5 Then
                    g.DrawString(" My on Plane YZ,  X=0 (kN.m/m)", drawFont0, New _
                           SolidBrush(Color.Black), 180, 630)
                ElseIf ddlCase.SelectedIndex = 6 Then
                    g.DrawString(" Mxy on Plane YZ,  X=0 (kN.m/m)", drawFont0, New _
                           SolidBrush(Color.Black), 180, 630)
                ElseIf ddlCase.SelectedIndex = 7 Then
                    g.DrawString(" Qy on Plane YZ,  X=0 (kN/m)", drawFont0, New _
                           SolidBrush(Color.Black), 180, 630)
                ElseIf ddlCase.SelectedIndex = 8 Then
                    g.DrawString(" Qx on Plane YZ,  X=0 (kN/m)", drawFont0, New _
                           SolidBrush(Color.Black), 180, 630)
                ElseIf ddlCase.SelectedIndex = 9 Then
                    g.DrawString(" Fx on Plane YZ,  X=0 (kN/m)", drawFont0, New _
                           SolidBrush(Color.Black), 180, 630)
                ElseIf ddlCase.SelectedIndex = 10 Then
                    g.DrawString(" Fy on Plane YZ,  X=0 (kN/m)", drawFont0, New _
                           SolidBrush(Color.Black), 180, 630)

                Else
                    g.DrawString(" Fxy on Plane YZ,  X=0 (kN/m)", drawFont0, New _
                          SolidBrush(Color.Black), 180, 630)
                End If
                'draw contour
                For Ix = 1 To Ny
                    For Iy = 1 To Nz
                        ' Wall elements run column by column: Nz elements up the height, then the
                        ' next column along the wall. Example with Nz = 5: column 2, row 3 is the
                        ' 8th element of the wall. The block offset for this wall, 2*Nx*Nz +
                        ' Ny*Nz, is added in front.
                        I = 2 * Nx * Nz + Ny * Nz + (Ix - 1) * Nz + Iy
                        If ddlCase.SelectedIndex = 3 Then
                            U = Format0(xDef(Node1(I - 1) - 1), 2)
                            V = Format0(xDef(Node2(I - 1) - 1), 2)
                            DX = Format0(xDef(Node3(I - 1) - 1), 2)
                            DY = Format0(xDef(Node4(I - 1) - 1), 2)
                        ElseIf ddlCase.SelectedIndex = 4 Then
                            U = Format0(oForce(5 * Node1(I - 1) - 5), 1)
                            V = Format0(oForce(5 * Node2(I - 1) - 5), 1)
                            DX = Format0(oForce(5 * Node3(I - 1) - 5), 1)
                            DY = Format0(oForce(5 * Node4(I - 1) - 5), 1)
                        ElseIf ddlCase.SelectedIndex = 5 Then
                            U = Format0(oForce(5 * Node1(I - 1) - 4), 1)
                            V = Format0(oForce(5 * Node2(I - 1) - 4), 1)
                            DX = Format0(oForce(5 * Node3(I - 1) - 4), 1)
                            DY = Format0(oForce(5 * Node4(I - 1) - 4), 1)
                        ElseIf ddlCase.SelectedIndex = 6 Then
                            U = Format0(oForce(5 * Node1(I - 1) - 3), 1)
                            V = Format0(oForce(5 * Node2(I - 1) - 3), 1)
                            DX = Format0(oForce(5 * Node3(I - 1) - 3), 1)
                            DY = Format0(oForce(5 * Node4(I - 1) - 3), 1)
                        ElseIf ddlCase.SelectedIndex = 7 Then
                            U = Format0(oForce(5 * Node1(I - 1) - 2), 1)
                            V = Format0(oForce(5 * Node2(I - 1) - 2), 1)
                            DX = Format0(oForce(5 * Node3(I - 1) - 2), 1)
                            DY = Format0(oForce(5 * Node4(I - 1) - 2), 1)
                        ElseIf ddlCase.SelectedIndex = 8 Then
                            U = Format0(oForce(5 * Node1(I - 1) - 1), 1)
                            V = Format0(oForce(5 * Node2(I - 1) - 1), 1)
                            DX = Format0(oForce(5 * Node3(I - 1) - 1), 1)
                            DY = Format0(oForce(5 * Node4(I - 1) - 1), 1)
                        ElseIf ddlCase.SelectedIndex = 9 Then
                            U = Format0(doActForce(3 * Node1(I - 1) - 3), 1)
                            V = Format0(doActForce(3 * Node2(I - 1) - 3), 1)
                            DX = Format0(doActForce(3 * Node3(I - 1) - 3), 1)
                            DY = Format0(doActForce(3 * Node4(I - 1) - 3), 1)
                        ElseIf ddlCase.SelectedIndex = 10 Then
                            U = Format0(doActForce(3 * Node1(I - 1) - 2), 1)
                            V = Format0(doActForce(3 * Node2(I - 1) - 2), 1)
                            DX = Format0(doActForce(3 * Node3(I - 1) - 2), 1)
                            DY = Format0(doActForce(3 * Node4(I - 1) - 2), 1)

                        Else
                            U = Format0(doActForce(3 * Node1(I - 1) - 1), 1)
                            V = Format0(doActForce(3 * Node2(I - 1) - 1), 1)
                            DX = Format0(doActForce(3 * Node3(I - 1) - 1), 1)
                            DY = Format0(doActForce(3 * Node4(I - 1) - 1), 1)
                        End If
                        ' The same fill rule as the slab: Node1 at (Ix - 1, Iy - 1), Node4 on the
                        ' top row, Node2 on the last column and Node3 at the far corner.
                        zZ(Ix - 1, Iy - 1) = U
                        If Iy = Nz Then
                            zZ(Ix - 1, Iy) = DY
                        End If
                        ' Here the last column is Ix = Ny, because this wall has Ny elements along
                        ' its length.
                        If Ix = Ny Then
                            zZ(Ix, Iy - 1) = V
                        End If
                        If Ix = Ny And Iy = Nz Then
                            zZ(Ix, Iy) = DX
                        End If
                    Next Iy
                Next Ix

                ' Wall grid: Ny + 1 points along the wall spaced Sy, and Nz + 1 points up the
                ' height spaced Sz, both from the wall's own origin. Walls have no overhang
                ' segments.
                For Ix = 1 To Ny + 1
                    ' Sy and Sz are multiplied by the same Scale as the mesh coordinates, so they
                    ' are element spacings in model millimetres. Example: Ny = 3 and Sy = 2000 put
                    ' the columns at 0, 2000, 4000 and 6000 mm to the right of X0.
                    xX(Ix - 1) = X0 + (Ix - 1) * Sy * Scale

                Next Ix
                For Iy = 1 To Nz + 1
                    ' Rows climb from Y0, the wall base, by Sz per element. Example: Nz = 4 and Sz
                    ' = 1000 give rows at 0, 1000, 2000, 3000 and 4000 mm, reaching hw = 4 m.
                    yY(Iy - 1) = Y0 - (Iy - 1) * Sz * Scale

                Next Iy
                ' The same eleven-way split of this wall's range as for the slab, with the seed
                ' and the element loop above setting aMin and aMax.
                levelStep = (aMax - aMin) / 11
                If ddlCase.SelectedIndex = 3 Then
                    zV(0) = Format0(aMin + levelStep, 2)
                Else
                    zV(0) = Format0(aMin + levelStep, 1)
                End If
                For Ix = 1 To 9
                    If ddlCase.SelectedIndex = 3 Then
                        zV(Ix) = Format0(zV(Ix - 1) + levelStep, 2)
                    Else
                        zV(Ix) = Format0(zV(Ix - 1) + levelStep, 1)
                    End If
                Next Ix

                ' Grid bounds Ny by Nz match what was filled into zZ for this wall.
                Call Conrec(g, zZ, xX, yY, 10, zV, 0, Ny, 0, Nz)
            End If
            ' Wall XZ at Y=Wy, fitted to the larger of hw and Wx. Its horizontal axis is model x.
            If ddlPlane.SelectedIndex = 2 Then
                ' Wall at Y = Wy, fitted to the larger of hw and Wx, the same rule as the wall at
                ' Y = 0.
                If hw > Wx Then
                    Scale = 680 / hw / 1000 / 1.2

                Else
                    Scale = 680 / (Wx) / 1000 / 1.2
                End If
                X0 = 340
                Y0 = 340
                ' X0 is set from Wx, so model x = 0 sits half of Wx left of the centre. Example:
                ' Wx = 8 m and hw = 4 m give Scale = 0.0708, X0 = 56.7 and Y0 = 481.7, and a node
                ' at x = 8000 lands at 623.3.
                X0 = X0 - Wx * 1000 / 2 * Scale
                Y0 = Y0 + hw * 1000 / 2 * Scale
                ' The counts are fetched before the seed element number below is worked out from
                ' Nx, Ny and Nz.
                Call getNxNy()
                nNode = getNodeElement0(xe, ye, ze, NodeNumber, Node1, Node2, Node3, Node4)
                ' "XZ" is the key for this wall at Y = Wy, while "XZ0" is kept for the wall at Y =
                ' 0.
                Call getDef0("XZ", xDef)
                Call getForces0("XZ", oForce, doActForce)
                If ddlCase.SelectedIndex = 3 Then
                    ' The seed here is Node1 of the first element of this wall, element Nx*Nz +
                    ' Ny*Nz + 1 (36 with the example counts). It lies on this wall, so the
                    ' extremes are still exact.
                    aMax = xDef(Node1(Nx * Nz + Ny * Nz + 1 - 1) - 1)
                    aMin = xDef(Node1(Nx * Nz + Ny * Nz + 1 - 1) - 1)
                ElseIf ddlCase.SelectedIndex = 4 Then
                    aMax = oForce(5 * Node1(Nx * Nz + Ny * Nz + 1 - 1) - 5)
                    aMin = oForce(5 * Node1(Nx * Nz + Ny * Nz + 1 - 1) - 5)
                ElseIf ddlCase.SelectedIndex = 5 Then
                    aMax = oForce(5 * Node1(Nx * Nz + Ny * Nz + 1 - 1) - 4)
                    aMin = oForce(5 * Node1(Nx * Nz + Ny * Nz + 1 - 1) - 4)
                ElseIf ddlCase.SelectedIndex = 6 Then
                    aMax = oForce(5 * Node1(Nx * Nz + Ny * Nz + 1 - 1) - 3)
                    aMin = oForce(5 * Node1(Nx * Nz + Ny * Nz + 1 - 1) - 3)
                ElseIf ddlCase.SelectedIndex = 7 Then
                    aMax = oForce(5 * Node1(Nx * Nz + Ny * Nz + 1 - 1) - 2)
                    aMin = oForce(5 * Node1(Nx * Nz + Ny * Nz + 1 - 1) - 2)
                ElseIf ddlCase.SelectedIndex = 8 Then
                    aMax = oForce(5 * Node1(Nx * Nz + Ny * Nz + 1 - 1) - 1)
                    aMin = oForce(5 * Node1(Nx * Nz + Ny * Nz + 1 - 1) - 1)
                ElseIf ddlCase.SelectedIndex = 9 Then
                    aMax = doActForce(3 * Node1(Nx * Nz + Ny * Nz + 1 - 1) - 3)
                    aMin = doActForce(3 * Node1(Nx * Nz + Ny * Nz + 1 - 1) - 3)
                ElseIf ddlCase.SelectedIndex = 10 Then
                    aMax = doActForce(3 * Node1(Nx * Nz + Ny * Nz + 1 - 1) - 2)
                    aMin = doActForce(3 * Node1(Nx * Nz + Ny * Nz + 1 - 1) - 2)
                Else
                    aMax = doActForce(3 * Node1(Nx * Nz + Ny * Nz + 1 - 1) - 1)
                    aMin = doActForce(3 * Node1(Nx * Nz + Ny * Nz + 1 - 1) - 1)
                End If

                ' The third block of elements: the wall at Y=Wy.
                For I = Nx * Nz + Ny * Nz + 1 To 2 * Nx * Nz + Ny * Nz
                    ' On the XZ walls screen x comes from xe and screen y from ze; ye is not used
                    ' for these walls.
                    X = X0 + Scale * xe(Node1(I - 1) - 1)
                    Y = Y0 - Scale * ze(Node1(I - 1) - 1)
                    X1 = X0 + Scale * xe(Node2(I - 1) - 1)
                    Y1 = Y0 - Scale * ze(Node2(I - 1) - 1)
                    X2 = X0 + Scale * xe(Node3(I - 1) - 1)
                    Y2 = Y0 - Scale * ze(Node3(I - 1) - 1)
                    X3 = X0 + Scale * xe(Node4(I - 1) - 1)
                    Y3 = Y0 - Scale * ze(Node4(I - 1) - 1)
                    ' Label offsets for each case are the same as on the other planes.
                    If ddlCase.SelectedIndex = 3 Then
                        g.DrawString(Format0(xDef(Node1(I - 1) - 1), 2), RunFont, New SolidBrush(Color.Black), X, Y - 1)
                        g.DrawString(Format0(xDef(Node2(I - 1) - 1), 2), RunFont, New SolidBrush(Color.Black), X1, Y1 - 1)
                        g.DrawString(Format0(xDef(Node3(I - 1) - 1), 2), RunFont, New SolidBrush(Color.Black), X2, Y2 - 1)
                        g.DrawString(Format0(xDef(Node4(I - 1) - 1), 2), RunFont, New SolidBrush(Color.Black), X3, Y3 - 1)
                    ElseIf ddlCase.SelectedIndex = 4 Then
                        g.DrawString(Format0(oForce(5 * Node1(I - 1) - 5), 1), RunFont, New SolidBrush(Color.Black), X, Y - 1)
                        g.DrawString(Format0(oForce(5 * Node2(I - 1) - 5), 1), RunFont, New SolidBrush(Color.Black), X1, Y1 - 1)
                        g.DrawString(Format0(oForce(5 * Node3(I - 1) - 5), 1), RunFont, New SolidBrush(Color.Black), X2, Y2 - 1)
                        g.DrawString(Format0(oForce(5 * Node4(I - 1) - 5), 1), RunFont, New SolidBrush(Color.Black), X3, Y3 - 1)
                    ElseIf ddlCase.SelectedIndex = 5 Then
                        g.DrawString(Format0(oForce(5 * Node1(I - 1) - 4), 1), RunFont, New SolidBrush(Color.Black), X, Y - 1)
                        g.DrawString(Format0(oForce(5 * Node2(I - 1) - 4), 1), RunFont, New SolidBrush(Color.Black), X1, Y1 - 1)
                        g.DrawString(Format0(oForce(5 * Node3(I - 1) - 4), 1), RunFont, New SolidBrush(Color.Black), X2, Y2 - 1)
                        g.DrawString(Format0(oForce(5 * Node4(I - 1) - 4), 1), RunFont, New SolidBrush(Color.Black), X3, Y3 - 1)

                    ElseIf ddlCase.SelectedIndex = 6 Then
                        g.DrawString(Format0(oForce(5 * Node1(I - 1) - 3), 1), RunFont, New SolidBrush(Color.Black), X, Y - 1)
                        g.DrawString(Format0(oForce(5 * Node2(I - 1) - 3), 1), RunFont, New SolidBrush(Color.Black), X1, Y1 - 1)
                        g.DrawString(Format0(oForce(5 * Node3(I - 1) - 3), 1), RunFont, New SolidBrush(Color.Black), X2, Y2 - 1)
                        g.DrawString(Format0(oForce(5 * Node4(I - 1) - 3), 1), RunFont, New SolidBrush(Color.Black), X3, Y3 - 1)
                    ElseIf ddlCase.SelectedIndex = 7 Then
                        g.DrawString(Format0(oForce(5 * Node1(I - 1) - 2), 1), RunFont, New SolidBrush(Color.Black), X, Y - 1)
                        g.DrawString(Format0(oForce(5 * Node2(I - 1) - 2), 1), RunFont, New SolidBrush(Color.Black), X1, Y1 - 1)
                        g.DrawString(Format0(oForce(5 * Node3(I - 1) - 2), 1), RunFont, New SolidBrush(Color.Black), X2, Y2 - 1)
                        g.DrawString(Format0(oForce(5 * Node4(I - 1) - 2), 1), RunFont, New SolidBrush(Color.Black), X3, Y3 - 1)
                    ElseIf ddlCase.SelectedIndex = 8 Then
                        g.DrawString(Format0(oForce(5 * Node1(I - 1) - 1), 1), RunFont, New SolidBrush(Color.Black), X, Y - 1)
                        g.DrawString(Format0(oForce(5 * Node2(I - 1) - 1), 1), RunFont, New SolidBrush(Color.Black), X1, Y1 - 1)
                        g.DrawString(Format0(oForce(5 * Node3(I - 1) - 1), 1), RunFont, New SolidBrush(Color.Black), X2, Y2 - 1)
                        g.DrawString(Format0(oForce(5 * Node4(I - 1) - 1), 1), RunFont, New SolidBrush(Color.Black), X3, Y3 - 1)
                    ElseIf ddlCase.SelectedIndex = 9 Then
                        g.DrawString(Format0(doActForce(3 * Node1(I - 1) - 3), 1), RunFont, New SolidBrush(Color.Black), X, Y - 1)
                        g.DrawString(Format0(doActForce(3 * Node2(I - 1) - 3), 1), RunFont, New SolidBrush(Color.Black), X1, Y1 - 1)
                        g.DrawString(Format0(doActForce(3 * Node3(I - 1) - 3), 1), RunFont, New SolidBrush(Color.Black), X2, Y2 - 1)
                        g.DrawString(Format0(doActForce(3 * Node4(I - 1) - 3), 1), RunFont, New SolidBrush(Color.Black), X3, Y3 - 1)
                    ElseIf ddlCase.SelectedIndex = 10 Then
                        g.DrawString(Format0(doActForce(3 * Node1(I - 1) - 2), 1), RunFont, New SolidBrush(Color.Black), X, Y - 1)
                        g.DrawString(Format0(doActForce(3 * Node2(I - 1) - 2), 1), RunFont, New SolidBrush(Color.Black), X1, Y1 - 1)
                        g.DrawString(Format0(doActForce(3 * Node3(I - 1) - 2), 1), RunFont, New SolidBrush(Color.Black), X2, Y2 - 1)
                        g.DrawString(Format0(doActForce(3 * Node4(I - 1) - 2), 1), RunFont, New SolidBrush(Color.Black), X3, Y3 - 1)

                    Else
                        g.DrawString(Format0(doActForce(3 * Node1(I - 1) - 1), 1), RunFont, New SolidBrush(Color.Black), X, Y - 1)
                        g.DrawString(Format0(doActForce(3 * Node2(I - 1) - 1), 1), RunFont, New SolidBrush(Color.Black), X1, Y1 - 1)
                        g.DrawString(Format0(doActForce(3 * Node3(I - 1) - 1), 1), RunFont, New SolidBrush(Color.Black), X2, Y2 - 1)
                        g.DrawString(Format0(doActForce(3 * Node4(I - 1) - 1), 1), RunFont, New SolidBrush(Color.Black), X3, Y3 - 1)

                    End If
                    ' The outline anchor is again Node1's screen position.
                    X = X0 + Scale * xe(Node1(I - 1) - 1)
                    Y = Y0 - Scale * ze(Node1(I - 1) - 1)
                    ' fW comes from ze and fD from xe: the element's height and its length along
                    ' x.
                    fW = Math.Abs(ze(Node3(I - 1) - 1) - ze(Node1(I - 1) - 1))
                    fD = Math.Abs(xe(Node3(I - 1) - 1) - xe(Node1(I - 1) - 1))
                    g.DrawRectangle(myPen, X, Y - Scale * fW, Scale * fD, Scale * fW)
                    ' Range update for the wall at Y = Wy, over the same four corners as its
                    ' labels.
                    If ddlCase.SelectedIndex = 3 Then
                        If xDef(Node1(I - 1) - 1) > aMax Then aMax = xDef(Node1(I - 1) - 1)
                        If xDef(Node1(I - 1) - 1) < aMin Then aMin = xDef(Node1(I - 1) - 1)
                        If xDef(Node2(I - 1) - 1) > aMax Then aMax = xDef(Node2(I - 1) - 1)
                        If xDef(Node2(I - 1) - 1) < aMin Then aMin = xDef(Node2(I - 1) - 1)
                        If xDef(Node3(I - 1) - 1) > aMax Then aMax = xDef(Node3(I - 1) - 1)
                        If xDef(Node3(I - 1) - 1) < aMin Then aMin = xDef(Node3(I - 1) - 1)
                        If xDef(Node4(I - 1) - 1) > aMax Then aMax = xDef(Node4(I - 1) - 1)
                        If xDef(Node4(I - 1) - 1) < aMin Then aMin = xDef(Node4(I - 1) - 1)

                    ElseIf ddlCase.SelectedIndex = 4 Then
                        If oForce(5 * Node1(I - 1) - 5) > aMax Then aMax = oForce(5 * Node1(I - 1) - 5)
                        If oForce(5 * Node1(I - 1) - 5) < aMin Then aMin = oForce(5 * Node1(I - 1) - 5)
                        If oForce(5 * Node2(I - 1) - 5) > aMax Then aMax = oForce(5 * Node2(I - 1) - 5)
                        If oForce(5 * Node2(I - 1) - 5) < aMin Then aMin = oForce(5 * Node2(I - 1) - 5)
                        If oForce(5 * Node3(I - 1) - 5) > aMax Then aMax = oForce(5 * Node3(I - 1) - 5)
                        If oForce(5 * Node3(I - 1) - 5) < aMin Then aMin = oForce(5 * Node3(I - 1) - 5)
                        If oForce(5 * Node4(I - 1) - 5) > aMax Then aMax = oForce(5 * Node4(I - 1) - 5)
                        If oForce(5 * Node4(I - 1) - 5) < aMin Then aMin = oForce(5 * Node4(I - 1) - 5)
                    ElseIf ddlCase.SelectedIndex = 5 Then
                        If oForce(5 * Node1(I - 1) - 4) > aMax Then aMax = oForce(5 * Node1(I - 1) - 4)
                        If oForce(5 * Node1(I - 1) - 4) < aMin Then aMin = oForce(5 * Node1(I - 1) - 4)
                        If oForce(5 * Node2(I - 1) - 4) > aMax Then aMax = oForce(5 * Node2(I - 1) - 4)
                        If oForce(5 * Node2(I - 1) - 4) < aMin Then aMin = oForce(5 * Node2(I - 1) - 4)
                        If oForce(5 * Node3(I - 1) - 4) > aMax Then aMax = oForce(5 * Node3(I - 1) - 4)
                        If oForce(5 * Node3(I - 1) - 4) < aMin Then aMin = oForce(5 * Node3(I - 1) - 4)
                        If oForce(5 * Node4(I - 1) - 4) > aMax Then aMax = oForce(5 * Node4(I - 1) - 4)
                        If oForce(5 * Node4(I - 1) - 4) < aMin Then aMin = oForce(5 * Node4(I - 1) - 4)
                    ElseIf ddlCase.SelectedIndex = 6 Then
                        If oForce(5 * Node1(I - 1) - 3) > aMax Then aMax = oForce(5 * Node1(I - 1) - 3)
                        If oForce(5 * Node1(I - 1) - 3) < aMin Then aMin = oForce(5 * Node1(I - 1) - 3)
                        If oForce(5 * Node2(I - 1) - 3) > aMax Then aMax = oForce(5 * Node2(I - 1) - 3)
                        If oForce(5 * Node2(I - 1) - 3) < aMin Then aMin = oForce(5 * Node2(I - 1) - 3)
                        If oForce(5 * Node3(I - 1) - 3) > aMax Then aMax = oForce(5 * Node3(I - 1) - 3)
                        If oForce(5 * Node3(I - 1) - 3) < aMin Then aMin = oForce(5 * Node3(I - 1) - 3)
                        If oForce(5 * Node4(I - 1) - 3) > aMax Then aMax = oForce(5 * Node4(I - 1) - 3)
                        If oForce(5 * Node4(I - 1) - 3) < aMin Then aMin = oForce(5 * Node4(I - 1) - 3)
                    ElseIf ddlCase.SelectedIndex = 7 Then
                        If oForce(5 * Node1(I - 1) - 2) > aMax Then aMax = oForce(5 * Node1(I - 1) - 2)
                        If oForce(5 * Node1(I - 1) - 2) < aMin Then aMin = oForce(5 * Node1(I - 1) - 2)
                        If oForce(5 * Node2(I - 1) - 2) > aMax Then aMax = oForce(5 * Node2(I - 1) - 2)
                        If oForce(5 * Node2(I - 1) - 2) < aMin Then aMin = oForce(5 * Node2(I - 1) - 2)
                        If oForce(5 * Node3(I - 1) - 2) > aMax Then aMax = oForce(5 * Node3(I - 1) - 2)
                        If oForce(5 * Node3(I - 1) - 2) < aMin Then aMin = oForce(5 * Node3(I - 1) - 2)
                        If oForce(5 * Node4(I - 1) - 2) > aMax Then aMax = oForce(5 * Node4(I - 1) - 2)
                        If oForce(5 * Node4(I - 1) - 2) < aMin Then aMin = oForce(5 * Node4(I - 1) - 2)
                    ElseIf ddlCase.SelectedIndex = 8 Then
                        If oForce(5 * Node1(I - 1) - 1) > aMax Then aMax = oForce(5 * Node1(I - 1) - 1)
                        If oForce(5 * Node1(I - 1) - 1) < aMin Then aMin = oForce(5 * Node1(I - 1) - 1)
                        If oForce(5 * Node2(I - 1) - 1) > aMax Then aMax = oForce(5 * Node2(I - 1) - 1)
                        If oForce(5 * Node2(I - 1) - 1) < aMin Then aMin = oForce(5 * Node2(I - 1) - 1)
                        If oForce(5 * Node3(I - 1) - 1) > aMax Then aMax = oForce(5 * Node3(I - 1) - 1)
                        If oForce(5 * Node3(I - 1) - 1) < aMin Then aMin = oForce(5 * Node3(I - 1) - 1)
                        If oForce(5 * Node4(I - 1) - 1) > aMax Then aMax = oForce(5 * Node4(I - 1) - 1)
                        If oForce(5 * Node4(I - 1) - 1) < aMin Then aMin = oForce(5 * Node4(I - 1) - 1)
                    ElseIf ddlCase.SelectedIndex = 9 Then
                        If doActForce(3 * Node1(I - 1) - 3) > aMax Then aMax = doActForce(3 * Node1(I - 1) - 3)
                        If doActForce(3 * Node1(I - 1) - 3) < aMin Then aMin = doActForce(3 * Node1(I - 1) - 3)
                        If doActForce(3 * Node2(I - 1) - 3) > aMax Then aMax = doActForce(3 * Node2(I - 1) - 3)
                        If doActForce(3 * Node2(I - 1) - 3) < aMin Then aMin = doActForce(3 * Node2(I - 1) - 3)
                        If doActForce(3 * Node3(I - 1) - 3) > aMax Then aMax = doActForce(3 * Node3(I - 1) - 3)
                        If doActForce(3 * Node3(I - 1) - 3) < aMin Then aMin = doActForce(3 * Node3(I - 1) - 3)
                        If doActForce(3 * Node4(I - 1) - 3) > aMax Then aMax = doActForce(3 * Node4(I - 1) - 3)
                        If doActForce(3 * Node4(I - 1) - 3) < aMin Then aMin = doActForce(3 * Node4(I - 1) - 3)
                    ElseIf ddlCase.SelectedIndex = 10 Then
                        If doActForce(3 * Node1(I - 1) - 2) > aMax Then aMax = doActForce(3 * Node1(I - 1) - 2)
                        If doActForce(3 * Node1(I - 1) - 2) < aMin Then aMin = doActForce(3 * Node1(I - 1) - 2)
                        If doActForce(3 * Node2(I - 1) - 2) > aMax Then aMax = doActForce(3 * Node2(I - 1) - 2)
                        If doActForce(3 * Node2(I - 1) - 2) < aMin Then aMin = doActForce(3 * Node2(I - 1) - 2)
                        If doActForce(3 * Node3(I - 1) - 2) > aMax Then aMax = doActForce(3 * Node3(I - 1) - 2)
                        If doActForce(3 * Node3(I - 1) - 2) < aMin Then aMin = doActForce(3 * Node3(I - 1) - 2)
                        If doActForce(3 * Node4(I - 1) - 2) > aMax Then aMax = doActForce(3 * Node4(I - 1) - 2)
                        If doActForce(3 * Node4(I - 1) - 2) < aMin Then aMin = doActForce(3 * Node4(I - 1) - 2)
                    Else
                        If doActForce(3 * Node1(I - 1) - 1) > aMax Then aMax = doActForce(3 * Node1(I - 1) - 1)
                        If doActForce(3 * Node1(I - 1) - 1) < aMin Then aMin = doActForce(3 * Node1(I - 1) - 1)
                        If doActForce(3 * Node2(I - 1) - 1) > aMax Then aMax = doActForce(3 * Node2(I - 1) - 1)
                        If doActForce(3 * Node2(I - 1) - 1) < aMin Then aMin = doActForce(3 * Node2(I - 1) - 1)
                        If doActForce(3 * Node3(I - 1) - 1) > aMax Then aMax = doActForce(3 * Node3(I - 1) - 1)
                        If doActForce(3 * Node3(I - 1) - 1) < aMin Then aMin = doActForce(3 * Node3(I - 1) - 1)
                        If doActForce(3 * Node4(I - 1) - 1) > aMax Then aMax = doActForce(3 * Node4(I - 1) - 1)
                        If doActForce(3 * Node4(I - 1) - 1) < aMin Then aMin = doActForce(3 * Node4(I - 1) - 1)
                    End If
                Next
                ' These titles name the wall at Y = Wy, the third element block.
                If ddlCase.SelectedIndex = 3 Then
                    g.DrawString(" Out-Of Plane Deflection on Plane XZ Y=Wy(mm)", drawFont0, New _
                                 SolidBrush(Color.Black), 180, 630)
                ElseIf ddlCase.SelectedIndex = 4 Then
                    g.DrawString(" Mx on Plane XZ  Y= Wy(kN.m/m)", drawFont0, New _
                           SolidBrush(Color.Black), 180, 630)
                ElseIf ddlCase.SelectedIndex = 5 Then
                    g.DrawString(" My on Plane XZ  Y= Wy(kN.m/m)", drawFont0, New _
                           SolidBrush(Color.Black), 180, 630)
                ElseIf ddlCase.SelectedIndex = 6 Then
                    g.DrawString(" Mxy on Plane XZ  Y= Wy (kN.m/m)", drawFont0, New _
                           SolidBrush(Color.Black), 180, 630)
                ElseIf ddlCase.SelectedIndex = 7 Then
                    g.DrawString(" Qy on Plane XZ  Y= Wy (kN/m)", drawFont0, New _
                           SolidBrush(Color.Black), 180, 630)
                ElseIf ddlCase.SelectedIndex = 8 Then
                    g.DrawString(" Qx on Plane XZ  Y= Wy (kN/m)", drawFont0, New _
                           SolidBrush(Color.Black), 180, 630)
                ElseIf ddlCase.SelectedIndex = 9 Then
                    g.DrawString(" Fx on Plane XZ  Y= Wy (kN/m)", drawFont0, New _
                           SolidBrush(Color.Black), 180, 630)
                ElseIf ddlCase.SelectedIndex = 10 Then
                    g.DrawString(" Fy on Plane XZ  Y= Wy (kN/m)", drawFont0, New _
                           SolidBrush(Color.Black), 180, 630)

                Else
                    g.DrawString(" Fxy on Plane XZ  Y= Wy (kN/m)", drawFont0, New _
                          SolidBrush(Color.Black), 180, 630)
                End If
                'draw contour
                For Ix = 1 To Nx
                    ' Ix runs over the Nx columns along x and Iy over the Nz rows up the wall.
                    For Iy = 1 To Nz
                        ' Same column-by-column order, offset by the Nx*Nz + Ny*Nz elements of the
                        ' two walls that come before it.
                        I = Nx * Nz + Ny * Nz + (Ix - 1) * Nz + Iy
                        ' Grid values for the wall at Y = Wy, with the same per-case arrays and
                        ' offsets as its labels.
                        If ddlCase.SelectedIndex = 3 Then
                            U = Format0(xDef(Node1(I - 1) - 1), 2)
                            V = Format0(xDef(Node2(I - 1) - 1), 2)
                            DX = Format0(xDef(Node3(I - 1) - 1), 2)
                            DY = Format0(xDef(Node4(I - 1) - 1), 2)
                        ElseIf ddlCase.SelectedIndex = 4 Then
                            U = Format0(oForce(5 * Node1(I - 1) - 5), 1)
                            V = Format0(oForce(5 * Node2(I - 1) - 5), 1)
                            DX = Format0(oForce(5 * Node3(I - 1) - 5), 1)
                            DY = Format0(oForce(5 * Node4(I - 1) - 5), 1)
                        ElseIf ddlCase.SelectedIndex = 5 Then
                            U = Format0(oForce(5 * Node1(I - 1) - 4), 1)
                            V = Format0(oForce(5 * Node2(I - 1) - 4), 1)
                            DX = Format0(oForce(5 * Node3(I - 1) - 4), 1)
                            DY = Format0(oForce(5 * Node4(I - 1) - 4), 1)
                        ElseIf ddlCase.SelectedIndex = 6 Then
                            U = Format0(oForce(5 * Node1(I - 1) - 3), 1)
                            V = Format0(oForce(5 * Node2(I - 1) - 3), 1)
                            DX = Format0(oForce(5 * Node3(I - 1) - 3), 1)
                            DY = Format0(oForce(5 * Node4(I - 1) - 3), 1)
                        ElseIf ddlCase.SelectedIndex = 7 Then
                            U = Format0(oForce(5 * Node1(I - 1) - 2), 1)
                            V = Format0(oForce(5 * Node2(I - 1) - 2), 1)
                            DX = Format0(oForce(5 * Node3(I - 1) - 2), 1)
                            DY = Format0(oForce(5 * Node4(I - 1) - 2), 1)
                        ElseIf ddlCase.SelectedIndex = 8 Then
                            U = Format0(oForce(5 * Node1(I - 1) - 1), 1)
                            V = Format0(oForce(5 * Node2(I - 1) - 1), 1)
                            DX = Format0(oForce(5 * Node3(I - 1) - 1), 1)
                            DY = Format0(oForce(5 * Node4(I - 1) - 1), 1)
                        ElseIf ddlCase.SelectedIndex = 9 Then
                            U = Format0(doActForce(3 * Node1(I - 1) - 3), 1)
                            V = Format0(doActForce(3 * Node2(I - 1) - 3), 1)
                            DX = Format0(doActForce(3 * Node3(I - 1) - 3), 1)
                            DY = Format0(doActForce(3 * Node4(I - 1) - 3), 1)
                        ElseIf ddlCase.SelectedIndex = 10 Then
                            U = Format0(doActForce(3 * Node1(I - 1) - 2), 1)
                            V = Format0(doActForce(3 * Node2(I - 1) - 2), 1)
                            DX = Format0(doActForce(3 * Node3(I - 1) - 2), 1)
                            DY = Format0(doActForce(3 * Node4(I - 1) - 2), 1)

                        Else
                            U = Format0(doActForce(3 * Node1(I - 1) - 1), 1)
                            V = Format0(doActForce(3 * Node2(I - 1) - 1), 1)
                            DX = Format0(doActForce(3 * Node3(I - 1) - 1), 1)
                            DY = Format0(doActForce(3 * Node4(I - 1) - 1), 1)
                        End If
                        ' The same four-part fill. With Nx columns the last column is Ix = Nx.
                        zZ(Ix - 1, Iy - 1) = U
                        If Iy = Nz Then
                            zZ(Ix - 1, Iy) = DY
                        End If
                        ' Only the last column, Ix = Nx, writes grid column Nx, from each
                        ' element's Node2.
                        If Ix = Nx Then
                            zZ(Ix, Iy - 1) = V
                        End If
                        If Ix = Nx And Iy = Nz Then
                            zZ(Ix, Iy) = DX
                        End If
                    Next Iy
                Next Ix

                ' Nx + 1 columns at spacing Sx from X0, the wall's x = 0 end. Walls have no
                ' overhang steps, so one loop covers all columns.
                For Ix = 1 To Nx + 1
                    xX(Ix - 1) = X0 + (Ix - 1) * Sx * Scale

                Next Ix
                ' Nz + 1 rows at spacing Sz, going up from the wall base at Y0.
                For Iy = 1 To Nz + 1
                    yY(Iy - 1) = Y0 - (Iy - 1) * Sz * Scale

                Next Iy

                ' Levels for this wall, built the same way as on the others.
                levelStep = (aMax - aMin) / 11
                If ddlCase.SelectedIndex = 3 Then
                    zV(0) = Format0(aMin + levelStep, 2)
                Else
                    zV(0) = Format0(aMin + levelStep, 1)
                End If
                ' Nine more levels after zV(0) make ten in all, the same number as the 10 passed
                ' to Conrec.
                For Ix = 1 To 9
                    If ddlCase.SelectedIndex = 3 Then
                        zV(Ix) = Format0(zV(Ix - 1) + levelStep, 2)
                    Else
                        zV(Ix) = Format0(zV(Ix - 1) + levelStep, 1)
                    End If
                Next Ix

                ' Grid bounds Nx by Nz, matching the Nx + 1 by Nz + 1 points filled above.
                Call Conrec(g, zZ, xX, yY, 10, zV, 0, Nx, 0, Nz)
            End If
            ' Wall YZ at X=Wx, fitted to the larger of hw and Wy.
            If ddlPlane.SelectedIndex = 1 Then
                ' Wall at X = Wx, fitted to the larger of hw and Wy like the wall at X = 0.
                If hw > Wy Then
                    Scale = 680 / hw / 1000 / 1.2

                Else
                    Scale = 680 / (Wy) / 1000 / 1.2
                End If
                X0 = 340
                Y0 = 340
                ' The horizontal screen axis is model y, so X0 is set from Wy and model y = 0
                ' lands half of Wy left of centre.
                X0 = X0 - Wy * 1000 / 2 * Scale
                Y0 = Y0 + hw * 1000 / 2 * Scale
                ' The counts come first, because the seed below is element Nx*Nz + 2.
                Call getNxNy()
                nNode = getNodeElement0(xe, ye, ze, NodeNumber, Node1, Node2, Node3, Node4)
                ' "YZ" selects the wall at X = Wx, as against "YZ0" for the wall at X = 0.
                Call getDef0("YZ", xDef)
                Call getForces0("YZ", oForce, doActForce)
                If ddlCase.SelectedIndex = 3 Then
                    ' Seed: Node3 of element Nx*Nz + 2, the second element of this wall (22 with
                    ' the example counts).
                    aMax = xDef(Node3(Nx * Nz + 2 - 1) - 1)
                    aMin = xDef(Node3(Nx * Nz + 2 - 1) - 1)
                ElseIf ddlCase.SelectedIndex = 4 Then
                    aMax = oForce(5 * Node3(Nx * Nz + 2 - 1) - 5)
                    aMin = oForce(5 * Node3(Nx * Nz + 2 - 1) - 5)
                ElseIf ddlCase.SelectedIndex = 5 Then
                    aMax = oForce(5 * Node3(Nx * Nz + 2 - 1) - 4)
                    aMin = oForce(5 * Node3(Nx * Nz + 2 - 1) - 4)
                ElseIf ddlCase.SelectedIndex = 6 Then
                    aMax = oForce(5 * Node3(Nx * Nz + 2 - 1) - 3)
                    aMin = oForce(5 * Node3(Nx * Nz + 2 - 1) - 3)
                ElseIf ddlCase.SelectedIndex = 7 Then
                    aMax = oForce(5 * Node3(Nx * Nz + 2 - 1) - 2)
                    aMin = oForce(5 * Node3(Nx * Nz + 2 - 1) - 2)
                ElseIf ddlCase.SelectedIndex = 8 Then
                    aMax = oForce(5 * Node3(Nx * Nz + 2 - 1) - 1)
                    aMin = oForce(5 * Node3(Nx * Nz + 2 - 1) - 1)
                ElseIf ddlCase.SelectedIndex = 9 Then
                    aMax = doActForce(3 * Node3(Nx * Nz + 2 - 1) - 3)
                    aMin = doActForce(3 * Node3(Nx * Nz + 2 - 1) - 3)
                ElseIf ddlCase.SelectedIndex = 10 Then
                    aMax = doActForce(3 * Node3(Nx * Nz + 2 - 1) - 2)
                    aMin = doActForce(3 * Node3(Nx * Nz + 2 - 1) - 2)
                Else
                    aMax = doActForce(3 * Node3(Nx * Nz + 2 - 1) - 1)
                    aMin = doActForce(3 * Node3(Nx * Nz + 2 - 1) - 1)
                End If

                ' The second block: the Ny*Nz elements after the wall at Y=0.
                For I = Nx * Nz + 1 To Nx * Nz + Ny * Nz
                    ' The same ye and ze mapping as the wall at X = 0, applied to the second
                    ' element block.
                    X = X0 + Scale * ye(Node1(I - 1) - 1)
                    Y = Y0 - Scale * ze(Node1(I - 1) - 1)
                    X1 = X0 + Scale * ye(Node2(I - 1) - 1)
                    Y1 = Y0 - Scale * ze(Node2(I - 1) - 1)
                    X2 = X0 + Scale * ye(Node3(I - 1) - 1)
                    Y2 = Y0 - Scale * ze(Node3(I - 1) - 1)
                    X3 = X0 + Scale * ye(Node4(I - 1) - 1)
                    Y3 = Y0 - Scale * ze(Node4(I - 1) - 1)
                    ' Labels for the wall at X = Wx, with the same case-to-offset pairing.
                    If ddlCase.SelectedIndex = 3 Then
                        g.DrawString(Format0(xDef(Node1(I - 1) - 1), 2), RunFont, New SolidBrush(Color.Black), X, Y - 1)
                        g.DrawString(Format0(xDef(Node2(I - 1) - 1), 2), RunFont, New SolidBrush(Color.Black), X1, Y1 - 1)
                        g.DrawString(Format0(xDef(Node3(I - 1) - 1), 2), RunFont, New SolidBrush(Color.Black), X2, Y2 - 1)
                        g.DrawString(Format0(xDef(Node4(I - 1) - 1), 2), RunFont, New SolidBrush(Color.Black), X3, Y3 - 1)
                    ElseIf ddlCase.SelectedIndex = 4 Then
                        g.DrawString(Format0(oForce(5 * Node1(I - 1) - 5), 1), RunFont, New SolidBrush(Color.Black), X, Y - 1)
                        g.DrawString(Format0(oForce(5 * Node2(I - 1) - 5), 1), RunFont, New SolidBrush(Color.Black), X1, Y1 - 1)
                        g.DrawString(Format0(oForce(5 * Node3(I - 1) - 5), 1), RunFont, New SolidBrush(Color.Black), X2, Y2 - 1)
                        g.DrawString(Format0(oForce(5 * Node4(I - 1) - 5), 1), RunFont, New SolidBrush(Color.Black), X3, Y3 - 1)
                    ElseIf ddlCase.SelectedIndex = 5 Then
                        g.DrawString(Format0(oForce(5 * Node1(I - 1) - 4), 1), RunFont, New SolidBrush(Color.Black), X, Y - 1)
                        g.DrawString(Format0(oForce(5 * Node2(I - 1) - 4), 1), RunFont, New SolidBrush(Color.Black), X1, Y1 - 1)
                        g.DrawString(Format0(oForce(5 * Node3(I - 1) - 4), 1), RunFont, New SolidBrush(Color.Black), X2, Y2 - 1)
                        g.DrawString(Format0(oForce(5 * Node4(I - 1) - 4), 1), RunFont, New SolidBrush(Color.Black), X3, Y3 - 1)

                    ElseIf ddlCase.SelectedIndex = 6 Then
                        g.DrawString(Format0(oForce(5 * Node1(I - 1) - 3), 1), RunFont, New SolidBrush(Color.Black), X, Y - 1)
                        g.DrawString(Format0(oForce(5 * Node2(I - 1) - 3), 1), RunFont, New SolidBrush(Color.Black), X1, Y1 - 1)
                        g.DrawString(Format0(oForce(5 * Node3(I - 1) - 3), 1), RunFont, New SolidBrush(Color.Black), X2, Y2 - 1)
                        g.DrawString(Format0(oForce(5 * Node4(I - 1) - 3), 1), RunFont, New SolidBrush(Color.Black), X3, Y3 - 1)
                    ElseIf ddlCase.SelectedIndex = 7 Then
                        g.DrawString(Format0(oForce(5 * Node1(I - 1) - 2), 1), RunFont, New SolidBrush(Color.Black), X, Y - 1)
                        g.DrawString(Format0(oForce(5 * Node2(I - 1) - 2), 1), RunFont, New SolidBrush(Color.Black), X1, Y1 - 1)
                        g.DrawString(Format0(oForce(5 * Node3(I - 1) - 2), 1), RunFont, New SolidBrush(Color.Black), X2, Y2 - 1)
                        g.DrawString(Format0(oForce(5 * Node4(I - 1) - 2), 1), RunFont, New SolidBrush(Color.Black), X3, Y3 - 1)
                    ElseIf ddlCase.SelectedIndex = 8 Then
                        g.DrawString(Format0(oForce(5 * Node1(I - 1) - 1), 1), RunFont, New SolidBrush(Color.Black), X, Y - 1)
                        g.DrawString(Format0(oForce(5 * Node2(I - 1) - 1), 1), RunFont, New SolidBrush(Color.Black), X1, Y1 - 1)
                        g.DrawString(Format0(oForce(5 * Node3(I - 1) - 1), 1), RunFont, New SolidBrush(Color.Black), X2, Y2 - 1)
                        g.DrawString(Format0(oForce(5 * Node4(I - 1) - 1), 1), RunFont, New SolidBrush(Color.Black), X3, Y3 - 1)
                    ElseIf ddlCase.SelectedIndex = 9 Then
                        g.DrawString(Format0(doActForce(3 * Node1(I - 1) - 3), 1), RunFont, New SolidBrush(Color.Black), X, Y - 1)
                        g.DrawString(Format0(doActForce(3 * Node2(I - 1) - 3), 1), RunFont, New SolidBrush(Color.Black), X1, Y1 - 1)
                        g.DrawString(Format0(doActForce(3 * Node3(I - 1) - 3), 1), RunFont, New SolidBrush(Color.Black), X2, Y2 - 1)
                        g.DrawString(Format0(doActForce(3 * Node4(I - 1) - 3), 1), RunFont, New SolidBrush(Color.Black), X3, Y3 - 1)
                    ElseIf ddlCase.SelectedIndex = 10 Then
                        g.DrawString(Format0(doActForce(3 * Node1(I - 1) - 2), 1), RunFont, New SolidBrush(Color.Black), X, Y - 1)
                        g.DrawString(Format0(doActForce(3 * Node2(I - 1) - 2), 1), RunFont, New SolidBrush(Color.Black), X1, Y1 - 1)
                        g.DrawString(Format0(doActForce(3 * Node3(I - 1) - 2), 1), RunFont, New SolidBrush(Color.Black), X2, Y2 - 1)
                        g.DrawString(Format0(doActForce(3 * Node4(I - 1) - 2), 1), RunFont, New SolidBrush(Color.Black), X3, Y3 - 1)
                    Else
                        g.DrawString(Format0(doActForce(3 * Node1(I - 1) - 1), 1), RunFont, New SolidBrush(Color.Black), X, Y - 1)
                        g.DrawString(Format0(doActForce(3 * Node2(I - 1) - 1), 1), RunFont, New SolidBrush(Color.Black), X1, Y1 - 1)
                        g.DrawString(Format0(doActForce(3 * Node3(I - 1) - 1), 1), RunFont, New SolidBrush(Color.Black), X2, Y2 - 1)
                        g.DrawString(Format0(doActForce(3 * Node4(I - 1) - 1), 1), RunFont, New SolidBrush(Color.Black), X3, Y3 - 1)

                    End If
                    X = X0 + Scale * ye(Node1(I - 1) - 1)
                    Y = Y0 - Scale * ze(Node1(I - 1) - 1)
                    ' The height comes from ze and the length along the wall from ye.
                    fW = Math.Abs(ze(Node3(I - 1) - 1) - ze(Node1(I - 1) - 1))
                    fD = Math.Abs(ye(Node3(I - 1) - 1) - ye(Node1(I - 1) - 1))
                    ' The outline is anchored at Node1 and raised by its height, as on every
                    ' plane.
                    g.DrawRectangle(myPen, X, Y - Scale * fW, Scale * fD, Scale * fW)
                    ' Range update for the wall at X = Wx.
                    If ddlCase.SelectedIndex = 3 Then
                        If xDef(Node1(I - 1) - 1) > aMax Then aMax = xDef(Node1(I - 1) - 1)
                        If xDef(Node1(I - 1) - 1) < aMin Then aMin = xDef(Node1(I - 1) - 1)
                        If xDef(Node2(I - 1) - 1) > aMax Then aMax = xDef(Node2(I - 1) - 1)
                        If xDef(Node2(I - 1) - 1) < aMin Then aMin = xDef(Node2(I - 1) - 1)
                        If xDef(Node3(I - 1) - 1) > aMax Then aMax = xDef(Node3(I - 1) - 1)
                        If xDef(Node3(I - 1) - 1) < aMin Then aMin = xDef(Node3(I - 1) - 1)
                        If xDef(Node4(I - 1) - 1) > aMax Then aMax = xDef(Node4(I - 1) - 1)
                        If xDef(Node4(I - 1) - 1) < aMin Then aMin = xDef(Node4(I - 1) - 1)

                    ElseIf ddlCase.SelectedIndex = 4 Then
                        If oForce(5 * Node1(I - 1) - 5) > aMax Then aMax = oForce(5 * Node1(I - 1) - 5)
                        If oForce(5 * Node1(I - 1) - 5) < aMin Then aMin = oForce(5 * Node1(I - 1) - 5)
                        If oForce(5 * Node2(I - 1) - 5) > aMax Then aMax = oForce(5 * Node2(I - 1) - 5)
                        If oForce(5 * Node2(I - 1) - 5) < aMin Then aMin = oForce(5 * Node2(I - 1) - 5)
                        If oForce(5 * Node3(I - 1) - 5) > aMax Then aMax = oForce(5 * Node3(I - 1) - 5)
                        If oForce(5 * Node3(I - 1) - 5) < aMin Then aMin = oForce(5 * Node3(I - 1) - 5)
                        If oForce(5 * Node4(I - 1) - 5) > aMax Then aMax = oForce(5 * Node4(I - 1) - 5)
                        If oForce(5 * Node4(I - 1) - 5) < aMin Then aMin = oForce(5 * Node4(I - 1) - 5)
                    ElseIf ddlCase.SelectedIndex = 5 Then
                        If oForce(5 * Node1(I - 1) - 4) > aMax Then aMax = oForce(5 * Node1(I - 1) - 4)
                        If oForce(5 * Node1(I - 1) - 4) < aMin Then aMin = oForce(5 * Node1(I - 1) - 4)
                        If oForce(5 * Node2(I - 1) - 4) > aMax Then aMax = oForce(5 * Node2(I - 1) - 4)
                        If oForce(5 * Node2(I - 1) - 4) < aMin Then aMin = oForce(5 * Node2(I - 1) - 4)
                        If oForce(5 * Node3(I - 1) - 4) > aMax Then aMax = oForce(5 * Node3(I - 1) - 4)
                        If oForce(5 * Node3(I - 1) - 4) < aMin Then aMin = oForce(5 * Node3(I - 1) - 4)
                        If oForce(5 * Node4(I - 1) - 4) > aMax Then aMax = oForce(5 * Node4(I - 1) - 4)
                        If oForce(5 * Node4(I - 1) - 4) < aMin Then aMin = oForce(5 * Node4(I - 1) - 4)
                    ElseIf ddlCase.SelectedIndex = 6 Then
                        If oForce(5 * Node1(I - 1) - 3) > aMax Then aMax = oForce(5 * Node1(I - 1) - 3)
                        If oForce(5 * Node1(I - 1) - 3) < aMin Then aMin = oForce(5 * Node1(I - 1) - 3)
                        If oForce(5 * Node2(I - 1) - 3) > aMax Then aMax = oForce(5 * Node2(I - 1) - 3)
                        If oForce(5 * Node2(I - 1) - 3) < aMin Then aMin = oForce(5 * Node2(I - 1) - 3)
                        If oForce(5 * Node3(I - 1) - 3) > aMax Then aMax = oForce(5 * Node3(I - 1) - 3)
                        If oForce(5 * Node3(I - 1) - 3) < aMin Then aMin = oForce(5 * Node3(I - 1) - 3)
                        If oForce(5 * Node4(I - 1) - 3) > aMax Then aMax = oForce(5 * Node4(I - 1) - 3)
                        If oForce(5 * Node4(I - 1) - 3) < aMin Then aMin = oForce(5 * Node4(I - 1) - 3)
                    ElseIf ddlCase.SelectedIndex = 7 Then
                        If oForce(5 * Node1(I - 1) - 2) > aMax Then aMax = oForce(5 * Node1(I - 1) - 2)
                        If oForce(5 * Node1(I - 1) - 2) < aMin Then aMin = oForce(5 * Node1(I - 1) - 2)
                        If oForce(5 * Node2(I - 1) - 2) > aMax Then aMax = oForce(5 * Node2(I - 1) - 2)
                        If oForce(5 * Node2(I - 1) - 2) < aMin Then aMin = oForce(5 * Node2(I - 1) - 2)
                        If oForce(5 * Node3(I - 1) - 2) > aMax Then aMax = oForce(5 * Node3(I - 1) - 2)
                        If oForce(5 * Node3(I - 1) - 2) < aMin Then aMin = oForce(5 * Node3(I - 1) - 2)
                        If oForce(5 * Node4(I - 1) - 2) > aMax Then aMax = oForce(5 * Node4(I - 1) - 2)
                        If oForce(5 * Node4(I - 1) - 2) < aMin Then aMin = oForce(5 * Node4(I - 1) - 2)
                    ElseIf ddlCase.SelectedIndex = 8 Then
                        If oForce(5 * Node1(I - 1) - 1) > aMax Then aMax = oForce(5 * Node1(I - 1) - 1)
                        If oForce(5 * Node1(I - 1) - 1) < aMin Then aMin = oForce(5 * Node1(I - 1) - 1)
                        If oForce(5 * Node2(I - 1) - 1) > aMax Then aMax = oForce(5 * Node2(I - 1) - 1)
                        If oForce(5 * Node2(I - 1) - 1) < aMin Then aMin = oForce(5 * Node2(I - 1) - 1)
                        If oForce(5 * Node3(I - 1) - 1) > aMax Then aMax = oForce(5 * Node3(I - 1) - 1)
                        If oForce(5 * Node3(I - 1) - 1) < aMin Then aMin = oForce(5 * Node3(I - 1) - 1)
                        If oForce(5 * Node4(I - 1) - 1) > aMax Then aMax = oForce(5 * Node4(I - 1) - 1)
                        If oForce(5 * Node4(I - 1) - 1) < aMin Then aMin = oForce(5 * Node4(I - 1) - 1)
                    ElseIf ddlCase.SelectedIndex = 9 Then
                        If doActForce(3 * Node1(I - 1) - 3) > aMax Then aMax = doActForce(3 * Node1(I - 1) - 3)
                        If doActForce(3 * Node1(I - 1) - 3) < aMin Then aMin = doActForce(3 * Node1(I - 1) - 3)
                        If doActForce(3 * Node2(I - 1) - 3) > aMax Then aMax = doActForce(3 * Node2(I - 1) - 3)
                        If doActForce(3 * Node2(I - 1) - 3) < aMin Then aMin = doActForce(3 * Node2(I - 1) - 3)
                        If doActForce(3 * Node3(I - 1) - 3) > aMax Then aMax = doActForce(3 * Node3(I - 1) - 3)
                        If doActForce(3 * Node3(I - 1) - 3) < aMin Then aMin = doActForce(3 * Node3(I - 1) - 3)
                        If doActForce(3 * Node4(I - 1) - 3) > aMax Then aMax = doActForce(3 * Node4(I - 1) - 3)
                        If doActForce(3 * Node4(I - 1) - 3) < aMin Then aMin = doActForce(3 * Node4(I - 1) - 3)
                    ElseIf ddlCase.SelectedIndex = 10 Then
                        If doActForce(3 * Node1(I - 1) - 2) > aMax Then aMax = doActForce(3 * Node1(I - 1) - 2)
                        If doActForce(3 * Node1(I - 1) - 2) < aMin Then aMin = doActForce(3 * Node1(I - 1) - 2)
                        If doActForce(3 * Node2(I - 1) - 2) > aMax Then aMax = doActForce(3 * Node2(I - 1) - 2)
                        If doActForce(3 * Node2(I - 1) - 2) < aMin Then aMin = doActForce(3 * Node2(I - 1) - 2)
                        If doActForce(3 * Node3(I - 1) - 2) > aMax Then aMax = doActForce(3 * Node3(I - 1) - 2)
                        If doActForce(3 * Node3(I - 1) - 2) < aMin Then aMin = doActForce(3 * Node3(I - 1) - 2)
                        If doActForce(3 * Node4(I - 1) - 2) > aMax Then aMax = doActForce(3 * Node4(I - 1) - 2)
                        If doActForce(3 * Node4(I - 1) - 2) < aMin Then aMin = doActForce(3 * Node4(I - 1) - 2)
                    Else
                        If doActForce(3 * Node1(I - 1) - 1) > aMax Then aMax = doActForce(3 * Node1(I - 1) - 1)
                        If doActForce(3 * Node1(I - 1) - 1) < aMin Then aMin = doActForce(3 * Node1(I - 1) - 1)
                        If doActForce(3 * Node2(I - 1) - 1) > aMax Then aMax = doActForce(3 * Node2(I - 1) - 1)
                        If doActForce(3 * Node2(I - 1) - 1) < aMin Then aMin = doActForce(3 * Node2(I - 1) - 1)
                        If doActForce(3 * Node3(I - 1) - 1) > aMax Then aMax = doActForce(3 * Node3(I - 1) - 1)
                        If doActForce(3 * Node3(I - 1) - 1) < aMin Then aMin = doActForce(3 * Node3(I - 1) - 1)
                        If doActForce(3 * Node4(I - 1) - 1) > aMax Then aMax = doActForce(3 * Node4(I - 1) - 1)
                        If doActForce(3 * Node4(I - 1) - 1) < aMin Then aMin = doActForce(3 * Node4(I - 1) - 1)
                    End If
                Next
                ' These titles name the wall at X = Wx.
                If ddlCase.SelectedIndex = 3 Then
                    g.DrawString(" Out-Of Plane Deflection on Plane YZ X=Wx(mm)", drawFont0, New _
                                        SolidBrush(Color.Black), 180, 630)
                ElseIf ddlCase.SelectedIndex = 4 Then
                    g.DrawString(" Mx on Plane YZ X=Wx(kN.m/m)", drawFont0, New _
                                    SolidBrush(Color.Black), 180, 630)
                ElseIf ddlCase.SelectedIndex = 5 Then
                    g.DrawString(" My on Plane YZ X=Wx(kN.m/m)", drawFont0, New _
                                    SolidBrush(Color.Black), 180, 630)
                ElseIf ddlCase.SelectedIndex = 6 Then
                    g.DrawString(" Mxy on Plane YZ X=Wx(kN.m/m)", drawFont0, New _
                                    SolidBrush(Color.Black), 180, 630)
                ElseIf ddlCase.SelectedIndex = 7 Then
                    g.DrawString(" Qy on Plane YZ X=Wx(kN/m)", drawFont0, New _
                                    SolidBrush(Color.Black), 180, 630)
                ElseIf ddlCase.SelectedIndex = 8 Then
                    g.DrawString(" Qx on Plane YZ X=Wx(kN/m)", drawFont0, New _
                                    SolidBrush(Color.Black), 180, 630)
                ElseIf ddlCase.SelectedIndex = 9 Then
                    g.DrawString(" Fx on Plane YZ X=Wx(kN/m)", drawFont0, New _
                                    SolidBrush(Color.Black), 180, 630)
                ElseIf ddlCase.SelectedIndex = 10 Then
                    g.DrawString(" Fy on Plane YZ X=Wx(kN/m)", drawFont0, New _
                                    SolidBrush(Color.Black), 180, 630)

                Else
                    g.DrawString(" Fxy on Plane YZ X=Wx(kN/m)", drawFont0, New _
                                    SolidBrush(Color.Black), 180, 630)
                End If
                'draw contour
                For Ix = 1 To Ny
                    ' Ix runs over the Ny columns along y and Iy over the Nz rows.
                    For Iy = 1 To Nz
                        ' Offset only by the Nx*Nz elements of the wall at Y=0.
                        I = Nx * Nz + (Ix - 1) * Nz + Iy
                        ' Grid values for the wall at X = Wx.
                        If ddlCase.SelectedIndex = 3 Then
                            U = Format0(xDef(Node1(I - 1) - 1), 2)
                            V = Format0(xDef(Node2(I - 1) - 1), 2)
                            DX = Format0(xDef(Node3(I - 1) - 1), 2)
                            DY = Format0(xDef(Node4(I - 1) - 1), 2)
                        ElseIf ddlCase.SelectedIndex = 4 Then
                            U = Format0(oForce(5 * Node1(I - 1) - 5), 1)
                            V = Format0(oForce(5 * Node2(I - 1) - 5), 1)
                            DX = Format0(oForce(5 * Node3(I - 1) - 5), 1)
                            DY = Format0(oForce(5 * Node4(I - 1) - 5), 1)
                        ElseIf ddlCase.SelectedIndex = 5 Then
                            U = Format0(oForce(5 * Node1(I - 1) - 4), 1)
                            V = Format0(oForce(5 * Node2(I - 1) - 4), 1)
                            DX = Format0(oForce(5 * Node3(I - 1) - 4), 1)
                            DY = Format0(oForce(5 * Node4(I - 1) - 4), 1)
                        ElseIf ddlCase.SelectedIndex = 6 Then
                            U = Format0(oForce(5 * Node1(I - 1) - 3), 1)
                            V = Format0(oForce(5 * Node2(I - 1) - 3), 1)
                            DX = Format0(oForce(5 * Node3(I - 1) - 3), 1)
                            DY = Format0(oForce(5 * Node4(I - 1) - 3), 1)
                        ElseIf ddlCase.SelectedIndex = 7 Then
                            U = Format0(oForce(5 * Node1(I - 1) - 2), 1)
                            V = Format0(oForce(5 * Node2(I - 1) - 2), 1)
                            DX = Format0(oForce(5 * Node3(I - 1) - 2), 1)
                            DY = Format0(oForce(5 * Node4(I - 1) - 2), 1)
                        ElseIf ddlCase.SelectedIndex = 8 Then
                            U = Format0(oForce(5 * Node1(I - 1) - 1), 1)
                            V = Format0(oForce(5 * Node2(I - 1) - 1), 1)
                            DX = Format0(oForce(5 * Node3(I - 1) - 1), 1)
                            DY = Format0(oForce(5 * Node4(I - 1) - 1), 1)
                        ElseIf ddlCase.SelectedIndex = 9 Then
                            U = Format0(doActForce(3 * Node1(I - 1) - 3), 1)
                            V = Format0(doActForce(3 * Node2(I - 1) - 3), 1)
                            DX = Format0(doActForce(3 * Node3(I - 1) - 3), 1)
                            DY = Format0(doActForce(3 * Node4(I - 1) - 3), 1)
                        ElseIf ddlCase.SelectedIndex = 10 Then
                            U = Format0(doActForce(3 * Node1(I - 1) - 2), 1)
                            V = Format0(doActForce(3 * Node2(I - 1) - 2), 1)
                            DX = Format0(doActForce(3 * Node3(I - 1) - 2), 1)
                            DY = Format0(doActForce(3 * Node4(I - 1) - 2), 1)

                        Else
                            U = Format0(doActForce(3 * Node1(I - 1) - 1), 1)
                            V = Format0(doActForce(3 * Node2(I - 1) - 1), 1)
                            DX = Format0(doActForce(3 * Node3(I - 1) - 1), 1)
                            DY = Format0(doActForce(3 * Node4(I - 1) - 1), 1)
                        End If
                        ' The same fill rule, closing the last column at Ix = Ny.
                        zZ(Ix - 1, Iy - 1) = U
                        If Iy = Nz Then
                            zZ(Ix - 1, Iy) = DY
                        End If
                        If Ix = Ny Then
                            zZ(Ix, Iy - 1) = V
                        End If
                        If Ix = Ny And Iy = Nz Then
                            zZ(Ix, Iy) = DX
                        End If
                    Next Iy
                Next Ix

                ' Ny + 1 columns spaced Sy, as on the wall at X = 0.
                For Ix = 1 To Ny + 1
                    xX(Ix - 1) = X0 + (Ix - 1) * Sy * Scale

                Next Ix
                ' Nz + 1 rows spaced Sz, going up from Y0.
                For Iy = 1 To Nz + 1
                    yY(Iy - 1) = Y0 - (Iy - 1) * Sz * Scale

                Next Iy

                ' Levels from this wall's own range.
                levelStep = (aMax - aMin) / 11
                If ddlCase.SelectedIndex = 3 Then
                    zV(0) = Format0(aMin + levelStep, 2)
                Else
                    zV(0) = Format0(aMin + levelStep, 1)
                End If
                For Ix = 1 To 9
                    If ddlCase.SelectedIndex = 3 Then
                        zV(Ix) = Format0(zV(Ix - 1) + levelStep, 2)
                    Else
                        zV(Ix) = Format0(zV(Ix - 1) + levelStep, 1)
                    End If
                Next Ix

                ' Grid bounds Ny by Nz for the second block, matching the fill above.
                Call Conrec(g, zZ, xX, yY, 10, zV, 0, Ny, 0, Nz)
            End If

            ' Wall XZ at Y=0, the first block of elements.
            If ddlPlane.SelectedIndex = 0 Then
                ' Wall at Y = 0, fitted to the larger of hw and Wx.
                If hw > Wx Then
                    Scale = 680 / hw / 1000 / 1.2
                Else
                    Scale = 680 / (Wx) / 1000 / 1.2
                End If
                X0 = 340
                Y0 = 340
                ' Example: Wx = 8 m and hw = 3 m give Scale = 0.0708, X0 = 56.7 and Y0 = 340 +
                ' 106.3 = 446.3.
                X0 = X0 - Wx * 1000 / 2 * Scale
                Y0 = Y0 + hw * 1000 / 2 * Scale
                ' getNxNy runs before getNodeElement0 and before the element range reads Nx and
                ' Nz, as in every branch.
                Call getNxNy()
                nNode = getNodeElement0(xe, ye, ze, NodeNumber, Node1, Node2, Node3, Node4)
                ' "XZ0" picks the wall at Y = 0, the first element block.
                Call getDef0("XZ0", xDef)
                Call getForces0("XZ0", oForce, doActForce)
                If ddlCase.SelectedIndex = 3 Then
                    ' Seed: Node1 of element 1, the first element of the mesh.
                    aMax = xDef(Node1(1 - 1) - 1)
                    aMin = xDef(Node1(1 - 1) - 1)
                ElseIf ddlCase.SelectedIndex = 4 Then
                    aMax = oForce(5 * Node1(1 - 1) - 5)
                    aMin = oForce(5 * Node1(1 - 1) - 5)
                ElseIf ddlCase.SelectedIndex = 5 Then
                    aMax = oForce(5 * Node1(1 - 1) - 4)
                    aMin = oForce(5 * Node1(1 - 1) - 4)
                ElseIf ddlCase.SelectedIndex = 6 Then
                    aMax = oForce(5 * Node1(1 - 1) - 3)
                    aMin = oForce(5 * Node1(1 - 1) - 3)
                ElseIf ddlCase.SelectedIndex = 7 Then
                    aMax = oForce(5 * Node1(1 - 1) - 2)
                    aMin = oForce(5 * Node1(1 - 1) - 2)
                ElseIf ddlCase.SelectedIndex = 8 Then
                    aMax = oForce(5 * Node1(1 - 1) - 1)
                    aMin = oForce(5 * Node1(1 - 1) - 1)
                ElseIf ddlCase.SelectedIndex = 9 Then
                    aMax = doActForce(3 * Node1(1 - 1) - 3)
                    aMin = doActForce(3 * Node1(1 - 1) - 3)
                ElseIf ddlCase.SelectedIndex = 10 Then
                    aMax = doActForce(3 * Node1(1 - 1) - 2)
                    aMin = doActForce(3 * Node1(1 - 1) - 2)
                Else
                    aMax = doActForce(3 * Node1(1 - 1) - 1)
                    aMin = doActForce(3 * Node1(1 - 1) - 1)
                End If

                ' The first block, elements 1 to Nx*Nz.
                For I = 1 To Nx * Nz
                    ' xe and ze give the screen position on this wall.
                    X = X0 + Scale * xe(Node1(I - 1) - 1)
                    Y = Y0 - Scale * ze(Node1(I - 1) - 1)
                    X1 = X0 + Scale * xe(Node2(I - 1) - 1)
                    Y1 = Y0 - Scale * ze(Node2(I - 1) - 1)
                    X2 = X0 + Scale * xe(Node3(I - 1) - 1)
                    Y2 = Y0 - Scale * ze(Node3(I - 1) - 1)
                    X3 = X0 + Scale * xe(Node4(I - 1) - 1)
                    Y3 = Y0 - Scale * ze(Node4(I - 1) - 1)
                    ' Labels for the wall at Y = 0.
                    If ddlCase.SelectedIndex = 3 Then
                        g.DrawString(Format0(xDef(Node1(I - 1) - 1), 2), RunFont, New SolidBrush(Color.Black), X, Y - 1)
                        g.DrawString(Format0(xDef(Node2(I - 1) - 1), 2), RunFont, New SolidBrush(Color.Black), X1, Y1 - 1)
                        g.DrawString(Format0(xDef(Node3(I - 1) - 1), 2), RunFont, New SolidBrush(Color.Black), X2, Y2 - 1)
                        g.DrawString(Format0(xDef(Node4(I - 1) - 1), 2), RunFont, New SolidBrush(Color.Black), X3, Y3 - 1)
                    ElseIf ddlCase.SelectedIndex = 4 Then
                        g.DrawString(Format0(oForce(5 * Node1(I - 1) - 5), 1), RunFont, New SolidBrush(Color.Black), X, Y - 1)
                        g.DrawString(Format0(oForce(5 * Node2(I - 1) - 5), 1), RunFont, New SolidBrush(Color.Black), X1, Y1 - 1)
                        g.DrawString(Format0(oForce(5 * Node3(I - 1) - 5), 1), RunFont, New SolidBrush(Color.Black), X2, Y2 - 1)
                        g.DrawString(Format0(oForce(5 * Node4(I - 1) - 5), 1), RunFont, New SolidBrush(Color.Black), X3, Y3 - 1)
                    ElseIf ddlCase.SelectedIndex = 5 Then
                        g.DrawString(Format0(oForce(5 * Node1(I - 1) - 4), 1), RunFont, New SolidBrush(Color.Black), X, Y - 1)
                        g.DrawString(Format0(oForce(5 * Node2(I - 1) - 4), 1), RunFont, New SolidBrush(Color.Black), X1, Y1 - 1)
                        g.DrawString(Format0(oForce(5 * Node3(I - 1) - 4), 1), RunFont, New SolidBrush(Color.Black), X2, Y2 - 1)
                        g.DrawString(Format0(oForce(5 * Node4(I - 1) - 4), 1), RunFont, New SolidBrush(Color.Black), X3, Y3 - 1)

                    ElseIf ddlCase.SelectedIndex = 6 Then
                        g.DrawString(Format0(oForce(5 * Node1(I - 1) - 3), 1), RunFont, New SolidBrush(Color.Black), X, Y - 1)
                        g.DrawString(Format0(oForce(5 * Node2(I - 1) - 3), 1), RunFont, New SolidBrush(Color.Black), X1, Y1 - 1)
                        g.DrawString(Format0(oForce(5 * Node3(I - 1) - 3), 1), RunFont, New SolidBrush(Color.Black), X2, Y2 - 1)
                        g.DrawString(Format0(oForce(5 * Node4(I - 1) - 3), 1), RunFont, New SolidBrush(Color.Black), X3, Y3 - 1)
                    ElseIf ddlCase.SelectedIndex = 7 Then
                        g.DrawString(Format0(oForce(5 * Node1(I - 1) - 2), 1), RunFont, New SolidBrush(Color.Black), X, Y - 1)
                        g.DrawString(Format0(oForce(5 * Node2(I - 1) - 2), 1), RunFont, New SolidBrush(Color.Black), X1, Y1 - 1)
                        g.DrawString(Format0(oForce(5 * Node3(I - 1) - 2), 1), RunFont, New SolidBrush(Color.Black), X2, Y2 - 1)
                        g.DrawString(Format0(oForce(5 * Node4(I - 1) - 2), 1), RunFont, New SolidBrush(Color.Black), X3, Y3 - 1)
                    ElseIf ddlCase.SelectedIndex = 8 Then
                        g.DrawString(Format0(oForce(5 * Node1(I - 1) - 1), 1), RunFont, New SolidBrush(Color.Black), X, Y - 1)
                        g.DrawString(Format0(oForce(5 * Node2(I - 1) - 1), 1), RunFont, New SolidBrush(Color.Black), X1, Y1 - 1)
                        g.DrawString(Format0(oForce(5 * Node3(I - 1) - 1), 1), RunFont, New SolidBrush(Color.Black), X2, Y2 - 1)
                        g.DrawString(Format0(oForce(5 * Node4(I - 1) - 1), 1), RunFont, New SolidBrush(Color.Black), X3, Y3 - 1)
                    ElseIf ddlCase.SelectedIndex = 9 Then
                        g.DrawString(Format0(doActForce(3 * Node1(I - 1) - 3), 1), RunFont, New SolidBrush(Color.Black), X, Y - 1)
                        g.DrawString(Format0(doActForce(3 * Node2(I - 1) - 3), 1), RunFont, New SolidBrush(Color.Black), X1, Y1 - 1)
                        g.DrawString(Format0(doActForce(3 * Node3(I - 1) - 3), 1), RunFont, New SolidBrush(Color.Black), X2, Y2 - 1)
                        g.DrawString(Format0(doActForce(3 * Node4(I - 1) - 3), 1), RunFont, New SolidBrush(Color.Black), X3, Y3 - 1)
                    ElseIf ddlCase.SelectedIndex = 10 Then
                        g.DrawString(Format0(doActForce(3 * Node1(I - 1) - 2), 1), RunFont, New SolidBrush(Color.Black), X, Y - 1)
                        g.DrawString(Format0(doActForce(3 * Node2(I - 1) - 2), 1), RunFont, New SolidBrush(Color.Black), X1, Y1 - 1)
                        g.DrawString(Format0(doActForce(3 * Node3(I - 1) - 2), 1), RunFont, New SolidBrush(Color.Black), X2, Y2 - 1)
                        g.DrawString(Format0(doActForce(3 * Node4(I - 1) - 2), 1), RunFont, New SolidBrush(Color.Black), X3, Y3 - 1)

                    Else
                        g.DrawString(Format0(doActForce(3 * Node1(I - 1) - 1), 1), RunFont, New SolidBrush(Color.Black), X, Y - 1)
                        g.DrawString(Format0(doActForce(3 * Node2(I - 1) - 1), 1), RunFont, New SolidBrush(Color.Black), X1, Y1 - 1)
                        g.DrawString(Format0(doActForce(3 * Node3(I - 1) - 1), 1), RunFont, New SolidBrush(Color.Black), X2, Y2 - 1)
                        g.DrawString(Format0(doActForce(3 * Node4(I - 1) - 1), 1), RunFont, New SolidBrush(Color.Black), X3, Y3 - 1)
                    End If
                    X = X0 + Scale * xe(Node1(I - 1) - 1)
                    Y = Y0 - Scale * ze(Node1(I - 1) - 1)
                    ' fW comes from ze and fD from xe, the element's height and its length along
                    ' x.
                    fW = Math.Abs(ze(Node3(I - 1) - 1) - ze(Node1(I - 1) - 1))
                    fD = Math.Abs(xe(Node3(I - 1) - 1) - xe(Node1(I - 1) - 1))
                    ' The outline is anchored at Node1 and raised by fW in pixels.
                    g.DrawRectangle(myPen, X, Y - Scale * fW, Scale * fD, Scale * fW)
                    ' Range update for the first element block.
                    If ddlCase.SelectedIndex = 3 Then
                        If xDef(Node1(I - 1) - 1) > aMax Then aMax = xDef(Node1(I - 1) - 1)
                        If xDef(Node1(I - 1) - 1) < aMin Then aMin = xDef(Node1(I - 1) - 1)
                        If xDef(Node2(I - 1) - 1) > aMax Then aMax = xDef(Node2(I - 1) - 1)
                        If xDef(Node2(I - 1) - 1) < aMin Then aMin = xDef(Node2(I - 1) - 1)
                        If xDef(Node3(I - 1) - 1) > aMax Then aMax = xDef(Node3(I - 1) - 1)
                        If xDef(Node3(I - 1) - 1) < aMin Then aMin = xDef(Node3(I - 1) - 1)
                        If xDef(Node4(I - 1) - 1) > aMax Then aMax = xDef(Node4(I - 1) - 1)
                        If xDef(Node4(I - 1) - 1) < aMin Then aMin = xDef(Node4(I - 1) - 1)

                    ElseIf ddlCase.SelectedIndex = 4 Then
                        If oForce(5 * Node1(I - 1) - 5) > aMax Then aMax = oForce(5 * Node1(I - 1) - 5)
                        If oForce(5 * Node1(I - 1) - 5) < aMin Then aMin = oForce(5 * Node1(I - 1) - 5)
                        If oForce(5 * Node2(I - 1) - 5) > aMax Then aMax = oForce(5 * Node2(I - 1) - 5)
                        If oForce(5 * Node2(I - 1) - 5) < aMin Then aMin = oForce(5 * Node2(I - 1) - 5)
                        If oForce(5 * Node3(I - 1) - 5) > aMax Then aMax = oForce(5 * Node3(I - 1) - 5)
                        If oForce(5 * Node3(I - 1) - 5) < aMin Then aMin = oForce(5 * Node3(I - 1) - 5)
                        If oForce(5 * Node4(I - 1) - 5) > aMax Then aMax = oForce(5 * Node4(I - 1) - 5)
                        If oForce(5 * Node4(I - 1) - 5) < aMin Then aMin = oForce(5 * Node4(I - 1) - 5)
                    ElseIf ddlCase.SelectedIndex = 5 Then
                        If oForce(5 * Node1(I - 1) - 4) > aMax Then aMax = oForce(5 * Node1(I - 1) - 4)
                        If oForce(5 * Node1(I - 1) - 4) < aMin Then aMin = oForce(5 * Node1(I - 1) - 4)
                        If oForce(5 * Node2(I - 1) - 4) > aMax Then aMax = oForce(5 * Node2(I - 1) - 4)
                        If oForce(5 * Node2(I - 1) - 4) < aMin Then aMin = oForce(5 * Node2(I - 1) - 4)
                        If oForce(5 * Node3(I - 1) - 4) > aMax Then aMax = oForce(5 * Node3(I - 1) - 4)
                        If oForce(5 * Node3(I - 1) - 4) < aMin Then aMin = oForce(5 * Node3(I - 1) - 4)
                        If oForce(5 * Node4(I - 1) - 4) > aMax Then aMax = oForce(5 * Node4(I - 1) - 4)
                        If oForce(5 * Node4(I - 1) - 4) < aMin Then aMin = oForce(5 * Node4(I - 1) - 4)
                    ElseIf ddlCase.SelectedIndex = 6 Then
                        If oForce(5 * Node1(I - 1) - 3) > aMax Then aMax = oForce(5 * Node1(I - 1) - 3)
                        If oForce(5 * Node1(I - 1) - 3) < aMin Then aMin = oForce(5 * Node1(I - 1) - 3)
                        If oForce(5 * Node2(I - 1) - 3) > aMax Then aMax = oForce(5 * Node2(I - 1) - 3)
                        If oForce(5 * Node2(I - 1) - 3) < aMin Then aMin = oForce(5 * Node2(I - 1) - 3)
                        If oForce(5 * Node3(I - 1) - 3) > aMax Then aMax = oForce(5 * Node3(I - 1) - 3)
                        If oForce(5 * Node3(I - 1) - 3) < aMin Then aMin = oForce(5 * Node3(I - 1) - 3)
                        If oForce(5 * Node4(I - 1) - 3) > aMax Then aMax = oForce(5 * Node4(I - 1) - 3)
                        If oForce(5 * Node4(I - 1) - 3) < aMin Then aMin = oForce(5 * Node4(I - 1) - 3)
                    ElseIf ddlCase.SelectedIndex = 7 Then
                        If oForce(5 * Node1(I - 1) - 2) > aMax Then aMax = oForce(5 * Node1(I - 1) - 2)
                        If oForce(5 * Node1(I - 1) - 2) < aMin Then aMin = oForce(5 * Node1(I - 1) - 2)
                        If oForce(5 * Node2(I - 1) - 2) > aMax Then aMax = oForce(5 * Node2(I - 1) - 2)
                        If oForce(5 * Node2(I - 1) - 2) < aMin Then aMin = oForce(5 * Node2(I - 1) - 2)
                        If oForce(5 * Node3(I - 1) - 2) > aMax Then aMax = oForce(5 * Node3(I - 1) - 2)
                        If oForce(5 * Node3(I - 1) - 2) < aMin Then aMin = oForce(5 * Node3(I - 1) - 2)
                        If oForce(5 * Node4(I - 1) - 2) > aMax Then aMax = oForce(5 * Node4(I - 1) - 2)
                        If oForce(5 * Node4(I - 1) - 2) < aMin Then aMin = oForce(5 * Node4(I - 1) - 2)
                    ElseIf ddlCase.SelectedIndex = 8 Then
                        If oForce(5 * Node1(I - 1) - 1) > aMax Then aMax = oForce(5 * Node1(I - 1) - 1)
                        If oForce(5 * Node1(I - 1) - 1) < aMin Then aMin = oForce(5 * Node1(I - 1) - 1)
                        If oForce(5 * Node2(I - 1) - 1) > aMax Then aMax = oForce(5 * Node2(I - 1) - 1)
                        If oForce(5 * Node2(I - 1) - 1) < aMin Then aMin = oForce(5 * Node2(I - 1) - 1)
                        If oForce(5 * Node3(I - 1) - 1) > aMax Then aMax = oForce(5 * Node3(I - 1) - 1)
                        If oForce(5 * Node3(I - 1) - 1) < aMin Then aMin = oForce(5 * Node3(I - 1) - 1)
                        If oForce(5 * Node4(I - 1) - 1) > aMax Then aMax = oForce(5 * Node4(I - 1) - 1)
                        If oForce(5 * Node4(I - 1) - 1) < aMin Then aMin = oForce(5 * Node4(I - 1) - 1)
                    ElseIf ddlCase.SelectedIndex = 9 Then
                        If doActForce(3 * Node1(I - 1) - 3) > aMax Then aMax = doActForce(3 * Node1(I - 1) - 3)
                        If doActForce(3 * Node1(I - 1) - 3) < aMin Then aMin = doActForce(3 * Node1(I - 1) - 3)
                        If doActForce(3 * Node2(I - 1) - 3) > aMax Then aMax = doActForce(3 * Node2(I - 1) - 3)
                        If doActForce(3 * Node2(I - 1) - 3) < aMin Then aMin = doActForce(3 * Node2(I - 1) - 3)
                        If doActForce(3 * Node3(I - 1) - 3) > aMax Then aMax = doActForce(3 * Node3(I - 1) - 3)
                        If doActForce(3 * Node3(I - 1) - 3) < aMin Then aMin = doActForce(3 * Node3(I - 1) - 3)
                        If doActForce(3 * Node4(I - 1) - 3) > aMax Then aMax = doActForce(3 * Node4(I - 1) - 3)
                        If doActForce(3 * Node4(I - 1) - 3) < aMin Then aMin = doActForce(3 * Node4(I - 1) - 3)
                    ElseIf ddlCase.SelectedIndex = 10 Then
                        If doActForce(3 * Node1(I - 1) - 2) > aMax Then aMax = doActForce(3 * Node1(I - 1) - 2)
                        If doActForce(3 * Node1(I - 1) - 2) < aMin Then aMin = doActForce(3 * Node1(I - 1) - 2)
                        If doActForce(3 * Node2(I - 1) - 2) > aMax Then aMax = doActForce(3 * Node2(I - 1) - 2)
                        If doActForce(3 * Node2(I - 1) - 2) < aMin Then aMin = doActForce(3 * Node2(I - 1) - 2)
                        If doActForce(3 * Node3(I - 1) - 2) > aMax Then aMax = doActForce(3 * Node3(I - 1) - 2)
                        If doActForce(3 * Node3(I - 1) - 2) < aMin Then aMin = doActForce(3 * Node3(I - 1) - 2)
                        If doActForce(3 * Node4(I - 1) - 2) > aMax Then aMax = doActForce(3 * Node4(I - 1) - 2)
                        If doActForce(3 * Node4(I - 1) - 2) < aMin Then aMin = doActForce(3 * Node4(I - 1) - 2)
                    Else
                        If doActForce(3 * Node1(I - 1) - 1) > aMax Then aMax = doActForce(3 * Node1(I - 1) - 1)
                        If doActForce(3 * Node1(I - 1) - 1) < aMin Then aMin = doActForce(3 * Node1(I - 1) - 1)
                        If doActForce(3 * Node2(I - 1) - 1) > aMax Then aMax = doActForce(3 * Node2(I - 1) - 1)
                        If doActForce(3 * Node2(I - 1) - 1) < aMin Then aMin = doActForce(3 * Node2(I - 1) - 1)
                        If doActForce(3 * Node3(I - 1) - 1) > aMax Then aMax = doActForce(3 * Node3(I - 1) - 1)
                        If doActForce(3 * Node3(I - 1) - 1) < aMin Then aMin = doActForce(3 * Node3(I - 1) - 1)
                        If doActForce(3 * Node4(I - 1) - 1) > aMax Then aMax = doActForce(3 * Node4(I - 1) - 1)
                        If doActForce(3 * Node4(I - 1) - 1) < aMin Then aMin = doActForce(3 * Node4(I - 1) - 1)
                    End If
                Next
                ' These titles name the wall at Y = 0.
                If ddlCase.SelectedIndex = 3 Then
                    g.DrawString(" Out-Of Plane Deflection on Plane XZ Y=0(mm)", drawFont0, New _
                                 SolidBrush(Color.Black), 180, 630)
                ElseIf ddlCase.SelectedIndex = 4 Then
                    g.DrawString(" Mx on Plane  XZ Y=0(kN.m/m)", drawFont0, New _
                           SolidBrush(Color.Black), 180, 630)
                ElseIf ddlCase.SelectedIndex = 5 Then
                    g.DrawString(" My on Plane  XZ Y=0(kN.m/m)", drawFont0, New _
                           SolidBrush(Color.Black), 180, 630)
                ElseIf ddlCase.SelectedIndex = 6 Then
                    g.DrawString(" Mxy on Plane  XZ Y=0(kN.m/m)", drawFont0, New _
                           SolidBrush(Color.Black), 180, 630)
                ElseIf ddlCase.SelectedIndex = 7 Then
                    g.DrawString(" Qy on Plane  XZ Y=0(kN/m)", drawFont0, New _
                           SolidBrush(Color.Black), 180, 630)
                ElseIf ddlCase.SelectedIndex = 8 Then
                    g.DrawString(" Qx on Plane  XZ Y=0(kN/m)", drawFont0, New _
                           SolidBrush(Color.Black), 180, 630)
                ElseIf ddlCase.SelectedIndex = 9 Then
                    g.DrawString(" Fx on Plane  XZ Y=0(kN/m)", drawFont0, New _
                           SolidBrush(Color.Black), 180, 630)
                ElseIf ddlCase.SelectedIndex = 10 Then
                    g.DrawString(" Fy on Plane  XZ Y=0(kN/m)", drawFont0, New _
                           SolidBrush(Color.Black), 180, 630)

                Else
                    g.DrawString(" Fxy on Plane  XZ Y=0(kN/m)", drawFont0, New _
                          SolidBrush(Color.Black), 180, 630)
                End If
                'draw contour
                For Ix = 1 To Nx
                    ' Ix runs over Nx columns and Iy over Nz rows.
                    For Iy = 1 To Nz

                        ' No offset, because this wall's elements start at 1.
                        I = (Ix - 1) * Nz + Iy
                        ' Grid values for the wall at Y = 0.
                        If ddlCase.SelectedIndex = 3 Then
                            U = Format0(xDef(Node1(I - 1) - 1), 2)
                            V = Format0(xDef(Node2(I - 1) - 1), 2)
                            DX = Format0(xDef(Node3(I - 1) - 1), 2)
                            DY = Format0(xDef(Node4(I - 1) - 1), 2)
                        ElseIf ddlCase.SelectedIndex = 4 Then
                            U = Format0(oForce(5 * Node1(I - 1) - 5), 1)
                            V = Format0(oForce(5 * Node2(I - 1) - 5), 1)
                            DX = Format0(oForce(5 * Node3(I - 1) - 5), 1)
                            DY = Format0(oForce(5 * Node4(I - 1) - 5), 1)
                        ElseIf ddlCase.SelectedIndex = 5 Then
                            U = Format0(oForce(5 * Node1(I - 1) - 4), 1)
                            V = Format0(oForce(5 * Node2(I - 1) - 4), 1)
                            DX = Format0(oForce(5 * Node3(I - 1) - 4), 1)
                            DY = Format0(oForce(5 * Node4(I - 1) - 4), 1)
                        ElseIf ddlCase.SelectedIndex = 6 Then
                            U = Format0(oForce(5 * Node1(I - 1) - 3), 1)
                            V = Format0(oForce(5 * Node2(I - 1) - 3), 1)
                            DX = Format0(oForce(5 * Node3(I - 1) - 3), 1)
                            DY = Format0(oForce(5 * Node4(I - 1) - 3), 1)
                        ElseIf ddlCase.SelectedIndex = 7 Then
                            U = Format0(oForce(5 * Node1(I - 1) - 2), 1)
                            V = Format0(oForce(5 * Node2(I - 1) - 2), 1)
                            DX = Format0(oForce(5 * Node3(I - 1) - 2), 1)
                            DY = Format0(oForce(5 * Node4(I - 1) - 2), 1)
                        ElseIf ddlCase.SelectedIndex = 8 Then
                            U = Format0(oForce(5 * Node1(I - 1) - 1), 1)
                            V = Format0(oForce(5 * Node2(I - 1) - 1), 1)
                            DX = Format0(oForce(5 * Node3(I - 1) - 1), 1)
                            DY = Format0(oForce(5 * Node4(I - 1) - 1), 1)
                        ElseIf ddlCase.SelectedIndex = 9 Then
                            U = Format0(doActForce(3 * Node1(I - 1) - 3), 1)
                            V = Format0(doActForce(3 * Node2(I - 1) - 3), 1)
                            DX = Format0(doActForce(3 * Node3(I - 1) - 3), 1)
                            DY = Format0(doActForce(3 * Node4(I - 1) - 3), 1)
                        ElseIf ddlCase.SelectedIndex = 10 Then
                            U = Format0(doActForce(3 * Node1(I - 1) - 2), 1)
                            V = Format0(doActForce(3 * Node2(I - 1) - 2), 1)
                            DX = Format0(doActForce(3 * Node3(I - 1) - 2), 1)
                            DY = Format0(doActForce(3 * Node4(I - 1) - 2), 1)

                        Else
                            U = Format0(doActForce(3 * Node1(I - 1) - 1), 1)
                            V = Format0(doActForce(3 * Node2(I - 1) - 1), 1)
                            DX = Format0(doActForce(3 * Node3(I - 1) - 1), 1)
                            DY = Format0(doActForce(3 * Node4(I - 1) - 1), 1)
                        End If
                        ' The same fill rule: Node1, then the top row, the last column and the far
                        ' corner.
                        zZ(Ix - 1, Iy - 1) = U
                        If Iy = Nz Then
                            zZ(Ix - 1, Iy) = DY
                        End If
                        If Ix = Nx Then
                            zZ(Ix, Iy - 1) = V
                        End If
                        If Ix = Nx And Iy = Nz Then
                            zZ(Ix, Iy) = DX
                        End If
                    Next Iy
                Next Ix

                ' Nx + 1 columns spaced Sx from X0.
                For Ix = 1 To Nx + 1
                    xX(Ix - 1) = X0 + (Ix - 1) * Sx * Scale

                Next Ix
                ' Nz + 1 rows spaced Sz, going up from Y0.
                For Iy = 1 To Nz + 1
                    yY(Iy - 1) = Y0 - (Iy - 1) * Sz * Scale

                Next Iy
                ' Levels from this wall's range.
                levelStep = (aMax - aMin) / 11
                If ddlCase.SelectedIndex = 3 Then
                    zV(0) = Format0(aMin + levelStep, 2)
                Else
                    zV(0) = Format0(aMin + levelStep, 1)
                End If
                ' Nine more levels after zV(0), ten in all.
                For Ix = 1 To 9
                    If ddlCase.SelectedIndex = 3 Then
                        zV(Ix) = Format0(zV(Ix - 1) + levelStep, 2)
                    Else
                        zV(Ix) = Format0(zV(Ix - 1) + levelStep, 1)
                    End If
                Next Ix

                ' Grid bounds Nx by Nz for the first block.
                Call Conrec(g, zZ, xX, yY, 10, zV, 0, Nx, 0, Nz)
            End If
            ' Legend row across the top: one value per level at x = 30, 85, up to 525, each in its
            ' own colour, lowest level first. zV is filled only inside a plane branch. If ddlPlane
            ' matches none of 0 to 4, the row shows ten zeros.
            X1 = 30
            ' Y1 = 20 puts the legend row at the top edge, clear of the axis legends at y = 650
            ' and the title at y = 630.
            Y1 = 20
            ' The branch index is the only link between a legend colour and its level.
            For Ix = 0 To 9

                ' zV(0), the lowest level, is blue and zV(9), the highest, is black. Changing a
                ' colour here changes only the legend.
                If Ix = 0 Then
                    ' zV(Ix) is a Single passed where DrawString takes a string. Option Strict Off
                    ' lets it convert implicitly.
                    g.DrawString(zV(Ix), drawFont2, New SolidBrush(Color.Blue), X1, Y1)
                ElseIf Ix = 1 Then
                    g.DrawString(zV(Ix), drawFont2, New SolidBrush(Color.Green), X1, Y1)
                ElseIf Ix = 2 Then
                    g.DrawString(zV(Ix), drawFont2, New SolidBrush(Color.Cyan), X1, Y1)
                ElseIf Ix = 3 Then
                    g.DrawString(zV(Ix), drawFont2, New SolidBrush(Color.Red), X1, Y1)
                ElseIf Ix = 4 Then
                    g.DrawString(zV(Ix), drawFont2, New SolidBrush(Color.Magenta), X1, Y1)
                ElseIf Ix = 5 Then
                    g.DrawString(zV(Ix), drawFont2, New SolidBrush(Color.Brown), X1, Y1)
                ElseIf Ix = 6 Then
                    g.DrawString(zV(Ix), drawFont2, New SolidBrush(Color.Gold), X1, Y1)
                ElseIf Ix = 7 Then
                    g.DrawString(zV(Ix), drawFont2, New SolidBrush(Color.LightBlue), X1, Y1)
                ElseIf Ix = 8 Then
                    g.DrawString(zV(Ix), drawFont2, New SolidBrush(Color.Orange), X1, Y1)
                Else
                    g.DrawString(zV(Ix), drawFont2, New SolidBrush(Color.Black), X1, Y1)
                End If
                X1 = X1 + 55
                ' Y1 keeps its value, so all ten legend values share the row at y = 20.
                Y1 = Y1
            Next
        End If
        ' Soil loads are drawn only when the soil option is on and the case is 2. These views read
        ' the mesh but no results, so State0 is not checked.
        If optSoil.Checked And ddlCase.SelectedIndex = 2 Then
            ' With case 2 and neither option checked, neither load block runs and only the axis
            ' legends appear. The soil slab view uses the outer-slab scale and the wall-footprint
            ' origin, the same as the slab results view.
            If ddlPlane.SelectedIndex = 4 Then
                If Ly > Lx Then
                    Scale = 680 / Ly / 1000 / 1.2
                Else
                    Scale = 680 / (Lx) / 1000 / 1.2
                End If
                X0 = 340
                Y0 = 340
                ' Overhang elements have coordinates below 0 or beyond the footprint, so they land
                ' left of X0 or below Y0, or past the far footprint edge, on screen.
                X0 = X0 - Wx * 1000 / 2 * Scale
                Y0 = Y0 + Wy * 1000 / 2 * Scale
                ' Counts and mesh are fetched before the element range reads Nx, Ny, Nz, Ncx and
                ' Ncy.
                Call getNxNy()
                nNode = getNodeElement0(xe, ye, ze, NodeNumber, Node1, Node2, Node3, Node4)

                ' The same slab block as in the results view.
                For I = 2 * Nx * Nz + 2 * Ny * Nz + 1 To 2 * Nx * Nz + 2 * Ny * Nz + (Nx + 2 * Ncx) * (Ny + 2 * Ncy)
                    ' The element centre in millimetres, halfway between Node1 and the opposite
                    ' corner Node3.
                    xi = (xe(Node1(I - 1) - 1) + xe(Node3(I - 1) - 1)) / 2
                    yi = (ye(Node1(I - 1) - 1) + ye(Node3(I - 1) - 1)) / 2
                    ' A centre outside the wall footprint (0 to Wx*1000 by 0 to Wy*1000) marks an
                    ' overhang element, which takes the soil value. Elements inside the footprint
                    ' take zero. A centre exactly on the footprint edge counts as inside.
                    If xi < 0 Or yi < 0 Or xi > Wx * 1000 Or yi > Wy * 1000 Then
                        ' The same negative sign is used for water on the slab, so the two slab
                        ' load views can be compared directly.
                        pressure = -1 * getSoilP0()
                    Else
                        pressure = 0
                    End If
                    ' X and Y first hold the element centre for the value, then are reset to Node1
                    ' for the outline. The outline must come after the reset.
                    X = X0 + Scale * (xe(Node1(I - 1) - 1) + xe(Node3(I - 1) - 1)) / 2
                    Y = Y0 - Scale * (ye(Node1(I - 1) - 1) + ye(Node3(I - 1) - 1)) / 2
                    ' The value is written 2 pixels above the element centre in magenta, with 0 as
                    ' Format0's second argument. The outline follows in black.
                    g.DrawString(Format0(pressure, 0), RunFont, New SolidBrush(Color.Magenta), X, Y - 2)
                    ' X and Y move back to Node1 so that the outline below is anchored at the same
                    ' corner as in every other view.
                    X = X0 + Scale * xe(Node1(I - 1) - 1)
                    Y = Y0 - Scale * ye(Node1(I - 1) - 1)
                    fW = Math.Abs(ye(Node3(I - 1) - 1) - ye(Node1(I - 1) - 1))
                    fD = Math.Abs(xe(Node3(I - 1) - 1) - xe(Node1(I - 1) - 1))
                    ' The outline is drawn after the value, so its lines lie on top of any text
                    ' that crosses them.
                    g.DrawRectangle(myPen, X, Y - Scale * fW, Scale * fD, Scale * fW)
                Next
                ' The soil title for the slab.
                g.DrawString(" Outside Soil Loading on Plane XY,  Z=0 (kPa)", drawFont0, New _
                           SolidBrush(Color.Black), 180, 630)
            End If
            ' Soil on the wall at X = 0, with the same scale and origin as the results view for
            ' plane 3.
            If ddlPlane.SelectedIndex = 3 Then
                If hw > Wy Then
                    Scale = 680 / hw / 1000 / 1.2
                Else
                    Scale = 680 / (Wy) / 1000 / 1.2
                End If
                X0 = 340
                Y0 = 340
                ' With the same origin as the results view, the load labels fall where the result
                ' labels fall for the same element.
                X0 = X0 - Wy * 1000 / 2 * Scale
                Y0 = Y0 + hw * 1000 / 2 * Scale
                Call getNxNy()
                nNode = getNodeElement0(xe, ye, ze, NodeNumber, Node1, Node2, Node3, Node4)

                ' Wall at X=0: the same element block as the results view for plane 3.
                For I = 2 * Nx * Nz + Ny * Nz + 1 To 2 * Nx * Nz + 2 * Ny * Nz
                    ' Node4 is the corner one step along the vertical screen axis from Node1, so
                    ' on a wall their heights bound the element and their mean is its mid-height.
                    n1 = Node1(I - 1)
                    n4 = Node4(I - 1)
                    ' ze is in millimetres; the division by 2000 below turns the sum of the two
                    ' heights into their mean in metres.
                    z1 = ze(n1 - 1)
                    z2 = ze(n4 - 1)
                    ' The load is looked up at the mean z of Node1 and Node4. Dividing the sum by
                    ' 2000 halves it and converts millimetres to metres. Example: z = 1000 and
                    ' 2000 mm give 1.5 m.
                    pressure = getSoilLoad0((z1 + z2) / 2000)
                    ' The label goes at the midpoint of Node1 and Node3 in ye and ze, the element
                    ' centre on this wall.
                    X = X0 + Scale * (ye(Node1(I - 1) - 1) + ye(Node3(I - 1) - 1)) / 2
                    Y = Y0 - Scale * (ze(Node1(I - 1) - 1) + ze(Node3(I - 1) - 1)) / 2
                    g.DrawString(Format0(pressure, 0), RunFont, New SolidBrush(Color.Magenta), X, Y - 2)
                    X = X0 + Scale * ye(Node1(I - 1) - 1)
                    Y = Y0 - Scale * ze(Node1(I - 1) - 1)
                    fW = Math.Abs(ze(Node3(I - 1) - 1) - ze(Node1(I - 1) - 1))
                    fD = Math.Abs(ye(Node3(I - 1) - 1) - ye(Node1(I - 1) - 1))
                    ' The outline is anchored at Node1 and raised by the element height.
                    g.DrawRectangle(myPen, X, Y - Scale * fW, Scale * fD, Scale * fW)
                Next
                ' The soil title for the wall at X = 0.
                g.DrawString(" Outside Soil Loading on Plane YZ, X=0 (kPa)", drawFont0, New _
                           SolidBrush(Color.Black), 180, 630)
            End If

            ' Soil on the wall at Y = Wy.
            If ddlPlane.SelectedIndex = 2 Then
                If hw > Wx Then
                    Scale = 680 / hw / 1000 / 1.2
                Else
                    Scale = 680 / (Wx) / 1000 / 1.2
                End If
                X0 = 340
                Y0 = 340
                X0 = X0 - Wx * 1000 / 2 * Scale
                Y0 = Y0 + hw * 1000 / 2 * Scale
                Call getNxNy()
                nNode = getNodeElement0(xe, ye, ze, NodeNumber, Node1, Node2, Node3, Node4)

                ' The third element block, the same range as the results view for plane 2.
                For I = Nx * Nz + Ny * Nz + 1 To 2 * Nx * Nz + Ny * Nz
                    n1 = Node1(I - 1)
                    n4 = Node4(I - 1)
                    z1 = ze(n1 - 1)
                    z2 = ze(n4 - 1)
                    ' Soil signs on the walls: positive on the walls at X=0 and Y=0, negative on
                    ' the walls at X=Wx and Y=Wy. Opposite walls therefore carry opposite signs.
                    ' The water branch uses the reverse sign on each wall.
                    pressure = -1 * getSoilLoad0((z1 + z2) / 2000)
                    ' The centre comes from xe and ze on this wall.
                    X = X0 + Scale * (xe(Node1(I - 1) - 1) + xe(Node3(I - 1) - 1)) / 2
                    Y = Y0 - Scale * (ze(Node1(I - 1) - 1) + ze(Node3(I - 1) - 1)) / 2
                    g.DrawString(Format0(pressure, 0), RunFont, New SolidBrush(Color.Magenta), X, Y - 2)
                    X = X0 + Scale * xe(Node1(I - 1) - 1)
                    Y = Y0 - Scale * ze(Node1(I - 1) - 1)
                    fW = Math.Abs(ze(Node3(I - 1) - 1) - ze(Node1(I - 1) - 1))
                    fD = Math.Abs(xe(Node3(I - 1) - 1) - xe(Node1(I - 1) - 1))
                    g.DrawRectangle(myPen, X, Y - Scale * fW, Scale * fD, Scale * fW)
                Next
                ' The soil title for the wall at Y = Wy.
                g.DrawString(" Outside Soil Loading on Plane XZ, Y=Wy (kPa)", drawFont0, New _
                           SolidBrush(Color.Black), 180, 630)
            End If

            ' Soil on the wall at X = Wx.
            If ddlPlane.SelectedIndex = 1 Then
                If hw > Wy Then
                    Scale = 680 / hw / 1000 / 1.2
                Else
                    Scale = 680 / (Wy) / 1000 / 1.2
                End If
                X0 = 340
                Y0 = 340
                X0 = X0 - Wy * 1000 / 2 * Scale
                Y0 = Y0 + hw * 1000 / 2 * Scale
                Call getNxNy()
                nNode = getNodeElement0(xe, ye, ze, NodeNumber, Node1, Node2, Node3, Node4)

                ' The second element block.
                For I = Nx * Nz + 1 To Nx * Nz + Ny * Nz
                    n1 = Node1(I - 1)
                    n4 = Node4(I - 1)
                    z1 = ze(n1 - 1)
                    z2 = ze(n4 - 1)
                    ' Negated, as on the wall at Y = Wy. Example: a soil value of 12 at the
                    ' element's mid-height is written as -12.
                    pressure = -1 * getSoilLoad0((z1 + z2) / 2000)
                    X = X0 + Scale * (ye(Node1(I - 1) - 1) + ye(Node3(I - 1) - 1)) / 2
                    Y = Y0 - Scale * (ze(Node1(I - 1) - 1) + ze(Node3(I - 1) - 1)) / 2
                    g.DrawString(Format0(pressure, 0), RunFont, New SolidBrush(Color.Magenta), X, Y - 2)
                    X = X0 + Scale * ye(Node1(I - 1) - 1)
                    Y = Y0 - Scale * ze(Node1(I - 1) - 1)
                    fW = Math.Abs(ze(Node3(I - 1) - 1) - ze(Node1(I - 1) - 1))
                    fD = Math.Abs(ye(Node3(I - 1) - 1) - ye(Node1(I - 1) - 1))
                    g.DrawRectangle(myPen, X, Y - Scale * fW, Scale * fD, Scale * fW)
                Next
                ' The soil title for the wall at X = Wx.
                g.DrawString(" Outside Soil Loading on Plane YZ, X=Wx (kPa) ", drawFont0, New _
                           SolidBrush(Color.Black), 180, 630)
            End If
            ' Soil on the wall at Y = 0.
            If ddlPlane.SelectedIndex = 0 Then
                If hw > Wx Then
                    Scale = 680 / hw / 1000 / 1.2
                Else
                    Scale = 680 / (Wx) / 1000 / 1.2
                End If
                X0 = 340
                Y0 = 340
                X0 = X0 - Wx * 1000 / 2 * Scale
                Y0 = Y0 + hw * 1000 / 2 * Scale
                Call getNxNy()
                nNode = getNodeElement0(xe, ye, ze, NodeNumber, Node1, Node2, Node3, Node4)

                ' The first element block.
                For I = 1 To Nx * Nz
                    n1 = Node1(I - 1)
                    n4 = Node4(I - 1)
                    z1 = ze(n1 - 1)
                    z2 = ze(n4 - 1)
                    ' Not negated on this wall, as at X = 0.
                    pressure = getSoilLoad0((z1 + z2) / 2000)
                    X = X0 + Scale * (xe(Node1(I - 1) - 1) + xe(Node3(I - 1) - 1)) / 2
                    Y = Y0 - Scale * (ze(Node1(I - 1) - 1) + ze(Node3(I - 1) - 1)) / 2
                    g.DrawString(Format0(pressure, 0), RunFont, New SolidBrush(Color.Magenta), X, Y - 2)
                    X = X0 + Scale * xe(Node1(I - 1) - 1)
                    Y = Y0 - Scale * ze(Node1(I - 1) - 1)
                    fW = Math.Abs(ze(Node3(I - 1) - 1) - ze(Node1(I - 1) - 1))
                    fD = Math.Abs(xe(Node3(I - 1) - 1) - xe(Node1(I - 1) - 1))
                    g.DrawRectangle(myPen, X, Y - Scale * fW, Scale * fD, Scale * fW)
                Next
                ' The soil title for the wall at Y = 0.
                g.DrawString(" Outside Soil Loading on Plane XZ, Y=0 (kPa)", drawFont0, New _
                   SolidBrush(Color.Black), 180, 630)
            End If
        End If

        ' Water loads are drawn only when the water option is on and the case is 2.
        If optWater.Checked And ddlCase.SelectedIndex = 2 Then
            ' Water on the slab, with the same scale and origin as the soil slab view.
            If ddlPlane.SelectedIndex = 4 Then
                If Ly > Lx Then
                    Scale = 680 / Ly / 1000 / 1.2
                Else
                    Scale = 680 / (Lx) / 1000 / 1.2
                End If
                X0 = 340
                Y0 = 340
                ' The same footprint-corner origin, so the inside-footprint test below matches
                ' what is drawn.
                X0 = X0 - Wx * 1000 / 2 * Scale
                Y0 = Y0 + Wy * 1000 / 2 * Scale
                Call getNxNy()
                nNode = getNodeElement0(xe, ye, ze, NodeNumber, Node1, Node2, Node3, Node4)

                ' The slab block, the same element range as the soil view.
                For I = 2 * Nx * Nz + 2 * Ny * Nz + 1 To 2 * Nx * Nz + 2 * Ny * Nz + (Nx + 2 * Ncx) * (Ny + 2 * Ncy)
                    ' The centre in millimetres is halfway between Node1 and Node3, the same as in
                    ' the soil view.
                    xi = (xe(Node1(I - 1) - 1) + xe(Node3(I - 1) - 1)) / 2
                    yi = (ye(Node1(I - 1) - 1) + ye(Node3(I - 1) - 1)) / 2
                    ' The reverse of the soil test: water acts only inside the footprint, and
                    ' overhang elements get zero.
                    If xi < 0 Or yi < 0 Or xi > Wx * 1000 Or yi > Wy * 1000 Then
                        pressure = 0
                    Else
                        ' Full-depth water pressure at 10 kPa per metre of hw, negated. Example:
                        ' hw = 4 m gives -40. Slab loads are negative for both soil and water.
                        pressure = -1 * hw * 10
                    End If
                    X = X0 + Scale * (xe(Node1(I - 1) - 1) + xe(Node3(I - 1) - 1)) / 2
                    Y = Y0 - Scale * (ye(Node1(I - 1) - 1) + ye(Node3(I - 1) - 1)) / 2
                    ' The value is printed at the centre in magenta, 2 pixels up, with 0 as
                    ' Format0's second argument.
                    g.DrawString(Format0(pressure, 0), RunFont, New SolidBrush(Color.Magenta), X, Y - 2)
                    X = X0 + Scale * xe(Node1(I - 1) - 1)
                    Y = Y0 - Scale * ye(Node1(I - 1) - 1)
                    fW = Math.Abs(ye(Node3(I - 1) - 1) - ye(Node1(I - 1) - 1))
                    fD = Math.Abs(xe(Node3(I - 1) - 1) - xe(Node1(I - 1) - 1))
                    g.DrawRectangle(myPen, X, Y - Scale * fW, Scale * fD, Scale * fW)
                Next
                ' The water title for the slab.
                g.DrawString(" Full Water Loading on Plane XY, Z=0 (kPa)", drawFont0, New _
                           SolidBrush(Color.Black), 180, 630)
            End If
            ' Water on the wall at X = 0.
            If ddlPlane.SelectedIndex = 3 Then
                If hw > Wy Then
                    Scale = 680 / hw / 1000 / 1.2
                Else
                    Scale = 680 / (Wy) / 1000 / 1.2
                End If
                X0 = 340
                Y0 = 340
                X0 = X0 - Wy * 1000 / 2 * Scale
                Y0 = Y0 + hw * 1000 / 2 * Scale
                Call getNxNy()
                nNode = getNodeElement0(xe, ye, ze, NodeNumber, Node1, Node2, Node3, Node4)

                ' The fourth element block.
                For I = 2 * Nx * Nz + Ny * Nz + 1 To 2 * Nx * Nz + 2 * Ny * Nz
                    n1 = Node1(I - 1)
                    n4 = Node4(I - 1)
                    z1 = ze(n1 - 1)
                    z2 = ze(n4 - 1)
                    ' Pressure grows by 10 kPa for each metre below hw, taken at the element's
                    ' mean height. Example: hw = 4 m and a mean height of 1.5 m give (4 - 1.5) *
                    ' 10 = 25, written as -25 on this wall. An element whose mean height is above
                    ' hw gets the opposite sign, because the difference is not clipped.
                    pressure = -1 * (hw - (z1 + z2) / 2000) * 10
                    X = X0 + Scale * (ye(Node1(I - 1) - 1) + ye(Node3(I - 1) - 1)) / 2
                    Y = Y0 - Scale * (ze(Node1(I - 1) - 1) + ze(Node3(I - 1) - 1)) / 2
                    ' The value is drawn at the element centre, then the outline is drawn from
                    ' Node1.
                    g.DrawString(Format0(pressure, 0), RunFont, New SolidBrush(Color.Magenta), X, Y - 2)
                    X = X0 + Scale * ye(Node1(I - 1) - 1)
                    Y = Y0 - Scale * ze(Node1(I - 1) - 1)
                    fW = Math.Abs(ze(Node3(I - 1) - 1) - ze(Node1(I - 1) - 1))
                    fD = Math.Abs(ye(Node3(I - 1) - 1) - ye(Node1(I - 1) - 1))
                    g.DrawRectangle(myPen, X, Y - Scale * fW, Scale * fD, Scale * fW)
                Next
                g.DrawString(" Full Water Loading on Plane YZ, X=0 (kPa)", drawFont0, New _
                           SolidBrush(Color.Black), 180, 630)
            End If

            ' Water on the wall at Y = Wy.
            If ddlPlane.SelectedIndex = 2 Then
                If hw > Wx Then
                    Scale = 680 / hw / 1000 / 1.2
                Else
                    Scale = 680 / (Wx) / 1000 / 1.2
                End If
                X0 = 340
                Y0 = 340
                X0 = X0 - Wx * 1000 / 2 * Scale
                Y0 = Y0 + hw * 1000 / 2 * Scale
                Call getNxNy()
                nNode = getNodeElement0(xe, ye, ze, NodeNumber, Node1, Node2, Node3, Node4)

                ' The third element block.
                For I = Nx * Nz + Ny * Nz + 1 To 2 * Nx * Nz + Ny * Nz
                    n1 = Node1(I - 1)
                    n4 = Node4(I - 1)
                    z1 = ze(n1 - 1)
                    z2 = ze(n4 - 1)
                    ' Water is positive on the walls at Y=Wy and X=Wx and negative at Y=0 and X=0.
                    ' On every wall the water sign is the opposite of the soil sign.
                    pressure = (hw - (z1 + z2) / 2000) * 10
                    X = X0 + Scale * (xe(Node1(I - 1) - 1) + xe(Node3(I - 1) - 1)) / 2
                    Y = Y0 - Scale * (ze(Node1(I - 1) - 1) + ze(Node3(I - 1) - 1)) / 2
                    g.DrawString(Format0(pressure, 0), RunFont, New SolidBrush(Color.Magenta), X, Y - 2)
                    X = X0 + Scale * xe(Node1(I - 1) - 1)
                    Y = Y0 - Scale * ze(Node1(I - 1) - 1)
                    fW = Math.Abs(ze(Node3(I - 1) - 1) - ze(Node1(I - 1) - 1))
                    fD = Math.Abs(xe(Node3(I - 1) - 1) - xe(Node1(I - 1) - 1))
                    g.DrawRectangle(myPen, X, Y - Scale * fW, Scale * fD, Scale * fW)
                Next
                ' The water title for the wall at Y = Wy.
                g.DrawString(" Full Water Loading on Plane XZ, Y=Wy (kPa)", drawFont0, New _
                           SolidBrush(Color.Black), 180, 630)
            End If
            ' Water on the wall at X = Wx.
            If ddlPlane.SelectedIndex = 1 Then
                If hw > Wy Then
                    Scale = 680 / hw / 1000 / 1.2
                Else
                    Scale = 680 / (Wy) / 1000 / 1.2
                End If
                X0 = 340
                Y0 = 340
                X0 = X0 - Wy * 1000 / 2 * Scale
                Y0 = Y0 + hw * 1000 / 2 * Scale
                Call getNxNy()
                nNode = getNodeElement0(xe, ye, ze, NodeNumber, Node1, Node2, Node3, Node4)

                ' The second element block.
                For I = Nx * Nz + 1 To Nx * Nz + Ny * Nz
                    n1 = Node1(I - 1)
                    n4 = Node4(I - 1)
                    z1 = ze(n1 - 1)
                    z2 = ze(n4 - 1)
                    ' Positive on the wall at X = Wx. Example: hw = 4 m and a mid-height of 500 mm
                    ' give (4 - 0.5) * 10 = 35.
                    pressure = (hw - (z1 + z2) / 2000) * 10
                    X = X0 + Scale * (ye(Node1(I - 1) - 1) + ye(Node3(I - 1) - 1)) / 2
                    Y = Y0 - Scale * (ze(Node1(I - 1) - 1) + ze(Node3(I - 1) - 1)) / 2
                    g.DrawString(Format0(pressure, 0), RunFont, New SolidBrush(Color.Magenta), X, Y - 2)
                    X = X0 + Scale * ye(Node1(I - 1) - 1)
                    Y = Y0 - Scale * ze(Node1(I - 1) - 1)
                    fW = Math.Abs(ze(Node3(I - 1) - 1) - ze(Node1(I - 1) - 1))
                    fD = Math.Abs(ye(Node3(I - 1) - 1) - ye(Node1(I - 1) - 1))
                    g.DrawRectangle(myPen, X, Y - Scale * fW, Scale * fD, Scale * fW)
                Next
                g.DrawString(" Full Water Loading on Plane YZ, X=Wx (kPa) ", drawFont0, New _
                           SolidBrush(Color.Black), 180, 630)
            End If
            ' Water on the wall at Y = 0.
            If ddlPlane.SelectedIndex = 0 Then
                If hw > Wx Then
                    Scale = 680 / hw / 1000 / 1.2
                Else
                    Scale = 680 / (Wx) / 1000 / 1.2
                End If
                X0 = 340
                Y0 = 340
                X0 = X0 - Wx * 1000 / 2 * Scale
                Y0 = Y0 + hw * 1000 / 2 * Scale
                Call getNxNy()
                nNode = getNodeElement0(xe, ye, ze, NodeNumber, Node1, Node2, Node3, Node4)

                ' The first element block.
                For I = 1 To Nx * Nz
                    n1 = Node1(I - 1)
                    n4 = Node4(I - 1)
                    z1 = ze(n1 - 1)
                    z2 = ze(n4 - 1)
                    ' Negative on the wall at Y = 0, as on the wall at X = 0.
                    pressure = -1 * (hw - (z1 + z2) / 2000) * 10
                    X = X0 + Scale * (xe(Node1(I - 1) - 1) + xe(Node3(I - 1) - 1)) / 2
                    Y = Y0 - Scale * (ze(Node1(I - 1) - 1) + ze(Node3(I - 1) - 1)) / 2
                    g.DrawString(Format0(pressure, 0), RunFont, New SolidBrush(Color.Magenta), X, Y - 2)
                    X = X0 + Scale * xe(Node1(I - 1) - 1)
                    Y = Y0 - Scale * ze(Node1(I - 1) - 1)
                    fW = Math.Abs(ze(Node3(I - 1) - 1) - ze(Node1(I - 1) - 1))
                    fD = Math.Abs(xe(Node3(I - 1) - 1) - xe(Node1(I - 1) - 1))
                    g.DrawRectangle(myPen, X, Y - Scale * fW, Scale * fD, Scale * fW)
                Next
                ' The water title for the wall at Y = 0.
                g.DrawString(" Full Water Loading on Plane XZ, Y=0 (kPa)", drawFont0, New _
                   SolidBrush(Color.Black), 180, 630)
            End If
        End If

        ' The mesh numbering view needs no results, so it runs whatever State0 holds.
        If ddlCase.SelectedIndex = 1 Then
            ' Numbering on the slab, with the same scale and origin as the slab result and load
            ' views.
            If ddlPlane.SelectedIndex = 4 Then
                If Ly > Lx Then
                    Scale = 680 / Ly / 1000 / 1.2
                Else
                    Scale = 680 / (Lx) / 1000 / 1.2
                End If
                X0 = 340
                Y0 = 340
                ' The origin is the footprint corner, so element and node numbers appear at the
                ' same spots as the values in the other slab views.
                X0 = X0 - Wx * 1000 / 2 * Scale
                Y0 = Y0 + Wy * 1000 / 2 * Scale
                ' The counts are fetched before the slab range below is worked out from them.
                Call getNxNy()
                nNode = getNodeElement0(xe, ye, ze, NodeNumber, Node1, Node2, Node3, Node4)

                For I = 2 * Nx * Nz + 2 * Ny * Nz + 1 To 2 * Nx * Nz + 2 * Ny * Nz + (Nx + 2 * Ncx) * (Ny + 2 * Ncy)
                    ' The element centre is the midpoint of Node1 and Node3.
                    X = X0 + Scale * (xe(Node1(I - 1) - 1) + xe(Node3(I - 1) - 1)) / 2
                    Y = Y0 - Scale * (ye(Node1(I - 1) - 1) + ye(Node3(I - 1) - 1)) / 2
                    ' The element number is written in magenta. These are the same global numbers
                    ' the result ranges above use, so this view shows which block each surface
                    ' occupies.
                    g.DrawString(I, RunFont, New SolidBrush(Color.Magenta), X, Y - 2)

                    X = X0 + Scale * xe(Node1(I - 1) - 1)
                    Y = Y0 - Scale * ye(Node1(I - 1) - 1)
                    ' Node numbers are written in green at the corners. A shared node is written
                    ' once per adjacent element at the same spot.
                    g.DrawString(Node1(I - 1), RunFont, New SolidBrush(Color.Green), X, Y - 1)
                    ' The remaining corners go into X1 to X3 and Y1 to Y3, leaving X and Y on
                    ' Node1 for the outline.
                    X1 = X0 + Scale * xe(Node2(I - 1) - 1)
                    Y1 = Y0 - Scale * ye(Node2(I - 1) - 1)
                    g.DrawString(Node2(I - 1), RunFont, New SolidBrush(Color.Green), X1, Y1 - 1)
                    X2 = X0 + Scale * xe(Node3(I - 1) - 1)
                    Y2 = Y0 - Scale * ye(Node3(I - 1) - 1)
                    g.DrawString(Node3(I - 1), RunFont, New SolidBrush(Color.Green), X2, Y2 - 1)
                    X3 = X0 + Scale * xe(Node4(I - 1) - 1)
                    Y3 = Y0 - Scale * ye(Node4(I - 1) - 1)
                    g.DrawString(Node4(I - 1), RunFont, New SolidBrush(Color.Green), X3, Y3 - 1)

                    ' fW and fD come from Node1 and Node3 only; the Node2 and Node4 positions are
                    ' used just for their labels.
                    fW = Math.Abs(ye(Node3(I - 1) - 1) - ye(Node1(I - 1) - 1))
                    fD = Math.Abs(xe(Node3(I - 1) - 1) - xe(Node1(I - 1) - 1))
                    ' Uses the Node1 position in X and Y. The other corners go into X1 to X3 so
                    ' that X and Y still hold Node1 when the outline is drawn.
                    g.DrawRectangle(myPen, X, Y - Scale * fW, Scale * fD, Scale * fW)
                Next
                ' The title names only the plane, since this view shows numbers rather than a
                ' result.
                g.DrawString(" Plane XY, Z=0 ", drawFont0, New SolidBrush(Color.Black), 180, 630)
            End If
            ' Numbering on the wall at X = 0.
            If ddlPlane.SelectedIndex = 3 Then
                If hw > Wy Then
                    Scale = 680 / hw / 1000 / 1.2
                Else
                    Scale = 680 / (Wy) / 1000 / 1.2
                End If
                X0 = 340
                Y0 = 340
                X0 = X0 - Wy * 1000 / 2 * Scale
                Y0 = Y0 + hw * 1000 / 2 * Scale
                Call getNxNy()
                nNode = getNodeElement0(xe, ye, ze, NodeNumber, Node1, Node2, Node3, Node4)
                ' The fourth element block.
                For I = 2 * Nx * Nz + Ny * Nz + 1 To 2 * Nx * Nz + 2 * Ny * Nz

                    ' The centre comes from ye and ze on this wall.
                    X = X0 + Scale * (ye(Node1(I - 1) - 1) + ye(Node3(I - 1) - 1)) / 2
                    Y = Y0 - Scale * (ze(Node1(I - 1) - 1) + ze(Node3(I - 1) - 1)) / 2
                    g.DrawString(I, RunFont, New SolidBrush(Color.Magenta), X, Y - 2)

                    X = X0 + Scale * ye(Node1(I - 1) - 1)
                    Y = Y0 - Scale * ze(Node1(I - 1) - 1)
                    ' Node numbers are Integers too and take the same implicit conversion.
                    g.DrawString(Node1(I - 1), RunFont, New SolidBrush(Color.Green), X, Y - 1)
                    X1 = X0 + Scale * ye(Node2(I - 1) - 1)
                    Y1 = Y0 - Scale * ze(Node2(I - 1) - 1)
                    g.DrawString(Node2(I - 1), RunFont, New SolidBrush(Color.Green), X1, Y1 - 1)
                    X2 = X0 + Scale * ye(Node3(I - 1) - 1)
                    Y2 = Y0 - Scale * ze(Node3(I - 1) - 1)
                    g.DrawString(Node3(I - 1), RunFont, New SolidBrush(Color.Green), X2, Y2 - 1)
                    X3 = X0 + Scale * ye(Node4(I - 1) - 1)
                    Y3 = Y0 - Scale * ze(Node4(I - 1) - 1)
                    g.DrawString(Node4(I - 1), RunFont, New SolidBrush(Color.Green), X3, Y3 - 1)

                    ' Height from ze and length from ye, as in the other plane-3 views.
                    fW = Math.Abs(ze(Node3(I - 1) - 1) - ze(Node1(I - 1) - 1))
                    fD = Math.Abs(ye(Node3(I - 1) - 1) - ye(Node1(I - 1) - 1))
                    g.DrawRectangle(myPen, X, Y - Scale * fW, Scale * fD, Scale * fW)
                Next
                ' The title names the wall at X = 0.
                g.DrawString(" Plane YZ, X=0 ", drawFont0, New SolidBrush(Color.Black), 180, 630)
            End If


            ' Numbering on the wall at Y = Wy.
            If ddlPlane.SelectedIndex = 2 Then
                If hw > Wx Then
                    Scale = 680 / hw / 1000 / 1.2
                Else
                    Scale = 680 / (Wx) / 1000 / 1.2
                End If
                X0 = 340
                Y0 = 340
                X0 = X0 - Wx * 1000 / 2 * Scale
                Y0 = Y0 + hw * 1000 / 2 * Scale
                Call getNxNy()
                nNode = getNodeElement0(xe, ye, ze, NodeNumber, Node1, Node2, Node3, Node4)
                ' The third element block.
                For I = Nx * Nz + Ny * Nz + 1 To 2 * Nx * Nz + Ny * Nz
                    X = X0 + Scale * (xe(Node1(I - 1) - 1) + xe(Node3(I - 1) - 1)) / 2
                    Y = Y0 - Scale * (ze(Node1(I - 1) - 1) + ze(Node3(I - 1) - 1)) / 2
                    g.DrawString(I, RunFont, New SolidBrush(Color.Magenta), X, Y - 2)

                    X = X0 + Scale * xe(Node1(I - 1) - 1)
                    Y = Y0 - Scale * ze(Node1(I - 1) - 1)
                    g.DrawString(Node1(I - 1), RunFont, New SolidBrush(Color.Green), X, Y - 1)
                    X1 = X0 + Scale * xe(Node2(I - 1) - 1)
                    Y1 = Y0 - Scale * ze(Node2(I - 1) - 1)
                    g.DrawString(Node2(I - 1), RunFont, New SolidBrush(Color.Green), X1, Y1 - 1)
                    X2 = X0 + Scale * xe(Node3(I - 1) - 1)
                    Y2 = Y0 - Scale * ze(Node3(I - 1) - 1)
                    g.DrawString(Node3(I - 1), RunFont, New SolidBrush(Color.Green), X2, Y2 - 1)
                    X3 = X0 + Scale * xe(Node4(I - 1) - 1)
                    Y3 = Y0 - Scale * ze(Node4(I - 1) - 1)
                    g.DrawString(Node4(I - 1), RunFont, New SolidBrush(Color.Green), X3, Y3 - 1)

                    fW = Math.Abs(ze(Node3(I - 1) - 1) - ze(Node1(I - 1) - 1))
                    fD = Math.Abs(xe(Node3(I - 1) - 1) - xe(Node1(I - 1) - 1))
                    g.DrawRectangle(myPen, X, Y - Scale * fW, Scale * fD, Scale * fW)
                Next
                ' The title names the wall at Y = Wy.
                g.DrawString(" Plane XZ, Y=Wy ", drawFont0, New SolidBrush(Color.Black), 180, 630)
            End If
            ' Numbering on the wall at X = Wx.
            If ddlPlane.SelectedIndex = 1 Then
                If hw > Wy Then
                    Scale = 680 / hw / 1000 / 1.2
                Else
                    Scale = 680 / (Wy) / 1000 / 1.2
                End If
                X0 = 340
                Y0 = 340
                X0 = X0 - Wy * 1000 / 2 * Scale
                Y0 = Y0 + hw * 1000 / 2 * Scale
                Call getNxNy()
                nNode = getNodeElement0(xe, ye, ze, NodeNumber, Node1, Node2, Node3, Node4)

                ' The second element block.
                For I = Nx * Nz + 1 To Nx * Nz + Ny * Nz
                    X = X0 + Scale * (ye(Node1(I - 1) - 1) + ye(Node3(I - 1) - 1)) / 2
                    Y = Y0 - Scale * (ze(Node1(I - 1) - 1) + ze(Node3(I - 1) - 1)) / 2
                    g.DrawString(I, RunFont, New SolidBrush(Color.Magenta), X, Y - 2)

                    X = X0 + Scale * ye(Node1(I - 1) - 1)
                    Y = Y0 - Scale * ze(Node1(I - 1) - 1)
                    g.DrawString(Node1(I - 1), RunFont, New SolidBrush(Color.Green), X, Y - 1)
                    X1 = X0 + Scale * ye(Node2(I - 1) - 1)
                    Y1 = Y0 - Scale * ze(Node2(I - 1) - 1)
                    g.DrawString(Node2(I - 1), RunFont, New SolidBrush(Color.Green), X1, Y1 - 1)
                    X2 = X0 + Scale * ye(Node3(I - 1) - 1)
                    Y2 = Y0 - Scale * ze(Node3(I - 1) - 1)
                    g.DrawString(Node3(I - 1), RunFont, New SolidBrush(Color.Green), X2, Y2 - 1)
                    X3 = X0 + Scale * ye(Node4(I - 1) - 1)
                    Y3 = Y0 - Scale * ze(Node4(I - 1) - 1)
                    g.DrawString(Node4(I - 1), RunFont, New SolidBrush(Color.Green), X3, Y3 - 1)

                    fW = Math.Abs(ze(Node3(I - 1) - 1) - ze(Node1(I - 1) - 1))
                    fD = Math.Abs(ye(Node3(I - 1) - 1) - ye(Node1(I - 1) - 1))
                    g.DrawRectangle(myPen, X, Y - Scale * fW, Scale * fD, Scale * fW)
                Next

                ' The title names the wall at X = Wx.
                g.DrawString(" Plane YZ, X=Wx ", drawFont0, New SolidBrush(Color.Black), 180, 630)
            End If
            ' Numbering on the wall at Y = 0.
            If ddlPlane.SelectedIndex = 0 Then
                If hw > Wx Then
                    Scale = 680 / hw / 1000 / 1.2
                Else
                    Scale = 680 / (Wx) / 1000 / 1.2
                End If
                X0 = 340
                Y0 = 340
                X0 = X0 - Wx * 1000 / 2 * Scale
                Y0 = Y0 + hw * 1000 / 2 * Scale
                Call getNxNy()
                nNode = getNodeElement0(xe, ye, ze, NodeNumber, Node1, Node2, Node3, Node4)

                ' The first element block, starting at element 1.
                For I = 1 To Nx * Nz
                    X = X0 + Scale * (xe(Node1(I - 1) - 1) + xe(Node3(I - 1) - 1)) / 2
                    Y = Y0 - Scale * (ze(Node1(I - 1) - 1) + ze(Node3(I - 1) - 1)) / 2
                    g.DrawString(I, RunFont, New SolidBrush(Color.Magenta), X, Y - 2)

                    X = X0 + Scale * xe(Node1(I - 1) - 1)
                    Y = Y0 - Scale * ze(Node1(I - 1) - 1)
                    g.DrawString(Node1(I - 1), RunFont, New SolidBrush(Color.Green), X, Y - 1)
                    X1 = X0 + Scale * xe(Node2(I - 1) - 1)
                    Y1 = Y0 - Scale * ze(Node2(I - 1) - 1)
                    g.DrawString(Node2(I - 1), RunFont, New SolidBrush(Color.Green), X1, Y1 - 1)
                    X2 = X0 + Scale * xe(Node3(I - 1) - 1)
                    Y2 = Y0 - Scale * ze(Node3(I - 1) - 1)
                    g.DrawString(Node3(I - 1), RunFont, New SolidBrush(Color.Green), X2, Y2 - 1)
                    X3 = X0 + Scale * xe(Node4(I - 1) - 1)
                    Y3 = Y0 - Scale * ze(Node4(I - 1) - 1)
                    g.DrawString(Node4(I - 1), RunFont, New SolidBrush(Color.Green), X3, Y3 - 1)

                    fW = Math.Abs(ze(Node3(I - 1) - 1) - ze(Node1(I - 1) - 1))
                    fD = Math.Abs(xe(Node3(I - 1) - 1) - xe(Node1(I - 1) - 1))
                    g.DrawRectangle(myPen, X, Y - Scale * fW, Scale * fD, Scale * fW)
                Next
                ' The title names the wall at Y = 0.
                g.DrawString(" Plane XZ, Y=0 ", drawFont0, New SolidBrush(Color.Black), 180, 630)
            End If
        End If

        ' General arrangement: the plan on the left, the elevation in X at the top right and the
        ' elevation in Y at the bottom right. Here Scale is pixels per metre, not per millimetre,
        ' so thicknesses given in millimetres are divided by 1000.
        If ddlCase.SelectedIndex = 0 Then
            ' Example: Lx = 10 m gives 340 / 10 / 1.8 = 18.9 pixels per metre, so the plan is
            ' about 189 pixels wide, centred on x = 170.
            Scale = 340 / Lx / 1.8
            ' With the plan in the left half, the two elevations can take the right half at x =
            ' 510 without overlapping it.
            X0 = 170
            Y0 = 340
            ' In this view the axes sit at (20, 630), 20 pixels higher than in the other views.
            X = 20
            Y = 630
            'draw coordination 
            g.DrawLine(myPen, X, Y, X + 30, Y)
            g.DrawLine(myPen, X, Y, X, Y - 30)
            DrawArrow(g, X + 30, Y, 0, 1)
            DrawArrow(g, X, Y - 30, 90, 1)
            ' The caption is drawn 20 pixels right of and 20 pixels above the axis corner.
            g.DrawString("Global Legend", RunFont, New SolidBrush(Color.Black), X + 20, Y - 20)

            ' Here the labels are plain X and Y, without "(Global)".
            g.DrawString("X", RunFont, New SolidBrush(Color.Black), X + 35, Y)
            g.DrawString("Y", RunFont, New SolidBrush(Color.Black), X, Y - 45)
            ' With X to the right, Y up and Z out of the screen, the axes are right-handed.
            g.DrawString("Z  (Positive: out of screen to you)", RunFont, New SolidBrush(Color.Black), X, Y + 15)

            ' Outer rectangle Lx by Ly, centred on (X0, Y0). The corners run bottom-left,
            ' bottom-right, top-right, top-left; the four lines below join them in that order.
            X = X0 - Lx * Scale / 2
            ' Example with Lx = 10 m, Ly = 8 m and Scale = 18.9: the corners fall at x = 75.6 and
            ' 264.4 and at y = 415.6 and 264.4.
            Y = Y0 + Ly * Scale / 2
            X1 = X0 + Lx * Scale / 2
            Y1 = Y0 + Ly * Scale / 2
            X2 = X0 + Lx * Scale / 2
            Y2 = Y0 - Ly * Scale / 2
            X3 = X0 - Lx * Scale / 2
            Y3 = Y0 - Ly * Scale / 2
            'draw Soil
            g.DrawLine(myPen, X, Y, X1, Y1)
            ' The four lines join the corners in order. The outer outline uses the black pen.
            g.DrawLine(myPen, X1, Y1, X2, Y2)
            g.DrawLine(myPen, X3, Y3, X2, Y2)
            g.DrawLine(myPen, X, Y, X3, Y3)


            ' The Lx dimension sits 120 pixels below the centre and the Ly dimension 160 pixels to
            ' its left, clear of the Wx and Wy dimensions drawn above and to the right.
            Dimen1(g, X0, Y0 + 120, Lx * Scale, " Lx = " & Lx & " m", 0, 1)
            ' The Ly dimension is drawn at angle 270, and its length is the pixel length Ly *
            ' Scale.
            Dimen1(g, X0 - 160, Y0, Ly * Scale, " Ly = " & Ly & " m", 270, 1)
            ' The "Plan" caption goes 20 pixels left of centre and 180 pixels below it.
            g.DrawString("Plan", drawFont0, New SolidBrush(Color.Black), X0 - 20, Y0 + 180)

            ' Wx by Wy rectangle with the same corner order. Its bottom-left corner is the model
            ' origin, which is why the origin marker goes at (X, Y).
            X = X0 - Wx * Scale / 2
            ' The Wx by Wy rectangle uses the same corner order, so X and Y end on its bottom-left
            ' corner.
            Y = Y0 + Wy * Scale / 2
            X1 = X0 + Wx * Scale / 2
            Y1 = Y0 + Wy * Scale / 2
            X2 = X0 + Wx * Scale / 2
            Y2 = Y0 - Wy * Scale / 2
            X3 = X0 - Wx * Scale / 2
            Y3 = Y0 - Wy * Scale / 2
            'draw Origin
            g.DrawArc(thickPen, X - 2, Y - 2, 4, 4, 0, 360)
            ' The label goes just right of and below the marker, in magenta like the marker's pen.
            g.DrawString("Origin", RunFont, New SolidBrush(Color.Magenta), X + 5, Y + 1)

            'Draw CL Wall
            g.DrawLine(greenPen, X, Y, X1, Y1)
            ' The outline of the Wx by Wy span is drawn in the green pen.
            g.DrawLine(greenPen, X1, Y1, X2, Y2)
            g.DrawLine(greenPen, X3, Y3, X2, Y2)
            g.DrawLine(greenPen, X, Y, X3, Y3)


            ' The Wx dimension goes 120 pixels above the centre and the Wy dimension 150 pixels to
            ' its right. Both lengths are pixel lengths, Wx * Scale and Wy * Scale.
            Dimen1(g, X0, Y0 - 120, Wx * Scale, " Wx = " & Wx & " m", 180, 1)
            Dimen1(g, X0 + 150, Y0, Wy * Scale, " Wy = " & Wy & " m", 90, 1)
            'Draw Inside Wall Face
            X = X0 - Wx * Scale / 2 + tw * Scale / 1000
            ' The inside faces are inset by tw on every side. tw is in millimetres, hence the
            ' division by 1000.
            Y = Y0 + Wy * Scale / 2 - tw * Scale / 1000
            ' Example: tw = 300 mm at 18.9 pixels per metre moves each inside face 5.7 pixels in
            ' from the Wx by Wy outline.
            X1 = X0 + Wx * Scale / 2 - tw * Scale / 1000
            Y1 = Y0 + Wy * Scale / 2 - tw * Scale / 1000
            X2 = X0 + Wx * Scale / 2 - tw * Scale / 1000
            Y2 = Y0 - Wy * Scale / 2 + tw * Scale / 1000
            X3 = X0 - Wx * Scale / 2 + tw * Scale / 1000
            Y3 = Y0 - Wy * Scale / 2 + tw * Scale / 1000

            ' The inside faces use the same green pen as the outer span.
            g.DrawLine(greenPen, X, Y, X1, Y1)
            g.DrawLine(greenPen, X1, Y1, X2, Y2)
            g.DrawLine(greenPen, X3, Y3, X2, Y2)
            g.DrawLine(greenPen, X, Y, X3, Y3)
            'Elevation in X direction

            'draw Soil
            If Lx < hw + ts / 1000 Then
                ' Both elevations fit the larger of Lx and the full height, hw plus the slab
                ' thickness ts. Example: Lx = 10 m and a height of 4.4 m keep 18.9 pixels per
                ' metre.
                Scale = 340 / (hw + ts / 1000) / 1.8
            Else
                ' When Lx is at least hw + ts / 1000, the elevation keeps the plan's scale of 340
                ' / Lx / 1.8.
                Scale = 340 / Lx / 1.8
            End If
            ' X0 = 510 is the centre of the right half of the canvas.
            X0 = 510
            ' Y0 = 170 puts the X elevation in the top quarter.
            Y0 = 170
            ' The slab spans Lx, centred on X0.
            X = X0 - Lx * Scale / 2
            ' The slab bottom is placed half the full height below Y0, so the slab and walls
            ' together are centred vertically on Y0.
            Y = Y0 + (hw + ts / 1000) * Scale / 2
            X1 = X0 + Lx * Scale / 2
            Y1 = Y
            ' X2 and Y2 give the slab's top-right corner, ts above the bottom.
            X2 = X1
            ' ts is in millimetres. The slab top lands at Y2 and is copied to Y3 next.
            Y2 = Y1 - ts * Scale / 1000
            ' X3 = X closes the slab rectangle on the left.
            X3 = X
            Y3 = Y2

            ' The slab outline uses the black pen.
            g.DrawLine(myPen, X, Y, X1, Y1)
            g.DrawLine(myPen, X1, Y1, X2, Y2)
            g.DrawLine(myPen, X3, Y3, X2, Y2)
            g.DrawLine(myPen, X, Y, X3, Y3)

            ' The Lx dimension goes 80 pixels below the elevation's centre.
            Dimen1(g, X0, Y0 + 80, Lx * Scale, " Lx = " & Lx & " m", 0, 1)
            ' The caption goes 80 pixels left of and 150 pixels below the centre.
            g.DrawString("Elevation in X Direction", drawFont0, New SolidBrush(Color.Black), X0 - 80, Y0 + 150)

            X = X0 - Wx * Scale / 2
            ' Y3 still holds the slab top from the slab outline. The walls stand on it and rise hw
            ' metres.
            Y = Y3
            ' The left wall takes the first tw inside the Wx span and the right wall the last tw,
            ' so in the elevations Wx runs between the outer faces.
            X1 = X + tw * Scale / 1000
            ' The wall base lies at the slab top, and the wall rises hw * Scale pixels from it.
            Y1 = Y
            X2 = X1
            ' hw is in metres and Scale here is pixels per metre, so no division by 1000 is
            ' needed.
            Y2 = Y1 - hw * Scale
            X3 = X
            Y3 = Y2

            ' The wall is outlined in the green pen.
            g.DrawLine(greenPen, X, Y, X1, Y1)
            g.DrawLine(greenPen, X1, Y1, X2, Y2)
            g.DrawLine(greenPen, X3, Y3, X2, Y2)
            g.DrawLine(greenPen, X, Y, X3, Y3)

            ' The right wall starts tw inside the right end of the Wx span.
            X = X0 + Wx * Scale / 2 - tw * Scale / 1000
            ' Y is carried over from the left wall as the slab top. This block must stay after the
            ' left wall.
            Y = Y
            ' X1 becomes the right wall's outer face.
            X1 = X + tw * Scale / 1000
            Y1 = Y
            X2 = X1
            Y2 = Y1 - hw * Scale
            X3 = X
            Y3 = Y2
            ' The right wall uses the same green pen as the left.
            g.DrawLine(greenPen, X, Y, X1, Y1)
            g.DrawLine(greenPen, X1, Y1, X2, Y2)
            g.DrawLine(greenPen, X3, Y3, X2, Y2)
            g.DrawLine(greenPen, X, Y, X3, Y3)
            ' The dimension is centred over the right wall, whose faces are X and X1 at this
            ' point.
            Dimen1(g, (X + X1) / 2, Y0 - 80, tw * Scale / 1000, "  tw = " & tw & " mm", 180, 1)


            ' X returns to the left outer face of the Wx span, where the soil layers are drawn.
            X = X0 - Wx * Scale / 2
            ' The slab top again, at the outer face of the left wall. The soil layers stack upward
            ' from here.
            Y = Y0 + (hw + ts / 1000) * Scale / 2 - ts * Scale / 1000
            ' X1 starts at the wall face, and the layer ticks extend left from there.
            X1 = X
            Y1 = Y
            'Draw Soil
            For Ix = 0 To NSoil - 1
                ' Each layer rises hs(Ix) metres from the top of the one below. A tick 6*tw wide
                ' marks its top, and "L-n" is written at its mid-height. With NSoil = 0 the loop
                ' is skipped and the ground line below is drawn at the slab top.
                X1 = X1
                ' Example: hs(0) = 1.5 m at 18.9 pixels per metre lifts Y1 by 28.3 pixels.
                Y1 = Y1 - hs(Ix) * Scale
                ' Example: tw = 300 mm gives a tick 6 * 300 * 18.9 / 1000 = 34 pixels long.
                X2 = X1 - 6 * tw * Scale / 1000
                Y2 = Y1
                ' X3 is the middle of the tick, and Y3 lies half a layer below the layer's top.
                X3 = (X2 + X1) / 2
                Y3 = Y1 + hs(Ix) * Scale / 2
                ' Ix = 0 writes "L-1", so the labels count from 1 up from the slab.
                g.DrawString("L-" & (Ix + 1), RunFont, New SolidBrush(Color.Magenta), X3, Y3 - 5)
                ' The tick runs from X2 to the wall at the height of the layer's top.
                g.DrawLine(myPen, X2, Y2, X1, Y1)
            Next
            ' After the loop, X1 and Y1 are the top of the last layer, which is the ground
            ' surface. The ground line reaches 10*tw out from the wall (6*tw plus 4*tw more).
            X2 = X1 - 6 * tw * Scale / 1000
            ' Y2 is the ground level.
            Y2 = Y1
            X3 = X1
            ' Y3 and Y9 lie 8 pixels above the ground, at the wall and at 6 * tw out. Together
            ' they form the top edge of the surcharge band.
            Y3 = Y1 - 8
            ' X9 is the outer end of that band, 6 * tw from the wall.
            X9 = X2
            Y9 = Y2 - 8
            ' X6 is 4 * tw further out than X2.
            X6 = X2 - 4 * tw * Scale / 1000
            ' This is the ground line, from X6 in to the wall.
            g.DrawLine(myPen, X6, Y2, X1, Y1)
            ' This is the top of the band, from the wall to 6 * tw.
            g.DrawLine(myPen, X3, Y3, X9, Y9)
            ' A vertical stroke at 6 * tw joins the band to the ground.
            g.DrawLine(myPen, X2, Y2, X9, Y9)
            ' Arrows use 0 for the X axis and 90 for the upward Y axis, so 270 points down onto
            ' the ground.
            DrawArrow(g, X2, Y2, 270, 0.5)
            ' X7 and Y7 start at the wall, on the ground.
            X7 = X1
            Y7 = Y1
            ' Six more downward arrows, tw apart, starting at the wall. Together with the arrow at
            ' 6*tw they span the band.
            For Ix = 0 To 5
                ' Each arrow has a stem 8 pixels tall above the ground.
                X8 = X7
                Y8 = Y7 - 8
                g.DrawLine(myPen, X8, Y8, X7, Y7)
                ' The arrow head sits on the ground and points down.
                DrawArrow(g, X7, Y7, 270, 0.5)
                ' X7 steps out by tw and Y7 is reset to the ground for the next arrow.
                X7 = X7 - tw * Scale / 1000
                Y7 = Y1
            Next Ix
            ' The label sits above the last arrow drawn, 5*tw from the wall.
            g.DrawString("q=" & q, RunFont, New SolidBrush(Color.Black), X8, Y8 - 17)


            X1 = X
            ' A level line ha metres above the slab top, drawn 10*tw out from the wall in the
            ' LightBlue pen.
            Y1 = Y - ha * Scale
            ' The level line reaches 10 * tw to the left of the wall.
            X2 = X1 - 10 * tw * Scale / 1000
            Y2 = Y1
            ' The level line is drawn in the light blue pen.
            g.DrawLine(lightBluePen, X2, Y2, X1, Y1)
            ' The ha dimension sits a third of Wx left of centre, halfway up the height ha, drawn
            ' at angle 90.
            Dimen1(g, X0 - Wx * Scale / 3, Y - ha * Scale / 2, ha * Scale, " ha = " & ha & " m", 90, 1)
            ' Three bars under the level line, 24, 16 and 8 pixels wide and 5 pixels apart,
            ' centred 14 pixels in from the line's outer end.
            X3 = X2 + 14
            Y3 = Y2 + 5
            ' The widest bar, 24 pixels.
            g.DrawLine(lightBluePen, X3 - 12, Y3, X3 + 12, Y3)
            X9 = X3
            Y9 = Y3 + 5
            ' The middle bar, 16 pixels.
            g.DrawLine(lightBluePen, X9 - 8, Y9, X9 + 8, Y9)
            X7 = X3
            Y7 = Y9 + 5
            ' The narrowest bar, 8 pixels.
            g.DrawLine(lightBluePen, X7 - 4, Y7, X7 + 4, Y7)
            'elevation in Y direction
            'draw Soil
            If Lx < hw + ts / 1000 Then
                ' The Y elevation repeats the test on Lx rather than Ly, so both elevations share
                ' one scale.
                Scale = 340 / (hw + ts / 1000) / 1.8
            Else
                ' When Lx is at least hw + ts / 1000, the Y elevation also keeps the plan's scale.
                Scale = 340 / Lx / 1.8
            End If
            ' (510, 510) is the centre of the bottom-right quarter.
            X0 = 510
            Y0 = 510
            ' The slab is Ly wide and centred on (510, 510).
            X = X0 - Ly * Scale / 2
            ' The slab bottom is half the full height below 510, so slab and walls together are
            ' centred there.
            Y = Y0 + (hw + ts / 1000) * Scale / 2
            X1 = X0 + Ly * Scale / 2
            Y1 = Y
            X2 = X1
            ' The slab top is ts above the bottom, with ts in millimetres.
            Y2 = Y1 - ts * Scale / 1000
            X3 = X
            Y3 = Y2

            ' The slab outline uses the black pen.
            g.DrawLine(myPen, X, Y, X1, Y1)
            g.DrawLine(myPen, X1, Y1, X2, Y2)
            g.DrawLine(myPen, X3, Y3, X2, Y2)
            g.DrawLine(myPen, X, Y, X3, Y3)

            ' The Ly dimension goes 80 pixels below the centre.
            Dimen1(g, X0, Y0 + 80, Ly * Scale, " Ly = " & Ly & " m", 0, 1)
            ' (Y + Y3) / 2 is the middle of the slab here, because Y and Y3 still hold its bottom
            ' and top.
            Dimen1(g, X0 - 120, (Y + Y3) / 2, ts * Scale / 1000, "  ts = " & ts & " mm", 270, 1)
            ' The caption goes 130 pixels below the centre, 20 fewer than in the X elevation.
            g.DrawString("Elevation in Y Direction", drawFont0, New SolidBrush(Color.Black), X0 - 80, Y0 + 130)

            ' Walls at the two ends of Wy, each tw thick and inside the span, as in the X
            ' elevation.
            X = X0 - Wy * Scale / 2
            ' The left wall stands on the slab top, held in Y3.
            Y = Y3
            X1 = X + tw * Scale / 1000
            Y1 = Y
            X2 = X1
            ' The wall rises hw * Scale pixels.
            Y2 = Y1 - hw * Scale
            X3 = X
            Y3 = Y2

            ' The wall is outlined in the green pen.
            g.DrawLine(greenPen, X, Y, X1, Y1)
            g.DrawLine(greenPen, X1, Y1, X2, Y2)
            g.DrawLine(greenPen, X3, Y3, X2, Y2)
            g.DrawLine(greenPen, X, Y, X3, Y3)

            ' The right wall starts tw inside the right end of the Wy span.
            X = X0 + Wy * Scale / 2 - tw * Scale / 1000
            ' Y carries the slab top over from the left wall.
            Y = Y
            X1 = X + tw * Scale / 1000
            Y1 = Y
            X2 = X1
            Y2 = Y1 - hw * Scale
            X3 = X
            Y3 = Y2
            ' The right wall is outlined in the green pen.
            g.DrawLine(greenPen, X, Y, X1, Y1)
            g.DrawLine(greenPen, X1, Y1, X2, Y2)
            g.DrawLine(greenPen, X3, Y3, X2, Y2)
            g.DrawLine(greenPen, X, Y, X3, Y3)

            ' Y and Y3 now hold the slab top and the top of the last wall drawn, so this dimension
            ' is centred on the wall height. It must stay after the wall block.
            Dimen1(g, X0 - 120, (Y + Y3) / 2, hw * Scale, " hw = " & hw & " m", 270, 1)
        End If
        ' Releases the pens and fonts created at the start of the method, and the surface.
release0:
        ' Dispose is called only when CreateGraphics has run.
        If g IsNot Nothing Then g.Dispose()
        ' The pens and fonts are created before either GoTo, so they always exist here.
        myPen.Dispose()
        greenPen.Dispose()
        lightBluePen.Dispose()
        thickPen.Dispose()
        ' RunFont is disposed here along with the other fonts.
        RunFont.Dispose()
        drawFont0.Dispose()
        drawFont2.Dispose()
    End Sub

End Class
