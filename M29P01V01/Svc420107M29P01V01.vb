Imports jp.pelrora.LabelPrintClient.Z01I01V01.Utility

''' <summary>
''' システム設定画面のサービス。画面（OptionForm）とテーブル（EntT070SysControl）をつなぐ。
''' 更新は成功なら True、失敗ならログに書いて False を返す。
''' </summary>
Public Class Svc420107M29P01V01

    ''' <summary>
    ''' The entity is built once with the service and is shared by the summary read and both save
    ''' methods, while FindByPrimaryKey goes through a shared call instead.
    ''' </summary>
    Private ReadOnly m_Entity As New EntT070SysControl()

    ''' <param name="argForm">呼び出し元の画面</param>
    Public Sub New(ByVal argForm As OptionForm)
    End Sub

    ''' <summary>ログイン中のユーザーのコントロールマスタ（なければ Nothing）</summary>
    Public Function FindByPrimaryKey() As DataRow
        ' This is a shared call on the entity class, so it does not touch m_Entity.
        Return EntT070SysControl.FindByPrimaryKey()
    End Function

    ''' <summary>送り状種別ごとの集約条件</summary>
    Public Function GetCndSummary() As DataTable
        Return m_Entity.GetCndSummaryData()
    End Function

    ''' <summary>コントロールマスタを保存する（IsChkGroup ならグループの全ユーザー分）</summary>
    Public Function UpdateSysControl(ByVal IsChkGroup As Boolean, ByVal strField1 As String, ByVal strField2 As String, ByVal strField3 As String, ByVal strField4 As String, ByVal strField5 As String, _
                                     ByVal strField6 As String, ByVal strField7 As String, ByVal strField8 As String, ByVal strField9 As String, ByVal strField10 As String, _
                                     ByVal strField11 As String, ByVal strField12 As String, ByVal strField13 As String, ByVal strField14 As String, ByVal strField15 As String, _
                                     ByVal strField16 As String, ByVal strField17 As String, ByVal strField18 As String) As Boolean
        Try
            ' The eighteen field strings are forwarded unchanged and in the same order, so their
            ' positions must match what SetSysControl expects.
            m_Entity.SetSysControl(IsChkGroup, strField1, strField2, strField3, strField4, strField5, strField6, strField7, strField8, strField9, _
                                   strField10, strField11, strField12, strField13, strField14, strField15, strField16, strField17, strField18)
            Return True
        Catch ex As Exception
            ' Any exception from the save ends up here, so the caller sees only the False result
            ' and must tell the user itself.
            WriteErrLog.WriteErrLog(ex, False)
            Return False
        End Try
    End Function

    ''' <summary>集約条件を保存する（IsChkGroup ならグループの全ユーザー分）</summary>
    Public Function UpdateCndSummary(ByVal IsChkGroup As Boolean, ByVal dt As DataTable) As Boolean
        Try
            ' The table goes to the entity as given, and this service does no row checks of its
            ' own.
            m_Entity.SetCndSummaryData(IsChkGroup, dt)
            Return True
        Catch ex As Exception
            ' Failures are logged the same way as in UpdateSysControl, and the exception is not
            ' rethrown.
            WriteErrLog.WriteErrLog(ex, False)
            Return False
        End Try
    End Function

End Class
