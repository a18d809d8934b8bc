' Sets up the main form when it loads. It reads the MAC address of the first IP-enabled network
' adapter through WMI into getLicense0 and compares it with the License0 list to decide whether
' four geometry inputs are editable. It then seeds two default soil layers in the rs and hs arrays
' and configures the soil ListView, which showLV0 fills from those arrays. Finally it fills the
' case, layer and plane dropdowns.
Imports System.Management

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim i As Integer
        Dim l_property As String
        Dim l_query As String
        ' Only the first adapter returned is used, since the loop exits after one pass; with no
        ' match, getLicense0 keeps its earlier value.
        l_query = "SELECT * FROM Win32_NetworkAdapterConfiguration WHERE IPEnabled = True"

        Dim mn As New System.Management.ManagementObjectSearcher(l_query)
        Dim oc As ManagementObjectCollection = mn.Get()
        For Each mo As ManagementObject In oc
            l_property = Trim$(mo.Item("MacAddress").ToString)
            getLicense0 = l_property
            Exit For
        Next

        DataInit0()

        ' Set up the ToolTip text for the object.
        ToolTip1.SetToolTip(txtWx, "distance between walls along X direction")
        ToolTip1.SetToolTip(txtWy, "distance between walls along Y direction")
        ToolTip1.SetToolTip(txtLx, "width of bottom slab in X direction")
        ToolTip1.SetToolTip(txtLy, "width of bottom slab in Y direction")
        ToolTip1.SetToolTip(txthw, "height of wall")
        ToolTip1.SetToolTip(txttw, "thickness of walls")
        ToolTip1.SetToolTip(txtts, "thickness of bottom slab")
        ToolTip1.SetToolTip(txtEc, "modulus of elasticity of concrete")
        ToolTip1.SetToolTip(txtk0, "average rankine factor of back soil")
        ToolTip1.SetToolTip(txtq, "surcharge pressure at the grade level")
        ToolTip1.SetToolTip(txtkc, "subgrade reaction of soil under bottom slab")
        ToolTip1.SetToolTip(txtu, "Poisson's ratio of concrete")

        ToolTip1.SetToolTip(txtha, "water above bottom slab")
        ToolTip1.SetToolTip(txtrc, "Unit weight of concrete")

        ToolTip1.SetToolTip(txtrs, "unit weight of soil of layer i")
        ToolTip1.SetToolTip(txths, "depth of soil of layer i")

        ToolTip1.SetToolTip(txtNx, "number of elements along Wx")
        ToolTip1.SetToolTip(txtNy, "number of elements along Wy")
        ToolTip1.SetToolTip(txtNz, "number of elements of wall")

        ' Ok turns True only when one of the first NLicense0 entries of License0 equals the MAC
        ' string; if NLicense0 is 0 the loop never runs and the inputs stay disabled.
        Dim Ok As Boolean
        Ok = False
        For i = 0 To NLicense0 - 1
            If License0(i) = getLicense0 Then
                Ok = True
                Exit For
            End If
        Next

        ' Only the Wx, Wy, tw and ts boxes depend on the license result.
        If Ok = True Then
            txtWx.Enabled = True
            txtWy.Enabled = True
            txttw.Enabled = True
            txtts.Enabled = True

        Else
            txtWx.Enabled = False
            txtWy.Enabled = False
            txttw.Enabled = False
            txtts.Enabled = False
        End If


        ' Clears indices 0 to 4, which match the five choices in ddlLay, so rs and hs need at
        ' least five elements; layer 1 then gets 20 kN/m^3 over 2 m and layer 2 gets 18 kN/m^3
        ' over 2.2 m.
        NSoil = 2
        For i = 0 To 4
            rs(i) = 0
            hs(i) = 0
        Next i
        rs(0) = 20
        hs(0) = 2
        rs(1) = 18
        hs(1) = 2.2

        lvSoil.View = View.Details
        lvSoil.GridLines = True
        lvSoil.FullRowSelect = True
        lvSoil.Columns.Add("Layer", 70, HorizontalAlignment.Center)
        lvSoil.Columns.Add("Unit Weight(kN/m^3)", 150, HorizontalAlignment.Center)
        lvSoil.Columns.Add("Depth (m)", 100, HorizontalAlignment.Center)
        ' The columns must exist first so each row's two subitems line up under the weight and
        ' depth headers.
        showLV0()

        optWater.Checked = True

        bnunLock.Visible = False
        State0 = 0



        ddlCase.Items.Add("Input")
        ddlCase.Items.Add("Elements")
        ddlCase.Items.Add("Loading")
        ddlCase.Items.Add("Deflection")
        ddlCase.Items.Add("Mx")
        ddlCase.Items.Add("My")
        ddlCase.Items.Add("Mxy")
        ddlCase.Items.Add("Qy")
        ddlCase.Items.Add("Qx")
        ddlCase.Items.Add("Fx")
        ddlCase.Items.Add("Fy")
        ddlCase.Items.Add("Fxy")
        ddlCase.SelectedIndex = 0

        ddlLay.Items.Add("1")
        ddlLay.Items.Add("2")
        ddlLay.Items.Add("3")
        ddlLay.Items.Add("4")
        ddlLay.Items.Add("5")
        ddlLay.SelectedIndex = 0

        ddlPlane.Items.Add("Plane XZ Y=0")
        ddlPlane.Items.Add("Plane YZ X=Wx")
        ddlPlane.Items.Add("Plane XZ Y=Wy")
        ddlPlane.Items.Add("Plane YZ X=0")
        ddlPlane.Items.Add("Plane XY Z=0")
        ddlPlane.SelectedIndex = 0

    End Sub

    Private Sub showLV0()
        Dim i As Integer
        'Update ListView
        lvSoil.Items.Clear()
        ' Lists layers from NSoil down to 1, so the last layer appears at the top; row labels are
        ' 1-based while the arrays are 0-based, hence i - 1. With the defaults the rows are
        ' 2/18/2.2 then 1/20/2.
        For i = NSoil To 1 Step -1
            Dim row As New ListViewItem
            row.Text = CStr(i)
            row.SubItems.Add(CStr(rs(i - 1)))
            row.SubItems.Add(CStr(hs(i - 1)))
            lvSoil.Items.Add(row)
        Next

    End Sub

End Class
