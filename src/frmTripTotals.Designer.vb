Option Compare Text
Option Explicit On 

Partial Public Class frmTripTotals
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        MyBase.Dispose(disposing)
    End Sub

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer. 
    'Do not modify it using the code editor.
    Friend WithEvents lblHeading As System.Windows.Forms.Label
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.lblHeading = New System.Windows.Forms.Label
        '
        'lblHeading
        '
        Me.lblHeading.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold)
        Me.lblHeading.Location = New System.Drawing.Point(9, 3)
        Me.lblHeading.Size = New System.Drawing.Size(222, 18)
        Me.lblHeading.Text = "Mileage Totals by Month"
        Me.lblHeading.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'frmTripTotals
        '
        Me.ClientSize = New System.Drawing.Size(240, 293)
        Me.Controls.Add(Me.lblHeading)
        Me.MaximizeBox = False

    End Sub

#End Region

End Class
