' Shows the expense log for the current vehicle in a read-only grid bound to the shared table
' g_dtExpense, and lets the user create, edit, remove and total entries. On activation it reloads
' from the database when the vehicle has changed or g_bExpenseLoaded is False, and rebinds the
' grid when the vehicle has changed or g_bExpenseLogChange is True, so other forms signal changes
' through those flags. Editing and totals go to shared form instances that are created on first
' use and then reused. Each database access is paired with CloseDatabase in a Finally block, and
' closing only hides the form.
Option Compare Text
Option Explicit On 

Imports System.Data
Imports System.Data.SqlServerCe
Imports HelpEx


Public Class frmExpenseLog
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

    ''' <summary>
    ''' The LogGrid wrapper is built after InitializeComponent, because grdExpense must exist first;
    ''' ProcessCmdKey depends on m_LogGrid being set here.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
        m_LogGrid = New LogGrid(grdExpense)

    End Sub

#End Region

    '   ----------------------------------------------------------------------
    '   Render form

    Private Sub frmExpenseLog_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        '   ----------------------------------------------------------------------
        Me.Text = "Trip Mate"
        '   ----------------------------------------------------------------------
    End Sub

    '   ----------------------------------------------------------------------
    '   New form is displayed

    Private Sub frmExpenseLog_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        '   ----------------------------------------------------------------------
        Static iVehicleID As Integer
        '   ----------------------------------------------------------------------
        If iVehicleID <> g_iVehicleID Or g_bExpenseLoaded = False Then
            ' iVehicleID is Static, so it keeps the vehicle shown at the last activation, and the
            ' test above reloads when that differs or nothing is loaded yet.
            mnuName.Text = "   < " & g_cVehicleName & " >"
            LoadData()
        End If
        ' Rebinding is a separate test, so a change flagged by another form refreshes the grid
        ' without reloading the database.
        If iVehicleID <> g_iVehicleID Or g_bExpenseLogChange = True Then
            grdExpense.DataSource = g_dtExpense
            If g_dtExpense.Rows.Count > 0 Then
                ' The first row is selected only when rows exist, since cell (0, 0) would not
                ' exist in an empty table.
                grdExpense.CurrentCell = New DataGridCell(0, 0)
                grdExpense.Select(0)
            End If
            ' iVehicleID is updated only after both tests have used the old value; updating it
            ' earlier would let the second test miss a vehicle change.
            iVehicleID = g_iVehicleID
            g_bExpenseLogChange = False
        End If
        ' The help topic is set on every activation, so help follows whichever form is in front.
        SetHelp("\Windows\TripMateHelp.htm#ExpenseLog")
        '   ----------------------------------------------------------------------
    End Sub

	'   ----------------------------------------------------------------------
	'   Load data from database into dataset

    Private Sub LoadData()
        '   ----------------------------------------------------------------------
        Static bStyled As Boolean
        ' The previous cursor is restored after the Try, which is always reached because both
        ' Catch blocks handle the error.
        Dim crOriginalCursor As Object
        '   ----------------------------------------------------------------------
        crOriginalCursor = Cursor.Current
        Cursor.Current = Cursors.WaitCursor
        Try
            ' Data loads only if OpenDatabase returns True, but styling and binding still run
            ' either way.
            If OpenDatabase() Then LoadExpenseData()
            ' bStyled is Static, so the table style is added on the first load only and later
            ' loads just rebind.
            If bStyled = False Then
                ' Set up styles
                Dim GridStyle As New DataGridTableStyle
                ' The style applies only if this name matches the bound table's name, and each
                ' column MappingName must match a column of that table.
                GridStyle.MappingName = "ExpenseLog"
                ' Row headers are turned off in the table style too, where this host looks for them.
                GridStyle.RowHeadersVisible = False
                Dim grdColumn As DataGridTextBoxColumn
                ' Date
                grdColumn = New DataGridTextBoxColumn()
                grdColumn.MappingName = "Date"
                grdColumn.HeaderText = "Date"
                ' Column widths are 82 + 87 + 48, which is 217 pixels in all.
                grdColumn.Width = 82
                GridStyle.GridColumnStyles.Add(grdColumn)
                ' Notes
                grdColumn = New DataGridTextBoxColumn()
                grdColumn.MappingName = "Notes"
                grdColumn.HeaderText = "Notes"
                grdColumn.Width = 87
                GridStyle.GridColumnStyles.Add(grdColumn)
                ' Costs
                grdColumn = New DataGridTextBoxColumn()
                ' The Cost column shows the FormatCost column rather than a raw amount.
                grdColumn.MappingName = "FormatCost"
                grdColumn.HeaderText = "Cost"
                grdColumn.Width = 48
                GridStyle.GridColumnStyles.Add(grdColumn)
                Dim fntGrid As New Drawing.Font("Microsoft Sans Serif", 7, FontStyle.Regular)
                With grdExpense
                    .Font = fntGrid
                    .TableStyles.Add(GridStyle)
                    .RowHeadersVisible = False
                    .ReadOnly = True
                End With
                bStyled = True
            End If
            grdExpense.DataSource = g_dtExpense
        Catch ex As SqlCeException
            MessageBox.Show(ex.Message, "Trip Mate")
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Trip Mate")
        Finally
            ' CloseDatabase runs even when OpenDatabase returned False or loading threw.
            CloseDatabase()
        End Try
        Cursor.Current = crOriginalCursor
        '   ----------------------------------------------------------------------
    End Sub

	
    '   ----------------------------------------------------------------------
    '   Keeps the grid working under Mono as rows go in and out, and stops the keys it fails on.

    Private m_LogGrid As LogGrid

    '   ----------------------------------------------------------------------
    '   Highlight current cell selection

    Private Sub grdExpense_CurrentCellChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles grdExpense.CurrentCellChanged
        ' Selecting the current row highlights the whole row whenever the cell moves.
        grdExpense.Select(grdExpense.CurrentRowIndex)
    End Sub

    Private Sub mnuEdit_Popup(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuEdit.Popup
        ' Edit and Remove read the current row, so they are disabled when the table is empty.
        Dim bEnabled As Boolean = (g_dtExpense.Rows.Count > 0)
        mnuEdit_Edit.Enabled = bEnabled
        mnuEdit_Remove.Enabled = bEnabled
    End Sub

    Private Sub mnuEdit_Create_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuEdit_Create.Click
        ' Create passes 0 as the ID, while Edit passes the selected row's ExpenseLogID.
        ExpenseEdit(0)
    End Sub

    Private Sub mnuEdit_Edit_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuEdit_Edit.Click
        ' The grid row index is used directly on g_dtExpense.Rows, so grid order and table order
        ' are taken to be the same.
        ExpenseEdit(g_dtExpense.Rows(grdExpense.CurrentRowIndex)("ExpenseLogID"))
    End Sub

    Private Sub ExpenseEdit(ByVal iExpenseLogID As Integer)
        Cursor.Current = Cursors.WaitCursor
        ' One shared edit form is created on first use and reused, with the ID set before each
        ' Show.
        If g_frmExpenseEdit Is Nothing Then g_frmExpenseEdit = New frmExpenseEdit
        g_frmExpenseEdit.ExpenseLogID = iExpenseLogID
        g_frmExpenseEdit.Show()
        Cursor.Current = Cursors.Default
    End Sub

    Private Sub mnuEdit_Remove_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuEdit_Remove.Click

        If MessageBox.Show("About to remove the selected Expense Log entry." & Chr(13) & "Continue?", "Trip Mate", MessageBoxButtons.OKCancel, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1) = DialogResult.OK Then
            Dim iRow As Integer
            Dim iExpenseLogID As Integer
            Dim cmDeleteExpenseLog As SqlCeCommand
            Try
                Cursor.Current = Cursors.WaitCursor
                ' DoEvents lets the wait cursor appear before the delete starts.
                Application.DoEvents()

                ' Get current selected row and ID
                iRow = grdExpense.CurrentRowIndex
                iExpenseLogID = g_dtExpense.Rows(iRow)("ExpenseLogID")

                ' Remove expense log entry from the database and update datasets
                If OpenDatabase() Then
                    Dim iReturn As Integer
                    cmDeleteExpenseLog = New SqlCeCommand("DELETE FROM ExpenseLog WHERE ExpenseLogID=@ExpenseLogID", g_sqlConn)
                    cmDeleteExpenseLog.Parameters.Add(New SqlCeParameter("@ExpenseLogID", iExpenseLogID))
                    iReturn = cmDeleteExpenseLog.ExecuteNonQuery()
                    ' Exactly one row must be deleted; otherwise Err.Raise goes to the Catch,
                    ' which shows the message and leaves the table row in place.
                    If iReturn <> 1 Then
                        Err.Raise(100, , "Internal error: Expense Log entry could not be deleted.")
                    End If
                    ' AcceptChanges after RemoveAt leaves no pending deleted row in the shared
                    ' table.
                    g_dtExpense.Rows.RemoveAt(iRow)
                    g_dtExpense.AcceptChanges()
                    If g_dtExpense.Rows.Count > 0 Then
                        ' If the last row was removed, the selection moves up one: with 5 rows,
                        ' deleting index 4 leaves 4 rows, and 4 >= 4 gives a new index of 3.
                        If iRow >= g_dtExpense.Rows.Count Then
                            iRow = g_dtExpense.Rows.Count - 1
                        End If
                        grdExpense.CurrentCell = New DataGridCell(iRow, 0)
                        grdExpense.Select(iRow)
                    End If
                End If

            Catch ex As SqlCeException
                MessageBox.Show(ex.Message, "Trip Mate")
            Catch ex As Exception
                MessageBox.Show(ex.Message, "Trip Mate")
            Finally
                CloseDatabase()
                Cursor.Current = Cursors.Default
            End Try
        End If

    End Sub

    '   ----------------------------------------------------------------------
    '   Totals

    Private Sub mnuEdit_Totals_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuEdit_Totals.Click
        '   ----------------------------------------------------------------------
        Cursor.Current = Cursors.WaitCursor
        ' Totals uses the same single shared instance pattern as the edit form.
        If g_frmExpenseTotals Is Nothing Then g_frmExpenseTotals = New frmExpenseTotals
        g_frmExpenseTotals.Show()
        Cursor.Current = Cursors.Default
        '   ----------------------------------------------------------------------
    End Sub

    '   ----------------------------------------------------------------------
    '   HighlightEntry set method
    '       Highlights the particular expense entry specified after an add

    Public WriteOnly Property HighlightEntry() As Integer
        Set(ByVal Value As Integer)
            With grdExpense
                ' Value is a row index; if the grid shows no rows, it is bound again first so a
                ' newly added row can be selected.
                If .VisibleRowCount = 0 Then .DataSource = g_dtExpense
                If .VisibleRowCount > 0 Then
                    .CurrentCell = New DataGridCell(Value, 0)
                    .Select(Value)
                End If
            End With
        End Set
    End Property

    '   ----------------------------------------------------------------------
    '   Keys that the grid fails on under Mono stop here.

    Protected Overrides Function ProcessCmdKey(ByRef msg As Message, ByVal keyData As Keys) As Boolean
        ' Returning True swallows a key that LogGrid stops, so the grid never receives it.
        If m_LogGrid.KeyStops(keyData) Then Return True
        Return MyBase.ProcessCmdKey(msg, keyData)
    End Function

    '   ----------------------------------------------------------------------
    '   Close form

    Private Sub frmExpenseLog_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        '   ----------------------------------------------------------------------
        e.Cancel = True
        ' Closing is cancelled and the form is hidden instead, so the same instance can be shown
        ' again; inpSIP is disabled before the form is hidden.
        Me.inpSIP.Enabled = False
        Me.Hide()
        '   ----------------------------------------------------------------------
    End Sub

End Class
