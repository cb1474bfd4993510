' Shows a table of distance driven by the current vehicle for each of the thirteen months ending
' with the current one, split into business and personal use, with a totals row. The Paint handler
' does all the work: it opens the database, runs two sum queries per month against TripLog, draws
' each value right-aligned into fixed columns, and closes the database in its Finally block.
' Activated sets this form's help topic and forces a full repaint. Closed clears the global form
' reference. Option Compare Text makes string comparisons in this file case-insensitive.
Option Compare Text
Option Explicit On 

Public Class frmTripTotals

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub 'New

    Private Sub frmTripTotals_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Text = "Trip Mate"

    End Sub
    Private Sub frmTripTotals_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        ' Points help at the Trip Totals section of the help file while this form is in front.
        HelpEx.SetHelp("\Windows\TripMateHelp.htm#TripTotals")
        ' Paint draws only across the whole width, so the table is drawn again whole when the form
        ' comes back to the front.
        Invalidate()
    End Sub

    Private Sub frmTripTotals_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles MyBase.Paint

        ' NOTE: This handler gets called twice, not sure why, so filter on clip rectangle
        '       to draw only once.
        If e.ClipRectangle.Width = Me.ClientSize.Width Then

            Dim pen As System.Drawing.Pen
            Dim brush As System.Drawing.SolidBrush
            Dim sText As String
            Dim sql0 As String
            Dim sql1 As String
            Dim sDate0 As String
            Dim sDate1 As String
            Dim dtDateTo As Date
            Dim font As System.Drawing.Font
            Dim liney As Integer
            Dim fRowY, fBusiness, fPersonal As Single
            Dim left1, left2, left3 As Single
            Dim width0, width1 As Single
            Dim fBusinessTotal, fPersonalTotal As Single
            Dim iMonth As Integer
            Dim command As SqlServerCe.SqlCeCommand

            Try
                Windows.Forms.Cursor.Current = Cursors.WaitCursor
                ' If the database does not open, nothing is drawn, but Finally still calls
                ' CloseDatabase and resets the cursor.
                If OpenDatabase() Then
                    ' Get pen for lines and brush for text
                    pen = New System.Drawing.Pen(Color.Black)

                    ' Draw the line under the heading
                    With lblHeading
                        e.Graphics.DrawLine(pen, .Left, .Top + .Height, .Left + .Width, .Top + .Height)
                    End With

                    'Add the data
                    With e.Graphics
                        font = New System.Drawing.Font("Microsoft Sans Serif", 9, FontStyle.Regular)
                        brush = New System.Drawing.SolidBrush(Color.Black)
                        ' Each column has a left edge and a width, and text is right-aligned by
                        ' subtracting its measured width from the right edge: Month ends at
                        ' 18+66=84, Business at 96+57=153 and Personal at 165+57=222.
                        left1 = 18
                        left2 = 96
                        left3 = 165
                        width0 = 66
                        width1 = 57
                        fRowY = 39

                        sText = "Month"
                        Dim s As SizeF = .MeasureString(sText, font)
                        .DrawString(sText, font, brush, left1 + width0 - s.Width, fRowY)
                        ' The rule under the headings sits 3 pixels below the measured text
                        ' height, and the same y is reused for the Business and Personal heading
                        ' rules.
                        liney = (CInt(fRowY) + s.Height + 3)
                        .DrawLine(pen, CInt(left1), liney, CInt(left1) + width0, liney)

                        sText = "Business"
                        s = .MeasureString(sText, font)
                        .DrawString(sText, font, brush, left2 + width1 - s.Width, fRowY)
                        .DrawLine(pen, CInt(left2), liney, CInt(left2) + width1, liney)

                        sText = "Personal"
                        s = .MeasureString(sText, font)
                        .DrawString(sText, font, brush, left3 + width1 - s.Width, fRowY)
                        .DrawLine(pen, CInt(left3), liney, CInt(left3) + width1, liney)

                        ' Rows start 6 pixels below the headings and step 15 pixels each, so the
                        ' first month row is drawn at 39+6+15=60.
                        fRowY = fRowY + 6
                        fBusinessTotal = 0
                        fPersonalTotal = 0

                        ' The upper bound starts as the first day of next month, written
                        ' month/1/year, and each row then moves it back one month.
                        sDate1 = Now.AddMonths(1).Month.ToString & "/1/" & Now.AddMonths(1).Year.ToString
                        sql0 = "SELECT Sum(Finish-Start) FROM TripLog WHERE VehicleID=" & g_iVehicleID & " AND "

                        ' This gives thirteen rows: iMonth 0 is the current month and 12 is the
                        ' same month a year earlier.
                        For iMonth = 0 To 12
                            fBusiness = 0
                            fPersonal = 0
                            'Bump for next row
                            fRowY = fRowY + 15

                            dtDateTo = Now.AddMonths(-iMonth)

                            sDate0 = dtDateTo.Month.ToString & "/1/" & dtDateTo.Year.ToString

                            ' Each month's range runs from the first of that month up to, but not
                            ' including, the first of the following month, because sDate1 holds
                            ' the previous row's start. The same text serves both queries:
                            ' appending 1 selects business trips and 0 selects personal ones.
                            sql1 = sql0 & "Date>='" & sDate0 & "' AND Date<'" & sDate1 & "' AND BusinessUse="
                            command = New SqlServerCe.SqlCeCommand(sql1 & "1", g_sqlConn)
                            ' The sum is DBNull when no trips match, which leaves the value at 0.
                            ' The scalar query is run once to test the result and again to read
                            ' it.
                            If Not (IsDBNull(command.ExecuteScalar)) Then
                                fBusiness = command.ExecuteScalar
                            End If
                            command.Dispose()
                            command = New SqlServerCe.SqlCeCommand(sql1 & "0", g_sqlConn)
                            If Not (IsDBNull(command.ExecuteScalar)) Then
                                fPersonal = command.ExecuteScalar
                            End If
                            command.Dispose()

                            sText = Format(dtDateTo, "MMM yyyy")
                            s = .MeasureString(sText, font)
                            .DrawString(sText, font, brush, left1 + width0 - s.Width, fRowY)
                            ' Zero or negative sums print as a dash instead of a number.
                            If (fBusiness > 0) Then
                                sText = Format(fBusiness, "#,##0")
                            Else
                                sText = "-"
                            End If
                            s = .MeasureString(sText, font)
                            .DrawString(sText, font, brush, left2 + width1 - s.Width, fRowY)
                            If (fPersonal > 0) Then
                                sText = Format(fPersonal, "#,##0")
                            Else
                                sText = "-"
                            End If
                            s = .MeasureString(sText, font)
                            .DrawString(sText, font, brush, left3 + width1 - s.Width, fRowY)

                            fBusinessTotal = fBusinessTotal + fBusiness
                            fPersonalTotal = fPersonalTotal + fPersonal

                            ' The next, earlier month ends where this one starts.
                            sDate1 = sDate0
                        Next

                        ' s still holds the last row's Personal measurement, so the totals rule
                        ' goes 3 pixels under the last row, and the totals row is 21 pixels below
                        ' that row.
                        liney = (CInt(fRowY) + s.Height + 3)

                        fRowY = fRowY + 21
                        .DrawLine(pen, CInt(left2), liney, CInt(left2) + width1, liney)
                        .DrawLine(pen, CInt(left3), liney, CInt(left3) + width1, liney)

                        ' Choose is 1-based: a g_iDistanceUnits value of 1 labels the totals
                        ' Miles, and 2 labels them Kilometers.
                        sText = Choose(g_iDistanceUnits, "Miles", "Kilometers") & ":"
                        s = .MeasureString(sText, font)
                        .DrawString(sText, font, brush, left1 + width0 - s.Width, fRowY)
                        sText = Format(fBusinessTotal, "#,##0")
                        s = .MeasureString(sText, font)
                        .DrawString(sText, font, brush, left2 + width1 - s.Width, fRowY)
                        sText = Format(fPersonalTotal, "#,##0")
                        s = .MeasureString(sText, font)
                        .DrawString(sText, font, brush, left3 + width1 - s.Width, fRowY)
                    End With
                    pen.Dispose()
                    font.Dispose()
                    brush.Dispose()
                End If
            Catch ex As SqlServerCe.SqlCeException
                MessageBox.Show(ex.Message, "Trip Mate")
            Catch ex As Exception
                MessageBox.Show(ex.Message, "Trip Mate")
            Finally
                ' CloseDatabase runs on success, failure or an unopened database alike, so each
                ' paint opens and closes its own session.
                CloseDatabase()
                System.Windows.Forms.Cursor.Current = Cursors.Default
            End Try
        End If

    End Sub


    Private Sub frmTripTotals_Closed(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Closed
        ' This clears the global reference so it no longer points at this closed form.
        g_frmTripTotals = Nothing
    End Sub
End Class
