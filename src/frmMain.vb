' Drives the main screen of a vehicle trip and expense logger as a state machine held in the
' shared g_iScreenState. Paint draws what the current state calls for, and the one-shot tmrDelay
' runs the slow step a state stands for (startup, database creation, compaction) once its wait
' message is on screen. Startup reads the database path and product key from the registry, checks
' the SQL Server CE file in CheckDBFName, and either accepts the key through clsPKCheck or counts
' trial days in CheckDate. CleanTest schedules CleanDB once a month. Taps on a two-column, six-row
' item grid open shared instances of the feature forms.
Option Compare Text
Option Strict On
Option Explicit On

Imports System.Data.SqlServerCe
Imports Microsoft.WindowsCE.Forms
Imports OpenNETCF.Win32
Imports System.Xml
Imports System.IO
Imports System.Text

Public Class frmMain

    ''' <summary>
    ''' Set only by CheckDBFName, which makes it False on entry and True once the version check
    ''' passes, and by the database-creation branch of tmrDelay_Tick. While it is False, Paint turns
    ''' a NORMAL state into NO_DB.
    ''' </summary>
    Private m_bDBValid As Boolean = False
    ''' <summary>
    ''' Year and month of the latest CleanTest, as six digits ("yyyyMM"). Because the width is
    ''' fixed, a text comparison with g_cLastDate orders months correctly. CleanDB stores this value
    ''' in LastCompacted once compaction succeeds.
    ''' </summary>
    Private m_cTestDate As String = ""
    ''' <summary>
    ''' Grid row and column of the item pressed in MouseDown. -1 means no item is pressed, and
    ''' MouseUp resets both to -1 after every release in the normal state.
    ''' </summary>
    Private m_iButtonRow As Integer = -1
    Private m_iButtonCol As Integer = -1
    ''' <summary>
    ''' True while DrawBorder's red frame is on screen. MouseUp opens a form only while this is
    ''' True, so a release outside the pressed item cancels it.
    ''' </summary>
    Private m_bBorderShowing As Boolean = False
    ''' <summary>
    ''' Label drawn on the vehicle item: "Select" when SetButtons counts more than one vehicle,
    ''' otherwise "Add".
    ''' </summary>
    Private m_cVehicleButton As String
    ''' <summary>
    ''' X coordinates of the left and right item columns, 9 and 123, filled in by
    ''' ApplicationStartup. With blocks 108 wide, the columns are 6 pixels apart (9 + 108 = 117).
    ''' </summary>
    Private m_aiCol(1) As Integer
    ''' <summary>
    ''' Text of left-column items starts 38 pixels right of the column (9 + 38 = 47). The right
    ''' column keeps the same offset (123 + 38 = 161).
    ''' </summary>
    Private Const m_iNAME_X1 As Integer = 47

    Private Const m_iNAME_X2 As Integer = 161
    ''' <summary>
    ''' Top edges of the six item rows, filled in by ApplicationStartup. Row 0 holds the vehicle
    ''' item in the left column and only the vehicle message on the right.
    ''' </summary>
    Private m_aiRow(5) As Integer
    Private m_iBorder_X1 As Integer
    Private m_iBorder_X2 As Integer
    ''' <summary>
    ''' Size of an item block. Paint uses it to decide which items meet the clip rectangle, and
    ''' MouseMove uses it to tell whether the finger is still on the pressed item.
    ''' </summary>
    Private Const m_iBORDER_WIDTH As Integer = 108
    Private Const m_iBORDER_HEIGHT As Integer = 32
    ''' <summary>
    ''' The vehicle item in row 0 is narrower than the other blocks so the vehicle message can be
    ''' centered in the space to its right. MouseDown also uses this width for every left-column hit
    ''' test.
    ''' </summary>
    Private Const m_iVEHICLE_ROW_WIDTH As Integer = 86

    ''' <summary>
    ''' Startup is not run here. Enabling the timer lets the form show and handle its first paint
    ''' before the tick runs the current state's step.
    ''' </summary>
    Private Sub Main_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        tmrDelay.Enabled = True
        HelpEx.Run(Me)
    End Sub

    Private Sub frmMain_Activated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        ' Me.Text stays empty until ApplicationStartup sets it, so activations before startup has
        ' finished leave the screen alone.
        If Me.Text <> "" Then
            If g_iScreenState = SCREEN_STATE_NORMAL Then
                ' Recounts vehicles for the Add/Select label and rebuilds the vehicle message
                ' before the full repaint below.
                SetButtons(False)
                ' Another form may have changed the vehicle, so the whole screen is redrawn.
                Invalidate()
            End If
            ' A database that frmImport assigned while none was is loaded as if it were selected.
            If g_iScreenState = SCREEN_STATE_NO_DB And g_cDB_FName <> "" Then
                LoadDatabase(g_cDB_FName)
            End If
        End If
        ' Points the help viewer at this screen's topic each time the form becomes active again.
        HelpEx.SetHelp("\Windows\TripMateHelp.htm#Main_Contents")
    End Sub

    Private Sub tmrDelay_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmrDelay.Tick
        ' The timer works as a one-shot. It is switched off first, and each caller re-enables it
        ' after setting the state whose step should run.
        tmrDelay.Enabled = False
        Select Case g_iScreenState
            Case SCREEN_STATE_REGISTER
                Invalidate()

            Case SCREEN_STATE_CLEAN_DB
                ' CleanDB sets the state back to NORMAL even when it fails. The vehicle is
                ' reloaded afterwards because the database file has been replaced by its compacted
                ' copy.
                CleanDB()
                SetVehicle()
                SetButtons(False)
                Invalidate()

            Case SCREEN_STATE_CREATE_DB
                ' CreateDatabase works on g_cDB_FName, which GetNewDBFName has already set and
                ' saved in the registry. On success, the no-vehicle state is set directly rather
                ' than through SetVehicle and SetButtons, and m_bDBValid is raised without
                ' CheckDBFName. On failure, the screen falls back to NO_DB with the name still
                ' set.
                If CreateDatabase(g_cDB_FName) Then
                    m_bDBValid = True
                    g_iVehicleID = 0
                    g_cVehicleName = "None"
                    g_cVehicleMessage = "A Vehicle needs to" & vbCr & "be added or selected."
                    g_sqlConn.ConnectionString = "Data Source=" & g_cDB_FName
                    m_cVehicleButton = "Add"
                    g_iScreenState = SCREEN_STATE_NORMAL
                Else
                    g_iScreenState = SCREEN_STATE_NO_DB
                End If
                Invalidate()

            Case SCREEN_STATE_STARTUP_DELAY
                Cursor.Current = Cursors.WaitCursor
                ' DoEvents lets the wait cursor and the startup message appear before
                ' ApplicationStartup blocks the thread.
                Application.DoEvents()
                ' The deadline is taken before startup runs, so the startup screen stays up for
                ' about three seconds in all. A startup that takes one second leaves about two
                ' seconds of waiting, and one that takes longer than three seconds skips the loop.
                Dim iEndTicks As Long = Now.AddSeconds(3).Ticks
                ApplicationStartup()
                While Now.Ticks <= iEndTicks
                    ' Pumping messages while waiting keeps the form responsive to painting and
                    ' input instead of freezing.
                    Application.DoEvents()
                End While
                ' By now ApplicationStartup has chosen the next state, so the full repaint shows
                ' it.
                Invalidate()
                Cursor.Current = Cursors.Default
        End Select
    End Sub

    Private Sub ApplicationStartup()
        ' Setting a title here is what lets frmMain_Activated start reacting to activations.
        Me.Text = "Trip Mate"
        mnuName.Text = ""

        'Calculate the row and column coordinates for the item blocks.
        Dim iRowValue As Integer = 33
        ' Rows start at 33 and step by 39, giving tops 33, 72, 111, 150, 189 and 228. With blocks
        ' 32 high, this leaves a 7-pixel gap between rows.
        For i As Integer = 0 To m_aiRow.Length - 1
            m_aiRow(i) = iRowValue
            iRowValue = iRowValue + 39
        Next
        m_aiCol(0) = 9
        m_aiCol(1) = 123

        m_iBorder_X1 = m_aiCol(0) - 1
        m_iBorder_X2 = m_aiCol(1) - 1

        'CHECK REGISTRY FOR SOFTWARE PRODUCT KEY
        Dim dExpDate As Double = 0
        Dim cPKey As String = ""
        ' The key is opened read-only. When it is missing, or holds no product key, GetID supplies
        ' the value CheckDate will judge the trial by. When a key is stored, dExpDate stays 0.
        Dim objRegKey As RegistryKey = Registry.CurrentUser.OpenSubKey("Software\Obvomex\TripMate", False)
        If Not objRegKey Is Nothing Then 'This RegKey exists
            ' The database path comes only from this key. When the key is absent, g_cDB_FName
            ' keeps whatever value it already had.
            g_cDB_FName = CStr(objRegKey.GetValue("DB File", ""))
            cPKey = CStr(objRegKey.GetValue("PRK", ""))
            If cPKey = "" Then 'PK not found in the registry
                dExpDate = GetID()
            End If
            objRegKey.Close()
        Else 'This RegKey does not exist
            dExpDate = GetID()
        End If

        'Setup the database name
        If CheckDBFName() Then
            ' When a monthly cleanup is due, CleanTest switches to CLEAN_DB and restarts the
            ' timer. Vehicle loading is then left to the tick that follows compaction.
            If Not CleanTest() Then
                SetVehicle()
                SetButtons(False)
            End If
        End If

        'If the software has been registered and product key found, validate it. We will bypass the
        'validation check for trial versions because they will not have a product key.
        If cPKey <> "" Then
            Dim PK As New clsPKCheck
            ' The same check runs in butRegister_Click. A valid stored key removes the Register
            ' menu item and skips the trial screens entirely.
            If PK.CheckProductKey(cPKey, 1455) Then
                mnuSettings.MenuItems.Remove(Me.mnuSettings_Register)
                g_iScreenState = SCREEN_STATE_NORMAL
            Else
                MessageBox.Show("A Product Key was found but is incorrect. Please re-enter.", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button1)
                ' dExpDate is still 0 on this path, which CheckDate reads as an install seven days
                ' ago. So a stored but wrong key always ends on the expired trial message and the
                ' register screen.
                g_iScreenState = CheckDate(dExpDate)
            End If
            PK = Nothing
        Else
            g_iScreenState = CheckDate(dExpDate)
        End If
        ' A cleanup that CleanTest found due above still runs on the timer when the key or the
        ' trial leaves the normal screen.
        If g_iScreenState = SCREEN_STATE_NORMAL And m_cTestDate > g_cLastDate Then
            g_iScreenState = SCREEN_STATE_CLEAN_DB
        End If
    End Sub

    ''' <summary>
    ''' Treats its argument as the day number of installation on the CalcJD scale, and returns the
    ''' screen state to show next.
    ''' </summary>
    Private Function CheckDate(ByVal dInstallDate As Double) As Integer
        Const iDAYS_IN_TRIAL As Integer = 7

        If dInstallDate = 0 Then
            ' 0 is read as seven days ago, which leaves no trial days (7 - 7 = 0) and takes the
            ' expired branch.
            dInstallDate = CalcJD(Now.Date) - 7
        End If
        Dim lDaysInstalled As Long = CLng(CalcJD(Now.Date) - dInstallDate)
        ' A negative count means the stored day lies after today, for example after the device
        ' clock was set back. The install day is re-recorded as today through SetID, and the count
        ' restarts at zero, giving a full seven days.
        If lDaysInstalled < 0 Then
            dInstallDate = SetID(Now.Date)
            lDaysInstalled = 0
        End If
        Dim iRet As Integer
        Dim lDaysRemaining As Long = iDAYS_IN_TRIAL - lDaysInstalled
        ' Example: installed three days ago gives 7 - 3 = 4 days remaining, a prompt, and NORMAL
        ' if the user declines. At seven or more days, the expired message is shown and the
        ' register screen is forced. butRegLater is enabled only on the first path, and Paint uses
        ' that to decide whether Later is visible.
        If lDaysRemaining > 0 Then
            butRegLater.Enabled = True
            If MessageBox.Show("You have " & lDaysRemaining.ToString() & " days remaining during your trial period. Do you want to register now?", "Trip Mate", MessageBoxButtons.YesNo, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1) = DialogResult.Yes Then
                iRet = SCREEN_STATE_REGISTER
            Else
                iRet = SCREEN_STATE_NORMAL
            End If
        Else
            MessageBox.Show("Thank you for trying Trip Mate. Your trial period has now expired. We hope that you've found it useful and invite you to purchase your own copy.", "Trip Mate", MessageBoxButtons.OK, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button1)
            iRet = SCREEN_STATE_REGISTER
        End If
        Return iRet
    End Function

    Private Sub SetButtons(ByVal bCauseScreenRefresh As Boolean)
        Dim iVehicles As Integer = 0
        ' If the database cannot be opened, the count stays 0 and the button reads "Add".
        If OpenDatabase() Then
            Dim sqlCmd As New SqlCeCommand("SELECT COUNT(*) FROM Vehicle", g_sqlConn)
            iVehicles = CInt(sqlCmd.ExecuteScalar)
            CloseDatabase()
        End If

        m_cVehicleButton = CStr(IIf(iVehicles > 1, "Select", "Add"))

        ' With no current vehicle, the name becomes "None" (which Paint shows as "< None >") and
        ' the two-line prompt appears beside the vehicle item. SetVehicle can leave the name empty
        ' in that case, which is why callers run SetButtons after it.
        If g_iVehicleID > 0 Then
            g_cVehicleMessage = ""
        Else
            g_cVehicleName = "None"
            g_cVehicleMessage = "A Vehicle needs to" & vbCr & "be added or selected."
        End If

        ' Every call in this form passes False and repaints by other means. When True, targeted
        ' rectangles around the vehicle item are invalidated instead of the whole form.
        If bCauseScreenRefresh Then
            Dim rcRefresh As New Rectangle(0, 0, Me.Width, 0)
            Me.Invalidate(rcRefresh)
            rcRefresh = New Rectangle(m_iNAME_X1, m_aiRow(0), m_iVEHICLE_ROW_WIDTH, m_iBORDER_HEIGHT)
            Me.Invalidate(rcRefresh)
        End If
    End Sub

    Private Sub SelectDatabase()
        Dim bFileChanged As Boolean = False
        With dlgOpenFile
            .Filter = "All files (*.*)|*.*|TripMate DB (.sdf)|*.sdf"
            ' FilterIndex is 1-based, so 2 preselects the .sdf filter.
            .FilterIndex = 2
            ' The shared g_bModalDialog flag is raised only for as long as the dialog is up.
            g_bModalDialog = True
            If .ShowDialog() = DialogResult.OK Then
                Dim cFileName As String = .FileName
                ' Picking the database that is already loaded does nothing.
                If cFileName <> g_cDB_FName Then
                    LoadDatabase(cFileName)
                End If
            End If
            g_bModalDialog = False
        End With
    End Sub

    Private Sub LoadDatabase(ByVal cFileName As String)
        ' The global name is set first because CheckDBFName reads g_cDB_FName and clears it when
        ' the file is rejected.
        g_cDB_FName = cFileName
        g_sqlConn.ConnectionString = "Data Source=" & g_cDB_FName
        If CheckDBFName() Then
            'Save the DB Name in the registry
            Dim regKey As RegistryKey = Registry.CurrentUser.OpenSubKey("Software\Obvomex\TripMate", True)
            ' Only a path that passed CheckDBFName is written back to the registry, so the next
            ' startup reopens it.
            regKey.SetValue("DB File", g_cDB_FName)
            regKey.Close()

            ' SelectVehicleToUse runs before SetVehicle, which reads LastVehicle. The resulting
            ' vehicle is also remembered in g_iPrevVehicleID.
            SelectVehicleToUse()
            SetVehicle()
            g_iPrevVehicleID = g_iVehicleID
            SetButtons(False)
            ' A due cleanup leaves the state at CLEAN_DB with the timer running. Otherwise the
            ' normal screen is shown at once.
            If Not CleanTest() Then
                g_iScreenState = SCREEN_STATE_NORMAL
                Invalidate()
            End If
        Else
            ' CheckDBFName can return False while keeping the name, when OpenDatabase fails or an
            ' exception is caught. Clearing it here covers every failure case.
            g_cDB_FName = ""
            g_iScreenState = SCREEN_STATE_NO_DB
        End If
    End Sub

    Private Sub mnuSettings_About_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSettings_About.Click
        Cursor.Current = Cursors.WaitCursor
        ' The form is created once, kept in a global and shown again on later taps. The same
        ' pattern serves every feature form opened from this screen.
        If g_frmAbout Is Nothing Then
            g_frmAbout = New frmAbout()
        End If
        g_frmAbout.Show()
        Cursor.Current = Cursors.Default
    End Sub

    Private Sub mnuSettings_Pref_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuSettings_Pref.Click
        Cursor.Current = Cursors.WaitCursor
        If g_frmPreferences Is Nothing Then
            g_frmPreferences = New frmPreferences()
        End If
        g_frmPreferences.Show()
        Cursor.Current = Cursors.Default
    End Sub

    Private Sub frmMain_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles MyBase.Paint

        Dim FONT_DATA As New Font("Microsoft Sans Serif", 9, FontStyle.Bold)
        Dim BRUSH_DATA As New SolidBrush(Color.Black)
        Dim bDrawCopyright As Boolean = False
        Dim cText As String
        Dim bmp As Bitmap
        Dim szStringSize As SizeF

        ' Runs before any drawing, so a NORMAL state without a checked database is painted, and
        ' handled by MouseDown, as NO_DB from then on.
        If Not m_bDBValid And g_iScreenState = SCREEN_STATE_NORMAL Then
            g_iScreenState = SCREEN_STATE_NO_DB
        End If

        With e.Graphics
            ' The background is redrawn in full on every paint. Resource names are prefixed with
            ' g_cApp_Name.
            bmp = New Bitmap(System.Reflection.Assembly.GetExecutingAssembly.GetManifestResourceStream(g_cApp_Name & ".Background.gif"))
            .DrawImage(bmp, 0, 0)

            ' The import, select and create buttons exist only on the NO_DB screen and are hidden
            ' in every other state.
            Dim bVisible As Boolean = (g_iScreenState = SCREEN_STATE_NO_DB)
            butImport.Visible = bVisible
            butSelect.Visible = bVisible
            butCreate.Visible = bVisible

            ' Each item is drawn only where its block meets e.ClipRectangle, so the small
            ' invalidations made by DrawBorder repaint a single item. One-line labels sit 9 pixels
            ' below the row top; two-line labels split by vbCr sit 1 pixel below.
            If g_iScreenState = SCREEN_STATE_NORMAL Then

                mnuSettings.Enabled = True
                Dim rcHot As Rectangle = New Rectangle(m_aiCol(0), m_aiRow(0), m_iBORDER_WIDTH, m_iBORDER_HEIGHT)
                If e.ClipRectangle.IntersectsWith(rcHot) Then
                    .DrawString(m_cVehicleButton, FONT_DATA, BRUSH_DATA, m_iNAME_X1, m_aiRow(0) + 9)
                    Dim ico As New Icon(System.Reflection.Assembly.GetExecutingAssembly.GetManifestResourceStream(g_cApp_Name & ".Application.ico"))
                    .DrawIcon(ico, m_aiCol(0), m_aiRow(0))
                End If

                rcHot = New Rectangle(m_aiCol(0), m_aiRow(3), m_iBORDER_WIDTH, m_iBORDER_HEIGHT)
                If e.ClipRectangle.IntersectsWith(rcHot) Then
                    .DrawString("Fuel Fill Up", FONT_DATA, BRUSH_DATA, m_iNAME_X1, m_aiRow(3) + 9)
                    Dim ico As New Icon(System.Reflection.Assembly.GetExecutingAssembly.GetManifestResourceStream(g_cApp_Name & ".FuelFill.ico"))
                    .DrawIcon(ico, m_aiCol(0), m_aiRow(3))
                End If

                rcHot = New Rectangle(m_aiCol(0), m_aiRow(4), m_iBORDER_WIDTH, m_iBORDER_HEIGHT)
                If e.ClipRectangle.IntersectsWith(rcHot) Then
                    .DrawString("Timer" & vbCr & "Alarm", FONT_DATA, BRUSH_DATA, m_iNAME_X1, m_aiRow(4) + 1)
                    Dim ico As New Icon(System.Reflection.Assembly.GetExecutingAssembly.GetManifestResourceStream(g_cApp_Name & ".Chronometer.ico"))
                    .DrawIcon(ico, m_aiCol(0), m_aiRow(4))
                End If

                rcHot = New Rectangle(m_aiCol(0), m_aiRow(5), m_iBORDER_WIDTH, m_iBORDER_HEIGHT)
                If e.ClipRectangle.IntersectsWith(rcHot) Then
                    .DrawString("Gal=Ltr", FONT_DATA, BRUSH_DATA, m_iNAME_X1, m_aiRow(5) + 9)
                    Dim ico As New Icon(System.Reflection.Assembly.GetExecutingAssembly.GetManifestResourceStream(g_cApp_Name & ".FuelConv.ico"))
                    .DrawIcon(ico, m_aiCol(0), m_aiRow(5))
                End If

                rcHot = New Rectangle(m_aiCol(1), m_aiRow(3), m_iBORDER_WIDTH, m_iBORDER_HEIGHT)
                If e.ClipRectangle.IntersectsWith(rcHot) Then
                    .DrawString("Fuel" & vbCr & "Estimate", FONT_DATA, BRUSH_DATA, m_iNAME_X2, m_aiRow(3) + 1)
                    Dim ico As New Icon(System.Reflection.Assembly.GetExecutingAssembly.GetManifestResourceStream(g_cApp_Name & ".FuelEst.ico"))
                    .DrawIcon(ico, m_aiCol(1), m_aiRow(3))
                End If

                rcHot = New Rectangle(m_aiCol(1), m_aiRow(4), m_iBORDER_WIDTH, m_iBORDER_HEIGHT)
                If e.ClipRectangle.IntersectsWith(rcHot) Then
                    .DrawString("ETE / ETA", FONT_DATA, BRUSH_DATA, m_iNAME_X2, m_aiRow(4) + 9)
                    Dim ico As New Icon(System.Reflection.Assembly.GetExecutingAssembly.GetManifestResourceStream(g_cApp_Name & ".ETEETA.ico"))
                    .DrawIcon(ico, m_aiCol(1), m_aiRow(4))
                End If

                rcHot = New Rectangle(m_aiCol(1), m_aiRow(5), m_iBORDER_WIDTH, m_iBORDER_HEIGHT)
                If e.ClipRectangle.IntersectsWith(rcHot) Then
                    .DrawString("Miles=Kms", FONT_DATA, BRUSH_DATA, m_iNAME_X2, m_aiRow(5) + 9)
                    Dim ico As New Icon(System.Reflection.Assembly.GetExecutingAssembly.GetManifestResourceStream(g_cApp_Name & ".DistConv.ico"))
                    .DrawIcon(ico, m_aiCol(1), m_aiRow(5))
                End If

                ' The brush turns gray here, after the other items are drawn, so only the four
                ' items in rows 1 and 2 look disabled when no vehicle is selected. MouseDown
                ' refuses those same cells in that case.
                If g_iVehicleID = 0 Then
                    BRUSH_DATA = New SolidBrush(Color.Gray)
                End If
                rcHot = New Rectangle(m_aiCol(0), m_aiRow(1), m_iBORDER_WIDTH, m_iBORDER_HEIGHT)
                If e.ClipRectangle.IntersectsWith(rcHot) Then
                    .DrawString("Trip Log", FONT_DATA, BRUSH_DATA, m_iNAME_X1, m_aiRow(1) + 9)
                    Dim ico As New Icon(System.Reflection.Assembly.GetExecutingAssembly.GetManifestResourceStream(g_cApp_Name & ".TripLog.ico"))
                    .DrawIcon(ico, m_aiCol(0), m_aiRow(1))
                End If

                rcHot = New Rectangle(m_aiCol(0), m_aiRow(2), m_iBORDER_WIDTH, m_iBORDER_HEIGHT)
                If e.ClipRectangle.IntersectsWith(rcHot) Then
                    .DrawString("Expenses", FONT_DATA, BRUSH_DATA, m_iNAME_X1, m_aiRow(2) + 9)
                    Dim ico As New Icon(System.Reflection.Assembly.GetExecutingAssembly.GetManifestResourceStream(g_cApp_Name & ".Expenses.ico"))
                    .DrawIcon(ico, m_aiCol(0), m_aiRow(2))
                End If

                rcHot = New Rectangle(m_aiCol(1), m_aiRow(1), m_iBORDER_WIDTH, m_iBORDER_HEIGHT)
                If e.ClipRectangle.IntersectsWith(rcHot) Then
                    .DrawString("Add to Log", FONT_DATA, BRUSH_DATA, m_iNAME_X2, m_aiRow(1) + 9)
                    Dim ico As New Icon(System.Reflection.Assembly.GetExecutingAssembly.GetManifestResourceStream(g_cApp_Name & ".AddToLog.ico"))
                    .DrawIcon(ico, m_aiCol(1), m_aiRow(1))
                End If

                rcHot = New Rectangle(m_aiCol(1), m_aiRow(2), m_iBORDER_WIDTH, m_iBORDER_HEIGHT)
                If e.ClipRectangle.IntersectsWith(rcHot) Then
                    .DrawString("Set" & vbCr & "Odometer", FONT_DATA, BRUSH_DATA, m_iNAME_X2, m_aiRow(2) + 1)
                    Dim ico As New Icon(System.Reflection.Assembly.GetExecutingAssembly.GetManifestResourceStream(g_cApp_Name & ".Odometer.ico"))
                    .DrawIcon(ico, m_aiCol(1), m_aiRow(2))
                End If

                'Draw String cannot draw anything outside of the client area so don't try since it won't work.
                Dim rcToCheck As New Rectangle(0, 24, Me.Width, 24)
                If e.ClipRectangle.IntersectsWith(rcToCheck) Then
                    ' The divider is 222 pixels wide and centered. For a form 240 pixels wide, x1
                    ' is 9 and the line runs from 9 to 231.
                    Dim x1 As Integer = CInt((Me.Width - 222) / 2)
                    Dim PEN_LINE As New Pen(Color.Black)
                    .DrawLine(PEN_LINE, x1, 24, Me.Width - x1, 24)
                End If

                rcToCheck = New Rectangle(0, 0, Me.Width, 23)
                If e.ClipRectangle.IntersectsWith(rcToCheck) Then
                    ' The menu caption mirrors the vehicle name and is refreshed whenever the
                    ' title band is repainted.
                    mnuName.Text = "   < " & g_cVehicleName & " >"
                    Dim FONT_LABELS As New Font("Microsoft Sans Serif", 12, FontStyle.Bold)
                    Dim BRUSH_LABELS As New SolidBrush(Color.Black)
                    cText = g_cVehicleName
                    ' Option Compare Text makes this test ignore case.
                    If cText = "None" Then
                        cText = "< " & cText & " >"
                    End If
                    ' The title is centered by measuring its width. A 100-pixel title on a
                    ' 240-pixel form is drawn at x 70.
                    szStringSize = .MeasureString(cText, FONT_LABELS)
                    .DrawString(cText, FONT_LABELS, BRUSH_LABELS, (Me.Width - szStringSize.Width) / 2, 3)
                End If
                If g_cVehicleMessage <> "" Then
                    ' The message area starts just right of the narrower vehicle item (9 + 86 + 1
                    ' = 96). The text is centered in the width left after x 95: with a 240-pixel
                    ' form and a 100-pixel message, it is drawn at 95 + (240 - 95 - 100) / 2 =
                    ' 117.5.
                    rcToCheck = New Rectangle(m_aiCol(0) + m_iVEHICLE_ROW_WIDTH + 1, m_aiRow(0), m_iVEHICLE_ROW_WIDTH, m_iBORDER_HEIGHT)
                    If e.ClipRectangle.IntersectsWith(rcToCheck) Then
                        Dim FONT_LABELS As New Font("Microsoft Sans Serif", 9, FontStyle.Regular)
                        Dim BRUSH_LABELS As New SolidBrush(Color.Black)
                        szStringSize = .MeasureString(g_cVehicleMessage, FONT_LABELS)
                        .DrawString(g_cVehicleMessage, FONT_LABELS, BRUSH_LABELS, m_aiCol(0) + m_iVEHICLE_ROW_WIDTH + ((Me.Width - m_aiCol(0) - m_iVEHICLE_ROW_WIDTH - szStringSize.Width) / 2), m_aiRow(0))
                    End If
                End If
            Else
                ' Outside the normal state, the settings menu is disabled and the vehicle caption
                ' is blank. No menu command can run during startup, registration, creation or
                ' compaction.
                mnuSettings.Enabled = False
                mnuName.Text = ""
                If g_iScreenState <> SCREEN_STATE_REGISTER Then
                    ' The logo is skipped on the register screen, whose instructions take the top
                    ' of the form.
                    bmp = New Bitmap(System.Reflection.Assembly.GetExecutingAssembly.GetManifestResourceStream(g_cApp_Name & ".TripMate.gif"))
                    Dim attr As New Imaging.ImageAttributes()
                    ' A color key from white to white makes the logo's white pixels transparent,
                    ' so the background shows through.
                    attr.SetColorKey(Color.White, Color.White)
                    With bmp
                        ' Centered horizontally, 18 pixels from the top.
                        Dim rcImage As New Rectangle(CInt((Me.Width - .Width) / 2), 18, .Width, .Height)
                        e.Graphics.DrawImage(bmp, rcImage, 0, 0, .Width, .Height, GraphicsUnit.Pixel, attr)
                    End With
                End If
                Select Case g_iScreenState
                    Case SCREEN_STATE_STARTUP_DELAY
                        Dim f As Font
                        f = New Font("Microsoft Sans Serif", 12, FontStyle.Bold)
                        cText = "Starting application..."
                        szStringSize = .MeasureString(cText, f)
                        .DrawString(cText, f, BRUSH_DATA, (Me.Width - szStringSize.Width) / 2, 145)
                        cText = "Please wait."
                        szStringSize = .MeasureString(cText, f)
                        .DrawString(cText, f, BRUSH_DATA, (Me.Width - szStringSize.Width) / 2, 163)
                        bDrawCopyright = True

                    Case SCREEN_STATE_REGISTER
                        ' Setting the state to REGISTER and invalidating is enough to bring up
                        ' these controls.
                        txtProdKey.Visible = True
                        butRegister.Visible = True
                        ' Later is shown only while trial days remain. Otherwise Activate is
                        ' centered on its own. While a message box is up the form is disabled and
                        ' its buttons read as disabled too, so the layout is left as it stands.
                        If Me.Enabled Then
                            butRegLater.Visible = butRegLater.Enabled
                            If Not butRegLater.Enabled Then
                                ' Register is centered on its own when Later stays hidden.
                                butRegister.Left = CInt((Me.Width - butRegister.Width) / 2)
                            End If
                        End If
                        Dim textFont As Font = New Font("Microsoft Sans Serif", 10, FontStyle.Regular)
                        cText = "If you purchased Trip Mate from a"
                        .DrawString(cText, textFont, BRUSH_DATA, 15, 15)
                        cText = "retailer, your Product Key is on the"
                        .DrawString(cText, textFont, BRUSH_DATA, 15, 30)
                        cText = "label attached to your CD case. If"
                        .DrawString(cText, textFont, BRUSH_DATA, 15, 45)
                        cText = "the application was downloaded,"
                        .DrawString(cText, textFont, BRUSH_DATA, 15, 60)
                        cText = "return to that site to purchase this"
                        .DrawString(cText, textFont, BRUSH_DATA, 15, 75)
                        cText = "product and get your Product Key."
                        .DrawString(cText, textFont, BRUSH_DATA, 15, 90)
                        textFont = New Font("Microsoft Sans Serif", 11, FontStyle.Regular)
                        cText = "Enter your Product Key:"
                        ' The prompt sits 24 pixels above the product key box and follows it if
                        ' the box moves.
                        .DrawString(cText, textFont, BRUSH_DATA, txtProdKey.Left, txtProdKey.Top - 24)
                        bDrawCopyright = True

                    Case SCREEN_STATE_REG_COMPLETE
                        Dim textFont As Font = New Font("Microsoft Sans Serif", 9, FontStyle.Regular)
                        ' Shown after a key is accepted, until butContinue is tapped.
                        cText = "Thank you for purchasing Trip Mate."
                        szStringSize = .MeasureString(cText, textFont)
                        .DrawString(cText, textFont, BRUSH_DATA, (Me.Width - szStringSize.Width) / 2, 122)
                        cText = "To receive full technical support, it is"
                        szStringSize = .MeasureString(cText, textFont)
                        .DrawString(cText, textFont, BRUSH_DATA, (Me.Width - szStringSize.Width) / 2, 137)
                        cText = "required that you register this copy."
                        szStringSize = .MeasureString(cText, textFont)
                        .DrawString(cText, textFont, BRUSH_DATA, (Me.Width - szStringSize.Width) / 2, 152)
                        cText = "Please take a moment and go to"
                        szStringSize = .MeasureString(cText, textFont)
                        .DrawString(cText, textFont, BRUSH_DATA, (Me.Width - szStringSize.Width) / 2, 167)
                        cText = "www.obvomex.com/RegisterProduct."
                        szStringSize = .MeasureString(cText, textFont)
                        .DrawString(cText, textFont, BRUSH_DATA, (Me.Width - szStringSize.Width) / 2, 182)
                        bDrawCopyright = True

                    Case SCREEN_STATE_CREATE_DB
                        Dim textFont As Font = New Font("Microsoft Sans Serif", 12, FontStyle.Bold)
                        cText = "Creating database..."
                        szStringSize = .MeasureString(cText, textFont)
                        .DrawString(cText, textFont, BRUSH_DATA, (Me.Width - szStringSize.Width) / 2, 150)
                        cText = "Please wait."
                        szStringSize = .MeasureString(cText, textFont)
                        .DrawString(cText, textFont, BRUSH_DATA, (Me.Width - szStringSize.Width) / 2, 168)

                    ' Prompt for the three buttons made visible above.
                    Case SCREEN_STATE_NO_DB
                        Dim textFont As Font = New Font("Microsoft Sans Serif", 11, FontStyle.Bold)
                        cText = "No database is"
                        szStringSize = .MeasureString(cText, textFont)
                        .DrawString(cText, textFont, BRUSH_DATA, (Me.Width - szStringSize.Width) / 2, 135)
                        cText = "currently assigned."
                        szStringSize = .MeasureString(cText, textFont)
                        .DrawString(cText, textFont, BRUSH_DATA, (Me.Width - szStringSize.Width) / 2, 150)
                        cText = "What would you like to do?"
                        szStringSize = .MeasureString(cText, textFont)
                        .DrawString(cText, textFont, BRUSH_DATA, (Me.Width - szStringSize.Width) / 2, 177)

                    Case SCREEN_STATE_CLEAN_DB
                        Dim textFont As Font = New Font("Microsoft Sans Serif", 12, FontStyle.Bold)
                        cText = "Compacting database..."
                        szStringSize = .MeasureString(cText, textFont)
                        .DrawString(cText, textFont, BRUSH_DATA, (Me.Width - szStringSize.Width) / 2, 145)
                        cText = "Please wait."
                        szStringSize = .MeasureString(cText, textFont)
                        .DrawString(cText, textFont, BRUSH_DATA, (Me.Width - szStringSize.Width) / 2, 163)

                End Select
                ' The startup, register and registration-complete screens add a two-line notice
                ' near the bottom, at y 236 and 251.
                If bDrawCopyright Then
                    Dim textFont As Font = New Font("Microsoft Sans Serif", 8, FontStyle.Regular)
                    cText = "Copyright © 2004 Obvomex Inc."
                    szStringSize = .MeasureString(cText, textFont)
                    .DrawString(cText, textFont, BRUSH_DATA, (Me.Width - szStringSize.Width) / 2, 236)
                    cText = "All rights reserved."
                    szStringSize = .MeasureString(cText, textFont)
                    .DrawString(cText, textFont, BRUSH_DATA, (Me.Width - szStringSize.Width) / 2, 251)
                End If
            End If
        End With
    End Sub

    Private Sub frmMain_Closed(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Closed
        ' Pairs with HelpEx.Run in Main_Load.
        HelpEx.Exit()
    End Sub

    Private Sub mnuSettings_SelDB_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSettings_SelDB.Click
        SelectDatabase()
    End Sub

    Private Sub mnuSettings_NewDB_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSettings_NewDB.Click
        ' Creation starts only after a name has been chosen and saved. The tick then runs the
        ' CREATE_DB branch.
        If GetNewDBFName() Then
            g_iScreenState = SCREEN_STATE_CREATE_DB
            tmrDelay.Enabled = True
        End If
    End Sub

    Private Sub mnuSettings_Popup(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSettings.Popup
        ' Preferences, notes and export need a current vehicle, so they are disabled while
        ' g_iVehicleID is 0.
        Dim bVisible As Boolean = (g_iVehicleID > 0)
        mnuSettings_Pref.Enabled = bVisible
        mnuSettings_Notes.Enabled = bVisible
        mnuSettings_Export.Enabled = bVisible
    End Sub

    Private Sub frmMain_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles MyBase.MouseDown
        If g_iScreenState = SCREEN_STATE_NORMAL Then
            Dim iCol As Integer = -1
            Dim iRow As Integer = -1
            ' Bounds are strict, so a tap exactly on a block's edge misses. The left column uses
            ' the vehicle item's 86-pixel width for every row (x from 10 to 94). The right column
            ' uses the full 108 pixels (x from 124 to 230).
            If e.X > m_aiCol(0) And e.X < m_aiCol(0) + m_iVEHICLE_ROW_WIDTH Then
                iCol = 0
            ElseIf e.X > m_aiCol(1) And e.X < m_aiCol(1) + m_iBORDER_WIDTH Then
                iCol = 1
            End If
            If iCol >= 0 Then
                For i As Integer = 0 To m_aiRow.Length - 1
                    ' Example: a tap at (150, 80) falls in column 1 (123 < 150 < 231) and row 1
                    ' (72 < 80 < 104), which is the Add to Log item.
                    If e.Y > m_aiRow(i) And e.Y < m_aiRow(i) + m_iBORDER_HEIGHT Then
                        iRow = i
                        Exit For
                    End If
                Next
                ' And binds tighter than Or, so this reads iRow >= 1 Or (iRow = 0 And iCol = 0).
                ' Any lower row counts, but row 0 counts only in the left column, because the
                ' right of row 0 holds the vehicle message rather than an item.
                If (iRow >= 1 Or iRow = 0 And iCol = 0) Then
                    Dim bDrawIt As Boolean = False
                    If g_iVehicleID > 0 Then
                        bDrawIt = True
                    Else
                        ' Without a vehicle, rows 1 and 2 (the items Paint grays out) cannot be
                        ' pressed at all.
                        If iRow < 1 Or iRow > 2 Then
                            bDrawIt = True
                        End If
                    End If
                    If bDrawIt Then
                        m_iButtonRow = iRow
                        m_iButtonCol = iCol
                        DrawBorder(True)
                    End If
                End If
            End If
        End If
    End Sub

    Private Sub Main_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles MyBase.MouseMove
        If g_iScreenState = SCREEN_STATE_NORMAL Then
            ' Only a drag that began on an accepted item is tracked; otherwise m_iButtonRow stays
            ' -1.
            If e.Button = MouseButtons.Left And m_iButtonRow > -1 Then
                Dim bButtonDown As Boolean = False
                ' Leaving the pressed block erases the border and returning redraws it. This is
                ' how a press is cancelled or resumed before release.
                If e.Y > m_aiRow(m_iButtonRow) And e.Y < m_aiRow(m_iButtonRow) + m_iBORDER_HEIGHT Then
                    If e.X > m_aiCol(m_iButtonCol) And e.X < m_aiCol(m_iButtonCol) + m_iBORDER_WIDTH Then
                        bButtonDown = True
                        If Not m_bBorderShowing Then
                            DrawBorder(True)
                        End If
                    End If
                End If
                If Not bButtonDown Then
                    If m_bBorderShowing Then
                        DrawBorder(False)
                    End If
                End If
            End If
        End If
    End Sub

    Private Sub Main_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles MyBase.MouseUp
        If g_iScreenState = SCREEN_STATE_NORMAL Then
            ' The action runs only if the border is still showing, that is, if the finger was
            ' released inside the pressed block.
            If m_bBorderShowing Then
                Cursor.Current = Cursors.WaitCursor
                DrawBorder(False)
                Select Case m_iButtonCol
                    Case 0 'Left column
                        Select Case m_iButtonRow
                            Case 0 'Vehicle Button
                                If g_frmVehicle Is Nothing Then g_frmVehicle = New frmVehicle()
                                g_frmVehicle.Show()
                            Case 1 'Trip Log Button
                                If g_frmTripLog Is Nothing Then g_frmTripLog = New frmTripLog()
                                g_frmTripLog.Show()
                            Case 2 'Expenses Button
                                If g_frmExpenseLog Is Nothing Then g_frmExpenseLog = New frmExpenseLog()
                                g_frmExpenseLog.Show()
                            Case 3 'Fuel Economy
                                If g_frmEconomy Is Nothing Then g_frmEconomy = New frmEconomy()
                                g_frmEconomy.Show()
                            Case 4 'Stopwatch
                                If g_frmTimer Is Nothing Then g_frmTimer = New frmTimer()
                                g_frmTimer.Show()
                            Case 5 'Fuel Conv
                                If g_frmFuelConv Is Nothing Then g_frmFuelConv = New frmFuelConv()
                                g_frmFuelConv.Show()
                        End Select
                    Case 1 'Right column
                        Select Case m_iButtonRow
                            Case 1 'Add To Log
                                If g_frmTripEdit Is Nothing Then g_frmTripEdit = New frmTripEdit()
                                ' LogID is set to 0 before each show because the same instance is
                                ' reused across opens.
                                g_frmTripEdit.LogID = 0
                                g_frmTripEdit.Show()
                            Case 2 'Set Odometer
                                If g_frmOdometer Is Nothing Then g_frmOdometer = New frmOdometer()
                                g_frmOdometer.Show()
                            Case 3 'Estimate
                                If g_frmEstimate Is Nothing Then g_frmEstimate = New frmEstimate()
                                g_frmEstimate.Show()
                            Case 4 'ETE/ETA
                                If g_frmETEETA Is Nothing Then g_frmETEETA = New frmETEETA()
                                g_frmETEETA.Show()
                            Case 5 'Dist Conv
                                If g_frmDistConv Is Nothing Then g_frmDistConv = New frmDistConv()
                                g_frmDistConv.Show()
                        End Select
                End Select
                Cursor.Current = Cursors.Default
            End If
            ' Reset after every release, whether or not a form opened, so MouseMove ignores the
            ' finger until a new press.
            m_iButtonRow = -1
            m_iButtonCol = -1
        End If
    End Sub

    Private Sub DrawBorder(ByVal bOn As Boolean)
        ' The vehicle item in row 0 is framed at its narrower width.
        Dim iBorderWidth As Integer = CInt(IIf(m_iButtonRow = 0, m_iVEHICLE_ROW_WIDTH, m_iBORDER_WIDTH))
        If bOn Then
            ' Draw the border around our item
            Dim rc As New Rectangle(m_aiCol(m_iButtonCol), m_aiRow(m_iButtonRow), iBorderWidth, m_iBORDER_HEIGHT)
            Dim PEN_BORDER As New Pen(Color.Red)
            ' The frame is drawn straight onto the form outside Paint, so any repaint of that area
            ' removes it. Turning the frame off relies on that.
            Dim g As Graphics = Me.CreateGraphics()
            g.DrawRectangle(PEN_BORDER, rc)
            g.Dispose()
            PEN_BORDER.Dispose()
            m_bBorderShowing = True
        Else
            'Erase the border around the icon (just invalidate and paint will draw the icon properly)
            Dim iCol As Integer = m_aiCol(m_iButtonCol)
            Dim iRow As Integer = m_aiRow(m_iButtonRow)
            ' The rectangle is one pixel larger in each direction because DrawRectangle with a
            ' one-pixel pen covers width + 1 by height + 1 pixels.
            Dim rc As New Rectangle(iCol, iRow, iBorderWidth + 1, m_iBORDER_HEIGHT + 1)
            Me.Invalidate(rc)
            m_bBorderShowing = False
        End If
    End Sub

    Private Sub SetVehicle()
        Dim sqcmd As SqlCeCommand
        Try
            If OpenDatabase() Then
                ' LastVehicle names the vehicle last used. An empty table gives Nothing, which
                ' CInt turns into 0.
                sqcmd = New SqlCeCommand("SELECT VehicleID FROM LastVehicle", g_sqlConn)
                g_iVehicleID = CInt(sqcmd.ExecuteScalar)
                If g_iVehicleID > 0 Then
                    sqcmd = New SqlCeCommand("Select Name FROM Vehicle WHERE VehicleID=" & g_iVehicleID, g_sqlConn)
                    g_cVehicleName = CStr(sqcmd.ExecuteScalar)
                Else
                    g_cVehicleName = ""
                End If
                ' The fallback also covers a LastVehicle entry whose vehicle no longer exists,
                ' since its name query returns nothing and the name stays empty. The first vehicle
                ' by name is chosen, or 0 when there are none, and LastVehicle is rewritten with
                ' exactly that ID.
                If g_cVehicleName = "" Then
                    sqcmd = New SqlCeCommand("Select VehicleID FROM Vehicle ORDER BY Name", g_sqlConn)
                    g_iVehicleID = CInt(sqcmd.ExecuteScalar)
                    If g_iVehicleID > 0 Then
                        sqcmd = New SqlCeCommand("Select Name FROM Vehicle WHERE VehicleID=" & g_iVehicleID, g_sqlConn)
                        g_cVehicleName = CStr(sqcmd.ExecuteScalar)
                    End If
                    sqcmd = New SqlCeCommand("DELETE FROM LastVehicle", g_sqlConn)
                    sqcmd.ExecuteNonQuery()
                    sqcmd = New SqlCeCommand("INSERT INTO LastVehicle (VehicleID) VALUES (" & g_iVehicleID & ")", g_sqlConn)
                    sqcmd.ExecuteNonQuery()
                End If

                ' Unit settings come from the chosen vehicle. With no vehicle, every unit falls
                ' back to 1.
                If g_iVehicleID > 0 Then
                    Dim sqrdVehicle As SqlCeDataReader
                    sqcmd = New SqlCeCommand("Select BusinessUse,FuelUnits,DistanceUnits,PerformanceUnits,CostUnits FROM Vehicle WHERE VehicleID=" & g_iVehicleID, g_sqlConn)
                    sqrdVehicle = sqcmd.ExecuteReader
                    With sqrdVehicle
                        If .Read Then
                            g_bBusinessUse = CBool(.Item("BusinessUse"))
                            g_iFuelUnits = CInt(.Item("FuelUnits"))
                            g_iDistanceUnits = CInt(.Item("DistanceUnits"))
                            g_iPerformanceUnits = CInt(.Item("PerformanceUnits"))
                            g_iCostUnits = CInt(.Item("CostUnits"))
                        Else
                            ' Raised inside the Try, so it ends in the general handler's message
                            ' box, and the Finally still closes the database.
                            Err.Raise(100, , "Internal error: Vehicle record not found.")
                        End If
                        .Close()
                    End With
                Else
                    g_iFuelUnits = 1
                    g_iDistanceUnits = 1
                    g_iPerformanceUnits = 1
                    g_iCostUnits = 1
                End If
            End If
        Catch ex As SqlCeException
            MessageBox.Show(ex.Message, "Trip Mate")
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Trip Mate")
        Finally
            CloseDatabase()
        End Try
    End Sub

    Private Sub butImport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butImport.Click
        ImportDatabase()
    End Sub

    Private Sub butSelect_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butSelect.Click
        SelectDatabase()
    End Sub

    Private Sub butCreate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butCreate.Click
        If GetNewDBFName() Then
            g_iScreenState = SCREEN_STATE_CREATE_DB
            tmrDelay.Enabled = True
        End If
    End Sub

    Private Function GetNewDBFName() As Boolean
        Dim bOK As Boolean = False
        With dlgSaveFile
            Dim iPos As Integer
            If g_cDB_FName <> "" Then
                ' InStrRev is 1-based. For "/My Documents/Trip.sdf" it returns 14. Substring(0,
                ' 13) gives "/My Documents" without the separator, and Substring(14) gives
                ' "Trip.sdf".
                iPos = InStrRev(g_cDB_FName, Path.DirectorySeparatorChar)
                .InitialDirectory = g_cDB_FName.Substring(0, iPos - 1)
                .FileName = g_cDB_FName.Substring(iPos)
            Else
                ' With no current database, the dialog opens in My Documents with a default name.
                ' The .sdf filter is the only one offered.
                .InitialDirectory = "\My Documents"
                .FileName = "TripMate"
            End If
            .Filter = "TripMate DB (.sdf)|*.sdf"
            .FilterIndex = 1
            g_bModalDialog = True
            If .ShowDialog() = DialogResult.OK Then
                g_cDB_FName = .FileName
                'Save the DB Name in the registry
                Dim regKey As RegistryKey = Registry.CurrentUser.OpenSubKey("Software\Obvomex\TripMate", True)
                ' The chosen name is saved before the database exists. If creation then fails,
                ' tmrDelay_Tick shows NO_DB.
                regKey.SetValue("DB File", g_cDB_FName)
                regKey.Close()
                bOK = True
            End If
            g_bModalDialog = False
        End With
        Return bOK
    End Function

    Private Function CleanTest() As Boolean
        Dim bCleanup As Boolean = False
        ' g_cLastDate holds the month loaded from LastCompacted by CheckDBFName, which every
        ' caller runs first.
        m_cTestDate = Format(Now(), "yyyyMM")
        ' Cleanup is due at the first check in any month later than the recorded one, so it runs
        ' at most once a month per database while it succeeds.
        If m_cTestDate > g_cLastDate Then
            bCleanup = True
            g_iScreenState = SCREEN_STATE_CLEAN_DB
            Me.Invalidate()
            ' Returning True tells the caller the timer will finish the work, so the caller skips
            ' its own vehicle loading and state change.
            tmrDelay.Enabled = True
        End If
        Return bCleanup
    End Function

    Private Sub CleanDB()
        Dim cErrMsg As String = ""
        Try
            Cursor.Current = Cursors.WaitCursor
            ' The connection string is rebuilt from g_cDB_FName in case another database has been
            ' selected since the last open.
            g_sqlConn.ConnectionString = "Data Source=" & g_cDB_FName
            If OpenDatabase() Then
                Dim sCutoffDate As String
                ' The cutoff is the first day of the month thirteen months back, formatted as day,
                ' month name and year. Trip and expense rows dated before it are deleted.
                sCutoffDate = Format(Now.AddMonths(-13), "01-MMM-yyyy")
                Dim sqlCmd As New SqlCeCommand("DELETE FROM TripLog WHERE Date<'" & sCutoffDate & "'", g_sqlConn)
                sqlCmd.ExecuteNonQuery()
                sqlCmd = New SqlCeCommand("DELETE FROM ExpenseLog WHERE Date<'" & sCutoffDate & "'", g_sqlConn)
                sqlCmd.ExecuteNonQuery()
                ' The connection is closed before compaction, as explained below.
                CloseDatabase()
            End If
            'Database is compacted (the only way to compact a SQLCE database 
            'is to copy it to a new file and then delete the original, and so 
            'does not need to be opened - and in fact cannot be, or the 
            'compact will not work). So we must delete all connections and 
            'clear and connection pools so that the DB is closed before 
            'running the compact
            If Not CompactDB() Then
                Err.Raise(100, , "Database compaction failed.")
            End If

            ' The month is recorded only after compaction succeeds. An error skips this step, so
            ' the next CleanTest tries again.
            If OpenDatabase() Then
                Dim sqlcmd As New SqlCeCommand("DELETE FROM LastCompacted", g_sqlConn)
                sqlcmd.ExecuteNonQuery()
                sqlcmd = New SqlCeCommand("INSERT LastCompacted (LastDate) VALUES ('" & m_cTestDate & "')", g_sqlConn)
                sqlcmd.ExecuteNonQuery()
                CloseDatabase()
            End If
            ' Updating the global stops CleanTest from scheduling another cleanup this month
            ' during the same session.
            g_cLastDate = m_cTestDate

        Catch ex As SqlCeException
            cErrMsg = ex.Message
        Catch ex As Exception
            cErrMsg = ex.Message
        Finally
            ' The state always returns to NORMAL, even after an error, and the tick that called
            ' this then reloads the vehicle.
            g_iScreenState = SCREEN_STATE_NORMAL
            Cursor.Current = Cursors.Default
            If cErrMsg <> "" Then
                MessageBox.Show(cErrMsg, "Trip Mate")
                CloseDatabase()
            End If
        End Try
    End Sub

    Private Function CompactDB() As Boolean
        Dim sqlEngine As New SqlCeEngine()
        Dim bSuccess As Boolean = False
        Try
            Dim targetDatabase As String
            Dim sourceDatabase, targetConnectionString As String
            sourceDatabase = g_cDB_FName
            ' The compacted copy is written beside the original under the same name plus ".tmp"
            ' and then replaces it. The original is deleted only after Compact has returned.
            targetDatabase = g_cDB_FName & ".tmp"

            sqlEngine = New SqlCeEngine("Data Source=" & sourceDatabase)
            targetConnectionString = "Data Source=" & targetDatabase
            sqlEngine.Compact(targetConnectionString)
            sqlEngine.Dispose()

            File.Delete(sourceDatabase)
            File.Move(targetDatabase, sourceDatabase)
            ' True only once the compacted file has taken the original's name. Any exception is
            ' shown and False is returned, which makes CleanDB raise its own error.
            bSuccess = True
        Catch ex As SqlCeException
            MessageBox.Show(ex.Message, "Trip Mate")
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Trip Mate")
        Finally
            sqlEngine.Dispose()
        End Try
        Return bSuccess
    End Function

    Private Sub mnuSettings_Import_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSettings_Import.Click
        ImportDatabase()
    End Sub

    Private Sub ImportDatabase()
        Cursor.Current = Cursors.WaitCursor
        ' frmImport is shown without waiting. When this form is active again, frmMain_Activated
        ' loads any database the import assigned.
        If g_frmImport Is Nothing Then g_frmImport = New frmImport()
        g_frmImport.Show()
        Cursor.Current = Cursors.Default
    End Sub

    Private Sub mnuSettings_Export_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuSettings_Export.Click
        Dim cExportName As String
        With dlgSaveFile
            Dim iPos As Integer
            ' The export defaults to the database's folder and its file name without extension.
            ' "\My Documents\Trip.sdf" gives the folder "\My Documents" and the name "Trip": the
            ' last "." of "Trip.sdf" is at position 5, so Substring(0, 4) is taken.
            If g_cDB_FName <> "" Then
                iPos = InStrRev(g_cDB_FName, Path.DirectorySeparatorChar)
                .InitialDirectory = g_cDB_FName.Substring(0, iPos - 1)
                cExportName = g_cDB_FName.Substring(iPos)
                iPos = InStrRev(cExportName, ".")
                .FileName = cExportName.Substring(0, iPos - 1)
            Else
                .InitialDirectory = "\My Documents"
                .FileName = "TripMate"
            End If
            .Filter = "TripMate DB (.xml)|*.xml"
            .FilterIndex = 1
            g_bModalDialog = True
            If .ShowDialog() = DialogResult.OK Then
                cExportName = .FileName
            Else
                cExportName = ""
            End If
            g_bModalDialog = False
        End With
        If cExportName <> "" Then
            Try
                Cursor.Current = Cursors.WaitCursor
                If OpenDatabase() Then
                    Dim cSQL As String = "SELECT * FROM "
                    Dim ds As New DataSet

                    ' Seven tables are read whole into one DataSet, each under its own table name.
                    Dim da As New SqlCeDataAdapter(cSQL & "Vehicle", g_sqlConn)
                    da.Fill(ds, "Vehicle")
                    da = New SqlCeDataAdapter(cSQL & "TripLog", g_sqlConn)
                    da.Fill(ds, "TripLog")
                    da = New SqlCeDataAdapter(cSQL & "ExpenseLog", g_sqlConn)
                    da.Fill(ds, "ExpenseLog")
                    da = New SqlCeDataAdapter(cSQL & "TripLocation", g_sqlConn)
                    da.Fill(ds, "TripLocation")
                    da = New SqlCeDataAdapter(cSQL & "ExpenseNotes", g_sqlConn)
                    da.Fill(ds, "ExpenseNotes")
                    da = New SqlCeDataAdapter(cSQL & "LastVehicle", g_sqlConn)
                    da.Fill(ds, "LastVehicle")
                    da = New SqlCeDataAdapter(cSQL & "Version", g_sqlConn)
                    da.Fill(ds, "Version")

                    Dim fileStream As New FileStream(cExportName, FileMode.Create)
                    ' XmlWriteMode.IgnoreSchema writes rows only, with no schema, encoded as
                    ' UTF-16 through Encoding.Unicode.
                    Dim xmlWriter As New XmlTextWriter(fileStream, Encoding.Unicode)
                    Try
                        ds.WriteXml(xmlWriter, XmlWriteMode.IgnoreSchema)
                    Finally
                        ' Closing the writer also closes the file stream, also when writing fails.
                        xmlWriter.Close()
                    End Try
                    MessageBox.Show("Data exported successfully.", "Trip Mate")
                End If
            Catch ex As SqlCeException
                MessageBox.Show(ex.Message, "Trip Mate")
            Catch ex As Exception
                MessageBox.Show(ex.Message, "Trip Mate")
            Finally
                ' The database is closed on every path, including when it was opened but the write
                ' failed.
                CloseDatabase()
                Cursor.Current = Cursors.Default
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Must be called with g_sqlConn already open, as CheckDBFName does. Returns True only for the
    ''' exact version text "1.0".
    ''' </summary>
    Private Function CheckDatabase() As Boolean
        Dim bRet As Boolean = False
        Dim cDBVersion As String = "Unknown"
        Try
            Dim sqlcmd As New SqlCeCommand("SELECT Version FROM Version", g_sqlConn)
            ' Any failure, such as a missing Version table, leaves "Unknown", which rejects the
            ' file with the message below.
            If Not IsDBNull(sqlcmd.ExecuteScalar) Then
                cDBVersion = CStr(sqlcmd.ExecuteScalar)
            End If
        Catch ex As SqlCeException
        Catch ex As Exception
        End Try
        If cDBVersion = "1.0" Then
            bRet = True
        Else
            MessageBox.Show("Database:" & vbCr & "Version detected - " & cDBVersion & vbCr & "Version required - 1.0", "Trip Mate")
        End If
        Return bRet
    End Function

    Private Sub mnuSettings_Notes_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSettings_Notes.Click
        Cursor.Current = Cursors.WaitCursor
        If g_frmNotes Is Nothing Then
            g_frmNotes = New frmNotes()
        End If
        g_frmNotes.Show()
        Cursor.Current = Cursors.Default
    End Sub

    Private Sub butRegister_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butRegister.Click
        ' The key is trimmed but otherwise passed as typed, dashes included. Register was enabled
        ' only once the key had 24 characters without dashes and spaces.
        Dim cProdKey As String = txtProdKey.Text.Trim()
        Dim PK As New clsPKCheck
        If PK.CheckProductKey(cProdKey, 1455) Then
            Dim regKey As RegistryKey = Registry.CurrentUser.OpenSubKey("Software\Obvomex\TripMate", True)
            ' Stored as PRK, so the next ApplicationStartup finds it and skips the trial.
            regKey.SetValue("PRK", cProdKey)
            regKey.Close()
            txtProdKey.Visible = False
            butRegister.Visible = False
            butRegLater.Visible = False
            mnuSettings.MenuItems.Remove(Me.mnuSettings_Register)
            ' With a valid database and no cleanup due, the thank-you screen and the Continue
            ' button follow. A due cleanup has already moved the state to CLEAN_DB, and a rejected
            ' database has already moved it to NO_DB.
            If CheckDBFName() Then
                If Not CleanTest() Then
                    butContinue.Visible = True
                    g_iScreenState = SCREEN_STATE_REG_COMPLETE
                    tmrDelay.Enabled = True
                End If
            End If
            Me.Invalidate()
        Else
            MessageBox.Show("Product Key is invalid.", "Trip Mate", MessageBoxButtons.OK, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button1)
        End If
    End Sub

    Private Sub butRegLater_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butRegLater.Click
        ' The state changes first: hiding the focused button can repaint at once, and Paint shows
        ' the register controls again while the state is still REGISTER.
        g_iScreenState = SCREEN_STATE_NORMAL
        txtProdKey.Visible = False
        butRegLater.Visible = False
        butRegister.Visible = False
        Me.Invalidate()
    End Sub

    Private Sub txtProdKey_GotFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtProdKey.GotFocus
        ' The soft input panel is shown only while the product key box has focus.
        inpSIP.Enabled = True
    End Sub

    Private Sub txtProdKey_LostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtProdKey.LostFocus
        inpSIP.Enabled = False
    End Sub

    Private Sub txtProdKey_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtProdKey.TextChanged
        Dim cProdKey As String = txtProdKey.Text.Replace("-", "")
        cProdKey = cProdKey.Replace(" ", "")
        ' Example: six groups of four characters separated by dashes is 29 characters as typed and
        ' 24 once dashes and spaces are removed, which enables Register.
        butRegister.Enabled = CBool(IIf(cProdKey.Length = 24, True, False))
    End Sub

    Private Function CheckDBFName() As Boolean
        ' Cleared first so that every path that does not complete the version check returns False.
        m_bDBValid = False
        If Not File.Exists(g_cDB_FName) Then
            g_cDB_FName = ""
            ' A missing file also clears the stored name and switches to the NO_DB screen.
            g_iScreenState = SCREEN_STATE_NO_DB
        Else
            Try
                g_sqlConn.ConnectionString = "Data Source=" & g_cDB_FName
                If OpenDatabase() Then
                    If CheckDatabase() Then
                        Dim sqlcmd As New SqlCeCommand("SELECT LastDate FROM LastCompacted", g_sqlConn)
                        ' Loads the month of the last compaction for CleanTest.
                        g_cLastDate = CStr(sqlcmd.ExecuteScalar)
                        m_bDBValid = True
                    Else
                        g_cDB_FName = ""
                        g_iScreenState = SCREEN_STATE_NO_DB
                    End If
                End If
            Catch ex As SqlCeException
                MessageBox.Show(ex.Message, "Trip Mate")
            Catch ex As Exception
                MessageBox.Show(ex.Message, "Trip Mate")
            Finally
                ' Closed on every path, whether the check passed, failed or threw.
                CloseDatabase()
            End Try
        End If

        Return m_bDBValid
    End Function

    Private Sub butContinue_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butContinue.Click
        ' Leaves the registration-complete screen by loading the current vehicle and the vehicle
        ' button text, then returning to the normal screen.
        butContinue.Visible = False
        SetVehicle()
        SetButtons(False)
        g_iScreenState = SCREEN_STATE_NORMAL
        Me.Invalidate()
    End Sub

    Private Sub mnuSettings_Register_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSettings_Register.Click
        ' The menu item only changes the state, and Paint brings up the product key controls.
        g_iScreenState = SCREEN_STATE_REGISTER
        Me.Invalidate()
    End Sub

End Class
