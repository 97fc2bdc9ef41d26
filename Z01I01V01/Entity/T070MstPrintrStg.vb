Imports System.Drawing.Printing
Imports Byd.Connection
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Configuration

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
            ' Each installed printer adds one row per paper source. tray_cd is the zero-based
            ' index of that source in PaperSources, as text. A printer reporting two sources
            ' therefore yields rows with tray_cd "0" and "1", each carrying that source's
            ' SourceName.
            For Each name As String In PrinterSettings.InstalledPrinters
                ' A new PrinterSettings is built for each printer. Setting PrinterName makes
                ' PaperSources list that printer's sources rather than the default printer's.
                Dim sources = New PrinterSettings() With {.PrinterName = name}.PaperSources
                ' Without this row, a printer that reports no sources would be missing from the
                ' list entirely. The loop below does not run when Count is 0.
                If sources.Count = 0 Then table.Rows.Add(name, String.Empty, String.Empty)
                For i = 0 To sources.Count - 1
                    table.Rows.Add(name, i.ToString(), sources(i).SourceName)
                Next
            Next
            Return table
        End Function

        ''' <summary>ログイン中のユーザーの送り状 ht("comprint_no") の設定が、枝番 ht("comprint_eda_no") のレイアウトを使うようにする。</summary>
        Public Shared Sub UpdateEdaNo(da As DataAccess, ht As Hashtable)
            ' The WHERE uses all four login keys plus comprint_no, so only the current user's
            ' setting row for that form changes. If no such row exists, the statement affects no
            ' rows and nothing is inserted.
            Using query = da.CreatePreparedQuery(
                "UPDATE T070MstPrintrStg SET comprint_eda_no = :comprint_eda_no, upd_ymd = now() WHERE com_member_id = :com_member_id" &
                " AND com_pc_id = :com_pc_id AND login_group_id = :login_group_id AND login_user_id = :login_user_id AND comprint_no = :comprint_no")
                query.SetString("com_member_id", SystemContext.ComMemberID)
                query.SetString("com_pc_id", SystemContext.ComPcID)
                query.SetString("login_group_id", SystemContext.LoginGroupID)
                query.SetString("login_user_id", SystemContext.LoginUserID)
                query.SetString("comprint_no", ht("comprint_no").ToString())
                query.SetString("comprint_eda_no", ht("comprint_eda_no").ToString())
                ' This runs on the caller's da rather than DataAccess.GetInstance(), so the caller
                ' chooses the connection. It can group this update with its other writes.
                query.ExecuteNoQuery()
            End Using
        End Sub

    End Class

End Namespace
