''' <summary>
''' Checks the translator's lookups without Word. CodingToCharacter turns a four-hex-digit GB2312
''' code into its character. Find matches a typed abbreviation as a prefix of each formula's
''' abbreviations and returns Nothing for an empty search, an unmatched one such as "qqqq", or "S".
''' Some entries' codes carry prose as well as formulas.
''' </summary>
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

    <Fact>
    Public Sub EachFormulaIsFoundUnderItsOwnAbbreviation()
        Dim Codes = Function(Py As String) cls_Translateer.Find(Py).Select(Function(M) M.Code)
        Assert.Contains("CaCO,3", Codes("tsg"))
        Assert.DoesNotContain("CaCO,3", Codes("lsp"))
        Assert.Contains("SiO,2", Codes("eyhg"))
        Assert.DoesNotContain("SiO,2", Codes("lsx"))
        Assert.Contains("CH≡CH", Codes("yq"))
        Assert.DoesNotContain("CH≡CH", Codes("yx"))
        ' Single() needs exactly one match, and its code ends with a whole definition sentence.
        Assert.EndsWith("共用电子对偏向吸引电子能力强的原子，因此该原子明显显负电，而吸引电子能力弱的原子明显显正电，这样的共价键叫做极性共价键，简称极性键。", Codes("jxgjj").Single())
    End Sub
End Class
