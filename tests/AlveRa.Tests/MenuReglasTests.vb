Imports System.Net
Imports Xunit
Imports AlveRa

Public Class MenuReglasTests

    <Fact>
    Public Sub ChecksumEAN13_DigitoYErrorConTextoCorto()
        Assert.Equal(7, Utiles.ChecksumEAN13("000000000001").id)
        Assert.Equal(8, Utiles.ChecksumEAN13("123456789012").id)
        ' An all-zero body also yields 0, so a short text's 0 is told apart only by its non-empty
        ' error.
        Assert.Equal(0, Utiles.ChecksumEAN13("000000000000").id)
        Assert.Equal(0, Utiles.ChecksumEAN13("12345").id)
        Assert.NotEqual("", Utiles.ChecksumEAN13("12345").error)
    End Sub

End Class
