Imports jp.pelrora.LabelPrintClient.Z01I01V01.Utility
Imports Xunit

''' <summary>SqlHelper と Core の規則（引用符、Null の扱い）</summary>
Public Class UtilityTests

    <Fact>
    Public Sub StringLiteralDoublesQuotesAndRendersNullAsNull()
        Assert.Equal("'O''Brien'", SqlHelper.GetSqlCharForString("O'Brien"))
        Assert.Equal("NULL", SqlHelper.GetSqlCharForString(DBNull.Value))
        Assert.Equal("''", SqlHelper.GetSqlCharForString(""))
    End Sub

    <Fact>
    Public Sub StringLiteralFlagsTrimAndTurnEmptyIntoNull()
        Assert.Equal("'12'", SqlHelper.GetSqlCharForString(" 12 ", True, True))
        Assert.Equal("NULL", SqlHelper.GetSqlCharForString("   ", True, True))
        Assert.Equal("NULL", SqlHelper.GetSqlCharForString("", False, True))
        Assert.Equal("'  '", SqlHelper.GetSqlCharForString("  ", False, True))
    End Sub

    <Fact>
    Public Sub NumberAndDateLiterals()
        Assert.Equal("15", SqlHelper.GetSqlCharForNumber(" 15 "))
        Assert.Equal("NULL", SqlHelper.GetSqlCharForNumber(""))
        Assert.Equal("'2024/03/05 07:08:09'", SqlHelper.GetSqlCharForDate(New Date(2024, 3, 5, 7, 8, 9)))
        Assert.Equal("'2024/03/05'", SqlHelper.GetSqlCharForDate("2024/03/05 23:59:59", False))
        Assert.Equal("NULL", SqlHelper.GetSqlCharForDate(DBNull.Value))
    End Sub

    <Fact>
    Public Sub NullReplacement()
        Assert.Equal("x", Core.ReplaceNullValueAsString(DBNull.Value, "x"))
        Assert.Equal("x", Core.ReplaceNullValueAsString(Nothing, "x"))
        Assert.Equal("0", Core.ReplaceNullValueAsString(0, "x"))
        Assert.Equal(7L, Core.ReplaceNullValueAsLong(" ", 7))
        Assert.Equal(12L, Core.ReplaceNullValueAsLong(12D, 7))
        Assert.Equal(3, Core.ReplaceNullValueAsInteger("3", 0))
        Assert.Equal(1.5, Core.ReplaceNullValueAsDouble("1.5", 0))
    End Sub

    <Fact>
    Public Sub MessagesFillTheirPlaces()
        Assert.Equal("プリンタが設定されていません。", MessageManger.GetMessage("E0742019065", "プリンタ"))
        Assert.Equal("UNKNOWN", MessageManger.GetMessage("UNKNOWN"))
    End Sub

End Class
