Option Compare Text
Option Explicit On

Imports System.Data.SqlServerCe

''' <summary>
''' Lists the vehicles by name, adds one, and makes the chosen one the vehicle in use.
''' </summary>
Public Class frmVehicle

    ''' <summary>
    ''' The name box while it has focus, or Nothing; passed to SetEditMenus.
    ''' </summary>
    Private m_ctlFocus As TextBox

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    Private Sub frmVehicle_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Text = "Trip Mate"
    End Sub

    Private Sub frmVehicle_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        mnuName.Text = "   < " & g_cVehicleName & " >"
        ' The list is refilled on each activation so new vehicles appear and the vehicle in use is
        ' preselected.
        FillList(g_iVehicleID)
        HelpEx.SetHelp("\Windows\TripMateHelp.htm#Vehicle")
    End Sub

    Private Sub frmVehicle_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles MyBase.Paint
        Dim penBlack As New Pen(Color.Black)
        With lblHeading
            e.Graphics.DrawLine(penBlack, .Left, .Top + .Height, .Left + .Width, .Top + .Height)
        End With
    End Sub

    ''' <summary>
    ''' Fills the list with the vehicles by name and selects the one with the given ID.
    ''' </summary>
    Private Sub FillList(ByVal iSelectID As Integer)
        Try
            If OpenDatabase() Then
                Dim dtVehicle As New DataTable
                ' Each call fills a new DataTable, which replaces the list's previous data source.
                Dim da As New SqlCeDataAdapter("SELECT VehicleID,Name FROM Vehicle ORDER BY Name", g_sqlConn)
                da.Fill(dtVehicle)
                ' DisplayMember and ValueMember are set before DataSource, so the list shows names
                ' and SelectedValue gives the VehicleID.
                lstVehicles.DisplayMember = "Name"
                lstVehicles.ValueMember = "VehicleID"
                lstVehicles.DataSource = dtVehicle
                ' Cleared, then the loop selects the row whose ID matches; with no match the list
                ' stays unselected and Select is disabled.
                lstVehicles.SelectedIndex = -1
                For i As Integer = 0 To dtVehicle.Rows.Count - 1
                    If dtVehicle.Rows(i)("VehicleID") = iSelectID Then lstVehicles.SelectedIndex = i
                Next
                butSelect.Enabled = lstVehicles.SelectedIndex >= 0
            End If
        Catch ex As SqlCeException
            MessageBox.Show(ex.Message, "Trip Mate")
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Trip Mate")
        Finally
            CloseDatabase()
        End Try
    End Sub

    Private Sub lstVehicles_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstVehicles.SelectedIndexChanged
        ' Select needs a chosen row, because butSelect_Click reads SelectedValue.
        butSelect.Enabled = lstVehicles.SelectedIndex >= 0
    End Sub

    Private Sub butAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butAdd.Click
        Dim cName As String = txtName.Text.Trim
        ' Stays 0 unless the whole add succeeds; it is tested after Finally, so FillList opens its
        ' own connection after this one is closed.
        Dim iVehicleID As Integer = 0
        Dim sqlCmd As SqlCeCommand
        Try
            Cursor.Current = Cursors.WaitCursor
            ' A blank name raises an error that the Catch below shows, before the database is
            ' opened.
            If cName = "" Then Err.Raise(100, , "Please enter a Vehicle Name.")
            If OpenDatabase() Then
                sqlCmd = New SqlCeCommand("SELECT COUNT(*) FROM Vehicle WHERE Name=@Name", g_sqlConn)
                sqlCmd.Parameters.Add(New SqlCeParameter("@Name", cName))
                ' A duplicate name raises before anything is inserted.
                If sqlCmd.ExecuteScalar() <> 0 Then Err.Raise(100, , "The Vehicle '" & cName & "' already exists.")
                ' A new vehicle starts with every unit setting at 1 and the odometer at 0.
                sqlCmd = New SqlCeCommand("INSERT INTO Vehicle (Name,BusinessUse,FuelUnits,DistanceUnits,PerformanceUnits,CostUnits,Odometer,DateChanged) VALUES (@Name,@BusinessUse,1,1,1,1,0,@DateChanged)", g_sqlConn)
                sqlCmd.Parameters.Add(New SqlCeParameter("@Name", cName))
                sqlCmd.Parameters.Add(New SqlCeParameter("@BusinessUse", False))
                sqlCmd.Parameters.Add(New SqlCeParameter("@DateChanged", Now))
                If sqlCmd.ExecuteNonQuery() <> 1 Then Err.Raise(100, , "Internal error: Vehicle could not be added.")
                ' The new ID is found by name, which the count check above keeps unique for names
                ' added here.
                sqlCmd = New SqlCeCommand("SELECT VehicleID FROM Vehicle WHERE Name=@Name", g_sqlConn)
                sqlCmd.Parameters.Add(New SqlCeParameter("@Name", cName))
                iVehicleID = sqlCmd.ExecuteScalar()
                txtName.Text = ""
            End If
        Catch ex As SqlCeException
            MessageBox.Show(ex.Message, "Trip Mate")
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Trip Mate")
        Finally
            CloseDatabase()
            Cursor.Current = Cursors.Default
        End Try
        ' The list is refilled with the new vehicle selected, which also enables Select.
        If iVehicleID > 0 Then FillList(iVehicleID)
    End Sub

    ''' <summary>
    ''' Makes the selected vehicle the one in use, as the main screen's SetVehicle would load it.
    ''' </summary>
    Private Sub butSelect_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butSelect.Click
        ' SelectedValue is the VehicleID column, because ValueMember was set in FillList.
        Dim iVehicleID As Integer = lstVehicles.SelectedValue
        Dim sqlCmd As SqlCeCommand
        Try
            Cursor.Current = Cursors.WaitCursor
            If OpenDatabase() Then
                ' LastVehicle is emptied and then given one row, so it holds only the chosen
                ' vehicle's ID.
                sqlCmd = New SqlCeCommand("DELETE FROM LastVehicle", g_sqlConn)
                sqlCmd.ExecuteNonQuery()
                sqlCmd = New SqlCeCommand("INSERT INTO LastVehicle (VehicleID) VALUES (@VehicleID)", g_sqlConn)
                sqlCmd.Parameters.Add(New SqlCeParameter("@VehicleID", iVehicleID))
                sqlCmd.ExecuteNonQuery()
                sqlCmd = New SqlCeCommand("SELECT Name,BusinessUse,FuelUnits,DistanceUnits,PerformanceUnits,CostUnits FROM Vehicle WHERE VehicleID=@VehicleID", g_sqlConn)
                sqlCmd.Parameters.Add(New SqlCeParameter("@VehicleID", iVehicleID))
                Dim drVehicle As SqlCeDataReader = sqlCmd.ExecuteReader
                ' A missing row raises before any global is changed.
                If Not drVehicle.Read Then Err.Raise(100, , "Internal error: Vehicle record not found.")
                ' At this call the globals still describe the previous vehicle, since g_iVehicleID
                ' is changed only afterwards.
                SelectVehicleToUse()
                ' The old ID goes to g_iPrevVehicleID before the globals take the new vehicle's
                ' values; the log forms compare g_iVehicleID with the ID they remember and reload
                ' when it differs.
                g_iPrevVehicleID = g_iVehicleID
                g_iVehicleID = iVehicleID
                g_cVehicleName = drVehicle("Name")
                g_bBusinessUse = drVehicle("BusinessUse")
                g_iFuelUnits = drVehicle("FuelUnits")
                g_iDistanceUnits = drVehicle("DistanceUnits")
                g_iPerformanceUnits = drVehicle("PerformanceUnits")
                g_iCostUnits = drVehicle("CostUnits")
                drVehicle.Close()
                ' The form is hidden only when the new vehicle was loaded; on an error it stays
                ' open with the list as it was.
                Me.Hide()
            End If
        Catch ex As SqlCeException
            MessageBox.Show(ex.Message, "Trip Mate")
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Trip Mate")
        Finally
            CloseDatabase()
            Cursor.Current = Cursors.Default
        End Try
    End Sub

    Private Sub mnuCut_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuEdit_Cut.Click
        ' The codes 0 to 3 follow Cut, Copy, Paste, Clear, as in the other forms.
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
        ' The input panel is put away when the menu opens, and the items are enabled for the
        ' focused name box.
        inpSIP.Enabled = False
        SetEditMenus(Me, m_ctlFocus)
    End Sub

    Private Sub txtName_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtName.GotFocus
        m_ctlFocus = sender
        inpSIP.Enabled = True
    End Sub

    Private Sub txtName_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtName.LostFocus
        m_ctlFocus = Nothing
        inpSIP.Enabled = False
    End Sub

    Private Sub frmVehicle_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        ' The close is cancelled and the form hidden, so the next activation refills the same
        ' instance.
        e.Cancel = True
        inpSIP.Enabled = False
        Me.Hide()
    End Sub

End Class
