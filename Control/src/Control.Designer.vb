Namespace Control
Partial Class Control
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer. 
    'Do not modify it using the code editor.
    Friend WithEvents picSignal As System.Windows.Forms.PictureBox
    Friend WithEvents lblBCWP1 As System.Windows.Forms.Label
    Friend WithEvents lblBCWP2 As System.Windows.Forms.Label
    Friend WithEvents lblBCWP3 As System.Windows.Forms.Label
    Friend WithEvents lblBCWP4 As System.Windows.Forms.Label
    Friend WithEvents lblBCWP5 As System.Windows.Forms.Label
    Friend WithEvents lblACWP5 As System.Windows.Forms.Label
    Friend WithEvents lblACWP4 As System.Windows.Forms.Label
    Friend WithEvents lblACWP3 As System.Windows.Forms.Label
    Friend WithEvents picVariationRequire As System.Windows.Forms.PictureBox
    Friend WithEvents lblACWP2 As System.Windows.Forms.Label
    Friend WithEvents lblACWP1 As System.Windows.Forms.Label
    Friend WithEvents lblTIME5 As System.Windows.Forms.Label
    Friend WithEvents lblTIME4 As System.Windows.Forms.Label
    Friend WithEvents lblTIME3 As System.Windows.Forms.Label
    Friend WithEvents picVariationConfig As System.Windows.Forms.PictureBox
    Friend WithEvents lblTIME2 As System.Windows.Forms.Label
    Friend WithEvents lblTIME1 As System.Windows.Forms.Label
    Friend WithEvents pnlTaskPersent As System.Windows.Forms.Panel
    Friend WithEvents CtlReportTaskPersent As GridReport.ctlReport
    Friend WithEvents lblStart As System.Windows.Forms.Label
    Friend WithEvents lblFinish As System.Windows.Forms.Label
    Friend WithEvents picWarpCost As System.Windows.Forms.PictureBox
    Friend WithEvents pnlBug As System.Windows.Forms.Panel
    Public WithEvents picPlanWarp As System.Windows.Forms.PictureBox
    Friend WithEvents CtlReportBug As GridReport.ctlReport
    Friend WithEvents picBCWP As System.Windows.Forms.PictureBox
    Friend WithEvents picACWP As System.Windows.Forms.PictureBox
    Friend WithEvents picTIME As System.Windows.Forms.PictureBox
    Friend WithEvents picBCWS As System.Windows.Forms.PictureBox
    Friend WithEvents picBAC As System.Windows.Forms.PictureBox
    Friend WithEvents picWarpPlan As System.Windows.Forms.PictureBox
    Friend WithEvents picPerformancePlan As System.Windows.Forms.PictureBox
    Friend WithEvents picPerformanceCost As System.Windows.Forms.PictureBox
    Friend WithEvents picPersonnelOvertime As System.Windows.Forms.PictureBox
    Friend WithEvents picPersonnelLapse As System.Windows.Forms.PictureBox
    Public WithEvents picCostWarp As System.Windows.Forms.PictureBox
    Public WithEvents picCostPerformance As System.Windows.Forms.PictureBox
    Public WithEvents picPlanPerformance As System.Windows.Forms.PictureBox
    Public WithEvents picOvertime As System.Windows.Forms.PictureBox
    Public WithEvents picLapse As System.Windows.Forms.PictureBox
    Public WithEvents picRequireVariation As System.Windows.Forms.PictureBox
    Public WithEvents picConfigVariation As System.Windows.Forms.PictureBox
    Public WithEvents lblRequire As System.Windows.Forms.Label
    Public WithEvents lblDelay As System.Windows.Forms.Label
    Public WithEvents lblOnSchedule As System.Windows.Forms.Label
    Public WithEvents lblAlready As System.Windows.Forms.Label
    Friend WithEvents picEarn1 As System.Windows.Forms.PictureBox
    Friend WithEvents picEarn2 As System.Windows.Forms.PictureBox
    Friend WithEvents picEarn3 As System.Windows.Forms.PictureBox
    Friend WithEvents picPerform1 As System.Windows.Forms.PictureBox
    Friend WithEvents picPerform2 As System.Windows.Forms.PictureBox
    Friend WithEvents picRequire As System.Windows.Forms.PictureBox
    Friend WithEvents picLapseClick As System.Windows.Forms.PictureBox
    Friend WithEvents picOvertimeClick As System.Windows.Forms.PictureBox
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(Control))
        Me.picSignal = New System.Windows.Forms.PictureBox
        Me.lblBCWP1 = New System.Windows.Forms.Label
        Me.lblBCWP2 = New System.Windows.Forms.Label
        Me.lblBCWP3 = New System.Windows.Forms.Label
        Me.lblBCWP4 = New System.Windows.Forms.Label
        Me.lblBCWP5 = New System.Windows.Forms.Label
        Me.lblACWP5 = New System.Windows.Forms.Label
        Me.lblACWP4 = New System.Windows.Forms.Label
        Me.lblACWP3 = New System.Windows.Forms.Label
        Me.lblACWP2 = New System.Windows.Forms.Label
        Me.lblACWP1 = New System.Windows.Forms.Label
        Me.lblTIME5 = New System.Windows.Forms.Label
        Me.lblTIME4 = New System.Windows.Forms.Label
        Me.lblTIME3 = New System.Windows.Forms.Label
        Me.lblTIME2 = New System.Windows.Forms.Label
        Me.lblTIME1 = New System.Windows.Forms.Label
        Me.lblRequire = New System.Windows.Forms.Label
        Me.lblDelay = New System.Windows.Forms.Label
        Me.lblOnSchedule = New System.Windows.Forms.Label
        Me.lblAlready = New System.Windows.Forms.Label
        Me.pnlTaskPersent = New System.Windows.Forms.Panel
        Me.CtlReportTaskPersent = New GridReport.ctlReport
        Me.lblStart = New System.Windows.Forms.Label
        Me.lblFinish = New System.Windows.Forms.Label
        Me.pnlBug = New System.Windows.Forms.Panel
        Me.CtlReportBug = New GridReport.ctlReport
        Me.picPlanWarp = New System.Windows.Forms.PictureBox
        Me.picCostWarp = New System.Windows.Forms.PictureBox
        Me.picCostPerformance = New System.Windows.Forms.PictureBox
        Me.picPlanPerformance = New System.Windows.Forms.PictureBox
        Me.picOvertime = New System.Windows.Forms.PictureBox
        Me.picLapse = New System.Windows.Forms.PictureBox
        Me.picRequireVariation = New System.Windows.Forms.PictureBox
        Me.picConfigVariation = New System.Windows.Forms.PictureBox
        Me.picBCWP = New System.Windows.Forms.PictureBox
        Me.picACWP = New System.Windows.Forms.PictureBox
        Me.picTIME = New System.Windows.Forms.PictureBox
        Me.picBCWS = New System.Windows.Forms.PictureBox
        Me.picBAC = New System.Windows.Forms.PictureBox
        Me.picWarpPlan = New System.Windows.Forms.PictureBox
        Me.picWarpCost = New System.Windows.Forms.PictureBox
        Me.picVariationConfig = New System.Windows.Forms.PictureBox
        Me.picVariationRequire = New System.Windows.Forms.PictureBox
        Me.picPerformancePlan = New System.Windows.Forms.PictureBox
        Me.picPerformanceCost = New System.Windows.Forms.PictureBox
        Me.picPersonnelOvertime = New System.Windows.Forms.PictureBox
        Me.picPersonnelLapse = New System.Windows.Forms.PictureBox
        Me.picEarn1 = New System.Windows.Forms.PictureBox
        Me.picEarn2 = New System.Windows.Forms.PictureBox
        Me.picEarn3 = New System.Windows.Forms.PictureBox
        Me.picPerform1 = New System.Windows.Forms.PictureBox
        Me.picPerform2 = New System.Windows.Forms.PictureBox
        Me.picRequire = New System.Windows.Forms.PictureBox
        Me.picLapseClick = New System.Windows.Forms.PictureBox
        Me.picOvertimeClick = New System.Windows.Forms.PictureBox
        Me.pnlTaskPersent.SuspendLayout()
        Me.pnlBug.SuspendLayout()
        Me.SuspendLayout()
        '
        'picSignal
        '
        Me.picSignal.BackColor = System.Drawing.Color.Transparent
        Me.picSignal.Location = New System.Drawing.Point(31, 37)
        Me.picSignal.Name = "picSignal"
        Me.picSignal.Size = New System.Drawing.Size(147, 51)
        Me.picSignal.TabIndex = 0
        Me.picSignal.TabStop = False
        '
        'lblBCWP1
        '
        Me.lblBCWP1.AutoSize = True
        Me.lblBCWP1.BackColor = System.Drawing.Color.Transparent
        Me.lblBCWP1.Font = New System.Drawing.Font("宋体", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblBCWP1.Location = New System.Drawing.Point(290, 76)
        Me.lblBCWP1.Name = "lblBCWP1"
        Me.lblBCWP1.Size = New System.Drawing.Size(26, 16)
        Me.lblBCWP1.TabIndex = 1
        Me.lblBCWP1.Text = "0.00"
        '
        'lblBCWP2
        '
        Me.lblBCWP2.AutoSize = True
        Me.lblBCWP2.BackColor = System.Drawing.Color.Transparent
        Me.lblBCWP2.Font = New System.Drawing.Font("宋体", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblBCWP2.Location = New System.Drawing.Point(338, 76)
        Me.lblBCWP2.Name = "lblBCWP2"
        Me.lblBCWP2.Size = New System.Drawing.Size(26, 16)
        Me.lblBCWP2.TabIndex = 2
        Me.lblBCWP2.Text = "0.00"
        '
        'lblBCWP3
        '
        Me.lblBCWP3.AutoSize = True
        Me.lblBCWP3.BackColor = System.Drawing.Color.Transparent
        Me.lblBCWP3.Font = New System.Drawing.Font("宋体", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblBCWP3.Location = New System.Drawing.Point(388, 76)
        Me.lblBCWP3.Name = "lblBCWP3"
        Me.lblBCWP3.Size = New System.Drawing.Size(26, 16)
        Me.lblBCWP3.TabIndex = 3
        Me.lblBCWP3.Text = "0.00"
        '
        'lblBCWP4
        '
        Me.lblBCWP4.AutoSize = True
        Me.lblBCWP4.BackColor = System.Drawing.Color.Transparent
        Me.lblBCWP4.Font = New System.Drawing.Font("宋体", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblBCWP4.Location = New System.Drawing.Point(438, 76)
        Me.lblBCWP4.Name = "lblBCWP4"
        Me.lblBCWP4.Size = New System.Drawing.Size(26, 16)
        Me.lblBCWP4.TabIndex = 4
        Me.lblBCWP4.Text = "0.00"
        '
        'lblBCWP5
        '
        Me.lblBCWP5.AutoSize = True
        Me.lblBCWP5.BackColor = System.Drawing.Color.Transparent
        Me.lblBCWP5.Font = New System.Drawing.Font("宋体", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblBCWP5.Location = New System.Drawing.Point(485, 76)
        Me.lblBCWP5.Name = "lblBCWP5"
        Me.lblBCWP5.Size = New System.Drawing.Size(26, 16)
        Me.lblBCWP5.TabIndex = 5
        Me.lblBCWP5.Text = "0.00"
        '
        'lblACWP5
        '
        Me.lblACWP5.AutoSize = True
        Me.lblACWP5.BackColor = System.Drawing.Color.Transparent
        Me.lblACWP5.Font = New System.Drawing.Font("宋体", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblACWP5.Location = New System.Drawing.Point(485, 120)
        Me.lblACWP5.Name = "lblACWP5"
        Me.lblACWP5.Size = New System.Drawing.Size(26, 16)
        Me.lblACWP5.TabIndex = 10
        Me.lblACWP5.Text = "0.00"
        '
        'lblACWP4
        '
        Me.lblACWP4.AutoSize = True
        Me.lblACWP4.BackColor = System.Drawing.Color.Transparent
        Me.lblACWP4.Font = New System.Drawing.Font("宋体", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblACWP4.Location = New System.Drawing.Point(438, 120)
        Me.lblACWP4.Name = "lblACWP4"
        Me.lblACWP4.Size = New System.Drawing.Size(26, 16)
        Me.lblACWP4.TabIndex = 9
        Me.lblACWP4.Text = "0.00"
        '
        'lblACWP3
        '
        Me.lblACWP3.AutoSize = True
        Me.lblACWP3.BackColor = System.Drawing.Color.Transparent
        Me.lblACWP3.Font = New System.Drawing.Font("宋体", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblACWP3.Location = New System.Drawing.Point(388, 120)
        Me.lblACWP3.Name = "lblACWP3"
        Me.lblACWP3.Size = New System.Drawing.Size(26, 16)
        Me.lblACWP3.TabIndex = 8
        Me.lblACWP3.Text = "0.00"
        '
        'lblACWP2
        '
        Me.lblACWP2.AutoSize = True
        Me.lblACWP2.BackColor = System.Drawing.Color.Transparent
        Me.lblACWP2.Font = New System.Drawing.Font("宋体", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblACWP2.Location = New System.Drawing.Point(338, 120)
        Me.lblACWP2.Name = "lblACWP2"
        Me.lblACWP2.Size = New System.Drawing.Size(26, 16)
        Me.lblACWP2.TabIndex = 7
        Me.lblACWP2.Text = "0.00"
        '
        'lblACWP1
        '
        Me.lblACWP1.AutoSize = True
        Me.lblACWP1.BackColor = System.Drawing.Color.Transparent
        Me.lblACWP1.Font = New System.Drawing.Font("宋体", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblACWP1.Location = New System.Drawing.Point(290, 120)
        Me.lblACWP1.Name = "lblACWP1"
        Me.lblACWP1.Size = New System.Drawing.Size(26, 16)
        Me.lblACWP1.TabIndex = 6
        Me.lblACWP1.Text = "0.00"
        '
        'lblTIME5
        '
        Me.lblTIME5.AutoSize = True
        Me.lblTIME5.BackColor = System.Drawing.Color.Transparent
        Me.lblTIME5.Font = New System.Drawing.Font("宋体", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblTIME5.Location = New System.Drawing.Point(485, 165)
        Me.lblTIME5.Name = "lblTIME5"
        Me.lblTIME5.Size = New System.Drawing.Size(26, 16)
        Me.lblTIME5.TabIndex = 15
        Me.lblTIME5.Text = "0.00"
        '
        'lblTIME4
        '
        Me.lblTIME4.AutoSize = True
        Me.lblTIME4.BackColor = System.Drawing.Color.Transparent
        Me.lblTIME4.Font = New System.Drawing.Font("宋体", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblTIME4.Location = New System.Drawing.Point(438, 165)
        Me.lblTIME4.Name = "lblTIME4"
        Me.lblTIME4.Size = New System.Drawing.Size(26, 16)
        Me.lblTIME4.TabIndex = 14
        Me.lblTIME4.Text = "0.00"
        '
        'lblTIME3
        '
        Me.lblTIME3.AutoSize = True
        Me.lblTIME3.BackColor = System.Drawing.Color.Transparent
        Me.lblTIME3.Font = New System.Drawing.Font("宋体", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblTIME3.Location = New System.Drawing.Point(388, 165)
        Me.lblTIME3.Name = "lblTIME3"
        Me.lblTIME3.Size = New System.Drawing.Size(26, 16)
        Me.lblTIME3.TabIndex = 13
        Me.lblTIME3.Text = "0.00"
        '
        'lblTIME2
        '
        Me.lblTIME2.AutoSize = True
        Me.lblTIME2.BackColor = System.Drawing.Color.Transparent
        Me.lblTIME2.Font = New System.Drawing.Font("宋体", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblTIME2.Location = New System.Drawing.Point(338, 165)
        Me.lblTIME2.Name = "lblTIME2"
        Me.lblTIME2.Size = New System.Drawing.Size(26, 16)
        Me.lblTIME2.TabIndex = 12
        Me.lblTIME2.Text = "0.00"
        '
        'lblTIME1
        '
        Me.lblTIME1.AutoSize = True
        Me.lblTIME1.BackColor = System.Drawing.Color.Transparent
        Me.lblTIME1.Font = New System.Drawing.Font("宋体", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblTIME1.Location = New System.Drawing.Point(290, 165)
        Me.lblTIME1.Name = "lblTIME1"
        Me.lblTIME1.Size = New System.Drawing.Size(26, 16)
        Me.lblTIME1.TabIndex = 11
        Me.lblTIME1.Text = "0.00"
        '
        'lblRequire
        '
        Me.lblRequire.BackColor = System.Drawing.Color.Transparent
        Me.lblRequire.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblRequire.Location = New System.Drawing.Point(381, 241)
        Me.lblRequire.Name = "lblRequire"
        Me.lblRequire.Size = New System.Drawing.Size(85, 16)
        Me.lblRequire.TabIndex = 16
        Me.lblRequire.Text = "0.00"
        Me.lblRequire.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblDelay
        '
        Me.lblDelay.BackColor = System.Drawing.Color.Transparent
        Me.lblDelay.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblDelay.Location = New System.Drawing.Point(381, 264)
        Me.lblDelay.Name = "lblDelay"
        Me.lblDelay.Size = New System.Drawing.Size(85, 16)
        Me.lblDelay.TabIndex = 17
        Me.lblDelay.Text = "0.00"
        Me.lblDelay.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblOnSchedule
        '
        Me.lblOnSchedule.BackColor = System.Drawing.Color.Transparent
        Me.lblOnSchedule.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblOnSchedule.Location = New System.Drawing.Point(381, 286)
        Me.lblOnSchedule.Name = "lblOnSchedule"
        Me.lblOnSchedule.Size = New System.Drawing.Size(85, 16)
        Me.lblOnSchedule.TabIndex = 18
        Me.lblOnSchedule.Text = "0.00"
        Me.lblOnSchedule.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblAlready
        '
        Me.lblAlready.BackColor = System.Drawing.Color.Transparent
        Me.lblAlready.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblAlready.Location = New System.Drawing.Point(381, 309)
        Me.lblAlready.Name = "lblAlready"
        Me.lblAlready.Size = New System.Drawing.Size(85, 16)
        Me.lblAlready.TabIndex = 19
        Me.lblAlready.Text = "0.00"
        Me.lblAlready.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'pnlTaskPersent
        '
        Me.pnlTaskPersent.BackColor = System.Drawing.Color.Transparent
        Me.pnlTaskPersent.Controls.Add(Me.CtlReportTaskPersent)
        Me.pnlTaskPersent.Location = New System.Drawing.Point(246, 384)
        Me.pnlTaskPersent.Name = "pnlTaskPersent"
        Me.pnlTaskPersent.Size = New System.Drawing.Size(243, 98)
        Me.pnlTaskPersent.TabIndex = 20
        '
        'CtlReportTaskPersent
        '
        Me.CtlReportTaskPersent.BackColor = System.Drawing.Color.White
        Me.CtlReportTaskPersent.Cursor = System.Windows.Forms.Cursors.Hand
        Me.CtlReportTaskPersent.Dock = System.Windows.Forms.DockStyle.Fill
        Me.CtlReportTaskPersent.Location = New System.Drawing.Point(0, 0)
        Me.CtlReportTaskPersent.Name = "CtlReportTaskPersent"
        Me.CtlReportTaskPersent.Size = New System.Drawing.Size(243, 98)
        Me.CtlReportTaskPersent.TabIndex = 0
        '
        'lblStart
        '
        Me.lblStart.BackColor = System.Drawing.Color.Transparent
        Me.lblStart.Font = New System.Drawing.Font("宋体", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblStart.Location = New System.Drawing.Point(91, 444)
        Me.lblStart.Name = "lblStart"
        Me.lblStart.Size = New System.Drawing.Size(80, 22)
        Me.lblStart.TabIndex = 21
        Me.lblStart.Text = "12:00:00 AM"
        Me.lblStart.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblFinish
        '
        Me.lblFinish.BackColor = System.Drawing.Color.Transparent
        Me.lblFinish.Font = New System.Drawing.Font("宋体", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblFinish.Location = New System.Drawing.Point(91, 475)
        Me.lblFinish.Name = "lblFinish"
        Me.lblFinish.Size = New System.Drawing.Size(80, 22)
        Me.lblFinish.TabIndex = 22
        Me.lblFinish.Text = "12:00:00 AM"
        Me.lblFinish.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'pnlBug
        '
        Me.pnlBug.BackColor = System.Drawing.Color.Transparent
        Me.pnlBug.Controls.Add(Me.CtlReportBug)
        Me.pnlBug.Location = New System.Drawing.Point(573, 417)
        Me.pnlBug.Name = "pnlBug"
        Me.pnlBug.Size = New System.Drawing.Size(244, 88)
        Me.pnlBug.TabIndex = 23
        '
        'CtlReportBug
        '
        Me.CtlReportBug.BackColor = System.Drawing.Color.White
        Me.CtlReportBug.Cursor = System.Windows.Forms.Cursors.Hand
        Me.CtlReportBug.Dock = System.Windows.Forms.DockStyle.Fill
        Me.CtlReportBug.Location = New System.Drawing.Point(0, 0)
        Me.CtlReportBug.Name = "CtlReportBug"
        Me.CtlReportBug.Size = New System.Drawing.Size(244, 88)
        Me.CtlReportBug.TabIndex = 0
        '
        'picPlanWarp
        '
        Me.picPlanWarp.BackColor = System.Drawing.Color.Transparent
        Me.picPlanWarp.BackgroundImage = CType(resources.GetObject("picPlanWarp.BackgroundImage"), System.Drawing.Image)
        Me.picPlanWarp.Location = New System.Drawing.Point(131, 173)
        Me.picPlanWarp.Name = "picPlanWarp"
        Me.picPlanWarp.Size = New System.Drawing.Size(34, 11)
        Me.picPlanWarp.TabIndex = 24
        Me.picPlanWarp.TabStop = False
        '
        'picCostWarp
        '
        Me.picCostWarp.BackColor = System.Drawing.Color.Transparent
        Me.picCostWarp.BackgroundImage = CType(resources.GetObject("picCostWarp.BackgroundImage"), System.Drawing.Image)
        Me.picCostWarp.Location = New System.Drawing.Point(131, 200)
        Me.picCostWarp.Name = "picCostWarp"
        Me.picCostWarp.Size = New System.Drawing.Size(34, 11)
        Me.picCostWarp.TabIndex = 25
        Me.picCostWarp.TabStop = False
        '
        'picCostPerformance
        '
        Me.picCostPerformance.BackColor = System.Drawing.Color.Transparent
        Me.picCostPerformance.BackgroundImage = CType(resources.GetObject("picCostPerformance.BackgroundImage"), System.Drawing.Image)
        Me.picCostPerformance.Location = New System.Drawing.Point(131, 256)
        Me.picCostPerformance.Name = "picCostPerformance"
        Me.picCostPerformance.Size = New System.Drawing.Size(34, 11)
        Me.picCostPerformance.TabIndex = 27
        Me.picCostPerformance.TabStop = False
        '
        'picPlanPerformance
        '
        Me.picPlanPerformance.BackColor = System.Drawing.Color.Transparent
        Me.picPlanPerformance.BackgroundImage = CType(resources.GetObject("picPlanPerformance.BackgroundImage"), System.Drawing.Image)
        Me.picPlanPerformance.Location = New System.Drawing.Point(131, 228)
        Me.picPlanPerformance.Name = "picPlanPerformance"
        Me.picPlanPerformance.Size = New System.Drawing.Size(34, 11)
        Me.picPlanPerformance.TabIndex = 26
        Me.picPlanPerformance.TabStop = False
        '
        'picOvertime
        '
        Me.picOvertime.BackColor = System.Drawing.Color.Transparent
        Me.picOvertime.BackgroundImage = CType(resources.GetObject("picOvertime.BackgroundImage"), System.Drawing.Image)
        Me.picOvertime.Location = New System.Drawing.Point(131, 367)
        Me.picOvertime.Name = "picOvertime"
        Me.picOvertime.Size = New System.Drawing.Size(34, 11)
        Me.picOvertime.TabIndex = 31
        Me.picOvertime.TabStop = False
        '
        'picLapse
        '
        Me.picLapse.BackColor = System.Drawing.Color.Transparent
        Me.picLapse.BackgroundImage = CType(resources.GetObject("picLapse.BackgroundImage"), System.Drawing.Image)
        Me.picLapse.Location = New System.Drawing.Point(131, 339)
        Me.picLapse.Name = "picLapse"
        Me.picLapse.Size = New System.Drawing.Size(34, 11)
        Me.picLapse.TabIndex = 30
        Me.picLapse.TabStop = False
        '
        'picRequireVariation
        '
        Me.picRequireVariation.BackColor = System.Drawing.Color.Transparent
        Me.picRequireVariation.BackgroundImage = CType(resources.GetObject("picRequireVariation.BackgroundImage"), System.Drawing.Image)
        Me.picRequireVariation.Location = New System.Drawing.Point(131, 311)
        Me.picRequireVariation.Name = "picRequireVariation"
        Me.picRequireVariation.Size = New System.Drawing.Size(34, 11)
        Me.picRequireVariation.TabIndex = 29
        Me.picRequireVariation.TabStop = False
        '
        'picConfigVariation
        '
        Me.picConfigVariation.BackColor = System.Drawing.Color.Transparent
        Me.picConfigVariation.BackgroundImage = CType(resources.GetObject("picConfigVariation.BackgroundImage"), System.Drawing.Image)
        Me.picConfigVariation.Location = New System.Drawing.Point(131, 283)
        Me.picConfigVariation.Name = "picConfigVariation"
        Me.picConfigVariation.Size = New System.Drawing.Size(34, 11)
        Me.picConfigVariation.TabIndex = 28
        Me.picConfigVariation.TabStop = False
        '
        'picBCWP
        '
        Me.picBCWP.BackColor = System.Drawing.Color.Blue
        Me.picBCWP.Cursor = System.Windows.Forms.Cursors.Hand
        Me.picBCWP.Location = New System.Drawing.Point(298, 51)
        Me.picBCWP.Name = "picBCWP"
        Me.picBCWP.Size = New System.Drawing.Size(206, 20)
        Me.picBCWP.TabIndex = 32
        Me.picBCWP.TabStop = False
        '
        'picACWP
        '
        Me.picACWP.BackColor = System.Drawing.Color.Blue
        Me.picACWP.Cursor = System.Windows.Forms.Cursors.Hand
        Me.picACWP.Location = New System.Drawing.Point(297, 95)
        Me.picACWP.Name = "picACWP"
        Me.picACWP.Size = New System.Drawing.Size(206, 20)
        Me.picACWP.TabIndex = 33
        Me.picACWP.TabStop = False
        '
        'picTIME
        '
        Me.picTIME.BackColor = System.Drawing.Color.Blue
        Me.picTIME.Cursor = System.Windows.Forms.Cursors.Hand
        Me.picTIME.Location = New System.Drawing.Point(298, 138)
        Me.picTIME.Name = "picTIME"
        Me.picTIME.Size = New System.Drawing.Size(206, 20)
        Me.picTIME.TabIndex = 34
        Me.picTIME.TabStop = False
        '
        'picBCWS
        '
        Me.picBCWS.BackColor = System.Drawing.Color.Transparent
        Me.picBCWS.Image = CType(resources.GetObject("picBCWS.Image"), System.Drawing.Image)
        Me.picBCWS.Location = New System.Drawing.Point(298, 30)
        Me.picBCWS.Name = "picBCWS"
        Me.picBCWS.Size = New System.Drawing.Size(38, 21)
        Me.picBCWS.TabIndex = 35
        Me.picBCWS.TabStop = False
        '
        'picBAC
        '
        Me.picBAC.BackColor = System.Drawing.Color.Transparent
        Me.picBAC.Image = CType(resources.GetObject("picBAC.Image"), System.Drawing.Image)
        Me.picBAC.Location = New System.Drawing.Point(462, 30)
        Me.picBAC.Name = "picBAC"
        Me.picBAC.Size = New System.Drawing.Size(26, 21)
        Me.picBAC.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.picBAC.TabIndex = 36
        Me.picBAC.TabStop = False
        '
        'picWarpPlan
        '
        Me.picWarpPlan.BackColor = System.Drawing.Color.Transparent
        Me.picWarpPlan.Location = New System.Drawing.Point(604, 42)
        Me.picWarpPlan.Name = "picWarpPlan"
        Me.picWarpPlan.Size = New System.Drawing.Size(8, 106)
        Me.picWarpPlan.TabIndex = 37
        Me.picWarpPlan.TabStop = False
        '
        'picWarpCost
        '
        Me.picWarpCost.BackColor = System.Drawing.Color.Transparent
        Me.picWarpCost.Location = New System.Drawing.Point(651, 42)
        Me.picWarpCost.Name = "picWarpCost"
        Me.picWarpCost.Size = New System.Drawing.Size(8, 106)
        Me.picWarpCost.TabIndex = 38
        Me.picWarpCost.TabStop = False
        '
        'picVariationConfig
        '
        Me.picVariationConfig.BackColor = System.Drawing.Color.Transparent
        Me.picVariationConfig.Location = New System.Drawing.Point(605, 230)
        Me.picVariationConfig.Name = "picVariationConfig"
        Me.picVariationConfig.Size = New System.Drawing.Size(8, 105)
        Me.picVariationConfig.TabIndex = 37
        Me.picVariationConfig.TabStop = False
        '
        'picVariationRequire
        '
        Me.picVariationRequire.BackColor = System.Drawing.Color.Transparent
        Me.picVariationRequire.Location = New System.Drawing.Point(659, 230)
        Me.picVariationRequire.Name = "picVariationRequire"
        Me.picVariationRequire.Size = New System.Drawing.Size(8, 105)
        Me.picVariationRequire.TabIndex = 38
        Me.picVariationRequire.TabStop = False
        '
        'picPerformancePlan
        '
        Me.picPerformancePlan.BackColor = System.Drawing.Color.Transparent
        Me.picPerformancePlan.Location = New System.Drawing.Point(778, 42)
        Me.picPerformancePlan.Name = "picPerformancePlan"
        Me.picPerformancePlan.Size = New System.Drawing.Size(8, 106)
        Me.picPerformancePlan.TabIndex = 37
        Me.picPerformancePlan.TabStop = False
        '
        'picPerformanceCost
        '
        Me.picPerformanceCost.BackColor = System.Drawing.Color.Transparent
        Me.picPerformanceCost.Location = New System.Drawing.Point(824, 42)
        Me.picPerformanceCost.Name = "picPerformanceCost"
        Me.picPerformanceCost.Size = New System.Drawing.Size(8, 106)
        Me.picPerformanceCost.TabIndex = 38
        Me.picPerformanceCost.TabStop = False
        '
        'picPersonnelOvertime
        '
        Me.picPersonnelOvertime.BackColor = System.Drawing.Color.Transparent
        Me.picPersonnelOvertime.Location = New System.Drawing.Point(828, 230)
        Me.picPersonnelOvertime.Name = "picPersonnelOvertime"
        Me.picPersonnelOvertime.Size = New System.Drawing.Size(8, 105)
        Me.picPersonnelOvertime.TabIndex = 38
        Me.picPersonnelOvertime.TabStop = False
        '
        'picPersonnelLapse
        '
        Me.picPersonnelLapse.BackColor = System.Drawing.Color.Transparent
        Me.picPersonnelLapse.Location = New System.Drawing.Point(773, 230)
        Me.picPersonnelLapse.Name = "picPersonnelLapse"
        Me.picPersonnelLapse.Size = New System.Drawing.Size(8, 105)
        Me.picPersonnelLapse.TabIndex = 37
        Me.picPersonnelLapse.TabStop = False
        '
        'picEarn1
        '
        Me.picEarn1.BackColor = System.Drawing.Color.Transparent
        Me.picEarn1.Cursor = System.Windows.Forms.Cursors.Hand
        Me.picEarn1.Location = New System.Drawing.Point(297, 50)
        Me.picEarn1.Name = "picEarn1"
        Me.picEarn1.Size = New System.Drawing.Size(208, 21)
        Me.picEarn1.TabIndex = 39
        Me.picEarn1.TabStop = False
        '
        'picEarn2
        '
        Me.picEarn2.BackColor = System.Drawing.Color.Transparent
        Me.picEarn2.Cursor = System.Windows.Forms.Cursors.Hand
        Me.picEarn2.Location = New System.Drawing.Point(296, 95)
        Me.picEarn2.Name = "picEarn2"
        Me.picEarn2.Size = New System.Drawing.Size(208, 21)
        Me.picEarn2.TabIndex = 40
        Me.picEarn2.TabStop = False
        '
        'picEarn3
        '
        Me.picEarn3.BackColor = System.Drawing.Color.Transparent
        Me.picEarn3.Cursor = System.Windows.Forms.Cursors.Hand
        Me.picEarn3.Location = New System.Drawing.Point(297, 138)
        Me.picEarn3.Name = "picEarn3"
        Me.picEarn3.Size = New System.Drawing.Size(208, 21)
        Me.picEarn3.TabIndex = 41
        Me.picEarn3.TabStop = False
        '
        'picPerform1
        '
        Me.picPerform1.BackColor = System.Drawing.Color.Transparent
        Me.picPerform1.Cursor = System.Windows.Forms.Cursors.Hand
        Me.picPerform1.Location = New System.Drawing.Point(754, 47)
        Me.picPerform1.Name = "picPerform1"
        Me.picPerform1.Size = New System.Drawing.Size(22, 96)
        Me.picPerform1.TabIndex = 42
        Me.picPerform1.TabStop = False
        '
        'picPerform2
        '
        Me.picPerform2.BackColor = System.Drawing.Color.Transparent
        Me.picPerform2.Cursor = System.Windows.Forms.Cursors.Hand
        Me.picPerform2.Location = New System.Drawing.Point(801, 47)
        Me.picPerform2.Name = "picPerform2"
        Me.picPerform2.Size = New System.Drawing.Size(22, 96)
        Me.picPerform2.TabIndex = 42
        Me.picPerform2.TabStop = False
        '
        'picRequire
        '
        Me.picRequire.BackColor = System.Drawing.Color.Transparent
        Me.picRequire.Cursor = System.Windows.Forms.Cursors.Hand
        Me.picRequire.Location = New System.Drawing.Point(635, 234)
        Me.picRequire.Name = "picRequire"
        Me.picRequire.Size = New System.Drawing.Size(22, 96)
        Me.picRequire.TabIndex = 43
        Me.picRequire.TabStop = False
        '
        'picLapseClick
        '
        Me.picLapseClick.BackColor = System.Drawing.Color.Transparent
        Me.picLapseClick.Cursor = System.Windows.Forms.Cursors.Hand
        Me.picLapseClick.Location = New System.Drawing.Point(750, 234)
        Me.picLapseClick.Name = "picLapseClick"
        Me.picLapseClick.Size = New System.Drawing.Size(22, 96)
        Me.picLapseClick.TabIndex = 43
        Me.picLapseClick.TabStop = False
        '
        'picOvertimeClick
        '
        Me.picOvertimeClick.BackColor = System.Drawing.Color.Transparent
        Me.picOvertimeClick.Cursor = System.Windows.Forms.Cursors.Hand
        Me.picOvertimeClick.Location = New System.Drawing.Point(805, 234)
        Me.picOvertimeClick.Name = "picOvertimeClick"
        Me.picOvertimeClick.Size = New System.Drawing.Size(22, 96)
        Me.picOvertimeClick.TabIndex = 43
        Me.picOvertimeClick.TabStop = False
        '
        'Control
        '
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.BackgroundImage = CType(resources.GetObject("$this.BackgroundImage"), System.Drawing.Image)
        Me.Controls.Add(Me.picRequire)
        Me.Controls.Add(Me.picPerform1)
        Me.Controls.Add(Me.picWarpCost)
        Me.Controls.Add(Me.picWarpPlan)
        Me.Controls.Add(Me.picBAC)
        Me.Controls.Add(Me.picBCWS)
        Me.Controls.Add(Me.picTIME)
        Me.Controls.Add(Me.picACWP)
        Me.Controls.Add(Me.picOvertime)
        Me.Controls.Add(Me.picLapse)
        Me.Controls.Add(Me.picRequireVariation)
        Me.Controls.Add(Me.picConfigVariation)
        Me.Controls.Add(Me.picCostPerformance)
        Me.Controls.Add(Me.picPlanPerformance)
        Me.Controls.Add(Me.picCostWarp)
        Me.Controls.Add(Me.picPlanWarp)
        Me.Controls.Add(Me.pnlBug)
        Me.Controls.Add(Me.lblFinish)
        Me.Controls.Add(Me.lblStart)
        Me.Controls.Add(Me.pnlTaskPersent)
        Me.Controls.Add(Me.lblAlready)
        Me.Controls.Add(Me.lblOnSchedule)
        Me.Controls.Add(Me.lblDelay)
        Me.Controls.Add(Me.lblRequire)
        Me.Controls.Add(Me.lblTIME5)
        Me.Controls.Add(Me.lblTIME4)
        Me.Controls.Add(Me.lblTIME3)
        Me.Controls.Add(Me.lblTIME2)
        Me.Controls.Add(Me.lblTIME1)
        Me.Controls.Add(Me.lblACWP5)
        Me.Controls.Add(Me.lblACWP4)
        Me.Controls.Add(Me.lblACWP3)
        Me.Controls.Add(Me.lblACWP2)
        Me.Controls.Add(Me.lblACWP1)
        Me.Controls.Add(Me.lblBCWP5)
        Me.Controls.Add(Me.lblBCWP4)
        Me.Controls.Add(Me.lblBCWP3)
        Me.Controls.Add(Me.lblBCWP2)
        Me.Controls.Add(Me.lblBCWP1)
        Me.Controls.Add(Me.picSignal)
        Me.Controls.Add(Me.picVariationConfig)
        Me.Controls.Add(Me.picVariationRequire)
        Me.Controls.Add(Me.picPerformancePlan)
        Me.Controls.Add(Me.picPerformanceCost)
        Me.Controls.Add(Me.picPersonnelOvertime)
        Me.Controls.Add(Me.picPersonnelLapse)
        Me.Controls.Add(Me.picEarn2)
        Me.Controls.Add(Me.picEarn3)
        Me.Controls.Add(Me.picPerform2)
        Me.Controls.Add(Me.picLapseClick)
        Me.Controls.Add(Me.picOvertimeClick)
        Me.Controls.Add(Me.picBCWP)
        Me.Controls.Add(Me.picEarn1)
        Me.Name = "Control"
        Me.Size = New System.Drawing.Size(896, 544)
        Me.pnlTaskPersent.ResumeLayout(False)
        Me.pnlBug.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
End Namespace
