' Example host of the dashboard control: shows it fed with sample documents and prints each event it raises.
Imports System.Windows.Forms

Public Class HostForm
    Inherits Form

    ''' <summary>
    ''' WithEvents lets the Handles clauses below attach to this instance's events. The Global
    ''' prefix resolves the name from the root namespace, so it cannot be taken as
    ''' System.Windows.Forms.Control, which the Imports brings into scope.
    ''' </summary>
    Private WithEvents dashboard As New Global.Control.Control()

    Public Shared Sub Main()
        ' Application.Run shows the form and runs its message loop, and it returns only once the
        ' form is closed.
        Application.Run(New HostForm())
    End Sub

    Public Sub New()
        Text = "Dashboard control"
        ' The client area takes the dashboard's own size, so the whole control is visible at its
        ' default dimensions.
        ClientSize = dashboard.Size
        Controls.Add(dashboard)

        ' Each child element feeds one panel of the dashboard through its attributes. The control
        ' looks up a member for each element name, so an element name it does not handle makes
        ' StartXML throw.
        Dim project = <Control>
                          <Signal Value="2"/>
                          <Indication PlanWarp="3" CostWarp="2" PlanPerformance="3" CostPerformance="1"
                              ConfigVariation="3" RequireVariation="2" Lapse="3" Overtime="1"/>
                          <Date Start="2024-03-01" Finish="2024-09-30"/>
                          <EarnValue BAC="700" BCWS="400" BCWP="350" ACWP="420" TIMESum="120" TIMEValue="60"/>
                          <TaskStatus Require="12" Delay="3" OnSchedule="25" Already="40"/>
                          <Warp Plan="-15" Cost="5"/>
                          <Performance Plan="0.85" Cost="1.1"/>
                          <Variation Config="8" Require="15"/>
                          <Personnel Lapse="25" Overtime="12"/>
                      </Control>
        ' In both report documents, each child of the root becomes a grid row and each attribute
        ' becomes a column.
        Dim tasks = <Report>
                        <Task Name="Design" Persent="100"/>
                        <Task Name="Coding" Persent="45"/>
                    </Report>
        Dim bugs = <Report>
                       <Bug Level="High" Open="2" Closed="5"/>
                       <Bug Level="Low" Open="4" Closed="9"/>
                   </Report>
        ' StartXML takes the project, task and bug documents as text, so each XML literal is
        ' passed through ToString first.
        dashboard.StartXML(project.ToString(), tasks.ToString(), bugs.ToString())
    End Sub

    ''' <summary>
    ''' Every handler below funnels into this method, so each raised event writes exactly one
    ''' console line: "event" followed by the event's name.
    ''' </summary>
    Private Sub Report(ByVal name As String)
        Console.WriteLine("event " & name)
    End Sub

    ''' <summary>
    ''' The trailing underscore keeps this handler from clashing with the inherited Form.OnLoad
    ''' method.
    ''' </summary>
    Private Sub OnLoad_() Handles dashboard.objLoad
        Report("objLoad")
    End Sub
    Private Sub OnEarn() Handles dashboard.clickEarn
        Report("clickEarn")
    End Sub
    Private Sub OnPerformance() Handles dashboard.clickPerformance
        Report("clickPerformance")
    End Sub
    Private Sub OnVariationRequire() Handles dashboard.clickVariationRequire
        Report("clickVariationRequire")
    End Sub
    Private Sub OnLapse() Handles dashboard.clickLapse
        Report("clickLapse")
    End Sub
    Private Sub OnOvertime() Handles dashboard.clickOvertime
        Report("clickOvertime")
    End Sub
    Private Sub OnTaskPersent() Handles dashboard.clickTaskPersent
        Report("clickTaskPersent")
    End Sub
    Private Sub OnReportBug() Handles dashboard.clickReportBug
        Report("clickReportBug")
    End Sub

End Class
