''' <summary>
''' Both logs opened empty and filled through their edit forms: the row the user clicks is the
''' one that Edit Selected Entry opens and Remove Selected Entry removes; keys change nothing.
''' </summary>
Public Class LogTests

    Private Shared Sub ClickRow(ByVal grd As DataGrid, ByVal iRow As Integer)
        Dim rcCell As Drawing.Rectangle = grd.GetCellBounds(iRow, 0)
        Raise(grd, "OnMouseDown", New MouseEventArgs(MouseButtons.Left, 1, rcCell.X + 2, rcCell.Y + 2, 0))
        Raise(grd, "OnMouseUp", New MouseEventArgs(MouseButtons.Left, 1, rcCell.X + 2, rcCell.Y + 2, 0))
    End Sub

    ''' <summary>Presses a key in the grid, as the keyboard does.</summary>
    Private Shared Sub Press(ByVal grd As DataGrid, ByVal kKey As Keys)
        grd.Focus()
        grd.PreProcessMessage(Message.Create(grd.Handle, &H100, New IntPtr(kKey), IntPtr.Zero))
    End Sub

    ''' <summary>Dates the open edit form's entry some days back and saves it with its OK button.</summary>
    Private Shared Sub Save(ByVal butOK As Button, ByVal iDaysAgo As Integer)
        butOK.FindForm.Controls.OfType(Of DateTimePickerControl.DatePicker).First.Value = Today.AddDays(-iDaysAgo)
        ' A saved entry is found again by the second it was changed in.
        Threading.Thread.Sleep(1000)
        Assert.Empty(Answering(Sub() butOK.PerformClick()))
    End Sub

    <Fact>
    Public Sub TripLog_PickedRowIsEditedAndRemoved()
        NewDatabase()
        UseVehicle("Car")
        Scalar("UPDATE Vehicle SET Odometer=100")
        g_frmTripLog = Open(New frmTripLog)
        For i As Integer = 0 To 2
            g_frmTripLog.mnuEdit_Create.PerformClick()
            g_frmTripEdit.txtFrom.Text = "Home"
            g_frmTripEdit.txtTo.Text = {"Work", "Shop", "Gym"}(i)
            g_frmTripEdit.txtMileageFinish.Text = "200"
            Save(g_frmTripEdit.butOK, i)
        Next
        Open(g_frmTripLog)
        ' Read-only: every column inside the grid, and no new row below the entries.
        Assert.True(g_frmTripLog.grdTrip.GetCellBounds(0, 2).Right <= g_frmTripLog.grdTrip.ClientSize.Width)
        g_frmTripLog.grdTrip.CurrentCell = New DataGridCell(3, 0)
        Assert.True(g_frmTripLog.grdTrip.CurrentRowIndex < 3)
        ClickRow(g_frmTripLog.grdTrip, 1)
        g_frmTripLog.mnuEdit_Edit.PerformClick()
        Assert.Equal("Shop", g_frmTripEdit.txtTo.Text)
        ' Moved below the others by its new date.
        Save(g_frmTripEdit.butOK, 5)
        Open(g_frmTripLog)
        ClickRow(g_frmTripLog.grdTrip, 2)
        Answering(Sub() g_frmTripLog.mnuEdit_Remove.PerformClick(), "OK")
        Assert.Equal(0L, Scalar("SELECT COUNT(*) FROM TripLog WHERE LocationTo='Shop'"))
        Assert.Equal({"Work", "Gym"}, g_dtTrip.Rows.Cast(Of DataRow).Select(Function(dr) dr("LocationTo")))
        ClickRow(g_frmTripLog.grdTrip, 0)
        g_frmTripLog.mnuEdit_Edit.PerformClick()
        Assert.Equal("Work", g_frmTripEdit.txtTo.Text)
    End Sub

    <Fact>
    Public Sub ExpenseLog_PickedRowIsEditedAndRemoved()
        NewDatabase()
        UseVehicle("Car")
        g_frmExpenseLog = Open(New frmExpenseLog)
        For i As Integer = 0 To 2
            g_frmExpenseLog.mnuEdit_Create.PerformClick()
            g_frmExpenseEdit.txtNotes.Text = {"Fuel", "Wash", "Tolls"}(i)
            g_frmExpenseEdit.txtCost.Text = "5"
            Save(g_frmExpenseEdit.butOK, i)
        Next
        Open(g_frmExpenseLog)
        ClickRow(g_frmExpenseLog.grdExpense, 1)
        g_frmExpenseLog.mnuEdit_Edit.PerformClick()
        Assert.Equal("Wash", g_frmExpenseEdit.txtNotes.Text)
        ' Saved with its date unchanged, it stays the highlighted entry.
        g_frmExpenseEdit.txtCost.Text = "6"
        Save(g_frmExpenseEdit.butOK, 1)
        Assert.Equal(1, g_frmExpenseLog.grdExpense.CurrentRowIndex)
        g_frmExpenseLog.mnuEdit_Edit.PerformClick()
        Save(g_frmExpenseEdit.butOK, 5)
        Open(g_frmExpenseLog)
        ClickRow(g_frmExpenseLog.grdExpense, 2)
        Answering(Sub() g_frmExpenseLog.mnuEdit_Remove.PerformClick(), "OK")
        Assert.Equal(0L, Scalar("SELECT COUNT(*) FROM ExpenseLog WHERE Notes='Wash'"))
        Assert.Equal({"Fuel", "Tolls"}, g_dtExpense.Rows.Cast(Of DataRow).Select(Function(dr) dr("Notes")))
        ClickRow(g_frmExpenseLog.grdExpense, 0)
        g_frmExpenseLog.mnuEdit_Edit.PerformClick()
        Assert.Equal("Fuel", g_frmExpenseEdit.txtNotes.Text)
    End Sub

    <Fact>
    Public Sub KeysTypedInEitherLog_ChangeNothing()
        NewDatabase()
        UseVehicle("Car")
        For Each bFilled As Boolean In {False, True}
            If bFilled Then
                Scalar("INSERT INTO TripLog (VehicleID,Date,LocationFrom,LocationTo,BusinessUse,Start,Finish) VALUES (" & g_iVehicleID & ",'12/1/2026','Home','Work',0,10,20)")
                Scalar("INSERT INTO ExpenseLog (VehicleID,Date,Notes,Cost) VALUES (" & g_iVehicleID & ",'12/1/2026','Fuel',5)")
            End If
            For Each grd As DataGrid In {Open(New frmTripLog).grdTrip, Open(New frmExpenseLog).grdExpense}
                Press(grd, Keys.Escape)
                Press(grd, Keys.Delete)
                Assert.Equal(If(bFilled, 1, 0), grd.VisibleRowCount)
            Next
        Next
    End Sub

End Class
