' Draws rotated dimension lines and arrowheads on a Graphics surface, formats numbers for display,
' and handles the form's input events. Dimen1 lays out each point in an unrotated frame around the
' dimension's centre and passes it through xRot and yRot before drawing, so the whole annotation
' turns as one piece. Editing soil layers keeps the rs and hs arrays and the NSoil count in step:
' Edit may overwrite a layer or append the next one, and Delete removes only the last. The case
' and plane lists redraw through drawSection, and the other inputs clear the message.
Imports System.Math

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Draws a dimension of length b centred on (x0,y0), turned ang degrees, with the label str0
    ''' drawn unrotated near the centre. k scales the tick length, arrowheads and offsets.
    ''' </summary>
    Public Sub Dimen1(ByVal pic0 As System.Drawing.Graphics, ByVal x0 As Single, ByVal y0 As Single, ByVal b As Single, ByVal str0 As String, ByVal ang As Single, ByVal k As Single)

        Dim pi As Single = 3.14159
        Dim scl As Single = 10 * k

        Dim Ang1 As Single = ang * pi / 180
        Dim ang3, distarrow As Single

        ang3 = 15 * pi / 180
        ' Set before scl may shrink below, so the extension ticks stay 20*k long whatever b is.
        distarrow = scl * 2
        ' Short dimensions get smaller arrowheads. Example: k=1, b=100 gives b/scl=10, so scl
        ' becomes 7.
        If (b / scl) < 15 Then
            scl = scl * 0.7
        End If


        Dim strX As Single
        Dim a0 As Single = scl
        Dim arrowsInside As Integer
        arrowsInside = 0

        ' Arrows go inside only when there is room for about four arrowhead lengths. With scl=7
        ' that means b>28, so b=100 draws them inside, but b=20 draws them outside with tails.
        If b > a0 * 4 Then
            arrowsInside = 1
        End If

        Dim DX As Single
        DX = a0 / 4
        Dim DY As Single
        DY = a0 / 4

        ' The label offset comes from a0, which already holds the possibly reduced scl.
        strX = x0 - DX
        Dim strY As Single
        strY = y0 + DY

        Dim y10, x10, x20, y20, x30, y30, x40, y40 As Single

        x10 = x0 - b / 2
        y10 = y0
        x20 = x0 + b / 2
        y20 = y0

        x30 = x10
        y30 = y10 - distarrow
        x40 = x20
        y40 = y20 - distarrow

        Dim linePen As New Pen(Color.Blue, 1)
        ' Ang1 is negated: xRot and yRot turn clockwise on a y-down screen, so a positive ang
        ' turns the dimension anticlockwise. This line is the dimension itself, and the next two
        ' are the end ticks, each running distarrow toward smaller y.
        pic0.DrawLine(linePen, xRot(x0, y0, x10, y10, -Ang1), yRot(x0, y0, x10, y10, -Ang1), xRot(x0, y0, x20, y20, -Ang1), yRot(x0, y0, x20, y20, -Ang1))
        pic0.DrawLine(linePen, xRot(x0, y0, x10, y10, -Ang1), yRot(x0, y0, x10, y10, -Ang1), xRot(x0, y0, x30, y30, -Ang1), yRot(x0, y0, x30, y30, -Ang1))
        pic0.DrawLine(linePen, xRot(x0, y0, x40, y40, -Ang1), yRot(x0, y0, x40, y40, -Ang1), xRot(x0, y0, x20, y20, -Ang1), yRot(x0, y0, x20, y20, -Ang1))
        If arrowsInside = 1 Then
            ' Each arrowhead is two barbs of length scl at plus and minus 15 degrees from the
            ' line. Inside, they open toward the centre, so the tips point outward at the ends.
            x30 = x10 + scl * Math.Cos(ang3)
            y30 = y10 - scl * Math.Sin(ang3)
            pic0.DrawLine(linePen, xRot(x0, y0, x10, y10, -Ang1), yRot(x0, y0, x10, y10, -Ang1), xRot(x0, y0, x30, y30, -Ang1), yRot(x0, y0, x30, y30, -Ang1))

            x40 = x10 + scl * Math.Cos(ang3)
            y40 = y10 + scl * Math.Sin(ang3)
            pic0.DrawLine(linePen, xRot(x0, y0, x10, y10, -Ang1), yRot(x0, y0, x10, y10, -Ang1), xRot(x0, y0, x40, y40, -Ang1), yRot(x0, y0, x40, y40, -Ang1))

            x30 = x20 - scl * Math.Cos(ang3)
            y30 = y20 - scl * Math.Sin(ang3)
            pic0.DrawLine(linePen, xRot(x0, y0, x20, y20, -Ang1), yRot(x0, y0, x20, y20, -Ang1), xRot(x0, y0, x30, y30, -Ang1), yRot(x0, y0, x30, y30, -Ang1))

            x40 = x20 - scl * Math.Cos(ang3)
            y40 = y20 + scl * Math.Sin(ang3)
            pic0.DrawLine(linePen, xRot(x0, y0, x20, y20, -Ang1), yRot(x0, y0, x20, y20, -Ang1), xRot(x0, y0, x40, y40, -Ang1), yRot(x0, y0, x40, y40, -Ang1))

        Else
            ' Outside, the barbs open away from the centre, so the tips point inward at each end.
            x30 = x10 - scl * Math.Cos(ang3)
            y30 = y10 - scl * Math.Sin(ang3)
            pic0.DrawLine(linePen, xRot(x0, y0, x10, y10, -Ang1), yRot(x0, y0, x10, y10, -Ang1), xRot(x0, y0, x30, y30, -Ang1), yRot(x0, y0, x30, y30, -Ang1))

            x40 = x10 - scl * Math.Cos(ang3)
            y40 = y10 + scl * Math.Sin(ang3)
            pic0.DrawLine(linePen, xRot(x0, y0, x10, y10, -Ang1), yRot(x0, y0, x10, y10, -Ang1), xRot(x0, y0, x40, y40, -Ang1), yRot(x0, y0, x40, y40, -Ang1))

            x30 = x20 + scl * Math.Cos(ang3)
            y30 = y20 - scl * Math.Sin(ang3)
            pic0.DrawLine(linePen, xRot(x0, y0, x20, y20, -Ang1), yRot(x0, y0, x20, y20, -Ang1), xRot(x0, y0, x30, y30, -Ang1), yRot(x0, y0, x30, y30, -Ang1))

            x40 = x20 + scl * Math.Cos(ang3)
            y40 = y20 + scl * Math.Sin(ang3)
            pic0.DrawLine(linePen, xRot(x0, y0, x20, y20, -Ang1), yRot(x0, y0, x20, y20, -Ang1), xRot(x0, y0, x40, y40, -Ang1), yRot(x0, y0, x40, y40, -Ang1))

            ' Short leader tails of length scl extend past each end to carry the outside arrows.
            x30 = x10 - scl
            y30 = y10
            pic0.DrawLine(linePen, xRot(x0, y0, x10, y10, -Ang1), yRot(x0, y0, x10, y10, -Ang1), xRot(x0, y0, x30, y30, -Ang1), yRot(x0, y0, x30, y30, -Ang1))

            x40 = x20 + scl
            y40 = y20
            pic0.DrawLine(linePen, xRot(x0, y0, x20, y20, -Ang1), yRot(x0, y0, x20, y20, -Ang1), xRot(x0, y0, x40, y40, -Ang1), yRot(x0, y0, x40, y40, -Ang1))

        End If

        Dim strFont As Font = New Font("times new roman", 9, FontStyle.Regular)
        pic0.DrawString(str0, strFont, Brushes.Black, strX, strY)
        strFont.Dispose()
        linePen.Dispose()

    End Sub

    ''' <summary>
    ''' Rotates (x1,y1) about (x0,y0) by Alfa radians and returns the new x. yRot returns the
    ''' matching y, and the two must receive the same arguments. Example: the point (x0+1,y0) turned
    ''' by pi/2 lands on (x0,y0+1), which is below the centre on screen.
    ''' </summary>
    Public Function xRot(ByVal x0 As Single, ByVal y0 As Single, ByVal x1 As Single, ByVal y1 As Single, ByVal Alfa As Single) As Single
        Dim dx, dy As Single
        dx = x1 - x0
        dy = y1 - y0
        xRot = x0 + dx * Math.Cos(Alfa) - dy * Math.Sin(Alfa)
    End Function


    Public Function yRot(ByVal x0 As Single, ByVal y0 As Single, ByVal x1 As Single, ByVal y1 As Single, ByVal Alfa As Single) As Single
        Dim dx, dy As Single
        dx = x1 - x0
        dy = y1 - y0
        yRot = y0 + dx * Math.Sin(Alfa) + dy * Math.Cos(Alfa)
    End Function

    ''' <summary>
    ''' Draws two barbs of length 6*k0 from the tip (x1,y1), at Alfa+20 and Alfa-20 degrees, so they
    ''' form a head pointing along Alfa. The second formula rewrites to cos(Alfa-20) and
    ''' sin(Alfa-20).
    ''' </summary>
    Public Sub DrawArrow(ByVal picP As System.Drawing.Graphics, ByVal x1 As Single, ByVal y1 As Single, ByVal Alfa As Single, ByVal k0 As Single)
        'draw arrow in the z axis
        Dim x2 As Single
        Dim y2 As Single
        Dim AlfaRad As Single
        Dim AlfaRad2 As Single
        Dim x3 As Single
        Dim y3 As Single

        Dim scl As Single
        scl = 3 * k0
        Dim linePen As New Pen(Color.Blue, 1)
        ' PI here comes from System.Math through the Imports, unlike the rounded pi in Dimen1.
        AlfaRad = (Alfa + 20) / 180 * PI
        AlfaRad2 = (90 - Alfa + 20) / 180 * PI

        x2 = x1 - 2 * scl * Math.Cos(AlfaRad)
        y2 = y1 + 2 * scl * Math.Sin(AlfaRad)
        picP.DrawLine(linePen, x1, y1, x2, y2)

        x3 = x1 - 2 * scl * Math.Sin(AlfaRad2)
        y3 = y1 + 2 * scl * Math.Cos(AlfaRad2)
        picP.DrawLine(linePen, x1, y1, x3, y3)
        linePen.Dispose()


    End Sub

    ''' <summary>
    ''' Picks a display format by size first and only then by i. Values of 1E-50 or less in
    ''' magnitude are treated as zero and formatted with style 0.
    ''' </summary>
    Public Function Format0(ByVal X As Double, ByVal i As Integer) As String

        If Abs(X) <= 1.0E-50 Then
            Format0 = Format(X, 0)
        Else
            ' Very small or very large values go to two-decimal scientific form. Example: 123456
            ' becomes 1.23e+05, and 0.0005 becomes 5.00e-04.
            If Abs(X) < 0.001 Or Abs(X) > 100000 Then
                Format0 = Format(X, "0.00e+00")
            Else
                ' i sets the most decimals shown, and at least one is always kept. Example: 1234.5
                ' with i=3 gives 1,234.5. Any i below 1 shows no decimals, and any i above 4 is
                ' capped at five.
                If i < 1 Then Format0 = Format(X, "#,##0")
                If i = 1 Then Format0 = Format(X, "#,##0.0")
                If i = 2 Then Format0 = Format(X, "#,##0.0#")
                If i = 3 Then Format0 = Format(X, "#,##0.0##")
                If i = 4 Then Format0 = Format(X, "#,##0.0###")
                If i > 4 Then Format0 = Format(X, "#,##0.0####")
            End If
        End If
    End Function

    Private Sub ddlCase_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ddlCase.SelectedIndexChanged
        drawSection()
    End Sub
    Private Sub ddlPlane_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ddlPlane.SelectedIndexChanged
        drawSection()
    End Sub
    Private Sub bnEdit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bnEdit.Click

        ' Both boxes must pass ckMore0 before anything is stored, so a failed edit leaves the
        ' layer arrays untouched.
        If Not ckMore0(txtrs.Text) Then
            clearMess0()
            ' Writing to the box raises its TextChanged, which calls clearMess0 again.
            txtrs.Text = "Input N/A"
            Exit Sub
        End If

        If Not ckMore0(txths.Text) Then
            clearMess0()
            txths.Text = "Input N/A"
            Exit Sub

        End If

        Dim i As Integer
        ' The list index is zero-based, so i is the one-based layer number.
        i = ddlLay.SelectedIndex + 1

        ' Only an existing layer or the one directly after the last can be written, which keeps
        ' layers contiguous. Example: with NSoil=2, layers 1 to 3 are accepted.
        If i > NSoil + 1 Then
            mess0.Text = " Not applicable..."
            showLV0()
            Exit Sub
        End If

        ' The text is stored straight into the arrays without further conversion here, after
        ' ckMore0 has accepted it.
        rs(i - 1) = txtrs.Text
        hs(i - 1) = txths.Text

        ' Writing layer NSoil+1 appends it. An existing layer is overwritten, and the count stays
        ' the same.
        If i > NSoil Then
            NSoil = i
        End If

        ckSoilH0()
        clearMess0()
        showLV0()


    End Sub

    Private Sub bnDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bnDelete.Click
        Dim i As Integer
        i = ddlLay.SelectedIndex + 1
        ' Layer 1 can never be removed, so at least one layer always remains.
        If i < 2 Then
            showLV0()
            Exit Sub
        End If

        ' Only the last layer may be deleted, so the layers stay contiguous. Example: with
        ' NSoil=3, only layer 3 is accepted, and NSoil becomes 2.
        If i <> NSoil Then
            mess0.Text = "Not applicable..."
            showLV0()
            Exit Sub
        End If
        ' The freed slot is zeroed, so an Edit that later appends it starts from cleared values.
        rs(i - 1) = 0
        hs(i - 1) = 0

        NSoil = i - 1
        clearMess0()
        showLV0()

    End Sub

    Private Sub bnHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bnHelp.Click
        ' Each click opens a new modeless Help window, and earlier ones stay open.
        Dim f As Help = New Help
        f.Show()
    End Sub

    ''' <summary>
    ''' Every input handler calls clearMess0, so a message about the old inputs never stays after
    ''' one of them changes.
    ''' </summary>
    Private Sub txtNx_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtNx.TextChanged
        clearMess0()

    End Sub

    Private Sub txtNy_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtNy.TextChanged
        clearMess0()
    End Sub

    Private Sub txtNz_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtNz.TextChanged
        clearMess0()
    End Sub

    Private Sub txtWx_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtWx.TextChanged
        clearMess0()
    End Sub

    ''' <summary>
    ''' CheckedChanged fires when the button is checked and again when it is unchecked.
    ''' </summary>
    Private Sub optWater_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optWater.CheckedChanged
        clearMess0()
    End Sub

    Private Sub optSoil_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optSoil.CheckedChanged
        clearMess0()
    End Sub

    Private Sub ddlLay_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ddlLay.SelectedIndexChanged
        clearMess0()
    End Sub

    Private Sub txtrs_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtrs.TextChanged
        clearMess0()
    End Sub

    Private Sub txths_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txths.TextChanged
        clearMess0()
    End Sub

    Private Sub txtWy_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtWy.TextChanged
        clearMess0()
    End Sub

    Private Sub txthw_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txthw.TextChanged
        clearMess0()
    End Sub

    Private Sub txttw_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txttw.TextChanged
        clearMess0()
    End Sub

    Private Sub txtLx_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtLx.TextChanged
        clearMess0()
    End Sub

    Private Sub txtLy_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtLy.TextChanged
        clearMess0()
    End Sub

    Private Sub txtts_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtts.TextChanged
        clearMess0()
    End Sub

    Private Sub txtEc_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtEc.TextChanged
        clearMess0()
    End Sub

    Private Sub txtk0_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtk0.TextChanged
        clearMess0()
    End Sub
    Private Sub txtq_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtq.TextChanged
        clearMess0()
    End Sub
    Private Sub txtkc_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtkc.TextChanged
        clearMess0()
    End Sub
    Private Sub txtu_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtu.TextChanged
        clearMess0()
    End Sub
    Private Sub txtha_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtha.TextChanged
        clearMess0()
    End Sub
    Private Sub txtrc_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtrc.TextChanged
        clearMess0()
    End Sub

    Private Sub bnInput_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bnInput.Click
        ' Setting SelectedIndex raises SelectedIndexChanged only if the index actually changes.
        ' drawSection may therefore run twice, and this explicit call covers the case where index
        ' 0 was already selected.
        ddlCase.SelectedIndex = 0
        drawSection()


    End Sub


End Class
