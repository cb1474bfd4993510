Option Compare Text
Option Explicit On

Imports System.Data.SqlServerCe

''' <summary>
''' The current vehicle's trips, newest first, with the totals, create, edit and remove commands.
''' </summary>
Public Class frmTripLog

    Public Sub New()
        MyBase.New()
        InitializeComponent()
        ' The grid is wrapped at construction, so m_LogGrid exists before any key reaches
        ' ProcessCmdKey.
        m_LogGrid = New LogGrid(grdTrip)
    End Sub

    Private Sub frmTripLog_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Text = "Trip Mate"
    End Sub

    Private Sub frmTripLog_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        ' Remembers across activations the vehicle whose trips were last shown; it starts at 0.
        Static iVehicleID As Integer
        ' Reloads when the vehicle changed since the last activation or when g_bTriploaded says
        ' the trip data is not loaded.
        If iVehicleID <> g_iVehicleID Or g_bTriploaded = False Then
            mnuName.Text = "   < " & g_cVehicleName & " >"
            LoadData()
        End If
        ' As in the expense log: rebound and moved to the first row only when the vehicle or the
        ' log changed, so an unchanged log keeps the user's selection.
        If iVehicleID <> g_iVehicleID Or g_bTripLogChange = True Then
            grdTrip.DataSource = g_dtTrip
            ' DataGridCell(0, 0) needs a row, so an empty log is bound without setting a current
            ' cell.
            If g_dtTrip.Rows.Count > 0 Then
                grdTrip.CurrentCell = New DataGridCell(0, 0)
                grdTrip.Select(0)
            End If
            ' After this, an activation with the same vehicle and no log change skips both blocks.
            iVehicleID = g_iVehicleID
            g_bTripLogChange = False
        End If
        HelpEx.SetHelp("\Windows\TripMateHelp.htm#TripLog")
    End Sub

    Private Sub frmTripLog_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles MyBase.Paint
        Dim penBlack As New Pen(Color.Black)
        With lblHeading
            e.Graphics.DrawLine(penBlack, .Left, .Top + .Height, .Left + .Width, .Top + .Height)
        End With
    End Sub

    Private Sub LoadData()
        ' Keeps its value for the form's life, so the table style and its columns are added to the
        ' grid only once.
        Static bHandlers As Boolean
        ' The caller's cursor is put back at the end, after Finally, rather than forced to the
        ' default.
        Dim crOriginalCursor As Cursor = Cursor.Current
        Cursor.Current = Cursors.WaitCursor
        Try
            ' The grid is bound to g_dtTrip further down whether or not the database opened.
            If OpenDatabase() Then LoadTripData()
            If bHandlers = False Then
                Dim GridStyle As New DataGridTableStyle
                ' A DataGrid applies a table style only when its MappingName equals the bound
                ' table's TableName.
                GridStyle.MappingName = "TripLog"
                ' Row headers are turned off in the table style too, where this host looks for them.
                GridStyle.RowHeadersVisible = False
                ' Each row is the data column, its header and its width in pixels; the loop's
                ' bound of 2 matches these three rows.
                Dim acColumns(,) As Object = {{"Date", "Date", 72}, {"LocationFrom", "From", 72}, {"LocationTo", "To", 72}}
                For i As Integer = 0 To 2
                    Dim grdColumn As New DataGridTextBoxColumn()
                    grdColumn.MappingName = acColumns(i, 0)
                    grdColumn.HeaderText = acColumns(i, 1)
                    grdColumn.Width = acColumns(i, 2)
                    GridStyle.GridColumnStyles.Add(grdColumn)
                Next
                With grdTrip
                    .Font = New Drawing.Font("Microsoft Sans Serif", 7, FontStyle.Regular)
                    .TableStyles.Add(GridStyle)
                    .RowHeadersVisible = False
                    .ReadOnly = True
                End With
                bHandlers = True
            End If
            grdTrip.DataSource = g_dtTrip
        Catch ex As SqlCeException
            MessageBox.Show(ex.Message, "Trip Mate")
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Trip Mate")
        Finally
            CloseDatabase()
        End Try
        Cursor.Current = crOriginalCursor
    End Sub

    ' Keeps the grid working under Mono as rows go in and out, and stops the keys it fails on.
    Private m_LogGrid As LogGrid

    Private Sub grdTrip_CurrentCellChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles grdTrip.CurrentCellChanged
        ' Highlights the whole row whenever the current cell moves, so the selection always shows
        ' the row that Edit and Remove act on.
        grdTrip.Select(grdTrip.CurrentRowIndex)
    End Sub

    Private Sub mnuEdit_Popup(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuEdit.Popup
        ' Edit and Remove both index g_dtTrip by the current row, so they are offered only when
        ' there is a row.
        Dim bEnabled As Boolean = g_dtTrip.Rows.Count > 0
        mnuEdit_Edit.Enabled = bEnabled
        mnuEdit_Remove.Enabled = bEnabled
    End Sub

    Private Sub mnuEdit_Totals_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuEdit_Totals.Click
        Cursor.Current = Cursors.WaitCursor
        If g_frmTripTotals Is Nothing Then g_frmTripTotals = New frmTripTotals
        g_frmTripTotals.Show()
        Cursor.Current = Cursors.Default
    End Sub

    Private Sub mnuEdit_Create_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuEdit_Create.Click
        ' -1 asks frmTripEdit for a new trip that is then highlighted here.
        TripEdit(-1)
    End Sub

    Private Sub mnuEdit_Edit_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuEdit_Edit.Click
        ' The grid's current row is used as the index into g_dtTrip's Rows to find the trip's ID.
        TripEdit(g_dtTrip.Rows(grdTrip.CurrentRowIndex)("TripLogID"))
    End Sub

    Private Sub TripEdit(ByVal iTripLogID As Integer)
        Cursor.Current = Cursors.WaitCursor
        If g_frmTripEdit Is Nothing Then g_frmTripEdit = New frmTripEdit
        ' LogID is set before Show so the reused edit form knows which trip to open.
        g_frmTripEdit.LogID = iTripLogID
        g_frmTripEdit.Show()
        Cursor.Current = Cursors.Default
    End Sub

    Private Sub mnuEdit_Remove_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuEdit_Remove.Click
        If MessageBox.Show("About to remove the selected Trip Log entry." & Chr(13) & "Continue?", "Trip Mate", MessageBoxButtons.OKCancel, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1) = DialogResult.OK Then
            Try
                Cursor.Current = Cursors.WaitCursor
                ' Lets the confirmation box disappear and the wait cursor show before the delete
                ' starts.
                Application.DoEvents()
                Dim iRow As Integer = grdTrip.CurrentRowIndex
                If OpenDatabase() Then
                    Dim sqlCmd As New SqlCeCommand("DELETE FROM TripLog WHERE TripLogID=@TripLogID", g_sqlConn)
                    sqlCmd.Parameters.Add(New SqlCeParameter("@TripLogID", g_dtTrip.Rows(iRow)("TripLogID")))
                    If sqlCmd.ExecuteNonQuery() <> 1 Then
                        Err.Raise(100, , "Internal error: Trip Log entry could not be deleted.")
                    End If
                    ' The local row is removed only after exactly one database row was deleted,
                    ' and AcceptChanges leaves the table with no pending row states.
                    g_dtTrip.Rows.RemoveAt(iRow)
                    g_dtTrip.AcceptChanges()
                    If g_dtTrip.Rows.Count > 0 Then
                        ' The selection stays at the same position or moves to the new last row:
                        ' deleting row 4 of 5 leaves 4 rows, so iRow 4 becomes 3.
                        If iRow >= g_dtTrip.Rows.Count Then iRow = g_dtTrip.Rows.Count - 1
                        grdTrip.CurrentCell = New DataGridCell(iRow, 0)
                        grdTrip.Select(iRow)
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

    ''' <summary>
    ''' Highlights the trip at this list position after frmTripEdit saved it; -1 when the trip was
    ''' changed in place and the selection stays.
    ''' </summary>
    Public WriteOnly Property HighlightEntry() As Integer
        Set(ByVal Value As Integer)
            With grdTrip
                ' An empty grid is rebound first, so the first trip added to an empty log can be
                ' shown and selected.
                If .VisibleRowCount = 0 Then .DataSource = g_dtTrip
                ' A negative Value leaves the current selection alone.
                If .VisibleRowCount > 0 And Value >= 0 Then
                    .CurrentCell = New DataGridCell(Value, 0)
                    .Select(Value)
                End If
            End With
        End Set
    End Property

    ' Keys that the grid fails on under Mono stop here.
    Protected Overrides Function ProcessCmdKey(ByRef msg As Message, ByVal keyData As Keys) As Boolean
        ' Returning True marks the key as handled, so it goes no further.
        If m_LogGrid.KeyStops(keyData) Then Return True
        Return MyBase.ProcessCmdKey(msg, keyData)
    End Function

    Private Sub frmTripLog_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        e.Cancel = True
        ' The input panel is put away and the form only hidden, so its grid and binding are reused
        ' next time.
        inpSIP.Enabled = False
        Me.Hide()
    End Sub

End Class
