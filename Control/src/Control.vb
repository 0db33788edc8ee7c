Imports IObjectSafetyTLB

Namespace Control
<Microsoft.VisualBasic.ComClass("8D2024CD-AB8A-4483-8934-4ECE640187DE")> _
Partial Public Class Control
    Implements IObjectSafety

    ''' <summary>
    ''' Raised from the form's Load handler, so a host can learn when the control is ready and then
    ''' call StartXML.
    ''' </summary>
    Public Event objLoad()
    Public Event clickEarn()
    Public Event clickPerformance()
    Public Event clickVariationRequire()
    Public Event clickLapse()
    Public Event clickOvertime()
    Public Event clickTaskPersent()
    Public Event clickReportBug()
    ''' <summary>
    ''' Repeats the GUID given to the ComClass attribute, so the COM class id and this constant stay
    ''' the same value.
    ''' </summary>
    Public Shadows Const ClassId As String = "8D2024CD-AB8A-4483-8934-4ECE640187DE"

    Public Sub New()
        MyBase.New()
        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    ''' <summary>
    ''' One document reused on every StartXML call; LoadXml replaces its whole content each time.
    ''' </summary>
    Dim xmlDoc As New System.Xml.XmlDocument
    Dim docTaskPersent As String = ""
    Dim docReportBug As String = ""
    ''' <summary>
    ''' The order matters: loadFinish is cleared first so the paint handlers draw nothing while the
    ''' Tags are being replaced. It is set again only after every child of the first Control element
    ''' has been applied. If that element is missing, Item(0) returns Nothing and the loop throws.
    ''' </summary>
    Public Sub StartXML(ByVal xml As String, ByVal xmlTaskPersent As String, ByVal xmlReportBug As String)
        loadFinish = False
        ' With no resolver, LoadXml does not fetch external resources that the document refers to.
        xmlDoc.XmlResolver = Nothing
        xmlDoc.LoadXml(xml)
        docTaskPersent = xmlTaskPersent
        ' An empty string skips the child control, which then keeps whatever it showed before.
        If docTaskPersent.Length > 0 Then
            CtlReportTaskPersent.startXML(docTaskPersent)
        End If
        docReportBug = xmlReportBug
        If docReportBug.Length > 0 Then
            CtlReportBug.startXML(docReportBug)
        End If
        Dim xmlNode As System.Xml.XmlNode
        For Each xmlNode In xmlDoc.GetElementsByTagName("Control").Item(0).ChildNodes
            ' Child names are matched case-insensitively. Any unlisted child throws, which leaves
            ' loadFinish False, so the painted markers stay blank until a later load succeeds.
            Select Case xmlNode.Name.ToLowerInvariant()
                Case "signal"
                    setSignal(xmlNode)
                Case "indication"
                    setIndication(xmlNode)
                Case "date"
                    setDate(xmlNode)
                Case "earnvalue"
                    setEarnvalue(xmlNode)
                Case "taskstatus"
                    setTaskStatus(xmlNode)
                Case "warp"
                    setWarp(xmlNode)
                Case "performance"
                    setPerformance(xmlNode)
                Case "variation"
                    setVariation(xmlNode)
                Case "personnel"
                    setPersonnel(xmlNode)
                Case Else
                    ' The member name uses the node's original casing, for example "setFoo" for a
                    ' Foo element.
                    Throw New MissingMemberException(Me.GetType().Name, "set" & xmlNode.Name)
            End Select
        Next
        loadFinish = True
        ' Passing True also invalidates the child picture boxes, so their Paint handlers run with
        ' the new Tags.
        Me.Invalidate(True)
    End Sub

    ''' <summary>
    ''' Values "1", "2" and "3" pick the reds, yellows and greens images from this assembly. Any
    ''' other value leaves the current image in place.
    ''' </summary>
    Public Sub setSignal(ByVal xmlNode As System.Xml.XmlNode)
        Dim sTemp As String = xmlNode.Attributes.ItemOf("Value").Value
        If sTemp = "1" Then
            picSignal.BackgroundImage = getImage("reds", Me.GetType.Assembly)
        ElseIf sTemp = "2" Then
            picSignal.BackgroundImage = getImage("yellows", Me.GetType.Assembly)
        ElseIf sTemp = "3" Then
            picSignal.BackgroundImage = getImage("greens", Me.GetType.Assembly)
        End If

    End Sub


    ''' <summary>
    ''' Each attribute name picks a picture box by late-bound lookup of the property "pic" plus that
    ''' name. For example, Cost="2" gives picCost the yellow image. A name with no matching property
    ''' makes CallByName throw, and a value that is not a number fails the Integer conversion.
    ''' </summary>
    Public Sub setIndication(ByVal xmlNode As System.Xml.XmlNode)
        Dim xmlAttribute As System.Xml.XmlAttribute
        For Each xmlAttribute In xmlNode.Attributes
            setIndicationRYG(CallByName(Me, "pic" & xmlAttribute.Name, CallType.Get), xmlAttribute.Value)
        Next
    End Sub
    Private Sub setIndicationRYG(ByVal pic As PictureBox, ByVal value As Integer)
        If value = 1 Then
            pic.BackgroundImage = getImage("red", Me.GetType.Assembly)
        ElseIf value = 2 Then
            pic.BackgroundImage = getImage("yellow", Me.GetType.Assembly)
        ElseIf value = 3 Then
            pic.BackgroundImage = getImage("green", Me.GetType.Assembly)
        End If
    End Sub

    Public Sub setDate(ByVal xmlNode As System.Xml.XmlNode)
        lblStart.Text = xmlNode.Attributes.ItemOf("Start").Value
        lblFinish.Text = xmlNode.Attributes.ItemOf("Finish").Value
    End Sub
    ''' <summary>
    ''' The full scale is BAC/3.5*4, so BAC sits at 3.5 of the 4 quarter marks. For example, BAC 350
    ''' gives labels 400.00, 300.00, 200.00 and 100.00. The ACWP labels copy the BCWP labels, so
    ''' both bars share one scale.
    ''' </summary>
    Public Sub setEarnvalue(ByVal xmlNode As System.Xml.XmlNode)
        Dim BAC As Single = CSng(xmlNode.Attributes.ItemOf("BAC").Value)
        Dim BCWS As Single = CSng(xmlNode.Attributes.ItemOf("BCWS").Value)
        Dim BCWP As Single = CSng(xmlNode.Attributes.ItemOf("BCWP").Value)
        Dim ACWP As Single = CSng(xmlNode.Attributes.ItemOf("ACWP").Value)
        Dim TIMEMax As Integer = CInt(xmlNode.Attributes.ItemOf("TIMESum").Value)
        Dim TIMEMark As Integer = CInt(xmlNode.Attributes.ItemOf("TIMEValue").Value)
        Dim fBCWP As Single = BAC / 3.5 * 4

        lblBCWP5.Text = fBCWP.ToString("0.00")
        lblBCWP4.Text = (fBCWP * 3 / 4).ToString("0.00")
        lblBCWP3.Text = (fBCWP / 2).ToString("0.00")
        lblBCWP2.Text = (fBCWP / 4).ToString("0.00")
        lblACWP5.Text = lblBCWP5.Text
        lblACWP4.Text = lblBCWP4.Text
        lblACWP3.Text = lblBCWP3.Text
        lblACWP2.Text = lblBCWP2.Text
        ' The top time label shows the raw integer. The others are formatted quarters; for
        ' example, TIMESum 10 gives 10, 7.50, 5.00 and 2.50.
        lblTIME5.Text = TIMEMax
        lblTIME4.Text = CSng(TIMEMax * 3 / 4).ToString("0.00")
        lblTIME3.Text = CSng(TIMEMax / 2).ToString("0.00")
        lblTIME2.Text = CSng(TIMEMax / 4).ToString("0.00")

        ' fBCWP is zero exactly when BAC is zero. In that case the bars collapse, and the BCWS
        ' marker is centred on the bars' left edge instead of dividing by zero.
        If fBCWP = 0 Then
            picBCWP.Width = 0
            picACWP.Width = 0
            picBCWS.Left = picBCWP.Left - picBCWS.Width / 2
        Else
            ' The marker's centre is placed at BCWS/fBCWP of the frame width. For example, a frame
            ' width of 202, BCWS 200 and fBCWP 400 move it 101 pixels right of the bar start.
            picBCWS.Left = picBCWP.Left - picBCWS.Width / 2 + picEarn1.Width * BCWS / fBCWP
            ' Full scale is the inside of the frame, one pixel in from each side.
            picBCWP.Width = (picEarn1.Width - 2) * BCWP / fBCWP
            picACWP.Width = (picEarn2.Width - 2) * ACWP / fBCWP
        End If
        ' Guards the TIMEValue/TIMESum ratio against a zero total.
        If TIMEMax = 0 Then
            picTIME.Width = 0
        Else
            picTIME.Width = (picEarn3.Width - 2) * (TIMEMark / TIMEMax)
        End If
        ' Only a zero BAC moves picBAC here, centring it on the bar start. Otherwise its position
        ' is left unchanged.
        If BAC = 0 Then
            picBAC.Left = picBCWP.Left - picBAC.Width / 2
        End If

    End Sub
    ''' <summary>
    ''' Same late-bound pattern as setIndication, but with labels: an attribute Foo sets the text of
    ''' lblFoo.
    ''' </summary>
    Public Sub setTaskStatus(ByVal xmlNode As System.Xml.XmlNode)
        Dim xmlAttribute As System.Xml.XmlAttribute
        For Each xmlAttribute In xmlNode.Attributes
            setTaskStatusText(CallByName(Me, "lbl" & xmlAttribute.Name, CallType.Get), xmlAttribute.Value)
        Next
    End Sub
    Friend Sub setTaskStatusText(ByVal lbl As Label, ByVal value As String)
        lbl.Text = value
    End Sub
    ''' <summary>
    ''' Stores the raw attribute strings in Tag. picPersent_Paint later compares them as numbers
    ''' through late-bound conversion.
    ''' </summary>
    Public Sub setWarp(ByVal xmlNode As System.Xml.XmlNode)
        picWarpPlan.Tag = xmlNode.Attributes.ItemOf("Plan").Value
        picWarpCost.Tag = xmlNode.Attributes.ItemOf("Cost").Value
    End Sub
    Public Sub setPerformance(ByVal xmlNode As System.Xml.XmlNode)
        picPerformancePlan.Tag = xmlNode.Attributes.ItemOf("Plan").Value
        picPerformanceCost.Tag = xmlNode.Attributes.ItemOf("Cost").Value
    End Sub
    Public Sub setVariation(ByVal xmlNode As System.Xml.XmlNode)
        picVariationConfig.Tag = xmlNode.Attributes.ItemOf("Config").Value
        picVariationRequire.Tag = xmlNode.Attributes.ItemOf("Require").Value
    End Sub
    Public Sub setPersonnel(ByVal xmlNode As System.Xml.XmlNode)
        picPersonnelLapse.Tag = xmlNode.Attributes.ItemOf("Lapse").Value
        picPersonnelOvertime.Tag = xmlNode.Attributes.ItemOf("Overtime").Value
    End Sub

    ''' <summary>
    ''' False between the start and the end of StartXML. The paint handlers check it so they never
    ''' read Tags that are unset or half-updated.
    ''' </summary>
    Dim loadFinish As Boolean = False
    ''' <summary>
    ''' Colour bands: above 1.2 yellow, 0.9 to 1.2 lime, 0.8 to 0.9 yellow, below 0.8 red. The value
    ''' maps linearly from 1.3 at the top to 0.7 at the bottom of the travel span (Height minus
    ''' Width), clamped to that span. For example, Tag 1.0 with Height 100 and Width 20 gives iY 40.
    ''' </summary>
    Private Sub picInt_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles picPerformancePlan.Paint, picPerformanceCost.Paint
        Dim br As Brush
        If loadFinish = False Then
            Exit Sub
        End If
        Dim pic As PictureBox = sender
        If (pic.Tag > 1.2) Then
            br = Brushes.Yellow
        End If
        If (pic.Tag <= 1.2) And (pic.Tag >= 0.9) Then
            br = Brushes.Lime
        End If
        If (pic.Tag < 0.9) And (pic.Tag >= 0.8) Then
            br = Brushes.Yellow
        End If
        If (pic.Tag < 0.8) Then
            br = Brushes.Red
        End If
        Dim pt(2) As Point
        Dim iY As Integer = (1.3 - CSng(pic.Tag)) / (1.3 - 0.7) * (pic.ClientRectangle.Height - pic.ClientRectangle.Width)
        If iY < 0 Then
            iY = 0
        End If
        If iY > (pic.ClientRectangle.Height - pic.ClientRectangle.Width) Then
            iY = pic.ClientRectangle.Height - pic.ClientRectangle.Width
        End If
        ' Builds a triangle whose tip is at the left edge and whose base is the right edge, one
        ' Width tall. With iY 40 and Width 20 the points are (0,50), (20,40) and (20,60).
        pt(0) = New Point(0, iY + pic.ClientRectangle.Width / 2)
        pt(1) = New Point(pic.ClientRectangle.Width, pt(0).Y - pic.ClientRectangle.Width / 2)
        pt(2) = New Point(pic.ClientRectangle.Width, pt(0).Y + pic.ClientRectangle.Width / 2)
        e.Graphics.FillPolygon(br, pt)
        e.Graphics.DrawClosedCurve(Pens.Black, pt)

    End Sub
    ''' <summary>
    ''' Same drawing as picInt_Paint, on a scale running from 30 at the top to -30 at the bottom.
    ''' Bands: above 20 yellow, -10 to 20 lime, -20 to -10 yellow, below -20 red. Tag 0 lands
    ''' halfway down the span.
    ''' </summary>
    Private Sub picPersent_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles picWarpPlan.Paint, picWarpCost.Paint
        Dim br As Brush
        If loadFinish = False Then
            Exit Sub
        End If

        Dim pic As PictureBox = sender
        If (pic.Tag > 20) Then
            br = Brushes.Yellow
        End If
        If (pic.Tag <= 20) And (pic.Tag >= -10) Then
            br = Brushes.Lime
        End If
        If (pic.Tag < -10) And (pic.Tag >= -20) Then
            br = Brushes.Yellow
        End If
        If (pic.Tag < -20) Then
            br = Brushes.Red
        End If
        Dim pt(2) As Point
        Dim iY As Integer = (30 - CSng(pic.Tag)) / 60 * (pic.ClientRectangle.Height - pic.ClientRectangle.Width)
        If iY < 0 Then
            iY = 0
        End If
        If iY > (pic.ClientRectangle.Height - pic.ClientRectangle.Width) Then
            iY = pic.ClientRectangle.Height - pic.ClientRectangle.Width
        End If
        pt(0) = New Point(0, iY + pic.ClientRectangle.Width / 2)
        pt(1) = New Point(pic.ClientRectangle.Width, pt(0).Y - pic.ClientRectangle.Width / 2)
        pt(2) = New Point(pic.ClientRectangle.Width, pt(0).Y + pic.ClientRectangle.Width / 2)
        e.Graphics.FillPolygon(br, pt)
        e.Graphics.DrawClosedCurve(Pens.Black, pt)

    End Sub
    ''' <summary>
    ''' One-sided scale from 30 at the top to 0 at the bottom: 10 or less is lime, up to 20 yellow,
    ''' above 20 red. With a span of 80, Tag 15 gives iY 40, Tag 40 clamps to 0, and Tag -5 computes
    ''' 93 and clamps to 80.
    ''' </summary>
    Private Sub picSingle_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles _
                                picVariationConfig.Paint, picVariationRequire.Paint, picPersonnelLapse.Paint, picPersonnelOvertime.Paint
        Dim br As Brush
        If loadFinish = False Then
            Exit Sub
        End If
        Dim pic As PictureBox = sender
        If (pic.Tag <= 10) Then
            br = Brushes.Lime
        End If
        If (pic.Tag <= 20) And (pic.Tag > 10) Then
            br = Brushes.Yellow
        End If
        If (pic.Tag > 20) Then
            br = Brushes.Red
        End If
        Dim pt(2) As Point
        Dim iY As Integer = (30 - CSng(pic.Tag)) / 30 * (pic.ClientRectangle.Height - pic.ClientRectangle.Width)
        If iY < 0 Then
            iY = 0
        End If
        If iY > (pic.ClientRectangle.Height - pic.ClientRectangle.Width) Then
            iY = pic.ClientRectangle.Height - pic.ClientRectangle.Width
        End If
        pt(0) = New Point(0, iY + pic.ClientRectangle.Width / 2)
        pt(1) = New Point(pic.ClientRectangle.Width, pt(0).Y - pic.ClientRectangle.Width / 2)
        pt(2) = New Point(pic.ClientRectangle.Width, pt(0).Y + pic.ClientRectangle.Width / 2)
        e.Graphics.FillPolygon(br, pt)
        e.Graphics.DrawClosedCurve(Pens.Black, pt)


    End Sub

    ''' <summary>
    ''' Whatever riid is asked about, the caller flag (1) is reported as supported and the data flag
    ''' (2) as enabled.
    ''' </summary>
    Public Sub GetInterfaceSafetyOptions(ByVal riid As Integer, ByRef pdwSupportedOptions As Integer, ByRef pdwEnabledOptions As Integer) Implements IObjectSafetyTLB.IObjectSafety.GetInterfaceSafetyOptions
        Const INTERFACESAFE_FOR_UNTRUSTED_CALLER As Integer = &H1
        Const INTERFACESAFE_FOR_UNTRUSTED_DATA As Integer = &H2

        pdwSupportedOptions = INTERFACESAFE_FOR_UNTRUSTED_CALLER

        pdwEnabledOptions = INTERFACESAFE_FOR_UNTRUSTED_DATA

    End Sub

    Public Sub SetInterfaceSafetyOptions(ByVal riid As Integer, ByVal dwOptionsSetMask As Integer, ByVal dwEnabledOptions As Integer) Implements IObjectSafetyTLB.IObjectSafety.SetInterfaceSafetyOptions

    End Sub

    ''' <summary>
    ''' The objLoad event fires on the form's Load, before any StartXML data has been applied.
    ''' </summary>
    Private Sub Control_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        RaiseEvent objLoad()
    End Sub

    ''' <summary>
    ''' All three frames and both bars forward to one event, so a click anywhere on the earned-value
    ''' chart looks the same to the host.
    ''' </summary>
    Private Sub picEarn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles picEarn3.Click, picEarn2.Click, picEarn1.Click, picBCWP.Click, picACWP.Click
        RaiseEvent clickEarn()
    End Sub

    Private Sub picPerform_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles picPerform2.Click, picPerform1.Click
        RaiseEvent clickPerformance()
    End Sub

    Private Sub picRequire_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles picRequire.Click
        RaiseEvent clickVariationRequire()
    End Sub

    Private Sub picLapseClick_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles picLapseClick.Click
        RaiseEvent clickLapse()
    End Sub

    Private Sub picOvertimeClick_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles picOvertimeClick.Click
        RaiseEvent clickOvertime()
    End Sub

    ''' <summary>
    ''' Forwards the child report controls' clickMe events as this control's own events, since the
    ''' host only sees this class's events.
    ''' </summary>
    Private Sub CtlReportBug_clickMe() Handles CtlReportBug.clickMe
        RaiseEvent clickReportBug()
    End Sub

    Private Sub CtlReportTaskPersent_clickMe() Handles CtlReportTaskPersent.clickMe
        RaiseEvent clickTaskPersent()
    End Sub


End Class
End Namespace
