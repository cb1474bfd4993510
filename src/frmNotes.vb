Option Compare Text
Option Explicit On

Imports System.Data.SqlServerCe
Imports TripMate.modCommon
Imports HelpEx

Public Class frmNotes

    Private m_ctlFocus As TextBox

    Private m_bValuesLoaded As Boolean = False

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    Private Sub frmNotes_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        'Set caption to application name
        Me.Text = "Trip Mate"

    End Sub

    Private Sub frmNotes_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        Dim rdr As SqlCeDataReader
        Dim sqlcmd As SqlCeCommand

        'Load menu
        mnuName.Text = "   < " & modCommon.g_cVehicleName & " >"

        ' Activated fires on every activation, including after a message box. Reload only after a
        ' hide has cleared the flag, so edits in progress are kept, and a failed load is shown
        ' once and not again on the activation that closing its message box brings.
        If m_bValuesLoaded = False Then
            m_bValuesLoaded = True
            'Open database
            If modCommon.OpenDatabase Then

                Try

                    'Get vehicle information
                    sqlcmd = New SqlCeCommand("SELECT Notes FROM Vehicle WHERE VehicleID=" & modCommon.g_iVehicleID, modCommon.g_sqlConn)
                    rdr = sqlcmd.ExecuteReader

                    If Not rdr.Read Then
                        ' Caught by the general handler below. The next show tries loading again.
                        Err.Raise(100, , "Internal error: Vehicle information not found.")
                    End If

                    With rdr
                        'Notes
                        If IsDBNull(.Item("Notes")) Then
                            txtNotes.Text = ""
                        Else
                            txtNotes.Text = .Item("Notes")
                        End If

                        .Close()

                    End With

                    ' Setting txtNotes.Text above fires TextChanged, which enables OK, so it must
                    ' be disabled again after loading.
                    butOK.Enabled = False
                    ' Cleared on load and set only after a save, so it reports whether notes were
                    ' saved since the last load.
                    modCommon.g_bNotesChanged = False

                Catch sqlexc As SqlCeException
                    MessageBox.Show(sqlexc.Message, "Trip Mate")
                Catch exc As Exception
                    MessageBox.Show(exc.Message, "Trip Mate")
                Finally
                    modCommon.CloseDatabase()
                End Try

                'can only accept if values are there
                butOK.Enabled = False
            End If
        End If

        HelpEx.SetHelp("\Windows\TripMateHelp.htm#Notes")

    End Sub

    Private Sub frmNotes_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.VisibleChanged
        ' Under Mono a form hidden just after a message box can be shown again without Activated,
        ' so showing the form does the work of Activated as well.
        If Me.Visible Then frmNotes_Activated(sender, e)
    End Sub

    Private Sub butOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butOK.Click
        SaveData()
    End Sub

    Private Sub butCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butCancel.Click
        ' Clearing the flag discards the edits, since the next activation reloads from the
        ' database.
        m_bValuesLoaded = False
        Me.Hide()
    End Sub

    Private Sub frmNotes_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        Dim res As DialogResult

        ' Closing is always cancelled; the form is only hidden so the same instance is reused on
        ' the next show.
        e.Cancel = True
        inpSIP.Enabled = False

        Dim bCancelClose As Boolean = False

        'Check if data changed
        If butOK.Enabled Then

            ' The OK button doubles as the unsaved-changes flag.
            res = MessageBox.Show("Changes have been made." & Chr(13) & "Save before closing?", "Trip Mate", MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1)

            Select Case res
                Case Windows.Forms.DialogResult.Yes
                    'Save data
                    If Not SaveData() Then
                        ' A failed save keeps the form open so the edits are not lost.
                        bCancelClose = True
                    End If

                Case Windows.Forms.DialogResult.No
                    'Accept form without changes being made
                Case Windows.Forms.DialogResult.Cancel
                    bCancelClose = True
            End Select

        End If

        If Not bCancelClose Then
            'Clear flag
            m_bValuesLoaded = False
            Me.Hide()
        End If

    End Sub

    Private Sub mnuCut_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuEdit_Cut.Click
        DoEditMenus(0)
    End Sub

    Private Sub mnuCopy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuEdit_Copy.Click
        DoEditMenus(1)
    End Sub

    Private Sub mnuPaste_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuEdit_Paste.Click
        DoEditMenus(2)
    End Sub

    Private Sub mnuClear_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuEdit_Clear.Click
        DoEditMenus(3)
    End Sub

    Private Sub mnuEdit_Popup(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuEdit.Popup
        inpSIP.Enabled = False
        SetEditMenus(Me, m_ctlFocus)
    End Sub

    Private Function SaveData() As Boolean
        Dim sqlcmd As SqlCeCommand
        Dim iRowsAffected As Integer

        Dim sErr As String = ""
        Dim b_Return As Boolean = False

        Try
            Cursor.Current = Cursors.WaitCursor

            If modCommon.OpenDatabase Then

                ' Notes are trimmed and single quotes doubled so the text stays inside its SQL
                ' literal, and the time is written in the invariant format whatever the region.
                sqlcmd = New SqlCeCommand("UPDATE Vehicle SET Notes='" & txtNotes.Text.Trim.Replace("'", "''") & "',DateChanged='" & Now.ToString(System.Globalization.DateTimeFormatInfo.InvariantInfo) & "' WHERE VehicleID=" & modCommon.g_iVehicleID, modCommon.g_sqlConn)
                iRowsAffected = sqlcmd.ExecuteNonQuery()

                ' Exactly one row must match the vehicle ID; zero rows is reported as an error.
                If iRowsAffected = 1 Then
                    'Record updated succesfully
                Else
                    Err.Raise(100, , "Internal error: Vehicle record could not be updated.")
                End If

                modCommon.g_bNotesChanged = True

                'Raise flag for success
                b_Return = True

            End If

        Catch sqlexc As SqlCeException
            sErr = sqlexc.Message
        Catch exc As Exception
            sErr = exc.Message
        Finally
            'Close database
            modCommon.CloseDatabase()

            ' On error, or when the database cannot be opened, the form stays open and SaveData
            ' returns False; otherwise it hides and the next show reloads.
            If sErr <> "" Then
                MessageBox.Show(sErr, "Trip Mate")
            ElseIf b_Return Then
                'Reset variable indicating data has been loaded
                m_bValuesLoaded = False
                Me.Hide()
            End If

            Cursor.Current = Cursors.Default
        End Try

        Return b_Return

    End Function

    Private Sub txtNotes_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtNotes.TextChanged
        butOK.Enabled = True
    End Sub

    Private Sub txtNotes_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtNotes.GotFocus
        ' Remembered so SetEditMenus knows which text box the Edit commands act on; cleared on
        ' LostFocus.
        m_ctlFocus = sender
        inpSIP.Enabled = True
    End Sub

    Private Sub txtNotes_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtNotes.LostFocus
        m_ctlFocus = Nothing
        inpSIP.Enabled = False
    End Sub

End Class
