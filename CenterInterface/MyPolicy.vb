Imports System.Net
Imports System.Security.Cryptography.X509Certificates

''' <summary>
''' 証明書チェックを行わない設定（_NinshoFlg = False）のときの証明書ポリシー：サーバー証明書をすべて受け入れる。
''' </summary>
Public Class MyPolicy
    Implements ICertificatePolicy

    ''' <summary>
    ''' Implements the ICertificatePolicy check without reading any argument, the certificateProblem
    ''' code included.
    ''' </summary>
    Public Function CheckValidationResult(srvPoint As ServicePoint, certificate As X509Certificate,
                                          request As WebRequest, certificateProblem As Integer) As Boolean _
                                          Implements ICertificatePolicy.CheckValidationResult
        ' Returning True accepts the server certificate whatever problem was reported, so the
        ' request goes ahead.
        Return True
    End Function

End Class
