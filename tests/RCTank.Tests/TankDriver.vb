Imports Form1 = RCTank.Form1

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Starts the program's own Form1 as Sub Main does and reaches its private members, as the
''' program's own code calls them.
''' </summary>
Friend Module TankDriver
    Private Const Flags As BindingFlags = BindingFlags.NonPublic Or BindingFlags.Public Or BindingFlags.Instance

    ''' <summary>My.Forms.Form1, the instance Sub Main runs, shown so that Form1_Load runs.</summary>
    Function StartTank() As Form1
        Dim f As Form1 = Global.RCTank.My.MyProject.Forms.Form1
        If f.Visible Then
            f.Close()
            f.Dispose()
            f = Global.RCTank.My.MyProject.Forms.Form1
        End If
        f.Show()
        Application.DoEvents()
        Return f
    End Function

    Function CallTank(f As Form1, name As String, ParamArray args() As Object) As Object
        Return GetType(Form1).GetMethod(name, Flags).Invoke(f, args)
    End Function

    Function FieldOf(f As Form1, name As String) As Object
        Return GetType(Form1).GetField(name, Flags).GetValue(f)
    End Function

    ''' <summary>Clicks Apply with the loading chosen; returns the message box text.</summary>
    Function ApplyTank(f As Form1, water As Boolean) As String
        If water Then f.optWater.Checked = True Else f.optSoil.Checked = True
        f.bnApply.PerformClick()
        Return f.mess0.Text
    End Function

    ''' <summary>The mesh as action0 gets it: node coordinates and the element's four nodes.</summary>
    Class Mesh
        Public X(1430), Y(1430), Z(1430) As Single
        Public Flag(1430), N1(1430), N2(1430), N3(1430), N4(1430) As Integer
        Public Count As Integer

        Sub New(f As Form1)
            Count = CInt(CallTank(f, "getNodeElement0", X, Y, Z, Flag, N1, N2, N3, N4))
        End Sub

        ''' <summary>1-based number of the node at (x, y, z) in mm, or 0.</summary>
        Function NodeAt(x0 As Double, y0 As Double, z0 As Double) As Integer
            For i As Integer = 0 To Count - 1
                If Math.Abs(X(i) - x0) < 1 And Math.Abs(Y(i) - y0) < 1 And Math.Abs(Z(i) - z0) < 1 Then Return i + 1
            Next
            Return 0
        End Function
    End Class
End Module
