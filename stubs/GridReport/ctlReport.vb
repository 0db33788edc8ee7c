' Stand-in for the GridReport report grid control (GridReport.ctlReport) shown inside the dashboard control.
Imports System.Windows.Forms

Namespace GridReport

    ''' <summary>
    ''' Shows a report document in a grid. The document's root holds one element per row; each
    ''' attribute of a row is a column (header = attribute name), columns in order of first appearance.
    ''' </summary>
    Public Class ctlReport
        Inherits UserControl

        Public Event clickMe()

        Private ReadOnly grid As New DataGridView()

        Public Sub New()
            grid.Dock = DockStyle.Fill
            grid.ReadOnly = True
            grid.AllowUserToAddRows = False
            grid.RowHeadersVisible = False
            AddHandler grid.Click, AddressOf OnAnyClick
            AddHandler Me.Click, AddressOf OnAnyClick
            Controls.Add(grid)
        End Sub

        Public Sub startXML(ByVal xml As String)
            Dim doc As New System.Xml.XmlDocument()
            doc.XmlResolver = Nothing
            doc.LoadXml(xml)
            grid.Rows.Clear()
            grid.Columns.Clear()
            Dim rows As New List(Of System.Xml.XmlElement)
            For Each node As System.Xml.XmlNode In doc.DocumentElement.ChildNodes
                Dim row As System.Xml.XmlElement = TryCast(node, System.Xml.XmlElement)
                If row Is Nothing Then Continue For
                rows.Add(row)
                For Each attr As System.Xml.XmlAttribute In row.Attributes
                    If Not grid.Columns.Contains(attr.Name) Then grid.Columns.Add(attr.Name, attr.Name)
                Next
            Next
            If grid.Columns.Count = 0 Then Exit Sub
            For Each row As System.Xml.XmlElement In rows
                Dim values(grid.Columns.Count - 1) As Object
                For Each column As DataGridViewColumn In grid.Columns
                    values(column.Index) = row.GetAttribute(column.Name)
                Next
                grid.Rows.Add(values)
            Next
        End Sub

        Private Sub OnAnyClick(ByVal sender As Object, ByVal e As EventArgs)
            RaiseEvent clickMe()
        End Sub

    End Class

End Namespace
