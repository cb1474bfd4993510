''' <summary>
''' Exercises the expense log end to end: entries are created, edited and removed through
''' frmExpenseLog, frmExpenseEdit and the note picker, and both the cached g_dtExpense rows and the
''' ExpenseLog table, read back through Scalar, are checked. The forms are reached through
''' modCommon's g_frm globals. A test opens the log form, clicks one of its menus, then fills the
''' edit form held in g_frmExpenseEdit. Other tests cover the refusals on save, the monthly totals
''' form and its sums, and the edit menu acting on the focused box.
''' </summary>
Public Class ExpenseTests

    ''' <summary>
    ''' Opens the shared edit form and fills its two boxes, returning the form so that a click can
    ''' follow in one expression.
    ''' </summary>
    Private Shared Function EditExpense(ByVal cNotes As String, ByVal cCost As String) As frmExpenseEdit
        Open(g_frmExpenseEdit)
        g_frmExpenseEdit.txtNotes.Text = cNotes
        g_frmExpenseEdit.txtCost.Text = cCost
        Return g_frmExpenseEdit
    End Function

    <Fact>
    Public Sub ExpenseIsCreatedWithAPickedNote_EditedAndRemoved()
        NewDatabase()
        UseVehicle("Car")
        g_frmExpenseLog = Open(New frmExpenseLog)
        g_frmExpenseLog.mnuEdit_Create.PerformClick()
        EditExpense("", "40")
        g_frmExpenseEdit.butDescription.PerformClick()
        Open(g_frmExpenseNotes)
        ' With an empty entry neither Add nor OK may be used.
        Assert.False(g_frmExpenseNotes.butAdd.Enabled Or g_frmExpenseNotes.butOK.Enabled)
        g_frmExpenseNotes.txtEntry.Text = "   "
        ' Text of spaces only counts as empty.
        Assert.False(g_frmExpenseNotes.butAdd.Enabled Or g_frmExpenseNotes.butOK.Enabled)
        g_frmExpenseNotes.txtEntry.Text = "Tolls"
        g_frmExpenseNotes.butAdd.PerformClick()
        ' A name not in the list highlights the nearest one, which Remove removes.
        g_frmExpenseNotes.txtEntry.Text = "Parking"
        ' Remove shows no message.
        Assert.Empty(Answering(Sub() g_frmExpenseNotes.butRemove.PerformClick()))
        ' The table is now empty, so typing "Parking" removed "Tolls", the only name listed.
        Assert.Equal(0L, Scalar("SELECT COUNT(*) FROM ExpenseNotes"))
        g_frmExpenseNotes.txtEntry.Text = "Fuel"
        g_frmExpenseNotes.butAdd.PerformClick()
        g_frmExpenseNotes.butOK.PerformClick()
        ' OK copies the picked note into the edit form.
        Assert.Equal("Fuel", g_frmExpenseEdit.txtNotes.Text)
        g_frmExpenseEdit.butOK.PerformClick()
        Assert.Equal(1, g_dtExpense.Rows.Count)
        ' A cost of 40 is cached as text in the #,##0.00 form that LoadExpenseData uses.
        Assert.Equal("40.00", g_dtExpense.Rows(0)("FormatCost"))
        ' Read-only, with every column inside the grid and no new row.
        Assert.True(g_frmExpenseLog.grdExpense.GetCellBounds(0, 2).Right <= g_frmExpenseLog.grdExpense.ClientSize.Width)
        g_frmExpenseLog.grdExpense.CurrentCell = New DataGridCell(1, 0)
        ' Clicking row 1 when only one entry exists still leaves row 0 current, so no new row is
        ' offered.
        Assert.Equal(0, g_frmExpenseLog.grdExpense.CurrentRowIndex)

        g_frmExpenseLog.mnuEdit_Edit.PerformClick()
        Open(g_frmExpenseEdit)
        Assert.Equal("Edit Expense Log Entry", g_frmExpenseEdit.lblHeading.Text)
        ' The edit form shows the stored cost in the same two-decimal form.
        Assert.Equal("40.00", g_frmExpenseEdit.txtCost.Text)
        EditExpense("Fuel", "45.25").butOK.PerformClick()
        ' The edited cost reaches the database as well as the cache.
        Assert.Equal(45.25D, Scalar("SELECT Cost FROM ExpenseLog"))
        Assert.Equal("45.25", g_dtExpense.Rows(0)("FormatCost"))

        ' "OK" answers the confirmation that Remove asks for.
        Answering(Sub() g_frmExpenseLog.mnuEdit_Remove.PerformClick(), "OK")
        Assert.Equal(0, g_dtExpense.Rows.Count)
        Assert.Equal(0L, Scalar("SELECT COUNT(*) FROM ExpenseLog"))

        ' Created and edited where the decimal separator is a comma.
        InCulture("de-DE", Sub()
                               g_frmExpenseLog.mnuEdit_Create.PerformClick()
                               ' "4,5" is read as 4.5 under a comma separator, and no message is
                               ' shown.
                               Assert.Empty(Answering(Sub() EditExpense("Parking", "4,5").butOK.PerformClick()))
                               g_frmExpenseLog.mnuEdit_Edit.PerformClick()
                               Assert.Empty(Answering(Sub() EditExpense("Parking", "4,75").butOK.PerformClick()))
                           End Sub)
        ' Only one row remains after the earlier removal, so this reads the edited 4.75.
        Assert.Equal(4.75D, Scalar("SELECT Cost FROM ExpenseLog"))
    End Sub

    <Fact>
    Public Sub SaveRefusesAMissingNoteAndACostOutOfRangeOrNotANumber()
        NewDatabase()
        UseVehicle("Car")
        g_frmExpenseLog = Open(New frmExpenseLog)
        g_frmExpenseLog.mnuEdit_Create.PerformClick()
        ' A note is required before the cost is checked.
        Assert.Equal({"Please enter an Expense Note."}, Answering(Sub() EditExpense("", "10").butOK.PerformClick()))
        Assert.Equal({"Cost must be a value."}, Answering(Sub() EditExpense("Fuel", "ten").butOK.PerformClick()))
        ' 100000 is numeric but lies outside ±99,999.99.
        Assert.Equal({"Cost must be an amount in the range -99,999.99 to 99,999.99"}, Answering(Sub() EditExpense("Fuel", "100000").butOK.PerformClick()))
        ' None of the refused saves wrote a row.
        Assert.Equal(0L, Scalar("SELECT COUNT(*) FROM ExpenseLog"))
    End Sub

    <Fact>
    Public Sub TotalsByMonthDraw_AndOpenAgainAfterClosing()
        NewDatabase()
        UseVehicle("Car")
        g_frmExpenseLog = Open(New frmExpenseLog)
        g_frmExpenseLog.mnuEdit_Totals.PerformClick()
        Assert.True(Totals.Drawn(g_frmExpenseTotals))
        Assert.True(Totals.RedrawnWhenActivated(g_frmExpenseTotals))
        g_frmExpenseTotals.Close()
        ' Closing the totals form clears its global, so the next menu click must create a new
        ' form.
        Assert.Null(g_frmExpenseTotals)
        g_frmExpenseLog.mnuEdit_Totals.PerformClick()
        Assert.True(g_frmExpenseTotals.Visible)
    End Sub

    <Fact>
    Public Sub MonthlySumsSplitFuelFromOther()
        ' The totals screen draws these sums; dates given as M/d/yyyy compare as dates and the note
        ' compares without regard to case, as in SQL CE.
        NewDatabase()
        UseVehicle("Car")
        ' Scalar is used here to run the inserts. The M/d/yyyy dates go through the stub's date
        ' rewriting, and the lowercase 'fuel' tests the case-insensitive compare.
        Scalar("INSERT INTO ExpenseLog (VehicleID,Date,Notes,Cost) VALUES (" & g_iVehicleID & ",'" & Now.ToString("M/d/yyyy") & "','fuel',30)")
        Scalar("INSERT INTO ExpenseLog (VehicleID,Date,Notes,Cost) VALUES (" & g_iVehicleID & ",'" & Now.ToString("M/d/yyyy") & "','Wash',8)")
        ' Last month's row falls outside this month's range and must not be counted.
        Scalar("INSERT INTO ExpenseLog (VehicleID,Date,Notes,Cost) VALUES (" & g_iVehicleID & ",'" & Now.AddMonths(-1).ToString("M/d/yyyy") & "','Fuel',5)")
        ' The queries of frmExpenseTotals for this month.
        Dim cWhere As String = "SELECT Sum(Cost) FROM ExpenseLog WHERE VehicleID=" & g_iVehicleID & " AND Date>='" & Now.Month & "/1/" & Now.Year & "' AND Date<'" & Now.AddMonths(1).Month & "/1/" & Now.AddMonths(1).Year & "' AND "
        ' Only 'fuel' matches, so the sum is 30; last month's 5 is out of range.
        Assert.Equal(30D, Scalar(cWhere & "Notes='Fuel'"))
        ' Only 'Wash' is left, so the sum is 8.
        Assert.Equal(8D, Scalar(cWhere & "Notes<>'Fuel'"))
    End Sub

    <Fact>
    Public Sub EditMenuActsOnTheFocusedBox()
        NewDatabase()
        UseVehicle("Car")
        g_frmExpenseEdit = New frmExpenseEdit
        EditExpense("Tolls", "3")
        ' The focus event and then the menu's Popup are raised directly. This lets SetEditMenus
        ' remember txtNotes and enable Clear, since the box holds text.
        Raise(g_frmExpenseEdit.txtNotes, "OnGotFocus", EventArgs.Empty)
        Raise(g_frmExpenseEdit.mnuEdit, "OnPopup", EventArgs.Empty)
        Assert.True(g_frmExpenseEdit.mnuEdit_Clear.Enabled)
        g_frmExpenseEdit.mnuEdit_Clear.PerformClick()
        Assert.Equal("", g_frmExpenseEdit.txtNotes.Text)
        ' Clear acts only on the remembered box, so the cost box keeps its text.
        Assert.Equal("3", g_frmExpenseEdit.txtCost.Text)
    End Sub

End Class
