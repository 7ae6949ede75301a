Imports Siemens.Automation.Setup.RaSetup.Tools

Public Class ToolsTests

    <Fact>
    Public Sub ArrayStringAddsEachValueOnceAndKeepsTheOrder()
        Dim list As New ArrayString()
        Assert.True(list.AddWithExistTest("b"))
        Assert.True(list.AddWithExistTest("a"))
        ' A repeated value is refused with False and is not added.
        Assert.False(list.AddWithExistTest("b"))
        Assert.Equal(2, list.Count)
        Assert.Equal("b", list(0))
        ' Index 2 is past the two entries and gives Nothing instead of an exception.
        Assert.Null(list(2))
    End Sub

End Class
