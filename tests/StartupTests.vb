Imports OpenNETCF.Win32

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Tests startup with and without a stored database, the register screen, the About box, the
''' monthly clean-up and F1 help. The tests share the registry and global state, so parallel runs
''' are turned off.
''' </summary>
Public Class StartupTests

    ''' <summary>
    ''' Writes the setting that the main screen reads at start to find its database. An empty name
    ''' means there is none.
    ''' </summary>
    Private Shared Sub SetDBFile(ByVal cFName As String)
        Dim regKey As RegistryKey = Registry.CurrentUser.CreateSubKey("Software\Obvomex\TripMate")
        regKey.SetValue("DB File", cFName)
        regKey.Close()
    End Sub

    <Fact>
    Public Sub StartsWithoutDatabase_CreatesOne_AndOpensItAtNextStart()
        NewDatabase()
        SetDBFile("")
        Dim lstShown As List(Of String) = Nothing
        Dim frm As frmMain = StartMain(lstShown)
        ' The first message shown at start is the trial notice, which StartMain answers with No.
        Assert.Contains("days remaining during your trial period", lstShown(0))
        Assert.Equal(SCREEN_STATE_NO_DB, g_iScreenState)
        Assert.True(frm.butCreate.Visible)

        Dim cFName As String = TempPath("Created.sdf")
        ' The Create button opens a file dialog, which is answered with cFName. The wait stays
        ' inside the action so that the dialog-answering timer keeps running until the screen
        ' reaches the normal state.
        Answering(Sub()
                      frm.butCreate.PerformClick()
                      PumpUntil(Function() g_iScreenState = SCREEN_STATE_NORMAL)
                  End Sub, cFName)
        Assert.Equal(SCREEN_STATE_NORMAL, g_iScreenState)
        Assert.Equal("1.0", Scalar("SELECT Version FROM Version"))
        ' A newly created database has no vehicle chosen yet.
        Assert.Equal("None", g_cVehicleName)
        ' Disposed so that the next StartMain is a fresh start, which must find cFName through the
        ' stored setting.
        frm.Dispose()

        StartMain(lstShown)
        Assert.Equal(SCREEN_STATE_NORMAL, g_iScreenState)
        Assert.Equal(cFName, g_cDB_FName)
    End Sub

    <Fact>
    Public Sub SelectRefusesAFileThatIsNotADatabase()
        NewDatabase()
        SetDBFile("")
        Dim frm As frmMain = StartMain(Nothing)
        Dim cFName As String = TempPath("NotADatabase.sdf")
        File.WriteAllText(cFName, "plain text, not a database")
        ' The file dialog's title is recorded first, so the refusal message is the second entry,
        ' lstShown(1).
        Dim lstShown As List(Of String) = Answering(Sub() frm.butSelect.PerformClick(), cFName, "OK")
        Assert.Contains("not a database", lstShown(1))
        Assert.Equal(SCREEN_STATE_NO_DB, g_iScreenState)
        Assert.Equal("", g_cDB_FName)
    End Sub

    <Fact>
    Public Sub RegisterRefusesAWrongKey_AndTheTilesOpenTheirForms()
        ' NewDatabase returns its path, which is stored here so that the start opens it straight
        ' away.
        SetDBFile(NewDatabase())
        Dim frm As frmMain = StartMain(Nothing)
        Assert.Equal(SCREEN_STATE_NORMAL, g_iScreenState)
        ' A tap on the Fuel Fill Up tile, lifted over the same tile.
        Dim e As New MouseEventArgs(MouseButtons.Left, 1, 20, 160, 0)
        Raise(frm, "OnMouseDown", e)
        Raise(frm, "OnMouseUp", e)
        Assert.True(g_frmEconomy IsNot Nothing AndAlso g_frmEconomy.Visible)

        frm.mnuSettings_Register.PerformClick()
        ' Lets the screen switch to its register state before the test checks it.
        Pump()
        Assert.Equal(SCREEN_STATE_REGISTER, g_iScreenState)
        frm.txtProdKey.Text = "ABCDEF-GHJKLM-NPQRST-UVWXYZ"
        Dim iLeft As Integer = frm.butRegister.Left
        ' No answers are given, so the message box gets the default OK.
        Dim lstShown As List(Of String) = Answering(Sub() frm.butRegister.PerformClick())
        Assert.Equal({"Product Key is invalid."}, lstShown)
        ' The stored key stays empty; the default "" also covers a value that was never written.
        Assert.Equal("", CStr(Registry.CurrentUser.OpenSubKey("Software\Obvomex\TripMate", False).GetValue("PRK", "")))
        ' Both buttons stand where they stood, and Later leaves the plain screen.
        Assert.True(frm.butRegLater.Visible)
        Assert.Equal(iLeft, frm.butRegister.Left)
        frm.butRegLater.Focus()
        frm.butRegLater.PerformClick()
        Pump()
        ' Or evaluates all three, so every one of the three controls must be hidden.
        Assert.False(frm.txtProdKey.Visible Or frm.butRegLater.Visible Or frm.butRegister.Visible)
    End Sub

    <Fact>
    Public Sub AboutWrapsALongDatabasePathAtTheDirectorySeparator()
        NewDatabase()
        ' Set after NewDatabase and used only as the text to paint; no file exists at this path.
        g_cDB_FName = "/tmp/Vehicle-Records-2026/Family-Car-Trips.sdf"
        Dim frm As frmAbout = Open(New frmAbout)
        ' Painted on a wider canvas, nothing of the path may stand past the window's edge.
        Dim bmp As New Drawing.Bitmap(600, frm.ClientSize.Height)
        Dim g As Drawing.Graphics = Drawing.Graphics.FromImage(bmp)
        g.Clear(Drawing.Color.White)
        Raise(frm, "OnPaint", New PaintEventArgs(g, New Drawing.Rectangle(0, 0, 600, frm.ClientSize.Height)))
        ' Checks every column from the form's width out to 600 and every row from 240 down. Any
        ' dark pixel there means path text was drawn past the edge.
        For x As Integer = frm.Width To bmp.Width - 1
            For y As Integer = 240 To bmp.Height - 1
                Assert.True(bmp.GetPixel(x, y).R > 128)
            Next
        Next
    End Sub

    <Fact>
    Public Sub MonthlyCleanUpRemovesOldRowsAndCompacts()
        Dim cFName As String = NewDatabase()
        UseVehicle("Car")
        ' Fourteen months back counts as old; one day back counts as recent.
        Dim cOld As String = Now.AddMonths(-14).ToString("yyyy-MM-dd")
        Dim cRecent As String = Now.AddDays(-1).ToString("yyyy-MM-dd")
        Scalar("INSERT INTO TripLog (VehicleID,Date,LocationFrom,LocationTo,BusinessUse,Start,Finish) VALUES (1,'" & cOld & "','A','B',0,1,2)")
        Scalar("INSERT INTO TripLog (VehicleID,Date,LocationFrom,LocationTo,BusinessUse,Start,Finish) VALUES (1,'" & cRecent & "','B','C',0,2,3)")
        Scalar("INSERT INTO ExpenseLog (VehicleID,Date,Notes,Cost) VALUES (1,'" & cOld & "','Fuel',10)")
        Scalar("INSERT INTO ExpenseLog (VehicleID,Date,Notes,Cost) VALUES (1,'" & cRecent & "','Fuel',20)")
        ' Setting the last compaction to the previous month makes this start see a new month and
        ' run the clean-up.
        Scalar("UPDATE LastCompacted SET LastDate='" & Now.AddMonths(-1).ToString("yyyyMM") & "'")
        SetDBFile(cFName)

        StartMain(Nothing)
        ' The clean-up is finished when g_cLastDate holds the current year and month.
        PumpUntil(Function() g_iScreenState = SCREEN_STATE_NORMAL AndAlso g_cLastDate = Now.ToString("yyyyMM"))
        Assert.Equal(Now.ToString("yyyyMM"), Scalar("SELECT LastDate FROM LastCompacted"))
        ' Only the recent rows remain: the B to C trip, and the expense of 20 out of 10 and 20.
        Assert.Equal(1L, Scalar("SELECT COUNT(*) FROM TripLog"))
        Assert.Equal("C", Scalar("SELECT LocationTo FROM TripLog"))
        Assert.Equal(20D, Scalar("SELECT SUM(Cost) FROM ExpenseLog"))
        ' The compaction leaves no temporary copy beside the database.
        Assert.False(File.Exists(cFName & ".tmp"))
        Assert.Equal("Car", g_cVehicleName)
    End Sub

    <Fact>
    Public Sub F1ShowsTheHelpTopicOfTheActiveForm()
        Dim cLog As String = TempPath("viewer.log")
        Dim cViewer As String = TempPath("viewer.sh")
        ' The script writes whatever arguments it receives into the log, so the test can read the
        ' address that help opened.
        File.WriteAllText(cViewer, "#!/bin/sh" & vbLf & "echo ""$@"" > " & cLog & vbLf)
        Process.Start("chmod", "+x " & cViewer).WaitForExit()
        ' Help uses this variable to find its viewer, so F1 runs the script instead.
        Environment.SetEnvironmentVariable("MONO_HELP_VIEWER", cViewer)
        SetDBFile(NewDatabase())
        StartMain(Nothing)
        Open(New frmTimer)
        ' Reads HelpEx's private static key filter through reflection, so the key press goes
        ' straight to it.
        Dim filter As IMessageFilter = GetType(HelpEx).GetField("m_Filter", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Static).GetValue(Nothing)
        ' True means the filter handled the key itself.
        Assert.True(filter.PreFilterMessage(Message.Create(IntPtr.Zero, &H100, New IntPtr(Keys.F1), IntPtr.Zero)))
        Assert.True(PumpUntil(Function() File.Exists(cLog) AndAlso File.ReadAllText(cLog) <> ""))
        ' The expected address is the help file in the startup folder, with a fragment named for
        ' the active form; frmTimer is on top, so the fragment is Timer.
        Assert.Equal(New Uri(Path.Combine(Application.StartupPath, "TripMateHelp.htm")).AbsoluteUri & "#Timer", File.ReadAllText(cLog).Trim)
    End Sub

End Class
