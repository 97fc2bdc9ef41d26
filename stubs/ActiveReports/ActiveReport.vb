' Stand-in for DataDynamics.ActiveReports.ActiveReport (ActiveReports 6, an outside report engine that
' can't be had). Reads an .rpx layout (XML: <ActiveReportsLayout> with <StyleSheet><Style Name Value/>
' and <Sections><Section Type Name Height><Control Type Name DataField Text Left Top Width Height
' Style/>; lengths in twips), binds the rows of DataSource and, on Run, lays out one page per row:
' every section stacked from MarginTop down (ReportHeader on the first page, ReportFooter on the last).
Imports System.Collections.ObjectModel
Imports System.Xml

Namespace DataDynamics.ActiveReports

    Public Class ActiveReport

        Friend Const Twips As Single = 1440.0F
        Private m_Layout As XDocument = New XDocument(New XElement("ActiveReportsLayout", New XElement("Sections")))
        Private ReadOnly m_Sections As New List(Of Section)
        Private ReadOnly m_Styles As New List(Of Style)
        Private ReadOnly m_Document As New Global.DataDynamics.ActiveReports.Document.Document()

        ''' <summary>Raised when a section or control of the layout changes.</summary>
        Friend Event LayoutChanged()

        ''' <summary>Centimetres to inches.</summary>
        Public Shared Function CmToInch(cm As Single) As Single
            Return cm / 2.54F
        End Function

        ''' <summary>Top and left margin of each page in inches.</summary>
        Public Property MarginTop As Single
        Public Property MarginLeft As Single

        ''' <summary>The rows to print (a DataTable); Nothing prints the layout once, unbound.</summary>
        Public Property DataSource As Object

        Public ReadOnly Property Sections As ReadOnlyCollection(Of Section)
            Get
                Return m_Sections.AsReadOnly()
            End Get
        End Property

        Public ReadOnly Property StyleSheet As ReadOnlyCollection(Of Style)
            Get
                Return m_Styles.AsReadOnly()
            End Get
        End Property

        ''' <summary>The pages made by Run and the printer they go to.</summary>
        Public ReadOnly Property Document As Global.DataDynamics.ActiveReports.Document.Document
            Get
                Return m_Document
            End Get
        End Property

        ''' <summary>Width of the printed area in inches (PrintWidth of the layout).</summary>
        Friend ReadOnly Property PrintWidth As Single
            Get
                Dim w = m_Layout.Root.Attribute("PrintWidth")
                Return If(w Is Nothing, 6.5F, CSng(w) / Twips)
            End Get
        End Property

        Public Sub LoadLayout(fileName As String)
            LoadLayout(XDocument.Load(fileName))
        End Sub

        Friend Sub LoadLayout(layout As XDocument)
            m_Layout = layout
            m_Sections.Clear()
            m_Styles.Clear()
            Dim root = layout.Root
            Dim sheet = root.Element("StyleSheet")
            If sheet Is Nothing Then
                sheet = New XElement("StyleSheet")
                root.AddFirst(sheet)
            End If
            If Not sheet.Elements("Style").Any(Function(s) CStr(s.Attribute("Name")) = "Normal") Then
                sheet.AddFirst(New XElement("Style", New XAttribute("Name", "Normal"), New XAttribute("Value", "font-family: ＭＳ Ｐゴシック; font-size: 10pt;")))
            End If
            m_Styles.AddRange(sheet.Elements("Style").Select(Function(s) New Style(s)))
            If root.Element("Sections") Is Nothing Then root.Add(New XElement("Sections"))
            For Each s In root.Element("Sections").Elements("Section")
                Dim sec As New Section(Me, s)
                For Each c In s.Elements("Control").ToList()
                    sec.Controls.Add(ARControl.FromXml(c))
                Next
                m_Sections.Add(sec)
            Next
            Dim page = root.Element("PageSettings")
            MarginTop = If(page?.Attribute("TopMargin") Is Nothing, 0, CSng(page.Attribute("TopMargin")) / Twips)
            MarginLeft = If(page?.Attribute("LeftMargin") Is Nothing, 0, CSng(page.Attribute("LeftMargin")) / Twips)
        End Sub

        ''' <summary>Writes the layout (with every change made through the object model) as .rpx XML.</summary>
        Public Sub SaveLayout(writer As XmlWriter)
            Dim root = m_Layout.Root
            For Each sec In m_Sections
                sec.Xml.Elements("Control").Remove()
                sec.Xml.Add(sec.Controls.Select(Function(c) c.Xml))
            Next
            If root.Element("PageSettings") Is Nothing Then root.Add(New XElement("PageSettings"))
            root.Element("PageSettings").SetAttributeValue("TopMargin", CInt(MarginTop * Twips))
            root.Element("PageSettings").SetAttributeValue("LeftMargin", CInt(MarginLeft * Twips))
            m_Layout.Save(writer)
        End Sub

        ''' <summary>Lays out the pages into Document: one page per row of DataSource.</summary>
        Public Sub Run()
            Dim rows As New List(Of DataRow)
            If TypeOf DataSource Is DataTable Then
                rows.AddRange(DirectCast(DataSource, DataTable).Rows.Cast(Of DataRow))
            ElseIf DataSource Is Nothing Then
                rows.Add(Nothing)
            Else
                Throw New NotSupportedException("DataSource must be a DataTable.")
            End If
            m_Document.Pages.Clear()
            For i = 0 To rows.Count - 1
                Dim page As New List(Of PageItem)
                Dim y = MarginTop
                For Each sec In m_Sections
                    If (sec.Type = "ReportHeader" AndAlso i > 0) OrElse (sec.Type = "ReportFooter" AndAlso i < rows.Count - 1) Then Continue For
                    Dim row = rows(i), top = y
                    page.AddRange(sec.Controls.Select(Function(c) c.Render(row, MarginLeft, top)))
                    y += sec.ContentHeight
                Next
                m_Document.Pages.Add(page)
            Next
        End Sub

        ''' <summary>The css of a style class of the style sheet ("" when there is none).</summary>
        Friend Function StyleOf(className As String) As String
            Return If(m_Styles.FirstOrDefault(Function(s) s.Name = className)?.Value, "")
        End Function

        Friend Sub OnLayoutChanged()
            RaiseEvent LayoutChanged()
        End Sub

    End Class

    ''' <summary>A named style of the report's style sheet (css text in Value).</summary>
    Public Class Style
        Private ReadOnly m_Xml As XElement

        Friend Sub New(xml As XElement)
            m_Xml = xml
        End Sub

        Public ReadOnly Property Name As String
            Get
                Return CStr(m_Xml.Attribute("Name"))
            End Get
        End Property

        Friend ReadOnly Property Value As String
            Get
                Return If(CStr(m_Xml.Attribute("Value")), "")
            End Get
        End Property
    End Class

    ''' <summary>A band of the layout (PageHeader, Detail, PageFooter, …) and its controls.</summary>
    Public Class Section
        Friend ReadOnly Report As ActiveReport
        Friend ReadOnly Xml As XElement
        Private ReadOnly m_Controls As ControlCollection

        Friend Sub New(report As ActiveReport, xml As XElement)
            Me.Report = report
            Me.Xml = xml
            m_Controls = New ControlCollection(Me)
        End Sub

        Friend ReadOnly Property Name As String
            Get
                Return If(CStr(Xml.Attribute("Name")), Type)
            End Get
        End Property

        Friend ReadOnly Property Type As String
            Get
                Return CStr(Xml.Attribute("Type"))
            End Get
        End Property

        ''' <summary>Height in inches.</summary>
        Friend ReadOnly Property Height As Single
            Get
                Return If(Xml.Attribute("Height") Is Nothing, 0, CSng(Xml.Attribute("Height")) / ActiveReport.Twips)
            End Get
        End Property

        Public ReadOnly Property Controls As ControlCollection
            Get
                Return m_Controls
            End Get
        End Property

        ''' <summary>The height the section takes on a page: its Height, grown to hold its controls.</summary>
        Friend ReadOnly Property ContentHeight As Single
            Get
                Return Math.Max(Height, If(m_Controls.Count = 0, 0, m_Controls.Max(Function(c) c.Top + c.Height)))
            End Get
        End Property
    End Class

    Public Class ControlCollection
        Inherits Collection(Of ARControl)

        Private ReadOnly m_Section As Section

        Friend Sub New(section As Section)
            m_Section = section
        End Sub

        Protected Overrides Sub InsertItem(index As Integer, item As ARControl)
            item.Section = m_Section
            MyBase.InsertItem(index, item)
            m_Section.Report.OnLayoutChanged()
        End Sub

        Protected Overrides Sub RemoveItem(index As Integer)
            MyBase.RemoveItem(index)
            m_Section.Report.OnLayoutChanged()
        End Sub
    End Class

End Namespace
