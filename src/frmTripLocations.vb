Option Compare Text
Option Explicit On

Imports System.Data.SqlServerCe

''' <summary>
''' Dialog for editing the TripLocation table, the trip counterpart of frmExpenseNotes; OK puts the
''' chosen name into frmTripEdit's From or To box, as Target says. Closing only hides it.
''' </summary>
Public Class frmTripLocations

    ''' <summary>
    ''' The entry box while it has focus, or Nothing; passed to SetEditMenus for the Edit menu.
    ''' </summary>
    Private m_ctlFocus As TextBox
    ' Set while code changes txtEntry or lstLocations, so their change handlers do not feed back.
    Private m_bSuppress As Boolean = False
    ''' <summary>
    ''' Any value other than "To" makes OK fill the From box, so "From" is also the fallback.
    ''' </summary>
    Private m_cTarget As String = "From"

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    ''' <summary>"From" or "To": the frmTripEdit box that OK fills.</summary>
    Public Property Target() As String
        Get
            Return m_cTarget
        End Get
        Set(ByVal Value As String)
            m_cTarget = Value
            ' The heading follows the target, so setting "To" shows "To Location".
            lblHeading.Text = Value & " Location"
        End Set
    End Property

    ''' <summary>The text of that box, shown in the entry box when the dialog opens.</summary>
    Public Property Value() As String
        Get
            Return txtEntry.Text
        End Get
        Set(ByVal Value As String)
            ' Setting the entry fires TextChanged, which selects the nearest listed name once the
            ' list has been filled.
            txtEntry.Text = Value
        End Set
    End Property

    Private Sub frmTripLocations_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Text = "Trip Mate"
        ' Load runs on the first showing only, and the list must be filled before the search can
        ' select in it; later showings keep the list and rely on the Value setter to reselect.
        FillList()
        SelectListItem()
        txtEntry.Focus()
    End Sub

    Private Sub frmTripLocations_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        mnuName.Text = "   < " & g_cVehicleName & " >"
        HelpEx.SetHelp("\Windows\TripMateHelp.htm#TripLocations")
    End Sub

    Private Sub frmTripLocations_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles MyBase.Paint
        Dim penBlack As New Pen(Color.Black)
        With lblHeading
            e.Graphics.DrawLine(penBlack, .Left, .Top + .Height, .Left + .Width, .Top + .Height)
        End With
    End Sub

    Private Sub FillList()
        Try
            If OpenDatabase() Then
                ' Names come sorted by Name, which the binary search in SelectListItem depends on.
                Dim sqlCmd As New SqlCeCommand("SELECT Name FROM TripLocation ORDER BY Name", g_sqlConn)
                Dim drLocation As SqlCeDataReader = sqlCmd.ExecuteReader()
                ' The old items are cleared only once the query has run, so a failed query leaves
                ' the previous list in place.
                lstLocations.Items.Clear()
                While drLocation.Read()
                    lstLocations.Items.Add(drLocation("Name"))
                End While
                drLocation.Close()
            End If
        Catch ex As SqlCeException
            MessageBox.Show(ex.Message, "Trip Mate")
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Trip Mate")
        Finally
            CloseDatabase()
        End Try
        ' Runs even when the query failed, since nothing in a refilled list is selected yet.
        butRemove.Enabled = False
    End Sub

    ''' <summary>
    ''' Selects the listed name that matches the entry, or the one before where it would go.
    ''' </summary>
    Private Sub SelectListItem()
        Dim cSearchFor As String = txtEntry.Text.Trim()
        ' Setting SelectedIndex here would otherwise make the list handler copy the item back into
        ' the entry while the user types.
        m_bSuppress = True
        ' Cleared first, so a blank entry or an empty list leaves nothing selected.
        lstLocations.SelectedIndex = -1
        If cSearchFor <> "" AndAlso lstLocations.Items.Count > 0 Then
            Dim iFirst As Integer = 0
            Dim iLast As Integer = lstLocations.Items.Count - 1
            Dim iTest As Integer = iFirst + ((iLast - iFirst) \ 2)
            Dim bFound As Boolean = False
            ' Binary search on the list, which is in ORDER BY Name order, compared as text.
            Do While iFirst <= iLast
                If lstLocations.Items(iTest) = cSearchFor Then
                    bFound = True
                    Exit Do
                ElseIf lstLocations.Items(iTest) > cSearchFor Then
                    iLast = iTest - 1
                Else
                    iFirst = iTest + 1
                End If
                iTest = iFirst + ((iLast - iFirst) \ 2)
            Loop
            ' Not found selects the item before the insertion point: with Airport, Home, Office
            ' and "Hotel", iTest goes 1, then 2, and ends at 2 once iLast is 1, so Home (1) is
            ' selected; a search before every name stays at 0 and after every name ends on the
            ' last item.
            If Not bFound And iTest > 0 Then iTest = iTest - 1
            lstLocations.SelectedIndex = iTest
            ' Scrolls the chosen item to the top of the visible list.
            lstLocations.TopIndex = iTest
        End If
        m_bSuppress = False
    End Sub

    Private Sub txtEntry_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtEntry.TextChanged
        ' Typing drives the list selection unless the change came from the list itself; Add and OK
        ' are enabled only for a non-blank entry.
        If m_bSuppress = False Then SelectListItem()
        butAdd.Enabled = txtEntry.Text.Trim() <> ""
        butOK.Enabled = butAdd.Enabled
    End Sub

    Private Sub lstLocations_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstLocations.SelectedIndexChanged
        If m_bSuppress = False Then
            m_bSuppress = True
            ' Picking a name copies it into the entry, and the flag stops TextChanged from running
            ' the search again on that text.
            txtEntry.Text = lstLocations.SelectedItem
            m_bSuppress = False
        End If
        ' Remove follows any selection, including one made by SelectListItem, so it is enabled
        ' whenever a listed name is highlighted.
        butRemove.Enabled = lstLocations.SelectedIndex >= 0
    End Sub

    Private Sub butAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butAdd.Click
        Dim cName As String = txtEntry.Text.Trim()
        Dim sqlCmd As SqlCeCommand
        Try
            Cursor.Current = Cursors.WaitCursor
            If OpenDatabase() Then
                sqlCmd = New SqlCeCommand("SELECT COUNT(*) FROM TripLocation WHERE Name=@Name", g_sqlConn)
                sqlCmd.Parameters.Add(New SqlCeParameter("@Name", cName))
                ' Names are checked by count before inserting; a duplicate raises an error that
                ' the Catch below shows, and nothing is inserted.
                If sqlCmd.ExecuteScalar() <> 0 Then Err.Raise(100, , "The Location '" & cName & "' already exists.")
                sqlCmd = New SqlCeCommand("INSERT INTO TripLocation (Name) VALUES (@Name)", g_sqlConn)
                sqlCmd.Parameters.Add(New SqlCeParameter("@Name", cName))
                If sqlCmd.ExecuteNonQuery() <> 1 Then Err.Raise(100, , "Internal error: Entry could not be added.")
                FillList()
                ' When the entry had no extra spaces this assignment changes nothing and raises no
                ' TextChanged, so SelectListItem is called directly to highlight the new name.
                txtEntry.Text = cName
                SelectListItem()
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

    Private Sub butRemove_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butRemove.Click
        Try
            Cursor.Current = Cursors.WaitCursor
            If OpenDatabase() Then
                Dim sqlCmd As New SqlCeCommand("DELETE FROM TripLocation WHERE Name=@Name", g_sqlConn)
                ' Deletes by the selected name; the button is enabled only while an item is
                ' selected.
                sqlCmd.Parameters.Add(New SqlCeParameter("@Name", lstLocations.SelectedItem))
                If sqlCmd.ExecuteNonQuery() <> 1 Then Err.Raise(100, , "Internal error: Entry could not be removed.")
            End If
            ' These run even when OpenDatabase returned False; clearing the entry disables Add and
            ' OK through TextChanged.
            FillList()
            txtEntry.Text = ""
        Catch ex As SqlCeException
            MessageBox.Show(ex.Message, "Trip Mate")
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Trip Mate")
        Finally
            CloseDatabase()
            Cursor.Current = Cursors.Default
        End Try
    End Sub

    Private Sub butOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butOK.Click
        ' Compared as text, so "to" in any case also fills the To box; the entry is written as
        ' typed, untrimmed, into the g_frmTripEdit instance, which must already exist.
        If m_cTarget = "To" Then
            g_frmTripEdit.txtTo.Text = txtEntry.Text
        Else
            g_frmTripEdit.txtFrom.Text = txtEntry.Text
        End If
        Me.Hide()
    End Sub

    Private Sub mnuCut_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuEdit_Cut.Click
        ' The codes 0 to 3 follow Cut, Copy, Paste, Clear as in the other forms.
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

    Private Sub txtEntry_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtEntry.GotFocus
        m_ctlFocus = sender
        inpSIP.Enabled = True
    End Sub

    Private Sub txtEntry_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtEntry.LostFocus
        m_ctlFocus = Nothing
        inpSIP.Enabled = False
    End Sub

    Private Sub frmTripLocations_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        e.Cancel = True
        ' Hiding keeps the list, the Target and the entry for the next opening.
        inpSIP.Enabled = False
        Me.Hide()
    End Sub

End Class
