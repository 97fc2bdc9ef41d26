' Stand-ins for the report explorer and toolbox of the ActiveReports 6 designer
' (DataDynamics.ActiveReports.Design.ReportExplorer, .Design.Toolbox.Toolbox), outside controls that
' can't be had. ReportExplorer lists the sections and controls of its designer's report (and, with
' FieldsVisible, the bound fields); choosing a control selects it in the designer. Toolbox lists the
' kinds of control; choosing one makes the designer place it at the next click.
Namespace DataDynamics.ActiveReports.Design

    Public Class ReportExplorer
        Inherits TreeView

        Private m_Designer As Designer
        Private m_FieldsVisible As Boolean
        Private m_Shown As String
        Private m_Updating As Boolean

        Public Property FieldsVisible As Boolean
            Get
                Return m_FieldsVisible
            End Get
            Set(value As Boolean)
                m_FieldsVisible = value
                ShowReport()
            End Set
        End Property

        Public Property ReportDesigner As Designer
            Get
                Return m_Designer
            End Get
            Set(value As Designer)
                If m_Designer IsNot Nothing Then
                    RemoveHandler m_Designer.ReportChanged, AddressOf ShowReport
                    RemoveHandler m_Designer.SelectionChanged, AddressOf ShowSelection
                End If
                m_Designer = value
                If value IsNot Nothing Then
                    AddHandler value.ReportChanged, AddressOf ShowReport
                    AddHandler value.SelectionChanged, AddressOf ShowSelection
                End If
                ShowReport()
            End Set
        End Property

        Private Sub ShowReport()
            Dim r = m_Designer?.Report
            ' Rebuilt only when the report, its sections, control names or fields changed.
            Dim shown = If(r Is Nothing, "", r.GetHashCode() & FieldsVisible & String.Join("|", r.Sections.Select(Function(s) s.Name & ":" & String.Join(",", s.Controls.Select(Function(c) c.Name & "=" & c.DataField)))))
            If shown = m_Shown Then Return
            m_Shown = shown
            BeginUpdate()
            Nodes.Clear()
            If r IsNot Nothing Then
                Dim root = Nodes.Add("Report")
                For Each s In r.Sections
                    Dim node = root.Nodes.Add(s.Name)
                    For Each c In s.Controls
                        node.Nodes.Add(New TreeNode(c.Name) With {.Tag = c})
                    Next
                Next
                If FieldsVisible Then
                    Dim fields = root.Nodes.Add("Fields")
                    For Each f In r.Sections.SelectMany(Function(s) s.Controls).Select(Function(c) c.DataField).Where(Function(d) d <> "").Distinct()
                        fields.Nodes.Add(f)
                    Next
                End If
                root.ExpandAll()
            End If
            EndUpdate()
        End Sub

        Private Sub ShowSelection()
            Dim selected = m_Designer.Selection.FirstOrDefault()
            Dim node = Nodes.Cast(Of TreeNode)().SelectMany(Function(n) n.Nodes.Cast(Of TreeNode)()).SelectMany(Function(n) n.Nodes.Cast(Of TreeNode)()).FirstOrDefault(Function(n) n.Tag IsNot Nothing AndAlso n.Tag Is selected)
            m_Updating = True
            SelectedNode = node
            m_Updating = False
        End Sub

        Protected Overrides Sub OnAfterSelect(e As TreeViewEventArgs)
            MyBase.OnAfterSelect(e)
            If Not m_Updating AndAlso m_Designer IsNot Nothing AndAlso TypeOf e.Node?.Tag Is ARControl Then m_Designer.SetSelection({e.Node.Tag})
        End Sub

    End Class

End Namespace

Namespace DataDynamics.ActiveReports.Design.Toolbox

    Public Class Toolbox
        Inherits ListBox
        Implements System.ComponentModel.ISupportInitialize

        Friend m_Designer As Designer

        Public Sub New()
            ' This toolbox lists only these four fixed entries; the ActiveReports designer's
            ' toolbox also offers other controls, such as pictures, lines, shapes and subreports.
            Items.AddRange({"Pointer", "TextBox", "Label", "CheckBox"})
        End Sub

        Protected Overrides Sub OnSelectedIndexChanged(e As EventArgs)
            MyBase.OnSelectedIndexChanged(e)
            If m_Designer IsNot Nothing Then m_Designer.ToolBoxItem = If(SelectedIndex > 0, SelectedItem, Nothing)
        End Sub

        Private Sub BeginInit() Implements System.ComponentModel.ISupportInitialize.BeginInit
        End Sub

        Private Sub EndInit() Implements System.ComponentModel.ISupportInitialize.EndInit
        End Sub

    End Class

End Namespace
