Imports System.Reflection
Imports System.Data.SqlServerCe

''' <summary>
''' Drives the forms as a user would: shows and activates them, answers message boxes and file
''' dialogs, and starts each test on a new database with no form open.
''' </summary>
Public Module Ui

    Private m_iDB As Integer = 0

    ''' <summary>Pumps the message loop for a while.</summary>
    Public Sub Pump(Optional ByVal iMilliseconds As Integer = 50)
        Dim dtEnd As Date = Now.AddMilliseconds(iMilliseconds)
        Do
            Application.DoEvents()
            Threading.Thread.Sleep(5)
        Loop While Now < dtEnd
    End Sub

    Public Function PumpUntil(ByVal fDone As Func(Of Boolean), Optional ByVal iSeconds As Integer = 15) As Boolean
        Dim dtEnd As Date = Now.AddSeconds(iSeconds)
        Do Until fDone()
            If Now > dtEnd Then Return False
            Pump(20)
        Loop
        Return True
    End Function

    ''' <summary>Shows the form and raises Activated, as the window manager does for a user.</summary>
    Public Function Open(Of T As Form)(ByVal frm As T) As T
        frm.Show()
        Pump()
        Raise(frm, "OnActivated", EventArgs.Empty)
        Return frm
    End Function

    Public Sub Raise(ByVal ctl As Object, ByVal cMethod As String, ByVal e As EventArgs)
        ctl.GetType.GetMethod(cMethod, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(ctl, New Object() {e})
    End Sub

    ''' <summary>
    ''' Runs the action and answers each message box or file dialog it opens with the next answer:
    ''' a button's text, or for a file dialog the file's path. Returns the message texts shown.
    ''' </summary>
    Public Function Answering(ByVal action As Action, ByVal ParamArray acAnswers() As String) As List(Of String)
        Dim lstShown As New List(Of String)
        Dim iNext As Integer = 0
        Dim tmr As New Timer With {.Interval = 30}
        AddHandler tmr.Tick, Sub()
                                 For Each frm As Form In Application.OpenForms
                                     If frm.Visible AndAlso Not frm.GetType.Assembly Is GetType(frmMain).Assembly Then
                                         Dim cAnswer As String = If(iNext < acAnswers.Length, acAnswers(iNext), "OK")
                                         iNext += 1
                                         Dim fld As FieldInfo = frm.GetType.GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)
                                         If fld IsNot Nothing Then
                                             lstShown.Add(fld.GetValue(frm))
                                             Click(frm, cAnswer)
                                         Else
                                             lstShown.Add(frm.Text)
                                             FileNameBox(frm).Text = cAnswer
                                             If Not Click(frm, "Save") Then Click(frm, "Open")
                                         End If
                                         Exit For
                                     End If
                                 Next
                             End Sub
        tmr.Start()
        Try
            action()
            Pump()
        Finally
            tmr.Stop()
        End Try
        Return lstShown
    End Function

    Private Function Click(ByVal parent As Control, ByVal cText As String) As Boolean
        For Each ctl As Control In parent.Controls
            If TypeOf ctl Is Button AndAlso ctl.Text.Replace("&", "") = cText Then
                CType(ctl, Button).PerformClick()
                Return True
            End If
            If Click(ctl, cText) Then Return True
        Next
        Return False
    End Function

    ' The file dialog's editable box, where a user types the file's name.
    Private Function FileNameBox(ByVal parent As Control) As ComboBox
        For Each ctl As Control In parent.Controls
            If ctl.GetType Is GetType(ComboBox) AndAlso CType(ctl, ComboBox).DropDownStyle = ComboBoxStyle.DropDown Then Return ctl
            Dim found As ComboBox = FileNameBox(ctl)
            If found IsNot Nothing Then Return found
        Next
        Return Nothing
    End Function

    ''' <summary>Runs the action under another culture, as on a device set to that region.</summary>
    Public Sub InCulture(ByVal cCulture As String, ByVal action As Action)
        Dim ciWas As Globalization.CultureInfo = Threading.Thread.CurrentThread.CurrentCulture
        Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo(cCulture)
        Try
            action()
        Finally
            Threading.Thread.CurrentThread.CurrentCulture = ciWas
        End Try
    End Sub

    ''' <summary>A path for a new file in this run's temporary folder.</summary>
    Public Function TempPath(ByVal cName As String) As String
        Dim cDir As String = Path.Combine(Path.GetTempPath(), "TripMateTests." & Process.GetCurrentProcess.Id)
        Directory.CreateDirectory(cDir)
        m_iDB += 1
        Return Path.Combine(cDir, m_iDB & cName)
    End Function

    ''' <summary>
    ''' Closes every form and makes a new database the one in use, with no vehicle chosen.
    ''' </summary>
    Public Function NewDatabase() As String
        For Each frm As Form In New ArrayList(Application.OpenForms)
            frm.Dispose()
        Next
        For Each fld As FieldInfo In GetType(modCommon).GetFields()
            If fld.Name.StartsWith("g_frm") Then fld.SetValue(Nothing, Nothing)
        Next
        g_cDB_FName = TempPath("Trips.sdf")
        Assert.True(CreateDatabase(g_cDB_FName))
        g_sqlConn.ConnectionString = "Data Source=" & g_cDB_FName
        SelectVehicleToUse()
        g_iVehicleID = 0
        g_cVehicleName = "None"
        g_iFuelUnits = 1
        g_iDistanceUnits = 1
        g_iPerformanceUnits = 1
        g_iCostUnits = 1
        Return g_cDB_FName
    End Function

    ''' <summary>Adds the vehicle and chooses it, through the vehicle screen.</summary>
    Public Sub UseVehicle(ByVal cName As String)
        If g_frmVehicle Is Nothing Then g_frmVehicle = New frmVehicle
        Open(g_frmVehicle)
        g_frmVehicle.txtName.Text = cName
        g_frmVehicle.butAdd.PerformClick()
        g_frmVehicle.butSelect.PerformClick()
    End Sub

    ''' <summary>The first column of the first row a query gives, on the database in use.</summary>
    Public Function Scalar(ByVal cSQL As String) As Object
        Try
            OpenDatabase()
            Return New SqlCeCommand(cSQL, g_sqlConn).ExecuteScalar()
        Finally
            CloseDatabase()
        End Try
    End Function

    ''' <summary>Starts the main screen and answers the trial notice with No.</summary>
    Public Function StartMain(ByRef lstShown As List(Of String)) As frmMain
        Dim frm As New frmMain
        g_iScreenState = SCREEN_STATE_STARTUP_DELAY
        lstShown = Answering(Sub()
                                 frm.Show()
                                 PumpUntil(Function() g_iScreenState <> SCREEN_STATE_STARTUP_DELAY AndAlso frm.Text <> "")
                             End Sub, "No")
        Return frm
    End Function

End Module
