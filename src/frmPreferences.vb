Option Compare Text
Option Explicit On

Imports System.Data.SqlServerCe

''' <summary>
''' Edits the current vehicle's business use default and its fuel, distance, economy and fuel
''' price units. Each list's index plus one is the unit's number.
''' </summary>
Public Class frmPreferences

    Public Sub New()
        MyBase.New()
        InitializeComponent()
        ' The lists are filled in stored-unit order, so "Liters" at index 1 is fuel unit 2 and
        ' "Fuel per 100 distance" at index 1 is performance unit 2; moving an entry changes what
        ' every saved vehicle's number means.
        cboFuel.Items.AddRange(New Object() {"Gallons", "Liters"})
        cboDistance.Items.AddRange(New Object() {"Miles", "Kilometers"})
        cboPerformance.Items.AddRange(New Object() {"Distance per fuel", "Fuel per 100 distance"})
        cboCost.Items.AddRange(New Object() {"Per gallon", "Per liter"})
    End Sub

    Private Sub frmPreferences_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Text = "Trip Mate"
    End Sub

    Private Sub frmPreferences_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        ' Activated runs each time the form comes forward, so the controls are reloaded from the
        ' globals and choices left by a Cancel are dropped; a stored unit outside 1 to 2 would
        ' give an index these two-item lists do not have.
        mnuName.Text = "   < " & g_cVehicleName & " >"
        chkBusUse.Checked = g_bBusinessUse
        cboFuel.SelectedIndex = g_iFuelUnits - 1
        cboDistance.SelectedIndex = g_iDistanceUnits - 1
        cboPerformance.SelectedIndex = g_iPerformanceUnits - 1
        cboCost.SelectedIndex = g_iCostUnits - 1
        HelpEx.SetHelp("\Windows\TripMateHelp.htm#Preferences")
    End Sub

    Private Sub frmPreferences_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles MyBase.Paint
        ' Draws a one-pixel black rule along the bottom edge of the heading label, from its left
        ' edge to its right edge.
        Dim penBlack As New Pen(Color.Black)
        With lblHeading
            e.Graphics.DrawLine(penBlack, .Left, .Top + .Height, .Left + .Width, .Top + .Height)
        End With
    End Sub

    Private Sub butOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butOK.Click
        Dim sqlCmd As SqlCeCommand
        Try
            Cursor.Current = Cursors.WaitCursor
            If OpenDatabase() Then
                ' Updates the in-use vehicle's row by g_iVehicleID, and DateChanged is stamped
                ' with the current time.
                sqlCmd = New SqlCeCommand("UPDATE Vehicle SET BusinessUse=@BusinessUse,FuelUnits=@FuelUnits,DistanceUnits=@DistanceUnits,PerformanceUnits=@PerformanceUnits,CostUnits=@CostUnits,DateChanged=@DateChanged WHERE VehicleID=@VehicleID", g_sqlConn)
                sqlCmd.Parameters.Add(New SqlCeParameter("@BusinessUse", chkBusUse.Checked))
                sqlCmd.Parameters.Add(New SqlCeParameter("@FuelUnits", cboFuel.SelectedIndex + 1))
                sqlCmd.Parameters.Add(New SqlCeParameter("@DistanceUnits", cboDistance.SelectedIndex + 1))
                sqlCmd.Parameters.Add(New SqlCeParameter("@PerformanceUnits", cboPerformance.SelectedIndex + 1))
                sqlCmd.Parameters.Add(New SqlCeParameter("@CostUnits", cboCost.SelectedIndex + 1))
                sqlCmd.Parameters.Add(New SqlCeParameter("@DateChanged", Now))
                sqlCmd.Parameters.Add(New SqlCeParameter("@VehicleID", g_iVehicleID))
                ' Exactly one row must change; zero means no row has that ID, and the raised error
                ' is caught below and shown like a database error.
                If sqlCmd.ExecuteNonQuery() <> 1 Then Err.Raise(100, , "Internal error: Vehicle record could not be updated.")
                ' The globals are copied only after the update succeeded, so a failed save leaves
                ' the in-memory settings matching the database and the form stays open with the
                ' user's choices.
                g_bBusinessUse = chkBusUse.Checked
                g_iFuelUnits = cboFuel.SelectedIndex + 1
                g_iDistanceUnits = cboDistance.SelectedIndex + 1
                g_iPerformanceUnits = cboPerformance.SelectedIndex + 1
                g_iCostUnits = cboCost.SelectedIndex + 1
                Me.Hide()
            End If
        Catch ex As SqlCeException
            MessageBox.Show(ex.Message, "Trip Mate")
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Trip Mate")
        Finally
            ' Runs on every path, including when OpenDatabase returned False, so the connection is
            ' closed and the wait cursor removed.
            CloseDatabase()
            Cursor.Current = Cursors.Default
        End Try
    End Sub

    Private Sub butCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butCancel.Click
        Me.Hide()
    End Sub

    Private Sub frmPreferences_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        ' The close is cancelled and the form hidden, so the same instance with its filled lists
        ' is shown again and Activated reloads it.
        e.Cancel = True
        Me.Hide()
    End Sub

End Class
