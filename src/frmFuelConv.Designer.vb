Partial Class frmFuelConv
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
    Friend WithEvents lblFrom As System.Windows.Forms.Label
    Friend WithEvents txtFrom As System.Windows.Forms.TextBox
    Friend WithEvents lblTo As System.Windows.Forms.Label
    Friend WithEvents txtTo As System.Windows.Forms.TextBox
    Friend WithEvents butToTo As System.Windows.Forms.Button
    Friend WithEvents butToFrom As System.Windows.Forms.Button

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
        Me.lblFrom = New System.Windows.Forms.Label
        Me.txtFrom = New System.Windows.Forms.TextBox
        Me.lblTo = New System.Windows.Forms.Label
        Me.txtTo = New System.Windows.Forms.TextBox
        Me.butToTo = New System.Windows.Forms.Button
        Me.butToFrom = New System.Windows.Forms.Button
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
        Me.lblHeading.Text = "Gallons = Liters"
        Me.lblHeading.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.lblFrom.Text = "US Gallons:"
        Me.lblFrom.TextAlign = System.Drawing.ContentAlignment.TopRight
        Me.lblFrom.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular)
        Me.lblFrom.Location = New System.Drawing.Point(9, 42)
        Me.lblFrom.Size = New System.Drawing.Size(105, 15)
        Me.txtFrom.MaxLength = 9
        Me.txtFrom.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular)
        Me.txtFrom.Location = New System.Drawing.Point(117, 39)
        Me.txtFrom.Size = New System.Drawing.Size(90, 21)
        Me.lblTo.Text = "Liters:"
        Me.lblTo.TextAlign = System.Drawing.ContentAlignment.TopRight
        Me.lblTo.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular)
        Me.lblTo.Location = New System.Drawing.Point(9, 69)
        Me.lblTo.Size = New System.Drawing.Size(105, 15)
        Me.txtTo.MaxLength = 9
        Me.txtTo.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular)
        Me.txtTo.Location = New System.Drawing.Point(117, 66)
        Me.txtTo.Size = New System.Drawing.Size(90, 21)
        Me.butToTo.Text = "Gal > Ltr"
        Me.butToTo.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular)
        Me.butToTo.Location = New System.Drawing.Point(27, 105)
        Me.butToTo.Size = New System.Drawing.Size(81, 24)
        Me.butToFrom.Text = "Ltr > Gal"
        Me.butToFrom.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular)
        Me.butToFrom.Location = New System.Drawing.Point(129, 105)
        Me.butToFrom.Size = New System.Drawing.Size(81, 24)
        Me.ClientSize = New System.Drawing.Size(240, 293)
        Me.Controls.Add(Me.lblHeading)
        Me.Controls.Add(Me.lblFrom)
        Me.Controls.Add(Me.txtFrom)
        Me.Controls.Add(Me.lblTo)
        Me.Controls.Add(Me.txtTo)
        Me.Controls.Add(Me.butToTo)
        Me.Controls.Add(Me.butToFrom)
        Me.MaximizeBox = False
        Me.Menu = Me.mnuMain
        Me.MinimizeBox = False
    End Sub

End Class
