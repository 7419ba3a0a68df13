''' <summary>
''' Checks ValuesContain through a helper that wraps the given values in a rule condition; the
''' assertions expect case-insensitive word matching in any order, and a "*" value matches any text
''' except an empty one.
''' </summary>
Public Class RuleTests
    Private Shared Function Contains(text As String, ParamArray values As String()) As Boolean
        Return New _Rule2ConditionObject With {.Values = values.ToList()}.ValuesContain(text)
    End Function

    <Fact>
    Public Sub ValuesContainMatchesRuleValues()
        Assert.True(Contains("anything", "*"))
        Assert.True(Contains("TOP SECRET file", " Secret "))
        Assert.True(Contains("the Secret, FILE", "file secret"))
        Assert.False(Contains("secret file", "secret plan"))
        ' With the tilde, the punctuated "secret, file" fails where plain words matched before, so
        ' the words must appear as written.
        Assert.True(Contains("top secret file", "~secret file"))
        Assert.False(Contains("secret, file", "~secret file"))
        Assert.True(Contains("abc", "", "abc"))
        Assert.False(Contains("abc", ""))
        Assert.False(Contains("", "*"))
        Assert.False(Contains("abc", "xyz"))
    End Sub
End Class
