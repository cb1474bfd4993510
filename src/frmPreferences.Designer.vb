Partial Class frmPreferences
    Inherits System.Windows.Forms.Form

    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        MyBase.Dispose(disposing)
    End Sub

    Friend WithEvents lblHeading As System.Windows.Forms.Label
    Friend WithEvents mnuMain As System.Windows.Forms.MainMenu
    Friend WithEvents mnuName As System.Windows.Forms.MenuItem
    Friend WithEvents chkBusUse As System.Windows.Forms.CheckBox
    Friend WithEvents lblFuel As System.Windows.Forms.Label
    Friend WithEvents cboFuel As System.Windows.Forms.ComboBox
    Friend WithEvents lblDistance As System.Windows.Forms.Label
    Friend WithEvents cboDistance As System.Windows.Forms.ComboBox
    Friend WithEvents lblPerformance As System.Windows.Forms.Label
    Friend WithEvents cboPerformance As System.Windows.Forms.ComboBox
    Friend WithEvents lblCost As System.Windows.Forms.Label
    Friend WithEvents cboCost As System.Windows.Forms.ComboBox
    Friend WithEvents butOK As System.Windows.Forms.Button
    Friend WithEvents butCancel As System.Windows.Forms.Button

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.lblHeading = New System.Windows.Forms.Label
        Me.mnuMain = New System.Windows.Forms.MainMenu
        Me.mnuName = New System.Windows.Forms.MenuItem
        Me.chkBusUse = New System.Windows.Forms.CheckBox
        Me.lblFuel = New System.Windows.Forms.Label
        Me.cboFuel = New System.Windows.Forms.ComboBox
        Me.lblDistance = New System.Windows.Forms.Label
        Me.cboDistance = New System.Windows.Forms.ComboBox
        Me.lblPerformance = New System.Windows.Forms.Label
        Me.cboPerformance = New System.Windows.Forms.ComboBox
        Me.lblCost = New System.Windows.Forms.Label
        Me.cboCost = New System.Windows.Forms.ComboBox
        Me.butOK = New System.Windows.Forms.Button
        Me.butCancel = New System.Windows.Forms.Button
        Me.mnuMain.MenuItems.Add(Me.mnuName)
        Me.mnuName.Text = "Name"
        Me.lblHeading.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold)
        Me.lblHeading.Location = New System.Drawing.Point(9, 3)
        Me.lblHeading.Size = New System.Drawing.Size(222, 18)
        Me.lblHeading.Text = "Preferences"
        Me.lblHeading.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.chkBusUse.Text = "Business Use (first trip)"
        Me.chkBusUse.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular)
        Me.chkBusUse.Location = New System.Drawing.Point(18, 27)
        Me.chkBusUse.Size = New System.Drawing.Size(204, 21)
        Me.lblFuel.Text = "Fuel:"
        Me.lblFuel.TextAlign = System.Drawing.ContentAlignment.TopRight
        Me.lblFuel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular)
        Me.lblFuel.Location = New System.Drawing.Point(3, 60)
        Me.lblFuel.Size = New System.Drawing.Size(70, 15)
        Me.cboFuel.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboFuel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular)
        Me.cboFuel.Location = New System.Drawing.Point(75, 57)
        Me.cboFuel.Size = New System.Drawing.Size(162, 21)
        Me.lblDistance.Text = "Distance:"
        Me.lblDistance.TextAlign = System.Drawing.ContentAlignment.TopRight
        Me.lblDistance.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular)
        Me.lblDistance.Location = New System.Drawing.Point(3, 87)
        Me.lblDistance.Size = New System.Drawing.Size(70, 15)
        Me.cboDistance.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboDistance.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular)
        Me.cboDistance.Location = New System.Drawing.Point(75, 84)
        Me.cboDistance.Size = New System.Drawing.Size(162, 21)
        Me.lblPerformance.Text = "Economy:"
        Me.lblPerformance.TextAlign = System.Drawing.ContentAlignment.TopRight
        Me.lblPerformance.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular)
        Me.lblPerformance.Location = New System.Drawing.Point(3, 114)
        Me.lblPerformance.Size = New System.Drawing.Size(70, 15)
        Me.cboPerformance.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboPerformance.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular)
        Me.cboPerformance.Location = New System.Drawing.Point(75, 111)
        Me.cboPerformance.Size = New System.Drawing.Size(162, 21)
        Me.lblCost.Text = "Fuel price:"
        Me.lblCost.TextAlign = System.Drawing.ContentAlignment.TopRight
        Me.lblCost.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular)
        Me.lblCost.Location = New System.Drawing.Point(3, 141)
        Me.lblCost.Size = New System.Drawing.Size(70, 15)
        Me.cboCost.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboCost.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular)
        Me.cboCost.Location = New System.Drawing.Point(75, 138)
        Me.cboCost.Size = New System.Drawing.Size(162, 21)
        Me.butOK.Text = "OK"
        Me.butOK.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular)
        Me.butOK.Location = New System.Drawing.Point(42, 195)
        Me.butOK.Size = New System.Drawing.Size(69, 24)
        Me.butCancel.Text = "Cancel"
        Me.butCancel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular)
        Me.butCancel.Location = New System.Drawing.Point(129, 195)
        Me.butCancel.Size = New System.Drawing.Size(69, 24)
        Me.ClientSize = New System.Drawing.Size(240, 293)
        Me.Controls.Add(Me.lblHeading)
        Me.Controls.Add(Me.chkBusUse)
        Me.Controls.Add(Me.lblFuel)
        Me.Controls.Add(Me.cboFuel)
        Me.Controls.Add(Me.lblDistance)
        Me.Controls.Add(Me.cboDistance)
        Me.Controls.Add(Me.lblPerformance)
        Me.Controls.Add(Me.cboPerformance)
        Me.Controls.Add(Me.lblCost)
        Me.Controls.Add(Me.cboCost)
        Me.Controls.Add(Me.butOK)
        Me.Controls.Add(Me.butCancel)
        Me.MaximizeBox = False
        Me.Menu = Me.mnuMain
        Me.MinimizeBox = False
    End Sub

End Class
