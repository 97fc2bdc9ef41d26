' Imports center responses from a removable drive when the center interface runs in USB mode.
' Receive resets the working folders and takes files in the order produced by GetDownloadFiles. It
' unpacks a file in two password-protected layers inside a temporary usbDrive folder, then copies
' each download_*.zip found for this member and PC into DownloadFolderBase and extracts it there
' with the regular zip password. ExistsDownloadFiles uses the same file listing, so a caller can
' check for pending files before importing. On success the temporary folder is removed.
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Utility
Imports System.IO
Imports Byd.Connection
Imports C1.C1Zip
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Entity
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Configuration
''' <summary>
''' USB Import
''' </summary>
''' <remarks></remarks>
Public Class UsbImport
    Inherits BaseRequest

#Region "変数定義"
    Private Const c_USB_BaseFileName As String = "YUPRIR_"
    Private Const c_USB_UploadFileName As String = "upload_"
    Private Const c_USB_DownLoadFileName As String = "download_"
    ''' <summary>
    ''' Top folder of the tree produced by the inner archive; the member and PC folders sit beneath
    ''' it.
    ''' </summary>
    Private Const c_USB_BaseFolder As String = "yuprir"
    Private Const c_USB_UploadFolder As String = "upload"
    Private Const c_USB_DownLoadFolder As String = "download"
    ''' <summary>
    ''' Read from SystemContext when the instance is created, and used for both the outer and the
    ''' inner archive on the drive.
    ''' </summary>
    Private ReadOnly c_USB_BasePassword As String = SystemContext.UsbPassword

#End Region

#Region "[Import]"

    ''' <summary>
    ''' USB Import
    ''' </summary>
    ''' <param name="sendData">送信データ</param>
    ''' <param name="errData">エラーデータ</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function Receive(ByVal sendData As DataTable, ByRef errData As Hashtable) As Boolean
        '引数がないインタフェースもあるので、
        '呼出インタフェース区分はここでセットすること！
        InterfaceKbn = IFKBN_Import

        Try
            'オフラインモード以外ではエラー
            If SystemContext.CenterIFMode <> "USB" Then
                ' Receive runs only when CenterIFMode is "USB". This message reaches only the log,
                ' while the caller gets the generic import failure.
                Throw New Exception("オフラインではありません。")
            End If

            '汎用属性を設定する
            SetRequestInit()

            ' 作業用ダウンロードフォルダが存在する場合、削除する。
            If Directory.Exists(DownloadFolder) Then
                Directory.Delete(DownloadFolder)
            End If

            ' 作業用アップロードフォルダが存在する場合、削除する。
            If Directory.Exists(UploadFolder) Then
                Directory.Delete(UploadFolder)
            End If

            ' USB Importフォルダパスを設定する。
            Dim usbImportFolderPath As String = _
                Path.Combine(SystemPath, "usbDrive")

            ' USB Import用フォルダを削除する。
            If Directory.Exists(usbImportFolderPath) Then
                ' The usbDrive work folder is rebuilt empty, so files from an earlier import are
                ' not present during this one.
                Core.DeleteDirectory(usbImportFolderPath, True)
            End If

            ' USB Import用フォルダを作成する。
            Directory.CreateDirectory(usbImportFolderPath)

            ' 基本フォルダパスを設定する。
            Dim baseFolderPath As String = _
                Path.Combine(usbImportFolderPath, c_USB_BaseFolder)

            ' 接頭辞付き基本フォルダパスを設定する。
            Dim prefixedBaseFolderPath As String = baseFolderPath

            ' 会員識別IDフォルダパスを設定する。
            baseFolderPath = Path.Combine(baseFolderPath, SystemContext.ComMemberID)

            ' PC識別IDフォルダパスを設定する。
            baseFolderPath = Path.Combine(baseFolderPath, SystemContext.ComPcID)

            Dim uploadFolderPath As String = _
                Path.Combine(baseFolderPath, c_USB_UploadFolder)

            ' The resulting path is usbDrive\yuprir\<ComMemberID>\<ComPcID>\download, where the
            ' unpacked data file is expected to place this PC's response zips.
            Dim downloadFolderPath As String = _
                Path.Combine(baseFolderPath, c_USB_DownLoadFolder)

            'ダウンロード作成(受信)（rc）
            'レスポンス処理以外の場合のみ実行する
            If m_ExecMode <> Me.REQUEST_ONLY Then

                ' ダウンロードファイル一覧を取得する。
                Dim downloadFileInfoList() As FileInfo = Me.GetDownloadFiles()
                For Each fileInfo As FileInfo In downloadFileInfoList

                    ' インポート用ファイルを作業用フォルダにコピーする。
                    Core.CopyFile( _
                        fileInfo.FullName, _
                        Path.Combine(usbImportFolderPath, fileInfo.Name) _
                    )
                    Dim copiedFileInfo As FileInfo = _
                        New FileInfo(Path.Combine(usbImportFolderPath, fileInfo.Name))
                    ' The read-only flag is cleared so the copy can be deleted afterwards even
                    ' when the file on the drive was read-only.
                    copiedFileInfo.IsReadOnly = False

                    ' インポート用ファイルに含まれるファイル名を取得する。
                    Dim fileNameList() As String = _
                        Me.ReadFileNmInZip(copiedFileInfo.FullName, c_USB_BasePassword)
                    ' An archive with no entries is deleted and the next file is tried.
                    If fileNameList.Length <= 0 Then

                        copiedFileInfo.Delete()
                        Continue For
                    End If

                    ' The first entry name is taken as the inner data archive, which is expected
                    ' in the work folder after the outer extraction.
                    Dim dataFilePath As String = _
                        Path.Combine(usbImportFolderPath, fileNameList(0))

                    ' インポート用ファイルを解凍する。
                    Me.ExtractZip( _
                        copiedFileInfo.FullName, _
                        c_USB_BasePassword _
                    )
                    copiedFileInfo.Delete()

                    ' If the inner archive is present, it is unpacked into the work folder with
                    ' the same password, which is meant to produce the member and PC folder tree.
                    If File.Exists(dataFilePath) Then

                        ' データファイルを解凍する。
                        Me.ExtractZip( _
                            dataFilePath, _
                            usbImportFolderPath, _
                            c_USB_BasePassword _
                        )
                        File.Delete(dataFilePath)
                        ' zipファイル移送
                        If Directory.Exists(downloadFolderPath) Then
                            Dim di As New System.IO.DirectoryInfo(downloadFolderPath)
                            Dim zipFiles As System.IO.FileInfo() = di.GetFiles("download_*.zip")
                            For Each f As System.IO.FileInfo In zipFiles
                                ' Each response zip is copied to DownloadFolderBase, extracted
                                ' there with _ZipPassword, and the copy is then deleted, leaving
                                ' only the extracted content.
                                f.CopyTo(Path.Combine(DownloadFolderBase, f.Name))
                                Me.ExtractZip(Path.Combine(DownloadFolderBase, f.Name), _ZipPassword)
                                File.Delete(Path.Combine(DownloadFolderBase, f.Name))
                            Next
                        End If
                    End If

                    ' フォルダが存在しない場合、終了する。
                    If Not Directory.Exists(prefixedBaseFolderPath) Then
                        Exit For
                    End If

                    ' 基本フォルダ以下を削除する。
                    Directory.Delete(prefixedBaseFolderPath, True)
                    ' Together with the exit above, this means at most one archive that has
                    ' entries is imported per call; later files stay on the drive.
                    Exit For
                Next
            End If

            ' USB Import用フォルダが存在する場合、削除する。
            If Directory.Exists(usbImportFolderPath) Then
                Core.DeleteDirectory(usbImportFolderPath, True)
            End If

            Me._ErrFaise = Me.IF_ERROR_NONE
            errData = SetErrMsg("USB Import")

            Return True

        Catch ex As Exception
            ' Whatever the cause, errData is rebuilt with IF_ERROR_01 and a fixed import-failure
            ' message; the details go only to the error log.
            WriteErrLog.WriteErrLog(ex, False)
            errData.Clear()
            errData.Add(Me.RETURN_CD, Me.IF_ERROR_01)
            errData.Add(Me.ERROR_MSG, "インポートに失敗しました。")
            Return False
        End Try

    End Function

    ''' <summary>
    ''' ダウンロードファイル存在チェック
    ''' </summary>
    ''' <returns>True：ファイル存在 False:ファイルなし</returns>
    ''' <remarks></remarks>
    Public Function ExistsDownloadFiles() As Boolean

        ' Uses the same name pattern and extension filter as Receive, so True means Receive has at
        ' least one file to try.
        Dim downloadFileInfoList() As FileInfo = Me.GetDownloadFiles()
        If downloadFileInfoList.Length > 0 Then
            Return True
        End If

        Return False

    End Function

    ''' <summary>
    ''' ダウンロードファイル一覧を取得する。
    ''' </summary>
    ''' <returns>ダウンロードファイル一覧</returns>
    ''' <remarks></remarks>
    Private Function GetDownloadFiles() As FileInfo()

        ' リムーバブルディスク上のディレクトリ情報を取得する。
        Dim dirInfo As New DirectoryInfo(SystemContext.USBDrive)

        ' Matches only files directly on the drive root whose names start with the fixed prefix
        ' and continue with up to fourteen more characters; subfolders are not searched.
        Dim fileInfoList() As FileInfo = _
            dirInfo.GetFiles( _
                "YUPRIR_download_??????????????", _
                SearchOption.TopDirectoryOnly _
            )

        Dim ret(-1) As FileInfo

        Dim i As Integer = 0

        For Each fileInfo As FileInfo In fileInfoList
            ' Names with any extension, such as a trailing .zip, are dropped, and ret grows by one
            ' slot for each file that is kept.
            If fileInfo.Extension = String.Empty Then

                ReDim Preserve ret(i)
                ret(i) = fileInfo
                i = i + 1
            End If
        Next
        ' FileInfoComparer sets the order, so Receive imports whichever qualifying file sorts
        ' first.
        If ret.Length > 0 Then
            Dim comparer As IComparer = New BaseRequest.FileInfoComparer()
            Array.Sort(ret, comparer)
        End If
        Return ret

    End Function

#End Region
End Class

''' <summary>
''' USB Import[Req]
''' </summary>
''' <remarks></remarks>
Public Class UsbImportReq
    Inherits UsbImport


End Class
