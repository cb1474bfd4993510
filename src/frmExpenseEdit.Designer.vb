Partial Public Class frmExpenseEdit
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        MyBase.Dispose(disposing)
    End Sub

    Friend WithEvents lblHeading As System.Windows.Forms.Label
    Friend WithEvents mnuName As System.Windows.Forms.MenuItem
    Friend WithEvents inpSIP As Microsoft.WindowsCE.Forms.InputPanel
    Friend WithEvents txtTime As System.Windows.Forms.TextBox
    Friend WithEvents txtCost As System.Windows.Forms.TextBox
    Friend WithEvents butDescription As System.Windows.Forms.Button
    Friend WithEvents mnuEdit As System.Windows.Forms.MenuItem
    Friend WithEvents butOK As System.Windows.Forms.Button
    Friend WithEvents mnuEdit_Clear As System.Windows.Forms.MenuItem
    Friend WithEvents mnuEdit_Paste As System.Windows.Forms.MenuItem
    Friend WithEvents lblCost As System.Windows.Forms.Label
    Friend WithEvents mnuMain As System.Windows.Forms.MainMenu
    Friend WithEvents lblDatePicker As System.Windows.Forms.Label
    Friend WithEvents txtNotes As System.Windows.Forms.TextBox
    Friend WithEvents mnuEdit_Cut As System.Windows.Forms.MenuItem
    Friend WithEvents mnuEdit_Copy As System.Windows.Forms.MenuItem
    Friend WithEvents lblDate As System.Windows.Forms.Label
    Friend WithEvents butCancel As System.Windows.Forms.Button
    Friend WithEvents lblDescription As System.Windows.Forms.Label

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.inpSIP = New Microsoft.WindowsCE.Forms.InputPanel
        Me.mnuMain = New System.Windows.Forms.MainMenu
        Me.mnuEdit = New System.Windows.Forms.MenuItem
        Me.mnuEdit_Cut = New System.Windows.Forms.MenuItem
        Me.mnuEdit_Copy = New System.Windows.Forms.MenuItem
        Me.mnuEdit_Paste = New System.Windows.Forms.MenuItem
        Me.mnuEdit_Clear = New System.Windows.Forms.MenuItem
        Me.mnuName = New System.Windows.Forms.MenuItem
        Me.lblHeading = New System.Windows.Forms.Label
        Me.txtTime = New System.Windows.Forms.TextBox
        Me.lblDate = New System.Windows.Forms.Label
        Me.lblDatePicker = New System.Windows.Forms.Label
        Me.lblDescription = New System.Windows.Forms.Label
        Me.txtNotes = New System.Windows.Forms.TextBox
        Me.butDescription = New System.Windows.Forms.Button
        Me.butCancel = New System.Windows.Forms.Button
        Me.lblCost = New System.Windows.Forms.Label
        Me.txtCost = New System.Windows.Forms.TextBox
        Me.butOK = New System.Windows.Forms.Button
        '
        'mnuMain
        '
        Me.mnuMain.MenuItems.Add(Me.mnuEdit)
        Me.mnuMain.MenuItems.Add(Me.mnuName)
        '
        'mnuEdit
        '
        Me.mnuEdit.MenuItems.Add(Me.mnuEdit_Cut)
        Me.mnuEdit.MenuItems.Add(Me.mnuEdit_Copy)
        Me.mnuEdit.MenuItems.Add(Me.mnuEdit_Paste)
        Me.mnuEdit.MenuItems.Add(Me.mnuEdit_Clear)
        Me.mnuEdit.Text = "Edit"
        '
        'mnuEdit_Cut
        '
        Me.mnuEdit_Cut.Text = "Cut"
        '
        'mnuEdit_Copy
        '
        Me.mnuEdit_Copy.Text = "Copy"
        '
        'mnuEdit_Paste
        '
        Me.mnuEdit_Paste.Text = "Paste"
        '
        'mnuEdit_Clear
        '
        Me.mnuEdit_Clear.Text = "Clear"
        '
        'mnuName
        '
        Me.mnuName.Text = "Name"
        '
        'lblHeading
        '
        Me.lblHeading.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold)
        Me.lblHeading.Location = New System.Drawing.Point(9, 3)
        Me.lblHeading.Size = New System.Drawing.Size(222, 18)
        Me.lblHeading.Text = "Expense Edit"
        Me.lblHeading.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'txtTime
        '
        Me.txtTime.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular)
        Me.txtTime.Location = New System.Drawing.Point(162, 39)
        Me.txtTime.MaxLength = 8
        Me.txtTime.Size = New System.Drawing.Size(61, 21)
        Me.txtTime.Text = ""
        Me.txtTime.WordWrap = False
        '
        'lblDate
        '
        Me.lblDate.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular)
        Me.lblDate.Location = New System.Drawing.Point(18, 42)
        Me.lblDate.Size = New System.Drawing.Size(39, 15)
        Me.lblDate.Text = "Date:"
        Me.lblDate.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblDatePicker
        '
        Me.lblDatePicker.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular)
        Me.lblDatePicker.Location = New System.Drawing.Point(60, 39)
        Me.lblDatePicker.Size = New System.Drawing.Size(102, 21)
        Me.lblDatePicker.Text = "DatePicker"
        Me.lblDatePicker.Visible = False
        '
        'lblDescription
        '
        Me.lblDescription.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular)
        Me.lblDescription.Location = New System.Drawing.Point(15, 75)
        Me.lblDescription.Size = New System.Drawing.Size(42, 15)
        Me.lblDescription.Text = "Notes:"
        Me.lblDescription.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'txtNotes
        '
        Me.txtNotes.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular)
        Me.txtNotes.Location = New System.Drawing.Point(60, 72)
        Me.txtNotes.MaxLength = 100
        Me.txtNotes.Multiline = True
        Me.txtNotes.Size = New System.Drawing.Size(168, 54)
        Me.txtNotes.Text = ""
        '
        'butDescription
        '
        Me.butDescription.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular)
        Me.butDescription.Location = New System.Drawing.Point(168, 125)
        Me.butDescription.Size = New System.Drawing.Size(60, 24)
        Me.butDescription.Text = "Select..."
        '
        'butCancel
        '
        Me.butCancel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular)
        Me.butCancel.Location = New System.Drawing.Point(132, 210)
        Me.butCancel.Size = New System.Drawing.Size(75, 24)
        Me.butCancel.Text = "Cancel"
        '
        'lblCost
        '
        Me.lblCost.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular)
        Me.lblCost.Location = New System.Drawing.Point(21, 165)
        Me.lblCost.Size = New System.Drawing.Size(36, 15)
        Me.lblCost.Text = "Cost:"
        Me.lblCost.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'txtCost
        '
        Me.txtCost.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular)
        Me.txtCost.Location = New System.Drawing.Point(60, 162)
        Me.txtCost.MaxLength = 9
        Me.txtCost.Size = New System.Drawing.Size(96, 21)
        Me.txtCost.Text = ""
        Me.txtCost.WordWrap = False
        '
        'butOK
        '
        Me.butOK.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular)
        Me.butOK.Location = New System.Drawing.Point(33, 210)
        Me.butOK.Size = New System.Drawing.Size(75, 24)
        Me.butOK.Text = "OK"
        '
        'frmExpenseEdit
        '
        Me.Controls.Add(Me.butOK)
        Me.Controls.Add(Me.butCancel)
        Me.Controls.Add(Me.lblHeading)
        Me.Controls.Add(Me.txtNotes)
        Me.Controls.Add(Me.butDescription)
        Me.Controls.Add(Me.txtTime)
        Me.Controls.Add(Me.lblCost)
        Me.Controls.Add(Me.lblDate)
        Me.Controls.Add(Me.lblDatePicker)
        Me.Controls.Add(Me.txtCost)
        Me.Controls.Add(Me.lblDescription)
        Me.ClientSize = New System.Drawing.Size(240, 293)
        Me.MaximizeBox = False
        Me.Menu = Me.mnuMain
        Me.MinimizeBox = False
    End Sub

End Class
