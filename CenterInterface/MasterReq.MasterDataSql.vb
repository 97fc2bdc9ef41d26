' Builds the SELECT text for one kind of master data, chosen by an integer code from 0 to 8, and
' returns it as a string for the caller to run. Each branch appends a fixed column list to one
' StringBuilder. Where the syntax differs by engine, SystemContext.SysInfo.SQLType picks Access
' forms when it is 0 (IIF, Format) and SQL Server forms otherwise (CASE, ISNULL, CONVERT).
' Branches that join tables with validity ranges pair only rows whose ranges overlap, and they
' output the intersection of those ranges. Some branches also filter on today's date, or on the
' current member and PC identifiers held in SystemContext.
Imports System.Text
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Configuration
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Utility

Partial Public Class MasterReq
    Inherits BaseRequest

#Region "GetMasterDataSQL"
    ''' --------------------------------------------------
    ''' <summary>
    ''' マスターデータ取得SQL
    ''' </summary>
    ''' <param name="kbn">区分</param>
    ''' <returns>SQL</returns>
    ''' --------------------------------------------------
    Private Function GetMasterDataSQL(ByVal kbn As Integer) As String
        ' nowTime is computed before the branch because cases 1, 3, 4 and 6 append it to their
        ' WHERE clause; the other cases never read it.
        Dim nowTime As String
        ' Every branch appends into this one builder. A kbn with no matching Case appends nothing,
        ' so the method returns an empty string.
        Dim sql As StringBuilder = New StringBuilder

        ' Eight digits in year, month, day order with no separators. It is later appended without
        ' quotes, so the SQL receives it as a bare literal compared against SysUdtTsp.
        nowTime = SqlHelper.GetNowDate().ToString("yyyyMMdd")

        'SELECT
        Select Case kbn
            ' Member terminal rows are paired with member basic rows in the inner subquery X, and
            ' X is then left-joined with T060LPMember. The whole select is wrapped as X1, so the
            ' ORDER BY names refer to the computed output columns rather than to the same-named
            ' table columns.
            Case 0
                '利用者識別ID
                'プロダクト・サービス
                '有効期間
                sql.Append(" SELECT * FROM ( ")
                sql.Append(" SELECT ")
                sql.Append("  X.LblPrtMemberNum ")
                sql.Append(" ,X.ClientPslCptIds ")
                ' The output range runs from the later of the two starts to the earlier of the two
                ' ends. When the LEFT JOIN found no T060LPMember row its columns are NULL, and the
                ' NULL test substitutes X's own value, so X's range is kept unchanged. Example: X
                ' runs from 10 to 40 and the member row from 15 to 30, giving 15 to 30; with no
                ' member row the result is 10 to 40.
                If SystemContext.SysInfo.SQLType = 0 Then
                    'Access
                    sql.Append(" ,IIF(X.RcdAplSttYmd > IIF(T060LPMember.RcdAplSttYmd IS NULL,X.RcdAplSttYmd,T060LPMember.RcdAplSttYmd),")
                    sql.Append("      X.RcdAplSttYmd,IIF(T060LPMember.RcdAplSttYmd IS NULL,X.RcdAplSttYmd,T060LPMember.RcdAplSttYmd)) as RcdAplSttYmd ")
                    sql.Append(" ,IIF(X.RcdAplTmtYmd < IIF(T060LPMember.RcdAplTmtYmd IS NULL,X.RcdAplTmtYmd,T060LPMember.RcdAplTmtYmd),")
                    sql.Append("      X.RcdAplTmtYmd,IIF(T060LPMember.RcdAplTmtYmd IS NULL,X.RcdAplTmtYmd,T060LPMember.RcdAplTmtYmd)) as RcdAplTmtYmd ")
                Else
                    'SQL Server
                    sql.Append(" ,(CASE")
                    sql.Append("      WHEN X.RcdAplSttYmd > ISNULL(T060LPMember.RcdAplSttYmd,X.RcdAplSttYmd) THEN X.RcdAplSttYmd ELSE ISNULL(T060LPMember.RcdAplSttYmd,X.RcdAplSttYmd) END) as RcdAplSttYmd ")
                    sql.Append(" ,(CASE")
                    sql.Append("      WHEN X.RcdAplTmtYmd < ISNULL(T060LPMember.RcdAplTmtYmd,X.RcdAplTmtYmd) THEN X.RcdAplTmtYmd ELSE ISNULL(T060LPMember.RcdAplTmtYmd,X.RcdAplTmtYmd) END) as RcdAplTmtYmd ")
                End If
                sql.Append(" ,X.ClientPslCptDiscrmCod ")
                sql.Append(" ,X.LblPrtMemberNme ")
                sql.Append(" ,X.ClientPslCptNme ")
                sql.Append(" ,X.SrvTrdStatusDiv ")
                sql.Append(" ,X.ClientTmlPlformIds ")
                sql.Append(" ,X.IntConnctFlg ")
                sql.Append(" ,X.AcdStsLnkageFlg ")
                sql.Append(" ,X.TelDirUtlFlg ")
                sql.Append(" ,X.MltItmAddJdgFlg ")
                sql.Append(" ,X.ClientSftCstmizDiv ")
                sql.Append(" ,X.ClientSftCstmizRmk ")
                sql.Append(" ,X.FrzUtlPbyFlg ")
                sql.Append(" ,X.ReservOptUtlPbyFlg ")
                sql.Append(" ,X.QRCodePriChrUtlPbyFlg ")
                ' The flag defaults to '0' when no T060LPMember row matched. The output column
                ' named NumWthYuhMalUtlPbyFlg is taken from T060LPMember's
                ' TrcNumWthPriChrDatCapturPbyFlg, not from the same-named column selected inside
                ' X.
                If SystemContext.SysInfo.SQLType = 0 Then
                    'Access
                    sql.Append(" ,IIF(T060LPMember.TrcNumWthPriChrDatCapturPbyFlg IS NULL,'0',T060LPMember.TrcNumWthPriChrDatCapturPbyFlg) AS NumWthYuhMalUtlPbyFlg ")
                Else
                    'SQL Server
                    sql.Append(" ,ISNULL(T060LPMember.TrcNumWthPriChrDatCapturPbyFlg,'0') AS NumWthYuhMalUtlPbyFlg ")
                End If
                sql.Append(" ,X.LblLyoutrFncUtlPbyFlg ")
                sql.Append(" ,X.ReservLnkageUtlPbyFlg ")
                sql.Append(" ,X.FixLnkageUtlPbyFlg ")

                ' Subquery X produces one row for each pair of a terminal row and a basic row of
                ' the same member whose ranges overlap. A terminal row with no overlapping basic
                ' row is dropped here, before the outer join.
                sql.Append(" FROM ( ")
                sql.Append(" SELECT ")
                sql.Append("  T060LPMemberTmlIfm.LblPrtMemberNum ")
                sql.Append(" ,T060LPMemberTmlIfm.ClientPslCptIds ")
                ' Narrows each pair's range to the period where both rows apply, using the same
                ' later-start and earlier-end rule as the outer level.
                If SystemContext.SysInfo.SQLType = 0 Then
                    'Access
                    sql.Append(" ,IIF(T060LPMemberTmlIfm.RcdAplSttYmd > T060LPMemberBscIfm.RcdAplSttYmd,")
                    sql.Append("      T060LPMemberTmlIfm.RcdAplSttYmd,T060LPMemberBscIfm.RcdAplSttYmd) as RcdAplSttYmd ")
                    sql.Append(" ,IIF(T060LPMemberTmlIfm.RcdAplTmtYmd < T060LPMemberBscIfm.RcdAplTmtYmd,")
                    sql.Append("      T060LPMemberTmlIfm.RcdAplTmtYmd,T060LPMemberBscIfm.RcdAplTmtYmd) as RcdAplTmtYmd ")
                Else
                    'SQL Server
                    sql.Append(" ,(CASE")
                    sql.Append("      WHEN T060LPMemberTmlIfm.RcdAplSttYmd > T060LPMemberBscIfm.RcdAplSttYmd THEN T060LPMemberTmlIfm.RcdAplSttYmd ELSE T060LPMemberBscIfm.RcdAplSttYmd END) as RcdAplSttYmd ")
                    sql.Append(" ,(CASE")
                    sql.Append("      WHEN T060LPMemberTmlIfm.RcdAplTmtYmd < T060LPMemberBscIfm.RcdAplTmtYmd THEN T060LPMemberTmlIfm.RcdAplTmtYmd ELSE T060LPMemberBscIfm.RcdAplTmtYmd END) as RcdAplTmtYmd ")
                End If
                sql.Append(" ,T060LPMemberTmlIfm.ClientPslCptDiscrmCod ")
                ' The family and first name parts are joined with +. Under default settings both
                ' engines return NULL when either part is NULL, so a missing part leaves
                ' LblPrtMemberNme empty.
                sql.Append(" ,T060LPMemberBscIfm.LblPrtMemberFlyNme + T060LPMemberBscIfm.LblPrtMemberFstNme AS LblPrtMemberNme ")
                sql.Append(" ,T060LPMemberTmlIfm.ClientPslCptNme ")
                sql.Append(" ,T060LPMemberTmlIfm.SrvTrdStatusDiv ")
                sql.Append(" ,T060LPMemberTmlIfm.ClientTmlPlformIds ")
                sql.Append(" ,T060LPMemberTmlIfm.IntConnctFlg ")
                sql.Append(" ,T060LPMemberTmlIfm.AcdStsLnkageFlg ")
                sql.Append(" ,T060LPMemberTmlIfm.TelDirUtlFlg ")
                sql.Append(" ,T060LPMemberTmlIfm.MltItmAddJdgFlg ")
                sql.Append(" ,T060LPMemberTmlIfm.ClientSftCstmizDiv ")
                sql.Append(" ,T060LPMemberTmlIfm.ClientSftCstmizRmk ")
                sql.Append(" ,T060LPMemberTmlIfm.FrzUtlPbyFlg ")
                sql.Append(" ,T060LPMemberTmlIfm.ReservOptUtlPbyFlg ")
                sql.Append(" ,T060LPMemberTmlIfm.QRCodePriChrUtlPbyFlg ")
                sql.Append(" ,T060LPMemberTmlIfm.NumWthYuhMalUtlPbyFlg ")
                sql.Append(" ,T060LPMemberTmlIfm.LblLyoutrFncUtlPbyFlg ")
                sql.Append(" ,T060LPMemberTmlIfm.ReservLnkageUtlPbyFlg ")
                sql.Append(" ,T060LPMemberTmlIfm.FixLnkageUtlPbyFlg ")
                sql.Append(" FROM T060LPMemberTmlIfm ")
                sql.Append(" INNER JOIN T060LPMemberBscIfm ")
                sql.Append(" ON (T060LPMemberBscIfm.LblPrtMemberNum = T060LPMemberTmlIfm.LblPrtMemberNum ")
                ' Two ranges overlap when each one starts on or before the other one ends. Both
                ' tests are inclusive, so ranges that share a single boundary value still match:
                ' 10–20 and 20–30 pair up, while 10–19 and 20–30 do not.
                sql.Append(" AND T060LPMemberBscIfm.RcdAplSttYmd   <= T060LPMemberTmlIfm.RcdAplTmtYmd ")
                sql.Append(" AND T060LPMemberBscIfm.RcdAplTmtYmd   >= T060LPMemberTmlIfm.RcdAplSttYmd ")
                sql.Append(" ) ")
                sql.Append(" ) AS X ")
                ' The LEFT JOIN keeps every X row. An X row that overlaps several T060LPMember
                ' rows appears once per match, each time with its own narrowed range.
                sql.Append(" LEFT JOIN T060LPMember ")
                sql.Append(" ON (T060LPMember.LblPrtMemberNum = X.LblPrtMemberNum ")
                sql.Append(" AND T060LPMember.RcdAplSttYmd   <= X.RcdAplTmtYmd ")
                sql.Append(" AND T060LPMember.RcdAplTmtYmd   >= X.RcdAplSttYmd ")
                sql.Append(" ) ")
                sql.Append(" ) AS X1 ")
                ' Rows are grouped by member and PC, and within each group they are ordered by the
                ' computed start and then by the computed end.
                sql.Append(" ORDER BY ")
                sql.Append("  LblPrtMemberNum ")
                sql.Append(" ,ClientPslCptIds ")
                sql.Append(" ,RcdAplSttYmd ")
                sql.Append(" ,RcdAplTmtYmd ")

            ' Reads client code link rows from a single table, limited by the SysUdtTsp test
            ' below. There is no ORDER BY, so row order is left to the engine.
            Case 1
                '企業・部課コード紐づけ機能
                '全件取得
                sql.Append(" SELECT ")
                sql.Append("  LblPrtMemberNum ")
                sql.Append(" ,ClientPslCptIds ")
                sql.Append(" ,CliCodLinkngIds ")
                sql.Append(" ,RcdAplSttYmd ")
                sql.Append(" ,RcdAplTmtYmd ")
                sql.Append(" ,CliCodLinkngNme ")
                sql.Append(" ,FixOptPbyFlg ")
                sql.Append(" ,FarClcPbyFlg ")
                sql.Append(" ,LbrCorCod ")
                sql.Append(" ,LbrOBsCod ")
                sql.Append(" FROM T060LPCliCodLinkng ")
                '増分の場合
                sql.Append(" WHERE SysUdtTsp >= " & nowtime)

            ' Pairs product list rows with member client code rows and returns the intersected
            ' range together with the client enterprise and department codes. The outer SELECT *
            ' wrapper lets the ORDER BY sort on the computed range columns.
            Case 2
                '企業・部課紐づけ商品サービス
                '利用者契約プロダクト
                '全件取得
                sql.Append(" SELECT * FROM ( ")
                sql.Append(" SELECT ")
                sql.Append("  T060LPCliCodLinkngPdtLst.LblPrtMemberNum ")
                sql.Append(" ,T060LPCliCodLinkngPdtLst.ClientPslCptIds ")
                sql.Append(" ,T060LPCliCodLinkngPdtLst.CliCodLinkngIds ")
                sql.Append(" ,T060LPCliCodLinkngPdtLst.shinnsei298 ")
                ' Uses the same later-start and earlier-end rule as case 0, applied to the product
                ' list row and its client code row.
                If SystemContext.SysInfo.SQLType = 0 Then
                    'Access
                    sql.Append(" ,IIF(T060LPCliCodLinkngPdtLst.RcdAplSttYmd > T060LPMemberCliCodLst.RcdAplSttYmd,")
                    sql.Append("      T060LPCliCodLinkngPdtLst.RcdAplSttYmd,T060LPMemberCliCodLst.RcdAplSttYmd) as RcdAplSttYmd ")
                    sql.Append(" ,IIF(T060LPCliCodLinkngPdtLst.RcdAplTmtYmd < T060LPMemberCliCodLst.RcdAplTmtYmd,")
                    sql.Append("      T060LPCliCodLinkngPdtLst.RcdAplTmtYmd,T060LPMemberCliCodLst.RcdAplTmtYmd) as RcdAplTmtYmd ")
                Else
                    'SQL Server
                    sql.Append(" ,(CASE")
                    sql.Append("      WHEN T060LPCliCodLinkngPdtLst.RcdAplSttYmd > T060LPMemberCliCodLst.RcdAplSttYmd THEN T060LPCliCodLinkngPdtLst.RcdAplSttYmd ELSE T060LPMemberCliCodLst.RcdAplSttYmd END) as RcdAplSttYmd ")
                    sql.Append(" ,(CASE")
                    sql.Append("      WHEN T060LPCliCodLinkngPdtLst.RcdAplTmtYmd < T060LPMemberCliCodLst.RcdAplTmtYmd THEN T060LPCliCodLinkngPdtLst.RcdAplTmtYmd ELSE T060LPMemberCliCodLst.RcdAplTmtYmd END) as RcdAplTmtYmd ")
                End If
                sql.Append(" ,T060LPMemberCliCodLst.CliEntCod ")
                sql.Append(" ,T060LPMemberCliCodLst.CliBEsCod ")
                sql.Append(" ,T060LPMemberCliCodLst.CliDep001Cod ")
                sql.Append(" ,T060LPMemberCliCodLst.CliDep002Cod ")
                sql.Append(" ,T060LPMemberCliCodLst.shinnsei098 ")
                sql.Append(" ,T060LPMemberCliCodLst.shinsei160 ")
                sql.Append(" FROM T060LPCliCodLinkngPdtLst ")
                sql.Append(" INNER JOIN T060LPMemberCliCodLst ")
                ' Rows pair only when member number, PC IDs and the shinnsei299 and shinnsei096
                ' values all agree and their ranges overlap. A product row without such a partner
                ' is left out of the result.
                sql.Append(" ON (T060LPCliCodLinkngPdtLst.LblPrtMemberNum = T060LPMemberCliCodLst.LblPrtMemberNum ")
                sql.Append(" AND T060LPCliCodLinkngPdtLst.ClientPslCptIds = T060LPMemberCliCodLst.ClientPslCptIds ")
                sql.Append(" AND T060LPCliCodLinkngPdtLst.shinnsei299     = T060LPMemberCliCodLst.shinnsei096 ")
                sql.Append(" AND T060LPCliCodLinkngPdtLst.RcdAplSttYmd   <= T060LPMemberCliCodLst.RcdAplTmtYmd ")
                sql.Append(" AND T060LPCliCodLinkngPdtLst.RcdAplTmtYmd   >= T060LPMemberCliCodLst.RcdAplSttYmd ")
                sql.Append(" ) ")
                sql.Append(" ) AS X ")
                sql.Append(" ORDER BY ")
                sql.Append("  LblPrtMemberNum ")
                sql.Append(" ,ClientPslCptIds ")
                sql.Append(" ,CliCodLinkngIds ")
                sql.Append(" ,shinnsei298 ")
                sql.Append(" ,RcdAplSttYmd ")
                sql.Append(" ,RcdAplTmtYmd ")

            ' Reads placement link rows from a single table, filtered by SysUdtTsp against today's
            ' value in the same way as case 1.
            Case 3
                '配置場所連携
                '全件取得
                sql.Append(" SELECT ")
                sql.Append("  LblPrtMemberNum ")
                sql.Append(" ,ClientPslCptIds ")
                sql.Append(" ,ClientUsPIds ")
                sql.Append(" ,shinnsei116 ")
                sql.Append(" ,RcdAplSttYmd ")
                sql.Append(" ,RcdAplTmtYmd ")
                sql.Append(" ,BchShpLnkageLbrCorCod ")
                sql.Append(" ,BchShpLnkageLbrOBsCod ")
                sql.Append(" ,HndlngOriLblPriChrXstFlg ")
                sql.Append(" ,BchShpLnkgToSltNme ")
                sql.Append(" ,BchShpLnkgToMotCla ")
                sql.Append(" ,D08BchShpLnkagePckPkgPlcPslNum ")
                sql.Append(" ,BchShpLnkPckPkgPlcAdrString1 ")
                sql.Append(" ,BchShpLnkPckPkgPlcAdrString2 ")
                sql.Append(" ,BchShpLnkPckPkgPlcAdrString3 ")
                sql.Append(" ,BchShpLnkagePckPkgPlcNme1 ")
                sql.Append(" ,BchShpLnkagePckPkgPlcNme2 ")
                sql.Append(" ,BchShpLnkagePckPkgPlcAdsCod ")
                sql.Append(" ,BchShpLnkPckPkgPlcTelNumString ")
                sql.Append(" ,PckPkgPlcChgFlg ")
                sql.Append(" FROM T060LPMemberBchShpLnkage ")
                '増分の場合
                sql.Append(" WHERE SysUdtTsp >= " & nowtime)

            ' Reads the product list for placement links. The result has no range columns, and
            ' only the SysUdtTsp test selects the rows.
            Case 4
                '配置場所連携プロダクトリスト
                '全件取得
                sql.Append(" SELECT ")
                sql.Append("  LblPrtMemberNum ")
                sql.Append(" ,ClientPslCptIds ")
                sql.Append(" ,ClientUsPIds ")
                sql.Append(" ,shinnsei300 ")
                sql.Append(" ,shinnsei301 ")
                sql.Append(" ,CliEntCod ")
                sql.Append(" ,CliBEsCod ")
                sql.Append(" ,CliDep001Cod ")
                sql.Append(" ,CliDep002Cod ")
                sql.Append(" FROM T060LPMmbrBchShpLkPdtLst ")
                '増分の場合
                sql.Append(" WHERE SysUdtTsp >= " & nowtime)

            ' Builds the handling-place rows in four nested levels, A1, A2, A3 and the final
            ' select. Each level adds one join, together with the names from that join, and
            ' narrows the range it inherits. The client-side member basic and user rows come
            ' first, then the handling-place member basic and user rows.
            Case 5
                'クラウドラベル連携
                '全件取得
                sql.Append(" SELECT ")
                sql.Append("  A3.HndlngPlcMngNum ")
                sql.Append(" ,A3.ClnLblPrtMemberNum ")
                sql.Append(" ,A3.ClnClientPslCptIds ")
                sql.Append(" ,A3.ClnClientUsPIds ")
                sql.Append(" ,A3.HndlngPlcNme ")
                sql.Append(" ,A3.HndlngPlcLblPrtMemberNum ")
                sql.Append(" ,A3.HndlngPlcClientPslCptIds ")
                sql.Append(" ,A3.HndlngPlcClientUsPIds ")
                sql.Append(" ,A3.ScrLstDspOrdNum ")
                sql.Append(" ,A3.PytClnHndlngPlcDiv ")
                sql.Append(" ,A3.TrcNumClnHndlngPlcDiv ")
                sql.Append(" ,A3.HndlngPlcMemberApvFlg ")
                sql.Append(" ,A3.AprCfmChkFlg ")
                sql.Append(" ,A3.LblPrtMemberFlyNme1 ")
                sql.Append(" ,A3.LblPrtMemberFstNme1 ")
                sql.Append(" ,A3.LblPrtUsPNme1 ")
                sql.Append(" ,A3.LblPrtMemberFlyNme2 ")
                sql.Append(" ,A3.LblPrtMemberFstNme2 ")
                sql.Append(" ,U2.LblPrtUsPNme AS LblPrtUsPNme2 ")
                ' The final range is the intersection of all four joined ranges. Example: B1 runs
                ' 10–40, U1 15–50, B2 5–30 and U2 20–60; the latest start is 20 and the earliest
                ' end is 30, so the output is 20–30.
                If SystemContext.SysInfo.SQLType = 0 Then
                    'Access
                    sql.Append(" ,IIF(A3.RcdAplSttYmd > U2.RcdAplSttYmd,")
                    sql.Append("      A3.RcdAplSttYmd,U2.RcdAplSttYmd) as RcdAplSttYmd ")
                    sql.Append(" ,IIF(A3.RcdAplTmtYmd < U2.RcdAplTmtYmd,")
                    sql.Append("      A3.RcdAplTmtYmd,U2.RcdAplTmtYmd) as RcdAplTmtYmd ")
                Else
                    'SQL Server
                    sql.Append(" ,(CASE")
                    sql.Append("      WHEN A3.RcdAplSttYmd > U2.RcdAplSttYmd THEN A3.RcdAplSttYmd ELSE U2.RcdAplSttYmd END) as RcdAplSttYmd ")
                    sql.Append(" ,(CASE")
                    sql.Append("      WHEN A3.RcdAplTmtYmd < U2.RcdAplTmtYmd THEN A3.RcdAplTmtYmd ELSE U2.RcdAplTmtYmd END) as RcdAplTmtYmd ")
                End If
                ' Each level wraps the previous one as a derived table. A row disappears at any
                ' level where no overlapping partner exists, so every returned row has a matching
                ' client user, handling-place member and handling-place user.
                sql.Append(" FROM ((")
                sql.Append(" SELECT ")
                sql.Append("  A2.HndlngPlcMngNum ")
                sql.Append(" ,A2.ClnLblPrtMemberNum ")
                sql.Append(" ,A2.ClnClientPslCptIds ")
                sql.Append(" ,A2.ClnClientUsPIds ")
                sql.Append(" ,A2.HndlngPlcNme ")
                sql.Append(" ,A2.HndlngPlcLblPrtMemberNum ")
                sql.Append(" ,A2.HndlngPlcClientPslCptIds ")
                sql.Append(" ,A2.HndlngPlcClientUsPIds ")
                sql.Append(" ,A2.ScrLstDspOrdNum ")
                sql.Append(" ,A2.PytClnHndlngPlcDiv ")
                sql.Append(" ,A2.TrcNumClnHndlngPlcDiv ")
                sql.Append(" ,A2.HndlngPlcMemberApvFlg ")
                sql.Append(" ,A2.AprCfmChkFlg ")
                sql.Append(" ,A2.LblPrtMemberFlyNme1 ")
                sql.Append(" ,A2.LblPrtMemberFstNme1 ")
                sql.Append(" ,A2.LblPrtUsPNme1 ")
                sql.Append(" ,B2.LblPrtMemberFlyNme AS LblPrtMemberFlyNme2 ")
                sql.Append(" ,B2.LblPrtMemberFstNme AS LblPrtMemberFstNme2 ")
                If SystemContext.SysInfo.SQLType = 0 Then
                    'Access
                    sql.Append(" ,IIF(A2.RcdAplSttYmd > B2.RcdAplSttYmd,")
                    sql.Append("      A2.RcdAplSttYmd,B2.RcdAplSttYmd) as RcdAplSttYmd ")
                    sql.Append(" ,IIF(A2.RcdAplTmtYmd < B2.RcdAplTmtYmd,")
                    sql.Append("      A2.RcdAplTmtYmd,B2.RcdAplTmtYmd) as RcdAplTmtYmd ")
                Else
                    'SQL Server
                    sql.Append(" ,(CASE")
                    sql.Append("      WHEN A2.RcdAplSttYmd > B2.RcdAplSttYmd THEN A2.RcdAplSttYmd ELSE B2.RcdAplSttYmd END) as RcdAplSttYmd ")
                    sql.Append(" ,(CASE")
                    sql.Append("      WHEN A2.RcdAplTmtYmd < B2.RcdAplTmtYmd THEN A2.RcdAplTmtYmd ELSE B2.RcdAplTmtYmd END) as RcdAplTmtYmd ")
                End If
                sql.Append(" FROM ((")
                sql.Append(" SELECT ")
                sql.Append("  A1.HndlngPlcMngNum ")
                sql.Append(" ,A1.ClnLblPrtMemberNum ")
                sql.Append(" ,A1.ClnClientPslCptIds ")
                sql.Append(" ,A1.ClnClientUsPIds ")
                sql.Append(" ,A1.HndlngPlcNme ")
                sql.Append(" ,A1.HndlngPlcLblPrtMemberNum ")
                sql.Append(" ,A1.HndlngPlcClientPslCptIds ")
                sql.Append(" ,A1.HndlngPlcClientUsPIds ")
                sql.Append(" ,A1.ScrLstDspOrdNum ")
                sql.Append(" ,A1.PytClnHndlngPlcDiv ")
                sql.Append(" ,A1.TrcNumClnHndlngPlcDiv ")
                sql.Append(" ,A1.HndlngPlcMemberApvFlg ")
                sql.Append(" ,A1.AprCfmChkFlg ")
                sql.Append(" ,A1.LblPrtMemberFlyNme1 ")
                sql.Append(" ,A1.LblPrtMemberFstNme1 ")
                sql.Append(" ,U1.LblPrtUsPNme AS LblPrtUsPNme1 ")
                If SystemContext.SysInfo.SQLType = 0 Then
                    'Access
                    sql.Append(" ,IIF(A1.RcdAplSttYmd > U1.RcdAplSttYmd,")
                    sql.Append("      A1.RcdAplSttYmd,U1.RcdAplSttYmd) as RcdAplSttYmd ")
                    sql.Append(" ,IIF(A1.RcdAplTmtYmd < U1.RcdAplTmtYmd,")
                    sql.Append("      A1.RcdAplTmtYmd,U1.RcdAplTmtYmd) as RcdAplTmtYmd ")
                Else
                    'SQL Server
                    sql.Append(" ,(CASE")
                    sql.Append("      WHEN A1.RcdAplSttYmd > U1.RcdAplSttYmd THEN A1.RcdAplSttYmd ELSE U1.RcdAplSttYmd END) as RcdAplSttYmd ")
                    sql.Append(" ,(CASE")
                    sql.Append("      WHEN A1.RcdAplTmtYmd < U1.RcdAplTmtYmd THEN A1.RcdAplTmtYmd ELSE U1.RcdAplTmtYmd END) as RcdAplTmtYmd ")
                End If
                sql.Append(" FROM ((")
                sql.Append(" SELECT ")
                sql.Append("  A.HndlngPlcMngNum ")
                sql.Append(" ,A.ClnLblPrtMemberNum ")
                sql.Append(" ,A.ClnClientPslCptIds ")
                sql.Append(" ,A.ClnClientUsPIds ")
                sql.Append(" ,A.HndlngPlcNme ")
                sql.Append(" ,A.HndlngPlcLblPrtMemberNum ")
                sql.Append(" ,A.HndlngPlcClientPslCptIds ")
                sql.Append(" ,A.HndlngPlcClientUsPIds ")
                sql.Append(" ,A.ScrLstDspOrdNum ")
                sql.Append(" ,A.PytClnHndlngPlcDiv ")
                sql.Append(" ,A.TrcNumClnHndlngPlcDiv ")
                sql.Append(" ,A.HndlngPlcMemberApvFlg ")
                sql.Append(" ,A.AprCfmChkFlg ")
                sql.Append(" ,B1.LblPrtMemberFlyNme AS LblPrtMemberFlyNme1 ")
                sql.Append(" ,B1.LblPrtMemberFstNme AS LblPrtMemberFstNme1 ")
                sql.Append(" ,B1.RcdAplSttYmd")
                sql.Append(" ,B1.RcdAplTmtYmd")
                ' Starts from handling-place relation rows with SysDelFlg '0', each joined to
                ' every basic-info row of the client-side member. This join has no range test, so
                ' A1 carries B1's range as is, and one relation row yields one row for each B1
                ' range.
                sql.Append(" FROM ((SELECT * FROM T060HndlngPlcRlt WHERE SysDelFlg = '0') AS A")
                sql.Append(" INNER JOIN T060LPMemberBscIfm AS B1 ON( ")
                sql.Append("     B1.LblPrtMemberNum = A.ClnLblPrtMemberNum ")
                sql.Append(" ))) AS A1")
                ' Adds the client-side user row for the same member, PC and user whose range
                ' overlaps A1's range. Its name becomes LblPrtUsPNme1, and A2's range is the
                ' intersection computed above.
                sql.Append(" INNER JOIN T060LPMemberUsrIfm AS U1 ON( ")
                sql.Append("     U1.LblPrtMemberNum = A1.ClnLblPrtMemberNum ")
                sql.Append(" AND U1.ClientPslCptIds = A1.ClnClientPslCptIds ")
                sql.Append(" AND U1.ClientUsPIds    = A1.ClnClientUsPIds ")
                If SystemContext.SysInfo.SQLType = 0 Then
                    'Access
                    sql.Append(" AND U1.RcdAplSttYmd   <= A1.RcdAplTmtYmd ")
                    sql.Append(" AND U1.RcdAplTmtYmd   >= A1.RcdAplSttYmd ")
                Else
                    'SQL Server
                    sql.Append(" AND U1.RcdAplSttYmd   <= A1.RcdAplTmtYmd ")
                    sql.Append(" AND U1.RcdAplTmtYmd   >= A1.RcdAplSttYmd ")
                End If
                sql.Append(" ))) AS A2")
                ' Adds the basic-info row of the handling-place member, using the HndlngPlc member
                ' number rather than the client one. Its name parts become the …2 columns.
                sql.Append(" INNER JOIN T060LPMemberBscIfm AS B2 ON( ")
                sql.Append("     B2.LblPrtMemberNum = A2.HndlngPlcLblPrtMemberNum ")
                If SystemContext.SysInfo.SQLType = 0 Then
                    'Access
                    sql.Append(" AND B2.RcdAplSttYmd   <= A2.RcdAplTmtYmd ")
                    sql.Append(" AND B2.RcdAplTmtYmd   >= A2.RcdAplSttYmd ")
                Else
                    'SQL Server
                    sql.Append(" AND B2.RcdAplSttYmd   <= A2.RcdAplTmtYmd ")
                    sql.Append(" AND B2.RcdAplTmtYmd   >= A2.RcdAplSttYmd ")
                End If
                sql.Append(" ))) AS A3")
                ' Adds the handling-place user row keyed by the HndlngPlc member, PC and user IDs.
                ' This join supplies LblPrtUsPNme2 and the last range for the intersection.
                sql.Append(" INNER JOIN T060LPMemberUsrIfm AS U2 ON( ")
                sql.Append("     U2.LblPrtMemberNum = A3.HndlngPlcLblPrtMemberNum ")
                sql.Append(" AND U2.ClientPslCptIds = A3.HndlngPlcClientPslCptIds ")
                sql.Append(" AND U2.ClientUsPIds    = A3.HndlngPlcClientUsPIds ")
                If SystemContext.SysInfo.SQLType = 0 Then
                    'Access
                    sql.Append(" AND U2.RcdAplSttYmd   <= A3.RcdAplTmtYmd ")
                    sql.Append(" AND U2.RcdAplTmtYmd   >= A3.RcdAplSttYmd ")
                Else
                    'SQL Server
                    sql.Append(" AND U2.RcdAplSttYmd   <= A3.RcdAplTmtYmd ")
                    sql.Append(" AND U2.RcdAplTmtYmd   >= A3.RcdAplSttYmd ")
                End If
                ' The query has no ORDER BY, so rows come back in whatever order the engine
                ' produces.
                sql.Append(" ))")

            ' Reads the label-only product codes for members, filtered by SysUdtTsp against
            ' today's value in the same way as case 1.
            Case 6
                'ラベル専用品リクエスト
                'ラベル専用品（個別プロダクト）提供票ID単位
                '全件取得
                sql.Append(" SELECT ")
                sql.Append("  LblPrtMemberNum ")
                sql.Append(" ,LblPriChrAsnForPdtCod ")
                sql.Append(" ,RcdAplSttYmd ")
                sql.Append(" ,RcdAplTmtYmd ")
                sql.Append(" ,UtlExpINo ")
                sql.Append(" ,TrcNumBoxAcqCnt ")
                sql.Append(" ,NumBoxAcqUprLmtNumTim ")
                sql.Append(" FROM T060LPMemberCgoPdtCod ")
                '増分の場合
                sql.Append(" WHERE SysUdtTsp >= " & nowtime)

            ' Lists the current member's users who are not deleted, matched to their user-info
            ' rows. The output columns have the same names and order as case 8, so both results
            ' share one layout.
            Case 7
                'PC返送
                '全件取得
                sql.Append(" SELECT ")
                ' The local column names are renamed to the names used by T060LPMemberUsrIfm, so
                ' the output columns line up with case 8.
                sql.Append("     A.com_member_id AS LblPrtMemberNum ")
                sql.Append("    ,A.com_pc_id AS ClientPslCptIds ")
                sql.Append("    ,A.login_user_id AS ClientUsPIds ")
                If SystemContext.SysInfo.SQLType = 0 Then
                    'Access
                    sql.Append("    ,IIF(A.RcdAplSttYmd > U.RcdAplSttYmd ")
                    sql.Append("        , A.RcdAplSttYmd, U.RcdAplSttYmd) AS RcdAplSttYmd ")
                    sql.Append("    ,IIF(A.RcdAplTmtYmd < U.RcdAplTmtYmd ")
                    sql.Append("        , A.RcdAplTmtYmd, U.RcdAplTmtYmd) AS RcdAplTmtYmd  ")
                Else
                    'SQL Server
                    sql.Append(" ,(CASE")
                    sql.Append("      WHEN A.RcdAplSttYmd > U.RcdAplSttYmd THEN A.RcdAplSttYmd ELSE U.RcdAplSttYmd END) as RcdAplSttYmd ")
                    sql.Append(" ,(CASE")
                    sql.Append("      WHEN A.RcdAplTmtYmd < U.RcdAplTmtYmd THEN A.RcdAplTmtYmd ELSE U.RcdAplTmtYmd END) as RcdAplTmtYmd ")
                End If
                sql.Append("    ,U.LblPrtUsPNme ")
                sql.Append("    ,U.shinnsei092 ")
                sql.Append("    ,U.HndlngPlcIssPbyFlg ")
                sql.Append("    ,U.CliCodLinkngIds ")
                ' Center_send_flg is always the constant '1'. center_send_ymd comes from the user
                ' row's koshin_ymd.
                sql.Append("    ,'1' AS Center_send_flg ")
                sql.Append("    ,A.center_send_ymd ")
                sql.Append(" FROM ((  ")
                sql.Append("     SELECT ")
                sql.Append("         T070UsrLinMst.com_member_id ")
                sql.Append("        ,T070UsrLinMst.com_pc_id ")
                sql.Append("        ,T070UsrLinMst.login_user_id ")
                ' The start of the range comes from toroku_ymd as eight-digit text. Access uses
                ' Format with 'yyyymmdd' and SQL Server uses CONVERT style 112, so both engines
                ' produce the same year-month-day layout for comparison with U's ranges.
                If SystemContext.SysInfo.SQLType = 0 Then
                    'Access
                    sql.Append("        ,Format(T070UsrLinMst.toroku_ymd, 'yyyymmdd') AS RcdAplSttYmd ")
                Else
                    'SQL Server
                    sql.Append("        ,CONVERT(varchar(20), T070UsrLinMst.toroku_ymd, 112) AS RcdAplSttYmd ")
                End If
                ' A fixed far end leaves A's range open-ended, so the later intersection takes U's
                ' end whenever U's end is earlier.
                sql.Append("        ,'99991231' AS RcdAplTmtYmd ")
                sql.Append("        ,T070UsrLinMst.login_user_name ")
                sql.Append("        ,T070MemberFarDic.far_mot_cd  ")
                sql.Append("        ,T070UsrLinMst.koshin_ymd AS center_send_ymd ")
                sql.Append("     FROM (T070UsrLinMst  ")
                sql.Append("         INNER JOIN T070MemberFarDic ON (  ")
                sql.Append("             T070MemberFarDic.com_member_id = T070UsrLinMst.com_member_id  ")
                sql.Append("         AND T070MemberFarDic.com_pc_id = T070UsrLinMst.com_pc_id  ")
                ' Joins only dictionary entries whose apl range contains the value from
                ' SqlHelper.ConvertSqlDataToLng(). A user with no such entry is dropped, and
                ' several matching entries give several rows.
                sql.Append("         AND T070MemberFarDic.apl_stt_ymd <= " & SqlHelper.ConvertSqlDataToLng())
                sql.Append("         AND T070MemberFarDic.apl_tmt_ymd >= " & SqlHelper.ConvertSqlDataToLng())
                sql.Append("     ))  ")
                sql.Append("     WHERE T070UsrLinMst.del_kbn = '0' ")
                ' The member ID is quoted through GetSqlCharForString before it is embedded in the
                ' SQL text.
                sql.Append("     AND   T070UsrLinMst.com_member_id = " & SqlHelper.GetSqlCharForString(SystemContext.ComMemberID))
                sql.Append(" ) AS A  ")
                ' The user-info row must match the member, PC and user IDs, and its
                ' CliCodLinkngIds must equal the dictionary's far_mot_cd. Its range must also
                ' overlap A's range.
                sql.Append("     INNER JOIN T060LPMemberUsrIfm AS U ON (  ")
                sql.Append("         U.LblPrtMemberNum = A.com_member_id  ")
                sql.Append("     AND U.ClientPslCptIds = A.com_pc_id  ")
                sql.Append("     AND U.ClientUsPIds = A.login_user_id  ")
                sql.Append("     AND U.CliCodLinkngIds = A.far_mot_cd  ")
                sql.Append("     AND U.RcdAplSttYmd <= A.RcdAplTmtYmd  ")
                sql.Append("     AND U.RcdAplTmtYmd >= A.RcdAplSttYmd ")
                sql.Append(" )) ")

            ' Reads user-info rows directly, with the same output layout as case 7, and keeps the
            ' user-info range unchanged.
            Case 8
                'PC返送（未）
                '全件取得
                sql.Append(" SELECT ")
                sql.Append("  LblPrtMemberNum ")
                sql.Append(" ,ClientPslCptIds ")
                sql.Append(" ,ClientUsPIds ")
                sql.Append(" ,RcdAplSttYmd ")
                sql.Append(" ,RcdAplTmtYmd ")
                sql.Append(" ,LblPrtUsPNme ")
                sql.Append(" ,shinnsei092 ")
                sql.Append(" ,HndlngPlcIssPbyFlg ")
                sql.Append(" ,CliCodLinkngIds ")
                sql.Append(" ,'1' AS Center_send_flg ")
                ' center_send_ymd is whatever expression SqlHelper.ConvertSqlDate() returns,
                ' inserted into the SQL text as is.
                sql.Append(" ," & SqlHelper.ConvertSqlDate() & " AS center_send_ymd ")
                sql.Append(" FROM T060LPMemberUsrIfm ")
                '増分の場合
                sql.Append(" WHERE LblPrtMemberNum <> " & SqlHelper.GetSqlCharForString(SystemContext.ComMemberID))
                ' Together with the preceding condition, this keeps every row except those
                ' matching both the current member and the current PC. A row for the same member
                ' on another PC is still returned.
                sql.Append(" OR    ClientPslCptIds <> " & SqlHelper.GetSqlCharForString(SystemContext.ComPcID))

        End Select
        ' Returns the built text. For a kbn outside 0–8 this is an empty string, because no Case
        ' appended anything.
        Return sql.ToString

    End Function

#End Region


End Class
