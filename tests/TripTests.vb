''' <summary>
''' Tests the trip editor, its location picker and the monthly totals by driving the global form
''' instances the way the menus do. EditTrip creates the editor only once, sets LogID, shows it and
''' then fills From, To and Finish, so the typed values overwrite whatever showing the form loaded.
''' Each test starts from NewDatabase and UseVehicle, so one vehicle is chosen. The odometer set
''' through SQL is the start reading the editor offers. Saves are checked both through the database
''' and through the message boxes that Answering records.
''' </summary>
Public Class TripTests

    ''' <summary>Opens the trip editor as the log or the main screen does, and fills it in.</summary>
    Private Shared Function EditTrip(ByVal iLogID As Integer, ByVal cFrom As String, ByVal cTo As String, ByVal cFinish As String) As frmTripEdit
        If g_frmTripEdit Is Nothing Then g_frmTripEdit = New frmTripEdit
        g_frmTripEdit.LogID = iLogID
        Open(g_frmTripEdit)
        g_frmTripEdit.txtFrom.Text = cFrom
        g_frmTripEdit.txtTo.Text = cTo
        g_frmTripEdit.txtMileageFinish.Text = cFinish
        Return g_frmTripEdit
    End Function

    <Fact>
    Public Sub AddToLogStartsAtTheOdometer_AndMovesItToTheFinish()
        NewDatabase()
        UseVehicle("Car")
        Scalar("UPDATE Vehicle SET Odometer=1000")
        EditTrip(0, "Home", "Work", "1030")
        ' The odometer of 1000 shows with a thousands separator and one decimal place.
        Assert.Equal("1,000.0", g_frmTripEdit.txtMileageStart.Text)
        g_frmTripEdit.butOK.PerformClick()
        Assert.False(g_frmTripEdit.Visible)
        Assert.Equal(1030.0, Scalar("SELECT Odometer FROM Vehicle"))
        Assert.Equal("Work", Scalar("SELECT LocationTo FROM TripLog WHERE Start=1000 AND Finish=1030"))
        ' Saving flags the trip log as changed.
        Assert.True(g_bTripLogChange)

        ' The next trip starts where this one ended.
        g_frmTripEdit.LogID = 0
        Open(g_frmTripEdit)
        ' The next new trip starts at the saved finish of 1030, and its From takes the previous
        ' trip's To.
        Assert.Equal("1,030.0", g_frmTripEdit.txtMileageStart.Text)
        Assert.Equal("Work", g_frmTripEdit.txtFrom.Text)

        ' Where the decimal separator is a comma, a reading with a fraction saves too. A saved trip
        ' is found again by the second it was changed in.
        Threading.Thread.Sleep(1000)
        ' Under de-DE, "1040,5" parses as 1040.5. The empty list means no message box refused the
        ' save.
        InCulture("de-DE", Sub() Assert.Empty(Answering(Sub() EditTrip(0, "Work", "Shop", "1040,5").butOK.PerformClick())))
        Assert.Equal(1040.5, Scalar("SELECT Finish FROM TripLog WHERE LocationTo='Shop'"))
        Assert.Equal(1040.5, Scalar("SELECT Odometer FROM Vehicle"))
    End Sub

    <Fact>
    Public Sub LocationIsAddedAndPickedForFromAndTo()
        NewDatabase()
        UseVehicle("Car")
        EditTrip(0, "", "", "")
        g_frmTripEdit.butSelTo.PerformClick()
        Open(g_frmTripLocations)
        Assert.Equal("To Location", g_frmTripLocations.lblHeading.Text)
        ' Add and OK stay off until a name other than spaces is typed.
        Assert.False(g_frmTripLocations.butAdd.Enabled Or g_frmTripLocations.butOK.Enabled)
        g_frmTripLocations.txtEntry.Text = "   "
        Assert.False(g_frmTripLocations.butAdd.Enabled Or g_frmTripLocations.butOK.Enabled)
        g_frmTripLocations.txtEntry.Text = "Gym"
        g_frmTripLocations.butAdd.PerformClick()
        ' A name not in the list highlights the nearest one, which Remove removes.
        g_frmTripLocations.txtEntry.Text = "Garage"
        ' Garage is not in the list, so the nearest name, Gym, is highlighted and removed, which
        ' leaves the table empty.
        Assert.Empty(Answering(Sub() g_frmTripLocations.butRemove.PerformClick()))
        Assert.Equal(0L, Scalar("SELECT COUNT(*) FROM TripLocation"))
        g_frmTripLocations.txtEntry.Text = "Office"
        g_frmTripLocations.butAdd.PerformClick()
        g_frmTripLocations.txtEntry.Text = "OFFICE"
        ' The match ignores case, so OFFICE is refused and the stored name stays Office.
        Assert.Equal({"The Location 'OFFICE' already exists."}, Answering(Sub() g_frmTripLocations.butAdd.PerformClick()))
        g_frmTripLocations.butOK.PerformClick()
        ' OK copies the entry box's text, OFFICE, rather than the stored spelling.
        Assert.Equal("OFFICE", g_frmTripEdit.txtTo.Text)

        g_frmTripEdit.txtFrom.Text = ""
        g_frmTripEdit.butSelFrom.PerformClick()
        Assert.Equal("From Location", g_frmTripLocations.lblHeading.Text)
        ' The list holds the stored spelling, Office.
        Assert.Equal({"Office"}, g_frmTripLocations.lstLocations.Items.Cast(Of String))
        g_frmTripLocations.lstLocations.SelectedIndex = 0
        g_frmTripLocations.butOK.PerformClick()
        Assert.Equal("Office", g_frmTripEdit.txtFrom.Text)
    End Sub

    <Fact>
    Public Sub TotalsByMonthDraw_AndOpenAgainAfterClosing()
        NewDatabase()
        UseVehicle("Car")
        Scalar("UPDATE Vehicle SET Odometer=10")
        EditTrip(0, "Home", "Work", "40").butOK.PerformClick()
        g_frmTripLog = Open(New frmTripLog)
        g_frmTripLog.mnuEdit_Totals.PerformClick()
        Assert.True(Totals.Drawn(g_frmTripTotals))
        Assert.True(Totals.RedrawnWhenActivated(g_frmTripTotals))
        g_frmTripTotals.Close()
        ' Closing the totals form clears its global, so the menu has to build a new one.
        Assert.Null(g_frmTripTotals)
        g_frmTripLog.mnuEdit_Totals.PerformClick()
        Assert.True(g_frmTripTotals.Visible)
    End Sub

    <Fact>
    Public Sub EditFormsClosedWithoutSaving_OpenAgainAsAtFirst()
        NewDatabase()
        UseVehicle("Car")
        EditTrip(0, "Home", "Work", "40").txtNotes.Text = "discard me"
        g_frmExpenseEdit = New frmExpenseEdit With {.ExpenseLogID = -1}
        Open(g_frmExpenseEdit).txtNotes.Text = "discard me"
        g_frmNotes = Open(New frmNotes)
        g_frmNotes.txtNotes.Text = "discard me"
        For Each frm As Form In {g_frmTripEdit, g_frmExpenseEdit, g_frmNotes}
            ' Each close of an edited form shows exactly one message, which is answered No; the
            ' count of 0 trips below shows that nothing was saved.
            Assert.Equal(1, Answering(Sub() frm.Close(), "No").Count)
        Next
        ' Shown again as their menus do it, without the Activated that this host may not raise.
        g_frmTripEdit.LogID = 0
        g_frmExpenseEdit.ExpenseLogID = -1
        For Each frm As Form In {g_frmTripEdit, g_frmExpenseEdit, g_frmNotes}
            frm.Show()
            Pump()
        Next
        Assert.Equal("", g_frmTripEdit.txtNotes.Text)
        Assert.Equal("", g_frmExpenseEdit.txtNotes.Text)
        Assert.Equal("", g_frmNotes.txtNotes.Text)
        ' OK stays disabled while the notes are empty.
        Assert.False(g_frmNotes.butOK.Enabled)
        Assert.Equal(0L, Scalar("SELECT COUNT(*) FROM TripLog"))
    End Sub

    <Fact>
    Public Sub SaveRefusesABadTimeAMissingLocationAndAFinishBelowStart()
        NewDatabase()
        UseVehicle("Car")
        Scalar("UPDATE Vehicle SET Odometer=500")
        EditTrip(0, "Home", "Work", "400")
        ' A finish of 400 below the start of 500 is refused before any other check.
        Assert.Equal({"Finish mileage cannot be less than Start mileage."}, Answering(Sub() g_frmTripEdit.butOK.PerformClick()))
        g_frmTripEdit.txtMileageFinish.Text = "600"
        ' A To made only of spaces counts as missing.
        g_frmTripEdit.txtTo.Text = " "
        Assert.Equal({"To location is missing."}, Answering(Sub() g_frmTripEdit.butOK.PerformClick()))
        g_frmTripEdit.txtTo.Text = "Work"
        g_frmTripEdit.txtTime.Text = "25:99"
        Assert.Equal({"Invalid Time."}, Answering(Sub() g_frmTripEdit.butOK.PerformClick()))
        ' Each refusal keeps the editor open and writes no row.
        Assert.True(g_frmTripEdit.Visible)
        Assert.Equal(0L, Scalar("SELECT COUNT(*) FROM TripLog"))
    End Sub

End Class
