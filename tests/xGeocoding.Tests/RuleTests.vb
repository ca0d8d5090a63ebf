''' <summary>
''' The small rules the jobs rest on: combo entries to column numbers, and the pattern test.
''' </summary>
Public Class RuleTests

    <Fact>
    Public Sub ComboEntriesGiveTheirColumnNumber()
        Using ti As New importTask
            ' Every entry, malformed and empty ones included, must give the same number through
            ' importTask.getColsN as through XCommons.getComboboxN, so the form and the shared
            ' helper agree.
            For Each t_v As String In {"12 lat", "0 id", "123 lat", "5x", "空", ""}
                Assert.Equal(XCommons.getComboboxN(t_v), ti.getColsN(t_v))
            Next
            Assert.Equal(12, ti.getColsN("12 lat"))
            Assert.Equal(0, ti.getColsN("0 id"))
            ' A three-digit leading number gives -1 like text without a number, while 12 and 0
            ' come back as they are.
            Assert.Equal(-1, ti.getColsN("123 lat"))
            Assert.Equal(-1, ti.getColsN("空"))
        End Using
    End Sub

    <Fact>
    Public Sub PatternTestMatchesAnywhereAndDecidesEmptyTextByFlag()
        Assert.True(XCommons.isTest("[0-9]", "abc1"))
        Assert.False(XCommons.isTest("^[0-9]{1}$", "100"))
        Assert.True(XCommons.isTest("^[0-9]", "", True))
        Assert.False(XCommons.isTest("^[0-9]", "", False))
        Assert.False(XCommons.isTest("", "abc"))
    End Sub

End Class
