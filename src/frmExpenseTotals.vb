' Draws a read-only table of one vehicle's expense totals straight onto the form, one row per
' month from the current month back through the twelve before it, split into fuel and other costs,
' with column totals underneath. All the work happens in Paint: it opens the shared database
' connection, runs two sum queries per month, draws each row as it goes, and closes the connection
' in Finally. Activated sets the help topic and forces that full repaint, and Closed clears the
' global reference to the form.
Option Compare Text
Option Explicit On 
Option Strict On

Imports OpenNETCF.Win32
Imports System.Data.SqlServerCe

Public Class frmExpenseTotals
    Private Sub frmExpenseTotals_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Text = "Trip Mate"
    End Sub

    Private Sub frmExpenseTotals_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        HelpEx.SetHelp("\Windows\TripMateHelp.htm#ExpenseTotals")
        ' Paint draws only across the whole width, so the table is drawn again whole when the form
        ' comes back to the front.
        Invalidate()
    End Sub

    Private Sub frmExpenseTotals_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles MyBase.Paint
        ' Only a repaint spanning the full client width redraws the table and runs the queries;
        ' narrower repaints draw nothing here.
        If e.ClipRectangle.Width <> Me.ClientSize.Width Then
            Exit Sub
        End If

        Try
            ' The wait cursor is reset in Finally, which also runs when the OpenDatabase check
            ' below exits early.
            System.Windows.Forms.Cursor.Current = Cursors.WaitCursor

            'Open database
            If OpenDatabase() = False Then Exit Sub

            'Draw Heading line
            Dim penBlack As New Pen(Color.Black)
            With Me.lblHeading
                ' Rule drawn along the bottom edge of the heading label, across its full width.
                e.Graphics.DrawLine(penBlack, .Left, .Top + .Height, .Left + .Width, .Top + .Height)
            End With

            'Display rows
            With e.Graphics
                Dim font As New Font("Microsoft Sans Serif", 9, FontStyle.Regular)
                Dim brushBlack As New SolidBrush(Color.Black)
                ' Fixed pixel layout: each column is right-aligned by drawing text at its x plus
                ' its width minus the measured text width, and the third column reuses the second
                ' column's width.
                Dim lColOneX As Single = 18
                Dim lColTwoX As Single = 96
                Dim lColThreeX As Single = 165
                Dim lColOneW As Single = 66
                Dim lColTwoW As Single = 57
                Dim y As Single = 39
                Dim sString As String
                Dim iLineY As Integer
                Dim iMonth As Integer
                Dim dDate As DateTime
                Dim fFuelCost As Single
                Dim fOtherCost As Single
                Dim fTotalFuelCost As Single = 0
                Dim fTotalOtherCost As Single = 0
                Dim cmd As SqlCeCommand
                Dim sWhereString As String
                Dim sDate1 As String
                Dim sDate2 As String

                ' Exclusive upper bound for the current month: the first day of next month. Month
                ' and year both come from the same shifted date, so in December the bound becomes
                ' 1 January of the following year.
                sDate2 = Now.AddMonths(1).Month.ToString & "/1/" & Now.AddMonths(1).Year.ToString

                ' Shared query prefix for every month, filtered to the vehicle in g_iVehicleID.
                sWhereString = "SELECT Sum(Cost) FROM ExpenseLog WHERE VehicleID=" & g_iVehicleID & " AND "

                Dim size As SizeF

                'Column headers
                sString = "Month"
                size = .MeasureString(sString, font)
                .DrawString(sString, font, brushBlack, lColOneX + lColOneW - size.Width, y)
                iLineY = CInt(y + size.Height + 3)
                .DrawLine(penBlack, CInt(lColOneX), iLineY, CInt(lColOneX + lColOneW), iLineY)

                sString = "$ Fuel"
                size = .MeasureString(sString, font)
                .DrawString(sString, font, brushBlack, lColTwoX + lColTwoW - size.Width, y)
                .DrawLine(penBlack, CInt(lColTwoX), iLineY, CInt(lColTwoX + lColTwoW), iLineY)

                sString = "$ Other"
                size = .MeasureString(sString, font)
                .DrawString(sString, font, brushBlack, lColThreeX + lColTwoW - size.Width, y)
                .DrawLine(penBlack, CInt(lColThreeX), iLineY, CInt(lColThreeX + lColTwoW), iLineY)

                y += 6

                ' Thirteen rows (0 to 12): the current month and then the twelve before it, newest
                ' first.
                For iMonth = 0 To 12
                    fFuelCost = 0
                    fOtherCost = 0

                    y += 15

                    dDate = Now.AddMonths(-iMonth)

                    ' Inclusive lower bound: the first day of the row's month, in M/1/YYYY form.
                    sDate1 = dDate.Month.ToString & "/1/" & dDate.Year.ToString

                    ' Fuel rows are those with Notes exactly 'Fuel' and other costs are those with
                    ' Notes <> 'Fuel', so under SQL null rules a row with NULL Notes is counted in
                    ' neither column.
                    cmd = New SqlCeCommand(sWhereString & "Date>='" & sDate1 & "' AND Date<'" & sDate2 & "' AND Notes='Fuel'", g_sqlConn)
                    ' SUM over no rows returns NULL, which leaves the cost at 0. The scalar query
                    ' runs a second time to read the value.
                    If IsDBNull(cmd.ExecuteScalar) = False Then fFuelCost = CSng(cmd.ExecuteScalar)
                    cmd.Dispose()
                    cmd = New SqlCeCommand(sWhereString & "Date>='" & sDate1 & "' AND Date<'" & sDate2 & "' AND Notes<>'Fuel'", g_sqlConn)
                    If IsDBNull(cmd.ExecuteScalar) = False Then fOtherCost = CSng(cmd.ExecuteScalar)
                    cmd.Dispose()

                    'Write row
                    sString = Format(dDate, "MMM yyyy")
                    size = .MeasureString(sString, font)
                    .DrawString(sString, font, brushBlack, lColOneX + lColOneW - size.Width, y)

                    ' Zero or negative sums show as a dash but are still added into the totals
                    ' below.
                    If fFuelCost > 0 Then
                        sString = Format(fFuelCost, "#,##0.00")
                    Else
                        sString = "-"
                    End If
                    size = .MeasureString(sString, font)
                    .DrawString(sString, font, brushBlack, lColTwoX + lColTwoW - size.Width, y)

                    If fOtherCost > 0 Then
                        sString = Format(fOtherCost, "#,##0.00")
                    Else
                        sString = "-"
                    End If
                    size = .MeasureString(sString, font)
                    .DrawString(sString, font, brushBlack, lColThreeX + lColTwoW - size.Width, y)

                    fTotalFuelCost += fFuelCost
                    fTotalOtherCost += fOtherCost

                    ' This month's lower bound becomes the next, older month's upper bound, so the
                    ' windows do not overlap and leave no gaps.
                    sDate2 = sDate1
                Next

                ' Places the rule under the last row, using the height of the last string
                ' measured.
                iLineY = CInt(y + size.Height + 3)
                y += 21

                .DrawLine(penBlack, CInt(lColTwoX), iLineY, CInt(lColTwoX + lColTwoW), iLineY)
                .DrawLine(penBlack, CInt(lColThreeX), iLineY, CInt(lColThreeX + lColTwoW), iLineY)

                'Totals
                sString = Format(fTotalFuelCost, "$#,##0.00")
                size = .MeasureString(sString, font)
                .DrawString(sString, font, brushBlack, lColTwoX + lColTwoW - size.Width, y)

                sString = Format(fTotalOtherCost, "$#,##0.00")
                size = .MeasureString(sString, font)
                .DrawString(sString, font, brushBlack, lColThreeX + lColTwoW - size.Width, y)
                font.Dispose()
                brushBlack.Dispose()
            End With
            penBlack.Dispose()

        Catch ex As SqlCeException
            MessageBox.Show(ex.Message, "Trip Mate")
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Trip Mate")
        Finally
            ' Always releases the database connection, whether painting finished, failed, or
            ' exited early.
            CloseDatabase()
            System.Windows.Forms.Cursor.Current = Cursors.Default
        End Try

    End Sub

    Private Sub frmExpenseTotals_Closed(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Closed
        ' Clears the shared reference to this form when it closes.
        g_frmExpenseTotals = Nothing
    End Sub
End Class
