Option Compare Text
Option Explicit On

Imports System.Data.SqlServerCe

''' <summary>
''' Shows the vehicle's odometer and saves a new reading, which the next new trip starts from.
''' </summary>
Public Class frmOdometer

    ''' <summary>
    ''' The text box that last got focus, or Nothing after it lost focus; the Edit menu acts on it.
    ''' </summary>
    Private m_ctlFocus As TextBox

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    Private Sub frmOdometer_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Text = "Trip Mate"
    End Sub

    ''' <summary>
    ''' The stored reading is read afresh on each activation, so a reading saved here shows the next
    ''' time the form comes up.
    ''' </summary>
    Private Sub frmOdometer_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        mnuName.Text = "   < " & g_cVehicleName & " >"
        Try
            ' When OpenDatabase returns False the label keeps its last text; the Finally block
            ' closes the database on every path.
            If OpenDatabase() Then
                Dim sqlCmd As New SqlCeCommand("SELECT Odometer FROM Vehicle WHERE VehicleID=@VehicleID", g_sqlConn)
                sqlCmd.Parameters.Add(New SqlCeParameter("@VehicleID", g_iVehicleID))
                ' Shown with one decimal and thousands separators, 12345.6 becoming "12,345.6".
                lblReading.Text = Format(sqlCmd.ExecuteScalar(), "#,##0.0")
            End If
        Catch ex As SqlCeException
            MessageBox.Show(ex.Message, "Trip Mate")
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Trip Mate")
        Finally
            CloseDatabase()
        End Try
        ' Set after the Try, so the help topic changes even when reading the odometer fails.
        HelpEx.SetHelp("\Windows\TripMateHelp.htm#Odometer")
    End Sub

    Private Sub frmOdometer_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles MyBase.Paint
        Dim penBlack As New Pen(Color.Black)
        With lblHeading
            e.Graphics.DrawLine(penBlack, .Left, .Top + .Height, .Left + .Width, .Top + .Height)
        End With
    End Sub

    ''' <summary>
    ''' A reading that is not positive stops here, and nothing is saved.
    ''' </summary>
    Private Sub butOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butOK.Click
        Dim fOdometer As Double = PositiveValue(lblOdometer, txtOdometer)
        If fOdometer <= 0 Then Exit Sub
        Try
            Cursor.Current = Cursors.WaitCursor
            If OpenDatabase() Then
                ' The change time is stored along with the new reading.
                Dim sqlCmd As New SqlCeCommand("UPDATE Vehicle SET Odometer=@Odometer,DateChanged=@DateChanged WHERE VehicleID=@VehicleID", g_sqlConn)
                sqlCmd.Parameters.Add(New SqlCeParameter("@Odometer", fOdometer))
                sqlCmd.Parameters.Add(New SqlCeParameter("@DateChanged", Now))
                sqlCmd.Parameters.Add(New SqlCeParameter("@VehicleID", g_iVehicleID))
                ' Only the current vehicle's row must change; any other count raises an error that
                ' the Catch shows, and the form stays open with the entry kept.
                If sqlCmd.ExecuteNonQuery() <> 1 Then Err.Raise(100, , "Internal error: Odometer could not be saved.")
                ' The entry is cleared only after a save succeeds, so the next showing starts
                ' empty.
                txtOdometer.Text = ""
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

    ''' <summary>
    ''' Cancel clears the entry as well, so a discarded value is not shown again.
    ''' </summary>
    Private Sub butCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butCancel.Click
        txtOdometer.Text = ""
        Me.Hide()
    End Sub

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
        inpSIP.Enabled = False
        SetEditMenus(Me, m_ctlFocus)
    End Sub

    Private Sub txtOdometer_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtOdometer.GotFocus
        m_ctlFocus = sender
        inpSIP.Enabled = True
    End Sub

    Private Sub txtOdometer_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtOdometer.LostFocus
        m_ctlFocus = Nothing
        inpSIP.Enabled = False
    End Sub

    ''' <summary>
    ''' Closing is cancelled and the form hidden, so the instance is reused on the next showing.
    ''' </summary>
    Private Sub frmOdometer_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        e.Cancel = True
        inpSIP.Enabled = False
        Me.Hide()
    End Sub

End Class
