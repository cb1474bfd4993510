Partial Class frmImport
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
    Friend WithEvents lblFile As System.Windows.Forms.Label
    Friend WithEvents txtFile As System.Windows.Forms.TextBox
    Friend WithEvents butFile As System.Windows.Forms.Button
    Friend WithEvents lblDBFile As System.Windows.Forms.Label
    Friend WithEvents txtDBFile As System.Windows.Forms.TextBox
    Friend WithEvents butDBFile As System.Windows.Forms.Button
    Friend WithEvents butImport As System.Windows.Forms.Button
    Friend WithEvents butCancel As System.Windows.Forms.Button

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
        Me.lblFile = New System.Windows.Forms.Label
        Me.txtFile = New System.Windows.Forms.TextBox
        Me.butFile = New System.Windows.Forms.Button
        Me.lblDBFile = New System.Windows.Forms.Label
        Me.txtDBFile = New System.Windows.Forms.TextBox
        Me.butDBFile = New System.Windows.Forms.Button
        Me.butImport = New System.Windows.Forms.Button
        Me.butCancel = New System.Windows.Forms.Button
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
        Me.lblHeading.Text = "Import Data"
        Me.lblHeading.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.lblFile.Text = "Exported file:"
        Me.lblFile.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular)
        Me.lblFile.Location = New System.Drawing.Point(9, 30)
        Me.lblFile.Size = New System.Drawing.Size(219, 15)
        Me.txtFile.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular)
        Me.txtFile.Location = New System.Drawing.Point(9, 48)
        Me.txtFile.Size = New System.Drawing.Size(150, 21)
        Me.butFile.Text = "Browse..."
        Me.butFile.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular)
        Me.butFile.Location = New System.Drawing.Point(165, 47)
        Me.butFile.Size = New System.Drawing.Size(63, 23)
        Me.lblDBFile.Text = "New database file:"
        Me.lblDBFile.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular)
        Me.lblDBFile.Location = New System.Drawing.Point(9, 81)
        Me.lblDBFile.Size = New System.Drawing.Size(219, 15)
        Me.txtDBFile.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular)
        Me.txtDBFile.Location = New System.Drawing.Point(9, 99)
        Me.txtDBFile.Size = New System.Drawing.Size(150, 21)
        Me.butDBFile.Text = "Browse..."
        Me.butDBFile.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular)
        Me.butDBFile.Location = New System.Drawing.Point(165, 98)
        Me.butDBFile.Size = New System.Drawing.Size(63, 23)
        Me.butImport.Text = "Import"
        Me.butImport.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular)
        Me.butImport.Location = New System.Drawing.Point(42, 195)
        Me.butImport.Size = New System.Drawing.Size(69, 24)
        Me.butCancel.Text = "Cancel"
        Me.butCancel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular)
        Me.butCancel.Location = New System.Drawing.Point(129, 195)
        Me.butCancel.Size = New System.Drawing.Size(69, 24)
        Me.ClientSize = New System.Drawing.Size(240, 293)
        Me.Controls.Add(Me.lblHeading)
        Me.Controls.Add(Me.lblFile)
        Me.Controls.Add(Me.txtFile)
        Me.Controls.Add(Me.butFile)
        Me.Controls.Add(Me.lblDBFile)
        Me.Controls.Add(Me.txtDBFile)
        Me.Controls.Add(Me.butDBFile)
        Me.Controls.Add(Me.butImport)
        Me.Controls.Add(Me.butCancel)
        Me.MaximizeBox = False
        Me.Menu = Me.mnuMain
        Me.MinimizeBox = False
    End Sub

End Class
