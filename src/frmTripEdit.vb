' Lets the user create a trip log entry or edit an existing one, then validates it and writes it
' to the SQL CE database. Setting LogID marks the form for loading, and the next Activated or
' VisibleChanged fills the controls once and clears that mark. Edits set m_bDirty. OK saves
' through DoSave, Cancel discards, and Closing offers to save when there are unsaved changes. The
' form is only ever hidden, never disposed. A save also raises the vehicle's odometer when needed
' and keeps the cached g_dtTrip table in date order, newest first.
Option Compare Text
Option Explicit On
Option Strict Off

Imports System.ComponentModel
Imports System.Data.SqlServerCe
Imports Microsoft.WindowsCE.Forms
Imports TripMate.DateTimePickerControl

' ************************************************************************************************
'
' Trip Mate:	Mileage tracking software for mobile devices.
' Comments:		This form is used to enter new trip or edit a logged trip
'
' ************************************************************************************************
Public Class frmTripEdit

    ''' <summary>
    ''' Swaps the designer's placeholder label for a DatePicker with the same bounds and the same
    ''' parent container, so the layout is kept.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
        ctlDatePicker = New DatePicker
        ctlDatePicker.Location = lblDatePicker.Location
        ctlDatePicker.Size = lblDatePicker.Size
        lblDatePicker.Parent.Controls.Add(ctlDatePicker)
        ' The label is removed only after the picker has read its location and size and joined the
        ' same parent.
        lblDatePicker.Parent.Controls.Remove(lblDatePicker)

    End Sub

    ''' <summary>
    ''' Declared WithEvents so its ValueChanged event can appear in the Handles clause of
    ''' txtEntry_TextChanged.
    ''' </summary>
    Private WithEvents ctlDatePicker As DatePicker

    ' ********************************************************************************************
    '
    ' Constants and variables
    '
    ' ********************************************************************************************
    Private m_ctlFocus As TextBox       ' Holds the current input control with the focus
    ''' <summary>
    ''' Set by any TextChanged or ValueChanged handler and cleared after a load, a successful save
    ''' or Cancel. Closing reads it to decide whether to prompt.
    ''' </summary>
    Private m_bDirty As Boolean         ' Flag to keep track if data is dirty
    Private m_iOffsetTop As Integer     ' Offset of Form from the top of the screen
    Private m_bPopSIP As Boolean = False
    ''' <summary>
    ''' Greater than zero means an existing TripLogID to edit. Zero or -1 means a new entry. After
    ''' an insert it holds the new row's ID.
    ''' </summary>
    Private m_iTripLogID As Integer = -1    ' Current record
    ''' <summary>
    ''' Set by the LogID setter and cleared only after a successful load, so a later reactivation
    ''' (for example after the locations form closes) does not overwrite the user's edits.
    ''' </summary>
    Private m_bNewEntry As Boolean = False  ' True if new entry to process (false if recover instance)


    ' ********************************************************************************************
    '
    ' Sub:          frmTripEdit_Load
    ' Purpose:      Basic form set up
    ' Arguments:    Standard Vb form
    ' Returns:      Nothing
    '
    ' ********************************************************************************************
    Private Sub frmTripEdit_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load

        Me.Text = "Trip Mate"

        ' Date
        ctlDatePicker.DateFormat = DateTimePickerFormat.Medium

    End Sub

    ' ********************************************************************************************
    '
    ' Sub:          frmTripEdit_Activated
    ' Arguments:    Standard .NET
    ' Returns:      Nothing
    '
    ' ********************************************************************************************
    Private Sub frmTripEdit_Activated(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Activated

        Dim cmdSql As SqlCeCommand
        Dim dtrReader As SqlCeDataReader
        Dim sqlcEx As SqlCeException
        Dim ex As Exception

        If m_bNewEntry Then

            Try

                ' IIf returns an Object, and concatenation gives either "Edit Log Entry" or
                ' "Create Log Entry".
                lblHeading.Text = IIf(m_iTripLogID > 0, "Edit", "Create") & " Log Entry"

                mnuName.Text = "   < " & g_cVehicleName & " >"

                ' When the database cannot be opened, nothing is loaded and m_bNewEntry stays
                ' True, so the next activation tries again. Finally still calls CloseDatabase.
                If OpenDatabase() Then

                    If m_iTripLogID > 0 Then
                        'Populate form with existing log entry
                        cmdSql = New SqlCeCommand _
                        ("SELECT Date,LocationFrom,LocationTo,Notes,BusinessUse,Start,Finish FROM TripLog " & _
                          "WHERE TripLogID=" & CStr(m_iTripLogID), g_sqlConn)
                        dtrReader = cmdSql.ExecuteReader()

                        ' A missing row raises an error that the general Catch shows as a message.
                        ' m_bNewEntry then stays set and the reader is not closed on that path.
                        If dtrReader.Read() Then
                            With dtrReader
                                chkBusUse.Checked = .Item("BusinessUse")
                                ' Concatenating with an empty string turns a null Notes value into
                                ' an empty string. The other columns are assigned directly.
                                txtNotes.Text = "" & .Item("Notes")
                                ctlDatePicker.Value = .Item("Date")
                                ' The Date column holds both date and time. The picker shows the
                                ' date, this box shows the time (for example "3:05 PM"), and
                                ' DoSave joins them again.
                                txtTime.Text = Format(.Item("Date"), "h:mm tt")
                                txtFrom.Text = .Item("LocationFrom")
                                txtTo.Text = .Item("LocationTo")
                                ' Mileage is shown with one decimal and group separators, so
                                ' 12345.67 displays as "12,345.7".
                                txtMileageStart.Text = Format(.Item("Start"), "#,##0.0")
                                txtMileageFinish.Text = Format(.Item("Finish"), "#,##0.0")
                                .Close()
                            End With
                        Else
                            Err.Raise(100, , "Internal error: Unable to locate Trip Log entry requested.")
                        End If

                    Else

                        ' Get last record details to populate
                        If Not g_bTriploaded Then LoadTripData()
                        ' g_dtTrip is ordered newest first, so row 0 is the latest trip. A new
                        ' entry starts where that trip ended and copies its business-use setting.
                        With g_dtTrip
                            If (.Rows.Count > 0) Then
                                txtFrom.Text = .Rows(0)("LocationTo")
                                chkBusUse.Checked = .Rows(0)("BusinessUse")

                            Else
                                txtFrom.Text = ""
                                ' With no trips cached, business use falls back to the global
                                ' default.
                                chkBusUse.Checked = g_bBusinessUse
                            End If
                        End With

                        ' Get Current Odometer reading
                        cmdSql = New SqlCeCommand("SELECT Odometer FROM Vehicle WHERE VehicleID=" & g_iVehicleID, g_sqlConn)
                        ' A new trip's Start is the vehicle's current odometer. Finish is left
                        ' blank for the user to fill in.
                        txtMileageStart.Text = Format(cmdSql.ExecuteScalar(), "#,##0.0")
                        txtNotes.Text = ""
                        ctlDatePicker.Value = Now()
                        txtTime.Text = Format(Now(), "h:mm tt")
                        txtTo.Text = ""
                        txtMileageFinish.Text = ""

                    End If

                    ' Filling the controls fires the TextChanged handlers, which set m_bDirty and
                    ' may set the difference. Resetting both here keeps the load itself from
                    ' counting as a change.
                    lblDifference.Text = ""
                    m_bDirty = False
                    m_bNewEntry = False
                End If

            Catch sqlcEx
                MessageBox.Show(sqlcEx.Message, "Trip Mate")
            Catch ex
                MessageBox.Show(ex.Message, "Trip Mate")
            Finally
                CloseDatabase()
            End Try
        End If

        ' The help topic is set on every activation, whether or not data was loaded.
        HelpEx.SetHelp("\Windows\TripMateHelp.htm#TripEdit")

    End Sub

    ' ********************************************************************************************
    '
    ' Sub:          frmTripEdit_VisibleChanged
    ' Purpose:      Under Mono a form hidden just after a message box can be shown again without
    '               Activated, so showing the form does the work of Activated as well.
    '
    ' ********************************************************************************************
    Private Sub frmTripEdit_VisibleChanged(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.VisibleChanged
        ' Calling the Activated handler directly is harmless when repeated, because the
        ' m_bNewEntry guard makes the load run only once per LogID assignment.
        If Me.Visible Then frmTripEdit_Activated(sender, e)
    End Sub

    ' ********************************************************************************************
    '
    ' Sub:          frmTripEdit_Paint
    ' Purpose:      Puts a line under a control to give the illusion of a heading.
    ' Arguments:    Standard Vb paint event
    ' Returns:      Nothing
    '
    ' ********************************************************************************************
    Private Sub frmTripEdit_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles MyBase.Paint
        ' Draws a one-pixel line along the bottom edge of lblHeading, as wide as the label. The
        ' pen is created and disposed on each paint.
        Dim myPen As New Pen(Color.Black)

        With lblHeading
            e.Graphics.DrawLine(myPen, .Left, .Top + .Height, .Left + .Width, .Top + .Height)
        End With
        myPen.Dispose()
    End Sub

#Region " Context Menu Events "

    ''' <summary>
    ''' Each edit menu item passes its own code to the shared DoEditMenus: 0 for cut, 1 for copy, 2
    ''' for paste and 3 for clear.
    ''' </summary>
    Private Sub mnuCut_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuEdit_Cut.Click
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
        ' The input panel is disabled before the menu opens. SetEditMenus receives the focused
        ' text box, which is Nothing when no text box has focus.
        inpSIP.Enabled = False
        SetEditMenus(Me, m_ctlFocus)
    End Sub

#End Region

#Region " Selection Button's Events "

    Private Sub butSelFrom_Click(ByVal sender As Object, ByVal e As EventArgs) Handles butSelFrom.Click
        SelectButton("From", txtFrom.Text.Trim)
    End Sub
    Private Sub butSelTo_Click(ByVal sender As Object, ByVal e As EventArgs) Handles butSelTo.Click
        SelectButton("To", txtTo.Text.Trim)
    End Sub

    ''' <summary>
    ''' One global locations form is created on first use and reused after that. Target names the
    ''' field being chosen ("From" or "To") and Value passes that field's current trimmed text.
    ''' </summary>
    Private Sub SelectButton(ByVal cTarget As String, ByVal cValue As String)

        Cursor.Current = Cursors.WaitCursor

        If g_frmTripLocations Is Nothing Then g_frmTripLocations = New frmTripLocations

        g_frmTripLocations.Target = cTarget
        g_frmTripLocations.Value = cValue
        ' Show is not modal and returns at once. The wait cursor only covers creating and showing
        ' the form.
        g_frmTripLocations.Show()

        Cursor.Current = Cursors.Default

    End Sub

#End Region

#Region " Text Control Events "

    ''' <summary>
    ''' A single handler covers the free-text boxes and the date picker. Any change to them marks
    ''' the entry dirty.
    ''' </summary>
    Private Sub txtEntry_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles txtTime.TextChanged, txtFrom.TextChanged, txtTo.TextChanged, txtNotes.TextChanged, ctlDatePicker.ValueChanged
        m_bDirty = True
    End Sub

    Private Sub txtEntry_GotFocus(ByVal sender As Object, ByVal e As EventArgs) Handles txtTime.GotFocus, txtFrom.GotFocus, txtTo.GotFocus, txtNotes.GotFocus
        ' sender is stored as the TextBox with focus, for the edit menu to act on.
        m_ctlFocus = sender
        inpSIP.Enabled = True
    End Sub

    Private Sub txtEntry_LostFocus(ByVal sender As Object, ByVal e As EventArgs) Handles txtTime.LostFocus, txtFrom.LostFocus, txtTo.LostFocus, txtNotes.LostFocus
        ' Clearing the field on focus loss means the edit menu sees Nothing when no text box is
        ' active.
        m_ctlFocus = Nothing
        inpSIP.Enabled = False
    End Sub

    Private Sub txtMileage_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles txtMileageStart.TextChanged, txtMileageFinish.TextChanged

        ' The difference is only recalculated when both readings parse. Otherwise the last shown
        ' value stays. For example, Start "12,345.0" and Finish "12,400.5" display "55.1".
        If IsNumeric(txtMileageStart.Text.Trim) And IsNumeric(txtMileageFinish.Text.Trim) Then
            lblDifference.Text = Format(CSng(txtMileageFinish.Text.Trim) - CSng(txtMileageStart.Text.Trim), "#,##0.0")
        End If

        ' The entry is marked dirty even when a reading is not numeric.
        m_bDirty = True

    End Sub

    Private Sub txtMileage_GotFocus(ByVal sender As Object, ByVal e As EventArgs) Handles txtMileageStart.GotFocus, txtMileageFinish.GotFocus
        m_ctlFocus = sender
        m_bPopSIP = True
        inpSIP.Enabled = True
    End Sub

    Private Sub txtMileage_LostFocus(ByVal sender As Object, ByVal e As EventArgs) Handles txtMileageStart.LostFocus, txtMileageFinish.LostFocus
        m_ctlFocus = Nothing
        inpSIP.Enabled = False
        m_bPopSIP = False
    End Sub

#End Region

#Region " Form OK / Cancel Events "

    ' ********************************************************************************************
    '
    ' Sub:          butCancel_Click
    ' Purpose:      Close down form without saving and without checking for dirty
    ' Arguments:    Standard event arguments
    ' Returns:      Nothing
    '
    ' ********************************************************************************************
    Private Sub butCancel_Click(ByVal sender As Object, ByVal e As EventArgs) Handles butCancel.Click
        ' Clearing the flag means no save prompt appears, and Hide does not go through Closing.
        m_bDirty = False
        Me.Hide()
    End Sub

    ' ********************************************************************************************
    '
    ' Sub:          frmTripEdit_Closing
    ' Purpose:      Check user wants to save changes if dirty
    ' Arguments:    Standard event arguments
    ' Returns:      Nothing
    '
    ' ********************************************************************************************
    Private Sub frmTripEdit_Closing(ByVal sender As Object, ByVal e As CancelEventArgs) Handles MyBase.Closing

        Dim iRet As Integer
        Dim bCancel As Boolean = False

        ' Closing is always cancelled, so the form is never disposed. It is hidden instead, unless
        ' the user chooses Cancel or the save fails, in which case it stays open.
        e.Cancel = True
        inpSIP.Enabled = False

        If m_bDirty Then

            ' Chr(13) puts the question on a second line.
            iRet = MessageBox.Show("Changes have been made." & Chr(13) & _
                                   "Save before closing?", "Trip Mate", _
                                   MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1)
            Select Case iRet
                Case DialogResult.Yes
                    ' A failed save has already shown its own message and leaves the form open so
                    ' the input can be corrected.
                    If Not DoSave() Then
                        bCancel = True
                    End If
                ' Choosing No hides the form without saving. m_bDirty stays set until the next
                ' load resets it.
                Case DialogResult.No        ' Do nothing
                Case DialogResult.Cancel    ' Mark for Cancel
                    bCancel = True
            End Select

        End If

        If Not bCancel Then
            Me.Hide()
        End If

    End Sub

    ''' <summary>
    ''' Assigning any value, even the current one, sets m_bNewEntry, so the next activation reloads
    ''' the form. Set it before showing the form.
    ''' </summary>
    Public Property LogID() As Integer
        Get
            Return m_iTripLogID
        End Get
        Set(ByVal Value As Integer)
            m_iTripLogID = Value
            m_bNewEntry = True
        End Set
    End Property

    Private Sub butOK_Click(ByVal sender As Object, ByVal e As EventArgs) Handles butOK.Click

        ' The form is hidden only when the save succeeds. On failure it stays open with the user's
        ' input intact.
        If DoSave() Then
            Me.Hide()
        End If

    End Sub

    ''' <summary>
    ''' Validates the input, inserts or updates the TripLog row, raises the vehicle odometer if
    ''' needed, then updates the g_dtTrip cache in place or inserts a row in date order. Every
    ''' Err.Raise and SQL error ends in one message box in Finally. Returns True only when all steps
    ''' complete.
    ''' </summary>
    Private Function DoSave() As Boolean

        Dim bRet As Boolean = False
        Dim cErr As String = ""
        ' An ID above zero means update, and -1 or 0 means insert. The trip log passes -1 or an
        ' ID, the main screen's Add to Log 0, and that choice selects between the two notices in
        ' Finally.
        Dim bFirstEntry As Boolean = (m_iTripLogID <= 0)
        Dim bFromTripLog As Boolean = (m_iTripLogID <> 0)
        Dim dtDate As Date
        Dim fNewOdo, fStart, fFinish As Single
        Dim cMyError As String
        Dim cmdSql As SqlCeCommand
        Dim dtrRow As DataRow
        Dim iRows As Integer
        Dim cTimeStamp As String
        Dim sqlcEx As SqlCeException
        Dim ex As Exception
        ' It stays -1 when the cached row is updated in place rather than inserted.
        Dim iListSearchIndex As Integer = -1    ' Default, to prevent bad call to Log History from occuring

        Try
            Cursor.Current = Cursors.WaitCursor

            ' The leading carriage return puts this text on a line below the label caption, for
            ' example "Start" and then "A positive value must be entered.".
            cMyError = ControlChars.Cr & "A positive value must be entered."

            ' Do integrity checks on data entered
            If Not IsDate(txtTime.Text) Then Err.Raise(100, , "Invalid Time.")
            If txtFrom.Text.Trim = "" Then Err.Raise(100, , "From location is missing.")
            If txtTo.Text.Trim = "" Then Err.Raise(100, , "To location is missing.")

            ' IsNumeric runs before CSng so that the conversion cannot throw. A zero or negative
            ' reading is rejected next.
            If Not IsNumeric(txtMileageStart.Text.Trim) Then Err.Raise(100, , lblStart.Text & cMyError)
            fStart = CSng(txtMileageStart.Text.Trim)
            If fStart <= 0 Then Err.Raise(100, , lblStart.Text & cMyError)

            If Not IsNumeric(txtMileageFinish.Text.Trim) Then Err.Raise(100, , lblFinish.Text & cMyError)
            fFinish = CSng(txtMileageFinish.Text.Trim)
            If fFinish <= 0 Then Err.Raise(100, , lblFinish.Text & cMyError)

            ' Equal readings pass, so a zero-length trip is allowed.
            If fFinish < fStart Then Err.Raise(100, , "Finish mileage cannot be less than Start mileage.")

            If OpenDatabase() Then

                ' Setup variables for processing
                dtDate = CDate(ctlDatePicker.Value.ToShortDateString & " " & txtTime.Text.Trim)
                ' The timestamp is written to DateChanged, and after an insert it is used to find
                ' the new row again.
                cTimeStamp = Now.ToString(System.Globalization.DateTimeFormatInfo.InvariantInfo)

                ' Build SQL as required
                If Not bFirstEntry Then     ' Update existing entry
                    ' Dates go into the SQL in the invariant format and the readings as parameters,
                    ' so the text does not depend on the device's regional settings.
                    cmdSql = New SqlCeCommand("UPDATE TripLog SET VehicleID=" & g_iVehicleID & _
                                            ",Date='" & dtDate.ToString(System.Globalization.DateTimeFormatInfo.InvariantInfo) & _
                                            "',LocationFrom=@LocationFrom" & _
                                            ",LocationTo=@LocationTo" & _
                                            ",Notes=@Notes" & _
                                            ",BusinessUse=" & CStr(IIf(chkBusUse.Checked, "1", "0")) & _
                                            ",Start=@Start" & _
                                            ",Finish=@Finish" & _
                                            ",DateChanged='" & cTimeStamp & "'" & _
                                            " WHERE TripLogID=" & m_iTripLogID, _
                                            g_sqlConn)
                    ' Text values and readings are passed as parameters. The Single readings are
                    ' converted to Decimal first.
                    cmdSql.Parameters.Add(New SqlCeParameter("@LocationFrom", txtFrom.Text.Trim))
                    cmdSql.Parameters.Add(New SqlCeParameter("@LocationTo", txtTo.Text.Trim))
                    cmdSql.Parameters.Add(New SqlCeParameter("@Notes", txtNotes.Text.Trim))
                    cmdSql.Parameters.Add(New SqlCeParameter("@Start", CDec(fStart)))
                    cmdSql.Parameters.Add(New SqlCeParameter("@Finish", CDec(fFinish)))
                    iRows = cmdSql.ExecuteNonQuery()
                    ' Exactly one row must change. Zero means no row has that TripLogID.
                    If iRows <> 1 Then Err.Raise(100, , "Internal error: Log entry could not be saved.")
                Else                        ' Create new entry: Everything new
                    cmdSql = New SqlCeCommand("INSERT INTO TripLog (VehicleID,Date,LocationFrom,LocationTo,Notes,BusinessUse,Start,Finish,DateChanged) VALUES (" & _
                                            g_iVehicleID & ",'" & dtDate.ToString(System.Globalization.DateTimeFormatInfo.InvariantInfo) & _
                                            "',@LocationFrom" & _
                                            ",@LocationTo" & _
                                            ",@Notes" & _
                                            "," & CStr(IIf(chkBusUse.Checked, "1", "0")) & _
                                            ",@Start" & _
                                            ",@Finish" & _
                                            ",'" & cTimeStamp & "')", g_sqlConn)
                    cmdSql.Parameters.Add(New SqlCeParameter("@LocationFrom", txtFrom.Text.Trim))
                    cmdSql.Parameters.Add(New SqlCeParameter("@LocationTo", txtTo.Text.Trim))
                    cmdSql.Parameters.Add(New SqlCeParameter("@Notes", txtNotes.Text.Trim))
                    cmdSql.Parameters.Add(New SqlCeParameter("@Start", CDec(fStart)))
                    cmdSql.Parameters.Add(New SqlCeParameter("@Finish", CDec(fFinish)))
                    iRows = cmdSql.ExecuteNonQuery()
                    If iRows <> 1 Then Err.Raise(100, , "Internal error: Log entry could not be saved.")

                    ' The INSERT returns no ID, so the new row is found by the DateChanged value
                    ' just written. After this, m_iTripLogID holds the new ID, and a second save
                    ' from the same form updates that row.
                    cmdSql = New SqlCeCommand("SELECT TripLogID FROM TripLog WHERE DateChanged='" & cTimeStamp & "'", g_sqlConn)
                    If Not IsDBNull(cmdSql.ExecuteScalar()) Then m_iTripLogID = CInt(cmdSql.ExecuteScalar())
                End If

                ' Update vehicle with new odometer entry
                fNewOdo = 0
                ' The odometer is only ever raised. With an odometer of 12,400.0, editing an older
                ' trip that finished at 12,350.0 leaves it alone, while a trip finishing at
                ' 12,455.5 sets it to 12,455.5. A null odometer counts as 0.
                cmdSql = New SqlCeCommand("SELECT Odometer FROM Vehicle WHERE VehicleID=" & g_iVehicleID, g_sqlConn)
                If Not IsDBNull(cmdSql.ExecuteScalar()) Then
                    fNewOdo = CSng(cmdSql.ExecuteScalar())
                End If

                If fFinish > fNewOdo Then
                    cmdSql = New SqlCeCommand("UPDATE Vehicle SET Odometer=@Odometer" & _
                                            ",DateChanged='" & Now.ToString(System.Globalization.DateTimeFormatInfo.InvariantInfo) & "'" & _
                                            " WHERE VehicleID=" & g_iVehicleID, g_sqlConn)
                    cmdSql.Parameters.Add(New SqlCeParameter("@Odometer", CDec(fFinish)))
                    iRows = cmdSql.ExecuteNonQuery()
                    If iRows <> 1 Then Err.Raise(100, , "Internal error: Odometer could not be saved.")
                End If

                ' Update dataset with changes
                If Not bFirstEntry Then 'It is an update, check if there is a change
                    Dim dtrRowExisting As DataRow
                    Dim bRowChanged As Boolean

                    ' The row is looked up by primary key using the trip's ID. If it is not
                    ' cached, the row is added as though it were new.
                    dtrRowExisting = g_dtTrip.Rows.Find(m_iTripLogID)

                    If dtrRowExisting Is Nothing Then
                        bFirstEntry = True
                    Else

                        ' A changed date can move the trip's position in the list, so the row is
                        ' removed and reinserted. AcceptChanges after Delete takes it out of the
                        ' table at once, so the search below sees the right indexes.
                        If dtDate <> dtrRowExisting("Date") Then
                            'Date changed - Delete the record
                            dtrRowExisting.Delete()
                            dtrRowExisting.AcceptChanges()
                            bFirstEntry = True    'Reinsert to dataset at correct place
                        Else
                            'Update the values only
                            bRowChanged = False
                            ' Only these three cached fields are compared and copied. Other
                            ' changed values reach the list only through the reinsert path. The
                            ' locations are compared exactly, so a change of case alone counts.
                            If String.CompareOrdinal(dtrRowExisting("LocationFrom"), txtFrom.Text.Trim) <> 0 Then
                                dtrRowExisting("LocationFrom") = txtFrom.Text.Trim
                                bRowChanged = True
                            End If
                            If String.CompareOrdinal(dtrRowExisting("LocationTo"), txtTo.Text.Trim) <> 0 Then
                                dtrRowExisting("LocationTo") = txtTo.Text.Trim
                                bRowChanged = True
                            End If
                            ' This is a late-bound comparison of the stored Object with the
                            ' checkbox's Boolean.
                            If dtrRowExisting("BusinessUse") <> chkBusUse.Checked Then
                                dtrRowExisting("BusinessUse") = chkBusUse.Checked
                                bRowChanged = True
                            End If
                            If bRowChanged Then
                                ' AcceptChanges keeps the cached row from being left in the
                                ' modified state.
                                dtrRowExisting.AcceptChanges()
                            End If

                        End If

                    End If
                End If

                ' Binary search over rows ordered newest first, so a row with a later date sends
                ' the search to higher indexes. For dates Mar 5, Mar 3, Mar 1 and a new date of
                ' Mar 2: mid 1 (Mar 3 is later) gives low 2, then mid 2 (Mar 1 is earlier) gives
                ' high 1, and mid is 2 + (-1 \ 2) = 2. The row is inserted at 2. An empty table
                ' gives index 0. An equal date stops the search there, and the new row goes before
                ' the match.
                If bFirstEntry Then
                    ' Find date to insert row into dataset
                    Dim iLow As Integer = 0
                    Dim iHigh As Integer
                    Dim dtCurr As Object
                    With g_dtTrip

                        iHigh = .Rows.Count - 1
                        iListSearchIndex = iLow + (iHigh - iLow) \ 2

                        Do While iLow <= iHigh
                            dtCurr = .Rows(iListSearchIndex)("Date")
                            ' Select Case compares the Object value with dtDate through late
                            ' binding.
                            Select Case dtCurr
                                Case dtDate
                                    Exit Do
                                Case Is > dtDate
                                    iLow = iListSearchIndex + 1
                                Case Is < dtDate
                                    iHigh = iListSearchIndex - 1
                            End Select
                            iListSearchIndex = iLow + (iHigh - iLow) \ 2
                        Loop
                    End With

                    ' Create row for entry
                    dtrRow = g_dtTrip.NewRow()

                    ' Modify row and insert according to date
                    dtrRow.Item("TripLogID") = m_iTripLogID
                    ' Only these five columns are filled, matching what the cache holds.
                    dtrRow.Item("Date") = dtDate
                    dtrRow.Item("LocationFrom") = txtFrom.Text.Trim
                    dtrRow.Item("LocationTo") = txtTo.Text.Trim
                    dtrRow.Item("BusinessUse") = chkBusUse.Checked
                    g_dtTrip.Rows.InsertAt(dtrRow, iListSearchIndex)
                    ' Accepting the whole table leaves the inserted row unchanged and keeps no
                    ' pending edits.
                    g_dtTrip.AcceptChanges()
                End If

                ' The dirty flag is cleared only after the database and the cache are both
                ' updated.
                m_bDirty = False
                bRet = True
            End If

        Catch sqlcEx
            cErr = sqlcEx.Message
        Catch ex
            cErr = ex.Message
        Finally
            CloseDatabase()
            If cErr = "" Then
                ' When the form was opened from the main screen (ID 0), a global flag reports the
                ' change. Otherwise the trip log receives the index of the inserted row, or -1
                ' after an in-place update.
                If Not bFromTripLog Then
                    g_bTripLogChange = True
                Else
                    g_frmTripLog.HighlightEntry = iListSearchIndex
                End If
            Else
                MessageBox.Show(cErr, "Trip Mate")
            End If

            Cursor.Current = Cursors.Default
        End Try

        ' Returns False after any error, and callers then keep the form open.
        Return bRet

    End Function

#End Region

End Class
