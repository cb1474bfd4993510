' Edits one expense log record. Setting ExpenseLogID arms a one-time load on the next activation,
' which either reads the record's date, notes and cost or fills blank defaults. Edits to the text
' boxes and date picker set a dirty flag, and the Closing handler checks it before hiding the
' form, which is reused and never actually closed. DoSave validates the fields and writes the
' record with UPDATE or INSERT. It then patches the cached g_dtExpense table in descending date
' order and hands the affected row index to the expense log form. Option Compare Text makes plain
' string equality case-insensitive throughout.
Option Compare Text

Imports OpenNETCF.Windows.Forms
Imports Microsoft.WindowsCE.Forms
Imports HelpEx
Imports System.Data.SqlServerCe

Partial Public Class frmExpenseEdit

    ''' <summary>
    ''' Text box that last got focus, read by the Edit menu; Nothing while no text box has focus.
    ''' </summary>
    Dim m_ctlFocus As TextBox
    ''' <summary>
    ''' Set by any field change and cleared after loading or saving; while set, closing asks whether
    ''' to save.
    ''' </summary>
    Dim m_bDirty As Boolean
    Dim m_iOffsetTop As Integer
    Dim m_bPopSIP As Boolean = False
    ''' <summary>
    ''' Above zero means an existing record to edit; zero or below means a new one, and -1 also
    ''' changes how DoSave reports the result to the log form.
    ''' </summary>
    Dim m_iExpenseLogID As Integer = 0
    ''' <summary>
    ''' Armed by the ExpenseLogID setter and cleared after a successful load, so that re-activation
    ''' does not overwrite edits in progress.
    ''' </summary>
    Dim m_bNewEntry As Boolean = False

    ''' <summary>
    ''' Declared WithEvents so that its ValueChanged event can mark the form dirty.
    ''' </summary>
    Private WithEvents ctlDatePicker As TripMate.DateTimePickerControl.DatePicker

    Public Sub New()
        MyBase.New()

        InitializeComponent()
        ' The picker takes the placeholder label's position, size and parent, and the label is
        ' then removed, so the designer layout decides where it appears.
        ctlDatePicker = New TripMate.DateTimePickerControl.DatePicker
        ctlDatePicker.Location = lblDatePicker.Location
        ctlDatePicker.Size = lblDatePicker.Size
        lblDatePicker.Parent.Controls.Add(ctlDatePicker)
        lblDatePicker.Parent.Controls.Remove(lblDatePicker)
    End Sub

    Private Sub frmExpenseEdit_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Text = "Trip Mate"

        ctlDatePicker.DateFormat = TripMate.DateTimePickerControl.DateTimePickerFormat.Medium
    End Sub

    Private Sub frmExpenseEdit_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        Dim drData As SqlCeDataReader
        Dim sqlData As SqlCeCommand

        ' The load runs only once per ExpenseLogID assignment. If OpenDatabase fails, the flag
        ' stays set and the next activation tries again.
        If m_bNewEntry Then
            Try
                Try
                    ' Both zero and negative IDs show "Create".
                    lblHeading.Text = IIf(m_iExpenseLogID > 0, "Edit", "Create") & " Expense Log Entry"
                    mnuName.Text = "   < " & g_cVehicleName & " >"
                    If OpenDatabase() Then
                        If m_iExpenseLogID > 0 Then
                            sqlData = New SqlCeCommand("SELECT Date,Notes,Cost FROM ExpenseLog WHERE ExpenseLogID=" & m_iExpenseLogID, g_sqlConn)
                            drData = sqlData.ExecuteReader
                            If drData.Read Then
                                With drData
                                    ctlDatePicker.Value = .Item("Date")
                                    txtTime.Text = Format(.Item("Date"), "h:mm tt")
                                    txtNotes.Text = .Item("Notes")
                                    txtCost.Text = Format(.Item("Cost"), "#,##0.00")
                                    .Close()
                                End With
                            Else
                                ' Raised inside the Try, so it ends up in the generic Catch and is
                                ' shown as a message box.
                                Err.Raise(100, , "Internal error: Unable to locate Expense Log entry requested.")
                            End If
                        Else
                            txtNotes.Text = ""
                            ctlDatePicker.Value = Now()
                            txtTime.Text = Format(Now(), "h:mm tt")
                            txtCost.Text = ""
                        End If
                        ' Filling the fields above fires TextChanged and ValueChanged, which set
                        ' the dirty flag, so it is cleared only after all of them are filled.
                        m_bDirty = False
                        m_bNewEntry = False
                    End If
                Catch exe As SqlCeException
                    MessageBox.Show(exe.Message, "Trip Mate")
                Catch ex As Exception
                    MessageBox.Show(ex.Message, "Trip Mate")
                End Try
            Finally
                ' Runs even when OpenDatabase returned False or the load threw an error.
                CloseDatabase()
            End Try
        End If
        SetHelp("\Windows\TripMateHelp.htm#ExpenseEdit")
    End Sub

    ''' <summary>
    ''' Calling Activated twice is harmless because the load is guarded by m_bNewEntry; only the
    ''' help topic is set again.
    ''' </summary>
    Private Sub frmExpenseEdit_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.VisibleChanged
        ' Under Mono a form hidden just after a message box can be shown again without Activated,
        ' so showing the form does the work of Activated as well.
        If Me.Visible Then frmExpenseEdit_Activated(sender, e)
    End Sub

    Private Sub frmExpenseEdit_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles MyBase.Paint
        Dim penBlack As Pen

        penBlack = New Pen(Color.Black)
        With lblHeading
            ' Draws a rule along the bottom edge of the heading label, from its left edge to its
            ' right edge.
            e.Graphics.DrawLine(penBlack, .Left, .Top + .Height, .Left + .Width, .Top + .Height)
        End With
        penBlack.Dispose()
    End Sub

    Private Sub mnuCut_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuEdit_Cut.Click
        ' The Edit menu handlers pass 0 for Cut, 1 for Copy, 2 for Paste and 3 for Clear.
        DoEditMenus(0)
    End Sub

    Private Sub mnuCopy_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuEdit_Copy.Click
        DoEditMenus(1)
    End Sub

    Private Sub mnuPaste_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuEdit_Paste.Click
        DoEditMenus(2)
    End Sub

    Private Sub mnuClear_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuEdit_Clear.Click
        DoEditMenus(3)
    End Sub

    Private Sub mnuEdit_Popup(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuEdit.Popup
        ' The input panel is disabled while the menu is open; refocusing a text box turns it back
        ' on.
        inpSIP.Enabled = False
        SetEditMenus(Me, m_ctlFocus)
    End Sub

    Private Sub butDescription_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butDescription.Click
        Cursor.Current = Cursors.WaitCursor
        ' One notes form is shared and created on first use; it gets a trimmed copy of the current
        ' notes every time it is shown.
        If g_frmExpenseNotes Is Nothing Then
            g_frmExpenseNotes = New frmExpenseNotes
        End If
        g_frmExpenseNotes.txtEntry.Text = txtNotes.Text.Trim
        g_frmExpenseNotes.Show()
        Cursor.Current = Cursors.Default
    End Sub

    Private Sub txtEntry_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles txtCost.TextChanged, txtNotes.TextChanged, txtTime.TextChanged, ctlDatePicker.ValueChanged
        m_bDirty = True
    End Sub

    Private Sub txtEntry_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtCost.GotFocus, txtNotes.GotFocus, txtTime.GotFocus
        ' Records the focused box for SetEditMenus and enables the input panel only while a text
        ' box has focus.
        m_ctlFocus = sender
        inpSIP.Enabled = True
    End Sub

    Private Sub txtEntry_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtCost.LostFocus, txtNotes.LostFocus, txtTime.LostFocus
        m_ctlFocus = Nothing
        inpSIP.Enabled = False
    End Sub

    Private Sub butCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles butCancel.Click
        ' Clearing the flag first stops the Closing handler from offering to save what the user
        ' just cancelled.
        m_bDirty = False
        Me.Close()
    End Sub

    Private Sub frmExpenseEdit_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        Dim bCancel As Boolean

        ' Closing is always cancelled: the form is only hidden, so it and its fields survive for
        ' the next use.
        e.Cancel = True
        inpSIP.Enabled = False
        bCancel = False
        If m_bDirty Then
            Select Case MessageBox.Show("Changes have been made." & vbCr & "Save before closing?", "Trip Mate", MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1)
                Case Windows.Forms.DialogResult.Yes
                    ' A failed save keeps the form visible; DoSave has already shown the error.
                    If Not DoSave() Then
                        bCancel = True
                    End If
                Case Windows.Forms.DialogResult.No
                Case Windows.Forms.DialogResult.Cancel
                    bCancel = True
            End Select
        End If
        If Not bCancel Then
            Me.Hide()
        End If
    End Sub

    Private Function DoSave() As Boolean
        Dim blnSuccess As Boolean
        Dim strError As String
        Dim blnNewEntry As Boolean, blnNewLogEntry As Boolean
        Dim cost As Single
        Dim strDateChanged As String
        Dim dateEntry As Date
        Dim iResult As Integer
        Dim sqlData As SqlCeCommand
        Dim drExpense As DataRow
        Dim bChanged As Boolean
        Dim i As Integer
        Dim iLow As Integer, iHigh As Integer
        Dim objDate As Object

        blnSuccess = False
        strError = ""
        ' Zero or below inserts a new record. An ID of -1 also sets blnNewLogEntry False, so
        ' success raises g_bExpenseLogChange instead of setting a highlight index.
        blnNewEntry = (m_iExpenseLogID <= 0)
        blnNewLogEntry = (m_iExpenseLogID <> -1)
        Try
            Cursor.Current = Cursors.WaitCursor
            ' Each Err.Raise in the checks below jumps to the generic Catch, so its text becomes
            ' strError and is shown in the Finally block.
            If Not IsDate(txtTime.Text) Then
                Err.Raise(100, , "Invalid Time.")
            End If
            If txtNotes.Text = "" Then
                Err.Raise(100, , "Please enter an Expense Note.")
            End If
            If Not IsNumeric(txtCost.Text.Trim) Then
                Err.Raise(100, , "Cost must be a value.")
            End If
            cost = CSng(txtCost.Text.Trim)
            If cost < -99999.99! Or cost > 99999.99! Then
                Err.Raise(100, , "Cost must be an amount in the range -99,999.99 to 99,999.99")
            End If
            If OpenDatabase() Then
                ' The picked day and the typed time are joined as text and parsed in the current
                ' culture. They are then stored as invariant-culture text.
                dateEntry = CDate(ctlDatePicker.Value.ToShortDateString & " " & txtTime.Text)
                ' The timestamp is written as DateChanged and used again below to find the new
                ' row's ID.
                strDateChanged = Now.ToString(System.Globalization.DateTimeFormatInfo.InvariantInfo)
                If Not blnNewEntry Then
                    sqlData = New SqlCeCommand("UPDATE ExpenseLog SET VehicleID=" & g_iVehicleID & ",Date='" & dateEntry.ToString(System.Globalization.DateTimeFormatInfo.InvariantInfo) & "',Notes='" & CorrectSQL(txtNotes.Text.Trim) & "',Cost=@Cost,DateChanged='" & strDateChanged & "' WHERE ExpenseLogID=" & m_iExpenseLogID, g_sqlConn)
                    ' The cost goes in as a parameter, so the device's decimal separator stays out
                    ' of the SQL.
                    sqlData.Parameters.Add(New SqlCeParameter("@Cost", CDec(cost)))
                    iResult = sqlData.ExecuteNonQuery()
                    If iResult <> 1 Then
                        Err.Raise(100, , "Internal error: Expense Log entry could not be saved.")
                    End If
                Else
                    sqlData = New SqlCeCommand("INSERT INTO ExpenseLog (VehicleID,Date,Notes,Cost,DateChanged) VALUES (" & g_iVehicleID & ",'" & dateEntry.ToString(System.Globalization.DateTimeFormatInfo.InvariantInfo) & "','" & CorrectSQL(txtNotes.Text.Trim) & "',@Cost,'" & strDateChanged & "')", g_sqlConn)
                    sqlData.Parameters.Add(New SqlCeParameter("@Cost", CDec(cost)))
                    iResult = sqlData.ExecuteNonQuery()
                    If iResult <> 1 Then
                        Err.Raise(100, , "Internal error: Expense Log entry could not be saved.")
                    End If
                    ' Reads back the ID of the row whose DateChanged equals the timestamp just
                    ' written; a DBNull result leaves the ID unchanged.
                    sqlData = New SqlCeCommand("SELECT ExpenseLogID FROM ExpenseLog WHERE DateChanged='" & strDateChanged & "'", g_sqlConn)
                    If Not IsDBNull(sqlData.ExecuteScalar) Then
                        m_iExpenseLogID = sqlData.ExecuteScalar
                    End If
                End If
                ' If the ID is still zero or below, the same lookup by timestamp is tried once
                ' more.
                If m_iExpenseLogID <= 0 Then
                    sqlData = New SqlCeCommand("SELECT ExpenseLogID FROM ExpenseLog WHERE DateChanged='" & strDateChanged & "'", g_sqlConn)
                    If Not IsDBNull(sqlData.ExecuteScalar) Then
                        m_iExpenseLogID = sqlData.ExecuteScalar
                    End If
                End If
                If Not blnNewEntry Then
                    ' Rows.Find searches the table's primary key. An edited row missing from the
                    ' cache is added to it as if it were new.
                    drExpense = g_dtExpense.Rows.Find(m_iExpenseLogID)
                    If drExpense Is Nothing Then
                        blnNewEntry = True
                    ElseIf drExpense.Item("Date") <> dateEntry Then
                        'Date changed: row has to be removed and re-sorted back in the table
                        drExpense.Delete()
                        ' AcceptChanges after Delete removes the row from the collection for good,
                        ' so the binary search below sees neither it nor its old position.
                        drExpense.AcceptChanges()
                        blnNewEntry = True
                    Else
                        'Date did not change, but other data might have.
                        ' The row keeps its place, so that place is highlighted at the end.
                        i = g_dtExpense.Rows.IndexOf(drExpense)
                        bChanged = False
                        ' Compared exactly, so a change of case alone reaches the list too.
                        If String.CompareOrdinal(drExpense.Item("Notes"), txtNotes.Text.Trim) <> 0 Then
                            drExpense.Item("Notes") = txtNotes.Text.Trim
                            bChanged = True
                        End If
                        ' The displayed cost is compared as the list formats it.
                        If drExpense.Item("FormatCost") <> Format(cost, "#,##0.00") Then
                            drExpense.Item("FormatCost") = Format(cost, "#,##0.00")
                            bChanged = True
                        End If
                        If bChanged Then
                            drExpense.AcceptChanges()
                        End If
                    End If
                End If
                ' Binary search over rows sorted newest first. For example, with dates D5, D3, D1
                ' and an entry D2, i starts at 1 and iLow becomes 2. At i=2, iHigh becomes 1, the
                ' loop ends with i=2, and the result is D5, D3, D2, D1.
                If blnNewEntry Then
                    'Insert the entry into the ExpenseTable in descending order by Date
                    With g_dtExpense
                        iLow = 0
                        iHigh = .Rows.Count - 1
                        i = iLow + (iHigh - iLow) \ 2
                        Do While iLow <= iHigh
                            objDate = .Rows(i).Item("Date")
                            If objDate = dateEntry Then
                                ' An equal date stops the search, and the new row goes in before
                                ' the matching one.
                                Exit Do
                            End If
                            If objDate > dateEntry Then
                                iLow = i + 1
                            ElseIf objDate < dateEntry Then
                                iHigh = i - 1
                            End If
                            ' When the range empties, iHigh is iLow-1 and (−1)\2 truncates to 0,
                            ' so i equals iLow, the insertion point. An empty table gives i=0
                            ' without entering the loop.
                            i = iLow + (iHigh - iLow) \ 2
                        Loop
                    End With
                    drExpense = g_dtExpense.NewRow
                    drExpense.Item("ExpenseLogID") = m_iExpenseLogID
                    drExpense.Item("Date") = dateEntry
                    drExpense.Item("Notes") = txtNotes.Text.Trim
                    drExpense.Item("FormatCost") = Format(cost, "#,##0.00")
                    g_dtExpense.Rows.InsertAt(drExpense, i)
                    ' Accepting changes keeps the in-memory table free of pending edits, as the
                    ' delete path above does.
                    g_dtExpense.AcceptChanges()
                End If
                m_bDirty = False
                blnSuccess = True
            End If
        Catch exe As SqlCeException
            strError = exe.Message
        Catch ex As Exception
            strError = ex.Message
        Finally
            ' Runs after success, validation errors and database errors alike. The message box
            ' comes after the connection is closed.
            CloseDatabase()
            If strError = "" Then
                If blnNewLogEntry Then
                    ' i is the list position found by the search above, or the edited row's own.
                    g_frmExpenseLog.HighlightEntry = i
                Else
                    g_bExpenseLogChange = True
                End If
            Else
                MessageBox.Show(strError, "Trip Mate")
            End If
            Cursor.Current = Cursors.Default
        End Try
        Return blnSuccess
    End Function

    Private Sub butOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles butOK.Click
        If DoSave() Then
            ' On failure the form stays open with the user's input intact.
            Me.Hide()
        End If
    End Sub

    Public Property ExpenseLogID() As Integer
        Get
            Return m_iExpenseLogID
        End Get
        Set(ByVal Value As Integer)
            m_iExpenseLogID = Value
            ' Any assignment, even of the same ID, makes the next activation reload the fields and
            ' discard unsaved edits.
            m_bNewEntry = True
        End Set
    End Property

End Class
