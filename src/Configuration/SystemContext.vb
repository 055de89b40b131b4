Imports System.IO
Imports System.Xml.Serialization
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Utility
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Configuration
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Entity
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Connection
Imports System.Text
Imports System.Management
Imports System.Threading
Imports System.Security.Cryptography

Namespace Configuration

    ''' <summary>
    ''' アプリケーション設定情報クラス
    ''' </summary>
    Public Class SystemContext

        ''' <summary>
        ''' 設定ファイル名
        ''' </summary>
        Private Const DB_CONFIG_FILE_NAME As String = "Configuration\Settings.XML"

        ''' <summary>
        ''' 戻り値：正常
        ''' </summary>
        ''' <remarks></remarks>
        Private Const RETURN_VALUE_OK As String = "0000"

        ''' <summary>
        ''' マシンID
        ''' </summary>
        ''' <remarks></remarks>
        Private Shared m_MachineId As String

        ''' <summary>
        ''' USBドライブ
        ''' </summary>
        Public Shared Property USBDrive As String = String.Empty

        ''' <summary>
        ''' センター連携モード
        ''' </summary>
        Public Shared Property CenterIFMode As String = String.Empty


        ''' <summary>
        ''' getter,setter
        ''' </summary>
        ''' <remarks></remarks>
        Public Shared Property MachineId() As String
            Get
                Return System.Environment.MachineName
            End Get
            Set(ByVal value As String)
                m_MachineId = value
            End Set
        End Property

        ''' <summary>
        ''' 会員コード
        ''' </summary>
        ''' <remarks></remarks>
        Private Shared m_ComMemberID As String


        ''' <summary>
        ''' getter,setter
        ''' </summary>
        ''' <remarks></remarks>
        Public Shared Property ComMemberID() As String
            Get
                Return m_ComMemberID
            End Get
            Set(ByVal value As String)
                ' The new value is stored before the check below, so the member record is rebuilt
                ' from the ID just assigned.
                m_ComMemberID = value

                ' In Visual Basic a Nothing string compares equal to String.Empty, so an ID that
                ' was never set counts as empty here. The member record loads only when both IDs
                ' are non-empty. If the two IDs are set one after the other, the first assignment
                ' clears MemberDic and the second loads it. MemberDic must already exist
                ' (Initialize creates it), because both branches write into it.
                If m_ComMemberID <> String.Empty And m_ComPcID <> String.Empty Then
                    SetMemberDic()
                Else
                    ClearMemberDic()
                End If
            End Set
        End Property

        ''' <summary>
        ''' パソコンID
        ''' </summary>
        ''' <remarks></remarks>
        Private Shared m_ComPcID As String

        ''' <summary>
        ''' getter,setter
        ''' </summary>
        ''' <remarks></remarks>
        Public Shared Property ComPcID() As String
            Get
                Return m_ComPcID
            End Get
            Set(ByVal value As String)
                m_ComPcID = value

                ' Same rule as the ComMemberID setter. The member record always reflects the pair
                ' of IDs, whichever of the two is assigned last.
                If m_ComMemberID <> String.Empty And m_ComPcID <> String.Empty Then
                    SetMemberDic()
                Else
                    ClearMemberDic()
                End If
            End Set
        End Property

        ''' <summary>
        ''' ログイングループコード
        ''' </summary>
        ''' <remarks></remarks>
        Private Shared m_LoginGroupID As String

        ''' <summary>
        ''' getter,setter
        ''' </summary>
        ''' <remarks></remarks>
        Public Shared Property LoginGroupID() As String
            Get
                Return m_LoginGroupID
            End Get
            Set(ByVal value As String)
                m_LoginGroupID = value
            End Set
        End Property

        ''' <summary>
        ''' ログイングループ名
        ''' </summary>
        ''' <remarks></remarks>
        Private Shared m_LoginGroupNM As String

        ''' <summary>
        ''' getter,setter
        ''' </summary> 
        ''' <remarks></remarks>
        Public Shared Property LoginGroupNM() As String
            Get
                Return m_LoginGroupNM
            End Get
            Set(ByVal value As String)
                m_LoginGroupNM = value
            End Set
        End Property

        ''' <summary>
        ''' ログインユーザーコード
        ''' </summary>
        ''' <remarks></remarks>
        Private Shared m_LoginUserID As String


        ''' <summary>
        ''' getter,setter
        ''' </summary>
        ''' <remarks></remarks>
        Public Shared Property LoginUserID() As String
            Get
                Return m_LoginUserID
            End Get
            Set(ByVal value As String)
                m_LoginUserID = value
            End Set
        End Property

        ''' <summary>
        ''' ログインユーザー名
        ''' </summary>
        ''' <remarks></remarks>
        Private Shared m_LoginUserNM As String

        ''' <summary>
        ''' getter,setter
        ''' </summary>
        ''' <remarks></remarks>
        Public Shared Property LoginUserNM() As String
            Get
                Return m_LoginUserNM
            End Get
            Set(ByVal value As String)
                m_LoginUserNM = value
            End Set
        End Property

        ''' <summary>
        ''' 認証キー
        ''' </summary>
        ''' <remarks></remarks>
        Private Shared m_Password As String

        ''' <summary>
        ''' getter,setter
        ''' </summary>
        ''' <remarks></remarks>
        Public Shared Property Password() As String
            Get
                Return m_Password
            End Get
            Set(ByVal value As String)
                m_Password = value
            End Set
        End Property

        ''' <summary>
        ''' PCユニークコード
        ''' </summary>
        ''' <remarks></remarks>
        Private Shared m_PCCode As String

        ''' <summary>
        ''' getter,setter
        ''' </summary>
        ''' <remarks></remarks>
        Public Shared Property PCCode() As String
            Get
                Return m_PCCode
            End Get
            Set(ByVal value As String)
                m_PCCode = value
            End Set
        End Property

        ''' <summary>
        ''' 共通利用データ（本人宛）
        ''' </summary>
        ''' <remarks></remarks>
        Private Shared m_CommonCust As Integer

        ''' <summary>
        ''' getter,setter
        ''' </summary>
        ''' <remarks></remarks>
        Public Shared Property CommonCust() As Integer
            Get
                Return m_CommonCust
            End Get
            Set(ByVal value As Integer)
                m_CommonCust = value
            End Set
        End Property

        ''' <summary>
        ''' 共通利用データ（あて名）
        ''' </summary>
        ''' <remarks></remarks>
        Private Shared m_CommonPdt As Integer


        ''' <summary>
        ''' getter,setter
        ''' </summary>
        ''' <remarks></remarks>
        Public Shared Property CommonPdt() As Integer
            Get
                Return m_CommonPdt
            End Get
            Set(ByVal value As Integer)
                m_CommonPdt = value
            End Set
        End Property

        ''' <summary>
        ''' 共通利用データ（商品）
        ''' </summary>
        ''' <remarks></remarks>
        Private Shared m_CommonKiji As Integer

        ''' <summary>
        ''' 【実行コマンドライン引数】自動実行
        ''' </summary>
        ''' <remarks></remarks>
        Public Shared ReadOnly Property Insu As String
            Get
                ' Index 0 of GetCommandLineArgs is the executable path, so a length of at least 2
                ' means the user passed one or more arguments. Only the first of them is returned:
                ' for "app.exe AUTO x" this property gives "AUTO", and with no arguments it gives
                ' an empty string.
                If System.Environment.GetCommandLineArgs().Length >= 2 Then
                    Return System.Environment.GetCommandLineArgs(1)
                Else
                    Return String.Empty
                End If
            End Get
        End Property
        ''' <summary>
        ''' getter,setter
        ''' </summary>
        ''' <remarks></remarks>
        Public Shared Property CommonKiji() As Integer
            Get
                Return m_CommonKiji
            End Get
            Set(ByVal value As Integer)
                m_CommonKiji = value
            End Set
        End Property

        ''' <summary>
        ''' システム設定情報
        ''' </summary>
        ''' <remarks></remarks>
        Private Shared _sysInfo As SysSettings

        ''' <summary>
        ''' getter,setter
        ''' </summary>
        ''' <remarks></remarks>
        Public Shared Property SysInfo() As SysSettings
            Get
                Return _sysInfo
            End Get
            Set(ByVal value As SysSettings)
                _sysInfo = value
            End Set
        End Property

        ''' <summary>
        ''' T070MemberDicSettingsクラス
        ''' 会員管理マスタに存在する会員情報を最低限持つクラス
        ''' </summary>
        ''' <remarks></remarks>
        Private Shared _T070MemberDicSettings As T070MemberDicSettings

        ''' <summary>
        ''' getter,setter
        ''' </summary>
        Public Shared Property MemberDic() As T070MemberDicSettings
            Get
                Return _T070MemberDicSettings
            End Get
            Set(value As T070MemberDicSettings)
                _T070MemberDicSettings = value
            End Set
        End Property

        Private Shared m_AddressExcludeFlg As Boolean

        ''' <summary>
        ''' getter,setter
        ''' </summary>
        ''' <remarks></remarks>
        Public Shared Property AddressExcludeFlg() As Boolean
            Get
                Return m_AddressExcludeFlg
            End Get
            Set(ByVal value As Boolean)
                m_AddressExcludeFlg = value
            End Set
        End Property

        ''' <summary>
        ''' センターシステム日付
        ''' </summary>
        ''' <remarks></remarks>
        Private Shared Property m_CenterSysDate As String

        ''' <summary>
        ''' センターシステム日付
        ''' </summary>
        ''' <remarks></remarks>
        Public Shared Property centerSysDate() As String
            Get
                Return m_CenterSysDate
            End Get
            Set(ByVal value As String)
                m_CenterSysDate = value
            End Set
        End Property

        ''' <summary>
        ''' DB接続文字列を設定する前に、この関数が必ず呼ばれるようにすること。
        ''' </summary>
        ''' <remarks>二重起動チェックと設定ファイル、ユニークコードのチェックももっとく。</remarks>
        Public Shared Function Initialize() As Boolean

            ' The checks run in a fixed order: single instance, settings file, connection setup,
            ' database probe, PC code, then drive check. Each failure shows its own message and
            ' returns False without undoing the earlier steps, so the caller must abort startup
            ' whenever False comes back.
            If IsAllowApplicationStart() = False Then
                MsgBox("プログラムは既に起動されています。", MsgBoxStyle.Critical, "警告")
                Return False
            End If

            ' GetSettings does not throw. A missing or unreadable file yields a default
            ' SysSettings, so the steps below then run on default values instead of stopping here.
            SysInfo = SystemContext.GetSettings(DB_CONFIG_FILE_NAME)
            ' A fresh member record is created here. The ComMemberID and ComPcID setters write
            ' into it, so they must not be assigned before this line runs.
            MemberDic = New T070MemberDicSettings

            ' The connection properties are chosen from the SQLType read from the settings file.
            ' Both the plain and the Alone variant are set for whichever engine is selected.
            If SysInfo.SQLType = SqlType.Mdb Then
                'Mdb
                ConnectionUtility.SetAccessProperty()
                ConnectionUtility.SetAccessPropertyAlone()
            Else
                'SqlServer
                ConnectionUtility.SetSqlServerProperty()
                ConnectionUtility.SetSqlServerPropertyAlone()
            End If

            ' The message lookup with an empty key serves only as a database round trip. Its
            ' result is discarded, and any exception means the connection configured above does
            ' not work.
            Try
                'DBアクセスチェック
                MessageManger.GetMessage("")
            Catch ex As Exception
                WriteErrLog.i(ex)
                Dim msg As String = "データベースの接続に失敗しました。"
                ' Only for SQL Server, the message switches to the server-connection wording when
                ' the application drive also cannot be written. For Access setups the generic
                ' database message stays.
                If SysInfo.SQLType = SqlType.SqlServer Then
                    If Not CanUseApplicationDrive() Then
                        msg = "サーバに接続できません。サーバの状態を確認してください。"
                    End If
                End If
                MessageBox.Show(msg, "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
                Return False
            End Try

            ' The PC code needs SysInfo for the drive letter and a working database for its error
            ' text, which is why it runs after the probe.
            If GetPCCode() = False Then
                Return False
            End If

            ' Only SQL Server setups require a writable application drive. The message text is
            ' fetched through the database with the drive inserted: a drive value of D: is shown
            ' as "D:ドライブ".
            If SysInfo.SQLType = SqlType.SqlServer Then
                If CanUseApplicationDrive() = False Then
                    Dim msgID = "E0742019055"
                    Dim message As String = MessageManger.GetMessage(msgID, {String.Format("{0}ドライブ", SysInfo.ApplicationDrive)})
                    MessageBox.Show(message, "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
                    Return False
                End If
            End If

            Return True
        End Function

        ''' <summary>
        ''' 二重起動をチェックする
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Private Shared Function IsAllowApplicationStart() As Boolean

            ' GetProcessesByName returns every process with the given name, the current one
            ' included. A count above 1 therefore means another instance already runs. The match
            ' is by process name only, so any other process sharing the executable's name also
            ' blocks startup.
            Dim currentProcess As Process = Process.GetCurrentProcess()
            Dim pcesses = Process.GetProcessesByName(currentProcess.ProcessName)

            If pcesses.Count > 1 Then
                Return False
            End If

            Return True

        End Function

        ''' <summary>
        ''' PCユニークコード取得処理（アプリケーションの動作環境が作成されるドライブのシリアルNoから生成）
        ''' </summary>
        ''' <returns></returns>
        Private Shared Function GetPCCode() As Boolean

            ' PCコード用バイト配列生成
            Dim key_source As Byte() = New Byte(15) {&H0, &H1, &H2, &H3, &H4, _
                                             &H5, &H6, &H7, &H8, &H9, _
                                             &HA, &HB, &HC, &HD, &HE, &HF}

            ' PCコード用文字列生成用
            Dim sb As New Text.StringBuilder()

            '2018/10/3 マスタDB以外のデータベースでもドライブレター取得できるよう修正 ↓↓↓
            Dim wApplicationDrive As String = String.Empty

            '=== DataBase接続文字より適切なドライブレターを取得.
            If SysInfo.SQLType = SqlType.Mdb Then
                ' For Access setups the drive is the one holding the Windows system directory.
                ' Substring(0, 2) turns a path such as C:\Windows\system32 into C:.
                wApplicationDrive = System.Environment.SystemDirectory.Substring(0, 2)
            Else
                ' SQL Server setups use the configured application drive. It is inserted verbatim
                ' into the WMI key below, so it must be in the form that key accepts, such as D:.
                wApplicationDrive = SysInfo.ApplicationDrive
            End If
            '2018/10/3 マスタDB以外のデータベースでもドライブレター取得できるよう修正 ↑↑↑

            Try
                ' WMIにより、対象デバイス（基本、第一ドライブ）のシリアルNoを取得
                Dim mo2 As New ManagementObject("Win32_LogicalDisk=""" + wApplicationDrive + """") '2018/10/3 ドライブレター設定値修正
                ' The WMI path selects the logical disk by its drive letter, e.g.
                ' Win32_LogicalDisk="C:". An unknown drive throws. A disk without a serial number
                ' leaves Value as Nothing, so ToString throws. The Catch turns either case into a
                ' message and a False result.
                Dim device_id As String = mo2.Properties("VolumeSerialNumber").Value.ToString()

                ' ハッシュ情報を算出（MACTripleDES使用）
                Dim mac_alg As New System.Security.Cryptography.MACTripleDES(key_source)
                ' MACTripleDES always produces a 64-bit MAC, so bytes has 8 entries and the PC
                ' code is 8 characters long. The key is fixed, so the same volume serial number
                ' always yields the same code.
                Dim bytes As Byte() = mac_alg.ComputeHash(System.Text.Encoding.ASCII.GetBytes(device_id))

                ' 英大文字、英数字
                Dim chars As String = "0123456789ABCDEFGHIJKLMNOPQRSTUVWXYZ"

                ' Each byte is mapped onto the 36-character alphabet by its remainder. A byte of
                ' 200 gives 200 Mod 36 = 20, which is 'K'. A byte of 35 gives 'Z', and 36 wraps
                ' back to '0'.
                For Each b As Byte In bytes
                    ' 36文字内の数字を指すインデックスおよび文字列として生成
                    sb.Append(chars(b Mod 36))
                Next b
                ' PCCode is assigned only on success. When WMI or hashing fails, it keeps whatever
                ' value it held before.
                PCCode = sb.ToString()

            Catch ex As System.Exception
                Dim msgID = "E0742019025"
                ' A blank or whitespace-only drive value is shown as (設定なし), so the message still
                ' says what drive was tried.
                Dim message As String = MessageManger.GetMessage(msgID, {If(Core.IsNullOrWhiteSpace(wApplicationDrive), "(設定なし)", wApplicationDrive)})
                MessageBox.Show(message, "警告", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
                Return False
            End Try

            Return True
        End Function

        ''' <summary>
        ''' アプリケーションドライブが使用可能かチェックする
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Shared Function CanUseApplicationDrive() As Boolean

            ' The result is True only when a new file can be opened with read/write access on the
            ' application drive. Every other outcome leaves it False.
            Dim ret = False
            Dim DriveLetters = SysInfo.ApplicationDrive
            ' A bare drive such as D: becomes D:\ here. Path.Combine then yields a root path like
            ' D:\abcdefgh.xyz instead of a path relative to the current directory of drive D.
            ' ApplicationDrive must not be Nothing, or EndsWith throws before the Try.
            If DriveLetters.EndsWith("\") = False Then
                DriveLetters = DriveLetters & "\"
            End If

            ' GetRandomFileName returns a random name, so the probe file is unlikely to clash with
            ' an existing file on the drive.
            Dim canUseDirectory As String = Path.Combine(DriveLetters, Path.GetRandomFileName())
            Try

                ' 書き込み権限を確認する
                Using fs As FileStream = New FileStream(canUseDirectory, FileMode.OpenOrCreate, FileAccess.ReadWrite, FileShare.ReadWrite)
                    ' ret is set only after the stream has been opened with OpenOrCreate and
                    ' ReadWrite and then closed again without error.
                    Thread.Sleep(100)
                    fs.Close()
                    Thread.Sleep(100)
                    ret = True
                End Using

            Catch ex As Exception
                ' Any failure to open the file is logged and leaves ret False. The cleanup below
                ' still runs.
                WriteErrLog.i(ex)
            End Try

            ' Cleanup depends only on whether the probe file exists, not on ret.
            If File.Exists(canUseDirectory) = True Then
                ' The delete is tried up to DELETE_RETRY_CNT times (initialized to 3), 100 ms
                ' apart. Only the last failure is logged. After that the file stays on the drive
                ' and the already-computed result is returned unchanged.
                For i = 0 To DELETE_RETRY_CNT - 1
                    Try
                        File.Delete(canUseDirectory)
                        Exit For
                    Catch ex As Exception
                        If i = DELETE_RETRY_CNT - 1 Then
                            WriteErrLog.i(ex)
                            'ファイルは残るが処理は継続。
                        Else
                            Thread.Sleep(100)
                        End If
                    End Try
                Next
            End If

            Return ret

        End Function

        ''' <summary>
        ''' メンバー辞書をセットする
        ''' </summary>
        ''' <remarks></remarks>
        Private Shared Sub SetMemberDic()

            Dim blnPrevflg As Boolean = False
            Dim dr As DataRow = Nothing

            ' 当日、前日の解約済み会員も含む
            dr = T070MemberDic.GetCurrentComMemberInfo()
            ' When no current member row is found, the previous-day lookup is tried. The record is
            ' cleared only when both lookups return Nothing.
            If dr Is Nothing Then
                dr = T070MemberDic.GetCurrentComMemberInfoPrev()
            End If
            ' Every column passes through Core.ReplaceNullValueAsString with String.Empty as the
            ' fallback. The row must contain every column named below, because the DataRow indexer
            ' throws on an unknown column name.
            If dr IsNot Nothing Then
                MemberDic.pc_discrm_cd = Core.ReplaceNullValueAsString(dr("pc_discrm_cd"), String.Empty)    ' PC識別コード
                MemberDic.com_member_nm = Core.ReplaceNullValueAsString(dr("com_member_nm"), String.Empty)  ' 会員名称
                MemberDic.com_pc_nm = Core.ReplaceNullValueAsString(dr("com_pc_nm"), String.Empty)          ' パソコン名称
                MemberDic.trd_stop_kbn = Core.ReplaceNullValueAsString(dr("trd_stop_kbn"), String.Empty)    ' 停止区分
                MemberDic.platform_id = Core.ReplaceNullValueAsString(dr("platform_id"), String.Empty)      ' プラットフォームID
                MemberDic.db_sbt = Core.ReplaceNullValueAsString(dr("db_sbt"), String.Empty)                ' DB種別
                MemberDic.env_kbn = Core.ReplaceNullValueAsString(dr("env_kbn"), String.Empty)              ' 動作区分
                MemberDic.acd_status_lbk_xst = Core.ReplaceNullValueAsString(dr("acd_status_lbk_xst"), String.Empty)        ' 追跡情報連携停止
                MemberDic.tel_dic_use_kbn = Core.ReplaceNullValueAsString(dr("tel_dic_use_kbn"), String.Empty)    ' 電話帳ＣＤ利用区分
                MemberDic.mlt_add_mode_kbn = Core.ReplaceNullValueAsString(dr("mlt_add_mode_kbn"), String.Empty)  ' コンビニ等受取利用区分
                MemberDic.cst_xst = Core.ReplaceNullValueAsString(dr("cst_xst"), String.Empty)              ' 制約有無
                MemberDic.cst_biko = Core.ReplaceNullValueAsString(dr("cst_biko"), String.Empty)            ' 制約備考
                '利用ユーティリティー制限（凍結解除）
                MemberDic.FrzUtlPbyFlg = Core.ReplaceNullValueAsString(dr("FrzUtlPbyFlg"), String.Empty)
                '利用ユーティリティー制限（予約取消）
                MemberDic.ReservOptUtlPbyFlg = Core.ReplaceNullValueAsString(dr("ReservOptUtlPbyFlg"), String.Empty)
                '利用ユーティリティー制限（QRコード連携）
                MemberDic.QRCodePriChrUtlPbyFlg = Core.ReplaceNullValueAsString(dr("QRCodePriChrUtlPbyFlg"), String.Empty)
                '利用ユーティリティー制限（番号通知有郵便物）
                MemberDic.NumWthYuhMalUtlPbyFlg = Core.ReplaceNullValueAsString(dr("NumWthYuhMalUtlPbyFlg"), String.Empty)
                '利用ユーティリティー制限（ラベルレイアウト機能）
                MemberDic.LblLyoutrFncUtlPbyFlg = Core.ReplaceNullValueAsString(dr("LblLyoutrFncUtlPbyFlg"), String.Empty)
                '利用ユーティリティー制限（一体型ラベル機能）
                MemberDic.ReservLnkageUtlPbyFlg = Core.ReplaceNullValueAsString(dr("ReservLnkageUtlPbyFlg"), String.Empty)
                '利用ユーティリティー制限（一体型ラベル機能）
                MemberDic.FixLnkageUtlPbyFlg = Core.ReplaceNullValueAsString(dr("FixLnkageUtlPbyFlg"), String.Empty)
            Else
                ' Clearing here stops a failed lookup from leaving the previous member's values in
                ' place after the IDs change.
                ClearMemberDic()
            End If
        End Sub


        ''' <summary>
        ''' メンバー辞書をクリア
        ''' </summary>
        ''' <remarks></remarks>
        Private Shared Sub ClearMemberDic()
            ' This resets exactly the fields that SetMemberDic fills. A field added to one of the
            ' two methods must also be added to the other, or it keeps stale values.
            MemberDic.pc_discrm_cd = String.Empty
            MemberDic.com_member_nm = String.Empty
            MemberDic.com_pc_nm = String.Empty
            MemberDic.trd_stop_kbn = String.Empty
            MemberDic.platform_id = String.Empty
            MemberDic.db_sbt = String.Empty
            MemberDic.env_kbn = String.Empty
            MemberDic.acd_status_lbk_xst = String.Empty
            MemberDic.tel_dic_use_kbn = String.Empty
            MemberDic.mlt_add_mode_kbn = String.Empty
            MemberDic.cst_xst = String.Empty
            MemberDic.cst_biko = String.Empty
            '利用ユーティリティー制限（凍結解除）
            MemberDic.FrzUtlPbyFlg = String.Empty
            '利用ユーティリティー制限（予約取消）
            MemberDic.ReservOptUtlPbyFlg = String.Empty
            '利用ユーティリティー制限（QRコード連携）
            MemberDic.QRCodePriChrUtlPbyFlg = String.Empty
            '利用ユーティリティー制限（番号通知有郵便物）
            MemberDic.NumWthYuhMalUtlPbyFlg = String.Empty
            '利用ユーティリティー制限（ラベルレイアウト機能）
            MemberDic.LblLyoutrFncUtlPbyFlg = String.Empty
            '利用ユーティリティー制限（一体型ラベル機能）
            MemberDic.ReservLnkageUtlPbyFlg = String.Empty
            '利用ユーティリティー制限（一体型ラベル機能）
            MemberDic.FixLnkageUtlPbyFlg = String.Empty
        End Sub

        'アプリケーションドライブ削除に再トライする回数
        Private Shared DELETE_RETRY_CNT As Integer = 3

        ''' <summary>
        ''' 設定ファイルを読み込む
        ''' </summary>
        ''' <param name="argFileName">ファイル名</param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Shared Function GetSettings(argFileName As String) As SysSettings

            ' システム及びDB情報を設定ファイルから取得
            Dim xmlSer As New XmlSerializer(GetType(SysSettings))
            ' The stream is declared outside the Try so the Finally block can close it.
            Dim fs As System.IO.FileStream = Nothing
            Try

                ' The file name is resolved against the application's install directory, so
                ' Configuration\Settings.XML is looked up beside the executable. It is opened
                ' read-only and must already exist.
                fs = New FileStream(My.Application.Info.DirectoryPath & "\" & argFileName, System.IO.FileMode.Open, System.IO.FileAccess.Read)
                Return DirectCast(xmlSer.Deserialize(fs), SysSettings)

            Catch ex As Exception
                ' Every failure is swallowed and a default-constructed SysSettings is returned.
                ' This covers a missing file, malformed XML and an unexpected root element.
                ' Callers cannot tell a default result from one read from a real file.
                Return New SysSettings()

            Finally
                ' The Finally runs after the Return inside the Try as well, so the file handle is
                ' released on both paths.
                If fs IsNot Nothing Then
                    fs.Close()
                End If

            End Try
        End Function

        ''' <summary>
        ''' 設定ファイルを保存する
        ''' </summary>
        ''' <param name="data">データ</param>
        ''' <param name="argFileName">ファイル名</param>
        ''' <remarks></remarks>
        Public Shared Sub SaveSettings(data As SysSettings, argFileName As String)
            Dim xmlSer As New XmlSerializer(GetType(SysSettings))
            Dim fs As System.IO.FileStream = Nothing

            Try

                ' FileMode.Truncate requires the file to exist and empties it before writing. A
                ' missing file raises an exception, which is passed on to the caller.
                fs = New FileStream(My.Application.Info.DirectoryPath & "\" & argFileName, System.IO.FileMode.Truncate)

                xmlSer.Serialize(fs, data)
            Catch ex As Exception
                Throw ex
            Finally
                ' The stream is closed even when serialization fails part way through. In that
                ' case the file is left truncated or partly written.
                If fs IsNot Nothing Then
                    fs.Close()
                End If

            End Try
        End Sub

        ''' <summary>
        ''' システム情報取得処理
        ''' </summary>
        ''' <param name="FilePath"></param>
        ''' <remarks></remarks>
        Public Shared Sub OutputSysInfo(ByRef FilePath As String, ByRef ZipFilePath As String)

            Dim centerSysDateDr As DataRow = Nothing
            Dim dtmVardata As DataTable = Nothing
            Dim dtmAcData As DataTable = Nothing
            Dim memberDr As DataRow = Nothing
            Dim runningFilePath As String = String.Empty
            Dim sbDirectory As New StringBuilder()
            Dim sbSysInfo As New StringBuilder()
            Dim sysInfoFilePath As String = String.Empty
            Dim swInfoFile As StreamWriter = Nothing

            ' The version rows for the two keys are read before the Try. A database failure here
            ' reaches the caller before helpInfo.txt is touched.
            dtmVardata = T070VerInf.GetMasterVer(New String() {"01", "02"}, "")
            ' Same current-then-previous lookup as SetMemberDic. A Nothing row is handled section
            ' by section below.
            memberDr = T070MemberDic.GetCurrentComMemberInfo()
            If memberDr Is Nothing Then
                memberDr = T070MemberDic.GetCurrentComMemberInfoPrev()
            End If

            ' The first address in the host entry is reported, whichever family the resolver lists
            ' first, IPv4 or IPv6. An empty address list would throw at this point.
            Dim MsHost As Net.IPHostEntry = Net.Dns.GetHostEntry(Net.Dns.GetHostName())
            Dim MyIPAddress As Net.IPAddress = MsHost.AddressList(0)

            ' The AC version rows supply the terms-of-use date printed near the end of the report.
            dtmAcData = T070VerInf.GetMasterVer(New String() {"AC"}, "")

            Try

                '出力ファイル選択
                Dim strSelectFile As String = ""

                Dim dlgFolder As New FolderBrowserDialog()

                ' ZipFilePath is ByRef and changes only when the dialog returns OK. If the user
                ' cancels, the caller's value stays as it was, yet the info file below is still
                ' written.
                If dlgFolder.ShowDialog() = DialogResult.OK Then
                    strSelectFile = dlgFolder.SelectedPath
                    ZipFilePath = strSelectFile & "\ゆうプリR_helpinfo_" & DateTime.Now.ToString("yyyyMMddHHmmss") & ".zzz"
                End If

                ' The report always goes to helpInfo.txt in the startup folder and overwrites any
                ' earlier one, since append is False. This same path is passed to the folder
                ' listings so the report does not list itself.
                sysInfoFilePath = System.Windows.Forms.Application.StartupPath + "\helpInfo.txt"
                swInfoFile = New StreamWriter(sysInfoFilePath, False)

                sbSysInfo.AppendLine("■出力日時")
                sbSysInfo.AppendLine(DateTime.Now.ToString("yyyy/MM/dd HH:mm:ss"))
                sbSysInfo.AppendLine()

                sbSysInfo.AppendLine("■コンピュータ名")
                ' MachineId's getter returns Environment.MachineName.
                sbSysInfo.AppendLine(MachineId)
                sbSysInfo.AppendLine()

                sbSysInfo.AppendLine("■ドメイン名")
                sbSysInfo.AppendLine(System.Environment.UserDomainName)
                sbSysInfo.AppendLine()

                sbSysInfo.AppendLine("■ＩＰアドレス")
                sbSysInfo.AppendLine(MyIPAddress.ToString())
                sbSysInfo.AppendLine()

                sbSysInfo.AppendLine("■ＯＳバージョン")
                sbSysInfo.AppendLine(SystemContext.GetOSVersion())
                sbSysInfo.AppendLine()

                sbSysInfo.AppendLine("■メモリ（ＲＡＭ）")
                sbSysInfo.AppendLine(SystemContext.GetRAM())
                sbSysInfo.AppendLine()

                sbSysInfo.AppendLine("■システムの種類")
                sbSysInfo.AppendLine(SystemContext.Detect3264)
                sbSysInfo.AppendLine()

                sbSysInfo.AppendLine("■会員番号")
                sbSysInfo.AppendLine(ComMemberID)
                sbSysInfo.AppendLine()

                sbSysInfo.AppendLine("■パソコンID")
                sbSysInfo.AppendLine(ComPcID)
                sbSysInfo.AppendLine()

                sbSysInfo.AppendLine("■ＤＢ種別")
                ' Each flag section below follows one pattern. If there is no member row or the
                ' column text is empty, a blank line is written. The values 0 and 1 get a label.
                ' Any other number adds nothing but the trailing blank line. Int32.Parse throws on
                ' non-numeric text, which aborts the whole report through the Catch.
                If memberDr Is Nothing OrElse String.IsNullOrEmpty(Byd.Connection.DBHelper.GetString(memberDr("db_sbt"))) Then

                    sbSysInfo.AppendLine("")

                ElseIf Int32.Parse(memberDr("db_sbt").ToString()) = 1 Then

                    sbSysInfo.AppendLine("SqlServer")

                ElseIf Int32.Parse(memberDr("db_sbt").ToString()) = 0 Then

                    sbSysInfo.AppendLine("Mdb")

                End If
                sbSysInfo.AppendLine()

                sbSysInfo.AppendLine("■動作区分")
                ' For env_kbn the mapping runs the other way round from the usage flags: 0 is
                ' online and 1 is offline.
                If memberDr Is Nothing OrElse String.IsNullOrEmpty(Byd.Connection.DBHelper.GetString(memberDr("env_kbn"))) Then

                    sbSysInfo.AppendLine("")

                ElseIf Int32.Parse(memberDr("env_kbn").ToString()) = 0 Then

                    sbSysInfo.AppendLine("オンライン")

                ElseIf Int32.Parse(memberDr("env_kbn").ToString()) = 1 Then

                    sbSysInfo.AppendLine("オフライン")

                End If
                sbSysInfo.AppendLine()

                sbSysInfo.AppendLine("■追跡情報連携停止")
                If memberDr Is Nothing OrElse String.IsNullOrEmpty(Byd.Connection.DBHelper.GetString(memberDr("acd_status_lbk_xst"))) Then

                    sbSysInfo.AppendLine("")

                ElseIf Int32.Parse(memberDr("acd_status_lbk_xst").ToString()) = 0 Then

                    sbSysInfo.AppendLine("連携なし")

                ElseIf Int32.Parse(memberDr("acd_status_lbk_xst").ToString()) = 1 Then

                    sbSysInfo.AppendLine("連携有り")

                End If
                sbSysInfo.AppendLine()

                sbSysInfo.AppendLine("■電話帳ＣＤ利用区分")
                If memberDr Is Nothing OrElse String.IsNullOrEmpty(Byd.Connection.DBHelper.GetString(memberDr("tel_dic_use_kbn"))) Then

                    sbSysInfo.AppendLine("")

                ElseIf Int32.Parse(memberDr("tel_dic_use_kbn").ToString()) = 0 Then

                    sbSysInfo.AppendLine("利用しない")

                ElseIf Int32.Parse(memberDr("tel_dic_use_kbn").ToString()) = 1 Then

                    sbSysInfo.AppendLine("利用する")

                End If
                sbSysInfo.AppendLine()

                sbSysInfo.AppendLine("■コンビニ等受取利用有無")
                If memberDr Is Nothing OrElse String.IsNullOrEmpty(Byd.Connection.DBHelper.GetString(memberDr("mlt_add_mode_kbn"))) Then

                    sbSysInfo.AppendLine("")

                ElseIf Int32.Parse(memberDr("mlt_add_mode_kbn").ToString()) = 0 Then

                    sbSysInfo.AppendLine("利用しない")

                ElseIf Int32.Parse(memberDr("mlt_add_mode_kbn").ToString()) = 1 Then

                    sbSysInfo.AppendLine("利用する")

                End If
                sbSysInfo.AppendLine()

                sbSysInfo.AppendLine("■一体型ラベルピッキングリスト付")
                If memberDr Is Nothing OrElse String.IsNullOrEmpty(Byd.Connection.DBHelper.GetString(memberDr("ReservLnkageUtlPbyFlg"))) Then

                    sbSysInfo.AppendLine("")

                ElseIf Int32.Parse(memberDr("ReservLnkageUtlPbyFlg").ToString()) = 0 Then

                    sbSysInfo.AppendLine("利用しない")

                ElseIf Int32.Parse(memberDr("ReservLnkageUtlPbyFlg").ToString()) = 1 Then

                    sbSysInfo.AppendLine("利用する")

                End If
                sbSysInfo.AppendLine()

                sbSysInfo.AppendLine("■一体型ラベル払込取扱票付")
                If memberDr Is Nothing OrElse String.IsNullOrEmpty(Byd.Connection.DBHelper.GetString(memberDr("FixLnkageUtlPbyFlg"))) Then

                    sbSysInfo.AppendLine("")

                ElseIf Int32.Parse(memberDr("FixLnkageUtlPbyFlg").ToString()) = 0 Then

                    sbSysInfo.AppendLine("利用しない")

                ElseIf Int32.Parse(memberDr("FixLnkageUtlPbyFlg").ToString()) = 1 Then

                    sbSysInfo.AppendLine("利用する")

                End If
                sbSysInfo.AppendLine()

                sbSysInfo.AppendLine("■発送予約データ連携")
                If memberDr Is Nothing OrElse String.IsNullOrEmpty(Byd.Connection.DBHelper.GetString(memberDr("QRCodePriChrUtlPbyFlg"))) Then

                    sbSysInfo.AppendLine("")

                ElseIf Int32.Parse(memberDr("QRCodePriChrUtlPbyFlg").ToString()) = 0 Then

                    sbSysInfo.AppendLine("連携なし")

                ElseIf Int32.Parse(memberDr("QRCodePriChrUtlPbyFlg").ToString()) = 1 Then

                    sbSysInfo.AppendLine("連携有り")

                End If
                sbSysInfo.AppendLine()

                sbSysInfo.AppendLine("■インストールファイル")
                ' GetFolderInfo lists only the top-level files of the startup folder, without
                ' subfolders, and skips helpInfo.txt.
                sbSysInfo.AppendLine(SystemContext.GetFolderInfo(System.Windows.Forms.Application.StartupPath, sysInfoFilePath))

                sbSysInfo.AppendLine("■住所検索用ファイル")
                Dim zipDir As String = Path.Combine(System.Windows.Forms.Application.StartupPath, "ZIP")
                ' Address search files are listed from ZIP\1 through ZIP\4. A missing subfolder
                ' yields an empty string, so only an empty line appears for it.
                For i = 1 To 4
                    Dim directory As String = Path.Combine(zipDir, i.ToString())
                    sbSysInfo.AppendLine(SystemContext.GetFolderInfo(directory, sysInfoFilePath))
                Next

                sbSysInfo.AppendLine("■帳票レイアウトファイル")
                ' Layout files are listed recursively from PRINTFORM\ plus ComMemberID. When
                ' ComMemberID is empty or Nothing, the path ends at PRINTFORM\ and every member
                ' folder beneath it is listed.
                sbSysInfo.AppendLine(SystemContext.GetFolderInfo_CustomPrintform(System.Windows.Forms.Application.StartupPath + "\PRINTFORM\" + ComMemberID, sysInfoFilePath))

                sbSysInfo.AppendLine("■マスタバージョン")
                For Each dr As DataRow In dtmVardata.Rows
                    ' The version is padded to 20 columns so the table names line up. A version of
                    ' 12 becomes 12 followed by 18 spaces.
                    sbSysInfo.AppendLine(dr("update_ver").ToString().PadRight(20) & dr("table_name_jp").ToString())
                Next

                'CPUMode取得処理
                sbSysInfo.AppendLine("")
                sbSysInfo.AppendLine("■CPUモード")
                ' Any CPUMode value other than x64 is reported as 32bit, an unset one included.
                If SysInfo.CPUMode = SystemContext.CPUMode.CPUMode_X64 Then
                    sbSysInfo.AppendLine("64bit")
                Else
                    sbSysInfo.AppendLine("32bit")
                End If

                sbSysInfo.AppendLine("")
                sbSysInfo.AppendLine("■SQLServerバージョン")
                ' The SQL Server details need a working connection and a catalog name. For Access
                ' setups only the heading is written, with nothing under it.
                If SysInfo.SQLType = SqlType.SqlServer Then
                    sbSysInfo.AppendLine(SqlServerVersion())
                    sbSysInfo.AppendLine("■カタログ")
                    sbSysInfo.AppendLine(SysInfo.SqlServerCatalog)
                    sbSysInfo.AppendLine("■mdfファイルパス")
                    sbSysInfo.AppendLine(SqlServerDBPath(SysInfo.SqlServerCatalog))
                    sbSysInfo.AppendLine("■ldfファイルパス")
                    sbSysInfo.AppendLine(SqlServerDBLogPath(SysInfo.SqlServerCatalog))
                End If

                sbSysInfo.AppendLine("")

                ' 2018/04/18 提供モジュール対応
                ' 利用規約同意日付情報から、利用規約同意年月日を追記
                sbSysInfo.AppendLine("■利用規約同意年月日")
                ' Rows(0) requires at least one AC row; an empty table throws here. A 14-character
                ' value in the form yyyyMMddHHmmss is cut at offsets 0, 4, 6, 8 and 10 into year,
                ' month, day, hour and minute; the seconds are dropped. Any other length,
                ' including DBNull read as an empty string, leaves the line blank.
                Dim checkDateVal As String = dtmAcData.Rows(0)("before_check_date").ToString()
                Dim sTiming As String = String.Empty
                If checkDateVal.Length.Equals(14) Then
                    Dim sY = checkDateVal.Substring(0, 4)
                    Dim sM = checkDateVal.Substring(4, 2)
                    Dim sD = checkDateVal.Substring(6, 2)
                    Dim sHH = checkDateVal.Substring(8, 2)
                    Dim sMM = checkDateVal.Substring(10, 2)
                    sTiming = sY + "年" + sM + "月" + sD + "日 " + sHH + ":" + sMM + " " + "利用規約同意済み"
                End If
                sbSysInfo.AppendLine(sTiming)

                ' データレス化フラグ
                sbSysInfo.AppendLine("■データレス化フラグ")
                ' Only the exact string 1 counts as data-less. Any other value, Nothing included,
                ' prints the other label.
                If (SysInfo.DataLessFlg = "1") Then
                    sbSysInfo.AppendLine("データレスあり")
                Else
                    sbSysInfo.AppendLine("データレスなし")
                End If

                ' The report is built in memory and written in one call. If an exception occurs
                ' earlier, the file already truncated by the StreamWriter is closed empty.
                swInfoFile.WriteLine(sbSysInfo.ToString())
                swInfoFile.Flush()
                FilePath = sysInfoFilePath

            Catch ex As Exception
                Throw ex

            Finally

                ' The writer is closed on both the success and the failure path, so the file is
                ' not left locked for the zipping step in OutputLog.
                If swInfoFile IsNot Nothing Then
                    swInfoFile.Close()
                End If

            End Try

        End Sub

        ''' <summary>
        ''' システム情報取得処理
        ''' </summary>
        ''' <remarks></remarks>
        Public Shared Sub OutputLog(SysInfoFilePath As String, ZipFilePath As String)

            Dim ftpFilename As String = "Brivovo_R117"
            Dim files As String()
            Dim files2 As String()
            Dim folderName As String
            Dim fi As FileInfo
            Dim fi2 As FileInfo
            Dim i As Integer
            Dim s As String

            Try

                ' The report plus fixed file names under the startup folder are gathered. The last
                ' entry is the same settings file that Initialize reads, since Windows paths
                ' ignore case. Entries that do not exist are skipped without error.
                Dim files3 As String() = {
                                        SysInfoFilePath,
                                        System.Windows.Forms.Application.StartupPath + "\yprdat",
                                        System.Windows.Forms.Application.StartupPath + "\yprdat2",
                                        System.Windows.Forms.Application.StartupPath + "\yprtrc",
                                        System.Windows.Forms.Application.StartupPath + "\yprtrc2",
                                        System.Windows.Forms.Application.StartupPath + "\yprverapp",
                                        System.Windows.Forms.Application.StartupPath + "\yprverapp2",
                                        System.Windows.Forms.Application.StartupPath + "\yprins",
                                        System.Windows.Forms.Application.StartupPath + "\yprins2",
                                        System.Windows.Forms.Application.StartupPath + "\Configuration\Settings.xml"}

                fi2 = New FileInfo(ZipFilePath)

                ' The staging folder is named after the archive file with .zip removed wherever it
                ' occurs. A name with another extension keeps it: the .zzz name from OutputSysInfo
                ' gives a folder named helpinfo_….zzz.
                folderName = System.Windows.Forms.Application.StartupPath & "\" & Replace(fi2.Name, ".zip", "")

                If Directory.Exists(folderName) = False Then
                    Directory.CreateDirectory(folderName)
                End If

                For i = 0 To files3.Count() - 1
                    If File.Exists(files3(i)) Then
                        fi = New FileInfo(files3(i))
                        ' File.Copy without overwrite throws when the staging folder already holds
                        ' a file of the same name. This happens, for example, when an earlier run
                        ' left the folder behind.
                        System.IO.File.Copy(files3(i), folderName & "\" & fi.Name)
                    End If
                Next

                ' The archive is built from the staging folder while the copies still exist.
                ' Deletion comes only afterwards.
                ZipUtility.FastCreateZip(ZipFilePath, folderName, "", ftpFilename)

                ' Only top-level files are deleted. The non-recursive Directory.Delete below then
                ' succeeds, because the copy loop creates no subfolders.
                files2 = Directory.GetFiles(folderName)

                For Each s In files2
                    File.Delete(s)
                Next

                If Directory.Exists(folderName) Then
                    Directory.Delete(folderName)
                End If

            Catch ex As Exception
                Throw ex

            End Try

        End Sub

        ''' <summary>
        ''' OSバージョン取得処理
        ''' </summary>
        ''' <remarks></remarks>
        Public Shared Function GetOSVersion() As String

            Dim objCollection As Management.ManagementObjectCollection
            Dim objSearch As New Management.SelectQuery("Win32_OperatingSystem")
            Dim objSearcher As New Management.ManagementObjectSearcher(objSearch)

            ' Each returned instance adds "<Caption> Service Pack <major>" with no separator
            ' between instances. With one OS instance the result reads like "… Service Pack 0".
            objCollection = objSearcher.Get

            Dim retVal As String = String.Empty
            For Each objItem As Management.ManagementObject In objCollection
                retVal &= objItem.GetPropertyValue("Caption").ToString()
                retVal &= " Service Pack "
                retVal &= objItem.GetPropertyValue("ServicePackMajorVersion").ToString()
            Next

            Return retVal

        End Function

        ''' <summary>
        ''' RAM取得処理
        ''' </summary>
        ''' <remarks></remarks>
        Public Shared Function GetRAM() As String

            Dim objCollection As Management.ManagementObjectCollection
            Dim objSearch As New Management.SelectQuery("Win32_OperatingSystem")
            Dim objSearcher As New Management.ManagementObjectSearcher(objSearch)

            objCollection = objSearcher.Get

            Dim retVal As String = String.Empty
            For Each objItem As Management.ManagementObject In objCollection

                ' TotalVisibleMemorySize is in kilobytes, so two divisions by 1024 give gigabytes
                ' rounded to two places. For example, 16,777,216 KB gives 16 and then "16.00GB";
                ' 8,300,000 KB gives 7.9155…, which rounds to 7.92 and prints as "7.92GB".
                retVal = (Math.Round(Double.Parse(objItem.GetPropertyValue("TotalVisibleMemorySize").ToString()) / 1024 / 1024, 2).ToString("#.00GB"))

            Next

            Return retVal

        End Function
        ''' <summary>
        ''' システムの種類（３２かよしくは６４ビットＯＳ）、OSの互換性
        ''' </summary>
        ''' <remarks>win32_processorのプロパティの「AddressWidth」から判別できる。</remarks>
        Public Shared Function Detect3264() As String

            Dim query As New SelectQuery("Win32_Processor")
            Dim search As New ManagementObjectSearcher(query)
            Dim info As ManagementObjectCollection = search.Get()
            Dim strResult As String = Nothing
            Dim proc As ManagementObject

            For Each proc In info
                ' With several processors the last one's AddressWidth is kept. With none,
                ' strResult stays Nothing and only the suffix text is returned.
                strResult = proc("AddressWidth").ToString
                'プロセッサのアドレス空間を表します32ビットか64ビットか
                'ビット幅です。
            Next
            Return strResult & "ﾋﾞｯﾄ ｵﾍﾟﾚｰｼｮﾝｸﾞ ｼｽﾃﾑ"

        End Function

        ''' <summary>
        ''' 指定パスに存在するファイルのファイル名、更新日、サイズを取得する
        ''' </summary>
        ''' <param name="argPath">指定パス</param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Shared Function GetFolderInfo(ByVal argPath As String, ByVal filename As String) As String

            ' A missing folder gives an empty string rather than an exception.
            If IO.Directory.Exists(argPath) = False Then
                Return String.Empty
            End If

            Dim sb As New StringBuilder()
            Dim pathArrays As String() = IO.Directory.GetFiles(argPath)
            Dim fi As FileInfo = Nothing

            For Each file As String In pathArrays
                '出力ファイルを除外
                If filename = file Then
                    Continue For
                End If

                fi = New FileInfo(file)
                sb.Append(fi.LastWriteTime.ToString("yyyy/MM/dd HH:mm"))
                ' The size is formatted with thousands separators and right-aligned in 20 columns:
                ' 1234567 becomes "1,234,567". With this format a zero-byte file produces an empty
                ' string, so only padding appears.
                sb.Append(fi.Length.ToString("#,###").PadLeft(20))
                sb.Append(" ")
                ' The startup folder prefix and its separator are cut off, giving a relative path
                ' such as ZIP\1\a.dat. This assumes argPath lies under the startup folder; a
                ' shorter path throws.
                sb.Append(file.Remove(0, Windows.Forms.Application.StartupPath.Length + 1))
                sb.AppendLine()
            Next

            Return sb.ToString()
        End Function

        ''' <summary>
        ''' 帳票レイアウトファイルは起動している階層以降のフルパスを返す
        ''' </summary>
        ''' <param name="argPath">指定パス</param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Shared Function GetFolderInfo_CustomPrintform(ByVal argPath As String, ByVal filename As String) As String

            If IO.Directory.Exists(argPath) = False Then
                Return String.Empty
            End If

            Dim sb As New StringBuilder()

            Dim fi As FileInfo = Nothing

            ' The list starts as an empty, non-Nothing array, because GetFolderList calls UBound
            ' on it.
            Dim result_strs() As String = {}
            GetFolderList(argPath, result_strs)

            ' The list is sorted by full path after collection, so the report order does not
            ' depend on the depth-first order in which files were gathered.
            Array.Sort(result_strs)
            For Each file As String In result_strs


                fi = New FileInfo(file)
                sb.Append(fi.LastWriteTime.ToString("yyyy/MM/dd HH:mm"))
                sb.Append(fi.Length.ToString("#,###").PadLeft(20))
                sb.Append(" ")
                ' The relative path is derived exactly as in GetFolderInfo, so argPath must lie
                ' under the startup folder.
                sb.Append(file.Remove(0, Windows.Forms.Application.StartupPath.Length + 1))
                sb.AppendLine()
            Next

            Return sb.ToString()
        End Function

        ' 対象ディレクトリのファイル一覧を取得(サブディレクトリ含む)
        Public Shared Sub GetFolderList(ByVal ipath As String, ByRef flist As String())
            Dim di As IO.DirectoryInfo
            Dim fi As IO.FileInfo
            Dim dsa As IO.DirectoryInfo()
            Dim fsa As IO.FileInfo()
            Dim b As Integer
            Dim i As Integer
            Dim sa As String()
            Dim j As Integer

            Try
                di = New IO.DirectoryInfo(ipath)
                ' ディレクトリ内ファイルをすべて取得
                fsa = di.GetFiles()
                ' flist grows by one element per file through ReDim Preserve, which copies the
                ' array each time. It must not be Nothing on entry.
                For b = 0 To UBound(fsa)
                    ReDim Preserve flist(UBound(flist) + 1)
                    fi = fsa(b)
                    flist(UBound(flist)) = fi.FullName
                Next

                ' Subfolders are processed after the folder's own files, so the raw order is
                ' depth-first, files first.
                dsa = di.GetDirectories()
                For i = 0 To UBound(dsa)
                    ' ReDim sa(-1) creates a zero-length array, so each recursive call starts from
                    ' an empty list. When a subfolder holds no files, UBound(sa) is -1 and the
                    ' merge loop is skipped.
                    ReDim sa(-1)
                    GetFolderList(dsa(i).FullName, sa)
                    For j = 0 To UBound(sa)
                        ReDim Preserve flist(UBound(flist) + 1)
                        flist(UBound(flist)) = sa(j)
                    Next

                Next
            Catch ex As Exception
                Throw ex
            End Try
        End Sub

        ''' <summary>
        ''' 「日本郵便作業の指示」のフラグが「1」だったら、日本郵便のバグ確認のメッセージを表示する
        ''' </summary>
        ''' <remarks></remarks>
        Public Shared Function AllowConfirmMsg() As Boolean

            ' The result is True only when the setting row exists and its constant01 is exactly
            ' "1". A missing row gives False.
            Dim row As DataRow = T070SigStgMst.FindByPrimaryKey("58", "1")
            AllowConfirmMsg = False
            If row IsNot Nothing Then
                AllowConfirmMsg = (row("constant01").ToString() = "1")
            End If

        End Function


        ''' <summary>
        ''' SqlServerDB物理名称取得
        ''' </summary>
        ''' <remarks></remarks>
        Public Shared Function SqlServerDBPath(ByVal database As String) As String

            Dim row As DataRow = Nothing
            SqlServerDBPath = String.Empty

            Dim query As Byd.Connection.PreparedQuery = Nothing
            Dim sqlBuilder As New System.Text.StringBuilder()

            sqlBuilder.AppendLine(" SELECT              ")
            sqlBuilder.AppendLine(" physical_name       ")
            sqlBuilder.AppendLine(" FROM                ")
            ' The database name is placed inside square brackets with every ] doubled, so a name
            ' like a]b becomes [a]]b].
            sqlBuilder.AppendLine("[" & database.Replace("]", "]]") & "].sys.database_files ")
            sqlBuilder.AppendLine(" WHERE 1 = 1         ")
            ' The logical file name is matched against the database name itself. The data file is
            ' found only when its logical name equals the database name.
            sqlBuilder.AppendLine(" AND name = " & Utility.SqlHelper.GetSqlCharForString(database))

            Try

                ' When no user has logged in, LoginUserID is Nothing. In that case the SQL Server
                ' connection properties are set here so the query can still run.
                If SystemContext.LoginUserID Is Nothing Then
                    ConnectionUtility.SetSqlServerProperty()
                    ConnectionUtility.SetSqlServerPropertyAlone()
                End If

                query = Byd.Connection.DataAccess.GetInstance().CreatePreparedQuery(sqlBuilder.ToString())
                ' Only the first row is read. With no matching row the empty string assigned above
                ' is returned.
                row = query.GetFirstRow()

                If row IsNot Nothing Then
                    SqlServerDBPath = row("physical_name").ToString.Trim
                End If

            Catch ex As Exception
                Throw ex
            Finally
                ' The query is disposed whether it succeeded or threw.
                If query IsNot Nothing Then
                    query.Dispose()
                End If
            End Try

        End Function

        ''' <summary>
        ''' SqlServerDB物理名称取得(ログ)
        ''' </summary>
        ''' <remarks></remarks>
        Public Shared Function SqlServerDBLogPath(ByVal database As String) As String

            Dim row As DataRow = Nothing
            SqlServerDBLogPath = String.Empty

            Dim query As Byd.Connection.PreparedQuery = Nothing
            Dim sqlBuilder As New System.Text.StringBuilder()

            sqlBuilder.AppendLine(" SELECT              ")
            sqlBuilder.AppendLine(" physical_name       ")
            sqlBuilder.AppendLine(" FROM                ")
            sqlBuilder.AppendLine("[" & database.Replace("]", "]]") & "].sys.database_files ")
            sqlBuilder.AppendLine(" WHERE 1 = 1         ")
            ' The log file's logical name is taken to be the database name plus _log, so Shop
            ' becomes Shop_log. A log file with any other logical name yields an empty string.
            sqlBuilder.AppendLine(" AND name = " & Utility.SqlHelper.GetSqlCharForString(database & "_log"))

            Try

                If SystemContext.LoginUserID Is Nothing Then
                    ConnectionUtility.SetSqlServerProperty()
                    ConnectionUtility.SetSqlServerPropertyAlone()
                End If

                query = Byd.Connection.DataAccess.GetInstance().CreatePreparedQuery(sqlBuilder.ToString())
                row = query.GetFirstRow()

                If row IsNot Nothing Then
                    SqlServerDBLogPath = row("physical_name").ToString.Trim
                End If

            Catch ex As Exception
                Throw ex
            Finally
                If query IsNot Nothing Then
                    query.Dispose()
                End If
            End Try

        End Function

        ''' <summary>
        ''' SqlServerバージョン情報取得処理
        ''' </summary>
        ''' <remarks></remarks>
        Public Shared Function SqlServerVersion() As String

            Dim row As DataRow = Nothing
            Dim version As String = String.Empty
            Dim sql As New System.Text.StringBuilder()
            Dim query As Byd.Connection.PreparedQuery = Nothing
            sql.AppendLine(" SELECT              ")
            ' @@version is aliased Expr1 so the column can be read by that name below.
            sql.AppendLine(" @@version           ")
            sql.AppendLine(" AS Expr1            ")


            Try
                ' Unlike the two path lookups, this method sets no connection properties. A SQL
                ' Server connection must already be configured before it is called.
                query = Byd.Connection.DataAccess.GetInstance().CreatePreparedQuery(sql.ToString())
                row = query.GetFirstRow()
                If row IsNot Nothing Then
                    version = row("Expr1").ToString.Trim()
                End If

            Catch ex As Exception
                Throw ex
            Finally
                If query IsNot Nothing Then
                    query.Dispose()
                End If
            End Try

            Return version

        End Function

        ''' <summary>
        ''' The numeric values match the db_sbt codes decoded in OutputSysInfo: 0 is Access (Mdb)
        ''' and 1 is SQL Server.
        ''' </summary>
        Public Enum SqlType
            ''' <summary>
            ''' Mdb
            ''' </summary>
            ''' <remarks></remarks>
            Mdb = 0

            ''' <summary>
            ''' SqlServer
            ''' </summary>
            ''' <remarks></remarks>
            SqlServer = 1
        End Enum

        ''' <summary>
        ''' CPUモード定義
        ''' </summary>
        ''' <remarks></remarks>
        Public Structure CPUMode

            ''' <summary>
            ''' x86
            ''' </summary>
            ''' <remarks></remarks>
            Public Shared CPUMode_X86 As String = "x86"

            ''' <summary>
            ''' x64
            ''' </summary>
            ''' <remarks></remarks>
            Public Shared CPUMode_X64 As String = "x64"

        End Structure

    End Class

End Namespace
