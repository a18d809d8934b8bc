' Adds one label field to the partial Form1 class.
Partial Public Class Form1
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

    ''' <summary>
    ''' WithEvents lets Handles clauses subscribe to this label's events.
    ''' </summary>
    Private WithEvents Label18 As System.Windows.Forms.Label
#End Region

End Class
