' The window's jobs, run through frmAATPlanner and AATPlanner as the program joins them.
' The plan: start (0,0), areas "East" (50000,0) and "Home area" (0,0) of radius 10000, finish
' (50000,0) of radius 5000. By hand: 150 km through the centres, 110 km at the least (East
' turned at (40000,0), Home area at (10000,0)) and 190 km at the most ((60000,0), (-10000,0)).
Public Class PlannerTests
    ''' <summary>
    ''' xUnit makes a new instance for each test, so every test gets its own temporary file, which
    ''' the constructor fills with the plan below.
    ''' </summary>
    Private ReadOnly Dat As String = Path.GetTempFileName()

    Public Sub New()
        File.WriteAllText(Dat, "[Task]
Count=5
TPName0=Home
TPPosX0=0
TPPosY0=0
TPRadius0=3000
TPAngle0=360
TPName1=Start
TPPosX1=0
TPPosY1=0
TPRadius1=3000
TPAngle1=360
TPName2=East
TPPosX2=50000
TPPosY2=0
TPRadius2=10000
TPAngle2=360
TPName3=Home area
TPPosX3=0
TPPosY3=0
TPRadius3=10000
TPAngle3=360
TPName4=Finish
TPPosX4=50000
TPPosY4=0
TPRadius4=5000
TPAngle4=360
[Weather]
RandSeed=1234
")
    End Sub

    ''' <summary>
    ''' Returns a shown form with the test plan opened, laid out and calculated.
    ''' </summary>
    Private Function Opened() As frmAATPlanner
        Dim f As New frmAATPlanner()
        f.Show()
        f.OpenPlan(Dat)
        Return f
    End Function

    ' Types Text into the grid cell as a user does
    Private Sub Edit(ByVal f As frmAATPlanner, ByVal Row As Integer, ByVal Col As DataGridViewColumn, ByVal Text As String)
        f.dgvWPs.CurrentCell = f.dgvWPs.Rows(Row).Cells(Col.Index)
        f.dgvWPs.BeginEdit(True)
        f.dgvWPs.EditingControl.Text = Text
        ' EndEdit commits the text: a value that does not parse goes to the form's DataError
        ' handler, and an accepted one raises CellValueChanged.
        f.dgvWPs.EndEdit()
    End Sub

    Private Function Cell(ByVal f As frmAATPlanner, ByVal Row As Integer, ByVal Col As DataGridViewColumn) As String
        ' Convert.ToString turns an empty cell's Nothing into "", so blank cells compare equal to
        ' an empty string.
        Return Convert.ToString(f.dgvWPs.Rows(Row).Cells(Col.Index).Value)
    End Function

    <Fact>
    Public Sub StartsWithNoTaskAndOnlyOpenAvailable()
        Dim f As New frmAATPlanner()
        f.Show()
        ' Without OpenPlan, Plan is still Nothing, so Calc and Save must be unusable.
        Assert.Equal(0, f.dgvWPs.Rows.Count)
        Assert.True(f.btnOpen.Enabled)
        Assert.False(f.btnCalc.Enabled)
        Assert.False(f.btnSave.Enabled)
    End Sub

    <Fact>
    Public Sub OpenListsTurnpointsSeedAndTaskKind()
        Dim f = Opened()
        Assert.Equal({"Start", "East", "Home area", "Finish"}, From r As DataGridViewRow In f.dgvWPs.Rows Select Cell(f, r.Index, f.colName))
        Assert.Equal("10000", Cell(f, 1, f.colR))
        Assert.Equal("360", Cell(f, 1, f.colAngle))
        Assert.Equal("1234", f.txtRandSeed.Text)
        Assert.Equal("AAT task", f.lblAAT.Text)
        Assert.True(f.btnCalc.Enabled AndAlso f.btnSave.Enabled)
        ' From turnpoint 10 on the keys have two digits: turnpoints 1 to 11 lie 10 km apart
        File.WriteAllLines(Dat, {"Count=12"}.Concat(From j In Enumerable.Range(0, 12) From l In {$"TPName{j}=P{j}", $"TPPosX{j}={j * 10000}", $"TPPosY{j}=0", $"TPRadius{j}=500", $"TPAngle{j}=360"} Select l).Concat({"[Weather]", "RandSeed=1"}))
        f.OpenPlan(Dat)
        ' Row 9 holds turnpoint 10, so P10 and its radius and angle show that its two-digit keys
        ' were read as its own.
        Assert.Equal({"P10", "500", "360"}, {Cell(f, 9, f.colName), Cell(f, 9, f.colR), Cell(f, 9, f.colAngle)})
        ' Ten legs of 10 km each run from P1 to P11; P0, like Home, is left out of the distance.
        Assert.Equal("Distance: 100.0 km", f.lblDist.Text)
    End Sub

    <Fact>
    Public Sub DistancesAndAnglesAreShownAfterOpenAndOnCalculate()
        Dim f = Opened()
        Assert.Equal("Distance: 150.0 km", f.lblDist.Text)
        ' The minimum is 40 + 30 + 40 km and the maximum is 60 + 70 + 60 km, taken from the
        ' turning points in the header.
        Assert.Equal("Minimum: 110.0 km", f.lblMinDist.Text)
        Assert.Equal("Maximum: 190.0 km", f.lblMaxDist.Text)
        ' Angle 90 lies west of the centre, 270 east; start and finish are never moved
        Assert.Equal({"", "90", "270", ""}, From r As DataGridViewRow In f.dgvWPs.Rows Select Cell(f, r.Index, f.colAlfMin))
        Assert.Equal({"", "270", "90", ""}, From r As DataGridViewRow In f.dgvWPs.Rows Select Cell(f, r.Index, f.colAlfMax))
        ' Home area made plain: turned at its centre, East alone moves
        Edit(f, 2, f.colR, "5000")
        ' A radius edit only refreshes the AAT label, so the distances need another Calculate.
        f.btnCalc.PerformClick()
        ' 130 km is 40 to East's near side, 40 back to the Home area centre and 50 to Finish; the
        ' maximum is 60 + 60 + 50.
        Assert.Equal("Minimum: 130.0 km", f.lblMinDist.Text)
        Assert.Equal("Maximum: 170.0 km", f.lblMaxDist.Text)
        Assert.Equal("", Cell(f, 2, f.colAlfMin))
    End Sub

    <Fact>
    Public Sub EditedTurnpointsGoIntoThePlanAndOtherEntriesAreRefused()
        Dim f = Opened()
        Edit(f, 1, f.colAngle, "90")
        Edit(f, 1, f.colR, "12000")
        ' Row 1 is turnpoint 2, East.
        Assert.Equal(90, f.Plan.WPs(2).Angle)
        Assert.Equal(12000, f.Plan.WPs(2).R)
        ' 12.5 is not a whole number, so the edit is cancelled and the cell leaves edit mode.
        Edit(f, 1, f.colR, "12.5")
        Assert.False(f.dgvWPs.IsCurrentCellInEditMode)
        Edit(f, 1, f.colAngle, "abc")
        Assert.Equal("12000", Cell(f, 1, f.colR))
        Assert.Equal("90", Cell(f, 1, f.colAngle))
        Assert.Equal(12000, f.Plan.WPs(2).R)
        Assert.Equal(90, f.Plan.WPs(2).Angle)
    End Sub

    <Fact>
    Public Sub OnlyARadiusAbove5000MakesAnArea()
        Dim f = Opened()
        ' Finish has a radius of exactly 5000, so it stays a plain turnpoint.
        Assert.False(f.Plan.WPs(4).isAAT)
        ' Home area was moved by the calculation; made plain it is turned at its centre again
        Edit(f, 2, f.colR, "5000")
        With f.Plan.WPs(3)
            Assert.False(.isAAT)
            Assert.Equal({.x, .y, .x, .y}, {.xmin, .ymin, .xmax, .ymax})
        End With
        ' With East also at 5000, no turnpoint is above the limit.
        Edit(f, 1, f.colR, "5000")
        Assert.Equal("No AAT task", f.lblAAT.Text)
        Edit(f, 1, f.colR, "5001")
        Assert.True(f.Plan.WPs(2).isAAT)
        Assert.Equal("AAT task", f.lblAAT.Text)
    End Sub

    <Fact>
    Public Sub SaveChangesOnlyTheEditedRadiusAngleAndSeedLines()
        Dim f = Opened()
        Dim Saved As String = Dat + ".saved"
        Edit(f, 1, f.colAngle, "90")
        Edit(f, 2, f.colR, "12000")
        f.txtRandSeed.Text = "42"
        f.SavePlan(Saved)
        Dim Before = File.ReadAllLines(Dat), After = File.ReadAllLines(Saved)
        Assert.Equal(Before.Length, After.Length)
        Assert.EndsWith(vbCrLf, File.ReadAllText(Saved))
        ' Row 1 is turnpoint 2 and row 2 is turnpoint 3, so those are the keys changed; every
        ' other line is written back as read.
        Assert.Equal({"TPAngle2=90", "TPRadius3=12000", "RandSeed=42"}, From i In Enumerable.Range(0, Before.Length) Where Before(i) <> After(i) Select After(i))
    End Sub

    <Fact>
    Public Sub SeedThatIsNotAWholeNumberIsRefusedAndNothingSaved()
        Dim f = Opened()
        Dim Saved As String = Dat + ".refused"
        f.txtRandSeed.Text = "12x"
        f.SavePlan(Saved)
        ' The failed parse stops SavePlan before Save, so no file appears and the plan keeps the
        ' seed 1234 read from the file.
        Assert.False(File.Exists(Saved))
        Assert.NotEqual("", f.lblMessage.Text)
        Assert.Equal(1234, f.Plan.RandSeed)
    End Sub
End Class
