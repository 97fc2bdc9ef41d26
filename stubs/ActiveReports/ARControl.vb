' Stand-in for the report controls of ActiveReports 6 (DataDynamics.ActiveReports.TextBox, Label,
' CheckBox), an outside report engine that can't be had. Each control is its <Control> element of the
' .rpx: Left/Top/Width/Height are twips there and inches here; Style is css text (font-family,
' font-size, font-weight, font-style, text-decoration, text-align, vertical-align, white-space, color),
' ClassName names a style of the report's style sheet. Other attributes stay as they were read.
Namespace DataDynamics.ActiveReports

    ''' <summary>A control of the layout; controls of other types of the .rpx load as this class.</summary>
    Public Class ARControl
        Friend ReadOnly Xml As XElement
        Friend Section As Section

        Friend Sub New(type As String)
            Me.New(New XElement("Control", New XAttribute("Type", type)))
        End Sub

        Friend Sub New(xml As XElement)
            Me.Xml = xml
        End Sub

        Friend Shared Function FromXml(xml As XElement) As ARControl
            Select Case CStr(xml.Attribute("Type"))
                Case "AR.Field" : Return New TextBox(xml)
                Case "AR.Label" : Return New Label(xml)
                Case "AR.CheckBox" : Return New CheckBox(xml)
                Case Else : Return New ARControl(xml)
            End Select
        End Function

        Private Sub SetAttribute(name As String, value As Object)
            Xml.SetAttributeValue(name, value)
            If Section IsNot Nothing Then Section.Report.OnLayoutChanged()
        End Sub

        Private Function Inches(name As String) As Single
            Return If(Xml.Attribute(name) Is Nothing, 0, CSng(Xml.Attribute(name)) / ActiveReport.Twips)
        End Function

        Public Property Name As String
            Get
                Return If(CStr(Xml.Attribute("Name")), "")
            End Get
            Set(value As String)
                SetAttribute("Name", value)
            End Set
        End Property

        Public Property DataField As String
            Get
                Return If(CStr(Xml.Attribute("DataField")), "")
            End Get
            Set(value As String)
                SetAttribute("DataField", value)
            End Set
        End Property

        Public Property Text As String
            Get
                Return If(CStr(Xml.Attribute("Text")), "")
            End Get
            Set(value As String)
                SetAttribute("Text", value)
            End Set
        End Property

        ''' <summary>Position and size in inches.</summary>
        Public Property Left As Single
            Get
                Return Inches("Left")
            End Get
            Set(value As Single)
                SetAttribute("Left", Math.Round(value * ActiveReport.Twips))
            End Set
        End Property

        Public Property Top As Single
            Get
                Return Inches("Top")
            End Get
            Set(value As Single)
                SetAttribute("Top", Math.Round(value * ActiveReport.Twips))
            End Set
        End Property

        Public Property Width As Single
            Get
                Return Inches("Width")
            End Get
            Set(value As Single)
                SetAttribute("Width", Math.Round(Math.Max(value, 0) * ActiveReport.Twips))
            End Set
        End Property

        Public Property Height As Single
            Get
                Return Inches("Height")
            End Get
            Set(value As Single)
                SetAttribute("Height", Math.Round(Math.Max(value, 0) * ActiveReport.Twips))
            End Set
        End Property

        ''' <summary>The control's own css.</summary>
        Public Property Style As String
            Get
                Return If(CStr(Xml.Attribute("Style")), "")
            End Get
            Set(value As String)
                SetAttribute("Style", value)
            End Set
        End Property

        ''' <summary>The style class of the style sheet the control's css adds to.</summary>
        Public Property ClassName As String
            Get
                Return If(CStr(Xml.Attribute("ClassName")), "Normal")
            End Get
            Set(value As String)
                SetAttribute("ClassName", If(value = "Normal", Nothing, value))
            End Set
        End Property

        ''' <summary>The font the css gives (own style over class over Normal); setting it writes the css.</summary>
        Public Property Font As Font
            Get
                Dim family = If(Css("font-family"), "ＭＳ Ｐゴシック").Trim(""""c, "'"c)
                Dim size As Single = 10
                Single.TryParse(If(Css("font-size"), "10pt").Replace("pt", ""), Globalization.NumberStyles.Float, Globalization.CultureInfo.InvariantCulture, size)
                Dim st = If(Css("font-weight") = "bold", FontStyle.Bold, FontStyle.Regular) Or
                         If(Css("font-style") = "italic", FontStyle.Italic, FontStyle.Regular) Or
                         If(Css("text-decoration") = "underline", FontStyle.Underline, FontStyle.Regular)
                Return New Font(family, If(size > 0, size, 10), st, GraphicsUnit.Point)
            End Get
            Set(value As Font)
                Dim s = Style
                s = SetCss(s, "font-family", value.Name)
                s = SetCss(s, "font-size", value.SizeInPoints.ToString(Globalization.CultureInfo.InvariantCulture) & "pt")
                s = SetCss(s, "font-weight", If(value.Bold, "bold", "normal"))
                s = SetCss(s, "font-style", If(value.Italic, "italic", "normal"))
                Style = SetCss(s, "text-decoration", If(value.Underline, "underline", "none"))
            End Set
        End Property

        ''' <summary>The value of a css property: own style, else the class, else Normal (Nothing if none).</summary>
        Friend Function Css(key As String) As String
            Dim report = Section?.Report
            For Each sheet In {Style, report?.StyleOf(ClassName), report?.StyleOf("Normal")}
                For Each part In If(sheet, "").Split(";"c)
                    Dim i = part.IndexOf(":"c)
                    If i > 0 AndAlso part.Substring(0, i).Trim().ToLowerInvariant() = key Then Return part.Substring(i + 1).Trim()
                Next
            Next
            Return Nothing
        End Function

        ''' <summary>The css text with one property set (Nothing removes it).</summary>
        Friend Shared Function SetCss(css As String, key As String, value As String) As String
            Dim parts = css.Split(";"c).Select(Function(p) p.Trim()).Where(Function(p) p <> "" AndAlso p.Split(":"c)(0).Trim().ToLowerInvariant() <> key).ToList()
            If value IsNot Nothing Then parts.Add(key & ": " & value)
            Return String.Join("; ", parts) & If(parts.Count > 0, ";", "")
        End Function

        ''' <summary>What the control shows for a row: the row's DataField value, else its Text.</summary>
        Friend Function Value(row As DataRow) As String
            If row Is Nothing OrElse DataField = "" Then Return Text
            Return If(row.Table.Columns.Contains(DataField), Convert.ToString(row(DataField)), "")
        End Function

        ''' <summary>The control as drawn on a page whose section starts at (x, y) inches.</summary>
        Friend Overridable Function Render(row As DataRow, x As Single, y As Single) As PageItem
            Return New PageItem(Me, Value(row), x, y)
        End Function

    End Class

    Public Class TextBox
        Inherits ARControl

        Public Sub New()
            MyBase.New("AR.Field")
        End Sub

        Friend Sub New(xml As XElement)
            MyBase.New(xml)
        End Sub
    End Class

    Public Class Label
        Inherits ARControl

        Friend Sub New(xml As XElement)
            MyBase.New(xml)
        End Sub
    End Class

    Public Class CheckBox
        Inherits ARControl

        Friend Sub New(xml As XElement)
            MyBase.New(xml)
        End Sub

        ''' <summary>Shows its Text after a box, ticked when the DataField value (else Checked) is 1/True.</summary>
        Friend Overrides Function Render(row As DataRow, x As Single, y As Single) As PageItem
            Dim v = If(row Is Nothing OrElse DataField = "", CStr(Xml.Attribute("Checked")), Value(row))
            Return New PageItem(Me, Text, x, y) With {.Check = {"1", "true", "-1"}.Contains(If(v, "").Trim().ToLowerInvariant())}
        End Function
    End Class

    ''' <summary>One control placed on a page (or on the designer's surface), in inches.</summary>
    Friend Class PageItem
        Friend Text As String
        Friend Bounds As RectangleF
        Friend Font As Font
        Friend Color As Color = Color.Black
        Friend Format As New StringFormat()
        Friend Check As Boolean?

        Friend Sub New(c As ARControl, text As String, x As Single, y As Single)
            Me.Text = text
            Bounds = New RectangleF(x + c.Left, y + c.Top, c.Width, c.Height)
            Font = c.Font
            If c.Css("color") IsNot Nothing Then Color = ColorTranslator.FromHtml(c.Css("color"))
            Dim align = Function(v As String) If(v = "center" OrElse v = "middle", StringAlignment.Center, If(v = "right" OrElse v = "bottom", StringAlignment.Far, StringAlignment.Near))
            Format.Alignment = align(c.Css("text-align"))
            Format.LineAlignment = align(c.Css("vertical-align"))
            If c.Css("white-space") = "nowrap" Then Format.FormatFlags = StringFormatFlags.NoWrap
        End Sub

        ''' <summary>Draws the item: k device units per inch, the page's origin at (x, y) device units.</summary>
        Friend Sub Draw(g As Graphics, k As Single, x As Single, y As Single)
            Dim r As New RectangleF(x + Bounds.X * k, y + Bounds.Y * k, Bounds.Width * k, Bounds.Height * k)
            If Check.HasValue Then
                Dim box = Math.Min(r.Height, 0.15F * k)
                Dim b As New RectangleF(r.X, r.Y + (r.Height - box) / 2, box, box)
                Using p As New Pen(Color, 0)
                    g.DrawRectangle(p, b.X, b.Y, b.Width, b.Height)
                    If Check.Value Then g.DrawLines(p, {New PointF(b.X, b.Y + box / 2), New PointF(b.X + box / 3, b.Bottom), New PointF(b.Right, b.Y)})
                End Using
                r = New RectangleF(r.X + box * 1.5F, r.Y, Math.Max(r.Width - box * 1.5F, 0), r.Height)
            End If
            Using br As New SolidBrush(Color)
                g.DrawString(Text, Font, br, r, Format)
            End Using
        End Sub
    End Class

End Namespace
