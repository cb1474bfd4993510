Imports OpenNETCF.Win32

''' <summary>
''' Tests the import form with an export made through the main screen's Export menu item. Each test
''' builds its own export first, because NewDatabase then replaces the database in use.
''' </summary>
Public Class ImportTests

    ''' <summary>Exports a database holding two vehicles with their trips and expenses.</summary>
    Private Shared Function MakeExport() As String
        NewDatabase()
        UseVehicle("Car")
        ' VehicleID 1 relies on Car being the first vehicle added to the fresh database; Van,
        ' added next, gets 2.
        Scalar("INSERT INTO TripLog (VehicleID,Date,LocationFrom,LocationTo,BusinessUse,Start,Finish) VALUES (1,'" & Now.ToString("M/d/yyyy") & "','Home','Work',1,10,40)")
        Scalar("INSERT INTO ExpenseLog (VehicleID,Date,Notes,Cost) VALUES (1,'" & Now.ToString("M/d/yyyy") & "','Fuel',30.5)")
        UseVehicle("Van")
        ' This trip carries a time of day, so the import test can check that the time survives the
        ' round trip.
        Scalar("INSERT INTO TripLog (VehicleID,Date,LocationFrom,LocationTo,BusinessUse,Start,Finish) VALUES (2,'12/15/2026 09:30:00','Work','Shop',0,5,7)")
        Scalar("INSERT INTO TripLocation (Name) VALUES ('Home')")
        Scalar("INSERT INTO ExpenseNotes (Name) VALUES ('Fuel')")
        Dim cExport As String = TempPath("Export.xml")
        Dim frm As New frmMain
        ' The Export menu opens a file dialog, which is answered with cExport, and then a message
        ' box, which is answered OK.
        Answering(Sub() frm.mnuSettings_Export.PerformClick(), cExport, "OK")
        Return cExport
    End Function

    ''' <summary>
    ''' Reuses the import form that the main screen's Import button may already have made, so the
    ''' test fills and clicks that same instance.
    ''' </summary>
    Private Shared Function Import(ByVal cFile As String, ByVal cDBFile As String) As List(Of String)
        If g_frmImport Is Nothing Then g_frmImport = New frmImport
        Open(g_frmImport)
        g_frmImport.txtFile.Text = cFile
        g_frmImport.txtDBFile.Text = cDBFile
        Return Answering(Sub() g_frmImport.butImport.PerformClick(), "OK")
    End Function

    <Fact>
    Public Sub ImportsIntoANewDatabase_WhichTheMainScreenThenShows()
        Dim cExport As String = MakeExport()
        NewDatabase()
        Dim regKey As RegistryKey = Registry.CurrentUser.CreateSubKey("Software\Obvomex\TripMate")
        ' An empty database setting makes StartMain come up with no database open.
        regKey.SetValue("DB File", "")
        regKey.Close()
        Dim frm As frmMain = StartMain(Nothing)
        Assert.Equal(SCREEN_STATE_NO_DB, g_iScreenState)
        frm.butImport.PerformClick()
        Dim cNewDB As String = TempPath("Imported.sdf")
        ' Given a database path, the import creates that database and fills it.
        Assert.Equal({"Data imported successfully."}, Import(cExport, cNewDB))
        ' Activated makes the main screen read the new database and leave the no-database state.
        Raise(frm, "OnActivated", EventArgs.Empty)
        Assert.Equal(SCREEN_STATE_NORMAL, g_iScreenState)
        Assert.Equal(cNewDB, g_cDB_FName)
        ' Van was the vehicle chosen last when the export was made.
        Assert.Equal("Van", g_cVehicleName)
        Assert.Equal(2L, Scalar("SELECT COUNT(*) FROM Vehicle"))
        ' The Car trip ran from 10 to 40, so Finish-Start is 30.
        Assert.Equal(30L, Scalar("SELECT Finish-Start FROM TripLog t JOIN Vehicle v ON v.VehicleID=t.VehicleID WHERE v.Name='Car'"))
        Assert.Equal(#12/15/2026 9:30:00 AM#, Scalar("SELECT Date FROM TripLog WHERE LocationTo='Shop'"))
        Assert.Equal(30.5D, Scalar("SELECT Cost FROM ExpenseLog"))
        Assert.Equal("Home", Scalar("SELECT Name FROM TripLocation"))
        ' Shown again, without the Activated that this host may not raise, it starts blank.
        g_frmImport.Show()
        Pump()
        Assert.Equal("", g_frmImport.txtFile.Text & g_frmImport.txtDBFile.Text)
        Assert.False(g_frmImport.txtDBFile.Enabled)
    End Sub

    <Fact>
    Public Sub ImportsIntoADatabaseWithData_WithoutDoublingNames()
        Dim cExport As String = MakeExport()
        NewDatabase()
        UseVehicle("Bike")
        ' Differs only in case from the exported 'Home'. The count of 1 below shows that names are
        ' matched without regard to case.
        Scalar("INSERT INTO TripLocation (Name) VALUES ('HOME')")
        ' An empty database path imports into the database already in use.
        Assert.Equal({"Data imported successfully."}, Import(cExport, ""))
        ' Bike, plus Car and Van from the export, gives 3.
        Assert.Equal(3L, Scalar("SELECT COUNT(*) FROM Vehicle"))
        ' Importing leaves the chosen vehicle of the existing database as it was.
        Assert.Equal("Bike", Scalar("SELECT v.Name FROM LastVehicle l JOIN Vehicle v ON v.VehicleID=l.VehicleID"))
        Assert.Equal(1L, Scalar("SELECT COUNT(*) FROM TripLog t JOIN Vehicle v ON v.VehicleID=t.VehicleID WHERE v.Name='Van'"))
        Assert.Equal(1L, Scalar("SELECT COUNT(*) FROM TripLocation"))
        Assert.Equal(1L, Scalar("SELECT COUNT(*) FROM ExpenseNotes"))
    End Sub

    <Fact>
    Public Sub RefusesAFileThatIsNotAnExportOrOfAnotherVersion()
        Dim cExport As String = MakeExport()
        Dim cText As String = TempPath("Notes.txt")
        File.WriteAllText(cText, "not an export")
        Assert.Equal({"The file is not a Trip Mate export."}, Import(cText, ""))
        Dim cOther As String = TempPath("Other.xml")
        ' Changes only the version tag of a real export, so any refusal comes from the version
        ' check.
        File.WriteAllText(cOther, File.ReadAllText(cExport).Replace("<Version>1.0</Version>", "<Version>2.0</Version>"))
        Dim lstShown As List(Of String) = Import(cOther, "")
        Assert.Contains("Version detected - 2.0", lstShown(0))
        ' The export's own database still holds its two vehicles, so neither refused file added
        ' anything.
        Assert.Equal(2L, Scalar("SELECT COUNT(*) FROM Vehicle"))
    End Sub

End Class
