' Stand-in for the layout designer of ActiveReports 6 (DataDynamics.ActiveReports.Design.Designer), an
' outside control that can't be had. A plain control: it shows the sections of the loaded .rpx one
' under another and their controls at their places; a click selects (Ctrl/Shift adds), a drag moves
' the selection or, from the corner handle of one control, sizes it; the arrow keys move, Delete
' removes, Ctrl+Z / Ctrl+Y undo and redo; a Toolbox item places a new control where the next click is.
' Report is the layout being edited: the caller changes it through the object model and saves it
' with Report.SaveLayout.
Imports System.Collections.ObjectModel
Imports System.Drawing.Printing
Imports System.Text
Imports System.Xml

Namespace DataDynamics.ActiveReports.Design

    ''' <summary>
    ''' Undo and redo keep whole layouts as .rpx text. Each editing step first calls Snapshot, which
    ''' writes the report into a string and clears the redo stack. Restore pushes the current text
    ''' onto the other stack, parses the popped text into a new ActiveReport and swaps it in through
    ''' SetReport, so any Section or control a caller held from before an undo or redo no longer
    ''' belongs to Report. Adding or removing a control in any section's Controls raises the
    ''' report's LayoutChanged, which sets IsDirty, resizes the scroll area and repaints. Positions
    ''' are kept in inches and turned into pixels with the screen DPI, read once from the control's
    ''' Graphics on first use.
    ''' </summary>
    Public Enum DesignerAction
        PageSetup
        Bold
        Italic
        Underline
        Bullets
        IncreaseIndent
        DecreaseIndent
        EditScript
        ReorderGroups
        ViewGrid
        AlignLeft
        Center
        AlignRight
        Justify
        BringToFront
        SendToBack
        MakeSameHeight
        MakeSameWidth
        MakeSameSize
        AlignTops
        AlignBottoms
        AlignLefts
        AlignRights
        AlignMiddles
        AlignCenters
        SizeToGrid
        MakeHorizSpaceEqual
        IncreaseHorizSpace
        DecreaseHorizSpace
        MakeVertSpaceEqual
        IncreaseVertSpace
        DecreaseVertSpace
        CenterHorizontally
        CenterVertically
        RemoveHorizontalSpace
        RemoveVerticalSpace
    End Enum

    Public Class Designer
        Inherits UserControl

        ''' <summary>Height of the title strip above each section, and the grid step (inches).</summary>
        Private Const Band As Single = 0.2F
        Private Const Grid As Single = 0.125F
        Private m_Report As New ActiveReport()
        Private ReadOnly m_Selection As New List(Of Object)
        Private m_Toolbox As Global.DataDynamics.ActiveReports.Design.Toolbox.Toolbox
        Private m_ShowGrid As Boolean = True
        Private ReadOnly m_Undo As New Stack(Of String)
        Private ReadOnly m_Redo As New Stack(Of String)
        Private m_Dpi As Single
        Private m_Drag As PointF?
        Private m_DragFrom As List(Of RectangleF)
        Private m_Resize, m_Moved As Boolean

        Public Event StatusChanged As EventHandler
        Public Event SelectionChanged()
        ''' <summary>Raised when another report is loaded or the layout changes.</summary>
        Friend Event ReportChanged()

        Public Sub New()
            DoubleBuffered = True
            AutoScroll = True
            BackColor = Color.DarkGray
            SetStyle(ControlStyles.Selectable, True)
            AddHandler m_Report.LayoutChanged, AddressOf OnLayoutChanged
        End Sub

        Public Property IsDirty As Boolean
        Public Property LockControls As Boolean
        ''' <summary>
        ''' Only stored: nothing in this stub reads it, so setting it changes nothing on screen,
        ''' unlike ActiveReports, where it shows or hides the designer's report tabs.
        ''' </summary>
        Public Property ReportTabsVisible As Boolean
        ''' <summary>
        ''' Only stored and never read here, unlike ActiveReports, where it shows or hides the data
        ''' source icon in the designer.
        ''' </summary>
        Public Property ShowDataSourceIcon As Boolean
        ''' <summary>When set, shows the selection.</summary>
        Public Property PropertyGrid As PropertyGrid
        ''' <summary>The kind of control ("TextBox", "Label", "CheckBox") the next click places.</summary>
        Public Property ToolBoxItem As Object

        Public Property Toolbox As Global.DataDynamics.ActiveReports.Design.Toolbox.Toolbox
            Get
                Return m_Toolbox
            End Get
            Set(value As Global.DataDynamics.ActiveReports.Design.Toolbox.Toolbox)
                m_Toolbox = value
                If value IsNot Nothing Then value.m_Designer = Me
            End Set
        End Property

        Public ReadOnly Property Report As ActiveReport
            Get
                Return m_Report
            End Get
        End Property

        ''' <summary>The selected controls.</summary>
        Public ReadOnly Property Selection As ReadOnlyCollection(Of Object)
            Get
                Return m_Selection.AsReadOnly()
            End Get
        End Property

        Public Sub LoadReport(fileName As String)
            Dim r As New ActiveReport()
            r.LoadLayout(fileName)
            SetReport(r)
            m_Undo.Clear()
            m_Redo.Clear()
            IsDirty = False
        End Sub

        Private Sub SetReport(r As ActiveReport)
            RemoveHandler m_Report.LayoutChanged, AddressOf OnLayoutChanged
            m_Report = r
            AddHandler r.LayoutChanged, AddressOf OnLayoutChanged
            SetSelection({})
            ShowLayout()
        End Sub

        Private Sub OnLayoutChanged()
            IsDirty = True
            ShowLayout()
        End Sub

        Private Sub ShowLayout()
            Dim sections = Bands()
            Dim h = If(sections.Count = 0, 0, sections.Last().Item2 + sections.Last().Item1.ContentHeight)
            Dim w = m_Report.PrintWidth
            For Each s In m_Report.Sections
                For Each c In s.Controls
                    w = Math.Max(w, c.Left + c.Width)
                Next
            Next
            AutoScrollMinSize = New Size(CInt((w + 0.5F) * Dpi), CInt((h + 0.5F) * Dpi))
            Invalidate()
            RaiseEvent ReportChanged()
            RaiseEvent StatusChanged(Me, EventArgs.Empty)
        End Sub

        Friend Sub SetSelection(items As IEnumerable(Of Object))
            Dim list = items.ToList()
            If list.SequenceEqual(m_Selection) Then Return
            m_Selection.Clear()
            m_Selection.AddRange(list)
            If PropertyGrid IsNot Nothing Then PropertyGrid.SelectedObjects = list.ToArray()
            Invalidate()
            RaiseEvent SelectionChanged()
            RaiseEvent StatusChanged(Me, EventArgs.Empty)
        End Sub

        Private ReadOnly Property Selected As List(Of ARControl)
            Get
                Return m_Selection.OfType(Of ARControl)().ToList()
            End Get
        End Property

#Region "Drawing and mouse"

        Private ReadOnly Property Dpi As Single
            Get
                If m_Dpi = 0 Then
                    Using g = CreateGraphics()
                        m_Dpi = g.DpiX
                    End Using
                End If
                Return m_Dpi
            End Get
        End Property

        ''' <summary>Each section with the top of its body on the surface (inches).</summary>
        Private Function Bands() As List(Of Tuple(Of Section, Single))
            Dim list As New List(Of Tuple(Of Section, Single))
            Dim y As Single = 0
            For Each s In m_Report.Sections
                list.Add(Tuple.Create(s, y + Band))
                y += Band + s.ContentHeight
            Next
            Return list
        End Function

        Private Function ToInches(p As Point) As PointF
            Return New PointF((p.X - AutoScrollPosition.X) / Dpi, (p.Y - AutoScrollPosition.Y) / Dpi)
        End Function

        Private Shared Function Grip(c As ARControl, top As Single) As RectangleF
            Return New RectangleF(c.Left + c.Width - 0.04F, top + c.Top + c.Height - 0.04F, 0.08F, 0.08F)
        End Function

        Protected Overrides Sub OnPaint(e As PaintEventArgs)
            MyBase.OnPaint(e)
            Dim g = e.Graphics, k = Dpi, ox = AutoScrollPosition.X, oy = AutoScrollPosition.Y
            Dim px = Function(x As Single, y As Single, w As Single, h As Single) New RectangleF(ox + x * k, oy + y * k, w * k, h * k)
            Dim width = AutoScrollMinSize.Width / k - 0.5F
            Using line As New Pen(Color.Silver, 0), sel As New Pen(Color.Blue, 0)
                For Each t In Bands()
                    Dim s = t.Item1, top = t.Item2
                    g.FillRectangle(Brushes.LightSteelBlue, px(0, top - Band, width, Band))
                    g.DrawString(s.Name, Font, Brushes.Black, px(0.05F, top - Band + 0.02F, width, Band))
                    g.FillRectangle(Brushes.White, px(0, top, width, s.ContentHeight))
                    If m_ShowGrid Then
                        For x = Grid * 2 To width Step Grid * 2
                            For y = top + Grid * 2 To top + s.ContentHeight Step Grid * 2
                                g.FillRectangle(Brushes.LightGray, ox + x * k, oy + y * k, 1, 1)
                            Next
                        Next
                    End If
                    For Each c In s.Controls
                        Dim item = c.Render(Nothing, 0, top)
                        If item.Text = "" Then item.Text = If(c.DataField <> "", c.DataField, c.Name)
                        Dim r = px(item.Bounds.X, item.Bounds.Y, item.Bounds.Width, item.Bounds.Height)
                        g.DrawRectangle(If(m_Selection.Contains(c), sel, line), r.X, r.Y, r.Width, r.Height)
                        item.Draw(g, k, ox, oy)
                        If m_Selection.Contains(c) Then
                            Dim gr = Grip(c, top)
                            g.FillRectangle(Brushes.Blue, px(gr.X, gr.Y, gr.Width, gr.Height))
                        End If
                    Next
                Next
            End Using
        End Sub

        Protected Overrides Sub OnMouseDown(e As MouseEventArgs)
            MyBase.OnMouseDown(e)
            ' Select (not only Focus): the form's ActiveControl is where SendKeys (F03's undo/redo menu) sends its keys.
            Me.Select()
            If e.Button <> MouseButtons.Left Then Return
            Dim p = ToInches(e.Location)
            Dim t = Bands().LastOrDefault(Function(x) p.Y >= x.Item2 - Band)
            If t Is Nothing OrElse p.Y > t.Item2 + t.Item1.ContentHeight Then
                SetSelection({})
                Return
            End If
            Dim sec = t.Item1, top = t.Item2
            If ToolBoxItem IsNot Nothing Then
                Snapshot()
                Dim kind = ToolBoxItem.ToString()
                Dim c = ARControl.FromXml(New XElement("Control", New XAttribute("Type", If(kind = "TextBox", "AR.Field", "AR." & kind))))
                Dim n = 1
                Do While m_Report.Sections.Any(Function(s) s.Controls.Any(Function(x) x.Name = kind & n))
                    n += 1
                Loop
                c.Name = kind & n
                c.Text = c.Name
                c.Left = Math.Max(p.X, 0)
                c.Top = Math.Max(p.Y - top, 0)
                c.Width = 1
                c.Height = 0.2F
                sec.Controls.Add(c)
                ToolBoxItem = Nothing
                If m_Toolbox IsNot Nothing Then m_Toolbox.SelectedIndex = 0
                SetSelection({c})
                Return
            End If
            Dim hit = sec.Controls.LastOrDefault(Function(c) New RectangleF(c.Left, top + c.Top, c.Width, c.Height).Contains(p) OrElse Grip(c, top).Contains(p))
            If hit Is Nothing Then
                SetSelection({})
                Return
            End If
            If (ModifierKeys And (Keys.Control Or Keys.Shift)) <> 0 Then
                SetSelection(If(m_Selection.Contains(hit), m_Selection.Where(Function(x) x IsNot hit), m_Selection.Concat({hit})))
            ElseIf Not m_Selection.Contains(hit) Then
                SetSelection({hit})
            End If
            m_Resize = m_Selection.Count = 1 AndAlso Grip(hit, top).Contains(p)
            m_Drag = p
            m_Moved = False
            m_DragFrom = Selected.Select(Function(c) New RectangleF(c.Left, c.Top, c.Width, c.Height)).ToList()
        End Sub

        Protected Overrides Sub OnMouseMove(e As MouseEventArgs)
            MyBase.OnMouseMove(e)
            If Not m_Drag.HasValue OrElse e.Button <> MouseButtons.Left OrElse LockControls Then Return
            Dim p = ToInches(e.Location)
            Dim dx = p.X - m_Drag.Value.X, dy = p.Y - m_Drag.Value.Y
            If Not m_Moved Then
                If Math.Abs(dx) < 0.02F AndAlso Math.Abs(dy) < 0.02F Then Return
                Snapshot()
                m_Moved = True
            End If
            Dim sel = Selected
            For i = 0 To sel.Count - 1
                Dim r = m_DragFrom(i)
                If m_Resize Then
                    sel(i).Width = Math.Max(r.Width + dx, 0.05F)
                    sel(i).Height = Math.Max(r.Height + dy, 0.05F)
                Else
                    sel(i).Left = Math.Max(r.X + dx, 0)
                    sel(i).Top = Math.Max(r.Y + dy, 0)
                End If
            Next
        End Sub

        Protected Overrides Sub OnMouseUp(e As MouseEventArgs)
            MyBase.OnMouseUp(e)
            m_Drag = Nothing
        End Sub

        Protected Overrides Function ProcessCmdKey(ByRef msg As Message, keyData As Keys) As Boolean
            Dim sel = Selected
            Dim dx As Single = 0, dy As Single = 0
            Select Case keyData
                Case Keys.Control Or Keys.Z
                    Restore(m_Undo, m_Redo)
                    Return True
                Case Keys.Control Or Keys.Y
                    Restore(m_Redo, m_Undo)
                    Return True
                Case Keys.Delete
                    If sel.Count = 0 OrElse LockControls Then Return True
                    Snapshot()
                    For Each c In sel
                        c.Section.Controls.Remove(c)
                    Next
                    SetSelection({})
                    Return True
                Case Keys.Left : dx = -Grid
                Case Keys.Right : dx = Grid
                Case Keys.Up : dy = -Grid
                Case Keys.Down : dy = Grid
                Case Else
                    Return MyBase.ProcessCmdKey(msg, keyData)
            End Select
            If sel.Count = 0 OrElse LockControls Then Return True
            Snapshot()
            For Each c In sel
                c.Left = Math.Max(c.Left + dx, 0)
                c.Top = Math.Max(c.Top + dy, 0)
            Next
            Return True
        End Function

#End Region

#Region "Undo"

        Private Function LayoutText() As String
            Dim sb As New StringBuilder()
            Using w = XmlWriter.Create(sb)
                m_Report.SaveLayout(w)
            End Using
            Return sb.ToString()
        End Function

        Private Sub Snapshot()
            m_Undo.Push(LayoutText())
            m_Redo.Clear()
        End Sub

        Private Sub Restore(from As Stack(Of String), [to] As Stack(Of String))
            If from.Count = 0 Then Return
            [to].Push(LayoutText())
            Dim r As New ActiveReport()
            r.LoadLayout(XDocument.Parse(from.Pop()))
            SetReport(r)
            IsDirty = True
        End Sub

#End Region

#Region "Actions"

        Public Function QueryActionEnabled(action As DesignerAction) As Boolean
            Dim n = Selected.Count
            Select Case action
                Case DesignerAction.PageSetup, DesignerAction.ViewGrid
                    Return True
                Case DesignerAction.Bullets, DesignerAction.IncreaseIndent, DesignerAction.DecreaseIndent, DesignerAction.EditScript, DesignerAction.ReorderGroups
                    ' The stand-in has no rich text, scripts or groups.
                    Return False
                Case DesignerAction.Bold, DesignerAction.Italic, DesignerAction.Underline, DesignerAction.AlignLeft, DesignerAction.Center, DesignerAction.AlignRight,
                     DesignerAction.Justify, DesignerAction.BringToFront, DesignerAction.SendToBack, DesignerAction.SizeToGrid, DesignerAction.CenterHorizontally, DesignerAction.CenterVertically
                    Return n >= 1
                Case DesignerAction.MakeHorizSpaceEqual, DesignerAction.MakeVertSpaceEqual
                    Return n >= 3
                Case Else
                    Return n >= 2
            End Select
        End Function

        Public Function QueryActionChecked(action As DesignerAction) As Boolean
            Dim sel = Selected
            Select Case action
                Case DesignerAction.ViewGrid
                    Return m_ShowGrid
                Case DesignerAction.Bold, DesignerAction.Italic, DesignerAction.Underline
                    Return sel.Count > 0 AndAlso sel.All(Function(c) (c.Font.Style And FontStyleOf(action)) <> 0)
                Case DesignerAction.AlignLeft, DesignerAction.Center, DesignerAction.AlignRight, DesignerAction.Justify
                    Return sel.Count > 0 AndAlso sel.All(Function(c) If(c.Css("text-align"), "left") = TextAlignOf(action))
                Case Else
                    Return False
            End Select
        End Function

        Private Shared Function FontStyleOf(action As DesignerAction) As FontStyle
            Return If(action = DesignerAction.Bold, FontStyle.Bold, If(action = DesignerAction.Italic, FontStyle.Italic, FontStyle.Underline))
        End Function

        Private Shared Function TextAlignOf(action As DesignerAction) As String
            Return If(action = DesignerAction.Center, "center", If(action = DesignerAction.AlignRight, "right", If(action = DesignerAction.Justify, "justify", "left")))
        End Function

        Public Sub ExecuteAction(action As DesignerAction)
            If Not QueryActionEnabled(action) Then Return
            Dim sel = Selected
            Select Case action
                Case DesignerAction.ViewGrid
                    m_ShowGrid = Not m_ShowGrid
                    Invalidate()
                    RaiseEvent StatusChanged(Me, EventArgs.Empty)
                    Return
                Case DesignerAction.PageSetup
                    PageSetup()
                    Return
            End Select
            Snapshot()
            Dim first = sel(0)
            Select Case action
                Case DesignerAction.Bold, DesignerAction.Italic, DesignerAction.Underline
                    Dim turnOn = Not QueryActionChecked(action), st = FontStyleOf(action)
                    For Each c In sel
                        Dim f = c.Font
                        c.Font = New Font(f, If(turnOn, f.Style Or st, f.Style And Not st))
                    Next
                Case DesignerAction.AlignLeft, DesignerAction.Center, DesignerAction.AlignRight, DesignerAction.Justify
                    For Each c In sel
                        c.Style = ARControl.SetCss(c.Style, "text-align", TextAlignOf(action))
                    Next
                Case DesignerAction.BringToFront, DesignerAction.SendToBack
                    For Each c In sel
                        Dim list = c.Section.Controls
                        list.Remove(c)
                        list.Insert(If(action = DesignerAction.BringToFront, list.Count, 0), c)
                    Next
                Case DesignerAction.MakeSameWidth, DesignerAction.MakeSameHeight, DesignerAction.MakeSameSize
                    For Each c In sel
                        If action <> DesignerAction.MakeSameHeight Then c.Width = first.Width
                        If action <> DesignerAction.MakeSameWidth Then c.Height = first.Height
                    Next
                Case DesignerAction.AlignLefts : Align(sel, True, 0)
                Case DesignerAction.AlignCenters : Align(sel, True, 0.5F)
                Case DesignerAction.AlignRights : Align(sel, True, 1)
                Case DesignerAction.AlignTops : Align(sel, False, 0)
                Case DesignerAction.AlignMiddles : Align(sel, False, 0.5F)
                Case DesignerAction.AlignBottoms : Align(sel, False, 1)
                Case DesignerAction.SizeToGrid
                    Dim snap = Function(v As Single) CSng(Math.Round(v / Grid) * Grid)
                    For Each c In sel
                        c.Left = snap(c.Left)
                        c.Top = snap(c.Top)
                        c.Width = Math.Max(snap(c.Width), Grid)
                        c.Height = Math.Max(snap(c.Height), Grid)
                    Next
                Case DesignerAction.MakeHorizSpaceEqual, DesignerAction.IncreaseHorizSpace, DesignerAction.DecreaseHorizSpace, DesignerAction.RemoveHorizontalSpace
                    Space(sel, True, action)
                Case DesignerAction.MakeVertSpaceEqual, DesignerAction.IncreaseVertSpace, DesignerAction.DecreaseVertSpace, DesignerAction.RemoveVerticalSpace
                    Space(sel, False, action)
                Case DesignerAction.CenterHorizontally, DesignerAction.CenterVertically
                    Dim h = action = DesignerAction.CenterHorizontally
                    Dim lo = sel.Min(Function(c) Pos(c, h)), hi = sel.Max(Function(c) Pos(c, h) + Extent(c, h))
                    Dim room = If(h, m_Report.PrintWidth, Math.Max(first.Section.Height, hi))
                    For Each c In sel
                        SetPos(c, h, Pos(c, h) + (room - (hi - lo)) / 2 - lo)
                    Next
            End Select
            RaiseEvent StatusChanged(Me, EventArgs.Empty)
        End Sub

        Private Shared Function Pos(c As ARControl, horizontal As Boolean) As Single
            Return If(horizontal, c.Left, c.Top)
        End Function

        Private Shared Function Extent(c As ARControl, horizontal As Boolean) As Single
            Return If(horizontal, c.Width, c.Height)
        End Function

        Private Shared Sub SetPos(c As ARControl, horizontal As Boolean, value As Single)
            If horizontal Then c.Left = Math.Max(value, 0) Else c.Top = Math.Max(value, 0)
        End Sub

        ''' <summary>Lines the selection up on the first selected control (0 = start, 0.5 = middle, 1 = end).</summary>
        Private Shared Sub Align(sel As List(Of ARControl), horizontal As Boolean, at As Single)
            For Each c In sel
                SetPos(c, horizontal, Pos(sel(0), horizontal) + (Extent(sel(0), horizontal) - Extent(c, horizontal)) * at)
            Next
        End Sub

        Private Shared Sub Space(sel As List(Of ARControl), horizontal As Boolean, action As DesignerAction)
            Dim s = sel.OrderBy(Function(c) Pos(c, horizontal)).ToList()
            Dim gap As Single = 0
            If action = DesignerAction.MakeHorizSpaceEqual OrElse action = DesignerAction.MakeVertSpaceEqual Then
                gap = (Pos(s.Last(), horizontal) + Extent(s.Last(), horizontal) - Pos(s(0), horizontal) - s.Sum(Function(c) Extent(c, horizontal))) / (s.Count - 1)
            End If
            For i = 1 To s.Count - 1
                Select Case action
                    Case DesignerAction.IncreaseHorizSpace, DesignerAction.IncreaseVertSpace
                        SetPos(s(i), horizontal, Pos(s(i), horizontal) + Grid * i)
                    Case DesignerAction.DecreaseHorizSpace, DesignerAction.DecreaseVertSpace
                        SetPos(s(i), horizontal, Pos(s(i), horizontal) - Grid * i)
                    Case Else
                        SetPos(s(i), horizontal, Pos(s(i - 1), horizontal) + Extent(s(i - 1), horizontal) + gap)
                End Select
            Next
        End Sub

        ''' <summary>Edits the report's top and left margins (saved with the layout).</summary>
        Private Sub PageSetup()
            Dim page As New PageSettings()
            page.Margins = New Margins(CInt(m_Report.MarginLeft * 100), page.Margins.Right, CInt(m_Report.MarginTop * 100), page.Margins.Bottom)
            Using d As New PageSetupDialog() With {.PageSettings = page, .AllowPaper = False, .AllowOrientation = False, .AllowPrinter = False}
                If d.ShowDialog(Me) <> DialogResult.OK Then Return
            End Using
            Snapshot()
            m_Report.MarginLeft = page.Margins.Left / 100.0F
            m_Report.MarginTop = page.Margins.Top / 100.0F
            OnLayoutChanged()
        End Sub

#End Region

    End Class

End Namespace
