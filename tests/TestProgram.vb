Imports System.IO
Imports System.Runtime.InteropServices

''' <summary>テストから使うプログラムのフォルダと、起動処理が開いた画面の操作</summary>
Public Module TestProgram

    ''' <summary>プログラム（テスト）のフォルダ</summary>
    Public ReadOnly AppDir As String = AppDomain.CurrentDomain.BaseDirectory

    <DllImport("__Internal")>
    Private Function mono_runtime_set_main_args(argc As Integer, argv As String()) As Integer
    End Function

    ''' <summary>テストでは Application.StartupPath（printform\ や knr_org\ を置くプログラムのフォルダ）がテストランナーを指すので、このフォルダにする。</summary>
    Public Sub StartInTestFolder()
        mono_runtime_set_main_args(1, {Path.Combine(AppDir, "LabelPrintClient.exe")})
    End Sub

    ''' <summary>共通ライブラリのソース（Z01I01V01\）の下のファイル</summary>
    Public Function LibraryFile(ParamArray parts As String()) As String
        Return Path.Combine({AppDir, "..", "..", "..", "..", "Z01I01V01"}.Concat(parts).ToArray())
    End Function

    ''' <summary>起動処理が作った画面を表示する。</summary>
    Public Function Opened(Of T As Form)(form As T) As T
        form.Show()
        Application.DoEvents()
        Return form
    End Function

    Public Function Find(Of T As Control)(parent As Control, name As String) As T
        Return CType(parent.Controls.Find(name, True)(0), T)
    End Function

    Public Sub Click(parent As Control, name As String)
        Find(Of Button)(parent, name).PerformClick()
    End Sub

    ''' <summary>ボタンを押し、メッセージに answers で（尽きたら OK で）答え、出たメッセージを返す。</summary>
    Public Function Press(form As Form, button As String, ParamArray answers() As DialogResult) As String()
        Using boxes As New MessageBoxes(answers)
            Click(form, button)
            Application.DoEvents()
            Return boxes.Shown.ToArray()
        End Using
    End Function

End Module

''' <summary>Using の間、型 T のモーダル画面が開くたびに、人の代わりに act をする（選んでボタンを押す）。</summary>
Public NotInheritable Class Answer(Of T As Form)
    Implements IDisposable

    Private ReadOnly m_Timer As New System.Windows.Forms.Timer() With {.Interval = 50}
    Private ReadOnly m_Done As New List(Of Form)

    Public Sub New(act As Action(Of T))
        AddHandler m_Timer.Tick, Sub()
                                     For Each f In Application.OpenForms.OfType(Of T)().Where(Function(x) x.Visible AndAlso Not m_Done.Contains(x)).ToList()
                                         m_Done.Add(f)
                                         act(f)
                                     Next
                                 End Sub
        m_Timer.Start()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        m_Timer.Dispose()
    End Sub

End Class
