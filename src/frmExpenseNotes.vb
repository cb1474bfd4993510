Option Compare Text

''' <summary>
''' Dialog for editing the ExpenseNotes table; the chosen note goes to g_frmExpenseEdit. Closing
''' only hides it, so the instance and its text survive between uses.
''' </summary>
Public Class frmExpenseNotes

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

#Region " Form Variables "

    Private m_ctlFocus As TextBox
    ''' <summary>
    ''' Set while code changes txtEntry or lstNotes, so their change handlers do not feed back into
    ''' each other. SelectListItem also reads it as the sign that a row has been selected.
    ''' </summary>
    Private m_bSuppress As Boolean = False
    Private m_iListHeight As Integer            ' Height of lstNotes in SIP-down mode

#End Region

#Region " Form Events "

    Private Sub frmExpenseNotes_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' Initialize all form variables and controls

        Me.Text = "Trip Mate"
        m_iListHeight = lstNotes.Height

        ' Fill the list with the notes
        FillList()

        ' Select the top of the list
        SelectListItem()

        ' Set initial focus to the edit box
        txtEntry.Focus()

    End Sub

    ''' <summary>
    ''' Runs on each reactivation because the dialog is hidden rather than closed, which keeps the
    ''' vehicle name current.
    ''' </summary>
    Private Sub frmExpenseNotes_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        ' Update menu with vehicle info
        mnuName.Text = "   < " & g_cVehicleName & " >"

        ' Set help URL
        HelpEx.SetHelp("\Windows\TripMateHelp.htm#ExpenseNotes")
    End Sub

    Private Sub mnuCut_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuEdit_Cut.Click
        DoEditMenus(0)          ' Cut
    End Sub

    Private Sub mnuCopy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuEdit_Copy.Click
        DoEditMenus(1)          ' Copy
    End Sub

    Private Sub mnuPaste_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuEdit_Paste.Click
        DoEditMenus(2)          ' Paste
    End Sub

    Private Sub mnuClear_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuEdit_Clear.Click
        DoEditMenus(3)          ' Clear
    End Sub

    Private Sub mnuEdit_Popup(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuEdit.Popup
        ' Disable SIP while we are doing this
        inpSIP.Enabled = False

        ' Enable/disable menu items as necessary.
        SetEditMenus(Me, m_ctlFocus)
    End Sub

#End Region

#Region " Form Subs "

    Private Sub FillList()

        ' Fills the list with the notes
        If OpenDatabase() = True Then

            Try
                Dim cmdDB As SqlServerCe.SqlCeCommand
                Dim readerDB As SqlServerCe.SqlCeDataReader

                Try
                    cmdDB = New SqlServerCe.SqlCeCommand("SELECT Name FROM ExpenseNotes ORDER By Name", g_sqlConn)
                    readerDB = cmdDB.ExecuteReader()

                    ' Insert the data
                    With lstNotes.Items
                        ' Existing rows are cleared first, so repeated calls do not add duplicate
                        ' entries.
                        .Clear()
                        While readerDB.Read()
                            .Add(readerDB("Name"))
                        End While
                    End With
                    readerDB.Close()

                Catch exSQL As SqlServerCe.SqlCeException
                    MessageBox.Show(exSQL.Message, "Trip Mate")
                Catch ex As Exception
                    MessageBox.Show(ex.Message, "Trip Mate")
                End Try

            Finally
                CloseDatabase()
            End Try

        End If

        ' Disable Remove button
        butRemove.Enabled = False

    End Sub

    Private Sub butAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butAdd.Click

        Dim sName As String
        Dim iRows As Integer
        Dim cmdDB As SqlServerCe.SqlCeCommand

        Try
            System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor

            ' Add a note to the table
            sName = txtEntry.Text.Trim()

            If OpenDatabase() = True Then

                ' Check if this entry already exists.
                cmdDB = New SqlServerCe.SqlCeCommand("SELECT COUNT(*) FROM ExpenseNotes WHERE Name=@Name", g_sqlConn)
                cmdDB.Parameters.Add(New SqlServerCe.SqlCeParameter("@Name", sName))
                iRows = cmdDB.ExecuteScalar()
                If iRows <> 0 Then
                    ' Err.Raise throws, so a duplicate skips the insert and the Catch below shows
                    ' the message.
                    Err.Raise(100, , "The Expense Note '" & sName & "' already exists.")
                End If

                ' Add to DB
                cmdDB = New SqlServerCe.SqlCeCommand("INSERT INTO ExpenseNotes (Name) VALUES (@Name)", g_sqlConn)
                cmdDB.Parameters.Add(New SqlServerCe.SqlCeParameter("@Name", sName))
                iRows = cmdDB.ExecuteNonQuery()
                If iRows <> 1 Then
                    Err.Raise(100, , "Internal error: Entry could not be added.")
                End If

                ' Re-fill the list.
                FillList()

                ' Assigning the trimmed text raises TextChanged, which reselects the item. Only
                ' when the text is already trimmed must the selection be updated directly.
                If txtEntry.Text <> sName Then
                    txtEntry.Text = sName
                Else
                    ' Update which item is selected
                    SelectListItem()
                End If

            End If

        Catch ex1 As SqlServerCe.SqlCeException
            MessageBox.Show(ex1.Message, "Trip Mate")

        Catch ex As Exception
            MessageBox.Show(ex.Message, "Trip Mate")

        Finally
            CloseDatabase()
            System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
        End Try

    End Sub

    Private Sub txtEntry_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtEntry.TextChanged

        ' Update the selected list item.
        If m_bSuppress = False Then
            SelectListItem()
        End If

        ' If the text entry is blank completely, then disable the add button.
        Dim bEnabled As Boolean = (txtEntry.Text.Trim() <> "")
        butAdd.Enabled = bEnabled

        ' OK follows the same rule, so a blank note cannot be sent back to the expense.
        butOK.Enabled = bEnabled

    End Sub

    Private Sub SelectListItem()

        ' Trys to find a match for the current text in the
        ' list, using a binary search, and selects the item in the list

        ' If there is no text in the entry box, then deselect the
        ' list.
        Dim bFound As Boolean = False

        Dim sSearchFor As String = txtEntry.Text.Trim()

        If sSearchFor <> "" AndAlso lstNotes.Items.Count > 0 Then
            Dim iFirst As Integer = 0
            Dim iLast As Integer = lstNotes.Items.Count - 1
            Dim iTest As Integer = iFirst + ((iLast - iFirst) \ 2)

            With lstNotes.Items

                ' This search relies on the list staying in ORDER BY Name order. Option Compare
                ' Text makes =, < and > case-insensitive, so that order must agree with text
                ' comparison.
                Do While iFirst <= iLast
                    If .Item(iTest) = sSearchFor Then
                        ' Match found
                        bFound = True
                        Exit Do
                    ElseIf .Item(iTest) > sSearchFor Then
                        ' Match is below
                        iLast = iTest - 1
                    ElseIf .Item(iTest) < sSearchFor Then
                        ' Match is above
                        iFirst = iTest + 1
                    End If
                    ' If no match is found, the loop ends with iLast = iFirst - 1. Because \
                    ' truncates toward zero, iTest then equals iFirst, the insertion point.
                    iTest = iFirst + ((iLast - iFirst) \ 2)         ' rebalance center
                Loop

                ' If we did not find a match, then 'select' the item nearest it.
                If bFound = False And iTest > 0 Then
                    ' Step back to the item before the insertion point. With Bus, Hotel, Taxi:
                    ' "Meal" ends at 2 and selects Hotel, "Zoo" ends at 3 and selects Taxi, and
                    ' "Air" stays at 0 and selects Bus.
                    iTest = iTest - 1
                End If

                ' Set before changing SelectedIndex so SelectedIndexChanged does not overwrite the
                ' typed text with the matched item. It also makes the deselect block below skip.
                m_bSuppress = True
                lstNotes.SelectedIndex = iTest
                lstNotes.TopIndex = iTest

            End With
        End If

        ' If we are not displaying any item, then deselect the list
        If m_bSuppress = False Then
            m_bSuppress = True
            lstNotes.SelectedIndex = -1
            lstNotes.TopIndex = 0
        End If

        m_bSuppress = False

    End Sub

    Private Sub lstNotes_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstNotes.SelectedIndexChanged

        ' Update the entry text to the selected item.

        If m_bSuppress = False Then
            m_bSuppress = True          ' Disable firing of textbox.TextChanged event
            ' Sets txtEntry without running SelectListItem again, so picking a row does not
            ' trigger a second search.
            txtEntry.Text = lstNotes.SelectedItem
            m_bSuppress = False
        End If

        ' Enable the Remove button if any item selected
        butRemove.Enabled = (lstNotes.SelectedIndex >= 0)

    End Sub

    Private Sub txtEntry_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtEntry.GotFocus
        ' Display SIP for the selected control
        m_ctlFocus = sender
        inpSIP.Enabled = True
    End Sub

    Private Sub txtEntry_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtEntry.LostFocus
        ' Disable SIP
        m_ctlFocus = Nothing
        inpSIP.Enabled = False
    End Sub

    Private Sub butRemove_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butRemove.Click
        ' Removes the current entry from the list
        Dim iRows As Integer
        Dim cmdDB As SqlServerCe.SqlCeCommand

        Try
            System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor

            If OpenDatabase() = True Then

                ' Remove from DB
                cmdDB = New SqlServerCe.SqlCeCommand("DELETE FROM ExpenseNotes WHERE Name=@Name", g_sqlConn)
                ' Deletes the highlighted note, which Remove is enabled for; the typed text may
                ' only be near it. If no row matches, the raise below skips the refill.
                cmdDB.Parameters.Add(New SqlServerCe.SqlCeParameter("@Name", lstNotes.SelectedItem))
                iRows = cmdDB.ExecuteNonQuery()
                If iRows <> 1 Then
                    Err.Raise(100, , "Internal error: Entry could not be removed.")
                End If

            End If

            ' Re-fill the list.
            FillList()

            ' Clear entry
            txtEntry.Text = ""

        Catch ex1 As SqlServerCe.SqlCeException
            MessageBox.Show(ex1.Message, "Trip Mate")

        Catch ex As Exception
            MessageBox.Show(ex.Message, "Trip Mate")

        Finally
            CloseDatabase()
            System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
        End Try

    End Sub

    Private Sub butOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butOK.Click
        ' Update entry in main form
        g_frmExpenseEdit.txtNotes.Text = txtEntry.Text

        ' Close dialog
        Me.Hide()
    End Sub

    Private Sub frmExpenseNotes_Closing(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        ' Cancel close and hide the dialog.
        e.Cancel = True
        ' The close is cancelled so this instance can be shown again. The input panel is turned
        ' off as the dialog goes away.
        inpSIP.Enabled = False
        Me.Hide()
    End Sub

#End Region

End Class
