Imports System.Drawing.Printing

Namespace Entity

    ''' <summary>
    ''' T70_プリンタ設定（会員・PC・グループ・ユーザーごとに帳票 comprint_no / 枝番 comprint_eda_no の
    ''' プリンタ printer_nm、トレイ tray_cd（用紙トレイの番号）、余白 yohaku_top / yohaku_left（mm））
    ''' </summary>
    Public Class T070MstPrintrStg

        ''' <summary>
        ''' この端末のプリンタとトレイの一覧（printer_nm、tray_cd＝用紙トレイの番号、tray_nm）。
        ''' トレイを報告しないプリンタは tray_cd・tray_nm が空の1行。
        ''' </summary>
        Public Shared Function GetPrinterList() As DataTable
            Dim table As New DataTable("T070MstPrintrStg")
            table.Columns.Add("printer_nm")
            table.Columns.Add("tray_cd")
            table.Columns.Add("tray_nm")
            For Each name As String In PrinterSettings.InstalledPrinters
                Dim sources = New PrinterSettings() With {.PrinterName = name}.PaperSources
                If sources.Count = 0 Then table.Rows.Add(name, String.Empty, String.Empty)
                For i = 0 To sources.Count - 1
                    table.Rows.Add(name, i.ToString(), sources(i).SourceName)
                Next
            Next
            Return table
        End Function

    End Class

End Namespace
