Partial Class frmMain
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        MyBase.Dispose(disposing)
    End Sub

    Friend WithEvents mnuMain As System.Windows.Forms.MainMenu
    Friend WithEvents butImport As System.Windows.Forms.Button
    Friend WithEvents mnuSettings_Import As System.Windows.Forms.MenuItem
    Friend WithEvents mnuSettings_Export As System.Windows.Forms.MenuItem
    Friend WithEvents inpSIP As Microsoft.WindowsCE.Forms.InputPanel
    Friend WithEvents MenuItem2 As System.Windows.Forms.MenuItem
    Friend WithEvents tmrDelay As System.Windows.Forms.Timer
    Friend WithEvents txtProdKey As System.Windows.Forms.TextBox
    Friend WithEvents mnuSettings_Register As System.Windows.Forms.MenuItem
    Friend WithEvents mnuSettings_Notes As System.Windows.Forms.MenuItem
    Friend WithEvents butSelect As System.Windows.Forms.Button
    Friend WithEvents butContinue As System.Windows.Forms.Button
    Friend WithEvents mnuName As System.Windows.Forms.MenuItem
    Friend WithEvents butRegLater As System.Windows.Forms.Button
    Friend WithEvents butCreate As System.Windows.Forms.Button
    Friend WithEvents MenuItem1 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuSettings_NewDB As System.Windows.Forms.MenuItem
    Friend WithEvents butRegister As System.Windows.Forms.Button
    Friend WithEvents mnuSettings_SelDB As System.Windows.Forms.MenuItem
    Friend WithEvents dlgOpenFile As System.Windows.Forms.OpenFileDialog
    Friend WithEvents mnuSettings_About As System.Windows.Forms.MenuItem
    Friend WithEvents mnuSettings_Pref As System.Windows.Forms.MenuItem
    Friend WithEvents dlgSaveFile As System.Windows.Forms.SaveFileDialog

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Friend WithEvents mnuSettings As System.Windows.Forms.MenuItem
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.mnuMain = New System.Windows.Forms.MainMenu
        Me.mnuSettings = New System.Windows.Forms.MenuItem
        Me.mnuSettings_NewDB = New System.Windows.Forms.MenuItem
        Me.mnuSettings_SelDB = New System.Windows.Forms.MenuItem
        Me.mnuSettings_Import = New System.Windows.Forms.MenuItem
        Me.mnuSettings_Export = New System.Windows.Forms.MenuItem
        Me.MenuItem1 = New System.Windows.Forms.MenuItem
        Me.mnuSettings_Notes = New System.Windows.Forms.MenuItem
        Me.mnuSettings_Pref = New System.Windows.Forms.MenuItem
        Me.MenuItem2 = New System.Windows.Forms.MenuItem
        Me.mnuSettings_Register = New System.Windows.Forms.MenuItem
        Me.mnuSettings_About = New System.Windows.Forms.MenuItem
        Me.mnuName = New System.Windows.Forms.MenuItem
        Me.dlgOpenFile = New System.Windows.Forms.OpenFileDialog
        Me.dlgSaveFile = New System.Windows.Forms.SaveFileDialog
        Me.tmrDelay = New System.Windows.Forms.Timer
        Me.butCreate = New System.Windows.Forms.Button
        Me.butSelect = New System.Windows.Forms.Button
        Me.butImport = New System.Windows.Forms.Button
        Me.butRegister = New System.Windows.Forms.Button
        Me.inpSIP = New Microsoft.WindowsCE.Forms.InputPanel
        Me.txtProdKey = New System.Windows.Forms.TextBox
        Me.butContinue = New System.Windows.Forms.Button
        Me.butRegLater = New System.Windows.Forms.Button
        '
        'mnuMain
        '
        Me.mnuMain.MenuItems.Add(Me.mnuSettings)
        Me.mnuMain.MenuItems.Add(Me.mnuName)
        '
        'mnuSettings
        '
        Me.mnuSettings.Enabled = False
        Me.mnuSettings.MenuItems.Add(Me.mnuSettings_NewDB)
        Me.mnuSettings.MenuItems.Add(Me.mnuSettings_SelDB)
        Me.mnuSettings.MenuItems.Add(Me.mnuSettings_Import)
        Me.mnuSettings.MenuItems.Add(Me.mnuSettings_Export)
        Me.mnuSettings.MenuItems.Add(Me.MenuItem1)
        Me.mnuSettings.MenuItems.Add(Me.mnuSettings_Notes)
        Me.mnuSettings.MenuItems.Add(Me.mnuSettings_Pref)
        Me.mnuSettings.MenuItems.Add(Me.MenuItem2)
        Me.mnuSettings.MenuItems.Add(Me.mnuSettings_Register)
        Me.mnuSettings.MenuItems.Add(Me.mnuSettings_About)
        Me.mnuSettings.Text = "Settings"
        '
        'mnuSettings_NewDB
        '
        Me.mnuSettings_NewDB.Text = "Create Database..."
        '
        'mnuSettings_SelDB
        '
        Me.mnuSettings_SelDB.Text = "Select Database..."
        '
        'mnuSettings_Import
        '
        Me.mnuSettings_Import.Text = "Import Data..."
        '
        'mnuSettings_Export
        '
        Me.mnuSettings_Export.Text = "Export Data..."
        '
        'MenuItem1
        '
        Me.MenuItem1.Text = "-"
        '
        'mnuSettings_Notes
        '
        Me.mnuSettings_Notes.Enabled = False
        Me.mnuSettings_Notes.Text = "Vehicle Notes..."
        '
        'mnuSettings_Pref
        '
        Me.mnuSettings_Pref.Enabled = False
        Me.mnuSettings_Pref.Text = "Preferences..."
        '
        'MenuItem2
        '
        Me.MenuItem2.Text = "-"
        '
        'mnuSettings_Register
        '
        Me.mnuSettings_Register.Text = "Register..."
        '
        'mnuSettings_About
        '
        Me.mnuSettings_About.Text = "About..."
        '
        'mnuName
        '
        Me.mnuName.Text = "Name"
        '
        'tmrDelay
        '
        Me.tmrDelay.Interval = 1
        '
        'butCreate
        '
        Me.butCreate.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular)
        Me.butCreate.Location = New System.Drawing.Point(162, 225)
        Me.butCreate.Size = New System.Drawing.Size(66, 24)
        Me.butCreate.Text = "Create..."
        Me.butCreate.Visible = False
        '
        'butSelect
        '
        Me.butSelect.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular)
        Me.butSelect.Location = New System.Drawing.Point(87, 225)
        Me.butSelect.Size = New System.Drawing.Size(66, 24)
        Me.butSelect.Text = "Select..."
        Me.butSelect.Visible = False
        '
        'butImport
        '
        Me.butImport.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular)
        Me.butImport.Location = New System.Drawing.Point(12, 225)
        Me.butImport.Size = New System.Drawing.Size(66, 24)
        Me.butImport.Text = "Import..."
        Me.butImport.Visible = False
        '
        'butRegister
        '
        Me.butRegister.Enabled = False
        Me.butRegister.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular)
        Me.butRegister.Location = New System.Drawing.Point(131, 198)
        Me.butRegister.Size = New System.Drawing.Size(66, 24)
        Me.butRegister.Text = "Activate"
        Me.butRegister.Visible = False
        '
        'txtProdKey
        '
        Me.txtProdKey.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular)
        Me.txtProdKey.Location = New System.Drawing.Point(21, 159)
        Me.txtProdKey.MaxLength = 27
        Me.txtProdKey.Size = New System.Drawing.Size(198, 21)
        Me.txtProdKey.Text = ""
        Me.txtProdKey.Visible = False
        Me.txtProdKey.WordWrap = False
        '
        'butContinue
        '
        Me.butContinue.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular)
        Me.butContinue.Location = New System.Drawing.Point(87, 204)
        Me.butContinue.Size = New System.Drawing.Size(66, 24)
        Me.butContinue.Text = "Continue"
        Me.butContinue.Visible = False
        '
        'butRegLater
        '
        Me.butRegLater.Enabled = False
        Me.butRegLater.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular)
        Me.butRegLater.Location = New System.Drawing.Point(44, 198)
        Me.butRegLater.Size = New System.Drawing.Size(66, 24)
        Me.butRegLater.Text = "Later"
        Me.butRegLater.Visible = False
        '
        'frmMain
        '
        Me.ClientSize = New System.Drawing.Size(240, 293)
        Me.Controls.Add(Me.butRegLater)
        Me.Controls.Add(Me.butRegister)
        Me.Controls.Add(Me.butContinue)
        Me.Controls.Add(Me.txtProdKey)
        Me.Controls.Add(Me.butImport)
        Me.Controls.Add(Me.butCreate)
        Me.Controls.Add(Me.butSelect)
        Me.MaximizeBox = False
        Me.Menu = Me.mnuMain
        Me.MinimizeBox = False

    End Sub

#End Region

End Class
