Option Compare Text
Option Explicit On

Imports System.Data.SqlServerCe
Imports System.IO
Imports OpenNETCF.Win32

''' <summary>
''' Globals, database routines and edit-menu helpers shared by every Trip Mate form.
''' </summary>
Public Module modCommon

    Public Const SCREEN_STATE_NORMAL As Integer = 0
    Public Const SCREEN_STATE_REGISTER As Integer = 1
    Public Const SCREEN_STATE_REG_COMPLETE As Integer = 2
    Public Const SCREEN_STATE_STARTUP_DELAY As Integer = 3
    Public Const SCREEN_STATE_NO_DB As Integer = 4
    Public Const SCREEN_STATE_CREATE_DB As Integer = 5
    Public Const SCREEN_STATE_CLEAN_DB As Integer = 6

    Public g_sqlConn As New SqlCeConnection
    Public g_cDB_FName As String = ""
    ' Prefix of the embedded resources.
    Public g_cApp_Name As String = "TripMate"
    Public g_iScreenState As Integer = SCREEN_STATE_STARTUP_DELAY
    Public g_cLastDate As String = ""
    Public g_bModalDialog As Boolean = False

    Public g_iVehicleID As Integer = 0
    Public g_iPrevVehicleID As Integer = 0
    Public g_cVehicleName As String = ""
    Public g_cVehicleMessage As String = ""
    Public g_bBusinessUse As Boolean = False
    Public g_iFuelUnits As Integer = 1
    Public g_iDistanceUnits As Integer = 1
    Public g_iPerformanceUnits As Integer = 1
    Public g_iCostUnits As Integer = 1

    ' Cached logs of the current vehicle, newest first.
    Public g_dtTrip As New DataTable("TripLog")
    Public g_dtExpense As New DataTable("ExpenseLog")
    Public g_bTriploaded As Boolean = False
    Public g_bExpenseLoaded As Boolean = False
    Public g_bTripLogChange As Boolean = False
    Public g_bExpenseLogChange As Boolean = False
    Public g_bNotesChanged As Boolean = False

    Public g_frmAbout As frmAbout
    Public g_frmVehicle As frmVehicle
    Public g_frmPreferences As frmPreferences
    Public g_frmOdometer As frmOdometer
    Public g_frmNotes As frmNotes
    Public g_frmImport As frmImport
    Public g_frmTripLog As frmTripLog
    Public g_frmTripEdit As frmTripEdit
    Public g_frmTripLocations As frmTripLocations
    Public g_frmTripTotals As frmTripTotals
    Public g_frmExpenseLog As frmExpenseLog
    Public g_frmExpenseEdit As frmExpenseEdit
    Public g_frmExpenseNotes As frmExpenseNotes
    Public g_frmExpenseTotals As frmExpenseTotals
    Public g_frmEconomy As frmEconomy
    Public g_frmEstimate As frmEstimate
    Public g_frmETEETA As frmETEETA
    Public g_frmTimer As frmTimer
    Public g_frmFuelConv As frmFuelConv
    Public g_frmDistConv As frmDistConv

    Public Const LITERS_PER_GALLON As Double = 3.785411784
    Public Const KILOMETERS_PER_MILE As Double = 1.609344

    Private Const m_cREG_KEY As String = "Software\Obvomex\TripMate"
    ' The text box that the Cut/Copy/Paste/Clear commands act on.
    Private m_ctlEdit As TextBox

    ''' <summary>
    ''' Opens g_sqlConn unless it is open already; shows the error and returns False when it cannot.
    ''' </summary>
    Public Function OpenDatabase() As Boolean
        Try
            If g_sqlConn.State <> ConnectionState.Open Then g_sqlConn.Open()
            Return True
        Catch ex As SqlCeException
            MessageBox.Show(ex.Message, "Trip Mate")
            Return False
        End Try
    End Function

    Public Sub CloseDatabase()
        g_sqlConn.Close()
    End Sub

    ''' <summary>
    ''' Replaces the file with a new, empty Trip Mate database (Version 1.0, compacted this month).
    ''' </summary>
    Public Function CreateDatabase(ByVal cFName As String) As Boolean
        Dim bRet As Boolean = False
        Try
            Cursor.Current = Cursors.WaitCursor
            CloseDatabase()
            If File.Exists(cFName) Then File.Delete(cFName)
            Dim sqlEngine As New SqlCeEngine("Data Source=" & cFName)
            sqlEngine.CreateDatabase()
            sqlEngine.Dispose()
            g_sqlConn.ConnectionString = "Data Source=" & cFName
            If OpenDatabase() Then
                Dim acSQL() As String = { _
                    "CREATE TABLE Version (Version nvarchar(10))", _
                    "CREATE TABLE LastCompacted (LastDate nvarchar(6))", _
                    "CREATE TABLE LastVehicle (VehicleID int)", _
                    "CREATE TABLE Vehicle (VehicleID int IDENTITY(1,1) PRIMARY KEY, Name nvarchar(50), BusinessUse bit, FuelUnits int, DistanceUnits int, PerformanceUnits int, CostUnits int, Odometer float, Notes ntext, DateChanged datetime)", _
                    "CREATE TABLE TripLog (TripLogID int IDENTITY(1,1) PRIMARY KEY, VehicleID int, Date datetime, LocationFrom nvarchar(50), LocationTo nvarchar(50), Notes nvarchar(250), BusinessUse bit, Start float, Finish float, DateChanged datetime)", _
                    "CREATE TABLE ExpenseLog (ExpenseLogID int IDENTITY(1,1) PRIMARY KEY, VehicleID int, Date datetime, Notes nvarchar(100), Cost money, DateChanged datetime)", _
                    "CREATE TABLE TripLocation (Name nvarchar(50))", _
                    "CREATE TABLE ExpenseNotes (Name nvarchar(100))"}
                For Each cSQL As String In acSQL
                    Dim sqlCmd As New SqlCeCommand(cSQL, g_sqlConn)
                    sqlCmd.ExecuteNonQuery()
                Next
                Dim sqlIns As New SqlCeCommand("INSERT INTO Version (Version) VALUES (@Version)", g_sqlConn)
                sqlIns.Parameters.Add(New SqlCeParameter("@Version", "1.0"))
                sqlIns.ExecuteNonQuery()
                sqlIns = New SqlCeCommand("INSERT INTO LastCompacted (LastDate) VALUES (@LastDate)", g_sqlConn)
                sqlIns.Parameters.Add(New SqlCeParameter("@LastDate", Format(Now(), "yyyyMM")))
                sqlIns.ExecuteNonQuery()
                bRet = True
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Trip Mate")
        Finally
            CloseDatabase()
            Cursor.Current = Cursors.Default
        End Try
        Return bRet
    End Function

    ''' <summary>
    ''' Fills g_dtTrip with the current vehicle's trips, newest first. The connection must be open.
    ''' </summary>
    Public Sub LoadTripData()
        g_dtTrip = New DataTable("TripLog")
        With g_dtTrip.Columns
            g_dtTrip.PrimaryKey = New DataColumn() {.Add("TripLogID", GetType(Integer))}
            .Add("Date", GetType(Date))
            .Add("LocationFrom", GetType(String))
            .Add("LocationTo", GetType(String))
            .Add("BusinessUse", GetType(Boolean))
        End With
        Dim da As New SqlCeDataAdapter("SELECT TripLogID,Date,LocationFrom,LocationTo,BusinessUse FROM TripLog WHERE VehicleID=" & g_iVehicleID & " ORDER BY Date DESC", g_sqlConn)
        da.Fill(g_dtTrip)
        g_bTriploaded = True
    End Sub

    ''' <summary>
    ''' Fills g_dtExpense with the current vehicle's expenses, newest first, the cost as text.
    ''' The connection must be open.
    ''' </summary>
    Public Sub LoadExpenseData()
        Dim dtCost As New DataTable
        Dim da As New SqlCeDataAdapter("SELECT ExpenseLogID,Date,Notes,Cost FROM ExpenseLog WHERE VehicleID=" & g_iVehicleID & " ORDER BY Date DESC", g_sqlConn)
        da.Fill(dtCost)
        g_dtExpense = New DataTable("ExpenseLog")
        With g_dtExpense.Columns
            g_dtExpense.PrimaryKey = New DataColumn() {.Add("ExpenseLogID", GetType(Integer))}
            .Add("Date", GetType(Date))
            .Add("Notes", GetType(String))
            .Add("FormatCost", GetType(String))
        End With
        For Each drCost As DataRow In dtCost.Rows
            g_dtExpense.Rows.Add(drCost("ExpenseLogID"), drCost("Date"), drCost("Notes"), Format(drCost("Cost"), "#,##0.00"))
        Next
        g_dtExpense.AcceptChanges()
        g_bExpenseLoaded = True
    End Sub

    ''' <summary>
    ''' Drops what was cached for the vehicle in use, before another vehicle or database is chosen.
    ''' </summary>
    Public Sub SelectVehicleToUse()
        g_dtTrip.Clear()
        g_dtExpense.Clear()
        g_bTriploaded = False
        g_bExpenseLoaded = False
    End Sub

    ''' <summary>
    ''' The Julian day number of a date.
    ''' </summary>
    Public Function CalcJD(ByVal dtDate As Date) As Double
        Return dtDate.ToOADate() + 2415018.5
    End Function

    ''' <summary>
    ''' The day the trial began, recorded on the first run.
    ''' </summary>
    Public Function GetID() As Double
        Dim objRegKey As RegistryKey = Registry.CurrentUser.CreateSubKey(m_cREG_KEY)
        Dim cID As String = CStr(objRegKey.GetValue("ID", ""))
        objRegKey.Close()
        If cID = "" Then Return SetID(Now.Date)
        Return CDbl(Val(cID))
    End Function

    ''' <summary>
    ''' Records the day the trial began and returns it.
    ''' </summary>
    Public Function SetID(ByVal dtDate As Date) As Double
        Dim dID As Double = CalcJD(dtDate)
        Dim objRegKey As RegistryKey = Registry.CurrentUser.CreateSubKey(m_cREG_KEY)
        objRegKey.SetValue("ID", Str(dID).Trim)
        objRegKey.Close()
        Return dID
    End Function

    ''' <summary>
    ''' Enables Cut, Copy, Paste and Clear, the first menu's first four items, for the focused
    ''' text box, or turns them all off when none has focus, and remembers the box.
    ''' </summary>
    Public Sub SetEditMenus(ByVal frm As Form, ByVal ctl As TextBox)
        m_ctlEdit = ctl
        With frm.Menu.MenuItems(0).MenuItems
            .Item(0).Enabled = ctl IsNot Nothing AndAlso ctl.SelectionLength > 0
            .Item(1).Enabled = .Item(0).Enabled
            .Item(2).Enabled = ctl IsNot Nothing
            .Item(3).Enabled = ctl IsNot Nothing AndAlso ctl.TextLength > 0
        End With
    End Sub

    ''' <summary>
    ''' 0 Cut, 1 Copy, 2 Paste, 3 Clear, on the box that SetEditMenus remembered.
    ''' </summary>
    Public Sub DoEditMenus(ByVal iCommand As Integer)
        If m_ctlEdit Is Nothing Then Exit Sub
        Select Case iCommand
            Case 0
                m_ctlEdit.Cut()
            Case 1
                m_ctlEdit.Copy()
            Case 2
                m_ctlEdit.Paste()
            Case 3
                m_ctlEdit.Clear()
        End Select
    End Sub

    ''' <summary>
    ''' Doubles single quotes so the text stays inside its SQL literal.
    ''' </summary>
    Public Function CorrectSQL(ByVal c As String) As String
        Return c.Replace("'", "''")
    End Function

    ''' <summary>
    ''' The positive number typed in the box, or 0 after telling the user, as DoSave does, that the
    ''' labelled value must be positive.
    ''' </summary>
    Public Function PositiveValue(ByVal lbl As Label, ByVal txt As TextBox) As Double
        If IsNumeric(txt.Text.Trim) AndAlso CDbl(txt.Text.Trim) > 0 Then Return CDbl(txt.Text.Trim)
        MessageBox.Show(lbl.Text & ControlChars.Cr & "A positive value must be entered.", "Trip Mate")
        txt.Focus()
        Return 0
    End Function

    ''' <summary>
    ''' The current vehicle's fuel economy unit: MPG, km/L and the like, or L/100km and the like.
    ''' </summary>
    Public Function EconomyUnits() As String
        Dim cDistance As String = Choose(g_iDistanceUnits, "mi", "km")
        Dim cFuel As String = Choose(g_iFuelUnits, "gal", "L")
        If g_iPerformanceUnits = 2 Then Return cFuel & "/100" & cDistance
        If g_iDistanceUnits = 1 And g_iFuelUnits = 1 Then Return "MPG"
        Return cDistance & "/" & cFuel
    End Function

End Module
