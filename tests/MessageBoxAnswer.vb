Imports System.Windows.Forms

''' <summary>
''' テストで、コードが直接出すメッセージボックス（MessageBox.Show）に答える：開いている間、
''' 同じスレッドに現れたモーダルの画面を answer で閉じ、その題名を Captions に残す。
''' </summary>
Public NotInheritable Class MessageBoxAnswer
    Implements IDisposable

    Private ReadOnly m_Answer As DialogResult
    Private WithEvents m_Timer As New Timer With {.Interval = 200}

    Public ReadOnly Property Captions As New List(Of String)

    Public Sub New(answer As DialogResult)
        m_Answer = answer
        m_Timer.Start()
    End Sub

    Private Sub Answer(sender As Object, e As EventArgs) Handles m_Timer.Tick
        For Each box In Application.OpenForms.Cast(Of Form)().Where(Function(f) f.Modal).ToList()
            Captions.Add(box.Text)
            box.DialogResult = m_Answer
        Next
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        m_Timer.Dispose()
    End Sub

End Class
