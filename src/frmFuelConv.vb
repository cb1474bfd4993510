Option Compare Text
Option Explicit On

''' <summary>
''' Gal=Ltr: US gallons to liters and back. frmDistConv uses it for miles and kilometers.
''' </summary>
Public Class frmFuelConv

    ''' <summary>
    ''' The text box that last got focus, or Nothing after it lost focus; the Edit menu acts on it.
    ''' </summary>
    Private m_ctlFocus As TextBox
    ' How many of the second unit make one of the first.
    Protected m_fFactor As Double = LITERS_PER_GALLON
    ''' <summary>
    ''' Protected so that frmDistConv can set its own anchor and factor in its constructor; both are
    ''' read only when the form is activated or a button is clicked, after construction, so the
    ''' derived values are the ones used.
    ''' </summary>
    Protected m_cHelpAnchor As String = "FuelConv"

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    Private Sub frmFuelConv_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Text = "Trip Mate"
    End Sub

    ''' <summary>
    ''' The topic is built from the anchor, giving "#FuelConv" here and "#DistConv" in frmDistConv.
    ''' </summary>
    Private Sub frmFuelConv_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        mnuName.Text = "   < " & g_cVehicleName & " >"
        HelpEx.SetHelp("\Windows\TripMateHelp.htm#" & m_cHelpAnchor)
    End Sub

    Private Sub frmFuelConv_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles MyBase.Paint
        Dim penBlack As New Pen(Color.Black)
        With lblHeading
            e.Graphics.DrawLine(penBlack, .Left, .Top + .Height, .Left + .Width, .Top + .Height)
        End With
    End Sub

    ''' <summary>
    ''' Multiplies by m_fFactor: 10 gallons become 10 × LITERS_PER_GALLON liters, and in frmDistConv
    ''' 10 miles become 10 × KILOMETERS_PER_MILE kilometers; an input that is not positive leaves
    ''' the other box unchanged.
    ''' </summary>
    Private Sub butToTo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butToTo.Click
        Dim fFrom As Double = PositiveValue(lblFrom, txtFrom)
        If fFrom > 0 Then txtTo.Text = Format(fFrom * m_fFactor, "#,##0.00")
    End Sub

    ''' <summary>
    ''' Divides by the same factor, so a value converted one way and back returns to itself, up to
    ''' the two-decimal rounding of the text shown.
    ''' </summary>
    Private Sub butToFrom_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butToFrom.Click
        Dim fTo As Double = PositiveValue(lblTo, txtTo)
        If fTo > 0 Then txtFrom.Text = Format(fTo / m_fFactor, "#,##0.00")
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

    Private Sub txtEntry_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtFrom.GotFocus, txtTo.GotFocus
        m_ctlFocus = sender
        inpSIP.Enabled = True
    End Sub

    Private Sub txtEntry_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtFrom.LostFocus, txtTo.LostFocus
        m_ctlFocus = Nothing
        inpSIP.Enabled = False
    End Sub

    ''' <summary>
    ''' Closing is cancelled and the form hidden, so the instance is reused on the next showing.
    ''' </summary>
    Private Sub frmFuelConv_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        e.Cancel = True
        inpSIP.Enabled = False
        Me.Hide()
    End Sub

End Class
