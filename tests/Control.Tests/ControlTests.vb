Imports System.Drawing
Imports System.Globalization
Imports System.Windows.Forms
Imports Xunit

''' <summary>
''' xUnit creates a new instance for each test, so every test gets its own control, which is
''' released through Dispose.
''' </summary>
Public Class ControlTests
    Implements IDisposable

    Private ReadOnly ctl As New Global.Control.Control()

    Public Sub New()
        ' The control formats and parses numbers with the current culture.
        Threading.Thread.CurrentThread.CurrentCulture = CultureInfo.InvariantCulture
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ctl.Dispose()
    End Sub

    ''' <summary>
    ''' Part searches all nested children by name and casts the first match. A missing name throws
    ''' IndexOutOfRangeException, and a wrong type throws InvalidCastException.
    ''' </summary>
    Private Function Part(Of T As System.Windows.Forms.Control)(ByVal name As String) As T
        Return DirectCast(ctl.Controls.Find(name, True)(0), T)
    End Function

    ''' <summary>
    ''' Load wraps the body in the &lt;Control&gt; root, so each test only writes the child elements
    ''' it needs.
    ''' </summary>
    Private Sub Load(ByVal body As String, Optional ByVal tasks As String = "", Optional ByVal bugs As String = "")
        ctl.StartXML("<Control>" & body & "</Control>", tasks, bugs)
    End Sub

    <Fact>
    Public Sub EarnValueSetsScaleLabelsAndBarWidths()
        Load("<EarnValue BAC=""700"" BCWS=""400"" BCWP=""350"" ACWP=""420"" TIMESum=""120"" TIMEValue=""60""/>")

        ' Scale end is BAC / 3.5 * 4 = 800; bars are 206 px at full scale.
        Assert.Equal({"200.00", "400.00", "600.00", "800.00"},
                     {Part(Of Label)("lblBCWP2").Text, Part(Of Label)("lblBCWP3").Text, Part(Of Label)("lblBCWP4").Text, Part(Of Label)("lblBCWP5").Text})
        Assert.Equal("800.00", Part(Of Label)("lblACWP5").Text)
        ' The time scale ends at TIMESum as given, so it shows "120" without decimals, while its
        ' quarter marks 30, 60 and 90 carry two decimals.
        Assert.Equal({"30.00", "60.00", "90.00", "120"},
                     {Part(Of Label)("lblTIME2").Text, Part(Of Label)("lblTIME3").Text, Part(Of Label)("lblTIME4").Text, Part(Of Label)("lblTIME5").Text})
        Assert.Equal(90, Part(Of PictureBox)("picBCWP").Width)    ' 206 * 350 / 800
        Assert.Equal(108, Part(Of PictureBox)("picACWP").Width)   ' 206 * 420 / 800
        Assert.Equal(103, Part(Of PictureBox)("picTIME").Width)   ' 206 * 60 / 120
        Assert.Equal(383, Part(Of PictureBox)("picBCWS").Left)    ' 298 - 38 / 2 + 208 * 400 / 800
        Assert.Equal(462, Part(Of PictureBox)("picBAC").Left)
    End Sub

    <Fact>
    Public Sub EarnValueWithZeroBudgetAndTimeEmptiesTheBars()
        ' A zero BAC gives a scale end of 0, and a zero TIMESum gives a zero time scale. Every bar
        ' is then 0 px wide, and each marker sits at its centred starting position.
        Load("<EarnValue BAC=""0"" BCWS=""5"" BCWP=""5"" ACWP=""5"" TIMESum=""0"" TIMEValue=""3""/>")

        Assert.Equal("0.00", Part(Of Label)("lblBCWP5").Text)
        Assert.Equal("0", Part(Of Label)("lblTIME5").Text)
        Assert.Equal(0, Part(Of PictureBox)("picBCWP").Width)
        Assert.Equal(0, Part(Of PictureBox)("picACWP").Width)
        Assert.Equal(0, Part(Of PictureBox)("picTIME").Width)
        Assert.Equal(279, Part(Of PictureBox)("picBCWS").Left)    ' 298 - 38 / 2
        Assert.Equal(285, Part(Of PictureBox)("picBAC").Left)     ' 298 - 26 / 2
    End Sub

    <Fact>
    Public Sub StatusDatesSignalAndIndicationsAreShown()
        ' The designer images are captured before Load so that identity checks can show whether an
        ' indication replaced them.
        Dim designerPlan As Image = Part(Of PictureBox)("picPlanWarp").BackgroundImage
        Dim designerCost As Image = Part(Of PictureBox)("picCostWarp").BackgroundImage

        Load("<Signal Value=""3""/><Indication PlanWarp=""1"" CostWarp=""0""/>" &
             "<Date Start=""2024-03-01"" Finish=""2024-09-30""/>" &
             "<TaskStatus Require=""12"" Delay=""3"" OnSchedule=""25"" Already=""40""/>")

        Assert.Equal("2024-03-01", Part(Of Label)("lblStart").Text)
        Assert.Equal("2024-09-30", Part(Of Label)("lblFinish").Text)
        Assert.Equal({"12", "3", "25", "40"},
                     {ctl.lblRequire.Text, ctl.lblDelay.Text, ctl.lblOnSchedule.Text, ctl.lblAlready.Text})
        Assert.NotNull(Part(Of PictureBox)("picSignal").BackgroundImage)
        Assert.NotSame(designerPlan, ctl.picPlanWarp.BackgroundImage)   ' 1: red image
        Assert.Same(designerCost, ctl.picCostWarp.BackgroundImage)      ' 0: no light, image kept
    End Sub

    <Fact>
    Public Sub PerformanceMarkerKeepsItsPlaceOnAPartialRepaint()
        Load("<Performance Plan=""1.0"" Cost=""1.0""/>")

        ' 8 x 106 px: Plan 1.0 puts the marker's tip at y = 53; only the lower part is repainted.
        Dim pic = Part(Of PictureBox)("picPerformancePlan")
        ' The bitmap's clip covers only y >= 50. The test expects the marker tip at absolute y =
        ' 53, which means painting uses control coordinates and not the clip rectangle's origin.
        Using bmp As New Bitmap(pic.Width, pic.Height), g As Graphics = Graphics.FromImage(bmp)
            Dim lower As New Rectangle(0, 50, pic.Width, pic.Height - 50)
            g.SetClip(lower)
            ' OnPaint is protected, so reflection is used to call it with the clipped
            ' PaintEventArgs.
            Dim onPaint = GetType(System.Windows.Forms.Control).GetMethod("OnPaint", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
            onPaint.Invoke(pic, {New PaintEventArgs(g, lower)})
            Assert.Equal(Color.Lime.ToArgb(), bmp.GetPixel(6, 53).ToArgb())
        End Using
    End Sub

    <Fact>
    Public Sub UnknownElementThrowsMissingMember()
        ' The message names setBudget, which shows that an element name is looked up as a member
        ' named "set" followed by that name.
        Dim ex = Assert.Throws(Of MissingMemberException)(Sub() Load("<Budget Value=""1""/>"))
        Assert.Contains("setBudget", ex.Message)
    End Sub

    <Fact>
    Public Sub ReportDocumentsReachTheirGrids()
        Load("", "<Report><Task Name=""Design"" Persent=""100""/><Task Name=""Coding"" Persent=""45""/></Report>",
                 "<Report><Bug Level=""High"" Open=""2""/></Report>")

        ' Each report control's grid is its first child control. Cell values stay the attribute
        ' strings, so "45" is compared as text.
        Dim tasks = DirectCast(ctl.Controls.Find("CtlReportTaskPersent", True)(0).Controls(0), DataGridView)
        Dim bugs = DirectCast(ctl.Controls.Find("CtlReportBug", True)(0).Controls(0), DataGridView)
        Assert.Equal(2, tasks.Rows.Count)
        Assert.Equal("Coding", tasks.Rows(1).Cells("Name").Value)
        Assert.Equal("45", tasks.Rows(1).Cells("Persent").Value)
        Assert.Equal(1, bugs.Rows.Count)
        Assert.Equal("High", bugs.Rows(0).Cells("Level").Value)
    End Sub

    <Fact>
    Public Sub SafetyOptionsSupportCallerAndEnableData()
        Dim supported, enabled As Integer
        ' Only riid 0 is checked here. The expected values 1 and 2 are the IObjectSafety flags for
        ' safe-for-untrusted-caller and safe-for-untrusted-data.
        ctl.GetInterfaceSafetyOptions(0, supported, enabled)
        Assert.Equal(1, supported)
        Assert.Equal(2, enabled)
    End Sub

    <Fact>
    Public Sub ClickOnEarnedValueBarRaisesClickEarn()
        Dim raised As Integer = 0
        AddHandler ctl.clickEarn, Sub() raised += 1
        ' OnClick is protected, so it is called through reflection. A click on the BCWP bar must
        ' raise clickEarn exactly once.
        Dim onClick = GetType(System.Windows.Forms.Control).GetMethod("OnClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
        onClick.Invoke(Part(Of PictureBox)("picBCWP"), {EventArgs.Empty})
        Assert.Equal(1, raised)
    End Sub

End Class
