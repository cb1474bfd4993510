Option Explicit On

''' <summary>
''' Keeps a log's read-only grid working under Mono, for the trip and the expense log alike. Such a
''' grid whose table gains or loses a row can fail to follow it, and from then on it no longer moves
''' its current row, so the grid lets go of its table while a row goes in or out, and takes it back
''' after. It also still drops its selected rows from the list on Delete, and the keys that move its
''' current cell fail while it shows no rows, so the form stops those keys (KeyStops).
''' </summary>
Friend Class LogGrid

    Private ReadOnly m_grd As DataGrid
    Private WithEvents m_dtShown As DataTable

    Public Sub New(ByVal grd As DataGrid)
        m_grd = grd
        AddHandler m_grd.DataSourceChanged, AddressOf grd_DataSourceChanged
    End Sub

    Private Sub grd_DataSourceChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        If Not m_grd.DataSource Is Nothing Then m_dtShown = m_grd.DataSource
    End Sub

    Private Sub m_dtShown_RowChanging(ByVal sender As Object, ByVal e As DataRowChangeEventArgs) Handles m_dtShown.RowChanging, m_dtShown.RowDeleting
        If e.Action = DataRowAction.Add Or e.Action = DataRowAction.Delete Then
            ' The grid keeps its selected rows through a new binding, so they are cleared first.
            For i As Integer = 0 To m_dtShown.Rows.Count - 1
                m_grd.UnSelect(i)
            Next
            m_grd.DataSource = Nothing
        End If
    End Sub

    Private Sub m_dtShown_RowChanged(ByVal sender As Object, ByVal e As DataRowChangeEventArgs) Handles m_dtShown.RowChanged, m_dtShown.RowDeleted
        If e.Action = DataRowAction.Add Or e.Action = DataRowAction.Delete Then m_grd.DataSource = m_dtShown
    End Sub

    ''' <summary>True for a key that the form must stop before the grid gets it.</summary>
    Public Function KeyStops(ByVal keyData As Keys) As Boolean
        Return m_grd.ContainsFocus And (keyData = Keys.Delete Or (m_grd.VisibleRowCount = 0 And (keyData And Keys.Alt) = 0))
    End Function

End Class
