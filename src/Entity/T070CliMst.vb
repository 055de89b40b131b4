Imports System.Text
Imports Byd.Connection
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Utility
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Configuration

Namespace Entity
    ''' <summary>
    ''' Shared data access for T070CliMst. Every statement is limited to SystemContext.ComMemberID
    ''' and ComPcID, plus a user or group filter whose shape depends on SystemContext.CommonCust.
    ''' All readers, InsertData and UpdateData must apply the same scope rule. Otherwise rows
    ''' written by one method cannot be found by the others.
    ''' </summary>
    Public Class T070CliMst

        ''' <summary>
        ''' 条件に一致する得意先の情報を取得します。
        ''' </summary>
        Public Shared Function FindByPrimaryKey(ByVal kokyaku_long_seq As String) As DataTable

            ' String.Empty makes the two-argument form skip the kokyaku_otodoke_sbt filter, so
            ' only the sequence number and scope decide the match.
            Return FindByPrimaryKey(kokyaku_long_seq, String.Empty)

        End Function

        ''' <summary>
        ''' 条件に一致する得意先の情報を取得します。
        ''' </summary>
        Public Shared Function FindByPrimaryKey(ByVal kokyaku_long_seq As String, ByVal kokyaku_otodoke_sbt As String) As DataTable

            ' SELECT * returns the raw columns. Unlike the other readers it applies no rtrim and
            ' no del_kbn test, so stored padding and rows marked deleted both come through.
            Dim resultDtl As New DataTable
            ' Declared before the Try so that the Finally block can still reach it, since a
            ' variable declared inside the Try would be out of scope there.
            Dim preparedQuery As PreparedQuery = Nothing
            ' The statement is built as plain text. AppendLine ends each piece with a line break,
            ' which SQL reads as whitespace, so the padding inside the literals only lines up the
            ' text and does not change the statement.
            Dim sql As New StringBuilder

            ' No rtrim and no aliases are used, so the result columns carry the table's own names
            ' and unaltered values. Code that reads this result by column name depends on the
            ' table definition rather than on an alias list kept in this class.
            sql.AppendLine(" SELECT              ")
            ' The star also brings back the scope columns, del_kbn and the registration and update
            ' stamps. The aliased readers leave those columns out.
            sql.AppendLine(" *                   ")
            sql.AppendLine(" FROM                ")
            sql.AppendLine(" T070CliMst          ")
            ' 1 = 1 is true for every row. It lets each later condition, fixed or optional, be
            ' written as AND without tracking whether it is the first one.
            sql.AppendLine(" WHERE 1 = 1         ")
            ' Scope begins with the member ID from SystemContext, the same value InsertData writes
            ' into com_member_id for a new row.
            sql.AppendLine(" AND com_member_id = " & SqlHelper.GetSqlCharForString(SystemContext.ComMemberID))
            ' The PC ID narrows the scope further. A row written under another com_pc_id stays
            ' invisible here even when the member ID is the same.
            sql.AppendLine(" AND com_pc_id = " & SqlHelper.GetSqlCharForString(SystemContext.ComPcID))

            '共通得意先の場合はPCの共通情報とする
            If SystemContext.CommonCust = 0 Then
                ' Under CommonCust 0 rows belong to one user: login_group_id must hold the single
                ' space InsertData writes, and login_user_id must match the current user. Any
                ' other CommonCust value matches on login_group_id alone, so every user of that
                ' group sees the same rows.
                sql.AppendLine(" AND login_group_id = " & SqlHelper.GetSqlCharForString(Space(1)))
                ' The user comes from SystemContext, and FindByPrimaryKey has no parameter to
                ' override it. Unlike the Branch and ByID readers, it can reach only the current
                ' login's own rows in this mode.
                sql.AppendLine(" AND login_user_id = " & SqlHelper.GetSqlCharForString(SystemContext.LoginUserID))
            Else
                ' In group mode login_user_id is not tested. Example: rows stored with
                ' login_group_id G by users U1 and U2 both match when SystemContext.LoginGroupID
                ' is G.
                sql.AppendLine(" AND login_group_id = " & SqlHelper.GetSqlCharForString(SystemContext.LoginGroupID))
            End If

            ' Exact match on the sequence number that InsertData returns.
            sql.AppendLine(" AND kokyaku_long_seq = " & SqlHelper.GetSqlCharForString(kokyaku_long_seq))

            ' Callers must pass String.Empty, not Nothing, to skip this filter, because calling
            ' Equals on Nothing throws. A non-empty value must equal the stored
            ' kokyaku_otodoke_sbt exactly.
            If Not kokyaku_otodoke_sbt.Equals(String.Empty) Then
                ' Example: FindByPrimaryKey(seq, "1") keeps the row only if kokyaku_otodoke_sbt
                ' holds "1". Rows from InsertData do, because it stores "1" in that column. The
                ' stored value is compared as is, without a trim.
                sql.AppendLine(" AND kokyaku_otodoke_sbt = " & SqlHelper.GetSqlCharForString(kokyaku_otodoke_sbt))
            End If

            ' Only running the statement sits inside the Try. Anything thrown while the text is
            ' built, such as calling Equals on a Nothing filter, leaves the method before
            ' preparedQuery exists.
            Try
                ' Runs on the shared DataAccess.GetInstance.
                preparedQuery = DataAccess.GetInstance.CreatePreparedQuery(sql.ToString)
                ' resultDtl is created with New before the query runs, and it is the object handed
                ' back. A caller that needs to know whether anything matched looks at its rows.
                preparedQuery.Fill(resultDtl)

                ' The Return sits inside the Try, so the Finally block still runs and disposes
                ' preparedQuery before the caller receives resultDtl.
                Return resultDtl

            Catch ex As Exception
                ' The Catch only rethrows. The exception reaches the caller after Finally has
                ' disposed the query.
                Throw ex
            Finally
                ' preparedQuery is still Nothing if CreatePreparedQuery threw, so the check keeps
                ' Finally from masking the original exception.
                If preparedQuery IsNot Nothing Then
                    ' resultDtl was created by this method, not by preparedQuery, and is returned
                    ' after this Dispose, so the caller keeps the filled table.
                    preparedQuery.Dispose()
                End If
            End Try

        End Function

        ''' <summary>
        ''' 得意先の一覧情報を取得します。
        ''' </summary>
        Public Shared Function GetKokyakuList(ByVal kokyaku_nm As String _
                                            , ByVal kokyaku_tel As String _
                                            , ByVal kokyaku_key_cd As String _
                                            , ByVal kokyaku_biko As String _
                                            , ByVal kokyaku_biko2 As String _
                                            , ByVal selkokyaku_nm As String _
                                            , ByVal selkokyaku_tel As String _
                                            , ByVal selkokyaku_key_cd As String _
                                            , ByVal selkokyaku_biko As String _
                                            , ByVal sbt As String _
                                            , ByVal mode_start As Boolean) As DataTable

            ' Forwards with three empty saki_ values. The full overload accepts those parameters
            ' but leaves them out of its statement, so both overloads return the same rows for the
            ' same remaining arguments.
            Return GetKokyakuList(kokyaku_nm _
                                , kokyaku_tel _
                                , kokyaku_key_cd _
                                , kokyaku_biko _
                                , kokyaku_biko2 _
                                , selkokyaku_nm _
                                , selkokyaku_tel _
                                , selkokyaku_key_cd _
                                , selkokyaku_biko _
                                , sbt _
                                , "" _
                                , "" _
                                , "" _
                                , mode_start)
        End Function

        ''' <summary>
        ''' 得意先の一覧情報を取得します。
        ''' </summary>
        Public Shared Function GetKokyakuList(ByVal kokyaku_nm As String _
                                            , ByVal kokyaku_tel As String _
                                            , ByVal kokyaku_key_cd As String _
                                            , ByVal kokyaku_biko As String _
                                            , ByVal kokyaku_biko2 As String _
                                            , ByVal selkokyaku_nm As String _
                                            , ByVal selkokyaku_tel As String _
                                            , ByVal selkokyaku_key_cd As String _
                                            , ByVal selkokyaku_biko As String _
                                            , ByVal sbt As String _
                                            , ByVal saki_com_member_id As String _
                                            , ByVal saki_com_pc_id As String _
                                            , ByVal saki_login_user_id As String _
                                            , ByVal mode_start As Boolean) As DataTable

            ' Builds a list search over live rows in the current member and PC scope. Each
            ' non-empty filter adds an AND, so the filters narrow together. An empty filter string
            ' adds nothing. Nothing behaves the same, because VB compares Nothing as equal to ""
            ' with <>. The saki_ parameters take no part in the statement.
            Dim resultDtl As New DataTable
            ' Declared before the Try for the Finally block. The long statement below is only
            ' built there; just its execution is guarded.
            Dim preparedQuery As PreparedQuery = Nothing
            ' Unlike FindByPrimaryKey, this statement lists and aliases its columns. The order in
            ' which pieces are appended becomes the order of the select list.
            Dim sql As New StringBuilder
            ' s_space is built once from String.Empty and reused as the fallback in each
            ' NvlFunction call. It is not the Space(1) literal used for login_group_id, so the two
            ' are different values.
            Dim s_space As String = SqlHelper.GetSqlCharForString(String.Empty)

            '---- SQL文作成 start----
            If mode_start = True Then
                ' With mode_start only the first 50 rows in ORDER BY order come back. The full
                ' result needs mode_start False.
                sql.AppendLine(" SELECT TOP 50       ")
            Else
                ' mode_start False takes this branch. Every row the filters allow comes back, in
                ' ORDER BY order.
                sql.AppendLine(" SELECT              ")
            End If

            ' Every column in these concatenations goes through NvlFunction with s_space as the
            ' fallback. With string + in SQL, one NULL part can turn the whole value NULL, so any
            ' column added to these sums needs the same wrapping.
            sql.AppendLine(" " _
                   & SqlHelper.NvlFunction("MK.kokyaku1_nm", s_space) _
                   & " + " _
                   & SqlHelper.NvlFunction("MK.kokyaku2_nm", s_space) _
                   & " AS kokyaku_nm")
            ' kokyaku_adr joins the three address parts with no separator between them. Example:
            ' adr1 "X", adr2 NULL and adr3 "Z" give X, then the s_space fallback, then Z, rather
            ' than a NULL for the whole column.
            sql.AppendLine(" ," _
                   & SqlHelper.NvlFunction("MK.kokyaku_adr1", s_space) _
                   & " + " _
                   & SqlHelper.NvlFunction("MK.kokyaku_adr2", s_space) _
                   & " + " _
                   & SqlHelper.NvlFunction("MK.kokyaku_adr3", s_space) _
                   & " AS kokyaku_adr")
            ' The remark sum is spread over one AppendLine and two Append calls. The alias comes
            ' only after biko10, and the next AppendLine begins with a comma that closes this
            ' column. The pieces must stay in this order, or the select list breaks.
            sql.AppendLine(" ," _
                   & SqlHelper.NvlFunction("MK.kokyaku_biko01", s_space) _
                   & " + " _
                   & SqlHelper.NvlFunction("MK.kokyaku_biko02", s_space) _
                   & " + " _
                   & SqlHelper.NvlFunction("MK.kokyaku_biko03", s_space) _
                   & " + " _
                   & SqlHelper.NvlFunction("MK.kokyaku_biko04", s_space) _
                   & "")
            ' Append, unlike AppendLine, adds no line break. This piece begins with " + ", so it
            ' continues the same expression as the biko01 to biko04 part above it.
            sql.Append(" + " _
                   & SqlHelper.NvlFunction("MK.kokyaku_biko05", s_space) _
                   & " + " _
                   & SqlHelper.NvlFunction("MK.kokyaku_biko06", s_space) _
                   & " + " _
                   & SqlHelper.NvlFunction("MK.kokyaku_biko07", s_space) _
                   & " + " _
                   & SqlHelper.NvlFunction("MK.kokyaku_biko08", s_space) _
                   & "")
            ' The closing piece names the whole ten-part sum kokyaku_biko. No line break follows
            ' the alias, so the next piece has to begin with a space or a comma, as it does.
            sql.Append(" + " _
                   & SqlHelper.NvlFunction("MK.kokyaku_biko09", s_space) _
                   & " + " _
                   & SqlHelper.NvlFunction("MK.kokyaku_biko10", s_space) _
                   & "  AS kokyaku_biko")
            '---以下手動に切り替え。2022BYD仕様変更対応 start----
            sql.AppendLine(" ,rtrim(MK.kokyaku_goirai_sbt)   as kokyaku_goirai_sbt  ")
            ' Each column is rtrimmed and aliased to its own name. ConvertDrToStructure reads rows
            ' by these names, so renaming an alias breaks it. The same list is repeated in the
            ' other readers and must be kept in step with ProductRow.
            sql.AppendLine(" ,rtrim(MK.kokyaku_otodoke_sbt)  as kokyaku_otodoke_sbt ")
            ' The three type flags come back rtrimmed, so a caller that compares them with "1" is
            ' not misled by padding in the stored value.
            sql.AppendLine(" ,rtrim(MK.kokyaku_syuka_sbt)    as kokyaku_syuka_sbt   ")
            ' kokyaku_long_seq holds the number InsertData obtains from T070Numbering.
            ' FindByPrimaryKey searches on this column.
            sql.AppendLine(" ,rtrim(MK.kokyaku_long_seq)     as kokyaku_long_seq    ")
            ' kokyaku1_nm appears twice in the result. It is untrimmed inside the joined
            ' kokyaku_nm and trimmed here on its own, so the two can differ in trailing spaces.
            sql.AppendLine(" ,rtrim(MK.kokyaku1_nm)          as kokyaku1_nm         ")
            sql.AppendLine(" ,rtrim(MK.kokyaku2_nm)          as kokyaku2_nm         ")
            sql.AppendLine(" ,rtrim(MK.kokyakukana1_kn)      as kokyakukana1_kn     ")
            sql.AppendLine(" ,rtrim(MK.kokyakukana2_kn)      as kokyakukana2_kn     ")
            sql.AppendLine(" ,rtrim(MK.keisho_kbn)           as keisho_kbn          ")
            sql.AppendLine(" ,rtrim(MK.kokyaku_adr1)         as kokyaku_adr1        ")
            sql.AppendLine(" ,rtrim(MK.kokyaku_adr2)         as kokyaku_adr2        ")
            sql.AppendLine(" ,rtrim(MK.kokyaku_adr3)         as kokyaku_adr3        ")
            ' The phone is trimmed here. GetKokyakuDataByTel applies the same trim in its WHERE,
            ' so a value read here and passed back there compares equal.
            sql.AppendLine(" ,rtrim(MK.kokyaku_tel)          as kokyaku_tel         ")
            sql.AppendLine(" ,rtrim(MK.kokyaku_zip)          as kokyaku_zip         ")
            ' kokyaku_intel and kokyaku_fax are read by this class, but neither InsertData nor
            ' UpdateData writes them, so their values come from outside this class.
            sql.AppendLine(" ,rtrim(MK.kokyaku_intel)        as kokyaku_intel       ")
            sql.AppendLine(" ,rtrim(MK.kokyaku_fax)          as kokyaku_fax         ")
            sql.AppendLine(" ,rtrim(MK.kokyaku_jis)          as kokyaku_jis         ")
            ' kiji1 and kiji2 are trimmed in this list. GetKokyakuKijiData returns the same two
            ' columns untrimmed.
            sql.AppendLine(" ,rtrim(MK.kiji1)                as kiji1               ")
            sql.AppendLine(" ,rtrim(MK.kiji2)                as kiji2               ")
            ' No insert or update in this class sets yubin_sbt through print_no. From this class's
            ' side they are read-only.
            sql.AppendLine(" ,rtrim(MK.yubin_sbt)            as yubin_sbt           ")
            sql.AppendLine(" ,rtrim(MK.horei_sbt)            as horei_sbt           ")
            sql.AppendLine(" ,rtrim(MK.motochaku_sbt)        as motochaku_sbt       ")
            sql.AppendLine(" ,rtrim(MK.daibiki_sbt)          as daibiki_sbt         ")
            ' print_no is trimmed like the text columns and ends up in a String field of
            ' ProductRow, not a number.
            sql.AppendLine(" ,rtrim(MK.print_no)             as print_no            ")
            ' The two pairs of mail address and mail type are among the sixteen columns that
            ' InsertData and UpdateData take from dr.
            sql.AppendLine(" ,rtrim(MK.mail1_adr)            as mail1_adr           ")
            sql.AppendLine(" ,rtrim(MK.mail1_sbt)            as mail1_sbt           ")
            sql.AppendLine(" ,rtrim(MK.mail2_adr)            as mail2_adr           ")
            sql.AppendLine(" ,rtrim(MK.mail2_sbt)            as mail2_sbt           ")
            ' The key is returned trimmed. GetKokyakuData and the other single-key readers compare
            ' the stored kokyaku_key_cd with = and no trim.
            sql.AppendLine(" ,rtrim(MK.kokyaku_key_cd)       as kokyaku_key_cd      ")
            sql.AppendLine(" ,rtrim(MK.todokehagaki_kbn)     as todokehagaki_kbn    ")
            sql.AppendLine(" ,rtrim(MK.todokemail_kbn)       as todokemail_kbn      ")
            sql.AppendLine(" ,rtrim(MK.haitatsumail_kbn)     as haitatsumail_kbn    ")
            sql.AppendLine(" ,rtrim(MK.saihaitatsumail_kbn)  as saihaitatsumail_kbn ")
            sql.AppendLine(" ,rtrim(MK.kyokudomemail_kbn)    as kyokudomemail_kbn   ")
            sql.AppendLine(" ,rtrim(MK.niokurishiji_kbn)     as niokurishiji_kbn    ")
            sql.AppendLine(" ,rtrim(MK.haitatsujikan_kbn)    as haitatsujikan_kbn   ")
            sql.AppendLine(" ,rtrim(MK.syukajikan_kbn)       as syukajikan_kbn      ")
            sql.AppendLine(" ,rtrim(MK.haitatsudome_kbn)     as haitatsudome_kbn    ")
            sql.AppendLine(" ,rtrim(MK.kyokudome_kbn)        as kyokudome_kbn       ")
            ' The saki_ columns are returned for each row. The saki_ parameters of this method do
            ' not filter on them.
            sql.AppendLine(" ,rtrim(MK.saki_com_member_id)   as saki_com_member_id  ")
            sql.AppendLine(" ,rtrim(MK.saki_com_pc_id)       as saki_com_pc_id      ")
            sql.AppendLine(" ,rtrim(MK.saki_login_user_id)   as saki_login_user_id  ")
            ' The ten remark columns come back one by one as well as joined in kokyaku_biko, so a
            ' caller can show either the sum or a single part.
            sql.AppendLine(" ,rtrim(MK.kokyaku_biko01)       as kokyaku_biko01      ")
            sql.AppendLine(" ,rtrim(MK.kokyaku_biko02)       as kokyaku_biko02      ")
            sql.AppendLine(" ,rtrim(MK.kokyaku_biko03)       as kokyaku_biko03      ")
            sql.AppendLine(" ,rtrim(MK.kokyaku_biko04)       as kokyaku_biko04      ")
            sql.AppendLine(" ,rtrim(MK.kokyaku_biko05)       as kokyaku_biko05      ")
            sql.AppendLine(" ,rtrim(MK.kokyaku_biko06)       as kokyaku_biko06      ")
            sql.AppendLine(" ,rtrim(MK.kokyaku_biko07)       as kokyaku_biko07      ")
            sql.AppendLine(" ,rtrim(MK.kokyaku_biko08)       as kokyaku_biko08      ")
            sql.AppendLine(" ,rtrim(MK.kokyaku_biko09)       as kokyaku_biko09      ")
            ' This is the last select item, and FROM follows directly. A column added after it
            ' needs its own leading comma, like the lines above.
            sql.AppendLine(" ,rtrim(MK.kokyaku_biko10)       as kokyaku_biko10      ")
            '---以上手動に切り替え。2022BYD仕様変更対応 end----
            sql.AppendLine(" FROM                ")
            ' MK is the alias used by the select list, the scope test, the name, phone and key
            ' filters, and ORDER BY. The remark filters further down name their columns without
            ' it.
            sql.AppendLine(" T070CliMst  AS MK   ")
            sql.AppendLine(" WHERE 1 = 1         ")
            ' Every reader of this class takes the member and PC scope from SystemContext, and so
            ' does this one.
            sql.AppendLine(" AND MK.com_member_id = " & SqlHelper.GetSqlCharForString(SystemContext.ComMemberID))
            ' These two conditions also appear in UpdateData's WHERE and match the values
            ' InsertData writes. They are the part of the scope that no argument can change.
            sql.AppendLine(" AND MK.com_pc_id = " & SqlHelper.GetSqlCharForString(SystemContext.ComPcID))

            If SystemContext.CommonCust = 0 Then
                ' Space(1) is a string of one blank. Rows stored in user mode carry exactly that
                ' in login_group_id, so this test leaves out rows stored under a real group ID.
                sql.AppendLine(" AND MK.login_group_id = " & SqlHelper.GetSqlCharForString(Space(1)))
                ' In user mode each login sees its own rows. Two users on the same member and PC
                ' get separate lists.
                sql.AppendLine(" AND MK.login_user_id = " & SqlHelper.GetSqlCharForString(SystemContext.LoginUserID))
            Else
                ' In group mode the row's login_group_id must equal SystemContext.LoginGroupID.
                ' Rows stored in user mode carry a single blank there instead.
                sql.AppendLine(" AND MK.login_group_id = " & SqlHelper.GetSqlCharForString(SystemContext.LoginGroupID))
            End If

            ' The name filter matches against kokyaku1_nm and kokyaku2_nm joined, so a term may
            ' span both parts. selkokyaku_nm "1" is a prefix match and "2" is a contains match.
            ' Any other value compares the bare term with LIKE, which acts as an exact match
            ' unless the term itself holds % or _. Example: "ABC" with mode "1" becomes the
            ' pattern ABC%, and with mode "2" becomes %ABC%.
            If kokyaku_nm <> "" Then
                ' walkingcust starts as the bare term, but every branch of the Select below
                ' replaces it with a literal. Only the literal form reaches the statement.
                Dim walkingcust As String = kokyaku_nm

                Select Case selkokyaku_nm
                    Case "1"
                        ' Prefix mode: "Ya" becomes Ya%. This matches names that start with Ya,
                        ' including one whose kokyaku1_nm is exactly Ya and whose rest lies in
                        ' kokyaku2_nm.
                        walkingcust = SqlHelper.GetSqlCharForString(kokyaku_nm + "%")
                    Case "2"
                        walkingcust = SqlHelper.GetSqlCharForString("%" + kokyaku_nm + "%")
                    Case Else
                        ' This branch covers selkokyaku_nm values such as "0", "" or Nothing. The
                        ' term is the whole pattern, so a plain term matches only a joined name
                        ' equal to it.
                        walkingcust = SqlHelper.GetSqlCharForString(kokyaku_nm)
                End Select
                ' The joined value in this condition is not trimmed, unlike the ORDER BY key.
                ' Trailing spaces stored in kokyaku1_nm stay between the two parts when the
                ' pattern is compared.
                sql.AppendLine(" AND " _
                       & SqlHelper.NvlFunction("MK.kokyaku1_nm", s_space) _
                       & " + " _
                       & SqlHelper.NvlFunction("MK.kokyaku2_nm", s_space) _
                       & " LIKE " _
                       & walkingcust)
            End If

            ' Phone filter, with the same match modes as the name filter: "1" prefix, "2"
            ' contains, anything else the bare term with LIKE.
            If kokyaku_tel <> "" Then
                ' The branches below build the literal from kokyaku_tel_w rather than from
                ' kokyaku_tel. At that point both hold the same text.
                Dim kokyaku_tel_w As String = kokyaku_tel

                Select Case selkokyaku_tel
                    Case "1"
                        ' Example: "012" with mode "1" becomes 012%, so any stored phone starting
                        ' with 012 matches.
                        kokyaku_tel_w = SqlHelper.GetSqlCharForString(kokyaku_tel_w + "%")
                    Case "2"
                        kokyaku_tel_w = SqlHelper.GetSqlCharForString("%" + kokyaku_tel_w + "%")
                    Case Else
                        kokyaku_tel_w = SqlHelper.GetSqlCharForString(kokyaku_tel_w)
                End Select
                ' The stored phone is compared as is, without the trim and NULL handling of
                ' GetKokyakuDataByTel. A NULL phone makes this LIKE unknown, so that row drops out
                ' whenever a phone term is given.
                sql.AppendLine(" AND MK.kokyaku_tel LIKE " & kokyaku_tel_w)
            End If

            ' Key code filter, with the same match modes as the name filter. It uses LIKE even in
            ' the default mode, unlike the exact = used by the single-key readers.
            If kokyaku_key_cd <> "" Then
                ' The key uses the same three-way choice as the name: prefix, contains, or the
                ' bare term as the whole pattern.
                Dim kokyaku_key_cd_w As String = kokyaku_key_cd

                Select Case selkokyaku_key_cd
                    Case "1"
                        ' Example: "K1" with mode "1" gives K1%, so K1, K10 and K1A all match.
                        kokyaku_key_cd_w = SqlHelper.GetSqlCharForString(kokyaku_key_cd + "%")
                    Case "2"
                        kokyaku_key_cd_w = SqlHelper.GetSqlCharForString("%" + kokyaku_key_cd + "%")
                    Case Else
                        kokyaku_key_cd_w = SqlHelper.GetSqlCharForString(kokyaku_key_cd)
                End Select
                ' A NULL kokyaku_key_cd makes this LIKE unknown. Rows without a key drop out
                ' whenever a key term is given.
                sql.AppendLine(" AND MK.kokyaku_key_cd LIKE " & kokyaku_key_cd_w)
            End If

            ' Remark search differs from the name, phone and key filters. For any selkokyaku_biko
            ' other than "1" or "2", the term is still wrapped as %term%, so the default here is
            ' contains rather than exact. Example: "AB" with mode "0" gives the pattern %AB%, and
            ' with mode "1" gives AB%.
            If kokyaku_biko <> "" Then
                ' The pre-wrapped %term% value is used only by Case Else. Modes "1" and "2" build
                ' their literal again from the bare kokyaku_biko.
                Dim kokyaku_biko_w As String = "%" + kokyaku_biko + "%"

                Select Case selkokyaku_biko
                    Case "1"
                        ' In prefix mode the term must open at least one of the ten remark
                        ' columns.
                        kokyaku_biko_w = SqlHelper.GetSqlCharForString(kokyaku_biko + "%")
                    Case "2"
                        ' Mode "2" gives the same %term% pattern as the Case Else path, so for
                        ' remarks, mode "2" and the default behave alike.
                        kokyaku_biko_w = SqlHelper.GetSqlCharForString("%" + kokyaku_biko + "%")
                    Case Else
                        ' The value passed here already carries both % signs from its declaration
                        ' above.
                        kokyaku_biko_w = SqlHelper.GetSqlCharForString(kokyaku_biko_w)
                End Select
                ' The ten remark columns are ORed, so the term may appear in any one of them. The
                ' parentheses keep that OR from escaping the surrounding ANDs. Without them the
                ' scope filters would no longer apply to the later alternatives.
                sql.AppendLine(" AND (")
                ' The remark columns are named without the MK. prefix. With one table in FROM,
                ' they refer to the same columns as the aliased ones.
                sql.AppendLine("kokyaku_biko01 LIKE " & kokyaku_biko_w)
                sql.AppendLine("OR kokyaku_biko02 LIKE " & kokyaku_biko_w)
                sql.AppendLine("OR kokyaku_biko03 LIKE " & kokyaku_biko_w)
                sql.AppendLine("OR kokyaku_biko04 LIKE " & kokyaku_biko_w)
                sql.AppendLine("OR kokyaku_biko05 LIKE " & kokyaku_biko_w)
                sql.AppendLine("OR kokyaku_biko06 LIKE " & kokyaku_biko_w)
                sql.AppendLine("OR kokyaku_biko07 LIKE " & kokyaku_biko_w)
                sql.AppendLine("OR kokyaku_biko08 LIKE " & kokyaku_biko_w)
                sql.AppendLine("OR kokyaku_biko09 LIKE " & kokyaku_biko_w)
                ' kokyaku_biko10 is the last alternative. A NULL remark column fails only its own
                ' LIKE, and the other columns can still match.
                sql.AppendLine("OR kokyaku_biko10 LIKE " & kokyaku_biko_w)
                ' This closes the OR group. It must stay paired with the AND ( that opened it.
                sql.AppendLine(")")
            End If

            ' The second remark term uses the same selkokyaku_biko mode as the first and adds its
            ' own parenthesized group. A row must therefore hold both terms, each in any of the
            ' ten remark columns, though both may sit in the same column.
            If kokyaku_biko2 <> "" Then
                ' The second term is pre-wrapped the same way, and again only Case Else uses the
                ' wrapped form.
                Dim kokyaku_biko2_w As String = "%" + kokyaku_biko2 + "%"

                Select Case selkokyaku_biko
                    Case "1"
                        ' Example: terms "AB" and "CD" in mode "1" need one remark column starting
                        ' with AB and one starting with CD. Here these must be two different
                        ' columns.
                        kokyaku_biko2_w = SqlHelper.GetSqlCharForString(kokyaku_biko2 + "%")
                    Case "2"
                        kokyaku_biko2_w = SqlHelper.GetSqlCharForString("%" + kokyaku_biko2 + "%")
                    Case Else
                        kokyaku_biko2_w = SqlHelper.GetSqlCharForString(kokyaku_biko2_w)
                End Select
                ' The second OR group joins the first with AND, so a second remark term can only
                ' narrow the result.
                sql.AppendLine(" AND (")
                sql.AppendLine("kokyaku_biko01 LIKE " & kokyaku_biko2_w)
                sql.AppendLine("OR kokyaku_biko02 LIKE " & kokyaku_biko2_w)
                sql.AppendLine("OR kokyaku_biko03 LIKE " & kokyaku_biko2_w)
                sql.AppendLine("OR kokyaku_biko04 LIKE " & kokyaku_biko2_w)
                sql.AppendLine("OR kokyaku_biko05 LIKE " & kokyaku_biko2_w)
                sql.AppendLine("OR kokyaku_biko06 LIKE " & kokyaku_biko2_w)
                sql.AppendLine("OR kokyaku_biko07 LIKE " & kokyaku_biko2_w)
                sql.AppendLine("OR kokyaku_biko08 LIKE " & kokyaku_biko2_w)
                sql.AppendLine("OR kokyaku_biko09 LIKE " & kokyaku_biko2_w)
                sql.AppendLine("OR kokyaku_biko10 LIKE " & kokyaku_biko2_w)
                sql.AppendLine(")")
            End If
            ' sbt "0" means no type filter. "1", "2" and "3" require the goirai, otodoke or syuka
            ' flag to be '1'. Any other value also adds nothing.
            If sbt <> "0" Then
                Dim sbt_w As String = sbt
                Select Case sbt
                    Case "1"
                        ' The flag is compared with a fixed '1' literal. sbt picks which flag
                        ' column is tested, never the value it is tested against.
                        sql.AppendLine(" AND MK.kokyaku_goirai_sbt = '1' ")
                    Case "2"
                        sql.AppendLine(" AND MK.kokyaku_otodoke_sbt = '1' ")
                    Case "3"
                        sql.AppendLine(" AND MK.kokyaku_syuka_sbt = '1' ")
                End Select
            End If

            ' Only rows with del_kbn '0' are listed. InsertData and UpdateData both write that
            ' value.
            sql.AppendLine("AND MK.del_kbn = '0'")

            ' Sort order: trimmed full name, then zip, then trimmed full address, then
            ' com_member_id. Each part is wrapped the same way as in the select list, so a NULL
            ' name part does not blank the sort key.
            sql.AppendLine(" ORDER BY  RTRIM(" _
                           & SqlHelper.NvlFunction("MK.kokyaku1_nm", s_space) _
                           & ") + RTRIM(" _
                           & SqlHelper.NvlFunction("MK.kokyaku2_nm", s_space) _
                           & ")  ")
            ' Zip is the second sort key and is used untrimmed, unlike the name and address keys
            ' on either side of it.
            sql.AppendLine(" , MK.kokyaku_zip                                         ")
            ' In the address key each part is trimmed before joining, so "A " plus "B" sorts as
            ' AB. The kokyaku_adr column in the result keeps the padding.
            sql.AppendLine(" , RTRIM(" _
                & SqlHelper.NvlFunction("MK.kokyaku_adr1", s_space) _
                & ") + RTRIM(" _
                & SqlHelper.NvlFunction("MK.kokyaku_adr2", s_space) _
                & ") + RTRIM(" _
                & SqlHelper.NvlFunction("MK.kokyaku_adr3", s_space) _
                & ")  ")
            ' The WHERE fixes com_member_id to one value, so this last key separates no rows. Rows
            ' equal on name, zip and address come back in an order the database chooses.
            sql.AppendLine(" , MK.com_member_id                                         ")

            '---- SQL文作成 end----
            Try
                ' This search always runs on the shared DataAccess.GetInstance and cannot join a
                ' caller's DataAccess.
                preparedQuery = DataAccess.GetInstance.CreatePreparedQuery(sql.ToString)
                ' Fill runs the finished statement. With mode_start True it can add at most 50
                ' rows to resultDtl.
                preparedQuery.Fill(resultDtl)

                Return resultDtl

            Catch ex As Exception
                ' The Catch only rethrows, with no logging or wrapping, so the caller gets the
                ' exception object raised by the query.
                Throw ex
            Finally
                ' preparedQuery stays Nothing when CreatePreparedQuery throws, hence the check.
                ' Otherwise it is disposed on both success and failure.
                If preparedQuery IsNot Nothing Then
                    preparedQuery.Dispose()
                End If
            End Try

        End Function

        ''' <summary>
        ''' 得意先の一覧情報を取得します。
        ''' </summary>
        Public Shared Function GetBranchKokyakuList(ByVal kokyaku_nm As String _
                                            , ByVal kokyaku_tel As String _
                                            , ByVal kokyaku_key_cd As String _
                                            , ByVal kokyaku_biko As String _
                                            , ByVal kokyaku_biko2 As String _
                                            , ByVal selkokyaku_nm As String _
                                            , ByVal selkokyaku_tel As String _
                                            , ByVal selkokyaku_key_cd As String _
                                            , ByVal selkokyaku_biko As String _
                                            , ByVal sbt As String _
                                            , ByVal mode_start As Boolean _
                                            , ByVal Login_User As String _
                                            , ByVal Login_Group As String) As DataTable

            ' Forwards with empty saki_ values. The scope comes from Login_User and Login_Group.
            Return GetBranchKokyakuList(kokyaku_nm _
                                 , kokyaku_tel _
                                    , kokyaku_key_cd _
                                    , kokyaku_biko _
                                    , kokyaku_biko2 _
                                    , selkokyaku_nm _
                                    , selkokyaku_tel _
                                    , selkokyaku_key_cd _
                                    , selkokyaku_biko _
                                    , sbt _
                                    , "" _
                                    , "" _
                                    , "" _
                                    , mode_start _
                                    , Login_User _
                                    , Login_Group)
        End Function

        ''' <summary>
        ''' 得意先の一覧情報を取得します。
        ''' </summary>
        Public Shared Function GetBranchKokyakuList(ByVal kokyaku_nm As String _
                                            , ByVal kokyaku_tel As String _
                                            , ByVal kokyaku_key_cd As String _
                                            , ByVal kokyaku_biko As String _
                                            , ByVal kokyaku_biko2 As String _
                                            , ByVal selkokyaku_nm As String _
                                            , ByVal selkokyaku_tel As String _
                                            , ByVal selkokyaku_key_cd As String _
                                            , ByVal selkokyaku_biko As String _
                                            , ByVal sbt As String _
                                            , ByVal saki_com_member_id As String _
                                            , ByVal saki_com_pc_id As String _
                                            , ByVal saki_login_user_id As String _
                                            , ByVal mode_start As Boolean _
                                            , ByVal Login_User As String _
                                            , ByVal Login_Group As String) As DataTable

            ' Same search as GetKokyakuList, except that the user and group in the scope filter
            ' come from Login_User and Login_Group instead of SystemContext. com_member_id,
            ' com_pc_id and the CommonCust switch are still taken from SystemContext.
            Dim resultDtl As New DataTable
            Dim preparedQuery As PreparedQuery = Nothing
            Dim sql As New StringBuilder
            ' This is the same empty-string fallback literal as in GetKokyakuList. The joined
            ' columns, the name filter and ORDER BY all use it.
            Dim s_space As String = SqlHelper.GetSqlCharForString(String.Empty)

            '---- SQL文作成 start----
            If mode_start = True Then
                ' TOP 50 applies after the Login_User or Login_Group scope, so the 50 rows are the
                ' first of that user's or that group's list.
                sql.AppendLine(" SELECT TOP 50       ")
            Else
                sql.AppendLine(" SELECT              ")
            End If

            ' The joined name column is built as in GetKokyakuList, so a screen can bind either
            ' result the same way.
            sql.AppendLine(" " _
                   & SqlHelper.NvlFunction("MK.kokyaku1_nm", s_space) _
                   & " + " _
                   & SqlHelper.NvlFunction("MK.kokyaku2_nm", s_space) _
                   & " AS kokyaku_nm")
            sql.AppendLine(" ," _
                   & SqlHelper.NvlFunction("MK.kokyaku_adr1", s_space) _
                   & " + " _
                   & SqlHelper.NvlFunction("MK.kokyaku_adr2", s_space) _
                   & " + " _
                   & SqlHelper.NvlFunction("MK.kokyaku_adr3", s_space) _
                   & " AS kokyaku_adr")
            sql.AppendLine(" ," _
                   & SqlHelper.NvlFunction("MK.kokyaku_biko01", s_space) _
                   & " + " _
                   & SqlHelper.NvlFunction("MK.kokyaku_biko02", s_space) _
                   & " + " _
                   & SqlHelper.NvlFunction("MK.kokyaku_biko03", s_space) _
                   & " + " _
                   & SqlHelper.NvlFunction("MK.kokyaku_biko04", s_space) _
                   & "")
            sql.Append(" + " _
                   & SqlHelper.NvlFunction("MK.kokyaku_biko05", s_space) _
                   & " + " _
                   & SqlHelper.NvlFunction("MK.kokyaku_biko06", s_space) _
                   & " + " _
                   & SqlHelper.NvlFunction("MK.kokyaku_biko07", s_space) _
                   & " + " _
                   & SqlHelper.NvlFunction("MK.kokyaku_biko08", s_space) _
                   & "")
            sql.Append(" + " _
                   & SqlHelper.NvlFunction("MK.kokyaku_biko09", s_space) _
                   & " + " _
                   & SqlHelper.NvlFunction("MK.kokyaku_biko10", s_space) _
                   & "  AS kokyaku_biko")
            '---以下手動に切り替え。2022BYD仕様変更対応 start----
            sql.AppendLine(" ,rtrim(MK.kokyaku_goirai_sbt)   as kokyaku_goirai_sbt  ")
            ' The aliased block matches GetKokyakuList name for name, so ConvertDrToStructure
            ' accepts rows from either method.
            sql.AppendLine(" ,rtrim(MK.kokyaku_otodoke_sbt)  as kokyaku_otodoke_sbt ")
            sql.AppendLine(" ,rtrim(MK.kokyaku_syuka_sbt)    as kokyaku_syuka_sbt   ")
            sql.AppendLine(" ,rtrim(MK.kokyaku_long_seq)     as kokyaku_long_seq    ")
            sql.AppendLine(" ,rtrim(MK.kokyaku1_nm)          as kokyaku1_nm         ")
            sql.AppendLine(" ,rtrim(MK.kokyaku2_nm)          as kokyaku2_nm         ")
            sql.AppendLine(" ,rtrim(MK.kokyakukana1_kn)      as kokyakukana1_kn     ")
            sql.AppendLine(" ,rtrim(MK.kokyakukana2_kn)      as kokyakukana2_kn     ")
            sql.AppendLine(" ,rtrim(MK.keisho_kbn)           as keisho_kbn          ")
            sql.AppendLine(" ,rtrim(MK.kokyaku_adr1)         as kokyaku_adr1        ")
            sql.AppendLine(" ,rtrim(MK.kokyaku_adr2)         as kokyaku_adr2        ")
            sql.AppendLine(" ,rtrim(MK.kokyaku_adr3)         as kokyaku_adr3        ")
            sql.AppendLine(" ,rtrim(MK.kokyaku_tel)          as kokyaku_tel         ")
            sql.AppendLine(" ,rtrim(MK.kokyaku_zip)          as kokyaku_zip         ")
            sql.AppendLine(" ,rtrim(MK.kokyaku_intel)        as kokyaku_intel       ")
            sql.AppendLine(" ,rtrim(MK.kokyaku_fax)          as kokyaku_fax         ")
            sql.AppendLine(" ,rtrim(MK.kokyaku_jis)          as kokyaku_jis         ")
            sql.AppendLine(" ,rtrim(MK.kiji1)                as kiji1               ")
            sql.AppendLine(" ,rtrim(MK.kiji2)                as kiji2               ")
            sql.AppendLine(" ,rtrim(MK.yubin_sbt)            as yubin_sbt           ")
            sql.AppendLine(" ,rtrim(MK.horei_sbt)            as horei_sbt           ")
            sql.AppendLine(" ,rtrim(MK.motochaku_sbt)        as motochaku_sbt       ")
            sql.AppendLine(" ,rtrim(MK.daibiki_sbt)          as daibiki_sbt         ")
            sql.AppendLine(" ,rtrim(MK.print_no)             as print_no            ")
            sql.AppendLine(" ,rtrim(MK.mail1_adr)            as mail1_adr           ")
            sql.AppendLine(" ,rtrim(MK.mail1_sbt)            as mail1_sbt           ")
            sql.AppendLine(" ,rtrim(MK.mail2_adr)            as mail2_adr           ")
            sql.AppendLine(" ,rtrim(MK.mail2_sbt)            as mail2_sbt           ")
            sql.AppendLine(" ,rtrim(MK.kokyaku_key_cd)       as kokyaku_key_cd      ")
            sql.AppendLine(" ,rtrim(MK.todokehagaki_kbn)     as todokehagaki_kbn    ")
            sql.AppendLine(" ,rtrim(MK.todokemail_kbn)       as todokemail_kbn      ")
            sql.AppendLine(" ,rtrim(MK.haitatsumail_kbn)     as haitatsumail_kbn    ")
            sql.AppendLine(" ,rtrim(MK.saihaitatsumail_kbn)  as saihaitatsumail_kbn ")
            sql.AppendLine(" ,rtrim(MK.kyokudomemail_kbn)    as kyokudomemail_kbn   ")
            sql.AppendLine(" ,rtrim(MK.niokurishiji_kbn)     as niokurishiji_kbn    ")
            sql.AppendLine(" ,rtrim(MK.haitatsujikan_kbn)    as haitatsujikan_kbn   ")
            sql.AppendLine(" ,rtrim(MK.syukajikan_kbn)       as syukajikan_kbn      ")
            sql.AppendLine(" ,rtrim(MK.haitatsudome_kbn)     as haitatsudome_kbn    ")
            sql.AppendLine(" ,rtrim(MK.kyokudome_kbn)        as kyokudome_kbn       ")
            sql.AppendLine(" ,rtrim(MK.saki_com_member_id)   as saki_com_member_id  ")
            sql.AppendLine(" ,rtrim(MK.saki_com_pc_id)       as saki_com_pc_id      ")
            sql.AppendLine(" ,rtrim(MK.saki_login_user_id)   as saki_login_user_id  ")
            sql.AppendLine(" ,rtrim(MK.kokyaku_biko01)       as kokyaku_biko01      ")
            sql.AppendLine(" ,rtrim(MK.kokyaku_biko02)       as kokyaku_biko02      ")
            sql.AppendLine(" ,rtrim(MK.kokyaku_biko03)       as kokyaku_biko03      ")
            sql.AppendLine(" ,rtrim(MK.kokyaku_biko04)       as kokyaku_biko04      ")
            sql.AppendLine(" ,rtrim(MK.kokyaku_biko05)       as kokyaku_biko05      ")
            sql.AppendLine(" ,rtrim(MK.kokyaku_biko06)       as kokyaku_biko06      ")
            sql.AppendLine(" ,rtrim(MK.kokyaku_biko07)       as kokyaku_biko07      ")
            sql.AppendLine(" ,rtrim(MK.kokyaku_biko08)       as kokyaku_biko08      ")
            sql.AppendLine(" ,rtrim(MK.kokyaku_biko09)       as kokyaku_biko09      ")
            sql.AppendLine(" ,rtrim(MK.kokyaku_biko10)       as kokyaku_biko10      ")
            '---以上手動に切り替え。2022BYD仕様変更対応 end----
            sql.AppendLine(" FROM                ")
            sql.AppendLine(" T070CliMst  AS MK   ")
            sql.AppendLine(" WHERE 1 = 1         ")
            ' Member and PC stay fixed to SystemContext. Login_User and Login_Group can move the
            ' search between users or groups, but not between PCs.
            sql.AppendLine(" AND MK.com_member_id = " & SqlHelper.GetSqlCharForString(SystemContext.ComMemberID))
            sql.AppendLine(" AND MK.com_pc_id = " & SqlHelper.GetSqlCharForString(SystemContext.ComPcID))

            If SystemContext.CommonCust = 0 Then
                ' User mode still requires the single-blank group value. Login_Group plays no part
                ' in this branch, even when the caller passes one.
                sql.AppendLine(" AND MK.login_group_id = " & SqlHelper.GetSqlCharForString(Space(1)))
                ' Under CommonCust 0 the passed Login_User decides whose rows are returned, so a
                ' caller can list another user's rows on the same member and PC.
                sql.AppendLine(" AND MK.login_user_id = " & SqlHelper.GetSqlCharForString(Login_User))
            Else
                ' In the group mode only Login_Group matters, and Login_User is ignored.
                sql.AppendLine(" AND MK.login_group_id = " & SqlHelper.GetSqlCharForString(Login_Group))
            End If

            ' From here on, the filters, the type switch, the del_kbn test and ORDER BY repeat
            ' GetKokyakuList step for step. A change to one copy needs the same change in the
            ' other.
            If kokyaku_nm <> "" Then
                Dim walkingcust As String = kokyaku_nm

                Select Case selkokyaku_nm
                    Case "1"
                        walkingcust = SqlHelper.GetSqlCharForString(kokyaku_nm + "%")
                    Case "2"
                        walkingcust = SqlHelper.GetSqlCharForString("%" + kokyaku_nm + "%")
                    Case Else
                        walkingcust = SqlHelper.GetSqlCharForString(kokyaku_nm)
                End Select
                sql.AppendLine(" AND " _
                       & SqlHelper.NvlFunction("MK.kokyaku1_nm", s_space) _
                       & " + " _
                       & SqlHelper.NvlFunction("MK.kokyaku2_nm", s_space) _
                       & " LIKE " _
                       & walkingcust)
            End If

            If kokyaku_tel <> "" Then
                Dim kokyaku_tel_w As String = kokyaku_tel

                Select Case selkokyaku_tel
                    Case "1"
                        kokyaku_tel_w = SqlHelper.GetSqlCharForString(kokyaku_tel_w + "%")
                    Case "2"
                        kokyaku_tel_w = SqlHelper.GetSqlCharForString("%" + kokyaku_tel_w + "%")
                    Case Else
                        kokyaku_tel_w = SqlHelper.GetSqlCharForString(kokyaku_tel_w)
                End Select
                sql.AppendLine(" AND MK.kokyaku_tel LIKE " & kokyaku_tel_w)
            End If

            If kokyaku_key_cd <> "" Then
                Dim kokyaku_key_cd_w As String = kokyaku_key_cd

                Select Case selkokyaku_key_cd
                    Case "1"
                        kokyaku_key_cd_w = SqlHelper.GetSqlCharForString(kokyaku_key_cd + "%")
                    Case "2"
                        kokyaku_key_cd_w = SqlHelper.GetSqlCharForString("%" + kokyaku_key_cd + "%")
                    Case Else
                        kokyaku_key_cd_w = SqlHelper.GetSqlCharForString(kokyaku_key_cd)
                End Select
                sql.AppendLine(" AND MK.kokyaku_key_cd LIKE " & kokyaku_key_cd_w)
            End If

            ' Same remark rule as in GetKokyakuList: the default mode is contains, and both remark
            ' terms share selkokyaku_biko.
            If kokyaku_biko <> "" Then
                Dim kokyaku_biko_w As String = "%" + kokyaku_biko + "%"

                Select Case selkokyaku_biko
                    Case "1"
                        kokyaku_biko_w = SqlHelper.GetSqlCharForString(kokyaku_biko + "%")
                    Case "2"
                        kokyaku_biko_w = SqlHelper.GetSqlCharForString("%" + kokyaku_biko + "%")
                    Case Else
                        kokyaku_biko_w = SqlHelper.GetSqlCharForString(kokyaku_biko_w)
                End Select
                sql.AppendLine(" AND (")
                sql.AppendLine("kokyaku_biko01 LIKE " & kokyaku_biko_w)
                sql.AppendLine("OR kokyaku_biko02 LIKE " & kokyaku_biko_w)
                sql.AppendLine("OR kokyaku_biko03 LIKE " & kokyaku_biko_w)
                sql.AppendLine("OR kokyaku_biko04 LIKE " & kokyaku_biko_w)
                sql.AppendLine("OR kokyaku_biko05 LIKE " & kokyaku_biko_w)
                sql.AppendLine("OR kokyaku_biko06 LIKE " & kokyaku_biko_w)
                sql.AppendLine("OR kokyaku_biko07 LIKE " & kokyaku_biko_w)
                sql.AppendLine("OR kokyaku_biko08 LIKE " & kokyaku_biko_w)
                sql.AppendLine("OR kokyaku_biko09 LIKE " & kokyaku_biko_w)
                sql.AppendLine("OR kokyaku_biko10 LIKE " & kokyaku_biko_w)
                sql.AppendLine(")")
            End If

            If kokyaku_biko2 <> "" Then
                Dim kokyaku_biko2_w As String = "%" + kokyaku_biko2 + "%"

                Select Case selkokyaku_biko
                    Case "1"
                        kokyaku_biko2_w = SqlHelper.GetSqlCharForString(kokyaku_biko2 + "%")
                    Case "2"
                        kokyaku_biko2_w = SqlHelper.GetSqlCharForString("%" + kokyaku_biko2 + "%")
                    Case Else
                        kokyaku_biko2_w = SqlHelper.GetSqlCharForString(kokyaku_biko2_w)
                End Select
                sql.AppendLine(" AND (")
                sql.AppendLine("kokyaku_biko01 LIKE " & kokyaku_biko2_w)
                sql.AppendLine("OR kokyaku_biko02 LIKE " & kokyaku_biko2_w)
                sql.AppendLine("OR kokyaku_biko03 LIKE " & kokyaku_biko2_w)
                sql.AppendLine("OR kokyaku_biko04 LIKE " & kokyaku_biko2_w)
                sql.AppendLine("OR kokyaku_biko05 LIKE " & kokyaku_biko2_w)
                sql.AppendLine("OR kokyaku_biko06 LIKE " & kokyaku_biko2_w)
                sql.AppendLine("OR kokyaku_biko07 LIKE " & kokyaku_biko2_w)
                sql.AppendLine("OR kokyaku_biko08 LIKE " & kokyaku_biko2_w)
                sql.AppendLine("OR kokyaku_biko09 LIKE " & kokyaku_biko2_w)
                sql.AppendLine("OR kokyaku_biko10 LIKE " & kokyaku_biko2_w)
                sql.AppendLine(")")
            End If
            If sbt <> "0" Then
                Dim sbt_w As String = sbt
                Select Case sbt
                    Case "1"
                        sql.AppendLine(" AND MK.kokyaku_goirai_sbt = '1' ")
                    Case "2"
                        sql.AppendLine(" AND MK.kokyaku_otodoke_sbt = '1' ")
                    Case "3"
                        sql.AppendLine(" AND MK.kokyaku_syuka_sbt = '1' ")
                End Select
            End If

            ' Live rows only, as in GetKokyakuList.
            sql.AppendLine("AND MK.del_kbn = '0'")

            ' Sorting is by trimmed name, as in GetKokyakuList. Of the list searches, only
            ' GetKokyakuListByID sorts by kana.
            sql.AppendLine(" ORDER BY  RTRIM(" _
                           & SqlHelper.NvlFunction("MK.kokyaku1_nm", s_space) _
                           & ") + RTRIM(" _
                           & SqlHelper.NvlFunction("MK.kokyaku2_nm", s_space) _
                           & ")  ")
            sql.AppendLine(" , MK.kokyaku_zip                                         ")
            sql.AppendLine(" , RTRIM(" _
                & SqlHelper.NvlFunction("MK.kokyaku_adr1", s_space) _
                & ") + RTRIM(" _
                & SqlHelper.NvlFunction("MK.kokyaku_adr2", s_space) _
                & ") + RTRIM(" _
                & SqlHelper.NvlFunction("MK.kokyaku_adr3", s_space) _
                & ")  ")
            sql.AppendLine(" , MK.com_member_id                                         ")

            '---- SQL文作成 end----
            Try
                ' As in GetKokyakuList, there is no DataAccess parameter. This search always runs
                ' on DataAccess.GetInstance.
                preparedQuery = DataAccess.GetInstance.CreatePreparedQuery(sql.ToString)
                preparedQuery.Fill(resultDtl)

                Return resultDtl

            Catch ex As Exception
                Throw ex
            Finally
                If preparedQuery IsNot Nothing Then
                    preparedQuery.Dispose()
                End If
            End Try

        End Function

        ''' <summary>
        ''' 得意先の単一情報を取得します。
        ''' </summary>
        Public Shared Function GetBranchKokyakuByID(ByVal kokyaku_key_cd As String _
                                                  , ByVal Login_User As String _
                                                  , ByVal Login_Group As String _
                                                  , ByVal sbt As String _
                                                  , ByVal dAccess As DataAccess) As DataTable

            ' Returns live rows whose key code equals kokyaku_key_cd, scoped by the given
            ' Login_User or Login_Group. The result is a table: a key shared by several rows
            ' returns all of them, and no match gives zero rows.
            Dim resultDtl As New DataTable
            Dim preparedQuery As PreparedQuery = Nothing
            Dim sql As New StringBuilder

            '---- SQL文作成 start----

            sql.AppendLine(" SELECT              ")

            '---以下手動に切り替え。2022BYD仕様変更対応 start----
            sql.AppendLine(" rtrim(MK.kokyaku_goirai_sbt)   as kokyaku_goirai_sbt  ")
            sql.AppendLine(" ,rtrim(MK.kokyaku_otodoke_sbt)  as kokyaku_otodoke_sbt ")
            sql.AppendLine(" ,rtrim(MK.kokyaku_syuka_sbt)    as kokyaku_syuka_sbt   ")
            ' kokyaku_long_seq is included, so a caller can go from a key code found here to a
            ' FindByPrimaryKey lookup by sequence number.
            sql.AppendLine(" ,rtrim(MK.kokyaku_long_seq)     as kokyaku_long_seq    ")
            sql.AppendLine(" ,rtrim(MK.kokyaku1_nm)          as kokyaku1_nm         ")
            sql.AppendLine(" ,rtrim(MK.kokyaku2_nm)          as kokyaku2_nm         ")
            sql.AppendLine(" ,rtrim(MK.kokyakukana1_kn)      as kokyakukana1_kn     ")
            sql.AppendLine(" ,rtrim(MK.kokyakukana2_kn)      as kokyakukana2_kn     ")
            sql.AppendLine(" ,rtrim(MK.keisho_kbn)           as keisho_kbn          ")
            sql.AppendLine(" ,rtrim(MK.kokyaku_adr1)         as kokyaku_adr1        ")
            sql.AppendLine(" ,rtrim(MK.kokyaku_adr2)         as kokyaku_adr2        ")
            sql.AppendLine(" ,rtrim(MK.kokyaku_adr3)         as kokyaku_adr3        ")
            sql.AppendLine(" ,rtrim(MK.kokyaku_tel)          as kokyaku_tel         ")
            sql.AppendLine(" ,rtrim(MK.kokyaku_zip)          as kokyaku_zip         ")
            sql.AppendLine(" ,rtrim(MK.kokyaku_intel)        as kokyaku_intel       ")
            sql.AppendLine(" ,rtrim(MK.kokyaku_fax)          as kokyaku_fax         ")
            sql.AppendLine(" ,rtrim(MK.kokyaku_jis)          as kokyaku_jis         ")
            sql.AppendLine(" ,rtrim(MK.kiji1)                as kiji1               ")
            sql.AppendLine(" ,rtrim(MK.kiji2)                as kiji2               ")
            sql.AppendLine(" ,rtrim(MK.yubin_sbt)            as yubin_sbt           ")
            sql.AppendLine(" ,rtrim(MK.horei_sbt)            as horei_sbt           ")
            sql.AppendLine(" ,rtrim(MK.motochaku_sbt)        as motochaku_sbt       ")
            sql.AppendLine(" ,rtrim(MK.daibiki_sbt)          as daibiki_sbt         ")
            sql.AppendLine(" ,rtrim(MK.print_no)             as print_no            ")
            sql.AppendLine(" ,rtrim(MK.mail1_adr)            as mail1_adr           ")
            sql.AppendLine(" ,rtrim(MK.mail1_sbt)            as mail1_sbt           ")
            sql.AppendLine(" ,rtrim(MK.mail2_adr)            as mail2_adr           ")
            sql.AppendLine(" ,rtrim(MK.mail2_sbt)            as mail2_sbt           ")
            ' The key is returned trimmed, while the WHERE further down compares the untrimmed
            ' stored column.
            sql.AppendLine(" ,rtrim(MK.kokyaku_key_cd)       as kokyaku_key_cd      ")
            sql.AppendLine(" ,rtrim(MK.todokehagaki_kbn)     as todokehagaki_kbn    ")
            sql.AppendLine(" ,rtrim(MK.todokemail_kbn)       as todokemail_kbn      ")
            sql.AppendLine(" ,rtrim(MK.haitatsumail_kbn)     as haitatsumail_kbn    ")
            sql.AppendLine(" ,rtrim(MK.saihaitatsumail_kbn)  as saihaitatsumail_kbn ")
            sql.AppendLine(" ,rtrim(MK.kyokudomemail_kbn)    as kyokudomemail_kbn   ")
            sql.AppendLine(" ,rtrim(MK.niokurishiji_kbn)     as niokurishiji_kbn    ")
            sql.AppendLine(" ,rtrim(MK.haitatsujikan_kbn)    as haitatsujikan_kbn   ")
            sql.AppendLine(" ,rtrim(MK.syukajikan_kbn)       as syukajikan_kbn      ")
            sql.AppendLine(" ,rtrim(MK.haitatsudome_kbn)     as haitatsudome_kbn    ")
            sql.AppendLine(" ,rtrim(MK.kyokudome_kbn)        as kyokudome_kbn       ")
            sql.AppendLine(" ,rtrim(MK.saki_com_member_id)   as saki_com_member_id  ")
            sql.AppendLine(" ,rtrim(MK.saki_com_pc_id)       as saki_com_pc_id      ")
            sql.AppendLine(" ,rtrim(MK.saki_login_user_id)   as saki_login_user_id  ")
            sql.AppendLine(" ,rtrim(MK.kokyaku_biko01)       as kokyaku_biko01      ")
            sql.AppendLine(" ,rtrim(MK.kokyaku_biko02)       as kokyaku_biko02      ")
            sql.AppendLine(" ,rtrim(MK.kokyaku_biko03)       as kokyaku_biko03      ")
            sql.AppendLine(" ,rtrim(MK.kokyaku_biko04)       as kokyaku_biko04      ")
            sql.AppendLine(" ,rtrim(MK.kokyaku_biko05)       as kokyaku_biko05      ")
            sql.AppendLine(" ,rtrim(MK.kokyaku_biko06)       as kokyaku_biko06      ")
            sql.AppendLine(" ,rtrim(MK.kokyaku_biko07)       as kokyaku_biko07      ")
            sql.AppendLine(" ,rtrim(MK.kokyaku_biko08)       as kokyaku_biko08      ")
            sql.AppendLine(" ,rtrim(MK.kokyaku_biko09)       as kokyaku_biko09      ")
            sql.AppendLine(" ,rtrim(MK.kokyaku_biko10)       as kokyaku_biko10      ")
            '---以上手動に切り替え。2022BYD仕様変更対応 end----
            sql.AppendLine(" FROM                ")
            sql.AppendLine(" T070CliMst  AS MK   ")
            sql.AppendLine(" WHERE 1 = 1         ")
            ' Member and PC scope come from SystemContext. The caller cannot point this lookup at
            ' another PC.
            sql.AppendLine(" AND MK.com_member_id = " & SqlHelper.GetSqlCharForString(SystemContext.ComMemberID))
            sql.AppendLine(" AND MK.com_pc_id = " & SqlHelper.GetSqlCharForString(SystemContext.ComPcID))

            If SystemContext.CommonCust = 0 Then
                sql.AppendLine(" AND MK.login_group_id = " & SqlHelper.GetSqlCharForString(Space(1)))
                ' User mode uses the Login_User argument, so the same key can yield different rows
                ' for different users on one PC.
                sql.AppendLine(" AND MK.login_user_id = " & SqlHelper.GetSqlCharForString(Login_User))
            Else
                ' Group mode uses Login_Group, and Login_User is then not part of the statement.
                sql.AppendLine(" AND MK.login_group_id = " & SqlHelper.GetSqlCharForString(Login_Group))
            End If

            ' With sbt "0", a key shared by rows of different types returns all of them. sbt "1"
            ' to "3" keeps only the rows whose chosen flag is '1'.
            If sbt <> "0" Then
                Dim sbt_w As String = sbt
                Select Case sbt
                    Case "1"
                        sql.AppendLine(" AND MK.kokyaku_goirai_sbt = '1' ")
                    Case "2"
                        sql.AppendLine(" AND MK.kokyaku_otodoke_sbt = '1' ")
                    Case "3"
                        sql.AppendLine(" AND MK.kokyaku_syuka_sbt = '1' ")
                End Select
            End If

            ' Exact key match (=), unlike the LIKE used by the list searches.
            sql.AppendLine(" AND MK.kokyaku_key_cd = " & SqlHelper.GetSqlCharForString(kokyaku_key_cd))
            ' Only live rows are returned. GetKokyakuDataByID, GetAllKokyakuDataByID and
            ' GetKokyakuKijiData leave this test out, so the same key can return more rows there.
            sql.AppendLine(" AND MK.del_kbn = '0'")

            '---- SQL文作成 end----
            Try
                ' Passing dAccess runs the read through the caller's DataAccess, the kind of
                ' object InsertData and UpdateData take. Nothing falls back to the shared
                ' instance.
                If dAccess Is Nothing Then
                    preparedQuery = DataAccess.GetInstance.CreatePreparedQuery(sql.ToString)
                Else
                    preparedQuery = dAccess.CreatePreparedQuery(sql.ToString)
                End If
                ' Fill runs the same way whichever DataAccess created the query. resultDtl can
                ' hold several rows when in-scope rows share the key.
                preparedQuery.Fill(resultDtl)

                Return resultDtl

            Catch ex As Exception
                Throw ex
            Finally
                If preparedQuery IsNot Nothing Then
                    preparedQuery.Dispose()
                End If
            End Try

        End Function

        ''' <summary>
        ''' 得意先の一覧情報を取得します。
        ''' </summary>
        Public Shared Function GetKokyakuListByID(ByVal kokyaku_nm As String _
                                            , ByVal kokyaku_tel As String _
                                            , ByVal kokyaku_key_cd As String _
                                            , ByVal kokyaku_biko As String _
                                            , ByVal kokyaku_biko2 As String _
                                            , ByVal selkokyaku_nm As String _
                                            , ByVal selkokyaku_tel As String _
                                            , ByVal selkokyaku_key_cd As String _
                                            , ByVal selkokyaku_biko As String _
                                            , ByVal sbt As String _
                                            , ByVal saki_com_member_id As String _
                                            , ByVal saki_com_pc_id As String _
                                            , ByVal saki_login_user_id As String _
                                            , ByVal loginUserId As String _
                                            , ByVal loginGroupId As String _
                                            , ByVal mode_start As Boolean) As DataTable

            ' Same search as GetKokyakuList, with the user and group taken from loginUserId and
            ' loginGroupId. Results are sorted by kana name instead of name.
            Dim resultDtl As New DataTable
            Dim preparedQuery As PreparedQuery = Nothing
            Dim sql As New StringBuilder
            ' The fallback literal serves the joined columns and the kana sort key further down.
            Dim s_space As String = SqlHelper.GetSqlCharForString(String.Empty)

            '---- SQL文作成 start----
            If mode_start = True Then
                ' TOP 50 here takes the first 50 rows in kana order. It can therefore pick
                ' different rows than GetKokyakuList does for the same filters.
                sql.AppendLine(" SELECT TOP 50       ")
            Else
                sql.AppendLine(" SELECT              ")
            End If

            sql.AppendLine(" " _
                   & SqlHelper.NvlFunction("MK.kokyaku1_nm", s_space) _
                   & " + " _
                   & SqlHelper.NvlFunction("MK.kokyaku2_nm", s_space) _
                   & " AS kokyaku_nm")
            sql.AppendLine(" ," _
                   & SqlHelper.NvlFunction("MK.kokyaku_adr1", s_space) _
                   & " + " _
                   & SqlHelper.NvlFunction("MK.kokyaku_adr2", s_space) _
                   & " + " _
                   & SqlHelper.NvlFunction("MK.kokyaku_adr3", s_space) _
                   & " AS kokyaku_adr")
            sql.AppendLine(" ," _
                   & SqlHelper.NvlFunction("MK.kokyaku_biko01", s_space) _
                   & " + " _
                   & SqlHelper.NvlFunction("MK.kokyaku_biko02", s_space) _
                   & " + " _
                   & SqlHelper.NvlFunction("MK.kokyaku_biko03", s_space) _
                   & " + " _
                   & SqlHelper.NvlFunction("MK.kokyaku_biko04", s_space) _
                   & "")
            sql.Append(" + " _
                   & SqlHelper.NvlFunction("MK.kokyaku_biko05", s_space) _
                   & " + " _
                   & SqlHelper.NvlFunction("MK.kokyaku_biko06", s_space) _
                   & " + " _
                   & SqlHelper.NvlFunction("MK.kokyaku_biko07", s_space) _
                   & " + " _
                   & SqlHelper.NvlFunction("MK.kokyaku_biko08", s_space) _
                   & "")
            sql.Append(" + " _
                   & SqlHelper.NvlFunction("MK.kokyaku_biko09", s_space) _
                   & " + " _
                   & SqlHelper.NvlFunction("MK.kokyaku_biko10", s_space) _
                   & "")
            '---以下手動に切り替え。2022BYD仕様変更対応 start----
            sql.AppendLine(" ,rtrim(MK.kokyaku_goirai_sbt)   as kokyaku_goirai_sbt  ")
            ' These aliases match the other full readers, so ConvertDrToStructure accepts these
            ' rows.
            sql.AppendLine(" ,rtrim(MK.kokyaku_otodoke_sbt)  as kokyaku_otodoke_sbt ")
            sql.AppendLine(" ,rtrim(MK.kokyaku_syuka_sbt)    as kokyaku_syuka_sbt   ")
            sql.AppendLine(" ,rtrim(MK.kokyaku_long_seq)     as kokyaku_long_seq    ")
            sql.AppendLine(" ,rtrim(MK.kokyaku1_nm)          as kokyaku1_nm         ")
            sql.AppendLine(" ,rtrim(MK.kokyaku2_nm)          as kokyaku2_nm         ")
            sql.AppendLine(" ,rtrim(MK.kokyakukana1_kn)      as kokyakukana1_kn     ")
            sql.AppendLine(" ,rtrim(MK.kokyakukana2_kn)      as kokyakukana2_kn     ")
            sql.AppendLine(" ,rtrim(MK.keisho_kbn)           as keisho_kbn          ")
            sql.AppendLine(" ,rtrim(MK.kokyaku_adr1)         as kokyaku_adr1        ")
            sql.AppendLine(" ,rtrim(MK.kokyaku_adr2)         as kokyaku_adr2        ")
            sql.AppendLine(" ,rtrim(MK.kokyaku_adr3)         as kokyaku_adr3        ")
            sql.AppendLine(" ,rtrim(MK.kokyaku_tel)          as kokyaku_tel         ")
            sql.AppendLine(" ,rtrim(MK.kokyaku_zip)          as kokyaku_zip         ")
            sql.AppendLine(" ,rtrim(MK.kokyaku_intel)        as kokyaku_intel       ")
            sql.AppendLine(" ,rtrim(MK.kokyaku_fax)          as kokyaku_fax         ")
            sql.AppendLine(" ,rtrim(MK.kokyaku_jis)          as kokyaku_jis         ")
            sql.AppendLine(" ,rtrim(MK.kiji1)                as kiji1               ")
            sql.AppendLine(" ,rtrim(MK.kiji2)                as kiji2               ")
            sql.AppendLine(" ,rtrim(MK.yubin_sbt)            as yubin_sbt           ")
            sql.AppendLine(" ,rtrim(MK.horei_sbt)            as horei_sbt           ")
            sql.AppendLine(" ,rtrim(MK.motochaku_sbt)        as motochaku_sbt       ")
            sql.AppendLine(" ,rtrim(MK.daibiki_sbt)          as daibiki_sbt         ")
            sql.AppendLine(" ,rtrim(MK.print_no)             as print_no            ")
            sql.AppendLine(" ,rtrim(MK.mail1_adr)            as mail1_adr           ")
            sql.AppendLine(" ,rtrim(MK.mail1_sbt)            as mail1_sbt           ")
            sql.AppendLine(" ,rtrim(MK.mail2_adr)            as mail2_adr           ")
            sql.AppendLine(" ,rtrim(MK.mail2_sbt)            as mail2_sbt           ")
            sql.AppendLine(" ,rtrim(MK.kokyaku_key_cd)       as kokyaku_key_cd      ")
            sql.AppendLine(" ,rtrim(MK.todokehagaki_kbn)     as todokehagaki_kbn    ")
            sql.AppendLine(" ,rtrim(MK.todokemail_kbn)       as todokemail_kbn      ")
            sql.AppendLine(" ,rtrim(MK.haitatsumail_kbn)     as haitatsumail_kbn    ")
            sql.AppendLine(" ,rtrim(MK.saihaitatsumail_kbn)  as saihaitatsumail_kbn ")
            sql.AppendLine(" ,rtrim(MK.kyokudomemail_kbn)    as kyokudomemail_kbn   ")
            sql.AppendLine(" ,rtrim(MK.niokurishiji_kbn)     as niokurishiji_kbn    ")
            sql.AppendLine(" ,rtrim(MK.haitatsujikan_kbn)    as haitatsujikan_kbn   ")
            sql.AppendLine(" ,rtrim(MK.syukajikan_kbn)       as syukajikan_kbn      ")
            sql.AppendLine(" ,rtrim(MK.haitatsudome_kbn)     as haitatsudome_kbn    ")
            sql.AppendLine(" ,rtrim(MK.kyokudome_kbn)        as kyokudome_kbn       ")
            sql.AppendLine(" ,rtrim(MK.saki_com_member_id)   as saki_com_member_id  ")
            sql.AppendLine(" ,rtrim(MK.saki_com_pc_id)       as saki_com_pc_id      ")
            sql.AppendLine(" ,rtrim(MK.saki_login_user_id)   as saki_login_user_id  ")
            sql.AppendLine(" ,rtrim(MK.kokyaku_biko01)       as kokyaku_biko01      ")
            sql.AppendLine(" ,rtrim(MK.kokyaku_biko02)       as kokyaku_biko02      ")
            sql.AppendLine(" ,rtrim(MK.kokyaku_biko03)       as kokyaku_biko03      ")
            sql.AppendLine(" ,rtrim(MK.kokyaku_biko04)       as kokyaku_biko04      ")
            sql.AppendLine(" ,rtrim(MK.kokyaku_biko05)       as kokyaku_biko05      ")
            sql.AppendLine(" ,rtrim(MK.kokyaku_biko06)       as kokyaku_biko06      ")
            sql.AppendLine(" ,rtrim(MK.kokyaku_biko07)       as kokyaku_biko07      ")
            sql.AppendLine(" ,rtrim(MK.kokyaku_biko08)       as kokyaku_biko08      ")
            sql.AppendLine(" ,rtrim(MK.kokyaku_biko09)       as kokyaku_biko09      ")
            sql.AppendLine(" ,rtrim(MK.kokyaku_biko10)       as kokyaku_biko10      ")
            '---以上手動に切り替え。2022BYD仕様変更対応 end----
            sql.AppendLine(" FROM                ")
            sql.AppendLine(" T070CliMst  AS MK   ")
            sql.AppendLine(" WHERE 1 = 1         ")
            ' Member and PC come from SystemContext and user and group from the arguments, the
            ' same split as in GetBranchKokyakuList.
            sql.AppendLine(" AND MK.com_member_id = " & SqlHelper.GetSqlCharForString(SystemContext.ComMemberID))
            sql.AppendLine(" AND MK.com_pc_id = " & SqlHelper.GetSqlCharForString(SystemContext.ComPcID))

            If SystemContext.CommonCust = 0 Then
                sql.AppendLine(" AND MK.login_group_id = " & SqlHelper.GetSqlCharForString(Space(1)))
                ' Under CommonCust 0 the passed loginUserId decides whose rows are seen.
                sql.AppendLine(" AND MK.login_user_id = " & SqlHelper.GetSqlCharForString(loginUserId))
            Else
                ' Group mode compares with loginGroupId. loginUserId is not used in this branch.
                sql.AppendLine(" AND MK.login_group_id = " & SqlHelper.GetSqlCharForString(loginGroupId))
            End If

            ' The name filter still matches kokyaku1_nm and kokyaku2_nm. The kana columns, which
            ' decide the sort order, are not searched.
            If kokyaku_nm <> "" Then
                Dim walkingcust As String = kokyaku_nm

                Select Case selkokyaku_nm
                    Case "1"
                        walkingcust = SqlHelper.GetSqlCharForString(kokyaku_nm + "%")
                    Case "2"
                        walkingcust = SqlHelper.GetSqlCharForString("%" + kokyaku_nm + "%")
                    Case Else
                        walkingcust = SqlHelper.GetSqlCharForString(kokyaku_nm)
                End Select
                sql.AppendLine(" AND " _
                       & SqlHelper.NvlFunction("MK.kokyaku1_nm", s_space) _
                       & " + " _
                       & SqlHelper.NvlFunction("MK.kokyaku2_nm", s_space) _
                       & " LIKE " _
                       & walkingcust)
            End If

            If kokyaku_tel <> "" Then
                Dim kokyaku_tel_w As String = kokyaku_tel

                Select Case selkokyaku_tel
                    Case "1"
                        kokyaku_tel_w = SqlHelper.GetSqlCharForString(kokyaku_tel_w + "%")
                    Case "2"
                        kokyaku_tel_w = SqlHelper.GetSqlCharForString("%" + kokyaku_tel_w + "%")
                    Case Else
                        kokyaku_tel_w = SqlHelper.GetSqlCharForString(kokyaku_tel_w)
                End Select
                sql.AppendLine(" AND MK.kokyaku_tel LIKE " & kokyaku_tel_w)
            End If

            If kokyaku_key_cd <> "" Then
                Dim kokyaku_key_cd_w As String = kokyaku_key_cd

                Select Case selkokyaku_key_cd
                    Case "1"
                        kokyaku_key_cd_w = SqlHelper.GetSqlCharForString(kokyaku_key_cd + "%")
                    Case "2"
                        kokyaku_key_cd_w = SqlHelper.GetSqlCharForString("%" + kokyaku_key_cd + "%")
                    Case Else
                        kokyaku_key_cd_w = SqlHelper.GetSqlCharForString(kokyaku_key_cd)
                End Select
                sql.AppendLine(" AND MK.kokyaku_key_cd LIKE " & kokyaku_key_cd_w)
            End If

            ' Same remark rule as in GetKokyakuList: the default mode is contains, and both remark
            ' terms share selkokyaku_biko.
            If kokyaku_biko <> "" Then
                Dim kokyaku_biko_w As String = "%" + kokyaku_biko + "%"

                Select Case selkokyaku_biko
                    Case "1"
                        kokyaku_biko_w = SqlHelper.GetSqlCharForString(kokyaku_biko + "%")
                    Case "2"
                        kokyaku_biko_w = SqlHelper.GetSqlCharForString("%" + kokyaku_biko + "%")
                    Case Else
                        kokyaku_biko_w = SqlHelper.GetSqlCharForString(kokyaku_biko_w)
                End Select
                sql.AppendLine(" AND (")
                sql.AppendLine("kokyaku_biko01 LIKE " & kokyaku_biko_w)
                sql.AppendLine("OR kokyaku_biko02 LIKE " & kokyaku_biko_w)
                sql.AppendLine("OR kokyaku_biko03 LIKE " & kokyaku_biko_w)
                sql.AppendLine("OR kokyaku_biko04 LIKE " & kokyaku_biko_w)
                sql.AppendLine("OR kokyaku_biko05 LIKE " & kokyaku_biko_w)
                sql.AppendLine("OR kokyaku_biko06 LIKE " & kokyaku_biko_w)
                sql.AppendLine("OR kokyaku_biko07 LIKE " & kokyaku_biko_w)
                sql.AppendLine("OR kokyaku_biko08 LIKE " & kokyaku_biko_w)
                sql.AppendLine("OR kokyaku_biko09 LIKE " & kokyaku_biko_w)
                sql.AppendLine("OR kokyaku_biko10 LIKE " & kokyaku_biko_w)
                sql.AppendLine(")")
            End If

            If kokyaku_biko2 <> "" Then
                Dim kokyaku_biko2_w As String = "%" + kokyaku_biko2 + "%"

                Select Case selkokyaku_biko
                    Case "1"
                        kokyaku_biko2_w = SqlHelper.GetSqlCharForString(kokyaku_biko2 + "%")
                    Case "2"
                        kokyaku_biko2_w = SqlHelper.GetSqlCharForString("%" + kokyaku_biko2 + "%")
                    Case Else
                        kokyaku_biko2_w = SqlHelper.GetSqlCharForString(kokyaku_biko2_w)
                End Select
                sql.AppendLine(" AND (")
                sql.AppendLine("kokyaku_biko01 LIKE " & kokyaku_biko2_w)
                sql.AppendLine("OR kokyaku_biko02 LIKE " & kokyaku_biko2_w)
                sql.AppendLine("OR kokyaku_biko03 LIKE " & kokyaku_biko2_w)
                sql.AppendLine("OR kokyaku_biko04 LIKE " & kokyaku_biko2_w)
                sql.AppendLine("OR kokyaku_biko05 LIKE " & kokyaku_biko2_w)
                sql.AppendLine("OR kokyaku_biko06 LIKE " & kokyaku_biko2_w)
                sql.AppendLine("OR kokyaku_biko07 LIKE " & kokyaku_biko2_w)
                sql.AppendLine("OR kokyaku_biko08 LIKE " & kokyaku_biko2_w)
                sql.AppendLine("OR kokyaku_biko09 LIKE " & kokyaku_biko2_w)
                sql.AppendLine("OR kokyaku_biko10 LIKE " & kokyaku_biko2_w)
                sql.AppendLine(")")
            End If
            If sbt <> "0" Then
                Dim sbt_w As String = sbt
                Select Case sbt
                    Case "1"
                        sql.AppendLine(" AND MK.kokyaku_goirai_sbt = '1' ")
                    Case "2"
                        sql.AppendLine(" AND MK.kokyaku_otodoke_sbt = '1' ")
                    Case "3"
                        sql.AppendLine(" AND MK.kokyaku_syuka_sbt = '1' ")
                End Select
            End If

            ' Only live rows are listed, as in the other list searches.
            sql.AppendLine("AND MK.del_kbn = '0'")

            ' Sorted by the kana columns, not kokyaku1_nm and kokyaku2_nm as in the other lists.
            ' The wrapping keeps a NULL kana part from blanking the sort key.
            sql.AppendLine(" ORDER BY  RTRIM(" _
                           & SqlHelper.NvlFunction("MK.kokyakukana1_kn", s_space) _
                           & ") + RTRIM(" _
                           & SqlHelper.NvlFunction("MK.kokyakukana2_kn", s_space) _
                           & ")  ")
            ' After the kana key come zip, the trimmed address and com_member_id, the same tail as
            ' in the other lists.
            sql.AppendLine(" , MK.kokyaku_zip                                         ")
            sql.AppendLine(" , RTRIM(" _
                    & SqlHelper.NvlFunction("MK.kokyaku_adr1", s_space) _
                    & ") + RTRIM(" _
                    & SqlHelper.NvlFunction("MK.kokyaku_adr2", s_space) _
                    & ") + RTRIM(" _
                    & SqlHelper.NvlFunction("MK.kokyaku_adr3", s_space) _
                    & ")  ")
            sql.AppendLine(" , MK.com_member_id                                         ")

            '---- SQL文作成 end----
            Try
                ' The search runs on DataAccess.GetInstance. This method offers no DataAccess
                ' parameter.
                preparedQuery = DataAccess.GetInstance.CreatePreparedQuery(sql.ToString)
                preparedQuery.Fill(resultDtl)

                Return resultDtl

            Catch ex As Exception
                Throw ex
            Finally
                If preparedQuery IsNot Nothing Then
                    preparedQuery.Dispose()
                End If
            End Try

        End Function

        ''' <summary>
        ''' 得意先の単一情報を取得します。
        ''' </summary>
        Public Shared Function GetKokyakuData(ByVal kokyaku_key_cd As String, _
                                              ByVal sbt As String, ByVal dAccess As DataAccess) As DataTable

            ' Single-key read in the SystemContext scope, live rows only. dAccess may be Nothing,
            ' which uses the shared instance.
            Dim resultDtl As New DataTable
            Dim preparedQuery As PreparedQuery = Nothing
            Dim sql As New StringBuilder

            '---- SQL文作成 start----

            sql.AppendLine(" SELECT              ")

            '---以下手動に切り替え。2022BYD仕様変更対応 start----

            sql.AppendLine(" rtrim(MK.kokyaku_goirai_sbt)   as kokyaku_goirai_sbt  ")
            sql.AppendLine(" ,rtrim(MK.kokyaku_otodoke_sbt)  as kokyaku_otodoke_sbt ")
            sql.AppendLine(" ,rtrim(MK.kokyaku_syuka_sbt)    as kokyaku_syuka_sbt   ")
            sql.AppendLine(" ,rtrim(MK.kokyaku_long_seq)     as kokyaku_long_seq    ")
            sql.AppendLine(" ,rtrim(MK.kokyaku1_nm)          as kokyaku1_nm         ")
            sql.AppendLine(" ,rtrim(MK.kokyaku2_nm)          as kokyaku2_nm         ")
            sql.AppendLine(" ,rtrim(MK.kokyakukana1_kn)      as kokyakukana1_kn     ")
            sql.AppendLine(" ,rtrim(MK.kokyakukana2_kn)      as kokyakukana2_kn     ")
            sql.AppendLine(" ,rtrim(MK.keisho_kbn)           as keisho_kbn          ")
            sql.AppendLine(" ,rtrim(MK.kokyaku_adr1)         as kokyaku_adr1        ")
            sql.AppendLine(" ,rtrim(MK.kokyaku_adr2)         as kokyaku_adr2        ")
            sql.AppendLine(" ,rtrim(MK.kokyaku_adr3)         as kokyaku_adr3        ")
            sql.AppendLine(" ,rtrim(MK.kokyaku_tel)          as kokyaku_tel         ")
            sql.AppendLine(" ,rtrim(MK.kokyaku_zip)          as kokyaku_zip         ")
            sql.AppendLine(" ,rtrim(MK.kokyaku_intel)        as kokyaku_intel       ")
            sql.AppendLine(" ,rtrim(MK.kokyaku_fax)          as kokyaku_fax         ")
            sql.AppendLine(" ,rtrim(MK.kokyaku_jis)          as kokyaku_jis         ")
            sql.AppendLine(" ,rtrim(MK.kiji1)                as kiji1               ")
            sql.AppendLine(" ,rtrim(MK.kiji2)                as kiji2               ")
            sql.AppendLine(" ,rtrim(MK.yubin_sbt)            as yubin_sbt           ")
            sql.AppendLine(" ,rtrim(MK.horei_sbt)            as horei_sbt           ")
            sql.AppendLine(" ,rtrim(MK.motochaku_sbt)        as motochaku_sbt       ")
            sql.AppendLine(" ,rtrim(MK.daibiki_sbt)          as daibiki_sbt         ")
            sql.AppendLine(" ,rtrim(MK.print_no)             as print_no            ")
            sql.AppendLine(" ,rtrim(MK.mail1_adr)            as mail1_adr           ")
            sql.AppendLine(" ,rtrim(MK.mail1_sbt)            as mail1_sbt           ")
            sql.AppendLine(" ,rtrim(MK.mail2_adr)            as mail2_adr           ")
            sql.AppendLine(" ,rtrim(MK.mail2_sbt)            as mail2_sbt           ")
            sql.AppendLine(" ,rtrim(MK.kokyaku_key_cd)       as kokyaku_key_cd      ")
            sql.AppendLine(" ,rtrim(MK.todokehagaki_kbn)     as todokehagaki_kbn    ")
            sql.AppendLine(" ,rtrim(MK.todokemail_kbn)       as todokemail_kbn      ")
            sql.AppendLine(" ,rtrim(MK.haitatsumail_kbn)     as haitatsumail_kbn    ")
            sql.AppendLine(" ,rtrim(MK.saihaitatsumail_kbn)  as saihaitatsumail_kbn ")
            sql.AppendLine(" ,rtrim(MK.kyokudomemail_kbn)    as kyokudomemail_kbn   ")
            sql.AppendLine(" ,rtrim(MK.niokurishiji_kbn)     as niokurishiji_kbn    ")
            sql.AppendLine(" ,rtrim(MK.haitatsujikan_kbn)    as haitatsujikan_kbn   ")
            sql.AppendLine(" ,rtrim(MK.syukajikan_kbn)       as syukajikan_kbn      ")
            sql.AppendLine(" ,rtrim(MK.haitatsudome_kbn)     as haitatsudome_kbn    ")
            sql.AppendLine(" ,rtrim(MK.kyokudome_kbn)        as kyokudome_kbn       ")
            sql.AppendLine(" ,rtrim(MK.saki_com_member_id)   as saki_com_member_id  ")
            sql.AppendLine(" ,rtrim(MK.saki_com_pc_id)       as saki_com_pc_id      ")
            sql.AppendLine(" ,rtrim(MK.saki_login_user_id)   as saki_login_user_id  ")
            sql.AppendLine(" ,rtrim(MK.kokyaku_biko01)       as kokyaku_biko01      ")
            sql.AppendLine(" ,rtrim(MK.kokyaku_biko02)       as kokyaku_biko02      ")
            sql.AppendLine(" ,rtrim(MK.kokyaku_biko03)       as kokyaku_biko03      ")
            sql.AppendLine(" ,rtrim(MK.kokyaku_biko04)       as kokyaku_biko04      ")
            sql.AppendLine(" ,rtrim(MK.kokyaku_biko05)       as kokyaku_biko05      ")
            sql.AppendLine(" ,rtrim(MK.kokyaku_biko06)       as kokyaku_biko06      ")
            sql.AppendLine(" ,rtrim(MK.kokyaku_biko07)       as kokyaku_biko07      ")
            sql.AppendLine(" ,rtrim(MK.kokyaku_biko08)       as kokyaku_biko08      ")
            sql.AppendLine(" ,rtrim(MK.kokyaku_biko09)       as kokyaku_biko09      ")
            sql.AppendLine(" ,rtrim(MK.kokyaku_biko10)       as kokyaku_biko10      ")
            '---以上手動に切り替え。2022BYD仕様変更対応 end----
            sql.AppendLine(" FROM                ")
            sql.AppendLine(" T070CliMst  AS MK   ")
            sql.AppendLine(" WHERE 1 = 1         ")
            ' Here the whole scope comes from SystemContext: member, PC, and in user mode the
            ' login user. GetKokyakuDataByID is the variant that takes user and group from the
            ' caller.
            sql.AppendLine(" AND MK.com_member_id = " & SqlHelper.GetSqlCharForString(SystemContext.ComMemberID))
            sql.AppendLine(" AND MK.com_pc_id = " & SqlHelper.GetSqlCharForString(SystemContext.ComPcID))

            '共通得意先の場合はPCの共通情報とする
            If SystemContext.CommonCust = 0 Then
                sql.AppendLine(" AND MK.login_group_id = " & SqlHelper.GetSqlCharForString(Space(1)))
                sql.AppendLine(" AND MK.login_user_id = " & SqlHelper.GetSqlCharForString(SystemContext.LoginUserID))
            Else
                sql.AppendLine(" AND MK.login_group_id = " & SqlHelper.GetSqlCharForString(SystemContext.LoginGroupID))
            End If

            ' Example: sbt "0" returns every live in-scope row with the key, while sbt "2" keeps
            ' only those whose kokyaku_otodoke_sbt is '1'.
            If sbt <> "0" Then
                Dim sbt_w As String = sbt
                Select Case sbt
                    Case "1"
                        sql.AppendLine(" AND MK.kokyaku_goirai_sbt = '1' ")
                    Case "2"
                        sql.AppendLine(" AND MK.kokyaku_otodoke_sbt = '1' ")
                    Case "3"
                        sql.AppendLine(" AND MK.kokyaku_syuka_sbt = '1' ")
                End Select
            End If

            ' Exact key match. A key held by several in-scope rows returns all of them.
            sql.AppendLine(" AND MK.kokyaku_key_cd = " & SqlHelper.GetSqlCharForString(kokyaku_key_cd))
            sql.AppendLine(" AND MK.del_kbn = '0'")

            '---- SQL文作成 end----
            Try
                ' A caller that holds its own DataAccess passes it here. The two-argument
                ' GetKokyakuData passes Nothing and so uses the shared instance.
                If dAccess Is Nothing Then
                    preparedQuery = DataAccess.GetInstance.CreatePreparedQuery(sql.ToString)
                Else
                    preparedQuery = dAccess.CreatePreparedQuery(sql.ToString)
                End If
                ' resultDtl can hold several rows if the key is shared. No ORDER BY is given, so
                ' their order is left to the database.
                preparedQuery.Fill(resultDtl)

                Return resultDtl

            Catch ex As Exception
                Throw ex
            Finally
                If preparedQuery IsNot Nothing Then
                    preparedQuery.Dispose()
                End If
            End Try

        End Function

        ''' <summary>
        ''' 得意先の単一情報を取得します。
        ''' </summary>
        Public Shared Function GetKokyakuDataByID(ByVal kokyaku_key_cd As String, _
                                              ByVal loginUserId As String, _
                                              ByVal loginGroupId As String, _
                                              ByVal sbt As String, ByVal dAccess As DataAccess) As DataTable

            ' Like GetKokyakuData, but with caller-given user and group, and without a del_kbn
            ' test. Rows marked deleted are returned too, and UpdateData on such a key sets them
            ' back to '0'.
            Dim resultDtl As New DataTable
            Dim preparedQuery As PreparedQuery = Nothing
            Dim sql As New StringBuilder

            '---- SQL文作成 start----

            sql.AppendLine(" SELECT              ")

            '---以下手動に切り替え。2022BYD仕様変更対応 start----

            sql.AppendLine(" rtrim(MK.kokyaku_goirai_sbt)   as kokyaku_goirai_sbt  ")
            sql.AppendLine(" ,rtrim(MK.kokyaku_otodoke_sbt)  as kokyaku_otodoke_sbt ")
            sql.AppendLine(" ,rtrim(MK.kokyaku_syuka_sbt)    as kokyaku_syuka_sbt   ")
            sql.AppendLine(" ,rtrim(MK.kokyaku_long_seq)     as kokyaku_long_seq    ")
            sql.AppendLine(" ,rtrim(MK.kokyaku1_nm)          as kokyaku1_nm         ")
            sql.AppendLine(" ,rtrim(MK.kokyaku2_nm)          as kokyaku2_nm         ")
            sql.AppendLine(" ,rtrim(MK.kokyakukana1_kn)      as kokyakukana1_kn     ")
            sql.AppendLine(" ,rtrim(MK.kokyakukana2_kn)      as kokyakukana2_kn     ")
            sql.AppendLine(" ,rtrim(MK.keisho_kbn)           as keisho_kbn          ")
            sql.AppendLine(" ,rtrim(MK.kokyaku_adr1)         as kokyaku_adr1        ")
            sql.AppendLine(" ,rtrim(MK.kokyaku_adr2)         as kokyaku_adr2        ")
            sql.AppendLine(" ,rtrim(MK.kokyaku_adr3)         as kokyaku_adr3        ")
            sql.AppendLine(" ,rtrim(MK.kokyaku_tel)          as kokyaku_tel         ")
            sql.AppendLine(" ,rtrim(MK.kokyaku_zip)          as kokyaku_zip         ")
            sql.AppendLine(" ,rtrim(MK.kokyaku_intel)        as kokyaku_intel       ")
            sql.AppendLine(" ,rtrim(MK.kokyaku_fax)          as kokyaku_fax         ")
            sql.AppendLine(" ,rtrim(MK.kokyaku_jis)          as kokyaku_jis         ")
            sql.AppendLine(" ,rtrim(MK.kiji1)                as kiji1               ")
            sql.AppendLine(" ,rtrim(MK.kiji2)                as kiji2               ")
            sql.AppendLine(" ,rtrim(MK.yubin_sbt)            as yubin_sbt           ")
            sql.AppendLine(" ,rtrim(MK.horei_sbt)            as horei_sbt           ")
            sql.AppendLine(" ,rtrim(MK.motochaku_sbt)        as motochaku_sbt       ")
            sql.AppendLine(" ,rtrim(MK.daibiki_sbt)          as daibiki_sbt         ")
            sql.AppendLine(" ,rtrim(MK.print_no)             as print_no            ")
            sql.AppendLine(" ,rtrim(MK.mail1_adr)            as mail1_adr           ")
            sql.AppendLine(" ,rtrim(MK.mail1_sbt)            as mail1_sbt           ")
            sql.AppendLine(" ,rtrim(MK.mail2_adr)            as mail2_adr           ")
            sql.AppendLine(" ,rtrim(MK.mail2_sbt)            as mail2_sbt           ")
            sql.AppendLine(" ,rtrim(MK.kokyaku_key_cd)       as kokyaku_key_cd      ")
            sql.AppendLine(" ,rtrim(MK.todokehagaki_kbn)     as todokehagaki_kbn    ")
            sql.AppendLine(" ,rtrim(MK.todokemail_kbn)       as todokemail_kbn      ")
            sql.AppendLine(" ,rtrim(MK.haitatsumail_kbn)     as haitatsumail_kbn    ")
            sql.AppendLine(" ,rtrim(MK.saihaitatsumail_kbn)  as saihaitatsumail_kbn ")
            sql.AppendLine(" ,rtrim(MK.kyokudomemail_kbn)    as kyokudomemail_kbn   ")
            sql.AppendLine(" ,rtrim(MK.niokurishiji_kbn)     as niokurishiji_kbn    ")
            sql.AppendLine(" ,rtrim(MK.haitatsujikan_kbn)    as haitatsujikan_kbn   ")
            sql.AppendLine(" ,rtrim(MK.syukajikan_kbn)       as syukajikan_kbn      ")
            sql.AppendLine(" ,rtrim(MK.haitatsudome_kbn)     as haitatsudome_kbn    ")
            sql.AppendLine(" ,rtrim(MK.kyokudome_kbn)        as kyokudome_kbn       ")
            sql.AppendLine(" ,rtrim(MK.saki_com_member_id)   as saki_com_member_id  ")
            sql.AppendLine(" ,rtrim(MK.saki_com_pc_id)       as saki_com_pc_id      ")
            sql.AppendLine(" ,rtrim(MK.saki_login_user_id)   as saki_login_user_id  ")
            sql.AppendLine(" ,rtrim(MK.kokyaku_biko01)       as kokyaku_biko01      ")
            sql.AppendLine(" ,rtrim(MK.kokyaku_biko02)       as kokyaku_biko02      ")
            sql.AppendLine(" ,rtrim(MK.kokyaku_biko03)       as kokyaku_biko03      ")
            sql.AppendLine(" ,rtrim(MK.kokyaku_biko04)       as kokyaku_biko04      ")
            sql.AppendLine(" ,rtrim(MK.kokyaku_biko05)       as kokyaku_biko05      ")
            sql.AppendLine(" ,rtrim(MK.kokyaku_biko06)       as kokyaku_biko06      ")
            sql.AppendLine(" ,rtrim(MK.kokyaku_biko07)       as kokyaku_biko07      ")
            sql.AppendLine(" ,rtrim(MK.kokyaku_biko08)       as kokyaku_biko08      ")
            sql.AppendLine(" ,rtrim(MK.kokyaku_biko09)       as kokyaku_biko09      ")
            sql.AppendLine(" ,rtrim(MK.kokyaku_biko10)       as kokyaku_biko10      ")
            '---以上手動に切り替え。2022BYD仕様変更対応 end----
            sql.AppendLine(" FROM                ")
            sql.AppendLine(" T070CliMst  AS MK   ")
            sql.AppendLine(" WHERE 1 = 1         ")
            ' Only user and group come from the arguments. Member and PC stay with SystemContext.
            sql.AppendLine(" AND MK.com_member_id = " & SqlHelper.GetSqlCharForString(SystemContext.ComMemberID))
            sql.AppendLine(" AND MK.com_pc_id = " & SqlHelper.GetSqlCharForString(SystemContext.ComPcID))

            '共通得意先の場合はPCの共通情報とする
            If SystemContext.CommonCust = 0 Then
                sql.AppendLine(" AND MK.login_group_id = " & SqlHelper.GetSqlCharForString(Space(1)))
                ' Under CommonCust 0 the passed loginUserId decides whose rows are returned.
                sql.AppendLine(" AND MK.login_user_id = " & SqlHelper.GetSqlCharForString(loginUserId))
            Else
                ' Group mode uses loginGroupId alone.
                sql.AppendLine(" AND MK.login_group_id = " & SqlHelper.GetSqlCharForString(loginGroupId))
            End If

            If sbt <> "0" Then
                Dim sbt_w As String = sbt
                Select Case sbt
                    Case "1"
                        sql.AppendLine(" AND MK.kokyaku_goirai_sbt = '1' ")
                    Case "2"
                        sql.AppendLine(" AND MK.kokyaku_otodoke_sbt = '1' ")
                    Case "3"
                        sql.AppendLine(" AND MK.kokyaku_syuka_sbt = '1' ")
                End Select
            End If

            ' Exact key match with no del_kbn condition after it.
            sql.AppendLine(" AND MK.kokyaku_key_cd = " & SqlHelper.GetSqlCharForString(kokyaku_key_cd))

            '---- SQL文作成 end----
            Try
                If dAccess Is Nothing Then
                    preparedQuery = DataAccess.GetInstance.CreatePreparedQuery(sql.ToString)
                Else
                    preparedQuery = dAccess.CreatePreparedQuery(sql.ToString)
                End If
                ' del_kbn is neither tested nor selected. resultDtl can hold a deleted row next to
                ' a live one with the same key, with no column to tell them apart.
                preparedQuery.Fill(resultDtl)

                Return resultDtl

            Catch ex As Exception
                Throw ex
            Finally
                If preparedQuery IsNot Nothing Then
                    preparedQuery.Dispose()
                End If
            End Try

        End Function

        ''' <summary>
        ''' 得意先の単一情報を取得します。
        ''' </summary>
        Public Shared Function GetKokyakuData(ByVal kokyaku_key_cd As String, ByVal sbt As String) As DataTable

            ' Nothing makes the three-argument form use the shared DataAccess.
            Return GetKokyakuData(kokyaku_key_cd, sbt, Nothing)

        End Function

        ''' <summary>
        ''' 得意先の記事情報を取得します。
        ''' </summary>
        Public Shared Function GetKokyakuKijiData(ByVal kokyaku_key_cd As String, ByVal sbt As String) As DataRow

            ' Returns only kiji1 and kiji2, as the single DataRow given by GetFirstRow. These two
            ' columns are not rtrimmed, unlike the other readers, and there is no del_kbn test.
            Dim resultDtl As DataRow = Nothing
            ' Declared before the Try for the Finally block, as in the other readers.
            Dim preparedQuery As PreparedQuery = Nothing
            Dim sql As New StringBuilder

            '---- SQL文作成 start----

            sql.AppendLine(" SELECT              ")
            ' kiji1 and kiji2 are selected raw, without rtrim or alias, so the row carries the
            ' table's own column names.
            sql.AppendLine(" MK.kiji1            ")
            sql.AppendLine(",MK.kiji2            ")
            sql.AppendLine(" FROM                ")
            sql.AppendLine(" T070CliMst  AS MK   ")
            sql.AppendLine(" WHERE 1 = 1         ")
            sql.AppendLine(" AND MK.com_member_id = " & SqlHelper.GetSqlCharForString(SystemContext.ComMemberID))
            sql.AppendLine(" AND MK.com_pc_id = " & SqlHelper.GetSqlCharForString(SystemContext.ComPcID))

            '共通得意先の場合はPCの共通情報とする
            If SystemContext.CommonCust = 0 Then
                sql.AppendLine(" AND MK.login_group_id = " & SqlHelper.GetSqlCharForString(Space(1)))
                ' User mode uses SystemContext.LoginUserID. No parameter lets this method read
                ' another user's notes.
                sql.AppendLine(" AND MK.login_user_id = " & SqlHelper.GetSqlCharForString(SystemContext.LoginUserID))
            Else
                sql.AppendLine(" AND MK.login_group_id = " & SqlHelper.GetSqlCharForString(SystemContext.LoginGroupID))
            End If

            ' sbt limits which typed rows may supply the notes, in the same way as in
            ' GetKokyakuData.
            If sbt <> "0" Then
                Dim sbt_w As String = sbt
                Select Case sbt
                    Case "1"
                        sql.AppendLine(" AND MK.kokyaku_goirai_sbt = '1' ")
                    Case "2"
                        sql.AppendLine(" AND MK.kokyaku_otodoke_sbt = '1' ")
                    Case "3"
                        sql.AppendLine(" AND MK.kokyaku_syuka_sbt = '1' ")
                End Select
            End If

            ' No del_kbn test follows, so a row marked deleted can still supply kiji1 and kiji2.
            sql.AppendLine(" AND MK.kokyaku_key_cd = " & SqlHelper.GetSqlCharForString(kokyaku_key_cd))

            '---- SQL文作成 end----
            Try
                ' This method has no DataAccess parameter and uses the shared instance.
                preparedQuery = DataAccess.GetInstance.CreatePreparedQuery(sql.ToString)
                ' Only the first row is kept. If the key matches several in-scope rows, which one
                ' comes first depends on the database, since no ORDER BY is given.
                resultDtl = preparedQuery.GetFirstRow

                ' The method passes on whatever GetFirstRow produced and makes no check of its own
                ' for the no-match case.
                Return resultDtl

            Catch ex As Exception
                Throw ex
            Finally
                If preparedQuery IsNot Nothing Then
                    preparedQuery.Dispose()
                End If
            End Try

        End Function

        ''' <summary>
        ''' 電話番号に一致する得意先の情報を取得します。
        ''' </summary>
        Public Shared Function GetKokyakuDataByTel(ByVal kokyaku_tel As String, ByVal sbt As String, ByVal dAccess As DataAccess) As DataTable

            ' Exact phone lookup. The stored phone is trimmed, and treated as empty when NULL,
            ' before it is compared with kokyaku_tel.
            Dim resultDtl As New DataTable
            Dim preparedQuery As PreparedQuery = Nothing
            Dim sql As New StringBuilder

            '---- SQL文作成 start----

            sql.AppendLine(" SELECT              ")

            '---以下手動に切り替え。2022BYD仕様変更対応 start----

            sql.AppendLine(" rtrim(MK.kokyaku_goirai_sbt)   as kokyaku_goirai_sbt  ")
            sql.AppendLine(" ,rtrim(MK.kokyaku_otodoke_sbt)  as kokyaku_otodoke_sbt ")
            sql.AppendLine(" ,rtrim(MK.kokyaku_syuka_sbt)    as kokyaku_syuka_sbt   ")
            sql.AppendLine(" ,rtrim(MK.kokyaku_long_seq)     as kokyaku_long_seq    ")
            sql.AppendLine(" ,rtrim(MK.kokyaku1_nm)          as kokyaku1_nm         ")
            sql.AppendLine(" ,rtrim(MK.kokyaku2_nm)          as kokyaku2_nm         ")
            sql.AppendLine(" ,rtrim(MK.kokyakukana1_kn)      as kokyakukana1_kn     ")
            sql.AppendLine(" ,rtrim(MK.kokyakukana2_kn)      as kokyakukana2_kn     ")
            sql.AppendLine(" ,rtrim(MK.keisho_kbn)           as keisho_kbn          ")
            sql.AppendLine(" ,rtrim(MK.kokyaku_adr1)         as kokyaku_adr1        ")
            sql.AppendLine(" ,rtrim(MK.kokyaku_adr2)         as kokyaku_adr2        ")
            sql.AppendLine(" ,rtrim(MK.kokyaku_adr3)         as kokyaku_adr3        ")
            sql.AppendLine(" ,rtrim(MK.kokyaku_tel)          as kokyaku_tel         ")
            sql.AppendLine(" ,rtrim(MK.kokyaku_zip)          as kokyaku_zip         ")
            sql.AppendLine(" ,rtrim(MK.kokyaku_intel)        as kokyaku_intel       ")
            sql.AppendLine(" ,rtrim(MK.kokyaku_fax)          as kokyaku_fax         ")
            sql.AppendLine(" ,rtrim(MK.kokyaku_jis)          as kokyaku_jis         ")
            sql.AppendLine(" ,rtrim(MK.kiji1)                as kiji1               ")
            sql.AppendLine(" ,rtrim(MK.kiji2)                as kiji2               ")
            sql.AppendLine(" ,rtrim(MK.yubin_sbt)            as yubin_sbt           ")
            sql.AppendLine(" ,rtrim(MK.horei_sbt)            as horei_sbt           ")
            sql.AppendLine(" ,rtrim(MK.motochaku_sbt)        as motochaku_sbt       ")
            sql.AppendLine(" ,rtrim(MK.daibiki_sbt)          as daibiki_sbt         ")
            sql.AppendLine(" ,rtrim(MK.print_no)             as print_no            ")
            sql.AppendLine(" ,rtrim(MK.mail1_adr)            as mail1_adr           ")
            sql.AppendLine(" ,rtrim(MK.mail1_sbt)            as mail1_sbt           ")
            sql.AppendLine(" ,rtrim(MK.mail2_adr)            as mail2_adr           ")
            sql.AppendLine(" ,rtrim(MK.mail2_sbt)            as mail2_sbt           ")
            sql.AppendLine(" ,rtrim(MK.kokyaku_key_cd)       as kokyaku_key_cd      ")
            sql.AppendLine(" ,rtrim(MK.todokehagaki_kbn)     as todokehagaki_kbn    ")
            sql.AppendLine(" ,rtrim(MK.todokemail_kbn)       as todokemail_kbn      ")
            sql.AppendLine(" ,rtrim(MK.haitatsumail_kbn)     as haitatsumail_kbn    ")
            sql.AppendLine(" ,rtrim(MK.saihaitatsumail_kbn)  as saihaitatsumail_kbn ")
            sql.AppendLine(" ,rtrim(MK.kyokudomemail_kbn)    as kyokudomemail_kbn   ")
            sql.AppendLine(" ,rtrim(MK.niokurishiji_kbn)     as niokurishiji_kbn    ")
            sql.AppendLine(" ,rtrim(MK.haitatsujikan_kbn)    as haitatsujikan_kbn   ")
            sql.AppendLine(" ,rtrim(MK.syukajikan_kbn)       as syukajikan_kbn      ")
            sql.AppendLine(" ,rtrim(MK.haitatsudome_kbn)     as haitatsudome_kbn    ")
            sql.AppendLine(" ,rtrim(MK.kyokudome_kbn)        as kyokudome_kbn       ")
            sql.AppendLine(" ,rtrim(MK.saki_com_member_id)   as saki_com_member_id  ")
            sql.AppendLine(" ,rtrim(MK.saki_com_pc_id)       as saki_com_pc_id      ")
            sql.AppendLine(" ,rtrim(MK.saki_login_user_id)   as saki_login_user_id  ")
            sql.AppendLine(" ,rtrim(MK.kokyaku_biko01)       as kokyaku_biko01      ")
            sql.AppendLine(" ,rtrim(MK.kokyaku_biko02)       as kokyaku_biko02      ")
            sql.AppendLine(" ,rtrim(MK.kokyaku_biko03)       as kokyaku_biko03      ")
            sql.AppendLine(" ,rtrim(MK.kokyaku_biko04)       as kokyaku_biko04      ")
            sql.AppendLine(" ,rtrim(MK.kokyaku_biko05)       as kokyaku_biko05      ")
            sql.AppendLine(" ,rtrim(MK.kokyaku_biko06)       as kokyaku_biko06      ")
            sql.AppendLine(" ,rtrim(MK.kokyaku_biko07)       as kokyaku_biko07      ")
            sql.AppendLine(" ,rtrim(MK.kokyaku_biko08)       as kokyaku_biko08      ")
            sql.AppendLine(" ,rtrim(MK.kokyaku_biko09)       as kokyaku_biko09      ")
            sql.AppendLine(" ,rtrim(MK.kokyaku_biko10)       as kokyaku_biko10      ")
            '---以上手動に切り替え。2022BYD仕様変更対応 end----
            sql.AppendLine(" FROM                ")
            sql.AppendLine(" T070CliMst  AS MK   ")
            sql.AppendLine(" WHERE 1 = 1         ")
            ' Member and PC come from SystemContext, as in GetKokyakuData.
            sql.AppendLine(" AND MK.com_member_id = " & SqlHelper.GetSqlCharForString(SystemContext.ComMemberID))
            sql.AppendLine(" AND MK.com_pc_id = " & SqlHelper.GetSqlCharForString(SystemContext.ComPcID))

            '共通得意先の場合はPCの共通情報とする
            If SystemContext.CommonCust = 0 Then
                sql.AppendLine(" AND MK.login_group_id = " & SqlHelper.GetSqlCharForString(Space(1)))
                ' User mode uses SystemContext.LoginUserID. There is no argument for another user.
                sql.AppendLine(" AND MK.login_user_id = " & SqlHelper.GetSqlCharForString(SystemContext.LoginUserID))
            Else
                sql.AppendLine(" AND MK.login_group_id = " & SqlHelper.GetSqlCharForString(SystemContext.LoginGroupID))
            End If

            If sbt <> "0" Then
                Dim sbt_w As String = sbt
                Select Case sbt
                    Case "1"
                        sql.AppendLine(" AND MK.kokyaku_goirai_sbt = '1' ")
                    Case "2"
                        sql.AppendLine(" AND MK.kokyaku_otodoke_sbt = '1' ")
                    Case "3"
                        sql.AppendLine(" AND MK.kokyaku_syuka_sbt = '1' ")
                End Select
            End If

            ' SQLType 1 takes the two-argument ISNULL form; any other value takes the IIF and
            ' one-argument ISNULL form. Both branches must keep the same meaning: trim, NULL as
            ' empty, then an exact compare.
            If SystemContext.SysInfo.SQLType = 1 Then
                ' Example: a stored phone "0123  " is trimmed to "0123" and matches kokyaku_tel
                ' "0123". This method has no del_kbn test, so rows marked deleted can match too.
                sql.AppendLine(" AND ISNULL(RTRIM(MK.kokyaku_tel),'') = " & SqlHelper.GetSqlCharForString(kokyaku_tel))
            Else
                ' Same comparison as the branch above, written in the other syntax.
                sql.AppendLine(" AND IIF(ISNULL(MK.kokyaku_tel),'',rtrim(MK.kokyaku_tel)) = " & SqlHelper.GetSqlCharForString(kokyaku_tel))
            End If

            '---- SQL文作成 end----
            Try
                ' With dAccess Nothing the shared DataAccess runs the query. Otherwise the
                ' caller's object does.
                If dAccess Is Nothing Then
                    preparedQuery = DataAccess.GetInstance.CreatePreparedQuery(sql.ToString)
                Else
                    preparedQuery = dAccess.CreatePreparedQuery(sql.ToString)
                End If
                ' Several in-scope rows can share one phone number. All of them come back, in no
                ' set order.
                preparedQuery.Fill(resultDtl)

                Return resultDtl

            Catch ex As Exception
                Throw ex
            Finally
                If preparedQuery IsNot Nothing Then
                    preparedQuery.Dispose()
                End If
            End Try

        End Function

        ''' <summary>
        ''' レコードをデータテーブルから該当する構造体へ変換します。
        ''' </summary>
        Public Shared Function ConvertDrToStructure(ByVal dr As DataRow) As ProductRow

            ' dr must hold every column read below under these names, as the full select lists in
            ' this class produce. Rows from GetAllKokyakuDataByID or GetKokyakuKijiData lack most
            ' of them, and the DataRow indexer throws on the first missing one. Each value goes
            ' through Core.ReplaceNullValueAsString with "" as the replacement.
            Dim item As New ProductRow

            ' The flags are copied as text and not turned into Booleans, so callers compare
            ' strings such as "1".
            item.kokyaku_goirai_sbt = Core.ReplaceNullValueAsString(dr("kokyaku_goirai_sbt"), "")
            item.kokyaku_otodoke_sbt = Core.ReplaceNullValueAsString(dr("kokyaku_otodoke_sbt"), "")
            item.kokyaku_syuka_sbt = Core.ReplaceNullValueAsString(dr("kokyaku_syuka_sbt"), "")
            ' kokyaku_long_seq arrives as text, which is how InsertData wrote it, and stays text
            ' in the struct.
            item.kokyaku_long_seq = Core.ReplaceNullValueAsString(dr("kokyaku_long_seq"), "")
            item.kokyaku1_nm = Core.ReplaceNullValueAsString(dr("kokyaku1_nm"), "")
            item.kokyaku2_nm = Core.ReplaceNullValueAsString(dr("kokyaku2_nm"), "")
            item.kokyakukana1_kn = Core.ReplaceNullValueAsString(dr("kokyakukana1_kn"), "")
            item.kokyakukana2_kn = Core.ReplaceNullValueAsString(dr("kokyakukana2_kn"), "")
            item.keisho_kbn = Core.ReplaceNullValueAsString(dr("keisho_kbn"), "")
            item.kokyaku_adr1 = Core.ReplaceNullValueAsString(dr("kokyaku_adr1"), "")
            item.kokyaku_adr2 = Core.ReplaceNullValueAsString(dr("kokyaku_adr2"), "")
            item.kokyaku_adr3 = Core.ReplaceNullValueAsString(dr("kokyaku_adr3"), "")
            ' The phone is copied as read. From the full readers it is already rtrimmed.
            item.kokyaku_tel = Core.ReplaceNullValueAsString(dr("kokyaku_tel"), "")
            item.kokyaku_zip = Core.ReplaceNullValueAsString(dr("kokyaku_zip"), "")
            item.kokyaku_intel = Core.ReplaceNullValueAsString(dr("kokyaku_intel"), "")
            item.kokyaku_fax = Core.ReplaceNullValueAsString(dr("kokyaku_fax"), "")
            item.kokyaku_jis = Core.ReplaceNullValueAsString(dr("kokyaku_jis"), "")
            ' kiji1 is read here, but a row from GetKokyakuKijiData still fails earlier, at
            ' kokyaku_goirai_sbt, because it lacks that column.
            item.kiji1 = Core.ReplaceNullValueAsString(dr("kiji1"), "")
            item.kiji2 = Core.ReplaceNullValueAsString(dr("kiji2"), "")
            item.yubin_sbt = Core.ReplaceNullValueAsString(dr("yubin_sbt"), "")
            item.horei_sbt = Core.ReplaceNullValueAsString(dr("horei_sbt"), "")
            item.motochaku_sbt = Core.ReplaceNullValueAsString(dr("motochaku_sbt"), "")
            item.daibiki_sbt = Core.ReplaceNullValueAsString(dr("daibiki_sbt"), "")
            item.print_no = Core.ReplaceNullValueAsString(dr("print_no"), "")
            item.mail1_adr = Core.ReplaceNullValueAsString(dr("mail1_adr"), "")
            item.mail1_sbt = Core.ReplaceNullValueAsString(dr("mail1_sbt"), "")
            item.mail2_adr = Core.ReplaceNullValueAsString(dr("mail2_adr"), "")
            item.mail2_sbt = Core.ReplaceNullValueAsString(dr("mail2_sbt"), "")
            item.kokyaku_key_cd = Core.ReplaceNullValueAsString(dr("kokyaku_key_cd"), "")
            item.todokehagaki_kbn = Core.ReplaceNullValueAsString(dr("todokehagaki_kbn"), "")
            item.todokemail_kbn = Core.ReplaceNullValueAsString(dr("todokemail_kbn"), "")
            item.haitatsumail_kbn = Core.ReplaceNullValueAsString(dr("haitatsumail_kbn"), "")
            item.saihaitatsumail_kbn = Core.ReplaceNullValueAsString(dr("saihaitatsumail_kbn"), "")
            item.kyokudomemail_kbn = Core.ReplaceNullValueAsString(dr("kyokudomemail_kbn"), "")
            item.niokurishiji_kbn = Core.ReplaceNullValueAsString(dr("niokurishiji_kbn"), "")
            item.haitatsujikan_kbn = Core.ReplaceNullValueAsString(dr("haitatsujikan_kbn"), "")
            item.syukajikan_kbn = Core.ReplaceNullValueAsString(dr("syukajikan_kbn"), "")
            item.haitatsudome_kbn = Core.ReplaceNullValueAsString(dr("haitatsudome_kbn"), "")
            item.kyokudome_kbn = Core.ReplaceNullValueAsString(dr("kyokudome_kbn"), "")
            ' The saki_ values are copied into the struct, although none of the searches filter on
            ' them.
            item.saki_com_member_id = Core.ReplaceNullValueAsString(dr("saki_com_member_id"), "")
            item.saki_com_pc_id = Core.ReplaceNullValueAsString(dr("saki_com_pc_id"), "")
            item.saki_login_user_id = Core.ReplaceNullValueAsString(dr("saki_login_user_id"), "")
            ' The remarks are copied one by one. The joined kokyaku_nm, kokyaku_adr and
            ' kokyaku_biko columns of the list results are not read here.
            item.kokyaku_biko01 = Core.ReplaceNullValueAsString(dr("kokyaku_biko01"), "")
            item.kokyaku_biko02 = Core.ReplaceNullValueAsString(dr("kokyaku_biko02"), "")
            item.kokyaku_biko03 = Core.ReplaceNullValueAsString(dr("kokyaku_biko03"), "")
            item.kokyaku_biko04 = Core.ReplaceNullValueAsString(dr("kokyaku_biko04"), "")
            item.kokyaku_biko05 = Core.ReplaceNullValueAsString(dr("kokyaku_biko05"), "")
            item.kokyaku_biko06 = Core.ReplaceNullValueAsString(dr("kokyaku_biko06"), "")
            item.kokyaku_biko07 = Core.ReplaceNullValueAsString(dr("kokyaku_biko07"), "")
            item.kokyaku_biko08 = Core.ReplaceNullValueAsString(dr("kokyaku_biko08"), "")
            item.kokyaku_biko09 = Core.ReplaceNullValueAsString(dr("kokyaku_biko09"), "")
            item.kokyaku_biko10 = Core.ReplaceNullValueAsString(dr("kokyaku_biko10"), "")

            ' ProductRow is a Structure, so the caller receives a value copy. Changing its fields
            ' later touches neither dr nor the database.
            Return item

        End Function

        ''' <summary>
        ''' レコードを追加するSQL文を指定したDataAccessを使用して実行します。
        ''' </summary>
        ''' <returns>登録した顧客一連No</returns>
        Public Shared Function InsertData(ByVal dAccess As DataAccess, ByVal dr As DataRow, ByRef argCount As Integer _
                                            , ByRef argSuccess As Integer, ByRef argError As Integer) As String

            ' The whole INSERT is built as text first. Nothing reaches the database until the Try
            ' block runs.
            Dim sql As New StringBuilder
            ' prepared is set only inside the Try, so Finally checks it before disposing.
            Dim prepared As PreparedQuery = Nothing
            ' kariStr receives the number from T070Numbering.GetNo before the statement is built.
            ' It is written as kokyaku_long_seq in text form and returned, so the caller gets the
            ' key of the row just added.
            Dim kariStr As Integer

            '---- SQL文作成 start----
            kariStr = T070Numbering.GetNo("002")

            '登録件数
            argCount += 1

            ' argCount was raised before the statement was built, so it also counts inserts that
            ' throw. kokyaku_intel, kokyaku_fax, kiji1, kiji2, yubin_sbt, horei_sbt,
            ' motochaku_sbt, daibiki_sbt, print_no, the notification _kbn columns, the saki_
            ' columns and the ten remark columns are not listed. A new row gets whatever the table
            ' supplies for them.
            sql.AppendLine("INSERT INTO T070CliMst ")
            sql.AppendLine("(")
            sql.AppendLine("com_member_id          ")  '会社コード
            sql.AppendLine(",com_pc_id             ")  'PC識別ID
            sql.AppendLine(",login_group_id        ")  'グループID
            sql.AppendLine(",login_user_id         ")  'ログインユーザーID
            sql.AppendLine(",kokyaku_goirai_sbt    ")  '依頼主区分
            sql.AppendLine(",kokyaku_otodoke_sbt   ")  'お届け先区分
            sql.AppendLine(",kokyaku_syuka_sbt     ")  '集荷先区分
            sql.AppendLine(",kokyaku_long_seq      ")  '顧客一連No
            sql.AppendLine(",kokyaku1_nm           ")  '顧客先1
            sql.AppendLine(",kokyaku2_nm           ")  '顧客先2
            sql.AppendLine(",kokyakukana1_kn       ")  '顧客先カナ1
            sql.AppendLine(",kokyakukana2_kn       ")  '顧客先カナ2
            sql.AppendLine(",keisho_kbn            ")  '敬称区分
            sql.AppendLine(",kokyaku_adr1          ")  '顧客住所1
            sql.AppendLine(",kokyaku_adr2          ")  '顧客住所2
            sql.AppendLine(",kokyaku_adr3          ")  '顧客住所3
            sql.AppendLine(",kokyaku_tel           ")  '顧客電話番号
            sql.AppendLine(",kokyaku_zip           ")  '顧客郵便番号
            sql.AppendLine(",kokyaku_jis           ")  '顧客JIS
            sql.AppendLine(",mail1_adr             ")  'メールアドレス
            sql.AppendLine(",mail1_sbt             ")  'メールアドレス区分
            sql.AppendLine(",mail2_adr             ")  'メールアドレス
            sql.AppendLine(",mail2_sbt             ")  'メールアドレス区分
            sql.AppendLine(",kokyaku_key_cd        ")  '顧客キー
            sql.AppendLine(",del_kbn               ")  '削除区分
            ' toroku_ymd and koshin_ymd both get a ConvertSqlDate value, so a new row has both
            ' stamps filled from the start.
            sql.AppendLine(",toroku_ymd            ")  '登録日時
            sql.AppendLine(",koshin_login_group_id ")  '更新ログインユーザーグループID
            sql.AppendLine(",koshin_login_user_id  ")  '更新ログインユーザーID
            sql.AppendLine(",koshin_ymd            ")  '更新日時
            ' Values follow the column list one for one: 29 columns and 29 values. Adding or
            ' moving a column means changing both lists at the same position.
            sql.AppendLine(")VALUES(")
            ' com_member_id and com_pc_id come from SystemContext, the same values every reader
            ' filters on.
            sql.AppendLine(SqlHelper.GetSqlCharForString(SystemContext.ComMemberID))
            sql.AppendLine("," & SqlHelper.GetSqlCharForString(SystemContext.ComPcID))

            '共通得意先の場合はPCの共通情報とする
            If SystemContext.CommonCust = 0 Then
                ' Under CommonCust 0 the row is written with a single space as login_group_id.
                ' That is the exact value every reader and UpdateData filter on in that mode. If
                ' this value changes here but not there, or the reverse, new rows drop out of
                ' every search.
                sql.AppendLine(" ," & SqlHelper.GetSqlCharForString(Space(1)))
            Else
                ' Group mode stores the current group ID, the value that the group-mode readers
                ' and UpdateData compare with.
                sql.AppendLine(" ," & SqlHelper.GetSqlCharForString(SystemContext.LoginGroupID))
            End If

            ' login_user_id is written in both modes. In the group mode the readers do not filter
            ' on it.
            sql.AppendLine("," & SqlHelper.GetSqlCharForString(SystemContext.LoginUserID))
            ' The three type flags are stored as "0", "1", "0", so a row created here carries only
            ' kokyaku_otodoke_sbt. A search with sbt "2" finds it, while sbt "1" or "3" does not.
            sql.AppendLine("," & SqlHelper.GetSqlCharForString("0"))
            ' This second flag value, "1", lands in kokyaku_otodoke_sbt, because the values follow
            ' the column order goirai, otodoke, syuka.
            sql.AppendLine("," & SqlHelper.GetSqlCharForString("1"))
            sql.AppendLine("," & SqlHelper.GetSqlCharForString("0"))
            ' kariStr.ToString gives the decimal digits of the number. Example: 1234 is stored as
            ' the text 1234, and the same text is returned at the end.
            sql.AppendLine("," & SqlHelper.GetSqlCharForString(kariStr.ToString))
            sql.AppendLine("," & SqlHelper.GetSqlCharForString(dr("todoke_kokyaku1_nm")))
            sql.AppendLine("," & SqlHelper.GetSqlCharForString(dr("todoke_kokyaku2_nm")))
            sql.AppendLine("," & SqlHelper.GetSqlCharForString(dr("todoke_kokyakukana1_kn")))
            sql.AppendLine("," & SqlHelper.GetSqlCharForString(dr("todoke_kokyakukana2_kn")))
            sql.AppendLine("," & SqlHelper.GetSqlCharForString(dr("todoke_keisho_kbn")))
            sql.AppendLine("," & SqlHelper.GetSqlCharForString(dr("todoke_kokyaku_adr1")))
            sql.AppendLine("," & SqlHelper.GetSqlCharForString(dr("todoke_kokyaku_adr2")))
            sql.AppendLine("," & SqlHelper.GetSqlCharForString(dr("todoke_kokyaku_adr3")))
            sql.AppendLine("," & SqlHelper.GetSqlCharForString(dr("todoke_kokyaku_tel")))
            sql.AppendLine("," & SqlHelper.GetSqlCharForString(dr("todoke_kokyaku_zip")))
            sql.AppendLine("," & SqlHelper.GetSqlCharForString(dr("todoke_kokyaku_jis")))
            sql.AppendLine("," & SqlHelper.GetSqlCharForString(dr("todoke_mail1_adr")))
            sql.AppendLine("," & SqlHelper.GetSqlCharForString(dr("todoke_mail1_sbt")))
            sql.AppendLine("," & SqlHelper.GetSqlCharForString(dr("todoke_mail2_adr")))
            sql.AppendLine("," & SqlHelper.GetSqlCharForString(dr("todoke_mail2_sbt")))
            ' The key code is taken from dr as given. InsertData does not look for an existing
            ' in-scope row with the same key code before inserting.
            sql.AppendLine("," & SqlHelper.GetSqlCharForString(dr("todoke_kokyaku_key_cd")))
            ' del_kbn '0' makes the row live, matching the del_kbn = '0' test in the searches.
            sql.AppendLine(",'0'")
            ' toroku_ymd gets whatever ConvertSqlDate emits, placed into the statement text as is.
            sql.AppendLine(", " & SqlHelper.ConvertSqlDate() & " ")
            ' koshin_login_group_id takes the real group ID even under CommonCust 0, where
            ' login_group_id above was set to a single space.
            sql.AppendLine("," & SqlHelper.GetSqlCharForString(SystemContext.LoginGroupID))
            ' koshin_login_user_id repeats the login_user_id written above.
            sql.AppendLine("," & SqlHelper.GetSqlCharForString(SystemContext.LoginUserID))
            ' koshin_ymd gets its own ConvertSqlDate call.
            sql.AppendLine(", " & SqlHelper.ConvertSqlDate() & " ")
            sql.AppendLine(")")

            ' The Try covers creating and running the statement. GetNo ran earlier, outside it, so
            ' an exception from GetNo leaves argCount unchanged, while a failure here comes after
            ' argCount was raised.
            Try
                ' InsertData needs a DataAccess from the caller. Unlike the readers, it has no
                ' fallback to the shared instance, so Nothing fails here.
                prepared = dAccess.CreatePreparedQuery(sql.ToString)

                ' The returned count is added, not assigned, so the counters add up across a batch
                ' of calls that share the same variables.
                argSuccess += prepared.ExecuteNoQuery

            Catch ex As Exception
                ' argSuccess keeps its old value when the statement throws. Example: three calls
                ' where the second throws leave argCount 3 and argSuccess 2, provided each
                ' successful insert reports one row.
                Throw ex
            Finally
                If prepared IsNot Nothing Then
                    prepared.Dispose()
                End If
            End Try

            ' Reached only when the insert did not throw.
            Return kariStr.ToString()

        End Function

        ''' <summary>
        ''' レコードを更新するSQL文を指定したDataAccessを使用して実行します。
        ''' </summary>
        Public Shared Function UpdateData(ByVal dAccess As DataAccess, ByVal dr As DataRow, ByVal kokyaku_cd As String, ByRef argCount As Integer _
                                            , ByRef argSuccess As Integer, ByRef argError As Integer) As Boolean

            Dim sql As New StringBuilder
            Dim prepared As PreparedQuery = Nothing
            ' Result rule: True after any run that does not throw, even when no row matched and
            ' argSuccess grew by zero. Failures reach the caller as exceptions, so checking the
            ' Boolean alone does not show whether a row changed.
            UpdateData = False

            '更新対象件数
            argCount += 1

            ' The SET list rewrites the sixteen dr-based columns that InsertData writes, plus
            ' del_kbn and the update stamps. kokyaku_long_seq, the type flags, login_group_id,
            ' login_user_id and toroku_ymd keep their inserted values.
            sql.AppendLine("UPDATE T070CliMst ")
            sql.AppendLine("SET ")
            sql.AppendLine("kokyaku1_nm            =" & SqlHelper.GetSqlCharForString(dr("todoke_kokyaku1_nm")))
            sql.AppendLine(",kokyaku2_nm           =" & SqlHelper.GetSqlCharForString(dr("todoke_kokyaku2_nm")))
            sql.AppendLine(",kokyakukana1_kn       =" & SqlHelper.GetSqlCharForString(dr("todoke_kokyakukana1_kn")))
            sql.AppendLine(",kokyakukana2_kn       =" & SqlHelper.GetSqlCharForString(dr("todoke_kokyakukana2_kn")))
            sql.AppendLine(",keisho_kbn            =" & SqlHelper.GetSqlCharForString(dr("todoke_keisho_kbn")))
            sql.AppendLine(",kokyaku_adr1          =" & SqlHelper.GetSqlCharForString(dr("todoke_kokyaku_adr1")))
            sql.AppendLine(",kokyaku_adr2          =" & SqlHelper.GetSqlCharForString(dr("todoke_kokyaku_adr2")))
            sql.AppendLine(",kokyaku_adr3          =" & SqlHelper.GetSqlCharForString(dr("todoke_kokyaku_adr3")))
            sql.AppendLine(",kokyaku_tel           =" & SqlHelper.GetSqlCharForString(dr("todoke_kokyaku_tel")))
            sql.AppendLine(",kokyaku_zip           =" & SqlHelper.GetSqlCharForString(dr("todoke_kokyaku_zip")))
            sql.AppendLine(",kokyaku_jis           =" & SqlHelper.GetSqlCharForString(dr("todoke_kokyaku_jis")))
            sql.AppendLine(",mail1_adr             =" & SqlHelper.GetSqlCharForString(dr("todoke_mail1_adr")))
            sql.AppendLine(",mail1_sbt             =" & SqlHelper.GetSqlCharForString(dr("todoke_mail1_sbt")))
            sql.AppendLine(",mail2_adr             =" & SqlHelper.GetSqlCharForString(dr("todoke_mail2_adr")))
            sql.AppendLine(",mail2_sbt             =" & SqlHelper.GetSqlCharForString(dr("todoke_mail2_sbt")))
            ' The key column is rewritten from dr while the WHERE matches on kokyaku_cd. An update
            ' can therefore move a row to a new key code, and later lookups must use the new
            ' value.
            sql.AppendLine(",kokyaku_key_cd        =" & SqlHelper.GetSqlCharForString(dr("todoke_kokyaku_key_cd")))
            ' del_kbn is forced to '0' and the WHERE below has no del_kbn test. A row marked
            ' deleted under this key therefore becomes live again and reappears in the searches.
            sql.AppendLine(",del_kbn               = '0'                 ")
            ' The update stamp records the current group ID, even in user mode, where
            ' login_group_id stays a single blank.
            sql.AppendLine(",koshin_login_group_id =" & SqlHelper.GetSqlCharForString(SystemContext.LoginGroupID))
            sql.AppendLine(",koshin_login_user_id  =" & SqlHelper.GetSqlCharForString(SystemContext.LoginUserID))
            ' koshin_ymd is refreshed on each update, while toroku_ymd is left alone.
            sql.AppendLine(",koshin_ymd            = " & SqlHelper.ConvertSqlDate() & "                   ")
            sql.AppendLine(" WHERE 1 = 1             ")
            ' The scope comes first: member and PC from SystemContext, then the user or group
            ' rule.
            sql.AppendLine(" AND com_member_id  =" & SqlHelper.GetSqlCharForString(SystemContext.ComMemberID))
            sql.AppendLine(" AND com_pc_id      =" & SqlHelper.GetSqlCharForString(SystemContext.ComPcID))

            '共通得意先の場合はPCの共通情報とする
            If SystemContext.CommonCust = 0 Then
                ' Same scope rule as the readers and InsertData. A row written while CommonCust
                ' had a different value falls outside this WHERE, and nothing is updated.
                sql.AppendLine(" AND login_group_id = " & SqlHelper.GetSqlCharForString(Space(1)))
                ' User mode matches only the current login. Another user's row with the same key
                ' on the same PC is left untouched.
                sql.AppendLine(" AND login_user_id = " & SqlHelper.GetSqlCharForString(SystemContext.LoginUserID))
            Else
                ' In group mode, a row created by one user of the group can be updated by any
                ' other user of that group.
                sql.AppendLine(" AND login_group_id = " & SqlHelper.GetSqlCharForString(SystemContext.LoginGroupID))
            End If

            ' If several in-scope rows share this key, all of them are overwritten, and argSuccess
            ' grows by the count ExecuteNoQuery returns for that run.
            sql.AppendLine(" AND kokyaku_key_cd  =" & SqlHelper.GetSqlCharForString(kokyaku_cd))

            Try
                ' UpdateData also needs a caller DataAccess. There is no fallback to the shared
                ' instance.
                prepared = dAccess.CreatePreparedQuery(sql.ToString)

                ' Added, not assigned, so one ByRef counter can collect results over many calls.
                argSuccess += prepared.ExecuteNoQuery
                ' This is set after argSuccess has been raised, so when the function reports True
                ' the counter already includes this run.
                UpdateData = True

            Catch ex As Exception
                Throw ex
            Finally
                If prepared IsNot Nothing Then
                    prepared.Dispose()
                End If
            End Try

            Return UpdateData

        End Function

        ''' <summary>
        ''' 得意先の区分とキー情報を取得します。
        ''' </summary>
        Public Shared Function GetAllKokyakuDataByID(ByVal kokyaku_key_cd As String, _
                                              ByVal loginUserId As String, _
                                              ByVal loginGroupId As String, _
                                              ByVal sbt As String, ByVal dAccess As DataAccess) As DataTable

            ' Returns only the three _sbt flags, kokyaku_long_seq, the key and the saki_ columns,
            ' so the result cannot be passed to ConvertDrToStructure. There is no del_kbn test, so
            ' rows marked deleted are included.
            Dim resultDtl As New DataTable
            Dim preparedQuery As PreparedQuery = Nothing
            Dim sql As New StringBuilder

            '---- SQL文作成 start----

            sql.AppendLine(" SELECT              ")

            '---以下手動に切り替え。2022BYD仕様変更対応 start----

            sql.AppendLine(" rtrim(MK.kokyaku_goirai_sbt)   as kokyaku_goirai_sbt  ")
            sql.AppendLine(" ,rtrim(MK.kokyaku_otodoke_sbt)  as kokyaku_otodoke_sbt ")
            sql.AppendLine(" ,rtrim(MK.kokyaku_syuka_sbt)    as kokyaku_syuka_sbt   ")
            sql.AppendLine(" ,rtrim(MK.kokyaku_long_seq)     as kokyaku_long_seq    ")
            ' Both identifiers of a row are returned: kokyaku_key_cd for the key readers and
            ' kokyaku_long_seq for FindByPrimaryKey.
            sql.AppendLine(" ,rtrim(MK.kokyaku_key_cd)       as kokyaku_key_cd      ")
            ' The saki_ columns come back trimmed. Nothing in this class writes them.
            sql.AppendLine(" ,rtrim(MK.saki_com_member_id)   as saki_com_member_id  ")
            sql.AppendLine(" ,rtrim(MK.saki_com_pc_id)       as saki_com_pc_id      ")
            sql.AppendLine(" ,rtrim(MK.saki_login_user_id)   as saki_login_user_id  ")
            '---以上手動に切り替え。2022BYD仕様変更対応 end----
            sql.AppendLine(" FROM                ")
            sql.AppendLine(" T070CliMst  AS MK   ")
            sql.AppendLine(" WHERE 1 = 1         ")
            ' Member and PC come from SystemContext and user and group from the arguments, as in
            ' GetKokyakuDataByID.
            sql.AppendLine(" AND MK.com_member_id = " & SqlHelper.GetSqlCharForString(SystemContext.ComMemberID))
            sql.AppendLine(" AND MK.com_pc_id = " & SqlHelper.GetSqlCharForString(SystemContext.ComPcID))

            '共通得意先の場合はPCの共通情報とする
            If SystemContext.CommonCust = 0 Then
                sql.AppendLine(" AND MK.login_group_id = " & SqlHelper.GetSqlCharForString(Space(1)))
                sql.AppendLine(" AND MK.login_user_id = " & SqlHelper.GetSqlCharForString(loginUserId))
            Else
                ' Group mode uses loginGroupId only.
                sql.AppendLine(" AND MK.login_group_id = " & SqlHelper.GetSqlCharForString(loginGroupId))
            End If

            ' Example: with sbt "0" the flags of every in-scope row with the key come back, so a
            ' caller can see which types exist for that key.
            If sbt <> "0" Then
                Dim sbt_w As String = sbt
                Select Case sbt
                    Case "1"
                        sql.AppendLine(" AND MK.kokyaku_goirai_sbt = '1' ")
                    Case "2"
                        sql.AppendLine(" AND MK.kokyaku_otodoke_sbt = '1' ")
                    Case "3"
                        sql.AppendLine(" AND MK.kokyaku_syuka_sbt = '1' ")
                End Select
            End If

            ' Exact key match. A key held by several in-scope rows returns all of them.
            sql.AppendLine(" AND MK.kokyaku_key_cd = " & SqlHelper.GetSqlCharForString(kokyaku_key_cd))

            '---- SQL文作成 end----
            Try
                ' Nothing uses the shared instance. Otherwise the read goes through the caller's
                ' DataAccess.
                If dAccess Is Nothing Then
                    preparedQuery = DataAccess.GetInstance.CreatePreparedQuery(sql.ToString)
                Else
                    preparedQuery = dAccess.CreatePreparedQuery(sql.ToString)
                End If
                ' Rows marked deleted are included, but del_kbn is not selected, so the result
                ' cannot separate them from live rows.
                preparedQuery.Fill(resultDtl)

                Return resultDtl

            Catch ex As Exception
                Throw ex
            Finally
                If preparedQuery IsNot Nothing Then
                    preparedQuery.Dispose()
                End If
            End Try

        End Function

        ''' <summary>
        ''' 得意先構造体
        ''' </summary>
        Structure ProductRow
            ''' <summary>
            ''' This field set mirrors the aliased column list of the readers and the assignments in
            ''' ConvertDrToStructure. A column added to one place needs the other two as well. All
            ''' fields are String, including the flags and print_no.
            ''' </summary>
            Public kokyaku_goirai_sbt As String
            Public kokyaku_otodoke_sbt As String
            Public kokyaku_syuka_sbt As String
            ''' <summary>
            ''' Holds the sequence number as text, the same form that InsertData returns.
            ''' </summary>
            Public kokyaku_long_seq As String
            Public kokyaku1_nm As String
            Public kokyaku2_nm As String
            Public kokyakukana1_kn As String
            Public kokyakukana2_kn As String
            Public keisho_kbn As String
            Public kokyaku_adr1 As String
            Public kokyaku_adr2 As String
            Public kokyaku_adr3 As String
            Public kokyaku_tel As String
            Public kokyaku_zip As String
            Public kokyaku_intel As String
            Public kokyaku_fax As String
            Public kokyaku_jis As String
            Public kiji1 As String
            Public kiji2 As String
            Public yubin_sbt As String
            Public horei_sbt As String
            Public motochaku_sbt As String
            Public daibiki_sbt As String
            ''' <summary>
            ''' print_no is a String field, matching the rtrimmed text the readers return.
            ''' </summary>
            Public print_no As String
            Public mail1_adr As String
            Public mail1_sbt As String
            Public mail2_adr As String
            Public mail2_sbt As String
            ''' <summary>
            ''' UpdateData can change a row's key code, so a ProductRow kept from an earlier read
            ''' may hold a key that no longer matches the stored row.
            ''' </summary>
            Public kokyaku_key_cd As String
            Public todokehagaki_kbn As String
            Public todokemail_kbn As String
            Public haitatsumail_kbn As String
            Public saihaitatsumail_kbn As String
            Public kyokudomemail_kbn As String
            Public niokurishiji_kbn As String
            Public haitatsujikan_kbn As String
            Public syukajikan_kbn As String
            Public haitatsudome_kbn As String
            Public kyokudome_kbn As String
            ''' <summary>
            ''' Neither InsertData nor UpdateData sets the saki_ columns, so these fields hold
            ''' values written outside this class.
            ''' </summary>
            Public saki_com_member_id As String
            Public saki_com_pc_id As String
            Public saki_login_user_id As String
            ''' <summary>
            ''' There are ten separate remark fields. The joined kokyaku_biko list column has no
            ''' field of its own here.
            ''' </summary>
            Public kokyaku_biko01 As String
            Public kokyaku_biko02 As String
            Public kokyaku_biko03 As String
            Public kokyaku_biko04 As String
            Public kokyaku_biko05 As String
            Public kokyaku_biko06 As String
            Public kokyaku_biko07 As String
            Public kokyaku_biko08 As String
            Public kokyaku_biko09 As String
            Public kokyaku_biko10 As String
        End Structure

    End Class
End Namespace
