Imports SydaRa

Public Class ConversionTests
    <Fact>
    Public Sub ToTextTurnsNothingAndDBNullIntoEmpty()
        Assert.Equal("", Conversion.ToText(Nothing))
        Assert.Equal("", Conversion.ToText(DBNull.Value))
    End Sub
End Class
