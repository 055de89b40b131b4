Imports Xunit
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Utility

''' <summary>J8: MessageManger.GetMessage(id[, args]) from T070MsgMst.</summary>
Public Class MessageTests

    ''' <summary>
    ''' Each test gets fresh rows. Old UT_MSG entries are deleted first so the inserts cannot clash
    ''' with leftovers; UT_MSG01 holds placeholders {0} and {1}, and UT_MSG02 holds none.
    ''' </summary>
    Public Sub New()
        TestDb.Init()
        TestDb.Exec("DELETE FROM T070MsgMst WHERE message_id LIKE 'UT_MSG%'",
                    "INSERT INTO T070MsgMst (message_id, message_nm) VALUES ('UT_MSG01', '{0}から{1}件を読み込みました。')",
                    "INSERT INTO T070MsgMst (message_id, message_nm) VALUES ('UT_MSG02', '処理を終了します。')")
    End Sub

    <Fact>
    Public Sub GetMessage_FillsArgumentsIntoStoredText()
        Assert.Equal("ファイルから12件を読み込みました。", MessageManger.GetMessage("UT_MSG01", "ファイル", "12"))
        Assert.Equal("処理を終了します。", MessageManger.GetMessage("UT_MSG02"))
    End Sub

    <Fact>
    Public Sub GetMessage_UnknownIdGivesFixedText()
        ' An id with no stored row gives the fixed fallback text whatever arguments are passed. An
        ' id containing a quote gives the same text rather than an error.
        Assert.Equal("メッセージIDが正しいか確認してください。", MessageManger.GetMessage("UT_MSG99", "x"))
        Assert.Equal("メッセージIDが正しいか確認してください。", MessageManger.GetMessage("it's"))
    End Sub

End Class
