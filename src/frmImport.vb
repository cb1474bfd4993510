Option Compare Text
Option Explicit On

Imports System.Data.SqlServerCe
Imports OpenNETCF.Win32

''' <summary>
''' Reads a file written by Export Data into the current database or, when none is assigned, into
''' a new one. Vehicles get new IDs and their trips and expenses follow them; location and expense
''' note names already there are not doubled.
''' </summary>
Public Class frmImport

    ''' <summary>
    ''' The text box that last got focus, or Nothing after it lost focus; the Edit menu acts on it.
    ''' </summary>
    Private m_ctlFocus As TextBox

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    Private Sub frmImport_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Text = "Trip Mate"
    End Sub

    Private Sub frmImport_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        mnuName.Text = "   < " & g_cVehicleName & " >"
        ' A new database is named only when none is assigned.
        lblDBFile.Enabled = g_cDB_FName = ""
        txtDBFile.Enabled = lblDBFile.Enabled
        butDBFile.Enabled = lblDBFile.Enabled
        ' Set on every activation and, through the call made on each showing, also when the form
        ' returns without Activated.
        HelpEx.SetHelp("\Windows\TripMateHelp.htm#Import")
    End Sub

    Private Sub frmImport_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.VisibleChanged
        ' Each showing starts with no file names. Under Mono a form hidden just after a message box
        ' can be shown again without Activated, so showing the form does that work as well.
        If Me.Visible Then
            txtFile.Text = ""
            txtDBFile.Text = ""
            frmImport_Activated(sender, e)
        End If
    End Sub

    Private Sub frmImport_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles MyBase.Paint
        Dim penBlack As New Pen(Color.Black)
        With lblHeading
            e.Graphics.DrawLine(penBlack, .Left, .Top + .Height, .Left + .Width, .Top + .Height)
        End With
    End Sub

    ''' <summary>
    ''' Export files (.xml) are offered first and all files as a fallback; a cancelled dialog keeps
    ''' the name already in the box.
    ''' </summary>
    Private Sub butFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butFile.Click
        Dim dlgFile As New OpenFileDialog
        dlgFile.Filter = "TripMate DB (.xml)|*.xml|All files (*.*)|*.*"
        If dlgFile.ShowDialog() = DialogResult.OK Then txtFile.Text = dlgFile.FileName
    End Sub

    ''' <summary>
    ''' A save dialog, since the file is to be created; the name only goes into the box, and the
    ''' database is created when Import is pressed.
    ''' </summary>
    Private Sub butDBFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butDBFile.Click
        Dim dlgFile As New SaveFileDialog
        dlgFile.Filter = "TripMate DB (.sdf)|*.sdf"
        If dlgFile.ShowDialog() = DialogResult.OK Then txtDBFile.Text = dlgFile.FileName
    End Sub

    ''' <summary>
    ''' Steps in order: read the file into the typed schema, check its version, create and register
    ''' a new database if none is assigned, then open it and add the rows. Each failure, the
    ''' Err.Raise checks included, reaches the outer Catch, and its message is shown from Finally
    ''' after the database is closed and the cursor restored.
    ''' </summary>
    Private Sub butImport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butImport.Click
        Dim ds As DataSet = ExportSchema()
        Dim cErr As String = ""
        ' Taken before g_cDB_FName is set below, so it still tells ImportData that the database
        ' was made by this import.
        Dim bNewDB As Boolean = g_cDB_FName = ""
        Try
            Cursor.Current = Cursors.WaitCursor
            Try
                ' IgnoreSchema reads into the tables and columns ExportSchema set up, ignoring any
                ' schema in the file and dropping data that does not fit them.
                ds.ReadXml(txtFile.Text.Trim, XmlReadMode.IgnoreSchema)
            Catch ex As Exception
                ' Any read failure is replaced by this one message; Err.Raise throws, so the outer
                ' Catch receives it.
                Err.Raise(100, , "The file is not a Trip Mate export.")
            End Try
            ' A file that reads but holds no Version row is refused with the same message.
            If ds.Tables("Version").Rows.Count = 0 Then Err.Raise(100, , "The file is not a Trip Mate export.")
            ' Concatenating with "" turns the cell into a string for the comparison with "1.0".
            Dim cVersion As String = "" & ds.Tables("Version").Rows(0)("Version")
            If cVersion <> "1.0" Then Err.Raise(100, , "Import file:" & vbCr & "Version detected - " & cVersion & vbCr & "Version required - 1.0")
            If bNewDB Then
                ' Checked only here, so importing into an existing database needs no name.
                If txtDBFile.Text.Trim = "" Then Err.Raise(100, , "Please enter a name for the new database.")
                ' When CreateDatabase returns False, Exit Sub still runs the Finally block, and
                ' with cErr empty no further message is shown.
                If Not CreateDatabase(txtDBFile.Text.Trim) Then Exit Sub
                g_cDB_FName = txtDBFile.Text.Trim
                ' The new file becomes the current database for this session and, through the "DB
                ' File" registry value, for later runs.
                g_sqlConn.ConnectionString = "Data Source=" & g_cDB_FName
                Dim regKey As RegistryKey = Registry.CurrentUser.OpenSubKey("Software\Obvomex\TripMate", True)
                regKey.SetValue("DB File", g_cDB_FName)
                regKey.Close()
            End If
            ' When OpenDatabase returns False nothing is imported and the form stays open.
            If OpenDatabase() Then
                ImportData(ds, bNewDB)
                MessageBox.Show("Data imported successfully.", "Trip Mate")
                Me.Hide()
            End If
        Catch ex As SqlCeException
            cErr = ex.Message
        Catch ex As Exception
            cErr = ex.Message
        Finally
            ' Runs on every path, the early exit and each error included.
            CloseDatabase()
            Cursor.Current = Cursors.Default
            If cErr <> "" Then MessageBox.Show(cErr, "Trip Mate")
        End Try
    End Sub

    ''' <summary>
    ''' Adds the exported rows to the open database; a new database also takes the last vehicle.
    ''' </summary>
    Private Sub ImportData(ByVal ds As DataSet, ByVal bNewDB As Boolean)
        ' Maps each exported VehicleID to the ID the vehicle gets here; the log rows below look
        ' their vehicle up in it, so vehicles must go in first. The keys are the Integer values of
        ' the typed VehicleID columns, so the same ID read from different tables finds the same
        ' entry.
        Dim htVehicleID As New Hashtable
        Dim sqlCmd As SqlCeCommand
        For Each drRow As DataRow In ds.Tables("Vehicle").Rows
            sqlCmd = InsertCommand(drRow, "Vehicle", "Name", "BusinessUse", "FuelUnits", "DistanceUnits", "PerformanceUnits", "CostUnits", "Odometer", "Notes", "DateChanged")
            sqlCmd.ExecuteNonQuery()
            ' The new vehicle's ID is taken as the highest VehicleID after its insert. Example:
            ' exported vehicles 3 and 5 going into a database whose highest ID is 7 map as 3 to 8
            ' and 5 to 9, and their trips and expenses take 8 and 9.
            sqlCmd = New SqlCeCommand("SELECT MAX(VehicleID) FROM Vehicle", g_sqlConn)
            htVehicleID(drRow("VehicleID")) = CInt(sqlCmd.ExecuteScalar())
        Next
        ' Trip and expense rows differ only in their columns; InsertCommand leaves @VehicleID
        ' unset, and the mapped ID is added as that parameter just before the insert.
        For Each cTable As String In New String() {"TripLog", "ExpenseLog"}
            For Each drRow As DataRow In ds.Tables(cTable).Rows
                If cTable = "TripLog" Then
                    sqlCmd = InsertCommand(drRow, cTable, "Date", "LocationFrom", "LocationTo", "Notes", "BusinessUse", "Start", "Finish", "DateChanged")
                Else
                    sqlCmd = InsertCommand(drRow, cTable, "Date", "Notes", "Cost", "DateChanged")
                End If
                sqlCmd.Parameters.Add(New SqlCeParameter("@VehicleID", htVehicleID(drRow("VehicleID"))))
                sqlCmd.ExecuteNonQuery()
            Next
        Next
        For Each cTable As String In New String() {"TripLocation", "ExpenseNotes"}
            For Each drRow As DataRow In ds.Tables(cTable).Rows
                ' Each name is checked against the database at the moment of its insert, so a name
                ' already there, or repeated in the file, ends up stored once.
                sqlCmd = New SqlCeCommand("SELECT COUNT(*) FROM " & cTable & " WHERE Name=@Name", g_sqlConn)
                sqlCmd.Parameters.Add(New SqlCeParameter("@Name", drRow("Name")))
                If sqlCmd.ExecuteScalar() = 0 Then InsertCommand(drRow, cTable, "Name").ExecuteNonQuery()
            Next
        Next
        ' A new database also takes the exported vehicle in use.
        If bNewDB And ds.Tables("LastVehicle").Rows.Count > 0 Then
            ' The exported vehicle is set as the last one only if it was among the imported
            ' vehicles; the old LastVehicle rows are deleted first, so the table then holds just
            ' the mapped ID.
            If htVehicleID.ContainsKey(ds.Tables("LastVehicle").Rows(0)("VehicleID")) Then
                sqlCmd = New SqlCeCommand("DELETE FROM LastVehicle", g_sqlConn)
                sqlCmd.ExecuteNonQuery()
                sqlCmd = New SqlCeCommand("INSERT INTO LastVehicle (VehicleID) VALUES (@VehicleID)", g_sqlConn)
                sqlCmd.Parameters.Add(New SqlCeParameter("@VehicleID", htVehicleID(ds.Tables("LastVehicle").Rows(0)("VehicleID"))))
                sqlCmd.ExecuteNonQuery()
            End If
        End If
    End Sub

    ''' <summary>
    ''' The tables and columns that Export Data writes, typed as in the database, so that the
    ''' file's text is read into values of the columns' types.
    ''' </summary>
    Private Function ExportSchema() As DataSet
        ' Each entry is "Table:column,column"; the part before the colon names the table and the
        ' rest its columns. The type goes by column name, the same in every table, and any name
        ' not listed is a String. Example: "ExpenseLog:VehicleID,Date,Notes,Cost,DateChanged"
        ' gives Integer, Date, String, Decimal and Date.
        Dim ds As New DataSet
        Dim acTables() As String = {"Vehicle:VehicleID,Name,BusinessUse,FuelUnits,DistanceUnits,PerformanceUnits,CostUnits,Odometer,Notes,DateChanged", _
            "TripLog:VehicleID,Date,LocationFrom,LocationTo,Notes,BusinessUse,Start,Finish,DateChanged", _
            "ExpenseLog:VehicleID,Date,Notes,Cost,DateChanged", "TripLocation:Name", "ExpenseNotes:Name", "LastVehicle:VehicleID", "Version:Version"}
        For Each cTable As String In acTables
            Dim dt As DataTable = ds.Tables.Add(cTable.Split(":")(0))
            For Each cColumn As String In cTable.Split(":")(1).Split(",")
                Select Case cColumn
                    Case "Date", "DateChanged"
                        dt.Columns.Add(cColumn, GetType(Date))
                    Case "BusinessUse"
                        dt.Columns.Add(cColumn, GetType(Boolean))
                    Case "VehicleID", "FuelUnits", "DistanceUnits", "PerformanceUnits", "CostUnits"
                        dt.Columns.Add(cColumn, GetType(Integer))
                    Case "Odometer", "Start", "Finish"
                        dt.Columns.Add(cColumn, GetType(Double))
                    Case "Cost"
                        dt.Columns.Add(cColumn, GetType(Decimal))
                    Case Else
                        dt.Columns.Add(cColumn, GetType(String))
                End Select
            Next
        Next
        Return ds
    End Function

    ''' <summary>
    ''' An INSERT of the named columns of an exported row. Trip and expense rows get their
    ''' VehicleID added by the caller.
    ''' </summary>
    Private Function InsertCommand(ByVal drRow As DataRow, ByVal cTable As String, ByVal ParamArray acColumns() As String) As SqlCeCommand
        ' True for TripLog and ExpenseLog, whose names end in "Log"; their column list and values
        ' then start with VehicleID and @VehicleID, whose parameter the caller adds. Example:
        ' ExpenseLog with Date, Notes, Cost, DateChanged gives "INSERT INTO ExpenseLog
        ' (VehicleID,Date,Notes,Cost,DateChanged) VALUES
        ' (@VehicleID,@Date,@Notes,@Cost,@DateChanged)".
        Dim bLog As Boolean = cTable.EndsWith("Log")
        Dim sqlCmd As New SqlCeCommand("INSERT INTO " & cTable & " (" & IIf(bLog, "VehicleID,", "") & String.Join(",", acColumns) & ") VALUES (" & IIf(bLog, "@VehicleID,", "") & "@" & String.Join(",@", acColumns) & ")", g_sqlConn)
        For Each cColumn As String In acColumns
            ' Each parameter takes the row's value of the same-named column, already typed by
            ' ExportSchema.
            sqlCmd.Parameters.Add(New SqlCeParameter("@" & cColumn, drRow(cColumn)))
        Next
        Return sqlCmd
    End Function

    ''' <summary>
    ''' Cancel only hides; the file names are cleared on the next showing.
    ''' </summary>
    Private Sub butCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butCancel.Click
        Me.Hide()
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

    Private Sub txtEntry_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtFile.GotFocus, txtDBFile.GotFocus
        m_ctlFocus = sender
        inpSIP.Enabled = True
    End Sub

    Private Sub txtEntry_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtFile.LostFocus, txtDBFile.LostFocus
        m_ctlFocus = Nothing
        inpSIP.Enabled = False
    End Sub

    ''' <summary>
    ''' Closing is cancelled and the form hidden, so the instance is reused on the next showing.
    ''' </summary>
    Private Sub frmImport_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        e.Cancel = True
        inpSIP.Enabled = False
        Me.Hide()
    End Sub

End Class
