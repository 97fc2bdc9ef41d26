Imports System.Configuration
Imports Byd.Connection

Namespace Configuration

    ''' <summary>
    ''' ログイン情報とシステム設定。会員・PC・ユーザー・フォルダはプログラムの設定ファイル（appSettings）、
    ''' ユーザー名・グループ・会員台帳はデータベースから読む。
    ''' </summary>
    Public NotInheritable Class SystemContext

        ''' <summary>システム情報</summary>
        Public Class SystemInfo
            ''' <summary>0:Access 1:SQL Server</summary>
            Public Property SQLType As Integer
            Public Property ApplicationDrive As String = String.Empty
            Public Property LblSyuyakuDateKbn As String = String.Empty
        End Class

        ''' <summary>会員台帳（T070MemberDic）の利用可否フラグ</summary>
        Public Class MemberDicInfo
            ''' <summary>
            ''' Every flag defaults to empty. Initialize replaces the whole instance rather than
            ''' editing these fields.
            ''' </summary>
            Public Property mlt_add_mode_kbn As String = String.Empty
            Public Property ReservLnkageUtlPbyFlg As String = String.Empty
            Public Property FixLnkageUtlPbyFlg As String = String.Empty
            Public Property LblLyoutrFncUtlPbyFlg As String = String.Empty
        End Class

        ''' <summary>
        ''' This is built on the first read of SysInfo and then kept for the life of the process, so
        ''' later edits to appSettings are not seen.
        ''' </summary>
        Private Shared s_SysInfo As SystemInfo
        ''' <summary>
        ''' Starting with an empty instance means MemberDic is never Nothing, even before Initialize
        ''' runs.
        ''' </summary>
        Private Shared s_MemberDic As New MemberDicInfo()

        Private Sub New()
        End Sub

        ''' <summary>
        ''' These login identifiers are shared process-wide. Initialize fills an identifier from
        ''' appSettings only while it is still empty, so values assigned before Initialize take
        ''' precedence.
        ''' </summary>
        Public Shared Property ComMemberID As String = String.Empty
        Public Shared Property ComPcID As String = String.Empty
        Public Shared Property LoginGroupID As String = String.Empty
        Public Shared Property LoginGroupNM As String = String.Empty
        Public Shared Property LoginUserID As String = String.Empty
        Public Shared Property LoginUserNM As String = String.Empty
        ''' <summary>センターのシステム日時（yyyyMMddHHmmss）</summary>
        Public Shared Property centerSysDate As String = String.Empty
        ''' <summary>Initialize が失敗した理由</summary>
        Public Shared Property ErrorMessage As String = String.Empty

        ''' <summary>PC判別コード（会員台帳の pc_discrm_cd）</summary>
        Public Shared ReadOnly Property PCCode As String
            Get
                Return s_PCCode
            End Get
        End Property
        ''' <summary>
        ''' Initialize clears this before reading the member ledger, so it stays empty when no
        ''' member row is found.
        ''' </summary>
        Private Shared s_PCCode As String = String.Empty

        ''' <summary>この端末の識別子（作業テーブルの machine_id）</summary>
        Public Shared ReadOnly Property MachineId As String
            Get
                ' This is read from appSettings on every access. It falls back to the machine name
                ' when the key is missing or empty.
                Return Setting("MachineId", Environment.MachineName)
            End Get
        End Property

        ''' <summary>センター連携の方式（"USB" なら媒体経由）</summary>
        Public Shared ReadOnly Property CenterIFMode As String
            Get
                ' Empty when the key is missing or empty.
                Return Setting("CenterIFMode", String.Empty)
            End Get
        End Property

        ''' <summary>媒体経由のときの取込元フォルダ</summary>
        Public Shared ReadOnly Property USBDrive As String
            Get
                Return Setting("USBDrive", String.Empty)
            End Get
        End Property

        ''' <summary>媒体経由で受け取るパッケージのパスワード</summary>
        Public Shared ReadOnly Property UsbPassword As String
            Get
                Return Setting("UsbPassword", String.Empty)
            End Get
        End Property

        Public Shared ReadOnly Property SysInfo As SystemInfo
            Get
                ' Each setting falls back to its default when it is missing or empty. SQLType goes
                ' through Integer.Parse, so a non-numeric value throws here. ApplicationDrive
                ' defaults to the base directory with trailing separators trimmed, for example
                ' "C:\App\" becomes "C:\App".
                If s_SysInfo Is Nothing Then
                    s_SysInfo = New SystemInfo With {
                        .SQLType = Integer.Parse(Setting("SQLType", "0")),
                        .ApplicationDrive = Setting("ApplicationDrive", AppDomain.CurrentDomain.BaseDirectory.TrimEnd("\"c, "/"c)),
                        .LblSyuyakuDateKbn = Setting("LblSyuyakuDateKbn", "0")}
                End If
                Return s_SysInfo
            End Get
        End Property

        Public Shared ReadOnly Property MemberDic As MemberDicInfo
            Get
                Return s_MemberDic
            End Get
        End Property

        ''' <summary>
        ''' A missing key (Nothing) and an empty value both yield defaultValue, so a setting cannot
        ''' be configured as empty.
        ''' </summary>
        Private Shared Function Setting(key As String, defaultValue As String) As String
            Dim value = ConfigurationManager.AppSettings(key)
            Return If(String.IsNullOrEmpty(value), defaultValue, value)
        End Function

        ''' <summary>
        ''' ログイン情報を整える。まだ決まっていない会員・PC・ユーザーは設定ファイルから取り、
        ''' ユーザー名とグループ、会員台帳のフラグをデータベースから読む。
        ''' </summary>
        ''' <returns>ユーザーが見つからない、またはデータベースに繋がらないとき False（理由は ErrorMessage）</returns>
        Public Shared Function Initialize() As Boolean
            ' Clearing this first keeps a reason from an earlier failed call from surviving a
            ' successful one.
            ErrorMessage = String.Empty
            ' Identifiers that are already set are left alone, and only empty ones come from
            ' appSettings.
            If ComMemberID = String.Empty Then ComMemberID = Setting("ComMemberID", String.Empty)
            If ComPcID = String.Empty Then ComPcID = Setting("ComPcID", String.Empty)
            If LoginUserID = String.Empty Then LoginUserID = Setting("LoginUserID", String.Empty)
            Try
                Dim user As DataRow
                ' The three bound identifiers are matched and rows with del_kbn other than '0' are
                ' excluded. Only the first matching row is used.
                Using query = DataAccess.GetInstance().CreatePreparedQuery(
                    "SELECT login_user_name, login_group_id, login_group_nm FROM T070UsrLinMst" &
                    " WHERE com_member_id = :com_member_id AND com_pc_id = :com_pc_id AND login_user_id = :login_user_id AND del_kbn = '0'")
                    query.SetString("com_member_id", ComMemberID)
                    query.SetString("com_pc_id", ComPcID)
                    query.SetString("login_user_id", LoginUserID)
                    user = query.GetFirstRow()
                End Using
                ' When no user is found, the method returns False and leaves the login names, PC
                ' code and member flags as they were before the call.
                If user Is Nothing Then
                    ErrorMessage = String.Format("ログインユーザーが登録されていません。（会員 {0} PC {1} ユーザー {2}）", ComMemberID, ComPcID, LoginUserID)
                    Return False
                End If
                LoginUserNM = DBHelper.GetString(user("login_user_name"))
                LoginGroupID = DBHelper.GetString(user("login_group_id"))
                LoginGroupNM = DBHelper.GetString(user("login_group_nm"))

                ' The member ledger is read only after the user is found. s_MemberDic is replaced
                ' and s_PCCode is cleared before the fields are filled, so a missing member row
                ' leaves empty values rather than the previous login's.
                Dim member = Entity.T070MemberDic.GetCurrentComMemberInfo()
                s_MemberDic = New MemberDicInfo()
                s_PCCode = String.Empty
                If member IsNot Nothing Then
                    s_PCCode = DBHelper.GetString(member("pc_discrm_cd"))
                    s_MemberDic.mlt_add_mode_kbn = DBHelper.GetString(member("mlt_add_mode_kbn"))
                    s_MemberDic.ReservLnkageUtlPbyFlg = DBHelper.GetString(member("ReservLnkageUtlPbyFlg"))
                    s_MemberDic.FixLnkageUtlPbyFlg = DBHelper.GetString(member("FixLnkageUtlPbyFlg"))
                    s_MemberDic.LblLyoutrFncUtlPbyFlg = DBHelper.GetString(member("LblLyoutrFncUtlPbyFlg"))
                End If
                Return True
            Catch ex As Exception
                Utility.WriteErrLog.WriteErrLog(ex, False)
                ErrorMessage = "データベースに接続できません。" & ex.Message
                Return False
            End Try
        End Function

    End Class

End Namespace
