Partial Class frmEconomy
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
    Friend WithEvents lblDistance As System.Windows.Forms.Label
    Friend WithEvents txtDistance As System.Windows.Forms.TextBox
    Friend WithEvents lblFuel As System.Windows.Forms.Label
    Friend WithEvents txtFuel As System.Windows.Forms.TextBox
    Friend WithEvents butCalc As System.Windows.Forms.Button
    Friend WithEvents lblEconomy As System.Windows.Forms.Label
    Friend WithEvents lblResult As System.Windows.Forms.Label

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
        Me.lblDistance = New System.Windows.Forms.Label
        Me.txtDistance = New System.Windows.Forms.TextBox
        Me.lblFuel = New System.Windows.Forms.Label
        Me.txtFuel = New System.Windows.Forms.TextBox
        Me.butCalc = New System.Windows.Forms.Button
        Me.lblEconomy = New System.Windows.Forms.Label
        Me.lblResult = New System.Windows.Forms.Label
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
        Me.lblHeading.Text = "Fuel Fill Up"
        Me.lblHeading.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.lblDistance.Text = "Distance:"
        Me.lblDistance.TextAlign = System.Drawing.ContentAlignment.TopRight
        Me.lblDistance.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular)
        Me.lblDistance.Location = New System.Drawing.Point(3, 42)
        Me.lblDistance.Size = New System.Drawing.Size(120, 15)
        Me.txtDistance.MaxLength = 9
        Me.txtDistance.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular)
        Me.txtDistance.Location = New System.Drawing.Point(126, 39)
        Me.txtDistance.Size = New System.Drawing.Size(90, 21)
        Me.lblFuel.Text = "Fuel added:"
        Me.lblFuel.TextAlign = System.Drawing.ContentAlignment.TopRight
        Me.lblFuel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular)
        Me.lblFuel.Location = New System.Drawing.Point(3, 69)
        Me.lblFuel.Size = New System.Drawing.Size(120, 15)
        Me.txtFuel.MaxLength = 9
        Me.txtFuel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular)
        Me.txtFuel.Location = New System.Drawing.Point(126, 66)
        Me.txtFuel.Size = New System.Drawing.Size(90, 21)
        Me.butCalc.Text = "Calculate"
        Me.butCalc.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular)
        Me.butCalc.Location = New System.Drawing.Point(84, 102)
        Me.butCalc.Size = New System.Drawing.Size(72, 24)
        Me.lblEconomy.Text = "Fuel economy:"
        Me.lblEconomy.TextAlign = System.Drawing.ContentAlignment.TopRight
        Me.lblEconomy.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular)
        Me.lblEconomy.Location = New System.Drawing.Point(9, 141)
        Me.lblEconomy.Size = New System.Drawing.Size(105, 15)
        Me.lblResult.Text = ""
        Me.lblResult.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold)
        Me.lblResult.Location = New System.Drawing.Point(117, 141)
        Me.lblResult.Size = New System.Drawing.Size(111, 15)
        Me.ClientSize = New System.Drawing.Size(240, 293)
        Me.Controls.Add(Me.lblHeading)
        Me.Controls.Add(Me.lblDistance)
        Me.Controls.Add(Me.txtDistance)
        Me.Controls.Add(Me.lblFuel)
        Me.Controls.Add(Me.txtFuel)
        Me.Controls.Add(Me.butCalc)
        Me.Controls.Add(Me.lblEconomy)
        Me.Controls.Add(Me.lblResult)
        Me.MaximizeBox = False
        Me.Menu = Me.mnuMain
        Me.MinimizeBox = False
    End Sub

End Class
