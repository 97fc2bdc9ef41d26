Namespace Utility

    ''' <summary>
    ''' 帳票の基底クラス。レイアウトファイル（.rpx）を読み込んだ ActiveReport
    ''' （余白 MarginTop / MarginLeft（インチ）、DataSource、Run、Document は ActiveReport のもの）。
    ''' </summary>
    Public Class CustomReportBase
        Inherits DataDynamics.ActiveReports.ActiveReport

        ''' <param name="rpxPath">レイアウトファイル（.rpx）のパス</param>
        Public Sub New(rpxPath As String)
            LoadLayout(rpxPath)
        End Sub

        ''' <summary>背景画像を出すか（プレビューは常に出す、印刷は設定による）。</summary>
        Public Property ShowBackgroundImage As Boolean

        ''' <summary>プレビュー用に作られた帳票か。</summary>
        Public Property IsPreview As Boolean

    End Class

End Namespace
