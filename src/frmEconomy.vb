Option Compare Text
Option Explicit On

''' <summary>
''' Fuel Fill Up: the distance driven and the fuel added give the fuel economy, in the vehicle's units.
''' </summary>
Public Class frmEconomy

    ''' <summary>
    ''' The text box that last got focus, or Nothing after it lost focus; the Edit menu acts on it.
    ''' </summary>
    Private m_ctlFocus As TextBox

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    Private Sub frmEconomy_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Text = "Trip Mate"
    End Sub

    ''' <summary>
    ''' Labels are rebuilt on each activation, so they follow the vehicle's distance and fuel units
    ''' if they changed while the form was hidden.
    ''' </summary>
    Private Sub frmEconomy_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        mnuName.Text = "   < " & g_cVehicleName & " >"
        lblDistance.Text = Choose(g_iDistanceUnits, "Miles", "Kilometers") & " driven:"
        lblFuel.Text = Choose(g_iFuelUnits, "Gallons", "Liters") & " added:"
        HelpEx.SetHelp("\Windows\TripMateHelp.htm#Economy")
    End Sub

    Private Sub frmEconomy_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles MyBase.Paint
        Dim penBlack As New Pen(Color.Black)
        With lblHeading
            e.Graphics.DrawLine(penBlack, .Left, .Top + .Height, .Left + .Width, .Top + .Height)
        End With
    End Sub

    ''' <summary>
    ''' The fuel is read only after a positive distance, so fFuel is positive only when fDistance is
    ''' too, and neither division below can divide by zero.
    ''' </summary>
    Private Sub butCalc_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butCalc.Click
        Dim fDistance, fFuel As Double
        lblResult.Text = ""
        fDistance = PositiveValue(lblDistance, txtDistance)
        If fDistance > 0 Then fFuel = PositiveValue(lblFuel, txtFuel)
        If fFuel > 0 Then
            ' Fuel per 100 distance, or distance per fuel.
            If g_iPerformanceUnits = 2 Then
                ' Fuel per 100 units of distance: 32 liters over 400 km gives 32 × 100 / 400 =
                ' 8.0.
                lblResult.Text = Format(fFuel * 100 / fDistance, "#,##0.0") & " " & EconomyUnits()
            Else
                ' Distance per unit of fuel: 400 km on 32 liters gives 12.5; EconomyUnits supplies
                ' the unit text after the number.
                lblResult.Text = Format(fDistance / fFuel, "#,##0.0") & " " & EconomyUnits()
            End If
        End If
    End Sub

    ''' <summary>
    ''' DoEditMenus takes 0 to 3 for Cut, Copy, Paste and Clear, as these handlers pass them.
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
        inpSIP.Enabled = False
        SetEditMenus(Me, m_ctlFocus)
    End Sub

    Private Sub txtEntry_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtDistance.GotFocus, txtFuel.GotFocus
        m_ctlFocus = sender
        inpSIP.Enabled = True
    End Sub

    Private Sub txtEntry_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtDistance.LostFocus, txtFuel.LostFocus
        m_ctlFocus = Nothing
        inpSIP.Enabled = False
    End Sub

    ''' <summary>
    ''' Closing is cancelled and the form hidden, so the instance and its entries are kept for the
    ''' next showing.
    ''' </summary>
    Private Sub frmEconomy_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        e.Cancel = True
        inpSIP.Enabled = False
        Me.Hide()
    End Sub

End Class
