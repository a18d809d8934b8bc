Partial Public Class Form1
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.bnApply = New System.Windows.Forms.Button
        Me.picPlan0 = New System.Windows.Forms.PictureBox
        Me.txthw = New System.Windows.Forms.TextBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.txtWy = New System.Windows.Forms.TextBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.txtWx = New System.Windows.Forms.TextBox
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.Label9 = New System.Windows.Forms.Label
        Me.Label8 = New System.Windows.Forms.Label
        Me.Label7 = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.txttw = New System.Windows.Forms.TextBox
        Me.Label10 = New System.Windows.Forms.Label
        Me.Panel2 = New System.Windows.Forms.Panel
        Me.mess0 = New System.Windows.Forms.RichTextBox
        Me.Label13 = New System.Windows.Forms.Label
        Me.Label14 = New System.Windows.Forms.Label
        Me.txtts = New System.Windows.Forms.TextBox
        Me.Label15 = New System.Windows.Forms.Label
        Me.Label16 = New System.Windows.Forms.Label
        Me.Label17 = New System.Windows.Forms.Label
        Me.Label18 = New System.Windows.Forms.Label
        Me.txtLy = New System.Windows.Forms.TextBox
        Me.Label19 = New System.Windows.Forms.Label
        Me.txtLx = New System.Windows.Forms.TextBox
        Me.Panel3 = New System.Windows.Forms.Panel
        Me.Label42 = New System.Windows.Forms.Label
        Me.Label41 = New System.Windows.Forms.Label
        Me.txtNz = New System.Windows.Forms.TextBox
        Me.txtNy = New System.Windows.Forms.TextBox
        Me.txtNx = New System.Windows.Forms.TextBox
        Me.Label40 = New System.Windows.Forms.Label
        Me.Label24 = New System.Windows.Forms.Label
        Me.Label32 = New System.Windows.Forms.Label
        Me.txtrc = New System.Windows.Forms.TextBox
        Me.Label31 = New System.Windows.Forms.Label
        Me.Label28 = New System.Windows.Forms.Label
        Me.Label27 = New System.Windows.Forms.Label
        Me.txtha = New System.Windows.Forms.TextBox
        Me.Label23 = New System.Windows.Forms.Label
        Me.txtu = New System.Windows.Forms.TextBox
        Me.Label11 = New System.Windows.Forms.Label
        Me.Label12 = New System.Windows.Forms.Label
        Me.Label20 = New System.Windows.Forms.Label
        Me.Label21 = New System.Windows.Forms.Label
        Me.txtkc = New System.Windows.Forms.TextBox
        Me.txtq = New System.Windows.Forms.TextBox
        Me.Label22 = New System.Windows.Forms.Label
        Me.Label25 = New System.Windows.Forms.Label
        Me.txtk0 = New System.Windows.Forms.TextBox
        Me.Label26 = New System.Windows.Forms.Label
        Me.txtEc = New System.Windows.Forms.TextBox
        Me.Panel4 = New System.Windows.Forms.Panel
        Me.optSoil = New System.Windows.Forms.RadioButton
        Me.optWater = New System.Windows.Forms.RadioButton
        Me.Label35 = New System.Windows.Forms.Label
        Me.Panel5 = New System.Windows.Forms.Panel
        Me.ddlLay = New System.Windows.Forms.ComboBox
        Me.Label36 = New System.Windows.Forms.Label
        Me.Label39 = New System.Windows.Forms.Label
        Me.Label38 = New System.Windows.Forms.Label
        Me.txths = New System.Windows.Forms.TextBox
        Me.bnDelete = New System.Windows.Forms.Button
        Me.bnEdit = New System.Windows.Forms.Button
        Me.Label37 = New System.Windows.Forms.Label
        Me.Label33 = New System.Windows.Forms.Label
        Me.Label34 = New System.Windows.Forms.Label
        Me.txtrs = New System.Windows.Forms.TextBox
        Me.ddlCase = New System.Windows.Forms.ComboBox
        Me.ddlPlane = New System.Windows.Forms.ComboBox
        Me.bnunLock = New System.Windows.Forms.Button
        Me.lvSoil = New System.Windows.Forms.ListView
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.bnHelp = New System.Windows.Forms.Button
        Me.bnInput = New System.Windows.Forms.Button
        CType(Me.picPlan0, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel1.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.Panel3.SuspendLayout()
        Me.Panel4.SuspendLayout()
        Me.Panel5.SuspendLayout()
        Me.SuspendLayout()
        '
        'bnApply
        '
        Me.bnApply.Location = New System.Drawing.Point(154, 70)
        Me.bnApply.Name = "bnApply"
        Me.bnApply.Size = New System.Drawing.Size(88, 35)
        Me.bnApply.TabIndex = 1
        Me.bnApply.Text = "Apply"
        '
        'picPlan0
        '
        Me.picPlan0.BackColor = System.Drawing.Color.White
        Me.picPlan0.Location = New System.Drawing.Point(563, 35)
        Me.picPlan0.Name = "picPlan0"
        Me.picPlan0.Size = New System.Drawing.Size(1088, 994)
        Me.picPlan0.TabIndex = 0
        Me.picPlan0.TabStop = False
        '
        'txthw
        '
        Me.txthw.Location = New System.Drawing.Point(77, 140)
        Me.txthw.Name = "txthw"
        Me.txthw.Size = New System.Drawing.Size(102, 26)
        Me.txthw.TabIndex = 13
        Me.txthw.Text = "5"
        '
        'Label5
        '
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.ForeColor = System.Drawing.Color.Blue
        Me.Label5.Location = New System.Drawing.Point(13, 12)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(77, 23)
        Me.Label5.TabIndex = 12
        Me.Label5.Text = "Walls"
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(192, 94)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(26, 23)
        Me.Label4.TabIndex = 11
        Me.Label4.Text = "m"
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(192, 47)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(26, 23)
        Me.Label2.TabIndex = 10
        Me.Label2.Text = "m"
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(38, 94)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(39, 23)
        Me.Label3.TabIndex = 9
        Me.Label3.Text = "Wy"
        '
        'txtWy
        '
        Me.txtWy.Location = New System.Drawing.Point(77, 94)
        Me.txtWy.Name = "txtWy"
        Me.txtWy.Size = New System.Drawing.Size(102, 26)
        Me.txtWy.TabIndex = 8
        Me.txtWy.Text = "6.2"
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(38, 47)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(39, 23)
        Me.Label1.TabIndex = 6
        Me.Label1.Text = "Wx"
        '
        'txtWx
        '
        Me.txtWx.Location = New System.Drawing.Point(77, 47)
        Me.txtWx.Name = "txtWx"
        Me.txtWx.Size = New System.Drawing.Size(102, 26)
        Me.txtWx.TabIndex = 5
        Me.txtWx.Text = "11.2"
        '
        'Panel1
        '
        Me.Panel1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel1.Controls.Add(Me.Label9)
        Me.Panel1.Controls.Add(Me.Label8)
        Me.Panel1.Controls.Add(Me.Label7)
        Me.Panel1.Controls.Add(Me.Label6)
        Me.Panel1.Controls.Add(Me.txttw)
        Me.Panel1.Controls.Add(Me.txthw)
        Me.Panel1.Controls.Add(Me.Label5)
        Me.Panel1.Controls.Add(Me.Label4)
        Me.Panel1.Controls.Add(Me.Label2)
        Me.Panel1.Controls.Add(Me.Label3)
        Me.Panel1.Controls.Add(Me.txtWy)
        Me.Panel1.Controls.Add(Me.Label1)
        Me.Panel1.Controls.Add(Me.txtWx)
        Me.Panel1.Location = New System.Drawing.Point(13, 164)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(256, 234)
        Me.Panel1.TabIndex = 2
        '
        'Label9
        '
        Me.Label9.Location = New System.Drawing.Point(192, 187)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(38, 23)
        Me.Label9.TabIndex = 18
        Me.Label9.Text = "mm"
        '
        'Label8
        '
        Me.Label8.Location = New System.Drawing.Point(38, 187)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(26, 23)
        Me.Label8.TabIndex = 17
        Me.Label8.Text = "tw"
        '
        'Label7
        '
        Me.Label7.Location = New System.Drawing.Point(192, 140)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(26, 24)
        Me.Label7.TabIndex = 16
        Me.Label7.Text = "m"
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(38, 140)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(39, 24)
        Me.Label6.TabIndex = 15
        Me.Label6.Text = "hw"
        '
        'txttw
        '
        Me.txttw.Location = New System.Drawing.Point(77, 187)
        Me.txttw.Name = "txttw"
        Me.txttw.Size = New System.Drawing.Size(102, 26)
        Me.txttw.TabIndex = 14
        Me.txttw.Text = "450"
        '
        'Label10
        '
        Me.Label10.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label10.ForeColor = System.Drawing.Color.Blue
        Me.Label10.Location = New System.Drawing.Point(51, 23)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(435, 35)
        Me.Label10.TabIndex = 13
        Me.Label10.Text = "Reinforced Concrete Tank (FEA)"
        '
        'Panel2
        '
        Me.Panel2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel2.Controls.Add(Me.mess0)
        Me.Panel2.Controls.Add(Me.Label13)
        Me.Panel2.Controls.Add(Me.Label14)
        Me.Panel2.Controls.Add(Me.txtts)
        Me.Panel2.Controls.Add(Me.Label15)
        Me.Panel2.Controls.Add(Me.Label16)
        Me.Panel2.Controls.Add(Me.Label17)
        Me.Panel2.Controls.Add(Me.Label18)
        Me.Panel2.Controls.Add(Me.txtLy)
        Me.Panel2.Controls.Add(Me.Label19)
        Me.Panel2.Controls.Add(Me.txtLx)
        Me.Panel2.Location = New System.Drawing.Point(294, 164)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(256, 234)
        Me.Panel2.TabIndex = 14
        '
        'mess0
        '
        Me.mess0.BackColor = System.Drawing.SystemColors.Control
        Me.mess0.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.mess0.ForeColor = System.Drawing.Color.Red
        Me.mess0.Location = New System.Drawing.Point(13, 187)
        Me.mess0.Name = "mess0"
        Me.mess0.Size = New System.Drawing.Size(230, 23)
        Me.mess0.TabIndex = 32
        Me.mess0.Text = ""
        '
        'Label13
        '
        Me.Label13.Location = New System.Drawing.Point(179, 140)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(39, 24)
        Me.Label13.TabIndex = 16
        Me.Label13.Text = "mm"
        '
        'Label14
        '
        Me.Label14.Location = New System.Drawing.Point(38, 140)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(26, 24)
        Me.Label14.TabIndex = 15
        Me.Label14.Text = "ts"
        '
        'txtts
        '
        Me.txtts.Location = New System.Drawing.Point(64, 140)
        Me.txtts.Name = "txtts"
        Me.txtts.Size = New System.Drawing.Size(102, 26)
        Me.txtts.TabIndex = 13
        Me.txtts.Text = "400"
        '
        'Label15
        '
        Me.Label15.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label15.ForeColor = System.Drawing.Color.Blue
        Me.Label15.Location = New System.Drawing.Point(13, 12)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(141, 23)
        Me.Label15.TabIndex = 12
        Me.Label15.Text = "Bottom Slab"
        '
        'Label16
        '
        Me.Label16.Location = New System.Drawing.Point(179, 94)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(26, 23)
        Me.Label16.TabIndex = 11
        Me.Label16.Text = "m"
        '
        'Label17
        '
        Me.Label17.Location = New System.Drawing.Point(179, 47)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(26, 23)
        Me.Label17.TabIndex = 10
        Me.Label17.Text = "m"
        '
        'Label18
        '
        Me.Label18.Location = New System.Drawing.Point(26, 94)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(38, 23)
        Me.Label18.TabIndex = 9
        Me.Label18.Text = "Ly"
        '
        'txtLy
        '
        Me.txtLy.Location = New System.Drawing.Point(64, 94)
        Me.txtLy.Name = "txtLy"
        Me.txtLy.Size = New System.Drawing.Size(102, 26)
        Me.txtLy.TabIndex = 8
        Me.txtLy.Text = "8.2"
        '
        'Label19
        '
        Me.Label19.Location = New System.Drawing.Point(26, 47)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(38, 23)
        Me.Label19.TabIndex = 6
        Me.Label19.Text = "Lx"
        '
        'txtLx
        '
        Me.txtLx.Location = New System.Drawing.Point(64, 47)
        Me.txtLx.Name = "txtLx"
        Me.txtLx.Size = New System.Drawing.Size(102, 26)
        Me.txtLx.TabIndex = 5
        Me.txtLx.Text = "13.2"
        '
        'Panel3
        '
        Me.Panel3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel3.Controls.Add(Me.Label42)
        Me.Panel3.Controls.Add(Me.Label41)
        Me.Panel3.Controls.Add(Me.txtNz)
        Me.Panel3.Controls.Add(Me.txtNy)
        Me.Panel3.Controls.Add(Me.txtNx)
        Me.Panel3.Controls.Add(Me.Label40)
        Me.Panel3.Controls.Add(Me.Label24)
        Me.Panel3.Controls.Add(Me.Label32)
        Me.Panel3.Controls.Add(Me.txtrc)
        Me.Panel3.Controls.Add(Me.Label31)
        Me.Panel3.Controls.Add(Me.Label28)
        Me.Panel3.Controls.Add(Me.Label27)
        Me.Panel3.Controls.Add(Me.txtha)
        Me.Panel3.Controls.Add(Me.Label23)
        Me.Panel3.Controls.Add(Me.txtu)
        Me.Panel3.Controls.Add(Me.Label11)
        Me.Panel3.Controls.Add(Me.Label12)
        Me.Panel3.Controls.Add(Me.Label20)
        Me.Panel3.Controls.Add(Me.Label21)
        Me.Panel3.Controls.Add(Me.txtkc)
        Me.Panel3.Controls.Add(Me.txtq)
        Me.Panel3.Controls.Add(Me.Label22)
        Me.Panel3.Controls.Add(Me.Label25)
        Me.Panel3.Controls.Add(Me.txtk0)
        Me.Panel3.Controls.Add(Me.Label26)
        Me.Panel3.Controls.Add(Me.txtEc)
        Me.Panel3.Location = New System.Drawing.Point(13, 409)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(537, 257)
        Me.Panel3.TabIndex = 15
        '
        'Label42
        '
        Me.Label42.Location = New System.Drawing.Point(397, 210)
        Me.Label42.Name = "Label42"
        Me.Label42.Size = New System.Drawing.Size(38, 24)
        Me.Label42.TabIndex = 36
        Me.Label42.Text = "Nz"
        '
        'Label41
        '
        Me.Label41.Location = New System.Drawing.Point(205, 210)
        Me.Label41.Name = "Label41"
        Me.Label41.Size = New System.Drawing.Size(38, 24)
        Me.Label41.TabIndex = 35
        Me.Label41.Text = "Ny"
        '
        'txtNz
        '
        Me.txtNz.Location = New System.Drawing.Point(435, 210)
        Me.txtNz.Name = "txtNz"
        Me.txtNz.Size = New System.Drawing.Size(64, 26)
        Me.txtNz.TabIndex = 34
        Me.txtNz.Text = "12"
        '
        'txtNy
        '
        Me.txtNy.Location = New System.Drawing.Point(243, 210)
        Me.txtNy.Name = "txtNy"
        Me.txtNy.Size = New System.Drawing.Size(64, 26)
        Me.txtNy.TabIndex = 33
        Me.txtNy.Text = "12"
        '
        'txtNx
        '
        Me.txtNx.Location = New System.Drawing.Point(64, 210)
        Me.txtNx.Name = "txtNx"
        Me.txtNx.Size = New System.Drawing.Size(64, 26)
        Me.txtNx.TabIndex = 32
        Me.txtNx.Text = "16"
        '
        'Label40
        '
        Me.Label40.Location = New System.Drawing.Point(26, 210)
        Me.Label40.Name = "Label40"
        Me.Label40.Size = New System.Drawing.Size(38, 24)
        Me.Label40.TabIndex = 31
        Me.Label40.Text = "Nx"
        '
        'Label24
        '
        Me.Label24.Location = New System.Drawing.Point(192, 70)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(51, 24)
        Me.Label24.TabIndex = 30
        Me.Label24.Text = "MPa"
        '
        'Label32
        '
        Me.Label32.Location = New System.Drawing.Point(448, 164)
        Me.Label32.Name = "Label32"
        Me.Label32.Size = New System.Drawing.Size(77, 23)
        Me.Label32.TabIndex = 29
        Me.Label32.Text = "kN/m^3"
        '
        'txtrc
        '
        Me.txtrc.Location = New System.Drawing.Point(333, 164)
        Me.txtrc.Name = "txtrc"
        Me.txtrc.Size = New System.Drawing.Size(102, 26)
        Me.txtrc.TabIndex = 28
        Me.txtrc.Text = "24"
        '
        'Label31
        '
        Me.Label31.Location = New System.Drawing.Point(294, 164)
        Me.Label31.Name = "Label31"
        Me.Label31.Size = New System.Drawing.Size(26, 23)
        Me.Label31.TabIndex = 27
        Me.Label31.Text = "rc"
        '
        'Label28
        '
        Me.Label28.Location = New System.Drawing.Point(294, 117)
        Me.Label28.Name = "Label28"
        Me.Label28.Size = New System.Drawing.Size(39, 23)
        Me.Label28.TabIndex = 23
        Me.Label28.Text = "ha"
        '
        'Label27
        '
        Me.Label27.Location = New System.Drawing.Point(448, 117)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New System.Drawing.Size(26, 23)
        Me.Label27.TabIndex = 22
        Me.Label27.Text = "m"
        '
        'txtha
        '
        Me.txtha.Location = New System.Drawing.Point(333, 117)
        Me.txtha.Name = "txtha"
        Me.txtha.Size = New System.Drawing.Size(102, 26)
        Me.txtha.TabIndex = 21
        Me.txtha.Text = "3.2"
        '
        'Label23
        '
        Me.Label23.Location = New System.Drawing.Point(307, 70)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(26, 24)
        Me.Label23.TabIndex = 20
        Me.Label23.Text = "u "
        '
        'txtu
        '
        Me.txtu.Location = New System.Drawing.Point(333, 70)
        Me.txtu.Name = "txtu"
        Me.txtu.Size = New System.Drawing.Size(102, 26)
        Me.txtu.TabIndex = 19
        Me.txtu.Text = "0.2"
        '
        'Label11
        '
        Me.Label11.Location = New System.Drawing.Point(448, 23)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(77, 24)
        Me.Label11.TabIndex = 18
        Me.Label11.Text = "kN/m^3"
        '
        'Label12
        '
        Me.Label12.Location = New System.Drawing.Point(294, 23)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(39, 24)
        Me.Label12.TabIndex = 17
        Me.Label12.Text = "kc"
        '
        'Label20
        '
        Me.Label20.Location = New System.Drawing.Point(192, 164)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(38, 23)
        Me.Label20.TabIndex = 16
        Me.Label20.Text = "kPa"
        '
        'Label21
        '
        Me.Label21.Location = New System.Drawing.Point(51, 164)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(26, 23)
        Me.Label21.TabIndex = 15
        Me.Label21.Text = "q"
        '
        'txtkc
        '
        Me.txtkc.Location = New System.Drawing.Point(333, 23)
        Me.txtkc.Name = "txtkc"
        Me.txtkc.Size = New System.Drawing.Size(102, 26)
        Me.txtkc.TabIndex = 14
        Me.txtkc.Text = "10000"
        '
        'txtq
        '
        Me.txtq.Location = New System.Drawing.Point(77, 164)
        Me.txtq.Name = "txtq"
        Me.txtq.Size = New System.Drawing.Size(102, 26)
        Me.txtq.TabIndex = 13
        Me.txtq.Text = "10"
        '
        'Label22
        '
        Me.Label22.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label22.ForeColor = System.Drawing.Color.Blue
        Me.Label22.Location = New System.Drawing.Point(13, 12)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(77, 23)
        Me.Label22.TabIndex = 12
        Me.Label22.Text = "Others"
        '
        'Label25
        '
        Me.Label25.Location = New System.Drawing.Point(38, 117)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(26, 23)
        Me.Label25.TabIndex = 9
        Me.Label25.Text = "k0"
        '
        'txtk0
        '
        Me.txtk0.Location = New System.Drawing.Point(77, 117)
        Me.txtk0.Name = "txtk0"
        Me.txtk0.Size = New System.Drawing.Size(102, 26)
        Me.txtk0.TabIndex = 8
        Me.txtk0.Text = "0.58"
        '
        'Label26
        '
        Me.Label26.Location = New System.Drawing.Point(38, 70)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(39, 24)
        Me.Label26.TabIndex = 6
        Me.Label26.Text = "Ec"
        '
        'txtEc
        '
        Me.txtEc.Location = New System.Drawing.Point(77, 70)
        Me.txtEc.Name = "txtEc"
        Me.txtEc.Size = New System.Drawing.Size(102, 26)
        Me.txtEc.TabIndex = 5
        Me.txtEc.Text = "24600"
        '
        'Panel4
        '
        Me.Panel4.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel4.Controls.Add(Me.optSoil)
        Me.Panel4.Controls.Add(Me.optWater)
        Me.Panel4.Controls.Add(Me.Label35)
        Me.Panel4.Location = New System.Drawing.Point(13, 678)
        Me.Panel4.Name = "Panel4"
        Me.Panel4.Size = New System.Drawing.Size(537, 59)
        Me.Panel4.TabIndex = 16
        '
        'optSoil
        '
        Me.optSoil.Location = New System.Drawing.Point(346, 12)
        Me.optSoil.Name = "optSoil"
        Me.optSoil.Size = New System.Drawing.Size(179, 35)
        Me.optSoil.TabIndex = 14
        Me.optSoil.Text = "Outside with Soil"
        '
        'optWater
        '
        Me.optWater.Location = New System.Drawing.Point(128, 12)
        Me.optWater.Name = "optWater"
        Me.optWater.Size = New System.Drawing.Size(179, 35)
        Me.optWater.TabIndex = 13
        Me.optWater.Text = "Inside Full Water"
        '
        'Label35
        '
        Me.Label35.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label35.ForeColor = System.Drawing.Color.Blue
        Me.Label35.Location = New System.Drawing.Point(13, 12)
        Me.Label35.Name = "Label35"
        Me.Label35.Size = New System.Drawing.Size(89, 23)
        Me.Label35.TabIndex = 12
        Me.Label35.Text = "Loading"
        '
        'Panel5
        '
        Me.Panel5.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel5.Controls.Add(Me.ddlLay)
        Me.Panel5.Controls.Add(Me.Label36)
        Me.Panel5.Controls.Add(Me.Label39)
        Me.Panel5.Controls.Add(Me.Label38)
        Me.Panel5.Controls.Add(Me.txths)
        Me.Panel5.Controls.Add(Me.bnDelete)
        Me.Panel5.Controls.Add(Me.bnEdit)
        Me.Panel5.Controls.Add(Me.Label37)
        Me.Panel5.Controls.Add(Me.Label33)
        Me.Panel5.Controls.Add(Me.Label34)
        Me.Panel5.Controls.Add(Me.txtrs)
        Me.Panel5.Location = New System.Drawing.Point(13, 748)
        Me.Panel5.Name = "Panel5"
        Me.Panel5.Size = New System.Drawing.Size(537, 129)
        Me.Panel5.TabIndex = 17
        '
        'ddlLay
        '
        Me.ddlLay.Location = New System.Drawing.Point(90, 58)
        Me.ddlLay.Name = "ddlLay"
        Me.ddlLay.Size = New System.Drawing.Size(65, 28)
        Me.ddlLay.TabIndex = 27
        '
        'Label36
        '
        Me.Label36.Location = New System.Drawing.Point(205, 23)
        Me.Label36.Name = "Label36"
        Me.Label36.Size = New System.Drawing.Size(25, 24)
        Me.Label36.TabIndex = 26
        Me.Label36.Text = "rs"
        '
        'Label39
        '
        Me.Label39.Location = New System.Drawing.Point(346, 82)
        Me.Label39.Name = "Label39"
        Me.Label39.Size = New System.Drawing.Size(25, 23)
        Me.Label39.TabIndex = 25
        Me.Label39.Text = "m"
        '
        'Label38
        '
        Me.Label38.Location = New System.Drawing.Point(205, 82)
        Me.Label38.Name = "Label38"
        Me.Label38.Size = New System.Drawing.Size(25, 23)
        Me.Label38.TabIndex = 24
        Me.Label38.Text = "hs"
        '
        'txths
        '
        Me.txths.Location = New System.Drawing.Point(230, 82)
        Me.txths.Name = "txths"
        Me.txths.Size = New System.Drawing.Size(103, 26)
        Me.txths.TabIndex = 23
        Me.txths.Text = "1.2"
        '
        'bnDelete
        '
        Me.bnDelete.Location = New System.Drawing.Point(422, 82)
        Me.bnDelete.Name = "bnDelete"
        Me.bnDelete.Size = New System.Drawing.Size(90, 35)
        Me.bnDelete.TabIndex = 22
        Me.bnDelete.Text = "Delete"
        '
        'bnEdit
        '
        Me.bnEdit.Location = New System.Drawing.Point(422, 23)
        Me.bnEdit.Name = "bnEdit"
        Me.bnEdit.Size = New System.Drawing.Size(90, 35)
        Me.bnEdit.TabIndex = 21
        Me.bnEdit.Text = "Edit"
        '
        'Label37
        '
        Me.Label37.Location = New System.Drawing.Point(13, 58)
        Me.Label37.Name = "Label37"
        Me.Label37.Size = New System.Drawing.Size(77, 24)
        Me.Label37.TabIndex = 13
        Me.Label37.Text = "Layer i"
        '
        'Label33
        '
        Me.Label33.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label33.ForeColor = System.Drawing.Color.Blue
        Me.Label33.Location = New System.Drawing.Point(13, 12)
        Me.Label33.Name = "Label33"
        Me.Label33.Size = New System.Drawing.Size(179, 23)
        Me.Label33.TabIndex = 12
        Me.Label33.Text = "Layers of Soil"
        '
        'Label34
        '
        Me.Label34.Location = New System.Drawing.Point(333, 23)
        Me.Label34.Name = "Label34"
        Me.Label34.Size = New System.Drawing.Size(77, 24)
        Me.Label34.TabIndex = 10
        Me.Label34.Text = "kN/m^3"
        '
        'txtrs
        '
        Me.txtrs.Location = New System.Drawing.Point(230, 23)
        Me.txtrs.Name = "txtrs"
        Me.txtrs.Size = New System.Drawing.Size(103, 26)
        Me.txtrs.TabIndex = 5
        Me.txtrs.Text = "20"
        '
        'ddlCase
        '
        Me.ddlCase.Location = New System.Drawing.Point(26, 117)
        Me.ddlCase.Name = "ddlCase"
        Me.ddlCase.Size = New System.Drawing.Size(230, 28)
        Me.ddlCase.TabIndex = 19
        '
        'ddlPlane
        '
        Me.ddlPlane.Location = New System.Drawing.Point(307, 117)
        Me.ddlPlane.Name = "ddlPlane"
        Me.ddlPlane.Size = New System.Drawing.Size(231, 28)
        Me.ddlPlane.TabIndex = 20
        '
        'bnunLock
        '
        Me.bnunLock.Location = New System.Drawing.Point(294, 70)
        Me.bnunLock.Name = "bnunLock"
        Me.bnunLock.Size = New System.Drawing.Size(88, 35)
        Me.bnunLock.TabIndex = 21
        Me.bnunLock.Text = "unLock"
        '
        'lvSoil
        '
        Me.lvSoil.Location = New System.Drawing.Point(13, 889)
        Me.lvSoil.Name = "lvSoil"
        Me.lvSoil.Size = New System.Drawing.Size(537, 140)
        Me.lvSoil.TabIndex = 24
        Me.lvSoil.UseCompatibleStateImageBehavior = False
        '
        'bnHelp
        '
        Me.bnHelp.Location = New System.Drawing.Point(435, 70)
        Me.bnHelp.Name = "bnHelp"
        Me.bnHelp.Size = New System.Drawing.Size(88, 35)
        Me.bnHelp.TabIndex = 25
        Me.bnHelp.Text = "Help"
        '
        'bnInput
        '
        Me.bnInput.Location = New System.Drawing.Point(26, 70)
        Me.bnInput.Name = "bnInput"
        Me.bnInput.Size = New System.Drawing.Size(88, 35)
        Me.bnInput.TabIndex = 26
        Me.bnInput.Text = "Input"
        '
        'Form1
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(8, 19)
        Me.ClientSize = New System.Drawing.Size(1672, 1061)
        Me.Controls.Add(Me.bnInput)
        Me.Controls.Add(Me.bnHelp)
        Me.Controls.Add(Me.lvSoil)
        Me.Controls.Add(Me.bnunLock)
        Me.Controls.Add(Me.ddlPlane)
        Me.Controls.Add(Me.ddlCase)
        Me.Controls.Add(Me.Panel5)
        Me.Controls.Add(Me.Panel4)
        Me.Controls.Add(Me.Panel3)
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.Label10)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.bnApply)
        Me.Controls.Add(Me.picPlan0)
        Me.Name = "Form1"
        Me.Text = "RCTank"
        CType(Me.picPlan0, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        Me.Panel3.ResumeLayout(False)
        Me.Panel3.PerformLayout()
        Me.Panel4.ResumeLayout(False)
        Me.Panel5.ResumeLayout(False)
        Me.Panel5.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

#End Region

End Class
