Public Class RuleTests

    <Fact>
    Public Sub CodingToCharacterReadsGB2312()
        Assert.Equal("啊", cls_Translateer.CodingToCharacter("B0A1"))
    End Sub

    <Fact>
    Public Sub FindMatchesAbbreviationPrefixes()
        ' "q" begins four of H,2's abbreviations, so H,2 is listed four times.
        Assert.Equal({"H", "Pb"}, cls_Translateer.Find("qys").Select(Function(M) M.Code))
        Assert.Equal(4, cls_Translateer.Find("q").Count(Function(M) M.Code = "H,2"))
        Assert.Contains(cls_Translateer.Find("lsgl"), Function(M) M.Code = "SO,4'2'-")
        Assert.Null(cls_Translateer.Find(""))
        Assert.Null(cls_Translateer.Find("qqqq"))
        Assert.Null(cls_Translateer.Find("S"))
    End Sub
End Class
