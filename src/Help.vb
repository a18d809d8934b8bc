''' <summary>
''' A help window whose read-only, vertically scrolling text box fills the form and holds the usage
''' guide.
''' </summary>
Public Class Help
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    Friend WithEvents txtHelp As System.Windows.Forms.TextBox

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.txtHelp = New System.Windows.Forms.TextBox
        Me.SuspendLayout()
        '
        'txtHelp
        '
        Me.txtHelp.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtHelp.Multiline = True
        Me.txtHelp.Name = "txtHelp"
        Me.txtHelp.ReadOnly = True
        Me.txtHelp.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtHelp.TabIndex = 0
        Me.txtHelp.Text = "Reinforced Concrete Tank (FEA)" & vbCrLf & vbCrLf &
            "Analyses a rectangular reinforced concrete tank by the finite element method: four walls and a bottom slab " &
            "meshed into flat four-node shell elements, the slab on soil springs, loaded by its own weight and by water " &
            "inside or soil outside." & vbCrLf & vbCrLf &
            "How to use it" & vbCrLf &
            "1. Enter the inputs below and choose the loading: Inside Full Water or Outside with Soil." & vbCrLf &
            "2. Input draws the plan and the elevations in X and Y with their dimensions and soil layers." & vbCrLf &
            "3. Apply checks the inputs and analyses the tank; "" Pass...."" in the message box means it solved, and the inputs are locked." & vbCrLf &
            "4. Pick a case (Elements, Loading, Deflection, Mx, My, Mxy, Qy, Qx, Fx, Fy, Fxy) and a plane (the walls XZ Y=0, " &
            "YZ X=Wx, XZ Y=Wy, YZ X=0, or the slab XY Z=0) to see the mesh, the loads or the result contours." & vbCrLf &
            "5. unLock frees the inputs to change them and Apply again." & vbCrLf & vbCrLf &
            "Inputs" & vbCrLf &
            "Wx (m): distance between walls along X direction" & vbCrLf &
            "Wy (m): distance between walls along Y direction" & vbCrLf &
            "hw (m): height of wall" & vbCrLf &
            "tw (mm): thickness of walls" & vbCrLf &
            "Lx (m): width of bottom slab in X direction" & vbCrLf &
            "Ly (m): width of bottom slab in Y direction" & vbCrLf &
            "ts (mm): thickness of bottom slab" & vbCrLf &
            "Ec (MPa): modulus of elasticity of concrete" & vbCrLf &
            "u: Poisson's ratio of concrete" & vbCrLf &
            "k0: average rankine factor of back soil" & vbCrLf &
            "q (kPa): surcharge pressure at the grade level" & vbCrLf &
            "kc (kN/m^3): subgrade reaction of soil under bottom slab" & vbCrLf &
            "ha (m): water above bottom slab" & vbCrLf &
            "rc (kN/m^3): unit weight of concrete" & vbCrLf &
            "rs (kN/m^3): unit weight of soil of layer i" & vbCrLf &
            "hs (m): depth of soil of layer i" & vbCrLf &
            "Nx, Ny, Nz: number of elements along Wx, along Wy and of wall" & vbCrLf & vbCrLf &
            "Soil layers: choose layer i, enter rs and hs, then Edit to change it or to add the next layer; " &
            "Delete removes the last layer."
        '
        'Help
        '
        Me.ClientSize = New System.Drawing.Size(640, 520)
        Me.Controls.Add(Me.txtHelp)
        Me.Name = "Help"
        Me.Text = "Help"
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub

#End Region

End Class
