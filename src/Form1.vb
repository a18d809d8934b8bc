' Declares the program's main window: its controls, the private values those controls feed, and
' the application's entry point. Main runs the default Form1 instance on a single-threaded
' apartment thread. The constructor builds the controls through InitializeComponent before any
' handler can reach them. Every control is declared WithEvents, so other parts of this partial
' class can attach handlers with Handles clauses. The private Single, Integer and array fields
' keep their values across events, so one handler can store a value that a later one reads.
Partial Public Class Form1
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

    Public Sub New()
        ' MyBase.New must run first so the Form base exists before InitializeComponent adds child
        ' controls to it.
        MyBase.New()
        InitializeComponent()
    End Sub

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' When disposing is False the call comes from the finalizer, so managed objects such as
        ' the components container are left alone and only the base call runs.
        If disposing Then
            ' The container can be Nothing when no designer component needed one, so it is checked
            ' before disposal.
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        ' The base call runs in both branches; it releases the window handle and the child
        ' controls.
        MyBase.Dispose(disposing)
    End Sub

    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents txtWy As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtWx As System.Windows.Forms.TextBox
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents bnApply As System.Windows.Forms.Button
    Friend WithEvents Label10 As System.Windows.Forms.Label

#End Region 'Windows Form Designer generated code

#Region "Define Program Variables"
    Private u As Single
    ''' <summary>
    ''' One As clause covers every name in the list, so Ec, rc and kc are all Single; the same holds
    ''' for the following declarations.
    ''' </summary>
    Private Ec, rc, kc As Single
    Private Wx, Wy, hw, tw As Single
    Private Lx, Ly, ts, ha As Single
    Private qe As Single
    Private NSoil As Integer
    Private k0, q As Single
    ''' <summary>
    ''' Visual Basic array bounds are upper bounds, so rs(4) and hs(4) each hold five Single
    ''' elements, indexed 0 through 4.
    ''' </summary>
    Private rs(4), hs(4) As Single
    ''' <summary>
    ''' The bound of 8600 gives 8601 Double elements, indexed 0 through 8600, allocated when the
    ''' form instance is created.
    ''' </summary>
    Private GP0(8600) As Double
    Private State0 As Integer
    ''' <summary>
    ''' Nx, Ny, Nz, Ncx and Ncy are all Integer, while the matching S-prefixed names on the next
    ''' line are all Single.
    ''' </summary>
    Private Nx, Ny, Nz, Ncx, Ncy As Integer
    Private Sx, Sy, Sz, Scx, Scy As Single
    ''' <summary>
    ''' The designer places disposable components here, and Dispose releases them.
    ''' </summary>
    Private components As System.ComponentModel.IContainer
#End Region 'Define Program Variables

    ''' <summary>
    ''' Windows Forms needs a single-threaded apartment for COM-based features such as the
    ''' clipboard, drag and drop and the common dialogs.
    ''' </summary>
    <System.STAThread()>
    Public Shared Sub Main()
        ' My.Forms.Form1 creates the default instance on first access. Application.Run shows it
        ' and processes messages until it closes, and then Main returns and the program ends.
        System.Windows.Forms.Application.Run(My.Forms.Form1)
    End Sub

    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents txtts As System.Windows.Forms.TextBox
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents txtLy As System.Windows.Forms.TextBox
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents txtLx As System.Windows.Forms.TextBox
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents txtkc As System.Windows.Forms.TextBox
    Friend WithEvents txtq As System.Windows.Forms.TextBox
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents Label25 As System.Windows.Forms.Label
    Friend WithEvents txtk0 As System.Windows.Forms.TextBox
    Friend WithEvents Label26 As System.Windows.Forms.Label
    Friend WithEvents txtEc As System.Windows.Forms.TextBox
    Friend WithEvents Label23 As System.Windows.Forms.Label
    Friend WithEvents txtha As System.Windows.Forms.TextBox
    Friend WithEvents Label27 As System.Windows.Forms.Label
    Friend WithEvents Label28 As System.Windows.Forms.Label
    Friend WithEvents Label31 As System.Windows.Forms.Label
    Friend WithEvents txtrc As System.Windows.Forms.TextBox
    Friend WithEvents Label32 As System.Windows.Forms.Label
    Friend WithEvents Panel4 As System.Windows.Forms.Panel
    Friend WithEvents Label35 As System.Windows.Forms.Label
    Friend WithEvents Panel5 As System.Windows.Forms.Panel
    Friend WithEvents Label33 As System.Windows.Forms.Label
    Friend WithEvents Label34 As System.Windows.Forms.Label
    Friend WithEvents optWater As System.Windows.Forms.RadioButton
    Friend WithEvents optSoil As System.Windows.Forms.RadioButton
    Friend WithEvents ddlCase As System.Windows.Forms.ComboBox
    Friend WithEvents ddlPlane As System.Windows.Forms.ComboBox
    Friend WithEvents txtrs As System.Windows.Forms.TextBox
    Friend WithEvents Label37 As System.Windows.Forms.Label
    Friend WithEvents bnEdit As System.Windows.Forms.Button
    Friend WithEvents bnDelete As System.Windows.Forms.Button
    Friend WithEvents txths As System.Windows.Forms.TextBox
    Friend WithEvents Label38 As System.Windows.Forms.Label
    Friend WithEvents Label39 As System.Windows.Forms.Label
    Friend WithEvents txthw As System.Windows.Forms.TextBox
    Friend WithEvents txttw As System.Windows.Forms.TextBox
    Friend WithEvents txtu As System.Windows.Forms.TextBox
    Friend WithEvents bnunLock As System.Windows.Forms.Button
    Friend WithEvents picPlan0 As System.Windows.Forms.PictureBox
    Friend WithEvents lvSoil As System.Windows.Forms.ListView
    Friend WithEvents Label24 As System.Windows.Forms.Label
    Friend WithEvents Label36 As System.Windows.Forms.Label
    Friend WithEvents ddlLay As System.Windows.Forms.ComboBox
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents bnHelp As System.Windows.Forms.Button
    Friend WithEvents mess0 As System.Windows.Forms.RichTextBox
    Friend WithEvents Label40 As System.Windows.Forms.Label
    Friend WithEvents txtNx As System.Windows.Forms.TextBox
    Friend WithEvents txtNy As System.Windows.Forms.TextBox
    Friend WithEvents txtNz As System.Windows.Forms.TextBox
    Friend WithEvents Label41 As System.Windows.Forms.Label
    Friend WithEvents Label42 As System.Windows.Forms.Label
    Friend WithEvents bnInput As System.Windows.Forms.Button
End Class
