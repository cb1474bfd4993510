''' <summary>Paints a totals screen, as a full repaint of its window does, into a bitmap.</summary>
Public Module Totals

    ''' <summary>Whether the table of months was drawn below the heading.</summary>
    Public Function Drawn(ByVal frm As Form) As Boolean
        Dim bmp As New Drawing.Bitmap(frm.ClientSize.Width, frm.ClientSize.Height)
        Dim g As Drawing.Graphics = Drawing.Graphics.FromImage(bmp)
        g.Clear(Drawing.Color.White)
        Raise(frm, "OnPaint", New PaintEventArgs(g, New Drawing.Rectangle(Drawing.Point.Empty, frm.ClientSize)))
        For x As Integer = 0 To bmp.Width - 1
            For y As Integer = 60 To bmp.Height - 1
                If bmp.GetPixel(x, y).R < 128 Then Return True
            Next
        Next
        Return False
    End Function

    ''' <summary>Whether the screen, brought back to the front, repaints its whole width.</summary>
    Public Function RedrawnWhenActivated(ByVal frm As Form) As Boolean
        Pump(200)
        Dim bWhole As Boolean = False
        Dim handler As PaintEventHandler = Sub(s, e) bWhole = bWhole Or e.ClipRectangle.Width = frm.ClientSize.Width
        AddHandler frm.Paint, handler
        Raise(frm, "OnActivated", EventArgs.Empty)
        Pump(200)
        RemoveHandler frm.Paint, handler
        Return bWhole
    End Function

End Module
