Option Compare Text
Option Explicit On

''' <summary>
''' ETE / ETA: the distance, the average speed and the departure time give the time en route and the arrival time.
''' </summary>
Public Class frmETEETA

    ''' <summary>
    ''' The text box that last got focus, or Nothing once it loses focus; the Edit menu acts on it,
    ''' so with no box focused there is nothing for it to cut or paste.
    ''' </summary>
    Private m_ctlFocus As TextBox

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    Private Sub frmETEETA_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Text = "Trip Mate"
    End Sub

    ''' <summary>
    ''' Runs on each activation, so the labels follow the vehicle's name and units even when they
    ''' change while the form is hidden; Choose takes the first text for unit 1 and the second for
    ''' unit 2. The topic set here is the one F1 shows while this form is in front.
    ''' </summary>
    Private Sub frmETEETA_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        mnuName.Text = "   < " & g_cVehicleName & " >"
        lblDistance.Text = Choose(g_iDistanceUnits, "Miles", "Kilometers") & ":"
        lblSpeed.Text = "Average " & Choose(g_iDistanceUnits, "mph", "km/h") & ":"
        HelpEx.SetHelp("\Windows\TripMateHelp.htm#ETEETA")
    End Sub

    ''' <summary>
    ''' Draws a black line along the bottom edge of the heading label, from its left side to its
    ''' right side, on each repaint.
    ''' </summary>
    Private Sub frmETEETA_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles MyBase.Paint
        Dim penBlack As New Pen(Color.Black)
        With lblHeading
            e.Graphics.DrawLine(penBlack, .Left, .Top + .Height, .Left + .Width, .Top + .Height)
        End With
    End Sub

    Private Sub frmETEETA_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.VisibleChanged
        ' Each showing offers the present time as the departure.
        If Me.Visible Then txtDepart.Text = Format(Now(), "h:mm tt")
    End Sub

    ''' <summary>
    ''' Each input is read only when the one before it came out positive, so the speed stays 0 after
    ''' a bad distance and nothing is shown. Example: 150 miles at 60 mph, leaving at 9:15 AM, gives
    ''' 150 minutes, shown as ETE 2:30 and ETA 11:45 AM.
    ''' </summary>
    Private Sub butCalc_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butCalc.Click
        Dim fDistance, fSpeed As Double
        Dim iMinutes As Integer
        lblETEResult.Text = ""
        lblETAResult.Text = ""
        fDistance = PositiveValue(lblDistance, txtDistance)
        If fDistance > 0 Then fSpeed = PositiveValue(lblSpeed, txtSpeed)
        If fSpeed > 0 Then
            If Not IsDate(txtDepart.Text) Then
                MessageBox.Show("Invalid Time.", "Trip Mate")
                Exit Sub
            End If
            ' CInt rounds to whole minutes; integer division and Mod then split them into hours
            ' and two-digit minutes, so 65 minutes shows as "1:05".
            iMinutes = CInt(fDistance / fSpeed * 60)
            lblETEResult.Text = iMinutes \ 60 & ":" & Format(iMinutes Mod 60, "00")
            ' Only the time of day is shown, so an arrival after midnight carries no day: 11:00 PM
            ' plus 150 minutes shows as 1:30 AM.
            lblETAResult.Text = Format(CDate(txtDepart.Text).AddMinutes(iMinutes), "h:mm tt")
        End If
    End Sub

    ''' <summary>
    ''' DoEditMenus takes 0 to 3 for Cut, Copy, Paste and Clear, in the order these four handlers
    ''' pass them.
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

    ''' <summary>
    ''' inpSIP is disabled before SetEditMenus sets up the menu for the focused text box, or for
    ''' none.
    ''' </summary>
    Private Sub mnuEdit_Popup(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuEdit.Popup
        inpSIP.Enabled = False
        SetEditMenus(Me, m_ctlFocus)
    End Sub

    Private Sub txtEntry_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtDistance.GotFocus, txtSpeed.GotFocus, txtDepart.GotFocus
        m_ctlFocus = sender
        inpSIP.Enabled = True
    End Sub

    Private Sub txtEntry_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtDistance.LostFocus, txtSpeed.LostFocus, txtDepart.LostFocus
        m_ctlFocus = Nothing
        inpSIP.Enabled = False
    End Sub

    ''' <summary>
    ''' Closing is cancelled and the form hidden, so the same instance and its entries are reused on
    ''' the next showing.
    ''' </summary>
    Private Sub frmETEETA_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        e.Cancel = True
        inpSIP.Enabled = False
        Me.Hide()
    End Sub

End Class
