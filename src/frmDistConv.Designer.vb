Partial Class frmDistConv

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.lblHeading.Text = "Miles = Kilometers"
        Me.lblFrom.Text = "Miles:"
        Me.lblTo.Text = "Kilometers:"
        Me.butToTo.Text = "Mi > Km"
        Me.butToFrom.Text = "Km > Mi"
    End Sub

End Class
