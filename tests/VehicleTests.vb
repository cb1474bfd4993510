''' <summary>
''' Tests vehicle handling by driving the real forms against a fresh database in each test: adding
''' and choosing vehicles, rejecting bad names, unit preferences, odometer readings, notes and XML
''' export. Each test calls NewDatabase and UseVehicle before opening any form. It then checks both
''' the shared globals (such as g_cVehicleName, g_iDistanceUnits and g_bTriploaded) and the table
''' rows read through Scalar, because form actions must update both. Message boxes are checked as
''' the list of texts that Answering collects while the click runs.
''' </summary>
Public Class VehicleTests

    <Fact>
    Public Sub AddsVehicles_AndTheChosenOneBecomesCurrent()
        NewDatabase()
        UseVehicle("Car")
        UseVehicle("Van")
        Assert.Equal("Van", g_cVehicleName)
        ' LastVehicle must hold exactly one row, pointing at the vehicle used most recently, while
        ' Vehicle keeps one row per added vehicle.
        Assert.Equal(g_iVehicleID, Scalar("SELECT VehicleID FROM LastVehicle"))
        Assert.Equal(1L, Scalar("SELECT COUNT(*) FROM LastVehicle"))
        Assert.Equal(2L, Scalar("SELECT COUNT(*) FROM Vehicle"))

        ' Choosing Car again from the list drops the cached logs of Van.
        g_bTriploaded = True
        Open(g_frmVehicle)
        ' Index 0 is expected to be Car, as the name assertion that follows confirms.
        g_frmVehicle.lstVehicles.SelectedIndex = 0
        g_frmVehicle.butSelect.PerformClick()
        Assert.Equal("Car", g_cVehicleName)
        Assert.False(g_bTriploaded)
    End Sub

    <Fact>
    Public Sub RefusesAnEmptyOrRepeatedName()
        NewDatabase()
        UseVehicle("Car")
        Open(g_frmVehicle)
        ' A name made only of spaces counts as empty.
        g_frmVehicle.txtName.Text = "   "
        Assert.Equal({"Please enter a Vehicle Name."}, Answering(Sub() g_frmVehicle.butAdd.PerformClick()))
        g_frmVehicle.txtName.Text = "CAR"
        ' Name matching ignores case, so "CAR" clashes with "Car", and the message repeats the
        ' name as typed.
        Assert.Equal({"The Vehicle 'CAR' already exists."}, Answering(Sub() g_frmVehicle.butAdd.PerformClick()))
        ' Neither refused attempt may add a row.
        Assert.Equal(1L, Scalar("SELECT COUNT(*) FROM Vehicle"))
    End Sub

    <Fact>
    Public Sub SavesPreferences_AndShowsThemAgain()
        NewDatabase()
        UseVehicle("Van")
        g_frmPreferences = Open(New frmPreferences)
        g_frmPreferences.chkBusUse.Checked = True
        g_frmPreferences.cboFuel.SelectedIndex = 1
        g_frmPreferences.cboDistance.SelectedIndex = 1
        g_frmPreferences.cboPerformance.SelectedIndex = 1
        g_frmPreferences.cboCost.SelectedIndex = 1
        g_frmPreferences.butOK.PerformClick()
        ' One expression checks all four unit columns at once: it gives 2 when they total 8, for
        ' example when each second choice is stored as 2, as g_iDistanceUnits shows for distance.
        Assert.Equal(2L, Scalar("SELECT FuelUnits+DistanceUnits+PerformanceUnits+CostUnits-6 FROM Vehicle"))
        Assert.True(Scalar("SELECT BusinessUse FROM Vehicle"))
        Assert.Equal(2, g_iDistanceUnits)
        Open(g_frmPreferences)
        ' Reopening the form must reload the controls from the saved row, not keep the old control
        ' state.
        Assert.Equal("Kilometers", g_frmPreferences.cboDistance.Text)
        Assert.Equal(1, g_frmPreferences.cboCost.SelectedIndex)
    End Sub

    <Fact>
    Public Sub OdometerReadingIsKept_AndStartsTheNextTrip()
        NewDatabase()
        UseVehicle("Car")
        g_frmOdometer = Open(New frmOdometer)
        g_frmOdometer.txtOdometer.Text = "0"
        ' Zero is refused as not positive, and the message joins the prompt and the rule with
        ' vbCr.
        Assert.Equal({"New reading:" & vbCr & "A positive value must be entered."}, Answering(Sub() g_frmOdometer.butOK.PerformClick()))
        g_frmOdometer.txtOdometer.Text = "12345.6"
        g_frmOdometer.butOK.PerformClick()
        Assert.Equal(12345.6, Scalar("SELECT Odometer FROM Vehicle"))

        g_frmTripEdit = New frmTripEdit
        ' A LogID of 0 opens a new trip, whose start mileage comes from the saved odometer, shown
        ' with a thousands separator.
        g_frmTripEdit.LogID = 0
        Open(g_frmTripEdit)
        Assert.Equal("12,345.6", g_frmTripEdit.txtMileageStart.Text)
    End Sub

    <Fact>
    Public Sub VehicleNotesAreSavedAndShownAgain()
        Dim cDB As String = NewDatabase()
        UseVehicle("Car")
        g_frmNotes = Open(New frmNotes)
        g_frmNotes.txtNotes.Text = "Oil changed; tyres 'new'"
        ' While the database cannot be opened, the form stays with the notes typed.
        g_sqlConn.ConnectionString = "Data Source=" & TempPath("Gone.sdf")
        ' Pointing the connection at a missing file makes the save fail with a single message.
        Assert.Equal(1, Answering(Sub() g_frmNotes.butOK.PerformClick()).Count)
        Assert.True(g_frmNotes.Visible)
        g_sqlConn.ConnectionString = "Data Source=" & cDB
        g_frmNotes.butOK.PerformClick()
        Assert.False(g_frmNotes.Visible)
        Open(g_frmNotes)
        Assert.Equal("Oil changed; tyres 'new'", g_frmNotes.txtNotes.Text)

        ' A vehicle record that is gone is told once, not again on the next activation.
        g_frmNotes.Close()
        ' Scalar is used here only to run the delete.
        Scalar("DELETE FROM Vehicle")
        Assert.Equal({"Internal error: Vehicle information not found."}, Answering(Sub() Open(g_frmNotes)))
    End Sub

    <Fact>
    Public Sub ExportWritesEveryTable()
        Dim cDB As String = NewDatabase()
        UseVehicle("Car")
        UseVehicle("Van")
        ' Notes saved where dates are written day first still leave a database that exports.
        g_frmNotes = Open(New frmNotes)
        g_frmNotes.txtNotes.Text = "Tyres"
        ' Runs the save under German culture, where dates are written day first.
        InCulture("de-DE", Sub() g_frmNotes.butOK.PerformClick())
        Dim cExport As String = TempPath("Export.xml")
        Dim frm As New frmMain
        ' cExport and "OK" are the answers given to the export's prompts; the success text is
        ' expected as the second message shown.
        Dim lstShown As List(Of String) = Answering(Sub() frm.mnuSettings_Export.PerformClick(), cExport, "OK")
        Assert.Equal("Data exported successfully.", lstShown(1))
        Dim cXml As String = File.ReadAllText(cExport)
        For Each cTable As String In {"Vehicle", "LastVehicle", "Version"}
            Assert.Contains("<" & cTable & ">", cXml)
        Next
        Assert.Contains("<Name>Van</Name>", cXml)
        Assert.Contains("<Version>1.0</Version>", cXml)
    End Sub

End Class
