Partial Class frmETEETA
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
    Friend WithEvents lblSpeed As System.Windows.Forms.Label
    Friend WithEvents txtSpeed As System.Windows.Forms.TextBox
    Friend WithEvents lblDepart As System.Windows.Forms.Label
    Friend WithEvents txtDepart As System.Windows.Forms.TextBox
    Friend WithEvents butCalc As System.Windows.Forms.Button
    Friend WithEvents lblETE As System.Windows.Forms.Label
    Friend WithEvents lblETEResult As System.Windows.Forms.Label
    Friend WithEvents lblETA As System.Windows.Forms.Label
    Friend WithEvents lblETAResult As System.Windows.Forms.Label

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
        Me.lblSpeed = New System.Windows.Forms.Label
        Me.txtSpeed = New System.Windows.Forms.TextBox
        Me.lblDepart = New System.Windows.Forms.Label
        Me.txtDepart = New System.Windows.Forms.TextBox
        Me.butCalc = New System.Windows.Forms.Button
        Me.lblETE = New System.Windows.Forms.Label
        Me.lblETEResult = New System.Windows.Forms.Label
        Me.lblETA = New System.Windows.Forms.Label
        Me.lblETAResult = New System.Windows.Forms.Label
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
        Me.lblHeading.Text = "ETE / ETA"
        Me.lblHeading.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.lblDistance.Text = "Distance:"
        Me.lblDistance.TextAlign = System.Drawing.ContentAlignment.TopRight
        Me.lblDistance.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular)
        Me.lblDistance.Location = New System.Drawing.Point(9, 42)
        Me.lblDistance.Size = New System.Drawing.Size(105, 15)
        Me.txtDistance.MaxLength = 9
        Me.txtDistance.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular)
        Me.txtDistance.Location = New System.Drawing.Point(117, 39)
        Me.txtDistance.Size = New System.Drawing.Size(90, 21)
        Me.lblSpeed.Text = "Average speed:"
        Me.lblSpeed.TextAlign = System.Drawing.ContentAlignment.TopRight
        Me.lblSpeed.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular)
        Me.lblSpeed.Location = New System.Drawing.Point(9, 69)
        Me.lblSpeed.Size = New System.Drawing.Size(105, 15)
        Me.txtSpeed.MaxLength = 9
        Me.txtSpeed.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular)
        Me.txtSpeed.Location = New System.Drawing.Point(117, 66)
        Me.txtSpeed.Size = New System.Drawing.Size(90, 21)
        Me.lblDepart.Text = "Departure time:"
        Me.lblDepart.TextAlign = System.Drawing.ContentAlignment.TopRight
        Me.lblDepart.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular)
        Me.lblDepart.Location = New System.Drawing.Point(9, 96)
        Me.lblDepart.Size = New System.Drawing.Size(105, 15)
        Me.txtDepart.MaxLength = 8
        Me.txtDepart.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular)
        Me.txtDepart.Location = New System.Drawing.Point(117, 93)
        Me.txtDepart.Size = New System.Drawing.Size(90, 21)
        Me.butCalc.Text = "Calculate"
        Me.butCalc.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular)
        Me.butCalc.Location = New System.Drawing.Point(84, 129)
        Me.butCalc.Size = New System.Drawing.Size(72, 24)
        Me.lblETE.Text = "Time en route:"
        Me.lblETE.TextAlign = System.Drawing.ContentAlignment.TopRight
        Me.lblETE.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular)
        Me.lblETE.Location = New System.Drawing.Point(9, 168)
        Me.lblETE.Size = New System.Drawing.Size(105, 15)
        Me.lblETEResult.Text = ""
        Me.lblETEResult.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold)
        Me.lblETEResult.Location = New System.Drawing.Point(117, 168)
        Me.lblETEResult.Size = New System.Drawing.Size(111, 15)
        Me.lblETA.Text = "Arrival time:"
        Me.lblETA.TextAlign = System.Drawing.ContentAlignment.TopRight
        Me.lblETA.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular)
        Me.lblETA.Location = New System.Drawing.Point(9, 189)
        Me.lblETA.Size = New System.Drawing.Size(105, 15)
        Me.lblETAResult.Text = ""
        Me.lblETAResult.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold)
        Me.lblETAResult.Location = New System.Drawing.Point(117, 189)
        Me.lblETAResult.Size = New System.Drawing.Size(111, 15)
        Me.ClientSize = New System.Drawing.Size(240, 293)
        Me.Controls.Add(Me.lblHeading)
        Me.Controls.Add(Me.lblDistance)
        Me.Controls.Add(Me.txtDistance)
        Me.Controls.Add(Me.lblSpeed)
        Me.Controls.Add(Me.txtSpeed)
        Me.Controls.Add(Me.lblDepart)
        Me.Controls.Add(Me.txtDepart)
        Me.Controls.Add(Me.butCalc)
        Me.Controls.Add(Me.lblETE)
        Me.Controls.Add(Me.lblETEResult)
        Me.Controls.Add(Me.lblETA)
        Me.Controls.Add(Me.lblETAResult)
        Me.MaximizeBox = False
        Me.Menu = Me.mnuMain
        Me.MinimizeBox = False
    End Sub

End Class
