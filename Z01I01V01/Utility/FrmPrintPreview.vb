Namespace Utility

    ''' <summary>
    ''' 帳票のプレビュー画面（Run 済みの帳票の頁を表示し、印刷もできる）。
    ''' </summary>
    Public Class FrmPrintPreview
        Inherits Form

        ''' <summary>
        ''' The preview fills whatever space the toolbar leaves.
        ''' </summary>
        Private ReadOnly m_Preview As New PrintPreviewControl() With {.Dock = DockStyle.Fill}

        ''' <summary>帳票をプレビュー画面に表示する（画面を開いたまま戻る）。</summary>
        Public Shared Sub ShowViewer(report As CustomReportBase)
            ' Shown modeless: the call returns immediately and the form stays open on its own.
            Dim f As New FrmPrintPreview(report)
            f.Show()
        End Sub

        Private Sub New(report As CustomReportBase)
            Text = "印刷プレビュー"
            Size = New Size(900, 800)
            ' The preview draws the pages through the report document's printer object, so the
            ' report must already have been run.
            m_Preview.Document = report.Document.Printer
            Dim bar As New ToolStrip()
            ' Printing goes through the report's own document, not the preview control.
            bar.Items.Add("印刷", Nothing, Sub() report.Document.Print(True, False, False))
            ' The page number is clamped at 0. The next-page button applies no upper bound here.
            bar.Items.Add("前頁", Nothing, Sub() m_Preview.StartPage = Math.Max(m_Preview.StartPage - 1, 0))
            bar.Items.Add("次頁", Nothing, Sub() m_Preview.StartPage += 1)
            ' The preview is added before the toolbar so that docking places the toolbar at the
            ' top first and the fill takes the rest.
            Controls.Add(m_Preview)
            Controls.Add(bar)
        End Sub

    End Class

End Namespace
