Partial Class frmTripEdit
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        MyBase.Dispose(disposing)
    End Sub

    Friend WithEvents lblHeading As System.Windows.Forms.Label
    Friend WithEvents mnuName As System.Windows.Forms.MenuItem
    Friend WithEvents inpSIP As Microsoft.WindowsCE.Forms.InputPanel
    Friend WithEvents mnuMain As System.Windows.Forms.MainMenu
    Friend WithEvents mnuEdit As System.Windows.Forms.MenuItem
    Friend WithEvents mnuEdit_Cut As System.Windows.Forms.MenuItem
    Friend WithEvents mnuEdit_Copy As System.Windows.Forms.MenuItem
    Friend WithEvents mnuEdit_Paste As System.Windows.Forms.MenuItem
    Friend WithEvents mnuEdit_Clear As System.Windows.Forms.MenuItem
    Friend WithEvents lblDifference As System.Windows.Forms.Label
    Friend WithEvents txtTo As System.Windows.Forms.TextBox
    Friend WithEvents txtFrom As System.Windows.Forms.TextBox
    Friend WithEvents txtTime As System.Windows.Forms.TextBox
    Friend WithEvents txtMileageFinish As System.Windows.Forms.TextBox
    Friend WithEvents lblDatePicker As System.Windows.Forms.Label
    Friend WithEvents txtMileageStart As System.Windows.Forms.TextBox
    Friend WithEvents txtNotes As System.Windows.Forms.TextBox
    Friend WithEvents butSelFrom As System.Windows.Forms.Button
    Friend WithEvents butSelTo As System.Windows.Forms.Button
    Friend WithEvents lblDate As System.Windows.Forms.Label
    Friend WithEvents lblNotes As System.Windows.Forms.Label
    Friend WithEvents lblFrom As System.Windows.Forms.Label
    Friend WithEvents lblTo As System.Windows.Forms.Label
    Friend WithEvents lblMileage As System.Windows.Forms.Label
    Friend WithEvents lblStart As System.Windows.Forms.Label
    Friend WithEvents lblFinish As System.Windows.Forms.Label
    Friend WithEvents lblTrip As System.Windows.Forms.Label
    Friend WithEvents butCancel As System.Windows.Forms.Button
    Friend WithEvents butOK As System.Windows.Forms.Button
    Friend WithEvents chkBusUse As System.Windows.Forms.CheckBox
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.inpSIP = New Microsoft.WindowsCE.Forms.InputPanel
        Me.mnuMain = New System.Windows.Forms.MainMenu
        Me.mnuEdit = New System.Windows.Forms.MenuItem
        Me.mnuEdit_Cut = New System.Windows.Forms.MenuItem
        Me.mnuEdit_Copy = New System.Windows.Forms.MenuItem
        Me.mnuEdit_Paste = New System.Windows.Forms.MenuItem
        Me.mnuEdit_Clear = New System.Windows.Forms.MenuItem
        Me.mnuName = New System.Windows.Forms.MenuItem
        Me.lblHeading = New System.Windows.Forms.Label
        Me.butSelTo = New System.Windows.Forms.Button
        Me.lblDifference = New System.Windows.Forms.Label
        Me.lblTrip = New System.Windows.Forms.Label
        Me.txtTo = New System.Windows.Forms.TextBox
        Me.txtFrom = New System.Windows.Forms.TextBox
        Me.lblMileage = New System.Windows.Forms.Label
        Me.txtTime = New System.Windows.Forms.TextBox
        Me.lblFinish = New System.Windows.Forms.Label
        Me.txtMileageFinish = New System.Windows.Forms.TextBox
        Me.lblStart = New System.Windows.Forms.Label
        Me.lblDate = New System.Windows.Forms.Label
        Me.lblDatePicker = New System.Windows.Forms.Label
        Me.txtMileageStart = New System.Windows.Forms.TextBox
        Me.lblNotes = New System.Windows.Forms.Label
        Me.lblFrom = New System.Windows.Forms.Label
        Me.lblTo = New System.Windows.Forms.Label
        Me.txtNotes = New System.Windows.Forms.TextBox
        Me.butSelFrom = New System.Windows.Forms.Button
        Me.butCancel = New System.Windows.Forms.Button
        Me.butOK = New System.Windows.Forms.Button
        Me.chkBusUse = New System.Windows.Forms.CheckBox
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
        Me.lblHeading.Text = "Trip Edit"
        Me.lblHeading.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'butSelTo
        '
        Me.butSelTo.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular)
        Me.butSelTo.Location = New System.Drawing.Point(171, 114)
        Me.butSelTo.Size = New System.Drawing.Size(60, 24)
        Me.butSelTo.Text = "Select..."
        '
        'lblDifference
        '
        Me.lblDifference.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular)
        Me.lblDifference.Location = New System.Drawing.Point(120, 189)
        Me.lblDifference.Size = New System.Drawing.Size(72, 15)
        '
        'lblTrip
        '
        Me.lblTrip.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular)
        Me.lblTrip.Location = New System.Drawing.Point(63, 189)
        Me.lblTrip.Size = New System.Drawing.Size(51, 15)
        Me.lblTrip.Text = "Trip:"
        Me.lblTrip.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'txtTo
        '
        Me.txtTo.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular)
        Me.txtTo.Location = New System.Drawing.Point(48, 114)
        Me.txtTo.MaxLength = 50
        Me.txtTo.Size = New System.Drawing.Size(120, 21)
        Me.txtTo.Text = ""
        '
        'txtFrom
        '
        Me.txtFrom.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular)
        Me.txtFrom.Location = New System.Drawing.Point(48, 90)
        Me.txtFrom.MaxLength = 50
        Me.txtFrom.Size = New System.Drawing.Size(120, 21)
        Me.txtFrom.Text = ""
        '
        'lblMileage
        '
        Me.lblMileage.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular)
        Me.lblMileage.Location = New System.Drawing.Point(9, 141)
        Me.lblMileage.Size = New System.Drawing.Size(63, 15)
        Me.lblMileage.Text = "Mileage:"
        '
        'txtTime
        '
        Me.txtTime.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular)
        Me.txtTime.Location = New System.Drawing.Point(171, 66)
        Me.txtTime.MaxLength = 8
        Me.txtTime.Size = New System.Drawing.Size(60, 21)
        Me.txtTime.Text = ""
        Me.txtTime.WordWrap = False
        '
        'lblFinish
        '
        Me.lblFinish.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular)
        Me.lblFinish.Location = New System.Drawing.Point(63, 165)
        Me.lblFinish.Size = New System.Drawing.Size(51, 15)
        Me.lblFinish.Text = "Finish:"
        Me.lblFinish.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'txtMileageFinish
        '
        Me.txtMileageFinish.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular)
        Me.txtMileageFinish.Location = New System.Drawing.Point(117, 162)
        Me.txtMileageFinish.MaxLength = 11
        Me.txtMileageFinish.Size = New System.Drawing.Size(75, 21)
        Me.txtMileageFinish.Text = ""
        Me.txtMileageFinish.WordWrap = False
        '
        'lblStart
        '
        Me.lblStart.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular)
        Me.lblStart.Location = New System.Drawing.Point(78, 141)
        Me.lblStart.Size = New System.Drawing.Size(36, 15)
        Me.lblStart.Text = "Start:"
        Me.lblStart.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblDate
        '
        Me.lblDate.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular)
        Me.lblDate.Location = New System.Drawing.Point(6, 69)
        Me.lblDate.Size = New System.Drawing.Size(39, 15)
        Me.lblDate.Text = "Date:"
        Me.lblDate.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblDatePicker
        '
        Me.lblDatePicker.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular)
        Me.lblDatePicker.Location = New System.Drawing.Point(48, 66)
        Me.lblDatePicker.Size = New System.Drawing.Size(120, 21)
        Me.lblDatePicker.Text = "DatePicker"
        Me.lblDatePicker.Visible = False
        '
        'txtMileageStart
        '
        Me.txtMileageStart.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular)
        Me.txtMileageStart.Location = New System.Drawing.Point(117, 138)
        Me.txtMileageStart.MaxLength = 11
        Me.txtMileageStart.Size = New System.Drawing.Size(75, 21)
        Me.txtMileageStart.Text = ""
        Me.txtMileageStart.WordWrap = False
        '
        'lblNotes
        '
        Me.lblNotes.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular)
        Me.lblNotes.Location = New System.Drawing.Point(3, 30)
        Me.lblNotes.Size = New System.Drawing.Size(42, 15)
        Me.lblNotes.Text = "Notes:"
        Me.lblNotes.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblFrom
        '
        Me.lblFrom.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular)
        Me.lblFrom.Location = New System.Drawing.Point(6, 93)
        Me.lblFrom.Size = New System.Drawing.Size(39, 15)
        Me.lblFrom.Text = "From:"
        Me.lblFrom.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblTo
        '
        Me.lblTo.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular)
        Me.lblTo.Location = New System.Drawing.Point(9, 117)
        Me.lblTo.Size = New System.Drawing.Size(36, 15)
        Me.lblTo.Text = "To:"
        Me.lblTo.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'txtNotes
        '
        Me.txtNotes.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular)
        Me.txtNotes.Location = New System.Drawing.Point(48, 27)
        Me.txtNotes.MaxLength = 250
        Me.txtNotes.Multiline = True
        Me.txtNotes.Size = New System.Drawing.Size(183, 36)
        Me.txtNotes.Text = ""
        '
        'butSelFrom
        '
        Me.butSelFrom.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular)
        Me.butSelFrom.Location = New System.Drawing.Point(171, 90)
        Me.butSelFrom.Size = New System.Drawing.Size(60, 24)
        Me.butSelFrom.Text = "Select..."
        '
        'butCancel
        '
        Me.butCancel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular)
        Me.butCancel.Location = New System.Drawing.Point(132, 237)
        Me.butCancel.Size = New System.Drawing.Size(75, 24)
        Me.butCancel.Text = "Cancel"
        '
        'butOK
        '
        Me.butOK.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular)
        Me.butOK.Location = New System.Drawing.Point(33, 237)
        Me.butOK.Size = New System.Drawing.Size(75, 24)
        Me.butOK.Text = "OK"
        '
        'chkBusUse
        '
        Me.chkBusUse.Location = New System.Drawing.Point(81, 210)
        Me.chkBusUse.Size = New System.Drawing.Size(111, 18)
        Me.chkBusUse.Text = "Business Use"
        '
        'frmTripEdit
        '
        Me.Controls.Add(Me.chkBusUse)
        Me.Controls.Add(Me.butOK)
        Me.Controls.Add(Me.butCancel)
        Me.Controls.Add(Me.lblHeading)
        Me.Controls.Add(Me.lblTo)
        Me.Controls.Add(Me.txtNotes)
        Me.Controls.Add(Me.butSelFrom)
        Me.Controls.Add(Me.butSelTo)
        Me.Controls.Add(Me.lblDifference)
        Me.Controls.Add(Me.lblTrip)
        Me.Controls.Add(Me.txtTo)
        Me.Controls.Add(Me.txtFrom)
        Me.Controls.Add(Me.lblMileage)
        Me.Controls.Add(Me.txtTime)
        Me.Controls.Add(Me.lblFinish)
        Me.Controls.Add(Me.txtMileageFinish)
        Me.Controls.Add(Me.lblStart)
        Me.Controls.Add(Me.lblDate)
        Me.Controls.Add(Me.lblDatePicker)
        Me.Controls.Add(Me.txtMileageStart)
        Me.Controls.Add(Me.lblNotes)
        Me.Controls.Add(Me.lblFrom)
        Me.ClientSize = New System.Drawing.Size(240, 293)
        Me.MaximizeBox = False
        Me.Menu = Me.mnuMain
        Me.MinimizeBox = False

    End Sub

#End Region

End Class
