Option Strict Off
Option Explicit On 
Partial Class frmExpenseLog
	Inherits System.Windows.Forms.Form
#Region "Windows Form Designer generated code "

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        MyBase.Dispose(disposing)
    End Sub

    Friend WithEvents inpSIP As Microsoft.WindowsCE.Forms.InputPanel
    Friend WithEvents mnuEdit_Create As System.Windows.Forms.MenuItem
    Friend WithEvents mnuEdit_Edit As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem1 As System.Windows.Forms.MenuItem
    Friend WithEvents DataGridTextBoxColumn4 As System.Windows.Forms.DataGridTextBoxColumn
    Friend WithEvents DataGridTextBoxColumn2 As System.Windows.Forms.DataGridTextBoxColumn
    Friend WithEvents DataGridTextBoxColumn5 As System.Windows.Forms.DataGridTextBoxColumn
    Friend WithEvents mnuEdit As System.Windows.Forms.MenuItem
    Friend WithEvents mnuEdit_Totals As System.Windows.Forms.MenuItem
    Friend WithEvents DataGridTextBoxColumn3 As System.Windows.Forms.DataGridTextBoxColumn
    Friend WithEvents DataGridTextBoxColumn6 As System.Windows.Forms.DataGridTextBoxColumn
    Friend WithEvents grdExpense As System.Windows.Forms.DataGrid
    Friend WithEvents mnuName As System.Windows.Forms.MenuItem
    Friend WithEvents lblHeading As System.Windows.Forms.Label
    Friend WithEvents mnuEdit_Remove As System.Windows.Forms.MenuItem
    Friend WithEvents DataGridTextBoxColumn1 As System.Windows.Forms.DataGridTextBoxColumn
    Friend WithEvents DataGridTableStyle1 As System.Windows.Forms.DataGridTableStyle
    Friend WithEvents mnuMain As System.Windows.Forms.MainMenu

	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.  
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.inpSIP = New Microsoft.WindowsCE.Forms.InputPanel
		Me.mnuMain = New System.Windows.Forms.MainMenu
		Me.mnuEdit = New System.Windows.Forms.MenuItem
		Me.mnuEdit_Totals = New System.Windows.Forms.MenuItem
		Me.MenuItem1 = New System.Windows.Forms.MenuItem
		Me.mnuEdit_Create = New System.Windows.Forms.MenuItem
		Me.mnuEdit_Edit = New System.Windows.Forms.MenuItem
		Me.mnuEdit_Remove = New System.Windows.Forms.MenuItem
		Me.mnuName = New System.Windows.Forms.MenuItem
		Me.grdExpense = New System.Windows.Forms.DataGrid
		Me.DataGridTableStyle1 = New System.Windows.Forms.DataGridTableStyle
		Me.DataGridTextBoxColumn1 = New System.Windows.Forms.DataGridTextBoxColumn
		Me.DataGridTextBoxColumn2 = New System.Windows.Forms.DataGridTextBoxColumn
		Me.DataGridTextBoxColumn3 = New System.Windows.Forms.DataGridTextBoxColumn
		Me.DataGridTextBoxColumn4 = New System.Windows.Forms.DataGridTextBoxColumn
		Me.DataGridTextBoxColumn5 = New System.Windows.Forms.DataGridTextBoxColumn
		Me.DataGridTextBoxColumn6 = New System.Windows.Forms.DataGridTextBoxColumn
		Me.lblHeading = New System.Windows.Forms.Label
		'mnuMain
		Me.mnuMain.MenuItems.Add(Me.mnuEdit)
		Me.mnuMain.MenuItems.Add(Me.mnuName)
		'mnuEdit
		Me.mnuEdit.MenuItems.Add(Me.mnuEdit_Totals)
		Me.mnuEdit.MenuItems.Add(Me.MenuItem1)
		Me.mnuEdit.MenuItems.Add(Me.mnuEdit_Create)
		Me.mnuEdit.MenuItems.Add(Me.mnuEdit_Edit)
		Me.mnuEdit.MenuItems.Add(Me.mnuEdit_Remove)
		Me.mnuEdit.Text = "Expense"
		'mnuEdit_Totals
		Me.mnuEdit_Totals.Text = "Totals by Month..."
		Me.MenuItem1.Text = "-"
		'mnuEdit_Create
		Me.mnuEdit_Create.Text = "Create New Entry..."
		'mnuEdit_Edit
		Me.mnuEdit_Edit.Text = "Edit Selected Entry..."
		'mnuEdit_Remove
		Me.mnuEdit_Remove.Text = "Remove Selected Entry..."
		'mnuName
		Me.mnuName.Text = "Name"
		'grdExpense
		Me.grdExpense.GridLineColor = System.Drawing.Color.FromArgb(CType(224, Byte), CType(224, Byte), CType(224, Byte))
		Me.grdExpense.Location = New System.Drawing.Point(3, 22)
		Me.grdExpense.Size = New System.Drawing.Size(234, 242)
		Me.grdExpense.TableStyles.Add(Me.DataGridTableStyle1)
		'DataGridTableStyle1
		Me.DataGridTableStyle1.GridColumnStyles.Add(Me.DataGridTextBoxColumn1)
		Me.DataGridTableStyle1.GridColumnStyles.Add(Me.DataGridTextBoxColumn2)
		Me.DataGridTableStyle1.GridColumnStyles.Add(Me.DataGridTextBoxColumn3)
		Me.DataGridTableStyle1.GridColumnStyles.Add(Me.DataGridTextBoxColumn4)
		Me.DataGridTableStyle1.GridColumnStyles.Add(Me.DataGridTextBoxColumn5)
		Me.DataGridTableStyle1.GridColumnStyles.Add(Me.DataGridTextBoxColumn6)
		'DataGridTextBoxColumn1
		Me.DataGridTextBoxColumn1.HeaderText = "Date"
		Me.DataGridTextBoxColumn1.NullText = "(null)"
		'DataGridTextBoxColumn2
		Me.DataGridTextBoxColumn2.HeaderText = "From"
		Me.DataGridTextBoxColumn2.NullText = "(null)"
		'DataGridTextBoxColumn3
		Me.DataGridTextBoxColumn3.HeaderText = "To"
		Me.DataGridTextBoxColumn3.NullText = "(null)"
		'DataGridTextBoxColumn4
		Me.DataGridTextBoxColumn4.HeaderText = "Start"
		Me.DataGridTextBoxColumn4.NullText = "(null)"
		'DataGridTextBoxColumn5
		Me.DataGridTextBoxColumn5.HeaderText = "Finish"
		Me.DataGridTextBoxColumn5.NullText = "(null)"
		'DataGridTextBoxColumn6
		Me.DataGridTextBoxColumn6.HeaderText = "Notes"
		Me.DataGridTextBoxColumn6.NullText = "(null)"
		'lblHeading
		Me.lblHeading.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold)
		Me.lblHeading.Location = New System.Drawing.Point(9, 3)
		Me.lblHeading.Size = New System.Drawing.Size(222, 18)
		Me.lblHeading.Text = "Expense Log"
		Me.lblHeading.TextAlign = System.Drawing.ContentAlignment.TopCenter
		'frmExpenseLog
		Me.Controls.Add(Me.lblHeading)
		Me.Controls.Add(Me.grdExpense)
		Me.ClientSize = New System.Drawing.Size(240, 293)
		Me.MaximizeBox = False
		Me.Menu = Me.mnuMain
		Me.MinimizeBox = False
	End Sub
#End Region
End Class
