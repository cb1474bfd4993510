Partial Class frmTripLog
    Inherits System.Windows.Forms.Form

    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        MyBase.Dispose(disposing)
    End Sub

    Friend WithEvents lblHeading As System.Windows.Forms.Label
    Friend WithEvents inpSIP As Microsoft.WindowsCE.Forms.InputPanel
    Friend WithEvents mnuMain As System.Windows.Forms.MainMenu
    Friend WithEvents mnuEdit As System.Windows.Forms.MenuItem
    Friend WithEvents mnuEdit_Totals As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem1 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuEdit_Create As System.Windows.Forms.MenuItem
    Friend WithEvents mnuEdit_Edit As System.Windows.Forms.MenuItem
    Friend WithEvents mnuEdit_Remove As System.Windows.Forms.MenuItem
    Friend WithEvents mnuName As System.Windows.Forms.MenuItem
    Friend WithEvents grdTrip As System.Windows.Forms.DataGrid

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.lblHeading = New System.Windows.Forms.Label
        Me.inpSIP = New Microsoft.WindowsCE.Forms.InputPanel
        Me.mnuMain = New System.Windows.Forms.MainMenu
        Me.mnuEdit = New System.Windows.Forms.MenuItem
        Me.mnuEdit_Totals = New System.Windows.Forms.MenuItem
        Me.MenuItem1 = New System.Windows.Forms.MenuItem
        Me.mnuEdit_Create = New System.Windows.Forms.MenuItem
        Me.mnuEdit_Edit = New System.Windows.Forms.MenuItem
        Me.mnuEdit_Remove = New System.Windows.Forms.MenuItem
        Me.mnuName = New System.Windows.Forms.MenuItem
        Me.grdTrip = New System.Windows.Forms.DataGrid
        Me.mnuMain.MenuItems.Add(Me.mnuEdit)
        Me.mnuMain.MenuItems.Add(Me.mnuName)
        Me.mnuEdit.MenuItems.Add(Me.mnuEdit_Totals)
        Me.mnuEdit.MenuItems.Add(Me.MenuItem1)
        Me.mnuEdit.MenuItems.Add(Me.mnuEdit_Create)
        Me.mnuEdit.MenuItems.Add(Me.mnuEdit_Edit)
        Me.mnuEdit.MenuItems.Add(Me.mnuEdit_Remove)
        Me.mnuEdit.Text = "Trip"
        Me.mnuEdit_Totals.Text = "Totals by Month..."
        Me.MenuItem1.Text = "-"
        Me.mnuEdit_Create.Text = "Create New Entry..."
        Me.mnuEdit_Edit.Text = "Edit Selected Entry..."
        Me.mnuEdit_Remove.Text = "Remove Selected Entry..."
        Me.mnuName.Text = "Name"
        Me.lblHeading.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold)
        Me.lblHeading.Location = New System.Drawing.Point(9, 3)
        Me.lblHeading.Size = New System.Drawing.Size(222, 18)
        Me.lblHeading.Text = "Trip Log"
        Me.lblHeading.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.grdTrip.GridLineColor = System.Drawing.Color.FromArgb(CType(224, Byte), CType(224, Byte), CType(224, Byte))
        Me.grdTrip.Location = New System.Drawing.Point(3, 22)
        Me.grdTrip.Size = New System.Drawing.Size(234, 242)
        Me.ClientSize = New System.Drawing.Size(240, 293)
        Me.Controls.Add(Me.lblHeading)
        Me.Controls.Add(Me.grdTrip)
        Me.MaximizeBox = False
        Me.Menu = Me.mnuMain
        Me.MinimizeBox = False
    End Sub

End Class
