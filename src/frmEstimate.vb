Option Compare Text
Option Explicit On

''' <summary>
''' Fuel Estimate: a trip's distance, the fuel economy and the fuel price give the fuel needed and its cost.
''' </summary>
Public Class frmEstimate

    ''' <summary>
    ''' The text box that last got focus, or Nothing after it lost focus; the Edit menu acts on it.
    ''' </summary>
    Private m_ctlFocus As TextBox

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    Private Sub frmEstimate_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Text = "Trip Mate"
    End Sub

    ''' <summary>
    ''' The economy label shows the same EconomyUnits text that decides the formula below, so the
    ''' value entered matches how it is used.
    ''' </summary>
    Private Sub frmEstimate_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        mnuName.Text = "   < " & g_cVehicleName & " >"
        lblDistance.Text = "Trip " & Choose(g_iDistanceUnits, "miles", "kilometers") & ":"
        lblEconomy.Text = "Economy (" & EconomyUnits() & "):"
        lblPrice.Text = "Price per " & Choose(g_iCostUnits, "gallon", "liter") & ":"
        HelpEx.SetHelp("\Windows\TripMateHelp.htm#Estimate")
    End Sub

    Private Sub frmEstimate_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles MyBase.Paint
        Dim penBlack As New Pen(Color.Black)
        With lblHeading
            e.Graphics.DrawLine(penBlack, .Left, .Top + .Height, .Left + .Width, .Top + .Height)
        End With
    End Sub

    ''' <summary>
    ''' Each input is read only after the one before it came out positive; the price is read last,
    ''' so a positive price means all three inputs are positive.
    ''' </summary>
    Private Sub butCalc_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butCalc.Click
        Dim fDistance, fEconomy, fPrice, fFuel, fPricedFuel As Double
        lblFuelResult.Text = ""
        lblCostResult.Text = ""
        fDistance = PositiveValue(lblDistance, txtDistance)
        If fDistance > 0 Then fEconomy = PositiveValue(lblEconomy, txtEconomy)
        If fEconomy > 0 Then fPrice = PositiveValue(lblPrice, txtPrice)
        If fPrice > 0 Then
            ' Fuel per 100 of distance: 500 km at 8 gives 40 liters; otherwise distance per fuel:
            ' 300 miles at 25 mpg gives 12 gallons.
            If g_iPerformanceUnits = 2 Then
                fFuel = fDistance * fEconomy / 100
            Else
                fFuel = fDistance / fEconomy
            End If
            ' The price may be quoted per gallon for fuel measured in liters, or the other way.
            fPricedFuel = fFuel
            ' Fuel counted in gallons but priced per liter is turned into liters before pricing,
            ' 12 gallons becoming 12 × LITERS_PER_GALLON; the next line does the reverse, and
            ' matching units leave the amount as it is.
            If g_iFuelUnits = 1 And g_iCostUnits = 2 Then fPricedFuel = fFuel * LITERS_PER_GALLON
            If g_iFuelUnits = 2 And g_iCostUnits = 1 Then fPricedFuel = fFuel / LITERS_PER_GALLON
            ' The fuel shown stays in the vehicle's fuel units; only the cost uses the converted
            ' amount, so 12 gallons at 3.50 per gallon show 12.0 gallons and 42.00.
            lblFuelResult.Text = Format(fFuel, "#,##0.0") & " " & Choose(g_iFuelUnits, "gallons", "liters")
            lblCostResult.Text = Format(fPricedFuel * fPrice, "#,##0.00")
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

    Private Sub txtEntry_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtDistance.GotFocus, txtEconomy.GotFocus, txtPrice.GotFocus
        m_ctlFocus = sender
        inpSIP.Enabled = True
    End Sub

    Private Sub txtEntry_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtDistance.LostFocus, txtEconomy.LostFocus, txtPrice.LostFocus
        m_ctlFocus = Nothing
        inpSIP.Enabled = False
    End Sub

    ''' <summary>
    ''' Closing is cancelled and the form hidden, so the instance and its entries are kept for the
    ''' next showing.
    ''' </summary>
    Private Sub frmEstimate_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        e.Cancel = True
        inpSIP.Enabled = False
        Me.Hide()
    End Sub

End Class
