Imports System.IO
Imports System.Net
Imports System.Net.Sockets

''' <summary>テストが空きポートに起動したセンターの代わり（データは一時フォルダ m_Data）に対して、起動処理 Z02I01V01 から入口を実行するテスト</summary>
Public MustInherit Class CenterTest
    Implements IDisposable

    Protected ReadOnly m_Data As String = Path.Combine(Path.GetTempPath(), "center-" & Guid.NewGuid().ToString("N"))
    Protected ReadOnly m_Port As Integer = FreePort()
    Protected m_Center As CenterServer.CenterHost

    Protected Sub New()
        Login.AsSeededUser()
        m_Center = New CenterServer.CenterHost(m_Port, m_Data)
    End Sub

    ''' <summary>センターの代わりを止め、そのデータと会員 M0001 のフォルダを消す。</summary>
    Public Overridable Sub Dispose() Implements IDisposable.Dispose
        m_Center?.Dispose()
        For Each folder In {m_Data, Path.Combine(AppDir, "M0001")}
            If Directory.Exists(folder) Then Directory.Delete(folder, True)
        Next
    End Sub

    Protected Shared Function Run(ParamArray args As String()) As Object
        Return jp.pelrora.LabelPrintClient.Program.RunCenterService(args)
    End Function

    ''' <summary>センターの代わりが受けた要求（識別コード category）のファイル</summary>
    Protected Function Received(category As String) As String()
        Dim folder = Path.Combine(m_Data, "received", category)
        Return If(Directory.Exists(folder), Directory.GetFiles(folder, "*request.xml").OrderBy(Function(f) f).ToArray(), New String() {})
    End Function

    Private Shared Function FreePort() As Integer
        Dim listener As New TcpListener(IPAddress.Loopback, 0)
        listener.Start()
        Dim port = CType(listener.LocalEndpoint, IPEndPoint).Port
        listener.Stop()
        Return port
    End Function

End Class
