Imports System.Reflection

''' <summary>
''' 画面が MessageBox.Show で出すメッセージボックスに、人の代わりに答える（Mono 用）。
''' Mono の MessageBox.Show はフォーム（MessageBox+MessageBoxForm）をモーダルで開くので、その間も動く
''' WinForms の Timer で開いているフォームを見回り、メッセージボックスの文言を Shown に記録して、
''' 作る時に渡した答えを順に（尽きたら OK で）返して閉じる。Using の間だけ働く。
''' </summary>
Public NotInheritable Class MessageBoxes
    Implements IDisposable

    ''' <summary>答えたメッセージボックスの文言（出た順）</summary>
    Public ReadOnly Shown As New List(Of String)
    Private ReadOnly m_Answers As Queue(Of DialogResult)
    Private ReadOnly m_Answered As New List(Of Form)
    Private ReadOnly m_Timer As New System.Windows.Forms.Timer() With {.Interval = 50}

    Public Sub New(ParamArray answers() As DialogResult)
        m_Answers = New Queue(Of DialogResult)(answers)
        AddHandler m_Timer.Tick, AddressOf Answer
        m_Timer.Start()
    End Sub

    Private Sub Answer(sender As Object, e As EventArgs)
        For Each box In Application.OpenForms.Cast(Of Form)().Where(Function(f) f.GetType().Name = "MessageBoxForm").ToList()
            If m_Answered.Contains(box) Then Continue For
            m_Answered.Add(box)
            Shown.Add(CStr(box.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(box)))
            box.DialogResult = If(m_Answers.Count > 0, m_Answers.Dequeue(), DialogResult.OK)
        Next
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        m_Timer.Dispose()
    End Sub

End Class
