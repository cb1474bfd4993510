Option Compare Text
Option Explicit On

''' <summary>
''' Timer Alarm: counts a number of minutes down, each second shown, and at zero beeps and says so.
''' </summary>
Public Class frmTimer

    ''' <summary>
    ''' The text box that has focus, or Nothing; it is handed to SetEditMenus when the Edit menu
    ''' opens.
    ''' </summary>
    Private m_ctlFocus As TextBox
    ''' <summary>
    ''' Seconds still to count; zero means nothing is pending, which makes Start read the minutes
    ''' box afresh.
    ''' </summary>
    Private m_iSecondsLeft As Integer = 0

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    Private Sub frmTimer_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Text = "Trip Mate"
    End Sub

    Private Sub frmTimer_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        mnuName.Text = "   < " & g_cVehicleName & " >"
        HelpEx.SetHelp("\Windows\TripMateHelp.htm#Timer")
    End Sub

    Private Sub frmTimer_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles MyBase.Paint
        Dim penBlack As New Pen(Color.Black)
        With lblHeading
            e.Graphics.DrawLine(penBlack, .Left, .Top + .Height, .Left + .Width, .Top + .Height)
        End With
    End Sub

    Private Sub butStart_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butStart.Click
        ' A stopped count goes on from where it was; otherwise the minutes typed are counted.
        If m_iSecondsLeft = 0 Then m_iSecondsLeft = CInt(PositiveValue(lblMinutes, txtMinutes) * 60)
        ' Only a positive count starts the timer; a minutes entry that yields zero shows nothing
        ' and leaves it stopped.
        If m_iSecondsLeft > 0 Then
            ShowTime()
            tmrCount.Enabled = True
        End If
    End Sub

    Private Sub butStop_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butStop.Click
        ' Stop leaves m_iSecondsLeft as it is, so the next Start carries on from the shown time.
        tmrCount.Enabled = False
    End Sub

    Private Sub butReset_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butReset.Click
        tmrCount.Enabled = False
        m_iSecondsLeft = 0
        ' Shows the typed whole minutes without starting: Val reads the leading number and CInt
        ' rounds it, so "7" shows "7:00" and "2.5" shows "2:00" because CInt rounds halves to
        ' even.
        lblTime.Text = CInt(Val(txtMinutes.Text)) & ":00"
    End Sub

    Private Sub tmrCount_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles tmrCount.Tick
        ' The count drops by one each tick and is shown before the zero test, so the label reads
        ' 0:00 when the message appears.
        m_iSecondsLeft -= 1
        ShowTime()
        If m_iSecondsLeft <= 0 Then
            ' The timer is turned off before the modal message box, so no further ticks drive the
            ' count below zero while the box waits.
            tmrCount.Enabled = False
            Beep()
            MessageBox.Show("Time is up.", "Trip Mate")
        End If
    End Sub

    Private Sub ShowTime()
        ' Integer division and Mod split the seconds: 125 gives 2 and 5, shown as "2:05"; minutes
        ' are not padded, so 600 shows "10:00".
        lblTime.Text = m_iSecondsLeft \ 60 & ":" & Format(m_iSecondsLeft Mod 60, "00")
    End Sub

    Private Sub mnuCut_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuEdit_Cut.Click
        ' The codes 0 to 3 given to DoEditMenus follow the order Cut, Copy, Paste, Clear of these
        ' four handlers.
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
        ' The input panel is put away when the Edit menu opens, then the menu items are set for
        ' whichever box has focus.
        inpSIP.Enabled = False
        SetEditMenus(Me, m_ctlFocus)
    End Sub

    Private Sub txtEntry_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtMinutes.GotFocus
        m_ctlFocus = sender
        inpSIP.Enabled = True
    End Sub

    Private Sub txtEntry_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtMinutes.LostFocus
        m_ctlFocus = Nothing
        inpSIP.Enabled = False
    End Sub

    Private Sub frmTimer_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        ' Hiding leaves tmrCount as it was, so a running countdown keeps ticking and still beeps
        ' while the form is out of sight.
        e.Cancel = True
        inpSIP.Enabled = False
        Me.Hide()
    End Sub

End Class
