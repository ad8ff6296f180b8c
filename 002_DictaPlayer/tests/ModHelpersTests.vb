''' <summary>
''' Checks the string and comparison helpers on small inputs, and fixes their edge cases: Nothing,
''' escaped backslashes, separators and reversed range borders.
''' </summary>
Public Class ModHelpersTests
    <Fact>
    Public Sub StrConcatWritesNullBreaksLinesAndTakesThePartAfterXVerbatim()
        Assert.Equal("NULL" & "a" & vbCrLf & "b", StrConcat(Nothing, "a\nb"))
        Assert.Equal("a\\n", StrConcat("a\\n"))
        ' The \x ending "a\x" is dropped, and the next part, "b\n", is kept verbatim; only the
        ' last "\n" becomes a line break.
        Assert.Equal("ab\n" & vbCrLf, StrConcat("a\x", "b\n", "\n"))
    End Sub

    <Fact>
    Public Sub StrJoinPutsTheSeparatorBetweenTheItemsOnly()
        ' A Nothing item adds empty text here, where StrConcat writes "NULL".
        Assert.Equal("1-a-", StrJoin({1, "a", Nothing}, "-"))
        Assert.Equal("open x", StrJoin({"open", "x"}))
    End Sub

    <Fact>
    Public Sub AssignSaveAssignsAndTellsOnlyWhenTheValueChanges()
        Dim Ziel = 1
        Assert.False(AssignSave(Ziel, 1))
        Assert.True(AssignSave(Ziel, 2))
        Assert.Equal(2, Ziel)
        Dim Text As String = Nothing
        Assert.False(AssignSave(Text, Nothing))
    End Sub

    <Fact>
    Public Sub IsBetweenIncludesTheBordersAndSortsThemOnlyWithAutoSort()
        Assert.True(IsBetween(1, 1, 3))
        Assert.True(IsBetween(1, 3, 3))
        Assert.False(IsBetween(1, 4, 3))
        Assert.False(IsBetween(5, 3, 1))
        ' With AutoSort, the borders 3 and 1 are swapped into order, so 5 lies outside; without
        ' it, the reversed range contains nothing.
        Assert.True(IsBetween(5, 3, 1, AutoSort:=True))
        Assert.True(IsBetween(5, 5, 1, AutoSort:=True))
        Assert.False(IsBetween(5, 6, 1, AutoSort:=True))
    End Sub
End Class
