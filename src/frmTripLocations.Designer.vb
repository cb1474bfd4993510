Partial Class frmTripLocations
    Inherits System.Windows.Forms.Form

    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        MyBase.Dispose(disposing)
    End Sub

    Friend WithEvents lblHeading As System.Windows.Forms.Label
    Friend WithEvents inpSIP As Microsoft.WindowsCE.Forms.InputPanel
    Friend WithEvents mnuMain As System.Windows.Forms.MainMenu
    Friend WithEvents mnuEdit As System.Windows.Forms.MenuItem
    Friend WithEvents mnuEdit_Cut As System.Windows.Forms.MenuItem
    Friend WithEvents mnuEdit_Copy As System.Windows.Forms.MenuItem
    Friend WithEvents mnuEdit_Paste As System.Windows.Forms.MenuItem
    Friend WithEvents mnuEdit_Clear As System.Windows.Forms.MenuItem
    Friend WithEvents mnuName As System.Windows.Forms.MenuItem
    Friend WithEvents txtEntry As System.Windows.Forms.TextBox
    Friend WithEvents butAdd As System.Windows.Forms.Button
    Friend WithEvents butRemove As System.Windows.Forms.Button
    Friend WithEvents butOK As System.Windows.Forms.Button
    Friend WithEvents lstLocations As System.Windows.Forms.ListBox

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.lblHeading = New System.Windows.Forms.Label
        Me.inpSIP = New Microsoft.WindowsCE.Forms.InputPanel
        Me.mnuMain = New System.Windows.Forms.MainMenu
        Me.mnuEdit = New System.Windows.Forms.MenuItem
        Me.mnuEdit_Cut = New System.Windows.Forms.MenuItem
        Me.mnuEdit_Copy = New System.Windows.Forms.MenuItem
        Me.mnuEdit_Paste = New System.Windows.Forms.MenuItem
        Me.mnuEdit_Clear = New System.Windows.Forms.MenuItem
        Me.mnuName = New System.Windows.Forms.MenuItem
        Me.txtEntry = New System.Windows.Forms.TextBox
        Me.butAdd = New System.Windows.Forms.Button
        Me.butRemove = New System.Windows.Forms.Button
        Me.butOK = New System.Windows.Forms.Button
        Me.lstLocations = New System.Windows.Forms.ListBox
        Me.mnuMain.MenuItems.Add(Me.mnuEdit)
        Me.mnuMain.MenuItems.Add(Me.mnuName)
        Me.mnuEdit.MenuItems.Add(Me.mnuEdit_Cut)
        Me.mnuEdit.MenuItems.Add(Me.mnuEdit_Copy)
        Me.mnuEdit.MenuItems.Add(Me.mnuEdit_Paste)
        Me.mnuEdit.MenuItems.Add(Me.mnuEdit_Clear)
        Me.mnuEdit.Text = "Edit"
        Me.mnuEdit_Cut.Text = "Cut"
        Me.mnuEdit_Copy.Text = "Copy"
        Me.mnuEdit_Paste.Text = "Paste"
        Me.mnuEdit_Clear.Text = "Clear"
        Me.mnuName.Text = "Name"
        Me.lblHeading.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold)
        Me.lblHeading.Location = New System.Drawing.Point(9, 3)
        Me.lblHeading.Size = New System.Drawing.Size(222, 18)
        Me.lblHeading.Text = "Trip Locations"
        Me.lblHeading.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.txtEntry.MaxLength = 50
        Me.txtEntry.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular)
        Me.txtEntry.Location = New System.Drawing.Point(12, 25)
        Me.txtEntry.Size = New System.Drawing.Size(216, 21)
        Me.butAdd.Text = "Add"
        Me.butAdd.Enabled = False
        Me.butAdd.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular)
        Me.butAdd.Location = New System.Drawing.Point(12, 51)
        Me.butAdd.Size = New System.Drawing.Size(63, 24)
        Me.butRemove.Text = "Remove"
        Me.butRemove.Enabled = False
        Me.butRemove.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular)
        Me.butRemove.Location = New System.Drawing.Point(89, 51)
        Me.butRemove.Size = New System.Drawing.Size(63, 24)
        Me.butOK.Text = "OK"
        Me.butOK.Enabled = False
        Me.butOK.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular)
        Me.butOK.Location = New System.Drawing.Point(165, 51)
        Me.butOK.Size = New System.Drawing.Size(63, 24)
        Me.lstLocations.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular)
        Me.lstLocations.Location = New System.Drawing.Point(12, 80)
        Me.lstLocations.Size = New System.Drawing.Size(216, 182)
        Me.ClientSize = New System.Drawing.Size(240, 293)
        Me.Controls.Add(Me.lblHeading)
        Me.Controls.Add(Me.txtEntry)
        Me.Controls.Add(Me.butAdd)
        Me.Controls.Add(Me.butRemove)
        Me.Controls.Add(Me.butOK)
        Me.Controls.Add(Me.lstLocations)
        Me.MaximizeBox = False
        Me.Menu = Me.mnuMain
        Me.MinimizeBox = False
    End Sub

End Class
