''' <summary>
''' Drives the calculator and converter forms through their text boxes and buttons and checks the
''' text they show, first in miles, gallons and MPG, then after the unit globals of modCommon are
''' switched to kilometers, liters and fuel per 100. Each test starts from NewDatabase, and a form
''' is reopened through Open after the globals change so that its labels follow the new units.
''' Message boxes are caught with Answering, whose list holds the text of each box shown, and the
''' timer test advances the form's timer with Pump and PumpUntil.
''' </summary>
Public Class CalculatorTests

    <Fact>
    Public Sub FuelFillUpGivesTheEconomyInTheVehiclesUnits()
        NewDatabase()
        Dim frm As frmEconomy = Open(New frmEconomy)
        frm.txtDistance.Text = "300"
        frm.txtFuel.Text = "10"
        frm.butCalc.PerformClick()
        ' 300 miles on 10 gallons is 30.0; EconomyUnits gives "MPG" because both distance and fuel
        ' units are 1 and performance is not 2.
        Assert.Equal("30.0 MPG", frm.lblResult.Text)

        g_iFuelUnits = 2
        g_iDistanceUnits = 2
        g_iPerformanceUnits = 2
        ' Reopened so that its labels are rebuilt from the changed globals.
        Open(frm)
        Assert.Equal("Kilometers driven:", frm.lblDistance.Text)
        frm.txtDistance.Text = "500"
        frm.txtFuel.Text = "40"
        frm.butCalc.PerformClick()
        ' With performance units 2 the result is fuel per 100 distance: 40 L / 500 km × 100 = 8.0,
        ' and EconomyUnits gives "L/100km".
        Assert.Equal("8.0 L/100km", frm.lblResult.Text)
    End Sub

    <Fact>
    Public Sub FuelEstimateGivesFuelNeededAndCost()
        NewDatabase()
        Dim frm As frmEstimate = Open(New frmEstimate)
        frm.txtDistance.Text = "150"
        frm.txtEconomy.Text = "30"
        frm.txtPrice.Text = "3.00"
        frm.butCalc.PerformClick()
        ' 150 miles at 30 MPG needs 150 / 30 = 5.0 gallons, which at 3.00 a gallon costs 15.00.
        Assert.Equal("5.0 gallons", frm.lblFuelResult.Text)
        Assert.Equal("15.00", frm.lblCostResult.Text)

        ' Fuel in liters, priced per gallon.
        g_iFuelUnits = 2
        g_iDistanceUnits = 2
        Open(frm)
        frm.txtDistance.Text = "100"
        frm.txtEconomy.Text = "10"
        ' 100 km at 10 km/L needs 10 L. That is 10 / 3.785411784 gallons, and the price equals
        ' LITERS_PER_GALLON, so the cost comes to exactly 10.00.
        frm.txtPrice.Text = "3.785411784"
        frm.butCalc.PerformClick()
        Assert.Equal("10.0 liters", frm.lblFuelResult.Text)
        Assert.Equal("10.00", frm.lblCostResult.Text)
    End Sub

    <Fact>
    Public Sub LabelsOfLitersKilometersAndFuelPer100ShowWhole()
        NewDatabase()
        g_iFuelUnits = 2
        g_iDistanceUnits = 2
        g_iPerformanceUnits = 2
        Dim frmFillUp As frmEconomy = Open(New frmEconomy)
        Dim frmFuelEstimate As frmEstimate = Open(New frmEstimate)
        Dim frmUnits As frmPreferences = Open(New frmPreferences)
        ' The longest labels, in liters, kilometers and fuel per 100, must fit their controls and
        ' end no further right than x 240.
        For Each ctl As Control In {frmFillUp.lblDistance, frmFuelEstimate.lblEconomy, frmUnits.cboPerformance}
            ' A list box's text also leaves room for its arrow.
            Dim iArrow As Integer = If(TypeOf ctl Is ComboBox, SystemInformation.VerticalScrollBarWidth, 0)
            Assert.True(TextRenderer.MeasureText(ctl.Text, ctl.Font).Width + iArrow <= ctl.Width, ctl.Text)
            Assert.True(ctl.Right <= 240)
        Next
    End Sub

    <Fact>
    Public Sub EteEtaGivesTimeEnRouteAndArrival()
        NewDatabase()
        Dim frm As frmETEETA = Open(New frmETEETA)
        ' The departure box opens already holding a date or time.
        Assert.True(IsDate(frm.txtDepart.Text))
        frm.txtDistance.Text = "120"
        frm.txtSpeed.Text = "60"
        frm.txtDepart.Text = "9:00 AM"
        frm.butCalc.PerformClick()
        ' 120 miles at 60 is 2 hours, shown as 2:00, and 9:00 AM plus 2 hours gives 11:00 AM.
        Assert.Equal("2:00", frm.lblETEResult.Text)
        Assert.Equal("11:00 AM", frm.lblETAResult.Text)
    End Sub

    <Fact>
    Public Sub TimerCountsDown_StopsResets_AndSaysWhenTimeIsUp()
        NewDatabase()
        Dim frm As frmTimer = Open(New frmTimer)
        frm.txtMinutes.Text = "1"
        frm.butStart.PerformClick()
        Assert.Equal("1:00", frm.lblTime.Text)
        ' After 1.3 s the count has dropped by one second to 0:59. Stop must then freeze it, as
        ' the later check after 1.2 s more shows.
        Pump(1300)
        frm.butStop.PerformClick()
        Dim cStopped As String = frm.lblTime.Text
        Assert.Equal("0:59", cStopped)
        Pump(1200)
        Assert.Equal(cStopped, frm.lblTime.Text)
        frm.butReset.PerformClick()
        Assert.Equal("1:00", frm.lblTime.Text)

        ' The interval is shortened before the second run, which PumpUntil waits on until the
        ' display reads 0:00 and the timer has stopped.
        frm.tmrCount.Interval = 5
        Dim lstShown As List(Of String) = Answering(Sub()
                                                        frm.butStart.PerformClick()
                                                        PumpUntil(Function() frm.lblTime.Text = "0:00" And Not frm.tmrCount.Enabled)
                                                    End Sub)
        ' Exactly one message is shown when the count runs out.
        Assert.Equal({"Time is up."}, lstShown)
    End Sub

    <Fact>
    Public Sub ConvertersWorkBothWays()
        NewDatabase()
        Dim frmFuel As frmFuelConv = Open(New frmFuelConv)
        frmFuel.txtFrom.Text = "10"
        frmFuel.butToTo.PerformClick()
        ' 10 × 3.785411784 = 37.854…, shown to two decimals as 37.85.
        Assert.Equal("37.85", frmFuel.txtTo.Text)
        frmFuel.txtTo.Text = "37.85411784"
        frmFuel.butToFrom.PerformClick()
        ' 37.85411784 / 3.785411784 = 10, shown as 10.00.
        Assert.Equal("10.00", frmFuel.txtFrom.Text)

        Dim frmDist As frmDistConv = Open(New frmDistConv)
        Assert.Equal("Kilometers:", frmDist.lblTo.Text)
        frmDist.txtTo.Text = "100"
        frmDist.butToFrom.PerformClick()
        ' 100 / 1.609344 = 62.137…, shown as 62.14.
        Assert.Equal("62.14", frmDist.txtFrom.Text)
        frmDist.txtFrom.Text = "62.137119"
        frmDist.butToTo.PerformClick()
        ' 62.137119 × 1.609344 ≈ 99.99999, which rounds to 100.00.
        Assert.Equal("100.00", frmDist.txtTo.Text)
    End Sub

    <Fact>
    Public Sub AMissingOrNonPositiveNumberGivesNoResult()
        NewDatabase()
        Dim frm As frmEconomy = Open(New frmEconomy)
        frm.txtDistance.Text = ""
        frm.txtFuel.Text = "10"
        ' The empty distance fails PositiveValue, whose message starts with the label's text. Only
        ' one message appears, so fuel is not checked once distance fails.
        Assert.Equal({"Miles driven:" & vbCr & "A positive value must be entered."}, Answering(Sub() frm.butCalc.PerformClick()))
        ' No result is written when a value is refused.
        Assert.Equal("", frm.lblResult.Text)
        frm.txtDistance.Text = "300"
        frm.txtFuel.Text = "-1"
        ' -1 is numeric but fails the > 0 test, and this time the fuel label is named.
        Assert.Equal({"Gallons added:" & vbCr & "A positive value must be entered."}, Answering(Sub() frm.butCalc.PerformClick()))
        Assert.Equal("", frm.lblResult.Text)
    End Sub

End Class
