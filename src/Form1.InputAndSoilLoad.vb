' Partial Form1 code that checks and reads wall, slab, soil and mesh inputs from text boxes and
' turns the soil layers into loads. ckInput0 must succeed before readinput0, because it writes
' "Input N/A" into a failing box, which CSng cannot convert. readinput0 fills the fields, such as
' hw, ha, q and k0, that getSoilP0 and getSoilLoad0 read along with the layer arrays hs and rs and
' the count NSoil. Both load functions build cumulative layer borders, find the layer J holding
' ha, and add layer terms starting from index NSoil down to 0.
Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    '--ts & tw not only at the walls...

    Private Sub clearMess0()
        mess0.Text = ""
    End Sub
    ''' <summary>
    ''' Checks the boxes in a fixed order and stops at the first failure, returning False. A bad box
    ''' shows "Input N/A" in the box itself, while a range failure shows its reason in mess0.
    ''' </summary>
    Private Function ckInput0() As Boolean
        ckInput0 = False

        If ckMore0(txtWx.Text) = False Then
            ' mess0 is cleared so an older range message does not stay beside the new "Input N/A"
            ' mark.
            clearMess0()
            txtWx.Text = "Input N/A"
            Exit Function
        End If
        If ckMore0(txtWy.Text) = False Then
            clearMess0()
            txtWy.Text = "Input N/A"
            Exit Function
        End If
        If ckMore0(txthw.Text) = False Then
            clearMess0()
            txthw.Text = "Input N/A"
            Exit Function
        End If
        If ckMore0(txttw.Text) = False Then
            clearMess0()
            txttw.Text = "Input N/A"
            Exit Function
        End If
        If ckMore0(txtLx.Text) = False Then
            clearMess0()
            txtLx.Text = "Input N/A"
            Exit Function
        End If
        If ckMore0(txtLy.Text) = False Then
            clearMess0()
            txtLy.Text = "Input N/A"
            Exit Function
        End If
        If ckMore0(txtts.Text) = False Then
            clearMess0()
            txtts.Text = "Input N/A"
            Exit Function
        End If

        If ckMoreE0(txtrc.Text) = False Then
            clearMess0()
            txtrc.Text = "Input N/A"
            Exit Function
        End If
        If ckMore0(txtkc.Text) = False Then
            clearMess0()
            txtkc.Text = "Input N/A"
            Exit Function
        End If
        If ckMore0(txtEc.Text) = False Then
            clearMess0()
            txtEc.Text = "Input N/A"
            Exit Function
        End If
        If ckMore0(txtu.Text) = False Then
            clearMess0()
            txtu.Text = "Input N/A"
            Exit Function
        End If

        If ckMore0(txtha.Text) = False Then
            clearMess0()
            txtha.Text = "Input N/A"
            Exit Function
        End If
        If ckMore0(txtk0.Text) = False Then
            clearMess0()
            txtk0.Text = "Input N/A"
            Exit Function
        End If
        If ckMoreE0(txtq.Text) = False Then
            clearMess0()
            txtq.Text = "Input N/A"
            Exit Function
        End If

        ' These comparisons run only after every box they read has passed its check, and they
        ' require Wy <= Wx <= Lx and Wy <= Ly <= Lx.
        If CSng(txtWx.Text) < CSng(txtWy.Text) Then
            mess0.Text = " Wx < Wy, not applicable..."
            Exit Function
        End If
        If CSng(txtLx.Text) < CSng(txtLy.Text) Then
            mess0.Text = " Lx < Ly, not applicable..."
            Exit Function
        End If
        If CSng(txtWx.Text) > CSng(txtLx.Text) Then
            mess0.Text = " Wx > Lx, not applicable..."
            Exit Function
        End If
        If CSng(txtWy.Text) > CSng(txtLy.Text) Then
            mess0.Text = " Wy > Ly, not applicable..."
            Exit Function
        End If

        If ckMore0(txtNx.Text) = False Then
            clearMess0()
            txtNx.Text = "Input N/A"
            Exit Function
        End If
        If CSng(txtNx.Text) > 16 Then
            mess0.Text = " Nx> 16, No..."
            Exit Function
        End If
        If ckMore0(txtNy.Text) = False Then
            clearMess0()
            txtNy.Text = "Input N/A"
            Exit Function
        End If
        If CSng(txtNy.Text) > 16 Then
            mess0.Text = " Ny> 16, No..."
            Exit Function
        End If
        If ckMore0(txtNz.Text) = False Then
            clearMess0()
            txtNz.Text = "Input N/A"
            Exit Function
        End If
        If CSng(txtNz.Text) > 16 Then
            mess0.Text = " Nz> 16, No..."
            Exit Function
        End If
        '-----The bandwidth of global stiffness matrix largely depends on this:
        If CSng(txtNx.Text) * CSng(txtNy.Text) * CSng(txtNz.Text) >= 16 * 14 * 14 Then
            mess0.Text = " Nx.Ny.Nz > 16x14x14, No.."
            Exit Function
        End If

        ckInput0 = True

    End Function

    ''' <summary>
    ''' Refuses soil layers whose total depth exceeds the wall height. The height is read from its
    ''' box with Val, since this may run before readinput0 and on text ckInput0 has not checked.
    ''' </summary>
    Private Function ckSoilH0() As Boolean
        Dim i As Integer
        Dim hSum As Single
        ckSoilH0 = False

        hSum = 0
        For i = 0 To NSoil - 1
            ' Only the first NSoil layers count, and equality passes since the test is strictly
            ' greater: hs = 2, 3 with hw = 5 is accepted, and with hw = 4 it is refused.
            hSum = hSum + hs(i)
        Next
        If hSum > CSng(Val(txthw.Text)) Then
            mess0.Text = " Soil > hw, not applicable..."
            Exit Function
        End If

        ckSoilH0 = True

    End Function

    Private Sub readinput0()  '--Read input from text boxes
        ' Expects ckInput0 to have returned True; otherwise CSng throws on "Input N/A". CInt
        ' rounds halves to even, so an Nx of "2.5" becomes 2 and "3.5" becomes 4.
        Wx = CSng(txtWx.Text)
        Wy = CSng(txtWy.Text)
        hw = CSng(txthw.Text)
        tw = CSng(txttw.Text)
        Lx = CSng(txtLx.Text)
        Ly = CSng(txtLy.Text)
        ts = CSng(txtts.Text)
        Ec = CSng(txtEc.Text)
        u = CSng(txtu.Text)
        rc = CSng(txtrc.Text)
        ha = CSng(txtha.Text)

        k0 = CSng(txtk0.Text)
        q = CSng(txtq.Text)
        kc = CSng(txtkc.Text)

        Nx = CInt(txtNx.Text)
        Ny = CInt(txtNy.Text)
        Nz = CInt(txtNz.Text)


    End Sub


    '----This returns soil load/per element of column thickness
    Private Function getSoilP0() As Single  'get top load from SOIL
        ' eleBorder holds indices 0 to 4 and p holds 0 to 5, so NSoil can be at most 5, and hs
        ' must have at least five entries because the zSum loop reads hs(0) to hs(4).
        Dim eleBorder() As Single
        ReDim eleBorder(4)
        Dim ii, J As Integer

        Dim x As Single

        Dim p() As Single: ReDim p(5)

        Dim rw, zSum, q1 As Single
        ' rw is fixed at 10 here and in getSoilLoad0.
        rw = 10

        zSum = 0
        For ii = 0 To 4 : zSum = zSum + hs(ii) : Next
        ' eleBorder(ii) is the running total of hs up to layer ii, so hs = 2, 3 gives borders 2,
        ' 5.
        For ii = 0 To NSoil - 1
            If ii = 0 Then
                eleBorder(ii) = hs(ii)
            Else
                eleBorder(ii) = eleBorder(ii - 1) + hs(ii)
            End If
        Next ii

        '***Locate the element on which ha is; 
        'The first case (for below loop)
        For ii = 0 To NSoil - 1
            ' A layer owns the range above the previous border up to its own border, so ha on a
            ' border falls in the lower index: with borders 2, 5, ha = 2 gives J = 0 and ha = 3
            ' gives J = 1.
            If ii = 0 Then  '----when ii=0, no eleBorder(-1)
                If ha <= eleBorder(ii) Then
                    J = ii : Exit For
                End If
            Else
                '----ii-1>=0, ii <=NSoil-1:
                If ha > eleBorder(ii - 1) And ha <= eleBorder(ii) Then
                    J = ii : Exit For
                End If
            End If
        Next ii

        'calculate external force vector : 
        For ii = 0 To NSoil : p(ii) = 0 : Next
        ' p(NSoil) seeds the sum with the surcharge q, and each p(ii) adds layer ii to p(ii + 1).
        p(NSoil) = q

        'coming from inside out..

        For ii = NSoil - 1 To 0 Step -1
            If ii = J Then
                If ii = 0 Then  '----eleBorder(-1)--not possible!....
                    x = ha
                Else
                    x = ha - eleBorder(ii - 1)
                End If
                q1 = p(ii + 1) + rs(ii) * (hs(ii) - x)
                ' (rs - rw) * x + rw * x equals rs * x, so layer J adds rs(J) * hs(J) exactly as
                ' the other branches do.
                p(ii) = q1 + (rs(ii) - rw) * x + rw * x

            Else
                If ii > J Then
                    p(ii) = p(ii + 1) + rs(ii) * hs(ii)
                Else
                    ' This also adds rs(ii) * hs(ii), so p(0) is q plus the sum of rs * hs over
                    ' all layers, whatever J is.
                    p(ii) = p(ii + 1) + (rs(ii) - rw) * hs(ii) + rw * hs(ii)
                End If
            End If
        Next ii

        ' Example: q = 10, rs = 18, 20, hs = 2, 3 gives p(2) = 10, p(1) = 70 and p(0) = 106.
        getSoilP0 = p(0)  '---Top load in e-layer element


    End Function


    '----This returns the pressure on wall at elevation: z0

    Private Function getSoilLoad0(ByVal z0 As Single) As Single


        ' Builds layer values as getSoilP0 does, but scaled by k0, with layers and parts on the ha
        ' side of J using k0*(rs - rw) plus rw per unit depth. It then interpolates linearly inside
        ' the layer holding z0. The same NSoil and hs limits apply.
        Dim eleBorder() As Single
        ReDim eleBorder(4)
        Dim ii, J As Integer

        Dim x, hi As Single

        Dim p() As Single : ReDim p(5)

        Dim rw, zSum, CC, q1 As Single

        rw = 10

        zSum = 0
        For ii = 0 To 4 : zSum = zSum + hs(ii) : Next
        ' Later tests use hi - (hw - zSum), which equals zSum - z0, so each one checks z0 against
        ' the eleBorder values.
        hi = hw - z0

        For ii = 0 To NSoil - 1
            If ii = 0 Then
                eleBorder(ii) = hs(ii)
            Else
                eleBorder(ii) = eleBorder(ii - 1) + hs(ii)
            End If
        Next ii

        'Locate the element on which ha is; 
        'The first case (for below loop)
        ' With ha above the last border every layer lies under water, so J stays NSoil.
        J = NSoil
        For ii = 0 To NSoil - 1
            If ii = 0 Then  '----when ii=0, no eleBorder(-1)
                ' As in getSoilP0, ha on a border goes to the lower layer index.
                If ha <= eleBorder(ii) Then
                    J = ii : Exit For
                End If
            Else
                '----ii-1>=0, ii <=NSoil-1:
                If ha > eleBorder(ii - 1) And ha <= eleBorder(ii) Then
                    J = ii : Exit For
                End If
            End If
        Next ii

        'calculate external force vector 
        '---traverse from "inside out"..

        For ii = 0 To NSoil : p(ii) = 0 : Next
        ' The surcharge is scaled by k0, like the soil terms.
        p(NSoil) = k0 * q

        For ii = NSoil - 1 To 0 Step -1
            If ii = J Then
                If ii = 0 Then  '----eleBorder(-1)--not possible!....
                    x = ha
                Else
                    x = ha - eleBorder(ii - 1)
                End If
                q1 = p(ii + 1) + k0 * rs(ii) * (hs(ii) - x)
                ' The rw * x term is not scaled by k0, so unlike getSoilP0 the result changes with
                ' ha and J.
                p(ii) = q1 + k0 * (rs(ii) - rw) * x + rw * x

            Else
                If ii > J Then
                    p(ii) = p(ii + 1) + k0 * rs(ii) * hs(ii)
                Else
                    ' Example: k0 = 0.5, q = 10, ha = 10 (past border 5, so J = 2), rs = 18, 20,
                    ' hs = 2, 3 gives p(2) = 5, p(1) = 50 and p(0) = 78.
                    p(ii) = p(ii + 1) + k0 * (rs(ii) - rw) * hs(ii) + rw * hs(ii)

                End If
            End If
        Next ii

        '--interpolated............

        If hi < hw - zSum Then
            ' This branch covers z0 > zSum, which lies beyond every layer; a negative z0 matches
            ' no layer below, so the function also returns 0.
            getSoilLoad0 = 0
        Else
            ' The loop does not exit on a match, so at a shared border the later layer's value
            ' stands; for layers other than J both give the same border value.
            For ii = 0 To NSoil - 1
                If J = ii Then
                    ' hw - hi equals z0, so layer J is split at ha and each part has its own
                    ' interpolation.
                    If hw - hi > ha Then
                        If ii = 0 Then
                            CC = 0
                        Else
                            CC = ha
                        End If
                        If hi - (hw - zSum) >= zSum - eleBorder(ii) _
                        And hi - (hw - zSum) <= zSum - CC Then
                            ' Runs from p(ii + 1) at z0 = eleBorder(ii) to q1 at z0 = ha.
                            getSoilLoad0 = p(ii + 1) + (q1 - p(ii + 1)) _
                                * (hi - (hw - zSum) - (zSum - eleBorder(ii))) _
                                / (eleBorder(ii) - ha)
                        End If

                    Else
                        If ii = 0 Then
                            CC = 0
                        Else
                            CC = eleBorder(ii - 1)
                        End If

                        If hi - (hw - zSum) >= zSum - ha _
                        And hi - (hw - zSum) <= zSum - CC Then
                            If ii = 0 Then
                                ' Runs from q1 at z0 = ha to p(ii) at z0 = CC, the layer's start
                                ' or 0.
                                getSoilLoad0 = q1 + (p(ii) - q1) * _
                                    (hi - (hw - zSum) - (zSum - ha)) / ha
                            Else
                                getSoilLoad0 = q1 + (p(ii) - q1) * _
                                    (hi - (hw - zSum) - (zSum - ha)) / (ha - CC)
                            End If
                        End If
                    End If
                Else
                    If ii = 0 Then
                        CC = 0
                    Else
                        CC = eleBorder(ii - 1)
                    End If

                    If hi - (hw - zSum) >= zSum - eleBorder(ii) _
                    And hi - (hw - zSum) <= zSum - CC Then
                        ' With the numbers above, z0 = 3.5 in layer 1 (borders 2 to 5) gives 5 +
                        ' 45 * (5 - 3.5) / 3 = 27.5.
                        getSoilLoad0 = p(ii + 1) + (p(ii) - p(ii + 1)) _
                            * (hi - (hw - zSum) - (zSum - eleBorder(ii))) / hs(ii)
                    End If
                End If
            Next ii
        End If

    End Function

End Class
