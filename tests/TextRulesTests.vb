''' <summary>
''' Checks the string functions of _Текст, which all return strings: positions start at 1, 0 means
''' not found, and positions or lengths past the end are clipped or give an empty result.
''' </summary>
Public Class TextRulesTests
    Private ReadOnly text As Object

    Public Sub New()
        BringUp()
        text = Obj("_Полезные объекты._Текст").Props
    End Sub

    <Fact>
    Public Sub PositionsAreOneBasedAndZeroIsNotFound()
        Assert.Equal({"b", "", "3"}, {text.Split("a; b; c", "; ", 2), text.Split("a; b; c", "; ", 4), text.Splitcount("a; b; c", "; ")})
        Assert.Equal({"3", "0", "4", "0"}, {text.Indexof("abCab", "C", 1), text.Indexof("abCab", "c", 1), text.Indexofignorecase("abCab", "a", 2), text.Indexofignorecase("ab", "x", 1)})
        ' Matches inside double quotes are skipped: in "x y" z x the quoted x at 2 is passed over
        ' for the x at 9.
        Assert.Equal({"9", "0"}, {text.Indexofwithoutquotes("""x y"" z x", "x", 1), text.Indexofwithoutquotes("""Se""", "Se", 1)})
        Assert.Equal({"2", "0", "b"}, {text.Indexofline("a" & vbCrLf & "b" & vbLf & "c", "B", 1), text.Indexofline("a" & vbCrLf & "b", "x", 1), text.Line("a" & vbCrLf & "b", 2)})
        Assert.Equal({"cd|", "abx", "ac", "bc", "", "ab"}, {text.Insert("c|", 2, "d"), text.Insert("ab", 9, "x"), text.Remove("abc", 2, 1), text.Substring("abc", 2, 5), text.Substring("abc", 1, 0), text.Trimend("abc")})
        Assert.Equal({"x-b-a", "Нет", "Да", """a""", "a"}, {text.Replaceone("a-b-a", "a", "x"), text.Consistno("ab", "b"), text.Consistno("ab", "c"), text.Putinquotes("a"), text.Deletequotes("""a""")})
    End Sub
End Class
